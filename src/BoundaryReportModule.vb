' Computes power, or a required group size, for every combination of seven parameter lists and
' writes the results as a report, detail text, notes and plots. Settings come from fixed positions
' of panelObjs, each list is parsed into a 1-based array, and the grid, capped at 5000 rows, is
' walked in nested loops. Each row calls ComputeStageParameters then BuildGroupSequentialReport,
' once when solving for power, or repeatedly in a doubling-then-halving search on n1 or n2. Cells
' kept in nSaveArray and detailLines are emitted after the loop; input errors jump to SHOWERR,
' runtime errors to MEMERR.
Partial Friend Module BoundaryReportModule

    ''' <summary>
    ''' All three arguments are ByRef. Inputs are read from panelObjs(k).Values2(0) at fixed
    ''' positions k. The panel receives progress text in RichTextBox_Notes and the finished report
    ''' through ShowPanelNotes. procedureId is used for the export call and as the plot's ProcIDNum.
    ''' </summary>
    Public Sub GeneratePassReport(ByRef procedureId As Integer, ByRef panelObjs() As PanelObjects.PanelObjType, ByRef panel As Pass2023.PanelFrm)
        Dim procType As Integer
        Dim stageValue8, reportValue8, reportValue5 As Double
        ' The paramNValues arrays are filled by the parsers and read from index 1 upward, in step
        ' with the loop counters idx1..idx7.
        Dim param3Values() As Double
        Dim stageValue9, reportValue9, beta As Double
        Dim param4Values() As Double
        Dim reportArray2() As Integer
        Dim designSource As Integer
        Dim chartTitles As PanelObjects.PassChartTitlesType
        Dim reportValue1, reportValue3 As Double
        Dim reportText1, reportText2, reportText3, reportText4, reportText5, reportText6, reportText7, reportText8, reportText9, reportText10 As String
        Dim reportValue2, reportValue4 As Double
        Dim stageInt1, searchDone As Integer
        Dim errorText As String
        Dim reportArray1() As Integer
        Dim gsDesign As DesignModel.GroupSequentialType
        Dim gsMean As DesignModel.GSMeanType
        Dim gsSubjects() As DesignModel.GSSubjectType
        Dim stepSize As Integer
        Dim report As PanelObjects.HeType
        Dim reportValue7 As Double
        ' idx2 to idx7 are declared As Object, so their For loops and the array lookups they drive
        ' are late-bound. They still hold whole numbers from 1 to numPoints(k), and those are
        ' copied into the Integer matrix xValues.
        Dim idx2, idx3, idx4, idx5, idx6, idx7 As Object
        Dim stageInt2, reportInt3, reportInt4, reportInt2, reportInt1 As Integer
        Dim looks() As DesignModel.LookType
        Dim testStatistic As Integer
        Dim param1Values(), param2Values() As Double
        Dim stageValue3, stageValue4, reportValue6, n1 As Double
        Dim param5Values() As Double
        Dim n2 As Double
        Dim param6Values() As Double
        Dim stageValue5 As Double
        Dim param7Values() As Double
        Dim rulerCount, reportInt5 As Integer
        ' Holds one grid row's output cells at indices 1..16, a mix of formatted strings and raw
        ' Doubles depending on the sample-size mode; index 0 and any cell a branch does not set
        ' stay Nothing.
        Dim rowValues As Object
        Dim stageValue1, stageValue2 As Double
        Dim reportInt6 As Integer
        Dim targetPower, achievedPower As Double
        Dim boundaryRulers() As PanelObjects.RulerType
        Dim stageValue6, stageValue7 As Double
        Dim sectionCount As Integer
        Dim seedIsRandom As Boolean
        Dim reportInt10, reportInt11, reportInt9, reportInt8, reportInt7 As Integer
        Dim detailLines() As String
        Dim settings As PanelObjects.SettingsSetQ
        Dim paramValue3, paramValueK As Double
        Dim matrixValues(,) As Double
        Dim reportMode, colIndex, idx1 As Integer
        Dim decimalsArray() As Integer
        Dim xValues(,) As Integer
        Dim extraColumn As Integer
        Dim isGroupSequential As Pass2023.Enums._YesNo
        Dim iteration, numRows As Integer
        Dim lowerN As Double
        Dim maxN As Integer
        Dim sampleSize1, sampleSize2, totalSize As Double
        Dim lineCount As Integer
        Dim numPoints() As Integer
        Dim totalRows As Double
        ' Per-row copy of rowValues, indexed (row, cell), so the report can be written after every
        ' row has been computed.
        Dim nSaveArray(,) As Object
        Dim betaCopy As Double
        Dim columnFlags() As Integer
        Dim colNames() As String
        Dim minValues(), maxValues() As Double
        Dim seedValue As Double
        Dim fieldText As String
        Dim legendLines(), legendSource() As String
        Dim testName As String
        Dim sectionStrings() As String
        Dim rulers() As PanelObjects.RulerType
        Dim sectionList(1) As PanelObjects.SectionListType
        Dim headingNumber, headerWritten As Integer
        Dim upperN As Double
        Dim searchState As Integer
        Dim headerLines(1) As String
        Dim ratioValue As Double
        Dim col, row As Integer

        ' Defaults to No2 and becomes Yes only in the procType branches that also set
        ' AllocationType to 1 or 2; later it picks the wider row layout that carries the two extra
        ' allocation cells.
        isGroupSequential = Pass2023.Enums._YesNo.No2
        ' Seven parameters are used. numPoints, decimalsArray, minValues, maxValues and
        ' columnFlags are sized 0..7, with index 0 left unused by the per-parameter code below.
        settings.PowerPlotType.NumParameters = 7
        ReDim numPoints(settings.PowerPlotType.NumParameters)
        ReDim decimalsArray(settings.PowerPlotType.NumParameters)
        Globals.ProgressCount = 0
        Cursor.Current = Cursors.WaitCursor
        Globals.ProgressCount = 0

        ' The progress note is written before any parsing, so it appears even if validation fails.
        RtfFormatting.AppendText(panel.RichTextBox_Notes, Globals.InfoMessages(53))

        ' From here on any runtime error, such as a failed ReDim or a conversion of panel text,
        ' goes to MEMERR. That handler resumes at SUBEND, which re-enables editing and resets the
        ' cursor.
        On Error GoTo MEMERR

        ' Only entries 1, 4 and 6 are filled. Entry 1 becomes the page title, entry 4 is the
        ' heading handed to WriteRulerParagraphs, and entry 6 is appended to the notes box when
        ' plots are produced.
        ReDim sectionStrings(6)
        sectionStrings(1) = StringTable.GetResourceString(1976724)
        sectionStrings(4) = StringTable.GetResourceString(87639)
        sectionStrings(6) = StringTable.GetResourceString(245105)
        ReDim maxValues(settings.PowerPlotType.NumParameters)
        ReDim minValues(settings.PowerPlotType.NumParameters)
        ' colNames runs 0..8. Index 8 holds the name later copied into the power column at index
        ' 4.
        ReDim colNames(settings.PowerPlotType.NumParameters + 1)
        ReDim columnFlags(settings.PowerPlotType.NumParameters)

        ' The seed is validated before any other input. RandomSource.Validate sets seedIsRandom
        ' and errorText, and a non-empty errorText aborts through SHOWERR.
        seedValue = MathHelper.ReadDouble(panelObjs(40).Values2(0))
        RandomSource.Validate(seedValue, seedIsRandom, errorText)
        If errorText <> "" Then GoTo SHOWERR

        'Obtain values from the input frame
        settings.ShowNotes = Math.Abs(panelObjs(196).Values2(0))
        ' Parameter lists are trimmed and upper-cased before ParseSequence sees them.
        settings.Param1Text = UCase(Trim(panelObjs(2).Values2(0)))
        settings.Param2Text = UCase(Trim(panelObjs(3).Values2(0)))
        settings.Param7Text = UCase(Trim(panelObjs(1329).Values2(0)))
        settings.Param3Text = UCase(Trim(panelObjs(8).Values2(0)))
        settings.Param4Text = UCase(Trim(panelObjs(9).Values2(0)))

        ' A positive list position in panelObjs(23) selects a single character of a resource
        ' string, and Val turns that character into a parameter number. A position of 0 leaves
        ' XAxisIndex at its default of 0. The same lookup is repeated for the legend and for each
        ' plot pass.
        If panelObjs(23).Values2(0) > 0 Then settings.XAxisIndex = Val(Mid(StringTable.GetResourceString(1966475), panelObjs(23).Values2(0), 1)) 'X Axis Parameter
        If panelObjs(24).Values2(0) > 0 Then settings.LegendIndex = Val(Mid(StringTable.GetResourceString(1966475), panelObjs(24).Values2(0), 1)) 'Legend

        ' maxN limits the doubling phase of the sample-size search: once a candidate exceeds it
        ' while power is still short, the search stops growing.
        maxN = MathHelper.ReadNumber(panelObjs(1045).Values2(0))
        settings.ShowReport = Math.Abs(panelObjs(180).Values2(0))
        settings.ShowDefinitions = Math.Abs(panelObjs(20).Values2(0))
        settings.PowerPlotType.ShowPlots = Math.Abs(panelObjs(12).Values2(0)) 'Show Plots
        settings.PowerPlotType.Show3VarPlots = Math.Abs(panelObjs(56).Values2(0))
        settings.PowerPlotType.Show4VarPlots = Math.Abs(panelObjs(57).Values2(0))

        ' Probability and power decimals come from the same input, so they always match.
        settings.ProbDecimals = panelObjs(46).Values2(0)
        settings.PowerDecimals = panelObjs(46).Values2(0)
        settings.DeltaDecimals = panelObjs(308).Values2(0)
        settings.MeanDecimals = panelObjs(166).Values2(0)
        settings.RatioDecimals = panelObjs(145).Values2(0)
        settings.PercentDecimals = panelObjs(331).Values2(0)
        settings.BoundaryDecimals = panelObjs(342).Values2(0)
        settings.AxisDecimals4 = panelObjs(47).Values2(0)
        settings.AxisDecimals3 = panelObjs(343).Values2(0)
        settings.AxisDecimals1 = panelObjs(311).Values2(0)
        settings.AxisDecimals6A = panelObjs(339).Values2(0)
        settings.AxisDecimals6B = panelObjs(340).Values2(0)

        ' When the input equals this resource string, the stored-row limit is 5000, the same as
        ' the grid cap. Otherwise it is the absolute numeric value of the input. A zero in
        ' panelObjs(28) then overrides either choice and turns detail storage off.
        If panelObjs(179).Values2(0) = StringTable.GetResourceString(246387) Then
            settings.MaxStoredRows = 5000
        Else
            settings.MaxStoredRows = Math.Abs(CInt(panelObjs(179).Values2(0)))
        End If
        If Math.Abs(panelObjs(28).Values2(0)) = 0 Then settings.MaxStoredRows = 0

        settings.PowerPlotType.DecimalPltProbs = panelObjs(47).Values2(0)

        testName = Trim(panelObjs(22).Values2(0)) 'Test Name
        ' The zero-based list choice becomes 1-based. A value of 1 means solve for power
        ' (SolveForIndex 4, with row 4 of matrixValues overwritten by beta). Any other value reads
        ' procType from panelObjs(323) to choose which group size is solved and how group 2 is
        ' described.
        headingNumber = panelObjs(1).Values2(0) + 1
        Select Case headingNumber
            Case 1
                settings.SolveForIndex = 4
            Case Else
                procType = panelObjs(323).Values2(0)
                ' Cases 0, 2, 3 and 4 solve for the group-1 size (index 5), and case 1 solves for
                ' the group-2 size (index 6). SampleSizeMode picks how parameter 6 is read: 0 as a
                ' count, 1 as a multiplier of n1, 2 as a percentage. AllocationType selects column
                ' names, decimals and headings. A procType outside 0..4 leaves SolveForIndex at 0.
                Select Case procType
                    Case 0
                        settings.SolveForIndex = 5
                        settings.SampleSizeMode = 1
                        chartTitles.ARatio = 6
                        settings.Param5Text = StringTable.GetResourceString(2681)
                        settings.Param6Text = StringTable.GetResourceString(21503)
                        settings.AllocationType = 0
                    Case 1
                        settings.SolveForIndex = 6
                        settings.SampleSizeMode = 0
                        settings.Param5Text = UCase(Trim(panelObjs(320).Values2(0)))
                        settings.Param6Text = StringTable.GetResourceString(2681)
                        settings.AllocationType = 0
                    Case 2
                        settings.SolveForIndex = 5
                        settings.SampleSizeMode = 0
                        settings.Param5Text = StringTable.GetResourceString(2681)
                        settings.Param6Text = UCase(Trim(panelObjs(321).Values2(0)))
                        settings.AllocationType = 0
                    Case 3
                        settings.SolveForIndex = 5
                        settings.SampleSizeMode = 1
                        settings.Param5Text = StringTable.GetResourceString(2681)
                        settings.Param6Text = UCase(Trim(panelObjs(322).Values2(0)))
                        isGroupSequential = Pass2023.Enums._YesNo.Yes
                        settings.AllocationType = 1
                    Case 4
                        settings.SolveForIndex = 5
                        settings.SampleSizeMode = 2
                        settings.Param5Text = StringTable.GetResourceString(2681)
                        settings.Param6Text = UCase(Trim(panelObjs(328).Values2(0)))
                        isGroupSequential = Pass2023.Enums._YesNo.Yes
                        settings.AllocationType = 2
                End Select
        End Select
        ' Only the power branch reaches this block, and it takes procType from panelObjs(313)
        ' instead. Later code uses procType for highlighting and legends, so its meaning depends
        ' on which input filled it. Case Else covers every value from 3 up.
        If settings.SolveForIndex < 5 Then
            procType = panelObjs(313).Values2(0)
            Select Case procType
                Case 0
                    settings.SampleSizeMode = 1
                    chartTitles.ARatio = 6
                    settings.Param5Text = UCase(Trim(panelObjs(6).Values2(0)))
                    settings.Param6Text = StringTable.GetResourceString(21503)
                    settings.AllocationType = 0
                Case 1
                    settings.SampleSizeMode = 0
                    settings.Param5Text = UCase(Trim(panelObjs(317).Values2(0)))
                    settings.Param6Text = UCase(Trim(panelObjs(117).Values2(0)))
                    settings.AllocationType = 0
                Case 2
                    settings.SampleSizeMode = 1
                    settings.Param5Text = UCase(Trim(panelObjs(317).Values2(0)))
                    settings.Param6Text = UCase(Trim(panelObjs(118).Values2(0)))
                    isGroupSequential = Pass2023.Enums._YesNo.Yes
                    settings.AllocationType = 1
                Case Else
                    settings.SampleSizeMode = 2
                    settings.Param5Text = UCase(Trim(panelObjs(329).Values2(0)))
                    settings.Param6Text = UCase(Trim(panelObjs(330).Values2(0)))
                    isGroupSequential = Pass2023.Enums._YesNo.Yes
                    settings.AllocationType = 2
            End Select
        End If

        PlotHelpers.SetChartDisplayFlags(2, settings.ChartType, settings.PowerPlotType, panelObjs)
        ' reportMode is passed ByRef to every BuildGroupSequentialReport call and is not changed
        ' here afterwards.
        reportMode = 2
        ReDim rulers(4)

        ' Column names 0..4 come from consecutive inputs 150..154. Names 5 and 6 depend on the
        ' allocation type, so the size and ratio or percent columns get matching labels.
        For colIndex = 0 To 4
            colNames(colIndex) = panelObjs(150 + colIndex).Values2(0)
        Next

        Select Case settings.AllocationType
            Case 0
                colNames(5) = panelObjs(157).Values2(0)
                colNames(6) = panelObjs(158).Values2(0)
            Case 1
                colNames(5) = panelObjs(157).Values2(0)
                colNames(6) = panelObjs(337).Values2(0)
            Case 2
                colNames(5) = panelObjs(336).Values2(0)
                colNames(6) = panelObjs(338).Values2(0)
        End Select
        colNames(7) = panelObjs(1330).Values2(0)
        colNames(8) = panelObjs(159).Values2(0)

        ' Decimals used for plot axes per parameter. Parameter 5, a group size, gets 0 decimals,
        ' and parameter 6 gets 0 for a count or the ratio or percent decimals otherwise.
        decimalsArray(1) = settings.AxisDecimals1
        decimalsArray(2) = settings.AxisDecimals1
        decimalsArray(3) = settings.AxisDecimals3
        decimalsArray(4) = settings.AxisDecimals4
        decimalsArray(5) = 0
        Select Case settings.AllocationType
            Case 0
                decimalsArray(6) = 0
            Case 1
                decimalsArray(6) = settings.AxisDecimals6A
            Case 2
                decimalsArray(6) = settings.AxisDecimals6B
        End Select
        decimalsArray(7) = settings.AxisDecimals1
        settings.PowerPlotType.PowerId = 4
        ' With PowerId = 4 and NumParameters = 7, colNames(4) takes the name from colNames(8),
        ' replacing the name read from input 154.
        colNames(settings.PowerPlotType.PowerId) = colNames(settings.PowerPlotType.NumParameters + 1)

        ' The report object and layout globals are reset before anything is written, so output
        ' from a previous run is not mixed in.
        ArgumentBridge.ResetDocument(report)
        Globals.Options2.LayoutPrimary = -1
        Globals.Options2.LayoutSecondary = 0
        Globals.Options2.LayoutTertiary = 0
        ArgumentBridge.ResetPageTitle(report.PageTitle)
        report.PageTitle.Title = sectionStrings(1)

        ReDim headerLines(1)
        ' Each list is parsed into a 1-based array and its entry count goes into numPoints. The
        ' numeric arguments differ per parameter: 1.0 and 0.0 for parameters 3 and 4, a lower
        ' argument of 1.0 for group sizes, and negative values allowed for parameter 7. A
        ' non-empty errorText after any parse stops the run.
        numPoints(1) = FormLauncher.ParseSequence(settings.Param1Text, 1.0E+200, 0.0, param1Values, 1, settings.SolveForIndex, errorText, "", True, 0)
        If errorText > "" Then GoTo SHOWERR
        numPoints(2) = FormLauncher.ParseSequence(settings.Param2Text, 1.0E+200, 0.0, param2Values, 2, settings.SolveForIndex, errorText, "", True, 0)
        If errorText > "" Then GoTo SHOWERR
        numPoints(3) = FormLauncher.ParseSequence(settings.Param3Text, 1.0, 0.0, param3Values, 3, settings.SolveForIndex, errorText, "", True, 0)
        If errorText > "" Then GoTo SHOWERR
        ' Parameter 4 goes through ParseRangeValues rather than ParseSequence, and the parsed
        ' values are kept in param4Values for PreparePlot as well as for the grid.
        numPoints(4) = FormLauncher.ParseRangeValues(settings.Param4Text, 1.0, 0.0, param4Values, 4, settings.SolveForIndex, errorText, "")
        If errorText > "" Then GoTo SHOWERR
        ' When n1 is the unknown, an empty list is replaced with a resource default so parsing
        ' still yields an entry for the loop. The search later overwrites matrixValues(5) for each
        ' row anyway.
        If settings.SolveForIndex = 5 Then
            If settings.Param5Text = "" Then
                settings.Param5Text = StringTable.GetResourceString(2696)
            End If
        End If
        numPoints(5) = FormLauncher.ParseSequence(settings.Param5Text, 1.0E+200, 1.0, param5Values, 5, settings.SolveForIndex, errorText, "", True, 0)
        If errorText > "" Then GoTo SHOWERR
        ' A parsed first entry of exactly 0 is replaced with 50, so the default group size is
        ' never zero.
        If param5Values(1) = 0.0 Then param5Values(1) = 50.0
        ' How parameter 6 is parsed follows the mode. In mode 0 it is a count of at least 1 and
        ' defaults to 50 when zero. In mode 1 it is a positive multiplier that defaults to 1. In
        ' mode 2 it is a percentage below 100 that also defaults to 1.
        Select Case settings.SampleSizeMode
            Case 0
                If settings.SolveForIndex = 6 Then
                    If settings.Param6Text = "" Then
                        settings.Param6Text = StringTable.GetResourceString(2696)
                    End If
                End If
                numPoints(6) = FormLauncher.ParseSequence(settings.Param6Text, 1.0E+200, 1.0, param6Values, 6, settings.SolveForIndex, errorText, "", True, 0)
                If errorText > "" Then GoTo SHOWERR
                If param6Values(1) = 0.0 Then param6Values(1) = 50.0
            Case 1
                numPoints(6) = FormLauncher.ParseSequence(settings.Param6Text, 1.0E+200, 1.0E-200, param6Values, 6, settings.SolveForIndex, errorText, "", True, 0)
                If errorText > "" Then GoTo SHOWERR
                If param6Values(1) = 0.0 Then param6Values(1) = 1.0
            Case Else
                numPoints(6) = FormLauncher.ParseSequence(settings.Param6Text, 99.9999999999999, 1.0E-200, param6Values, 6, settings.SolveForIndex, errorText, "", True, 0)
                If errorText > "" Then GoTo SHOWERR
                If param6Values(1) = 0.0 Then param6Values(1) = 1.0
        End Select
        numPoints(7) = FormLauncher.ParseSequence(settings.Param7Text, 1.0E+100, -1.0E+100, param7Values, 7, settings.SolveForIndex, errorText, "", True, 0)
        If errorText > "" Then GoTo SHOWERR

        ' Converting the first factor with CDbl makes the whole product Double, so large Integer
        ' counts cannot overflow before the check. Example: counts 10, 10, 10, 10, 5, 1, 1 give
        ' 50000, which exceeds 5000 and shows info message 600.
        totalRows = CDbl(numPoints(1)) * numPoints(2) * numPoints(3) * numPoints(4) * numPoints(5) * numPoints(6) * numPoints(7)
        If totalRows > 5000 Then
            errorText = Globals.InfoMessages(600)
            GoTo SHOWERR
        End If
        ' Rows 1..7 of matrixValues hold each grid row's parameter values. Row 8 (extraColumn)
        ' keeps the original parameter-4 value because row 4 is overwritten with beta. Column
        ' index equals numRows.
        ReDim matrixValues(settings.PowerPlotType.NumParameters + 1, CInt(totalRows))
        extraColumn = 8
        ' xValues keeps each row's 1-based position within every list. It is passed to PreparePlot
        ' beside the actual values.
        ReDim xValues(settings.PowerPlotType.NumParameters, CInt(totalRows))
        ReDim nSaveArray(CInt(totalRows), 16)

        'Set up the matrix of calculation situations
        PlotHelpers.AssignTopIndices(settings.PowerPlotType.NumParameters, numPoints, settings.SolveForIndex, settings.XAxisIndex, settings.LegendIndex, 0)

        ' The detail limit is clipped to the grid size. Example: a limit of 5000 with 12 grid rows
        ' becomes 12. detailLines is allocated only when the limit is non-zero, and with a limit
        ' of 0 the later numRows <= MaxStoredRows test is never true, so it is not touched.
        If settings.MaxStoredRows <> 0 Then
            If settings.MaxStoredRows > totalRows Then settings.MaxStoredRows = CInt(totalRows)
            ReDim detailLines(settings.MaxStoredRows)
        End If

        numRows = 0
        headerWritten = 0
        ' The seven nested loops enumerate the grid in odometer order with idx7 changing fastest.
        ' Example: counts (2,1,1,1,1,1,3) give six rows, and row 4 is idx1 = 2, idx7 = 1.
        For idx1 = 1 To numPoints(1)
            For idx2 = 1 To numPoints(2)
                For idx3 = 1 To numPoints(3)
                    For idx4 = 1 To numPoints(4)
                        For idx5 = 1 To numPoints(5)
                            For idx6 = 1 To numPoints(6)
                                For idx7 = 1 To numPoints(7)
                                    numRows = numRows + 1
                                    RtfFormatting.AppendText(panel.RichTextBox_Notes, StringTable.GetResourceString(1881014) & numRows)

                                    xValues(1, numRows) = idx1
                                    xValues(2, numRows) = idx2
                                    xValues(3, numRows) = idx3
                                    xValues(4, numRows) = idx4
                                    xValues(5, numRows) = idx5
                                    xValues(6, numRows) = idx6
                                    xValues(7, numRows) = idx7

                                    ' The chosen values are written into this row's column of
                                    ' matrixValues before ComputeStageParameters is called, since
                                    ' that call receives matrixValues and numRows.
                                    matrixValues(1, numRows) = param1Values(idx1)
                                    matrixValues(2, numRows) = param2Values(idx2)
                                    matrixValues(3, numRows) = param3Values(idx3)
                                    matrixValues(4, numRows) = param4Values(idx4)
                                    matrixValues(5, numRows) = param5Values(idx5)
                                    matrixValues(6, numRows) = param6Values(idx6)
                                    matrixValues(7, numRows) = param7Values(idx7)
                                    ' Row 8 keeps the parameter-4 value, because row 4 is replaced
                                    ' by beta below.
                                    matrixValues(extraColumn, numRows) = param4Values(idx4)

                                    ' SolveForIndex 4 evaluates the row once. Indices 5 and 6
                                    ' search over n1 or n2 until the achieved power passes
                                    ' targetPower. Every evaluation is the same pair of calls,
                                    ' ComputeStageParameters then BuildGroupSequentialReport, with
                                    ' the candidate size written into the matrix first.
                                    Select Case settings.SolveForIndex
                                        Case 4
                                            ComputeStageParameters(stageInt1, stageInt2, numRows, stageValue1, stageValue2, stageValue3, stageValue4, stageValue5, stageValue6, stageValue7, stageValue8, stageValue9, n1, n2, matrixValues, targetPower, settings)
                                            ' The leading 0 is the power-only call; the search
                                            ' calls pass 1. achievedPower, looks, designSource,
                                            ' testStatistic, reportValue5 and reportInt5 are read
                                            ' after these calls for the row cells and the report
                                            ' header.
                                            BuildGroupSequentialReport(0, targetPower, searchDone, numRows, stageValue3, stageValue4, stageValue5, stageValue6, stageValue7, stageValue8, n1, n2, reportValue1, reportValue2, reportValue3, reportValue4, achievedPower, reportValue5, reportValue6, reportMode, reportValue7, looks, reportInt1, reportInt2, reportInt3, reportInt4, reportInt5, seedValue, seedIsRandom, reportArray1, reportArray2, errorText, reportInt6, reportInt7, reportInt8, reportInt9, reportInt10, reportInt11, panelObjs, rowValues, sectionCount, totalRows, sectionList, designSource, testStatistic, reportText1, reportText4, reportText10, reportText3, reportText5, reportText9, reportText2, reportText6, reportText8, reportText7, reportValue8, reportValue9, sectionStrings, gsSubjects, gsDesign, gsMean, boundaryRulers, panel, report)
                                            If errorText > "" Then GoTo SHOWERR
                                            beta = 1.0 - achievedPower
                                            betaCopy = beta
                                            ' Beta is stored in row 4 so the plots and the power
                                            ' cell read 1 - beta from the same place.
                                            matrixValues(4, numRows) = beta
                                        Case 5
                                            ' Phase one starts at 64 and doubles n1 while power is
                                            ' below target. Example: short at 64 and 128 and
                                            ' reached at 256 on iteration 3 gives stepSize = 256/4
                                            ' = 64, so n1 becomes 192. Reaching the target on the
                                            ' first iteration gives stepSize 32 and n1 32. A
                                            ' candidate above maxN sets searchState 2, which ends
                                            ' the search without refinement.
                                            iteration = 0
                                            n1 = 64.0
                                            searchDone = 0
                                            searchState = 0
                                            Do
                                                iteration = iteration + 1
                                                matrixValues(5, numRows) = n1
                                                ComputeStageParameters(stageInt1, stageInt2, numRows, stageValue1, stageValue2, stageValue3, stageValue4, stageValue5, stageValue6, stageValue7, stageValue8, stageValue9, n1, n2, matrixValues, targetPower, settings)
                                                BuildGroupSequentialReport(1, targetPower, searchDone, numRows, stageValue3, stageValue4, stageValue5, stageValue6, stageValue7, stageValue8, n1, n2, reportValue1, reportValue2, reportValue3, reportValue4, achievedPower, reportValue5, reportValue6, reportMode, reportValue7, looks, reportInt1, reportInt2, reportInt3, reportInt4, reportInt5, seedValue, seedIsRandom, reportArray1, reportArray2, errorText, reportInt6, reportInt7, reportInt8, reportInt9, reportInt10, reportInt11, panelObjs, rowValues, sectionCount, totalRows, sectionList, designSource, testStatistic, reportText1, reportText4, reportText10, reportText3, reportText5, reportText9, reportText2, reportText6, reportText8, reportText7, reportValue8, reportValue9, sectionStrings, gsSubjects, gsDesign, gsMean, boundaryRulers, panel, report)
                                                If errorText > "" Then GoTo SHOWERR
                                                If achievedPower < targetPower Then
                                                    ' n1 is still doubled after searchState becomes 2,
                                                    ' so when the loop ends this way matrixValues(5)
                                                    ' holds the last evaluated size, not n1.
                                                    If n1 > maxN Then searchState = 2
                                                    n1 = n1 + n1
                                                Else
                                                    If iteration = 1 Then
                                                        stepSize = CInt(n1 / 2)
                                                    Else
                                                        stepSize = CInt(n1 / 4)
                                                    End If
                                                    n1 = n1 - stepSize
                                                    searchState = 1
                                                End If
                                            Loop While searchState <= 0
                                            ' Phase two halves stepSize on every pass. It moves n1
                                            ' down when power is strictly above target and up
                                            ' otherwise. Because n1 starts at 64 and only doubles,
                                            ' stepSize is a power of two and reaches exactly 1.
                                            ' That pass sets searchDone = 1, and CInt(0.5) rounds
                                            ' to 0, so the final move leaves n1 unchanged.
                                            If searchState = 1 Then
                                                Do
                                                    iteration = iteration + 1
                                                    ' Setting searchDone before the evaluation marks
                                                    ' this call as the last one of the halving phase for
                                                    ' BuildGroupSequentialReport and ends the loop after
                                                    ' it.
                                                    If stepSize = 1 Then searchDone = 1
                                                    matrixValues(5, numRows) = n1
                                                    ComputeStageParameters(stageInt1, stageInt2, numRows, stageValue1, stageValue2, stageValue3, stageValue4, stageValue5, stageValue6, stageValue7, stageValue8, stageValue9, n1, n2, matrixValues, targetPower, settings)
                                                    BuildGroupSequentialReport(1, targetPower, searchDone, numRows, stageValue3, stageValue4, stageValue5, stageValue6, stageValue7, stageValue8, n1, n2, reportValue1, reportValue2, reportValue3, reportValue4, achievedPower, reportValue5, reportValue6, reportMode, reportValue7, looks, reportInt1, reportInt2, reportInt3, reportInt4, reportInt5, seedValue, seedIsRandom, reportArray1, reportArray2, errorText, reportInt6, reportInt7, reportInt8, reportInt9, reportInt10, reportInt11, panelObjs, rowValues, sectionCount, totalRows, sectionList, designSource, testStatistic, reportText1, reportText4, reportText10, reportText3, reportText5, reportText9, reportText2, reportText6, reportText8, reportText7, reportValue8, reportValue9, sectionStrings, gsSubjects, gsDesign, gsMean, boundaryRulers, panel, report)
                                                    If errorText > "" Then GoTo SHOWERR
                                                    stepSize = CInt(stepSize / 2)
                                                    If achievedPower > targetPower Then
                                                        upperN = n1
                                                        n1 = n1 - stepSize
                                                    Else
                                                        lowerN = n1
                                                        n1 = n1 + stepSize
                                                    End If
                                                Loop While searchDone <= 0
                                            End If
                                            ' Phase three adds 1 to n1 until power is strictly
                                            ' above target. This covers a halving phase that ended
                                            ' just short. When phase one stopped at maxN,
                                            ' searchDone is still 0 and this step is skipped.
                                            If searchDone = 1 Then
                                                If achievedPower < targetPower Then
                                                    Do
                                                        iteration = iteration + 1
                                                        n1 = n1 + 1
                                                        matrixValues(5, numRows) = n1
                                                        ComputeStageParameters(stageInt1, stageInt2, numRows, stageValue1, stageValue2, stageValue3, stageValue4, stageValue5, stageValue6, stageValue7, stageValue8, stageValue9, n1, n2, matrixValues, targetPower, settings)
                                                        BuildGroupSequentialReport(1, targetPower, searchDone, numRows, stageValue3, stageValue4, stageValue5, stageValue6, stageValue7, stageValue8, n1, n2, reportValue1, reportValue2, reportValue3, reportValue4, achievedPower, reportValue5, reportValue6, reportMode, reportValue7, looks, reportInt1, reportInt2, reportInt3, reportInt4, reportInt5, seedValue, seedIsRandom, reportArray1, reportArray2, errorText, reportInt6, reportInt7, reportInt8, reportInt9, reportInt10, reportInt11, panelObjs, rowValues, sectionCount, totalRows, sectionList, designSource, testStatistic, reportText1, reportText4, reportText10, reportText3, reportText5, reportText9, reportText2, reportText6, reportText8, reportText7, reportValue8, reportValue9, sectionStrings, gsSubjects, gsDesign, gsMean, boundaryRulers, panel, report)
                                                        If errorText > "" Then GoTo SHOWERR
                                                    Loop Until achievedPower > targetPower
                                                End If
                                            End If
                                            beta = 1.0 - achievedPower
                                        ' Mirrors the group-1 search with n2 and matrix row 6,
                                        ' using the same start of 64, the same halving rule and
                                        ' the same maxN stop.
                                        Case 6
                                            iteration = 0
                                            n2 = 64.0
                                            searchDone = 0
                                            searchState = 0
                                            Do
                                                iteration = iteration + 1
                                                matrixValues(6, numRows) = n2
                                                ComputeStageParameters(stageInt1, stageInt2, numRows, stageValue1, stageValue2, stageValue3, stageValue4, stageValue5, stageValue6, stageValue7, stageValue8, stageValue9, n1, n2, matrixValues, targetPower, settings)
                                                BuildGroupSequentialReport(1, targetPower, searchDone, numRows, stageValue3, stageValue4, stageValue5, stageValue6, stageValue7, stageValue8, n1, n2, reportValue1, reportValue2, reportValue3, reportValue4, achievedPower, reportValue5, reportValue6, reportMode, reportValue7, looks, reportInt1, reportInt2, reportInt3, reportInt4, reportInt5, seedValue, seedIsRandom, reportArray1, reportArray2, errorText, reportInt6, reportInt7, reportInt8, reportInt9, reportInt10, reportInt11, panelObjs, rowValues, sectionCount, totalRows, sectionList, designSource, testStatistic, reportText1, reportText4, reportText10, reportText3, reportText5, reportText9, reportText2, reportText6, reportText8, reportText7, reportValue8, reportValue9, sectionStrings, gsSubjects, gsDesign, gsMean, boundaryRulers, panel, report)
                                                If errorText > "" Then GoTo SHOWERR
                                                If achievedPower < targetPower Then
                                                    If n2 > maxN Then searchState = 2
                                                    n2 = n2 + n2
                                                Else
                                                    If iteration = 1 Then
                                                        stepSize = CInt(n2 / 2)
                                                    Else
                                                        stepSize = CInt(n2 / 4)
                                                    End If
                                                    n2 = n2 - stepSize
                                                    searchState = 1
                                                End If
                                            Loop While searchState <= 0
                                            If searchState = 1 Then
                                                Do
                                                    iteration = iteration + 1
                                                    If stepSize = 1 Then searchDone = 1
                                                    matrixValues(6, numRows) = n2
                                                    ComputeStageParameters(stageInt1, stageInt2, numRows, stageValue1, stageValue2, stageValue3, stageValue4, stageValue5, stageValue6, stageValue7, stageValue8, stageValue9, n1, n2, matrixValues, targetPower, settings)
                                                    BuildGroupSequentialReport(1, targetPower, searchDone, numRows, stageValue3, stageValue4, stageValue5, stageValue6, stageValue7, stageValue8, n1, n2, reportValue1, reportValue2, reportValue3, reportValue4, achievedPower, reportValue5, reportValue6, reportMode, reportValue7, looks, reportInt1, reportInt2, reportInt3, reportInt4, reportInt5, seedValue, seedIsRandom, reportArray1, reportArray2, errorText, reportInt6, reportInt7, reportInt8, reportInt9, reportInt10, reportInt11, panelObjs, rowValues, sectionCount, totalRows, sectionList, designSource, testStatistic, reportText1, reportText4, reportText10, reportText3, reportText5, reportText9, reportText2, reportText6, reportText8, reportText7, reportValue8, reportValue9, sectionStrings, gsSubjects, gsDesign, gsMean, boundaryRulers, panel, report)
                                                    If errorText > "" Then GoTo SHOWERR
                                                    stepSize = CInt(stepSize / 2)
                                                    If achievedPower > targetPower Then
                                                        upperN = n2
                                                        n2 = n2 - stepSize
                                                    Else
                                                        lowerN = n2
                                                        n2 = n2 + stepSize
                                                    End If
                                                Loop While searchDone <= 0
                                            End If
                                            If searchDone = 1 Then
                                                If achievedPower < targetPower Then
                                                    Do
                                                        iteration = iteration + 1
                                                        n2 = n2 + 1
                                                        matrixValues(6, numRows) = n2
                                                        ComputeStageParameters(stageInt1, stageInt2, numRows, stageValue1, stageValue2, stageValue3, stageValue4, stageValue5, stageValue6, stageValue7, stageValue8, stageValue9, n1, n2, matrixValues, targetPower, settings)
                                                        BuildGroupSequentialReport(1, targetPower, searchDone, numRows, stageValue3, stageValue4, stageValue5, stageValue6, stageValue7, stageValue8, n1, n2, reportValue1, reportValue2, reportValue3, reportValue4, achievedPower, reportValue5, reportValue6, reportMode, reportValue7, looks, reportInt1, reportInt2, reportInt3, reportInt4, reportInt5, seedValue, seedIsRandom, reportArray1, reportArray2, errorText, reportInt6, reportInt7, reportInt8, reportInt9, reportInt10, reportInt11, panelObjs, rowValues, sectionCount, totalRows, sectionList, designSource, testStatistic, reportText1, reportText4, reportText10, reportText3, reportText5, reportText9, reportText2, reportText6, reportText8, reportText7, reportValue8, reportValue9, sectionStrings, gsSubjects, gsDesign, gsMean, boundaryRulers, panel, report)
                                                        If errorText > "" Then GoTo SHOWERR
                                                    Loop Until achievedPower > targetPower
                                                End If
                                            End If
                                            beta = 1.0 - achievedPower
                                    End Select

                                    ' paramValue3 and paramValueK are captured here. paramValueK
                                    ' comes from BuildGroupSequentialReport's reportValue5 for the
                                    ' last evaluation of this row.
                                    paramValue3 = matrixValues(3, numRows)
                                    paramValueK = reportValue5
                                    ' In the search cases this is the first time beta reaches row
                                    ' 4, and it replaces the parameter-4 value still kept in row
                                    ' 8.
                                    matrixValues(4, numRows) = beta

                                    ' A fresh array per row means cells a branch skips stay
                                    ' Nothing rather than carrying over values from the previous
                                    ' row.
                                    rowValues = New Object(16) {}
                                    ' A negative beta leaves the power cell empty.
                                    If matrixValues(4, numRows) >= 0.0 Then
                                        rowValues(1) = NumberFormatter.FormatValue(1.0 - matrixValues(4, numRows), settings.PowerDecimals)
                                    End If
                                    ' When a size is solved, cell 14 shows 1 minus the parameter-4
                                    ' value saved in row 8, next to the achieved power in cell 1.
                                    If settings.SolveForIndex > 4 Then
                                        rowValues(14) = NumberFormatter.FormatValue(1.0 - matrixValues(extraColumn, numRows), settings.BoundaryDecimals)
                                    End If

                                    ' Mode 0 treats rows 5 and 6 as two counts. ratioValue is
                                    ' n2/n1 when both are positive and the -1.7E+308 sentinel
                                    ' otherwise. Cell 11 is the unformatted total. Example: 100
                                    ' and 150 give ratio 1.5 and total 250.
                                    Select Case settings.SampleSizeMode
                                        Case 0
                                            rowValues(2) = NumberFormatter.FormatValue(matrixValues(5, numRows), 0)
                                            If matrixValues(5, numRows) > 0.0 And matrixValues(6, numRows) > 0.0 Then
                                                ratioValue = matrixValues(6, numRows) / matrixValues(5, numRows)
                                            Else
                                                ratioValue = -1.7E+308
                                            End If
                                            rowValues(3) = NumberFormatter.FormatValue(matrixValues(6, numRows), 0)
                                            rowValues(11) = matrixValues(5, numRows) + matrixValues(6, numRows)
                                        ' Mode 1 treats row 6 as a multiplier of n1. Cell 3 shows
                                        ' n2 = |n1 * r|, cell 11 the total and cell 13 the
                                        ' recomputed n2/n1. Example: n1 = 80, r = 1.5 gives n2 =
                                        ' 120, total 200, and cell 13 of 1.5. Cell 3 stays empty
                                        ' when row 6 holds the sentinel.
                                        Case 1
                                            rowValues(2) = NumberFormatter.FormatValue(matrixValues(5, numRows), 0)
                                            If matrixValues(6, numRows) <> -1.7E+308 Then
                                                ratioValue = matrixValues(6, numRows)
                                                rowValues(3) = NumberFormatter.FormatValue(Math.Abs(MathHelper.AbsValue(matrixValues(5, numRows) * matrixValues(6, numRows))), 0)
                                            End If
                                            rowValues(11) = matrixValues(5, numRows) + Math.Abs(MathHelper.AbsValue(matrixValues(5, numRows) * matrixValues(6, numRows)))
                                            rowValues(12) = NumberFormatter.FormatValue(matrixValues(6, numRows), settings.RatioDecimals)
                                            rowValues(13) = NumberFormatter.FormatValue(Math.Abs(MathHelper.AbsValue(matrixValues(5, numRows) * matrixValues(6, numRows))) / matrixValues(5, numRows), settings.RatioDecimals)
                                        Case 2
                                            ' When n1 is solved, row 6 is group 1's share of the
                                            ' total in percent. n2 = n1*(100-p)/p. Example: n1 =
                                            ' 60, p = 40 gives n2 = 90, total 150, and cell 13 =
                                            ' 100*60/150 = 40.
                                            If settings.SolveForIndex = 5 Then
                                                ratioValue = matrixValues(6, numRows)
                                                sampleSize1 = matrixValues(5, numRows)
                                                sampleSize2 = Math.Abs(MathHelper.AbsValue(matrixValues(5, numRows) * (100.0 - matrixValues(6, numRows)) / matrixValues(6, numRows)))
                                                totalSize = sampleSize1 + sampleSize2
                                                rowValues(2) = NumberFormatter.FormatValue(sampleSize1, 0)
                                                rowValues(3) = NumberFormatter.FormatValue(sampleSize2, 0)
                                                rowValues(11) = NumberFormatter.FormatValue(totalSize, 0)
                                                rowValues(12) = NumberFormatter.FormatValue(matrixValues(6, numRows), settings.PercentDecimals)
                                                rowValues(13) = NumberFormatter.FormatValue(100.0 * sampleSize1 / totalSize, settings.PercentDecimals)
                                            Else
                                                ratioValue = matrixValues(6, numRows)
                                                rowValues(2) = Math.Abs(MathHelper.AbsValue(MathHelper.AbsValue(matrixValues(5, numRows)) * matrixValues(6, numRows) / 100.0))
                                                rowValues(3) = Math.Abs(MathHelper.AbsValue(matrixValues(5, numRows)) - rowValues(2))
                                                rowValues(11) = Math.Abs(MathHelper.AbsValue(matrixValues(5, numRows)))
                                                rowValues(12) = NumberFormatter.FormatValue(matrixValues(6, numRows), settings.PercentDecimals)
                                                rowValues(13) = NumberFormatter.FormatValue(100.0 * Math.Abs(MathHelper.AbsValue(MathHelper.AbsValue(matrixValues(5, numRows)) * matrixValues(6, numRows) / 100.0)) / Math.Abs(MathHelper.AbsValue(matrixValues(5, numRows))), settings.PercentDecimals)
                                            End If
                                    End Select

                                    rowValues(5) = NumberFormatter.FormatValue(paramValueK, settings.DeltaDecimals)
                                    rowValues(15) = NumberFormatter.FormatValue(paramValue3, settings.DeltaDecimals)
                                    rowValues(10) = NumberFormatter.FormatValue(matrixValues(4, numRows), settings.PowerDecimals)
                                    rowValues(6) = NumberFormatter.FormatValue(matrixValues(1, numRows), settings.MeanDecimals)
                                    rowValues(7) = NumberFormatter.FormatValue(matrixValues(2, numRows), settings.MeanDecimals)
                                    rowValues(16) = NumberFormatter.FormatValue(matrixValues(7, numRows), settings.MeanDecimals)

                                    ' Cells 1..16 are copied so the report loop can read them by
                                    ' row after the grid is finished.
                                    For col = 1 To 16
                                        nSaveArray(numRows, col) = rowValues(col)
                                    Next

                                    ' Detail text is built only for the first MaxStoredRows rows,
                                    ' and each line is built by appending labeled fields to the
                                    ' previous text.
                                    If numRows <= settings.MaxStoredRows Then
                                        detailLines(numRows) = StringTable.GetResourceString(1976882)
                                        detailLines(numRows) = detailLines(numRows) & StringTable.GetResourceString(1945642)
                                        detailLines(numRows) = detailLines(numRows) & StringTable.GetResourceString(1975021)
                                        detailLines(numRows) = detailLines(numRows) & StringTable.GetResourceString(1934901)
                                        detailLines(numRows) = NumberFormatter.AppendText(detailLines(numRows), StringTable.GetResourceString(250582), rowValues(2), StringTable.GetResourceString(249219))
                                        detailLines(numRows) = NumberFormatter.AppendText(detailLines(numRows), StringTable.GetResourceString(250591), rowValues(3), StringTable.GetResourceString(249219))
                                        ' Power appears as a percentage with two fewer decimals
                                        ' than the power cell. Example: beta 0.2 with 4 power
                                        ' decimals gives 80.00. The sentinel in row 6 leaves the
                                        ' field blank.
                                        If matrixValues(6, numRows) <> -1.7E+308 Then
                                            fieldText = NumberFormatter.FormatValue((1.0 - matrixValues(4, numRows)) * 100.0, settings.PowerDecimals - 2)
                                        Else
                                            fieldText = ""
                                        End If
                                        detailLines(numRows) = NumberFormatter.AppendText(detailLines(numRows), StringTable.GetResourceString(250618), fieldText, StringTable.GetResourceString(249219))
                                        detailLines(numRows) = NumberFormatter.AppendText(detailLines(numRows), StringTable.GetResourceString(250625), rowValues(15), StringTable.GetResourceString(249219))
                                        detailLines(numRows) = NumberFormatter.AppendText(detailLines(numRows), StringTable.GetResourceString(250600), rowValues(6), StringTable.GetResourceString(249219))
                                        detailLines(numRows) = NumberFormatter.AppendText(detailLines(numRows), StringTable.GetResourceString(250609), rowValues(7), StringTable.GetResourceString(249219))
                                        detailLines(numRows) = NumberFormatter.AppendText(detailLines(numRows), StringTable.GetResourceString(1322131), rowValues(16), StringTable.GetResourceString(249219))
                                        ' The difference of parameters 1 and 2 is shown only when
                                        ' neither holds the -1.7E+308 sentinel.
                                        If Not (matrixValues(1, numRows) = -1.7E+308) And Not (matrixValues(2, numRows) = -1.7E+308) Then
                                            fieldText = NumberFormatter.FormatValue(matrixValues(1, numRows) - matrixValues(2, numRows), settings.MeanDecimals)
                                        Else
                                            fieldText = ""
                                        End If
                                        detailLines(numRows) = NumberFormatter.AppendText(detailLines(numRows), StringTable.GetResourceString(265128), fieldText, StringTable.GetResourceString(249219))
                                        ' looks(0) is read as left by the last
                                        ' BuildGroupSequentialReport call for this row, so the
                                        ' hypothesis direction and stage count describe the design
                                        ' just evaluated.
                                        If looks(0).AlternativeHypo = 0 Then
                                            fieldText = StringTable.GetResourceString(250650)
                                        Else
                                            fieldText = StringTable.GetResourceString(250657)
                                        End If
                                        detailLines(numRows) = NumberFormatter.BuildIndexedLabel(0, detailLines(numRows), StringTable.GetResourceString(265336), fieldText)
                                        fieldText = looks(0).NumStages.ToString()
                                        detailLines(numRows) = NumberFormatter.AppendText(detailLines(numRows), StringTable.GetResourceString(260119), fieldText, StringTable.GetResourceString(249219))
                                        If designSource = 0 Then
                                            fieldText = StringTable.GetResourceString(1935141)
                                        Else
                                            fieldText = StringTable.GetResourceString(1935210)
                                        End If
                                        detailLines(numRows) = NumberFormatter.AppendText(detailLines(numRows), StringTable.GetResourceString(1935263), fieldText, StringTable.GetResourceString(249219))
                                    End If

                                Next idx7
                            Next idx6
                        Next idx5
                    Next idx4
                Next idx3
            Next idx2
        Next idx1

        ' When Flags is enabled, only the power of the first grid row is exported. The table,
        ' ruler section, notes and plots are all skipped.
        If Globals.Flags.IsEnabled Then
            Globals.Flags.ExportPlot(procedureId, 1.0 - matrixValues(4, 1))
        Else
            If settings.ShowReport = 1 Then
                headerWritten = 0
                ' The heading block runs once, before the first row, because headerWritten becomes
                ' 1 at its end. It reads looks(0), designSource, reportInt5 and testStatistic as
                ' left by the last grid row.
                For row = 1 To CInt(totalRows)
                    If headerWritten = 0 Then
                        report.PageTitle.Line1a = testName
                        ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1935272), 0, report)
                        ArgumentBridge.WritePanelValue(panelObjs, report, True, "")
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935331), 0, looks(0).NumStages.ToString(), 0, report, 3)

                        ' For each GSDesign value 1..9, a subheading is added for each boundary
                        ' component whose NumSkipped is positive. Its text comes from the matching
                        ' input, panelObjs(1058) to panelObjs(1061). Values outside 1..9 add none.
                        Select Case looks(0).GSDesign
                            Case 1
                                If looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, panelObjs(1058).Values2(0), 0, report, 3)
                                End If
                            Case 2
                                If looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, panelObjs(1058).Values2(0), 0, report, 3)
                                End If
                            Case 3
                                If looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935431), 0, panelObjs(1058).Values2(0), 0, report, 3)
                                End If
                                If looks(0).BH.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935486), 0, panelObjs(1059).Values2(0), 0, report, 3)
                                End If
                            Case 4
                                If looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, panelObjs(1058).Values2(0), 0, report, 3)
                                End If
                                If looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, panelObjs(1060).Values2(0), 0, report, 3)
                                End If
                            Case 5
                                If looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935380), 0, panelObjs(1058).Values2(0), 0, report, 3)
                                End If
                                If looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, panelObjs(1060).Values2(0), 0, report, 3)
                                End If
                            Case 6
                                If looks(0).BE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935431), 0, panelObjs(1058).Values2(0), 0, report, 3)
                                End If
                                If looks(0).BH.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935486), 0, panelObjs(1059).Values2(0), 0, report, 3)
                                End If
                                If looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935592), 0, panelObjs(1060).Values2(0), 0, report, 3)
                                End If
                                If looks(0).BFH.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935647), 0, panelObjs(1061).Values2(0), 0, report, 3)
                                End If
                            Case 7
                                If looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, panelObjs(1060).Values2(0), 0, report, 3)
                                End If
                            Case 8
                                If looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935541), 0, panelObjs(1060).Values2(0), 0, report, 3)
                                End If
                            Case 9
                                If looks(0).BFE.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935592), 0, panelObjs(1060).Values2(0), 0, report, 3)
                                End If
                                If looks(0).BFH.NumSkipped > 0 Then
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935647), 0, panelObjs(1061).Values2(0), 0, report, 3)
                                End If
                        End Select

                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935702), 0, looks(0).AltHypoStr, 0, report, 3)
                        ' With designSource 0 the boundary components used by the design are named
                        ' one by one. Any other source gets a single fixed subheading instead.
                        If designSource = 0 Then
                            Select Case looks(0).GSDesign
                                Case 1
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, report, 3)
                                Case 2
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, report, 3)
                                Case 3
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935794), 0, looks(0).BE.Name, 0, report, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935867), 0, looks(0).BH.Name, 0, report, 3)
                                Case 4
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, report, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, report, 3)
                                Case 5
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, report, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, report, 3)
                                Case 6
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935794), 0, looks(0).BE.Name, 0, report, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935985), 0, looks(0).BFE.Name, 0, report, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935867), 0, looks(0).BH.Name, 0, report, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936056), 0, looks(0).BFH.Name, 0, report, 3)
                                Case 7
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, report, 3)
                                Case 8
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, report, 3)
                                Case 9
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1935985), 0, looks(0).BFE.Name, 0, report, 3)
                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936056), 0, looks(0).BFH.Name, 0, report, 3)
                            End Select
                        Else
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936127), 0, StringTable.GetResourceString(1936172), 0, report, 3)
                        End If
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936241), 0, NumberFormatter.FormatValue(reportInt5, 0), 0, report, 3)
                        ArgumentBridge.AddFirstSubheading(RandomSource.Describe(seedValue, seedIsRandom, StringTable.GetResourceString(102516)), 2, report, 3)

                        ' Two heading lines are written per allocation type. Their column counts
                        ' match the cells written per row below: 9 or 10 for allocation 0, and 11
                        ' or 12 for allocations 1 and 2. The extra column is cell 14 when a size
                        ' is solved.
                        Select Case settings.AllocationType
                            Case 0
                                If settings.SolveForIndex > 4 Then
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, report)
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(941651), 0, StringTable.GetResourceString(942570), 0, StringTable.GetResourceString(921681), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, report)
                                Else
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, report)
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(941651), 0, StringTable.GetResourceString(942570), 0, StringTable.GetResourceString(921681), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, report)
                                End If
                            Case 1
                                If settings.SolveForIndex > 4 Then
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, report)
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247314), 0, StringTable.GetResourceString(247314), 0, StringTable.GetResourceString(941651), 0, StringTable.GetResourceString(942570), 0, StringTable.GetResourceString(921681), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, report)
                                Else
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, report)
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247314), 0, StringTable.GetResourceString(247314), 0, StringTable.GetResourceString(941651), 0, StringTable.GetResourceString(942570), 0, StringTable.GetResourceString(921681), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, report)
                                End If
                            Case 2
                                If settings.SolveForIndex > 4 Then
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, report)
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247317), 0, StringTable.GetResourceString(247317), 0, StringTable.GetResourceString(941651), 0, StringTable.GetResourceString(942570), 0, StringTable.GetResourceString(921681), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, report)
                                Else
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1936284), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(247216), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1936284), 0, report)
                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(277655), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(247317), 0, StringTable.GetResourceString(247317), 0, StringTable.GetResourceString(941651), 0, StringTable.GetResourceString(942570), 0, StringTable.GetResourceString(921681), 0, StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(247586), 0, report)
                                End If
                        End Select

                        ' The solved column is highlighted: the power column for SolveForIndex 4.
                        ' Otherwise one column is always highlighted, plus one or both size
                        ' columns chosen by procType.
                        Select Case settings.SolveForIndex
                            Case 4
                                ArgumentBridge.HighlightColumn(StringTable.GetResourceString(277655), report)
                            Case Else
                                ArgumentBridge.HighlightColumn(StringTable.GetResourceString(74384), report)
                                Select Case procType
                                    Case 1
                                        ArgumentBridge.HighlightColumn(StringTable.GetResourceString(247329), report)
                                    Case 2
                                        ArgumentBridge.HighlightColumn(StringTable.GetResourceString(247324), report)
                                    Case Else
                                        ArgumentBridge.AddHighlightedColumns(New String() {StringTable.GetResourceString(247324), StringTable.GetResourceString(247329)}, report)
                                End Select
                        End Select
                        headerWritten = 1
                    End If

                    ' The cell order per row must match the headings. Group-sequential allocations
                    ' add cells 12 and 13, and solving for a size puts cell 14 first. Each value
                    ' is followed by its own column argument of 2.
                    If isGroupSequential = Pass2023.Enums._YesNo.Yes Then
                        If settings.SolveForIndex > 4 Then
                            ArgumentBridge.InvokeLateBound(nSaveArray(row, 14), 2, nSaveArray(row, 1), 2, nSaveArray(row, 2), 2, nSaveArray(row, 3), 2, nSaveArray(row, 11), 2, nSaveArray(row, 12), 2, nSaveArray(row, 13), 2, nSaveArray(row, 6), 2, nSaveArray(row, 7), 2, nSaveArray(row, 16), 2, nSaveArray(row, 15), 2, nSaveArray(row, 5), 2, report, "", 0)
                        Else
                            ArgumentBridge.InvokeLateBound(nSaveArray(row, 1), 2, nSaveArray(row, 2), 2, nSaveArray(row, 3), 2, nSaveArray(row, 11), 2, nSaveArray(row, 12), 2, nSaveArray(row, 13), 2, nSaveArray(row, 6), 2, nSaveArray(row, 7), 2, nSaveArray(row, 16), 2, nSaveArray(row, 15), 2, nSaveArray(row, 5), 2, report, "", 0)
                        End If
                    ElseIf settings.SolveForIndex > 4 Then
                        ArgumentBridge.InvokeLateBound(nSaveArray(row, 14), 2, nSaveArray(row, 1), 2, nSaveArray(row, 2), 2, nSaveArray(row, 3), 2, nSaveArray(row, 11), 2, nSaveArray(row, 6), 2, nSaveArray(row, 7), 2, nSaveArray(row, 16), 2, nSaveArray(row, 15), 2, nSaveArray(row, 5), 2, report, "", 0)
                    Else
                        ArgumentBridge.AppendNumberedValues(nSaveArray(row, 1), 2, nSaveArray(row, 2), 2, nSaveArray(row, 3), 2, nSaveArray(row, 11), 2, nSaveArray(row, 6), 2, nSaveArray(row, 7), 2, nSaveArray(row, 16), 2, nSaveArray(row, 15), 2, nSaveArray(row, 5), 2, report, "", 0)
                    End If
                Next

                ' legendSource entries 0..15 are filled except index 5. Entries 1 and 10 depend on
                ' testStatistic, and values other than 0 or 1 leave them Nothing. The chosen
                ' subset is copied into legendLines, where lineCount is the highest index, one
                ' less than the number of lines.
                If settings.ShowDefinitions <> 0 Then
                    legendSource = New String(15) {}
                    legendSource(0) = StringTable.GetResourceString(154765)
                    If testStatistic = 0 Then
                        legendSource(1) = StringTable.GetResourceString(1936296)
                    ElseIf testStatistic = 1 Then
                        legendSource(1) = StringTable.GetResourceString(1936696)
                    End If
                    legendSource(2) = StringTable.GetResourceString(1963744)
                    legendSource(3) = StringTable.GetResourceString(1975134)
                    legendSource(4) = StringTable.GetResourceString(1977166)
                    legendSource(6) = StringTable.GetResourceString(1937782)
                    legendSource(7) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group0Value5)
                    legendSource(8) = StringTable.GetResourceString(1964428)
                    legendSource(9) = StringTable.GetResourceString(1938016)
                    If testStatistic = 0 Then
                        legendSource(10) = StringTable.GetResourceString(1938166)
                    ElseIf testStatistic = 1 Then
                        legendSource(10) = StringTable.GetResourceString(1938576)
                    End If
                    legendSource(11) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value30)
                    legendSource(12) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value31)
                    legendSource(13) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value32)
                    legendSource(14) = MessageLookup.GetMessage(MessageLookup.MessageKind.Group3Value33)
                    legendSource(15) = StringTable.GetResourceString(1947861)
                    ' Solving for a size inserts legendSource(9) at position 1. Mode 1 adds
                    ' entries 11 and 12 unless procType is 0, and mode 2 adds 13 and 14. Example:
                    ' mode 2 while solving for n1 gives 12 lines, so lineCount is 11.
                    Select Case settings.SampleSizeMode
                        Case 0
                            If settings.SolveForIndex > 4 Then
                                lineCount = 9
                                ReDim legendLines(lineCount)
                                legendLines(0) = legendSource(0)
                                legendLines(1) = legendSource(9)
                                legendLines(2) = legendSource(1)
                                legendLines(3) = legendSource(2)
                                legendLines(4) = legendSource(8)
                                legendLines(5) = legendSource(3)
                                legendLines(6) = legendSource(4)
                                legendLines(7) = legendSource(15)
                                legendLines(8) = legendSource(6)
                                legendLines(9) = legendSource(10)
                            Else
                                lineCount = 8
                                ReDim legendLines(lineCount)
                                legendLines(0) = legendSource(0)
                                legendLines(1) = legendSource(1)
                                legendLines(2) = legendSource(2)
                                legendLines(3) = legendSource(8)
                                legendLines(4) = legendSource(3)
                                legendLines(5) = legendSource(4)
                                legendLines(6) = legendSource(15)
                                legendLines(7) = legendSource(6)
                                legendLines(8) = legendSource(10)
                            End If
                        Case 1
                            If procType = 0 Then
                                If settings.SolveForIndex > 4 Then
                                    lineCount = 9
                                    ReDim legendLines(lineCount)
                                    legendLines(0) = legendSource(0)
                                    legendLines(1) = legendSource(9)
                                    legendLines(2) = legendSource(1)
                                    legendLines(3) = legendSource(2)
                                    legendLines(4) = legendSource(8)
                                    legendLines(5) = legendSource(3)
                                    legendLines(6) = legendSource(4)
                                    legendLines(7) = legendSource(15)
                                    legendLines(8) = legendSource(6)
                                    legendLines(9) = legendSource(10)
                                Else
                                    lineCount = 8
                                    ReDim legendLines(lineCount)
                                    legendLines(0) = legendSource(0)
                                    legendLines(1) = legendSource(1)
                                    legendLines(2) = legendSource(2)
                                    legendLines(3) = legendSource(8)
                                    legendLines(4) = legendSource(3)
                                    legendLines(5) = legendSource(4)
                                    legendLines(6) = legendSource(15)
                                    legendLines(7) = legendSource(6)
                                    legendLines(8) = legendSource(10)
                                End If
                            ElseIf settings.SolveForIndex > 4 Then
                                lineCount = 11
                                ReDim legendLines(lineCount)
                                legendLines(0) = legendSource(0)
                                legendLines(1) = legendSource(9)
                                legendLines(2) = legendSource(1)
                                legendLines(3) = legendSource(2)
                                legendLines(4) = legendSource(8)
                                legendLines(5) = legendSource(11)
                                legendLines(6) = legendSource(12)
                                legendLines(7) = legendSource(3)
                                legendLines(8) = legendSource(4)
                                legendLines(9) = legendSource(15)
                                legendLines(10) = legendSource(6)
                                legendLines(11) = legendSource(10)
                            Else
                                lineCount = 10
                                ReDim legendLines(lineCount)
                                legendLines(0) = legendSource(0)
                                legendLines(1) = legendSource(1)
                                legendLines(2) = legendSource(2)
                                legendLines(3) = legendSource(8)
                                legendLines(4) = legendSource(11)
                                legendLines(5) = legendSource(12)
                                legendLines(6) = legendSource(3)
                                legendLines(7) = legendSource(4)
                                legendLines(8) = legendSource(15)
                                legendLines(9) = legendSource(6)
                                legendLines(10) = legendSource(10)
                            End If
                        Case Else
                            If settings.SolveForIndex > 4 Then
                                lineCount = 11
                                ReDim legendLines(lineCount)
                                legendLines(0) = legendSource(0)
                                legendLines(1) = legendSource(9)
                                legendLines(2) = legendSource(1)
                                legendLines(3) = legendSource(2)
                                legendLines(4) = legendSource(8)
                                legendLines(5) = legendSource(13)
                                legendLines(6) = legendSource(14)
                                legendLines(7) = legendSource(3)
                                legendLines(8) = legendSource(4)
                                legendLines(9) = legendSource(15)
                                legendLines(10) = legendSource(6)
                                legendLines(11) = legendSource(10)
                            Else
                                lineCount = 10
                                ReDim legendLines(lineCount)
                                legendLines(0) = legendSource(0)
                                legendLines(1) = legendSource(1)
                                legendLines(2) = legendSource(2)
                                legendLines(3) = legendSource(8)
                                legendLines(4) = legendSource(13)
                                legendLines(5) = legendSource(14)
                                legendLines(6) = legendSource(3)
                                legendLines(7) = legendSource(4)
                                legendLines(8) = legendSource(15)
                                legendLines(9) = legendSource(6)
                                legendLines(10) = legendSource(10)
                            End If
                    End Select
                    ArgumentBridge.AddDefinitionLines(lineCount, legendLines, report)
                End If

                ' Layout values for the table: alignment, decimal format, title kind, precision
                ' and the spacing figures, all passed in one call after every row and the
                ' definitions are written.
                ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "",
                                                   ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F,
                                                   0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
            End If

            ' The detail section is written whether or not the table was shown. headerWritten
            ' tells it whether the heading block already went out, and MaxStoredRows and
            ' detailLines carry the stored text.
            DropoutTables.WriteRulerSection(1, StringTable.GetResourceString(252569), 1, 6, detailLines, settings.MaxStoredRows, headerWritten, rulers(1), testName, report)

            ' The four note lines are written as a group header; lineCount 3 is again the highest
            ' index.
            If settings.ShowNotes <> 0 Then
                lineCount = 3
                ReDim legendLines(lineCount)
                legendLines(0) = StringTable.GetResourceString(87650)
                legendLines(1) = StringTable.GetResourceString(1939108)
                legendLines(2) = StringTable.GetResourceString(1939378)
                legendLines(3) = StringTable.GetResourceString(1939618)
                DropoutTables.WriteGroupHeader(lineCount, legendLines, report, False)
            End If

            'Test for plots
            If settings.PowerPlotType.ShowPlots = 1 Or settings.PowerPlotType.Show3VarPlots = 1 Or settings.PowerPlotType.Show4VarPlots = 1 Then
                ' These fields describe the grid to the plot code. SampleSize1Index 5 and
                ' iN2_R_Perc 6 match the matrix rows for n1 and parameter 6. SampleSizeType and
                ' UseR copy the allocation type and sample-size mode. PreparePlot receives the
                ' full grid before any plot pass.
                chartTitles.TestName = colNames(0)
                settings.PowerPlotType.ProcIDNum = CType(procedureId, Pass2023.Enums.ProcId)
                settings.PowerPlotType.PowerDisplay = ChartBuilder.PowerDisplayModes.EntirePower
                settings.PowerPlotType.PlotDataInputType = Pass2023.Enums._PlotDataInputType.TwoSample
                settings.PowerPlotType.SampleSize1Index = 5
                settings.PowerPlotType.iN2_R_Perc = 6
                settings.PowerPlotType.SampleSizeType = CType(settings.AllocationType, Pass2023.Enums._SampleSizeType)
                settings.PowerPlotType.DisplayTotalN = Math.Abs(panelObjs(101).Values2(0))
                settings.PowerPlotType.TotalNTitle = panelObjs(336).Values2(0)
                settings.PowerPlotType.UseR = CType(settings.SampleSizeMode, Pass2023.Enums._UseRType)
                settings.PowerPlotType.PreparePlot(totalRows, numPoints, decimalsArray, xValues, matrixValues, colNames, chartTitles, param4Values, True)

                ' The three passes share one PowerPlotType, so each sets subtype, axes,
                ' interactivity and ShowWhen before ApplyPlotOption. The Y axis is always the
                ' solved parameter. The scatter pass reads inputs 23, 24, 25 and 70, and the line
                ' and bar passes share axis inputs 62, 63 and 64.
                settings.PowerPlotType.PlotSubType = ChartBuilder.PlotSubTypeKind.ScatterSubType
                settings.PowerPlotType.iYAxisParm = settings.SolveForIndex
                If panelObjs(23).Values2(0) > 0 Then
                    settings.PowerPlotType.iXAxisParm = Val(Mid(StringTable.GetResourceString(1966475), panelObjs(23).Values2(0), 1)) 'X Axis Parameter
                Else
                    settings.PowerPlotType.iXAxisParm = 0
                End If
                If panelObjs(24).Values2(0) > 0 Then
                    settings.PowerPlotType.iLegendParm = Val(Mid(StringTable.GetResourceString(1966475), panelObjs(24).Values2(0), 1)) 'Legend
                Else
                    settings.PowerPlotType.iLegendParm = 0
                End If
                settings.PowerPlotType.Interactive = panelObjs(25).Values2(0)
                settings.PowerPlotType.ShowWhen = CType(panelObjs(70).Values2(0), ChartBuilder.ShowWhenMode)
                ChartBuilder.ApplyPlotOption(panelObjs(17).Values2(0), settings.PowerPlotType, panel)

                ' Z axis and legend settings from the scatter pass are overwritten here, so this
                ' pass does not inherit them.
                settings.PowerPlotType.PlotSubType = ChartBuilder.PlotSubTypeKind.LineSubType
                settings.PowerPlotType.iYAxisParm = settings.SolveForIndex
                If panelObjs(62).Values2(0) > 0 Then
                    settings.PowerPlotType.iXAxisParm = Val(Mid(StringTable.GetResourceString(1966475), panelObjs(62).Values2(0), 1)) 'X Axis Parameter
                Else
                    settings.PowerPlotType.iXAxisParm = 0
                End If
                If panelObjs(63).Values2(0) > 0 Then
                    settings.PowerPlotType.iZAxisParm = Val(Mid(StringTable.GetResourceString(1966475), panelObjs(63).Values2(0), 1))
                Else
                    settings.PowerPlotType.iZAxisParm = 0
                End If
                If panelObjs(64).Values2(0) > 0 Then
                    settings.PowerPlotType.iLegendParm = Val(Mid(StringTable.GetResourceString(1966475), panelObjs(64).Values2(0), 1)) 'Legend
                Else
                    settings.PowerPlotType.iLegendParm = 0
                End If
                settings.PowerPlotType.Interactive = panelObjs(53).Values2(0)
                settings.PowerPlotType.ShowWhen = CType(panelObjs(71).Values2(0), ChartBuilder.ShowWhenMode)
                'Create Plots
                ChartBuilder.ApplyPlotOption(panelObjs(52).Values2(0), settings.PowerPlotType, panel)

                ' Same axes as the line pass; only the subtype and the interactivity, ShowWhen and
                ' option inputs 55, 72 and 54 change.
                settings.PowerPlotType.PlotSubType = ChartBuilder.PlotSubTypeKind.BarSubType
                settings.PowerPlotType.iYAxisParm = settings.SolveForIndex
                If panelObjs(62).Values2(0) > 0 Then
                    settings.PowerPlotType.iXAxisParm = Val(Mid(StringTable.GetResourceString(1966475), panelObjs(62).Values2(0), 1)) 'X Axis Parameter
                Else
                    settings.PowerPlotType.iXAxisParm = 0
                End If
                If panelObjs(63).Values2(0) > 0 Then
                    settings.PowerPlotType.iZAxisParm = Val(Mid(StringTable.GetResourceString(1966475), panelObjs(63).Values2(0), 1))
                Else
                    settings.PowerPlotType.iZAxisParm = 0
                End If
                If panelObjs(64).Values2(0) > 0 Then
                    settings.PowerPlotType.iLegendParm = Val(Mid(StringTable.GetResourceString(1966475), panelObjs(64).Values2(0), 1)) 'Legend
                Else
                    settings.PowerPlotType.iLegendParm = 0
                End If
                settings.PowerPlotType.Interactive = panelObjs(55).Values2(0)
                settings.PowerPlotType.ShowWhen = CType(panelObjs(72).Values2(0), ChartBuilder.ShowWhenMode)
                'Create Plots
                ChartBuilder.ApplyPlotOption(panelObjs(54).Values2(0), settings.PowerPlotType, panel)
            End If

            'Print after the plots are created so that the notes will show up
            If settings.PowerPlotType.ShowPlots = 1 Or settings.PowerPlotType.Show3VarPlots = 1 Or settings.PowerPlotType.Show4VarPlots = 1 Then
                ' The blank line separates the plots from the table only when the table was
                ' written. WriteRulerParagraphs updates sectionCount and sectionList, which
                ' ReadSectionLists then reads.
                RtfFormatting.AppendText(panel.RichTextBox_Notes, sectionStrings(6))
                report.PictureSizeFlag = 1
                report.FirstSectionTitle = 1
                If settings.ShowReport = 1 Then
                    ArgumentBridge.WriteEmptyLine(report)
                End If
                ArgumentBridge.LayoutRulers(settings.PowerPlotType, rulers, report, StringTable.GetResourceString(87639))
                ArgumentBridge.WriteRulerParagraphs(rulerCount, sectionStrings(4), 4, 4, 1, headerLines, sectionCount, sectionStrings, rulers, sectionList, report)
            End If

            ' Runs whenever Flags is not enabled, plots or not, and then hands the report to the
            ' panel with the option from panelObjs(90).
            ArgumentBridge.ReadSectionLists(0, sectionCount, sectionList, sectionStrings)
            panel.ShowPanelNotes(CInt(panelObjs(90).Values2(0)), report)
        End If

' Normal completion and the MEMERR path both end here, re-enabling editing and restoring the
' cursor.
SUBEND:
        ArgumentBridge.EnableEditing(True)
        Cursor.Current = Cursors.Default
        Exit Sub
' Resume SUBEND clears the error state before the common exit runs.
MEMERR:
        Cursor.Current = Cursors.Default
        SeriesSpecParser.ShowLoadError()
        Resume SUBEND
' Input and parse failures arrive here with errorText already set, and the message box is the last
' step before the sub returns.
SHOWERR:
        Cursor.Current = Cursors.Default
        MsgBox(errorText, MsgBoxStyle.OkOnly)
    End Sub

End Module
