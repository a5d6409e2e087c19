Imports Microsoft.VisualBasic.CompilerServices

Partial Module BoundaryReport
    ''' <summary>
    ''' Solves for power or a group size for every combination of the six entered parameter lists.
    ''' It then writes the summary table, definitions, detail text and optional charts into doc.
    ''' </summary>
    Public Sub GenerateReport(ByRef procedureId As Integer, ByRef panels() As PanelObjects.PanelObjType, ByRef panelForm As Pass2023.PanelFrm)
        ' designChoice is read from panel 323 when solving for a group size and from panel 313
        ' when solving for power. After the grid it is read again to choose the highlighted size
        ' columns and, for allocation type 1, the length of the definition list.
        Dim designChoice As Integer
        ' actualAlpha is never assigned directly in this method; it only receives a value through
        ' the design calls it is passed to, and the value left after a row's last run becomes that
        ' row's achieved alpha.
        Dim effectValue, driftValue, actualAlpha As Double
        Dim paramValues3() As Double
        Dim varianceValue, infoValue, betaValue As Double
        Dim paramValues4() As Double
        Dim lookFlags() As Integer
        Dim boundaryKind As Integer
        Dim chartTitles As PanelObjects.PassChartTitlesType
        Dim alphaSpent, alphaTotal As Double
        Dim designName, spendingName, lowerName, upperName, futilityName, efficacyName, timingName, methodName, testName, altName, nullName As String
        Dim betaSpent, betaTotal As Double
        ' converged goes into every design call as well as steering the search loops. It is 0
        ' while a size is being bracketed and 1 from the final bisection run onward.
        Dim boundaryMode, converged As Integer
        Dim errorMessage As String
        Dim lookTimes() As Integer
        Dim gsDesign As DesignModel.GroupSequentialType
        Dim gsMean As DesignModel.GSMeanType
        Dim gsSubjects() As DesignModel.GSSubjectType
        Dim stepSize As Integer
        Dim doc As PanelObjects.HeType
        Dim tolerance As Double
        Dim idx2, idx3, idx4, idx5, idx6 As Object
        Dim lookMode, spendType1, spendType2, lookIndex, lookCount As Integer
        Dim looks() As DesignModel.LookType
        Dim ratioKind As Integer
        Dim paramValues1(), paramValues2() As Double
        Dim lowBound, highBound, actualBeta, n1 As Double
        Dim paramValues5() As Double
        Dim n2 As Double
        Dim paramValues6() As Double
        Dim rulerIndex, simCount As Integer
        Dim rowValues As Object
        Dim startValue, endValue As Double
        Dim maxIter As Integer
        ' achievedPower is likewise set only through the design calls. Every search test reads the
        ' value from the most recent run, so the loops depend on each call refreshing it.
        Dim targetPower, achievedPower As Double
        Dim gsRulers() As PanelObjects.RulerType
        Dim lowBoundZ, highBoundZ As Double
        Dim sectionCount As Integer
        Dim seedFlag As Boolean
        Dim timingType, infoType, bindingType, efficacyType, futilityType As Integer
        Dim detailText() As String
        Dim boundaryValues() As Double
        Dim settings As PanelObjects.SettingsSetQ
        Dim timeValue As Double
        Dim boundaryMethod As Integer
        Dim designAlpha, alphaInput, alphaOutput As Double
        ' results is indexed (column, row), the reverse of tableData, which is (row, cell). Column
        ' 4 starts as the list 4 entry and is replaced by the achieved beta once the row is
        ' solved.
        Dim results(,) As Double
        Dim numBoundaries As Integer
        Dim limitRange As Double
        Dim col, idx1 As Integer
        Dim decimals() As Integer
        ' indices keeps, for each row and parameter, the 1-based position within that parameter's
        ' list. It goes to the chart loader alongside the values in results.
        Dim indices(,) As Integer
        Dim targetColumn As Integer
        ' showExtraColumns stays No2 unless a branch below picks column set 1 or 2.
        Dim showExtraColumns As Pass2023.Enums._YesNo
        Dim iterCount, row As Integer
        Dim mean1, sd1, lowerN As Double
        Dim maxN As Integer
        Dim groupN1, groupN2, totalN As Double
        Dim lineCount As Integer
        Dim paramCounts() As Integer
        Dim totalRows As Double
        ' tableData buffers one row of formatted cells per grid row, so the whole table can be
        ' written after the loops, once the header has been built.
        Dim tableData(,) As Object
        Dim lastBeta As Double
        Dim paramIndex() As Integer
        Dim columnTitles() As String
        Dim xLower(), zUpper() As Double
        Dim lowerLimit, altValue1, altValue2, randomSeed As Double
        Dim cellText As String
        Dim tableTitles(), definitionText() As String
        Dim subtitle As String
        Dim sectionTitles() As String
        Dim rulers() As PanelObjects.RulerType

        'Array Dimensioning 
        Dim childSections(1) As PanelObjects.SectionListType
        ' headerDone is also handed to the detail-section writer after the table loop. When the
        ' numeric table is off it is still 0 there.
        Dim testMode, hypothesisType, headerDone As Integer
        Dim upperLimit, upperN As Double
        ' searchState is 0 while doubling, 1 once a size reaches the target, and 2 when the
        ' doubling phase stops at maxN without reaching it.
        Dim searchState As Integer
        Dim chartNotes(1) As String
        Dim ratioValue As Double
        Dim colIndex, reportRow As Integer

        ' The default here holds for column set 0, where the table rows use the narrower writer
        ' without cells 12 and 13.
        showExtraColumns = Pass2023.Enums._YesNo.No2
        ' Six parameters; the arrays below are sized 0 to 6 and only indexes 1 to 6 are used.
        settings.PlotSettings.NumParameters = 6
        ' Both arrays run from 0 to 6. paramCounts(k) receives the number of entries parsed for
        ' list k, and decimals(k) holds the chart precision for parameter k.
        ReDim paramCounts(settings.PlotSettings.NumParameters)
        ReDim decimals(settings.PlotSettings.NumParameters)
        Globals.ProgressCount = 0
        ' Every exit path (z_Exit, z_Err and label 1) resets the cursor to the default.
        Cursor.Current = Cursors.WaitCursor
        Globals.ProgressCount = 0
        With panelForm
            ' Resource 53 of the info messages is the first line added to the notes box. Each grid
            ' row adds its own line later, and the chart section adds another.
            RtfFormatting.AppendText(.RichTextBox_Notes, Globals.InfoMessages(53))
        End With
        ' From here on, unexpected errors go to z_Err. Errors detected with a message go to label
        ' 1 instead.
        On Error GoTo z_Err
        ' Only entries 1, 4 and 6 are set. The whole array still goes to every design call, to the
        ' section writers and to the section-list reader at the end.
        ReDim sectionTitles(6)
        'Outputs
        sectionTitles(1) = StringTable.GetResourceString(1934110)
        sectionTitles(4) = StringTable.GetResourceString(87639)
        sectionTitles(6) = StringTable.GetResourceString(245105)
        'Initialize new var arrays.
        ReDim zUpper(settings.PlotSettings.NumParameters)
        ReDim xLower(settings.PlotSettings.NumParameters)
        ReDim columnTitles(settings.PlotSettings.NumParameters + 1)
        ReDim paramIndex(settings.PlotSettings.NumParameters)
        ' The seed is checked before anything else is parsed, and any message from the check ends
        ' the run at label 1.
        randomSeed = MathHelper.GetSeedValue(panels(40).Values2(0))
        ' randomSeed and seedFlag are not changed after this check. Both go unchanged into every
        ' design run and into the seed subheading of the report.
        Call RandomSource.ValidateSeed(randomSeed, seedFlag, errorMessage)
        If errorMessage <> "" Then GoTo 1
        ' Calls, late-bound, the System.Math method named in resource 245132 on the panel value,
        ' and stores the result as an Integer. The same call converts the other Yes/No style flags
        ' below.
        settings.ShowNotesSection = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {panels(196).Values2(0)}, Nothing, Nothing, Nothing))
        ' Each of the first four lists is trimmed and upper-cased before parsing. Lists 1 to 4
        ' come from panels 2, 3, 8 and 9 in that order.
        settings.NMNum = UCase(Trim(CStr(panels(2).Values2(0))))
        settings.NTNum = UCase(Trim(CStr(panels(3).Values2(0))))
        settings.FNum = UCase(Trim(CStr(panels(8).Values2(0))))
        settings.TNum = UCase(Trim(CStr(panels(9).Values2(0))))
        ' The panel value is a 1-based position in a digit string resource, and the digit at that
        ' position becomes the axis parameter. Val yields 0 for a non-digit, and a panel value of
        ' 0 or less leaves the index unchanged.
        If panels(23).Values2(0) > 0 Then settings.XAxisIndex = CInt(Val(Mid(StringTable.GetResourceString(1945335), CInt(panels(23).Values2(0)), 1)))
        If panels(24).Values2(0) > 0 Then settings.LegendIndex = CInt(Val(Mid(StringTable.GetResourceString(1945335), CInt(panels(24).Values2(0)), 1)))
        ' hypothesisType, altValue1 and altValue2 go unchanged into every design run. Type 11 is
        ' the only value this method inspects itself.
        hypothesisType = CInt(panels(1310).Values2(0))
        altValue1 = 0
        altValue2 = 0
        ' Hypothesis type 11 needs two numeric, non-negative values from panels 1379 and 1380, or
        ' the run stops with a message. For every other type both stay 0.
        If hypothesisType = 11 Then
            ' Panel 1379 is fully checked before panel 1380 is read, so only the first failing
            ' value is reported. A value of exactly 0 is accepted for both.
            If IsNumeric(panels(1379).Values2(0)) Then
                If CDbl(panels(1379).Values2(0)) >= 0 Then
                    altValue1 = CDbl(panels(1379).Values2(0))
                Else
                    errorMessage = StringTable.GetResourceString(1963171)
                    GoTo 1
                End If
            Else
                errorMessage = StringTable.GetResourceString(1963171)
                GoTo 1
            End If
            If IsNumeric(panels(1380).Values2(0)) Then
                If CDbl(panels(1380).Values2(0)) >= 0 Then
                    altValue2 = CDbl(panels(1380).Values2(0))
                Else
                    errorMessage = StringTable.GetResourceString(1963266)
                    GoTo 1
                End If
            Else
                errorMessage = StringTable.GetResourceString(1963266)
                GoTo 1
            End If
        End If
        ' These values are read once and shared by all rows of the grid. They never vary per row;
        ' only the six lists do.
        mean1 = MathHelper.GetDoubleValue(panels(1010).Values2(0))
        sd1 = MathHelper.GetDoubleValue(panels(1118).Values2(0))
        designAlpha = MathHelper.GetDoubleValue(panels(1004).Values2(0))
        ' An alpha of 0 is rejected before any parsing or design run.
        If designAlpha = 0 Then
            errorMessage = StringTable.GetResourceString(1934228)
            GoTo 1
        End If
        ' upperLimit, lowerLimit, boundaryMethod and timeValue are fixed for the whole run and
        ' passed in the same argument positions to each design call.
        upperLimit = MathHelper.GetDoubleValue(panels(1112).Values2(0))
        boundaryMethod = CInt(panels(1330).Values2(0))
        lowerLimit = MathHelper.GetDoubleValue(panels(1105).Values2(0))
        ' Val returns 0 for text without a leading number, where the other inputs go through
        ' GetDoubleValue.
        timeValue = Val(panels(1331).Values2(0))

        limitRange = upperLimit - designAlpha
        ' CInt rounds halves to even, so an entry of 1000.5 becomes 1000. maxN is consulted only
        ' in the doubling phase of the size search.
        maxN = CInt(MathHelper.GetDoubleValue(panels(1045).Values2(0)))
        ' Each display flag goes through the same late-bound Math call and is then compared with 1
        ' or 0 further down. The numeric table, definitions, plots, 3-variable plots and
        ' 4-variable plots are read from panels 180, 20, 12, 56 and 57.
        settings.ShowNumericResults = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {panels(180).Values2(0)}, Nothing, Nothing, Nothing))
        settings.ShowDefinitions = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {panels(20).Values2(0)}, Nothing, Nothing, Nothing))
        settings.PlotSettings.ShowPlots = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {panels(12).Values2(0)}, Nothing, Nothing, Nothing))
        settings.PlotSettings.Show3VarPlots = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {panels(56).Values2(0)}, Nothing, Nothing, Nothing))
        settings.PlotSettings.Show4VarPlots = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {panels(57).Values2(0)}, Nothing, Nothing, Nothing))
        ' Panel 46 feeds both the table and plot power precision. Panel 47 feeds DecimalsProb here
        ' and DecimalPltProbs below, so each pair always matches.
        settings.DecimalsPowerPlot = CInt(panels(46).Values2(0))
        settings.DecimalsPower = CInt(panels(46).Values2(0))
        settings.DecimalsAlpha = CInt(panels(308).Values2(0))
        settings.DecimalsMeans = CInt(panels(166).Values2(0))
        settings.DecimalsRatio = CInt(panels(145).Values2(0))
        settings.DecimalsPercent = CInt(panels(331).Values2(0))
        settings.DecimalsTarget = CInt(panels(342).Values2(0))
        settings.DecimalsProb = CInt(panels(47).Values2(0))
        settings.DecimalsDiff = CInt(panels(343).Values2(0))
        settings.DecimalsN = CInt(panels(311).Values2(0))
        settings.DecimalsRatioPlot = CInt(panels(339).Values2(0))
        settings.DecimalsPercentPlot = CInt(panels(340).Values2(0))

        ' Matching resource 246387 sets the cap to 5000, the same as the grid's row limit, so in
        ' that case every row can receive detail text.
        If panels(179).Values2(0) = StringTable.GetResourceString(246387) Then
            settings.MaxDetailReports = 5000
        Else
            ' Any entry other than the resource string must convert with CInt. A non-numeric value
            ' raises an error that is handled at z_Err, and a negative count is made positive.
            settings.MaxDetailReports = Math.Abs(CInt(panels(179).Values2(0)))
        End If

        ' A zero from the flag on panel 28 turns detail reports off, whatever panel 179 says.
        If NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {panels(28).Values2(0)}, Nothing, Nothing, Nothing) = 0 Then settings.MaxDetailReports = 0

        settings.PlotSettings.DecimalPltProbs = CInt(panels(47).Values2(0))

        ' The trimmed subtitle is used both as the page title's second line and by the
        ' detail-section writer.
        subtitle = Trim(CStr(panels(22).Values2(0)))
        ' Panel 1 is zero-based, so testMode 1 means solving for power (SolveFor 4). Any other
        ' value solves for a group size: 5 searches group 1, and 6 searches group 2 with group 1
        ' given.
        testMode = CInt(panels(1).Values2(0) + 1)
        ' Only testMode 1 leaves designChoice unread at this point. The power branch further down
        ' then reads it from panel 313.
        Select Case testMode
            Case 1
                settings.SolveFor = 4
            Case Else
                designChoice = CInt(panels(323).Values2(0))
                Select Case designChoice
                    ' Choice 0 solves group 1 under allocation type 1. Both the group 1 list and
                    ' the ratio list are fixed resource strings rather than panel text, and the
                    ' chart ratio title is set to 6.
                    Case 0
                        settings.SolveFor = 5
                        settings.AllocationType = 1
                        chartTitles.ARatio = 6
                        settings.UIDNum = StringTable.GetResourceString(2681)
                        settings.RatioText = StringTable.GetResourceString(21503)
                        settings.ColumnSet = 0
                    ' Choice 1 solves group 2 while group 1 sizes come from panel 320. The list 6
                    ' text is a resource string, because the search writes column 6 itself.
                    Case 1
                        settings.SolveFor = 6
                        settings.AllocationType = 0
                        settings.UIDNum = UCase(Trim(CStr(panels(320).Values2(0))))
                        settings.RatioText = StringTable.GetResourceString(2681)
                        settings.ColumnSet = 0
                    ' Choice 2 solves group 1 with entered group 2 sizes from panel 321 under
                    ' allocation type 0. The table keeps the narrow column set.
                    Case 2
                        settings.SolveFor = 5
                        settings.AllocationType = 0
                        settings.UIDNum = StringTable.GetResourceString(2681)
                        settings.RatioText = UCase(Trim(CStr(panels(321).Values2(0))))
                        settings.ColumnSet = 0
                    ' Choice 3 solves group 1 with ratios from panel 322. Group 2 then follows
                    ' from group 1, so the ratio columns are shown.
                    Case 3
                        settings.SolveFor = 5
                        settings.AllocationType = 1
                        settings.UIDNum = StringTable.GetResourceString(2681)
                        settings.RatioText = UCase(Trim(CStr(panels(322).Values2(0))))
                        showExtraColumns = Pass2023.Enums._YesNo.Yes
                        settings.ColumnSet = 1
                    ' Choice 4 solves group 1 with the percent list from panel 328. Allocation
                    ' type 2 treats those values as group 1's share of the total.
                    Case 4
                        settings.SolveFor = 5
                        settings.AllocationType = 2
                        settings.UIDNum = StringTable.GetResourceString(2681)
                        settings.RatioText = UCase(Trim(CStr(panels(328).Values2(0))))
                        showExtraColumns = Pass2023.Enums._YesNo.Yes
                        settings.ColumnSet = 2
                End Select
        End Select
        ' In power mode, designChoice and the allocation come from panel 313 instead of 323. The
        ' same variable later steers highlighting and the definition list, so its meaning depends
        ' on the mode.
        If Not settings.SolveFor >= 5 Then
            ' Power mode reads both size lists from panels, so every allocation type produces real
            ' group sizes without any search.
            designChoice = CInt(panels(313).Values2(0))
            Select Case designChoice
                ' Power choice 0 takes the group 1 sizes from panel 6 and uses a fixed resource
                ' ratio list.
                Case 0
                    settings.AllocationType = 1
                    chartTitles.ARatio = 6
                    settings.UIDNum = UCase(Trim(CStr(panels(6).Values2(0))))
                    settings.RatioText = StringTable.GetResourceString(21503)
                    settings.ColumnSet = 0
                ' Power choice 1 enters both group sizes directly, from panels 317 and 117.
                Case 1
                    settings.AllocationType = 0
                    settings.UIDNum = UCase(Trim(CStr(panels(317).Values2(0))))
                    settings.RatioText = UCase(Trim(CStr(panels(117).Values2(0))))
                    settings.ColumnSet = 0
                ' Power choice 2 enters group 1 sizes and ratios, from panels 317 and 118, and
                ' turns on the ratio columns.
                Case 2
                    settings.AllocationType = 1
                    settings.UIDNum = UCase(Trim(CStr(panels(317).Values2(0))))
                    settings.RatioText = UCase(Trim(CStr(panels(118).Values2(0))))
                    showExtraColumns = Pass2023.Enums._YesNo.Yes
                    settings.ColumnSet = 1
                ' Any other power choice enters a total N from panel 329 and a percent from panel
                ' 330. The row code below splits the total into the two groups.
                Case Else
                    settings.AllocationType = 2
                    settings.UIDNum = UCase(Trim(CStr(panels(329).Values2(0))))
                    settings.RatioText = UCase(Trim(CStr(panels(330).Values2(0))))
                    showExtraColumns = Pass2023.Enums._YesNo.Yes
                    settings.ColumnSet = 2
            End Select
        End If

        ' The first argument 2 is passed as is; the chart settings, the plot settings and the
        ' panels are handed over together.
        Call PlotHelpers.SetChartDisplayFlags(2, settings.ChartSettings, settings.PlotSettings, panels)

        ' Two boundaries are passed to every design run.
        numBoundaries = 2

        ' rulers(1) is handed to the detail-section writer, and the whole array to the chart
        ' layout and paragraph writers.
        ReDim rulers(4)
        'Setup column titles for summary table
        col = 0
        ' Titles 0 to 4 come from panels 150 to 154. Title 0 later becomes the chart test name,
        ' and title 4 is replaced by title 7 below.
        Do While col <= 4
            columnTitles(col) = CStr(panels(150 + col).Values2(0))
            col = col + 1
        Loop

        ' Titles 5 and 6 follow the column set. Set 2 uses panel 336 for title 5, which is also
        ' the total-N title given to the charts.
        Select Case settings.ColumnSet
            Case 0
                columnTitles(5) = CStr(panels(157).Values2(0))
                columnTitles(6) = CStr(panels(158).Values2(0))
            Case 1
                columnTitles(5) = CStr(panels(157).Values2(0))
                columnTitles(6) = CStr(panels(337).Values2(0))
            Case 2
                columnTitles(5) = CStr(panels(336).Values2(0))
                columnTitles(6) = CStr(panels(338).Values2(0))
        End Select
        ' Title 7 comes from panel 159. Below it is copied into slot 4, the power column.
        columnTitles(7) = CStr(panels(159).Values2(0))

        ' decimals(k) is the chart precision for parameter k: the two means use size decimals,
        ' alpha uses difference decimals and beta uses probability decimals.
        decimals(1) = settings.DecimalsN
        decimals(2) = settings.DecimalsN
        decimals(3) = settings.DecimalsDiff
        decimals(4) = settings.DecimalsProb

        ' Sample sizes plot with 0 decimals; column 6 follows the column set: whole sizes, ratio
        ' decimals or percent decimals.
        decimals(5) = 0
        Select Case settings.ColumnSet
            Case 0
                decimals(6) = 0
            Case 1
                decimals(6) = settings.DecimalsRatioPlot
            Case 2
                decimals(6) = settings.DecimalsPercentPlot
        End Select

        ' PowerId 4 names result column 4 as the one holding power or beta.
        settings.PlotSettings.PowerId = 4
        ' Column 4 carries the power or beta result, so it takes the title stored at index 7 in
        ' place of the one read from panel 154.
        columnTitles(settings.PlotSettings.PowerId) = columnTitles(settings.PlotSettings.NumParameters + 1)

        ' doc is a local document reset here. Every table, subheading, definition and chart
        ' section below is appended to this same instance.
        Call ArgumentBridge.ResetDocument(doc)

        ' These three global layout options are set before the page title, so they are in place
        ' for every later write to doc.
        Globals.Options2.LayoutPrimary = -1
        Globals.Options2.LayoutSecondary = 0
        Globals.Options2.LayoutTertiary = 0
        Call ArgumentBridge.ResetPageTitle(doc.PageTitle)
        ' The page title is section title 1. Its second line receives the subtitle only when the
        ' numeric table header is written.
        doc.PageTitle.Title = sectionTitles(1)
        ' chartNotes is sized to two empty entries and is later passed unchanged to the chart
        ' paragraph writer.
        ReDim chartNotes(1)

        ' Each parse fills a 1-based value list and returns its count, with the given upper and
        ' lower limits. 1.0E+200 acts as no upper limit. Lists 3 and 4 are limited to the range 0
        ' to 1.
        paramCounts(1) = FormLauncher.ParseSequence(settings.NMNum, 1.0E+200, 0.0#, paramValues1, 1, settings.SolveFor, errorMessage, "", True, 0)
        ' Every parse is followed by this check, so the first list with an error stops the run and
        ' the later lists are never parsed.
        If errorMessage > "" Then GoTo 1
        paramCounts(2) = FormLauncher.ParseSequence(settings.NTNum, 1.0E+200, 0.0#, paramValues2, 2, settings.SolveFor, errorMessage, "", True, 0)
        If errorMessage > "" Then GoTo 1
        paramCounts(3) = FormLauncher.ParseSequence(settings.FNum, 1.0#, 0.0#, paramValues3, 3, settings.SolveFor, errorMessage, "", True, 0)
        If errorMessage > "" Then GoTo 1
        ' List 4 entries are betas: the table shows 1 minus the entry as the target power, so 0.2
        ' appears as 0.80. This list uses ParseRangeValues, which takes no trailing flag
        ' arguments.
        paramCounts(4) = FormLauncher.ParseRangeValues(settings.TNum, 1.0#, 0.0#, paramValues4, 4, settings.SolveFor, errorMessage, "")
        If errorMessage > "" Then GoTo 1
        ' An empty group 1 list is replaced by resource 2696 only when group 1 is being solved. In
        ' that case the searched column is overwritten anyway.
        If settings.SolveFor = 5 Then
            If settings.UIDNum = "" Then settings.UIDNum = StringTable.GetResourceString(2696)
        End If
        ' Group 1 entries need a lower limit of 1 and have no practical upper limit.
        paramCounts(5) = FormLauncher.ParseSequence(settings.UIDNum, 1.0E+200, 1.0#, paramValues5, 5, settings.SolveFor, errorMessage, "", True, 0)
        If errorMessage > "" Then GoTo 1
        ' A zero in the first slot is replaced by 50. For the solved-for size this only fills the
        ' column, because the search overwrites column 5 on every run.
        If paramValues5(1) = 0 Then
            paramValues5(1) = 50
        End If

        ' The allocation type decides how list 6 is read: as group 2 sizes (0), ratios (1) or
        ' group 1 percentages (2). Each reading has its own limits.
        Select Case settings.AllocationType
            Case 0
                ' When group 2 is solved and its list is empty, resource 2696 fills it, just as
                ' for group 1 above.
                If settings.SolveFor = 6 Then
                    If settings.RatioText = "" Then settings.RatioText = StringTable.GetResourceString(2696)
                End If
                ' Group 2 sizes get the same limits as group 1, and a zero first entry becomes 50.
                paramCounts(6) = FormLauncher.ParseSequence(settings.RatioText, 1.0E+200, 1.0#, paramValues6, 6, settings.SolveFor, errorMessage, "", True, 0)
                If errorMessage > "" Then GoTo 1
                If paramValues6(1) = 0 Then
                    paramValues6(1) = 50
                End If
            Case 1
                ' Ratios must be strictly positive (the lower limit is 1.0E-200), and a zero first
                ' entry becomes 1.
                paramCounts(6) = FormLauncher.ParseSequence(settings.RatioText, 1.0E+200, 1.0E-200, paramValues6, 6, settings.SolveFor, errorMessage, "", True, 0)
                If errorMessage > "" Then GoTo 1
                If paramValues6(1) = 0 Then
                    paramValues6(1) = 1
                End If
            Case Else
                ' The upper limit just below 100 rejects a 100 percent share, so group 2 always
                ' keeps a positive part of the total.
                paramCounts(6) = FormLauncher.ParseSequence(settings.RatioText, 99.9999999999999, 1.0E-200, paramValues6, 6, settings.SolveFor, errorMessage, "", True, 0)
                If errorMessage > "" Then GoTo 1
                If paramValues6(1) = 0 Then
                    paramValues6(1) = 1
                End If
        End Select
        ' The first factors are converted with CDbl, so the product is computed as Double. A large
        ' grid cannot overflow Integer before the 5000-row check. Ten values for each of the six
        ' parameters gives 1,000,000 rows and is rejected.
        totalRows = CDbl(paramCounts(1)) * CDbl(paramCounts(2)) * paramCounts(3) * paramCounts(4) * paramCounts(5) * paramCounts(6)

        ' The check runs before any array is sized or any design run starts. An oversized grid
        ' therefore costs only the parsing.
        If totalRows > 5000 Then
            errorMessage = Globals.InfoMessages(600)
            GoTo 1
        End If

        ' Result columns 1 to 6 hold the six parameter values of a row, and column 7 holds the
        ' target from list 4. Row 0 and column 0 are never written; rows start at 1.
        ReDim results(settings.PlotSettings.NumParameters + 1, CInt(totalRows))
        ' Column 7 keeps the list 4 entry even after column 4 is replaced by the achieved beta.
        ' The target-power cell is read from it.
        targetColumn = 7
        ReDim indices(settings.PlotSettings.NumParameters, CInt(totalRows))

        ' tableData has cells 0 to 15 for each row, matching the layout of rowValues.
        ReDim tableData(CInt(totalRows), 15)

        ' The X axis and legend indices chosen earlier from panels 23 and 24 are passed with the
        ' counts and the solve mode.
        Call PlotHelpers.AssignTopIndices(settings.PlotSettings.NumParameters, paramCounts, settings.SolveFor, settings.XAxisIndex, settings.LegendIndex, 0)

        If settings.MaxDetailReports <> 0 Then
            ' The cap never exceeds the grid: a cap of 5000 with 12 rows becomes 12, and
            ' detailText is sized to match.
            If settings.MaxDetailReports > totalRows Then settings.MaxDetailReports = CInt(totalRows)
            ReDim detailText(settings.MaxDetailReports)
        End If

        row = 0
        headerDone = 0
        ' The loops nest in parameter order, so list 6 varies fastest and row = 1 + ((((i1-1)*c2 +
        ' i2-1)*c3 + ...)*c6 + i6-1). With counts 2,1,1,1,1,3, idx1 = 2 and idx6 = 1 give row 4.
        ' idx2 to idx6 are Object, which is why each use goes through CInt.
        For idx1 = 1 To paramCounts(1)
            For idx2 = 1 To paramCounts(2)
                For idx3 = 1 To paramCounts(3)
                    For idx4 = 1 To paramCounts(4)
                        For idx5 = 1 To paramCounts(5)
                            For idx6 = 1 To paramCounts(6)
                                ' row is never reset inside the loops and ends equal to totalRows.
                                ' With counts 2,1,1,1,1,3 the last row is 6.
                                row = row + 1
                                ' Each row appends resource 1881014 followed by its row number to
                                ' the notes box before any design run for that row.
                                RtfFormatting.AppendText(panelForm.RichTextBox_Notes, StringTable.GetResourceString(1881014) & row)

                                ' idx1 is an Integer, so it needs no conversion, unlike the Object
                                ' indices below it.
                                indices(1, row) = idx1
                                indices(2, row) = CInt(idx2)
                                indices(3, row) = CInt(idx3)
                                indices(4, row) = CInt(idx4)
                                indices(5, row) = CInt(idx5)
                                indices(6, row) = CInt(idx6)

                                ' The row's six entered values are stored before solving. The
                                ' solved column is then overwritten by the search for this row
                                ' only.
                                results(1, row) = paramValues1(idx1)
                                results(2, row) = paramValues2(CInt(idx2))
                                results(3, row) = paramValues3(CInt(idx3))
                                results(4, row) = paramValues4(CInt(idx4))
                                results(5, row) = paramValues5(CInt(idx5))
                                results(6, row) = paramValues6(CInt(idx6))

                                results(targetColumn, row) = paramValues4(CInt(idx4))
                                ' No branch here fills column 4 directly except the power case;
                                ' the size cases set betaValue, and column 4 is written from it
                                ' after the Select.
                                Select Case settings.SolveFor
                                    Case 4
                                        ' Power mode makes a single design run in mode 0 with the
                                        ' entered sizes. Beta is stored as 1 - achieved power.
                                        Call SetupBoundaryState(boundaryMode, lookMode, row, startValue, endValue, lowBound, highBound, lowBoundZ, highBoundZ, effectValue, varianceValue, n1, n2, results, targetPower, settings)
                                        ' The first argument is 0 for the power run and 1 for
                                        ' every size-search run.
                                        Call RunGroupSequentialDesign(0, targetPower, converged, row, mean1, sd1, designAlpha, upperLimit, boundaryMethod, lowerLimit, timeValue, boundaryValues, lowBound, highBound, lowBoundZ, highBoundZ, effectValue, n1, n2, alphaSpent, betaSpent, alphaTotal, betaTotal, achievedPower, actualAlpha, actualBeta, hypothesisType, altValue1, altValue2, numBoundaries, tolerance, looks, lookCount, lookIndex, spendType1, spendType2, simCount, randomSeed, seedFlag, lookTimes, lookFlags, errorMessage, maxIter, futilityType, efficacyType, bindingType, timingType, infoType, panels, rowValues, sectionCount, totalRows, childSections, boundaryKind, ratioKind, designName, upperName, nullName, lowerName, futilityName, altName, testName, spendingName, efficacyName, methodName, timingName, driftValue, infoValue, sectionTitles, gsSubjects, gsDesign, gsMean, gsRulers, panelForm, doc)
                                        If errorMessage > "" Then GoTo 1
                                        betaValue = 1 - achievedPower
                                        ' lastBeta keeps the beta of the latest power-mode row.
                                        lastBeta = betaValue
                                        results(4, row) = betaValue
                                    Case 5
                                        ' Sample-size search for group 1, phase one. Starting at
                                        ' 64, n1 doubles until the achieved power reaches the
                                        ' target (searchState 1). It also stops once n1 has
                                        ' exceeded maxN (searchState 2). Equal power counts as
                                        ' reaching the target here, because only achievedPower <
                                        ' targetPower doubles.
                                        iterCount = 0
                                        ' The search restarts from 64 for each row, regardless of
                                        ' the previous row's answer.
                                        n1 = 64
                                        converged = 0
                                        searchState = 0
                                        Do
                                            iterCount = iterCount + 1
                                            ' The candidate is written into column 5 before
                                            ' SetupBoundaryState runs, so that call sees the size
                                            ' being tested.
                                            results(5, row) = n1
                                            Call SetupBoundaryState(boundaryMode, lookMode, row, startValue, endValue, lowBound, highBound, lowBoundZ, highBoundZ, effectValue, varianceValue, n1, n2, results, targetPower, settings)
                                            Call RunGroupSequentialDesign(1, targetPower, converged, row, mean1, sd1, designAlpha, upperLimit, boundaryMethod, lowerLimit, timeValue, boundaryValues, lowBound, highBound, lowBoundZ, highBoundZ, effectValue, n1, n2, alphaSpent, betaSpent, alphaTotal, betaTotal, achievedPower, actualAlpha, actualBeta, hypothesisType, altValue1, altValue2, numBoundaries, tolerance, looks, lookCount, lookIndex, spendType1, spendType2, simCount, randomSeed, seedFlag, lookTimes, lookFlags, errorMessage, maxIter, futilityType, efficacyType, bindingType, timingType, infoType, panels, rowValues, sectionCount, totalRows, childSections, boundaryKind, ratioKind, designName, upperName, nullName, lowerName, futilityName, altName, testName, spendingName, efficacyName, methodName, timingName, driftValue, infoValue, sectionTitles, gsSubjects, gsDesign, gsMean, gsRulers, panelForm, doc)
                                            If errorMessage > "" Then GoTo 1
                                            ' Only a power strictly below the target doubles n1.
                                            ' Equal power ends the doubling phase with searchState
                                            ' 1.
                                            If achievedPower < targetPower Then
                                                ' maxN is tested before doubling, so the last size
                                                ' evaluated can be well past maxN. With maxN = 1000
                                                ' the runs are 64, 128, 256, 512 and 1024, then the
                                                ' loop stops. converged stays 0, so the bisection
                                                ' and step-up are skipped and the row reports the
                                                ' beta of the last failing run.
                                                If n1 > maxN Then
                                                    searchState = 2
                                                End If
                                                n1 = n1 + n1
                                            Else
                                                ' After a doubling, the previous size fell short, so
                                                ' the answer lies between n1/2 and n1. Stepping back
                                                ' n1/4 lands in the middle: if 256 passes after 128
                                                ' failed, the next try is 192. If 64 already passes
                                                ' on the first run, the step is 32 and the next try
                                                ' is 32.
                                                If iterCount = 1 Then
                                                    ' With the first run at 64 passing, the step is 32
                                                    ' and the bisection starts at 32. It then steps by
                                                    ' 16, 8, 4, 2 and 1, so it can reach any size from 1
                                                    ' to 63.
                                                    stepSize = CInt(n1 / 2)
                                                Else
                                                    stepSize = CInt(n1 / 4)
                                                End If
                                                ' Because n1 starts at 64 and only doubles, every
                                                ' step here is a power of two. Halving it therefore
                                                ' reaches exactly 1 in the bisection below.
                                                n1 = n1 - stepSize
                                                searchState = 1
                                            End If
                                        Loop Until searchState > 0
                                        ' Worked case: 128 fails and 256 passes, so bisection
                                        ' starts at 192 with step 64. The steps 64, 32, 16, 8, 4,
                                        ' 2 and 1 give seven runs, all between 129 and 255.
                                        If searchState = 1 Then
                                            Do
                                                iterCount = iterCount + 1
                                                ' converged is set before the run, so the pass that
                                                ' uses a step of 1 is the last bisection run. Its
                                                ' achievedPower is the one tested after the loop.
                                                If stepSize = 1 Then converged = 1
                                                results(5, row) = n1
                                                Call SetupBoundaryState(boundaryMode, lookMode, row, startValue, endValue, lowBound, highBound, lowBoundZ, highBoundZ, effectValue, varianceValue, n1, n2, results, targetPower, settings)
                                                Call RunGroupSequentialDesign(1, targetPower, converged, row, mean1, sd1, designAlpha, upperLimit, boundaryMethod, lowerLimit, timeValue, boundaryValues, lowBound, highBound, lowBoundZ, highBoundZ, effectValue, n1, n2, alphaSpent, betaSpent, alphaTotal, betaTotal, achievedPower, actualAlpha, actualBeta, hypothesisType, altValue1, altValue2, numBoundaries, tolerance, looks, lookCount, lookIndex, spendType1, spendType2, simCount, randomSeed, seedFlag, lookTimes, lookFlags, errorMessage, maxIter, futilityType, efficacyType, bindingType, timingType, infoType, panels, rowValues, sectionCount, totalRows, childSections, boundaryKind, ratioKind, designName, upperName, nullName, lowerName, futilityName, altName, testName, spendingName, efficacyName, methodName, timingName, driftValue, infoValue, sectionTitles, gsSubjects, gsDesign, gsMean, gsRulers, panelForm, doc)
                                                If errorMessage > "" Then GoTo 1
                                                ' CInt rounds halves to even, so CInt(0.5) is 0.
                                                ' After the step-1 pass the adjustment below moves
                                                ' n1 by 0, and n1 stays at the size just evaluated.
                                                stepSize = CInt(stepSize / 2)
                                                ' Equal power counts as a failure here, so a size
                                                ' that exactly hits the target sends the next try
                                                ' upward.
                                                If achievedPower > targetPower Then
                                                    ' upperN and lowerN keep the most recent passing and
                                                    ' failing sizes of the bisection.
                                                    upperN = n1
                                                    n1 = n1 - stepSize
                                                Else
                                                    lowerN = n1
                                                    n1 = n1 + stepSize
                                                End If
                                            Loop Until converged > 0
                                        End If
                                        ' When the doubling phase stopped at maxN, converged is
                                        ' still 0, so the step-up below is skipped as well.
                                        If converged = 1 Then
                                            ' The bisection can end on a size just below the
                                            ' target. Group 1 then grows one subject at a time,
                                            ' and this loop only stops when power strictly exceeds
                                            ' the target, so a run that equals it takes one more
                                            ' step.
                                            If achievedPower < targetPower Then
                                                Do
                                                    iterCount = iterCount + 1
                                                    n1 = n1 + 1
                                                    results(5, row) = n1
                                                    Call SetupBoundaryState(boundaryMode, lookMode, row, startValue, endValue, lowBound, highBound, lowBoundZ, highBoundZ, effectValue, varianceValue, n1, n2, results, targetPower, settings)
                                                    Call RunGroupSequentialDesign(1, targetPower, converged, row, mean1, sd1, designAlpha, upperLimit, boundaryMethod, lowerLimit, timeValue, boundaryValues, lowBound, highBound, lowBoundZ, highBoundZ, effectValue, n1, n2, alphaSpent, betaSpent, alphaTotal, betaTotal, achievedPower, actualAlpha, actualBeta, hypothesisType, altValue1, altValue2, numBoundaries, tolerance, looks, lookCount, lookIndex, spendType1, spendType2, simCount, randomSeed, seedFlag, lookTimes, lookFlags, errorMessage, maxIter, futilityType, efficacyType, bindingType, timingType, infoType, panels, rowValues, sectionCount, totalRows, childSections, boundaryKind, ratioKind, designName, upperName, nullName, lowerName, futilityName, altName, testName, spendingName, efficacyName, methodName, timingName, driftValue, infoValue, sectionTitles, gsSubjects, gsDesign, gsMean, gsRulers, panelForm, doc)
                                                    If errorMessage > "" Then GoTo 1
                                                Loop Until achievedPower > targetPower
                                            End If
                                        End If
                                        ' If the step-up ran, this is the beta of the first size
                                        ' whose power exceeds the target. Otherwise it is the beta
                                        ' of the final bisection run.
                                        betaValue = 1 - achievedPower
                                    Case 6
                                        ' Same three-phase search as the group 1 case, applied to
                                        ' n2 and result column 6; n1 keeps whatever value it
                                        ' already holds. The maxN stop, the power-of-two steps and
                                        ' the strict step-up rule all apply unchanged.
                                        iterCount = 0
                                        n2 = 64
                                        converged = 0
                                        searchState = 0
                                        Do
                                            iterCount = iterCount + 1
                                            ' Column 6 is rewritten before each run. Column 5
                                            ' keeps the list 5 entry stored for this row.
                                            results(6, row) = n2
                                            Call SetupBoundaryState(boundaryMode, lookMode, row, startValue, endValue, lowBound, highBound, lowBoundZ, highBoundZ, effectValue, varianceValue, n1, n2, results, targetPower, settings)
                                            Call RunGroupSequentialDesign(1, targetPower, converged, row, mean1, sd1, designAlpha, upperLimit, boundaryMethod, lowerLimit, timeValue, boundaryValues, lowBound, highBound, lowBoundZ, highBoundZ, effectValue, n1, n2, alphaSpent, betaSpent, alphaTotal, betaTotal, achievedPower, actualAlpha, actualBeta, hypothesisType, altValue1, altValue2, numBoundaries, tolerance, looks, lookCount, lookIndex, spendType1, spendType2, simCount, randomSeed, seedFlag, lookTimes, lookFlags, errorMessage, maxIter, futilityType, efficacyType, bindingType, timingType, infoType, panels, rowValues, sectionCount, totalRows, childSections, boundaryKind, ratioKind, designName, upperName, nullName, lowerName, futilityName, altName, testName, spendingName, efficacyName, methodName, timingName, driftValue, infoValue, sectionTitles, gsSubjects, gsDesign, gsMean, gsRulers, panelForm, doc)
                                            If errorMessage > "" Then GoTo 1
                                            If achievedPower < targetPower Then
                                                If n2 > maxN Then
                                                    searchState = 2
                                                End If
                                                n2 = n2 + n2
                                            Else
                                                ' The step follows the same rule as in the group 1
                                                ' search: half of n2 after a first-run pass, a
                                                ' quarter otherwise.
                                                If iterCount = 1 Then
                                                    stepSize = CInt(n2 / 2)
                                                Else
                                                    stepSize = CInt(n2 / 4)
                                                End If
                                                n2 = n2 - stepSize
                                                searchState = 1
                                            End If
                                        Loop Until searchState > 0
                                        If searchState = 1 Then
                                            Do
                                                iterCount = iterCount + 1
                                                ' As in the group 1 search, converged is set before
                                                ' the run that uses a step of 1.
                                                If stepSize = 1 Then converged = 1
                                                results(6, row) = n2
                                                Call SetupBoundaryState(boundaryMode, lookMode, row, startValue, endValue, lowBound, highBound, lowBoundZ, highBoundZ, effectValue, varianceValue, n1, n2, results, targetPower, settings)
                                                Call RunGroupSequentialDesign(1, targetPower, converged, row, mean1, sd1, designAlpha, upperLimit, boundaryMethod, lowerLimit, timeValue, boundaryValues, lowBound, highBound, lowBoundZ, highBoundZ, effectValue, n1, n2, alphaSpent, betaSpent, alphaTotal, betaTotal, achievedPower, actualAlpha, actualBeta, hypothesisType, altValue1, altValue2, numBoundaries, tolerance, looks, lookCount, lookIndex, spendType1, spendType2, simCount, randomSeed, seedFlag, lookTimes, lookFlags, errorMessage, maxIter, futilityType, efficacyType, bindingType, timingType, infoType, panels, rowValues, sectionCount, totalRows, childSections, boundaryKind, ratioKind, designName, upperName, nullName, lowerName, futilityName, altName, testName, spendingName, efficacyName, methodName, timingName, driftValue, infoValue, sectionTitles, gsSubjects, gsDesign, gsMean, gsRulers, panelForm, doc)
                                                If errorMessage > "" Then GoTo 1
                                                stepSize = CInt(stepSize / 2)
                                                If achievedPower > targetPower Then
                                                    upperN = n2
                                                    n2 = n2 - stepSize
                                                Else
                                                    lowerN = n2
                                                    n2 = n2 + stepSize
                                                End If
                                            Loop Until converged > 0
                                        End If
                                        If converged = 1 Then
                                            ' This step-up also stops only when power strictly
                                            ' exceeds the target.
                                            If achievedPower < targetPower Then
                                                Do
                                                    iterCount = iterCount + 1
                                                    n2 = n2 + 1
                                                    results(6, row) = n2
                                                    Call SetupBoundaryState(boundaryMode, lookMode, row, startValue, endValue, lowBound, highBound, lowBoundZ, highBoundZ, effectValue, varianceValue, n1, n2, results, targetPower, settings)
                                                    Call RunGroupSequentialDesign(1, targetPower, converged, row, mean1, sd1, designAlpha, upperLimit, boundaryMethod, lowerLimit, timeValue, boundaryValues, lowBound, highBound, lowBoundZ, highBoundZ, effectValue, n1, n2, alphaSpent, betaSpent, alphaTotal, betaTotal, achievedPower, actualAlpha, actualBeta, hypothesisType, altValue1, altValue2, numBoundaries, tolerance, looks, lookCount, lookIndex, spendType1, spendType2, simCount, randomSeed, seedFlag, lookTimes, lookFlags, errorMessage, maxIter, futilityType, efficacyType, bindingType, timingType, infoType, panels, rowValues, sectionCount, totalRows, childSections, boundaryKind, ratioKind, designName, upperName, nullName, lowerName, futilityName, altName, testName, spendingName, efficacyName, methodName, timingName, driftValue, infoValue, sectionTitles, gsSubjects, gsDesign, gsMean, gsRulers, panelForm, doc)
                                                    If errorMessage > "" Then GoTo 1
                                                Loop Until achievedPower > targetPower
                                            End If
                                        End If
                                        betaValue = 1 - achievedPower
                                End Select

                                'END OF EACH SS iteration

                                alphaInput = results(3, row)
                                ' The achieved alpha is the one from the last design run of the
                                ' row, which matches the size stored in the results.
                                alphaOutput = actualAlpha

                                ' Whatever the mode, column 4 ends up holding the achieved beta,
                                ' which the charts and the table use.
                                results(4, row) = betaValue

                                ' Cell layout per row, index 0 unused. 1 is power, 2 and 3 the
                                ' group sizes, 5 the achieved alpha, 6 and 7 the first two
                                ' parameter values, 10 beta, 11 the total size, 12 and 13 the
                                ' entered and resulting ratio or percent, 14 the target power, 15
                                ' the entered alpha.
                                rowValues = New Object(15) {}
                                ' A negative beta leaves cell 1 empty. A beta of 0.2 with 4 power
                                ' decimals gives 0.8000.
                                If results(4, row) >= 0 Then rowValues(1) = NumberFormatter.FormatValue(1 - results(4, row), settings.DecimalsPower)
                                ' The target power is shown only when a size is being solved for.
                                If settings.SolveFor > 4 Then rowValues(14) = NumberFormatter.FormatValue(1 - results(targetColumn, row), settings.DecimalsTarget)

                                Select Case settings.AllocationType
                                    Case 0
                                        ' Under allocation type 0 both sizes are entered or solved
                                        ' directly. The ratio N2/N1 is computed here, for example
                                        ' 75/50 = 1.5, with -1.7E+308 marking a non-positive size.
                                        rowValues(2) = NumberFormatter.FormatValue(results(5, row), 0)
                                        If (results(5, row) > 0) And (results(6, row) > 0) Then
                                            ratioValue = results(6, row) / results(5, row)
                                        Else
                                            ratioValue = -1.7E+308
                                        End If
                                        rowValues(3) = NumberFormatter.FormatValue(results(6, row), 0)

                                        ' Cell 11 is the unformatted numeric total here, for
                                        ' example 50 + 75 = 125.
                                        rowValues(11) = (results(5, row) + results(6, row))
                                    Case 1
                                        rowValues(2) = NumberFormatter.FormatValue(results(5, row), 0)
                                        ' When column 6 holds the sentinel, cell 3 stays empty.
                                        ' Cells 11 to 13 are still computed from the product.
                                        If results(6, row) <> -1.7E+308 Then
                                            ratioValue = results(6, row)
                                            ' Allocation type 1: column 6 is the ratio R and N2 =
                                            ' |N1*R|. With N1 = 50 and R = 1.5, N2 = 75 and the
                                            ' total is 125. Column 13 recomputes N2/N1 from the
                                            ' product, so here it equals R.
                                            rowValues(3) = NumberFormatter.FormatValue(Math.Abs(MathHelper.AbsValue(results(5, row) * results(6, row))), 0)
                                        End If
                                        rowValues(11) = results(5, row) + Math.Abs(MathHelper.AbsValue(results(5, row) * results(6, row)))
                                        rowValues(12) = NumberFormatter.FormatValue(results(6, row), settings.DecimalsRatio)
                                        rowValues(13) = NumberFormatter.FormatValue(Math.Abs(MathHelper.AbsValue(results(5, row) * results(6, row))) / results(5, row), settings.DecimalsRatio)
                                    Case 2
                                        ' Under allocation type 2, solving for group 1 splits by
                                        ' the percent. Power mode instead treats column 5 as the
                                        ' total.
                                        If settings.SolveFor = 5 Then
                                            ratioValue = results(6, row)
                                            groupN1 = results(5, row)
                                            ' Allocation type 2 while solving for group 1: column
                                            ' 6 is group 1's percent of the total, P. Then N2 =
                                            ' N1*(100-P)/P. With N1 = 60 and P = 40, N2 = 90, the
                                            ' total is 150 and column 13 shows 100*60/150 = 40.
                                            ' The parse limits keep P above 0 and below 100, so
                                            ' neither the division nor N2 can collapse to zero.
                                            groupN2 = Math.Abs(MathHelper.AbsValue(results(5, row) * (100 - results(6, row)) / results(6, row)))
                                            totalN = groupN1 + groupN2

                                            rowValues(2) = NumberFormatter.FormatValue(groupN1, 0)
                                            rowValues(3) = NumberFormatter.FormatValue(groupN2, 0)
                                            rowValues(11) = NumberFormatter.FormatValue(totalN, 0)
                                            rowValues(12) = NumberFormatter.FormatValue(results(6, row), settings.DecimalsPercent)
                                            rowValues(13) = NumberFormatter.FormatValue(100 * groupN1 / totalN, settings.DecimalsPercent)
                                        Else
                                            ratioValue = results(6, row)

                                            ' Allocation type 2 in power mode: column 5 holds the
                                            ' total N and P splits it. N1 = N*P/100, and N2 is the
                                            ' remainder, passed through the same late-bound Math
                                            ' call used for the flags. With N = 200 and P = 40, N1
                                            ' = 80, N2 = 120 and column 13 is 40. Columns 2 and 11
                                            ' stay numeric here instead of formatted text.
                                            rowValues(2) = Math.Abs(MathHelper.AbsValue(MathHelper.AbsValue(results(5, row)) * results(6, row) / 100))
                                            rowValues(3) = NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {MathHelper.AbsValue(results(5, row)) - rowValues(2)}, Nothing, Nothing, Nothing)

                                            rowValues(11) = Math.Abs(MathHelper.AbsValue(results(5, row)))

                                            rowValues(12) = NumberFormatter.FormatValue(results(6, row), settings.DecimalsPercent)
                                            rowValues(13) = NumberFormatter.FormatValue(100 * Math.Abs(MathHelper.AbsValue(MathHelper.AbsValue(results(5, row)) * results(6, row) / 100)) / Math.Abs(MathHelper.AbsValue(results(5, row))), settings.DecimalsPercent)
                                        End If
                                End Select

                                ' Cell 5 is the achieved alpha and cell 15 the entered one; both
                                ' use the alpha decimals.
                                rowValues(5) = NumberFormatter.FormatValue(alphaOutput, settings.DecimalsAlpha)
                                rowValues(15) = NumberFormatter.FormatValue(alphaInput, settings.DecimalsAlpha)
                                ' Cell 10 shows beta itself with the power decimals, next to cell
                                ' 1, which shows 1 minus beta.
                                rowValues(10) = NumberFormatter.FormatValue(results(4, row), settings.DecimalsPower)
                                ' Cells 6 and 7 are the first two parameter values, formatted with
                                ' the means decimals.
                                rowValues(6) = NumberFormatter.FormatValue(results(1, row), settings.DecimalsMeans)
                                rowValues(7) = NumberFormatter.FormatValue(results(2, row), settings.DecimalsMeans)

                                'Put the current data into the array for tabulation later
                                For colIndex = 1 To 15
                                    ' The rows are buffered rather than written here. The table
                                    ' header reads looks(0), boundaryKind and simCount, so it
                                    ' shows the values left by the last design run of the grid.
                                    tableData(row, colIndex) = rowValues(colIndex)
                                Next colIndex

                                ' Only the first MaxDetailReports rows get detail text, in row
                                ' order.
                                If row <= settings.MaxDetailReports Then
                                    ' The detail text opens with three fixed resource strings.
                                    ' Each AppendText then adds a label, a value and the separator
                                    ' from resource 249219.
                                    detailText(row) = StringTable.GetResourceString(1963361)
                                    detailText(row) = detailText(row) & StringTable.GetResourceString(1963633)
                                    detailText(row) = detailText(row) & StringTable.GetResourceString(1934901)
                                    ' rowValues(2) and rowValues(3) can be numbers rather than
                                    ' text in power mode under allocation type 2. The same append
                                    ' call receives them either way.
                                    detailText(row) = NumberFormatter.AppendText(detailText(row), StringTable.GetResourceString(250582), rowValues(2), StringTable.GetResourceString(249219))
                                    detailText(row) = NumberFormatter.AppendText(detailText(row), StringTable.GetResourceString(250591), rowValues(3), StringTable.GetResourceString(249219))
                                    If results(6, row) <> -1.7E+308 Then
                                        ' The power is shown as a percent, so two fewer decimals
                                        ' are used. With 4 power decimals, 0.81234 becomes 81.23.
                                        cellText = NumberFormatter.FormatValue((1 - results(4, row)) * 100, settings.DecimalsPower - 2)
                                    Else
                                        cellText = ""
                                    End If
                                    detailText(row) = NumberFormatter.AppendText(detailText(row), StringTable.GetResourceString(250618), cellText, StringTable.GetResourceString(249219))
                                    detailText(row) = NumberFormatter.AppendText(detailText(row), StringTable.GetResourceString(250625), rowValues(15), StringTable.GetResourceString(249219))
                                    detailText(row) = NumberFormatter.AppendText(detailText(row), StringTable.GetResourceString(1935123), rowValues(6), StringTable.GetResourceString(249219))
                                    detailText(row) = NumberFormatter.AppendText(detailText(row), StringTable.GetResourceString(1935132), rowValues(7), StringTable.GetResourceString(249219))
                                    ' The difference is formed only when neither of the first two
                                    ' parameter values is the -1.7E+308 sentinel; otherwise the
                                    ' cell is blank.
                                    If Not (results(1, row) = -1.7E+308) And Not (results(2, row) = -1.7E+308) Then
                                        ' The difference is the first parameter minus the second:
                                        ' 10.5 and 8.25 with 2 decimals give 2.25.
                                        cellText = NumberFormatter.FormatValue(results(1, row) - results(2, row), settings.DecimalsMeans)
                                    Else
                                        cellText = ""
                                    End If
                                    detailText(row) = NumberFormatter.AppendText(detailText(row), StringTable.GetResourceString(265128), cellText, StringTable.GetResourceString(249219))

                                    ' looks(0) here is whatever the latest design run produced for
                                    ' this row.
                                    If looks(0).AlternativeHypo = 0 Then
                                        cellText = StringTable.GetResourceString(250650)
                                    Else
                                        cellText = StringTable.GetResourceString(250657)
                                    End If
                                    ' The hypothesis line is added with BuildIndexedLabel at index
                                    ' 0, where the other lines use AppendText.
                                    detailText(row) = NumberFormatter.BuildIndexedLabel(0, detailText(row), StringTable.GetResourceString(265336), cellText)
                                    ' The number of stages comes from the latest design run for
                                    ' this row.
                                    cellText = looks(0).NumStages.ToString
                                    detailText(row) = NumberFormatter.AppendText(detailText(row), StringTable.GetResourceString(260119), cellText, StringTable.GetResourceString(249219))

                                    ' boundaryKind also comes from the latest design run and picks
                                    ' one of two fixed texts.
                                    If boundaryKind = 0 Then
                                        cellText = StringTable.GetResourceString(1935141)
                                    Else
                                        cellText = StringTable.GetResourceString(1935210)
                                    End If
                                    detailText(row) = NumberFormatter.AppendText(detailText(row), StringTable.GetResourceString(1935263), cellText, StringTable.GetResourceString(249219))
                                End If
                            Next
                        Next
                    Next
                Next
            Next
        Next

        ' When the global flag is set, only the power of row 1 is exported, and no tables,
        ' definitions or charts are written.
        If Globals.Flags.IsEnabled Then
            ' Only row 1 is exported, as its power 1 minus results(4, 1). The other rows and all
            ' document output are skipped.
            Globals.Flags.ExportPlot(procedureId, 1 - results(4, 1))
        Else
            ' With the numeric table off, none of the header, rows, definitions or layout settings
            ' are written. The detail section below still runs.
            If settings.ShowNumericResults = 1 Then
                headerDone = 0
                For reportRow = 1 To CInt(totalRows)
                    ' headerDone makes the title, design subheadings and column headers appear
                    ' once, before the first data row.
                    If headerDone = 0 Then
                        ' The subtitle becomes the page title's second line only here, so it is
                        ' missing from the page title when the numeric table is off.
                        doc.PageTitle.Line1a = subtitle
                        Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1935272), 0, doc)
                        Call ArgumentBridge.WritePanelValue(panels, doc, True, "")
                        ' The stage count in the header comes from looks(0) after the grid's last
                        ' design run.
                        Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935331), 0, looks(0).NumStages.ToString, 0, doc, 3)

                        ' For each design type, a subheading is added only for the boundary sets
                        ' that have skipped looks. It shows the matching entry from panels 1058 to
                        ' 1061.
                        Select Case looks(0).GSDesign
                            Case 1
                                If looks(0).BE.NumSkipped > 0 Then
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, panels(1058).Values2(0), 0, doc, 3)
                                End If
                            Case 2
                                If looks(0).BE.NumSkipped > 0 Then
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, panels(1058).Values2(0), 0, doc, 3)
                                End If
                            Case 3
                                If looks(0).BE.NumSkipped > 0 Then
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935431), 0, panels(1058).Values2(0), 0, doc, 3)
                                End If
                                If looks(0).BH.NumSkipped > 0 Then
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935486), 0, panels(1059).Values2(0), 0, doc, 3)
                                End If
                            Case 4
                                If looks(0).BE.NumSkipped > 0 Then
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, panels(1058).Values2(0), 0, doc, 3)
                                End If
                                If looks(0).BFE.NumSkipped > 0 Then
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, panels(1060).Values2(0), 0, doc, 3)
                                End If
                            Case 5
                                If looks(0).BE.NumSkipped > 0 Then
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, panels(1058).Values2(0), 0, doc, 3)
                                End If
                                If looks(0).BFE.NumSkipped > 0 Then
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, panels(1060).Values2(0), 0, doc, 3)
                                End If
                            Case 6
                                If looks(0).BE.NumSkipped > 0 Then
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935431), 0, panels(1058).Values2(0), 0, doc, 3)
                                End If
                                If looks(0).BH.NumSkipped > 0 Then
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935486), 0, panels(1059).Values2(0), 0, doc, 3)
                                End If
                                If looks(0).BFE.NumSkipped > 0 Then
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935592), 0, panels(1060).Values2(0), 0, doc, 3)
                                End If
                                If looks(0).BFH.NumSkipped > 0 Then
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935647), 0, panels(1061).Values2(0), 0, doc, 3)
                                End If
                            Case 7
                                If looks(0).BFE.NumSkipped > 0 Then
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, panels(1060).Values2(0), 0, doc, 3)
                                End If
                            Case 8
                                If looks(0).BFE.NumSkipped > 0 Then
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, panels(1060).Values2(0), 0, doc, 3)
                                End If
                            Case 9
                                If looks(0).BFE.NumSkipped > 0 Then
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935592), 0, panels(1060).Values2(0), 0, doc, 3)
                                End If
                                If looks(0).BFH.NumSkipped > 0 Then
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935647), 0, panels(1061).Values2(0), 0, doc, 3)
                                End If
                        End Select

                        ' The alternative hypothesis text also comes from the final run's
                        ' looks(0).
                        Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935702), 0, looks(0).AltHypoStr, 0, doc, 3)
                        ' A boundaryKind of 0 lists the boundary names for the design type; any
                        ' other value writes one fixed subheading instead.
                        If boundaryKind = 0 Then
                            Select Case looks(0).GSDesign
                                Case 1
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, doc, 3)
                                Case 2
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, doc, 3)
                                Case 3
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935794), 0, looks(0).BE.Name, 0, doc, 3)
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935867), 0, looks(0).BH.Name, 0, doc, 3)
                                Case 4
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, doc, 3)
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, doc, 3)
                                Case 5
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, doc, 3)
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, doc, 3)
                                Case 6
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935794), 0, looks(0).BE.Name, 0, doc, 3)
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935985), 0, looks(0).BFE.Name, 0, doc, 3)
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935867), 0, looks(0).BH.Name, 0, doc, 3)
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936056), 0, looks(0).BFH.Name, 0, doc, 3)
                                Case 7
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, doc, 3)
                                Case 8
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, doc, 3)
                                Case 9
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935985), 0, looks(0).BFE.Name, 0, doc, 3)
                                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936056), 0, looks(0).BFH.Name, 0, doc, 3)
                            End Select
                        Else
                            Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936127), 0, StringTable.GetResourceString(1936172), 0, doc, 3)
                        End If
                        ' The simulation count shown is the one left by the last design run,
                        ' formatted with no decimals.
                        Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936241), 0, NumberFormatter.FormatValue(simCount, 0), 0, doc, 3)
                        ' FormatSeed combines the seed, its flag and resource 102516 into a single
                        ' subheading line.
                        Call ArgumentBridge.AddFirstSubheading(RandomSource.FormatSeed(randomSeed, seedFlag, StringTable.GetResourceString(102516)), 2, doc, 3)

                        ' Two header rows are written per column set. The second row's entries
                        ' must match the data cells one for one: nine in size mode and eight in
                        ' power mode for set 0, eleven and ten for sets 1 and 2.
                        Select Case settings.ColumnSet
                            Case 0
                                If settings.SolveFor > 4 Then
                                    ' In size mode the first two column headers are both resource
                                    ' 277655, one for the target-power cell 14 and one for the
                                    ' achieved power in cell 1.
                                    Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, doc)
                                    Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(320963), 0, StringTable.GetResourceString(322687), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, doc)
                                Else
                                    Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, doc)
                                    Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(320963), 0, StringTable.GetResourceString(322687), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, doc)
                                End If
                            Case 1
                                If settings.SolveFor > 4 Then
                                    Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, doc)
                                    ' Column set 1 adds two 247314 headers over cells 12 and 13,
                                    ' the entered and resulting ratio.
                                    Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247314), 0, StringTable.GetResourceString(247314), 0, StringTable.GetResourceString(320963), 0, StringTable.GetResourceString(322687), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, doc)
                                Else
                                    Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, doc)
                                    Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247314), 0, StringTable.GetResourceString(247314), 0, StringTable.GetResourceString(320963), 0, StringTable.GetResourceString(322687), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, doc)
                                End If
                            Case 2
                                If settings.SolveFor > 4 Then
                                    Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, doc)
                                    ' Column set 2 uses 247317 for the same two cells, which hold
                                    ' the entered and resulting percent.
                                    Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247317), 0, StringTable.GetResourceString(247317), 0, StringTable.GetResourceString(320963), 0, StringTable.GetResourceString(322687), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, doc)
                                Else
                                    Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, doc)
                                    Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247317), 0, StringTable.GetResourceString(247317), 0, StringTable.GetResourceString(320963), 0, StringTable.GetResourceString(322687), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, doc)
                                End If
                        End Select

                        Select Case settings.SolveFor
                            Case 4
                                ' Power mode highlights the column headed 277655, the achieved
                                ' power column.
                                Call ArgumentBridge.HighlightColumn(StringTable.GetResourceString(277655), doc)
                            Case Else
                                ' Size mode always highlights the column headed 74384, the total
                                ' size in cell 11.
                                Call ArgumentBridge.HighlightColumn(StringTable.GetResourceString(74384), doc)
                                ' designChoice holds whichever of panels 323 or 313 was read for
                                ' the current mode, so which size columns get highlighted depends
                                ' on that list.
                                Select Case designChoice
                                    ' designChoice 1 highlights the column headed 247329, over
                                    ' cell 3, and choice 2 the one headed 247324, over cell 2.
                                    ' Every other value highlights both size columns.
                                    Case 1
                                        Call ArgumentBridge.HighlightColumn(StringTable.GetResourceString(247329), doc)
                                    Case 2
                                        Call ArgumentBridge.HighlightColumn(StringTable.GetResourceString(247324), doc)
                                    Case Else
                                        Call ArgumentBridge.AddHighlightedColumns(New String() {StringTable.GetResourceString(247324), StringTable.GetResourceString(247329)}, doc)
                                End Select
                        End Select

                        headerDone = 1
                    End If

                    ' showExtraColumns is Yes exactly when ColumnSet is 1 or 2. That keeps the
                    ' extra ratio or percent cells (12 and 13) in step with the wider headers
                    ' above.
                    If showExtraColumns = Pass2023.Enums._YesNo.Yes Then
                        If settings.SolveFor > 4 Then
                            ' The size-mode row with extra columns writes cells 14, 1, 2, 3, 11,
                            ' 12, 13, 6, 7, 15 and 5 in that order, the same order as its header
                            ' row.
                            Call ArgumentBridge.InvokeLateBound(tableData(reportRow, 14), 2, tableData(reportRow, 1), 2, tableData(reportRow, 2), 2, tableData(reportRow, 3), 2, tableData(reportRow, 11), 2, tableData(reportRow, 12), 2, tableData(reportRow, 13), 2, tableData(reportRow, 6), 2, tableData(reportRow, 7), 2, tableData(reportRow, 15), 2, tableData(reportRow, 5), 2, doc, "", 0)
                        Else
                            ' The power-mode row drops the target cell 14 and keeps the same order
                            ' for the rest.
                            Call ArgumentBridge.InvokeLateBound(tableData(reportRow, 1), 2, tableData(reportRow, 2), 2, tableData(reportRow, 3), 2, tableData(reportRow, 11), 2, tableData(reportRow, 12), 2, tableData(reportRow, 13), 2, tableData(reportRow, 6), 2, tableData(reportRow, 7), 2, tableData(reportRow, 15), 2, tableData(reportRow, 5), 2, doc, "", 0)
                        End If
                    ElseIf settings.SolveFor > 4 Then
                        ' Without extra columns, cells 12 and 13 are left out and the narrower
                        ' writer is used.
                        Call ArgumentBridge.AppendNumberedValues(tableData(reportRow, 14), 2, tableData(reportRow, 1), 2, tableData(reportRow, 2), 2, tableData(reportRow, 3), 2, tableData(reportRow, 11), 2, tableData(reportRow, 6), 2, tableData(reportRow, 7), 2, tableData(reportRow, 15), 2, tableData(reportRow, 5), 2, doc, "", 0)
                    Else
                        Call ArgumentBridge.AppendNumberedValues(tableData(reportRow, 1), 2, tableData(reportRow, 2), 2, tableData(reportRow, 3), 2, tableData(reportRow, 11), 2, tableData(reportRow, 6), 2, tableData(reportRow, 7), 2, tableData(reportRow, 15), 2, tableData(reportRow, 5), 2, doc, "", 0)
                    End If
                Next

                ' The list of definitions depends on the allocation type. lineCount is the last
                ' index, so lineCount 8 writes nine lines. Entry 5 is never filled and is not
                ' referenced.
                If settings.ShowDefinitions <> 0 Then
                    ' Entries 0 to 14 are filled from resources and messages. Each branch below
                    ' then picks a subset in its own order.
                    ReDim definitionText(14)
                    definitionText(0) = StringTable.GetResourceString(154765)
                    ' Any ratioKind other than 0 or 1 leaves entries 1 and 10 as Nothing.
                    If ratioKind = 0 Then
                        definitionText(1) = StringTable.GetResourceString(1936296)
                    ElseIf ratioKind = 1 Then
                        definitionText(1) = StringTable.GetResourceString(1936696)
                    End If
                    definitionText(2) = StringTable.GetResourceString(1963744)
                    definitionText(3) = StringTable.GetResourceString(1963930)
                    definitionText(4) = StringTable.GetResourceString(1964086)
                    definitionText(6) = StringTable.GetResourceString(1937782)
                    definitionText(7) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group0Value5)
                    definitionText(8) = StringTable.GetResourceString(1964428)
                    definitionText(9) = StringTable.GetResourceString(1938016)
                    If ratioKind = 0 Then
                        definitionText(10) = StringTable.GetResourceString(1938166)
                    ElseIf ratioKind = 1 Then
                        definitionText(10) = StringTable.GetResourceString(1938576)
                    End If
                    definitionText(11) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value30)
                    definitionText(12) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value31)
                    definitionText(13) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value32)
                    definitionText(14) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value33)
                    ' Size mode puts entry 9 second in every list, which makes its lists one line
                    ' longer than the matching power-mode lists.
                    Select Case settings.AllocationType
                        Case 0
                            If settings.SolveFor > 4 Then
                                lineCount = 8
                                ReDim tableTitles(lineCount)
                                tableTitles(0) = definitionText(0)
                                tableTitles(1) = definitionText(9)
                                tableTitles(2) = definitionText(1)
                                tableTitles(3) = definitionText(2)
                                tableTitles(4) = definitionText(8)
                                tableTitles(5) = definitionText(3)
                                tableTitles(6) = definitionText(4)
                                tableTitles(7) = definitionText(6)
                                tableTitles(8) = definitionText(10)
                            Else
                                lineCount = 7
                                ReDim tableTitles(lineCount)
                                tableTitles(0) = definitionText(0)
                                tableTitles(1) = definitionText(1)
                                tableTitles(2) = definitionText(2)
                                tableTitles(3) = definitionText(8)
                                tableTitles(4) = definitionText(3)
                                tableTitles(5) = definitionText(4)
                                tableTitles(6) = definitionText(6)
                                tableTitles(7) = definitionText(10)
                            End If
                        Case 1
                            ' Under allocation type 1, designChoice 0 uses the same short lists as
                            ' allocation 0. Other choices add entries 11 and 12 after entry 8.
                            If designChoice = 0 Then
                                If settings.SolveFor > 4 Then
                                    lineCount = 8
                                    ReDim tableTitles(lineCount)
                                    tableTitles(0) = definitionText(0)
                                    tableTitles(1) = definitionText(9)
                                    tableTitles(2) = definitionText(1)
                                    tableTitles(3) = definitionText(2)
                                    tableTitles(4) = definitionText(8)
                                    tableTitles(5) = definitionText(3)
                                    tableTitles(6) = definitionText(4)
                                    tableTitles(7) = definitionText(6)
                                    tableTitles(8) = definitionText(10)
                                Else
                                    lineCount = 7
                                    ReDim tableTitles(lineCount)
                                    tableTitles(0) = definitionText(0)
                                    tableTitles(1) = definitionText(1)
                                    tableTitles(2) = definitionText(2)
                                    tableTitles(3) = definitionText(8)
                                    tableTitles(4) = definitionText(3)
                                    tableTitles(5) = definitionText(4)
                                    tableTitles(6) = definitionText(6)
                                    tableTitles(7) = definitionText(10)
                                End If
                            ElseIf settings.SolveFor > 4 Then
                                lineCount = 10
                                ReDim tableTitles(lineCount)
                                tableTitles(0) = definitionText(0)
                                tableTitles(1) = definitionText(9)
                                tableTitles(2) = definitionText(1)
                                tableTitles(3) = definitionText(2)
                                tableTitles(4) = definitionText(8)
                                tableTitles(5) = definitionText(11)
                                tableTitles(6) = definitionText(12)
                                tableTitles(7) = definitionText(3)
                                tableTitles(8) = definitionText(4)
                                tableTitles(9) = definitionText(6)
                                tableTitles(10) = definitionText(10)
                            Else
                                lineCount = 9
                                ReDim tableTitles(lineCount)
                                tableTitles(0) = definitionText(0)
                                tableTitles(1) = definitionText(1)
                                tableTitles(2) = definitionText(2)
                                tableTitles(3) = definitionText(8)
                                tableTitles(4) = definitionText(11)
                                tableTitles(5) = definitionText(12)
                                tableTitles(6) = definitionText(3)
                                tableTitles(7) = definitionText(4)
                                tableTitles(8) = definitionText(6)
                                tableTitles(9) = definitionText(10)
                            End If
                        Case Else
                            ' Percent allocations add entries 13 and 14 in the same place where
                            ' the ratio lists add 11 and 12.
                            If settings.SolveFor > 4 Then
                                lineCount = 10
                                ReDim tableTitles(lineCount)
                                tableTitles(0) = definitionText(0)
                                tableTitles(1) = definitionText(9)
                                tableTitles(2) = definitionText(1)
                                tableTitles(3) = definitionText(2)
                                tableTitles(4) = definitionText(8)
                                tableTitles(5) = definitionText(13)
                                tableTitles(6) = definitionText(14)
                                tableTitles(7) = definitionText(3)
                                tableTitles(8) = definitionText(4)
                                tableTitles(9) = definitionText(6)
                                tableTitles(10) = definitionText(10)
                            Else
                                lineCount = 9
                                ReDim tableTitles(lineCount)
                                tableTitles(0) = definitionText(0)
                                tableTitles(1) = definitionText(1)
                                tableTitles(2) = definitionText(2)
                                tableTitles(3) = definitionText(8)
                                tableTitles(4) = definitionText(13)
                                tableTitles(5) = definitionText(14)
                                tableTitles(6) = definitionText(3)
                                tableTitles(7) = definitionText(4)
                                tableTitles(8) = definitionText(6)
                                tableTitles(9) = definitionText(10)
                            End If
                    End Select
                    ' lineCount is the last index of tableTitles, so the writer gets the count
                    ' together with the array.
                    Call ArgumentBridge.AddDefinitionLines(lineCount, tableTitles, doc)
                End If
                ' Report layout settings are applied only on the numeric-table path, after the
                ' rows and any definitions.
                Call ArgumentBridge.ApplyReportSettings(doc, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double], 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
            End If
            ' The detail section is written even when the numeric results are off, using the
            ' capped report count.
            Call DropoutTables.WriteRulerSection(1, StringTable.GetResourceString(252569), 1, 6, detailText, settings.MaxDetailReports, headerDone, rulers(1), subtitle, doc)
            ' The notes section always has four lines, indices 0 to 3, from fixed resources.
            If settings.ShowNotesSection <> 0 Then
                lineCount = 3
                ReDim tableTitles(lineCount)
                tableTitles(0) = StringTable.GetResourceString(87650)
                tableTitles(1) = StringTable.GetResourceString(1939108)
                tableTitles(2) = StringTable.GetResourceString(1939378)
                tableTitles(3) = StringTable.GetResourceString(1939618)
                Call DropoutTables.WriteGroupHeader(lineCount, tableTitles, doc, False)
            End If

            ' Three chart passes run whenever any plot flag is on: scatter, then line, then bar.
            ' Each pass reads its own option, interactive and show-when panels.
            If settings.PlotSettings.ShowPlots = 1 Or settings.PlotSettings.Show3VarPlots = 1 Or settings.PlotSettings.Show4VarPlots = 1 Then
                ' The chart test name is column title 0, read from panel 150.
                chartTitles.TestName = columnTitles(0)
                settings.PlotSettings.ProcIDNum = CType(procedureId, Pass2023.Enums.ProcId)
                settings.PlotSettings.PowerDisplay = ChartBuilder.PowerDisplayModes.DefaultDisplay
                settings.PlotSettings.PlotDataInputType = Pass2023.Enums._PlotDataInputType.TwoSample
                ' The chart settings point at result columns 5 and 6 for group 1 and for group 2,
                ' ratio or percent.
                settings.PlotSettings.SampleSize1Index = 5
                settings.PlotSettings.iN2_R_Perc = 6
                ' The sample-size type is the column set cast to the enum, and UseR is the
                ' allocation type cast the same way. Both therefore follow the branch taken
                ' earlier.
                settings.PlotSettings.SampleSizeType = CType(settings.ColumnSet, Pass2023.Enums._SampleSizeType)
                settings.PlotSettings.DisplayTotalN = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {panels(101).Values2(0)}, Nothing, Nothing, Nothing))
                settings.PlotSettings.TotalNTitle = CStr(panels(336).Values2(0))
                settings.PlotSettings.UseR = CType(settings.AllocationType, Pass2023.Enums._UseRType)
                ' LoadResults gets results, indices and the column titles, plus the list 4 values
                ' as the target list.
                Call settings.PlotSettings.LoadResults(totalRows, paramCounts, decimals, indices, results, columnTitles, chartTitles, paramValues4, True)

                settings.PlotSettings.PlotSubType = ChartBuilder.PlotSubTypeKind.ScatterSubType
                ' The Y axis is the solved-for result column: 4 for power, 5 or 6 for a group
                ' size.
                settings.PlotSettings.iYAxisParm = settings.SolveFor
                ' For the chart, a panel value of 0 or less sets the axis to 0 explicitly, where
                ' the earlier XAxisIndex assignment left the setting unchanged.
                If panels(23).Values2(0) > 0 Then
                    settings.PlotSettings.iXAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1945335), CInt(panels(23).Values2(0)), 1)))
                Else
                    settings.PlotSettings.iXAxisParm = 0
                End If
                If panels(24).Values2(0) > 0 Then
                    settings.PlotSettings.iLegendParm = CInt(Val(Mid(StringTable.GetResourceString(1945335), CInt(panels(24).Values2(0)), 1)))
                Else
                    settings.PlotSettings.iLegendParm = 0
                End If
                ' The scatter pass takes its interactive flag from panel 25 and its show-when mode
                ' from panel 70; its option is applied from panel 17.
                settings.PlotSettings.Interactive = CInt(panels(25).Values2(0))
                settings.PlotSettings.ShowWhen = CType(CInt(panels(70).Values2(0)), ChartBuilder.ShowWhenMode)
                Call ChartBuilder.ApplyPlotOption(panels(17).Values2(0), settings.PlotSettings, panelForm)

                settings.PlotSettings.PlotSubType = ChartBuilder.PlotSubTypeKind.LineSubType
                settings.PlotSettings.iYAxisParm = settings.SolveFor
                If panels(62).Values2(0) > 0 Then
                    settings.PlotSettings.iXAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1945335), CInt(panels(62).Values2(0)), 1)))
                Else
                    settings.PlotSettings.iXAxisParm = 0
                End If
                If panels(63).Values2(0) > 0 Then
                    ' Only the line and bar passes set a Z axis. The scatter pass never writes
                    ' iZAxisParm.
                    settings.PlotSettings.iZAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1945335), CInt(panels(63).Values2(0)), 1)))
                Else
                    settings.PlotSettings.iZAxisParm = 0
                End If
                If panels(64).Values2(0) > 0 Then
                    settings.PlotSettings.iLegendParm = CInt(Val(Mid(StringTable.GetResourceString(1945335), CInt(panels(64).Values2(0)), 1)))
                Else
                    settings.PlotSettings.iLegendParm = 0
                End If
                ' The line pass uses panels 53 and 71 for interactivity and show-when, and panel
                ' 52 for its option.
                settings.PlotSettings.Interactive = CInt(panels(53).Values2(0))
                settings.PlotSettings.ShowWhen = CType(CInt(panels(71).Values2(0)), ChartBuilder.ShowWhenMode)
                Call ChartBuilder.ApplyPlotOption(panels(52).Values2(0), settings.PlotSettings, panelForm)

                ' The bar pass reads its axis and legend choices from panels 62 to 64, the same
                ' panels as the line pass.
                settings.PlotSettings.PlotSubType = ChartBuilder.PlotSubTypeKind.BarSubType
                settings.PlotSettings.iYAxisParm = settings.SolveFor
                If panels(62).Values2(0) > 0 Then
                    settings.PlotSettings.iXAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1945335), CInt(panels(62).Values2(0)), 1)))
                Else
                    settings.PlotSettings.iXAxisParm = 0
                End If
                If panels(63).Values2(0) > 0 Then
                    settings.PlotSettings.iZAxisParm = CInt(Val(Mid(StringTable.GetResourceString(1945335), CInt(panels(63).Values2(0)), 1)))
                Else
                    settings.PlotSettings.iZAxisParm = 0
                End If
                If panels(64).Values2(0) > 0 Then
                    settings.PlotSettings.iLegendParm = CInt(Val(Mid(StringTable.GetResourceString(1945335), CInt(panels(64).Values2(0)), 1)))
                Else
                    settings.PlotSettings.iLegendParm = 0
                End If
                ' The bar pass uses panels 55 and 72, and panel 54 for its option.
                settings.PlotSettings.Interactive = CInt(panels(55).Values2(0))
                settings.PlotSettings.ShowWhen = CType(CInt(panels(72).Values2(0)), ChartBuilder.ShowWhenMode)
                Call ChartBuilder.ApplyPlotOption(panels(54).Values2(0), settings.PlotSettings, panelForm)
            End If

            ' Same condition as the chart passes, so the chart section is laid out only when
            ' charts were built.
            If settings.PlotSettings.ShowPlots = 1 Or settings.PlotSettings.Show3VarPlots = 1 Or settings.PlotSettings.Show4VarPlots = 1 Then
                With panelForm
                    RtfFormatting.AppendText(.RichTextBox_Notes, sectionTitles(6))
                End With

                ' These two document flags are set only when charts were built, just before the
                ' rulers are laid out.
                doc.PictureSizeFlag = 1
                doc.FirstSectionTitle = 1

                ' The blank line separates the chart section from the numeric table and is written
                ' only when that table exists.
                If settings.ShowNumericResults = 1 Then Call ArgumentBridge.WriteEmptyLine(doc)
                Call ArgumentBridge.LayoutRulers(settings.PlotSettings, rulers, doc, StringTable.GetResourceString(87639))

                ' Section title 4 heads the chart paragraphs. sectionCount and childSections are
                ' passed through so the section lists can be read afterwards.
                Call ArgumentBridge.WriteRulerParagraphs(rulerIndex, sectionTitles(4), 4, 4, 1, chartNotes, sectionCount, sectionTitles, rulers, childSections, doc)
            End If
            ' The section lists are read on every non-export path, whether or not charts were
            ' built.
            Call ArgumentBridge.ReadSectionLists(0, sectionCount, childSections, sectionTitles)
            ' The finished document is shown through the form, with panel 90's value passed as the
            ' first argument.
            panelForm.ShowPanelNotes(CInt(panels(90).Values2(0)), doc)
        End If

z_Exit:
        ' Editing is re-enabled on both the normal and the unexpected-error paths.
        Call ArgumentBridge.EnableEditing(True)
        Cursor.Current = Cursors.Default
        Exit Sub
' Resume clears the error state and leaves through z_Exit, so editing is re-enabled on this path
' too.
z_Err:
        Cursor.Current = Cursors.Default
        ' Unexpected errors, including a non-numeric detail-report count, are reported by
        ' ShowLoadError instead of a specific message.
        Call SeriesSpecParser.ShowLoadError()
        Resume z_Exit
1:
        ' This path shows the message and ends the Sub without passing through z_Exit.
        Cursor.Current = Cursors.Default
        ' The message is the one left by the check that jumped here: seed, hypothesis values,
        ' alpha, list parsing, grid size or a design run.
        MsgBox(errorMessage)
    End Sub

End Module
