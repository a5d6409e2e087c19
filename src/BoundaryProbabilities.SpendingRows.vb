' Builds a spending table inside a report through ArgumentBridge calls, or writes a short notice
' when the caller passes a nonzero error code. The table is made of a title and subheadings, up to
' four header lines, one row per look, and an optional footer. Each row's numbers come from arrays
' on looks(lookIndex), indexed by the look number and formatted with the caller's format strings.
' Which arrays fill a row depends on looks(0).GSDesign, on the test direction of looks(lookIndex)
' and on boundaryKind. Layout settings are applied last on both paths, so they run after all
' content has been written.
Imports Microsoft.VisualBasic.PowerPacks
Imports System.Math
Imports TXTextControl

Partial Module BoundaryProbabilities

    ''' <summary>
    ''' Writes the spending table when errorCode is 0, otherwise a notice in its place. Rows always
    ''' read from looks(lookIndex), whatever look s is printed, and rowCount and rowValues are left holding
    ''' the row count and the last row for the caller.
    ''' </summary>
    Private Sub WriteSpendingRows(ByRef boundaryKind As Integer, ByVal lookIndex As Integer, ByRef lookCount As Integer, ByRef looks() As LookType, ByRef rowCount As Integer, ByRef errorCode As Integer, ByRef alpha As Double, ByRef spentFormat As String, ByRef boundaryFormat As String, ByRef infoFormat As String, ByRef nominalFormat As String, ByRef percentFormat As String, ByRef rowValues() As Object, ByRef rulers() As RulerType, ByRef report As HeType)
        ' Any nonzero errorCode takes the notice branch. That branch leaves rowCount and rowValues
        ' exactly as the caller passed them.
        If errorCode = 0 Then
            ' Used as a flag: 0 until the header block has run once, then 1.
            Dim headerWritten As Integer = 0
            ' rowCount is ByRef, so any value the caller passed in is discarded here and rebuilt
            ' from zero.
            rowCount = 0
            ' This writes element 0 of BE.LoSpentCum on the caller's looks array, because arrays
            ' are reference types. No row below reads BE's spending arrays; only BE.TestDirection
            ' is read from BE.
            looks(lookIndex).BE.LoSpentCum(0) = 0.0
            ' If lookCount is below 1, the loop does not run, so no title, header or rows are
            ' written. The layout call at the end still runs.
            For s = 1 To lookCount
                ' The header block runs only on the first pass. headerWritten is set to 1 here and rowCount
                ' is incremented after every row, so both tests are false from the second look
                ' on. Because Or evaluates both operands, either counter alone would keep the
                ' header to one pass.
                If rowCount = 0 Or headerWritten = 0 Then
                    ' Set before any title call, so later passes skip this block even if a call
                    ' below fails partway.
                    headerWritten = 1
                    ' boundaryKind 0 to 3 each pick their own title. Any other value writes no
                    ' title and no function-name subheading, but the header lines are still
                    ' written.
                    Select Case boundaryKind
                        Case 0 : Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943007), 0, report)
                        Case 1 : Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943060), 0, report)
                        Case 2 : Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943135), 0, report)
                        Case 3 : Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943210), 0, report)
                    End Select
                    ' The alpha subheading appears only for designs above 3.
                    If looks(0).GSDesign > 3 Then Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943313), 0, ValueFormatter.FormatValue(alpha, spentFormat), 0, report, 3)
                    ' Titles and function names come from looks(0), while row values come from
                    ' looks(lookIndex). The two match only when lookIndex is 0 or the looks share
                    ' the same functions.
                    Select Case boundaryKind
                        ' boundaryKind 0 and 1 both name the efficacy function (BFE) but use
                        ' different labels. boundaryKind 2 names the harm function (BFH).
                        Case 0 : Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943390), 0, looks(0).BFE.Name, 0, report, 3)
                        Case 1 : Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943453), 0, looks(0).BFE.Name, 0, report, 3)
                        Case 2 : Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943520), 0, looks(0).BFH.Name, 0, report, 3)
                        ' Combined spending names both the efficacy and the harm function. It
                        ' reuses the efficacy label from boundaryKind 1.
                        Case 3 : Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943453), 0, looks(0).BFE.Name, 0, report, 3)
                            ' Second subheading for boundaryKind 3, written directly under the
                            ' efficacy one.
                            Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943520), 0, looks(0).BFH.Name, 0, report, 3)
                    End Select
                    ' headerCells(12) has 13 slots, 0 to 12, but only slots 0 to 6 are passed to
                    ' the writer. Slots 7 to 12 are set to empty strings and never printed. The
                    ' four line arrays are declared without a size because each one takes the
                    ' reference to a filled headerCells.
                    Dim headerCells(12), headerLine1(), headerLine2(), headerLine3(), headerLine4() As String
                    ' First header line. The same label 1478074 fills cells 2, 3, 5 and 6, so
                    ' those columns repeat one caption on this line.
                    headerCells(0) = StringTable.GetResourceString(281104) : headerCells(1) = StringTable.GetResourceString(1478227) : headerCells(2) = StringTable.GetResourceString(1478074)
                    headerCells(3) = StringTable.GetResourceString(1478074) : headerCells(4) = StringTable.GetResourceString(1942525) : headerCells(5) = StringTable.GetResourceString(1478074)
                    headerCells(6) = StringTable.GetResourceString(1478074) : headerCells(7) = "" : headerCells(8) = "" : headerCells(9) = "" : headerCells(10) = "" : headerCells(11) = "" : headerCells(12) = ""
                    headerLine1 = headerCells
                    ' The array has to be reallocated before it is refilled. headerLine1 = headerCells
                    ' copies the reference, so writing into the same array would overwrite the
                    ' header line just stored.
                    ReDim headerCells(12)
                    ' Second header line. Columns 0 to 3 match line one, and columns 4 to 6 carry
                    ' their own labels.
                    headerCells(0) = StringTable.GetResourceString(281104) : headerCells(1) = StringTable.GetResourceString(1478227) : headerCells(2) = StringTable.GetResourceString(1478074)
                    headerCells(3) = StringTable.GetResourceString(1478074) : headerCells(4) = StringTable.GetResourceString(1942546) : headerCells(5) = StringTable.GetResourceString(124994)
                    headerCells(6) = StringTable.GetResourceString(1894965) : headerCells(7) = "" : headerCells(8) = "" : headerCells(9) = "" : headerCells(10) = "" : headerCells(11) = "" : headerCells(12) = ""
                    headerLine2 = headerCells
                    ReDim headerCells(12)
                    ' Third header line, with different labels in every column from line two.
                    headerCells(0) = StringTable.GetResourceString(281104) : headerCells(1) = StringTable.GetResourceString(74411) : headerCells(2) = StringTable.GetResourceString(1943587)
                    headerCells(3) = StringTable.GetResourceString(1894965) : headerCells(4) = StringTable.GetResourceString(1942613) : headerCells(5) = StringTable.GetResourceString(1943587)
                    headerCells(6) = StringTable.GetResourceString(124994) : headerCells(7) = "" : headerCells(8) = "" : headerCells(9) = "" : headerCells(10) = "" : headerCells(11) = "" : headerCells(12) = ""
                    headerLine3 = headerCells
                    ReDim headerCells(12)
                    ' Fourth header line. Every column except column 4 shares at least one
                    ' resource with another column on this line.
                    headerCells(0) = StringTable.GetResourceString(74400) : headerCells(1) = StringTable.GetResourceString(1942634) : headerCells(2) = StringTable.GetResourceString(1943608)
                    headerCells(3) = StringTable.GetResourceString(1943587) : headerCells(4) = StringTable.GetResourceString(1943629) : headerCells(5) = StringTable.GetResourceString(1943608)
                    headerCells(6) = StringTable.GetResourceString(1943587) : headerCells(7) = "" : headerCells(8) = "" : headerCells(9) = "" : headerCells(10) = "" : headerCells(11) = "" : headerCells(12) = ""
                    headerLine4 = headerCells
                    ' Designs 2, 3, 5, 6, 8 and 9 print all four header lines. Every other design,
                    ' including 4 and 7, starts at line two, so its table has three header lines.
                    Select Case looks(0).GSDesign
                        Case 2, 3, 5, 6, 8, 9
                            ' Each of the seven cells is passed followed by a 0 argument, the same
                            ' pattern used for the row values at the end of the loop.
                            Call ArgumentBridge.InvokeLateCall(headerLine1(0), 0, headerLine1(1), 0, headerLine1(2), 0, headerLine1(3), 0, headerLine1(4), 0, headerLine1(5), 0, headerLine1(6), 0, report)
                    End Select
                    ' Lines two to four are written for every design, in a fixed top-to-bottom
                    ' order.
                    Call ArgumentBridge.InvokeLateCall(headerLine2(0), 0, headerLine2(1), 0, headerLine2(2), 0, headerLine2(3), 0, headerLine2(4), 0, headerLine2(5), 0, headerLine2(6), 0, report)
                    Call ArgumentBridge.InvokeLateCall(headerLine3(0), 0, headerLine3(1), 0, headerLine3(2), 0, headerLine3(3), 0, headerLine3(4), 0, headerLine3(5), 0, headerLine3(6), 0, report)
                    Call ArgumentBridge.InvokeLateCall(headerLine4(0), 0, headerLine4(1), 0, headerLine4(2), 0, headerLine4(3), 0, headerLine4(4), 0, headerLine4(5), 0, headerLine4(6), 0, report)
                End If
                ' A fresh array for each row means any column not set below stays Nothing.
                ' This happens for designs 1 to 3, for unlisted designs, and for
                ' design/boundaryKind/direction combinations with no case. Those rows carry only the
                ' look number.
                ReDim rowValues(10)
                ' Column 0 is the 1-based look number, for example "3" on the third pass.
                rowValues(0) = s.ToString
                ' Looks after lookIndex get a marker suffix. The footer after the loop is written in
                ' the same case, lookIndex < lookCount, so the marker and its note appear together.
                If s > lookIndex Then rowValues(0) &= StringTable.GetResourceString(1942701)
                ' The design is read from looks(0) on every pass, so all rows in one table follow
                ' the same branch.
                Select Case looks(0).GSDesign
                    Case 1
                    Case 2
                    Case 3
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1
                            Case 0
                        End Select
                    ' Designs 4 and 7 fill values only for boundaryKind 0. Direction 1 reads the
                    ' lower (Lo) spending arrays and direction 0 the upper (Hi) ones.
                    Case 4, 7
                        ' A direction other than 1 or 0, or a boundaryKind other than 0, leaves
                        ' the row with only its look number.
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1
                                Select Case boundaryKind
                                    Case 0
                                        ' Every array here is indexed by s up to lookCount.
                                        ' InfoPropsAct and the spending arrays of looks(lookIndex)
                                        ' must therefore reach index lookCount, or the read fails.
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(s), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BFE.LoSpentInc(s), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BFE.LoSpentCum(s), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BFE.NominalLevel(s), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BFE.LoSpentPctInc(s), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BFE.LoSpentPctCum(s), percentFormat)
                                End Select
                            Case 0
                                Select Case boundaryKind
                                    Case 0
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(s), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BFE.HiSpentInc(s), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BFE.HiSpentCum(s), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BFE.NominalLevel(s), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BFE.HiSpentPctInc(s), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BFE.HiSpentPctCum(s), percentFormat)
                                End Select
                        End Select
                    ' Designs 5 and 8 check neither direction nor boundaryKind. Every boundaryKind
                    ' prints BFE's total spending.
                    Case 5, 8
                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(s), infoFormat)
                        ' For FuncID 7, incremental and cumulative total spending are halved. For
                        ' example, a TotSpentCum(s) of 0.05 prints as 0.025. The nominal level and
                        ' percentage columns are never scaled.
                        If looks(lookIndex).BFE.FuncID = 7 Then
                            rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentInc(s) / 2, spentFormat)
                            rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentCum(s) / 2, spentFormat)
                        Else
                            rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentInc(s), spentFormat)
                            rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentCum(s), spentFormat)
                        End If
                        ' The nominal level and the two percentage columns are the same whichever
                        ' FuncID branch ran.
                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BFE.NominalLevel(s), nominalFormat)
                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctInc(s), percentFormat)
                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctCum(s), percentFormat)
                    Case 6, 9
                        ' For designs 6 and 9, boundaryKind 1 reads the efficacy function and boundaryKind 2
                        ' the harm function. The direction decides between Lo and Hi for each:
                        ' direction 1 shows Lo for efficacy and Hi for harm, and direction 0
                        ' the reverse.
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1
                                ' Under direction 1, boundaryKind 0 has no case, so rows for it
                                ' carry only the look number.
                                Select Case boundaryKind
                                    Case 1
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(s), infoFormat)
                                        ' This scaling is the reverse of designs 5 and 8. FuncID 7
                                        ' prints the Lo values unchanged, and any other function
                                        ' prints them doubled, so a LoSpentInc(s) of 0.0125 shows
                                        ' as 0.025. The percentage columns stay unscaled.
                                        If looks(lookIndex).BFE.FuncID = 7 Then
                                            rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BFE.LoSpentInc(s), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BFE.LoSpentCum(s), spentFormat)
                                        Else
                                            rowValues(2) = ValueFormatter.FormatValue(2 * looks(lookIndex).BFE.LoSpentInc(s), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(2 * looks(lookIndex).BFE.LoSpentCum(s), spentFormat)
                                        End If
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BFE.NominalLevel(s), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BFE.LoSpentPctInc(s), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BFE.LoSpentPctCum(s), percentFormat)
                                    ' Harm rows read BFH throughout, including its FuncID and
                                    ' nominal level, and use the Hi arrays under direction 1.
                                    Case 2
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(s), infoFormat)
                                        ' Same doubling rule as for efficacy, but keyed on
                                        ' BFH.FuncID. That means efficacy and harm can scale
                                        ' differently in one report.
                                        If looks(lookIndex).BFH.FuncID = 7 Then
                                            rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BFH.HiSpentInc(s), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BFH.HiSpentCum(s), spentFormat)
                                        Else
                                            rowValues(2) = ValueFormatter.FormatValue(2 * looks(lookIndex).BFH.HiSpentInc(s), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(2 * looks(lookIndex).BFH.HiSpentCum(s), spentFormat)
                                        End If
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BFH.NominalLevel(s), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BFH.HiSpentPctInc(s), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BFH.HiSpentPctCum(s), percentFormat)
                                    ' Combined spending reads BFE's total arrays unscaled,
                                    ' whatever FuncID is set. Its code matches the direction 0
                                    ' branch line for line.
                                    Case 3
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(s), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentInc(s), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentCum(s), spentFormat)
                                        ' For combined spending (boundaryKind 3), only the first look
                                        ' shows text in the nominal level column. Looks 2 and
                                        ' later print an empty cell.
                                        Select Case s
                                            ' Case 2 and Case Else both print an empty cell, so
                                            ' every look after the first gets the same blank.
                                            Case 1 : rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2 : rowValues(4) = ""
                                            Case Else : rowValues(4) = ""
                                        End Select
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctInc(s), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctCum(s), percentFormat)
                                End Select
                            ' Direction 0 swaps Lo and Hi relative to direction 1 for both
                            ' efficacy and harm. The FuncID doubling rule is unchanged.
                            Case 0
                                Select Case boundaryKind
                                    Case 1
                                        ' Efficacy under direction 0 reads the Hi arrays, doubled
                                        ' unless BFE.FuncID is 7.
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(s), infoFormat)
                                        If looks(lookIndex).BFE.FuncID = 7 Then
                                            rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BFE.HiSpentInc(s), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BFE.HiSpentCum(s), spentFormat)
                                        Else
                                            rowValues(2) = ValueFormatter.FormatValue(2 * looks(lookIndex).BFE.HiSpentInc(s), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(2 * looks(lookIndex).BFE.HiSpentCum(s), spentFormat)
                                        End If
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BFE.NominalLevel(s), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BFE.HiSpentPctInc(s), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BFE.HiSpentPctCum(s), percentFormat)
                                    ' Harm under direction 0 reads BFH's Lo arrays and BFH's own
                                    ' nominal level.
                                    Case 2
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(s), infoFormat)
                                        If looks(lookIndex).BFH.FuncID = 7 Then
                                            rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BFH.LoSpentInc(s), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BFH.LoSpentCum(s), spentFormat)
                                        Else
                                            rowValues(2) = ValueFormatter.FormatValue(2 * looks(lookIndex).BFH.LoSpentInc(s), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(2 * looks(lookIndex).BFH.LoSpentCum(s), spentFormat)
                                        End If
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BFH.NominalLevel(s), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BFH.LoSpentPctInc(s), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BFH.LoSpentPctCum(s), percentFormat)
                                    ' Combined spending does not depend on direction: the same
                                    ' total columns and first-look-only nominal text as under
                                    ' direction 1.
                                    Case 3
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(s), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentInc(s), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentCum(s), spentFormat)
                                        Select Case s
                                            Case 1 : rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2 : rowValues(4) = ""
                                            Case Else : rowValues(4) = ""
                                        End Select
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctInc(s), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctCum(s), percentFormat)
                                End Select
                        End Select
                    ' Designs outside 1 to 9 match no case, so their rows carry only the look
                    ' number.
                    Case Else
                End Select
                ' The count is taken before the row is appended, so after the loop rowCount equals
                ' lookCount.
                rowCount += 1
                ' Only columns 0 to 6 are written, even though rowValues has slots 0 to 10. Slots
                ' 7 to 10 are never set. Columns left unset are passed as Nothing, and rowValues
                ' keeps the last row after the loop.
                Call ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(1), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)
            Next s
            ' The footer is written once, after all rows. For example, with lookIndex 2 and
            ' lookCount 4, looks 3 and 4 carry the marker and this note is added. With lookIndex 4
            ' or more, there is neither a marker nor a note.
            If lookIndex < lookCount Then Call ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1942706), 0, report, 0)
        Else
            ' Notice path: a separate title replaces the table, and no rows, header lines or
            ' footer are written.
            Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109728), 0, report)
            Call ArgumentBridge.AddFirstSubheading("", 0, report, 3)
            ' The notice message is written after the empty subheading, so it appears below a
            ' blank first subheading.
            Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943650), 0, report, 3)
        End If
        ' Runs on both paths, after all content, so the table and the notice share the same
        ' layout, precision and spacing settings.
        Call ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double], 1.0!, 0.25!, 0.5!, 1, 0.5!, 0.5!, 0.5!, 0.5!, 0.25!, 0.25!, 0.25!, 0.5!, 0.5!)
    End Sub

End Module
