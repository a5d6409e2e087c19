' Searches three-stage designs judged against two proportions p0 and p1 and targets alpha and
' beta, then reports them. GenerateReport reads the inputs and design limits from the panel items
' and calls FindSingleStageSize for a one-stage size. That size resolves optional relative bounds
' before BuildSampleSizeList turns the limits into a list of total sizes. For each total size it
' enumerates stage sizes from ParsePercentInput and ComputeRoundedCount with three cut-offs,
' scores each design through RecurrenceSolver after publishing p0 and p1 in Globals, and stores
' rows in a growing results array. Two indexes pick the lowest expected size and the smallest
' total size among designs meeting both criteria, and these drive the table, the statement text or
' a plot export.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Module PassCalculator3

    ''' <summary>
    ''' Turns a stage minimum into a whole count. When isPercent is 0 the amount is already a count
    ''' and is capped at 10000. Otherwise it is a fraction of total, and CInt rounds half to even,
    ''' so 0.25 of 30 gives 7.5 and then 8. Any result below 1 becomes 1, so no stage is ever empty.
    ''' </summary>
    Public Function ComputeRoundedCount(
ByRef isPercent As Integer, ByRef total As Double, ByRef amount As Double) As Integer

        Dim count As Integer
        If isPercent = 0 Then
            If amount < 10000 Then
                count = CInt(amount)
            Else
                count = 10000
            End If
        Else
            count = CInt(amount * total)
        End If
        If count < 1 Then
            count = 1
        End If
        Return count
    End Function

    ''' <summary>
    ''' Runs the whole search and report for one record. Once On Error is set, runtime errors go
    ''' through ErrHandler to the shared cleanup at ReErrHand, which is also where normal completion
    ''' ends. Items is ByRef, and items 6 and 7 are overwritten for a while and then restored.
    ''' </summary>
    Public Sub GenerateReport(ByRef recordNo As Integer, ByRef items As PanelObjects.PanelObjType(), ByRef frm As Pass2023.PanelFrm)
        Dim tAlpha As Double, tBeta As Double
        Dim errMsg As String
        Dim header As PanelObjects.HeType
        Dim minFrac1 As Double, minFrac2 As Double, minFrac3 As Double, maxN As Double, totalN As Double
        Dim values() As Double
        Dim nCount As Integer, isPct1 As Integer, isPct2 As Integer, isPct3 As Integer
        Dim pet1Null As Double, pet1Alt As Double, pet2Null As Double, pet2Alt As Double, petNull As Double, petAlt As Double
        Dim probNull As Double, probAlt As Double, rSingle As Double
        Dim titles() As String
        Dim sectionCount As Integer
        Dim statementText() As String
        Dim props As WinRatioTypes.PassProp1Type
        Dim headerShown As Integer
        Dim simValue As Double
        Dim alpha As Double, beta As Double, extraN As Double
        Dim alphaText As String, betaText As String, inputNote As String
        Dim okCode As Integer, skip As Integer, resultIdx As Integer, hideDetail As Integer
        Dim sizeIdx As Integer, released As Integer
        Dim n1 As Integer, minN1 As Integer, step1 As Integer, n2 As Integer, minN2 As Integer, step2 As Integer
        Dim n3 As Integer, minN3 As Integer, capacity As Integer, defaultIdx As Integer, n12 As Integer
        Dim temp As Double
        Dim parseResult As Integer, defCount As Integer, lastIdx As Integer
        Dim savedMargin1 As Object, savedMargin2 As Object, cells As Object
        Dim bestN As Double, releaseIdx As Integer
        Dim p0 As Double, p0Text As String, p1 As Double, p1Text As String, midP As Double
        Dim r1 As Integer, rStep1 As Integer, r2 As Integer, rStep2 As Integer, r3 As Integer, rStep3 As Integer
        Dim axisLabel As String, defLines() As String, subtitle As String, rStep As Integer
        Dim rulers() As PanelObjects.RulerType
        Dim sections(1) As PanelObjects.SectionListType
        Dim results() As WinRatioTypes.PassThreeStageType
        Dim statementRef As String
        ReDim rulers(2)
        props.P.NP = 5
        Globals.ProgressCount = 0
        Cursor.Current = Cursors.WaitCursor
        Globals.ProgressCount = 0
        With frm
            ' This first note is written before On Error is set, so a failure here is not routed
            ' to ErrHandler.
            RtfFormatting.AppendText(.RichTextBox_Notes, Globals.InfoMessages(53))
        End With
        On Error GoTo ErrHandler
        ' DispatchRecord fills titles. titles(1) later becomes the page title, and titles is also
        ' passed to ReadSectionLists.
        RecordRouter.DispatchRecord(recordNo, titles)
        props.ShowRef = Math.Round(items(33).Values2(0))
        props.Search = items(1).Values2(0)
        Dim inputText As String = UCase(Trim(items(2).Values2(0)))
        ' Each input is upper-cased and trimmed before parsing. ParseSequence writes into values,
        ' and only values(1) is kept from each parse; the fifth argument differs per field, from 1
        ' to 4.
        parseResult = FormLauncher.ParseSequence(inputText, 0.9999999999999999, 1.0E-100, values, 1, props.SolveFor, errMsg, "", True, 0)
        ' Any non-empty errMsg abandons the run at InputError before any result is computed; an
        ' empty or Nothing message compares equal to "" and passes.
        If errMsg > "" Then GoTo InputError
        p0 = values(1)
        inputText = UCase(Trim(items(3).Values2(0)))
        parseResult = FormLauncher.ParseSequence(inputText, 0.9999999999999999, 1.0E-100, values, 2, props.SolveFor, errMsg, "", True, 0)
        If errMsg > "" Then GoTo InputError
        p1 = values(1)
        inputText = UCase(Trim(items(4).Values2(0)))
        parseResult = FormLauncher.ParseSequence(inputText, 0.9999999999999999, 1.0E-100, values, 3, props.SolveFor, errMsg, "", True, 0)
        If errMsg > "" Then GoTo InputError
        alpha = values(1)
        props.BetaStr = UCase(Trim(items(5).Values2(0)))
        ' Beta is parsed with ParseRangeValues instead, and its raw text is also kept in
        ' props.BetaStr.
        parseResult = FormLauncher.ParseRangeValues(props.BetaStr, 0.9999999999999999, 1.0E-100, values, 4, props.SolveFor, errMsg, "")
        If errMsg > "" Then GoTo InputError
        beta = values(1)
        ' maxN, as left by ClampSampleSize, later caps the number of iterations in
        ' FindSingleStageSize.
        FormLauncher.ClampSampleSize(maxN)
        props.ShowReports = Math.Round(items(21).Values2(0))
        props.ShowDefs = Math.Round(items(22).Values2(0))
        props.DecimalRptProbs = MathHelper.ParseNumber(Trim(items(20).Values2(0)))
        inputNote = Trim(items(24).Values2(0))
        subtitle = inputNote
        ' Statement output is on when item 23 differs from resource string 2675. Item 28 rounding
        ' to 0 turns it off regardless.
        If Trim(UCase(items(23).Values2(0))) <> StringTable.GetResourceString(2675) Then
            props.Statement = 1
        Else
            props.Statement = 0
        End If
        If Math.Round(items(28).Values2(0)) = 0 Then
            props.Statement = 0
        End If
        ReDim rulers(2)
        ' Sets four tab stops, at 0.5, 2.5, 4.5 and 6.0, on the ruler that WriteRulerSection later
        ' receives.
        ArgumentBridge.SetRulerTabs(rulers(1), 4L, 0.5R, 2.5R, 4.5R, 6.0R, 0.0R, 0.0R, 0.0R, 0, 0, 0, 0, 0, 0, 0)
        ArgumentBridge.ResetDocument(header)
        Globals.Options2.LayoutPrimary = -1
        Globals.Options2.LayoutSecondary = 0
        Globals.Options2.LayoutTertiary = 0
        ArgumentBridge.ResetPageTitle(header.PageTitle)
        header.PageTitle.Title = titles(1)
        ' statementText exists only when the statement is on. The later writes into it sit behind
        ' props.Statement > 0.
        If props.Statement <> 0 Then
            ReDim statementText(1)
        End If
        ' results grows in blocks of 1000. Index 0 is reserved for the single-stage design, and
        ' search rows start at 1.
        capacity = 1000
        ReDim results(capacity)
        ' Returns the one-stage size totalN, the cut-off rSingle and the achieved error rates.
        ' When no size is found these come back as -1.7E+308. When p0 equals p1, or either lies
        ' outside the open range 0 to 1, they stay 0.
        FindSingleStageSize(p0, p1, alpha, beta, maxN, totalN, rSingle, tAlpha, tBeta, frm)

        resultIdx = 0
        ' Row 0 repeats the single-stage design in all three stage columns. It is always flagged
        ' 11, the code for meeting both criteria, and serves as the reference line of the table.
        With results(resultIdx)
            .AveN = totalN
            .N1 = totalN
            .N2 = totalN
            .N3 = totalN
            .R1 = rSingle
            .R2 = rSingle
            .R3 = rSingle
            .TAlpha = tAlpha
            .TBeta = tBeta
            .Ok = 11
        End With

        ' Items 6 and 7 hold the lower and upper total-size limits. Their original text is saved
        ' because the two blocks below may replace it with computed numbers, and it is put back
        ' right after BuildSampleSizeList.
        savedMargin1 = items(6).Values2(0)
        savedMargin2 = items(7).Values2(0)

        ' A lower limit starting with the three-character prefix from resource 839213 is evaluated
        ' into simValue and subtracted from a size estimate. The estimate is
        ' midP(1-midP)/(p1-p0)^2 times the squared sum of InverseNormalNewtonRefined at 1-alpha
        ' and 1-beta, floored, minus 1 and capped at totalN. With p0 0.2, p1 0.4 and that sum at
        ' 2.5: 5.25 x 6.25 = 32.8, so 31, and an evaluated 5 gives a lower limit of 26.
        If Left(Trim(UCase(items(6).Values2(0))), 3) = StringTable.GetResourceString(839213) Then
            SeriesSpecParser.Evaluate(StringTable.GetResourceString(2747496), UCase(items(6).Values2(0)), simValue)
            midP = (p0 + p1) / 2
            If p0 <> p1 Then
                temp = midP * (1 - midP) / (p1 - p0) / (p1 - p0)
                temp = Int(temp * (DistributionFunctions.InverseNormalNewtonRefined(1 - alpha) + DistributionFunctions.InverseNormalNewtonRefined(1 - beta)) ^ 2) - 1
                If totalN < temp Then
                    temp = totalN
                End If
            Else
                ' With p0 equal to p1 the estimate would divide by zero, so the single-stage size
                ' is used directly.
                temp = totalN
            End If
            simValue = temp - simValue
            ' A difference of zero or below is raised to 1, so the list never starts at a
            ' non-positive size.
            If simValue <= 0.0R Then
                simValue = 1.0R
            End If
            items(6).Values2(0) = simValue
        End If
        ' An extraN of -1 disables the early stop in the size loop.
        extraN = -1.0R
        ' An upper limit starting with the prefix from resource 2747513 is evaluated into a margin
        ' extraN, and the upper limit is pushed to totalN + 500. The loop below then stops once a
        ' total size exceeds the best fully passing size plus extraN; with bestN 50 and extraN 10
        ' it ends at the first size above 60.
        If Left(Trim(UCase(items(7).Values2(0))), 3) = StringTable.GetResourceString(2747513) Then
            SeriesSpecParser.Evaluate(StringTable.GetResourceString(2747520), UCase(items(7).Values2(0)), simValue)
            extraN = Math.Abs(Int(simValue))
            items(7).Values2(0) = totalN + 500
        End If

        ' Items 6, 7 and 8 give the lower limit, the upper limit and the step. values is
        ' overwritten here with the 1-based list of nCount total sizes.
        BuildSampleSizeList(6, 7, 8, items, nCount, values)

        items(6).Values2(0) = savedMargin1
        items(7).Values2(0) = savedMargin2
        releaseIdx = 0 : bestN = 0 : defaultIdx = 0
        ' RecurrenceSolver is handed p0 and p1 through these globals, so they are set before any
        ' ComputeStageProbabilities call.
        Globals.ProportionP0 = p0
        Globals.ProportionP1 = p1
        RecurrenceSolver.UpdateStageHeader(100)
        ' A single cut-off step from item 9, at least 1, is used for all three cut-off loops.
        rStep = items(9).Values2(0)
        If rStep < 1 Then
            rStep = 1
        End If
        rStep1 = rStep : rStep2 = rStep : rStep3 = rStep
        ' Items 10, 12 and 14 give the stage minimums, either as counts or as percentages of each
        ' total size.
        ParsePercentInput(10, items, minFrac1, isPct1)
        ParsePercentInput(12, items, minFrac2, isPct2)
        ParsePercentInput(14, items, minFrac3, isPct3)
        ' Only stages one and two have step items. Stage three's size is whatever remains, and it
        ' is only checked against its minimum.
        step1 = items(11).Values2(0)
        If step1 < 1 Then
            step1 = 1
        End If
        step2 = items(13).Values2(0)
        If step2 < 1 Then
            step2 = 1
        End If

        For sizeIdx = 1 To nCount

            ' Sizes are tried in the ascending list order, so bestN is first set by the smallest
            ' total size that passes.
            totalN = values(sizeIdx)

            ' The early stop applies only when a margin is set and at least one design has met
            ' both criteria.
            If extraN >= 0 Then
                If bestN > 0 Then
                    If bestN + extraN < totalN Then
                        Exit For
                    End If
                End If
            End If

            ' Percentage minimums are recomputed for each total size; 25% with totalN 40 starts
            ' stage one at 10.
            minN1 = ComputeRoundedCount(isPct1, totalN, minFrac1)
            minN2 = ComputeRoundedCount(isPct2, totalN, minFrac2)
            minN3 = ComputeRoundedCount(isPct3, totalN, minFrac3)

            ' Stages one and two each stop at totalN - 2, and n3 takes the remainder. Combinations
            ' where the remainder falls below minN3, including negative remainders, are skipped.
            For n1 = minN1 To CInt(totalN - 2) Step step1
                For n2 = minN2 To CInt(totalN - 2) Step step2
                    n12 = n1 + n2
                    n3 = CInt(totalN - n12)

                    If n3 >= minN3 Then
                        ' Cut-offs are cumulative. r2 starts at r1 and runs to the combined size
                        ' of stages one and two, and r3 starts at r2 and runs to the total, so the
                        ' three never decrease.
                        For r1 = 0 To n1 Step rStep1
                            For r2 = r1 To n12 Step rStep2
                                For r3 = r2 To CInt(totalN) Step rStep3
                                    With frm
                                        ' A progress line is appended for every combination,
                                        ' showing the sizes, the cut-offs and the current bestN.
                                        RtfFormatting.AppendText(.RichTextBox_Notes, StringTable.GetResourceString(2789350) & totalN &
                                            StringTable.GetResourceString(2789357) & n12 &
                                            StringTable.GetResourceString(2789366) & n1 &
                                            StringTable.GetResourceString(2789375) & n2 &
                                            StringTable.GetResourceString(2789384) & n3 &
                                            StringTable.GetResourceString(2789393) & r1 &
                                            StringTable.GetResourceString(2789402) & r2 &
                                            StringTable.GetResourceString(2747562) & bestN)
                                    End With
                                    DataFileUtils.HandleExpiredTrial()

                                    If r1 <= r2 And r2 <= r3 Then
                                        ' The two calls differ only in the first argument, 1 or 2.
                                        ' The first result is tested against 1 - alpha and the
                                        ' second against beta. The pet values from the first call
                                        ' feed the expected-size formula.
                                        RecurrenceSolver.ComputeStageProbabilities(1, n1, n2, n3, r1, r2, r3, probNull, pet1Null, pet2Null, petNull)
                                        RecurrenceSolver.ComputeStageProbabilities(2, n1, n2, n3, r1, r2, r3, probAlt, pet1Alt, pet2Alt, petAlt)
                                        ' okCode packs the two criteria: 11 when both hold, 1 when
                                        ' only the 1 - alpha test holds, 10 when only the beta
                                        ' test holds, and 0 when neither does. With alpha 0.05 and
                                        ' beta 0.2, probNull 0.96 and probAlt 0.25 give 1.
                                        If probNull >= 1.0R - alpha Then
                                            If probAlt <= beta Then
                                                okCode = 11
                                            Else
                                                okCode = 1
                                            End If
                                        ElseIf probAlt <= beta Then
                                            okCode = 10
                                        Else
                                            okCode = 0
                                        End If
                                        ' Search 0 keeps every design evaluated; any other Search
                                        ' value keeps only designs with code 11.
                                        If props.Search = 0 Then
                                            skip = 0
                                        ElseIf okCode = 11 Then
                                            skip = 0
                                        Else
                                            skip = 1
                                        End If
                                        If skip = 0 Then
                                            ' The array grows by 1000 slots, keeping existing
                                            ' rows, whenever the next index passes the current
                                            ' capacity.
                                            resultIdx = resultIdx + 1
                                            If resultIdx > capacity Then
                                                capacity = capacity + 1000
                                                ReDim Preserve results(capacity)
                                            End If
                                            With results(resultIdx)
                                                ' Stages two and three count only in proportion to
                                                ' continuing past them: n1 + (1 - pet1Null) n2 + (1
                                                ' - pet2Null) n3. With n1, n2 and n3 all 10,
                                                ' pet1Null 0.5 and pet2Null 0.7, this is 10 + 5 + 3
                                                ' = 18.
                                                .AveN = n1 + (1.0R - pet1Null) * n2 + (1.0R - pet2Null) * n3
                                                .N1 = n1
                                                ' N2 and N3 are stored as cumulative sizes, n1 + n2
                                                ' and the total, and the report prints them that
                                                ' way.
                                                .N2 = n12
                                                .N3 = CInt(totalN)
                                                .R1 = r1
                                                .R2 = r2
                                                .R3 = r3
                                                ' The stored rates are the complement of the first
                                                ' probability and the second probability unchanged.
                                                .TAlpha = 1.0R - probNull
                                                .TBeta = probAlt
                                                .PET1 = pet1Null
                                                .PET2 = pet2Null
                                                .Pet = petNull
                                                .Ok = okCode
                                            End With
                                            ' releaseIdx tracks the code-11 row with the smallest
                                            ' expected size, and bestN holds that row's total
                                            ' size. The strict comparison keeps the earlier row on
                                            ' a tie.
                                            If okCode = 11 Then
                                                If releaseIdx = 0 Then
                                                    releaseIdx = resultIdx
                                                    bestN = totalN
                                                ElseIf results(releaseIdx).AveN > results(resultIdx).AveN Then
                                                    releaseIdx = resultIdx
                                                    bestN = totalN
                                                End If
                                                ' defaultIdx tracks the code-11 row with the
                                                ' smallest total size, breaking ties by the smaller
                                                ' expected size. It stays 0 when no row qualifies,
                                                ' which points it at the single-stage row.
                                                If defaultIdx = 0 Then
                                                    defaultIdx = resultIdx
                                                ElseIf results(defaultIdx).N3 > results(resultIdx).N3 Then
                                                    defaultIdx = resultIdx
                                                ElseIf results(defaultIdx).N3 = results(resultIdx).N3 Then
                                                    If results(defaultIdx).AveN > results(resultIdx).AveN Then
                                                        defaultIdx = resultIdx
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                Next
                            Next
                        Next
                    End If

                Next
            Next

        Next
        ' lastIdx marks the last filled row; slots past it are spare capacity and are not
        ' reported.
        lastIdx = resultIdx

        ' A negative ShowReports skips the table entirely. A value of 0 still builds rows, labels
        ' and statement text, but writes neither the header nor the rows.
        If props.ShowReports >= 0 Then

            ' start dialog decimal output

            headerShown = 0

            For resultIdx = 0 To lastIdx

                ' Columns 1 to 3 pair each cut-off with its cumulative size. Column 9 holds a
                ' status label, and column 10 is not filled.
                cells = New Object(10) {}
                With results(resultIdx)
                    cells(1) = NumberFormatter.FormatValue(.R1, 0) & StringTable.GetResourceString(117095) & NumberFormatter.FormatValue(.N1, 0)
                    cells(2) = NumberFormatter.FormatValue(.R2, 0) & StringTable.GetResourceString(117095) & NumberFormatter.FormatValue(.N2, 0)
                    cells(3) = NumberFormatter.FormatValue(.R3, 0) & StringTable.GetResourceString(117095) & NumberFormatter.FormatValue(.N3, 0)
                    cells(4) = NumberFormatter.FormatValue(.AveN, 2)
                    cells(5) = NumberFormatter.FormatValue(.PET1, (props.DecimalRptProbs))
                    cells(6) = NumberFormatter.FormatValue(.PET2, (props.DecimalRptProbs))
                    cells(7) = NumberFormatter.FormatValue(.TAlpha, (props.DecimalRptProbs))
                    cells(8) = NumberFormatter.FormatValue(.TBeta, (props.DecimalRptProbs))

                    ' The status label follows okCode. Every code other than 0, 1 and 10, which in
                    ' practice means 11, shares one label.
                    Select Case .Ok
                        Case 0 : cells(9) = StringTable.GetResourceString(26588)
                        Case 1 : cells(9) = StringTable.GetResourceString(247586)
                        Case 10 : cells(9) = StringTable.GetResourceString(180515)
                        Case Else : cells(9) = StringTable.GetResourceString(2789411)
                    End Select
                    ' released marks the release and default rows, which lets Search mode 2 keep
                    ' them visible.
                    released = 0
                    ' The release row gets one label, or a combined one when it is also the
                    ' default row. When no design met both criteria, releaseIdx is still 0, so row
                    ' 0 takes this branch and its statement is built from the single-stage design.
                    If resultIdx = releaseIdx Then
                        If resultIdx = defaultIdx Then
                            cells(9) = StringTable.GetResourceString(2789428)
                            released = 1
                        Else
                            cells(9) = StringTable.GetResourceString(264347)
                            released = 1
                        End If
                        ' The statement text is rebuilt from scratch for the release row. Fixed
                        ' resource paragraphs are joined first, then each design value is appended
                        ' through NumberFormatter.AppendText with its resource label.
                        If props.Statement > 0 Then

                            statementRef = Globals.ReportPrefix & StringTable.GetResourceString(247597) & Globals.LicenseStatus.ReportSuffix

                            statementText(1) = StringTable.GetResourceString(2789445)
                            statementText(1) &= StringTable.GetResourceString(1891065)
                            statementText(1) &= StringTable.GetResourceString(2789677)
                            statementText(1) &= StringTable.GetResourceString(2790021)
                            statementText(1) &= StringTable.GetResourceString(2790201)
                            statementText(1) &= StringTable.GetResourceString(2790513)
                            statementText(1) &= StringTable.GetResourceString(2748940)
                            statementText(1) &= StringTable.GetResourceString(2790855)
                            statementText(1) &= StringTable.GetResourceString(2791121)
                            statementText(1) &= StringTable.GetResourceString(2791395)
                            ' One more paragraph is added only when Globals.ShowDetails is 0.
                            If Globals.ShowDetails = 0 Then
                                statementText(1) &= StringTable.GetResourceString(2749704)
                            End If

                            statementText(1) = NumberFormatter.AppendText(statementText(1), StringTable.GetResourceString(250564), statementRef, StringTable.GetResourceString(249219))
                            If results(resultIdx).R1 = 0.0R Then
                                axisLabel = StringTable.GetResourceString(2675)
                            Else
                                axisLabel = cells(2) & StringTable.GetResourceString(2791633)
                            End If
                            statementText(1) = NumberFormatter.AppendText(statementText(1), StringTable.GetResourceString(1515768), CStr(.R1), StringTable.GetResourceString(249219))
                            statementText(1) = NumberFormatter.AppendText(statementText(1), StringTable.GetResourceString(1254179), CStr(.R2), StringTable.GetResourceString(249219))
                            statementText(1) = NumberFormatter.AppendText(statementText(1), StringTable.GetResourceString(2791652), CStr(.R3), StringTable.GetResourceString(249219))
                            statementText(1) = NumberFormatter.AppendText(statementText(1), StringTable.GetResourceString(250582), CStr(.N1), StringTable.GetResourceString(249219))
                            statementText(1) = NumberFormatter.AppendText(statementText(1), StringTable.GetResourceString(250591), CStr(.N2), StringTable.GetResourceString(249219))
                            statementText(1) = NumberFormatter.AppendText(statementText(1), StringTable.GetResourceString(2226746), CStr(.N3), StringTable.GetResourceString(249219))
                            statementText(1) = NumberFormatter.AppendText(statementText(1), StringTable.GetResourceString(2791661), cells(5), StringTable.GetResourceString(249219))
                            statementText(1) = NumberFormatter.AppendText(statementText(1), StringTable.GetResourceString(2791674), cells(6), StringTable.GetResourceString(249219))
                            statementText(1) = NumberFormatter.AppendText(statementText(1), StringTable.GetResourceString(1893400), cells(4), StringTable.GetResourceString(249219))
                            statementText(1) = NumberFormatter.AppendText(statementText(1), StringTable.GetResourceString(250625), cells(7), StringTable.GetResourceString(249219))
                            statementText(1) = NumberFormatter.AppendText(statementText(1), StringTable.GetResourceString(265114), cells(8), StringTable.GetResourceString(249219))

                            statementText(1) = NumberFormatter.AppendText(statementText(1), StringTable.GetResourceString(1245560), NumberFormatter.FormatValue(p0, (props.DecimalRptProbs)), StringTable.GetResourceString(249219))
                            statementText(1) = NumberFormatter.AppendText(statementText(1), StringTable.GetResourceString(250600), NumberFormatter.FormatValue(p1, (props.DecimalRptProbs)), StringTable.GetResourceString(249219))
                            statementText(1) = NumberFormatter.AppendText(statementText(1), StringTable.GetResourceString(1245551), NumberFormatter.FormatValue(alpha, (props.DecimalRptProbs)), StringTable.GetResourceString(249219))
                            statementText(1) = NumberFormatter.AppendText(statementText(1), StringTable.GetResourceString(1245542), NumberFormatter.FormatValue(beta, (props.DecimalRptProbs)), StringTable.GetResourceString(249219))
                            ' Power is printed as a percentage with two fewer decimals than the
                            ' probabilities, and never fewer than 0. Beta 0.2 with 4 decimals
                            ' prints 80 with 2 decimals.
                            statementText(1) = NumberFormatter.AppendText(statementText(1), StringTable.GetResourceString(1596626), NumberFormatter.FormatValue((1 - beta) * 100.0R, MathHelper.Max2(props.DecimalRptProbs - 2, 0)), StringTable.GetResourceString(249219))
                        End If

                    ElseIf resultIdx = defaultIdx Then
                        cells(9) = StringTable.GetResourceString(2791687)
                        released = 1
                    End If
                End With

                ' Row 0 always ends with its own label, overriding any status set above.
                If resultIdx = 0 Then
                    cells(9) = StringTable.GetResourceString(2749874)
                End If

                ' The page header and column headings are set up once, on the first row, and only
                ' when ShowReports is non-zero. The subtitle is set in either case.
                If headerShown = 0 Then
                    header.PageTitle.Line1a = subtitle
                    If props.ShowReports <> 0 Then
                        ArgumentBridge.ApplyTextStyles(header, 1, 1)
                        p0Text = NumberFormatter.FormatValue(p0, (props.DecimalRptProbs))
                        p1Text = NumberFormatter.FormatValue(p1, (props.DecimalRptProbs))
                        alphaText = NumberFormatter.FormatValue(alpha, (props.DecimalRptProbs))
                        betaText = NumberFormatter.FormatValue(beta, (props.DecimalRptProbs))
                        ArgumentBridge.SetReportTitle(StringTable.GetResourceString(2791702) & p0Text & ConfigValues.Separator &
                                                      StringTable.GetResourceString(2791755) & p1Text & ConfigValues.Separator &
                                                      StringTable.GetResourceString(2791768) & alphaText & ConfigValues.Separator &
                                                      StringTable.GetResourceString(2126436) & betaText,
                                                      StringTable.GetResourceString(2791787), 0, header)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(2750081), 0, StringTable.GetResourceString(2750096), 0,
                                                      StringTable.GetResourceString(2791820), 0, "", 0,
                                                      StringTable.GetResourceString(2750081), 0, StringTable.GetResourceString(1219803), 0,
                                                      "", 0, "", 0, StringTable.GetResourceString(2791835), 0, "", 0, header)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(2791858), 0, StringTable.GetResourceString(2791869), 0,
                                                      StringTable.GetResourceString(2791880), 0, StringTable.GetResourceString(2791891), 0,
                                                      StringTable.GetResourceString(2791902), 0, StringTable.GetResourceString(2791902), 0,
                                                      StringTable.GetResourceString(247586), 0, StringTable.GetResourceString(180515), 0,
                                                      StringTable.GetResourceString(2791915), 0, "", 0, header)
                    End If
                    headerShown = 1
                End If
                hideDetail = 0
                ' Search mode 2 hides every row except row 0 and the release and default rows.
                If props.Search = 2 Then
                    If Not released = 1 And resultIdx > 0 Then hideDetail = 1
                End If
                ' With Option Strict Off, the Boolean test and the integer ShowReports are
                ' combined bitwise. Any non-zero ShowReports together with hideDetail 0 therefore
                ' writes the row.
                If hideDetail = 0 And props.ShowReports Then
                    ArgumentBridge.InvokeLateBound(cells(1), 2, cells(2), 2, cells(3), 2, cells(4), 2, cells(5), 2,
                                                   cells(6), 2, cells(7), 2, cells(8), 2, cells(9), 2, cells(10), 2, header, "", 0)
                End If

            Next
            ' end dialog decimal output

        End If

        ' With the flag set, the run ends by exporting a plot from the default row's first-stage
        ' size instead of writing the report.
        If Globals.Flags.IsEnabled Then
            Globals.Flags.ExportPlot(recordNo, results(defaultIdx).N1)
        Else
            ' Definitions and layout settings are applied only when ShowReports is exactly 1.
            If props.ShowReports = 1 Then
                If props.ShowDefs <> 0 Then
                    ' defCount is the last index, so defLines holds 14 lines, 0 to 13.
                    defCount = 13
                    ReDim defLines(defCount)
                    defLines(0) = StringTable.GetResourceString(154765)
                    defLines(1) = StringTable.GetResourceString(2751332)
                    defLines(2) = StringTable.GetResourceString(2791934)
                    defLines(3) = StringTable.GetResourceString(2792031)
                    defLines(4) = StringTable.GetResourceString(2792132)
                    defLines(5) = StringTable.GetResourceString(2792231)
                    defLines(6) = StringTable.GetResourceString(2792328)
                    defLines(7) = StringTable.GetResourceString(2792425)
                    defLines(8) = StringTable.GetResourceString(2792569)
                    defLines(9) = StringTable.GetResourceString(2792715)
                    defLines(10) = StringTable.GetResourceString(2417879)
                    defLines(11) = StringTable.GetResourceString(2418011)
                    defLines(12) = StringTable.GetResourceString(2792853)
                    defLines(13) = StringTable.GetResourceString(2792938)
                    ArgumentBridge.AddDefinitionLines(defCount, defLines, header)
                End If
                ArgumentBridge.SetSingleColumnJustification(9, MatrixPrinter.ReportLayout.Left, header)
                ArgumentBridge.ApplyReportSettings(header, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "",
                                                   ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double],
                                                   1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
            End If

            ' The ruler section receives the statement text and its flag, so the statement appears
            ' only when props.Statement is set.
            DropoutTables.WriteRulerSection(1, StringTable.GetResourceString(252569), 1, 5, statementText, props.Statement, headerShown, rulers(1), subtitle, header)

            If props.ShowRef <> 0 Then
                ' The same last-index convention gives two reference lines here.
                defCount = 1
                ReDim defLines(defCount)
                defLines(0) = StringTable.GetResourceString(87650)
                defLines(1) = StringTable.GetResourceString(2793023)
                DropoutTables.WriteGroupHeader(defCount, defLines, header, False)
            End If

            ArgumentBridge.ReadSectionLists(0, sectionCount, sections, titles)

            frm.ShowPanelNotes(items(30).Values2(0), header)
        End If

' Normal completion and the error path both end here. This block clears the hold and cancel
' globals, resets CheckType, re-enables editing and restores the cursor.
ReErrHand:
        Globals.blnHold = Nothing
        Globals.ComputeCancel = Nothing
        Globals.CheckType = 0
        ArgumentBridge.EnableEditing(True)
        Cursor.Current = Cursors.Default
        Exit Sub

' Runtime errors restore the cursor, report through ShowLoadError, and then resume at the cleanup
' above.
ErrHandler:
        Cursor.Current = Cursors.Default
        SeriesSpecParser.ShowLoadError()
        Resume ReErrHand

' Input errors clear the same globals and restore the cursor, then show errMsg. They are reached
' before any result is computed.
InputError:
        Globals.blnHold = Nothing
        Globals.ComputeCancel = Nothing
        Globals.CheckType = 0
        Cursor.Current = Cursors.Default
        MsgBox(errMsg)

    End Sub

    ''' <summary>
    ''' Builds the 1-based list of total sizes from three items: lower limit, upper limit and step.
    ''' Int(x + 0.99) rounds each value up unless its fraction is under 0.01, so 12.3 becomes 13 but
    ''' 12.005 stays 12.
    ''' </summary>
    Private Sub BuildSampleSizeList(
ByRef firstIdx As Integer, ByRef lastIdx As Integer,
ByRef stepIdx As Integer, ByRef items As PanelObjects.PanelObjType(),
ByRef count As Integer, ByRef sizes() As Double)
        Dim stepSize As Double, upper As Double
        Dim capacity As Integer
        Dim lower As Double = Int(MathHelper.ParseNumber(items(firstIdx).Values2(0)) + 0.99)
        upper = Int(MathHelper.ParseNumber(items(lastIdx).Values2(0)) + 0.99)
        ' A stepIdx of 0 means there is no step item, so the step is 1. A step item below 1 is
        ' also raised to 1, so the list always advances.
        If stepIdx = 0 Then
            stepSize = 1.0R
        Else
            stepSize = Int(MathHelper.ParseNumber(items(stepIdx).Values2(0)) + 0.99)
            If stepSize < 1 Then
                stepSize = 1.0R
            End If
        End If
        ' sizes grows 100 slots at a time and is trimmed to count at the end; element 0 is unused.
        capacity = 100
        ReDim sizes(capacity)
        count = 0
        Do
            count = count + 1
            ' The lower limit is always the first entry, even when it exceeds the upper limit, so
            ' the list is never empty.
            If count = 1 Then
                sizes(count) = lower
            Else
                If count > capacity Then
                    capacity = capacity + 100
                    ReDim Preserve sizes(capacity)
                End If
                ' Each entry adds the step to the previous one. An entry past the upper limit is
                ' dropped and ends the list, while an entry equal to it is kept. From 20 to 30 in
                ' steps of 4 this gives 20, 24, 28.
                sizes(count) = Int(sizes(count - 1) + stepSize + 0.99)
                If sizes(count) > upper Then
                    count = count - 1
                    Exit Do
                ElseIf sizes(count) = upper Then
                    Exit Do
                End If
            End If
        Loop
        ReDim Preserve sizes(count)
    End Sub

    ''' <summary>
    ''' Reads a stage minimum from one item. Text containing the marker string from resource 53004
    ''' is a percentage: the marker is stripped, the number is divided by 100, made non-negative and
    ''' capped at 1, and isPercent becomes 1. Otherwise the text is an absolute count, made
    ''' non-negative and at least 1, with isPercent 0. ComputeRoundedCount later turns either form
    ''' into a count.
    ''' </summary>
    Public Sub ParsePercentInput(ByRef index As Integer, ByRef items As PanelObjects.PanelObjType(), ByRef fraction As Double, ByRef isPercent As Integer)
        Dim text As String = Trim(items(index).Values2(0)), pctSign As String
        If InStr(text, StringTable.GetResourceString(53004)) > 0 Then
            isPercent = 1
            pctSign = StringTable.GetResourceString(53004)
            NumberFormatter.StripText(text, pctSign)
            fraction = Math.Abs(MathHelper.ParseNumber(text) / 100.0R)
            If fraction < 0.0R Then
                fraction = 0.0R
            End If
            If fraction > 1.0R Then
                fraction = 1.0R
            End If
        Else
            isPercent = 0
            fraction = Math.Abs(MathHelper.ParseNumber(text))
            If fraction < 1.0R Then
                fraction = 1.0R
            End If
        End If
    End Sub

    ''' <summary>
    ''' Steps upward from a point below an estimate to the first size whose bound from
    ''' ComputeCriticalBounds stays within alpha plus Globals.Tolerance and whose achieved beta does
    ''' not exceed beta. It returns sampleN, critR and the achieved rates. Inputs outside the
    ''' guarded range leave every output untouched.
    ''' </summary>
    Private Sub FindSingleStageSize(ByRef p0 As Double, ByRef p1 As Double, ByRef alpha As Double, ByRef beta As Double,
ByRef maxN As Double, ByRef sampleN As Double, ByRef critR As Double, ByRef actualAlpha As Double, ByRef actualBeta As Double, ByRef frm As Pass2023.PanelFrm)

        Dim upperBound As Double
        Dim found As Integer, iter As Integer
        Dim startN As Double, approxN As Double, power As Double, lowTail As Double, highTail As Double
        Dim propSpec As WinRatioTypes.PassProp1Type
        ' The bounds are computed for a right-sided alternative with PopN 0.
        propSpec.AltHypo = Pass2023.Enums._AltHypo.OneSidedRight
        propSpec.PopN = 0.0R
        ' The search runs only when p0 and p1 differ and both lie strictly between 0 and 1.
        If Not (p0 = p1) And p0 > 0.0R And p1 > 0.0R And p1 < 1.0R And p0 < 1.0R Then
            ' approxN comes from ComputeRatioVariance and is capped at Globals.MaxIterations2.
            ContrastCalculator.ComputeRatioVariance(approxN, p0, p1, alpha, beta, 1, 0.0R)
            If approxN > Globals.MaxIterations2 Then
                approxN = Globals.MaxIterations2
            End If

            ' The search starts at 80% of the estimate, less 1, and at least 1; an estimate of 100
            ' starts at 79.
            startN = Int(0.8R * approxN) - 1.0R
            If startN < 1.0R Then
                startN = 1.0R
            End If

            iter = 0
            ' sampleN starts one below startN because the loop increments it before each test.
            sampleN = startN - 1.0R
            found = 0
            Do
                iter = iter + 1
                sampleN = sampleN + 1.0R
                ' A progress note is written every 200 iterations.
                If (iter Mod 200) = 0 Then
                    With frm
                        RtfFormatting.AppendText(.RichTextBox_Notes, StringTable.GetResourceString(1897076) & sampleN)
                    End With
                    DataFileUtils.HandleExpiredTrial()
                End If
                ProportionMath.ComputeCriticalBounds(alpha, upperBound, sampleN, p0, critR, lowTail, highTail, propSpec)
                ' The empty branch moves on to the next size when the bound exceeds alpha by more
                ' than the tolerance.
                If upperBound - alpha > Globals.Tolerance Then
                Else
                    ProportionMath.ComputeBinomialPowerBounds(p0, p1, sampleN, critR, lowTail, highTail, actualBeta, power, propSpec)
                    ' Continue Do jumps to the loop test, so a size that meets alpha but not beta
                    ' moves on while iterations remain.
                    If actualBeta - beta > 0.0R Then
                        Continue Do
                    End If
                    found = 1
                End If
            Loop While (iter < maxN) And found = 0
            If found = 0 Then
                ' When no size qualifies, all four outputs are set to -1.7E+308, and
                ' GenerateReport stores these in row 0.
                sampleN = -1.7E+308
                actualAlpha = -1.7E+308
                actualBeta = -1.7E+308
                critR = -1.7E+308
            Else
                ' The achieved alpha is recomputed as 1 minus RecurrenceSolver.CumulativeBinomial
                ' at the critical value and size under p0.
                actualAlpha = 1.0R - RecurrenceSolver.CumulativeBinomial(critR, sampleN, p0, propSpec.PopN)
            End If
        End If
    End Sub

End Module
