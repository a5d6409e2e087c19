''' <summary>
''' Runs power or sample-size calculations for a test that compares two sets of M positions within
''' each of K groups, using a covariance model that mixes a random effect (Rho) with autocorrelation
''' (Phi). BuildPowerReport reads the panel settings and parses eight value lists. It then walks
''' every combination of those values, storing each in case arrays. For each case, InitializeCase
''' loads the parameters into the shared SingleCaseType. ComputePowerTrial then evaluates power,
''' either once or repeatedly inside a search over N. The same loop writes report rows and narrative
''' statements, and after it come definitions, references and plots.
''' </summary>
Module SingleCasePower
    Public Sub BuildPowerReport(ByRef procNum As Integer, ByRef objects() As PanelObjects.PanelObjType, ByRef frm As Pass2023.PanelFrm)
        '  Purpose:    This procedure will perform power and sample size calculations
        '              for a Between Plot Factor with K Fixed Treatment levels
        '              and a Between Plot Factor with M Fixed Treatment levels
        '              analyzed with a 3-Level Mixed Linear Model
        '
        '  Project:    PASS
        '   Module:    Linear Mixed Models

        '  Local Variables
        Dim chartTitles As PanelObjects.PassChartTitlesType
        Dim doneFlag As Integer
        Dim sMessage As String
        Dim report As PanelObjects.HeType
        Dim iterations As Integer
        Dim maxIterations As Double
        Dim boundLow As Double
        Dim boundHigh As Double
        Dim sectionCount As Integer
        Dim statements() As String
        Dim sc As WinRatioTypes.SingleCaseType
        Dim alphaList(0) As Double    'Alpha
        Dim tolerance As Double
        Dim caseValues(,) As Double
        Dim rulerCount As Integer
        Dim deltaList(0) As Double    'Delta
        Dim gap As Double
        Dim phiList(0) As Double      'Phi
        Dim plotDecimals() As Integer
        Dim caseIndex(,) As Integer
        Dim iLimit As Integer = 861
        Dim caseNo As Integer
        Dim kList(0) As Double        'K
        Dim searchMode As Integer
        Dim nLow As Double
        Dim mList(0) As Double        'M
        Dim nList(0) As Double        'N
        Dim defCount As Integer
        Dim counts() As Integer
        Dim totalCases As Double
        Dim results As Object
        Dim trialValue As Double
        Dim parmOrder() As Integer
        Dim labels() As String
        Dim lowLimits() As Double
        Dim highLimits() As Double
        Dim testStat As String
        Dim defs() As String
        Dim reportDecimals() As Integer
        Dim rhoList(0) As Double      'Rho
        Dim powerList(0) As Double    'Power
        Dim subtitle As String
        Dim titles() As String
        Dim rulers() As PanelObjects.RulerType
        Dim sections(1) As PanelObjects.SectionListType
        Dim headerDone As Integer
        Dim nHigh As Double
        Dim values(1) As String

        '---------------------

        sc.P.NumParameters = 8          'Number of Parameters for a Test

        ' Arrays are indexed by parameter row 1 to 8: power, alpha, N, delta, M, K, phi, rho. The
        ' same numbering is used by caseValues, caseIndex and ParamKey. The decimal and label
        ' arrays get two extra slots beyond the eight.
        ReDim counts(sc.P.NumParameters)   '9
        ReDim plotDecimals(sc.P.NumParameters + 2)   '11
        ReDim reportDecimals(sc.P.NumParameters + 2)
        ReDim highLimits(sc.P.NumParameters)
        ReDim lowLimits(sc.P.NumParameters)
        ReDim labels(sc.P.NumParameters + 2)
        ReDim parmOrder(sc.P.NumParameters)

        ' Shows the wait cursor for the whole run. Every exit path (PROC_EXIT, PROC_ERR, TheEnd)
        ' puts the default cursor back.
        Globals.ProgressCount = 0
        Cursor.Current = Cursors.WaitCursor
        Globals.ProgressCount = 0

        '  Variables for the case loops
        Dim iPower As Integer
        Dim iAlpha As Integer
        Dim iSize As Integer
        Dim iK As Integer
        Dim iM As Integer
        Dim iDelta As Integer
        Dim iPhi As Integer
        Dim iRho As Integer
        Dim totalPairs As Integer

        '  Column headings
        Dim hdrAlpha() As String
        Dim hdrDelta() As String
        Dim hdrPhi() As String
        Dim hdrK() As String
        Dim hdrN() As String
        Dim hdrM() As String
        Dim hdrPairs() As String
        Dim hdrActual() As String
        Dim hdrTarget() As String
        Dim hdrPower() As String
        Dim hdrRho() As String
        Dim iRow As Integer

        Dim percentText As String
        Dim procLabel As String

        '-------------------------------------------------------------------------------------
        With frm
            ' Writes a start message to the notes pane before any input is read, so it appears
            ' even when parsing fails.
            RtfFormatting.AppendText(.RichTextBox_Notes, Globals.InfoMessages(53))
        End With

        '----------------------------------------------------------------------------------------

        On Error GoTo PROC_ERR

        ' titles(1) becomes the page title, titles(6) is written to the notes after plotting, and
        ' the whole array is handed to ReadSectionLists at the end.
        ReDim titles(6)
        titles(1) = Globals.Procedures(procNum).Title
        titles(4) = StringTable.GetResourceString(87639)
        titles(6) = StringTable.GetResourceString(245105)
        tolerance = Globals.Tolerance2

        '-------------------------------------------------------------------------------------
        '
        '         Reports only
        '
        sc.ShowRef = CInt(Math.Abs(objects(161).Values2(0)))  'Statement Option

        'Solve For
        Select Case objects(10).Values2(0)
            ' The SolveFor codes 1 and 3 are also the caseValues rows for power and N. This is why
            ' SolveFor can later be used directly as the plot's Y-axis parameter.
            Case 0
                sc.SolveFor = 1     'Power
            Case 1
                sc.SolveFor = 3     'N
        End Select

        'Alternative Hypothesis
        Select Case objects(5).Values2(0)
            ' AltHypo chooses the tail in ComputePowerTrial: 1 is the upper tail, 2 is the lower
            ' tail, and 3 is two-sided with alpha halved.
            Case 0
                sc.Sides = 1         '1 Sided
                sc.AltHypo = 2
            Case 1
                sc.Sides = 1         '1 Sided
                sc.AltHypo = 1
            Case 2
                sc.Sides = 2
                sc.AltHypo = 3
        End Select

        ' maxIterations is not assigned anywhere else here, so the iteration cap checked after the
        ' N search depends on this call.
        FormLauncher.ClampSampleSize(maxIterations)

        sc.HortAxis = objects(23).Values2(0)          'Hort Axis
        sc.Grouping = objects(24).Values2(0)          'Graph Grouping

        sc.ShowReports = Math.Abs(objects(11).Values2(0))     'Show Reports

        sc.ShowDefs = Math.Abs(objects(47).Values2(0))         'Show Definitions

        sc.P.ShowPlots = CInt(Math.Abs(objects(12).Values2(0)))      'Show Plots
        sc.P.Show3VarPlots = CInt(Math.Abs(objects(50).Values2(0)))  'Show3
        sc.P.Show4VarPlots = CInt(Math.Abs(objects(51).Values2(0)))  'Show4

        sc.Search = objects(14).Values2(0)

        ' When the option matches the resource text, 5000 is used, which equals the case limit
        ' below, so every case gets a statement. Otherwise the number is taken as given.
        If objects(112).Values2(0) = StringTable.GetResourceString(246387) Then
            sc.Statement = 5000
        Else
            sc.Statement = Math.Abs(CInt(objects(112).Values2(0)))
        End If

        ' A zero in this second option turns statements off no matter what count was chosen above.
        If Math.Abs(objects(28).Values2(0)) = 0 Then
            sc.Statement = 0
        End If

        sc.P.DecimalPltProbs = objects(21).Values2(0)              'Decimal Plot Probabilites

        '-----------------------------------------------------------------------------------
        '
        subtitle = Trim(objects(13).Values2(0))
        PlotHelpers.SetChartDisplayFlags(2, sc.C, sc.P, objects)

        '_____________________________________________________
        '
        '                     Define the Rulers
        '______________________________________________________
        rulerCount = 2
        ReDim rulers(2)

        ' Sets up two tab layouts. rulers(1) is used for the statement section, and both rulers
        ' are passed to LayoutRulers when plots are drawn.
        ArgumentBridge.SetRulerTabs10(rulers(2), 11, 0.5, 1.7, 2.5, 3.3, 3.7, 4.4, 4.8, 5.5, 5.9, 6.6, 7, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1)
        ArgumentBridge.SetRulerTabs(rulers(1), 4, 0.5, 4.4, 5.5, 6.6, 0, 0, 0, 0, 1, 1, 1, 0, 0, 0)

        ' Labels are stored by parameter row, for example labels(3) is N and labels(6) is K.
        ' labels(0) becomes the chart's test name.
        labels(0) = objects(150).Values2(0)
        labels(1) = objects(151).Values2(0)
        labels(3) = objects(155).Values2(0)

        labels(2) = objects(152).Values2(0)
        labels(5) = objects(154).Values2(0)
        labels(4) = objects(156).Values2(0)

        labels(6) = objects(153).Values2(0)
        labels(7) = objects(158).Values2(0)
        labels(8) = objects(157).Values2(0)

        ' Rows 3, 5 and 6 (N, M, K) always plot with 0 decimals because they are counts. The other
        ' rows take the decimals chosen on the panel.
        plotDecimals(1) = objects(21).Values2(0)
        plotDecimals(3) = 0
        plotDecimals(2) = objects(93).Values2(0)

        plotDecimals(4) = objects(96).Values2(0)
        plotDecimals(5) = 0
        plotDecimals(6) = 0

        plotDecimals(7) = objects(98).Values2(0)
        plotDecimals(8) = objects(97).Values2(0)
        '--------------------------------------------------------------------------------------------------------

        reportDecimals(1) = objects(20).Values2(0)
        reportDecimals(3) = 0
        reportDecimals(2) = objects(92).Values2(0)

        reportDecimals(4) = objects(30).Values2(0)
        reportDecimals(5) = 0
        reportDecimals(6) = 0

        reportDecimals(7) = objects(34).Values2(0)
        reportDecimals(8) = objects(31).Values2(0)

        sc.P.PowerId = 1
        '_______________________________________________________

        ArgumentBridge.ResetDocument(report)
        Globals.Options2.LayoutPrimary = -1
        Globals.Options2.LayoutSecondary = 0
        Globals.Options2.LayoutTertiary = 0
        ArgumentBridge.ResetPageTitle(report.PageTitle)
        report.PageTitle.Title = titles(1)

        ReDim values(1)

        ' Each list is parsed into its array starting at index 1, and its count is returned. The
        ' first message that is not empty jumps to TheEnd, so the later lists are never parsed.
        counts(1) = FormLauncher.ParseSequence(Trim(objects(9).Values2(0)), 0.9999999999999999, 1.0E-200, powerList, 1, sc.SolveFor, sMessage, "", True, 0)          'Power
        If sMessage > "" Then GoTo TheEnd

        counts(2) = FormLauncher.ParseSequence(Trim(objects(8).Values2(0)), 0.9999999999999999, 1.0E-200, alphaList, 2, sc.SolveFor, sMessage, "", True, 0)          'Alpha
        If sMessage > "" Then GoTo TheEnd

        counts(3) = FormLauncher.ParseSequence(Trim(objects(7).Values2(0)), 1.0E+200, 2, nList, 3, sc.SolveFor, sMessage, "", True, 0)                               'N
        If sMessage > "" Then GoTo TheEnd

        counts(5) = FormLauncher.ParseSequence(Trim(objects(4).Values2(0)), 1.0E+200, 2, mList, 5, sc.SolveFor, sMessage, "", True, 0)                               'M
        If sMessage > "" Then GoTo TheEnd

        counts(4) = FormLauncher.ParseSequence(Trim(objects(3).Values2(0)), 1.0E+200, -1.0E+200, deltaList, 4, sc.SolveFor, sMessage, "", True, 0)                   'Delta
        If sMessage > "" Then GoTo TheEnd

        counts(8) = FormLauncher.ParseSequence(Trim(objects(2).Values2(0)), 0.9999999999999999, 1.0E-200, rhoList, 8, sc.SolveFor, sMessage, "", True, 0)            'Rho
        If sMessage > "" Then GoTo TheEnd

        counts(6) = FormLauncher.ParseSequence(Trim(objects(6).Values2(0)), 1.0E+200, 1, kList, 6, sc.SolveFor, sMessage, "", True, 0)                               'K
        If sMessage > "" Then GoTo TheEnd

        ' Phi is limited to just inside ±1. This keeps 1 - Phi*Phi, which ComputePowerTrial
        ' divides by, above zero.
        counts(7) = FormLauncher.ParseSequence(Trim(objects(1).Values2(0)), 0.9999999999999999, -0.9999999999999999, phiList, 7, sc.SolveFor, sMessage, "", True, 0) 'Phi
        If sMessage > "" Then GoTo TheEnd
        '----------------------------------------------
        totalCases = CDbl(counts(1)) * CDbl(counts(3)) * counts(2) * counts(4)
        totalCases *= CDbl(counts(5)) * CDbl(counts(7)) * counts(6) * counts(8)

        ' Runs above 5000 cases are refused with a message before any arrays are allocated. The
        ' 15000-case example above stops here.
        If totalCases > 5000 Then
            sMessage = Globals.InfoMessages(600)
            GoTo TheEnd
        End If

        ' Column caseNo holds one case. Row r holds that case's value (or list index) for
        ' parameter r. Column 0 and row 0 are never filled.
        ReDim caseValues(sc.P.NumParameters, CInt(totalCases))
        ReDim caseIndex(sc.P.NumParameters, CInt(totalCases))

        ' Limits the statement count to the number of cases, so statements is never sized larger
        ' than the statements that can be written. statements(0) stays unused.
        If sc.Statement <> 0 Then
            If sc.Statement > totalCases Then sc.Statement = CInt(totalCases)
            ReDim statements(sc.Statement)
        End If
        '
        caseNo = 0              'No. of cases for which power was calculated
        headerDone = 0
        ' Rho varies fastest, then phi, delta, M, K, N, alpha and power. With two rho values,
        ' cases 1 and 2 differ only in rho.
        For iPower = 1 To counts(1)
            For iAlpha = 1 To counts(2)
                For iSize = 1 To counts(3)
                    For iK = 1 To counts(6)
                        For iM = 1 To counts(5)
                            For iDelta = 1 To counts(4)
                                For iPhi = 1 To counts(7)
                                    For iRho = 1 To counts(8)
                                        caseNo = caseNo + 1

                                        ' Appends a progress note every 20 cases, for example at
                                        ' case 20, 40 and 60.
                                        If (caseNo Mod 20) = 0 Then
                                            With frm
                                                RtfFormatting.AppendText(.RichTextBox_Notes, StringTable.GetResourceString(246579) & caseNo)
                                            End With
                                        End If
                                        '------------------------------------------------------------------

                                        caseIndex(1, caseNo) = iPower
                                        caseIndex(2, caseNo) = iAlpha
                                        caseIndex(3, caseNo) = iSize
                                        caseIndex(5, caseNo) = iM
                                        caseIndex(4, caseNo) = iDelta
                                        caseIndex(8, caseNo) = iRho
                                        caseIndex(6, caseNo) = iK
                                        caseIndex(7, caseNo) = iPhi

                                        caseValues(1, caseNo) = powerList(iPower)
                                        caseValues(2, caseNo) = alphaList(iAlpha)
                                        caseValues(3, caseNo) = nList(iSize)
                                        caseValues(5, caseNo) = mList(iM)
                                        caseValues(4, caseNo) = deltaList(iDelta)
                                        caseValues(8, caseNo) = rhoList(iRho)
                                        caseValues(6, caseNo) = kList(iK)
                                        caseValues(7, caseNo) = phiList(iPhi)

                                        '----------------------------------------------------------------------------
                                        Select Case sc.SolveFor
                                            ' Power mode: one evaluation. The computed power
                                            ' replaces row 1, so plots and the exported value use
                                            ' the result rather than the list entry.
                                            Case 1
                                                InitializeCase(doneFlag, iterations, caseNo, boundLow, boundHigh, caseValues, sc)    'Initializes Variables
                                                ComputePowerTrial(sc, frm)      'Evaluates the Power
                                                trialValue = sc.PowerTrial
                                                caseValues(1, caseNo) = sc.PowerTrial

                                            ' Sample-size mode: N is searched between 3 and 1000.
                                            ' PowerSearchStep compares each trial power to the
                                            ' target and moves the bounds, while this loop picks
                                            ' the next N to try.
                                            Case 3
                                                searchMode = 2     'Initial conditions for the search
                                                InitializeCase(doneFlag, iterations, caseNo, boundLow, boundHigh, caseValues, sc)    'Initializes Variables
                                                nLow = 3            'Temp Low n
                                                nHigh = 1000        'Temp Max n
                                                Do
                                                    iterations = iterations + 1
                                                    gap = nHigh - nLow
                                                    ' Once the bounds are within 1 of each other, nLow
                                                    ' is set to nHigh. The midpoint branch then tries
                                                    ' nHigh itself, and the loop condition ends the
                                                    ' search.
                                                    If gap <= 1 Then
                                                        nLow = nHigh
                                                        gap = 0
                                                    End If

                                                    ' The first guess is always 20. After that, a wide
                                                    ' interval is probed near its low end. If the bounds
                                                    ' were still 3 and 1000, the gap of 997 gives N =
                                                    ' Fix(3 + 99.7) = 102. Gaps of 100 or less use plain
                                                    ' bisection.
                                                    If iterations = 1 Then
                                                        sc.N = 20
                                                    ElseIf gap > 900 Then
                                                        sc.N = Fix(nLow + (gap / 10))
                                                    ElseIf gap > 500 Then
                                                        sc.N = Fix(nLow + (gap / 5))
                                                    ElseIf gap > 100 Then
                                                        sc.N = Fix(nLow + (gap / 3))
                                                    Else
                                                        sc.N = Fix((nLow + nHigh) / 2)
                                                    End If

                                                    trialValue = sc.N        'Proposed value of N
                                                    ComputePowerTrial(sc, frm)
                                                    ' This call may change nHigh, nLow and doneFlag. A
                                                    ' nonzero doneFlag, or nLow meeting nHigh, ends the
                                                    ' loop.
                                                    PowerSearchStep.UpdateBoundsAndLog(sc.Power, sc.PowerTrial, searchMode, nHigh, nLow, trialValue, doneFlag, boundHigh, boundLow, iterations, maxIterations, frm)

                                                Loop Until (nLow = nHigh) Or doneFlag
                                                ' Stores the last N tried as the case's solved
                                                ' value. If the iteration cap was reached, it is
                                                ' replaced with -1.7E+308, the same marker
                                                ' InitializeCase uses for unset values.
                                                caseValues(3, caseNo) = sc.N
                                                If iterations >= maxIterations Then caseValues(3, caseNo) = -1.7E+308

                                        End Select

                                        ' Slots are filled by ResultField key. The array has room
                                        ' for 21 entries, though only keys 1 to 10 are used.
                                        results = New Object(20) {}
                                        results(ResultField.Power) = ValueFormatter.FormatValue(sc.Power, reportDecimals(1))              'Power
                                        results(ResultField.PowerTrial) = ValueFormatter.FormatValue(sc.PowerTrial, reportDecimals(1))    'Computed Power
                                        results(ResultField.SampleSize) = ValueFormatter.FormatValue(sc.N, reportDecimals(3))             'N

                                        ' The number of positions per N, 2·K·M, is the same count
                                        ' as the contrast length KM2. For example, K = 3 and M = 4
                                        ' give 24.
                                        totalPairs = CInt(2 * sc.K * sc.M)

                                        results(ResultField.TotalPairs) = ValueFormatter.FormatValue(totalPairs, reportDecimals(5))
                                        results(ResultField.Replicates) = ValueFormatter.FormatValue(sc.M, reportDecimals(5))            'M
                                        results(ResultField.Delta) = ValueFormatter.FormatValue(sc.Delta, reportDecimals(4))             'Delta
                                        results(ResultField.GroupCount) = ValueFormatter.FormatValue(sc.K, reportDecimals(6))            'K
                                        results(ResultField.Phi) = ValueFormatter.FormatValue(sc.Phi, reportDecimals(7))                 'Phi
                                        results(ResultField.Rho) = ValueFormatter.FormatValue(sc.Rho, reportDecimals(8))                 'Rho
                                        results(ResultField.Alpha) = ValueFormatter.FormatValue(sc.Alpha, reportDecimals(2))             'Alpha

                                        ' The titles, subheadings and column headers are written
                                        ' only for the first case. headerDone then stops them
                                        ' repeating, and later cases add rows only.
                                        If sc.ShowReports = 1 Then
                                            If headerDone = 0 Then    'control the multiple headings

                                                'Loads the title information
                                                report.PageTitle.Line1a = subtitle

                                                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(246747), 0, report)

                                                Select Case sc.SolveFor
                                                    Case 1 ' Power
                                                        ArgumentBridge.WritePanelValue(objects, report, True, "")
                                                    Case 3 'N
                                                        ArgumentBridge.WritePanelValue(objects, report, True, "")
                                                End Select

                                                Select Case sc.AltHypo
                                                    Case 2
                                                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(2754343), report, 3)
                                                    Case 1
                                                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(2754430), report, 3)
                                                    Case 3
                                                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(2754509), report, 3)
                                                End Select

                                                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(2754596), report, 3)
                                                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(2754653), report, 3)

                                                hdrPower = New String() {StringTable.GetResourceString(277655), "", "", "", "", "", "", "", "", "", ""}
                                                hdrTarget = New String() {StringTable.GetResourceString(247266), StringTable.GetResourceString(1219885), "", "", "", "", "", "", "", "", ""}
                                                hdrActual = New String() {StringTable.GetResourceString(247216), "", "", "", "", "", "", "", "", "", ""}
                                                hdrK = New String() {StringTable.GetResourceString(276833), StringTable.GetResourceString(2754690), StringTable.GetResourceString(301338), "", "", "", "", "", "", "", "", ""}
                                                hdrN = New String() {StringTable.GetResourceString(74384), StringTable.GetResourceString(1252998), StringTable.GetResourceString(301338), "", "", "", "", "", "", "", ""}
                                                hdrM = New String() {StringTable.GetResourceString(178762), StringTable.GetResourceString(2754707), StringTable.GetResourceString(2754718), StringTable.GetResourceString(2754733), StringTable.GetResourceString(1384872), "", "", "", "", "", "", "", ""}
                                                hdrPairs = New String() {StringTable.GetResourceString(2754774), StringTable.GetResourceString(1268308), StringTable.GetResourceString(2754718), "", "", "", "", "", "", ""}
                                                hdrDelta = New String() {StringTable.GetResourceString(1189234), StringTable.GetResourceString(126301), StringTable.GetResourceString(100302), StringTable.GetResourceString(2534902), "", "", "", "", "", ""}
                                                hdrRho = New String() {StringTable.GetResourceString(921222), StringTable.GetResourceString(180616), StringTable.GetResourceString(1521770), "", "", "", "", "", ""}
                                                hdrPhi = New String() {StringTable.GetResourceString(1073055), StringTable.GetResourceString(2754781), StringTable.GetResourceString(2754812), "", "", "", "", "", ""}
                                                hdrAlpha = New String() {StringTable.GetResourceString(1045768), StringTable.GetResourceString(247586), "", "", "", "", "", "", ""}

                                                ' Header rows are passed from index 5 down to 0.
                                                ' Every header array has at least nine entries, so
                                                ' each index exists. Power mode has nine columns,
                                                ' and N mode adds the target and actual power
                                                ' columns in front.
                                                For iRow = 5 To 0 Step -1
                                                    Select Case sc.SolveFor
                                                        Case 1
                                                            ArgumentBridge.LateCall(hdrPower(iRow), hdrN(iRow), hdrK(iRow), hdrM(iRow), hdrPairs(iRow), hdrDelta(iRow), hdrRho(iRow), hdrPhi(iRow), hdrAlpha(iRow), report)
                                                        Case 3
                                                            ArgumentBridge.LateCall(hdrTarget(iRow), hdrActual(iRow), hdrN(iRow), hdrK(iRow), hdrM(iRow), hdrPairs(iRow), hdrDelta(iRow), hdrRho(iRow), hdrPhi(iRow), hdrAlpha(iRow), report)
                                                    End Select
                                                Next iRow

                                                ' Power mode highlights columns 1 and 2. N mode
                                                ' highlights the column identified by its heading
                                                ' text.
                                                Select Case sc.SolveFor
                                                    Case 1
                                                        ArgumentBridge.AddHighlightedColumns(New Integer() {1, 2}, report)
                                                    Case Else
                                                        ArgumentBridge.HighlightColumn(StringTable.GetResourceString(1252772), report)
                                                End Select

                                                headerDone = 1
                                            End If

                                            'Load all the records
                                            Select Case sc.SolveFor
                                                Case 1
                                                    ArgumentBridge.AddRow(results(ResultField.PowerTrial), results(ResultField.SampleSize), results(ResultField.GroupCount), results(ResultField.Replicates), results(ResultField.TotalPairs), results(ResultField.Delta), results(ResultField.Rho), results(ResultField.Phi), results(ResultField.Alpha), report, "", 0)
                                                Case 3
                                                    ArgumentBridge.AddRow(results(ResultField.Power), results(ResultField.PowerTrial), results(ResultField.SampleSize), results(ResultField.GroupCount), results(ResultField.Replicates), results(ResultField.TotalPairs), results(ResultField.Delta), results(ResultField.Rho), results(ResultField.Phi), results(ResultField.Alpha), report, "", 0)
                                            End Select
                                        End If

                                        ' Only the first sc.Statement cases get a narrative
                                        ' statement. This is zero when statements are turned off,
                                        ' so the block is skipped.
                                        If caseNo <= sc.Statement Then
                                            procLabel = Globals.ReportPrefix & StringTable.GetResourceString(247597) & Globals.LicenseStatus.ReportSuffix

                                            statements(caseNo) = StringTable.GetResourceString(2754835)
                                            statements(caseNo) &= StringTable.GetResourceString(2755185)
                                            statements(caseNo) &= StringTable.GetResourceString(2755367)
                                            statements(caseNo) &= StringTable.GetResourceString(2755551)
                                            statements(caseNo) &= StringTable.GetResourceString(2755761)
                                            statements(caseNo) &= StringTable.GetResourceString(2755949)
                                            statements(caseNo) &= StringTable.GetResourceString(2756127)

                                            ' The ending of the base text depends on the mode. An
                                            ' extra part is appended only when Globals.ShowDetails
                                            ' is 0.
                                            Select Case sc.SolveFor
                                                Case 1
                                                    statements(caseNo) &= StringTable.GetResourceString(2756257)
                                                    If Globals.ShowDetails = 0 Then
                                                        statements(caseNo) &= StringTable.GetResourceString(1314409)
                                                    End If
                                                Case Else
                                                    statements(caseNo) &= StringTable.GetResourceString(2756475)
                                                    If Globals.ShowDetails = 0 Then
                                                        statements(caseNo) &= StringTable.GetResourceString(250365)
                                                    End If
                                            End Select

                                            ' Each AppendText call combines the running statement
                                            ' with a resource text, a value and resource 249219.
                                            ' The same pattern repeats for every value below.
                                            statements(caseNo) = NumberFormatter.AppendText(statements(caseNo), StringTable.GetResourceString(250564), procLabel, StringTable.GetResourceString(249219))

                                            Select Case sc.AltHypo
                                                Case 2
                                                    statements(caseNo) = NumberFormatter.AppendText(statements(caseNo), StringTable.GetResourceString(2122807), StringTable.GetResourceString(2756703), StringTable.GetResourceString(249219))
                                                Case 1
                                                    statements(caseNo) = NumberFormatter.AppendText(statements(caseNo), StringTable.GetResourceString(2122807), StringTable.GetResourceString(2756792), StringTable.GetResourceString(249219))
                                                Case Else
                                                    statements(caseNo) = NumberFormatter.AppendText(statements(caseNo), StringTable.GetResourceString(2122807), StringTable.GetResourceString(2756887), StringTable.GetResourceString(249219))
                                            End Select

                                            statements(caseNo) = NumberFormatter.AppendText(statements(caseNo), StringTable.GetResourceString(1534550), results(ResultField.SampleSize), StringTable.GetResourceString(249219))

                                            '  Power Calculations
                                            If sc.SolveFor = 1 Then
                                                statements(caseNo) = NumberFormatter.AppendText(statements(caseNo), StringTable.GetResourceString(250618), results(ResultField.PowerTrial), StringTable.GetResourceString(249219))
                                            Else
                                                ' N mode states the target power as a percent. It
                                                ' uses two fewer decimals than the report, never
                                                ' below 0. For example, 0.9 with 5 report decimals
                                                ' becomes 90.000.
                                                If powerList(iPower) <> -1.7E+308 Then
                                                    percentText = ValueFormatter.FormatValue(powerList(iPower) * 100, MathHelper.Max2(reportDecimals(1) - 2, 0)) & StringTable.GetResourceString(53004)
                                                Else
                                                    percentText = ""
                                                End If
                                                statements(caseNo) = NumberFormatter.AppendText(statements(caseNo), StringTable.GetResourceString(250618), percentText, StringTable.GetResourceString(249219))
                                            End If

                                            statements(caseNo) = NumberFormatter.AppendText(statements(caseNo), StringTable.GetResourceString(250625), results(ResultField.Alpha), StringTable.GetResourceString(249219))
                                            statements(caseNo) = NumberFormatter.AppendText(statements(caseNo), StringTable.GetResourceString(1329982), results(ResultField.Delta), StringTable.GetResourceString(249219))
                                            statements(caseNo) = NumberFormatter.AppendText(statements(caseNo), StringTable.GetResourceString(260152), results(ResultField.Replicates), StringTable.GetResourceString(249219))
                                            statements(caseNo) = NumberFormatter.AppendText(statements(caseNo), StringTable.GetResourceString(2665763), results(ResultField.GroupCount), StringTable.GetResourceString(249219))
                                            statements(caseNo) = NumberFormatter.AppendText(statements(caseNo), StringTable.GetResourceString(2756986), results(ResultField.TotalPairs), StringTable.GetResourceString(249219))
                                            statements(caseNo) = NumberFormatter.AppendText(statements(caseNo), StringTable.GetResourceString(2756997), results(ResultField.Phi), StringTable.GetResourceString(249219))
                                            statements(caseNo) = NumberFormatter.AppendText(statements(caseNo), StringTable.GetResourceString(2403219), results(ResultField.Rho), StringTable.GetResourceString(249219))

                                            ' The two-sided case (AltHypo 3) uses a different
                                            ' test-statistic text from the one-sided cases.
                                            If sc.AltHypo = 3 Then
                                                testStat = StringTable.GetResourceString(250650)
                                            Else
                                                testStat = StringTable.GetResourceString(250657)
                                            End If

                                            statements(caseNo) = NumberFormatter.BuildIndexedLabel(0, statements(caseNo), StringTable.GetResourceString(1917050), testStat)
                                        End If
                                    Next iRho
                                Next iPhi
                            Next iDelta
                        Next iM
                    Next iK
                Next iSize
            Next iAlpha
        Next iPower

        ' When this flag is set, the first case's row-1 value is exported and all reports and
        ' plots are skipped. That value is computed power in power mode and the target in N mode.
        If Globals.Flags.IsEnabled Then
            Globals.Flags.ExportPlot(procNum, caseValues(1, 1))
            GoTo PROC_EXIT
        End If

        '_______________________________________________________________________________________
        '
        '          Load Reports
        '_______________________________________________________________________________________

        If sc.ShowReports = 1 Then
            '-------------------------------------------------------------------------------------
            '          Definitions
            '________________________________________________________________________________________

            If sc.ShowDefs <> 0 Then
                ' defs(2) and defs(3) are filled only when solving for N. In power mode they stay
                ' unset, while defCount remains 11.
                defCount = 11
                ReDim defs(defCount)
                defs(0) = StringTable.GetResourceString(154765)

                Select Case sc.SolveFor
                    Case 1
                        defs(1) = StringTable.GetResourceString(2757008)
                    Case 3
                        defs(1) = StringTable.GetResourceString(2757008)
                        defs(2) = StringTable.GetResourceString(2757422)
                        defs(3) = StringTable.GetResourceString(2757562)
                End Select

                defs(4) = StringTable.GetResourceString(2757694)
                defs(5) = StringTable.GetResourceString(2757781)
                defs(6) = StringTable.GetResourceString(2758005)
                defs(7) = StringTable.GetResourceString(2758193)
                defs(8) = StringTable.GetResourceString(2758280)
                defs(9) = StringTable.GetResourceString(2758756)
                defs(10) = StringTable.GetResourceString(2759016)
                defs(11) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group1Value10)

                ArgumentBridge.AddDefinitionLines(defCount, defs, report)
            End If

            ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double], 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
        End If

        ' The statement section is written with rulers(1) even when ShowReports is off. headerDone
        ' and sc.Statement tell the writer what was produced.
        DropoutTables.WriteRulerSection(1, StringTable.GetResourceString(252569), 1, 7, statements, sc.Statement, headerDone, rulers(1), subtitle, report)

        '__________________________________________________________________________________________________________
        '
        '          Reference Content
        '__________________________________________________________________________________________________________
        If sc.ShowRef <> 0 Then
            ' Reference content always has three entries, indices 0 to 2.
            defCount = 2
            ReDim defs(defCount)
            defs(0) = StringTable.GetResourceString(87650)
            defs(1) = StringTable.GetResourceString(2759186)
            defs(2) = StringTable.GetResourceString(2759548)

            DropoutTables.WriteGroupHeader(defCount, defs, report, False)
        End If

        '-------------------------------------------------------------------------------------------------------
        '
        '                                Plot the data
        '-------------------------------------------------------------------------------------------------------
        If sc.P.ShowPlots = 1 Or sc.P.Show3VarPlots = 1 Or sc.P.Show4VarPlots = 1 Then
            '  Setup the data for plotting
            chartTitles.TestName = labels(0)

            ' LoadCaseData receives all the case arrays, labels and decimals. The three plot
            ' passes below then change only the plot type, axes and display settings on sc.P.
            sc.P.ProcIDNum = CType(procNum, Pass2023.Enums.ProcId)
            sc.P.PowerDisplay = Alignments.PowerDisplayModes.Standard
            sc.P.LoadCaseData(totalCases, counts, plotDecimals, caseIndex, caseValues, labels, chartTitles, powerList, True)

            sc.P.PlotSubType = ChartBuilder.PlotSubTypeKind.ScatterSubType

            ' The Y axis is the solved row, power (1) or N (3). The X axis and legend parameters
            ' come from the panel as parameter-row numbers.
            sc.P.iYAxisParm = sc.SolveFor
            sc.P.iXAxisParm = objects(23).Values2(0)
            sc.P.iLegendParm = objects(24).Values2(0)
            sc.P.Interactive = objects(25).Values2(0)  'Hovertext, interactive
            sc.P.ShowWhen = CType(objects(70).Values2(0), ChartBuilder.ShowWhenMode)

            ChartBuilder.ApplyPlotOption(objects(17).Values2(0), sc.P, frm)

            ' The line and bar passes share the X, Z and legend choices. Each has its own
            ' interactive and show-when settings and its own option object.
            sc.P.PlotSubType = ChartBuilder.PlotSubTypeKind.LineSubType

            sc.P.iYAxisParm = sc.SolveFor
            sc.P.iXAxisParm = objects(62).Values2(0)
            sc.P.iZAxisParm = objects(63).Values2(0)
            sc.P.iLegendParm = objects(64).Values2(0)

            sc.P.Interactive = objects(53).Values2(0)
            sc.P.ShowWhen = CType(objects(71).Values2(0), ChartBuilder.ShowWhenMode)

            ChartBuilder.ApplyPlotOption(objects(52).Values2(0), sc.P, frm)

            '----------------------------------------------------------------------------------------------
            sc.P.PlotSubType = ChartBuilder.PlotSubTypeKind.BarSubType
            sc.P.iYAxisParm = sc.SolveFor
            sc.P.iXAxisParm = objects(62).Values2(0)
            sc.P.iZAxisParm = objects(63).Values2(0)
            sc.P.iLegendParm = objects(64).Values2(0)

            sc.P.Interactive = objects(55).Values2(0) 'Hovertext, interactive
            sc.P.ShowWhen = CType(objects(72).Values2(0), ChartBuilder.ShowWhenMode)

            ChartBuilder.ApplyPlotOption(objects(54).Values2(0), sc.P, frm)

            '----------------------------------------------------------------------------------------------

            With frm
                RtfFormatting.AppendText(.RichTextBox_Notes, titles(6))
            End With

            ' Sets the picture-size and first-section flags. An empty line is added first only
            ' when a report table came before the plots.
            report.PictureSizeFlag = 1

            report.FirstSectionTitle = 1

            If sc.ShowReports = 1 Then ArgumentBridge.WriteEmptyLine(report)

            ArgumentBridge.LayoutRulers(sc.P, rulers, report, StringTable.GetResourceString(87639))

        End If

        ' Builds the section list from titles, including titles(4), the same resource text given
        ' to LayoutRulers.
        ArgumentBridge.ReadSectionLists(0, sectionCount, sections, titles)  'Fills the Comment array

        ' Hands the finished report to the form for display. The numeric option is passed through
        ' unchanged.
        frm.ShowPanelNotes(CInt(objects(94).Values2(0)), report)

' Normal exit and error exit both come here to re-enable editing and restore the cursor.
PROC_EXIT:

        ArgumentBridge.EnableEditing(True)
        Cursor.Current = Cursors.Default
        Exit Sub

' Runtime errors after the On Error line show a load error and then continue at PROC_EXIT.
PROC_ERR:
        Cursor.Current = Cursors.Default
        SeriesSpecParser.ShowLoadError()
        Resume PROC_EXIT

' Reached only from validation failures (a parse message or too many cases). It shows sMessage and
' ends the procedure.
TheEnd:
        Cursor.Current = Cursors.Default
        MsgBox(sMessage)
    End Sub

    ''' <summary>
    ''' Computes power for the current sc values. It builds a contrast variance (ParmA) and a
    ''' centred covariance product whose trace and sum of squares give a scale (ParmB) and degrees
    ''' of freedom (ParmH). These feed a noncentral t distribution. Each matrix is 2KMN square, so
    ''' the cost grows about with its cube.
    ''' </summary>
    Private Sub ComputePowerTrial(ByRef sc As WinRatioTypes.SingleCaseType, ByRef frm As Pass2023.PanelFrm)

        ' Tau2 and Sig2 split a unit total variance: Rho = 0.4 gives Tau2 = 0.4 and Sig2 = 0.6.
        sc.PowerTrial = 0
        sc.Tau2 = sc.Rho
        sc.Sig2 = 1 - sc.Rho
        sc.KM2 = CInt(sc.K * sc.M * 2)
        sc.KMN2 = CInt(sc.K * sc.M * sc.N * 2)

        Dim centering(,) As Double
        Dim centerBlock(,) As Double
        Dim halfAlpha As Double
        Dim product(,) As Double
        Dim cellValue As Double
        Dim weight As Double
        Dim denom As Double
        Dim denomSq As Double
        Dim nextPct As Double
        Dim idx As Integer
        Dim offDiag As Double
        Dim halfCells As Integer
        Dim arVariance As Double
        Dim phiPowers() As Double
        Dim rowBlock As Integer
        Dim covBlocks(,) As Double
        Dim counter As Integer
        Dim crit As Double
        Dim traceVal As Double
        Dim sumSq As Double
        Dim covar(,) As Double
        ' Sized here rather than at the top because VB evaluates the bound when this Dim runs, and
        ' it needs KM2 from just above.
        Dim contrast(sc.KM2) As Double
        Dim quadForm As Double
        Dim block(,) As Double
        Dim colBlock As Integer
        Dim pct As Double
        Dim upperTail As Double
        Dim lowerTail As Double
        Dim g As Integer
        Dim sign As Integer
        Dim j As Integer
        Dim r As Integer
        Dim c As Integer
        Dim k As Integer
        Dim lag As Integer
        Dim row As Integer
        Dim col As Integer
        Dim blockStart As Integer
        Dim rowStart As Integer
        Dim colStart As Integer

        '  Contrast vector: +1/(KM) for the first set, -1/(KM) for the second
        idx = 0
        ' Each group contributes M positive and then M negative entries. With K = 2 and M = 3 the
        ' weight is 1/6: entries 1–3 are +1/6, 4–6 are −1/6, 7–9 are +1/6 and 10–12 are −1/6.
        weight = 1 / (sc.K * sc.M)

        For g = 1 To CInt(sc.K)
            For sign = 1 To 2
                For j = 1 To CInt(sc.M)
                    idx = idx + 1
                    Select Case sign
                        Case 1
                            contrast(idx) = weight
                        Case 2
                            contrast(idx) = -weight
                    End Select
                Next j
            Next sign
        Next g

        '  Population Errors   phi^(|i1-i2|)
        ReDim covar(sc.KM2, sc.KM2)
        ' Both arrays run 1 to KM2. Index 0 is unused.
        ReDim phiPowers(sc.KM2)

        ' phiPowers(r) holds Phi^(r−1), so phiPowers(1) = 1 and phiPowers(3) = Phi².
        For r = 1 To sc.KM2
            If r = 1 Then
                phiPowers(r) = 1
            Else
                phiPowers(r) = phiPowers(r - 1) * sc.Phi
            End If
        Next r

        ' Stationary autoregressive variance. With Sig2 = 0.6 and Phi = 0.5 it is 0.6 / 0.75 =
        ' 0.8.
        arVariance = sc.Sig2 / (1 - sc.Phi * sc.Phi)

        ' lag starts at 1 on the diagonal, so covar(r, c) = Phi^(c−r) × arVariance. With the
        ' numbers above, covar(1, 3) = 0.25 × 0.8 = 0.2. The lower half is mirrored.
        For r = 1 To sc.KM2
            lag = 0
            For c = r To sc.KM2
                lag += 1

                If arVariance <> 0 Then
                    covar(r, c) = phiPowers(lag) * arVariance
                Else
                    covar(r, c) = 0 'zero variance
                End If

                covar(c, r) = covar(r, c)
            Next c
        Next r

        ' For K = 1, M = 1, Rho = 0.5, Phi = 0 the contrast (1, −1) gives quadForm = 2 × 0.5 = 1.
        ' With N = 2, ParmA = 1 / (2 × 0.5) = 1.
        MatrixPrinter.QuadraticFormSparse(sc.KM2, contrast, covar, quadForm)
        sc.ParmA = quadForm / (sc.N * sc.Sig2)

        '_______________________________________________________________________________________________
        '
        '        Load Centering Matrix NKM x NKM
        '________________________________________________________________________________________________

        ReDim centering(sc.KMN2, sc.KMN2)
        ' centerBlock is I − J/N. For N = 4 the diagonal is 0.75 and the other entries are −0.25.
        ' Each row sums to zero, which removes the block mean.
        ReDim centerBlock(CInt(sc.N), CInt(sc.N))

        offDiag = -1 / sc.N

        For r = 1 To CInt(sc.N)
            For c = 1 To CInt(sc.N)
                centerBlock(r, c) = offDiag

                If r = c Then centerBlock(r, c) += 1
            Next c
        Next r

        For r = 1 To sc.KMN2
            For c = 1 To sc.KMN2
                centering(r, c) = 0
            Next c
        Next r

        ' Places the centring block along the diagonal once every N rows, giving 2KM blocks.
        ' Entries between different blocks remain zero.
        For blockStart = 1 To sc.KMN2 Step CInt(sc.N)
            For r = 1 To CInt(sc.N)
                row = r + blockStart - 1
                For c = 1 To CInt(sc.N)
                    col = c + blockStart - 1
                    centering(row, col) = centerBlock(r, c)
                Next c
            Next r
        Next blockStart

        '_______________________________________________________________________________________________
        '
        '        Load Covariance Matrix NKM x NKM
        '________________________________________________________________________________________________

        ReDim covBlocks(sc.KMN2, sc.KMN2)

        ' Every entry starts at zero before the blocks are copied in, though each N×N block is
        ' then written in full.
        For r = 1 To sc.KMN2
            For c = 1 To sc.KMN2
                covBlocks(r, c) = 0
            Next c
        Next r

        rowBlock = 0     'Initializing block size and location
        ' rowBlock and colBlock count the blocks from 1, so their difference is the lag between
        ' two positions.
        For rowStart = 1 To sc.KMN2 Step CInt(sc.N)
            rowBlock = rowBlock + 1
            colBlock = 0
            For colStart = 1 To sc.KMN2 Step CInt(sc.N)
                colBlock = colBlock + 1
                ReDim block(CInt(sc.N), CInt(sc.N))

                For r = 1 To CInt(sc.N)
                    For c = 1 To CInt(sc.N)
                        block(r, c) = 0

                        ' Only the diagonal of each block is filled. The value is Tau2 +
                        ' arVariance × Phi^|lag|, with VB's ^ binding before / and *. With Rho =
                        ' 0.5 and Phi = 0, diagonal blocks get 1.0 and the others get 0.5.
                        If r = c Then block(r, c) = sc.Tau2 + sc.Sig2 / (1 - (sc.Phi ^ 2)) * sc.Phi ^ Math.Abs(rowBlock - colBlock)
                    Next c
                Next r

                For r = 1 To CInt(sc.N)
                    row = r + rowStart - 1
                    For c = 1 To CInt(sc.N)
                        col = c + colStart - 1
                        covBlocks(row, col) = block(r, c)
                    Next c
                Next r
            Next colStart
        Next rowStart

        '_______________________________________________________________________________________________
        '
        '        Load Omega Matrix NKM x NKM
        '_______________________________________________________________________________________________
        ReDim product(sc.KMN2, sc.KMN2)

        ' halfCells is about half the number of entries. Progress notes appear only for large
        ' matrices. K = 2, M = 3, N = 10 gives 120 × 120 / 2 = 7200, which is over 4000.
        halfCells = CInt(sc.KMN2 * sc.KMN2 / 2)  ' used to update progress
        counter = 0 'Iteration Counter
        nextPct = 5  'Five Percent Increments

        ' Only entries with c ≥ r are multiplied out, and each is copied to (c, r). This halves
        ' the work. The sum adds onto zeros from the ReDim.
        For r = 1 To sc.KMN2
            For c = r To sc.KMN2   'Symmetric Form
                counter = counter + 1

                For k = 1 To sc.KMN2
                    product(r, c) = product(r, c) + centering(r, k) * covBlocks(k, c)
                Next k
                product(c, r) = product(r, c)

                ' counter reaches n(n+1)/2, which is a little more than halfCells, so the last
                ' percentages can pass 100. A note is written each time a new 5% mark is passed.
                pct = 100 * counter / halfCells

                If halfCells > 4000 AndAlso pct > nextPct Then
                    With frm
                        RtfFormatting.AppendText(.RichTextBox_Notes, StringTable.GetResourceString(2759896) & nextPct.ToString() & StringTable.GetResourceString(2759925) & halfCells.ToString() & StringTable.GetResourceString(2759936))
                    End With
                    nextPct += 5
                End If

            Next c
        Next r

        '----------------------------------------------------------------------------------------

        traceVal = CDbl(MatrixPrinter.ComputeTrace(sc.KMN2, product))  'Tr(L omega)
        ' Along with the trace, the sum of squared entries is needed for the degrees of freedom.
        ' In the K = 1, M = 1, N = 2 example the trace is 2 and the sum of squares is 2.5.
        sumSq = 0

        For r = 1 To sc.KMN2
            For c = 1 To sc.KMN2
                cellValue = product(r, c)
                sumSq += cellValue * cellValue
            Next c
        Next r

        ' With the same example, denom = 2 × 1 × 1 × 1 = 2. So ParmB = 2/2 = 1, ParmCc = 2.5 × 2/4
        ' = 1.25, and ParmH = 2 × 1/1.25 = 1.6.
        denom = 2 * sc.K * sc.M * (sc.N - 1)
        sc.ParmB = traceVal / denom

        denomSq = denom * denom
        sc.ParmCc = sumSq * 2 / denomSq

        'Lambda = Delta * sqrt(b/a)
        sc.ParmH = 2 * sc.ParmB * sc.ParmB / sc.ParmCc
        ' With ParmA = 1 and ParmB = 1 from the example, Lambda equals Delta. Delta = 0.5 with
        ' ParmB/ParmA = 4 would give 1.
        sc.Lambda = sc.Delta * Math.Sqrt(sc.ParmB / sc.ParmA)

        ' The critical value comes from a central t with ParmH degrees of freedom. Power is the
        ' noncentral t tail beyond it, taking both tails at alpha/2 for AltHypo 3.
        Select Case sc.AltHypo

            Case 1
                crit = DistributionFunctions.InverseStudentTCdf(1 - sc.Alpha, sc.ParmH)
                sc.PowerTrial = 1 - DistributionFunctions.NoncentralTCdf2(crit, sc.ParmH, sc.Lambda)

            Case 2
                crit = DistributionFunctions.InverseStudentTCdf(1 - sc.Alpha, sc.ParmH)
                sc.PowerTrial = DistributionFunctions.NoncentralTCdf2(-crit, sc.ParmH, sc.Lambda)

            Case 3
                halfAlpha = sc.Alpha / 2
                crit = DistributionFunctions.InverseStudentTCdf(1 - halfAlpha, sc.ParmH)
                upperTail = 1 - DistributionFunctions.NoncentralTCdf2(crit, sc.ParmH, sc.Lambda)
                lowerTail = DistributionFunctions.NoncentralTCdf2(-crit, sc.ParmH, sc.Lambda)
                sc.PowerTrial = upperTail + lowerTail

        End Select

    End Sub

    ''' <summary>
    ''' Loads one case's column of caseValues into sc and resets the search state. It must run
    ''' before ComputePowerTrial, which reads every parameter from sc.
    ''' </summary>
    Private Sub InitializeCase(ByRef doneFlag As Integer, ByRef iterations As Integer, ByRef caseNo As Integer, ByRef boundLow As Double, ByRef boundHigh As Double, ByRef caseValues As Double(,), ByRef sc As WinRatioTypes.SingleCaseType)

        doneFlag = 0
        iterations = 0
        ' -1.7E+308 marks the trial power and both bounds as not yet set. The same marker is
        ' checked against powerList when statements are built.
        sc.PowerTrial = -1.7E+308
        sc.Power = caseValues(1, caseNo)
        sc.Alpha = caseValues(2, caseNo)
        sc.M = caseValues(5, caseNo)
        sc.Delta = caseValues(4, caseNo)
        sc.N = caseValues(3, caseNo)
        sc.Rho = caseValues(8, caseNo)
        sc.Phi = caseValues(7, caseNo)
        sc.K = caseValues(6, caseNo)
        boundLow = -1.7E+308
        boundHigh = -1.7E+308

    End Sub

    ''' <summary>
    ''' Names the parameter rows used by counts, caseValues, caseIndex, labels and the decimal
    ''' arrays. Delta is 4, M is 5, K is 6, Phi is 7 and Rho is 8.
    ''' </summary>
    Private Enum ParamKey
        Unassigned = 0
        PowerTrial = 1
        Alpha = 2
        SampleSize = 3
        Delta = 4
        Replicates = 5
        GroupCount = 6
        Phi = 7
        Rho = 8
        Power = 9
    End Enum

    ''' <summary>
    ''' Keys into the results array. The order differs from the parameter rows: target power is 9
    ''' and total pairs is 10.
    ''' </summary>
    Private Enum ResultField
        PowerTrial = 1
        Alpha = 2
        GroupCount = 3
        SampleSize = 4
        Replicates = 5
        Delta = 6
        Rho = 7
        Phi = 8
        Power = 9
        TotalPairs = 10
    End Enum
End Module
