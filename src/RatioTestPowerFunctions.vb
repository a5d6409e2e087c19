' Runs an assurance analysis over a grid of alpha, assurance and two sample-size settings read
' from the panel array d, after checking that Kappa lies strictly between 0 and 1 and that Lambda
' exceeds 1. For each grid row, TC.Setting11 chooses one of two paths. One computes the row's
' assurance as the power from ComputeTestTypePower averaged over prior combinations, weighted by
' their probabilities. The other bisects the sample size until that average reaches the row's
' target. Row results go into XY, ParmIdx, BADTArray and PS2Temps, which feed the report H, detail
' narratives, dropout tables, charts and scatter plots.
Imports Microsoft.VisualBasic.CompilerServices
Imports Pass2023

Partial Module RatioTestPowerFunctions
    ''' <summary>
    ''' All parameters are ByRef. b is cast to Enums.ProcId for the plot settings and passed to
    ''' ExportPlot. d is indexed by fixed slot numbers, and each setting is read from Values2(0). e
    ''' supplies the notes box for progress text and the final ShowPanelNotes call. Output goes to
    ''' the report in H, to the charts, and to any panel slot written back, such as d(91) after an
    ''' accepted scatter-plot edit.
    ''' </summary>
    Public Sub RunAssuranceAnalysis(ByRef b As Integer, ByRef d() As PanelObjects.PanelObjType, ByRef e As PanelFrm)
        Dim PlotTypeSel As Integer
        Dim Alpha() As Double
        Dim Assurance() As Double
        Dim PassChartTitles As PanelObjects.PassChartTitlesType
        Dim Detail As DesignCalculations.BADetailType
        Dim UseRPmsg As String
        Dim H As PanelObjects.HeType
        Dim TotalCount As Integer
        Dim N1List() As Double
        Dim N2List() As Double
        Dim CSN As Integer
        Dim P2 As WinRatioTypes.P2Type
        Dim PD4 As PriorModule.BAPSubType
        Dim PD1 As PriorModule.BAPSubType
        Dim PD2 As PriorModule.BAPSubType
        Dim PD3 As PriorModule.BAPSubType
        Dim SectCnt As Integer
        Dim DetailText() As String
        Dim TC As PriorModule.TableContainer
        Dim P1 As WinRatioTypes.PassP2Type
        Dim TitleArr As StatisticsModule.TitleArrayType
        Dim MiscText As String
        Dim DescText As String
        Dim FringeLine1 As String
        Dim SPInParms As PlotStructures.SpInParmsType
        Dim ZVal As Double
        Dim Tol As Double
        Dim XY(,) As Double
        Dim PCnt As Integer
        Dim Gap As Double
        Dim SpamCnt As Integer
        Dim ParmIdx(,) As Integer
        Dim POptions As Integer = 819
        Dim SS(30) As Integer
        Dim yet As Enums._YesNo = Enums._YesNo.No2
        Dim RowCtr As Integer
        Dim CompletedTrials As Double
        Dim N1kk As Double
        Dim StartN As Double
        Dim N1Part As Double
        Dim N2Part As Double
        Dim TotalN As Double
        Dim NLines As Integer
        Dim NumVals(30) As Integer
        Dim TotalRows As Double
        Dim PlotCnt As Integer
        Dim PS2Temps() As Object
        Dim PTitle(30) As String
        Dim BADTArray() As DesignCalculations.BADetailType
        Dim SDR As Double
        Dim TempStr1 As String
        Dim TDt() As String
        Dim tRTest As String
        Dim TDType() As PanelObjects.RulerType
        Dim SectionList(1) As PanelObjects.SectionListType
        Dim FirstPass As Integer
        Dim N2kk As Double
        Dim PSDisplay(1) As String
        ' The four grid parameters are numbered 1 to 4: 1 and 2 for the two sample-size columns, 3
        ' for assurance and 4 for alpha, matching NumVals, ParmIdx and the rows of XY.
        ' NumParameters sizes XY and ParmIdx and bounds the plot-selection loops near the end.
        TC.PlotType.NumParameters = 4
        ReDim PassChartTitles.Percentages(10)
        Globals.ProgressCount = 0
        ' Every exit path resets this wait cursor to Cursors.Default: the L2 cleanup, the
        ' BadEndPrint handler and the message path at label 876.
        Cursor.Current = Cursors.WaitCursor
        Globals.ProgressCount = 0
        Dim iAlpha, iAssure, iN1, iN2, AD, SK, SM As Integer
        Dim TrialProb As Double
        Dim SF As Integer
        Dim PowerLine, IterLine As String
        Dim TooLow, TooHigh As Integer
        Dim SearchMode As Object
        Dim CurN, TotN As Double
        Dim DstnSaveRVal As Double
        Dim PpDT As String
        Dim Lp As Integer
        Dim MethodText, AssureText, VersionText As String
        Dim FootTitles() As String
        Dim UpperIdx, Lp1, PlotCtr As Integer
        Dim XYVals2(), XYPerc() As Integer
        Dim FirstFlag, C1, C2, C3, C4 As Integer
        Dim iX() As Integer
        Dim Ctr6, SectCtr, MaxRows As Integer
        Dim SaveTitle3 As String
        Dim XVal As Double
        Dim TempA() As PlotStructures.PlotArrayType
        Dim YVal As Double
        Dim GrpCtr, PtCtr As Integer
        Dim SPFrm As ScatterPlotFrm1
        RtfFormatting.AppendText(e.RichTextBox_Notes, Globals.InfoMessages(53))
        ' From here, any runtime error transfers to BadEndPrint, which restores the cursor, shows
        ' a load error and resumes at L2 so editing is re-enabled. Validation failures raise no
        ' error; they set UseRPmsg and jump to label 876 instead.
        On Error GoTo BadEndPrint
        ' WTyp is read by index: slot 1 titles the page, slot 6 is the notes text written before
        ' the picture section, and the whole array is passed to WriteRulerParagraphs and
        ' ReadSectionLists.
        Dim WTyp(6) As String
        WTyp(1) = StringTable.GetResourceString(245088)
        WTyp(4) = StringTable.GetResourceString(87639)
        WTyp(6) = StringTable.GetResourceString(245105)
        Tol = Globals.Tolerance2

        ' The Math method named by resource string 245132 is resolved by late binding and applied
        ' to a panel value, and the result is converted with CInt. Several other integer switches
        ' below are read the same way, so that one resource string governs all of them.
        TC.Setting22 = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {d(170).Values2(0)}, Nothing, Nothing, Nothing))
        TC.Setting04 = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {d(42).Values2(0)}, Nothing, Nothing, Nothing))
        ' Rho is the absolute value of the trimmed panel text, so a negative entry counts as
        ' positive. In search mode it is the upper starting bound of the bisection, and a result
        ' at or above it sets TC.Setting02.
        TC.Rho = Math.Abs(CDbl(Trim(CStr(d(99).Values2(0)))))
        ' Capping Rho at 1,000,000 bounds the bisection. Starting from 1 and 1,000,000, the
        ' interval halves on each pass, so about 20 passes narrow it to a gap of 1, and one more
        ' when the range is doubled for totals.
        If TC.Rho > 1000000.0 Then TC.Rho = 1000000.0
        ' These fields are copied into Detail before the loop: BurnInPeriod becomes
        ' Detail.TestType and ChainLength becomes Detail.TestStatistic. ChainCount chooses between
        ' four separate priors (0) and one joint prior (1) throughout the method.
        TC.ChainLength = 1
        TC.BurnInPeriod = CInt(d(143).Values2(0))
        TC.ChainCount = CInt(d(342).Values2(0))
        TC.Text03 = Trim(CStr(d(8).Values2(0)))

        ' CheckNumVariable parses panel slot 2 into TC.Lambda and reports a status in
        ' TC.Setting01. A nonzero status aborts with a message, and so does the value -1.7E+308,
        ' which this method treats throughout as its missing-value marker.
        MathHelper.CheckNumVariable(d(2).Values2(0), TC.Lambda, TC.Setting01)
        If TC.Setting01 <> 0 Or TC.Lambda = -1.7E+308 Then
            UseRPmsg = StringTable.GetResourceString(1340549)
            GoTo 876
        End If
        ' Lambda must exceed 1, and Kappa below must lie strictly between 0 and 1. They become
        ' Detail.RRU and Detail.RRL for every power call, so an accepted pair satisfies Kappa < 1
        ' < Lambda. For example, Kappa 0.8 and Lambda 1.25 pass, while a Lambda of exactly 1 is
        ' rejected.
        If TC.Lambda <= 1 Then
            UseRPmsg = StringTable.GetResourceString(1340614)
            GoTo 876
        End If

        ' Kappa gets the same parse-and-marker check as Lambda. It reuses TC.Setting01 as the
        ' status, which is overwritten only after the Lambda status has been checked.
        MathHelper.CheckNumVariable(d(3).Values2(0), TC.Kappa, TC.Setting01)
        If TC.Setting01 <> 0 Or TC.Kappa = -1.7E+308 Then
            UseRPmsg = StringTable.GetResourceString(1340673)
            GoTo 876
        End If
        If TC.Kappa >= 1 Then
            UseRPmsg = StringTable.GetResourceString(1340738)
            GoTo 876
        End If
        If TC.Kappa <= 0 Then
            UseRPmsg = StringTable.GetResourceString(1340791)
            GoTo 876
        End If

        ' P1 and P2 both get the equivalence alternative before the mode is chosen. P1.UseR is set
        ' from TC.MaxIterations once the branch below has fixed that value.
        P1.MaxNExactPower = 0
        P1.AltHypo = Enums._AltHypo.Equivalence
        P2.AltHypo = P1.AltHypo
        ' Panel slot 1 picks the mode. Value 0 sets TC.Setting11 to 3, and the main loop then
        ' computes each row's assurance, with the assurance list fixed to the single text 0.5.
        ' Value 1 sets Setting11 to 1, and the loop then searches for the sample size that reaches
        ' each target assurance taken from slot 9. Within each mode, a plot-type selection fixes
        ' MaxIterations, Precision and the result-grid layout in Setting12.
        Select Case d(1).Values2(0)
            Case 0
                TC.Text04 = (0.5).ToString
                TC.Setting11 = 3
                TC.Setting05 = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {d(43).Values2(0)}, Nothing, Nothing, Nothing))
                ' In compute mode the four plot types map to layouts 4 to 7 of Setting12.
                ' MaxIterations 1 makes the second column a multiplier of N1, 0 makes it a
                ' separate list, and 2 makes it a group-1 percentage of a total. Precision 1 and 2
                ' occur only with the multiplier and total forms respectively.
                PlotTypeSel = CInt(d(313).Values2(0))
                Select Case PlotTypeSel
                    Case 0
                        TC.MaxIterations = 1
                        PassChartTitles.ARatio = 2
                        TC.Text05 = UCase(Trim(CStr(d(6).Values2(0))))
                        TC.Text06 = StringTable.GetResourceString(21503)
                        TC.Precision = 0
                        TC.Setting12 = 4
                    Case 1
                        TC.MaxIterations = 0
                        TC.Text05 = UCase(Trim(CStr(d(317).Values2(0))))
                        TC.Text06 = UCase(Trim(CStr(d(117).Values2(0))))
                        TC.Precision = 0
                        TC.Setting12 = 5
                    Case 2
                        TC.MaxIterations = 1
                        TC.Text05 = UCase(Trim(CStr(d(317).Values2(0))))
                        TC.Text06 = UCase(Trim(CStr(d(118).Values2(0))))
                        yet = Enums._YesNo.Yes
                        TC.Precision = 1
                        TC.Setting12 = 6
                    Case Else
                        TC.MaxIterations = 2
                        TC.Text05 = UCase(Trim(CStr(d(329).Values2(0))))
                        TC.Text06 = UCase(Trim(CStr(d(330).Values2(0))))
                        yet = Enums._YesNo.Yes
                        TC.Precision = 2
                        TC.Setting12 = 7
                End Select
            ' Search mode leaves Setting05 at 0, so the per-combination scatter plots after the
            ' loop are skipped, and it uses layouts 0 to 3. The N1 text comes from a fixed
            ' resource string; the N1 parsed from it is later overwritten by the search value.
            Case 1
                TC.Setting05 = 0
                TC.Text04 = Trim(CStr(d(9).Values2(0)))
                PlotTypeSel = CInt(d(323).Values2(0))
                ' Raw selections 0, 1, 2 and 3 become 0, 2, 3 and 4, the values the Select below
                ' tests.
                If PlotTypeSel > 0 Then PlotTypeSel = PlotTypeSel + 1
                Select Case PlotTypeSel
                    Case 0
                        TC.Setting11 = 1
                        TC.MaxIterations = 1
                        PassChartTitles.ARatio = 2
                        TC.Text05 = StringTable.GetResourceString(2681)
                        TC.Text06 = StringTable.GetResourceString(21503)
                        TC.Precision = 0
                        TC.Setting12 = 0
                    Case 2
                        TC.Setting11 = 1
                        TC.MaxIterations = 0
                        TC.Text05 = StringTable.GetResourceString(2681)
                        TC.Text06 = UCase(Trim(CStr(d(321).Values2(0))))
                        TC.Precision = 0
                        TC.Setting12 = 1
                    Case 3
                        TC.Setting11 = 1
                        TC.MaxIterations = 1
                        TC.Text05 = StringTable.GetResourceString(2681)
                        TC.Text06 = UCase(Trim(CStr(d(322).Values2(0))))
                        yet = Enums._YesNo.Yes
                        TC.Precision = 1
                        TC.Setting12 = 2
                    Case 4
                        TC.Setting11 = 1
                        TC.MaxIterations = 2
                        TC.Text05 = StringTable.GetResourceString(2681)
                        TC.Text06 = UCase(Trim(CStr(d(328).Values2(0))))
                        yet = Enums._YesNo.Yes
                        TC.Precision = 2
                        TC.Setting12 = 3
                End Select
        End Select
        P1.UseR = TC.MaxIterations
        ' TC.Seed is set to 2, with two subject counts of 1, only in compute mode with Setting05
        ' nonzero. After the loop Seed is the number of scatter-plot groups: group 1 plots
        ' assurance and group 2 plots power.
        If TC.Setting11 = 3 Then
            If TC.Setting05 <> 0 Then
                TC.Seed = 2
                ReDim TC.SubjectCounts(TC.Seed - 1)
                TC.SubjectCounts(0) = 1
                TC.SubjectCounts(1) = 1
            End If
        End If
        ' Setting19 = 1 enables the report table built inside the loop, and a nonzero Setting20
        ' adds its column definitions afterwards. Both are read through the same late-bound Math
        ' call.
        TC.Setting19 = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {d(11).Values2(0)}, Nothing, Nothing, Nothing))
        TC.Setting20 = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {d(47).Values2(0)}, Nothing, Nothing, Nothing))
        ' Setting17 is the number of rows that receive a detail narrative. A panel value equal to
        ' resource string 246387 means 5000, and any other value is converted and made
        ' non-negative. A zero from the late-bound check of slot 28 turns narratives off, and the
        ' count is later capped at TotalRows.
        If d(144).Values2(0) = StringTable.GetResourceString(246387) Then
            TC.Setting17 = 5000
        Else
            TC.Setting17 = Math.Abs(CInt(d(144).Values2(0)))
        End If
        If NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {d(28).Values2(0)}, Nothing, Nothing, Nothing) = 0 Then TC.Setting17 = 0
        ' After the loop, each of ShowPlots, Show3VarPlots and Show4VarPlots is compared with 1,
        ' and any one equal to 1 starts the chart section.
        TC.PlotType.ShowPlots = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {d(12).Values2(0)}, Nothing, Nothing, Nothing))
        TC.PlotType.Show3VarPlots = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {d(50).Values2(0)}, Nothing, Nothing, Nothing))
        TC.PlotType.Show4VarPlots = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {d(51).Values2(0)}, Nothing, Nothing, Nothing))
        ' These settings are mostly the second argument of NumberFormatter.FormatValue, the
        ' position that gets 0 for whole sample sizes. Setting35 serves assurance and power;
        ' Setting28 serves RR, Kappa and Lambda; Setting27 and Setting29 serve the multiplier and
        ' percent columns. Setting47, Setting58 and Setting59 serve the prior averages and are
        ' also passed to the averaging calls. Setting36 serves slot 13.
        TC.Setting35 = CInt(d(20).Values2(0))
        TC.Setting36 = CInt(d(308).Values2(0))
        TC.Setting47 = CInt(d(22).Values2(0))
        TC.Setting58 = CInt(d(307).Values2(0))
        TC.Setting59 = CInt(d(309).Values2(0))
        TC.Setting27 = CInt(d(145).Values2(0))
        TC.Setting28 = CInt(d(324).Values2(0))
        TC.Setting29 = CInt(d(331).Values2(0))
        TC.Setting60 = CInt(d(21).Values2(0))
        TC.Setting61 = CInt(d(310).Values2(0))
        TC.Setting65 = CInt(d(339).Values2(0))
        TC.Setting66 = CInt(d(340).Values2(0))
        tRTest = Trim(CStr(d(13).Values2(0)))
        ' SetChartDisplayFlags fills TC.ChartType and TC.PlotType from d. TC.ChartType.Interactive
        ' is later used as an index into d when scatter plots are drawn.
        PlotHelpers.SetChartDisplayFlags(2, TC.ChartType, TC.PlotType, d)
        PCnt = 2
        ReDim TDType(2)
        ' Only TDType(1) gets tab stops here, four of them at 0.5, 2.5, 4.5 and 6.0. That element
        ' goes to the detail section writer after the loop, and the whole array goes to the plot
        ' layout.
        ArgumentBridge.SetRulerTabs(TDType(1), 4L, 0.5R, 2.5R, 4.5R, 6.0R, 0R, 0R, 0R, 0, 0, 0, 0, 0, 0, 0)
        ' PTitle is indexed like the grid parameters (1 and 2 sample sizes, 3 assurance, 4 alpha),
        ' with slot 0 holding the test name used in chart titles.
        PTitle(0) = CStr(d(150).Values2(0))
        If PTitle(0) = StringTable.GetResourceString(246394) Then
            Select Case P1.WhichTest
                Case 1
                    PTitle(0) = StringTable.GetResourceString(246413)
                Case 2
                    PTitle(0) = StringTable.GetResourceString(246428)
                Case 3
                    PTitle(0) = StringTable.GetResourceString(246445)
                Case 4
                    PTitle(0) = StringTable.GetResourceString(246464)
            End Select
        End If

        PTitle(4) = CStr(d(155).Values2(0))
        PTitle(3) = CStr(d(159).Values2(0))
        ' Titles for the sample-size parameters, and SS(2) below, follow Precision, which each
        ' mode branch set to 0, 1 or 2 together with MaxIterations.
        Select Case TC.Precision
            Case 0
                PTitle(1) = CStr(d(157).Values2(0))
                PTitle(2) = CStr(d(158).Values2(0))
            Case 1
                PTitle(1) = CStr(d(157).Values2(0))
                PTitle(2) = CStr(d(337).Values2(0))
            Case 2
                PTitle(1) = CStr(d(336).Values2(0))
                PTitle(2) = CStr(d(338).Values2(0))
        End Select
        ' SS is indexed by parameter number like NumVals and is passed to SetPlotData and
        ' BuildChartTitles. SS(1) is 0, and SS(2) takes Setting65 or Setting66 for the multiplier
        ' and total layouts.
        SS(4) = TC.Setting61
        SS(3) = TC.Setting60
        SS(1) = 0
        Select Case TC.Precision
            Case 0
                SS(2) = 0
            Case 1
                SS(2) = TC.Setting65
            Case 2
                SS(2) = TC.Setting66
        End Select
        ' PowerId 3 is the parameter number whose XY row receives each row's assurance. It is
        ' passed with every GetAdjustedValue call in the scatter-plot code.
        TC.PlotType.PowerId = 3
        PTitle(TC.PlotType.PowerId) = PTitle(3)
        ' The report document H and the layout options are reset before any content is written, so
        ' each run builds its report from a fresh start.
        ArgumentBridge.ResetDocument(H)
        Globals.Options2.LayoutPrimary = -1
        Globals.Options2.LayoutSecondary = 0
        Globals.Options2.LayoutTertiary = 0
        ArgumentBridge.ResetPageTitle(H.PageTitle)
        H.PageTitle.Title = WTyp(1)
        ReDim PSDisplay(1)

        ' ParseSequence fills a list that the loops read from index 1, returns its length, and
        ' signals a parse error through a non-empty UseRPmsg, which aborts via label 876. The two
        ' numbers after the text differ by column: 1 and 0 for alpha and assurance, 1E+200 and 1
        ' for the first sample size.
        NumVals(4) = FormLauncher.ParseSequence(TC.Text03, 1.0R, 0R, Alpha, 4, TC.Setting11, UseRPmsg, "", True, 0)
        ' The string comparison is true for any non-empty message.
        If UseRPmsg > "" Then GoTo 876
        NumVals(3) = FormLauncher.ParseSequence(TC.Text04, 1.0R, 0R, Assurance, 3, TC.Setting11, UseRPmsg, "", True, 0)
        If UseRPmsg > "" Then GoTo 876
        If TC.Setting11 = 1 Then
            If TC.Text05 = "" Then TC.Text05 = StringTable.GetResourceString(2696)
        End If
        ' The first sample-size list is parsed in both modes, because its length sets NumVals(1)
        ' and so the number of rows.
        NumVals(1) = FormLauncher.ParseSequence(TC.Text05, 1.0E+200, 1.0R, N1List, 1, TC.Setting11, UseRPmsg, "", True, 0)
        If UseRPmsg > "" Then GoTo 876
        ' A leading zero is replaced, so a first size of 0 becomes 50, while later entries keep
        ' their values. The second column below does the same with 50 or 1, depending on its form.
        If N1List(1) = 0 Then N1List(1) = 50
        ' MaxIterations decides how the second column is read. 0 gives a separate group-2 list, 1
        ' gives a multiplier of N1, and 2 gives the percentage of a total assigned to group 1,
        ' which is why its upper number is just under 100.
        Select Case TC.MaxIterations
            Case 0
                If TC.Setting11 = 2 Then
                    If TC.Text06 = "" Then TC.Text06 = StringTable.GetResourceString(2696)
                End If
                NumVals(2) = FormLauncher.ParseSequence(TC.Text06, 1.0E+200, 1.0R, N2List, 2, TC.Setting11, UseRPmsg, "", True, 0)
                If UseRPmsg > "" Then GoTo 876
                If N2List(1) = 0 Then N2List(1) = 50
            Case 1
                NumVals(2) = FormLauncher.ParseSequence(TC.Text06, 1.0E+200, 1.0E-200, N2List, 2, TC.Setting11, UseRPmsg, "", True, 0)
                If UseRPmsg > "" Then GoTo 876
                If N2List(1) = 0 Then N2List(1) = 1
            Case 2
                NumVals(2) = FormLauncher.ParseSequence(TC.Text06, 99.9999999999999, 1.0E-200, N2List, 2, TC.Setting11, UseRPmsg, "", True, 0)
                If UseRPmsg > "" Then GoTo 876
                If N2List(1) = 0 Then N2List(1) = 1
        End Select
        ' The grid size is the product of the four list lengths, computed in Double so a large
        ' product cannot overflow Integer before the 5000-row check. For example, 2 alphas, 3
        ' assurances, 10 N1 and 10 N2 values give 600 rows, while 5 × 5 × 20 × 20 = 10000 is
        ' rejected.
        TotalRows = CDbl(NumVals(4)) * CDbl(NumVals(3))
        TotalRows *= CDbl(NumVals(1)) * CDbl(NumVals(2))
        If TotalRows > 5000 Then
            UseRPmsg = Globals.InfoMessages(600)
            GoTo 876
        End If
        ' The row arrays are sized to TotalRows and indexed by RowCtr from 1, so index 0 is not
        ' filled by the loop. XY has rows 0 to NumParameters + 1, and ParmIdx has rows 0 to
        ' NumParameters.
        ReDim BADTArray(CInt(TotalRows))
        InitializeTables(TC)
        ReDim TC.Indices(0)
        ' TC.Indices lists the PS2Temps slots shown as report columns, in order. It is taken from
        ' the grid entry selected by Setting12 and Setting04 after InitializeTables(TC) runs, and
        ' the same order maps footnote definitions to columns after the loop.
        TC.Indices = TC.ResultGrid(TC.Setting12, TC.Setting04, 0, 0, 0).Order
        TC.LastIndex = TC.Indices.GetUpperBound(0) + 1
        ReDim XY(TC.PlotType.NumParameters + 1, CInt(TotalRows))
        ReDim ParmIdx(TC.PlotType.NumParameters, CInt(TotalRows))
        ' Narratives are limited to the first Setting17 rows. Capping that count at TotalRows
        ' keeps DetailText no larger than the grid.
        If TC.Setting17 <> 0 Then
            If TC.Setting17 > TotalRows Then TC.Setting17 = CInt(TotalRows)
            ReDim DetailText(TC.Setting17)
        End If
        RowCtr = 0
        FirstPass = 0
        ' The dropout tables are configured once with the grid size and slots 102 to 106. Each row
        ' later adds its N1, N2 and total through RecordNTriple, and WriteResults prints them
        ' after the loop.
        TC.Dropout.Configure(DropoutTables.ProcedureType.TwoGroupN, d(102).Values2(0), d(103).Values2(0), d(104).Values2(0), d(105).Values2(0), d(106).Values2(0), TC.Setting11, 7, 7, TC.Setting20, TotalRows, StringTable.GetResourceString(74384), StringTable.GetResourceString(21503), StringTable.GetResourceString(9731))
        CompletedTrials = 0
        SpamCnt = 0
        ' ChainCount 0 uses four separate priors, PD1 to PD4, each with its own values and
        ' probabilities, and the loops below evaluate every combination of their values.
        ' ChainCount 1 uses one joint prior in PD1, whose rows carry all four values with a single
        ' probability. Any prior reporting ErrFlag aborts with its ErrMsg.
        Select Case TC.ChainCount
            Case 0
                PD1.SetConstantPrior(StringTable.GetResourceString(941651), 32, 200, 40, 1, d, e)
                If PD1.ErrFlag <> 0 Then
                    UseRPmsg = PD1.ErrMsg
                    GoTo 876
                End If
                PD2.SetConstantPrior(StringTable.GetResourceString(942570), 34, 250, 40, 1, d, e)
                If PD2.ErrFlag <> 0 Then
                    UseRPmsg = PD2.ErrMsg
                    GoTo 876
                End If
                PD3.SetConstantPrior(StringTable.GetResourceString(942554), 74, 350, 40, 1, d, e)
                If PD3.ErrFlag <> 0 Then
                    UseRPmsg = PD3.ErrMsg
                    GoTo 876
                End If
                PD4.SetConstantPrior(StringTable.GetResourceString(942587), 76, 400, 40, 1, d, e)
                If PD4.ErrFlag <> 0 Then
                    UseRPmsg = PD4.ErrMsg
                    GoTo 876
                End If
                ' TotalCount is the number of power evaluations for the whole grid and is used
                ' only for progress percentages. With 600 rows and priors of 5, 5, 4 and 4 values
                ' it is 600 × 400 = 240000. CSN, 2 percent of that, is then 4800 evaluations
                ' between notes, and it is kept at least 1 so a tiny run still reports.
                TotalCount = CInt(TotalRows * PD1.NumPriorVals * PD2.NumPriorVals * PD3.NumPriorVals * PD4.NumPriorVals)
                CSN = CInt(TotalCount * 0.02)
                If CSN < 1 Then CSN = 1
                ' Boolean comparisons multiply as -1 or 0, so the product is 1 only when
                ' PD1.UsePoints and PD2.UsePoints are both 0, and Math.Abs makes the result 0 or
                ' 1. Setting03 later chooses the heading of report slot 0.
                TC.Setting03 = Math.Abs((PD1.UsePoints = 0) * (PD2.UsePoints = 0))
            Case 1
                PD1.ApplyPriorParms(344, 345, 346, 347, 348, StringTable.GetResourceString(941651), StringTable.GetResourceString(942570), StringTable.GetResourceString(942554), StringTable.GetResourceString(942587), 1, 1, 1, 1, 32, 34, 74, 76, d, e)
                If PD1.ErrFlag <> 0 Then
                    UseRPmsg = PD1.ErrMsg
                    GoTo 876
                End If
                TotalCount = CInt(TotalRows * PD1.NumPriorVals)
                CSN = CInt(TotalCount * 0.02)
                If CSN < 1 Then CSN = 1
                ' CInt of True is -1 and Abs makes it 1, so Setting03 is 1 exactly when the joint
                ' prior's UsePoints is 0.
                TC.Setting03 = CInt(PD1.UsePoints = 0)
                TC.Setting03 = Math.Abs(TC.Setting03)
        End Select
        ' These Detail fields stay fixed for the run. The loop overwrites the row-specific fields
        ' of the same Detail on each row, so any field it does not reassign keeps its value from
        ' the previous row.
        Detail.PriorType = TC.ChainCount
        Detail.AltHypo = TC.Setting09
        Detail.UseR = TC.MaxIterations
        Detail.TestType = TC.BurnInPeriod
        Detail.TestStatistic = TC.ChainLength
        ' TC.Setting02 becomes 1 if any searched row ends with N1 at or above Rho.
        TC.Setting02 = 0

        ' The nesting fixes the row numbering: N2 varies fastest, then N1, then assurance, then
        ' alpha. With 2 assurances, 3 N1 values and 2 N2 values, the row for alpha 1, assurance 2,
        ' N1 1 and N2 2 is (0 × 2 + 1) × 6 + 0 × 2 + 2 = 8.
        For iAlpha = 1 To NumVals(4)
            For iAssure = 1 To NumVals(3)
                For iN1 = 1 To NumVals(1)
                    For iN2 = 1 To NumVals(2)
                        ' A row-count note is written every 20 rows, separately from the
                        ' per-evaluation progress notes below.
                        RowCtr = RowCtr + 1
                        If RowCtr Mod 20 = 0 Then
                            RtfFormatting.AppendText(e.RichTextBox_Notes, StringTable.GetResourceString(246579) & CStr(RowCtr))
                        End If
                        ' ParmIdx keeps each row's level index for every parameter, so the
                        ' plotting code after the loop can select rows that share given levels.
                        ParmIdx(4, RowCtr) = iAlpha
                        ParmIdx(3, RowCtr) = iAssure
                        ParmIdx(1, RowCtr) = iN1
                        ParmIdx(2, RowCtr) = iN2
                        Detail.J = RowCtr
                        Detail.Alpha = Alpha(iAlpha)
                        Detail.Assurance = Assurance(iAssure)
                        Detail.N1 = N1List(iN1)
                        Detail.N2 = N2List(iN2)
                        ' HoldInputPower keeps the requested assurance for the row, while
                        ' Detail.Assurance is the target that the search compares against.
                        Detail.HoldInputPower = Assurance(iAssure)
                        ' Setting11 3 computes the assurance for fixed sizes, and Setting11 1
                        ' searches for the sample size. Both paths end by storing the row's
                        ' assurance in XY(3, RowCtr).
                        Select Case TC.Setting11
                            Case 3
                                ' In compute mode Detail.AssuranceTrial restarts at zero for each
                                ' row and becomes the probability-weighted sum of PowerTrial over
                                ' all prior combinations. With two combinations of probability 0.4
                                ' and 0.6 giving powers 0.9 and 0.5, the assurance is 0.36 + 0.30
                                ' = 0.66.
                                UpdateDetailRow(Detail, XY)
                                Detail.AssuranceTrial = 0
                                Select Case TC.ChainCount
                                    Case 0
                                        ' Each evaluation resets RRL and RRU from Kappa and
                                        ' Lambda, and copies Fe into Disp and Mu into T1, so
                                        ' ComputeTestTypePower sees the current combination in
                                        ' both field pairs.
                                        For AD = 1 To PD1.NumPriorVals
                                            For SK = 1 To PD2.NumPriorVals
                                                For SM = 1 To PD3.NumPriorVals
                                                    For SF = 1 To PD4.NumPriorVals
                                                        Detail.L1 = PD1.PriorDistVals(AD)
                                                        Detail.L2 = PD2.PriorDistVals(SK)
                                                        Detail.Mu = PD3.PriorDistVals(SM)
                                                        Detail.Fe = PD4.PriorDistVals(SF)
                                                        Detail.RRL = TC.Kappa
                                                        Detail.RRU = TC.Lambda
                                                        Detail.Disp = Detail.Fe
                                                        Detail.T1 = Detail.Mu
                                                        ComputeTestTypePower(Detail)
                                                        ' The weight is the product of the four marginal
                                                        ' probabilities, which treats the priors as
                                                        ' independent. If each prior's probabilities sum to
                                                        ' 1, the weights over all combinations also sum to
                                                        ' 1.
                                                        TrialProb = Detail.PowerTrial * PD1.PriorDistProbs(AD) * PD2.PriorDistProbs(SK) * PD3.PriorDistProbs(SM) * PD4.PriorDistProbs(SF)
                                                        Detail.AssuranceTrial = Detail.AssuranceTrial + TrialProb
                                                        CompletedTrials += 1
                                                        SpamCnt = SpamCnt + 1
                                                        ' A note is written each time CSN evaluations
                                                        ' accumulate. In compute mode CompletedTrials is
                                                        ' never reset per row, so the percentage covers the
                                                        ' whole grid.
                                                        If SpamCnt >= CSN Then
                                                            SpamCnt = 0
                                                            RtfFormatting.AppendText(e.RichTextBox_Notes, StringTable.GetResourceString(246590) & CInt(CompletedTrials / TotalCount * 100).ToString & StringTable.GetResourceString(53004))
                                                        End If
                                                    Next SF
                                                Next SM
                                            Next SK
                                        Next AD
                                        ' After the weighted sum, each prior's averaged parameter
                                        ' replaces the row values and power is computed once more.
                                        ' PowerTrial, which the report shows in slot 1, therefore
                                        ' reflects the prior averages.
                                        PD1.ComputeAverageByType(TC.Setting47)
                                        Detail.L1 = PD1.ParmValue
                                        PD2.ComputeAverageByType(TC.Setting47)
                                        Detail.L2 = PD2.ParmValue
                                        PD3.ComputeAverageByType(TC.Setting58)
                                        Detail.Mu = PD3.ParmValue
                                        PD4.ComputeAverageByType(TC.Setting59)
                                        Detail.Fe = PD4.ParmValue
                                        Detail.RRL = TC.Kappa
                                        Detail.RRU = TC.Lambda
                                        Detail.Disp = Detail.Fe
                                        Detail.T1 = Detail.Mu
                                        ComputeTestTypePower(Detail)
                                    Case 1
                                        ' With a joint prior, each PD1 row supplies all four
                                        ' values at once and its single probability is the weight,
                                        ' so a row takes NumPriorVals evaluations rather than a
                                        ' product of counts.
                                        For AD = 1 To PD1.NumPriorVals
                                            Detail.L1 = PD1.PriorDistVals1(AD)
                                            Detail.L2 = PD1.PriorDistVals2(AD)
                                            Detail.Mu = PD1.PriorDistVals3(AD)
                                            Detail.Fe = PD1.PriorDistVals4(AD)
                                            Detail.RRL = TC.Kappa
                                            Detail.RRU = TC.Lambda
                                            Detail.Disp = Detail.Fe
                                            Detail.T1 = Detail.Mu
                                            ComputeTestTypePower(Detail)
                                            TrialProb = Detail.PowerTrial * PD1.PriorDistProbs(AD)
                                            Detail.AssuranceTrial = Detail.AssuranceTrial + TrialProb
                                            CompletedTrials += 1
                                            SpamCnt = SpamCnt + 1
                                            If SpamCnt >= CSN Then
                                                SpamCnt = 0
                                                RtfFormatting.AppendText(e.RichTextBox_Notes, StringTable.GetResourceString(246590) & CInt(CompletedTrials / TotalCount * 100).ToString & StringTable.GetResourceString(53004))
                                            End If
                                        Next AD
                                        PD1.ComputeAverage(TC.Setting47, TC.Setting47, TC.Setting58, TC.Setting59)
                                        Detail.L1 = PD1.ParmValue1
                                        Detail.L2 = PD1.ParmValue2
                                        Detail.Mu = PD1.ParmValue3
                                        Detail.Fe = PD1.ParmValue4
                                        Detail.RRL = TC.Kappa
                                        Detail.RRU = TC.Lambda
                                        Detail.Disp = Detail.Fe
                                        Detail.T1 = Detail.Mu
                                        ComputeTestTypePower(Detail)
                                End Select
                                ' BADTArray is filled only in compute mode. The scatter plots
                                ' after the loop read AssuranceTrial and PowerTrial from it, and
                                ' they are likewise limited to compute mode.
                                XY(3, RowCtr) = Detail.AssuranceTrial
                                BADTArray(RowCtr) = Detail
                            ' Search mode bisects the sample size between N1kk and N2kk, starting
                            ' at 1 and Rho, until the prior-averaged power reaches the row's
                            ' target assurance.
                            Case 1
                                UpdateDetailRow(Detail, XY)
                                StartN = TC.Rho
                                N1kk = 1
                                N2kk = TC.Rho
                                ' With MaxIterations 2 the searched value is the total over both
                                ' groups, so the upper bound doubles: a Rho of 1000 gives a range
                                ' of 1 to 2000.
                                If TC.MaxIterations = 2 Then N2kk *= 2
                                ' Detail.MaxIters, after ClampSampleSize, is the pass cap checked
                                ' at the end of each pass. Detail.iter restarts at 0 for every
                                ' row.
                                FormLauncher.ClampSampleSize(Detail.MaxIters)
                                Detail.iter = 0
                                PowerLine = StringTable.GetResourceString(246631) & Detail.Assurance.ToString & StringTable.GetResourceString(85305)

                                'Search over the sample size until the assurance reaches its target
                                Do
                                    Detail.iter = Detail.iter + 1
                                    Gap = N2kk - N1kk
                                    ' When the bounds are 1 or less apart, the lower bound is
                                    ' raised to the upper one, so this pass evaluates N2kk itself
                                    ' and the Until test then ends the loop. Without this step,
                                    ' the midpoint of 7 and 8 would keep truncating to 7.
                                    If Gap <= 1 Then
                                        N1kk = N2kk
                                        Gap = 0
                                    End If
                                    ' Fix truncates toward zero, so bounds 1 and 100 give a trial
                                    ' size of 50, and bounds 50 and 100 give 75.
                                    Detail.N1 = Fix((N1kk + N2kk) / 2)
                                    IterLine = StringTable.GetResourceString(246668) & CStr(Detail.iter) & StringTable.GetResourceString(246691) & CStr(N1kk) & StringTable.GetResourceString(172916) & CStr(N2kk) & StringTable.GetResourceString(246722) & Detail.N1.ToString & StringTable.GetResourceString(85305)
                                    CurN = Detail.N1
                                    ' The trial value is applied by entry form. With a list (0) it
                                    ' is N1. With a multiplier (1) it is N1, and N2 = N1 × XY(2,
                                    ' RowCtr). With a percentage (2) it is a total split by XY(2,
                                    ' RowCtr). CurN always holds the searched value, whether that
                                    ' is N1 or the total.
                                    Select Case TC.MaxIterations
                                        Case 0
                                            XY(1, RowCtr) = Detail.N1
                                        Case 1
                                            XY(1, RowCtr) = Detail.N1
                                            ' For example, N1 = 40 with a multiplier of 1.5 gives
                                            ' N2 = 60.
                                            Detail.N2 = Math.Abs(MathHelper.AbsValue(Detail.N1 * XY(2, RowCtr)))
                                        Case 2
                                            ' A total of 200 with 30 in XY(2, RowCtr) gives N1 =
                                            ' 60 and N2 = 140, while XY(1, RowCtr) and CurN keep
                                            ' the total of 200 for the search.
                                            TotN = Detail.N1
                                            Detail.N1 = Math.Abs(MathHelper.AbsValue(TotN * XY(2, RowCtr) / 100))
                                            Detail.N2 = TotN - Detail.N1
                                            XY(1, RowCtr) = TotN
                                            CurN = TotN
                                    End Select
                                    ' Each pass recomputes the assurance from zero at the trial
                                    ' size. Its progress covers only that pass: CSN is 20 percent
                                    ' of the combinations and CompletedTrials restarts at 0.
                                    Detail.AssuranceTrial = 0
                                    Select Case TC.ChainCount
                                        Case 0
                                            TotalCount = PD1.NumPriorVals * PD2.NumPriorVals * PD3.NumPriorVals * PD4.NumPriorVals
                                        Case 1
                                            TotalCount = PD1.NumPriorVals
                                    End Select
                                    CSN = CInt(TotalCount * 0.2)
                                    If CSN < 1 Then CSN = 1
                                    CompletedTrials = 0
                                    Select Case TC.ChainCount
                                        Case 0
                                            For AD = 1 To PD1.NumPriorVals
                                                For SK = 1 To PD2.NumPriorVals
                                                    For SM = 1 To PD3.NumPriorVals
                                                        For SF = 1 To PD4.NumPriorVals
                                                            Detail.L1 = PD1.PriorDistVals(AD)
                                                            Detail.L2 = PD2.PriorDistVals(SK)
                                                            Detail.Mu = PD3.PriorDistVals(SM)
                                                            Detail.Fe = PD4.PriorDistVals(SF)
                                                            Detail.RRL = TC.Kappa
                                                            Detail.RRU = TC.Lambda
                                                            Detail.Disp = Detail.Fe
                                                            Detail.T1 = Detail.Mu
                                                            ' P1.UseR is saved in DstnSaveRVal, set to 0 for the
                                                            ' power call and then restored, so after the pass it
                                                            ' holds the value it had before.
                                                            DstnSaveRVal = P1.UseR
                                                            P1.UseR = 0
                                                            ComputeTestTypePower(Detail)
                                                            P1.UseR = CInt(DstnSaveRVal)
                                                            TrialProb = Detail.PowerTrial * PD1.PriorDistProbs(AD) * PD2.PriorDistProbs(SK) * PD3.PriorDistProbs(SM) * PD4.PriorDistProbs(SF)
                                                            Detail.AssuranceTrial = Detail.AssuranceTrial + TrialProb
                                                            CompletedTrials += 1
                                                            SpamCnt = SpamCnt + 1
                                                            If SpamCnt >= CSN Then
                                                                PpDT = StringTable.GetResourceString(246590) & CInt(CompletedTrials / TotalCount * 100).ToString & StringTable.GetResourceString(53004)
                                                                SpamCnt = 0
                                                                RtfFormatting.AppendText(e.RichTextBox_Notes, PowerLine & IterLine & PpDT)
                                                            End If
                                                        Next SF
                                                    Next SM
                                                Next SK
                                            Next AD
                                        Case 1
                                            For AD = 1 To PD1.NumPriorVals
                                                Detail.L1 = PD1.PriorDistVals1(AD)
                                                Detail.L2 = PD1.PriorDistVals2(AD)
                                                Detail.Mu = PD1.PriorDistVals3(AD)
                                                Detail.Fe = PD1.PriorDistVals4(AD)
                                                Detail.RRL = TC.Kappa
                                                Detail.RRU = TC.Lambda
                                                Detail.Disp = Detail.Fe
                                                Detail.T1 = Detail.Mu
                                                DstnSaveRVal = P1.UseR
                                                P1.UseR = 0
                                                ComputeTestTypePower(Detail)
                                                P1.UseR = CInt(DstnSaveRVal)
                                                TrialProb = Detail.PowerTrial * PD1.PriorDistProbs(AD)
                                                Detail.AssuranceTrial = Detail.AssuranceTrial + TrialProb
                                                CompletedTrials += 1
                                                SpamCnt = SpamCnt + 1
                                                If SpamCnt >= CSN Then
                                                    SpamCnt = 0
                                                    RtfFormatting.AppendText(e.RichTextBox_Notes, StringTable.GetResourceString(246590) & CInt(CompletedTrials / TotalCount * 100).ToString & StringTable.GetResourceString(53004))
                                                End If
                                            Next AD
                                    End Select
                                    ' SearchMode is set to 2 just before the test, so the swap
                                    ' always runs. Afterwards TooLow is nonzero when the trial
                                    ' assurance exceeds the target, and TooHigh is nonzero when it
                                    ' falls short. CInt of a true comparison gives -1.
                                    SearchMode = 2
                                    TooLow = CInt(Detail.Assurance - Detail.AssuranceTrial > 0)
                                    TooHigh = CInt(Detail.Assurance - Detail.AssuranceTrial < 0)
                                    If SearchMode = 2 Then MathHelper.Swap(TooLow, TooHigh)
                                    ' If the assurance at CurN is above target, the upper bound
                                    ' drops to CurN; if it is below target, the lower bound rises
                                    ' to CurN; an exact match stops the search. If assurance grows
                                    ' with size, this finds the smallest size that reaches the
                                    ' target. For example, with bounds 1 and 100, a high result at
                                    ' 50 gives 1 to 50, and a low one at 25 then gives 25 to 50.
                                    If TooLow <> 0 Then
                                        If N2kk > CurN Then N2kk = CurN
                                    ElseIf TooHigh <> 0 Then
                                        If N1kk < CurN Then N1kk = CurN
                                    Else
                                        Detail.Finish = -1
                                    End If
                                    ' Old1 and Old2 hold the two previous trial values. If the
                                    ' value from two passes ago comes back, the search is
                                    ' alternating between two sizes and stops.
                                    If Detail.Old2 = CurN Then Detail.Finish = -1
                                    ' Exceeding MaxIters also stops the search. Finish is -1,
                                    ' which the Until test reads as True.
                                    If Detail.iter > Detail.MaxIters Then Detail.Finish = -1
                                    Detail.Old2 = Detail.Old1
                                    Detail.Old1 = CurN
                                Loop Until N1kk = N2kk Or Detail.Finish
                                ' Reaching Rho means the search ended at its upper starting bound,
                                ' and TC.Setting02 records this for the run.
                                If Detail.N1 >= TC.Rho Then TC.Setting02 = 1
                                ' As in compute mode, power is recomputed at the prior averages
                                ' once the search ends. The PowerTrial reported for the row is
                                ' therefore the power at the final size with averaged parameters.
                                Select Case TC.ChainCount
                                    Case 0
                                        PD1.ComputeAverageByType(TC.Setting47)
                                        Detail.L1 = PD1.ParmValue
                                        PD2.ComputeAverageByType(TC.Setting47)
                                        Detail.L2 = PD2.ParmValue
                                        PD3.ComputeAverageByType(TC.Setting58)
                                        Detail.Mu = PD3.ParmValue
                                        PD4.ComputeAverageByType(TC.Setting59)
                                        Detail.Fe = PD4.ParmValue
                                        Detail.RRL = TC.Kappa
                                        Detail.RRU = TC.Lambda
                                        Detail.Disp = Detail.Fe
                                        Detail.T1 = Detail.Mu
                                        DstnSaveRVal = P1.UseR
                                        P1.UseR = 0
                                        ComputeTestTypePower(Detail)
                                        P1.UseR = CInt(DstnSaveRVal)
                                    Case 1
                                        PD1.ComputeAverage(TC.Setting47, TC.Setting47, TC.Setting58, TC.Setting59)
                                        Detail.L1 = PD1.ParmValue1
                                        Detail.L2 = PD1.ParmValue2
                                        Detail.Mu = PD1.ParmValue3
                                        Detail.Fe = PD1.ParmValue4
                                        Detail.RRL = TC.Kappa
                                        Detail.RRU = TC.Lambda
                                        Detail.Disp = Detail.Fe
                                        Detail.T1 = Detail.Mu
                                        DstnSaveRVal = P1.UseR
                                        P1.UseR = 0
                                        ComputeTestTypePower(Detail)
                                        P1.UseR = CInt(DstnSaveRVal)
                                End Select
                                ' A search that ran out of passes before the bounds met marks
                                ' XY(1, RowCtr) with -1.7E+308, the missing marker tested
                                ' elsewhere in this method.
                                If Detail.iter > Detail.MaxIters And N1kk <> N2kk Then XY(1, RowCtr) = -1.7E+308
                        End Select
                        ' Both modes store the row's assurance in XY(3, RowCtr), the parameter-3
                        ' row that PowerId points at.
                        XY(3, RowCtr) = Detail.AssuranceTrial
                        ' PS2Temps is recreated for each row with 31 slots, one per possible
                        ' report column, and TC.Indices picks which slots are printed. Slots 0 and
                        ' 19 hold the computed assurance, 20 holds Detail.Assurance, 1 power, and
                        ' 7 to 9 N1, N2 and the total. Slots 5 and 6 hold the entered and realised
                        ' multiplier or percent, and 10 to 12 and 15 the prior averages. Slot 13
                        ' holds XY(4, RowCtr), 16 and 17 Lambda and Kappa, and 18 RR.
                        ReDim PS2Temps(30)
                        PS2Temps(1) = NumberFormatter.FormatValue(Detail.PowerTrial, TC.Setting35)
                        PS2Temps(0) = NumberFormatter.FormatValue(Detail.AssuranceTrial, TC.Setting35)
                        PS2Temps(19) = NumberFormatter.FormatValue(Detail.AssuranceTrial, TC.Setting35)
                        PS2Temps(20) = NumberFormatter.FormatValue(Detail.Assurance, TC.Setting35)
                        PS2Temps(18) = NumberFormatter.FormatValue(Detail.RR, TC.Setting28)
                        ' With a separate list (0), N1, N2 and their sum come straight from XY
                        ' rows 1 and 2, and slot 9 holds the unformatted sum, for example 40 + 60
                        ' = 100.
                        Select Case TC.MaxIterations
                            Case 0
                                PS2Temps(7) = NumberFormatter.FormatValue(XY(1, RowCtr), 0)
                                If XY(1, RowCtr) > 0 And XY(2, RowCtr) > 0 Then
                                    SDR = XY(2, RowCtr) / XY(1, RowCtr)
                                Else
                                    SDR = -1.7E+308
                                End If
                                PS2Temps(8) = NumberFormatter.FormatValue(XY(2, RowCtr), 0)
                                PS2Temps(9) = XY(1, RowCtr) + XY(2, RowCtr)
                            ' With a multiplier (1), N2 is |N1 × multiplier| and slot 6 shows N2 /
                            ' N1. For example, N1 = 40 with 1.5 gives N2 = 60, a total of 100 and
                            ' a displayed ratio of 1.5. Slot 8 stays empty when the multiplier is
                            ' the missing marker.
                            Case 1
                                PS2Temps(7) = NumberFormatter.FormatValue(XY(1, RowCtr), 0)
                                If XY(2, RowCtr) <> -1.7E+308 Then
                                    SDR = XY(2, RowCtr)
                                    PS2Temps(8) = NumberFormatter.FormatValue(Math.Abs(MathHelper.AbsValue(XY(1, RowCtr) * XY(2, RowCtr))), 0)
                                End If
                                PS2Temps(9) = XY(1, RowCtr) + Math.Abs(MathHelper.AbsValue(XY(1, RowCtr) * XY(2, RowCtr)))
                                PS2Temps(5) = NumberFormatter.FormatValue(XY(2, RowCtr), TC.Setting27)
                                PS2Temps(6) = NumberFormatter.FormatValue(Math.Abs(MathHelper.AbsValue(XY(1, RowCtr) * XY(2, RowCtr))) / XY(1, RowCtr), TC.Setting27)
                            Case 2
                                ' With a total and percentage (2) in search mode, XY(1, RowCtr)
                                ' holds the total. A total of 200 with 30 percent gives N1 60, N2
                                ' 140 and a realised percentage of 100 × 60 / 200 = 30.
                                If TC.Setting11 = 1 Then
                                    TotalN = Math.Abs(MathHelper.AbsValue(XY(1, RowCtr)))
                                    N1Part = Math.Abs(MathHelper.AbsValue(TotalN * XY(2, RowCtr) / 100))
                                    N2Part = TotalN - N1Part
                                    PS2Temps(7) = NumberFormatter.FormatValue(N1Part, 0)
                                    PS2Temps(8) = NumberFormatter.FormatValue(N2Part, 0)
                                    PS2Temps(9) = NumberFormatter.FormatValue(TotalN, 0)
                                    PS2Temps(5) = NumberFormatter.FormatValue(XY(2, RowCtr), TC.Setting29)
                                    PS2Temps(6) = NumberFormatter.FormatValue(100 * N1Part / TotalN, TC.Setting29)
                                Else
                                    ' In compute mode the same split is done inline, and slot 7
                                    ' keeps the unformatted group-1 size. Slot 8 is the late-bound
                                    ' Math method from resource 245132 applied to the total minus
                                    ' that part.
                                    SDR = XY(2, RowCtr)
                                    PS2Temps(7) = Math.Abs(MathHelper.AbsValue(MathHelper.AbsValue(XY(1, RowCtr)) * XY(2, RowCtr) / 100))
                                    PS2Temps(8) = NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {MathHelper.AbsValue(XY(1, RowCtr)) - PS2Temps(7)}, Nothing, Nothing, Nothing)
                                    PS2Temps(9) = Math.Abs(MathHelper.AbsValue(XY(1, RowCtr)))
                                    PS2Temps(5) = NumberFormatter.FormatValue(XY(2, RowCtr), TC.Setting29)
                                    PS2Temps(6) = NumberFormatter.FormatValue(100.0R * Math.Abs(MathHelper.AbsValue(MathHelper.AbsValue(XY(1, RowCtr)) * XY(2, RowCtr) / 100)) / Math.Abs(MathHelper.AbsValue(XY(1, RowCtr))), TC.Setting29)
                                End If
                        End Select
                        ' Slots 3 and 4 repeat slots 5 and 6, so either pair of column indices
                        ' shows the same values.
                        PS2Temps(3) = PS2Temps(5)
                        PS2Temps(4) = PS2Temps(6)
                        PS2Temps(17) = NumberFormatter.FormatValue(TC.Kappa, TC.Setting28)
                        PS2Temps(16) = NumberFormatter.FormatValue(TC.Lambda, TC.Setting28)
                        PS2Temps(13) = NumberFormatter.FormatValue(XY(4, RowCtr), TC.Setting36)

                        ' The prior averages come from each separate prior's Average, or from the
                        ' joint prior's Average1 to Average4. They fill the same slots in both
                        ' cases, so the columns do not depend on ChainCount.
                        Select Case TC.ChainCount
                            Case 0
                                PS2Temps(10) = NumberFormatter.FormatValue(PD1.Average, TC.Setting47)
                                PS2Temps(11) = NumberFormatter.FormatValue(PD2.Average, TC.Setting47)
                                PS2Temps(12) = NumberFormatter.FormatValue(PD3.Average, TC.Setting58)
                                PS2Temps(15) = NumberFormatter.FormatValue(PD4.Average, TC.Setting59)
                            Case 1
                                PS2Temps(10) = NumberFormatter.FormatValue(PD1.Average1, TC.Setting47)
                                PS2Temps(11) = NumberFormatter.FormatValue(PD1.Average2, TC.Setting47)
                                PS2Temps(12) = NumberFormatter.FormatValue(PD1.Average3, TC.Setting58)
                                PS2Temps(15) = NumberFormatter.FormatValue(PD1.Average4, TC.Setting59)
                        End Select
                        ' The dropout records take the N1, N2 and total from slots 7 to 9 as set
                        ' above; in the separate-list form slot 9 is the unformatted sum.
                        TC.Dropout.RecordNTriple(PS2Temps(7), PS2Temps(8), PS2Temps(9))
                        ' The table header is built once, on the first row, guarded by FirstPass,
                        ' and every row then appends its PS2Temps values in TC.Indices order.
                        ' FirstPass also tells the detail-section writer after the loop whether
                        ' the table was started.
                        If TC.Setting19 = 1 Then
                            If FirstPass = 0 Then
                                H.PageTitle.Line1a = tRTest
                                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(246747), 0, H)
                                ArgumentBridge.WritePanelValue(d, H, True, "")
                                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1340852), 0, H, 3)
                                Select Case TC.BurnInPeriod
                                    Case 0
                                        MiscText = StringTable.GetResourceString(1341010)
                                    Case 1
                                        MiscText = StringTable.GetResourceString(1341117)
                                    Case 2
                                        MiscText = StringTable.GetResourceString(1341216)
                                End Select
                                ArgumentBridge.AddFirstSubheading(MiscText, 0, H, 3)
                                Select Case TC.ChainCount
                                    Case 0
                                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(246902), 0, H, 3)
                                        PD1.WriteLabel(StringTable.GetResourceString(246999), H)
                                        PD3.WritePriors(H)
                                        PD1.WritePriors(H)
                                        PD2.WritePriors(H)
                                        PD4.WritePriors(H)
                                    Case 1
                                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(247050), 0, H, 3)
                                        PD1.WriteLabel(StringTable.GetResourceString(247137), H)
                                        PD1.WriteColumns(StringTable.GetResourceString(247186), StringTable.GetResourceString(941651), StringTable.GetResourceString(942570), StringTable.GetResourceString(942554), StringTable.GetResourceString(942587), H)
                                End Select

                                ' TitleArr.A uses the same slot numbers as PS2Temps, so A(k) is
                                ' the heading of slot k.
                                TitleArr.Num = 30
                                ReDim TitleArr.A(TitleArr.Num)
                                ' Setting03 is 0 when a UsePoints value checked earlier is
                                ' nonzero; in that case slot 0 gets a heading different from slot
                                ' 19.
                                If TC.Setting03 = 0 Then
                                    TitleArr.A(0).T = New String() {StringTable.GetResourceString(247195), "", "", "", "", "", "", ""}
                                    TitleArr.A(19).T = New String() {StringTable.GetResourceString(159629), "", "", "", "", "", ""}
                                Else
                                    TitleArr.A(0).T = New String() {StringTable.GetResourceString(159629), "", "", "", "", "", "", ""}
                                    TitleArr.A(19).T = New String() {StringTable.GetResourceString(159629), "", "", "", "", "", "", ""}
                                End If
                                TitleArr.A(3).T = New String() {StringTable.GetResourceString(247314), StringTable.GetResourceString(247266), "", "", "", "", "", ""}
                                TitleArr.A(4).T = New String() {StringTable.GetResourceString(247314), StringTable.GetResourceString(247216), "", "", "", "", "", ""}
                                TitleArr.A(5).T = New String() {StringTable.GetResourceString(247317), StringTable.GetResourceString(247266), "", "", "", "", "", ""}
                                TitleArr.A(6).T = New String() {StringTable.GetResourceString(247317), StringTable.GetResourceString(247216), "", "", "", "", "", ""}
                                TitleArr.A(7).T = New String() {StringTable.GetResourceString(247324), "", "", "", "", "", "", ""}
                                TitleArr.A(8).T = New String() {StringTable.GetResourceString(247329), "", "", "", "", "", "", ""}
                                TitleArr.A(9).T = New String() {StringTable.GetResourceString(74384), "", "", "", "", "", "", ""}
                                TitleArr.A(1).T = New String() {StringTable.GetResourceString(247334), "", "", "", "", "", ""}

                                Select Case TC.ChainCount
                                    Case 0
                                        TitleArr.A(10).T = New String() {PD1.WrapDistName(StringTable.GetResourceString(941651)), StringTable.GetResourceString(268918), StringTable.GetResourceString(1333944), "", "", "", "", "", ""}
                                        TitleArr.A(11).T = New String() {PD2.WrapDistName(StringTable.GetResourceString(942570)), StringTable.GetResourceString(1325818), "", "", "", "", "", "", ""}
                                        TitleArr.A(12).T = New String() {PD3.WrapDistName(StringTable.GetResourceString(942554)), StringTable.GetResourceString(74457), StringTable.GetResourceString(1333981), StringTable.GetResourceString(302865), "", "", "", "", ""}
                                        TitleArr.A(15).T = New String() {PD4.WrapDistName(StringTable.GetResourceString(942587)), StringTable.GetResourceString(1072882), "", "", "", "", "", "", ""}
                                    Case 1
                                        TitleArr.A(10).T = New String() {StringTable.GetResourceString(1333998), StringTable.GetResourceString(268918), StringTable.GetResourceString(1333944), "", "", "", "", ""}
                                        TitleArr.A(11).T = New String() {StringTable.GetResourceString(1334009), StringTable.GetResourceString(1325818), "", "", "", "", "", "", "", "", ""}
                                        TitleArr.A(12).T = New String() {StringTable.GetResourceString(1334020), StringTable.GetResourceString(74457), StringTable.GetResourceString(1333981), StringTable.GetResourceString(302865), "", "", "", "", ""}
                                        TitleArr.A(15).T = New String() {StringTable.GetResourceString(1334035), StringTable.GetResourceString(1072882), "", "", "", "", "", "", "", ""}
                                End Select

                                TitleArr.A(18).T = New String() {StringTable.GetResourceString(942582), StringTable.GetResourceString(247216), StringTable.GetResourceString(1341333), "", "", "", "", "", "", "", "", ""}
                                TitleArr.A(17).T = New String() {StringTable.GetResourceString(1341382), StringTable.GetResourceString(1220196), "", "", "", "", "", "", "", "", "", ""}
                                TitleArr.A(16).T = New String() {StringTable.GetResourceString(1341389), StringTable.GetResourceString(1220322), "", "", "", "", "", "", "", "", "", ""}
                                TitleArr.A(13).T = New String() {StringTable.GetResourceString(247586), "", "", "", "", "", "", "", "", "", "", ""}

                                ' AppendNonEmptyFields is called for levels 3 down to 0 in that
                                ' order, each time with the same Indices and TitleArr.
                                For Lp = 3 To 0 Step -1
                                    ArgumentBridge.AppendNonEmptyFields(Lp, TC.Indices, TitleArr, H)
                                Next Lp

                                ' Highlighting follows the mode. Compute mode highlights column 1,
                                ' while search mode highlights the column titled by resource 74384
                                ' plus one or two sample-size columns, depending on PlotTypeSel.
                                Select Case TC.Setting11
                                    Case 3
                                        ArgumentBridge.HighlightColumn(1, H)
                                    Case Else
                                        ArgumentBridge.HighlightColumn(StringTable.GetResourceString(74384), H)
                                        Select Case PlotTypeSel
                                            Case 2
                                                ArgumentBridge.HighlightColumn(StringTable.GetResourceString(247324), H)
                                            Case Else
                                                ArgumentBridge.AddHighlightedColumns(New String() {StringTable.GetResourceString(247324), StringTable.GetResourceString(247329)}, H)
                                        End Select
                                End Select
                                FirstPass = 1
                            End If
                            ' Every row is appended while Setting19 is 1, after the header has
                            ' been created on the first row.
                            ArgumentBridge.InvokeWithArguments(TC.Indices, PS2Temps, H)
                        End If

                        ' Only rows 1 to Setting17 receive a narrative. DetailText was allocated
                        ' only when Setting17 is nonzero, so when it is 0 this test is never true
                        ' and the array is never indexed.
                        If RowCtr <= TC.Setting17 Then
                            ' Each narrative is built from fixed text blocks followed by labelled
                            ' values. Each NumberFormatter.AppendText call receives the text so
                            ' far, a key, a value and a terminator, and its result replaces
                            ' DetailText(RowCtr).
                            VersionText = Globals.ReportPrefix & StringTable.GetResourceString(247597) & Globals.LicenseStatus.ReportSuffix
                            DetailText(RowCtr) = StringTable.GetResourceString(1341396)
                            DetailText(RowCtr) &= StringTable.GetResourceString(1341616)
                            DetailText(RowCtr) &= StringTable.GetResourceString(1341814)
                            DetailText(RowCtr) &= StringTable.GetResourceString(1342160)
                            ' With separate priors, each prior adds one block when its
                            ' PriorDistType is 0 and another block otherwise, and type 12 also
                            ' lists its first two parameter columns with their values. The joint
                            ' prior lists its columns 1 to 4 and then column 0.
                            Select Case TC.ChainCount
                                Case 0
                                    If PD1.PriorDistType = 0 Then
                                        DetailText(RowCtr) &= StringTable.GetResourceString(1334834)
                                    Else
                                        DetailText(RowCtr) &= StringTable.GetResourceString(1335084)
                                        If PD1.PriorDistType = 12 Then
                                            DetailText(RowCtr) &= PD1.ColName(1) & StringTable.GetResourceString(248742) & PD1.PriorParmListofValues(1) & StringTable.GetResourceString(248749)
                                            DetailText(RowCtr) &= PD1.ColName(2) & StringTable.GetResourceString(248742) & PD1.PriorParmListofValues(2) & StringTable.GetResourceString(248749)
                                        End If
                                    End If
                                    If PD2.PriorDistType = 0 Then
                                        DetailText(RowCtr) &= StringTable.GetResourceString(1335211)
                                    Else
                                        DetailText(RowCtr) &= StringTable.GetResourceString(1335461)
                                        If PD2.PriorDistType = 12 Then
                                            DetailText(RowCtr) &= PD2.ColName(1) & StringTable.GetResourceString(248742) & PD2.PriorParmListofValues(1) & StringTable.GetResourceString(248749)
                                            DetailText(RowCtr) &= PD2.ColName(2) & StringTable.GetResourceString(248742) & PD2.PriorParmListofValues(2) & StringTable.GetResourceString(248749)
                                        End If
                                    End If
                                    If PD3.PriorDistType = 0 Then
                                        DetailText(RowCtr) &= StringTable.GetResourceString(1335588)
                                    Else
                                        DetailText(RowCtr) &= StringTable.GetResourceString(1335850)
                                        If PD3.PriorDistType = 12 Then
                                            DetailText(RowCtr) &= PD3.ColName(1) & StringTable.GetResourceString(248742) & PD3.PriorParmListofValues(1) & StringTable.GetResourceString(248749)
                                            DetailText(RowCtr) &= PD3.ColName(2) & StringTable.GetResourceString(248742) & PD3.PriorParmListofValues(2) & StringTable.GetResourceString(248749)
                                        End If
                                    End If
                                    If PD4.PriorDistType = 0 Then
                                        DetailText(RowCtr) &= StringTable.GetResourceString(1335984)
                                    Else
                                        DetailText(RowCtr) &= StringTable.GetResourceString(1336230)
                                        If PD4.PriorDistType = 12 Then
                                            DetailText(RowCtr) &= PD4.ColName(1) & StringTable.GetResourceString(248742) & PD4.PriorParmListofValues(1) & StringTable.GetResourceString(248749)
                                            DetailText(RowCtr) &= PD4.ColName(2) & StringTable.GetResourceString(248742) & PD4.PriorParmListofValues(2) & StringTable.GetResourceString(248749)
                                        End If
                                    End If
                                    DetailText(RowCtr) = NumberFormatter.AppendText(DetailText(RowCtr), StringTable.GetResourceString(249208), PD1.PriorDistNameFull, StringTable.GetResourceString(249219))
                                    DetailText(RowCtr) = NumberFormatter.AppendText(DetailText(RowCtr), StringTable.GetResourceString(249224), PD2.PriorDistNameFull, StringTable.GetResourceString(249219))
                                    DetailText(RowCtr) = NumberFormatter.AppendText(DetailText(RowCtr), StringTable.GetResourceString(1327339), PD3.PriorDistNameFull, StringTable.GetResourceString(249219))
                                    DetailText(RowCtr) = NumberFormatter.AppendText(DetailText(RowCtr), StringTable.GetResourceString(1336355), PD4.PriorDistNameFull, StringTable.GetResourceString(249219))
                                Case 1
                                    DetailText(RowCtr) &= StringTable.GetResourceString(1336366)
                                    DetailText(RowCtr) &= StringTable.GetResourceString(1336574)
                                    DetailText(RowCtr) &= StringTable.GetResourceString(249495)
                                    DetailText(RowCtr) &= StringTable.GetResourceString(249610)
                                    DetailText(RowCtr) &= PD1.ColName(1) & StringTable.GetResourceString(248742) & PD1.PriorParmListofValues(1) & StringTable.GetResourceString(248749)
                                    DetailText(RowCtr) &= PD1.ColName(2) & StringTable.GetResourceString(248742) & PD1.PriorParmListofValues(2) & StringTable.GetResourceString(248749)
                                    DetailText(RowCtr) &= PD1.ColName(3) & StringTable.GetResourceString(248742) & PD1.PriorParmListofValues(3) & StringTable.GetResourceString(248749)
                                    DetailText(RowCtr) &= PD1.ColName(4) & StringTable.GetResourceString(248742) & PD1.PriorParmListofValues(4) & StringTable.GetResourceString(248749)
                                    DetailText(RowCtr) &= PD1.ColName(0) & StringTable.GetResourceString(248742) & PD1.PriorParmListofValues(0) & StringTable.GetResourceString(248749)
                                    DetailText(RowCtr) = NumberFormatter.AppendText(DetailText(RowCtr), StringTable.GetResourceString(249737), PD1.ColName(1), StringTable.GetResourceString(249219))
                                    DetailText(RowCtr) = NumberFormatter.AppendText(DetailText(RowCtr), StringTable.GetResourceString(249748), PD1.ColName(2), StringTable.GetResourceString(249219))
                                    DetailText(RowCtr) = NumberFormatter.AppendText(DetailText(RowCtr), StringTable.GetResourceString(1327656), PD1.ColName(3), StringTable.GetResourceString(249219))
                                    DetailText(RowCtr) = NumberFormatter.AppendText(DetailText(RowCtr), StringTable.GetResourceString(1336716), PD1.ColName(4), StringTable.GetResourceString(249219))
                                    DetailText(RowCtr) = NumberFormatter.AppendText(DetailText(RowCtr), StringTable.GetResourceString(249759), PD1.ColName(0), StringTable.GetResourceString(249219))
                            End Select
                            ' Mode-specific blocks follow, each mode adding one extra block when
                            ' Globals.ShowDetails is 0.
                            Select Case TC.Setting11
                                Case 3
                                    DetailText(RowCtr) &= StringTable.GetResourceString(1336727)
                                    DetailText(RowCtr) &= StringTable.GetResourceString(249932)
                                    If Globals.ShowDetails = 0 Then
                                        DetailText(RowCtr) &= StringTable.GetResourceString(250009)
                                    End If
                                Case Else
                                    DetailText(RowCtr) &= StringTable.GetResourceString(250088)
                                    DetailText(RowCtr) &= StringTable.GetResourceString(1336893)
                                    If Globals.ShowDetails = 0 Then
                                        DetailText(RowCtr) &= StringTable.GetResourceString(250365)
                                    End If
                            End Select
                            MethodText = StringTable.GetResourceString(1342344)
                            DetailText(RowCtr) = NumberFormatter.AppendText(DetailText(RowCtr), StringTable.GetResourceString(250546), DescText, StringTable.GetResourceString(249219))
                            DetailText(RowCtr) = NumberFormatter.AppendText(DetailText(RowCtr), StringTable.GetResourceString(250555), MethodText, StringTable.GetResourceString(249219))
                            DetailText(RowCtr) = NumberFormatter.AppendText(DetailText(RowCtr), StringTable.GetResourceString(250564), VersionText, StringTable.GetResourceString(249219))
                            DetailText(RowCtr) = NumberFormatter.AppendText(DetailText(RowCtr), StringTable.GetResourceString(1322109), PS2Temps(10), StringTable.GetResourceString(249219))
                            DetailText(RowCtr) = NumberFormatter.AppendText(DetailText(RowCtr), StringTable.GetResourceString(1322120), PS2Temps(11), StringTable.GetResourceString(249219))
                            DetailText(RowCtr) = NumberFormatter.AppendText(DetailText(RowCtr), StringTable.GetResourceString(1327857), PS2Temps(12), StringTable.GetResourceString(249219))
                            DetailText(RowCtr) = NumberFormatter.AppendText(DetailText(RowCtr), StringTable.GetResourceString(1337259), PS2Temps(15), StringTable.GetResourceString(249219))
                            DetailText(RowCtr) = NumberFormatter.AppendText(DetailText(RowCtr), StringTable.GetResourceString(250582), NumberFormatter.FormatValue(Detail.N1, 0), StringTable.GetResourceString(249219))
                            DetailText(RowCtr) = NumberFormatter.AppendText(DetailText(RowCtr), StringTable.GetResourceString(250591), NumberFormatter.FormatValue(Detail.N2, 0), StringTable.GetResourceString(249219))
                            ' The computed assurance is shown as a percentage with format argument
                            ' 0, so 0.66 becomes 66, and the missing marker produces an empty
                            ' value.
                            If XY(3, RowCtr) <> -1.7E+308 Then
                                TempStr1 = NumberFormatter.FormatValue(XY(3, RowCtr) * 100, 0)
                            Else
                                TempStr1 = ""
                            End If
                            DetailText(RowCtr) = NumberFormatter.AppendText(DetailText(RowCtr), StringTable.GetResourceString(249208), PD1.PriorDistNameFull, StringTable.GetResourceString(249219))
                            DetailText(RowCtr) = NumberFormatter.AppendText(DetailText(RowCtr), StringTable.GetResourceString(249224), PD2.PriorDistNameFull, StringTable.GetResourceString(249219))
                            DetailText(RowCtr) = NumberFormatter.AppendText(DetailText(RowCtr), StringTable.GetResourceString(1327339), PD3.PriorDistNameFull, StringTable.GetResourceString(249219))
                            DetailText(RowCtr) = NumberFormatter.AppendText(DetailText(RowCtr), StringTable.GetResourceString(1336355), PD4.PriorDistNameFull, StringTable.GetResourceString(249219))
                            DetailText(RowCtr) = NumberFormatter.AppendText(DetailText(RowCtr), StringTable.GetResourceString(250618), TempStr1, StringTable.GetResourceString(249219))
                            DetailText(RowCtr) = NumberFormatter.AppendText(DetailText(RowCtr), StringTable.GetResourceString(250625), PS2Temps(13), StringTable.GetResourceString(249219))
                            ' Compute mode reports the computed assurance from slot 0. Search mode
                            ' reports the requested target as a percentage with two fewer decimals
                            ' than Setting35, never fewer than 0: Setting35 4 gives 2 decimals and
                            ' Setting35 1 gives 0.
                            If TC.Setting11 = 3 Then
                                DetailText(RowCtr) = NumberFormatter.AppendText(DetailText(RowCtr), StringTable.GetResourceString(250632), PS2Temps(0), StringTable.GetResourceString(249219))
                            Else
                                If Assurance(iAssure) <> -1.7E+308 Then
                                    AssureText = NumberFormatter.FormatValue(Assurance(iAssure) * 100, MathHelper.Max2(TC.Setting35 - 2, 0)) & StringTable.GetResourceString(53004)
                                Else
                                    AssureText = ""
                                End If
                                DetailText(RowCtr) = NumberFormatter.AppendText(DetailText(RowCtr), StringTable.GetResourceString(250632), AssureText, StringTable.GetResourceString(249219))
                            End If
                            DetailText(RowCtr) = NumberFormatter.AppendText(DetailText(RowCtr), StringTable.GetResourceString(1268112), PS2Temps(10), StringTable.GetResourceString(249219))
                            DetailText(RowCtr) = NumberFormatter.AppendText(DetailText(RowCtr), StringTable.GetResourceString(1268192), PS2Temps(11), StringTable.GetResourceString(249219))
                            DetailText(RowCtr) = NumberFormatter.AppendText(DetailText(RowCtr), StringTable.GetResourceString(1337270), PS2Temps(18), StringTable.GetResourceString(249219))
                            DetailText(RowCtr) = NumberFormatter.AppendText(DetailText(RowCtr), StringTable.GetResourceString(1342488), PS2Temps(17), StringTable.GetResourceString(249219))
                            DetailText(RowCtr) = NumberFormatter.AppendText(DetailText(RowCtr), StringTable.GetResourceString(1342497), PS2Temps(16), StringTable.GetResourceString(249219))
                            ' The same BurnInPeriod that chose the analysis text in the header
                            ' picks this line. A value outside 0 to 2 leaves TempStr1 holding the
                            ' assurance text set above.
                            Select Case TC.BurnInPeriod
                                Case 0
                                    TempStr1 = StringTable.GetResourceString(1342506)
                                Case 1
                                    TempStr1 = StringTable.GetResourceString(1342557)
                                Case 2
                                    TempStr1 = StringTable.GetResourceString(1342612)
                            End Select
                            DetailText(RowCtr) = NumberFormatter.AppendText(DetailText(RowCtr), StringTable.GetResourceString(250682), TempStr1, StringTable.GetResourceString(249219))
                        End If
                    Next iN2
                Next iN1
            Next iAssure
        Next iAlpha

        ' After the grid is complete, ValidateHypothesisType and ReportSettingsError write into H,
        ' with the prior footer between them when Setting04 is 1.
        TC.ValidateHypothesisType(PD1.NumPoints, H)
        ' The footer line describes the four separate priors, or the four columns of the joint
        ' prior, joined by the separator strings 74466 and 302903.
        If TC.Setting04 = 1 Then
            Select Case TC.ChainCount
                Case 0
                    FringeLine1 = StringTable.GetResourceString(250691) & PD1.DescribePrior() & StringTable.GetResourceString(74466) & PD2.DescribePrior() & StringTable.GetResourceString(74466) & PD3.DescribePrior() & StringTable.GetResourceString(302903) & PD4.DescribePrior() & StringTable.GetResourceString(248749)
                Case 1
                    FringeLine1 = StringTable.GetResourceString(250691) & PD1.DescribeParm(1) & StringTable.GetResourceString(74466) & PD1.DescribeParm(2) & StringTable.GetResourceString(74466) & PD1.DescribeParm(3) & StringTable.GetResourceString(302903) & PD1.DescribeParm(4) & StringTable.GetResourceString(248749)
            End Select
            ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(250757) & FringeLine1, H, 0)
        End If
        TC.ReportSettingsError(H)
        ' When Globals.Flags is enabled, the only output is ExportPlot with b and the first row's
        ' assurance XY(3, 1). The table definitions, detail section, dropout results, charts and
        ' ShowPanelNotes all sit in the Else branch and are skipped.
        If Globals.Flags.IsEnabled Then
            Globals.Flags.ExportPlot(b, XY(3, 1))
        Else
            If TC.Setting19 = 1 Then
                ' Column definitions use the same slot numbers as PS2Temps. The prior definitions
                ' differ according to whether each prior's PriorDistType is 0.
                If TC.Setting20 <> 0 Then
                    ReDim FootTitles(20)
                    FootTitles(1) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group4Value42)
                    FootTitles(0) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group4Value40)
                    FootTitles(19) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group4Value43)
                    FootTitles(20) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group4Value44)
                    FootTitles(3) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value30)
                    FootTitles(4) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value31)
                    FootTitles(5) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value32)
                    FootTitles(6) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value33)
                    FootTitles(7) = StringTable.GetResourceString(1322930)
                    FootTitles(8) = StringTable.GetResourceString(1323005)
                    FootTitles(9) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group2Value20)
                    FootTitles(13) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group1Value10)
                    FootTitles(18) = StringTable.GetResourceString(1337519)
                    FootTitles(16) = StringTable.GetResourceString(1342707)
                    Select Case TC.ChainCount
                        Case 0
                            If PD2.PriorDistType = 0 Then
                                FootTitles(11) = StringTable.GetResourceString(1337620)
                            Else
                                FootTitles(11) = StringTable.GetResourceString(1337689)
                            End If
                            If PD1.PriorDistType = 0 Then
                                FootTitles(10) = StringTable.GetResourceString(1337859)
                            Else
                                FootTitles(10) = StringTable.GetResourceString(1337928)
                            End If
                            If PD3.PriorDistType = 0 Then
                                FootTitles(12) = StringTable.GetResourceString(1338098)
                            Else
                                FootTitles(12) = StringTable.GetResourceString(1338252)
                            End If
                            If PD4.PriorDistType = 0 Then
                                FootTitles(15) = StringTable.GetResourceString(1338484)
                            Else
                                FootTitles(15) = StringTable.GetResourceString(1338539)
                            End If
                        Case 1
                            FootTitles(10) = StringTable.GetResourceString(1338701)
                            FootTitles(11) = StringTable.GetResourceString(1338883)
                            FootTitles(12) = StringTable.GetResourceString(1338252)
                            FootTitles(15) = StringTable.GetResourceString(1338539)
                    End Select
                    UpperIdx = TC.Indices.GetUpperBound(0)
                    ReDim TDt(UpperIdx + 1)
                    TDt(0) = StringTable.GetResourceString(154765)
                    ' Each report column gets the definition of the slot it shows: TDt(k + 1) =
                    ' FootTitles(Indices(k)). Indices {7, 8, 9, 0} thus give the definitions of
                    ' slots 7, 8, 9 and 0 in that order, after the heading in TDt(0), and NLines
                    ' equals the column count.
                    For Lp1 = 0 To UpperIdx
                        TDt(Lp1 + 1) = FootTitles(TC.Indices(Lp1))
                    Next Lp1
                    NLines = UpperIdx + 1
                    ArgumentBridge.AddDefinitionLines(NLines, TDt, H)
                End If
                ' The report layout settings are applied only when the table is enabled.
                ArgumentBridge.ApplyReportSettings(H, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Enums._Precision.Double, 1.0F, 0.25F, 0.1F, 1, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
            End If
            ' The detail section receives the narratives for up to Setting17 rows and the tab
            ' layout in TDType(1), and FirstPass tells it whether the table was written.
            DropoutTables.WriteRulerSection(1, StringTable.GetResourceString(252569), 1, 6, DetailText, TC.Setting17, FirstPass, TDType(1), tRTest, H)
            TC.Dropout.WriteResults(tRTest, TC.Setting17, H, 0)
            ' Setting22 adds a fixed group of six strings, TDt(0) to TDt(5), with NLines 5.
            If TC.Setting22 <> 0 Then
                NLines = 5
                ReDim TDt(NLines)
                TDt(0) = StringTable.GetResourceString(87650)
                TDt(1) = StringTable.GetResourceString(252606)
                TDt(2) = StringTable.GetResourceString(252892)
                TDt(3) = StringTable.GetResourceString(253432)
                TDt(4) = StringTable.GetResourceString(1342925)
                TDt(5) = StringTable.GetResourceString(1339065)
                DropoutTables.WriteGroupHeader(NLines, TDt, H, False)
            End If
            ' The three chart calls share TC.PlotType. SetPlotData loads the grid data once.
            ' Before each ApplyPlotOption the subtype, axis parameters, interactivity and
            ' show-when setting are overwritten, for scatter, line and bar in that order, so each
            ' call has to follow its own assignments.
            If TC.PlotType.ShowPlots = 1 Or TC.PlotType.Show3VarPlots = 1 Or TC.PlotType.Show4VarPlots = 1 Then
                PassChartTitles.NumTails = 0
                PassChartTitles.TestName = PTitle(0)
                PassChartTitles.Fmt = 2
                PassChartTitles.S1 = StringTable.GetResourceString(247324)
                PassChartTitles.PctFlag = 1
                PassChartTitles.Special = 1
                TC.PlotType.ProcIDNum = CType(b, Enums.ProcId)
                TC.PlotType.PowerDisplay = ChartBuilder.PowerDisplayModes.Standard
                TC.PlotType.PlotDataInputType = Enums._PlotDataInputType.TwoSample
                TC.PlotType.SampleSize1Index = 1
                TC.PlotType.iN2_R_Perc = 2
                TC.PlotType.N1_is_TotalN_if_Using_Percent = True
                TC.PlotType.SampleSizeType = CType(TC.Precision, Enums._SampleSizeType)
                TC.PlotType.DisplayTotalN = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {d(101).Values2(0)}, Nothing, Nothing, Nothing))
                TC.PlotType.TotalNTitle = CStr(d(336).Values2(0))
                TC.PlotType.UseR = CType(TC.MaxIterations, Enums._UseRType)
                ' SetPlotData receives the grid counts, SS, ParmIdx, XY and titles. The y-axis
                ' parameter is Setting11: parameter 3, the assurance row, in compute mode, and
                ' parameter 1, the searched size, in search mode.
                TC.PlotType.SetPlotData(TotalRows, NumVals, SS, ParmIdx, XY, PTitle, PassChartTitles, Assurance, True)

                TC.PlotType.PlotSubType = ChartBuilder.PlotSubTypeKind.ScatterSubType
                TC.PlotType.iYAxisParm = TC.Setting11
                TC.PlotType.iXAxisParm = CInt(d(23).Values2(0))
                TC.PlotType.iLegendParm = CInt(d(24).Values2(0))
                TC.PlotType.Interactive = CInt(d(25).Values2(0))
                TC.PlotType.ShowWhen = CType(CInt(d(70).Values2(0)), ChartBuilder.ShowWhenMode)
                ChartBuilder.ApplyPlotOption(d(17).Values2(0), TC.PlotType, e)

                TC.PlotType.PlotSubType = ChartBuilder.PlotSubTypeKind.LineSubType
                TC.PlotType.iYAxisParm = TC.Setting11
                TC.PlotType.iXAxisParm = CInt(d(62).Values2(0))
                TC.PlotType.iZAxisParm = CInt(d(63).Values2(0))
                TC.PlotType.iLegendParm = CInt(d(64).Values2(0))
                TC.PlotType.Interactive = CInt(d(53).Values2(0))
                TC.PlotType.ShowWhen = CType(CInt(d(71).Values2(0)), ChartBuilder.ShowWhenMode)
                ChartBuilder.ApplyPlotOption(d(52).Values2(0), TC.PlotType, e)

                TC.PlotType.PlotSubType = ChartBuilder.PlotSubTypeKind.BarSubType
                TC.PlotType.iYAxisParm = TC.Setting11
                TC.PlotType.iXAxisParm = CInt(d(62).Values2(0))
                TC.PlotType.iZAxisParm = CInt(d(63).Values2(0))
                TC.PlotType.iLegendParm = CInt(d(64).Values2(0))
                TC.PlotType.Interactive = CInt(d(55).Values2(0))
                TC.PlotType.ShowWhen = CType(CInt(d(72).Values2(0)), ChartBuilder.ShowWhenMode)
                ChartBuilder.ApplyPlotOption(d(54).Values2(0), TC.PlotType, e)
            End If
            PlotCnt = 0
            ' Setting05 And (Setting11 = 3) is a bitwise And in which True is -1. The block
            ' therefore runs when Setting05 is nonzero and the mode is compute: 1 And -1 is 1,
            ' while 1 And 0 is 0.
            If TC.Setting05 And TC.Setting11 = 3 Then
                ReDim XYPerc(TC.PlotType.NumParameters + 2)
                ' XYPerc copies the level counts before zeros in NumVals are raised to 1.
                ' AssignTopIndices thus sees the real counts, while the plot loops below run at
                ' least once per parameter.
                For Lp1 = 1 To TC.PlotType.NumParameters
                    XYPerc(Lp1) = NumVals(Lp1)
                    If NumVals(Lp1) = 0 Then NumVals(Lp1) = 1
                Next Lp1
                PlotHelpers.AssignTopIndices(TC.PlotType.NumParameters, XYPerc, TC.Setting11, TC.Setting13, TC.Setting15, 0)
                FirstFlag = 1
                ' Setting13 serves below as the x-axis parameter. Setting15 is set to 6, which
                ' matches none of the parameter numbers 1 to 4, so the tests against it never
                ' exclude a parameter.
                TC.Setting15 = 6
                ' XYVals2 holds the loop count per parameter, with the y-axis parameter
                ' (Setting11) and the x-axis parameter (Setting13) fixed at 1, giving one scatter
                ' plot per combination of the other levels. With NumVals 3, 2, 1, 2 and x-axis
                ' parameter 1, the loops run 1 × 2 × 1 × 2 = 4 times.
                ReDim XYVals2(TC.PlotType.NumParameters + 2)
                For Lp1 = 1 To TC.PlotType.NumParameters
                    XYVals2(Lp1) = NumVals(Lp1)
                    If Lp1 = TC.Setting15 Then XYVals2(Lp1) = 1
                    If Lp1 = TC.Setting11 Then XYVals2(Lp1) = 1
                    If Lp1 = TC.Setting13 Then XYVals2(Lp1) = 1
                Next Lp1
                XYVals2(TC.PlotType.NumParameters + 2) = 2
                PlotCtr = 0
                For C1 = 1 To XYVals2(1)
                    For C2 = 1 To XYVals2(2)
                        For C3 = 1 To XYVals2(3)
                            For C4 = 1 To XYVals2(4)
                                PlotCtr = PlotCtr + 1
                                ReDim iX(CInt(TotalRows))
                                Ctr6 = 0
                                ' A row joins the current plot when every parameter other than the
                                ' x-axis and y-axis ones sits at the level given by the loop
                                ' counters. SectCtr counts these matches and must equal
                                ' NumParameters - 2, which is 2.
                                For RowCtr = 1 To CInt(TotalRows)
                                    SectCtr = 0
                                    If ParmIdx(1, RowCtr) = C1 And TC.Setting15 <> 1 And TC.Setting11 <> 1 And TC.Setting13 <> 1 Then SectCtr = SectCtr + 1
                                    If ParmIdx(2, RowCtr) = C2 And TC.Setting15 <> 2 And TC.Setting11 <> 2 And TC.Setting13 <> 2 Then SectCtr = SectCtr + 1
                                    If ParmIdx(3, RowCtr) = C3 And TC.Setting15 <> 3 And TC.Setting11 <> 3 And TC.Setting13 <> 3 Then SectCtr = SectCtr + 1
                                    If ParmIdx(4, RowCtr) = C4 And TC.Setting15 <> 4 And TC.Setting11 <> 4 And TC.Setting13 <> 4 Then SectCtr = SectCtr + 1
                                    If SectCtr = TC.PlotType.NumParameters - 2 Then
                                        Ctr6 = Ctr6 + 1
                                        iX(Ctr6) = RowCtr
                                    End If
                                Next RowCtr
                                If Ctr6 > 0 Then
                                    TC.PlotType.PlotSubType = ChartBuilder.PlotSubTypeKind.ScatterSubType
                                    TC.PlotType.ProcIDNum = CType(b, Enums.ProcId)
                                    TC.PlotType.PowerDisplay = ChartBuilder.PowerDisplayModes.Standard
                                    TC.PlotType.PlotDataInputType = Enums._PlotDataInputType.TwoSample
                                    TC.PlotType.Interactive = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {d(TC.ChartType.Interactive).Values2(0)}, Nothing, Nothing, Nothing))
                                    TC.PlotType.SampleSize1Index = 1
                                    TC.PlotType.iN2_R_Perc = 2
                                    TC.PlotType.SampleSizeType = CType(TC.Precision, Enums._SampleSizeType)
                                    TC.PlotType.DisplayTotalN = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {d(101).Values2(0)}, Nothing, Nothing, Nothing))
                                    TC.PlotType.TotalNTitle = CStr(d(336).Values2(0))
                                    TC.PlotType.UseR = CType(TC.MaxIterations, Enums._UseRType)
                                    ' Two groups are plotted over the same rows: group 1 takes y
                                    ' from BADTArray's AssuranceTrial and group 2 from its
                                    ' PowerTrial, and x comes from XY row Setting13. A point is
                                    ' left out when either adjusted value is the missing marker.
                                    SPInParms.NumGroups = TC.Seed
                                    ' TempA is sized from the group count times the x-axis level
                                    ' count, and is trimmed to the points actually added once both
                                    ' groups are filled.
                                    MaxRows = SPInParms.NumGroups * NumVals(TC.Setting13)
                                    ReDim SPInParms.GroupName(SPInParms.NumGroups)
                                    SPInParms.NumRows = 0
                                    ReDim TempA(MaxRows)
                                    For GrpCtr = 1 To SPInParms.NumGroups
                                        For PtCtr = 1 To Ctr6
                                            RowCtr = iX(PtCtr)
                                            XVal = PlotHelpers.GetAdjustedValue(TC.Setting13, TC.PlotType.PowerId, CInt(TC.PlotType.PowerDisplay), XY(TC.Setting13, RowCtr))
                                            If GrpCtr = 1 Then
                                                YVal = PlotHelpers.GetAdjustedValue(TC.Setting11, TC.PlotType.PowerId, CInt(TC.PlotType.PowerDisplay), BADTArray(RowCtr).AssuranceTrial)
                                            Else
                                                YVal = PlotHelpers.GetAdjustedValue(TC.Setting11, TC.PlotType.PowerId, CInt(TC.PlotType.PowerDisplay), BADTArray(RowCtr).PowerTrial)
                                            End If
                                            If XVal <> -1.7E+308 And YVal <> -1.7E+308 And ZVal <> -1.7E+308 Then
                                                SPInParms.NumRows = SPInParms.NumRows + 1
                                                With TempA(SPInParms.NumRows)
                                                    .X = XVal
                                                    .Y = YVal
                                                    .Group = GrpCtr
                                                End With
                                                If GrpCtr = 1 Then
                                                    SPInParms.GroupName(GrpCtr) = CStr(d(173).Values2(0))
                                                Else
                                                    SPInParms.GroupName(GrpCtr) = CStr(d(174).Values2(0))
                                                End If
                                            End If
                                        Next PtCtr
                                    Next GrpCtr
                                    ReDim Preserve TempA(SPInParms.NumRows)
                                    PassChartTitles.NumTails = 0
                                    PassChartTitles.TestName = PTitle(0)
                                    PassChartTitles.S1 = StringTable.GetResourceString(247324)
                                    PassChartTitles.PctFlag = 1
                                    PassChartTitles.Special = 2
                                    ' PTitle(3) is replaced by panel slot 175 only while the chart
                                    ' titles are built, then restored, so later users of PTitle
                                    ' see the original parameter-3 title.
                                    SaveTitle3 = PTitle(3)
                                    PTitle(3) = CStr(d(175).Values2(0))
                                    PlotHelpers.BuildChartTitles(PassChartTitles, RowCtr, XYVals2, SS, TC.Setting11, TC.Setting13, TC.Setting15, XY, PTitle, SPInParms, TC.PlotType)
                                    PTitle(3) = SaveTitle3
                                    PlotCnt = PlotCnt + 1
                                    RtfFormatting.AppendText(e.RichTextBox_Notes, StringTable.GetResourceString(256222) & CStr(TC.PlotType.NumPlots + PlotCnt))
                                    ' PSDisplay grows by one file name per plot, its index 0 is
                                    ' not filled here, and PlotCnt is the count passed to
                                    ' WriteRulerParagraphs.
                                    ReDim Preserve PSDisplay(PlotCnt)
                                    PSDisplay(PlotCnt) = FileNameHelper.BuildFileName(StringTable.GetResourceString(256251), StringTable.GetResourceString(256258))
                                    SPInParms.MetaFileName = PSDisplay(PlotCnt)
                                    SPInParms.EditInteractive = CInt(d(92).Values2(0))
                                    SPInParms.FormType = 14
                                    ' With interactive editing, the scatter form receives
                                    ' DeepClone results of SPInParms and TempA plus the edit
                                    ' string from slot 91. The edited string is written back to
                                    ' d(91) only when the dialog was not cancelled, and the form
                                    ' is disposed either way. RunScatterPlotWorker then draws with
                                    ' d(91) in both cases.
                                    If SPInParms.EditInteractive <> 0 Then
                                        SPFrm = AppHost.Forms.ScatterPlotFrm1
                                        SPFrm.SPI.SPL = DataFileUtils.DeepClone(SPInParms)
                                        SPFrm.SPI.SPL.GraphicsInitType = 2
                                        SPFrm.SPI.InString = CStr(d(91).Values2(0))
                                        SPFrm.SPI.XYData = DataFileUtils.DeepClone(TempA)
                                        AppHost.Forms.ScatterPlotFrm1.ShowDialog()
                                        If Not AppHost.Forms.ScatterPlotFrm1.Cancelled Then
                                            d(91).Values2(0) = SPFrm.SPI.InString
                                        End If
                                        AppHost.Forms.ScatterPlotFrm1.Dispose()
                                    End If
                                    PlotRenderer.RunScatterPlotWorker(SPInParms, TempA, d(91).Values2(0))
                                End If
                            Next C4
                        Next C3
                    Next C2
                Next C1
            End If
            ' The picture section runs when any chart flag is 1 or Setting05 is nonzero, since Or
            ' with an Integer is bitwise. A blank line is written first only when the table was
            ' written.
            If TC.PlotType.ShowPlots = 1 Or TC.PlotType.Show3VarPlots = 1 Or TC.PlotType.Show4VarPlots = 1 Or TC.Setting05 Then
                RtfFormatting.AppendText(e.RichTextBox_Notes, WTyp(6))
                H.PictureSizeFlag = 1
                H.FirstSectionTitle = 1
                If TC.Setting19 = 1 Then
                    ArgumentBridge.WriteEmptyLine(H)
                End If
                ArgumentBridge.LayoutRulers(TC.PlotType, TDType, H, StringTable.GetResourceString(87639))
                ArgumentBridge.WriteRulerParagraphs(PlotCnt, StringTable.GetResourceString(256265), 4, 4, 1, PSDisplay, SectCnt, WTyp, TDType, SectionList, H)
            End If
            ' The section lists are read and the notes panel is shown on every non-exporting path,
            ' whether or not charts were made.
            ArgumentBridge.ReadSectionLists(0, SectCnt, SectionList, WTyp)
            e.ShowPanelNotes(CInt(d(90).Values2(0)), H)
        End If
' L2 is the shared exit for normal completion and for runtime errors; it re-enables editing and
' restores the cursor.
L2:
        ArgumentBridge.EnableEditing(True)
        Cursor.Current = Cursors.Default
        Exit Sub
' The handler restores the cursor and shows the load error, and Resume L2 then clears the error
' state and continues at the cleanup.
BadEndPrint:
        Cursor.Current = Cursors.Default
        SeriesSpecParser.ShowLoadError()
        Resume L2
876:
        ' Validation and parse failures arrive here with UseRPmsg set. The cursor is reset, the
        ' message is shown, and the method ends without passing through L2.
        Cursor.Current = Cursors.Default
        MsgBox(UseRPmsg)
    End Sub

End Module
