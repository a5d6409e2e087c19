' Builds one boundary table in a report, with one row per look, for the analysis whose results sit
' in the looks array. When there is no error, the title, subheadings and column headers are
' written once, ahead of the first data row. Each row then takes its numbers from
' looks(lookIndex). A nested choice on design, test direction and table kind decides whether those
' numbers come from the low-side, high-side or total arrays of BE or BH. Rows for looks past
' lookIndex carry a suffix and a closing footer. When errorCode is nonzero, only an error title
' and message are written. In both cases the report settings are applied last.
Partial Module BoundaryCalculator3
    ''' <summary>
    ''' Writes into report through ArgumentBridge calls and returns the number of data rows in
    ''' rowCount. Titles, subheadings and column choice come from looks(0), while every row value is
    ''' read from looks(lookIndex) at index lookNo. The per-look arrays must therefore hold at least
    ''' lookCount + 1 elements. The five format strings are passed unchanged to
    ''' NumberFormatter.FormatValue for the info, spent, level and percent columns.
    ''' </summary>
    Private Sub WriteTestRows(ByRef tableKind As Integer, lookIndex As Integer, ByRef lookCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rowCount As Integer, ByRef errorCode As Integer, ByRef headerValue As Double, ByRef spentFormat As String, ByRef boundaryFormat As String, ByRef infoFormat As String, ByRef levelFormat As String, ByRef percentFormat As String, ByRef rowValues() As Object, ByRef rulers() As PanelObjects.RulerType, ByRef report As PanelObjects.HeType)
        Dim lookNo As Integer
        ' A nonzero errorCode skips all row output and jumps to the error-message branch below.
        If errorCode = 0 Then
            ' Local flag that goes to 1 once the header block has been written, so the block is
            ' not repeated on later looks.
            Dim headerDone As Integer = 0
            ' rowCount is reset here, so its value on entry is ignored and on exit it equals the
            ' number of rows appended below.
            rowCount = 0
            ' Sets element 0 of the BE low cumulative array in the caller's data. The loop below
            ' reads only indexes 1 to lookCount, so this element never appears as a row.
            looks(lookIndex).BE.LoSpentCum(0) = 0
            ' Looks are numbered from 1. With lookCount below 1 the loop body never runs, so the
            ' report gets no title, headers or rows, only the settings applied at the end.
            For lookNo = 1 To lookCount
                ' The four header arrays are declared inside the loop and filled only on the pass
                ' that writes the header block.
                Dim optionalHeader(), headerLine1(), headerLine2(), headerLine3() As String
                ' On the first pass both counters are 0, so the header block runs. It sets
                ' headerDone to 1 and rowCount rises after the row is appended, so the test is
                ' false on every later pass and the header appears once.
                If rowCount = 0 Or headerDone = 0 Then
                    headerDone = 1
                    ' The title text depends on tableKind 0 to 3. Any other value sets no title,
                    ' but the headers and rows are still written.
                    Select Case tableKind
                        Case 0
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109699), 0, report)
                        Case 1
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942062), 0, report)
                        Case 2
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942139), 0, report)
                        Case 3
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942216), 0, report)
                    End Select
                    ' The first subheading always shows headerValue, formatted with the same
                    ' spentFormat used for the spent columns.
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942303), 0, NumberFormatter.FormatValue(headerValue, spentFormat), 0, report, 3)
                    ' The second subheading names the BE set for kinds 0 and 1 and the BH set for
                    ' kind 2. Kind 3 adds two subheadings, BE then BH, and all of them take their
                    ' names from looks(0).
                    Select Case tableKind
                        Case 0
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942354), 0, looks(0).BE.Name, 0, report, 3)
                        Case 1
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942391), 0, looks(0).BE.Name, 0, report, 3)
                        Case 2
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942458), 0, looks(0).BH.Name, 0, report, 3)
                        Case 3
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942391), 0, looks(0).BE.Name, 0, report, 3)
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942458), 0, looks(0).BH.Name, 0, report, 3)
                    End Select
                    ' Each header array has 13 cells, but only cells 0 to 6 are passed to the
                    ' report, matching the seven data columns. Cells 7 to 12 are filled with empty
                    ' strings and never used.
                    Dim cells1(12) As String
                    cells1(0) = StringTable.GetResourceString(281104) : cells1(1) = StringTable.GetResourceString(1478227) : cells1(2) = StringTable.GetResourceString(1478227) : cells1(3) = StringTable.GetResourceString(1478227) : cells1(4) = StringTable.GetResourceString(1942525) : cells1(5) = StringTable.GetResourceString(1478227) : cells1(6) = StringTable.GetResourceString(1478074) : cells1(7) = "" : cells1(8) = "" : cells1(9) = "" : cells1(10) = "" : cells1(11) = "" : cells1(12) = ""
                    ' optionalHeader is an extra header line placed above the three standard ones,
                    ' shown only for some designs.
                    optionalHeader = cells1
                    Dim cells2(12) As String
                    cells2(0) = StringTable.GetResourceString(281104) : cells2(1) = StringTable.GetResourceString(1478227) : cells2(2) = StringTable.GetResourceString(1478227) : cells2(3) = StringTable.GetResourceString(1478227) : cells2(4) = StringTable.GetResourceString(1942546) : cells2(5) = StringTable.GetResourceString(1942567) : cells2(6) = StringTable.GetResourceString(1942590) : cells2(7) = "" : cells2(8) = "" : cells2(9) = "" : cells2(10) = "" : cells2(11) = "" : cells2(12) = ""
                    headerLine1 = cells2
                    Dim cells3(12) As String
                    cells3(0) = StringTable.GetResourceString(281104) : cells3(1) = StringTable.GetResourceString(74411) : cells3(2) = StringTable.GetResourceString(74434) : cells3(3) = StringTable.GetResourceString(1942590) : cells3(4) = StringTable.GetResourceString(1942613) : cells3(5) = StringTable.GetResourceString(74434) : cells3(6) = StringTable.GetResourceString(1942567) : cells3(7) = "" : cells3(8) = "" : cells3(9) = "" : cells3(10) = "" : cells3(11) = "" : cells3(12) = ""
                    headerLine2 = cells3
                    Dim cells4(12) As String
                    cells4(0) = StringTable.GetResourceString(74400) : cells4(1) = StringTable.GetResourceString(1942634) : cells4(2) = StringTable.GetResourceString(1942657) : cells4(3) = StringTable.GetResourceString(74434) : cells4(4) = StringTable.GetResourceString(1942680) : cells4(5) = StringTable.GetResourceString(1942657) : cells4(6) = StringTable.GetResourceString(74434) : cells4(7) = "" : cells4(8) = "" : cells4(9) = "" : cells4(10) = "" : cells4(11) = "" : cells4(12) = ""
                    headerLine3 = cells4
                    ' The extra header line is emitted only for designs 2, 3, 5, 6, 8 and 9. The
                    ' three lines that follow are emitted for every design, so a table has either
                    ' three or four header lines.
                    Select Case looks(0).GSDesign
                        Case 2, 3, 5, 6, 8, 9
                            ArgumentBridge.InvokeLateCall(optionalHeader(0), 0, optionalHeader(1), 0, optionalHeader(2), 0, optionalHeader(3), 0, optionalHeader(4), 0, optionalHeader(5), 0, optionalHeader(6), 0, report)
                    End Select
                    ' The three header lines are written in fixed order, each as seven label
                    ' cells, and this order sets their top-to-bottom order in the report.
                    ArgumentBridge.InvokeLateCall(headerLine1(0), 0, headerLine1(1), 0, headerLine1(2), 0, headerLine1(3), 0, headerLine1(4), 0, headerLine1(5), 0, headerLine1(6), 0, report)
                    ArgumentBridge.InvokeLateCall(headerLine2(0), 0, headerLine2(1), 0, headerLine2(2), 0, headerLine2(3), 0, headerLine2(4), 0, headerLine2(5), 0, headerLine2(6), 0, report)
                    ArgumentBridge.InvokeLateCall(headerLine3(0), 0, headerLine3(1), 0, headerLine3(2), 0, headerLine3(3), 0, headerLine3(4), 0, headerLine3(5), 0, headerLine3(6), 0, report)
                End If
                ' ReDim with no Preserve makes a fresh 11-element array on each look. Values from
                ' the previous row therefore never leak into this one, and any cell that no branch
                ' below fills stays Nothing when the row is appended.
                ReDim rowValues(10)
                ' Column 0 is the look number as text, starting from 1.
                rowValues(0) = lookNo.ToString
                ' Looks after lookIndex get a suffix text. For example, with lookIndex 2 and
                ' lookCount 4, rows 3 and 4 are marked and rows 1 and 2 are not.
                If lookNo > lookIndex Then rowValues(0) &= StringTable.GetResourceString(1942701)
                ' The design code is read from looks(0), while the values are read from
                ' looks(lookIndex). Designs not listed below leave columns 1 to 6 empty.
                Select Case looks(0).GSDesign
                    ' Design 1 always uses the BE low-side arrays, whatever the tableKind or test
                    ' direction.
                    Case 1
                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNo), infoFormat)
                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentInc(lookNo), spentFormat)
                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentCum(lookNo), spentFormat)
                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(lookNo), levelFormat)
                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctInc(lookNo), percentFormat)
                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctCum(lookNo), percentFormat)
                    ' Design 2 always uses the BE total arrays, whatever the tableKind or test
                    ' direction.
                    Case 2
                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNo), infoFormat)
                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(lookNo), spentFormat)
                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(lookNo), spentFormat)
                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(lookNo), levelFormat)
                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(lookNo), percentFormat)
                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(lookNo), percentFormat)
                    ' Design 3 picks its source from the BE test direction and then from
                    ' tableKind. With tableKind 0 or any other unlisted value, only column 0 is
                    ' filled.
                    Case 3
                        ' A TestDirection of 1 or 0 selects a mapping. Any other value leaves
                        ' columns 1 to 6 empty for this design.
                        Select Case looks(lookIndex).BE.TestDirection
                            ' For direction 1, kind 1 shows the BE high side, kind 2 shows the BH
                            ' low side and kind 3 shows the BE totals.
                            Case 1
                                Select Case tableKind
                                    Case 1
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNo), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentInc(lookNo), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentCum(lookNo), spentFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(lookNo), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctInc(lookNo), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctCum(lookNo), percentFormat)
                                    ' Kind 2 switches both the arrays and the nominal level to BH,
                                    ' so column 4 reflects the BH boundary rather than the BE one.
                                    Case 2
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNo), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BH.LoSpentInc(lookNo), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BH.LoSpentCum(lookNo), spentFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BH.NominalLevel(lookNo), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BH.LoSpentPctInc(lookNo), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BH.LoSpentPctCum(lookNo), percentFormat)
                                    ' Kind 3 shows BE totals but replaces the nominal level with a
                                    ' text that appears only in the first row.
                                    Case 3
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNo), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(lookNo), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(lookNo), spentFormat)
                                        ' Only look 1 receives the text, and every later look gets
                                        ' an empty cell. For example, with lookCount 3 the column
                                        ' reads text, blank, blank. The Case 2 and Case Else
                                        ' branches give the same result.
                                        Select Case lookNo
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select

                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(lookNo), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(lookNo), percentFormat)
                                End Select
                            ' Direction 0 mirrors direction 1: kind 1 uses the BE low side instead
                            ' of the high side, and kind 2 uses the BH high side instead of the
                            ' low side. Kind 3 is unchanged.
                            Case 0
                                Select Case tableKind
                                    Case 1
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNo), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentInc(lookNo), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentCum(lookNo), spentFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(lookNo), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctInc(lookNo), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctCum(lookNo), percentFormat)
                                    Case 2
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNo), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BH.HiSpentInc(lookNo), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BH.HiSpentCum(lookNo), spentFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BH.NominalLevel(lookNo), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BH.HiSpentPctInc(lookNo), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BH.HiSpentPctCum(lookNo), percentFormat)
                                    Case 3
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNo), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(lookNo), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(lookNo), spentFormat)
                                        Select Case lookNo
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select

                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(lookNo), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(lookNo), percentFormat)
                                End Select
                        End Select
                    ' Designs 4 and 7 fill columns 1 to 6 only when tableKind is 0. They then use
                    ' the BE high side for direction 1 and the BE low side for direction 0, and
                    ' every other combination leaves only the label.
                    Case 4, 7
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1
                                Select Case tableKind
                                    Case 0
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNo), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentInc(lookNo), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentCum(lookNo), spentFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(lookNo), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctInc(lookNo), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctCum(lookNo), percentFormat)
                                End Select
                            Case 0
                                Select Case tableKind
                                    Case 0
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNo), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentInc(lookNo), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentCum(lookNo), spentFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(lookNo), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctInc(lookNo), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctCum(lookNo), percentFormat)
                                End Select
                        End Select
                    ' Designs 5 and 8 always use the BE totals, with the nominal level in column
                    ' 4, whatever the tableKind or test direction.
                    Case 5, 8
                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNo), infoFormat)
                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(lookNo), spentFormat)
                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(lookNo), spentFormat)
                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(lookNo), levelFormat)
                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(lookNo), percentFormat)
                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(lookNo), percentFormat)
                    ' Designs 6 and 9 use the same direction and tableKind mapping as design 3,
                    ' including the first-row-only text in column 4 for kind 3.
                    Case 6, 9
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1
                                Select Case tableKind
                                    Case 1
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNo), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentInc(lookNo), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentCum(lookNo), spentFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(lookNo), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctInc(lookNo), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctCum(lookNo), percentFormat)
                                    Case 2
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNo), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BH.LoSpentInc(lookNo), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BH.LoSpentCum(lookNo), spentFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BH.NominalLevel(lookNo), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BH.LoSpentPctInc(lookNo), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BH.LoSpentPctCum(lookNo), percentFormat)
                                    Case 3
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNo), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(lookNo), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(lookNo), spentFormat)
                                        Select Case lookNo
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select

                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(lookNo), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(lookNo), percentFormat)
                                End Select
                            Case 0
                                Select Case tableKind
                                    Case 1
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNo), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentInc(lookNo), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentCum(lookNo), spentFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(lookNo), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctInc(lookNo), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctCum(lookNo), percentFormat)
                                    Case 2
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNo), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BH.HiSpentInc(lookNo), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BH.HiSpentCum(lookNo), spentFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BH.NominalLevel(lookNo), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BH.HiSpentPctInc(lookNo), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BH.HiSpentPctCum(lookNo), percentFormat)
                                    Case 3
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNo), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(lookNo), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(lookNo), spentFormat)
                                        Select Case lookNo
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select

                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(lookNo), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(lookNo), percentFormat)
                                End Select
                        End Select
                End Select
                ' The count rises before the append, so it also stops the header block from
                ' running again on the next pass.
                rowCount += 1
                ' Appends the row as seven cells, 0 to 6. Cells 7 to 10 of rowValues are never
                ' sent, and cells left as Nothing by an unmatched branch go to the report as they
                ' are.
                ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(1), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)
            Next lookNo
            ' The footer appears only when some looks lie past lookIndex, which are exactly the
            ' rows that received the suffix above.
            If lookIndex < lookCount Then ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1942706), 0, report, 0)
        Else
            ' In the error branch, the title uses the same resource as tableKind 0, followed by an
            ' empty subheading and a message subheading. No rows are written, and rowCount keeps
            ' its value on entry.
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109699), 0, report)
            ArgumentBridge.AddFirstSubheading("", 0, report, 3)
            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942729), 0, report, 3)
        End If
        ' Layout, precision and spacing settings are applied in both branches, after all content
        ' has been written to the report.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double], 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
    End Sub
End Module
