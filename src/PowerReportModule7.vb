''' <summary>
''' Builds a power report for a contrast across repeated measurements. BuildPowerReport reads the
''' panel settings and parses each input list into a numbered parameter slot. It then walks every
''' combination of slot values and stores each case in a column of caseMatrix, with indexMatrix
''' recording which list entry each case used. For each case, SetupContrast builds the
''' per-measurement SDs, the correlation and covariance matrices and the contrast variance CVC.
''' ComputeDistance then turns CVC, N and alpha into Dist, either directly or inside an N search.
''' The filled matrices then drive the report rows, the per-case statements, the dropout tables and
''' up to three chart groups.
''' </summary>
Module PowerReportModule7

    ''' <summary>
    ''' Slots 1 to 7 hold, in order, the row-one value, alpha, N, S, Hs, rho and number of means.
    ''' Each slot's number is the same index in counts, caseMatrix, indexMatrix, plotNotes and
    ''' plotDecimals. Validation failures set errMsg and jump to Finished. Runtime errors jump to
    ''' ErrorMessage.
    ''' </summary>
    Public Sub BuildPowerReport(ByRef procId As Integer, ByRef panelObjs As PanelObjects.PanelObjType(), ByRef panelForm As Pass2023.PanelFrm)
        Dim chartTitles As PanelObjects.PassChartTitlesType
        Dim searchState As ConfidenceLimitTypes.BisectionState
        Dim heRes As PanelObjects.HeType
        Dim hsStr As String
        Dim noteCount As Integer
        Dim cells As Object
        Dim rmContrast As WinRatioTypes.RMContrastType
        Dim sectionCount As Integer
        Dim sStr As String
        Dim rmAnova As WinRatioTypes.RM1WayType
        Dim alphaStr As String
        Dim alphaValues(0) As Double
        Dim tolerance As Double
        Dim contrastErr As Integer
        Dim caseMatrix(,) As Double
        Dim chartIndex, decAlpha, decSdContrast, decPower, decHs, decRho, decS As Integer
        Dim decPlot2, decPlot1, decPlot5, decPlot6, decPlot4 As Integer
        Dim powerStr As String
        Dim powerValues(0) As Double
        Dim errMsg As String = ""
        Dim plotDecimals(0) As Integer
        Dim indexMatrix(,) As Integer
        Dim procNumber As Integer = 355
        Dim caseNum As Integer
        Dim sdWithin(0) As Double
        Dim meansStr As String
        Dim meansValues(0) As Double
        Dim nValue As Double
        Dim nStr As String
        Dim counts(0) As Integer
        Dim totalCases As Double
        Dim nValues(0) As Double
        Dim plotFlags(0) As Integer
        Dim plotNotes(0) As String
        Dim extraLimits(0) As Double
        Dim extraValues(0) As Double
        Dim noteText As String
        Dim notes(0) As String
        Dim rhoStr As String
        Dim rhoValues(0) As Double
        Dim analysisName As String
        Dim messages() As String
        Dim rulers() As PanelObjects.RulerType
        Dim sectionLists(1) As PanelObjects.SectionListType
        Dim statements(0) As String
        Dim contrastSum As Double
        Dim sValues(0) As Double
        Dim headerDone As Integer
        Dim note(1) As String
        Dim i, i1, i2, i3, i4, i5, i6, i7 As Integer
        Dim currDiff, stdContrast As Double
        Dim h1Str, k0Str, noteStr, pwrStr As String

        ' Seven matches the seven parameter slots that become caseMatrix rows 1 to 7 and are
        ' handed to the plot setup.
        rmAnova.P.NumParameters = 7

        ' These per-slot arrays are addressed by slot number, with 0 used only for the test name
        ' in plotNotes. Sizing them to 10 leaves room above slot 7.
        ReDim counts(10)
        ReDim plotDecimals(10)
        ReDim extraValues(10)
        ReDim extraLimits(10)
        ReDim plotNotes(10)
        ReDim plotFlags(10)

        Globals.ProgressCount = 0
        Cursor.Current = Cursors.WaitCursor
        Globals.ProgressCount = 0

        RtfFormatting.AppendText(panelForm.RichTextBox_Notes, Globals.InfoMessages(53))

        ' From here on, any runtime error goes to ErrorMessage. That path restores the cursor,
        ' shows a load error and resumes at Exit_Sub, so editing is re-enabled.
        On Error GoTo ErrorMessage

        ' Only entries 1, 4 and 6 are filled. Entry 1 becomes the page title, and entry 6 is
        ' appended to the notes box once plots are built.
        ReDim messages(6)
        messages(1) = Globals.ProcedureTable(355).Title
        messages(4) = StringTable.GetResourceString(87639)
        messages(6) = StringTable.GetResourceString(245105)

        tolerance = Globals.Tolerance2

        ' SolveFor takes 1 or 3, which are the caseMatrix rows of the quantity being solved. With
        ' 1, Dist is computed from the given N. With 3, N is searched until Dist matches the
        ' row-one target. Any other panel value leaves SolveFor at 0, so the per-case Select does
        ' nothing.
        Select Case panelObjs(1).Values2(0) ' Solve For
            Case 0
                rmAnova.SolveFor = 1
            Case 1
                rmAnova.SolveFor = 3
        End Select

        ' AltHypo 2 makes ComputeDistance split alpha across two tails, and AltHypo 1 uses it
        ' whole. The report headings and statements branch on the same value.
        Select Case panelObjs(8).Values2(0)
            Case 0
                rmAnova.AltHypo = 2
            Case 1
                rmAnova.AltHypo = 1
        End Select
        rmAnova.ContrastStr = ""
        ' Choice 0 takes the contrast text the user typed, trimmed and upper-cased. The other
        ' choices use fixed resource strings. Any unmatched choice leaves the empty string, which
        ' SetContrast then has to handle.
        Select Case panelObjs(45).Values2(0)
            Case 0
                rmAnova.ContrastStr = UCase(Trim(CStr(panelObjs(4).Values2(0))))
            Case 1
                rmAnova.ContrastStr = StringTable.GetResourceString(1923044)
            Case 2
                rmAnova.ContrastStr = StringTable.GetResourceString(327688)
            Case 3
                rmAnova.ContrastStr = StringTable.GetResourceString(327707)
            Case 4
                rmAnova.ContrastStr = StringTable.GetResourceString(2700452)
        End Select
        rmAnova.TestType = CInt(panelObjs(33).Values2(0))
        rmAnova.RhoType = CInt(panelObjs(31).Values2(0))
        rmAnova.SR.SdInput = CInt(panelObjs(121).Values2(0))
        ' TestType 1 computes CVC from a single S and Rho. For that reason it rejects
        ' per-measurement SD input and any correlation pattern other than 0 before any parsing is
        ' done.
        If rmAnova.TestType = 1 Then
            If rmAnova.SR.SdInput <> 0 Then
                errMsg = StringTable.GetResourceString(2700479)
                GoTo Finished
            ElseIf rmAnova.RhoType <> 0 Then
                errMsg = StringTable.GetResourceString(2700606)
                GoTo Finished
            End If
        End If

        rhoStr = UCase(Trim(CStr(panelObjs(30).Values2(0))))

        ' Exactly one of the S list and the Hs list comes from the panel. The other gets a fixed
        ' resource string, so its parsed count, not user text, sets the size of its loop
        ' dimension.
        Select Case rmAnova.SR.SdInput 'Standard Deviation
            Case 0
                hsStr = StringTable.GetResourceString(21503)
                sStr = UCase(Trim(CStr(panelObjs(122).Values2(0))))
                rmAnova.NWithin = rmAnova.NumMeans
            Case 1
                hsStr = UCase(Trim(CStr(panelObjs(130).Values2(0))))
                sStr = StringTable.GetResourceString(21503)
                rmAnova.SR.SdPattern = CInt(panelObjs(123).Values2(0))
                rmAnova.NWithin = rmAnova.NumMeans
                ' Only the settings for the chosen SD pattern are stored here. SetupContrast later
                ' expands them into one SD per measurement for every case.
                Select Case rmAnova.SR.SdPattern 'Std Types
                    Case 0
                        rmAnova.SR.SdList = CStr(panelObjs(124).Values2(0))
                    Case 1
                        rmAnova.SR.FirstSd = Math.Abs(MathHelper.ParseNumber(panelObjs(125).Values2(0)))
                        rmAnova.SR.LastSd = Math.Abs(MathHelper.ParseNumber(panelObjs(126).Values2(0)))
                        ' SdList is rebuilt as display text from the raw panel strings, and the
                        ' report prints it. For patterns 1 and 2, SetupContrast uses the numeric
                        ' FirstSd, LastSd and SdStep fields instead.
                        rmAnova.SR.SdList = CStr(StringTable.GetResourceString(2700771) & panelObjs(125).Values2(0) & StringTable.GetResourceString(172916) & panelObjs(126).Values2(0))
                    Case 2 'Linear Trend
                        rmAnova.SR.FirstSd = Math.Abs(MathHelper.ParseNumber(panelObjs(127).Values2(0)))
                        rmAnova.SR.SdStep = MathHelper.ParseNumber(panelObjs(128).Values2(0))
                        rmAnova.SR.SdList = CStr(StringTable.GetResourceString(2700794) & panelObjs(127).Values2(0) & StringTable.GetResourceString(2700837) & panelObjs(128).Values2(0))
                End Select
        End Select

        ' This repeats the assignment made above, but forces RhoType to 0 for TestType 1. That is
        ' the same rule the earlier check enforced with an error.
        Select Case rmAnova.TestType
            Case 0
                rmAnova.RhoType = CInt(panelObjs(31).Values2(0))
            Case 1
                rmAnova.RhoType = 0
        End Select

        ' Each list string is trimmed and upper-cased before ParseSequence turns it into an array
        ' of values.
        nStr = UCase(Trim(CStr(panelObjs(5).Values2(0))))
        meansStr = UCase(Trim(CStr(panelObjs(2).Values2(0))))
        alphaStr = UCase(Trim(CStr(panelObjs(7).Values2(0))))
        powerStr = UCase(Trim(CStr(panelObjs(3).Values2(0))))

        ' searchState.MaxIterations is passed to ClampSampleSize here. After each N search, the
        ' iteration count is compared against it to flag searches that ran out of steps.
        FormLauncher.ClampSampleSize(searchState.MaxIterations)

        ' Panel values 0 to 6 map to themselves. Any other value leaves HortAxis at its default of
        ' 0. The Grouping block below follows the same rule.
        Select Case panelObjs(23).Values2(0) 'HortAxis
            Case 0
                rmAnova.HortAxis = 0
            Case 1
                rmAnova.HortAxis = 1
            Case 2
                rmAnova.HortAxis = 2
            Case 3
                rmAnova.HortAxis = 3
            Case 4
                rmAnova.HortAxis = 4
            Case 5
                rmAnova.HortAxis = 5
            Case 6
                rmAnova.HortAxis = 6
        End Select

        Select Case panelObjs(24).Values2(0) 'Grouping
            Case 0
                rmAnova.Grouping = 0
            Case 1
                rmAnova.Grouping = 1
            Case 2
                rmAnova.Grouping = 2
            Case 3
                rmAnova.Grouping = 3
            Case 4
                rmAnova.Grouping = 4
            Case 5
                rmAnova.Grouping = 5
            Case 6
                rmAnova.Grouping = 6
        End Select

        ' Math.Abs turns a checkbox value of -1 into 1. This matters because the flags are later
        ' compared with 1, not merely tested for being nonzero.
        rmAnova.ShowRef = CInt(Math.Abs(panelObjs(113).Values2(0)))
        rmAnova.ShowReports = CInt(Math.Abs(panelObjs(11).Values2(0)))
        rmAnova.ShowDefs = CInt(Math.Abs(panelObjs(47).Values2(0)))
        rmAnova.P.ShowPlots = CInt(Math.Abs(panelObjs(12).Values2(0)))
        rmAnova.P.Show3VarPlots = CInt(Math.Abs(panelObjs(50).Values2(0)))
        rmAnova.P.Show4VarPlots = CInt(Math.Abs(panelObjs(51).Values2(0)))

        ' These are the decimal places used to format each report column. decAlpha is reused with
        ' two fewer places when alpha is printed as a percentage.
        decPower = CInt(panelObjs(20).Values2(0))
        decAlpha = CInt(panelObjs(40).Values2(0))
        decS = CInt(panelObjs(42).Values2(0))
        decRho = CInt(panelObjs(43).Values2(0))
        decSdContrast = CInt(panelObjs(44).Values2(0))
        decHs = CInt(panelObjs(100).Values2(0))

        decPlot1 = CInt(panelObjs(21).Values2(0))
        decPlot2 = CInt(panelObjs(56).Values2(0))
        decPlot4 = CInt(panelObjs(58).Values2(0))
        decPlot5 = CInt(panelObjs(112).Values2(0))
        decPlot6 = CInt(panelObjs(59).Values2(0))

        ' The special resource value selects 5000 statements. This equals the case limit checked
        ' below, so every case can get one. The count is capped to the actual number of cases
        ' later.
        If panelObjs(46).Values2(0) = StringTable.GetResourceString(246387) Then
            rmAnova.Statement = 5000
        Else
            rmAnova.Statement = Math.Abs(CInt(panelObjs(46).Values2(0)))
        End If

        ' If the panel switch for statements is off, the statement count is forced to 0. No
        ' statement text is then built in the case loop.
        If Math.Abs(panelObjs(28).Values2(0)) = 0 Then rmAnova.Statement = 0
        rmAnova.P.DecimalPltProbs = CInt(panelObjs(21).Values2(0))

        analysisName = Trim(CStr(panelObjs(13).Values2(0)))

        PlotHelpers.SetChartDisplayFlags(2, rmAnova.C, rmAnova.P, panelObjs)

        chartIndex = 2
        ReDim rulers(3)
        ArgumentBridge.SetRulerTabs(rulers(3), 7, 0.5, 1.4, 2.2, 3.2, 4.2, 5.2, 7, 1, 1, 1, 1, 1, 1, 1)

        ' plotNotes is indexed by slot number, with index 0 holding the test name that becomes the
        ' chart title.
        plotNotes(0) = CStr(panelObjs(102).Values2(0))
        plotNotes(3) = CStr(panelObjs(104).Values2(0))
        plotNotes(7) = CStr(panelObjs(105).Values2(0))
        plotNotes(2) = CStr(panelObjs(107).Values2(0))
        plotNotes(1) = CStr(panelObjs(108).Values2(0))

        ' Slot 5 (Hs) gets a plot label only when SDs are entered per measurement, because that is
        ' the only case where the Hs list comes from the panel.
        Select Case rmAnova.TestType
            Case 0
                plotNotes(4) = CStr(panelObjs(109).Values2(0))
                plotNotes(6) = CStr(panelObjs(110).Values2(0))
                Select Case rmAnova.SR.SdInput
                    Case 0
                        plotNotes(5) = ""
                    Case 1
                        plotNotes(5) = CStr(panelObjs(111).Values2(0))
                End Select
            Case 1
                plotNotes(4) = CStr(panelObjs(109).Values2(0))
                plotNotes(6) = CStr(panelObjs(110).Values2(0))
                plotNotes(5) = ""
        End Select
        ' Slots 3 (N) and 7 (number of means) are plotted with no decimals because they hold whole
        ' numbers. Every other slot uses the panel's setting.
        plotDecimals(1) = decPlot1
        plotDecimals(2) = decPlot2
        plotDecimals(3) = 0
        plotDecimals(7) = 0
        plotDecimals(6) = decPlot6
        plotDecimals(4) = decPlot4
        plotDecimals(5) = decPlot5

        rmAnova.P.PowerId = 1

        ' The document and its page title are reset before any header text is written, so this
        ' run's title and lines start from a blank report.
        ArgumentBridge.ResetDocument(heRes)

        Globals.Options2.LayoutPrimary = -1
        Globals.Options2.LayoutSecondary = 0
        Globals.Options2.LayoutTertiary = 0

        ArgumentBridge.ResetPageTitle(heRes.PageTitle)

        heRes.PageTitle.Title = messages(1)

        ReDim note(1)

        counts(1) = 1
        ' ParseSequence returns the number of values it stored, starting at index 1. That count is
        ' both the loop bound for this slot and a factor in totalCases. The slot number is passed
        ' as the fifth argument along with SolveFor.
        counts(1) = FormLauncher.ParseSequence(powerStr, 1.0E+200, 1.0E-100, powerValues, 1, rmAnova.SolveFor, errMsg, "", True, 0)
        ' Any text placed in errMsg by the parser stops the run here, before later lists are
        ' parsed.
        If errMsg > "" Then GoTo Finished

        counts(2) = FormLauncher.ParseSequence(alphaStr, 0.9999999999999999, 1.0E-100, alphaValues, 2, rmAnova.SolveFor, errMsg, "", True, 0)
        If errMsg > "" Then GoTo Finished

        counts(3) = FormLauncher.ParseSequence(nStr, 1.0E+200, 1, nValues, 3, rmAnova.SolveFor, errMsg, "", True, 0)
        If errMsg > "" Then GoTo Finished

        counts(7) = FormLauncher.ParseSequence(meansStr, 100, 2, meansValues, 7, rmAnova.SolveFor, errMsg, "", True, 0)
        If errMsg > "" Then GoTo Finished

        counts(4) = FormLauncher.ParseSequence(sStr, 1.0E+200, 1.0E-100, sValues, 4, rmAnova.SolveFor, errMsg, "", True, 0)
        If errMsg > "" Then GoTo Finished

        counts(6) = FormLauncher.ParseSequence(rhoStr, 1.0E+200, 0, rhoValues, 6, rmAnova.SolveFor, errMsg, "", True, 0)
        If errMsg > "" Then GoTo Finished

        ' The Hs values are stored straight into rmAnova.Hs. SetupContrast reads them back through
        ' caseMatrix row 5, not from this array.
        counts(5) = FormLauncher.ParseSequence(hsStr, 1.0E+200, 1.0E-100, rmAnova.Hs, 5, rmAnova.SolveFor, errMsg, "", True, 0)
        If errMsg > "" Then GoTo Finished

        ' A run needs at least one entry in the number-of-means list. Without it there would be no
        ' means count to size the contrast.
        If counts(7) < 1 Then
            errMsg = StringTable.GetResourceString(2716299)
            GoTo Finished
        End If

        ' Only the first parsed means entry sets the contrast length. Row 7 of each case still
        ' records that case's own entry.
        rmAnova.NumMeans = CInt(meansValues(1))

        contrastErr = 0
        ' SetContrast reports errors through contrastErr. 1 and 2 map to different messages, and 0
        ' means the coefficients were filled.
        ContrastBuilder.SetContrast(rmAnova.ContrastStr, rmAnova.NumMeans, rmAnova.Contrast, contrastErr)
        If contrastErr = 1 Then
            errMsg = StringTable.GetResourceString(2701079)
            GoTo Finished
        ElseIf contrastErr = 2 Then
            errMsg = StringTable.GetResourceString(2701162)
            GoTo Finished
        End If

        ' The coefficients must sum to zero within 1e-7. For example, (-1, 0, 1) sums to 0 and
        ' passes, while (1, 1, -1) sums to 1 and is rejected.
        contrastSum = 0
        For i = 1 To rmAnova.NumMeans
            contrastSum = contrastSum + rmAnova.Contrast(i)
        Next
        If Math.Abs(contrastSum) > 0.0000001 Then
            errMsg = StringTable.GetResourceString(2701233)
            GoTo Finished
        End If

        ' The number of cases is the product of all seven list lengths. For example, two values in
        ' slot 1, three alphas and four N values, with the other lists holding one value each,
        ' give 2 × 3 × 4 = 24 cases. More than 5000 is refused. Converting to Double first keeps
        ' the product from overflowing Integer.
        totalCases = CDbl(counts(6)) * CDbl(counts(4)) * counts(3) * counts(2) * counts(1) * counts(5) * counts(7)
        If totalCases > 5000 Then
            errMsg = Globals.InfoMessages(600)
            GoTo Finished
        End If

        ' Column c holds case c, starting at 1, and rows 1 to 7 follow the slot numbering.
        ' caseMatrix keeps the values, and indexMatrix keeps which list entry each one came from.
        ReDim caseMatrix(10, CInt(totalCases))
        ReDim indexMatrix(10, CInt(totalCases))

        ' The statement count is capped at the number of cases, and the array is sized to match.
        ' The case loop then writes statements only for cases up to that count.
        If rmAnova.Statement <> 0 Then
            If rmAnova.Statement > totalCases Then rmAnova.Statement = CInt(totalCases)
            ReDim statements(rmAnova.Statement)
        End If

        caseNum = 0
        headerDone = 0
        ' The dropout tables are configured once with the total case count. Each case then adds
        ' its N through RecordN, and WriteResults prints them after the loop.
        rmAnova.Dropout.Configure(DropoutTables.ProcedureType.OneGroupNAlt, panelObjs(85).Values2(0), panelObjs(86).Values2(0),
                              rmAnova.SolveFor, 3, rmAnova.ShowDefs, totalCases, StringTable.GetResourceString(74384))

        ' SetupContrast resizes Coef for each case to the number of means, so this starting size
        ' only has to exist before the first case.
        ReDim rmContrast.Coef(0)
        ReDim rmContrast.Mean(0)

        ' Slot 1 is the outermost loop and slot 7 the innermost, so the last list varies fastest.
        ' For example, with two slot-1 values and three alphas, cases 1 to 3 use the first slot-1
        ' value with alphas 1 to 3, and cases 4 to 6 use the second.
        For i1 = 1 To counts(1)
            For i2 = 1 To counts(2)
                For i3 = 1 To counts(3)
                    For i4 = 1 To counts(4)
                        For i5 = 1 To counts(5)
                            For i6 = 1 To counts(6)
                                For i7 = 1 To counts(7)
                                    caseNum += 1
                                    ' A progress line carrying the case number is written to the
                                    ' notes box on every second case.
                                    If caseNum Mod 2 = 0 Then RtfFormatting.AppendText(panelForm.RichTextBox_Notes, StringTable.GetResourceString(246579) & CStr(caseNum))

                                    indexMatrix(1, caseNum) = i1
                                    indexMatrix(2, caseNum) = i2
                                    indexMatrix(3, caseNum) = i3
                                    indexMatrix(4, caseNum) = i4
                                    indexMatrix(5, caseNum) = i5
                                    indexMatrix(6, caseNum) = i6
                                    indexMatrix(7, caseNum) = i7

                                    ' At this point row 1 holds the parsed input value. Depending
                                    ' on SolveFor, it is later replaced by the computed Dist, and
                                    ' row 3 may be replaced by the N that was found.
                                    caseMatrix(1, caseNum) = powerValues(i1)
                                    caseMatrix(2, caseNum) = alphaValues(i2)
                                    caseMatrix(3, caseNum) = nValues(i3)
                                    caseMatrix(4, caseNum) = sValues(i4)
                                    caseMatrix(5, caseNum) = rmAnova.Hs(i5)
                                    caseMatrix(6, caseNum) = rhoValues(i6)
                                    caseMatrix(7, caseNum) = meansValues(i7)

                                    ' SolveFor 1 computes the result directly. SetupContrast fills
                                    ' rmContrast from this case's column, ComputeDistance sets
                                    ' Dist, and Dist overwrites row 1.
                                    Select Case rmAnova.SolveFor
                                        Case 1
                                            SetupContrast(searchState.Done, searchState.Iteration, caseNum, searchState.OldDist, searchState.OldPower, rmContrast, caseMatrix, rmAnova)
                                            ComputeDistance(rmContrast)
                                            searchState.Result = rmContrast.Dist
                                            caseMatrix(1, caseNum) = rmContrast.Dist
                                        Case 3
                                            ' SolveFor 3 searches for N. Row 3 is seeded with 20
                                            ' so that SetupContrast copies a starting N. The
                                            ' search then replaces N on every pass, with integers
                                            ' between 1 and MaxIterations2.
                                            searchState.SearchMode = 1
                                            caseMatrix(3, caseNum) = 20
                                            SetupContrast(searchState.Done, searchState.Iteration, caseNum, searchState.OldDist, searchState.OldPower, rmContrast, caseMatrix, rmAnova)
                                            searchState.MinLimit = 1
                                            searchState.MaxLimit = Globals.MaxIterations2
                                            ' Each pass computes Dist for a trial N and hands the
                                            ' trial N, the row-one target and the computed Dist to
                                            ' UpdateRankState. The loop ends when MinLimit meets
                                            ' MaxLimit or when searchState.Done is set.
                                            Do
                                                searchState.Iteration += 1
                                                currDiff = searchState.MaxLimit - searchState.MinLimit
                                                ' Once the bounds are at most 1 apart, both are set
                                                ' to MaxLimit and the trial N becomes MaxLimit. That
                                                ' pass is therefore the last, and it evaluates the
                                                ' upper bound.
                                                If currDiff <= 1 Then
                                                    searchState.MinLimit = searchState.MaxLimit
                                                    currDiff = 0
                                                End If
                                                ' Wide ranges are probed close to the lower bound
                                                ' rather than at the midpoint. For example, with
                                                ' MinLimit 1 and MaxLimit 20001, the range is 20000
                                                ' and the probe is Fix(1 + 20000 × 0.0005) = 11.
                                                ' With a range of 100, the probe is the midpoint.
                                                Select Case currDiff
                                                    Case Is > 9000
                                                        nValue = Fix(searchState.MinLimit + currDiff * 0.0005)
                                                    Case Is > 1010
                                                        nValue = Fix(searchState.MinLimit + currDiff * 0.01)
                                                    Case Is > 110
                                                        nValue = Fix(searchState.MinLimit + currDiff * 0.1)
                                                    Case Else
                                                        nValue = Fix((searchState.MinLimit + searchState.MaxLimit) / 2)
                                                End Select
                                                rmContrast.N = nValue
                                                ComputeDistance(rmContrast)
                                                searchState.Result = nValue
                                                searchState.Target = caseMatrix(1, caseNum)
                                                searchState.Current = rmContrast.Dist
                                                PowerSearchStep.UpdateRankState(0, searchState, panelForm)
                                            Loop Until searchState.MinLimit = searchState.MaxLimit Or searchState.Done
                                            ' The row-one value is replaced by the Dist at the
                                            ' final trial N, and row 3 by that N. If the iteration
                                            ' limit was reached, N becomes the -1.7E+308 marker
                                            ' value instead.
                                            caseMatrix(1, caseNum) = rmContrast.Dist
                                            caseMatrix(3, caseNum) = nValue
                                            If searchState.Iteration >= searchState.MaxIterations Then caseMatrix(3, caseNum) = -1.7E+308
                                    End Select

                                    ' The case's N, which may be the marker value, is recorded for
                                    ' the dropout tables, whichever quantity was solved for.
                                    rmAnova.Dropout.RecordN(caseMatrix(3, caseNum))

                                    If rmAnova.ShowReports = 1 Then
                                        ' headerDone makes sure the title, the panel values, the
                                        ' subheadings and the column headings are written only
                                        ' before the first row. The same flag is later passed to
                                        ' WriteRulerSection.
                                        If headerDone = 0 Then
                                            heRes.PageTitle.Line1a = analysisName
                                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(246747), 0, heRes)
                                            ArgumentBridge.WritePanelValue(panelObjs, heRes, True, "")

                                            If rmAnova.TestType = 0 Then
                                                k0Str = StringTable.GetResourceString(2716338)
                                            Else
                                                k0Str = StringTable.GetResourceString(2716363)
                                            End If

                                            If rmAnova.AltHypo = 2 Then
                                                h1Str = StringTable.GetResourceString(1435451)
                                            Else
                                                h1Str = StringTable.GetResourceString(1241721)
                                            End If

                                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(2716384), 0, h1Str & StringTable.GetResourceString(71756) & k0Str, 0, heRes, 3)
                                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1079776), 0, rmAnova.ContrastStr, 0, heRes, 3)

                                            Select Case rmAnova.SR.SdInput
                                                Case 0
                                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(2701543), 0, StringTable.GetResourceString(2701524), 0, heRes, 3)
                                                Case 1
                                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(2701543), 0, rmAnova.SR.SdList, 0, heRes, 3)
                                            End Select

                                            Select Case rmAnova.RhoType
                                                Case 0
                                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1090049), 0, StringTable.GetResourceString(2701524), 0, heRes, 3)
                                                Case 1
                                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1090049), 0, StringTable.GetResourceString(2395394), 0, heRes, 3)
                                                Case 2
                                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1090049), 0, StringTable.GetResourceString(2395405), 0, heRes, 3)
                                                Case 3
                                                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1090049), 0, StringTable.GetResourceString(2320389), 0, heRes, 3)
                                            End Select

                                            ' The heading layout depends on SdInput.
                                            ' Per-measurement SD input adds an Hs column, so both
                                            ' the headings and the data rows have one more column
                                            ' in that case.
                                            Select Case rmAnova.SR.SdInput
                                                Case 0
                                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1497494), 0, StringTable.GetResourceString(1497494), 0, StringTable.GetResourceString(307326), 0, StringTable.GetResourceString(1489398), 0, StringTable.GetResourceString(1478227), 0, StringTable.GetResourceString(1478074), 0, StringTable.GetResourceString(2716411), 0, heRes)
                                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1497494), 0, StringTable.GetResourceString(1497494), 0, StringTable.GetResourceString(2251894), 0, StringTable.GetResourceString(1527517), 0, StringTable.GetResourceString(1478227), 0, StringTable.GetResourceString(1012526), 0, StringTable.GetResourceString(1527517), 0, heRes)
                                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(480465), 0, StringTable.GetResourceString(1252998), 0, StringTable.GetResourceString(65117), 0, StringTable.GetResourceString(1220577), 0, StringTable.GetResourceString(180616), 0, StringTable.GetResourceString(1527662), 0, StringTable.GetResourceString(1220577), 0, heRes)
                                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(2716430), 0, StringTable.GetResourceString(1489843), 0, StringTable.GetResourceString(2709739), 0, StringTable.GetResourceString(1527683), 0, StringTable.GetResourceString(1727527), 0, StringTable.GetResourceString(2716447), 0, StringTable.GetResourceString(2716468), 0, heRes)
                                                Case 1
                                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1497494), 0, StringTable.GetResourceString(1497494), 0, StringTable.GetResourceString(307326), 0, StringTable.GetResourceString(2707337), 0, StringTable.GetResourceString(1123460), 0, StringTable.GetResourceString(1478227), 0, StringTable.GetResourceString(1478074), 0, StringTable.GetResourceString(2716411), 0, heRes)
                                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(1497494), 0, StringTable.GetResourceString(1497494), 0, StringTable.GetResourceString(2251894), 0, StringTable.GetResourceString(1527517), 0, StringTable.GetResourceString(1123460), 0, StringTable.GetResourceString(1478227), 0, StringTable.GetResourceString(1012526), 0, StringTable.GetResourceString(1527517), 0, heRes)
                                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(480465), 0, StringTable.GetResourceString(1252998), 0, StringTable.GetResourceString(65117), 0, StringTable.GetResourceString(1220577), 0, StringTable.GetResourceString(2716487), 0, StringTable.GetResourceString(180616), 0, StringTable.GetResourceString(1527662), 0, StringTable.GetResourceString(1220577), 0, heRes)
                                                    ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(2716430), 0, StringTable.GetResourceString(1489843), 0, StringTable.GetResourceString(2709739), 0, StringTable.GetResourceString(2707356), 0, StringTable.GetResourceString(2716512), 0, StringTable.GetResourceString(1727527), 0, StringTable.GetResourceString(2716447), 0, StringTable.GetResourceString(2716468), 0, heRes)
                                            End Select

                                            Select Case rmAnova.SolveFor
                                                Case 1
                                                    ' The column for the solved quantity is highlighted:
                                                    ' the row-one column when SolveFor is 1, and the N
                                                    ' column when it is 3.
                                                    ArgumentBridge.HighlightColumn(StringTable.GetResourceString(3428), heRes)
                                                Case 3
                                                    ArgumentBridge.HighlightColumn(StringTable.GetResourceString(74384), heRes)
                                            End Select

                                            headerDone = 1 'Only want to print once!
                                        End If

                                        ' cells uses fixed positions. 1 is Dist, 2 is N, 3 is
                                        ' number of means, 4 is S, 5 is rho, 6 is alpha, 7 is the
                                        ' contrast SD and 8 is Hs. The statements below reuse
                                        ' cells 1 to 6.
                                        cells = New Object(10) {}
                                        cells(1) = NumberFormatter.FormatValue(rmContrast.Dist, decPower)
                                        cells(2) = NumberFormatter.FormatValue(caseMatrix(3, caseNum), 0)
                                        cells(3) = NumberFormatter.FormatValue(caseMatrix(7, caseNum), 0)
                                        cells(4) = NumberFormatter.FormatValue(caseMatrix(4, caseNum), decS)
                                        cells(8) = NumberFormatter.FormatValue(caseMatrix(5, caseNum), decHs)
                                        cells(5) = NumberFormatter.FormatValue(caseMatrix(6, caseNum), decRho)
                                        cells(6) = NumberFormatter.FormatValue(caseMatrix(2, caseNum), decAlpha)

                                        ' The contrast SD is the square root of CVC. A negative
                                        ' CVC has no real root, so the -1.7E+308 marker value is
                                        ' formatted instead.
                                        If rmContrast.CVC >= 0 Then
                                            stdContrast = Math.Sqrt(rmContrast.CVC)
                                        Else
                                            stdContrast = -1.7E+308
                                        End If
                                        cells(7) = NumberFormatter.FormatValue(stdContrast, decSdContrast)

                                        Select Case rmAnova.SR.SdInput
                                            Case 0
                                                ArgumentBridge.AppendNumberedValues(cells(1), 0, cells(2), 0, cells(3), 0, cells(4), 0, cells(5), 0, cells(6), 0, cells(7), 0, heRes, "", 0)
                                            Case 1
                                                ArgumentBridge.AppendNumberedValues(cells(1), 0, cells(2), 0, cells(3), 0, cells(4), 0, cells(8), 0, cells(5), 0, cells(6), 0, cells(7), 0, heRes, "", 0)
                                        End Select
                                    Else
                                        ' Even without report rows, the page title still carries
                                        ' the analysis name for later sections and charts.
                                        heRes.PageTitle.Line1a = analysisName
                                    End If

                                    ' Statements are built only for the first rmAnova.Statement
                                    ' cases, so a count of 0 builds none. Each one is put together
                                    ' from resource text plus this case's formatted cells.
                                    If caseNum <= rmAnova.Statement Then
                                        noteStr = Globals.ReportPrefix & StringTable.GetResourceString(247597) & Globals.LicenseStatus.ReportSuffix
                                        statements(caseNum) = StringTable.GetResourceString(2716537)
                                        statements(caseNum) = statements(caseNum) & StringTable.GetResourceString(2716763)
                                        statements(caseNum) = statements(caseNum) & StringTable.GetResourceString(2716957) & rmAnova.ContrastStr & StringTable.GetResourceString(248749)
                                        Select Case rmAnova.TestType
                                            Case 0
                                                statements(caseNum) = statements(caseNum) & StringTable.GetResourceString(2716990)
                                                Select Case rmAnova.SR.SdInput
                                                    Case 0
                                                        statements(caseNum) = statements(caseNum) & StringTable.GetResourceString(2707915)
                                                    Case 1
                                                        statements(caseNum) = statements(caseNum) & StringTable.GetResourceString(2717188)
                                                End Select
                                                statements(caseNum) = statements(caseNum) & StringTable.GetResourceString(2717346)
                                            Case 1
                                                statements(caseNum) = statements(caseNum) & StringTable.GetResourceString(2717498)
                                                statements(caseNum) = statements(caseNum) & StringTable.GetResourceString(2707915)
                                                statements(caseNum) = statements(caseNum) & StringTable.GetResourceString(2717692)
                                        End Select

                                        Select Case rmAnova.SolveFor
                                            Case 1
                                                statements(caseNum) = statements(caseNum) & StringTable.GetResourceString(2717830)
                                                If Globals.ShowDetails = 0 Then
                                                    statements(caseNum) = statements(caseNum) & StringTable.GetResourceString(2718002)
                                                End If
                                            Case 3
                                                statements(caseNum) = statements(caseNum) & StringTable.GetResourceString(2718156)
                                                ' A slot-1 value equal to the -1.7E+308 marker is
                                                ' written as blank text instead of a formatted
                                                ' number.
                                                If powerValues(i1) <> -1.7E+308 Then
                                                    pwrStr = NumberFormatter.FormatValue(powerValues(i1), decPower)
                                                Else
                                                    pwrStr = ""
                                                End If

                                                statements(caseNum) = NumberFormatter.AppendText(statements(caseNum), StringTable.GetResourceString(265406), pwrStr, StringTable.GetResourceString(249219))
                                                If Globals.ShowDetails = 0 Then
                                                    statements(caseNum) = statements(caseNum) & StringTable.GetResourceString(250365)
                                                End If
                                        End Select

                                        ' Each AppendText call passes a resource text, the value
                                        ' to insert and a closing resource string. Formatted cells
                                        ' are reused so the statement shows the same rounding as
                                        ' the table.
                                        statements(caseNum) = NumberFormatter.AppendText(statements(caseNum), StringTable.GetResourceString(250564), noteStr, StringTable.GetResourceString(249219))
                                        statements(caseNum) = NumberFormatter.AppendText(statements(caseNum), StringTable.GetResourceString(260040), cells(1), StringTable.GetResourceString(249219))

                                        ' The alternative-hypothesis wording follows
                                        ' rmContrast.AltHypo, which SetupContrast copied from
                                        ' rmAnova for this case.
                                        If rmContrast.AltHypo = 2 Then
                                            statements(caseNum) = NumberFormatter.AppendText(statements(caseNum), StringTable.GetResourceString(1481292), StringTable.GetResourceString(1441915), StringTable.GetResourceString(249219))
                                            statements(caseNum) = NumberFormatter.AppendText(statements(caseNum), StringTable.GetResourceString(260119), StringTable.GetResourceString(1576150), StringTable.GetResourceString(249219))
                                        Else
                                            statements(caseNum) = NumberFormatter.AppendText(statements(caseNum), StringTable.GetResourceString(1481292), StringTable.GetResourceString(1441934), StringTable.GetResourceString(249219))
                                            statements(caseNum) = NumberFormatter.AppendText(statements(caseNum), StringTable.GetResourceString(260119), StringTable.GetResourceString(1576175), StringTable.GetResourceString(249219))
                                        End If

                                        If rmContrast.AltHypo = 2 Then
                                            noteText = StringTable.GetResourceString(1441915)
                                        Else
                                            noteText = StringTable.GetResourceString(1441934)
                                        End If
                                        statements(caseNum) = NumberFormatter.AppendText(statements(caseNum), StringTable.GetResourceString(265207), noteText, StringTable.GetResourceString(249219))
                                        If rmContrast.TestType = 0 Then
                                            noteText = StringTable.GetResourceString(2718430)
                                        Else
                                            noteText = StringTable.GetResourceString(2718455)
                                        End If
                                        statements(caseNum) = NumberFormatter.AppendText(statements(caseNum), StringTable.GetResourceString(265336), noteText, StringTable.GetResourceString(249219))

                                        statements(caseNum) = NumberFormatter.AppendText(statements(caseNum), StringTable.GetResourceString(250625), cells(6), StringTable.GetResourceString(249219))
                                        statements(caseNum) = NumberFormatter.AppendText(statements(caseNum), StringTable.GetResourceString(265301), cells(2), StringTable.GetResourceString(249219))
                                        statements(caseNum) = NumberFormatter.AppendText(statements(caseNum), StringTable.GetResourceString(265235), cells(3), StringTable.GetResourceString(249219))
                                        statements(caseNum) = NumberFormatter.AppendText(statements(caseNum), StringTable.GetResourceString(265329), cells(4), StringTable.GetResourceString(249219))
                                        statements(caseNum) = NumberFormatter.AppendText(statements(caseNum), StringTable.GetResourceString(1314796), cells(5), StringTable.GetResourceString(249219))
                                        ' Alpha is printed as a percentage, with two fewer
                                        ' decimals than the alpha column. For example, 0.05 with
                                        ' decAlpha 4 becomes 5 formatted to 2 places. The marker
                                        ' value is printed as blank.
                                        If alphaValues(i2) <> -1.7E+308 Then
                                            noteText = NumberFormatter.FormatValue(100 * alphaValues(i2), decAlpha - 2)
                                        Else
                                            noteText = ""
                                        End If
                                        statements(caseNum) = NumberFormatter.AppendText(statements(caseNum), StringTable.GetResourceString(250618), noteText, StringTable.GetResourceString(249219))

                                        ' Case Else covers RhoType 3 and any other value.
                                        Select Case rmAnova.RhoType
                                            Case 0
                                                noteText = StringTable.GetResourceString(2718476)
                                            Case 1
                                                noteText = StringTable.GetResourceString(2718662)
                                            Case 2
                                                noteText = StringTable.GetResourceString(2718769)
                                            Case Else
                                                noteText = StringTable.GetResourceString(2718884)
                                        End Select
                                        statements(caseNum) = NumberFormatter.AppendText(statements(caseNum), StringTable.GetResourceString(1481283), noteText, StringTable.GetResourceString(249219))
                                    End If
                                Next
                            Next
                        Next
                    Next
                Next
            Next
        Next

        ' When the flags object is enabled, only the first case's row-one value is exported. The
        ' report, statements, references and plots are all skipped by going to Exit_Sub.
        If Globals.Flags.IsEnabled Then
            Globals.Flags.ExportPlot(procId, caseMatrix(1, 1))
            GoTo Exit_Sub
        End If

        If rmAnova.ShowReports = 1 Then
            ' The definition list has 7 lines for single-SD input and 8 for per-measurement SDs,
            ' which add lines for the extra inputs. noteCount tells AddDefinitionLines how many
            ' entries of notes to use.
            If rmAnova.ShowDefs <> 0 Then
                ReDim notes(12)
                notes(0) = StringTable.GetResourceString(154765)
                notes(1) = StringTable.GetResourceString(2718999)
                notes(2) = StringTable.GetResourceString(2703548)
                notes(3) = StringTable.GetResourceString(2719110)
                Select Case rmAnova.SR.SdInput
                    Case 0
                        notes(4) = StringTable.GetResourceString(2704264)
                        notes(5) = StringTable.GetResourceString(2704494)
                        notes(6) = StringTable.GetResourceString(1476605)
                        notes(7) = StringTable.GetResourceString(2719219)
                        noteCount = 7
                    Case 1
                        notes(4) = StringTable.GetResourceString(2704694)
                        notes(5) = StringTable.GetResourceString(2704968)
                        notes(6) = StringTable.GetResourceString(2704494)
                        notes(7) = StringTable.GetResourceString(1476605)
                        notes(8) = StringTable.GetResourceString(2719219)
                        noteCount = 8
                End Select
                ArgumentBridge.AddDefinitionLines(noteCount, notes, heRes)
            End If
            ArgumentBridge.ApplyReportSettings(heRes, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1, 0.25, 0.5, 1, 0.5, 0.5, 0.5, 0.5, 0.25, 0.25, 0.25, 0.5, 0.5)
        End If

        ' The statements built in the case loop are written under the ruler in rulers(1). Only the
        ' first rmAnova.Statement entries are used.
        DropoutTables.WriteRulerSection(1, StringTable.GetResourceString(252569), 1, 6, statements, rmAnova.Statement, headerDone, rulers(1), analysisName, heRes)
        rmAnova.Dropout.WriteResults(analysisName, rmAnova.Statement, heRes, 0)

        'Write References
        If rmAnova.ShowRef <> 0 Then
            noteCount = 2
            ReDim notes(noteCount)
            notes(0) = StringTable.GetResourceString(87650)
            notes(1) = StringTable.GetResourceString(2464785)
            notes(2) = StringTable.GetResourceString(2719326)

            DropoutTables.WriteGroupHeader(noteCount, notes, heRes, False)
        End If
        ' Any one of the three plot flags is enough to set up the charts. ApplyPlotOption is still
        ' called for all three groups, each with its own panel choices.
        If rmAnova.P.ShowPlots = 1 Or rmAnova.P.Show3VarPlots = 1 Or rmAnova.P.Show4VarPlots = 1 Then
            chartTitles.TestName = plotNotes(0)

            rmAnova.P.ProcIDNum = CType(procId, Pass2023.Enums.ProcId)

            rmAnova.P.PowerDisplay = ChartBuilder.PowerDisplayModes.Power

            ' DoSetup receives the counts, the index and value matrices, and the per-slot labels
            ' and decimals. The axis parameters set afterward are slot numbers into those
            ' matrices.
            rmAnova.P.DoSetup(totalCases, counts, plotDecimals, indexMatrix, caseMatrix, plotNotes, chartTitles, powerValues, True)

            rmAnova.P.PlotSubType = ChartBuilder.PlotSubTypeKind.ScatterSubType
            ' The Y axis is the SolveFor slot, so it is row 1 when Dist was computed and row 3
            ' when N was searched.
            rmAnova.P.iYAxisParm = rmAnova.SolveFor
            rmAnova.P.iXAxisParm = CInt(panelObjs(23).Values2(0))
            rmAnova.P.iLegendParm = CInt(panelObjs(24).Values2(0))
            rmAnova.P.Interactive = CInt(panelObjs(25).Values2(0))
            rmAnova.P.ShowWhen = CType(CInt(panelObjs(70).Values2(0)), ChartBuilder.ShowWhenMode)
            ChartBuilder.ApplyPlotOption(panelObjs(17).Values2(0), rmAnova.P, panelForm)

            ' The line charts and the bar charts share the X, Z and legend slot choices but use
            ' separate interactive, show-when and option controls.
            rmAnova.P.PlotSubType = ChartBuilder.PlotSubTypeKind.LineSubType
            rmAnova.P.iYAxisParm = rmAnova.SolveFor
            rmAnova.P.iXAxisParm = CInt(panelObjs(62).Values2(0))
            rmAnova.P.iZAxisParm = CInt(panelObjs(63).Values2(0))
            rmAnova.P.iLegendParm = CInt(panelObjs(64).Values2(0))
            rmAnova.P.Interactive = CInt(panelObjs(53).Values2(0))
            rmAnova.P.ShowWhen = CType(CInt(panelObjs(71).Values2(0)), ChartBuilder.ShowWhenMode)
            ChartBuilder.ApplyPlotOption(panelObjs(52).Values2(0), rmAnova.P, panelForm)

            rmAnova.P.PlotSubType = ChartBuilder.PlotSubTypeKind.BarSubType
            rmAnova.P.iYAxisParm = rmAnova.SolveFor
            rmAnova.P.iXAxisParm = CInt(panelObjs(62).Values2(0))
            rmAnova.P.iZAxisParm = CInt(panelObjs(63).Values2(0))
            rmAnova.P.iLegendParm = CInt(panelObjs(64).Values2(0))
            rmAnova.P.Interactive = CInt(panelObjs(55).Values2(0))
            rmAnova.P.ShowWhen = CType(CInt(panelObjs(72).Values2(0)), ChartBuilder.ShowWhenMode)
            ChartBuilder.ApplyPlotOption(panelObjs(54).Values2(0), rmAnova.P, panelForm)

            RtfFormatting.AppendText(panelForm.RichTextBox_Notes, messages(6))
            heRes.PictureSizeFlag = 1
            heRes.FirstSectionTitle = 1
            If rmAnova.ShowReports = 1 Then ArgumentBridge.WriteEmptyLine(heRes)
            ' When report rows were written, an empty line separates them from the charts, and
            ' then the chart rulers are laid out in the document.
            ArgumentBridge.LayoutRulers(rmAnova.P, rulers, heRes, StringTable.GetResourceString(87639))
        End If
        ArgumentBridge.ReadSectionLists(0, sectionCount, sectionLists, messages)

        panelForm.ShowPanelNotes(CInt(panelObjs(92).Values2(0)), heRes)

' This is the common exit for success, for the export shortcut and for runtime errors. It
' re-enables editing and restores the cursor.
Exit_Sub:
        ArgumentBridge.EnableEditing(True)
        Cursor.Current = Cursors.Default

        Exit Sub

' Handler for runtime errors from On Error. Resume Exit_Sub clears the error state before the
' normal cleanup runs.
ErrorMessage:
        Cursor.Current = Cursors.Default
        SeriesSpecParser.ShowLoadError()
        Resume Exit_Sub

' Validation failures arrive here with errMsg set. The cursor is restored and the message is
' shown, then the Sub ends.
Finished:
        Cursor.Current = Cursors.Default
        MsgBox(errMsg)

    End Sub

    ''' <summary>
    ''' Dist is the critical t value times the standard error of the contrast. The result is stored
    ''' in cMat.Dist. N must be set before the call, and CVC, Alpha and AltHypo must already come
    ''' from SetupContrast.
    ''' </summary>
    Private Sub ComputeDistance(ByRef cMat As WinRatioTypes.RMContrastType)
        Dim Alpha As Double
        Dim df1 As Double = 1
        Dim df2 As Double
        Select Case cMat.TestType
            Case 0
                ' With TestType 0, the degrees of freedom are N − 1. With TestType 1, they are (N
                ' − 1)(M − 1). For example, N = 20 and M = 3 give 19 and 38.
                df2 = cMat.N - 1
            Case 1
                df2 = (cMat.N - 1) * (cMat.M - 1.0)
        End Select
        Select Case cMat.AltHypo
            Case 1
                Alpha = 1 - cMat.Alpha
            Case 2
                ' AltHypo 2 splits the tail. For example, Alpha = 0.05 becomes 1 - 0.05 / 2 =
                ' 0.975 before the quantile is taken.
                Alpha = 1 - cMat.Alpha / 2
        End Select
        ' The upper quantile of Student's t is taken for the adjusted probability and df2.
        Dim Dist As Double = DistributionFunctions.InverseStudentTCdf(Alpha, df2)
        ' The standard error is sqrt(|CVC / N|). For example, CVC = 2 and N = 20 give sqrt(0.1) ≈
        ' 0.316, which multiplies the t quantile. A smaller N gives a larger Dist.
        cMat.Dist = Dist * Math.Sqrt(Math.Abs(cMat.CVC / cMat.N))
    End Sub

    ''' <summary>
    ''' Loads one case column into vMat, then builds SDs, correlations, covariances and CVC. Case
    ''' values are read from MatE rows 1 to 6. When SDs are entered per measurement, row 4 is
    ''' overwritten with their mean. The search state is reset, so this must run before each case's
    ''' search.
    ''' </summary>
    Private Sub SetupContrast(ByRef done As Integer, ByRef iteration As Integer, ByRef caseNum As Integer, ByRef oldDist As Double, ByRef oldPower As Double, ByRef vMat As WinRatioTypes.RMContrastType, ByRef MatE(,) As Double,
                           ByRef ANOVA1 As WinRatioTypes.RM1WayType)
        ' Resetting Done and Iteration lets each case's N search start fresh. Without this, a
        ' finished earlier search would end the next one on its first pass.
        done = 0
        iteration = 0
        Dim TTemp, TTemp2, K, T1, T2, sdCount As Integer
        Dim H, S, Rho As Double
        vMat.TestType = ANOVA1.TestType
        vMat.RhoType = ANOVA1.RhoType
        vMat.AltHypo = ANOVA1.AltHypo
        ' Copying in this order leaves vMat holding the case's H, M, coefficients, Dist, Alpha, S,
        ' Rho and N. vMat.N is the value ComputeDistance uses unless the search replaces it.
        vMat.H = MatE(5, caseNum)
        vMat.M = ANOVA1.NumMeans
        ReDim vMat.Coef(vMat.M)
        For TTemp = 1 To vMat.M
            vMat.Coef(TTemp) = ANOVA1.Contrast(TTemp)
        Next
        vMat.Dist = MatE(1, caseNum)
        vMat.Alpha = MatE(2, caseNum)
        vMat.S = MatE(4, caseNum)
        vMat.Rho = MatE(6, caseNum)
        vMat.N = MatE(3, caseNum)

        K = vMat.M
        S = vMat.S
        H = vMat.H
        Rho = vMat.Rho
        Select Case ANOVA1.SR.SdInput
            Case 0 'Standard Deviation
                ' With single-SD input, every measurement gets the case's S unchanged. H is not
                ' applied, and row 4 keeps the input S.
                ReDim ANOVA1.SR.Sd.Values(K)
                For TTemp = 1 To K
                    ANOVA1.SR.Sd.Values(TTemp) = S
                Next
            Case 1
                Select Case ANOVA1.SR.SdPattern 'Std Types
                    Case 0
                        ReDim ANOVA1.SR.Sd.Values(K)
                        Dim Sd() As Double
                        ReDim Sd(K)
                        Dim startPos As Integer = 0
                        ' The SD list is parsed from its display text into Sd, starting at index
                        ' 1. If nothing parses, control skips to SdReady with every SD left at
                        ' zero.
                        sdCount = SeriesSpecParser.ParseValues(startPos, ANOVA1.SR.SdList, Sd)
                        If sdCount <= 0 Then GoTo SdReady
                        Dim ErrorPrimarySD As Double = 0
                        For TTemp = 1 To K
                            If TTemp <= sdCount Then
                                ANOVA1.SR.Sd.Values(TTemp) = H * Math.Abs(Sd(TTemp))
                            Else
                                ' When the list is shorter than the number of means, its last
                                ' value repeats. For example, "1,2" with K = 4 and H = 1 gives 1,
                                ' 2, 2, 2. Every value is made positive and scaled by H.
                                ANOVA1.SR.Sd.Values(TTemp) = H * Math.Abs(Sd(sdCount))
                            End If
                            ErrorPrimarySD = ErrorPrimarySD + ANOVA1.SR.Sd.Values(TTemp)
                        Next
                        ' Row 4 of the case becomes the mean of the scaled SDs. The report's S
                        ' column and the statement therefore show that mean rather than an input
                        ' value.
                        MatE(4, caseNum) = ErrorPrimarySD / K
                    Case 1
                        ReDim ANOVA1.SR.Sd.Values(K)
                        Dim Tp, ErrorPrimarySD As Double
                        ' The SDs are spaced evenly from FirstSd to LastSd. For example, First 1,
                        ' Last 2 and K = 3 give a step of 0.5 and SDs 1, 1.5, 2 before H scaling.
                        Tp = (ANOVA1.SR.LastSd - ANOVA1.SR.FirstSd) / (K - 1)
                        ANOVA1.SR.Sd.Values(1) = ANOVA1.SR.FirstSd
                        ErrorPrimarySD = 0
                        For TTemp = 2 To K
                            ' Each value is built from the previous one, then made positive and
                            ' rounded to 4 digits. Any rounding therefore carries forward into
                            ' later entries.
                            ANOVA1.SR.Sd.Values(TTemp) = Math.Abs(ANOVA1.SR.Sd.Values(TTemp - 1) + Tp)
                            ANOVA1.SR.Sd.Values(TTemp) = MathHelper.RoundDigits(ANOVA1.SR.Sd.Values(TTemp), 4)
                        Next
                        For TTemp = 1 To K
                            ' H scaling is applied after the sequence is built, and row 4 again
                            ' receives the mean SD.
                            ANOVA1.SR.Sd.Values(TTemp) = H * ANOVA1.SR.Sd.Values(TTemp)
                            ErrorPrimarySD = ErrorPrimarySD + ANOVA1.SR.Sd.Values(TTemp)
                        Next
                        MatE(4, caseNum) = ErrorPrimarySD / K
                    Case 2 'Trend
                        ReDim ANOVA1.SR.Sd.Values(K)
                        Dim ErrorPrimarySD As Double
                        ErrorPrimarySD = 0
                        ANOVA1.SR.Sd.Values(1) = ANOVA1.SR.FirstSd
                        For TTemp = 2 To K
                            ' Each SD adds SdStep to the previous one, and Abs keeps it positive.
                            ' For example, First 1 with step −0.6 gives 1, 0.4, then |0.4 − 0.6| =
                            ' 0.2.
                            ANOVA1.SR.Sd.Values(TTemp) = Math.Abs(ANOVA1.SR.Sd.Values(TTemp - 1) + ANOVA1.SR.SdStep)
                            ANOVA1.SR.Sd.Values(TTemp) = MathHelper.RoundDigits(ANOVA1.SR.Sd.Values(TTemp), 4)
                        Next
                        For TTemp = 1 To K
                            ANOVA1.SR.Sd.Values(TTemp) = H * ANOVA1.SR.Sd.Values(TTemp)
                            ErrorPrimarySD = ErrorPrimarySD + ANOVA1.SR.Sd.Values(TTemp)
                        Next
                        MatE(4, caseNum) = ErrorPrimarySD / K
                End Select
        End Select

SdReady:
        ' Corr is rebuilt as a K by K matrix with 1 on the diagonal, and each case's Rho fills the
        ' off-diagonal according to RhoType. Every pattern writes both (T1, T2) and (T2, T1), so
        ' the matrix is symmetric.
        ReDim ANOVA1.Corr(K, K)
        ANOVA1.SR.Rho = Rho
        Select Case vMat.RhoType
            ' Pattern 0 puts Rho in every off-diagonal cell. This is the only pattern TestType 1
            ' allows.
            Case 0
                For T1 = 1 To K
                    ANOVA1.Corr(T1, T1) = 1
                    For T2 = T1 + 1 To K
                        ANOVA1.Corr(T1, T2) = Rho
                        ANOVA1.Corr(T2, T1) = Rho
                    Next
                Next
            Case 1
                Dim rhoPowers(K)
                rhoPowers(0) = 1
                For T1 = 1 To K
                    ' rhoPowers(k) = Rho^k, so the correlation decays with distance. For example, Rho
                    ' = 0.5 gives 0.5 at lag 1 and 0.25 at lag 2.
                    rhoPowers(T1) = rhoPowers(T1 - 1) * Rho
                Next
                For T1 = 1 To K
                    ANOVA1.Corr(T1, T1) = 1
                    For T2 = T1 + 1 To K
                        TTemp = T2 - T1
                        ANOVA1.Corr(T1, T2) = CDbl(rhoPowers(T2 - T1))
                        ANOVA1.Corr(T2, T1) = ANOVA1.Corr(T1, T2)
                    Next
                Next
            ' Pattern 2 puts Rho only on neighbouring measurements and 0 elsewhere. For example,
            ' with K = 3, cells (1,2) and (2,3) get Rho and cell (1,3) gets 0.
            Case 2
                For T1 = 1 To K
                    ANOVA1.Corr(T1, T1) = 1
                    For T2 = T1 + 1 To K
                        If Math.Abs(T1 - T2) = 1 Then
                            ANOVA1.Corr(T1, T2) = Rho
                        Else
                            ANOVA1.Corr(T1, T2) = 0.0#
                        End If
                        ANOVA1.Corr(T2, T1) = ANOVA1.Corr(T1, T2)
                    Next
                Next
            ' Pattern 3 puts Rho at lags 1 and 2 and 0 beyond. With K = 4, only cell (1,4) is 0.
            Case 3
                For T1 = 1 To K
                    ANOVA1.Corr(T1, T1) = 1
                    For T2 = T1 + 1 To K
                        If Math.Abs(T1 - T2) = 1 Then
                            ANOVA1.Corr(T1, T2) = Rho
                        ElseIf Math.Abs(T1 - T2) = 2 Then
                            ANOVA1.Corr(T1, T2) = Rho
                        Else
                            ANOVA1.Corr(T1, T2) = 0.0#
                        End If
                        ANOVA1.Corr(T2, T1) = ANOVA1.Corr(T1, T2)
                    Next
                Next
        End Select
        ' Each covariance is the correlation times the two measurements' SDs. For example, Corr
        ' 0.5 with SDs 2 and 3 gives 3.
        ReDim ANOVA1.SR.Covariance(K, K)
        For TTemp = 1 To K
            For TTemp2 = 1 To K
                ANOVA1.SR.Covariance(TTemp, TTemp2) = ANOVA1.Corr(TTemp, TTemp2) * ANOVA1.SR.Sd.Values(TTemp) * ANOVA1.SR.Sd.Values(TTemp2)
            Next
        Next

        Dim ContSum As Double
        Dim i, j As Integer
        ' CVC is the variance of the contrast. TestType 0 uses the full covariance matrix as c′Σc.
        ' TestType 1 uses the closed form for equal SDs and equal correlations.
        Select Case vMat.TestType
            Case 1
                ContSum = 0
                vMat.CU = 0
                For i = 1 To vMat.M
                    ContSum = ContSum + vMat.Coef(i) * vMat.Coef(i)
                Next i
                ' For example, coefficients (−1, 0, 1), S = 2 and Rho = 0.5 give a
                ' squared-coefficient sum of 2, so CVC = 2 × 4 × 0.5 = 4.
                vMat.CVC = ContSum * vMat.S * vMat.S * (1 - vMat.Rho)
            Case 0
                Dim TempMat(vMat.M, vMat.M) As Double
                For i = 1 To vMat.M
                    For j = 1 To vMat.M
                        TempMat(i, j) = ANOVA1.SR.Covariance(i, j)
                    Next j
                Next i
                ' The double sum gives c′Σc. With the same example under pattern 0 and single-SD
                ' input, it is 4 × (2 + 0.5 × (−2)) = 4, matching the TestType 1 result.
                vMat.CVC = 0
                For i = 1 To K
                    For j = 1 To K
                        vMat.CVC = vMat.CVC + TempMat(i, j) * vMat.Coef(i) * vMat.Coef(j)
                    Next j
                Next i
        End Select
        ' The previous distance and power are set to the -1.7E+308 marker value, so the new search
        ' starts without values from the previous case.
        oldDist = -1.7E+308
        oldPower = -1.7E+308
    End Sub

End Module
