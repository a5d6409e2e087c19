' Computes, for every combination of eight user-entered parameter lists, either the power of a
' two-group design (one minus ComputeDesign's achieved value) or the group sample size that
' reaches a target, and writes the results into a report with optional charts. BuildReport first
' reads the panel into a settings record and parses each list with FormLauncher. It then walks all
' combinations in eight nested loops. For each one, LoadStageValues gets ArrayRAll with the
' combination's column number, and ComputeDesign evaluates it, either once or repeatedly inside a
' doubling-then-bisection search. Table, definitions, paragraphs and charts are emitted only after
' the loops, and values such as LookType1, AsMode, NeedMode and SimCount are read after
' ComputeDesign has run, so the header reflects the last combination evaluated.
Imports Microsoft.VisualBasic.CompilerServices

Partial Module BoundaryReport2
    ''' <summary>
    ''' Builds the whole report for one run of the panel. Every combination of the eight parameter
    ''' lists is evaluated once. When SolveFor is 7 or 8, the sample size of group 1 or group 2 is
    ''' searched for instead of taken from the list. Results are held per combination in ArrayRAll
    ''' (numbers) and formattedCells (formatted cells). They are then written as table rows, optional
    ''' list paragraphs, definitions, summary lines and charts.
    ''' </summary>
    Public Sub BuildReport(ByRef ProcNum As Integer, ByRef PanelObjs() As PanelObjects.PanelObjType, ByRef PanelForm As Pass2023.PanelFrm)
        ' Holds the panel's sample-size layout code. It is read from panel object 323 when a size
        ' is searched and from panel object 313 when solving for power. The same variable later
        ' selects the highlighted columns and the definition list, so those uses see whichever
        ' reading ran.
        Dim BFErrCode As Integer
        Dim DiffValue, Extra1, TotalNValue As Double
        Dim CntrlTbl1() As Double
        Dim Allocation, Extra2, Power As Double
        Dim CntrlPctTbl1() As Double
        Dim SkipList() As Integer
        Dim AsMode As Integer
        Dim chartTitles As PanelObjects.PassChartTitlesType
        Dim Boundary1, Boundary2, Boundary3, Boundary4 As Double
        Dim Label1, Label2, Label3, Label4, Label5, Label6, Label7, Label8, Label9, Label10 As String
        Dim StageCount, ColSpan2 As Integer
        Dim dError As String
        Dim StageList() As Integer
        Dim Method As DesignModel.GroupSequentialType
        Dim MeanType As DesignModel.GSMeanType
        Dim Subjects() As DesignModel.GSSubjectType
        ' Step size of the size search. The search starts at 64 and only doubles before it
        ' brackets the target, so this step is always a power of two and repeated halving reaches
        ' exactly 1, which triggers the final pass.
        Dim xHalved As Integer
        Dim report As PanelObjects.HeType
        Dim Tolerance As Double
        ' The eight loop counters are Object, so the For loops and the array lookups indexed by
        ' them are late bound; storing them into PTypeArray converts them back to Integer.
        Dim xN2, xAlpha, xBeta, xLB, xUB, xPower, xTotalN As Object
        Dim LookIndex As Integer
        Dim DesignOpt1, DesignOpt2, DesignOpt3, DesignOpt4 As Integer
        Dim LookType1() As DesignModel.LookType
        Dim NeedMode As Integer
        Dim L1ParmArr(), WorkArr() As Double
        Dim Mean1, Mean2, ExtraValue, N1Value As Double
        Dim LRange3() As Double
        Dim N2Value As Double
        Dim AlphaInputSet() As Double
        Dim RulerIndex, SimCount As Integer
        Dim ArrayResults As Object
        Dim AlphaValue, BetaValue As Double
        Dim Setting1 As Integer
        Dim TargetValue, AchievedValue As Double
        Dim RulerList() As PanelObjects.RulerType
        Dim Sigma1 As Double
        Dim AArray() As Double
        Dim Sigma2 As Double
        Dim AlphaXtr1() As Double
        Dim SectionCount As Integer
        Dim RandomFlag As Boolean
        Dim Setting2, Setting3, Setting4, Setting5, Setting6 As Integer
        ' One list paragraph per combination, indexed by combination number up to RowsForIList;
        ' slot 0 is not used.
        Dim MC() As String
        Dim settings As PanelObjects.SettingsSetQ
        Dim Col5Value, TotalNResult As Double
        ' Rows 1 to 8 hold one value from each parameter list and row 9 a copy of the list-6
        ' value; each column is one combination, numbered from 1 in loop order.
        Dim ArrayRAll(,) As Double
        Dim NumTI, RowIdx, xN1 As Integer
        Dim TestArray() As Integer
        ' For each combination, the 1-based position chosen in each of the eight lists; handed to
        ' ProcessPlotData together with ArrayRAll.
        Dim PTypeArray(,) As Integer
        Dim TitleCtr As Integer
        ' Set to Yes exactly in the branches that also set SampleMode to 1 or 2. Because of this,
        ' the row writer's choice of 12 or 13 cells, rather than 10 or 11, matches the heading set
        ' chosen by SampleMode.
        Dim PowerOrNIn As Pass2023.Enums._YesNo
        Dim i1, TotalNXMaxRows As Integer
        Dim ZValue As Double
        ' Limit for the doubling phase of the size search, read from panel object 1045.
        Dim SkipVal As Integer
        Dim N1Part, N2Part, NSum As Double
        Dim NumRow As Integer
        ' Count of parsed values for each of the eight lists, index 0 unused; each bounds one
        ' nested loop and their product is TotalN.
        Dim TestArraySize() As Integer
        ' Number of combinations, not a sample size; it sizes every per-combination array and
        ' bounds the table loop.
        Dim TotalN As Double
        Dim formattedCells(,) As Object
        Dim SavedPower As Double
        Dim NeedN() As Integer
        ' Headings for parameter rows 0 to 9 used by the charts; slot 6, the power row, is later
        ' given heading 9.
        Dim xRowHead() As String
        Dim ArrayProb(), ArrayProbs() As Double
        Dim ObsR As Double
        Dim RowHead4 As String
        Dim outstr(), LookResults() As String
        Dim TestName As String
        Dim xHead1() As String
        Dim Rulers() As PanelObjects.RulerType
        Dim SectInfo(1) As PanelObjects.SectionListType
        ' Becomes 1 once the table header block has been written and is passed in that state to
        ' WriteRulerSection.
        Dim StatMet, Irow As Integer
        Dim sizeAboveTarget As Double
        ' 0 while the doubling phase runs, 1 once a size reached the target and bisection follows,
        ' 2 when a size above SkipVal still fell short.
        Dim searchState As Integer
        Dim IStrs(1) As String
        Dim groupRatio As Double
        Dim cctr, i1x As Integer

        ' Starts as the plain-size layout; only branches that set SampleMode to 1 or 2 switch it
        ' to Yes.
        PowerOrNIn = Pass2023.Enums._YesNo.No2
        ' The list count is fixed at eight, and arrays sized from it use indices 1 to 8 with index
        ' 0 unused.
        settings.Plot.NumParameters = 8
        ReDim TestArraySize(settings.Plot.NumParameters), TestArray(settings.Plot.NumParameters)

        Globals.ProgressCount = 0
        ' The wait cursor set here is put back to the default on each exit path: the normal end,
        ' the runtime error handler and the dError handler.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Globals.ProgressCount = 0

        RtfFormatting.AppendText(PanelForm.RichTextBox_Notes, Globals.InfoMessages(53))

        ' From here on, any runtime error jumps to L5, which shows a load error and leaves through
        ' L4. Problems the code detects itself are put in dError and sent to L6, which shows that
        ' text instead.
        On Error GoTo L5

        ReDim xHead1(6)
        xHead1(1) = StringTable.GetResourceString(1968016)
        xHead1(4) = StringTable.GetResourceString(87639)
        xHead1(6) = StringTable.GetResourceString(245105)

        ReDim ArrayProb(settings.Plot.NumParameters), ArrayProbs(settings.Plot.NumParameters), xRowHead(settings.Plot.NumParameters + 1), NeedN(settings.Plot.NumParameters)

        ' ObsR from panel object 40 and the flag set by GetStrX are passed to every ComputeDesign
        ' call and to SeedLabel in the header. A non-empty dError here stops the run before any
        ' list is parsed.
        ObsR = MathHelper.DblVal(PanelObjs(40).Values2(0))
        RandomSource.GetStrX(ObsR, RandomFlag, dError)
        If dError <> "" Then GoTo L6

        ' This read and the other flag reads below call a shared Math method by late binding. The
        ' method's name is string-table entry 245132, it is applied to the raw panel value, and
        ' the result is converted with CInt. Later code tests these flags against 0 or 1.
        settings.ShowSummaryStatements = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {PanelObjs(196).Values2(0)}, Nothing, Nothing, Nothing))
        ' The six list texts are trimmed and upper-cased. List 1 comes from panel object 2, list 2
        ' from 3, list 3 from 10, list 4 from 11, list 5 from 8 and list 6 from 9.
        settings.xColForCntl = UCase(Trim(CStr(PanelObjs(2).Values2(0))))
        settings.xColForPower = UCase(Trim(CStr(PanelObjs(3).Values2(0))))
        settings.xCntrlPct = UCase(Trim(CStr(PanelObjs(8).Values2(0))))
        settings.xRefCntrl = UCase(Trim(CStr(PanelObjs(9).Values2(0))))
        settings.xPowerPct = UCase(Trim(CStr(PanelObjs(10).Values2(0))))
        settings.xRefPower = UCase(Trim(CStr(PanelObjs(11).Values2(0))))
        ' If the list-4 text contains either of two string-table entries, TwoTailFlag becomes 1
        ' and list 4 is never parsed.
        If InStr(settings.xRefPower, StringTable.GetResourceString(323506)) > 0 Or InStr(settings.xRefPower, StringTable.GetResourceString(1968131)) > 0 Then
            settings.TwoTailFlag = 1
        Else
            settings.TwoTailFlag = 0
        End If
        ' The panel's 1-based choice picks one character of string-table entry 1968134, and Val
        ' turns it into a parameter number. A choice of 0 or less leaves the setting unassigned
        ' here.
        If PanelObjs(23).Values2(0) > 0 Then settings.xCAxis = CInt(Val(Mid(StringTable.GetResourceString(1968134), PanelObjs(23).Values2(0), 1)))
        If PanelObjs(24).Values2(0) > 0 Then settings.xIAxis = CInt(Val(Mid(StringTable.GetResourceString(1968134), PanelObjs(24).Values2(0), 1)))
        SkipVal = CInt(MathHelper.ReadValue(PanelObjs(1045).Values2(0)))
        settings.ShowReport = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {PanelObjs(180).Values2(0)}, Nothing, Nothing, Nothing))
        settings.ShowDefinitions = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {PanelObjs(20).Values2(0)}, Nothing, Nothing, Nothing))
        settings.Plot.ShowPlots = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {PanelObjs(12).Values2(0)}, Nothing, Nothing, Nothing))
        settings.Plot.Show3VarPlots = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {PanelObjs(56).Values2(0)}, Nothing, Nothing, Nothing))
        settings.Plot.Show4VarPlots = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {PanelObjs(57).Values2(0)}, Nothing, Nothing, Nothing))
        ' Decimal settings per kind of cell. SaveDiffs formats the achieved value and power, cCovN
        ' cells 5 and 15, cCovD rows 1 and 2, SaveCovN rows 3 and 4, SaveCovD and rCovN the ratio
        ' and percentage cells, and rCovD the row-9 complement.
        settings.DisplayDiffs = CInt(PanelObjs(46).Values2(0))
        settings.SaveDiffs = CInt(PanelObjs(46).Values2(0))
        settings.cCovN = CInt(PanelObjs(308).Values2(0))
        settings.cCovD = CInt(PanelObjs(166).Values2(0))
        settings.SaveCovN = CInt(PanelObjs(309).Values2(0))
        settings.SaveCovD = CInt(PanelObjs(145).Values2(0))
        settings.rCovN = CInt(PanelObjs(331).Values2(0))
        settings.rCovD = CInt(PanelObjs(342).Values2(0))
        settings.SaveRelativeCovN = CInt(PanelObjs(47).Values2(0))
        settings.SaveRelativeCovD = CInt(PanelObjs(343).Values2(0))
        settings.DecimalPowers = CInt(PanelObjs(311).Values2(0))
        settings.DecimalAlphas = CInt(PanelObjs(312).Values2(0))
        settings.SaveAlphaBeta = CInt(PanelObjs(339).Values2(0))
        settings.SaveAlphaBetaDif = CInt(PanelObjs(340).Values2(0))
        ' A limit equal to string-table entry 246387 becomes 5000, the same as the combination
        ' cap, so every combination can get a paragraph. Any other value is read as a count with
        ' its sign dropped.
        If PanelObjs(179).Values2(0) = StringTable.GetResourceString(246387) Then
            settings.RowsForIList = 5000
        Else
            settings.RowsForIList = Math.Abs(CInt(PanelObjs(179).Values2(0)))
        End If
        ' A zero from panel object 28 turns list paragraphs off, whatever limit was read above.
        If NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {PanelObjs(28).Values2(0)}, Nothing, Nothing, Nothing) = 0 Then settings.RowsForIList = 0
        settings.Plot.DecimalPltProbs = CInt(PanelObjs(47).Values2(0))
        TestName = Trim(CStr(PanelObjs(22).Values2(0)))
        ' StatMet is panel object 1 plus one. StatMet 1 solves for power (SolveFor 6). Otherwise
        ' panel object 323 decides: code 1 searches the group 2 size (SolveFor 8), and codes 0, 2,
        ' 3 and 4 search group 1 (SolveFor 7). The code also fixes InputRatio: list 8 is a size
        ' for codes 1 and 2, a ratio for 0 and 3, a percentage for 4. For code 0, SampleMode stays
        ' 0, so ratio arithmetic runs but no ratio columns are shown.
        StatMet = CInt(PanelObjs(1).Values2(0) + 1)
        Select Case StatMet
            Case 1
                settings.SolveFor = 6
            Case Else
                BFErrCode = CInt(PanelObjs(323).Values2(0))
                Select Case BFErrCode
                    Case 0
                        settings.SolveFor = 7
                        settings.InputRatio = 1
                        chartTitles.ARatio = 8
                        settings.xLHypo1 = StringTable.GetResourceString(2681)
                        settings.xLHypo2 = StringTable.GetResourceString(21503)
                        settings.SampleMode = 0
                    Case 1
                        settings.SolveFor = 8
                        settings.InputRatio = 0
                        settings.xLHypo1 = UCase(Trim(CStr(PanelObjs(320).Values2(0))))
                        settings.xLHypo2 = StringTable.GetResourceString(2681)
                        settings.SampleMode = 0
                    Case 2
                        settings.SolveFor = 7
                        settings.InputRatio = 0
                        settings.xLHypo1 = StringTable.GetResourceString(2681)
                        settings.xLHypo2 = UCase(Trim(CStr(PanelObjs(321).Values2(0))))
                        settings.SampleMode = 0
                    Case 3
                        settings.SolveFor = 7
                        settings.InputRatio = 1
                        settings.xLHypo1 = StringTable.GetResourceString(2681)
                        settings.xLHypo2 = UCase(Trim(CStr(PanelObjs(322).Values2(0))))
                        PowerOrNIn = Pass2023.Enums._YesNo.Yes
                        settings.SampleMode = 1
                    Case 4
                        settings.SolveFor = 7
                        settings.InputRatio = 2
                        settings.xLHypo1 = StringTable.GetResourceString(2681)
                        settings.xLHypo2 = UCase(Trim(CStr(PanelObjs(328).Values2(0))))
                        PowerOrNIn = Pass2023.Enums._YesNo.Yes
                        settings.SampleMode = 2
                End Select
        End Select
        ' When solving for power, panel object 313 picks the layout instead. Code 0 gives ratio
        ' arithmetic with plain-size columns, 1 a plain group 2 size, 2 a ratio with its columns,
        ' and any other value a percentage. Lists 7 and 8 then come from the panel objects named
        ' in each branch.
        If settings.SolveFor < 7 Then
            BFErrCode = CInt(PanelObjs(313).Values2(0))
            Select Case BFErrCode
                Case 0
                    settings.InputRatio = 1
                    chartTitles.ARatio = 8
                    settings.xLHypo1 = UCase(Trim(CStr(PanelObjs(6).Values2(0))))
                    settings.xLHypo2 = StringTable.GetResourceString(21503)
                    settings.SampleMode = 0
                Case 1
                    settings.InputRatio = 0
                    settings.xLHypo1 = UCase(Trim(CStr(PanelObjs(317).Values2(0))))
                    settings.xLHypo2 = UCase(Trim(CStr(PanelObjs(117).Values2(0))))
                    settings.SampleMode = 0
                Case 2
                    settings.InputRatio = 1
                    settings.xLHypo1 = UCase(Trim(CStr(PanelObjs(317).Values2(0))))
                    settings.xLHypo2 = UCase(Trim(CStr(PanelObjs(118).Values2(0))))
                    PowerOrNIn = Pass2023.Enums._YesNo.Yes
                    settings.SampleMode = 1
                Case Else
                    settings.InputRatio = 2
                    settings.xLHypo1 = UCase(Trim(CStr(PanelObjs(329).Values2(0))))
                    settings.xLHypo2 = UCase(Trim(CStr(PanelObjs(330).Values2(0))))
                    PowerOrNIn = Pass2023.Enums._YesNo.Yes
                    settings.SampleMode = 2
            End Select
        End If
        PlotHelpers.SetChartDisplayFlags(2, settings.Chart, settings.Plot, PanelObjs)
        NumTI = 2
        ReDim Rulers(4)
        ' Headings 0 to 6 come from panel objects 150 to 156. Headings 7 and 8 come from different
        ' panel objects for each SampleMode, and heading 9 comes from panel object 159.
        For RowIdx = 0 To 6
            xRowHead(RowIdx) = CStr(PanelObjs(150 + RowIdx).Values2(0))
        Next
        Select Case settings.SampleMode
            Case 0
                xRowHead(7) = CStr(PanelObjs(157).Values2(0))
                xRowHead(8) = CStr(PanelObjs(158).Values2(0))
            Case 1
                xRowHead(7) = CStr(PanelObjs(157).Values2(0))
                xRowHead(8) = CStr(PanelObjs(337).Values2(0))
            Case 2
                xRowHead(7) = CStr(PanelObjs(336).Values2(0))
                xRowHead(8) = CStr(PanelObjs(338).Values2(0))
        End Select
        xRowHead(9) = CStr(PanelObjs(159).Values2(0))

        ' TestArray holds one number setting per parameter row for ProcessPlotData. Rows 1 and 2
        ' use DecimalPowers, rows 3 and 4 DecimalAlphas, and rows 5 and 6 the relative settings.
        ' Row 7 gets 0, and row 8 gets 0 for plain sizes or the alpha-beta setting that matches
        ' SampleMode.
        TestArray(1) = settings.DecimalPowers
        TestArray(2) = settings.DecimalPowers
        TestArray(3) = settings.DecimalAlphas
        TestArray(4) = settings.DecimalAlphas
        TestArray(5) = settings.SaveRelativeCovD
        TestArray(6) = settings.SaveRelativeCovN
        TestArray(7) = 0
        Select Case settings.SampleMode
            Case 0
                TestArray(8) = 0
            Case 1
                TestArray(8) = settings.SaveAlphaBeta
            Case 2
                TestArray(8) = settings.SaveAlphaBetaDif
        End Select
        ' PowerId 6 marks row 6, which holds the computed power after the loops. Its heading is
        ' replaced by heading 9, so charts label that row with heading 9 rather than with the
        ' list-6 heading.
        settings.Plot.PowerId = 6
        xRowHead(settings.Plot.PowerId) = xRowHead(settings.Plot.NumParameters + 1)

        ArgumentBridge.ResetDocument(report)
        Globals.Options2.LayoutPrimary = -1
        Globals.Options2.LayoutSecondary = 0
        Globals.Options2.LayoutTertiary = 0
        ArgumentBridge.ResetPageTitle(report.PageTitle)
        report.PageTitle.Title = xHead1(1)
        ReDim IStrs(1)

        ' Each parse fills a 1-based array and returns its count. The list text, two bounds, the
        ' list index and SolveFor are passed in; here the bounds are ±1.0E+100 for lists 1 and 2
        ' and 1.0E+200 and 0 for list 3. Any failure comes back in dError and ends the run.
        TestArraySize(1) = FormLauncher.ParseSequence(settings.xColForCntl, 1.0E+100, -1.0E+100, L1ParmArr, 1, settings.SolveFor, dError, "", True, 0)
        If dError > "" Then GoTo L6
        TestArraySize(2) = FormLauncher.ParseSequence(settings.xColForPower, 1.0E+100, -1.0E+100, WorkArr, 2, settings.SolveFor, dError, "", True, 0)
        If dError > "" Then GoTo L6
        TestArraySize(3) = FormLauncher.ParseSequence(settings.xPowerPct, 1.0E+200, 0.0#, AArray, 3, settings.SolveFor, dError, "", True, 0)
        If dError > "" Then GoTo L6

        ' ReDim leaves AlphaXtr1 zero-filled, and with TestArraySize(4) at 1 only slot 1 is read,
        ' so row 4 is 0 for every combination.
        If settings.TwoTailFlag = 1 Then
            TestArraySize(4) = 1
            ReDim AlphaXtr1(TestArraySize(3))
        Else
            TestArraySize(4) = FormLauncher.ParseSequence(settings.xRefPower, 1.0E+200, 0.0#, AlphaXtr1, 4, settings.SolveFor, dError, "", True, 0)
            If dError > "" Then GoTo L6
        End If

        ' List 5 is parsed with bounds 1 and 0; list 6 uses ParseRangeValues with the same bounds
        ' rather than ParseSequence.
        TestArraySize(5) = FormLauncher.ParseSequence(settings.xCntrlPct, 1.0#, 0.0#, CntrlTbl1, 5, settings.SolveFor, dError, "", True, 0)
        If dError > "" Then GoTo L6
        TestArraySize(6) = FormLauncher.ParseRangeValues(settings.xRefCntrl, 1.0#, 0.0#, CntrlPctTbl1, 6, settings.SolveFor, dError, "")
        If dError > "" Then GoTo L6

        ' When the group 1 size is searched and no list-7 text was given, a string-table default
        ' text is parsed in its place. List 8 is treated the same way when group 2 is searched
        ' with InputRatio 0.
        If settings.SolveFor = 7 Then
            If settings.xLHypo1 = "" Then
                settings.xLHypo1 = StringTable.GetResourceString(2696)
            End If
        End If

        TestArraySize(7) = FormLauncher.ParseSequence(settings.xLHypo1, 1.0E+200, 1.0#, LRange3, 7, settings.SolveFor, dError, "", True, 0)
        If dError > "" Then GoTo L6
        ' A zero first entry of list 7 becomes 50; in a group 1 search the search overwrites row 7
        ' anyway.
        If LRange3(1) = 0 Then LRange3(1) = 50.0#

        ' List 8 is parsed by InputRatio. A size gets lower bound 1, and a zero first entry
        ' becomes 50. A ratio gets 1.0E-200, and a zero becomes 1. A percentage also gets
        ' 99.9999999999999 as its other bound, in line with the later arithmetic that divides by P
        ' and uses 100 minus P.
        Select Case settings.InputRatio
            Case 0
                If settings.SolveFor = 8 Then
                    If settings.xLHypo2 = "" Then
                        settings.xLHypo2 = StringTable.GetResourceString(2696)
                    End If
                End If
                TestArraySize(8) = FormLauncher.ParseSequence(settings.xLHypo2, 1.0E+200, 1.0#, AlphaInputSet, 8, settings.SolveFor, dError, "", True, 0)
                If dError > "" Then GoTo L6
                If AlphaInputSet(1) = 0 Then AlphaInputSet(1) = 50.0#
            Case 1
                TestArraySize(8) = FormLauncher.ParseSequence(settings.xLHypo2, 1.0E+200, 1.0E-200, AlphaInputSet, 8, settings.SolveFor, dError, "", True, 0)
                If dError > "" Then GoTo L6
                If AlphaInputSet(1) = 0 Then AlphaInputSet(1) = 1.0#
            Case Else
                TestArraySize(8) = FormLauncher.ParseSequence(settings.xLHypo2, 99.9999999999999, 1.0E-200, AlphaInputSet, 8, settings.SolveFor, dError, "", True, 0)
                If dError > "" Then GoTo L6
                If AlphaInputSet(1) = 0 Then AlphaInputSet(1) = 1.0#
        End Select

        ' The product starts from two Doubles, so every later factor is promoted and the product
        ' cannot overflow Integer. For example, eight lists of three values give 3^8 = 6561
        ' combinations, which is over 5000 and stops the run with message 600 before any result
        ' array is sized.
        TotalN = CDbl(TestArraySize(1)) * CDbl(TestArraySize(2)) * TestArraySize(3) * TestArraySize(4) * TestArraySize(5) * TestArraySize(6) * TestArraySize(7) * TestArraySize(8)
        If TotalN > 5000 Then
            dError = Globals.InfoMessages(600)
            GoTo L6
        End If

        ' ArrayRAll gets rows 0 to 9 and PTypeArray rows 0 to 8, each with columns 0 to TotalN;
        ' column 0 is never written.
        ReDim ArrayRAll(settings.Plot.NumParameters + 1, CInt(TotalN))
        TitleCtr = 9
        ReDim PTypeArray(settings.Plot.NumParameters, CInt(TotalN))
        ' formattedCells keeps the 15 formatted cells of each combination until the table is written.
        ReDim formattedCells(CInt(TotalN), 15)
        PlotHelpers.AssignTopIndices(settings.Plot.NumParameters, TestArraySize, settings.SolveFor, settings.xCAxis, settings.xIAxis, 0)

        ' The paragraph limit is cut to the combination count before MC is sized. With a limit of
        ' 0, MC is not allocated and the paragraph step never runs, because combination numbers
        ' start at 1.
        If settings.RowsForIList <> 0 Then
            If settings.RowsForIList > TotalN Then settings.RowsForIList = CInt(TotalN)
            ReDim MC(settings.RowsForIList)
        End If
        TotalNXMaxRows = 0
        Irow = 0
        ' The last list varies fastest. With list 1 of size 2, list 8 of size 3 and all others
        ' size 1, combinations 1 to 3 use the first list-1 value with list-8 positions 1, 2, 3,
        ' and combination 4 uses list-1 position 2 with list-8 position 1.
        For xN1 = 1 To TestArraySize(1)
            For xN2 = 1 To TestArraySize(2)
                For xAlpha = 1 To TestArraySize(3)
                    For xBeta = 1 To TestArraySize(4)
                        For xLB = 1 To TestArraySize(5)
                            For xUB = 1 To TestArraySize(6)
                                For xPower = 1 To TestArraySize(7)
                                    For xTotalN = 1 To TestArraySize(8)
                                        ' TotalNXMaxRows is the running combination number and the
                                        ' column index in every per-combination array. A progress
                                        ' line with that number is appended to the notes box each
                                        ' time.
                                        TotalNXMaxRows = TotalNXMaxRows + 1
                                        RtfFormatting.AppendText(PanelForm.RichTextBox_Notes, StringTable.GetResourceString(1881014) & TotalNXMaxRows)
                                        PTypeArray(1, TotalNXMaxRows) = xN1
                                        PTypeArray(2, TotalNXMaxRows) = xN2
                                        PTypeArray(3, TotalNXMaxRows) = xAlpha
                                        PTypeArray(4, TotalNXMaxRows) = xBeta
                                        PTypeArray(5, TotalNXMaxRows) = xLB
                                        PTypeArray(6, TotalNXMaxRows) = xUB
                                        PTypeArray(7, TotalNXMaxRows) = xPower
                                        PTypeArray(8, TotalNXMaxRows) = xTotalN
                                        ' Each parameter row takes the value at the chosen
                                        ' position of its list. Row 9 takes a second copy of the
                                        ' list-6 value because row 6 is later replaced by the
                                        ' power.
                                        ArrayRAll(1, TotalNXMaxRows) = L1ParmArr(xN1)
                                        ArrayRAll(2, TotalNXMaxRows) = WorkArr(xN2)
                                        ArrayRAll(3, TotalNXMaxRows) = AArray(xAlpha)
                                        ArrayRAll(4, TotalNXMaxRows) = AlphaXtr1(xBeta)
                                        ArrayRAll(5, TotalNXMaxRows) = CntrlTbl1(xLB)
                                        ArrayRAll(6, TotalNXMaxRows) = CntrlPctTbl1(xUB)
                                        ArrayRAll(7, TotalNXMaxRows) = LRange3(xPower)
                                        ArrayRAll(8, TotalNXMaxRows) = AlphaInputSet(xTotalN)
                                        ArrayRAll(TitleCtr, TotalNXMaxRows) = CntrlPctTbl1(xUB)
                                        ' SolveFor 6 evaluates once with mode 0, while 7 and 8 run
                                        ' a size search with mode 1. A dError from any
                                        ' ComputeDesign call ends the whole run, not just this
                                        ' combination.
                                        Select Case settings.SolveFor
                                            Case 6
                                                LoadStageValues(StageCount, LookIndex, TotalNXMaxRows, AlphaValue, BetaValue, Mean1, Mean2, Sigma1, Sigma2, DiffValue, Allocation, N1Value, N2Value, ArrayRAll, TargetValue, settings)
                                                ComputeDesign(0, TargetValue, ColSpan2, TotalNXMaxRows, Mean1, Mean2, Sigma1, Sigma2, DiffValue, N1Value, N2Value, Boundary1, Boundary2, Boundary3, Boundary4, AchievedValue, TotalNValue, ExtraValue, NumTI, Tolerance, LookType1, DesignOpt1, DesignOpt2, DesignOpt3, DesignOpt4, SimCount, ObsR, RandomFlag, StageList, SkipList, dError, Setting1, Setting2, Setting3, Setting4, Setting5, Setting6, PanelObjs, ArrayResults, SectionCount, TotalN, SectInfo, AsMode, NeedMode, Label1, Label2, Label3, Label4, Label5, Label6, Label7, Label8, Label9, Label10, Extra1, Extra2, xHead1, Subjects, Method, MeanType, RulerList, PanelForm, report)
                                                If dError > "" Then GoTo L6
                                                ' Power is one minus the achieved value; for
                                                ' example, 0.15 gives 0.85. It goes straight into
                                                ' row 6 and into SavedPower.
                                                Power = 1 - AchievedValue
                                                SavedPower = Power
                                                ArrayRAll(6, TotalNXMaxRows) = Power
                                            Case 7
                                                i1 = 0
                                                ' Every search starts at 64, whatever list 7 held.
                                                ' ColSpan2 is passed as 0 until the step size
                                                ' reaches 1.
                                                N1Value = 64
                                                ColSpan2 = 0
                                                searchState = 0
                                                ' Doubling phase: each miss doubles the size (64,
                                                ' 128, 256, and so on) and the first size reaching
                                                ' the target ends the phase. Each candidate is
                                                ' stored in row 7 before LoadStageValues is given
                                                ' ArrayRAll and this column.
                                                Do
                                                    i1 = i1 + 1
                                                    ArrayRAll(7, TotalNXMaxRows) = N1Value
                                                    LoadStageValues(StageCount, LookIndex, TotalNXMaxRows, AlphaValue, BetaValue, Mean1, Mean2, Sigma1, Sigma2, DiffValue, Allocation, N1Value, N2Value, ArrayRAll, TargetValue, settings)
                                                    ComputeDesign(1, TargetValue, ColSpan2, TotalNXMaxRows, Mean1, Mean2, Sigma1, Sigma2, DiffValue, N1Value, N2Value, Boundary1, Boundary2, Boundary3, Boundary4, AchievedValue, TotalNValue, ExtraValue, NumTI, Tolerance, LookType1, DesignOpt1, DesignOpt2, DesignOpt3, DesignOpt4, SimCount, ObsR, RandomFlag, StageList, SkipList, dError, Setting1, Setting2, Setting3, Setting4, Setting5, Setting6, PanelObjs, ArrayResults, SectionCount, TotalN, SectInfo, AsMode, NeedMode, Label1, Label2, Label3, Label4, Label5, Label6, Label7, Label8, Label9, Label10, Extra1, Extra2, xHead1, Subjects, Method, MeanType, RulerList, PanelForm, report)
                                                    If dError > "" Then GoTo L6
                                                    ' Passing SkipVal sets searchState to 2, which ends the
                                                    ' search without bisection or stepping. Row 7 then
                                                    ' keeps the last evaluated size and its result,
                                                    ' although N1Value has been doubled once more.
                                                    If AchievedValue < TargetValue Then
                                                        If N1Value > SkipVal Then
                                                            searchState = 2
                                                        End If
                                                        N1Value = N1Value + N1Value
                                                    Else
                                                        ' The first step back is half the size when 64
                                                        ' already hits, giving 32. Later hits step back a
                                                        ' quarter, landing midway between the last miss and
                                                        ' the hit: a miss at 128 and a hit at 256 step back
                                                        ' 64 to 192.
                                                        If i1 = 1 Then
                                                            xHalved = CInt(N1Value / 2.0#)
                                                        Else
                                                            xHalved = CInt(N1Value / 4.0#)
                                                        End If
                                                        N1Value = N1Value - xHalved
                                                        searchState = 1
                                                    End If
                                                Loop Until searchState > 0
                                                ' Bisection: each pass evaluates the size, halves
                                                ' the step, then moves down after a result above the
                                                ' target and up otherwise. From 192 with step 64 the
                                                ' moves are 32, 16, 8, 4, 2 and 1. When the step is
                                                ' 1, ColSpan2 is set, that size is evaluated, and
                                                ' CInt rounds 0.5 to 0, so the loop ends on the size
                                                ' just evaluated.
                                                If searchState = 1 Then
                                                    Do
                                                        i1 = i1 + 1
                                                        If xHalved = 1 Then
                                                            ColSpan2 = 1
                                                        End If
                                                        ArrayRAll(7, TotalNXMaxRows) = N1Value
                                                        LoadStageValues(StageCount, LookIndex, TotalNXMaxRows, AlphaValue, BetaValue, Mean1, Mean2, Sigma1, Sigma2, DiffValue, Allocation, N1Value, N2Value, ArrayRAll, TargetValue, settings)
                                                        ComputeDesign(1, TargetValue, ColSpan2, TotalNXMaxRows, Mean1, Mean2, Sigma1, Sigma2, DiffValue, N1Value, N2Value, Boundary1, Boundary2, Boundary3, Boundary4, AchievedValue, TotalNValue, ExtraValue, NumTI, Tolerance, LookType1, DesignOpt1, DesignOpt2, DesignOpt3, DesignOpt4, SimCount, ObsR, RandomFlag, StageList, SkipList, dError, Setting1, Setting2, Setting3, Setting4, Setting5, Setting6, PanelObjs, ArrayResults, SectionCount, TotalN, SectInfo, AsMode, NeedMode, Label1, Label2, Label3, Label4, Label5, Label6, Label7, Label8, Label9, Label10, Extra1, Extra2, xHead1, Subjects, Method, MeanType, RulerList, PanelForm, report)
                                                        If dError > "" Then GoTo L6
                                                        xHalved = CInt(xHalved / 2.0#)
                                                        If AchievedValue > TargetValue Then
                                                            sizeAboveTarget = N1Value
                                                            N1Value = N1Value - xHalved
                                                        Else
                                                            ZValue = N1Value
                                                            N1Value = N1Value + xHalved
                                                        End If
                                                    Loop Until ColSpan2 > 0
                                                End If
                                                ' If that last size still falls short of the target,
                                                ' the size grows by one per evaluation, with
                                                ' ColSpan2 still 1, until the result exceeds the
                                                ' target.
                                                If ColSpan2 = 1 Then
                                                    If AchievedValue < TargetValue Then
                                                        Do
                                                            i1 = i1 + 1
                                                            N1Value = N1Value + 1
                                                            ArrayRAll(7, TotalNXMaxRows) = N1Value
                                                            LoadStageValues(StageCount, LookIndex, TotalNXMaxRows, AlphaValue, BetaValue, Mean1, Mean2, Sigma1, Sigma2, DiffValue, Allocation, N1Value, N2Value, ArrayRAll, TargetValue, settings)
                                                            ComputeDesign(1, TargetValue, ColSpan2, TotalNXMaxRows, Mean1, Mean2, Sigma1, Sigma2, DiffValue, N1Value, N2Value, Boundary1, Boundary2, Boundary3, Boundary4, AchievedValue, TotalNValue, ExtraValue, NumTI, Tolerance, LookType1, DesignOpt1, DesignOpt2, DesignOpt3, DesignOpt4, SimCount, ObsR, RandomFlag, StageList, SkipList, dError, Setting1, Setting2, Setting3, Setting4, Setting5, Setting6, PanelObjs, ArrayResults, SectionCount, TotalN, SectInfo, AsMode, NeedMode, Label1, Label2, Label3, Label4, Label5, Label6, Label7, Label8, Label9, Label10, Extra1, Extra2, xHead1, Subjects, Method, MeanType, RulerList, PanelForm, report)
                                                            If dError > "" Then GoTo L6
                                                        Loop Until AchievedValue > TargetValue
                                                    End If
                                                End If
                                                ' Power comes from the last evaluation, which is the
                                                ' one for the size left in row 7.
                                                Power = 1 - AchievedValue
                                            ' The same search as for group 1, but on N2Value and
                                            ' row 8, with row 7 left as parsed.
                                            Case 8
                                                i1 = 0
                                                N2Value = 64
                                                ColSpan2 = 0
                                                searchState = 0
                                                Do
                                                    i1 = i1 + 1
                                                    ArrayRAll(8, TotalNXMaxRows) = N2Value
                                                    LoadStageValues(StageCount, LookIndex, TotalNXMaxRows, AlphaValue, BetaValue, Mean1, Mean2, Sigma1, Sigma2, DiffValue, Allocation, N1Value, N2Value, ArrayRAll, TargetValue, settings)
                                                    ComputeDesign(1, TargetValue, ColSpan2, TotalNXMaxRows, Mean1, Mean2, Sigma1, Sigma2, DiffValue, N1Value, N2Value, Boundary1, Boundary2, Boundary3, Boundary4, AchievedValue, TotalNValue, ExtraValue, NumTI, Tolerance, LookType1, DesignOpt1, DesignOpt2, DesignOpt3, DesignOpt4, SimCount, ObsR, RandomFlag, StageList, SkipList, dError, Setting1, Setting2, Setting3, Setting4, Setting5, Setting6, PanelObjs, ArrayResults, SectionCount, TotalN, SectInfo, AsMode, NeedMode, Label1, Label2, Label3, Label4, Label5, Label6, Label7, Label8, Label9, Label10, Extra1, Extra2, xHead1, Subjects, Method, MeanType, RulerList, PanelForm, report)
                                                    If dError > "" Then GoTo L6
                                                    If AchievedValue < TargetValue Then
                                                        If N2Value > SkipVal Then
                                                            searchState = 2
                                                        End If
                                                        N2Value = N2Value + N2Value
                                                    Else
                                                        If i1 = 1 Then
                                                            xHalved = CInt(N2Value / 2.0#)
                                                        Else
                                                            xHalved = CInt(N2Value / 4.0#)
                                                        End If
                                                        N2Value = N2Value - xHalved
                                                        searchState = 1
                                                    End If
                                                Loop Until searchState > 0
                                                If searchState = 1 Then
                                                    Do
                                                        i1 = i1 + 1
                                                        If xHalved = 1 Then
                                                            ColSpan2 = 1
                                                        End If
                                                        ArrayRAll(8, TotalNXMaxRows) = N2Value
                                                        LoadStageValues(StageCount, LookIndex, TotalNXMaxRows, AlphaValue, BetaValue, Mean1, Mean2, Sigma1, Sigma2, DiffValue, Allocation, N1Value, N2Value, ArrayRAll, TargetValue, settings)
                                                        ComputeDesign(1, TargetValue, ColSpan2, TotalNXMaxRows, Mean1, Mean2, Sigma1, Sigma2, DiffValue, N1Value, N2Value, Boundary1, Boundary2, Boundary3, Boundary4, AchievedValue, TotalNValue, ExtraValue, NumTI, Tolerance, LookType1, DesignOpt1, DesignOpt2, DesignOpt3, DesignOpt4, SimCount, ObsR, RandomFlag, StageList, SkipList, dError, Setting1, Setting2, Setting3, Setting4, Setting5, Setting6, PanelObjs, ArrayResults, SectionCount, TotalN, SectInfo, AsMode, NeedMode, Label1, Label2, Label3, Label4, Label5, Label6, Label7, Label8, Label9, Label10, Extra1, Extra2, xHead1, Subjects, Method, MeanType, RulerList, PanelForm, report)
                                                        If dError > "" Then GoTo L6
                                                        xHalved = CInt(xHalved / 2.0#)
                                                        If AchievedValue > TargetValue Then
                                                            sizeAboveTarget = N2Value
                                                            N2Value = N2Value - xHalved
                                                        Else
                                                            ZValue = N2Value
                                                            N2Value = N2Value + xHalved
                                                        End If
                                                    Loop Until ColSpan2 > 0
                                                End If
                                                If ColSpan2 = 1 Then
                                                    If AchievedValue < TargetValue Then
                                                        Do
                                                            i1 = i1 + 1
                                                            N2Value = N2Value + 1
                                                            ArrayRAll(8, TotalNXMaxRows) = N2Value
                                                            LoadStageValues(StageCount, LookIndex, TotalNXMaxRows, AlphaValue, BetaValue, Mean1, Mean2, Sigma1, Sigma2, DiffValue, Allocation, N1Value, N2Value, ArrayRAll, TargetValue, settings)
                                                            ComputeDesign(1, TargetValue, ColSpan2, TotalNXMaxRows, Mean1, Mean2, Sigma1, Sigma2, DiffValue, N1Value, N2Value, Boundary1, Boundary2, Boundary3, Boundary4, AchievedValue, TotalNValue, ExtraValue, NumTI, Tolerance, LookType1, DesignOpt1, DesignOpt2, DesignOpt3, DesignOpt4, SimCount, ObsR, RandomFlag, StageList, SkipList, dError, Setting1, Setting2, Setting3, Setting4, Setting5, Setting6, PanelObjs, ArrayResults, SectionCount, TotalN, SectInfo, AsMode, NeedMode, Label1, Label2, Label3, Label4, Label5, Label6, Label7, Label8, Label9, Label10, Extra1, Extra2, xHead1, Subjects, Method, MeanType, RulerList, PanelForm, report)
                                                            If dError > "" Then GoTo L6
                                                        Loop Until AchievedValue > TargetValue
                                                    End If
                                                End If
                                                Power = 1 - AchievedValue
                                        End Select
                                        ' These are captured after this combination's last
                                        ' ComputeDesign call; TotalNValue comes from that call,
                                        ' not from the combination count. Row 6 is set to the
                                        ' power again because a size search never wrote it there.
                                        Col5Value = ArrayRAll(5, TotalNXMaxRows)
                                        TotalNResult = TotalNValue
                                        ArrayRAll(6, TotalNXMaxRows) = Power

                                        ' Each combination gets a fresh 16-slot array. Slots 1 to
                                        ' 15 other than 4 are filled below, and slot 0 is not
                                        ' used.
                                        ArrayResults = New Object(15) {}
                                        ' Cell 1 is the achieved value, recovered as one minus row
                                        ' 6, and stays empty when row 6 is negative.
                                        If ArrayRAll(6, TotalNXMaxRows) >= 0 Then
                                            ArrayResults(1) = NumberFormatter.FormatValue(1 - ArrayRAll(6, TotalNXMaxRows), settings.SaveDiffs)
                                        End If
                                        ' Cell 14, one minus the original list-6 value kept in row
                                        ' 9, exists only when a size is searched.
                                        If settings.SolveFor > 6 Then
                                            ArrayResults(14) = NumberFormatter.FormatValue(1 - ArrayRAll(TitleCtr, TotalNXMaxRows), settings.rCovD)
                                        End If
                                        Select Case settings.InputRatio
                                            ' Row 8 is the group 2 size, and the total is the
                                            ' plain sum. groupRatio gets -1.7E+308 as a missing marker
                                            ' when either size is not positive.
                                            Case 0
                                                ArrayResults(2) = NumberFormatter.FormatValue(ArrayRAll(7, TotalNXMaxRows), 0)
                                                If ArrayRAll(7, TotalNXMaxRows) > 0 And ArrayRAll(8, TotalNXMaxRows) > 0 Then
                                                    groupRatio = ArrayRAll(8, TotalNXMaxRows) / ArrayRAll(7, TotalNXMaxRows)
                                                Else
                                                    groupRatio = -1.7E+308
                                                End If
                                                ArrayResults(3) = NumberFormatter.FormatValue(ArrayRAll(8, TotalNXMaxRows), 0)
                                                ArrayResults(11) = ArrayRAll(7, TotalNXMaxRows) + ArrayRAll(8, TotalNXMaxRows)
                                            ' Ratio layout: row 8 is R, and cell 3 and the total
                                            ' in cell 11 are built from the product N1·R (40 × 1.5
                                            ' = 60 for N1 = 40 and R = 1.5). Cell 12 shows R, and
                                            ' cell 13 divides that product by N1 again. Cell 3 is
                                            ' set only when row 8 is not the -1.7E+308 marker.
                                            Case 1
                                                ArrayResults(2) = NumberFormatter.FormatValue(ArrayRAll(7, TotalNXMaxRows), 0)
                                                If ArrayRAll(8, TotalNXMaxRows) <> -1.7E+308 Then
                                                    groupRatio = ArrayRAll(8, TotalNXMaxRows)
                                                    ArrayResults(3) = NumberFormatter.FormatValue(Math.Abs(MathHelper.AbsValue(ArrayRAll(7, TotalNXMaxRows) * ArrayRAll(8, TotalNXMaxRows))), 0)
                                                End If
                                                ArrayResults(11) = ArrayRAll(7, TotalNXMaxRows) + Math.Abs(MathHelper.AbsValue(ArrayRAll(7, TotalNXMaxRows) * ArrayRAll(8, TotalNXMaxRows)))
                                                ArrayResults(12) = NumberFormatter.FormatValue(ArrayRAll(8, TotalNXMaxRows), settings.SaveCovD)
                                                ArrayResults(13) = NumberFormatter.FormatValue(Math.Abs(MathHelper.AbsValue(ArrayRAll(7, TotalNXMaxRows) * ArrayRAll(8, TotalNXMaxRows))) / ArrayRAll(7, TotalNXMaxRows), settings.SaveCovD)
                                            Case 2
                                                ' Percentage layout when group 1 is searched: row 8
                                                ' is P, and the group 2 term is N1·(100 − P)/P. For
                                                ' N1 = 30 and P = 25 that is 30 × 75 / 25 = 90. The
                                                ' sum is 120, and cell 13 is 100 × 30 / 120 = 25,
                                                ' showing P again.
                                                If settings.SolveFor = 7 Then
                                                    groupRatio = ArrayRAll(8, TotalNXMaxRows)
                                                    N1Part = ArrayRAll(7, TotalNXMaxRows)
                                                    N2Part = Math.Abs(MathHelper.AbsValue(ArrayRAll(7, TotalNXMaxRows) * (100 - ArrayRAll(8, TotalNXMaxRows)) / ArrayRAll(8, TotalNXMaxRows)))
                                                    NSum = N1Part + N2Part
                                                    ArrayResults(2) = NumberFormatter.FormatValue(N1Part, 0)
                                                    ArrayResults(3) = NumberFormatter.FormatValue(N2Part, 0)
                                                    ArrayResults(11) = NumberFormatter.FormatValue(NSum, 0)
                                                    ArrayResults(12) = NumberFormatter.FormatValue(ArrayRAll(8, TotalNXMaxRows), settings.rCovN)
                                                    ArrayResults(13) = NumberFormatter.FormatValue(100 * N1Part / NSum, settings.rCovN)
                                                Else
                                                    groupRatio = ArrayRAll(8, TotalNXMaxRows)
                                                    ArrayResults(2) = Math.Abs(MathHelper.AbsValue(MathHelper.AbsValue(ArrayRAll(7, TotalNXMaxRows)) * ArrayRAll(8, TotalNXMaxRows) / 100))
                                                    ArrayResults(3) = NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {MathHelper.AbsValue(ArrayRAll(7, TotalNXMaxRows)) - ArrayResults(2)}, Nothing, Nothing, Nothing)
                                                    ArrayResults(11) = Math.Abs(MathHelper.AbsValue(ArrayRAll(7, TotalNXMaxRows)))
                                                    ArrayResults(12) = NumberFormatter.FormatValue(ArrayRAll(8, TotalNXMaxRows), settings.rCovN)
                                                    ArrayResults(13) = NumberFormatter.FormatValue(100 * Math.Abs(MathHelper.AbsValue(MathHelper.AbsValue(ArrayRAll(7, TotalNXMaxRows)) * ArrayRAll(8, TotalNXMaxRows) / 100)) / Math.Abs(MathHelper.AbsValue(ArrayRAll(7, TotalNXMaxRows))), settings.rCovN)
                                                End If
                                        End Select
                                        ' Cell 5 is ComputeDesign's TotalNValue and cell 15 row 5.
                                        ' Cell 10 is the power, cells 6 and 7 are rows 1 and 2,
                                        ' and cells 8 and 9 are rows 3 and 4, each with its own
                                        ' decimal setting.
                                        ArrayResults(5) = NumberFormatter.FormatValue(TotalNResult, settings.cCovN)
                                        ArrayResults(15) = NumberFormatter.FormatValue(Col5Value, settings.cCovN)
                                        ArrayResults(10) = NumberFormatter.FormatValue(ArrayRAll(6, TotalNXMaxRows), settings.SaveDiffs)
                                        ArrayResults(6) = NumberFormatter.FormatValue(ArrayRAll(1, TotalNXMaxRows), settings.cCovD)
                                        ArrayResults(7) = NumberFormatter.FormatValue(ArrayRAll(2, TotalNXMaxRows), settings.cCovD)
                                        ArrayResults(8) = NumberFormatter.FormatValue(ArrayRAll(3, TotalNXMaxRows), settings.SaveCovN)
                                        ArrayResults(9) = NumberFormatter.FormatValue(ArrayRAll(4, TotalNXMaxRows), settings.SaveCovN)

                                        ' All fifteen slots are kept, so the table loop after the
                                        ' calculation can pick the cells each layout needs in its
                                        ' own order.
                                        For cctr = 1 To 15
                                            formattedCells(TotalNXMaxRows, cctr) = ArrayResults(cctr)
                                        Next
                                        ' Only combinations numbered up to RowsForIList get a
                                        ' paragraph. It joins string-table pieces with this
                                        ' combination's sizes, achieved value, list values and
                                        ' design details.
                                        If TotalNXMaxRows <= settings.RowsForIList Then
                                            MC(TotalNXMaxRows) = StringTable.GetResourceString(1968151)
                                            MC(TotalNXMaxRows) = MC(TotalNXMaxRows) & StringTable.GetResourceString(1968409)
                                            MC(TotalNXMaxRows) = MC(TotalNXMaxRows) & StringTable.GetResourceString(1934901)
                                            MC(TotalNXMaxRows) = NumberFormatter.AppendText(MC(TotalNXMaxRows), StringTable.GetResourceString(250582), ArrayResults(2), StringTable.GetResourceString(249219))
                                            MC(TotalNXMaxRows) = NumberFormatter.AppendText(MC(TotalNXMaxRows), StringTable.GetResourceString(250591), ArrayResults(3), StringTable.GetResourceString(249219))
                                            ' The achieved value is shown as a percent with two
                                            ' fewer decimals. With SaveDiffs 4 and row 6 at
                                            ' 0.1877, (1 − 0.1877) × 100 = 81.23 is printed with 2
                                            ' decimals. A row 6 holding the -1.7E+308 marker
                                            ' prints blank.
                                            If ArrayRAll(6, TotalNXMaxRows) <> -1.7E+308 Then
                                                RowHead4 = NumberFormatter.FormatValue((1 - ArrayRAll(6, TotalNXMaxRows)) * 100, settings.SaveDiffs - 2)
                                            Else
                                                RowHead4 = ""
                                            End If
                                            MC(TotalNXMaxRows) = NumberFormatter.AppendText(MC(TotalNXMaxRows), StringTable.GetResourceString(250618), RowHead4, StringTable.GetResourceString(249219))
                                            MC(TotalNXMaxRows) = NumberFormatter.AppendText(MC(TotalNXMaxRows), StringTable.GetResourceString(250625), ArrayResults(15), StringTable.GetResourceString(249219))
                                            MC(TotalNXMaxRows) = NumberFormatter.AppendText(MC(TotalNXMaxRows), StringTable.GetResourceString(265242), ArrayResults(6), StringTable.GetResourceString(249219))
                                            MC(TotalNXMaxRows) = NumberFormatter.AppendText(MC(TotalNXMaxRows), StringTable.GetResourceString(265251), ArrayResults(7), StringTable.GetResourceString(249219))
                                            ' The row-1 minus row-2 difference is printed only
                                            ' when neither row holds the -1.7E+308 marker; 10.5
                                            ' and 8 give 2.5 with cCovD decimals.
                                            If Not (ArrayRAll(1, TotalNXMaxRows) = -1.7E+308) And Not (ArrayRAll(2, TotalNXMaxRows) = -1.7E+308) Then
                                                RowHead4 = NumberFormatter.FormatValue(ArrayRAll(1, TotalNXMaxRows) - ArrayRAll(2, TotalNXMaxRows), settings.cCovD)
                                            Else
                                                RowHead4 = ""
                                            End If
                                            MC(TotalNXMaxRows) = NumberFormatter.AppendText(MC(TotalNXMaxRows), StringTable.GetResourceString(265128), RowHead4, StringTable.GetResourceString(249219))
                                            MC(TotalNXMaxRows) = NumberFormatter.BuildIndexedLabel(0, MC(TotalNXMaxRows), StringTable.GetResourceString(1437942), ArrayResults(8))
                                            MC(TotalNXMaxRows) = NumberFormatter.BuildIndexedLabel(0, MC(TotalNXMaxRows), StringTable.GetResourceString(1456519), ArrayResults(9))
                                            ' Hypothesis wording, stage count and the AsMode
                                            ' wording use LookType1(0) and AsMode as they stand
                                            ' after this combination's ComputeDesign call.
                                            If LookType1(0).AlternativeHypo = 0 Then
                                                RowHead4 = StringTable.GetResourceString(250650)
                                            Else
                                                RowHead4 = StringTable.GetResourceString(250657)
                                            End If
                                            MC(TotalNXMaxRows) = NumberFormatter.BuildIndexedLabel(0, MC(TotalNXMaxRows), StringTable.GetResourceString(265336), RowHead4)
                                            RowHead4 = LookType1(0).NumStages.ToString
                                            MC(TotalNXMaxRows) = NumberFormatter.AppendText(MC(TotalNXMaxRows), StringTable.GetResourceString(260119), RowHead4, StringTable.GetResourceString(249219))
                                            If AsMode = 0 Then
                                                RowHead4 = StringTable.GetResourceString(1935141)
                                            Else
                                                RowHead4 = StringTable.GetResourceString(1935210)
                                            End If
                                            MC(TotalNXMaxRows) = NumberFormatter.AppendText(MC(TotalNXMaxRows), StringTable.GetResourceString(1935263), RowHead4, StringTable.GetResourceString(249219))
                                        End If
                                    Next xTotalN
                                Next xPower
                            Next xUB
                        Next xLB
                    Next xBeta
                Next xAlpha
            Next xN2
        Next xN1
        ' With the global flags enabled, only combination 1's achieved value (one minus row 6) is
        ' exported under ProcNum, and no table, paragraphs or charts are written.
        If Globals.Flags.IsEnabled Then
            Globals.Flags.ExportPlot(ProcNum, 1 - ArrayRAll(6, 1))
        Else
            ' Rows are written in combination order. The header block comes before the first row,
            ' and Irow then marks it as written.
            If settings.ShowReport = 1 Then
                Irow = 0
                For i1x = 1 To CInt(TotalN)
                    If Irow = 0 Then
                        report.PageTitle.Line1a = TestName
                        ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1935272), 0, report)
                        ArgumentBridge.WritePanelValue(PanelObjs, report, True, "")
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935331), 0, LookType1(0).NumStages.ToString, 0, report, 3)
                        ' Each boundary group with skipped looks gets a subheading with its panel
                        ' text: BE from panel object 1058, BH from 1059, BFE from 1060 and BFH
                        ' from 1061. Designs 3 and 6 use another BE label, and designs 6 and 9
                        ' another BFE label. Other design numbers add nothing here.
                        Select Case LookType1(0).GSDesign
                            Case 1
                                If LookType1(0).BE.NumSkipped > 0 Then ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, PanelObjs(1058).Values2(0), 0, report, 3)
                            Case 2
                                If LookType1(0).BE.NumSkipped > 0 Then ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, PanelObjs(1058).Values2(0), 0, report, 3)
                            Case 3
                                If LookType1(0).BE.NumSkipped > 0 Then ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935431), 0, PanelObjs(1058).Values2(0), 0, report, 3)
                                If LookType1(0).BH.NumSkipped > 0 Then ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935486), 0, PanelObjs(1059).Values2(0), 0, report, 3)
                            Case 4
                                If LookType1(0).BE.NumSkipped > 0 Then ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, PanelObjs(1058).Values2(0), 0, report, 3)
                                If LookType1(0).BFE.NumSkipped > 0 Then ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, PanelObjs(1060).Values2(0), 0, report, 3)
                            Case 5
                                If LookType1(0).BE.NumSkipped > 0 Then ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, PanelObjs(1058).Values2(0), 0, report, 3)
                                If LookType1(0).BFE.NumSkipped > 0 Then ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, PanelObjs(1060).Values2(0), 0, report, 3)
                            Case 6
                                If LookType1(0).BE.NumSkipped > 0 Then ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935431), 0, PanelObjs(1058).Values2(0), 0, report, 3)
                                If LookType1(0).BH.NumSkipped > 0 Then ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935486), 0, PanelObjs(1059).Values2(0), 0, report, 3)
                                If LookType1(0).BFE.NumSkipped > 0 Then ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935592), 0, PanelObjs(1060).Values2(0), 0, report, 3)
                                If LookType1(0).BFH.NumSkipped > 0 Then ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935647), 0, PanelObjs(1061).Values2(0), 0, report, 3)
                            Case 7
                                If LookType1(0).BFE.NumSkipped > 0 Then ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, PanelObjs(1060).Values2(0), 0, report, 3)
                            Case 8
                                If LookType1(0).BFE.NumSkipped > 0 Then ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, PanelObjs(1060).Values2(0), 0, report, 3)
                            Case 9
                                If LookType1(0).BFE.NumSkipped > 0 Then ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935592), 0, PanelObjs(1060).Values2(0), 0, report, 3)
                                If LookType1(0).BFH.NumSkipped > 0 Then ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935647), 0, PanelObjs(1061).Values2(0), 0, report, 3)
                        End Select

                        ' With AsMode 0, boundary names are listed for the same groups and with
                        ' the same label pairing as above; any other AsMode writes one fixed line
                        ' instead.
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935702), 0, LookType1(0).AltHypoStr, 0, report, 3)
                        If AsMode = 0 Then
                            Select Case LookType1(0).GSDesign
                                Case 1
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1968605), 0, LookType1(0).BE.Name, 0, report, 3)
                                Case 2
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1968605), 0, LookType1(0).BE.Name, 0, report, 3)
                                Case 3
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1968654), 0, LookType1(0).BE.Name, 0, report, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1968729), 0, LookType1(0).BH.Name, 0, report, 3)
                                Case 4
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1968605), 0, LookType1(0).BE.Name, 0, report, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1968804), 0, LookType1(0).BFE.Name, 0, report, 3)
                                Case 5
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1968605), 0, LookType1(0).BE.Name, 0, report, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1968804), 0, LookType1(0).BFE.Name, 0, report, 3)
                                Case 6
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1968654), 0, LookType1(0).BE.Name, 0, report, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1968851), 0, LookType1(0).BFE.Name, 0, report, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1968729), 0, LookType1(0).BH.Name, 0, report, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1968924), 0, LookType1(0).BFH.Name, 0, report, 3)
                                Case 7
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1968804), 0, LookType1(0).BFE.Name, 0, report, 3)
                                Case 8
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1968804), 0, LookType1(0).BFE.Name, 0, report, 3)
                                Case 9
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1968851), 0, LookType1(0).BFE.Name, 0, report, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1968924), 0, LookType1(0).BFH.Name, 0, report, 3)
                            End Select
                        Else
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936127), 0, StringTable.GetResourceString(1936172), 0, report, 3)
                        End If

                        ' SimCount is read as the last ComputeDesign call left it; the seed line
                        ' comes from ObsR and RandomFlag.
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1968997), 0, NumberFormatter.FormatValue(SimCount, 0), 0, report, 3)
                        ArgumentBridge.AddFirstSubheading(RandomSource.SeedLabel(ObsR, RandomFlag, StringTable.GetResourceString(102516)), 2, report, 3)
                        ' Two heading rows are written: blanks leave room for spanning text in the
                        ' first, and the second has one label per column. A size search adds a
                        ' leading column, and SampleMode 1 or 2 adds two columns, giving 10, 11,
                        ' 12 or 13 labels. These counts match the cells written per row below, so
                        ' the two must change together.
                        Select Case settings.SampleMode
                            Case 0
                                If settings.SolveFor > 6 Then
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, report)
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(921232), 0, StringTable.GetResourceString(1075122), 0, StringTable.GetResourceString(317409), 0, StringTable.GetResourceString(921212), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, report)
                                Else
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, report)
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(921232), 0, StringTable.GetResourceString(1075122), 0, StringTable.GetResourceString(317409), 0, StringTable.GetResourceString(921212), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, report)
                                End If
                            Case 1
                                If settings.SolveFor > 6 Then
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, report)
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247314), 0, StringTable.GetResourceString(247314), 0, StringTable.GetResourceString(921232), 0, StringTable.GetResourceString(1075122), 0, StringTable.GetResourceString(317409), 0, StringTable.GetResourceString(921212), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, report)
                                Else
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, report)
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247314), 0, StringTable.GetResourceString(247314), 0, StringTable.GetResourceString(921232), 0, StringTable.GetResourceString(1075122), 0, StringTable.GetResourceString(317409), 0, StringTable.GetResourceString(921212), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, report)
                                End If
                            Case 2
                                If settings.SolveFor > 6 Then
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, report)
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247317), 0, StringTable.GetResourceString(247317), 0, StringTable.GetResourceString(921232), 0, StringTable.GetResourceString(1075122), 0, StringTable.GetResourceString(317409), 0, StringTable.GetResourceString(921212), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, report)
                                Else
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, report)
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247317), 0, StringTable.GetResourceString(247317), 0, StringTable.GetResourceString(921232), 0, StringTable.GetResourceString(1075122), 0, StringTable.GetResourceString(317409), 0, StringTable.GetResourceString(921212), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, report)
                                End If
                        End Select
                        ' For a size search, BFErrCode here still holds the panel object 323 code.
                        ' Code 1 highlights one extra column, code 2 another, and other codes
                        ' both.
                        Select Case settings.SolveFor
                            Case 6
                                ArgumentBridge.HighlightColumn(StringTable.GetResourceString(277655), report)
                            Case Else
                                ArgumentBridge.HighlightColumn(StringTable.GetResourceString(74384), report)
                                Select Case BFErrCode
                                    Case 1
                                        ArgumentBridge.HighlightColumn(StringTable.GetResourceString(247329), report)
                                    Case 2
                                        ArgumentBridge.HighlightColumn(StringTable.GetResourceString(247324), report)
                                    Case Else
                                        ArgumentBridge.AddHighlightedColumns(New String() {StringTable.GetResourceString(247324), StringTable.GetResourceString(247329)}, report)
                                End Select
                        End Select
                        Irow = 1
                    End If

                    ' Cells follow the heading order: optional cell 14, the achieved value, the
                    ' two sizes and the total, then cells 12 and 13 only in the two-extra-column
                    ' layouts, rows 1 to 4, cell 15 and cell 5.
                    If PowerOrNIn = Pass2023.Enums._YesNo.Yes Then
                        If settings.SolveFor > 6 Then
                            ArgumentBridge.InvokeLateBound(formattedCells(i1x, 14), 2, formattedCells(i1x, 1), 2, formattedCells(i1x, 2), 2, formattedCells(i1x, 3), 2, formattedCells(i1x, 11), 2, formattedCells(i1x, 12), 2, formattedCells(i1x, 13), 2, formattedCells(i1x, 6), 2, formattedCells(i1x, 7), 2, formattedCells(i1x, 8), 2, formattedCells(i1x, 9), 2, formattedCells(i1x, 15), 2, formattedCells(i1x, 5), 2, report, "", 0)
                        Else
                            ArgumentBridge.InvokeLateBound(formattedCells(i1x, 1), 2, formattedCells(i1x, 2), 2, formattedCells(i1x, 3), 2, formattedCells(i1x, 11), 2, formattedCells(i1x, 12), 2, formattedCells(i1x, 13), 2, formattedCells(i1x, 6), 2, formattedCells(i1x, 7), 2, formattedCells(i1x, 8), 2, formattedCells(i1x, 9), 2, formattedCells(i1x, 15), 2, formattedCells(i1x, 5), 2, report, "", 0)
                        End If
                    ElseIf settings.SolveFor > 6 Then
                        ArgumentBridge.InvokeLateBound(formattedCells(i1x, 14), 2, formattedCells(i1x, 1), 2, formattedCells(i1x, 2), 2, formattedCells(i1x, 3), 2, formattedCells(i1x, 11), 2, formattedCells(i1x, 6), 2, formattedCells(i1x, 7), 2, formattedCells(i1x, 8), 2, formattedCells(i1x, 9), 2, formattedCells(i1x, 15), 2, formattedCells(i1x, 5), 2, report, "", 0)
                    Else
                        ArgumentBridge.InvokeLateBound(formattedCells(i1x, 1), 2, formattedCells(i1x, 2), 2, formattedCells(i1x, 3), 2, formattedCells(i1x, 11), 2, formattedCells(i1x, 6), 2, formattedCells(i1x, 7), 2, formattedCells(i1x, 8), 2, formattedCells(i1x, 9), 2, formattedCells(i1x, 15), 2, formattedCells(i1x, 5), 2, report, "", 0)
                    End If
                Next
                ' Fifteen definition texts are gathered first, then an ordered subset is chosen
                ' for the layout. NeedMode picks the wording of entries 1 and 10, and a NeedMode
                ' other than 0 or 1 leaves those entries empty.
                If settings.ShowDefinitions <> 0 Then
                    ReDim LookResults(14)
                    LookResults(0) = StringTable.GetResourceString(154765)
                    If NeedMode = 0 Then
                        LookResults(1) = StringTable.GetResourceString(1936296)
                    ElseIf NeedMode = 1 Then
                        LookResults(1) = StringTable.GetResourceString(1936696)
                    End If
                    LookResults(2) = StringTable.GetResourceString(1963744)
                    LookResults(3) = StringTable.GetResourceString(1969042)
                    LookResults(4) = StringTable.GetResourceString(1969184)
                    LookResults(5) = StringTable.GetResourceString(1969498)
                    LookResults(6) = StringTable.GetResourceString(1937782)
                    LookResults(7) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group0Value5)
                    LookResults(8) = StringTable.GetResourceString(1964428)
                    LookResults(9) = StringTable.GetResourceString(1938016)
                    If NeedMode = 0 Then
                        LookResults(10) = StringTable.GetResourceString(1938166)
                    ElseIf NeedMode = 1 Then
                        LookResults(10) = StringTable.GetResourceString(1938576)
                    End If
                    LookResults(11) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value30)
                    LookResults(12) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value31)
                    LookResults(13) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value32)
                    LookResults(14) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value33)

                    ' A size search adds entry 9 as the second line. InputRatio 1 adds entries 11
                    ' and 12 when BFErrCode is not 0, and InputRatio 2 adds 13 and 14, giving 9 to
                    ' 12 lines. NumRow is the last index, so 8 means nine lines.
                    Select Case settings.InputRatio
                        Case 0
                            If settings.SolveFor > 6 Then
                                NumRow = 9
                                ReDim outstr(NumRow)
                                outstr(0) = LookResults(0)
                                outstr(1) = LookResults(9)
                                outstr(2) = LookResults(1)
                                outstr(3) = LookResults(2)
                                outstr(4) = LookResults(8)
                                outstr(5) = LookResults(3)
                                outstr(6) = LookResults(4)
                                outstr(7) = LookResults(5)
                                outstr(8) = LookResults(6)
                                outstr(9) = LookResults(10)
                            Else
                                NumRow = 8
                                ReDim outstr(NumRow)
                                outstr(0) = LookResults(0)
                                outstr(1) = LookResults(1)
                                outstr(2) = LookResults(2)
                                outstr(3) = LookResults(8)
                                outstr(4) = LookResults(3)
                                outstr(5) = LookResults(4)
                                outstr(6) = LookResults(5)
                                outstr(7) = LookResults(6)
                                outstr(8) = LookResults(10)
                            End If
                        Case 1
                            ' BFErrCode 0 pairs InputRatio 1 with SampleMode 0, so it uses the
                            ' plain-size list, in line with a table that shows no ratio columns.
                            If BFErrCode = 0 Then
                                If settings.SolveFor > 6 Then
                                    NumRow = 9
                                    ReDim outstr(NumRow)
                                    outstr(0) = LookResults(0)
                                    outstr(1) = LookResults(9)
                                    outstr(2) = LookResults(1)
                                    outstr(3) = LookResults(2)
                                    outstr(4) = LookResults(8)
                                    outstr(5) = LookResults(3)
                                    outstr(6) = LookResults(4)
                                    outstr(7) = LookResults(5)
                                    outstr(8) = LookResults(6)
                                    outstr(9) = LookResults(10)
                                Else
                                    NumRow = 8
                                    ReDim outstr(NumRow)
                                    outstr(0) = LookResults(0)
                                    outstr(1) = LookResults(1)
                                    outstr(2) = LookResults(2)
                                    outstr(3) = LookResults(8)
                                    outstr(4) = LookResults(3)
                                    outstr(5) = LookResults(4)
                                    outstr(6) = LookResults(5)
                                    outstr(7) = LookResults(6)
                                    outstr(8) = LookResults(10)
                                End If
                            ElseIf settings.SolveFor > 6 Then
                                NumRow = 11
                                ReDim outstr(NumRow)
                                outstr(0) = LookResults(0)
                                outstr(1) = LookResults(9)
                                outstr(2) = LookResults(1)
                                outstr(3) = LookResults(2)
                                outstr(4) = LookResults(8)
                                outstr(5) = LookResults(11)
                                outstr(6) = LookResults(12)
                                outstr(7) = LookResults(3)
                                outstr(8) = LookResults(4)
                                outstr(9) = LookResults(5)
                                outstr(10) = LookResults(6)
                                outstr(11) = LookResults(10)
                            Else
                                NumRow = 10
                                ReDim outstr(NumRow)
                                outstr(0) = LookResults(0)
                                outstr(1) = LookResults(1)
                                outstr(2) = LookResults(2)
                                outstr(3) = LookResults(8)
                                outstr(4) = LookResults(11)
                                outstr(5) = LookResults(12)
                                outstr(6) = LookResults(3)
                                outstr(7) = LookResults(4)
                                outstr(8) = LookResults(5)
                                outstr(9) = LookResults(6)
                                outstr(10) = LookResults(10)
                            End If
                        Case Else
                            If settings.SolveFor > 6 Then
                                NumRow = 11
                                ReDim outstr(NumRow)
                                outstr(0) = LookResults(0)
                                outstr(1) = LookResults(9)
                                outstr(2) = LookResults(1)
                                outstr(3) = LookResults(2)
                                outstr(4) = LookResults(8)
                                outstr(5) = LookResults(13)
                                outstr(6) = LookResults(14)
                                outstr(7) = LookResults(3)
                                outstr(8) = LookResults(4)
                                outstr(9) = LookResults(5)
                                outstr(10) = LookResults(6)
                                outstr(11) = LookResults(10)
                            Else
                                NumRow = 10
                                ReDim outstr(NumRow)
                                outstr(0) = LookResults(0)
                                outstr(1) = LookResults(1)
                                outstr(2) = LookResults(2)
                                outstr(3) = LookResults(8)
                                outstr(4) = LookResults(13)
                                outstr(5) = LookResults(14)
                                outstr(6) = LookResults(3)
                                outstr(7) = LookResults(4)
                                outstr(8) = LookResults(5)
                                outstr(9) = LookResults(6)
                                outstr(10) = LookResults(10)
                            End If
                    End Select
                    ArgumentBridge.AddDefinitionLines(NumRow, outstr, report)
                End If

                ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
            End If
            ' The paragraph section is written whether or not the table was shown. It gets MC, the
            ' row limit and Irow, which is 1 only if the header block was written.
            DropoutTables.WriteRulerSection(1, StringTable.GetResourceString(252569), 1, 6, MC, settings.RowsForIList, Irow, Rulers(1), TestName, report)

            ' Summary statements are four fixed string-table texts, indices 0 to 3.
            If settings.ShowSummaryStatements <> 0 Then
                NumRow = 3
                ReDim outstr(NumRow)
                outstr(0) = StringTable.GetResourceString(87650)
                outstr(1) = StringTable.GetResourceString(1939108)
                outstr(2) = StringTable.GetResourceString(1939378)
                outstr(3) = StringTable.GetResourceString(1939618)
                DropoutTables.WriteGroupHeader(NumRow, outstr, report, False)
            End If

            ' Rows 7 and 8 are named as the size rows, and the Y axis is the solved row: SolveFor
            ' 6 plots row 6 (power), 7 the group 1 size and 8 the group 2 size.
            If settings.Plot.ShowPlots = 1 Or settings.Plot.Show3VarPlots = 1 Or settings.Plot.Show4VarPlots = 1 Then
                chartTitles.TestName = xRowHead(0)
                settings.Plot.ProcIDNum = ProcNum
                settings.Plot.PowerDisplay = ChartBuilder.PowerDisplayModes.SolvingForPower
                settings.Plot.PlotDataInputType = Pass2023.Enums._PlotDataInputType.TwoSample
                settings.Plot.SampleSize1Index = 7
                settings.Plot.iN2_R_Perc = 8
                settings.Plot.SampleSizeType = settings.SampleMode
                settings.Plot.DisplayTotalN = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {PanelObjs(101).Values2(0)}, Nothing, Nothing, Nothing))
                settings.Plot.TotalNTitle = CStr(PanelObjs(336).Values2(0))
                settings.Plot.UseR = settings.InputRatio
                ' ProcessPlotData receives the combination count, list sizes, per-row number
                ' settings, position table and value rows, plus the parsed list-6 values, before
                ' any chart is drawn.
                settings.Plot.ProcessPlotData(TotalN, TestArraySize, TestArray, PTypeArray, ArrayRAll, xRowHead, chartTitles, CntrlPctTbl1, True)
                ' Three charts follow, each drawn by ApplyPlotOption. A scatter uses axis choices
                ' from panel objects 23 and 24. Then a line and a bar chart both take X, Z and
                ' legend from panel objects 62 to 64, but each has its own interactive and
                ' show-when settings.
                settings.Plot.PlotSubType = ChartBuilder.PlotSubTypeKind.ScatterSubType
                settings.Plot.iYAxisParm = settings.SolveFor
                ' The same digit lookup as at the start maps the axis choices, but a choice of 0
                ' or less now sets the axis to 0, so a value from the previous chart is not
                ' reused.
                If PanelObjs(23).Values2(0) > 0 Then settings.Plot.iXAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1968134), PanelObjs(23).Values2(0), 1))) Else settings.Plot.iXAxisParm = 0
                If PanelObjs(24).Values2(0) > 0 Then settings.Plot.iLegendParm = CInt(Val(Mid(StringTable.GetResourceString(1968134), PanelObjs(24).Values2(0), 1))) Else settings.Plot.iLegendParm = 0
                settings.Plot.Interactive = CInt(PanelObjs(25).Values2(0))
                settings.Plot.ShowWhen = CInt(PanelObjs(70).Values2(0))
                ChartBuilder.ApplyPlotOption(PanelObjs(17).Values2(0), settings.Plot, PanelForm)
                settings.Plot.PlotSubType = ChartBuilder.PlotSubTypeKind.LineSubType
                settings.Plot.iYAxisParm = settings.SolveFor
                If PanelObjs(62).Values2(0) > 0 Then settings.Plot.iXAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1968134), PanelObjs(62).Values2(0), 1))) Else settings.Plot.iXAxisParm = 0
                If PanelObjs(63).Values2(0) > 0 Then settings.Plot.iZAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1968134), PanelObjs(63).Values2(0), 1))) Else settings.Plot.iZAxisParm = 0
                If PanelObjs(64).Values2(0) > 0 Then settings.Plot.iLegendParm = CInt(Val(Mid(StringTable.GetResourceString(1968134), PanelObjs(64).Values2(0), 1))) Else settings.Plot.iLegendParm = 0
                settings.Plot.Interactive = CInt(PanelObjs(53).Values2(0))
                settings.Plot.ShowWhen = CInt(PanelObjs(71).Values2(0))
                ChartBuilder.ApplyPlotOption(PanelObjs(52).Values2(0), settings.Plot, PanelForm)
                settings.Plot.PlotSubType = ChartBuilder.PlotSubTypeKind.BarSubType
                settings.Plot.iYAxisParm = settings.SolveFor
                If PanelObjs(62).Values2(0) > 0 Then settings.Plot.iXAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1968134), PanelObjs(62).Values2(0), 1))) Else settings.Plot.iXAxisParm = 0
                If PanelObjs(63).Values2(0) > 0 Then settings.Plot.iZAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1968134), PanelObjs(63).Values2(0), 1))) Else settings.Plot.iZAxisParm = 0
                If PanelObjs(64).Values2(0) > 0 Then settings.Plot.iLegendParm = CInt(Val(Mid(StringTable.GetResourceString(1968134), PanelObjs(64).Values2(0), 1))) Else settings.Plot.iLegendParm = 0
                settings.Plot.Interactive = CInt(PanelObjs(55).Values2(0))
                settings.Plot.ShowWhen = CInt(PanelObjs(72).Values2(0))
                ChartBuilder.ApplyPlotOption(PanelObjs(54).Values2(0), settings.Plot, PanelForm)
            End If
            ' The same condition is tested again to place the charts in the report; a blank line
            ' precedes them only when the table was written.
            If settings.Plot.ShowPlots = 1 Or settings.Plot.Show3VarPlots = 1 Or settings.Plot.Show4VarPlots = 1 Then
                RtfFormatting.AppendText(PanelForm.RichTextBox_Notes, xHead1(6))

                report.PictureSizeFlag = 1
                report.FirstSectionTitle = 1
                If settings.ShowReport = 1 Then ArgumentBridge.WriteEmptyLine(report)
                ArgumentBridge.LayoutRulers(settings.Plot, Rulers, report, StringTable.GetResourceString(87639))
                ArgumentBridge.WriteRulerParagraphs(RulerIndex, xHead1(4), 4, 4, 1, IStrs, SectionCount, xHead1, Rulers, SectInfo, report)
            End If
            ' Section lists are read and panel notes shown on every run that reaches here, whether
            ' or not a table or charts were produced.
            ArgumentBridge.ReadSectionLists(0, SectionCount, SectInfo, xHead1)
            PanelForm.ShowPanelNotes(CInt(PanelObjs(90).Values2(0)), report)
        End If
' Normal exit, also reached by Resume from the runtime handler: editing is enabled again and the
' cursor restored.
L4:
        ArgumentBridge.EnableEditing(True)
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Exit Sub
' Runtime errors arrive here; Resume L4 clears the error state and continues at the normal exit.
L5:
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        SeriesSpecParser.ShowLoadError()
        Resume L4
' Errors found by the code itself arrive here: the cursor is restored, the dError text is shown,
' and the sub then ends.
L6:
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        MsgBox(dError)
    End Sub
End Module
