Imports Pass2023.Constants
Imports Pass2023.Enums
Partial Module BoundaryReport3

    ''' <summary>
    ''' Writes the spending table for look set lookIndex. It writes a title, design subheadings, up to four
    ''' header rows, then one row per look from 1 to lookCount. When errorCode is nonzero, no table is built;
    ''' only a title with a message is written. Row values come from looks(lookIndex), while the title and
    ''' subheadings name the bounds of looks(0). boundSide picks the bound set: 0 and 1 the BE bound, 2 the BH
    ''' bound, and 3 both bounds with total spending. rowCount is reset here and on return holds the
    ''' number of rows written, which is lookCount on the table path. rowValues is reallocated for each row, so
    ''' the caller's array is replaced and afterwards holds the last row.
    ''' </summary>
    Private Sub WriteSpendingRows(ByRef boundSide As Integer, lookIndex As Integer, ByRef lookCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rowCount As Integer, ByRef errorCode As Integer, ByRef alpha As Double, ByRef spentFormat As String, ByRef extraFormat As String, ByRef infoFormat As String, ByRef nominalFormat As String, ByRef percentFormat As String, ByRef rowValues() As Object, ByRef Rulers() As PanelObjects.RulerType, ByRef report As PanelObjects.HeType)
        Const nn As Integer = 0
        If errorCode = 0 Then
            Dim headerDone As Integer
            headerDone = 0
            rowCount = 0
            ' Entry 0 of the cumulative lower BE spending is zeroed before any row is written; the
            ' rows themselves read only entries 1 to lookCount.
            looks(lookIndex).BE.LoSpentCum(0) = 0
            ' A lookCount below 1 writes no heading and no rows; the report settings at the end are
            ' still applied.
            For k As Integer = 1 To lookCount
                ' rowCount is zero only before the first row is appended, and headerDone is set on the first
                ' pass, so the heading block runs once, at k = 1. Clearing either inside the loop
                ' would repeat the headings partway down the table.
                If (rowCount = 0) Or (headerDone = 0) Then
                    headerDone = 1
                    ' The title depends only on boundSide; a boundSide outside 0 to 3 leaves no title while the
                    ' subheadings and header rows are still written.
                    Select Case boundSide
                        Case 0
                            Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109699), nn, report)
                        Case 1
                            Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942062), nn, report)
                        Case 2
                            Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942139), nn, report)
                        Case 3
                            Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942216), nn, report)
                    End Select
                    ' alpha uses spentFormat, the same format as the spent-error columns, so the
                    ' subheading and those columns show the same precision.
                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942303), nn, ValueFormatter.FormatValue(alpha, spentFormat), nn, report, 3)
                    ' Bound names come from looks(0), not looks(lookIndex); boundSide 3 lists both the BE and the BH
                    ' bound.
                    Select Case boundSide
                        Case 0
                            Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942354), nn, looks(0).BE.Name, nn, report, 3)
                        Case 1
                            Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942391), nn, looks(0).BE.Name, nn, report, 3)
                        Case 2
                            Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942458), nn, looks(0).BH.Name, nn, report, 3)
                        Case 3
                            Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942391), nn, looks(0).BE.Name, nn, report, 3)
                            Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942458), nn, looks(0).BH.Name, nn, report, 3)
                    End Select
                    ' Each array holds one header row's labels, one per row cell rowValues(0) to rowValues(6);
                    ' entries 7 to 12 are blank and are not passed to the header calls.
                    Dim headerLine1(12), headerLine4(12), headerLine3(12), headerLine2(12) As String
                    headerLine1(0) = StringTable.GetResourceString(281104)
                    headerLine1(1) = StringTable.GetResourceString(1478227)
                    headerLine1(2) = StringTable.GetResourceString(1478227)
                    headerLine1(3) = StringTable.GetResourceString(1478227)
                    headerLine1(4) = StringTable.GetResourceString(1942525)
                    headerLine1(5) = StringTable.GetResourceString(1478227)
                    headerLine1(6) = StringTable.GetResourceString(1478074)
                    headerLine1(7) = ""
                    headerLine1(8) = ""
                    headerLine1(9) = ""
                    headerLine1(10) = ""
                    headerLine1(11) = ""
                    headerLine1(12) = ""
                    headerLine2(0) = StringTable.GetResourceString(281104)
                    headerLine2(1) = StringTable.GetResourceString(1478227)
                    headerLine2(2) = StringTable.GetResourceString(1478227)
                    headerLine2(3) = StringTable.GetResourceString(1478227)
                    headerLine2(4) = StringTable.GetResourceString(1942546)
                    headerLine2(5) = StringTable.GetResourceString(1942567)
                    headerLine2(6) = StringTable.GetResourceString(1942590)
                    headerLine2(7) = ""
                    headerLine2(8) = ""
                    headerLine2(9) = ""
                    headerLine2(10) = ""
                    headerLine2(11) = ""
                    headerLine2(12) = ""
                    headerLine3(0) = StringTable.GetResourceString(281104)
                    headerLine3(1) = StringTable.GetResourceString(74411)
                    headerLine3(2) = StringTable.GetResourceString(74434)
                    headerLine3(3) = StringTable.GetResourceString(1942590)
                    headerLine3(4) = StringTable.GetResourceString(1942613)
                    headerLine3(5) = StringTable.GetResourceString(74434)
                    headerLine3(6) = StringTable.GetResourceString(1942567)
                    headerLine3(7) = ""
                    headerLine3(8) = ""
                    headerLine3(9) = ""
                    headerLine3(10) = ""
                    headerLine3(11) = ""
                    headerLine3(12) = ""
                    headerLine4(0) = StringTable.GetResourceString(74400)
                    headerLine4(1) = StringTable.GetResourceString(1942634)
                    headerLine4(2) = StringTable.GetResourceString(1942657)
                    headerLine4(3) = StringTable.GetResourceString(74434)
                    headerLine4(4) = StringTable.GetResourceString(1942680)
                    headerLine4(5) = StringTable.GetResourceString(1942657)
                    headerLine4(6) = StringTable.GetResourceString(74434)
                    headerLine4(7) = ""
                    headerLine4(8) = ""
                    headerLine4(9) = ""
                    headerLine4(10) = ""
                    headerLine4(11) = ""
                    headerLine4(12) = ""

                    ' The headerLine1 row is written only for these designs; for the rest the heading
                    ' starts at the headerLine2 row.
                    Select Case looks(0).GSDesign
                        Case PASS_Design.GS_2, PASS_Design.GS_3, PASS_Design.GS_5, PASS_Design.GS_6, PASS_Design.GS_8, PASS_Design.GS_9
                            Call ArgumentBridge.InvokeLateCall(headerLine1(0), 0, headerLine1(1), 0, headerLine1(2), 0, headerLine1(3), 0, headerLine1(4), 0, headerLine1(5), 0, headerLine1(6), 0, report)
                    End Select
                    Call ArgumentBridge.InvokeLateCall(headerLine2(0), 0, headerLine2(1), 0, headerLine2(2), 0, headerLine2(3), 0, headerLine2(4), 0, headerLine2(5), 0, headerLine2(6), 0, report)
                    Call ArgumentBridge.InvokeLateCall(headerLine3(0), 0, headerLine3(1), 0, headerLine3(2), 0, headerLine3(3), 0, headerLine3(4), 0, headerLine3(5), 0, headerLine3(6), 0, report)
                    Call ArgumentBridge.InvokeLateCall(headerLine4(0), 0, headerLine4(1), 0, headerLine4(2), 0, headerLine4(3), 0, headerLine4(4), 0, headerLine4(5), 0, headerLine4(6), 0, report)
                End If
                ' ReDim without Preserve gives a fresh array for each row, so any cell no branch
                ' below assigns stays Nothing. For example, GS_4 or GS_7 with a boundSide other than 0,
                ' or any TestDirection other than 0 or 1, yields a row holding only the look
                ' number.
                ReDim rowValues(10)
                rowValues(0) = k.ToString()
                ' Looks after lookIndex get a marker appended to their number; the footer after the loop
                ' belongs with these marked rows.
                If k > lookIndex Then rowValues(0) = rowValues(0) & StringTable.GetResourceString(1942701)

                ' Every branch fills the same column order: information fraction (infoFormat), error
                ' spent in this look and cumulatively (spentFormat), nominal level (nominalFormat), then spent
                ' percentages per look and cumulatively (percentFormat).
                Select Case looks(0).GSDesign
                    ' GS_1 always reports the lower BE spending, whatever boundSide or TestDirection.
                    Case PASS_Design.GS_1
                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(k), infoFormat)
                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentInc(k), spentFormat)
                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentCum(k), spentFormat)
                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(k), nominalFormat)
                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctInc(k), percentFormat)
                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctCum(k), percentFormat)
                    ' These designs report total BE spending, independent of boundSide and TestDirection.
                    Case PASS_Design.GS_2
                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(k), infoFormat)
                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(k), spentFormat)
                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(k), spentFormat)
                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(k), nominalFormat)
                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(k), percentFormat)
                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(k), percentFormat)
                    Case PASS_Design.GS_3
                        ' TestDirection 1 maps the BE bound to its upper spending and the BH bound
                        ' to its lower spending; 0 swaps them. boundSide 0 has no case here, so its rows
                        ' carry only the look number.
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1
                                Select Case boundSide
                                    Case 1
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(k), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentInc(k), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentCum(k), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(k), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctInc(k), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctCum(k), percentFormat)
                                    Case 2
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(k), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentInc(k), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentCum(k), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BH.NominalLevel(k), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentPctInc(k), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentPctCum(k), percentFormat)
                                    ' With both bounds, total BE spending is shown, and the
                                    ' nominal-level column holds a text entry on the first look
                                    ' only, blank afterwards.
                                    Case 3
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(k), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(k), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(k), spentFormat)
                                        ' Cases 2 and Else both leave the cell blank; only look 1
                                        ' differs.
                                        Select Case k
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(k), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(k), percentFormat)
                                End Select
                            Case 0
                                Select Case boundSide
                                    Case 1
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(k), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentInc(k), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentCum(k), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(k), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctInc(k), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctCum(k), percentFormat)
                                    Case 2
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(k), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentInc(k), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentCum(k), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BH.NominalLevel(k), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentPctInc(k), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentPctCum(k), percentFormat)
                                    Case 3
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(k), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(k), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(k), spentFormat)
                                        Select Case k
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(k), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(k), percentFormat)
                                End Select
                        End Select
                    ' Only boundSide 0 is filled for these designs; TestDirection chooses upper or lower
                    ' BE spending.
                    Case PASS_Design.GS_4, PASS_Design.GS_7
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1
                                Select Case boundSide
                                    Case 0
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(k), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentInc(k), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentCum(k), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(k), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctInc(k), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctCum(k), percentFormat)
                                End Select
                            Case 0
                                Select Case boundSide
                                    Case 0
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(k), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentInc(k), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentCum(k), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(k), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctInc(k), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctCum(k), percentFormat)
                                End Select
                        End Select
                    Case PASS_Design.GS_5, PASS_Design.GS_8
                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(k), infoFormat)
                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(k), spentFormat)
                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(k), spentFormat)
                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(k), nominalFormat)
                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(k), percentFormat)
                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(k), percentFormat)
                    ' Same mapping as GS_3: TestDirection decides upper or lower spending per
                    ' bound, and boundSide 3 shows total BE spending with the nominal level on look 1
                    ' only.
                    Case PASS_Design.GS_6, PASS_Design.GS_9
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1
                                Select Case boundSide
                                    Case 1
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(k), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentInc(k), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentCum(k), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(k), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctInc(k), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctCum(k), percentFormat)
                                    Case 2
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(k), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentInc(k), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentCum(k), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BH.NominalLevel(k), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentPctInc(k), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentPctCum(k), percentFormat)
                                    Case 3
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(k), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(k), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(k), spentFormat)
                                        Select Case k
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(k), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(k), percentFormat)
                                End Select
                            Case 0
                                Select Case boundSide
                                    Case 1
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(k), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentInc(k), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentCum(k), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(k), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctInc(k), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctCum(k), percentFormat)
                                    Case 2
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(k), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentInc(k), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentCum(k), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BH.NominalLevel(k), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentPctInc(k), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentPctCum(k), percentFormat)
                                    Case 3
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(k), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(k), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(k), spentFormat)
                                        Select Case k
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(k), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(k), percentFormat)
                                End Select
                        End Select
                End Select
                ' rowCount counts appended rows and, being nonzero after the first row, keeps the
                ' heading block from running again.
                rowCount = rowCount + 1
                Call ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(1), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)
            Next k
            ' For lookIndex of 0 or more, lookIndex < lookCount holds exactly when at least one row above was marked, so
            ' the footer appears only alongside marked rows.
            If lookIndex < lookCount Then
                Call ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1942706), 0, report, 0)
            End If
        Else
            ' On this path, a blank subheading line separates the title from the message.
            Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109699), nn, report)
            Call ArgumentBridge.AddFirstSubheading("", nn, report, 3)
            Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942729), nn, report, 3)
        End If
        ' Layout settings are applied once, on both paths, after all content has been written.
        Call ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, _Precision.Double, 1.0!, 0.25!, 0.5!, 1, 0.5!, 0.5!, 0.5!, 0.5!, 0.25!, 0.25!, 0.25!, 0.5!, 0.5!)
    End Sub
End Module
