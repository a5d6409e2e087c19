' Builds a report table of error spending by look for one group-sequential design, writing into a
' report object through ArgumentBridge. One procedure writes the header block once, then one
' seven-cell row per look from 1 to lookCount, and then a footer when some looks lie beyond the
' current one. Title, alpha subheading, boundary names and span row come from looks(0). Row values
' come from looks(lookIndex). The spending arrays read (BE or BH; Lo, Hi or Tot) depend on
' looks(0).GSDesign, the BE test direction and boundaryKind. When errorCode is nonzero, only a
' title and a message are written, and layout settings are applied in both cases.
Partial Module BoundaryReport10
    ''' <summary>
    ''' Fills the report in place. On return, rowCount holds the number of rows appended, and
    ''' rowValues holds the cells of the last row. boundaryKind 0 to 3 selects the title and
    ''' subheadings, and for designs 3, 4, 6, 7 and 9 it also selects the arrays read. Every array
    ''' read uses look as its index from 1 to lookCount, so each per-look array of looks(lookIndex)
    ''' must reach at least lookCount.
    ''' </summary>
    Private Sub FillSpendingRows(ByRef boundaryKind As Integer, ByVal lookIndex As Integer, ByRef lookCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rowCount As Integer, ByRef errorCode As Integer, ByRef alpha As Double, ByRef alphaFormat As String, ByRef extraFormat As String, ByRef infoFormat As String, ByRef levelFormat As String, ByRef pctFormat As String, ByRef rowValues As Object(), ByRef rulers() As PanelObjects.RulerType, ByRef report As PanelObjects.HeType)
        ' Integer flag, 0 until the header block has been written in this call and 1 after.
        Dim headerWritten As Integer
        ' Four string arrays for the header lines. Only entries 0 to 6 are sent to the report, one
        ' per column of the seven-cell data rows.
        Dim headRow3, headRow2, headRow1, spanRow As String()

        ' The table is built only when no earlier error is reported. Otherwise the Else branch
        ' writes a short message report with no rows.
        If errorCode = 0 Then
            headerWritten = 0
            ' rowCount counts appended rows and is returned through ByRef. Starting at zero makes
            ' the header test below true on the first pass.
            rowCount = 0
            ' Only element 0 of the cumulative lower-spending array of BE is set to zero. The loop
            ' below reads indices 1 to lookCount, so no row shown here reads this element.
            looks(lookIndex).BE.LoSpentCum(0) = 0
            ' look runs from 1 to lookCount, giving one table row per look. If lookCount is below
            ' 1, the loop body never runs and neither header nor rows are written.
            For look = 1 To lookCount
                ' On the first pass both counters are zero, so the header is written. Both are
                ' nonzero after that, so the block runs at most once per call.
                If rowCount = 0 Or headerWritten = 0 Then
                    headerWritten = 1
                    ' Picks the title from boundaryKind. A value outside 0 to 3 leaves the title
                    ' unset, but the subheadings and column heads below are still written.
                    Select Case boundaryKind
                        Case 0
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109699), 0, report)
                        Case 1
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942062), 0, report)
                        Case 2
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942139), 0, report)
                        Case 3
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942216), 0, report)
                    End Select
                    ' The first subheading shows alpha, formatted with alphaFormat.
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942303), 0, ValueFormatter.FormatValue(alpha, alphaFormat), 0, report, 3)
                    ' Names the boundary or boundaries in the table, taken from looks(0), not from
                    ' looks(lookIndex). Kind 2 uses the BH name, kind 3 writes both BE and BH
                    ' names, and kinds 0 and 1 use the BE name.
                    Select Case boundaryKind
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
                    ' The span row and three heading rows are built with 13 entries each. Column 0
                    ' is the look label and columns 1 to 6 match rowValues(1) to rowValues(6)
                    ' filled below.
                    spanRow = {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1942525), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478074), "", "", "", "", "", ""}
                    headRow1 = {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1942546), StringTable.GetResourceString(1942567), StringTable.GetResourceString(1942590), "", "", "", "", "", ""}
                    headRow2 = {StringTable.GetResourceString(281104), StringTable.GetResourceString(74411), StringTable.GetResourceString(74434), StringTable.GetResourceString(1942590), StringTable.GetResourceString(1942613), StringTable.GetResourceString(74434), StringTable.GetResourceString(1942567), "", "", "", "", "", ""}
                    headRow3 = {StringTable.GetResourceString(74400), StringTable.GetResourceString(1942634), StringTable.GetResourceString(1942657), StringTable.GetResourceString(74434), StringTable.GetResourceString(1942680), StringTable.GetResourceString(1942657), StringTable.GetResourceString(74434), "", "", "", "", "", ""}
                    ' The extra span row is written only for the design codes listed. Designs 1, 4
                    ' and 7 get just the three heading rows.
                    Select Case looks(0).GSDesign
                        Case 2, 3, 5, 6, 8, 9
                            ArgumentBridge.InvokeLateCall(spanRow(0), 0, spanRow(1), 0, spanRow(2), 0, spanRow(3), 0, spanRow(4), 0, spanRow(5), 0, spanRow(6), 0, report)
                    End Select
                    ' The heading rows go out in order 1, 2, 3, after the optional span row, so
                    ' they stack above the data in that order.
                    ArgumentBridge.InvokeLateCall(headRow1(0), 0, headRow1(1), 0, headRow1(2), 0, headRow1(3), 0, headRow1(4), 0, headRow1(5), 0, headRow1(6), 0, report)
                    ArgumentBridge.InvokeLateCall(headRow2(0), 0, headRow2(1), 0, headRow2(2), 0, headRow2(3), 0, headRow2(4), 0, headRow2(5), 0, headRow2(6), 0, report)
                    ArgumentBridge.InvokeLateCall(headRow3(0), 0, headRow3(1), 0, headRow3(2), 0, headRow3(3), 0, headRow3(4), 0, headRow3(5), 0, headRow3(6), 0, report)
                End If
                ' A fresh 11-element array is made for each look. Cells a design branch does not
                ' assign stay Nothing rather than keeping values from the previous row.
                rowValues = New Object(10) {}
                ' Column 0 is the look number as text, for example "3" for look 3.
                rowValues(0) = look.ToString
                ' Looks numbered above lookIndex get a resource suffix appended to their label.
                ' For example, with lookIndex = 2 and lookCount = 4, rows 3 and 4 are marked and
                ' rows 1 and 2 are not.
                If look > lookIndex Then
                    rowValues(0) &= StringTable.GetResourceString(1942701)
                End If
                ' The design code of looks(0) picks which spending arrays fill columns 1 to 6.
                ' Every branch puts InfoPropsAct in column 1, incremental and cumulative spending
                ' in 2 and 3, the nominal level in 4, and incremental and cumulative percentages
                ' in 5 and 6. A code not listed leaves columns 1 to 6 as Nothing.
                Select Case looks(0).GSDesign
                    ' Design 1 always reads the BE lower-spending arrays, whatever boundaryKind or
                    ' the test direction is.
                    Case 1
                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentInc(look), alphaFormat)
                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentCum(look), alphaFormat)
                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(look), levelFormat)
                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctInc(look), pctFormat)
                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctCum(look), pctFormat)
                    ' Design 2 always reads the BE total-spending arrays.
                    Case 2
                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(look), alphaFormat)
                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(look), alphaFormat)
                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(look), levelFormat)
                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(look), pctFormat)
                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(look), pctFormat)
                    ' Design 3 branches on the BE test direction, then on boundaryKind. Direction
                    ' values other than 0 and 1, and boundaryKind 0, assign no columns.
                    Case 3
                        Select Case looks(lookIndex).BE.TestDirection
                            ' With direction 1, kind 1 reads BE upper spending and kind 2 reads BH
                            ' lower spending. The BH side uses the side opposite to the BE side.
                            Case 1
                                Select Case boundaryKind
                                    Case 1
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentInc(look), alphaFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentCum(look), alphaFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(look), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctInc(look), pctFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctCum(look), pctFormat)
                                    Case 2
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentInc(look), alphaFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentCum(look), alphaFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BH.NominalLevel(look), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentPctInc(look), pctFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentPctCum(look), pctFormat)
                                    ' Kind 3 reads BE total spending. The nominal-level column is
                                    ' not formatted here.
                                    Case 3
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(look), alphaFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(look), alphaFormat)
                                        ' The level column holds a fixed resource string on look 1
                                        ' and is blank on every later look. For example, with four
                                        ' looks only row 1 shows text in column 4.
                                        Select Case look
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        ' The percentage columns still come from the BE total
                                        ' arrays, like columns 2 and 3 of this case.
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(look), pctFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(look), pctFormat)
                                End Select
                            ' Direction 0 mirrors direction 1 with the sides swapped: kind 1 reads
                            ' BE lower spending and kind 2 reads BH upper spending. Kind 3 is
                            ' handled as for direction 1.
                            Case 0
                                Select Case boundaryKind
                                    Case 1
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentInc(look), alphaFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentCum(look), alphaFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(look), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctInc(look), pctFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctCum(look), pctFormat)
                                    Case 2
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentInc(look), alphaFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentCum(look), alphaFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BH.NominalLevel(look), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentPctInc(look), pctFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentPctCum(look), pctFormat)
                                    ' Same as kind 3 under direction 1: BE totals, with column 4
                                    ' text only on look 1.
                                    Case 3
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(look), alphaFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(look), alphaFormat)
                                        Select Case look
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(look), pctFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(look), pctFormat)
                                End Select
                        End Select
                    ' Designs 4 and 7 fill columns only when boundaryKind is 0. Direction 1 reads
                    ' BE upper spending and direction 0 reads BE lower spending. Any other kind
                    ' leaves columns 1 to 6 empty.
                    Case 4, 7
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1
                                Select Case boundaryKind
                                    Case 0
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentInc(look), alphaFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentCum(look), alphaFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(look), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctInc(look), pctFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctCum(look), pctFormat)
                                End Select
                            ' Direction 0 uses the BE lower arrays for the same six columns.
                            Case 0
                                Select Case boundaryKind
                                    Case 0
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentInc(look), alphaFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentCum(look), alphaFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(look), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctInc(look), pctFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctCum(look), pctFormat)
                                End Select
                        End Select
                    ' Designs 5 and 8 read the BE total arrays with no test on direction or
                    ' boundaryKind, unlike design 3.
                    Case 5, 8
                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(look), alphaFormat)
                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(look), alphaFormat)
                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(look), levelFormat)
                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(look), pctFormat)
                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(look), pctFormat)
                    ' Designs 6 and 9 follow the same direction and kind mapping as design 3.
                    ' Direction 1 with kind 1 reads BE upper, with kind 2 reads BH lower, and with
                    ' kind 3 reads BE totals with the look-1 label in column 4.
                    Case 6, 9
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1
                                Select Case boundaryKind
                                    Case 1
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentInc(look), alphaFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentCum(look), alphaFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(look), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctInc(look), pctFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctCum(look), pctFormat)
                                    Case 2
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentInc(look), alphaFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentCum(look), alphaFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BH.NominalLevel(look), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentPctInc(look), pctFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentPctCum(look), pctFormat)
                                    Case 3
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(look), alphaFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(look), alphaFormat)
                                        Select Case look
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(look), pctFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(look), pctFormat)
                                End Select
                            ' Direction 0 for designs 6 and 9: kind 1 reads BE lower, kind 2 reads
                            ' BH upper, and kind 3 reads BE totals as above.
                            Case 0
                                Select Case boundaryKind
                                    Case 1
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentInc(look), alphaFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentCum(look), alphaFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(look), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctInc(look), pctFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctCum(look), pctFormat)
                                    Case 2
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentInc(look), alphaFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentCum(look), alphaFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BH.NominalLevel(look), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentPctInc(look), pctFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentPctCum(look), pctFormat)
                                    Case 3
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(look), alphaFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(look), alphaFormat)
                                        Select Case look
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(look), pctFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(look), pctFormat)
                                End Select
                        End Select
                End Select
                ' Counted before the append, so after the loop rowCount equals lookCount. For
                ' example, four looks leave rowCount = 4.
                rowCount += 1
                ' Appends one data row of cells 0 to 6. Cells 7 to 10 of rowValues are never sent.
                ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(1), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)
            Next
            ' The footer is written only when the table lists looks past lookIndex, which are the
            ' rows marked with the suffix. With lookIndex = 4 and lookCount = 4, no footer is
            ' written.
            If lookIndex < lookCount Then
                ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1942706), 0, report, 0)
            End If
        Else
            ' In the error path the title reuses the kind-0 title resource whatever boundaryKind
            ' is. A blank subheading is followed by a message subheading, and no header rows or
            ' data rows are written.
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109699), 0, report)
            ArgumentBridge.AddFirstSubheading("", 0, report, 3)
            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942729), 0, report, 3)
        End If
        ' Runs on both paths, after all content has been added, and applies centred layout, number
        ' format, precision and the fixed set of size and spacing values to the report.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double], 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
    End Sub

End Module
