' Fills a report panel with a per-look table of error spending for one stored set of boundary
' results, or with an error notice when the caller flags a failure. The single routine first
' writes a title, subheadings and column-header rows, then appends one formatted row per look,
' then an optional footer, and finally applies the panel's layout settings. Every output goes
' through ArgumentBridge calls on the shared report object, so the order of those calls sets the
' order of lines in the panel. Design-wide settings and boundary names come from looks(0), while
' every number shown comes from looks(currentLook).
Partial Module BoundaryReport10

    ''' <summary>
    ''' Builds the spending table for looks(currentLook) into report. reportKind chooses which
    ''' boundary (efficacy, harm or both) the title and columns describe. looks(0).GSDesign and
    ''' looks(currentLook).BE.TestDirection choose which stored arrays feed each column. Each array
    ''' read here is indexed from 1 to numLooks, so its upper bound must be at least numLooks.
    ''' rowValues is ByRef and is ReDim'd on every row, so after return the caller holds the array
    ''' built for the last row.
    ''' </summary>
    Private Sub BuildSpendingRows(ByRef reportKind As Integer, ByVal currentLook As Integer,
                                  ByRef numLooks As Integer, ByRef looks() As DesignModel.LookType,
                                  ByRef rowCount As Integer, ByRef errorFlag As Integer, ByRef alphaValue As Double, ByRef spentFormat As String,
                                  ByRef boundFormat As String, ByRef infoFormat As String, ByRef nominalFormat As String, ByRef pctFormat As String,
                                  ByRef rowValues() As Object, ByRef rulers() As PanelObjects.RulerType,
                                  ByRef report As PanelObjects.HeType)
        '*****************************************************************************************
        '*  For looks(currentLook):  BE = Boundaries for each LoHi Interim Analysis
        '*             BFE = Efficacy Boundaries across LoHi IA's
        '*             BFH = Harm Boundaries across LoHi IA's
        Dim headerShown As Integer, columnRow1(), columnRow2(), columnRow3(), columnRow4() As String

        ' A nonzero errorFlag skips the whole table and takes the Else branch, which writes only
        ' an error title and message; the layout call at the end runs on both paths.
        If errorFlag = 0 Then
            ' Both counters together control when the header block is written; rowCount is also
            ' handed back to the caller as the number of rows appended.
            headerShown = 0 : rowCount = 0
            ' Writes into the caller's data: element 0 of the BE lower cumulative spending array
            ' is zeroed. The loop below reads only indices 1 to numLooks and never reads BE
            ' spending.
            looks(currentLook).BE.LoSpentCum(0) = 0

            For look = 1 To numLooks
                ' The header is written only on the first pass. On look 1 rowCount is 0, so the
                ' header is written. From then on headerShown is 1 and rowCount is at least 1, so
                ' the condition stays false for look 2 onward.
                If rowCount = 0 Or headerShown = 0 Then
                    headerShown = 1
                    ' reportKind values outside 0 to 3 set no title, but rows are still appended
                    ' below.
                    Select Case reportKind
                        Case 0
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943007), 0, report)
                        Case 1
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943060), 0, report)
                        Case 2
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943135), 0, report)
                        Case 3
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943210), 0, report)
                    End Select

                    ' The alpha subheading appears only for GSDesign above 3. It uses spentFormat,
                    ' the same format as the spending columns.
                    If looks(0).GSDesign > 3 Then
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943313), 0, ValueFormatter.FormatValue(alphaValue, spentFormat), 0, report, 3)
                    End If

                    ' Kinds 0 and 1 name the efficacy boundary and kind 2 the harm boundary. Kind
                    ' 3 names both, reusing the kind 1 efficacy caption. Names come from looks(0),
                    ' not from looks(currentLook).
                    Select Case reportKind
                        Case 0
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943390), 0, looks(0).BFE.Name, 0, report, 3)
                        Case 1
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943453), 0, looks(0).BFE.Name, 0, report, 3)
                        Case 2
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943520), 0, looks(0).BFH.Name, 0, report, 3)
                        Case 3
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943453), 0, looks(0).BFE.Name, 0, report, 3)
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943520), 0, looks(0).BFH.Name, 0, report, 3)
                    End Select

                    ' Each header row holds 13 entries, but only entries 0 to 6 are passed on
                    ' below. Those seven match the seven row columns filled in rowValues(0) to
                    ' rowValues(6).
                    columnRow1 = {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227),
                    StringTable.GetResourceString(1478074), StringTable.GetResourceString(1478074),
                    StringTable.GetResourceString(1942525),
                    StringTable.GetResourceString(1478074), StringTable.GetResourceString(1478074),
                    "", "", "", "", "", ""}
                    columnRow2 = {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227),
                    StringTable.GetResourceString(1478074), StringTable.GetResourceString(1478074),
                    StringTable.GetResourceString(1942546), StringTable.GetResourceString(124994),
                    StringTable.GetResourceString(1894965), "", "", "", "", "", ""}
                    columnRow3 = {StringTable.GetResourceString(281104), StringTable.GetResourceString(74411),
                    StringTable.GetResourceString(1943587), StringTable.GetResourceString(1894965),
                    StringTable.GetResourceString(1942613), StringTable.GetResourceString(1943587),
                    StringTable.GetResourceString(124994), "", "", "", "", "", ""}
                    columnRow4 = {StringTable.GetResourceString(74400), StringTable.GetResourceString(1942634),
                    StringTable.GetResourceString(1943608), StringTable.GetResourceString(1943587),
                    StringTable.GetResourceString(1943629), StringTable.GetResourceString(1943608),
                    StringTable.GetResourceString(1943587), "", "", "", "", "", ""}

                    ' The top header row is written only for these designs; designs 1, 4 and 7
                    ' start the header at the second row.
                    Select Case looks(0).GSDesign
                        Case 2, 3, 5, 6, 8, 9
                            ArgumentBridge.InvokeLateCall(columnRow1(0), 0, columnRow1(1), 0, columnRow1(2), 0, columnRow1(3), 0, columnRow1(4), 0, columnRow1(5), 0, columnRow1(6), 0, report)
                    End Select

                    ' The remaining three header rows are written for every design, in this fixed
                    ' order.
                    ArgumentBridge.InvokeLateCall(columnRow2(0), 0, columnRow2(1), 0, columnRow2(2), 0, columnRow2(3), 0, columnRow2(4), 0, columnRow2(5), 0, columnRow2(6), 0, report)
                    ArgumentBridge.InvokeLateCall(columnRow3(0), 0, columnRow3(1), 0, columnRow3(2), 0, columnRow3(3), 0, columnRow3(4), 0, columnRow3(5), 0, columnRow3(6), 0, report)
                    ArgumentBridge.InvokeLateCall(columnRow4(0), 0, columnRow4(1), 0, columnRow4(2), 0, columnRow4(3), 0, columnRow4(4), 0, columnRow4(5), 0, columnRow4(6), 0, report)
                End If

                ' ReDim gives a fresh 11-slot array with every slot Nothing. Columns the design
                ' branches below do not fill therefore reach the output as Nothing rather than as
                ' values left over from the previous look.
                ReDim rowValues(10) : rowValues(0) = look.ToString
                ' Looks after currentLook get a suffix on their number. For example, with
                ' currentLook = 2 and numLooks = 4, rows 3 and 4 are marked, and the footer at the
                ' end is then written because 2 < 4.
                If look > currentLook Then rowValues(0) &= StringTable.GetResourceString(1942701)

                ' GSDesign picks the source arrays. Designs 1, 2 and 3 fill nothing here, so their
                ' rows carry only the look number.
                Select Case looks(0).GSDesign
                    Case 1
                    Case 2
                    Case 3
                        Select Case looks(currentLook).BE.TestDirection
                            Case 0
                            Case 1
                        End Select
                    ' Designs 4 and 7 fill columns only when reportKind is 0. Any other kind
                    ' leaves columns 1 to 6 empty. Direction 1 reads the efficacy Lo arrays and
                    ' direction 0 reads the Hi arrays.
                    Case 4, 7
                        Select Case looks(currentLook).BE.TestDirection
                            Case 1
                                Select Case reportKind
                                    Case 0
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BFE.LoSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BFE.LoSpentCum(look), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(currentLook).BFE.NominalLevel(look), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BFE.LoSpentPctInc(look), pctFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BFE.LoSpentPctCum(look), pctFormat)
                                End Select
                            Case 0
                                Select Case reportKind
                                    Case 0
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BFE.HiSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BFE.HiSpentCum(look), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(currentLook).BFE.NominalLevel(look), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BFE.HiSpentPctInc(look), pctFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BFE.HiSpentPctCum(look), pctFormat)
                                End Select
                        End Select
                    ' Designs 5 and 8 ignore reportKind and TestDirection and always report
                    ' efficacy Tot arrays. Only the two spending columns depend on FuncID.
                    Case 5, 8
                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                        ' With FuncID 7, both spending columns show half the stored value, so a
                        ' stored cumulative of 0.05 displays as 0.025. The nominal level and
                        ' percentage columns are never halved.
                        If looks(currentLook).BFE.FuncID = 7 Then
                            rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BFE.TotSpentInc(look) / 2, spentFormat)
                            rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BFE.TotSpentCum(look) / 2, spentFormat)
                        Else
                            rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BFE.TotSpentInc(look), spentFormat)
                            rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BFE.TotSpentCum(look), spentFormat)
                        End If
                        rowValues(4) = ValueFormatter.FormatValue(looks(currentLook).BFE.NominalLevel(look), nominalFormat)
                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BFE.TotSpentPctInc(look), pctFormat)
                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BFE.TotSpentPctCum(look), pctFormat)

                    ' Designs 6 and 9 split by reportKind: 1 for efficacy, 2 for harm, 3 for
                    ' combined totals. Kind 0 fills nothing. TestDirection swaps sides: direction
                    ' 1 reads efficacy Lo and harm Hi, and direction 0 reads efficacy Hi and harm
                    ' Lo.
                    Case 6, 9
                        Select Case looks(currentLook).BE.TestDirection
                            Case 1
                                Select Case reportKind
                                    Case 1
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        ' The scaling here is the reverse of designs 5 and 8.
                                        ' FuncID 7 shows the stored value as is, and any other
                                        ' FuncID doubles it, so 0.0125 displays as 0.025. Only the
                                        ' two spending columns are scaled.
                                        If looks(currentLook).BFE.FuncID = 7 Then
                                            rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BFE.LoSpentInc(look), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BFE.LoSpentCum(look), spentFormat)
                                        Else
                                            rowValues(2) = ValueFormatter.FormatValue(2 * looks(currentLook).BFE.LoSpentInc(look), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(2 * looks(currentLook).BFE.LoSpentCum(look), spentFormat)
                                        End If
                                        rowValues(4) = ValueFormatter.FormatValue(looks(currentLook).BFE.NominalLevel(look), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BFE.LoSpentPctInc(look), pctFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BFE.LoSpentPctCum(look), pctFormat)
                                    Case 2
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        ' The harm branch checks BFH.FuncID rather than
                                        ' BFE.FuncID, so each boundary's own function decides
                                        ' whether its spending is doubled.
                                        If looks(currentLook).BFH.FuncID = 7 Then
                                            rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BFH.HiSpentInc(look), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BFH.HiSpentCum(look), spentFormat)
                                        Else
                                            rowValues(2) = ValueFormatter.FormatValue(2 * looks(currentLook).BFH.HiSpentInc(look), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(2 * looks(currentLook).BFH.HiSpentCum(look), spentFormat)
                                        End If
                                        rowValues(4) = ValueFormatter.FormatValue(looks(currentLook).BFH.NominalLevel(look), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BFH.HiSpentPctInc(look), pctFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BFH.HiSpentPctCum(look), pctFormat)
                                    ' The combined kind shows BFE totals without any FuncID
                                    ' scaling, and it has no nominal level column.
                                    Case 3
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BFE.TotSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BFE.TotSpentCum(look), spentFormat)
                                        ' Only the first look gets a fixed text in column 4. Look
                                        ' 2 and all later looks get an empty string, since the
                                        ' Case 2 and Case Else branches are identical.
                                        Select Case look
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BFE.TotSpentPctInc(look), pctFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BFE.TotSpentPctCum(look), pctFormat)
                                End Select
                            Case 0
                                Select Case reportKind
                                    Case 1
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        ' This mirrors the direction 1 efficacy branch but reads
                                        ' the Hi arrays. The same rule applies: FuncID 7 shows the
                                        ' stored value and any other FuncID doubles it.
                                        If looks(currentLook).BFE.FuncID = 7 Then
                                            rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BFE.HiSpentInc(look), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BFE.HiSpentCum(look), spentFormat)
                                        Else
                                            rowValues(2) = ValueFormatter.FormatValue(2 * looks(currentLook).BFE.HiSpentInc(look), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(2 * looks(currentLook).BFE.HiSpentCum(look), spentFormat)
                                        End If
                                        rowValues(4) = ValueFormatter.FormatValue(looks(currentLook).BFE.NominalLevel(look), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BFE.HiSpentPctInc(look), pctFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BFE.HiSpentPctCum(look), pctFormat)
                                    Case 2
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        ' Harm under direction 0 reads the Lo arrays, and its own
                                        ' BFH.FuncID decides the doubling.
                                        If looks(currentLook).BFH.FuncID = 7 Then
                                            rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BFH.LoSpentInc(look), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BFH.LoSpentCum(look), spentFormat)
                                        Else
                                            rowValues(2) = ValueFormatter.FormatValue(2 * looks(currentLook).BFH.LoSpentInc(look), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(2 * looks(currentLook).BFH.LoSpentCum(look), spentFormat)
                                        End If
                                        rowValues(4) = ValueFormatter.FormatValue(looks(currentLook).BFH.NominalLevel(look), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BFH.LoSpentPctInc(look), pctFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BFH.LoSpentPctCum(look), pctFormat)
                                    ' This is the same combined totals layout as under direction
                                    ' 1, because the Tot arrays do not depend on the test
                                    ' direction.
                                    Case 3
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BFE.TotSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BFE.TotSpentCum(look), spentFormat)
                                        Select Case look
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BFE.TotSpentPctInc(look), pctFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BFE.TotSpentPctCum(look), pctFormat)
                                End Select
                        End Select
                End Select

                ' The increment must come before the next pass, because rowCount above 0 is what
                ' keeps the header from being written again.
                rowCount = rowCount + 1
                ' Each of the seven columns is passed with a 0 beside it, the same pattern the
                ' header rows use. Slots 7 to 10 of rowValues are never sent.
                ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(1), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)
            Next look
            ' The footer appears only when some looks lie beyond currentLook, that is, exactly
            ' when at least one row was marked with the suffix.
            If currentLook < numLooks Then ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1942706), 0, report, 0)
        Else
            ' On the error path, rowCount and rowValues are left as the caller passed them, and no
            ' header or rows are written.
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109728), 0, report)
            ' The empty subheading comes before the message, so the message appears one line below
            ' the title.
            ArgumentBridge.AddFirstSubheading("", 0, report, 3)
            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943650), 0, report, 3)
        End If

        ' This runs on both the table and error paths, so every panel gets the same centered
        ' layout and the same fixed spacing values.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "",
                                           ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double,
                                           1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
    End Sub

End Module
