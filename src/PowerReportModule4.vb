' Builds a power-analysis report for one procedure. It reads settings from the panel array and
' parses five value lists: power, alpha, sample size, effect size and dropout rate. For every
' combination of their values it solves for the one parameter chosen on the panel while the other
' four stay fixed. Power is computed directly, and the other parameters are found by iterative
' searches that alternate ComputeDfAdjustedBound with PowerSearchStep.UpdateBoundsAndLog. Within
' the same loop, each row feeds the Results and Indexes tables, a numeric table, summary notes and
' the dropout tables, all written into the shared HE document. Footers, definitions, references
' and plots follow unless export mode is on, and input problems jump to TestError while run-time
' errors go to ErrorTrap.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.CompilerServices

Module PowerReportModule4
    ''' <summary>
    ''' ProcId selects the procedure whose text is loaded into PassText and is passed on to the plot
    ''' and export calls. vPanel holds the panel inputs, read by fixed index. PanelFrmPtr supplies
    ''' the notes box that receives progress text and is passed to the search and plot calls.
    ''' </summary>
    Public Sub BuildPowerReport(ByRef ProcId As Integer, ByRef vPanel() As PanelObjects.PanelObjType, ByRef PanelFrmPtr As Pass2023.PanelFrm)

        Dim Alpha As Double
        Dim AlphaList() As Double
        Dim PassChartTitles As PanelObjects.PassChartTitlesType
        Dim Finished As Integer
        Dim ErrorMessage As String
        Dim HE As PanelObjects.HeType
        Dim I2 As Object
        Dim I3 As Object
        Dim I4 As Object
        Dim I5 As Object
        Dim Iter As Integer
        Dim MaxIter As Double
        Dim N As Double
        Dim NumTails As Integer
        Dim NList() As Double
        Dim SearchA As Double
        Dim SearchB As Double
        Dim TargetPower As Double
        Dim Dropout As Double
        Dim DropoutList() As Double
        Dim Power As Double
        Dim PowerList() As Double
        Dim PassText() As String
        Dim Effect As Double
        Dim LoopCount As Integer
        Dim Notes() As String
        Dim EffectList() As Double
        Dim Opt As ConfidenceCalculator.CalcOptions2
        Dim FootText As Object
        Dim Tol As Double
        ' Results(p, r) holds parameter p (1 power, 2 alpha, 3 N, 4 effect, 5 dropout) for
        ' combination r; rows are filled from 1 up.
        Dim Results(,) As Double
        Dim Range As Double
        Dim FirstPass As Integer
        Dim ScaleText As String
        Dim I As Integer
        Dim I1 As Integer
        Dim Decimals() As Integer
        ' Indexes(p, r) records which list entry of parameter p row r used, and is handed to
        ' SetPlotData together with Results.
        Dim Indexes(,) As Integer
        Dim Row As Integer
        Dim SearchDir As Integer
        Dim Low As Double
        Dim NumLines As Integer
        Dim Counts() As Integer
        Dim NumCombos As Double
        Dim Cells As Object
        Dim SearchValue As Double
        Dim ChartText() As String
        Dim AlphaText As String
        Dim Lines() As String
        Dim ReportTitle As String
        Dim Rule() As PanelObjects.RulerType
        Dim STitle(1) As PanelObjects.SectionListType
        Dim RatioText As String
        Dim HeaderDone As Integer
        Dim High As Double
        Dim SuffixText As String
        Dim PowerText As String

        ' Five parameters are varied, so Counts and Decimals are sized 0 to 5 and used from index
        ' 1, in the order power, alpha, N, effect, dropout.
        Opt.PlotType.NumParameters = 5
        ReDim Counts(Opt.PlotType.NumParameters)
        ReDim Decimals(Opt.PlotType.NumParameters)
        Globals.ProgressCount = 0
        Cursor.Current = Cursors.WaitCursor
        Globals.ProgressCount = 0

        ' The start message is posted before the error trap is armed, so a failure in this call is
        ' not caught by ErrorTrap.
        RtfFormatting.AppendText(PanelFrmPtr.RichTextBox_Notes, Globals.InfoMessages(53))

        ' From here, any run-time error jumps to ErrorTrap, which restores the cursor, reports the
        ' error and resumes at TestExit so editing is re-enabled.
        On Error GoTo ErrorTrap

        ' Fills PassText for this ProcId. Entry 1 becomes the page title and entry 6 goes to the
        ' notes box when plots are drawn, so this call must come before both.
        RecordRouter.DispatchRecord(ProcId, PassText)

        ' ChartText runs 0 to 6: entries 0 to 4 come from panels 150 to 154 and entry 5 from panel
        ' 309.
        ReDim ChartText(Opt.PlotType.NumParameters + 1)

        ' Tol is the interval width at which the alpha, effect and dropout bisections stop.
        Tol = Globals.Tolerance2

        ' Calls a Math method, named by a string-table entry, late-bound on panel 162's value and
        ' converts the result to Integer. A nonzero MinHeight later turns on the references
        ' section.
        Opt.MinHeight = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {vPanel(162).Values2(0)}, Nothing, Nothing, Nothing))

        ScaleText = UCase(Trim(CStr(vPanel(4).Values2(0))))
        ' Scale stays 0 when the text starts with the string-table prefix or is not numeric. Only
        ' a numeric entry gives a nonzero scale, which adds a footnote and a clause in each
        ' summary note.
        If Left(ScaleText, 3) = StringTable.GetResourceString(1251364) Then
            Opt.Scale = 0
        ElseIf IsNumeric(ScaleText) Then
            Opt.Scale = MathHelper.ParseNumber(ScaleText)
        Else
            Opt.Scale = 0
        End If

        ' Tally is 1 minus panel 306 as an integer, so 1 gives 0 and 0 gives 1. With Tally 0 the
        ' label comes from panel 6 and panel 308 must hold a numeric ratio; otherwise the label
        ' comes from panel 310 and Ratio is not read.
        Opt.Tally = CInt(1.0 - vPanel(306).Values2(0))
        If Opt.Tally = 0 Then
            Opt.LabelText = UCase(Trim(CStr(vPanel(6).Values2(0))))
            RatioText = UCase(Trim(CStr(vPanel(308).Values2(0))))
            If IsNumeric(RatioText) Then
                Opt.Ratio = MathHelper.ParseNumber(RatioText)
            Else
                ' The error message begins with the rejected ratio text.
                ErrorMessage = RatioText & StringTable.GetResourceString(1594821)
                GoTo TestError
            End If
        Else
            Opt.LabelText = UCase(Trim(CStr(vPanel(310).Values2(0))))
        End If

        ' Whether Offset is zero or nonzero picks between two wordings in the subheading, a header
        ' row, the definitions and every summary note.
        Opt.Offset = CDbl(vPanel(312).Values2(0))
        Opt.Description = UCase(Trim(CStr(vPanel(2).Values2(0))))
        Opt.Reference = UCase(Trim(CStr(vPanel(3).Values2(0))))
        Opt.Locale = UCase(Trim(CStr(vPanel(5).Values2(0))))
        Opt.Summary = UCase(Trim(CStr(vPanel(307).Values2(0))))
        Opt.Width = 0
        ' MaxIter is not assigned anywhere else in this method, so the iteration limit compared
        ' after each search depends on this call.
        FormLauncher.ClampSampleSize(MaxIter)

        'Parameter to solve for
        Opt.Bottom = CInt(vPanel(1).Values2(0) + 1)
        ' Opt.Bottom is the 1-based number of the parameter being solved: the panel choice plus
        ' one, with 4 moved to 5. For example, panel values 3 and 4 both give 5. It selects the
        ' search case, the highlighted column, the note wording and the plots' Y axis.
        Select Case Opt.Bottom
            Case 4
                Opt.Bottom = 5
        End Select

        ' PaddingLeft and PaddingTop come from panels 23 and 24, which also give the scatter
        ' plot's X-axis and legend parameters below.
        Opt.PaddingLeft = CInt(vPanel(23).Values2(0))
        Opt.PaddingTop = CInt(vPanel(24).Values2(0))
        ' SpacingX equal to 1 turns on the numeric table, and any nonzero value adds footers. A
        ' nonzero SpacingY adds the definitions and is also passed to the dropout table setup.
        Opt.SpacingX = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {vPanel(11).Values2(0)}, Nothing, Nothing, Nothing))
        Opt.SpacingY = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {vPanel(47).Values2(0)}, Nothing, Nothing, Nothing))
        ' PaddingBottom is the number of rows that get a summary note. A string-table marker on
        ' panel 112 means 5000, any other entry gives its absolute integer value, and a zero
        ' result from the Math call on panel 314 turns notes off.
        If vPanel(112).Values2(0) = StringTable.GetResourceString(246387) Then
            Opt.PaddingBottom = 5000
        Else
            Opt.PaddingBottom = Math.Abs(CInt(vPanel(112).Values2(0)))
        End If
        If NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {vPanel(314).Values2(0)}, Nothing, Nothing, Nothing) = 0 Then
            Opt.PaddingBottom = 0
        End If

        ' If any of these three flags equals 1, the plot section runs after the loop.
        Opt.PlotType.ShowPlots = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {vPanel(12).Values2(0)}, Nothing, Nothing, Nothing))
        Opt.PlotType.Show3VarPlots = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {vPanel(50).Values2(0)}, Nothing, Nothing, Nothing))
        Opt.PlotType.Show4VarPlots = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {vPanel(51).Values2(0)}, Nothing, Nothing, Nothing))
        ' MaxHeight sets the decimals of the power and effect cells and MaxWidth those of the
        ' alpha and dropout cells; N is always formatted with 0 decimals.
        Opt.MaxWidth = CInt(vPanel(20).Values2(0))
        Opt.MaxHeight = CInt(vPanel(22).Values2(0))
        Opt.GridStep = CInt(vPanel(46).Values2(0))
        Opt.PlotType.DecimalPltProbs = CInt(vPanel(21).Values2(0))
        ReportTitle = Trim(CStr(vPanel(13).Values2(0)))
        PlotHelpers.SetChartDisplayFlags(2, Opt.ChartType, Opt.PlotType, vPanel)

        ' Rule(1) lays out the summary-notes section, and both rulers are passed to LayoutRulers
        ' for the plots.
        ReDim Rule(2)
        ArgumentBridge.SetRulerTabs(Rule(1), 5, 0.5, 2.5, 4.5, 6, 8.5, 0, 0, 0, 0, 0, 0, 0, 0, 0)
        ArgumentBridge.SetRulerTabs7(Rule(2), 8, 0.5, 2, 3, 4, 5, 6, 6.5, 6.75, 1, 1, 1, 1, 1, 1, 1, 1)

        For I = 0 To 4
            ChartText(I) = CStr(vPanel(150 + I).Values2(0))
        Next I
        ChartText(5) = CStr(vPanel(309).Values2(0))

        ' These are the decimals per parameter for plot labels: power and effect use MaxHeight,
        ' alpha and dropout use DecimalPltProbs, and N uses none.
        Decimals(1) = Opt.MaxHeight
        Decimals(2) = Opt.PlotType.DecimalPltProbs
        Decimals(3) = 0
        Decimals(4) = Opt.MaxHeight
        Decimals(5) = Opt.PlotType.DecimalPltProbs

        ' The shared HE document is reset before any section is written, and every later
        ' ArgumentBridge call appends to it.
        ArgumentBridge.ResetDocument(HE)
        Globals.Options2.LayoutPrimary = -1
        Globals.Options2.LayoutSecondary = 0
        Globals.Options2.LayoutTertiary = 0
        ArgumentBridge.ResetPageTitle(HE.PageTitle)
        HE.PageTitle.Title = PassText(1)

        'Read the value lists
        Counts(1) = FormLauncher.ParseSequence(Opt.Description, 1.0E+200, 0, PowerList, 1, Opt.Bottom, ErrorMessage, "", True, 0)
        ' Each ParseSequence call fills one list from its text and returns the count. A non-empty
        ' ErrorMessage from any of the five calls sends control to TestError before anything is
        ' computed.
        If ErrorMessage > "" Then
            GoTo TestError
        End If
        ' Alpha and dropout are passed 1 as the second argument where the other lists get
        ' 1.0E+200. N, below, is the only list passed 1 as the third argument.
        Counts(2) = FormLauncher.ParseSequence(Opt.Reference, 1, 0, AlphaList, 2, Opt.Bottom, ErrorMessage, "", True, 0)
        If ErrorMessage > "" Then
            GoTo TestError
        End If
        Counts(3) = FormLauncher.ParseSequence(Opt.Locale, 1.0E+200, 1, NList, 3, Opt.Bottom, ErrorMessage, "", True, 0)
        If ErrorMessage > "" Then
            GoTo TestError
        End If
        Counts(4) = FormLauncher.ParseSequence(Opt.LabelText, 1.0E+200, 0, EffectList, 4, Opt.Bottom, ErrorMessage, "", True, 0)
        If ErrorMessage > "" Then
            GoTo TestError
        End If
        Counts(5) = FormLauncher.ParseSequence(Opt.Summary, 1, 0, DropoutList, 5, Opt.Bottom, ErrorMessage, "", True, 0)
        If ErrorMessage > "" Then
            GoTo TestError
        End If

        ' The product is taken in Double so large counts cannot overflow Integer before the check.
        ' For example, five lists of 10 values give 100000 rows, which is over the 5000 limit, so
        ' the report stops with message 600.
        NumCombos = CDbl(Counts(1)) * Counts(2) * Counts(3) * Counts(4) * Counts(5)
        If NumCombos > 5000 Then
            ErrorMessage = Globals.InfoMessages(600)
            GoTo TestError
        End If

        ' Both tables are indexed by row from 1 to NumCombos.
        ReDim Results(5, CInt(NumCombos))
        ReDim Indexes(5, CInt(NumCombos))
        ' Notes exist only when PaddingBottom is nonzero, and their count is capped at the row
        ' count. For example, 6 combinations with the 5000 setting give 6 notes.
        If Opt.PaddingBottom <> 0 Then
            If Opt.PaddingBottom > NumCombos Then
                Opt.PaddingBottom = CInt(NumCombos)
            End If
            ReDim Notes(Opt.PaddingBottom)
        End If

        ' Row counts combinations across the five nested loops. HeaderDone makes the table header
        ' print once and is later passed to the summary section.
        Row = 0
        HeaderDone = 0
        ' The dropout tables are set up once for this procedure type with the solved parameter,
        ' SpacingY and NumCombos. They then receive each row's N through RecordN.
        Opt.Dropout.Configure(DropoutTables.ProcedureType.OneGroupNAlt, vPanel(102).Values2(0), vPanel(104).Values2(0), Opt.Bottom, 3, Opt.SpacingY, NumCombos, StringTable.GetResourceString(74384))

        ' The innermost loop varies fastest, so rows run in odometer order. With counts 2, 1, 3,
        ' 1, 1 there are 6 rows, and row 4 uses the second power value with the first N value.
        For I1 = 1 To Counts(1)
            For I2 = 1 To Counts(2)
                For I3 = 1 To Counts(3)
                    For I4 = 1 To Counts(4)
                        For I5 = 1 To Counts(5)
                            Row = Row + 1
                            ' On every 20th row, a progress line with the row number goes to the
                            ' notes box.
                            If Row Mod 20 = 0 Then
                                RtfFormatting.AppendText(PanelFrmPtr.RichTextBox_Notes, StringTable.GetResourceString(246579) & Row)
                            End If

                            ' Each row first stores its list positions and input values. The
                            ' Select below then overwrites the solved column with the value it
                            ' finds.
                            Indexes(1, Row) = I1
                            Indexes(2, Row) = CInt(I2)
                            Indexes(3, Row) = CInt(I3)
                            Indexes(4, Row) = CInt(I4)
                            Indexes(5, Row) = CInt(I5)
                            Results(1, Row) = PowerList(I1)
                            Results(2, Row) = AlphaList(CInt(I2))
                            Results(3, Row) = NList(CInt(I3))
                            Results(4, Row) = EffectList(CInt(I4))
                            Results(5, Row) = DropoutList(CInt(I5))

                            Select Case Opt.Bottom
                                Case 1
                                    'Power
                                    ConfidenceCalculator.LoadColumnValues(Finished, Iter, Row, SearchA, SearchB, TargetPower, Alpha, N, Effect, Dropout, Results)
                                    ' Power needs no search: it is evaluated once from the Alpha,
                                    ' N, Effect and Dropout in use after LoadColumnValues, which
                                    ' receives this row and the Results table.
                                    ConfidenceCalculator.ComputeDfAdjustedBound(Power, Alpha, N, Effect, Dropout, Opt)
                                    SearchValue = Power
                                    Results(1, Row) = Power
                                    ' If Iter reaches MaxIter, the solved column gets -1.7E+308.
                                    ' Later steps check for this marker and show an empty value
                                    ' instead.
                                    If Iter >= MaxIter Then
                                        Results(1, Row) = -1.7E+308
                                    End If

                                Case 2
                                    'Alpha
                                    ConfidenceCalculator.LoadColumnValues(Finished, Iter, Row, SearchA, SearchB, TargetPower, Alpha, N, Effect, Dropout, Results)
                                    ' Alpha is found by bisection on [0, 1], with power evaluated
                                    ' at each midpoint. UpdateBoundsAndLog receives High, Low,
                                    ' TargetPower and SearchDir 2, and it is the only step in the
                                    ' loop that can narrow the bounds or set Finished.
                                    SearchDir = 2
                                    Low = 0
                                    High = 1
                                    Do
                                        Iter = Iter + 1
                                        ' Once the interval is within Tol, Low is raised to High,
                                        ' so the final midpoint equals High and the Until test
                                        ' holds. For example, if Tol were 0.001, ten halvings of
                                        ' [0, 1] (width 1/1024) would reach it.
                                        If Math.Abs(High - Low) <= Tol Then
                                            Low = High
                                        End If
                                        Alpha = (Low + High) / 2
                                        SearchValue = Alpha
                                        ConfidenceCalculator.ComputeDfAdjustedBound(Power, Alpha, N, Effect, Dropout, Opt)
                                        PowerSearchStep.UpdateBoundsAndLog(TargetPower, Power, SearchDir, High, Low, SearchValue, Finished, SearchB, SearchA, Iter, MaxIter, PanelFrmPtr)
                                    Loop Until Math.Abs(Low - High) < Tol Or Finished
                                    ' The stored alpha is the last midpoint tried.
                                    Results(2, Row) = Alpha
                                    If Iter >= MaxIter Then
                                        Results(2, Row) = -1.7E+308
                                    End If

                                Case 3
                                    'Sample size
                                    SearchDir = 1
                                    ' N is searched with SearchDir 1 over whole numbers between 1
                                    ' and Globals.MaxIterations2.
                                    ConfidenceCalculator.LoadColumnValues(Finished, Iter, Row, SearchA, SearchB, TargetPower, Alpha, N, Effect, Dropout, Results)
                                    Low = 1
                                    High = Globals.MaxIterations2
                                    Do
                                        Iter = Iter + 1
                                        ' Each probe sits a fixed fraction above Low, and the
                                        ' fraction is smaller for wider ranges. With Low = 1,
                                        ' ranges of 100000, 5000 and 500 all probe 51, and a range
                                        ' of 100 probes the midpoint, also 51; Fix truncates each
                                        ' probe.
                                        Range = High - Low
                                        ' A range of 1 or less collapses Low onto High. N then
                                        ' becomes High and the loop ends on Low = High.
                                        If Range <= 1 Then
                                            Low = High
                                            Range = 0
                                        End If
                                        If Range > 9000 Then
                                            N = Fix(Low + Range * 0.0005)
                                        ElseIf Range > 1010 Then
                                            N = Fix(Low + Range * 0.01)
                                        ElseIf Range > 110 Then
                                            N = Fix(Low + Range * 0.1)
                                        Else
                                            N = Fix((Low + High) / 2)
                                        End If
                                        SearchValue = N
                                        ConfidenceCalculator.ComputeDfAdjustedBound(Power, Alpha, N, Effect, Dropout, Opt)
                                        PowerSearchStep.UpdateBoundsAndLog(TargetPower, Power, SearchDir, High, Low, SearchValue, Finished, SearchB, SearchA, Iter, MaxIter, PanelFrmPtr)
                                    Loop Until Low = High Or Finished
                                    ' The stored N is the last probe.
                                    Results(3, Row) = N
                                    If Iter >= MaxIter Then
                                        Results(3, Row) = -1.7E+308
                                    End If

                                Case 4
                                    'Effect size
                                    ConfidenceCalculator.LoadColumnValues(Finished, Iter, Row, SearchA, SearchB, TargetPower, Alpha, N, Effect, Dropout, Results)
                                    ' Effect size is searched between 0 and Globals.CovUpperBound
                                    ' with the same bisection as alpha.
                                    SearchDir = 2
                                    High = Globals.CovUpperBound
                                    Low = 0
                                    FirstPass = 0
                                    Do
                                        Iter = Iter + 1
                                        If Math.Abs(High - Low) <= Tol Then
                                            Low = High
                                        End If
                                        ' The first probe is a starting guess instead of a
                                        ' midpoint: TargetPower times the square root of N, over
                                        ' 2. For example, 0.8 and N = 100 give 4; later probes
                                        ' bisect whatever bounds UpdateBoundsAndLog has left.
                                        If FirstPass = 0 Then
                                            Effect = TargetPower * Math.Sqrt(N) / 2
                                            FirstPass = 1
                                        Else
                                            Effect = (Low + High) / 2
                                        End If
                                        SearchValue = Effect
                                        ConfidenceCalculator.ComputeDfAdjustedBound(Power, Alpha, N, Effect, Dropout, Opt)
                                        PowerSearchStep.UpdateBoundsAndLog(TargetPower, Power, SearchDir, High, Low, SearchValue, Finished, SearchB, SearchA, Iter, MaxIter, PanelFrmPtr)
                                    Loop Until Math.Abs(Low - High) < Tol Or Finished
                                    Results(4, Row) = Effect
                                    If Iter >= MaxIter Then
                                        Results(4, Row) = -1.7E+308
                                    End If

                                Case Else
                                    'Dropout rate
                                    ConfidenceCalculator.LoadColumnValues(Finished, Iter, Row, SearchA, SearchB, TargetPower, Alpha, N, Effect, Dropout, Results)
                                    ' The dropout rate is bisected on [0, 1] in the same way as
                                    ' alpha.
                                    SearchDir = 2
                                    Low = 0
                                    High = 1
                                    Do
                                        Iter = Iter + 1
                                        If Math.Abs(High - Low) <= Tol Then
                                            Low = High
                                        End If
                                        Dropout = (Low + High) / 2
                                        SearchValue = Dropout
                                        ConfidenceCalculator.ComputeDfAdjustedBound(Power, Alpha, N, Effect, Dropout, Opt)
                                        PowerSearchStep.UpdateBoundsAndLog(TargetPower, Power, SearchDir, High, Low, SearchValue, Finished, SearchB, SearchA, Iter, MaxIter, PanelFrmPtr)
                                    Loop Until Math.Abs(Low - High) < Tol Or Finished
                                    Results(5, Row) = Dropout
                                    If Iter >= MaxIter Then
                                        Results(5, Row) = -1.7E+308
                                    End If
                            End Select

                            ' Column 1 then holds the power from the last evaluation, so for a
                            ' solved parameter the row shows the power its found value reaches.
                            Results(1, Row) = Power

                            ' Cells 1 to 6 hold the formatted power, alpha, N, effect, dropout and
                            ' target power for this row.
                            Cells = New Object(8) {}
                            Cells(1) = NumberFormatter.FormatValue(Results(1, Row) * 1, Opt.MaxHeight)
                            Cells(2) = NumberFormatter.FormatValue(Results(2, Row), Opt.MaxWidth)
                            Cells(3) = NumberFormatter.FormatValue(Results(3, Row), 0)
                            Cells(4) = NumberFormatter.FormatValue(Results(4, Row), Opt.MaxHeight)
                            Cells(5) = NumberFormatter.FormatValue(Results(5, Row), Opt.MaxWidth)
                            ' The target-power cell is blank when power itself is solved;
                            ' otherwise it is the row's entry from PowerList.
                            If Opt.Bottom = 1 Then
                                Cells(6) = ""
                            Else
                                Cells(6) = NumberFormatter.FormatValue(PowerList(I1), Opt.MaxHeight)
                            End If

                            ' Each row's formatted N is passed to the dropout tables.
                            Opt.Dropout.RecordN(Cells(3))

                            'Numeric results table
                            If Opt.SpacingX = 1 Then
                                ' The header is written only on the first row: the title, the
                                ' panel values, a subheading chosen by Offset, three header rows
                                ' through InvokeLateCall, and a highlight on the solved column.
                                If HeaderDone = 0 Then
                                    HE.PageTitle.Line1a = ReportTitle
                                    ArgumentBridge.SetReportTitle(StringTable.GetResourceString(246747), 0, HE)
                                    ArgumentBridge.WritePanelValue(vPanel, HE, True, "")
                                    If Opt.Offset = 0 Then
                                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1477985), StringTable.GetResourceString(1435451), HE, 3)
                                    Else
                                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1477985), StringTable.GetResourceString(1241721), HE, 3)
                                    End If
                                    ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1219921), 0, StringTable.GetResourceString(1573332), 0, "", 0, StringTable.GetResourceString(21506), 0, "", 0, HE)
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1012526), 0, StringTable.GetResourceString(1219912), 0, StringTable.GetResourceString(1591938) & If(Opt.Offset = 0, StringTable.GetResourceString(1097559), ""), 0, "", 0, StringTable.GetResourceString(1220577), 0, StringTable.GetResourceString(1001886), 0, HE)
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1243384), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, StringTable.GetResourceString(323506), 0, StringTable.GetResourceString(1221231), 0, HE)
                                    ' Highlight positions follow the column order of
                                    ' AppendNumberedValues: alpha, N, target power, power, effect,
                                    ' dropout. Power is therefore column 4 and alpha column 1,
                                    ' while the other cases name their column by a string-table
                                    ' entry.
                                    Select Case Opt.Bottom
                                        Case 1
                                            ArgumentBridge.HighlightColumn(4, HE)
                                        Case 2
                                            ArgumentBridge.HighlightColumn(1, HE)
                                        Case 3
                                            ArgumentBridge.HighlightColumn(StringTable.GetResourceString(74384), HE)
                                        Case Else
                                            ArgumentBridge.HighlightColumn(StringTable.GetResourceString(1221231), HE)
                                    End Select
                                    HeaderDone = 1
                                End If
                                ' Each row adds one table line, with the cells in the order given
                                ' above rather than the Results order.
                                ArgumentBridge.AppendNumberedValues(Cells(2), 2, Cells(3), 2, Cells(6), 2, Cells(1), 2, Cells(4), 2, Cells(5), 2, HE, "", 0)
                            End If

                            'Summary statements
                            If Row <= Opt.PaddingBottom Then
                                ' Only rows 1 to PaddingBottom get a note. SuffixText joins the
                                ' global report prefix, a string-table entry and the license
                                ' suffix, and it is inserted into each note.
                                SuffixText = Globals.ReportPrefix & StringTable.GetResourceString(247597) & Globals.LicenseStatus.ReportSuffix
                                ' Solving for power, N or dropout shares one opening sentence,
                                ' while alpha has its own. Offset picks between two wordings of
                                ' each.
                                Select Case Opt.Bottom
                                    Case 1, 3, 5
                                        If Opt.Offset = 0 Then
                                            Notes(Row) = StringTable.GetResourceString(1591981)
                                        Else
                                            Notes(Row) = StringTable.GetResourceString(1592185)
                                        End If
                                    Case 2
                                        If Opt.Offset = 0 Then
                                            Notes(Row) = StringTable.GetResourceString(1592379)
                                        Else
                                            Notes(Row) = StringTable.GetResourceString(1592573)
                                        End If
                                End Select
                                ' A common clause follows, then one chosen by Tally.
                                Notes(Row) &= StringTable.GetResourceString(1594916)
                                If Opt.Tally = 0 Then
                                    Notes(Row) &= StringTable.GetResourceString(1595066)
                                Else
                                    Notes(Row) &= StringTable.GetResourceString(1595252)
                                End If
                                ' The solved parameter adds its own clause, plus an extra string
                                ' when Globals.ShowDetails is 0.
                                Select Case Opt.Bottom
                                    Case 1
                                        Notes(Row) &= StringTable.GetResourceString(1595365)
                                        If Globals.ShowDetails = 0 Then
                                            Notes(Row) &= StringTable.GetResourceString(1575486)
                                        End If
                                    Case 2
                                        Notes(Row) &= StringTable.GetResourceString(1595599)
                                        If Globals.ShowDetails = 0 Then
                                            Notes(Row) &= StringTable.GetResourceString(1475534)
                                        End If
                                    Case 3
                                        Notes(Row) &= StringTable.GetResourceString(1595953)
                                        ' When solving for N, the target power is written in
                                        ' unless that list entry is the -1.7E+308 marker, in which
                                        ' case an empty value is passed.
                                        If PowerList(I1) <> -1.7E+308 Then
                                            PowerText = NumberFormatter.FormatValue(PowerList(I1), (Opt.MaxHeight))
                                        Else
                                            PowerText = ""
                                        End If
                                        Notes(Row) = NumberFormatter.AppendText(Notes(Row), StringTable.GetResourceString(265406), PowerText, StringTable.GetResourceString(249219))
                                        If Globals.ShowDetails = 0 Then
                                            Notes(Row) &= StringTable.GetResourceString(250365)
                                        End If
                                    Case 5
                                        Notes(Row) &= StringTable.GetResourceString(1596275)
                                        If Globals.ShowDetails = 0 Then
                                            Notes(Row) &= StringTable.GetResourceString(1596523)
                                        End If
                                End Select
                                ' The remaining pieces add the suffix text, N, the scale clause,
                                ' alpha, power, effect, dropout, the ratio and the
                                ' Offset-dependent wording. Each is added through AppendText with
                                ' a lead string, a value and a trailing string.
                                Notes(Row) = NumberFormatter.AppendText(Notes(Row), StringTable.GetResourceString(250564), SuffixText, StringTable.GetResourceString(249219))
                                Notes(Row) = NumberFormatter.AppendText(Notes(Row), StringTable.GetResourceString(265301), Cells(3), StringTable.GetResourceString(249219))
                                If Opt.Scale = 0 Then
                                    Notes(Row) = NumberFormatter.AppendText(Notes(Row), StringTable.GetResourceString(1245481), "", "")
                                Else
                                    Notes(Row) = NumberFormatter.AppendText(Notes(Row), StringTable.GetResourceString(1245481), StringTable.GetResourceString(1593656), StringTable.GetResourceString(249219))
                                    Notes(Row) = NumberFormatter.AppendText(Notes(Row), StringTable.GetResourceString(265301), NumberFormatter.FormatValue(Opt.Scale, 0), "")
                                End If
                                ' Alpha is shown multiplied by 100 with two fewer decimals than
                                ' the alpha column, floored at 0. For example, 0.05 with MaxWidth
                                ' 4 becomes 5 with 2 decimals; a failed search leaves it blank.
                                If Results(2, Row) <> -1.7E+308 Then
                                    AlphaText = NumberFormatter.FormatValue(Results(2, Row) * 100, MathHelper.Max2(Opt.MaxWidth - 2, 0))
                                Else
                                    AlphaText = ""
                                End If
                                Notes(Row) = NumberFormatter.AppendText(Notes(Row), StringTable.GetResourceString(250618), AlphaText, StringTable.GetResourceString(249219))
                                Notes(Row) = NumberFormatter.AppendText(Notes(Row), StringTable.GetResourceString(265128), Cells(1), StringTable.GetResourceString(249219))
                                Notes(Row) = NumberFormatter.AppendText(Notes(Row), StringTable.GetResourceString(265329), Cells(4), StringTable.GetResourceString(249219))
                                Notes(Row) = NumberFormatter.AppendText(Notes(Row), StringTable.GetResourceString(1596626), Cells(5), StringTable.GetResourceString(249219))
                                Notes(Row) = NumberFormatter.AppendText(Notes(Row), StringTable.GetResourceString(1596635), NumberFormatter.FormatValue(Opt.Ratio, 0), "")
                                If Opt.Offset = 0 Then
                                    Notes(Row) = NumberFormatter.AppendText(Notes(Row), StringTable.GetResourceString(1481292), StringTable.GetResourceString(1441915), StringTable.GetResourceString(249219))
                                    Notes(Row) = NumberFormatter.AppendText(Notes(Row), StringTable.GetResourceString(260119), StringTable.GetResourceString(1576150), StringTable.GetResourceString(249219))
                                Else
                                    Notes(Row) = NumberFormatter.AppendText(Notes(Row), StringTable.GetResourceString(1481292), StringTable.GetResourceString(1441934), StringTable.GetResourceString(249219))
                                    Notes(Row) = NumberFormatter.AppendText(Notes(Row), StringTable.GetResourceString(260119), StringTable.GetResourceString(1576175), StringTable.GetResourceString(249219))
                                End If
                            End If
                        Next I5
                    Next I4
                Next I3
            Next I2
        Next I1

        ' In export mode, only the first row's N is handed to ExportPlot and no report sections
        ' are written.
        If Globals.Flags.IsEnabled Then
            Globals.Flags.ExportPlot(ProcId, Results(3, 1))
        Else
            ' FootText starts as Nothing, so the concatenation builds the footer from whichever of
            ' the scale and ratio notes apply. The footer is written only if at least one applies.
            If Opt.SpacingX <> 0 Then
                If Opt.Scale > 0 Then
                    FootText = StringTable.GetResourceString(1593937) & NumberFormatter.FormatValue(Opt.Scale, 0) & StringTable.GetResourceString(248749)
                End If
                If Opt.Tally = 0 Then
                    FootText = FootText & StringTable.GetResourceString(1596644) & NumberFormatter.FormatValue(Opt.Ratio, 0) & StringTable.GetResourceString(248749)
                End If
                If Opt.Scale > 0 Or Opt.Tally = 0 Then
                    ArgumentBridge.WriteFirstFooter(FootText, 0, HE, 0)
                    FootText = ""
                End If

                'Definitions
                If Opt.SpacingY <> 0 Then
                    ' NumLines is the upper index, so eight definition lines, 0 to 7, are passed.
                    NumLines = 7
                    ReDim Lines(NumLines)
                    Lines(0) = StringTable.GetResourceString(154765)
                    Lines(1) = StringTable.GetResourceString(1593974)
                    Lines(2) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group2Value21)
                    Lines(3) = StringTable.GetResourceString(1594296) & If(Opt.Offset = 0, StringTable.GetResourceString(1097559), "") & StringTable.GetResourceString(1594351)
                    Lines(4) = StringTable.GetResourceString(1577068)
                    Lines(5) = StringTable.GetResourceString(1577224)
                    Lines(6) = StringTable.GetResourceString(1594647)
                    Lines(7) = StringTable.GetResourceString(1596755)
                    ArgumentBridge.AddDefinitionLines(NumLines, Lines, HE)
                End If
                ' Layout and number format are applied to the document only when SpacingX is
                ' nonzero.
                ArgumentBridge.ApplyReportSettings(HE, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double], 1, 0.25, 0.5, 1, 0.5, 0.5, 0.5, 0.5, 0.25, 0.25, 0.25, 0.5, 0.5)
            End If

            ' The summary section prints Notes(1 to PaddingBottom) using Rule(1). HeaderDone is
            ' passed too, and it is 1 only if the numeric table header was written.
            DropoutTables.WriteRulerSection(1, StringTable.GetResourceString(252569), 1, 6, Notes, Opt.PaddingBottom, HeaderDone, Rule(1), ReportTitle, HE)
            Opt.Dropout.WriteResults(ReportTitle, Opt.PaddingBottom, HE, 0)

            'References
            If Opt.MinHeight <> 0 Then
                ' References appear only when MinHeight is nonzero. Tally 0 gives four lines and
                ' any other value gives three, with NumLines again the upper index.
                If Opt.Tally = 0 Then
                    NumLines = 3
                    ReDim Lines(NumLines)
                    Lines(0) = StringTable.GetResourceString(87650)
                    Lines(1) = StringTable.GetResourceString(1556483)
                    Lines(2) = StringTable.GetResourceString(1591469)
                    Lines(3) = StringTable.GetResourceString(1597195)
                Else
                    NumLines = 2
                    ReDim Lines(NumLines)
                    Lines(0) = StringTable.GetResourceString(87650)
                    Lines(1) = StringTable.GetResourceString(1597589)
                    Lines(2) = StringTable.GetResourceString(1597765)
                End If
                DropoutTables.WriteGroupHeader(NumLines, Lines, HE, False)
            End If

            'Plots
            If Opt.PlotType.ShowPlots = 1 Or Opt.PlotType.Show3VarPlots = 1 Or Opt.PlotType.Show4VarPlots = 1 Then
                ' SetPlotData receives the full Results and Indexes tables along with the counts,
                ' decimals and chart text. The same PlotType is then reconfigured for scatter,
                ' line and bar plots, each with Y on the solved parameter and with its own panel
                ' entries for axes, interactivity and show mode.
                PassChartTitles.TestName = ChartText(0)
                PassChartTitles.NumTails = NumTails
                Opt.PlotType.ProcIDNum = ProcId
                Opt.PlotType.PowerId = 1
                Opt.PlotType.PowerDisplay = ChartBuilder.PowerDisplayModes.Standard
                Opt.PlotType.SetPlotData(NumCombos, Counts, Decimals, Indexes, Results, ChartText, PassChartTitles, PowerList, True)

                Opt.PlotType.PlotSubType = ChartBuilder.PlotSubTypeKind.ScatterSubType
                Opt.PlotType.iYAxisParm = Opt.Bottom
                ' The scatter plot takes its X and legend parameters from panels 23 and 24.
                Opt.PlotType.iXAxisParm = CInt(vPanel(23).Values2(0))
                Opt.PlotType.iLegendParm = CInt(vPanel(24).Values2(0))
                Opt.PlotType.Interactive = CInt(vPanel(25).Values2(0))
                Opt.PlotType.ShowWhen = CType(vPanel(70).Values2(0), ChartBuilder.ShowWhenMode)
                ChartBuilder.ApplyPlotOption(vPanel(17).Values2(0), Opt.PlotType, PanelFrmPtr)

                Opt.PlotType.PlotSubType = ChartBuilder.PlotSubTypeKind.LineSubType
                Opt.PlotType.iYAxisParm = Opt.Bottom
                ' The line and bar plots share X, Z and legend panels 62 to 64, and differ only in
                ' their interactive, show-when and option panels.
                Opt.PlotType.iXAxisParm = CInt(vPanel(62).Values2(0))
                Opt.PlotType.iZAxisParm = CInt(vPanel(63).Values2(0))
                Opt.PlotType.iLegendParm = CInt(vPanel(64).Values2(0))
                Opt.PlotType.Interactive = CInt(vPanel(53).Values2(0))
                Opt.PlotType.ShowWhen = CType(vPanel(71).Values2(0), ChartBuilder.ShowWhenMode)
                ChartBuilder.ApplyPlotOption(vPanel(52).Values2(0), Opt.PlotType, PanelFrmPtr)

                Opt.PlotType.PlotSubType = ChartBuilder.PlotSubTypeKind.BarSubType
                Opt.PlotType.iYAxisParm = Opt.Bottom
                Opt.PlotType.iXAxisParm = CInt(vPanel(62).Values2(0))
                Opt.PlotType.iZAxisParm = CInt(vPanel(63).Values2(0))
                Opt.PlotType.iLegendParm = CInt(vPanel(64).Values2(0))
                Opt.PlotType.Interactive = CInt(vPanel(55).Values2(0))
                Opt.PlotType.ShowWhen = CType(vPanel(72).Values2(0), ChartBuilder.ShowWhenMode)
                ChartBuilder.ApplyPlotOption(vPanel(54).Values2(0), Opt.PlotType, PanelFrmPtr)

                RtfFormatting.AppendText(PanelFrmPtr.RichTextBox_Notes, PassText(6))
                ' After the three plot passes, the document is flagged for pictures, and a blank
                ' line is added when the numeric table was written.
                HE.PictureSizeFlag = 1
                HE.FirstSectionTitle = 1
                If Opt.SpacingX = 1 Then
                    ArgumentBridge.WriteEmptyLine(HE)
                End If
                ArgumentBridge.LayoutRulers(Opt.PlotType, Rule, HE, StringTable.GetResourceString(87639))
            End If

            ' Section titles are read using PassText, and the finished HE document is shown with
            ' the display setting from panel 90.
            ArgumentBridge.ReadSectionLists(0, LoopCount, STitle, PassText)
            PanelFrmPtr.ShowPanelNotes(CInt(vPanel(90).Values2(0)), HE)
        End If

' Both the normal path and the trapped-error path end here, which re-enables editing and restores
' the cursor.
TestExit:
        ArgumentBridge.EnableEditing(True)
        Cursor.Current = Cursors.Default
        Exit Sub

' Unexpected run-time errors land here, and Resume TestExit clears the error state and rejoins the
' normal exit.
ErrorTrap:
        Cursor.Current = Cursors.Default
        SeriesSpecParser.ShowLoadError()
        Resume TestExit

' Input failures (a non-numeric ratio, a list parse error or too many combinations) jump here with
' ErrorMessage set. The Sub ends right after the message box.
TestError:    'Handle expected errors
        Cursor.Current = Cursors.Default
        MsgBox(ErrorMessage, MsgBoxStyle.OkOnly)
    End Sub

End Module
