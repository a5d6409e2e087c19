Imports Pass2023
Imports Pass2023.Enums
Imports GroupSequential.PanelObjects

''' <summary>
''' Builds the two-group report in one pass. It reads panel settings into opts, parses up to eight
''' value lists, solves one quantity for every combination of list entries, and then writes tables,
''' column definitions, plot notes and charts.
''' </summary>
Module ReportBuilder18
    ''' <summary>
    ''' panelItems is indexed by fixed panel positions, and each Values2(0) is read as the current
    ''' setting. procId selects the Globals.ProcedureList entry used for the title and is passed to
    ''' the plot data.
    ''' </summary>
    Public Sub BuildPlotReport(ByRef procId As Integer, ByRef panelItems() As PanelObjType, ByRef panel As PanelFrm)
        Dim diffWidth As Double
        Dim listOption As Integer
        Dim effectH As Double
        Dim alphaList() As Double
        Dim baseN As Double
        Dim solvedN As Double
        Dim nStarList() As Double
        Dim chartTitles As PassChartTitlesType
        Dim yValue As Double
        Dim converged As Integer
        Dim errorText As String
        Dim report As HeType
        ' In a Visual Basic Dim list, the type after the last name applies to every name, so these
        ' seven loop indices are all Object. That is why the row loop stores each one into
        ' indexTable through CInt, while n1Index is declared Integer and is stored directly.
        Dim n2Index, diffIndex, prop2Index, alphaIndex, nStarIndex, effectIndex, betaIndex As Object
        Dim iterCount As Integer
        ' Both names take the Double type. n1List feeds results column 1 and n2List feeds column
        ' 2, with one entry read per row through n1Index and n2Index.
        Dim n1List(), n2List() As Double
        Dim maxIter, lowerBound, upperBound, nValue As Double
        Dim effectList() As Double
        Dim sigmaValue As Double
        Dim betaList() As Double
        Dim powerValue As Double
        Dim defCount As Integer
        Dim stepLow, stepHigh As Double
        ' sectionResults is handed to every ComputeDiffWidth call together with the panel. This
        ' method does not read it back.
        Dim sectionResults As ModelTypes.SectionResults
        Dim searchLow, searchHigh, effectRatio As Double
        Dim definitions() As String
        Dim diffList(), prop2List() As Double
        Dim sectionCount As Integer
        Dim lowLimit, highLimit, criticalValue As Double
        Dim plotNotes() As String
        ' opts carries every panel setting read below into the ConfidenceCalculator calls. Its
        ' PlotData member also carries the results table into the chart builder, so fields set
        ' early, such as It, BetaTypeIndex and SampleSizeType, steer both the solver and the
        ' charts.
        Dim opts As ConfidenceCalculator.CalcOptions
        Dim calcA, calcB, calcC, calcD, calcE, calcF As Double
        Dim tolerance As Double
        ' results is sized after the lists are parsed. Rows are combinations, and columns 1 to 8
        ' hold the eight parameter values, with the solved value overwriting one of them. Column 9
        ' holds the starting guess.
        Dim results(,) As Double
        Dim chartIndex As Integer
        Dim span, effectSize As Double
        Dim parmIndex, n1Index As Integer
        Dim plotTypes() As Integer
        ' indexTable holds, for each row and parameter, the position of the value within its list.
        ' Its row numbers are the same as those of results.
        Dim indexTable(,) As Integer
        Dim guessColumn As Integer
        ' showDetail chooses the wider table rows that include rowValues 12 and 13. It stays No2
        ' unless a list option below turns it on.
        Dim showDetail As _YesNo
        Dim rowCount, listType As Integer
        Dim stepStart, betaPart, sigmaPart, effectTotal As Double
        Dim listCounts() As Integer
        Dim totalRows As Double
        ' rowValues is rebuilt as a fresh 24-slot array for every row. It holds the formatted
        ' cells shared by the table row, the Dropout summary and the plot notes.
        Dim rowValues() As Object
        Dim currentN As Double
        Dim extraIndex() As Integer
        Dim columnTitles() As String
        Dim minValues(), maxValues() As Double
        Dim text As String
        Dim columnNames() As String
        Dim subtitle As String
        Dim titles() As String
        Dim rulers() As RulerType
        ' sections has slots 0 and 1 and is passed, with titles, to ReadSectionLists at the end of
        ' the report.
        Dim sections(1) As SectionListType
        Dim stopOption, tailMode, headerDone As Integer
        Dim maxSteps As Double
        Dim extra As Object
        Dim scaleFactor As Double
        Dim labels(1) As String
        Dim percentText, sigmaLabel, footerText, nText As String
        Dim notesPanel As PanelFrm
        Dim notesBox As RichTextBox
        '============================================================================
        showDetail = _YesNo.No2
        ' The eight parameters map to results columns 1 to 8 and to the eight nested loops. They
        ' are the N1 list, the N2-R list, the difference or first-proportion list, the
        ' second-proportion list, and the lists parsed from SigmaType, BetaType, NStopTitle and
        ' SubNStopTitle.
        opts.PlotData.NumParameters = 8    '# of regression beta parameters

        ' NumParameters 8 sizes these arrays 0 to 8, and the parameters use indices 1 to 8.
        ReDim listCounts(opts.PlotData.NumParameters)
        ' plotTypes holds one display type per results column and is filled after the column
        ' titles are chosen.
        ReDim plotTypes(opts.PlotData.NumParameters)

        Globals.ProgressCount = 0
        ' Every exit path sets the cursor back to default: the normal return through L3, the error
        ' handler at L4, and the list-error exit at L5.
        Cursor.Current = Cursors.WaitCursor
        Globals.ProgressCount = 0

        notesPanel = panel
        notesBox = notesPanel.RichTextBox_Notes
        ' The notes box is taken from the panel, appended to and assigned back. The same three
        ' steps report progress inside the loop.
        RtfFormatting.AppendText(notesBox, Globals.InfoMessages(53))
        notesPanel.RichTextBox_Notes = notesBox

        ' From here on, any runtime error, such as a failed CInt on a panel value or an
        ' out-of-range index, jumps to L4. Problems found while parsing the lists are reported
        ' through errorText and L5 instead.
        On Error GoTo L4

        ' titles runs from 0 to 6, and only slots 1, 4 and 6 are set. Slot 6 is appended to the
        ' notes after the charts.
        ReDim titles(6)
        ' The procedure title becomes the page title once the page title has been reset further
        ' down.
        titles(1) = Globals.ProcedureList(procId).Title
        ' titles(4) is set here but only reaches other code through the whole titles array passed
        ' to ReadSectionLists at the end.
        titles(4) = StringTable.GetResourceString(87639)
        titles(6) = StringTable.GetResourceString(245105)

        ' maxValues, minValues and extraIndex are sized 0 to 8 like listCounts. columnTitles gets
        ' one extra slot, 9, which the title loop below fills.
        ReDim maxValues(opts.PlotData.NumParameters)
        ReDim minValues(opts.PlotData.NumParameters)
        ReDim columnTitles(opts.PlotData.NumParameters + 1)
        ReDim extraIndex(opts.PlotData.NumParameters)

        tolerance = Globals.Tolerance2

        With opts
            ' TestID is read once here and later chooses the first subheading, the last plot-note
            ' label and the group definitions. Values 0 to 5 each have their own text in the
            ' subheading and note selects, and anything higher shares the Case Else text.
            .TestID = panelItems(308).Values2(0)

            ' Panel item 31 decides whether the third list holds differences or first proportions.
            ' It also decides which panel item supplies that list's text, item 4 or item 5. A
            ' value other than 0 or 1 leaves both fields as they were.
            Select Case panelItems(31).Values2(0)
                Case 0    'difference
                    .ParmType = _ParmType.Diff
                    .AlternativeHypothesis = UCase$(Trim$(CStr(panelItems(4).Values2(0))))
                Case 1    'proportion
                    .ParmType = _ParmType.Prop
                    .AlternativeHypothesis = UCase$(Trim$(CStr(panelItems(5).Values2(0))))
            End Select

            ' MinimumRegressionOrder chooses where the BetaType text comes from, the heading
            ' subheadings and layouts, the bound cells in each table row, several plot-note texts,
            ' the chart TestName and NumTails, and columnNames 1, 9 and 10.
            .MinimumRegressionOrder = CInt(panelItems(7).Values2(0))

            ' Math.Abs makes a negative panel value count the same as a positive one. The only
            ' later test is whether the value is nonzero, which turns on the group definitions.
            .MaximumRegressionOrder = Math.Abs(panelItems(161).Values2(0))

            ' The three fields set here hold list text, not headings. HypothesisTestingTitle is
            ' parsed into n1List and BetaTestingTitle into n2List, both from fixed resource text.
            ' RTestingTitle, from panel item 112, is parsed into prop2List.
            .HypothesisTestingTitle = StringTable.GetResourceString(2675)
            .BetaTestingTitle = StringTable.GetResourceString(21503)
            .RTestingTitle = UCase$(Trim$(CStr(panelItems(112).Values2(0))))

            ' SigmaType is the text parsed into alphaList with bounds 0 to 1. That list fills
            ' results column 5, which the notes show multiplied by 100.
            .SigmaType = UCase$(Trim$(CStr(panelItems(8).Values2(0))))

            ' The nStarList text comes from panel item 9 when MinimumRegressionOrder is 0 and from
            ' item 307 otherwise.
            If .MinimumRegressionOrder = 0 Then
                ' BetaType becomes nStarList, parsed with an upper bound of 1.0E+200 and a lower
                ' bound of 0. Each entry is copied into column 6 and into the guess column for its
                ' rows.
                .BetaType = UCase$(Trim$(CStr(panelItems(9).Values2(0))))
            Else
                .BetaType = UCase$(Trim$(CStr(panelItems(307).Values2(0))))
            End If

            ' iCalcNLimits 0 feeds both the tailMode chain and the choice of resource 1437923 over
            ' 1437912 in the plot notes.
            .iCalcNLimits = 0

            .SetupType = Math.Abs(panelItems(306).Values2(0))

            ' jStartAxes 0 means the second-proportion list is parsed from RTestingTitle, and in
            ' the Prop mode each row reads its second value from prop2List.
            .jStartAxes = 0
        End With

        ' maxIter is 0 until this call. The failure tests in the row loop compare iterCount with
        ' the value this call leaves.
        FormLauncher.ClampSampleSize(maxIter)

        opts.IncludeTypeOfLine = 0

        '=========================================
        'set the solve-for parameter and the list titles

        stopOption = panelItems(1).Values2(0) + 1
        ' stopOption 1 sets It 6. Any other value reads panel item 323 to choose It 7 or 8 and the
        ' list titles. listOption keeps whichever panel item set it last, and it is read again
        ' when the column definitions are chosen.
        Select Case stopOption
            ' Panel item 1 is offset by one, so a panel value of 0 gives stopOption 1 and It 6.
            ' The list titles for It 6 are set in the separate block after this Select.
            Case 1
                opts.It = 6
            Case Else
                listOption = panelItems(323).Values2(0)
                '-------------------------------------------------------------------------------------
                Select Case listOption
                    ' Option 0 solves column 7 with BetaTypeIndex 1, so the search ties the second
                    ' value to the trial through the column 8 ratio. ARatio 8 is set only in this
                    ' case and in the It 6 option 0.
                    Case 0
                        opts.It = 7
                        opts.BetaTypeIndex = 1
                        chartTitles.ARatio = 8
                        opts.NStopTitle = StringTable.GetResourceString(2681)
                        opts.SubNStopTitle = StringTable.GetResourceString(21503)
                        opts.SampleSizeType = 0
                    Case 1
                        ' Option 1 is the only path to It 8. With BetaTypeIndex 0, the search runs
                        ' on sigmaValue and column 8 receives its rounded result. NStopTitle comes
                        ' from the panel here, and the fixed resource text is used for the column
                        ' 8 list.
                        opts.It = 8
                        opts.BetaTypeIndex = 0
                        opts.NStopTitle = UCase$(Trim$(CStr(panelItems(320).Values2(0))))
                        opts.SubNStopTitle = StringTable.GetResourceString(2681)
                        opts.SampleSizeType = 0
                    Case 2
                        ' Option 2 solves column 7 with BetaTypeIndex 0. The search loop then
                        ' leaves sigmaValue as the statistics and width calls set it, and column 8
                        ' keeps its list value unless the search fails.
                        opts.It = 7
                        opts.BetaTypeIndex = 0
                        opts.NStopTitle = StringTable.GetResourceString(2681)
                        opts.SubNStopTitle = UCase$(Trim$(CStr(panelItems(321).Values2(0))))
                        opts.SampleSizeType = 0
                    Case 3
                        ' Option 3 uses the ratio form like option 0, but with SampleSizeType 1.
                        ' That switches column title 8 to panel item 337 and plotTypes(8) to
                        ' N_NiType, and showDetail adds the ratio cells to each row.
                        opts.It = 7
                        opts.BetaTypeIndex = 1
                        opts.NStopTitle = StringTable.GetResourceString(2681)
                        opts.SubNStopTitle = UCase$(Trim$(CStr(panelItems(322).Values2(0))))
                        showDetail = _YesNo.Yes
                        opts.SampleSizeType = 1
                    Case 4
                        ' Option 4 reads column 8 as a percentage (BetaTypeIndex 2) with
                        ' SampleSizeType 2. That takes column titles 7 and 8 from panel items 336
                        ' and 338 and plotTypes(8) from RType.
                        opts.It = 7
                        opts.BetaTypeIndex = 2
                        opts.NStopTitle = StringTable.GetResourceString(2681)
                        opts.SubNStopTitle = UCase$(Trim$(CStr(panelItems(328).Values2(0))))
                        showDetail = _YesNo.Yes
                        opts.SampleSizeType = 2
                End Select
        End Select

        ' Only It 6 reaches this block. Its list option comes from panel item 313 instead of 323,
        ' and Case Else covers every value above 2.
        If opts.It < 7 Then
            listOption = panelItems(313).Values2(0)

            '-------------------------------------------------------------------------------------
            Select Case listOption
                Case 0
                    ' In It 6 no search loop runs, so BetaTypeIndex here only chooses the bounds
                    ' used to parse the column 8 list and how columns 7 and 8 are turned into row
                    ' cells and column definitions.
                    opts.BetaTypeIndex = 1
                    chartTitles.ARatio = 8
                    opts.NStopTitle = UCase$(Trim$(CStr(panelItems(6).Values2(0))))
                    opts.SubNStopTitle = StringTable.GetResourceString(21503)
                    opts.SampleSizeType = 0
                Case 1
                    ' Option 1 keeps column 8 as a plain count. Its list text comes from panel
                    ' item 117, and NStopTitle comes from item 317, as in option 2.
                    opts.BetaTypeIndex = 0
                    opts.NStopTitle = UCase$(Trim$(CStr(panelItems(317).Values2(0))))
                    opts.SubNStopTitle = UCase$(Trim$(CStr(panelItems(117).Values2(0))))
                    opts.SampleSizeType = 0
                Case 2
                    ' Option 2 is the It 6 counterpart of the It 7 option 3: a ratio in column 8,
                    ' SampleSizeType 1 and the detailed rows.
                    opts.BetaTypeIndex = 1
                    opts.NStopTitle = UCase$(Trim$(CStr(panelItems(317).Values2(0))))
                    opts.SubNStopTitle = UCase$(Trim$(CStr(panelItems(118).Values2(0))))
                    showDetail = _YesNo.Yes
                    opts.SampleSizeType = 1
                Case Else
                    ' Every It 6 option value above 2 selects the percentage form, with both list
                    ' texts taken from panel items 329 and 330.
                    opts.BetaTypeIndex = 2
                    opts.NStopTitle = UCase$(Trim$(CStr(panelItems(329).Values2(0))))
                    opts.SubNStopTitle = UCase$(Trim$(CStr(panelItems(330).Values2(0))))
                    showDetail = _YesNo.Yes
                    opts.SampleSizeType = 2
            End Select
        End If

        With opts
            ' Only positive selections are looked up. A value of 0 or below leaves iXAxisParm as
            ' it was, and the chart section sets PlotData.iXAxisParm to 0 explicitly in that case.
            If panelItems(23).Values2(0) > 0 Then    'xvar
                ' The panel selection position, counted from 1 by Mid$, picks one character of
                ' resource 1668452, and Val turns that character into a parameter number. A
                ' selection of 0 leaves the field unassigned. The chart section repeats this
                ' lookup for each chart.
                .iXAxisParm = Val(Mid$(StringTable.GetResourceString(1668452), CInt(panelItems(23).Values2(0)), 1))
            End If

            If panelItems(24).Values2(0) > 0 Then    'legend
                .iLegendParm = Val(Mid$(StringTable.GetResourceString(1668452), CInt(panelItems(24).Values2(0)), 1))
            End If

            ' NumVars controls the table. Only the value 1, after Math.Abs, writes headings, rows,
            ' column definitions and the report settings, and adds the empty line before the
            ' charts.
            .NumVars = Math.Abs(panelItems(11).Values2(0))

            ' A nonzero NumBetas turns on the column definitions block. The value is also passed
            ' to Dropout.Configure.
            .NumBetas = Math.Abs(panelItems(47).Values2(0))

            If panelItems(144).Values2(0) = StringTable.GetResourceString(246387) Then
                ' A match with resource 246387 gives 5000, the same as the row cap, so every row
                ' can get a plot note. Otherwise the panel value is taken as the note count.
                .NRange = 5000
            Else
                ' CInt runs before Math.Abs, so a panel value that cannot be converted raises an
                ' error and ends at L4. A negative count such as -40 becomes 40.
                .NRange = Math.Abs(CInt(panelItems(144).Values2(0)))
            End If

            ' A panel item 28 value of 0 sets NRange to 0. plotNotes is then never allocated, and
            ' the note block is skipped because rowCount starts at 1.
            Select Case Math.Abs(panelItems(28).Values2(0))
                Case 0
                    ' This override comes after the 5000 setting, so panel item 28 at 0 turns off
                    ' the notes whatever item 144 holds.
                    .NRange = 0
            End Select
        End With

        '******************************************************************

        With opts.PlotData
            .ShowPlots = Math.Abs(panelItems(12).Values2(0))
            .Show3VarPlots = Math.Abs(panelItems(50).Values2(0))
            .Show4VarPlots = Math.Abs(panelItems(51).Values2(0))
        End With

        With opts
            ' SigFmt formats column 5 in the rows, and in the notes with 2 subtracted. SigEpsFmt
            ' formats the proportions, the difference and both bounds.
            .SigFmt = panelItems(20).Values2(0)
            .SigEpsFmt = panelItems(22).Values2(0)

            ' RhoFmt formats the ratio cells and is also given to the charts as chartTitles.Fmt.
            .RhoFmt = panelItems(145).Values2(0)

            ' NStopFmt formats the solved value in rowValues 1 and 6 and the starting guess quoted
            ' in the notes. NRegFmt formats the same guess in the table cell rowValues(7).
            .NStopFmt = panelItems(46).Values2(0)

            .NRegFmt = panelItems(342).Values2(0)
            ' RatioFmt is used only in the percentage form, for rowValues 12 and 13.
            .RatioFmt = panelItems(331).Values2(0)

            ' These five type codes feed plotTypes. NsType goes to column 5, Beta_BetaiType to
            ' columns 3 and 4, BetaiType to column 6, and N_NiType or RType to column 8, depending
            ' on SampleSizeType.
            .NsType = panelItems(21).Values2(0)
            .Beta_BetaiType = panelItems(310).Values2(0)
            .BetaiType = panelItems(311).Values2(0)

            .N_NiType = panelItems(339).Values2(0)
            .RType = panelItems(340).Values2(0)
        End With

        ' The trimmed subtitle is placed on the page title before the table heading, and it is
        ' also passed to WriteRulerSection and Dropout.WriteResults.
        subtitle = Trim(CStr(panelItems(13).Values2(0)))

        PlotHelpers.SetChartDisplayFlags(2, opts.ChartData, opts.PlotData, panelItems)

        chartIndex = 2

        ' rulers has slots 0 to 2. Slot 1 goes to WriteRulerSection, and the whole array goes to
        ' LayoutRulers after the charts.
        ReDim rulers(2)
        ' Slots 3 to 9 take their titles from panel items 153 to 159. Slots 3, 7 and 8 are then
        ' replaced according to ParmType and SampleSizeType.
        For parmIndex = 3 To 9

            columnTitles(parmIndex) = CStr(panelItems(150 + parmIndex).Values2(0))

        Next

        Select Case opts.ParmType
            Case _ParmType.Diff
                ' In the Diff mode this assigns the same panel item the loop already gave slot 3.
                ' In the Prop mode, item 152 replaces it.
                columnTitles(3) = CStr(panelItems(153).Values2(0))
            Case _ParmType.Prop
                columnTitles(3) = CStr(panelItems(152).Values2(0))
        End Select

        Select Case opts.SampleSizeType
            Case 0
                ' SampleSizeType 0 keeps the titles from the loop (items 157 and 158). Type 1
                ' swaps only slot 8 to item 337, and type 2 takes both slots from items 336 and
                ' 338.
                columnTitles(7) = CStr(panelItems(157).Values2(0))
                columnTitles(8) = CStr(panelItems(158).Values2(0))
            Case 1
                columnTitles(7) = CStr(panelItems(157).Values2(0))
                columnTitles(8) = CStr(panelItems(337).Values2(0))
            Case 2
                columnTitles(7) = CStr(panelItems(336).Values2(0))
                columnTitles(8) = CStr(panelItems(338).Values2(0))
        End Select

        ' The loop left slot 6 holding panel item 156. Here it is set to item 159, the same item
        ' as slot 9.
        columnTitles(6) = CStr(panelItems(159).Values2(0))

        ' plotTypes gives the display type for results columns 1 to 8. Column 7 is fixed at 0, and
        ' column 8 follows SampleSizeType.
        plotTypes(1) = opts.NFmt
        plotTypes(2) = opts.NFmt
        ' Columns 3 and 4, the two proportion-or-difference values, share one type code.
        plotTypes(3) = opts.Beta_BetaiType
        plotTypes(4) = opts.Beta_BetaiType
        plotTypes(5) = opts.NsType
        plotTypes(6) = opts.BetaiType

        plotTypes(7) = 0
        Select Case opts.SampleSizeType
            Case 0
                plotTypes(8) = 0
            Case 1
                plotTypes(8) = opts.N_NiType
            Case 2
                plotTypes(8) = opts.RType
        End Select
        '--------------------------------------
        opts.PlotData.PowerId = 6

        ' PowerId 6 with NumParameters 8 copies the title in slot 9 (panel item 159, from the loop
        ' above) into slot 6. Slot 6 is the column that holds the solved value in It 6.
        columnTitles(opts.PlotData.PowerId) = columnTitles(opts.PlotData.NumParameters + 1)

        '---------------------------------------------------------------
        ArgumentBridge.ResetDocument(report)

        ' These three layout values are set on the shared Globals.Options2 before the page title
        ' is reset. They stay set after this method returns.
        Globals.Options2.LayoutPrimary = -1
        Globals.Options2.LayoutSecondary = 0
        Globals.Options2.LayoutTertiary = 0
        ArgumentBridge.ResetPageTitle(report.PageTitle)

        ' The title is assigned after the ResetPageTitle call just above.
        report.PageTitle.Title = titles(1)

        ReDim labels(1)
        ' Both iCalcNLimits and jStartAxes are set to 0 earlier in this method, so as shown this
        ' chain yields tailMode 4 and keeps RTestingTitle. Modes 1 and 3 clear RTestingTitle, so
        ' no second list would be parsed from it.
        If opts.iCalcNLimits <> 0 Then
            If opts.jStartAxes <> 0 Then
                tailMode = 1
                opts.RTestingTitle = ""
            Else
                ' tailMode is the first argument of every ComputeDiffWidth call in the row loop,
                ' so the branch chosen here applies to every row.
                tailMode = 2
            End If
        Else
            If opts.jStartAxes <> 0 Then
                tailMode = 3
                opts.RTestingTitle = ""
            Else
                tailMode = 4
            End If
        End If

        '-----------------------------------
        Select Case opts.IncludeTypeOfLine
            ' IncludeTypeOfLine is set to 0 above, so the Case Else value of 1 applies and
            ' divisions by scaleFactor leave values unchanged.
            Case 2
                scaleFactor = 1.5
            Case 3
                scaleFactor = 1.0966227112321487
            Case 4
                scaleFactor = 0.954929658551373
            Case Else
                scaleFactor = 1
        End Select
        '----------------------------------------------------------------------------
        'do not calculate if an error occurs while reading the lists
        listCounts(5) = FormLauncher.ParseSequence(opts.SigmaType, 1, 0, alphaList, 5, opts.It, errorText, "", True, 0)
        ' Lists are parsed in turn, and the first message in errorText stops the run before any
        ' calculation, so later lists are not parsed.
        If errorText > "" Then GoTo L5

        ' nStarList feeds both column 6 and the starting guess in column 9.
        listCounts(6) = FormLauncher.ParseSequence(opts.BetaType, 1.0E+200, 0, nStarList, 6, opts.It, errorText, "", True, 0)
        ' Parsing stops at the first list that reports an error. The lists parsed before it keep
        ' their contents, but nothing is sized or computed.
        If errorText > "" Then GoTo L5

        'N1
        listCounts(1) = FormLauncher.ParseSequence(opts.HypothesisTestingTitle, 1.0E+200, -1.0E+200, n1List, 1, opts.It, errorText, "", True, 0)
        ' n1List accepts values from -1.0E+200 to 1.0E+200. Its entries go unchanged into results
        ' column 1, which, with column 2, forms the numerator of effectSize.
        If errorText > "" Then GoTo L5

        'N2/R
        listCounts(2) = FormLauncher.ParseSequence(opts.BetaTestingTitle, 1.0E+200, -1.0E+200, n2List, 2, opts.It, errorText, "", True, 0)
        ' n2List has the same wide bounds and fills results column 2, and its formatted value
        ' appears as rowValues(8) in the notes.
        If errorText > "" Then GoTo L5

        With opts
            Select Case .ParmType

                Case _ParmType.Diff
                    ' Difference lists are bounded to -1 to 1 and proportion lists to 0.0001 to
                    ' 0.9999. The row loop later keeps the implied first proportion within the
                    ' same 0.0001 to 0.9999 range.
                    listCounts(3) = FormLauncher.ParseSequence(.AlternativeHypothesis, 1, -1, diffList, 3, opts.It, errorText, "", True, 0)
                    If errorText > "" Then GoTo L5

                Case _ParmType.Prop
                    ' In the Prop mode the third list is itself a proportion, bounded to 0.0001 to
                    ' 0.9999, and rowValues 9 and 23 later derive the difference from it.
                    listCounts(3) = FormLauncher.ParseSequence(.AlternativeHypothesis, 0.9999, 0.0001, diffList, 3, opts.It, errorText, "", True, 0)
                    If errorText > "" Then GoTo L5

            End Select

        End With

        'prop 2
        If opts.jStartAxes = 1 Then
            ' With jStartAxes 1, no second-proportion list is parsed. The count is forced to 1 so
            ' its loop runs once, and prop2List is only sized, so its entries stay 0.
            listCounts(4) = 1
            ' prop2List is sized from the third list's count. With listCounts(4) forced to 1, only
            ' prop2List(1) is read, and it exists whenever listCounts(3) is at least 1. A count of
            ' 0 means no rows run at all.
            ReDim prop2List(listCounts(3))
        Else
            ' With jStartAxes 0, the second-proportion list is parsed with the same 0.0001 to
            ' 0.9999 bounds as the Prop list, so the Diff-mode check on their sum starts from
            ' valid proportions.
            listCounts(4) = FormLauncher.ParseSequence(opts.RTestingTitle, 0.9999, 0.0001, prop2List, 4, opts.It, errorText, "", True, 0)
            If errorText > "" Then GoTo L5
        End If
        If opts.It = 7 Then
            ' In It 7 the solved column's own list is still parsed. An empty title is replaced by
            ' resource 2696 so the list is not parsed from an empty string.
            If opts.NStopTitle = "" Then opts.NStopTitle = StringTable.GetResourceString(2696)
        End If

        ' effectList fills column 7 with a lower bound of 1. In It 7 this column is the one
        ' solved, so each entry there only contributes a row.
        listCounts(7) = FormLauncher.ParseSequence(opts.NStopTitle, 1.0E+200, 1, effectList, 7, opts.It, errorText, "", True, 0)
        If errorText > "" Then GoTo L5
        ' A first entry of 0 is replaced by a default (50 here, and 50 or 1 for betaList below),
        ' so row 1 gets a nonzero value.
        If effectList(1) = 0.0# Then effectList(1) = 50

        ' BetaTypeIndex sets the lower bound for the column 8 list. It is 1 for a plain count,
        ' 1.0E-200 for a ratio, and the same with an upper bound just under 100 for a percentage.
        Select Case opts.BetaTypeIndex
            Case 0
                If opts.It = 8 Then
                    ' As with It 7 above, It 8 replaces an empty list text for the column it
                    ' solves with resource 2696 before parsing.
                    If opts.SubNStopTitle = "" Then opts.SubNStopTitle = StringTable.GetResourceString(2696)
                End If
                listCounts(8) = FormLauncher.ParseSequence(opts.SubNStopTitle, 1.0E+200, 1, betaList, 8, opts.It, errorText, "", True, 0)
                If errorText > "" Then GoTo L5
                If betaList(1) = 0.0# Then betaList(1) = 50
            Case 1
                ' A strictly positive lower bound keeps the ratio above zero. The products of
                ' column 7 and this ratio in the search and in the row cells then stay positive
                ' when column 7 is positive.
                listCounts(8) = FormLauncher.ParseSequence(opts.SubNStopTitle, 1.0E+200, 1.0E-200, betaList, 8, opts.It, errorText, "", True, 0)
                If errorText > "" Then GoTo L5
                If betaList(1) = 0.0# Then betaList(1) = 1
            Case Else
                ' Bounds of 1.0E-200 and just under 100 keep the percentage strictly between 0 and
                ' 100. That keeps the divisions by p in the sigma and ratio steps away from zero
                ' and keeps sigmaValue above zero.
                listCounts(8) = FormLauncher.ParseSequence(opts.SubNStopTitle, 99.9999999999999, 1.0E-200, betaList, 8, opts.It, errorText, "", True, 0)
                If errorText > "" Then GoTo L5

                If betaList(1) = 0.0# Then betaList(1) = 1
        End Select

        'determine the loop counter limits
        totalRows = CDbl(listCounts(1)) * listCounts(2) * listCounts(3) * listCounts(4) * listCounts(5) * listCounts(6) * listCounts(7) * listCounts(8)

        'number of discrete values is too high
        If totalRows > 5000 Then
            ' The row-cap message replaces whatever errorText held, and L5 shows it. No arrays
            ' have been sized at this point.
            errorText = Globals.InfoMessages(600)
            GoTo L5
        End If

        ' totalRows is the product of the eight list counts. It is computed in Double, so the
        ' product cannot overflow Integer before the cap test. For example, counts of 10, 10, 10
        ' and 6 with the rest at 1 give 6000, which exceeds the 5000-row cap and stops at L5. A
        ' count of 0 makes totalRows 0, and the loops below then produce no rows. Rows are
        ' 1-based, and row 0 is never filled.
        ReDim results(opts.PlotData.NumParameters + 1, totalRows)
        ' Column 9 holds the row's starting guess, set from the nStarList entry before the solver
        ' calls, which receive the whole results array and rowCount. It is the last column results
        ' can hold, since the first dimension is NumParameters + 1.
        guessColumn = 9

        ' indexTable has the same row range as results. CInt applies implicitly to the Double
        ' totalRows in both ReDim statements.
        ReDim indexTable(opts.PlotData.NumParameters, totalRows)
        ' NRange is clamped to totalRows so plotNotes has no more slots than there are rows. For
        ' example, with 30 rows and NRange 100, plotNotes gets indices 0 to 30 and notes are built
        ' for rows 1 to 30.
        If opts.NRange <> 0 Then
            If opts.NRange > totalRows Then opts.NRange = totalRows
            ReDim plotNotes(opts.NRange)
        End If

        '---initialize indexing variables

        rowCount = 0
        ' headerDone starts at 0, so the table heading is written before the first printed row. It
        ' stays 0 when NumVars is not 1.
        headerDone = 0

        ' Summary is sized from totalRows before the loop. It receives rowValues 2, 3 and 11 for
        ' every row, whether or not the table is printed.
        opts.Dropout.Configure(DropoutTables.ProcedureType.TwoGroupNAlt, panelItems(102).Values2(0), panelItems(103).Values2(0), panelItems(104).Values2(0), panelItems(105).Values2(0), panelItems(106).Values2(0), opts.It, 7, 8, opts.NumBetas, totalRows, StringTable.GetResourceString(74384), StringTable.GetResourceString(21503), StringTable.GetResourceString(9731))

        ' Eight nested loops visit every combination, with the betaList index changing fastest.
        ' rowCount runs from 1 to totalRows in that order.
        For n1Index = 1 To listCounts(1)
            ' The For statements use Object counters for every level but the outermost. The row
            ' order, betaList fastest and n1List slowest, is the order in which rows, notes and
            ' Dropout entries are written.
            For n2Index = 1 To listCounts(2)
                For diffIndex = 1 To listCounts(3)
                    For prop2Index = 1 To listCounts(4)
                        For alphaIndex = 1 To listCounts(5)
                            For nStarIndex = 1 To listCounts(6)
                                For effectIndex = 1 To listCounts(7)
                                    For betaIndex = 1 To listCounts(8)

                                        ' Incrementing before any write makes the first
                                        ' combination row 1, matching the 1-based lists and
                                        ' leaving row 0 of results and indexTable unused.
                                        rowCount = rowCount + 1    'increment the loop counter

                                        ' This writes a progress line to the notes box on every
                                        ' 20th row, so a 5000-row run adds 250 lines.
                                        If rowCount Mod 20 = 0 Then
                                            notesPanel = panel
                                            notesBox = notesPanel.RichTextBox_Notes
                                            RtfFormatting.AppendText(notesBox, StringTable.GetResourceString(246579) & rowCount)
                                            notesPanel.RichTextBox_Notes = notesBox
                                        End If

                                        ' indexTable records each parameter's list position for
                                        ' the row. It shares row numbers with results, and both
                                        ' are passed to FillDefaultPlotDataInput.
                                        indexTable(1, rowCount) = n1Index
                                        ' CInt converts the Object loop counter to the Integer
                                        ' stored in indexTable.
                                        indexTable(2, rowCount) = CInt(n2Index)
                                        indexTable(3, rowCount) = CInt(diffIndex)
                                        indexTable(4, rowCount) = CInt(prop2Index)
                                        indexTable(5, rowCount) = CInt(alphaIndex)
                                        indexTable(6, rowCount) = CInt(nStarIndex)
                                        indexTable(7, rowCount) = CInt(effectIndex)
                                        indexTable(8, rowCount) = CInt(betaIndex)

                                        'N1; sample 1 size
                                        results(1, rowCount) = n1List(n1Index)

                                        'N2-R; sample 2 size
                                        results(2, rowCount) = n2List(n2Index)

                                        '=============================================
                                        Select Case opts.ParmType
                                            Case _ParmType.Diff
                                                ' In the Diff mode, column 3 holds the difference
                                                ' and column 4 the second proportion, so their sum
                                                ' is the first proportion shown later in
                                                ' rowValues(9).
                                                results(3, rowCount) = diffList(diffIndex)
                                                results(4, rowCount) = prop2List(prop2Index)
                                                ' These checks keep the implied first proportion,
                                                ' diff + prop2, within 0.0001 to 0.9999 by moving
                                                ' the difference. For example, diff 0.3 with prop2
                                                ' 0.8 becomes 0.1999, and diff -0.5 with prop2 0.2
                                                ' becomes -0.1999.
                                                If results(3, rowCount) + results(4, rowCount) > 0.9999 Then results(3, rowCount) = 0.9999 - results(4, rowCount)
                                                If results(3, rowCount) + results(4, rowCount) < 0.0001 Then results(3, rowCount) = 0.0001 - results(4, rowCount)

                                            Case _ParmType.Prop
                                                results(3, rowCount) = diffList(diffIndex)
                                                ' In the Prop mode, column 3 is a proportion from a
                                                ' list bounded to 0.9999, and the cap only applies
                                                ' to larger values.
                                                If results(3, rowCount) > 1.0E+100 Then results(3, rowCount) = 1.0E+100
                                                ' When jStartAxes is nonzero, the second value is
                                                ' set equal to the first instead of being read from
                                                ' prop2List.
                                                If opts.jStartAxes <> 0 Then
                                                    results(4, rowCount) = results(3, rowCount)
                                                Else
                                                    results(4, rowCount) = prop2List(prop2Index)
                                                    If results(4, rowCount) > 1.0E+100 Then results(4, rowCount) = 1.0E+100
                                                End If
                                        End Select
                                        '=============================================
                                        results(5, rowCount) = alphaList(alphaIndex)
                                        ' This nStarList copy in column 6 is only a starting
                                        ' value. The guess column keeps the same entry, and
                                        ' rowValues(7) and the notes read nStarList directly.
                                        results(6, rowCount) = nStarList(nStarIndex)
                                        results(7, rowCount) = effectList(effectIndex)
                                        results(8, rowCount) = betaList(betaIndex)

                                        'initial guess
                                        results(guessColumn, rowCount) = nStarList(nStarIndex)
                                        '=============================================

                                        Select Case opts.It

                                            ' opts.It also names the results column that receives
                                            ' the solved value. It 6 writes column 6 here, It 7
                                            ' writes column 7, and the Case Else branch (It 8)
                                            ' writes column 8. The charts later use opts.It as the
                                            ' Y-axis parameter, so the two must stay aligned.
                                            Case 6
                                                ' It 6 runs no search. The statistics call prepares
                                                ' bounds and intermediate values, and one width call
                                                ' then returns solvedN, which is taken as the solved
                                                ' value.
                                                ConfidenceCalculator.ComputeEffectStatistics(converged, iterCount, rowCount, stepLow, stepHigh, lowerBound, upperBound, lowLimit, highLimit, effectH, baseN, nValue, sigmaValue, results, scaleFactor, criticalValue, searchLow, yValue, calcA, calcB, calcC, opts)

                                                ConfidenceCalculator.ComputeDiffWidth(tailMode, effectH, diffWidth, lowerBound, upperBound, yValue, nValue, sigmaValue, powerValue, lowLimit, highLimit, calcD, calcA, calcB, calcC, criticalValue, solvedN, searchHigh, calcE, calcF, opts, sectionResults, panel)
                                                ' currentN is set for consistency with the search
                                                ' modes. Column 6 is assigned here and again after
                                                ' the Select with the same solvedN.
                                                currentN = solvedN
                                                results(6, rowCount) = solvedN

                                            Case 7
                                                ' listType 1 is what both search modes pass to
                                                ' UpdateBoundsAndLog, which receives it together
                                                ' with the current trial.
                                                listType = 1
                                                ' With jStartAxes nonzero, highLimit is made equal
                                                ' to lowLimit before the statistics call. As
                                                ' jStartAxes is set to 0 above, the assignment is
                                                ' skipped.
                                                If opts.jStartAxes <> 0 Then highLimit = lowLimit
                                                ' converged and iterCount are not set by this method
                                                ' before the search. Both go into
                                                ' ComputeEffectStatistics, and the search's stop
                                                ' tests read them after that call.
                                                ConfidenceCalculator.ComputeEffectStatistics(converged, iterCount, rowCount, stepLow, stepHigh, lowerBound, upperBound, lowLimit, highLimit, effectH, baseN, nValue, sigmaValue, results, scaleFactor, criticalValue, searchLow, yValue, calcA, calcB, calcC, opts)

                                                ' The trial range starts at 1 and ends at
                                                ' Globals.MaxIterations2, so every trial value lies
                                                ' between those two numbers.
                                                stepStart = 1
                                                maxSteps = Globals.MaxIterations2

                                                If lowerBound <> upperBound Then
                                                    ' Each pass picks a trial value between stepStart
                                                    ' and maxSteps and passes it to UpdateBoundsAndLog
                                                    ' together with stepStart, maxSteps and converged.
                                                    ' The loop ends when converged is set or when
                                                    ' stepStart equals maxSteps.
                                                    Do
                                                        ' iterCount counts search passes. After the loop it
                                                        ' is compared with maxIter to decide whether the
                                                        ' result is replaced by the sentinel.
                                                        iterCount = iterCount + 1

                                                        ' span is recomputed each pass from stepStart and
                                                        ' maxSteps. UpdateBoundsAndLog receives both, and
                                                        ' only changes there can shrink the span between
                                                        ' passes.
                                                        span = maxSteps - stepStart
                                                        ' A span of 1 or less ends the search. stepStart is
                                                        ' set to maxSteps, so the Until test is met after
                                                        ' this pass unless the update call moves them. The
                                                        ' midpoint branch then tries maxSteps itself,
                                                        ' because Fix((maxSteps + maxSteps) / 2) is
                                                        ' maxSteps.
                                                        If span <= 1.0# Then
                                                            stepStart = maxSteps
                                                            span = 0.0#
                                                        End If

                                                        ' Wide ranges are probed near their low end rather
                                                        ' than halved. With stepStart 1 and maxSteps 20001
                                                        ' the span is 20000, so the trial is Fix(1 + 10) =
                                                        ' 11. A span of 2000 gives Fix(1 + 100) = 101 and a
                                                        ' span of 500 gives Fix(1 + 50) = 51. Spans of 110
                                                        ' or less use the truncated midpoint.
                                                        If span > 9000.0# Then
                                                            nValue = Fix(stepStart + span * 0.0005)
                                                        ElseIf span > 1010.0# Then
                                                            nValue = Fix(stepStart + span * 0.05)
                                                        ElseIf span > 110.0# Then
                                                            nValue = Fix(stepStart + span * 0.1)
                                                        Else
                                                            nValue = Fix((stepStart + maxSteps) / 2)
                                                        End If

                                                        ' With BetaTypeIndex 1 the second value is tied to
                                                        ' the trial as nValue times the column 8 entry. For
                                                        ' example, nValue 40 with 1.5 gives sigmaValue 60.
                                                        If opts.BetaTypeIndex = 1 Then
                                                            sigmaValue = Math.Abs(MathHelper.AbsValue(nValue * results(8, rowCount)))
                                                        End If

                                                        ' With BetaTypeIndex 2, column 8 is read as a
                                                        ' percentage p and sigmaValue = nValue * (100 - p) /
                                                        ' p. For example, nValue 60 with p 40 gives 60 * 60
                                                        ' / 40 = 90, so nValue is 40 percent of the 150
                                                        ' total.
                                                        If opts.BetaTypeIndex = 2 Then
                                                            sigmaValue = Math.Abs(MathHelper.AbsValue(nValue * (100.0# - results(8, rowCount)) / results(8, rowCount)))
                                                        End If

                                                        ' The trial is handed to UpdateBoundsAndLog through
                                                        ' currentN. The It 8 branch does the same with
                                                        ' sigmaValue, so the step routine always sees the
                                                        ' value being searched.
                                                        currentN = nValue
                                                        ' ComputeDiffWidth evaluates the trial. It returns
                                                        ' searchHigh, which UpdateBoundsAndLog compares
                                                        ' together with searchLow from the statistics call,
                                                        ' and it sets solvedN.
                                                        ConfidenceCalculator.ComputeDiffWidth(tailMode, effectH, diffWidth, lowerBound, upperBound, yValue, nValue, sigmaValue, powerValue, lowLimit, highLimit, calcD, calcA, calcB, calcC, criticalValue, solvedN, searchHigh, calcE, calcF, opts, sectionResults, panel)

                                                        ' The update call receives both search values, the
                                                        ' current step range, the trial and iterCount. It is
                                                        ' where converged can be set and the step range
                                                        ' narrowed for the next pass.
                                                        PowerSearchStep.UpdateBoundsAndLog(searchLow, searchHigh, listType, maxSteps, stepStart, currentN, converged, stepHigh, stepLow, iterCount, maxIter, panel)

                                                    Loop Until stepStart = maxSteps Or converged

                                                    ' The solved value is divided by scaleFactor before
                                                    ' rounding. Because IncludeTypeOfLine is set to 0
                                                    ' above, scaleFactor is 1 and only the rounding
                                                    ' applies. If iterCount reached maxIter, the entry
                                                    ' is replaced by the -1.7E+308 sentinel and solvedN
                                                    ' falls back to baseN. Column 8 keeps sigmaValue
                                                    ' only when BetaTypeIndex is 0.
                                                    results(7, rowCount) = MathHelper.RoundValue(nValue / scaleFactor)

                                                    'failed to converge
                                                    If iterCount >= maxIter Then
                                                        results(7, rowCount) = -1.7E+308
                                                        solvedN = baseN
                                                        If opts.BetaTypeIndex <> 0 Then
                                                            results(8, rowCount) = -1.7E+308
                                                        Else
                                                            results(8, rowCount) = sigmaValue
                                                        End If
                                                    End If
                                                Else
                                                    ' If lowerBound equals upperBound after
                                                    ' ComputeEffectStatistics, there is no range to
                                                    ' search. The row is marked with the sentinel and no
                                                    ' iteration runs.
                                                    results(7, rowCount) = -1.7E+308
                                                End If

                                            Case Else
                                                ' It 8 mirrors It 7, except that the trial is
                                                ' sigmaValue while nValue is left as the earlier
                                                ' calls set it.
                                                listType = 1
                                                If opts.jStartAxes <> 0 Then highLimit = lowLimit
                                                ConfidenceCalculator.ComputeEffectStatistics(converged, iterCount, rowCount, stepLow, stepHigh, lowerBound, upperBound, lowLimit, highLimit, effectH, baseN, nValue, sigmaValue, results, scaleFactor, criticalValue, searchLow, yValue, calcA, calcB, calcC, opts)

                                                stepStart = 1
                                                maxSteps = Globals.MaxIterations2

                                                If lowerBound <> upperBound Then
                                                    Do
                                                        ' Passes are counted the same way as in It 7,
                                                        ' against the same maxIter.
                                                        iterCount = iterCount + 1

                                                        span = maxSteps - stepStart
                                                        If span <= 1.0# Then
                                                            stepStart = maxSteps
                                                            span = 0.0#
                                                        End If

                                                        ' This uses the same stepping as the nValue search,
                                                        ' but the trial is sigmaValue. The band between 1010
                                                        ' and 9000 moves 1 percent of the span instead of 5
                                                        ' percent, so a span of 2000 from stepStart 1 gives
                                                        ' Fix(1 + 20) = 21.
                                                        If span > 9000.0# Then
                                                            sigmaValue = Fix(stepStart + span * 0.0005)
                                                        ElseIf span > 1010.0# Then
                                                            sigmaValue = Fix(stepStart + span * 0.01)
                                                        ElseIf span > 110.0# Then
                                                            sigmaValue = Fix(stepStart + span * 0.1)
                                                        Else
                                                            sigmaValue = Fix((stepStart + maxSteps) / 2)
                                                        End If

                                                        ' currentN carries the sigma trial here, so
                                                        ' UpdateBoundsAndLog steers the sigma search with
                                                        ' the same logic as the nValue search.
                                                        currentN = sigmaValue
                                                        ' The width call receives the new sigmaValue trial
                                                        ' with nValue unchanged by this loop.
                                                        ConfidenceCalculator.ComputeDiffWidth(tailMode, effectH, diffWidth, lowerBound, upperBound, yValue, nValue, sigmaValue, powerValue, lowLimit, highLimit, calcD, calcA, calcB, calcC, criticalValue, solvedN, searchHigh, calcE, calcF, opts, sectionResults, panel)

                                                        PowerSearchStep.UpdateBoundsAndLog(searchLow, searchHigh, listType, maxSteps, stepStart, currentN, converged, stepHigh, stepLow, iterCount, maxIter, panel)

                                                    Loop Until stepStart = maxSteps Or converged

                                                    ' With BetaTypeIndex 0 the searched value goes into
                                                    ' column 8 directly. Otherwise column 8 holds
                                                    ' sigmaValue / nValue scaled by 0.999. A failed
                                                    ' search overwrites either form with the sentinel.
                                                    If opts.BetaTypeIndex = 0 Then
                                                        results(8, rowCount) = MathHelper.RoundValue(sigmaValue / scaleFactor)
                                                    Else
                                                        ' nValue here is whatever the statistics and width
                                                        ' calls left, because this loop never assigns it.
                                                        ' For example, sigmaValue 60 with nValue 40 gives 60
                                                        ' / 40 * 0.999 = 1.4985.
                                                        results(8, rowCount) = sigmaValue / nValue * 0.999
                                                    End If

                                                    '---failed to converge
                                                    If iterCount >= maxIter Then
                                                        results(8, rowCount) = -1.7E+308
                                                        ' As in It 7, a failed search also makes solvedN
                                                        ' fall back to baseN, and that value is then written
                                                        ' to column 6.
                                                        solvedN = baseN
                                                    End If
                                                Else
                                                    ' Equal bounds skip the sigma search and mark column
                                                    ' 8 with the sentinel.
                                                    results(8, rowCount) = -1.7E+308
                                                End If

                                        End Select

                                        ' Column 6 is overwritten here with solvedN in every It
                                        ' mode, so the nStarList entry copied in earlier is always
                                        ' replaced. A failed search sets solvedN to baseN first.
                                        results(6, rowCount) = solvedN

                                        effectSize = -1.7E+308

                                        If results(1, rowCount) <> -1.7E+308 Then
                                            If results(2, rowCount) <> -1.7E+308 Then
                                                If results(3, rowCount) > 0 Then
                                                    ' effectSize is the absolute difference of columns 1
                                                    ' and 2 divided by column 3. It stays at the
                                                    ' sentinel when either input is the sentinel or
                                                    ' column 3 is not positive. For example, 10 and 6
                                                    ' with 0.5 give 8.
                                                    effectSize = Math.Abs((results(1, rowCount) - results(2, rowCount)) / results(3, rowCount))
                                                End If
                                            End If
                                        End If

                                        '------------------------------------------------------

                                        'FillResultsList
                                        rowValues = New Object(23) {}
                                        ' Column 6 holds the solved value after the assignment
                                        ' above, so rowValues(1) and rowValues(6) both show it
                                        ' with NStopFmt.
                                        rowValues(1) = ValueFormatter.FormatValue(results(6, rowCount), opts.NStopFmt)

                                        ' BetaTypeIndex decides how columns 7 and 8 become
                                        ' rowValues 2, 3 and 11 to 13. Those same cells feed
                                        ' RecordNTriple, the table and the notes, so all three
                                        ' stay consistent.
                                        Select Case opts.BetaTypeIndex
                                            Case 0
                                                ' The ratio of column 8 to column 7 is formed only
                                                ' when both are positive, so a sentinel in either
                                                ' gives the sentinel ratio. For example, 60 and 30
                                                ' give 0.5.
                                                rowValues(2) = ValueFormatter.FormatValue(results(7, rowCount), 0)
                                                If results(7, rowCount) > 0.0# And results(8, rowCount) > 0.0# Then
                                                    effectRatio = results(8, rowCount) / results(7, rowCount)
                                                Else
                                                    effectRatio = -1.7E+308
                                                End If
                                                rowValues(3) = ValueFormatter.FormatValue(results(8, rowCount), 0)
                                                ' In this form rowValues(11) is the unformatted sum
                                                ' of the two columns. For example, 60 and 30 give
                                                ' 90.
                                                rowValues(11) = results(7, rowCount) + results(8, rowCount)
                                            Case 1
                                                rowValues(2) = ValueFormatter.FormatValue(results(7, rowCount), 0)
                                                If results(8, rowCount) <> -1.7E+308 Then
                                                    effectRatio = results(8, rowCount)
                                                    ' In BetaTypeIndex 1, column 8 is a ratio, so the
                                                    ' second value is column 7 times that ratio. For
                                                    ' example, 40 and 1.5 give 60 and a total of 100 in
                                                    ' rowValues(11), and rowValues(13) divides back to
                                                    ' 1.5.
                                                    rowValues(3) = ValueFormatter.FormatValue(Math.Abs(MathHelper.AbsValue(results(7, rowCount) * results(8, rowCount))), 0)
                                                End If
                                                rowValues(11) = results(7, rowCount) + Math.Abs(MathHelper.AbsValue(results(7, rowCount) * results(8, rowCount)))
                                                ' rowValues 12 and 13 are set only for BetaTypeIndex
                                                ' 1 and 2. showDetail is Yes only in list options
                                                ' with one of those two forms, so the detailed rows
                                                ' never print these cells empty.
                                                rowValues(12) = ValueFormatter.FormatValue(results(8, rowCount), opts.RhoFmt)
                                                rowValues(13) = ValueFormatter.FormatValue(Math.Abs(MathHelper.AbsValue(results(7, rowCount) * results(8, rowCount))) / results(7, rowCount), opts.RhoFmt)
                                            Case 2
                                                ' In It 7, column 7 is the first part and column 8 a
                                                ' percentage. For example, 60 and 40 give a second
                                                ' part of 60 * 60 / 40 = 90 and a total of 150, and
                                                ' 100 * 60 / 150 returns 40 in rowValues(13).
                                                If opts.It = 7 Then
                                                    effectRatio = results(8, rowCount)
                                                    betaPart = results(7, rowCount)
                                                    sigmaPart = Math.Abs(MathHelper.AbsValue(results(7, rowCount) * (100.0# - results(8, rowCount)) / results(8, rowCount)))
                                                    effectTotal = betaPart + sigmaPart

                                                    rowValues(2) = ValueFormatter.FormatValue(betaPart, 0)
                                                    rowValues(3) = ValueFormatter.FormatValue(sigmaPart, 0)

                                                    'Effect Size
                                                    rowValues(11) = ValueFormatter.FormatValue(effectTotal, 0)

                                                    rowValues(12) = ValueFormatter.FormatValue(results(8, rowCount), opts.RatioFmt)

                                                    rowValues(13) = ValueFormatter.FormatValue(100.0# * betaPart / effectTotal, opts.RatioFmt)
                                                Else
                                                    ' Otherwise column 7 is read as the total and column
                                                    ' 8 as the first part's percentage. For example, 200
                                                    ' and 30 give parts of 60 and 140 and a total of
                                                    ' 200, and rowValues(13) shows 30 again.
                                                    effectRatio = results(8, rowCount)
                                                    ' Unlike the It 7 branch, rowValues 2, 3 and 11 stay
                                                    ' unformatted numbers here, and they reach
                                                    ' RecordNTriple and the notes in that form.
                                                    rowValues(2) = Math.Abs(MathHelper.AbsValue(MathHelper.AbsValue(results(7, rowCount)) * results(8, rowCount) / 100.0#))
                                                    rowValues(3) = Math.Abs(MathHelper.AbsValue(results(7, rowCount)) - rowValues(2))

                                                    'Effect Size
                                                    rowValues(11) = Math.Abs(MathHelper.AbsValue(results(7, rowCount)))

                                                    rowValues(12) = ValueFormatter.FormatValue(results(8, rowCount), opts.RatioFmt)

                                                    rowValues(13) = ValueFormatter.FormatValue(100.0# * Math.Abs(MathHelper.AbsValue(MathHelper.AbsValue(results(7, rowCount)) * results(8, rowCount) / 100.0#)) / Math.Abs(MathHelper.AbsValue(results(7, rowCount))), opts.RatioFmt)
                                                End If
                                        End Select

                                        '*****************************************************
                                        rowValues(4) = ValueFormatter.FormatValue(effectRatio, opts.RhoFmt)

                                        ' Column 5 is formatted with SigFmt for the table. The
                                        ' notes show the same column multiplied by 100.
                                        rowValues(5) = ValueFormatter.FormatValue(results(5, rowCount), opts.SigFmt)
                                        ' Because column 6 was overwritten with solvedN, this cell
                                        ' repeats rowValues(1). It is the value the notes quote
                                        ' under resource 265128.
                                        rowValues(6) = ValueFormatter.FormatValue(results(6, rowCount), opts.NStopFmt)
                                        ' rowValues(8), the N2-R column, is not a table cell. It
                                        ' is used only in the notes, under resource 265251.
                                        rowValues(8) = ValueFormatter.FormatValue(results(2, rowCount), opts.NFmt)

                                        ' rowValues(9) always holds the first proportion and
                                        ' rowValues(23) the difference, whichever was entered.
                                        ' Diff with 0.1 and prop2 0.3 gives 0.4 and 0.1, and Prop
                                        ' with 0.4 and 0.3 also gives 0.4 and 0.1.
                                        Select Case opts.ParmType
                                            Case _ParmType.Diff
                                                rowValues(9) = ValueFormatter.FormatValue(results(3, rowCount) + results(4, rowCount), opts.SigEpsFmt)
                                                rowValues(23) = ValueFormatter.FormatValue(results(3, rowCount), opts.SigEpsFmt)
                                            Case _ParmType.Prop
                                                rowValues(9) = ValueFormatter.FormatValue(results(3, rowCount), opts.SigEpsFmt)
                                                rowValues(23) = ValueFormatter.FormatValue(results(3, rowCount) - results(4, rowCount), opts.SigEpsFmt)
                                        End Select

                                        ' rowValues(10) is column 4 in both modes: the second
                                        ' proportion, or, in the Prop mode with jStartAxes
                                        ' nonzero, a copy of column 3.
                                        rowValues(10) = ValueFormatter.FormatValue(results(4, rowCount), opts.SigEpsFmt)
                                        ' The bounds shown are those left for this row by the
                                        ' solver calls above.
                                        rowValues(21) = ValueFormatter.FormatValue(upperBound, opts.SigEpsFmt)
                                        ' The lower bound shown is replaced by fixed text in table
                                        ' rows when MinimumRegressionOrder is 2 or more, but it is
                                        ' still computed for every row.
                                        rowValues(22) = ValueFormatter.FormatValue(lowerBound, opts.SigEpsFmt)

                                        ' In It 6 this cell is left blank. The other modes show
                                        ' the nStarList entry used as the row's starting guess.
                                        If opts.It = 6 Then
                                            rowValues(7) = ""
                                        Else
                                            ' This cell shows the same nStarList entry that was
                                            ' copied into the guess column for this row.
                                            rowValues(7) = ValueFormatter.FormatValue(nStarList(nStarIndex), opts.NRegFmt)
                                        End If

                                        opts.Dropout.RecordNTriple(rowValues(2), rowValues(3), rowValues(11))

                                        ' Table rows are written only when NumVars is 1.
                                        ' headerDone makes the heading block run once, before the
                                        ' first row, and it is later passed to WriteRulerSection.
                                        If opts.NumVars = 1 Then

                                            If headerDone = 0 Then

                                                ' The subtitle is put on the page title only when
                                                ' the first table row is about to be written, so a
                                                ' report without a table leaves Line1a as
                                                ' ResetPageTitle left it.
                                                report.PageTitle.Line1a = subtitle

                                                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(246747), 0, report)
                                                ' The panel settings are written into the report
                                                ' after the report title and before the subheadings
                                                ' and column headings.
                                                ArgumentBridge.WritePanelValue(panelItems, report, True, "")

                                                ' One subheading per test. The Case Else text also
                                                ' covers TestID 6, which has its own entry in the
                                                ' group definitions later.
                                                Select Case opts.TestID
                                                    Case 0
                                                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1675110), 0, report, 3)
                                                    Case 1
                                                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1675227), 0, report, 3)
                                                    Case 2
                                                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1675344), 0, report, 3)
                                                    Case 3
                                                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1675500), 0, report, 3)
                                                    Case 4
                                                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1675585), 0, report, 3)
                                                    Case 5
                                                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1675725), 0, report, 3)
                                                    Case Else
                                                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1675913), 0, report, 3)
                                                End Select
                                                ' Order 0 and order 1 each have their own second
                                                ' subheading, and every higher order shares the Case
                                                ' Else text. The plot notes instead single out order
                                                ' 2.
                                                Select Case opts.MinimumRegressionOrder
                                                    Case 0
                                                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1477985), StringTable.GetResourceString(1435451), report, 3)
                                                    Case 1
                                                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1477985), StringTable.GetResourceString(1605567), report, 3)
                                                    Case Else
                                                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1477985), StringTable.GetResourceString(1605614), report, 3)
                                                End Select

                                                extra = ""

                                                ' The heading layout is chosen by SampleSizeType,
                                                ' whether It is above 6, and MinimumRegressionOrder.
                                                ' The data rows below depend on whether It is above
                                                ' 6, MinimumRegressionOrder and showDetail instead.
                                                Select Case opts.SampleSizeType
                                                    ' Each InvokeLateCall adds one heading row, as text
                                                    ' and width pairs followed by the report.
                                                    ' SampleSizeType 0 rows have 11 cells when It is
                                                    ' above 6 and 10 for It 6, while types 1 and 2 have
                                                    ' 13 and 12. That matches the data rows below, since
                                                    ' showDetail is Yes exactly for types 1 and 2.
                                                    Case 0
                                                        If opts.It > 6 Then
                                                            Select Case opts.MinimumRegressionOrder
                                                                Case 0
                                                                    ' For order 0 the heading has three rows and for
                                                                    ' higher orders four, and the last row names each
                                                                    ' column.
                                                                    ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(1478250), 0, "", 0, StringTable.GetResourceString(1676051), 0, "", 0, "", 0, StringTable.GetResourceString(1478250), 0, "", 0, report)
                                                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1012526), 0, StringTable.GetResourceString(1294491), 0, "", 0, "", 0, StringTable.GetResourceString(1581591), 0, "", 0, StringTable.GetResourceString(1676094), 0, "", 0, StringTable.GetResourceString(126301), 0, StringTable.GetResourceString(1220364), 0, "", 0, report)
                                                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1243384), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, StringTable.GetResourceString(126344), 0, StringTable.GetResourceString(126217), 0, StringTable.GetResourceString(1182543), 0, StringTable.GetResourceString(1220196), 0, StringTable.GetResourceString(1220322), 0, report)
                                                                Case Else
                                                                    ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(1573332), 0, "", 0, "", 0, "", 0, "", 0, "", 0, "", 0, report)
                                                                    ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(1676143), 0, "", 0, StringTable.GetResourceString(1676051), 0, "", 0, "", 0, StringTable.GetResourceString(1478250), 0, "", 0, report)
                                                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1012526), 0, StringTable.GetResourceString(1294491), 0, "", 0, "", 0, StringTable.GetResourceString(1647201), 0, "", 0, StringTable.GetResourceString(1676094), 0, "", 0, StringTable.GetResourceString(126301), 0, StringTable.GetResourceString(1220364), 0, "", 0, report)
                                                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1243384), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, StringTable.GetResourceString(126344), 0, StringTable.GetResourceString(126217), 0, StringTable.GetResourceString(1182543), 0, StringTable.GetResourceString(1220196), 0, StringTable.GetResourceString(1220322), 0, report)
                                                            End Select
                                                        Else
                                                            Select Case opts.MinimumRegressionOrder
                                                                Case 0
                                                                    ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(1012526), 0, StringTable.GetResourceString(1676051), 0, "", 0, "", 0, StringTable.GetResourceString(1478250), 0, "", 0, report)
                                                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1012526), 0, StringTable.GetResourceString(1294491), 0, "", 0, "", 0, StringTable.GetResourceString(1473612), 0, StringTable.GetResourceString(1676094), 0, "", 0, StringTable.GetResourceString(126301), 0, StringTable.GetResourceString(1220364), 0, "", 0, report)
                                                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1243384), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(105471), 0, StringTable.GetResourceString(126344), 0, StringTable.GetResourceString(126217), 0, StringTable.GetResourceString(1182543), 0, StringTable.GetResourceString(1220196), 0, StringTable.GetResourceString(1220322), 0, report)
                                                                Case Else
                                                                    ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(480465), 0, "", 0, "", 0, "", 0, "", 0, "", 0, report)
                                                                    ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(178790), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(1478250), 0, "", 0, report)
                                                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1012526), 0, StringTable.GetResourceString(1294491), 0, "", 0, "", 0, StringTable.GetResourceString(126301), 0, StringTable.GetResourceString(1676094), 0, "", 0, StringTable.GetResourceString(126301), 0, StringTable.GetResourceString(1220364), 0, "", 0, report)
                                                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1243384), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(1521804), 0, StringTable.GetResourceString(126344), 0, StringTable.GetResourceString(126217), 0, StringTable.GetResourceString(1182543), 0, StringTable.GetResourceString(1220196), 0, StringTable.GetResourceString(1220322), 0, report)
                                                            End Select
                                                        End If
                                                    Case 1

                                                        If opts.It > 6 Then
                                                            ' SampleSizeType 1 and 2 add two cells after the
                                                            ' fourth heading column, matching rowValues 12 and
                                                            ' 13 in the detailed rows. The two layouts differ
                                                            ' only in resources 247314 and 247317 in those
                                                            ' cells.
                                                            Select Case opts.MinimumRegressionOrder
                                                                Case 0
                                                                    ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1668595), 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(1478250), 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(1478250), 0, "", 0, report)
                                                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1012526), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, StringTable.GetResourceString(1581591), 0, "", 0, StringTable.GetResourceString(1676094), 0, "", 0, StringTable.GetResourceString(126301), 0, StringTable.GetResourceString(1220364), 0, "", 0, report)
                                                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1243384), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247314), 0, StringTable.GetResourceString(247314), 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, StringTable.GetResourceString(126344), 0, StringTable.GetResourceString(126217), 0, StringTable.GetResourceString(1182543), 0, StringTable.GetResourceString(1220196), 0, StringTable.GetResourceString(1220322), 0, report)
                                                                Case Else
                                                                    ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(1573332), 0, "", 0, "", 0, "", 0, "", 0, "", 0, "", 0, report)
                                                                    ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1668595), 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(1676143), 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(1478250), 0, "", 0, report)
                                                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1012526), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, StringTable.GetResourceString(1647201), 0, "", 0, StringTable.GetResourceString(1676094), 0, "", 0, StringTable.GetResourceString(126301), 0, StringTable.GetResourceString(1220364), 0, "", 0, report)
                                                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1243384), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247314), 0, StringTable.GetResourceString(247314), 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, StringTable.GetResourceString(126344), 0, StringTable.GetResourceString(126217), 0, StringTable.GetResourceString(1182543), 0, StringTable.GetResourceString(1220196), 0, StringTable.GetResourceString(1220322), 0, report)
                                                            End Select
                                                        Else
                                                            Select Case opts.MinimumRegressionOrder
                                                                Case 0
                                                                    ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1668595), 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(1012526), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(1478250), 0, "", 0, report)
                                                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1012526), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, StringTable.GetResourceString(1473612), 0, StringTable.GetResourceString(1676094), 0, "", 0, StringTable.GetResourceString(126301), 0, StringTable.GetResourceString(1220364), 0, "", 0, report)
                                                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1243384), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247314), 0, StringTable.GetResourceString(247314), 0, StringTable.GetResourceString(105471), 0, StringTable.GetResourceString(126344), 0, StringTable.GetResourceString(126217), 0, StringTable.GetResourceString(1182543), 0, StringTable.GetResourceString(1220196), 0, StringTable.GetResourceString(1220322), 0, report)
                                                                Case Else
                                                                    ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(480465), 0, "", 0, "", 0, "", 0, "", 0, "", 0, report)
                                                                    ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1668595), 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(178790), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(1478250), 0, "", 0, report)
                                                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1012526), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, StringTable.GetResourceString(126301), 0, StringTable.GetResourceString(1676094), 0, "", 0, StringTable.GetResourceString(126301), 0, StringTable.GetResourceString(1220364), 0, "", 0, report)
                                                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1243384), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247314), 0, StringTable.GetResourceString(247314), 0, StringTable.GetResourceString(1521804), 0, StringTable.GetResourceString(126344), 0, StringTable.GetResourceString(126217), 0, StringTable.GetResourceString(1182543), 0, StringTable.GetResourceString(1220196), 0, StringTable.GetResourceString(1220322), 0, report)
                                                            End Select
                                                        End If
                                                    Case 2
                                                        If opts.It > 6 Then
                                                            Select Case opts.MinimumRegressionOrder
                                                                Case 0
                                                                    ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1668595), 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(1478250), 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(1478250), 0, "", 0, report)
                                                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1012526), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, StringTable.GetResourceString(1581591), 0, "", 0, StringTable.GetResourceString(1676094), 0, "", 0, StringTable.GetResourceString(126301), 0, StringTable.GetResourceString(1220364), 0, "", 0, report)
                                                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1243384), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247317), 0, StringTable.GetResourceString(247317), 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, StringTable.GetResourceString(126344), 0, StringTable.GetResourceString(126217), 0, StringTable.GetResourceString(1182543), 0, StringTable.GetResourceString(1220196), 0, StringTable.GetResourceString(1220322), 0, report)
                                                                Case Else
                                                                    ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(1573332), 0, "", 0, "", 0, "", 0, "", 0, "", 0, "", 0, report)
                                                                    ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1668595), 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(1676143), 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(1478250), 0, "", 0, report)
                                                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1012526), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, StringTable.GetResourceString(1647201), 0, "", 0, StringTable.GetResourceString(1676094), 0, "", 0, StringTable.GetResourceString(126301), 0, StringTable.GetResourceString(1220364), 0, "", 0, report)
                                                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1243384), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247317), 0, StringTable.GetResourceString(247317), 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, StringTable.GetResourceString(126344), 0, StringTable.GetResourceString(126217), 0, StringTable.GetResourceString(1182543), 0, StringTable.GetResourceString(1220196), 0, StringTable.GetResourceString(1220322), 0, report)
                                                            End Select
                                                        Else
                                                            Select Case opts.MinimumRegressionOrder
                                                                Case 0
                                                                    ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1668595), 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(1012526), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(1478250), 0, "", 0, report)
                                                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1012526), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, StringTable.GetResourceString(1473612), 0, StringTable.GetResourceString(1676094), 0, "", 0, StringTable.GetResourceString(126301), 0, StringTable.GetResourceString(1220364), 0, "", 0, report)
                                                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1243384), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247317), 0, StringTable.GetResourceString(247317), 0, StringTable.GetResourceString(105471), 0, StringTable.GetResourceString(126344), 0, StringTable.GetResourceString(126217), 0, StringTable.GetResourceString(1182543), 0, StringTable.GetResourceString(1220196), 0, StringTable.GetResourceString(1220322), 0, report)
                                                                Case Else
                                                                    ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(480465), 0, "", 0, "", 0, "", 0, "", 0, "", 0, report)
                                                                    ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1668595), 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(178790), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(1478250), 0, "", 0, report)
                                                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1012526), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, StringTable.GetResourceString(126301), 0, StringTable.GetResourceString(1676094), 0, "", 0, StringTable.GetResourceString(126301), 0, StringTable.GetResourceString(1220364), 0, "", 0, report)
                                                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1243384), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247317), 0, StringTable.GetResourceString(247317), 0, StringTable.GetResourceString(1521804), 0, StringTable.GetResourceString(126344), 0, StringTable.GetResourceString(126217), 0, StringTable.GetResourceString(1182543), 0, StringTable.GetResourceString(1220196), 0, StringTable.GetResourceString(1220322), 0, report)
                                                            End Select
                                                        End If
                                                End Select

                                                ' This marks the solved columns in the table. In It
                                                ' 7 the 247329 column is also marked when
                                                ' BetaTypeIndex is nonzero, since the search loop
                                                ' derives sigmaValue from the trial there.
                                                Select Case opts.It
                                                    Case 6
                                                        ' Resource 105471 appears in the last heading row of
                                                        ' the order-0 layouts for It 6, and 1521804 appears
                                                        ' in the higher-order ones. Highlighting both covers
                                                        ' whichever layout was written.
                                                        ArgumentBridge.HighlightColumn(StringTable.GetResourceString(105471), report)
                                                        ArgumentBridge.HighlightColumn(StringTable.GetResourceString(1521804), report)
                                                    Case 7
                                                        ' headerColumns is declared inside each Case block,
                                                        ' so Case 7 and Case 8 can each have an array with
                                                        ' that name.
                                                        Dim headerColumns(1) As String
                                                        headerColumns(0) = StringTable.GetResourceString(247324)
                                                        headerColumns(1) = StringTable.GetResourceString(74384)

                                                        ArgumentBridge.AddHighlightedColumns(headerColumns, report)

                                                        If opts.BetaTypeIndex <> 0 Then
                                                            ArgumentBridge.HighlightColumn(StringTable.GetResourceString(247329), report)
                                                        End If

                                                    Case 8
                                                        Dim headerColumns(1) As String
                                                        headerColumns(0) = StringTable.GetResourceString(247329)
                                                        headerColumns(1) = StringTable.GetResourceString(74384)

                                                        ArgumentBridge.AddHighlightedColumns(headerColumns, report)
                                                End Select

                                                ' Setting headerDone keeps the heading from
                                                ' repeating. Its final value also tells
                                                ' WriteRulerSection whether a table heading was
                                                ' written.
                                                headerDone = 1
                                            End If

                                            '---------------------------------------------------------------------------------------
                                            If showDetail = _YesNo.Yes Then
                                                ' showDetail adds rowValues 12 and 13, and It above
                                                ' 6 adds the guess in rowValues(7).
                                                ' MinimumRegressionOrder 1 replaces the upper bound
                                                ' with fixed text, and 2 or more replaces the lower
                                                ' bound.
                                                If opts.It > 6 Then
                                                    Select Case opts.MinimumRegressionOrder
                                                        Case 0
                                                            ' The 13 cells follow the heading order. The
                                                            ' starting guess in rowValues(7) sits between the
                                                            ' ratio cells and the solved value, and both bounds
                                                            ' come last.
                                                            ArgumentBridge.InvokeLateBound(rowValues(5), 2, rowValues(2), 2, rowValues(3), 2, rowValues(11), 2, rowValues(12), 2, rowValues(13), 2, rowValues(7), 2, rowValues(1), 2, rowValues(9), 2, rowValues(10), 2, rowValues(23), 2, rowValues(21), 2, rowValues(22), 2, report, "", 0)
                                                        Case 1
                                                            ' Fixed text from resource 328500 takes the upper
                                                            ' bound's place, so the row keeps its cell count.
                                                            ArgumentBridge.InvokeLateBound(rowValues(5), 2, rowValues(2), 2, rowValues(3), 2, rowValues(11), 2, rowValues(12), 2, rowValues(13), 2, rowValues(7), 2, rowValues(1), 2, rowValues(9), 2, rowValues(10), 2, rowValues(23), 2, StringTable.GetResourceString(328500), 2, rowValues(22), 2, report, "", 0)
                                                        Case Else
                                                            ArgumentBridge.InvokeLateBound(rowValues(5), 2, rowValues(2), 2, rowValues(3), 2, rowValues(11), 2, rowValues(12), 2, rowValues(13), 2, rowValues(7), 2, rowValues(1), 2, rowValues(9), 2, rowValues(10), 2, rowValues(23), 2, rowValues(21), 2, StringTable.GetResourceString(21503), 2, report, "", 0)
                                                    End Select
                                                Else
                                                    Select Case opts.MinimumRegressionOrder
                                                        Case 0
                                                            ArgumentBridge.InvokeLateBound(rowValues(5), 2, rowValues(2), 2, rowValues(3), 2, rowValues(11), 2, rowValues(12), 2, rowValues(13), 2, rowValues(1), 2, rowValues(9), 2, rowValues(10), 2, rowValues(23), 2, rowValues(21), 2, rowValues(22), 2, report, "", 0)
                                                        Case 1
                                                            ArgumentBridge.InvokeLateBound(rowValues(5), 2, rowValues(2), 2, rowValues(3), 2, rowValues(11), 2, rowValues(12), 2, rowValues(13), 2, rowValues(1), 2, rowValues(9), 2, rowValues(10), 2, rowValues(23), 2, StringTable.GetResourceString(328500), 2, rowValues(22), 2, report, "", 0)
                                                        Case Else
                                                            ArgumentBridge.InvokeLateBound(rowValues(5), 2, rowValues(2), 2, rowValues(3), 2, rowValues(11), 2, rowValues(12), 2, rowValues(13), 2, rowValues(1), 2, rowValues(9), 2, rowValues(10), 2, rowValues(23), 2, rowValues(21), 2, StringTable.GetResourceString(21503), 2, report, "", 0)
                                                    End Select
                                                End If
                                            Else
                                                If opts.It > 6 Then
                                                    Select Case opts.MinimumRegressionOrder
                                                        Case 0
                                                            ' Without detail, the It 7 and It 8 rows have 11
                                                            ' cells and the It 6 rows below have 10, matching
                                                            ' the SampleSizeType 0 headings.
                                                            ArgumentBridge.InvokeLateBound(rowValues(5), 2, rowValues(2), 2, rowValues(3), 2, rowValues(11), 2, rowValues(7), 2, rowValues(1), 2, rowValues(9), 2, rowValues(10), 2, rowValues(23), 2, rowValues(21), 2, rowValues(22), 2, report, "", 0)
                                                        Case 1
                                                            ArgumentBridge.InvokeLateBound(rowValues(5), 2, rowValues(2), 2, rowValues(3), 2, rowValues(11), 2, rowValues(7), 2, rowValues(1), 2, rowValues(9), 2, rowValues(10), 2, rowValues(23), 2, StringTable.GetResourceString(328500), 2, rowValues(22), 2, report, "", 0)
                                                        Case Else
                                                            ArgumentBridge.InvokeLateBound(rowValues(5), 2, rowValues(2), 2, rowValues(3), 2, rowValues(11), 2, rowValues(7), 2, rowValues(1), 2, rowValues(9), 2, rowValues(10), 2, rowValues(23), 2, rowValues(21), 2, StringTable.GetResourceString(21503), 2, report, "", 0)
                                                    End Select
                                                Else
                                                    Select Case opts.MinimumRegressionOrder
                                                        Case 0
                                                            ArgumentBridge.InvokeLateBound(rowValues(5), 2, rowValues(2), 2, rowValues(3), 2, rowValues(11), 2, rowValues(1), 2, rowValues(9), 2, rowValues(10), 2, rowValues(23), 2, rowValues(21), 2, rowValues(22), 2, report, "", 0)
                                                        Case 1
                                                            ArgumentBridge.InvokeLateBound(rowValues(5), 2, rowValues(2), 2, rowValues(3), 2, rowValues(11), 2, rowValues(1), 2, rowValues(9), 2, rowValues(10), 2, rowValues(23), 2, StringTable.GetResourceString(328500), 2, rowValues(22), 2, report, "", 0)
                                                        Case Else
                                                            ArgumentBridge.InvokeLateBound(rowValues(5), 2, rowValues(2), 2, rowValues(3), 2, rowValues(11), 2, rowValues(1), 2, rowValues(9), 2, rowValues(10), 2, rowValues(23), 2, rowValues(21), 2, StringTable.GetResourceString(21503), 2, report, "", 0)
                                                    End Select
                                                End If
                                            End If
                                        End If
                                        '-----------------------------------------------------
                                        If rowCount <= opts.NRange Then

                                            ' Notes are built only for rows 1 to NRange, each into
                                            ' its own plotNotes slot.
                                            footerText = Globals.ReportPrefix & StringTable.GetResourceString(247597) & Globals.LicenseStatus.ReportSuffix

                                            ' The first text is assigned rather than appended, so
                                            ' each note slot starts empty whatever it held before.
                                            plotNotes(rowCount) = StringTable.GetResourceString(1676194)
                                            plotNotes(rowCount) &= StringTable.GetResourceString(1676460)

                                            plotNotes(rowCount) &= StringTable.GetResourceString(1676766)
                                            Select Case opts.It
                                                Case 6
                                                    plotNotes(rowCount) &= StringTable.GetResourceString(1676918)
                                                    ' Globals.ShowDetails at 0 adds one extra text to
                                                    ' the note, resource 1664464 for It 6 and 250365 for
                                                    ' the other modes.
                                                    If Globals.ShowDetails = 0 Then
                                                        plotNotes(rowCount) &= StringTable.GetResourceString(1664464)
                                                    End If

                                                Case Else

                                                    plotNotes(rowCount) &= StringTable.GetResourceString(1677072)

                                                    ' An nStarList entry equal to the sentinel gives an
                                                    ' empty value instead of a formatted number.
                                                    If nStarList(nStarIndex) <> -1.7E+308 Then
                                                        ' NStopFmt is used here, while the table cell for
                                                        ' the same guess uses NRegFmt.
                                                        nText = ValueFormatter.FormatValue(nStarList(nStarIndex), opts.NStopFmt)
                                                    Else
                                                        nText = ""
                                                    End If
                                                    ' Each AppendText call takes the note, a label
                                                    ' resource, a value and resource 249219, and returns
                                                    ' the extended note. The result is assigned back, so
                                                    ' each call builds on the one before.
                                                    plotNotes(rowCount) = NumberFormatter.AppendText(plotNotes(rowCount), StringTable.GetResourceString(1664857), nText, StringTable.GetResourceString(249219))
                                                    If Globals.ShowDetails = 0 Then
                                                        plotNotes(rowCount) &= StringTable.GetResourceString(250365)
                                                    End If
                                            End Select

                                            '----------------------------------------------------------------------------
                                            If results(5, rowCount) <> -1.7E+308 Then
                                                ' Column 5 is shown times 100 with resource 53004
                                                ' appended. The format argument is SigFmt reduced by
                                                ' 2 through MathHelper.Max2.
                                                percentText = ValueFormatter.FormatValue(results(5, rowCount) * 100, MathHelper.Max2(opts.SigFmt - 2, 0)) & StringTable.GetResourceString(53004)
                                            Else
                                                percentText = ""
                                            End If
                                            plotNotes(rowCount) = NumberFormatter.AppendText(plotNotes(rowCount), StringTable.GetResourceString(1475627), percentText, StringTable.GetResourceString(249219))

                                            ' footerText is rebuilt for every noted row from the
                                            ' global prefix, resource 247597 and the license
                                            ' suffix.
                                            plotNotes(rowCount) = NumberFormatter.AppendText(plotNotes(rowCount), StringTable.GetResourceString(250564), footerText, StringTable.GetResourceString(249219))
                                            ' The two parts from columns 7 and 8 go into the note
                                            ' in whatever form the BetaTypeIndex branch gave them,
                                            ' formatted strings or plain numbers.
                                            plotNotes(rowCount) = NumberFormatter.AppendText(plotNotes(rowCount), StringTable.GetResourceString(250582), rowValues(2), StringTable.GetResourceString(249219))
                                            plotNotes(rowCount) = NumberFormatter.AppendText(plotNotes(rowCount), StringTable.GetResourceString(250591), rowValues(3), StringTable.GetResourceString(249219))
                                            plotNotes(rowCount) = NumberFormatter.AppendText(plotNotes(rowCount), StringTable.GetResourceString(265128), rowValues(6), StringTable.GetResourceString(249219))

                                            '------------------------------------------------------------------------------------------------
                                            If results(5, rowCount) <> -1.7E+308 Then
                                                ' The same column 5 value is quoted a second time,
                                                ' with format code 0 instead of the reduced SigFmt.
                                                text = ValueFormatter.FormatValue(results(5, rowCount) * 100, 0)
                                            Else
                                                text = ""
                                            End If
                                            plotNotes(rowCount) = NumberFormatter.AppendText(plotNotes(rowCount), StringTable.GetResourceString(250625), text, StringTable.GetResourceString(249219))

                                            ' Only order 0 supplies a sigma label, and orders 1
                                            ' and 3 or more share the Else text. The heading
                                            ' selects above pair orders 2 and higher instead.
                                            If opts.MinimumRegressionOrder = 0 Then
                                                text = StringTable.GetResourceString(1441915)
                                                sigmaLabel = StringTable.GetResourceString(1097559)
                                            ElseIf opts.MinimumRegressionOrder = 2 Then
                                                text = StringTable.GetResourceString(1664866)
                                                sigmaLabel = ""
                                            Else
                                                text = StringTable.GetResourceString(1664909)
                                                sigmaLabel = ""
                                            End If

                                            ' BuildIndexedLabel is called with 0 as its first
                                            ' argument every time and returns the extended note,
                                            ' which is assigned back like the AppendText results.
                                            plotNotes(rowCount) = NumberFormatter.BuildIndexedLabel(0, plotNotes(rowCount), StringTable.GetResourceString(250664), text)
                                            plotNotes(rowCount) = NumberFormatter.BuildIndexedLabel(0, plotNotes(rowCount), StringTable.GetResourceString(1664952), sigmaLabel)
                                            '----------------------------------
                                            Select Case opts.MinimumRegressionOrder
                                                Case 0
                                                    text = StringTable.GetResourceString(1664961)
                                                Case 2
                                                    text = StringTable.GetResourceString(1677278)
                                                Case Else
                                                    text = StringTable.GetResourceString(1677395)
                                            End Select

                                            plotNotes(rowCount) = NumberFormatter.BuildIndexedLabel(0, plotNotes(rowCount), StringTable.GetResourceString(1665158), text)

                                            '=============================================================================================
                                            Select Case opts.MinimumRegressionOrder
                                                Case 0
                                                    text = StringTable.GetResourceString(1664961)
                                                Case 2
                                                    text = StringTable.GetResourceString(1677512)
                                                Case Else
                                                    text = StringTable.GetResourceString(1677684)
                                            End Select

                                            plotNotes(rowCount) = NumberFormatter.BuildIndexedLabel(0, plotNotes(rowCount), StringTable.GetResourceString(1665421), text)

                                            Select Case opts.MinimumRegressionOrder
                                                Case 0
                                                    ' Order 0 appends resource 1441915 and an empty
                                                    ' value. Order 1 and the higher orders repeat one
                                                    ' resource as the value for both labels.
                                                    plotNotes(rowCount) = NumberFormatter.AppendText(plotNotes(rowCount), StringTable.GetResourceString(1481292), StringTable.GetResourceString(1441915), StringTable.GetResourceString(249219))
                                                    plotNotes(rowCount) = NumberFormatter.AppendText(plotNotes(rowCount), StringTable.GetResourceString(260119), "", StringTable.GetResourceString(249219))
                                                Case 1
                                                    plotNotes(rowCount) = NumberFormatter.AppendText(plotNotes(rowCount), StringTable.GetResourceString(1481292), StringTable.GetResourceString(1677856), StringTable.GetResourceString(249219))
                                                    plotNotes(rowCount) = NumberFormatter.AppendText(plotNotes(rowCount), StringTable.GetResourceString(260119), StringTable.GetResourceString(1677856), StringTable.GetResourceString(249219))
                                                Case Else
                                                    plotNotes(rowCount) = NumberFormatter.AppendText(plotNotes(rowCount), StringTable.GetResourceString(1481292), StringTable.GetResourceString(1677899), StringTable.GetResourceString(249219))
                                                    plotNotes(rowCount) = NumberFormatter.AppendText(plotNotes(rowCount), StringTable.GetResourceString(260119), StringTable.GetResourceString(1677899), StringTable.GetResourceString(249219))
                                            End Select

                                            ' In It 6, rowValues(7) is an empty string, so this
                                            ' label is added with no value.
                                            plotNotes(rowCount) = NumberFormatter.AppendText(plotNotes(rowCount), StringTable.GetResourceString(265242), rowValues(7), StringTable.GetResourceString(249219))
                                            plotNotes(rowCount) = NumberFormatter.AppendText(plotNotes(rowCount), StringTable.GetResourceString(265251), rowValues(8), StringTable.GetResourceString(249219))

                                            ' With iCalcNLimits set to 0 above, the note gets
                                            ' resource 1437923.
                                            If opts.iCalcNLimits <> 0 Then
                                                text = StringTable.GetResourceString(1437912)
                                            Else
                                                text = StringTable.GetResourceString(1437923)
                                            End If
                                            plotNotes(rowCount) = NumberFormatter.BuildIndexedLabel(0, plotNotes(rowCount), StringTable.GetResourceString(250673), text)
                                            ' The first proportion, the second proportion and the
                                            ' difference follow in that order, taken from
                                            ' rowValues 9, 10 and 23.
                                            plotNotes(rowCount) = NumberFormatter.BuildIndexedLabel(0, plotNotes(rowCount), StringTable.GetResourceString(1437942), rowValues(9))
                                            plotNotes(rowCount) = NumberFormatter.BuildIndexedLabel(0, plotNotes(rowCount), StringTable.GetResourceString(1456519), rowValues(10))
                                            '--------------
                                            plotNotes(rowCount) = NumberFormatter.BuildIndexedLabel(0, plotNotes(rowCount), StringTable.GetResourceString(1677942), rowValues(23))
                                            If opts.MinimumRegressionOrder = 0 Then
                                                text = StringTable.GetResourceString(250650)
                                            Else
                                                text = StringTable.GetResourceString(250657)
                                            End If
                                            plotNotes(rowCount) = NumberFormatter.BuildIndexedLabel(0, plotNotes(rowCount), StringTable.GetResourceString(265336), text)

                                            ' This mirrors the subheading select above: TestID 0
                                            ' to 5 each get their own note text, and any other
                                            ' value shares the Case Else text.
                                            Select Case opts.TestID
                                                Case 0
                                                    text = StringTable.GetResourceString(1677957)
                                                Case 1
                                                    text = StringTable.GetResourceString(1678018)
                                                Case 2
                                                    text = StringTable.GetResourceString(1678079)
                                                Case 3
                                                    text = StringTable.GetResourceString(1678178)
                                                Case 4
                                                    text = StringTable.GetResourceString(1678207)
                                                Case 5
                                                    text = StringTable.GetResourceString(1678290)
                                                Case Else
                                                    text = StringTable.GetResourceString(1678422)
                                            End Select
                                            plotNotes(rowCount) = NumberFormatter.BuildIndexedLabel(0, plotNotes(rowCount), StringTable.GetResourceString(250682), text)
                                        End If

                                    Next
                                Next
                            Next
                        Next
                    Next
                Next
            Next
        Next

        ' The export path skips the table definitions, report settings, notes, group definitions
        ' and charts. Only L3 follows it.
        If Globals.Flags.IsEnabled Then
            ' With Globals.Flags enabled, only the column 7 value of row 1 is exported, and no
            ' table, notes or charts are written.
            Globals.Flags.ExportPlot(procId, results(7, 1))
        Else

            ' Column definitions and report settings are added only when the table was written,
            ' that is, when NumVars is 1.
            If opts.NumVars = 1 Then

                If opts.NumBetas <> 0 Then

                    ' columnNames has slots 0 to 14, and definitions lists a subset of them in
                    ' print order.
                    ReDim columnNames(15 - 1)
                    ' Slots 1, 9 and 10 depend on MinimumRegressionOrder. Orders 1 and higher
                    ' share slots 9 and 10 and differ only in slot 1.
                    columnNames(0) = StringTable.GetResourceString(154765)
                    Select Case opts.MinimumRegressionOrder
                        Case 0
                            columnNames(1) = StringTable.GetResourceString(1569158)
                            columnNames(9) = StringTable.GetResourceString(1584226)
                            columnNames(10) = StringTable.GetResourceString(1584370)
                        Case 1
                            columnNames(1) = StringTable.GetResourceString(1678503)
                            columnNames(9) = StringTable.GetResourceString(1577068)
                            columnNames(10) = StringTable.GetResourceString(1577224)
                        Case Else
                            columnNames(1) = StringTable.GetResourceString(1678741)
                            columnNames(9) = StringTable.GetResourceString(1577068)
                            columnNames(10) = StringTable.GetResourceString(1577224)
                    End Select

                    ' Slots 2, 7, 8 and 11 to 14 come from MessageLookup, and the rest from the
                    ' string table.
                    columnNames(2) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group2Value22)
                    columnNames(3) = StringTable.GetResourceString(1678979)
                    columnNames(4) = StringTable.GetResourceString(1679121)
                    columnNames(5) = StringTable.GetResourceString(1679309)
                    columnNames(6) = StringTable.GetResourceString(1679655)
                    columnNames(7) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group0Value5)
                    columnNames(8) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group2Value20)

                    columnNames(11) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value30)
                    columnNames(12) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value31)
                    columnNames(13) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value32)
                    columnNames(14) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value33)

                    ' Each definitions list starts with slots 0, 6, 2 and 8. It above 6 inserts
                    ' slots 9 and 10 after slot 1. The ratio form with a nonzero listOption adds
                    ' slots 11 and 12, and the percentage form adds 13 and 14. Slot 7 is not used
                    ' in any list.
                    Select Case opts.BetaTypeIndex
                        Case 0
                            If opts.It > 6 Then
                                ' defCount is the last index, not the length. ReDim definitions(9)
                                ' gives 10 entries, and AddDefinitionLines receives 9.
                                defCount = 9
                                ReDim definitions(defCount)
                                definitions(0) = columnNames(0)
                                definitions(1) = columnNames(6)
                                definitions(2) = columnNames(2)
                                definitions(3) = columnNames(8)
                                definitions(4) = columnNames(1)
                                definitions(5) = columnNames(9)
                                definitions(6) = columnNames(10)
                                definitions(7) = columnNames(3)
                                definitions(8) = columnNames(4)
                                definitions(9) = columnNames(5)
                            Else
                                ' For It 6 the same order is kept without slots 9 and 10, so
                                ' defCount drops from 9 to 7.
                                defCount = 7
                                ReDim definitions(defCount)
                                definitions(0) = columnNames(0)
                                definitions(1) = columnNames(6)
                                definitions(2) = columnNames(2)
                                definitions(3) = columnNames(8)
                                definitions(4) = columnNames(1)
                                definitions(5) = columnNames(3)
                                definitions(6) = columnNames(4)
                                definitions(7) = columnNames(5)
                            End If

                        Case 1
                            ' listOption here is the last value read: from panel item 313 for It
                            ' 6, or from 323 otherwise. Only 0 keeps the shorter list without
                            ' columnNames 11 and 12.
                            If listOption = 0 Then
                                If opts.It > 6 Then
                                    defCount = 9
                                    ReDim definitions(defCount)
                                    definitions(0) = columnNames(0)
                                    definitions(1) = columnNames(6)
                                    definitions(2) = columnNames(2)
                                    definitions(3) = columnNames(8)
                                    definitions(4) = columnNames(1)
                                    definitions(5) = columnNames(9)
                                    definitions(6) = columnNames(10)
                                    definitions(7) = columnNames(3)
                                    definitions(8) = columnNames(4)
                                    definitions(9) = columnNames(5)
                                Else
                                    defCount = 7
                                    ReDim definitions(defCount)
                                    definitions(0) = columnNames(0)
                                    definitions(1) = columnNames(6)
                                    definitions(2) = columnNames(2)
                                    definitions(3) = columnNames(8)

                                    definitions(4) = columnNames(1)
                                    definitions(5) = columnNames(3)
                                    definitions(6) = columnNames(4)
                                    definitions(7) = columnNames(5)
                                End If
                            Else
                                If opts.It > 6 Then
                                    ' The ratio form with the two extra slots gives 12 entries,
                                    ' indices 0 to 11.
                                    defCount = 11
                                    ReDim definitions(defCount)
                                    definitions(0) = columnNames(0)
                                    definitions(1) = columnNames(6)
                                    definitions(2) = columnNames(2)
                                    definitions(3) = columnNames(8)
                                    definitions(4) = columnNames(11)
                                    definitions(5) = columnNames(12)
                                    definitions(6) = columnNames(1)
                                    definitions(7) = columnNames(9)
                                    definitions(8) = columnNames(10)
                                    definitions(9) = columnNames(3)
                                    definitions(10) = columnNames(4)
                                    definitions(11) = columnNames(5)
                                Else
                                    defCount = 9
                                    ReDim definitions(defCount)
                                    definitions(0) = columnNames(0)
                                    definitions(1) = columnNames(6)
                                    definitions(2) = columnNames(2)
                                    definitions(3) = columnNames(8)

                                    definitions(4) = columnNames(11)
                                    definitions(5) = columnNames(12)
                                    definitions(6) = columnNames(1)
                                    definitions(7) = columnNames(3)
                                    definitions(8) = columnNames(4)
                                    definitions(9) = columnNames(5)
                                End If
                            End If

                        Case Else

                            If opts.It > 6 Then
                                defCount = 11
                                ReDim definitions(defCount)
                                definitions(0) = columnNames(0)
                                definitions(1) = columnNames(6)
                                definitions(2) = columnNames(2)
                                definitions(3) = columnNames(8)
                                definitions(4) = columnNames(13)
                                definitions(5) = columnNames(14)
                                definitions(6) = columnNames(1)
                                definitions(7) = columnNames(9)
                                definitions(8) = columnNames(10)
                                definitions(9) = columnNames(3)
                                definitions(10) = columnNames(4)
                                definitions(11) = columnNames(5)

                            Else
                                defCount = 9
                                ReDim definitions(defCount)
                                definitions(0) = columnNames(0)
                                definitions(1) = columnNames(6)
                                definitions(2) = columnNames(2)
                                definitions(3) = columnNames(8)
                                definitions(4) = columnNames(13)
                                definitions(5) = columnNames(14)
                                definitions(6) = columnNames(1)
                                definitions(7) = columnNames(3)
                                definitions(8) = columnNames(4)
                                definitions(9) = columnNames(5)
                            End If

                    End Select
                    ' AddDefinitionLines receives the last index and the list, in the order built
                    ' above.
                    ArgumentBridge.AddDefinitionLines(defCount, definitions, report)
                End If

                '------------------------------------------------------------

                ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, _Precision.[Double], 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
            End If

            ' This runs for every non-export report, whether or not a table was written. With
            ' NRange 0, plotNotes was never allocated and is passed unassigned together with a
            ' count of 0.
            DropoutTables.WriteRulerSection(1, StringTable.GetResourceString(252569), 1, 6, plotNotes, opts.NRange, headerDone, rulers(1), subtitle, report)
            ' The Dropout summary collected row by row through RecordNTriple is written here, with
            ' the same subtitle and note count.
            opts.Dropout.WriteResults(subtitle, opts.NRange, report, 0)

            ' Group definitions are added only for a nonzero MaximumRegressionOrder. Here too,
            ' defCount is the last index.
            If opts.MaximumRegressionOrder <> 0 Then
                ' Each test gets resource 87650 first. TestID 1, 2 and 5 add a third entry, and
                ' TestID 0 differs from 3, 4 and 6 only in its second entry.
                Select Case opts.TestID
                    Case 0
                        defCount = 1
                        ReDim definitions(defCount)
                        definitions(0) = StringTable.GetResourceString(87650)
                        definitions(1) = StringTable.GetResourceString(1680029)
                    Case 1
                        defCount = 2
                        ReDim definitions(defCount)
                        definitions(0) = StringTable.GetResourceString(87650)
                        definitions(1) = StringTable.GetResourceString(1680513)
                        definitions(2) = StringTable.GetResourceString(256000)
                    Case 2
                        defCount = 2
                        ReDim definitions(defCount)
                        definitions(0) = StringTable.GetResourceString(87650)
                        definitions(1) = StringTable.GetResourceString(1680513)
                        definitions(2) = StringTable.GetResourceString(1357483)
                    Case 3
                        defCount = 1
                        ReDim definitions(defCount)
                        definitions(0) = StringTable.GetResourceString(87650)
                        definitions(1) = StringTable.GetResourceString(1680513)
                    Case 4
                        defCount = 1
                        ReDim definitions(defCount)
                        definitions(0) = StringTable.GetResourceString(87650)
                        definitions(1) = StringTable.GetResourceString(1680513)
                    Case 5
                        defCount = 2
                        ReDim definitions(defCount)
                        definitions(0) = StringTable.GetResourceString(87650)
                        definitions(1) = StringTable.GetResourceString(1680513)
                        definitions(2) = StringTable.GetResourceString(1357215)
                    Case 6
                        defCount = 1
                        ReDim definitions(defCount)
                        definitions(0) = StringTable.GetResourceString(87650)
                        definitions(1) = StringTable.GetResourceString(1680513)
                End Select
                ' WriteGroupHeader receives the last index, so defCount 1 means two entries.
                DropoutTables.WriteGroupHeader(defCount, definitions, report, False)
            End If

            ' Charts are built only when one of the flags is exactly 1 after Math.Abs.
            If opts.PlotData.ShowPlots = 1 Or opts.PlotData.Show3VarPlots = 1 Or opts.PlotData.Show4VarPlots = 1 Then

                ' Order 0 gives the charts two tails and every other order gives one, in step with
                ' the order-0 sigma label in the notes.
                If opts.MinimumRegressionOrder = 0 Then
                    chartTitles.NumTails = 2
                Else
                    chartTitles.NumTails = 1
                End If
                Select Case opts.MinimumRegressionOrder
                    Case 0
                        chartTitles.TestName = StringTable.GetResourceString(1672849)
                    Case 1
                        chartTitles.TestName = StringTable.GetResourceString(1680847)
                    Case Else
                        chartTitles.TestName = StringTable.GetResourceString(1680880)
                End Select
                ' The chart values use RhoFmt, the same format as the ratio cells in the table.
                chartTitles.Fmt = opts.RhoFmt

                ' The procedure id passed in is handed to the charts here, while the title drawn
                ' from it was set at the start.
                opts.PlotData.ProcIDNum = procId
                opts.PlotData.PowerDisplay = Alignments.PowerDisplayModes.Standard

                ' PlotData.jStartAxes is separate from the opts.jStartAxes used in the row loop.
                opts.PlotData.jStartAxes = 3
                opts.PlotData.PlotDataInputType = _PlotDataInputType.TwoSample

                ' Indices 7 and 8 match the results columns that hold the two values derived from
                ' each other.
                opts.PlotData.SampleSize1Index = 7
                opts.PlotData.iN2_R_Perc = 8
                ' The charts use the same SampleSizeType that chose column titles 7 and 8 and
                ' plotTypes(8).
                opts.PlotData.SampleSizeType = opts.SampleSizeType

                ' Panel item 336 is also the column 7 title when SampleSizeType is 2.
                opts.PlotData.DisplayTotalN = Math.Abs(panelItems(101).Values2(0))
                opts.PlotData.TotalNTitle = panelItems(336).Values2(0)

                ' UseR receives BetaTypeIndex as it stands: 0, 1 or 2.
                opts.PlotData.UseR = opts.BetaTypeIndex

                ' This loads results, indexTable, the list counts and the titles into PlotData
                ' once. The three ApplyPlotOption calls below only change the subtype, axes and
                ' display fields, so this call has to come before them.
                opts.PlotData.FillDefaultPlotDataInput(totalRows, listCounts, plotTypes, indexTable, results, columnTitles, chartTitles, nStarList, True)

                ' Each chart follows the same order: subtype, Y axis, the other axes, interactive,
                ' show-when, then ApplyPlotOption. ApplyPlotOption reads the PlotData filled in
                ' before it.
                opts.PlotData.PlotSubType = ChartBuilder.PlotSubTypeKind.ScatterSubType
                ' The Y axis is the column numbered opts.It, which holds the solved value.
                opts.PlotData.iYAxisParm = opts.It

                ' The scatter chart takes its X axis and legend from panel items 23 and 24, the
                ' same items that set opts.iXAxisParm and iLegendParm earlier. It sets no Z axis.
                If panelItems(23).Values2(0) > 0 Then    'xvar
                    opts.PlotData.iXAxisParm = Val(Mid$(StringTable.GetResourceString(1668452), CInt(panelItems(23).Values2(0)), 1))
                Else
                    opts.PlotData.iXAxisParm = 0
                End If
                If panelItems(24).Values2(0) > 0 Then    'legend
                    opts.PlotData.iLegendParm = Val(Mid$(StringTable.GetResourceString(1668452), CInt(panelItems(24).Values2(0)), 1))
                Else
                    opts.PlotData.iLegendParm = 0
                End If

                opts.PlotData.Interactive = panelItems(25).Values2(0)
                opts.PlotData.ShowWhen = panelItems(70).Values2(0)
                ' Panel item 17 holds the scatter chart's option value. Items 52 and 54 play the
                ' same role for the line and bar charts.
                ChartBuilder.ApplyPlotOption(panelItems(17).Values2(0), opts.PlotData, panel)

                ' The line and bar charts share axis items 62, 63 and 64 but have separate
                ' interactive, show-when and option items. PlotData fields not set for a chart
                ' keep the values from the chart before it.
                opts.PlotData.PlotSubType = ChartBuilder.PlotSubTypeKind.LineSubType
                ' The line chart also plots the solved column on its Y axis.
                opts.PlotData.iYAxisParm = opts.It

                If panelItems(62).Values2(0) > 0 Then    'xvar
                    opts.PlotData.iXAxisParm = Val(Mid$(StringTable.GetResourceString(1668452), CInt(panelItems(62).Values2(0)), 1))
                Else
                    opts.PlotData.iXAxisParm = 0
                End If
                If panelItems(63).Values2(0) > 0 Then    'zvar
                    opts.PlotData.iZAxisParm = Val(Mid$(StringTable.GetResourceString(1668452), CInt(panelItems(63).Values2(0)), 1))
                Else
                    opts.PlotData.iZAxisParm = 0
                End If
                If panelItems(64).Values2(0) > 0 Then    'legend
                    opts.PlotData.iLegendParm = Val(Mid$(StringTable.GetResourceString(1668452), CInt(panelItems(64).Values2(0)), 1))
                Else
                    opts.PlotData.iLegendParm = 0
                End If

                opts.PlotData.Interactive = panelItems(53).Values2(0)
                opts.PlotData.ShowWhen = panelItems(71).Values2(0)
                ChartBuilder.ApplyPlotOption(panelItems(52).Values2(0), opts.PlotData, panel)

                ' The bar chart reads the same axis items 62 to 64 as the line chart, so both
                ' charts use the same X, Z and legend parameters.
                opts.PlotData.PlotSubType = ChartBuilder.PlotSubTypeKind.BarSubType
                opts.PlotData.iYAxisParm = opts.It

                If panelItems(62).Values2(0) > 0 Then    'xvar
                    opts.PlotData.iXAxisParm = Val(Mid$(StringTable.GetResourceString(1668452), CInt(panelItems(62).Values2(0)), 1))
                Else
                    opts.PlotData.iXAxisParm = 0
                End If
                If panelItems(63).Values2(0) > 0 Then    'zvar
                    opts.PlotData.iZAxisParm = Val(Mid$(StringTable.GetResourceString(1668452), CInt(panelItems(63).Values2(0)), 1))
                Else
                    opts.PlotData.iZAxisParm = 0
                End If
                If panelItems(64).Values2(0) > 0 Then    'legend
                    opts.PlotData.iLegendParm = Val(Mid$(StringTable.GetResourceString(1668452), CInt(panelItems(64).Values2(0)), 1))
                Else
                    opts.PlotData.iLegendParm = 0
                End If

                opts.PlotData.Interactive = panelItems(55).Values2(0)
                opts.PlotData.ShowWhen = panelItems(72).Values2(0)
                ChartBuilder.ApplyPlotOption(panelItems(54).Values2(0), opts.PlotData, panel)

                notesPanel = panel
                notesBox = notesPanel.RichTextBox_Notes
                ' titles(6) is appended to the notes only when charts were built.
                RtfFormatting.AppendText(notesBox, titles(6))
                notesPanel.RichTextBox_Notes = notesBox

                ' The picture size and first-section flags are set only on the chart path, before
                ' the rulers are laid out.
                report.PictureSizeFlag = 1
                report.FirstSectionTitle = 1

                If opts.NumVars = 1 Then
                    ' The empty line separates the table from the charts, so it is added only when
                    ' a table was written.
                    ArgumentBridge.WriteEmptyLine(report)
                End If

                ' LayoutRulers receives the PlotData left by the last ApplyPlotOption call,
                ' together with the rulers array and resource 87639, which is also stored in
                ' titles(4).
                ArgumentBridge.LayoutRulers(opts.PlotData, rulers, report, StringTable.GetResourceString(87639))

            End If

            ' Section lists are read after the charts and before the panel notes, whether or not
            ' charts were built.
            ArgumentBridge.ReadSectionLists(0, sectionCount, sections, titles)

            ' Panel item 90 is passed with the finished report to the panel's note display.
            panel.ShowPanelNotes(panelItems(90).Values2(0), report)

        End If

' This is the common exit for both the normal path and the L4 handler. It turns editing back on
' and restores the default cursor.
L3:     ArgumentBridge.EnableEditing(True)

        Cursor.Current = Cursors.Default
        Exit Sub

' A runtime error after On Error GoTo L4 lands here. It shows the load error and resumes at L3, so
' the rest of the report is not written.
L4:     Cursor.Current = Cursors.Default
        SeriesSpecParser.ShowLoadError()
        Resume L3

' List errors and the 5000-row cap end here, showing errorText. This path returns without the
' EnableEditing call made at L3.
L5:     Cursor.Current = Cursors.Default

        ' errorText holds either the parser's message for the first list that failed or
        ' InfoMessages(600) for the row cap.
        MsgBox(errorText)
    End Sub
End Module
