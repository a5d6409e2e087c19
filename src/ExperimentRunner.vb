''' <summary>
''' Works out, for every combination of five parameter lists (interval width, confidence level,
''' number of subjects, rho and raters), the one quantity the panel asks for, then reports it. The
''' three choices are the width, the confidence level, or the number of subjects. ExecuteAnalysis
''' reads the panel, expands the lists into rows of a shared results matrix, and drives the work row
''' by row. For each row it calls InitializeRow to load that row's inputs, then
''' ComputeCriticalValues, either once or repeatedly inside a search steered by
''' PowerSearchStep.UpdateBoundsAndLog. The row's columns must be filled before InitializeRow reads
''' them. InitializeRow must run before every search because it resets the counters and bounds that
''' the search loop tests. After the last row the routine writes definitions, statements, dropout
''' tables, references and plots, unless plot export is enabled.
''' </summary>
Module ExperimentRunner


    ''' <summary>
    ''' Loads one results row into the working variables used by the searches: column 1 is the
    ''' target width, 2 the level, 3 the subjects, 4 rho and 5 the raters. It also clears the
    ''' convergence flag and the iteration count, so each row's search starts fresh.
    ''' </summary>
    Public Sub InitializeRow(ByRef converged As Integer, ByRef iterations As Integer, ByRef row As Integer, ByRef lowerBound As Double, ByRef upperBound As Double, ByRef targetWidth As Double, ByRef level As Double, ByRef subjects As Double, ByRef raters As Double, ByRef rho As Double, ByRef results As Double(,))
        converged = 0 : iterations = 0
        targetWidth = results(1, row) : level = results(2, row) : subjects = results(3, row) : rho = results(4, row) : raters = results(5, row)
        ' Keeps df1 = subjects - 1 at least 1 in ComputeCriticalValues. Without this, a subject
        ' count of 1 or less would give zero or negative degrees of freedom.
        If subjects < 2 Then subjects = 2
        ' Both search bounds start at the same -1.7E+308 marker that ExecuteAnalysis writes into a
        ' result column when a search runs out of iterations.
        lowerBound = -1.7E+308
        upperBound = -1.7E+308
    End Sub

    ''' <summary>
    ''' Each bound has the form 1 - (1 - rho) * InverseBetaToF(p, df1, df2), and only p changes with
    ''' the number of sides. The width returned is measured between the two bounds, or from rho to
    ''' the single bound. Both width and bounds are returned through ByRef arguments. Sides 0 fills
    ''' both limits. Sides 1 fills the upper limit and pins the lower limit at -1. Sides 2 fills the
    ''' lower limit and pins the upper limit at 1. Any other Sides value leaves width and bounds as
    ''' they were.
    ''' </summary>
    Public Sub ComputeCriticalValues(ByRef width As Double, ByRef level As Double, ByRef subjects As Double, ByRef raters As Double, ByRef rho As Double, ByRef settings As WinRatioTypes.CIOnePropType, ByRef bounds As ConfidenceCalculator.ProportionBounds)
        Dim testFlag As Double, ratio As Double
        If Math.Abs(rho) < 1 Then ratio = (rho * (raters - 1) + 1) / (1 - rho) Else ratio = 99
        If settings.TestType = 0 Then testFlag = 0 Else testFlag = 1
        ' With 10 subjects and 3 raters, df1 = 9 and df2 = 9 * 2 = 18. One rater makes df2 zero.
        Dim lower As Double, upper As Double, df1 As Double = subjects - 1, df2 As Double = (subjects - 1) * (raters - 1)
        Select Case settings.Sides
            Case 0
                ' Level is split evenly over both tails. With level 0.95, (1 + 0.95) / 2 = 0.975,
                ' so the upper bound uses p = 0.025 and the lower bound uses p = 0.975.
                upper = 1 - (1 - rho) * DistributionFunctions.InverseBetaToF(1 - (1 + level) / 2, df1, df2)
                lower = 1 - (1 - rho) * DistributionFunctions.InverseBetaToF((1 + level) / 2, df1, df2)
                width = (upper - lower) : bounds.UpperLimit = upper : bounds.LowerLimit = lower
            Case 2
                ' The one-sided lower bound puts the whole level into p. With level 0.95 it uses p
                ' = 0.95, and the width is how far that bound lies below rho.
                lower = 1 - (1 - rho) * DistributionFunctions.InverseBetaToF(level, df1, df2)
                width = (rho - lower) : bounds.UpperLimit = 1 : bounds.LowerLimit = lower
            Case 1
                ' The one-sided upper bound uses p = 1 - level, for example 0.05 at level 0.95.
                ' The width is how far the bound lies above rho.
                upper = 1 - (1 - rho) * DistributionFunctions.InverseBetaToF(1 - level, df1, df2)
                width = (upper - rho) : bounds.UpperLimit = upper : bounds.LowerLimit = -1
        End Select
    End Sub

    ''' <summary>
    ''' Runs the whole procedure for one panel. It reads the settings and parses the five lists,
    ''' then fills results(column, row) and indexTable(column, row) for up to 5000 rows. It solves
    ''' each row and streams report lines and per-row statements as it goes, then writes the closing
    ''' sections and plots. Input errors jump to ErrorInInput and show a message box. Runtime errors
    ''' after the handler is set jump to EndErr.
    ''' </summary>
    Public Sub ExecuteAnalysis(ByRef procedureId As Integer, ByRef panelItems As PanelObjects.PanelObjType(), ByRef panelForm As Pass2023.PanelFrm)
        Dim level As Double, levelValues() As Double, bounds As ConfidenceCalculator.ProportionBounds, chartTitles As PanelObjects.PassChartTitlesType
        Dim converged As Integer
        Dim errorText As String
        Dim report As PanelObjects.HeType
        Dim iterations As Integer
        Dim raters As Double, raterValues() As Double
        Dim maxIterations As Double, subjects As Double
        Dim subjectValues() As Double
        Dim lowerBound As Double, upperBound As Double, targetWidth As Double, width As Double
        Dim widthValues() As Double
        Dim rho As Double
        Dim rhoValues() As Double
        Dim sectionCount As Integer
        Dim statements() As String
        Dim settings As WinRatioTypes.CIOnePropType
        Dim extraValue As Double
        Dim tolerance As Double
        Dim results(,) As Double
        Dim tailCount As Integer
        Dim span As Double
        Dim widthIndex As Integer, levelIndex As Integer, subjectIndex As Integer, rhoIndex As Integer, raterIndex As Integer
        Dim plotDecimals() As Integer
        Dim indexTable(,) As Integer
        Dim row As Integer, searchMode As Integer
        Dim low As Double
        Dim counts() As Integer
        Dim total As Double
        Dim rowValues As Object
        Dim current As Double
        Dim sizes() As Integer
        Dim testNames() As String
        Dim lowValues() As Double, highValues() As Double
        Dim levelText As String
        Dim lines() As String
        Dim reportDecimals() As Integer
        Dim titleLine As String
        Dim messages() As String
        Dim rulers() As PanelObjects.RulerType
        Dim sections(1) As PanelObjects.SectionListType
        Dim headerWritten As Integer
        Dim high As Double
        Dim labels(1) As String
        Dim qcLine As String, widthText As String

        settings.P.NumParameters = 5
        ' NumParameters is 5, so these arrays run 0 to 5. The code uses only indices 1 to 5, one
        ' per parameter, in the same order as the results columns.
        ReDim counts(settings.P.NumParameters), plotDecimals(settings.P.NumParameters), reportDecimals(settings.P.NumParameters)
        Globals.ProgressCount = 0
        Cursor.Current = Cursors.WaitCursor
        Globals.ProgressCount = 0
        RtfFormatting.AppendText(panelForm.RichTextBox_Notes, Globals.InfoMessages(53))
        ' The error handler is only installed here, so a failure in the notes call above is not
        ' routed to EndErr.
        On Error GoTo EndErr
        settings.TestType = panelItems(32).Values2(0)
        ReDim messages(6)
        messages(1) = StringTable.GetResourceString(1558363)
        messages(4) = StringTable.GetResourceString(87639)
        messages(6) = StringTable.GetResourceString(245105)
        ' testNames gets one extra slot beyond the parameter count. Slot 0 holds the test name
        ' handed to the chart titles.
        ReDim highValues(settings.P.NumParameters), lowValues(settings.P.NumParameters), testNames(settings.P.NumParameters + 1), sizes(settings.P.NumParameters)
        ' The bisection on level stops once its interval is narrower than this tolerance.
        tolerance = Globals.Tolerance2
        settings.ShowRef = Math.Round(panelItems(162).Values2(0))
        settings.PopN = 0
        ' Sides selects the interval form used throughout. The value 0 gives two limits, 1 gives
        ' an upper limit only and 2 gives a lower limit only, matching the branches of
        ' ComputeCriticalValues.
        settings.Sides = panelItems(306).Values2(0)
        If settings.Sides = 0 Then
            ' The width list comes from panel item 2 for two-sided intervals and from item 307
            ' otherwise. Either way it ends up in PrecStr and is parsed the same way further down.
            settings.PrecStr = UCase(Trim(panelItems(2).Values2(0)))
        Else
            settings.PrecStr = UCase(Trim(panelItems(307).Values2(0)))
        End If
        settings.AlphaStr = UCase(Trim(panelItems(3).Values2(0)))
        settings.Sigma1str = UCase(Trim(panelItems(6).Values2(0)))
        settings.N1Str = UCase(Trim(panelItems(5).Values2(0)))
        settings.SigmasKnown = 0
        ' No other line here assigns maxIterations. Every solver compares the iteration count
        ' against it to decide whether a row failed to converge.
        FormLauncher.ClampSampleSize(maxIterations)
        ' Panel choices 0, 1 and 2 become SolveFor 1 (width), 2 (level) and 3 (subjects). Any
        ' other value leaves SolveFor at 0, and the per-row solver Select then runs no case.
        Select Case panelItems(1).Values2(0)
            Case 0
                settings.SolveFor = 1
            Case 1
                settings.SolveFor = 2
            Case 2
                settings.SolveFor = 3
        End Select
        ' Only values 0 to 5 are copied, and anything else leaves HortAxis at its default. The
        ' same holds for Grouping below.
        Select Case panelItems(23).Values2(0)
            Case 0
                settings.HortAxis = 0
            Case 1
                settings.HortAxis = 1
            Case 2
                settings.HortAxis = 2
            Case 3
                settings.HortAxis = 3
            Case 4
                settings.HortAxis = 4
            Case 5
                settings.HortAxis = 5
        End Select
        Select Case panelItems(24).Values2(0)
            Case 0
                settings.Grouping = 0
            Case 1
                settings.Grouping = 1
            Case 2
                settings.Grouping = 2
            Case 3
                settings.Grouping = 3
            Case 4
                settings.Grouping = 4
            Case 5
                settings.Grouping = 5
        End Select
        settings.ShowReports = Math.Round(panelItems(11).Values2(0))
        settings.ShowDefs = Math.Round(panelItems(47).Values2(0))

        ' Sets how many rows get a written statement. A particular resource string means 5000,
        ' which is the same as the row cap; otherwise the panel's number is used as an absolute
        ' value. Panel item 28 being 0 turns statements off entirely.
        If panelItems(112).Values2(0) = StringTable.GetResourceString(246387) Then
            settings.Statement = 5000
        Else
            settings.Statement = Math.Abs(CInt(panelItems(112).Values2(0)))
        End If
        If Math.Round(panelItems(28).Values2(0)) = 0 Then
            settings.Statement = 0
        End If
        settings.P.ShowPlots = Math.Round(panelItems(12).Values2(0))
        settings.P.Show3VarPlots = Math.Round(panelItems(50).Values2(0))
        settings.P.Show4VarPlots = Math.Round(panelItems(51).Values2(0))
        settings.DecimalRptProbs = panelItems(20).Values2(0)
        settings.DecimalMeans = panelItems(22).Values2(0)
        settings.DecimalES = panelItems(46).Values2(0)
        settings.P.DecimalPltProbs = panelItems(21).Values2(0)
        titleLine = Trim(panelItems(13).Values2(0))
        PlotHelpers.SetChartDisplayFlags(2, settings.C, settings.P, panelItems)
        tailCount = 2
        ReDim rulers(2)
        testNames(0) = panelItems(150).Values2(0)
        testNames(1) = panelItems(151).Values2(0)
        If settings.Sides = 0 Then
            testNames(1) = panelItems(151).Values2(0)
        Else
            testNames(1) = panelItems(156).Values2(0)
        End If
        testNames(2) = panelItems(152).Values2(0)
        testNames(3) = panelItems(153).Values2(0)
        testNames(4) = panelItems(154).Values2(0)
        testNames(5) = panelItems(155).Values2(0)
        ' Subjects (3) and raters (5) are counts, so they are shown with zero decimals in plots.
        ' The report decimals below follow the same rule.
        plotDecimals(1) = panelItems(29).Values2(0)
        plotDecimals(2) = panelItems(21).Values2(0)
        plotDecimals(3) = 0
        plotDecimals(4) = panelItems(30).Values2(0)
        plotDecimals(5) = 0
        reportDecimals(1) = panelItems(22).Values2(0)
        reportDecimals(2) = panelItems(20).Values2(0)
        reportDecimals(3) = 0
        reportDecimals(4) = panelItems(26).Values2(0)
        reportDecimals(5) = 0
        ' Clears the report document and sets the layout options before any title or row is
        ' written to it.
        ArgumentBridge.ResetDocument(report)
        Globals.Options2.LayoutPrimary = -1 : Globals.Options2.LayoutSecondary = 0 : Globals.Options2.LayoutTertiary = 0
        ArgumentBridge.ResetPageTitle(report.PageTitle)
        report.PageTitle.Title = messages(1)
        ReDim labels(1)
        If settings.Sides = 0 Then
            ' Each list is parsed into a 1-based array, and the count of values goes into
            ' counts(k). The index argument 1 to 5 matches the results column the values feed. A
            ' non-empty errorText aborts before any rows are built.
            counts(1) = FormLauncher.ParseSequence(settings.PrecStr, 2, 0, widthValues, 1, settings.SolveFor, errorText, "", True, 0)
            If errorText > "" Then GoTo ErrorInInput
        Else
            counts(1) = FormLauncher.ParseSequence(settings.PrecStr, 2, 0, widthValues, 1, settings.SolveFor, errorText, "", True, 0)
            If errorText > "" Then GoTo ErrorInInput
        End If
        counts(2) = FormLauncher.ParseSequence(settings.AlphaStr, 1, 0, levelValues, 2, settings.SolveFor, errorText, "", True, 0)
        If errorText > "" Then GoTo ErrorInInput
        ' The subject list is given the pair 1.0E+200 and 4.0 and the rater list the pair 1.0E+200
        ' and 2.0. The other lists get 2 and 0 (width), 1 and 0 (level) and 1 and -1 (rho).
        counts(3) = FormLauncher.ParseSequence(settings.N1Str, 1.0E+200, 4.0, subjectValues, 3, settings.SolveFor, errorText, "", True, 0)
        If errorText > "" Then GoTo ErrorInInput
        counts(4) = FormLauncher.ParseSequence(settings.Sigma1str, 1, -1, rhoValues, 4, settings.SolveFor, errorText, "", True, 0)
        If errorText > "" Then GoTo ErrorInInput
        counts(5) = FormLauncher.ParseSequence(UCase(Trim(panelItems(7).Values2(0))), 1.0E+200, 2.0, raterValues, 5, settings.SolveFor, errorText, "", True, 0)
        If errorText > "" Then GoTo ErrorInInput
        ' The product is taken in Double so five large counts cannot overflow Integer before the
        ' cap is tested. For example, 3 widths by 2 levels by 4 subject counts by 1 rho by 2 rater
        ' counts gives 48 rows.
        total = CDbl(counts(1)) * counts(2) * counts(3) * counts(4) * counts(5)
        If total > 5000 Then
            errorText = Globals.InfoMessages(600)
            GoTo ErrorInInput
        End If
        ' Row index 0 is unused, and rows 1 to total hold one combination each.
        ReDim results(settings.P.NumParameters, CInt(total)), indexTable(settings.P.NumParameters, CInt(total))

        If settings.Statement <> 0 Then
            ' Statements are never requested for more rows than exist, so statements() is sized
            ' exactly.
            If settings.Statement > total Then settings.Statement = CInt(total)
            ReDim statements(settings.Statement)
        End If
        row = 0
        headerWritten = 0
        ' The dropout tables are configured once with the total row count. Each row then feeds its
        ' subject count through RecordN.
        settings.Dropout.Configure(DropoutTables.ProcedureType.OneGroupNAlt, panelItems(102).Values2(0), panelItems(104).Values2(0), settings.SolveFor, 3, settings.ShowDefs, total, StringTable.GetResourceString(74384))
        ' The nested loops enumerate the Cartesian product with raters varying fastest and width
        ' slowest. Row numbers therefore follow that order, and plotting relies on it through
        ' indexTable.
        For widthIndex = 1 To counts(1)
            For levelIndex = 1 To counts(2)
                For subjectIndex = 1 To counts(3)
                    For rhoIndex = 1 To counts(4)
                        For raterIndex = 1 To counts(5)
                            row = row + 1
                            ' Progress is posted to the notes on every 20th row only.
                            If row Mod 20 = 0 Then
                                RtfFormatting.AppendText(panelForm.RichTextBox_Notes, StringTable.GetResourceString(246579) & CStr(row))
                            End If
                            ' Records which list element of each parameter built this row, so the
                            ' plot code can regroup rows by any parameter.
                            indexTable(1, row) = widthIndex : indexTable(2, row) = levelIndex : indexTable(3, row) = subjectIndex : indexTable(4, row) = rhoIndex : indexTable(5, row) = raterIndex
                            ' The row's input values must be in results before InitializeRow,
                            ' which reads them back from columns 1 to 5.
                            results(1, row) = widthValues(widthIndex) : results(2, row) = levelValues(levelIndex) : results(3, row) = subjectValues(subjectIndex) : results(4, row) = rhoValues(rhoIndex) : results(5, row) = raterValues(raterIndex)
                            Select Case settings.SolveFor
                                ' Solving for width needs no search: one evaluation at the row's
                                ' level and subjects gives the width and bounds.
                                Case 1
                                    InitializeRow(converged, iterations, row, lowerBound, upperBound, targetWidth, level, subjects, raters, rho, results)
                                    ComputeCriticalValues(width, level, subjects, raters, rho, settings, bounds)
                                    current = width : results(1, row) = width
                                    If iterations >= maxIterations Then results(1, row) = -1.7E+308
                                Case 2
                                    InitializeRow(converged, iterations, row, lowerBound, upperBound, targetWidth, level, subjects, raters, rho, results)
                                    ' Bisection on the level over [0, 1]. Each midpoint is
                                    ' evaluated, and UpdateBoundsAndLog uses the target and
                                    ' achieved widths to move low or high or to set converged.
                                    searchMode = 2 : low = 0 : high = 1
                                    Do
                                        iterations += 1
                                        ' Once the bracket is within tolerance it collapses onto
                                        ' high. The final midpoint is then high itself and the
                                        ' loop condition is met.
                                        If Math.Abs(high - low) <= tolerance Then low = high
                                        level = (low + high) / 2.0#
                                        current = level
                                        ComputeCriticalValues(width, level, subjects, raters, rho, settings, bounds)
                                        PowerSearchStep.UpdateBoundsAndLog(targetWidth, width, searchMode, high, low, current, converged, upperBound, lowerBound, iterations, maxIterations, panelForm)
                                    Loop Until Math.Abs(low - high) < tolerance Or converged
                                    ' Only the level column is replaced here. Column 1 is later
                                    ' overwritten with the width achieved at this level.
                                    results(2, row) = level
                                    ' A search that reached the iteration cap is marked with
                                    ' -1.7E+308. The statement code tests for this marker and
                                    ' prints a blank instead of a number.
                                    If iterations >= maxIterations Then results(2, row) = -1.7E+308
                                Case 3
                                    ' Searches the subject count upward from 3.5 toward
                                    ' Globals.MaxIterations2. UpdateBoundsAndLog narrows low and
                                    ' high after each probe, and the loop ends when the two meet
                                    ' or converged is set.
                                    searchMode = 1 : InitializeRow(converged, iterations, row, lowerBound, upperBound, targetWidth, level, subjects, raters, rho, results)
                                    low = 3.5 : high = Globals.MaxIterations2
                                    Do
                                        iterations += 1
                                        span = high - low
                                        ' When the bracket is one unit or less it collapses to
                                        ' high. The midpoint branch then probes Fix(high), and the
                                        ' loop ends on low = high.
                                        If span <= 1 Then low = high : span = 0
                                        ' Wide brackets probe close to the low end instead of
                                        ' halving. With low 3.5 and high 100000 the span is
                                        ' 99996.5, so the probe is Fix(3.5 + 49.998) = 53. With
                                        ' low 3.5 and high 100 the span is 96.5, so the probe is
                                        ' the midpoint, Fix(51.75) = 51.
                                        If span > 9000 Then
                                            subjects = Fix(low + span * 0.0005)
                                        ElseIf span > 1010 Then
                                            subjects = Fix(low + span * 0.01)
                                        ElseIf span > 110 Then
                                            subjects = Fix(low + span * 0.1)
                                        Else
                                            subjects = Fix((low + high) / 2)
                                        End If
                                        current = subjects
                                        ComputeCriticalValues(width, level, subjects, raters, rho, settings, bounds)
                                        PowerSearchStep.UpdateBoundsAndLog(targetWidth, width, searchMode, high, low, current, converged, upperBound, lowerBound, iterations, maxIterations, panelForm)
                                    Loop Until low = high Or converged

                                    ' Stores the last subject count probed, not necessarily the
                                    ' smallest one that met the target.
                                    results(3, row) = subjects
                                    ' Changed to >= on 01/03/07
                                    If iterations >= maxIterations Then results(3, row) = -1.7E+308
                            End Select
                            ' Column 1 always ends up holding the width from the last
                            ' ComputeCriticalValues call. For level and subject searches this
                            ' replaces the requested width with the achieved one.
                            results(1, row) = width
                            'put the array onto the report
                            rowValues = New Object(8) {}
                            ' Slot 0 is unused. Slots 1 to 5 mirror the results columns, slots 6
                            ' and 7 hold the interval limits and slot 8 holds extraValue.
                            rowValues(1) = NumberFormatter.FormatValue(results(1, row) * 1, reportDecimals(1))
                            rowValues(2) = NumberFormatter.FormatValue(results(2, row), reportDecimals(2))
                            rowValues(3) = NumberFormatter.FormatValue(results(3, row), 0)
                            rowValues(4) = NumberFormatter.FormatValue(results(4, row), reportDecimals(4))
                            rowValues(5) = NumberFormatter.FormatValue(results(5, row), 0)
                            ' Only the limits that ComputeCriticalValues actually computed for
                            ' this Sides are shown. The pinned values -1 and 1 are never printed.
                            Select Case settings.Sides
                                Case 0
                                    rowValues(6) = NumberFormatter.FormatValue(bounds.LowerLimit, reportDecimals(4))
                                    rowValues(7) = NumberFormatter.FormatValue(bounds.UpperLimit, reportDecimals(4))
                                Case 1
                                    rowValues(6) = NumberFormatter.FormatValue(bounds.UpperLimit, reportDecimals(4))
                                Case 2
                                    rowValues(6) = NumberFormatter.FormatValue(bounds.LowerLimit, reportDecimals(4))
                            End Select
                            rowValues(8) = NumberFormatter.FormatValue(extraValue, reportDecimals(1))
                            ' The formatted subject count, not the raw Double, is what the dropout
                            ' tables receive.
                            settings.Dropout.RecordN(rowValues(3))

                            If settings.ShowReports = 1 Then
                                ' The title, panel values, subheading and column headers are
                                ' written once, before the first data row, and headerWritten stops
                                ' later rows from repeating them. The same flag is later passed to
                                ' WriteRulerSection.
                                If headerWritten = 0 Then
                                    report.PageTitle.Line1a = titleLine
                                    ArgumentBridge.SetReportTitle(StringTable.GetResourceString(246747), 0, report)
                                    ArgumentBridge.WritePanelValue(panelItems, report, True, "")

                                    Select Case settings.Sides
                                        Case 0
                                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1477985), StringTable.GetResourceString(1435451), report, 3)
                                        Case 1
                                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1477985), StringTable.GetResourceString(1478012), report, 3)
                                        Case 2
                                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1477985), StringTable.GetResourceString(1478043), report, 3)
                                    End Select
                                    Select Case settings.Sides
                                        Case 0
                                            ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(1219921), 0, "", 0, "", 0, report)
                                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(301338), 0, StringTable.GetResourceString(1558446), 0, StringTable.GetResourceString(1012526), 0, StringTable.GetResourceString(1263497), 0, StringTable.GetResourceString(1478250), 0, "", 0, report)
                                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1012526), 0, StringTable.GetResourceString(1252998), 0, StringTable.GetResourceString(1268308), 0, StringTable.GetResourceString(1473612), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(1220364), 0, "", 0, report)
                                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1243384), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(276833), 0, StringTable.GetResourceString(105471), 0, StringTable.GetResourceString(1029073), 0, StringTable.GetResourceString(1220196), 0, StringTable.GetResourceString(1220322), 0, report)
                                        Case 1
                                            ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(1219921), 0, "", 0, report)
                                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(301338), 0, StringTable.GetResourceString(1558446), 0, StringTable.GetResourceString(480465), 0, StringTable.GetResourceString(1263497), 0, StringTable.GetResourceString(1220322), 0, report)
                                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1012526), 0, StringTable.GetResourceString(1252998), 0, StringTable.GetResourceString(1268308), 0, StringTable.GetResourceString(1558465), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(1012526), 0, report)
                                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1243384), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(276833), 0, StringTable.GetResourceString(1521804), 0, StringTable.GetResourceString(1029073), 0, StringTable.GetResourceString(1220343), 0, report)
                                        Case 2
                                            ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(1219921), 0, "", 0, report)
                                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(301338), 0, StringTable.GetResourceString(1558446), 0, StringTable.GetResourceString(480465), 0, StringTable.GetResourceString(1263497), 0, StringTable.GetResourceString(1220196), 0, report)
                                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1012526), 0, StringTable.GetResourceString(1252998), 0, StringTable.GetResourceString(1268308), 0, StringTable.GetResourceString(1558465), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(1012526), 0, report)
                                            ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1243384), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(276833), 0, StringTable.GetResourceString(1521804), 0, StringTable.GetResourceString(1029073), 0, StringTable.GetResourceString(1220343), 0, report)
                                    End Select
                                    ' The highlighted column is the solved one in printed order.
                                    ' Width is the fourth printed column and level the first, and
                                    ' subjects is picked out by its header text.
                                    Select Case settings.SolveFor
                                        Case 1 : ArgumentBridge.HighlightColumn(4, report)
                                        Case 2 : ArgumentBridge.HighlightColumn(1, report)
                                        Case 3 : ArgumentBridge.HighlightColumn(StringTable.GetResourceString(74384), report)
                                    End Select
                                    headerWritten = 1
                                End If
                                Select Case settings.Sides
                                    Case 0
                                        ' Printed column order is level, subjects, raters, width,
                                        ' rho and then the limits, which differs from the results
                                        ' column order. Two-sided rows carry one more value than
                                        ' one-sided rows.
                                        ArgumentBridge.AppendNumberedValues(rowValues(2), 2, rowValues(3), 2, rowValues(5), 2, rowValues(1), 2, rowValues(4), 2, rowValues(6), 2, rowValues(7), 2, report, "", 0)
                                    Case 1
                                        ArgumentBridge.AppendNumberedValues(rowValues(2), 2, rowValues(3), 2, rowValues(5), 2, rowValues(1), 2, rowValues(4), 2, rowValues(6), 2, report, "", 0)
                                    Case 2
                                        ArgumentBridge.AppendNumberedValues(rowValues(2), 2, rowValues(3), 2, rowValues(5), 2, rowValues(1), 2, rowValues(4), 2, rowValues(6), 2, report, "", 0)
                                End Select
                            End If

                            ' Save QC information for later, postplot reports
                            If row <= settings.Statement Then
                                ' Statements are only built for rows up to settings.Statement.
                                ' When that is 0, row never qualifies, so the unallocated
                                ' statements array is never touched. Each statement is assembled
                                ' from label, value and terminator triples through
                                ' NumberFormatter.AppendText.
                                qcLine = Globals.ReportPrefix & StringTable.GetResourceString(247597) & Globals.LicenseStatus.ReportSuffix
                                ' Width and subject solves share one opening text and level solves
                                ' use another. Each choice also depends on whether the interval is
                                ' two-sided.
                                Select Case settings.SolveFor
                                    Case 1, 3
                                        If settings.Sides = 0 Then
                                            statements(row) = StringTable.GetResourceString(1558480)
                                        Else
                                            statements(row) = StringTable.GetResourceString(1558854)
                                        End If
                                    Case 2
                                        If settings.Sides = 0 Then
                                            statements(row) = StringTable.GetResourceString(1559230)
                                        Else
                                            statements(row) = StringTable.GetResourceString(1559594)
                                        End If
                                End Select
                                statements(row) &= StringTable.GetResourceString(1559960)

                                Select Case settings.SolveFor
                                    Case 1
                                        If settings.Sides = 0 Then
                                            statements(row) &= StringTable.GetResourceString(1479784)
                                        Else
                                            statements(row) &= StringTable.GetResourceString(1560063)
                                        End If
                                        If Globals.ShowDetails = 0 Then
                                            If settings.Sides = 0 Then
                                                statements(row) &= StringTable.GetResourceString(1480070)
                                            Else
                                                statements(row) &= StringTable.GetResourceString(1560249)
                                            End If
                                        End If
                                    Case 2
                                        If settings.Sides = 0 Then
                                            statements(row) &= StringTable.GetResourceString(1480319)
                                        Else
                                            statements(row) &= StringTable.GetResourceString(1560417)
                                        End If
                                        statements(row) = NumberFormatter.AppendText(statements(row), StringTable.GetResourceString(265406), rowValues(1), StringTable.GetResourceString(249219))
                                        If Globals.ShowDetails = 0 Then
                                            statements(row) &= StringTable.GetResourceString(1475534)
                                        End If
                                    Case 3
                                        If settings.Sides = 0 Then
                                            statements(row) &= StringTable.GetResourceString(1523799)
                                        Else
                                            statements(row) &= StringTable.GetResourceString(1560721)
                                        End If
                                        ' For subject solves the statement quotes the requested
                                        ' width from the input list, because column 1 now holds
                                        ' the achieved width. The -1.7E+308 marker prints as a
                                        ' blank.
                                        If widthValues(widthIndex) <> -1.7E+308 Then
                                            widthText = NumberFormatter.FormatValue(widthValues(widthIndex), reportDecimals(1))
                                        Else
                                            widthText = ""
                                        End If
                                        statements(row) = NumberFormatter.AppendText(statements(row), StringTable.GetResourceString(265406), widthText, StringTable.GetResourceString(249219))
                                        If Globals.ShowDetails = 0 Then
                                            statements(row) &= StringTable.GetResourceString(250365)
                                        End If
                                End Select
                                ' The remaining parts are appended in a fixed order: QC line,
                                ' subjects, a fixed text, level, width, raters, rho, then the
                                ' one-sided extras.
                                statements(row) = NumberFormatter.AppendText(statements(row), StringTable.GetResourceString(250564), qcLine, StringTable.GetResourceString(249219))
                                statements(row) = NumberFormatter.AppendText(statements(row), StringTable.GetResourceString(265301), rowValues(3), StringTable.GetResourceString(249219))
                                If (results(2, row) <> -1.7E+308) Then
                                    ' The level is shown as a percentage with two fewer decimals.
                                    ' A level of 0.9500 with 4 report decimals prints as 95.00.
                                    levelText = NumberFormatter.FormatValue(results(2, row) * 100, reportDecimals(2) - 2)
                                Else
                                    levelText = ""
                                End If
                                statements(row) = NumberFormatter.AppendText(statements(row), StringTable.GetResourceString(265322), StringTable.GetResourceString(1561009), StringTable.GetResourceString(249219))
                                statements(row) = NumberFormatter.AppendText(statements(row), StringTable.GetResourceString(250618), levelText, StringTable.GetResourceString(249219))
                                statements(row) = NumberFormatter.AppendText(statements(row), StringTable.GetResourceString(265128), rowValues(1), StringTable.GetResourceString(249219))
                                statements(row) = NumberFormatter.AppendText(statements(row), StringTable.GetResourceString(265228), rowValues(5), StringTable.GetResourceString(249219))
                                statements(row) = NumberFormatter.AppendText(statements(row), StringTable.GetResourceString(265329), rowValues(4), StringTable.GetResourceString(249219))

                                ' One-sided statements add three more parts, and these differ
                                ' between the upper-limit and lower-limit forms. Two-sided
                                ' statements add nothing here.
                                Select Case settings.Sides
                                    Case 1
                                        statements(row) = NumberFormatter.AppendText(statements(row), StringTable.GetResourceString(1481292), StringTable.GetResourceString(1441934), StringTable.GetResourceString(249219))
                                        statements(row) = NumberFormatter.AppendText(statements(row), StringTable.GetResourceString(1481301), StringTable.GetResourceString(1481312), StringTable.GetResourceString(249219))
                                        statements(row) = NumberFormatter.AppendText(statements(row), StringTable.GetResourceString(260119), StringTable.GetResourceString(1481335), StringTable.GetResourceString(249219))
                                    Case 2
                                        statements(row) = NumberFormatter.AppendText(statements(row), StringTable.GetResourceString(1481292), StringTable.GetResourceString(1441934), StringTable.GetResourceString(249219))
                                        statements(row) = NumberFormatter.AppendText(statements(row), StringTable.GetResourceString(1481301), StringTable.GetResourceString(1481358), StringTable.GetResourceString(249219))
                                        statements(row) = NumberFormatter.AppendText(statements(row), StringTable.GetResourceString(260119), StringTable.GetResourceString(1481381), StringTable.GetResourceString(249219))
                                End Select
                            End If
                        Next
                    Next
                Next
            Next
        Next
        ' When plot export is enabled, only the first row's width is exported and all report and
        ' plot output below is skipped.
        If Globals.Flags.IsEnabled Then
            Globals.Flags.ExportPlot(procedureId, results(1, 1))
        Else
            If settings.ShowReports = 1 Then
                If settings.ShowDefs <> 0 Then
                    Dim lineCount As Integer = 6
                    ReDim lines(lineCount)
                    lines(0) = StringTable.GetResourceString(154765)
                    lines(1) = StringTable.GetResourceString(1561064)
                    lines(2) = StringTable.GetResourceString(1524424)
                    lines(3) = StringTable.GetResourceString(1561400)
                    Select Case settings.Sides
                        Case 0 : lines(4) = StringTable.GetResourceString(1524778) : lines(6) = StringTable.GetResourceString(1561562)
                        Case 1 : lines(4) = StringTable.GetResourceString(1561764) : lines(6) = StringTable.GetResourceString(1525420)
                        Case 2 : lines(4) = StringTable.GetResourceString(1561906) : lines(6) = StringTable.GetResourceString(1525750)
                    End Select
                    lines(5) = StringTable.GetResourceString(1562048)
                    ArgumentBridge.AddDefinitionLines(lineCount, lines, report)
                End If
                ' Applies the page layout to the report once all rows have been written.
                ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", _
                ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0!, 0.25!, 0.5!, 1, 0.5!, 0.5!, 0.5!, 0.5!, 0.25!, 0.25!, 0.25!, 0.5!, 0.5!)
            End If
            ' Writes the saved per-row statements as a ruler section. It receives the statement
            ' count and headerWritten so it knows what has already been written.
            DropoutTables.WriteRulerSection(1, StringTable.GetResourceString(252569), 1, 5, statements, settings.Statement, headerWritten, rulers(1), titleLine, report)

            ' Writes the dropout tables built from the subject counts recorded for each row.
            settings.Dropout.WriteResults(titleLine, settings.Statement, report, 0)
            If settings.ShowRef <> 0 Then
                Dim lineCount As Integer = 2
                ReDim lines(lineCount)
                lines(0) = StringTable.GetResourceString(87650)
                lines(1) = StringTable.GetResourceString(1562254)
                lines(2) = StringTable.GetResourceString(1562586)
                DropoutTables.WriteGroupHeader(lineCount, lines, report, False)
            End If
            ' Any of the three plot switches triggers plot generation. The plot data is stored
            ' once, and then three plot kinds are configured in turn.
            If settings.P.ShowPlots = 1 Or settings.P.Show3VarPlots = 1 Or settings.P.Show4VarPlots = 1 Then
                chartTitles.TestName = testNames(0) : chartTitles.NumTails = tailCount
                settings.P.ProcIDNum = CType(procedureId, Pass2023.Enums.ProcId)
                settings.P.PowerId = 1
                settings.P.PowerDisplay = ChartBuilder.PowerDisplayModes.Standard
                ' Hands over the full row matrix, indexTable, the counts and the width list so the
                ' plots can regroup rows by any parameter.
                settings.P.StorePlotData(total, counts, plotDecimals, indexTable, results, testNames, chartTitles, widthValues, True)
                settings.P.PlotSubType = ChartBuilder.PlotSubTypeKind.ScatterSubType
                settings.P.iYAxisParm = settings.SolveFor
                settings.P.iXAxisParm = panelItems(23).Values2(0)
                settings.P.iLegendParm = panelItems(24).Values2(0)
                settings.P.Interactive = panelItems(25).Values2(0)
                settings.P.ShowWhen = panelItems(70).Values2(0)
                ' Each ApplyPlotOption call reads whatever is currently in settings.P. The
                ' subtype, axes, legend and display fields must therefore be set before each call,
                ' because the next block overwrites them.
                ChartBuilder.ApplyPlotOption(panelItems(17).Values2(0), settings.P, panelForm)
                settings.P.PlotSubType = ChartBuilder.PlotSubTypeKind.LineSubType
                settings.P.iYAxisParm = settings.SolveFor
                settings.P.iXAxisParm = panelItems(62).Values2(0)
                settings.P.iZAxisParm = panelItems(63).Values2(0)
                settings.P.iLegendParm = panelItems(64).Values2(0)
                settings.P.Interactive = panelItems(53).Values2(0)
                settings.P.ShowWhen = panelItems(71).Values2(0)
                ChartBuilder.ApplyPlotOption(panelItems(52).Values2(0), settings.P, panelForm)
                settings.P.PlotSubType = ChartBuilder.PlotSubTypeKind.BarSubType
                settings.P.iYAxisParm = settings.SolveFor
                settings.P.iXAxisParm = panelItems(62).Values2(0)
                settings.P.iZAxisParm = panelItems(63).Values2(0)
                settings.P.iLegendParm = panelItems(64).Values2(0)
                settings.P.Interactive = panelItems(55).Values2(0)
                settings.P.ShowWhen = panelItems(72).Values2(0)
                ChartBuilder.ApplyPlotOption(panelItems(54).Values2(0), settings.P, panelForm)
                RtfFormatting.AppendText(panelForm.RichTextBox_Notes, messages(6))
                report.PictureSizeFlag = 1 : report.FirstSectionTitle = 1
                If settings.ShowReports = 1 Then ArgumentBridge.WriteEmptyLine(report)
                ArgumentBridge.LayoutRulers(settings.P, rulers, report, StringTable.GetResourceString(87639))
            End If
            ' Runs on every non-export path, with or without plots, before the report is shown.
            ArgumentBridge.ReadSectionLists(0, sectionCount, sections, messages)
            Call panelForm.ShowPanelNotes(panelItems(90).Values2(0), report)
        End If
' Reached after normal completion and, through Resume, after a runtime error. It restores editing
' and the default cursor.
CleanUp: ArgumentBridge.EnableEditing(True)
        Cursor.Current = Cursors.Default
        Exit Sub
        'handle getting out of the thing
EndErr: Cursor.Current = Cursors.Default
        ' A runtime error anywhere after the handler was installed shows the load error and then
        ' resumes at CleanUp.
        SeriesSpecParser.ShowLoadError()
        Resume CleanUp
' Reached only by GoTo from a failed parse or from exceeding the 5000-row cap. errorText holds the
' message to show.
ErrorInInput:
        Cursor.Current = Cursors.Default
        MsgBox(errorText)
    End Sub

End Module
