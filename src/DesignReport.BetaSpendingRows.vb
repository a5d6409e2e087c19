' Fills a report object with one spending table for the look selected by lookIndex, or with an
' error heading when errorFlag is nonzero. On the normal path, the first loop pass adds a title
' and subheadings chosen by tableKind and looks(0).GSDesign, then three or four column-header
' lines. Each pass then builds one look's row, from 1 to lookCount, in rowValues and appends its
' first seven cells to report. Which spending series fill a row depends on GSDesign, the test
' direction in looks(lookIndex).BE and tableKind. Both paths end with the same ApplyReportSettings
' call, made after all content has been added.
Imports Pass2023.Enums

Partial Module DesignReport
    ''' <summary>
    ''' Per-look numbers come from the arrays of looks(lookIndex), indexed by look number, while the
    ''' GSDesign switch and the function names in the subheadings come from looks(0). rowValues is
    ''' reallocated for each row, so on return it holds the cells of the last row written. rowCount
    ''' ends equal to lookCount when lookCount is at least 1.
    ''' </summary>
    Private Sub WriteSpendingTable(ByRef tableKind As Integer, ByVal lookIndex As Integer, ByRef lookCount As Integer, ByRef looks As DesignModel.LookType(), ByRef rowCount As Integer, ByRef errorFlag As Integer, ByRef alpha As Double, ByRef spentFormat As String, ByRef otherFormat As String, ByRef infoFormat As String, ByRef levelFormat As String, ByRef percentFormat As String, ByRef rowValues As Object(), ByRef rulers As PanelObjects.RulerType(), ByRef report As PanelObjects.HeType)
        ' Any nonzero errorFlag skips the whole table, and only the error heading in the Else
        ' branch is written.
        If errorFlag = 0 Then
            Dim headerDone As Integer = 0
            ' rowCount also serves as a header trigger below, so it must be zeroed before the loop
            ' even if the caller passes a leftover count.
            rowCount = 0
            ' This changes the caller's data, not just the report: slot 0 of BE.LoSpentCum for the
            ' selected look is zeroed. The loop below starts at look 1 and reads other arrays, so
            ' this method never reads that slot back.
            looks(lookIndex).BE.LoSpentCum(0) = 0.0#
            ' With lookCount below 1 the loop body never runs, so no title, headers or rows are
            ' written on this path, yet the settings call at the end still runs.
            For lookNum As Integer = 1 To lookCount
                ' Both counters are zero only on the first pass. After it, headerDone is 1 and
                ' rowCount is at least 1, so the title and headers are written exactly once. Or
                ' does not short-circuit, but both operands are plain comparisons, so that has no
                ' effect here.
                If rowCount = 0 Or headerDone = 0 Then
                    headerDone = 1
                    ' tableKind 0 to 3 picks the title text; any other value adds no title and no
                    ' function-name subheading, but the alpha subheading and headers still follow.
                    Select Case tableKind
                        Case 0
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943007), 0, report)
                        Case 1
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943060), 0, report)
                        Case 2
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943135), 0, report)
                        Case 3
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943210), 0, report)
                    End Select
                    ' The alpha subheading is added only for GSDesign 4 and above. It uses the
                    ' same spentFormat as the spent-amount columns, so both show the same
                    ' precision.
                    If looks(0).GSDesign > 3 Then ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943313), 0, NumberFormatter.FormatValue(alpha, spentFormat), 0, report, 3)
                    ' Kinds 0 and 1 name the BFE function, kind 2 names the BFH function, and kind
                    ' 3 lists both, BFE first. In the rows, kind 1 reads BFE series and kind 2
                    ' reads BFH series.
                    Select Case tableKind
                        Case 0 : ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943390), 0, looks(0).BFE.Name, 0, report, 3)
                        Case 1 : ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943453), 0, looks(0).BFE.Name, 0, report, 3)
                        Case 2 : ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943520), 0, looks(0).BFH.Name, 0, report, 3)
                        Case 3
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943453), 0, looks(0).BFE.Name, 0, report, 3)
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943520), 0, looks(0).BFH.Name, 0, report, 3)
                    End Select
                    ' Each header array has 13 slots, but only slots 0 to 6 are passed on, one per
                    ' table column; slots 7 to 12 hold empty strings that are never read here.
                    ' Cells that repeat a resource ID show the same text.
                    Dim headerLine1(12) As String
                    headerLine1(0) = StringTable.GetResourceString(281104)
                    headerLine1(1) = StringTable.GetResourceString(1478227)
                    headerLine1(2) = StringTable.GetResourceString(1478074)
                    headerLine1(3) = StringTable.GetResourceString(1478074)
                    headerLine1(4) = StringTable.GetResourceString(1942525)
                    headerLine1(5) = StringTable.GetResourceString(1478074)
                    headerLine1(6) = StringTable.GetResourceString(1478074)
                    headerLine1(7) = ""
                    headerLine1(8) = ""
                    headerLine1(9) = ""
                    headerLine1(10) = ""
                    headerLine1(11) = ""
                    headerLine1(12) = ""
                    Dim headerLine2(12) As String
                    headerLine2(0) = StringTable.GetResourceString(281104)
                    headerLine2(1) = StringTable.GetResourceString(1478227)
                    headerLine2(2) = StringTable.GetResourceString(1478074)
                    headerLine2(3) = StringTable.GetResourceString(1478074)
                    headerLine2(4) = StringTable.GetResourceString(1942546)
                    headerLine2(5) = StringTable.GetResourceString(124994)
                    headerLine2(6) = StringTable.GetResourceString(1894965)
                    headerLine2(7) = ""
                    headerLine2(8) = ""
                    headerLine2(9) = ""
                    headerLine2(10) = ""
                    headerLine2(11) = ""
                    headerLine2(12) = ""
                    Dim headerLine3(12) As String
                    headerLine3(0) = StringTable.GetResourceString(281104)
                    headerLine3(1) = StringTable.GetResourceString(74411)
                    headerLine3(2) = StringTable.GetResourceString(1943587)
                    headerLine3(3) = StringTable.GetResourceString(1894965)
                    headerLine3(4) = StringTable.GetResourceString(1942613)
                    headerLine3(5) = StringTable.GetResourceString(1943587)
                    headerLine3(6) = StringTable.GetResourceString(124994)
                    headerLine3(7) = ""
                    headerLine3(8) = ""
                    headerLine3(9) = ""
                    headerLine3(10) = ""
                    headerLine3(11) = ""
                    headerLine3(12) = ""
                    Dim headerLine4(12) As String
                    headerLine4(0) = StringTable.GetResourceString(74400)
                    headerLine4(1) = StringTable.GetResourceString(1942634)
                    headerLine4(2) = StringTable.GetResourceString(1943608)
                    headerLine4(3) = StringTable.GetResourceString(1943587)
                    headerLine4(4) = StringTable.GetResourceString(1943629)
                    headerLine4(5) = StringTable.GetResourceString(1943608)
                    headerLine4(6) = StringTable.GetResourceString(1943587)
                    headerLine4(7) = ""
                    headerLine4(8) = ""
                    headerLine4(9) = ""
                    headerLine4(10) = ""
                    headerLine4(11) = ""
                    headerLine4(12) = ""
                    ' Only GSDesign 2, 3, 5, 6, 8 and 9 get this extra first line. Every other
                    ' design starts at the second line and gets three header lines, so editing
                    ' this list changes the header height.
                    Select Case looks(0).GSDesign
                        Case 2, 3, 5, 6, 8, 9
                            ArgumentBridge.InvokeLateCall(headerLine1(0), 0, headerLine1(1), 0, headerLine1(2), 0, headerLine1(3), 0, headerLine1(4), 0, headerLine1(5), 0, headerLine1(6), 0, report)
                    End Select
                    ' These three lines are written for every design, always in this order and
                    ' below the optional first line.
                    ArgumentBridge.InvokeLateCall(headerLine2(0), 0, headerLine2(1), 0, headerLine2(2), 0, headerLine2(3), 0, headerLine2(4), 0, headerLine2(5), 0, headerLine2(6), 0, report)
                    ArgumentBridge.InvokeLateCall(headerLine3(0), 0, headerLine3(1), 0, headerLine3(2), 0, headerLine3(3), 0, headerLine3(4), 0, headerLine3(5), 0, headerLine3(6), 0, report)
                    ArgumentBridge.InvokeLateCall(headerLine4(0), 0, headerLine4(1), 0, headerLine4(2), 0, headerLine4(3), 0, headerLine4(4), 0, headerLine4(5), 0, headerLine4(6), 0, report)
                End If
                ' ReDim without Preserve gives a fresh 11-slot array for each row. Cells that a
                ' branch does not set therefore stay Nothing instead of keeping the previous
                ' look's values. Only slots 0 to 6 are passed on below.
                ReDim rowValues(10)
                rowValues(0) = lookNum.ToString
                ' Looks numbered above lookIndex get a suffix appended to their number. For
                ' example, with lookIndex 2 and lookCount 4, rows 3 and 4 are marked while rows 1
                ' and 2 show plain numbers. The footer after the loop is written exactly when at
                ' least one row is marked.
                If lookNum > lookIndex Then
                    With rowValues
                        .SetValue(DirectCast(.GetValue(0), String) & StringTable.GetResourceString(1942701), 0)
                    End With
                End If
                ' The design picks which series fill columns 1 to 6. Wherever they are filled,
                ' column 1 is InfoPropsAct, then come the incremental and cumulative spent
                ' amounts, the nominal level, and the incremental and cumulative percentages.
                Select Case looks(0).GSDesign
                    Case 1
                    Case 2
                    Case 3
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1
                            Case 0
                        End Select
                    ' For designs 4 and 7 only tableKind 0 fills cells. TestDirection 1 reads the
                    ' Lo series of BFE and 0 reads the Hi series; other kinds or directions leave
                    ' columns 1 to 6 as Nothing.
                    Case 4, 7
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1
                                Select Case tableKind
                                    Case 0
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNum), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFE.LoSpentInc(lookNum), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFE.LoSpentCum(lookNum), spentFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BFE.NominalLevel(lookNum), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BFE.LoSpentPctInc(lookNum), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BFE.LoSpentPctCum(lookNum), percentFormat)
                                End Select
                            Case 0
                                Select Case tableKind
                                    Case 0
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNum), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFE.HiSpentInc(lookNum), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFE.HiSpentCum(lookNum), spentFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BFE.NominalLevel(lookNum), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BFE.HiSpentPctInc(lookNum), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BFE.HiSpentPctCum(lookNum), percentFormat)
                                End Select
                        End Select
                    ' Designs 5 and 8 ignore both tableKind and TestDirection and read the BFE Tot
                    ' series for every row.
                    Case 5, 8
                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNum), infoFormat)
                        ' When BFE.FuncID is 7, only the two spent amounts are halved before
                        ' formatting; for example, a TotSpentCum of 0.05 prints as 0.025. The
                        ' nominal level and percentage columns are never scaled.
                        If looks(lookIndex).BFE.FuncID = 7 Then
                            rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentInc(lookNum) / 2.0#, spentFormat)
                            rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentCum(lookNum) / 2.0#, spentFormat)
                        Else
                            rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentInc(lookNum), spentFormat)
                            rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentCum(lookNum), spentFormat)
                        End If
                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BFE.NominalLevel(lookNum), levelFormat)
                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctInc(lookNum), percentFormat)
                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctCum(lookNum), percentFormat)
                    ' Designs 6 and 9 branch on TestDirection, then on tableKind: kind 1 reads
                    ' BFE, kind 2 reads BFH and kind 3 reads the BFE Tot series. Direction 1 pairs
                    ' BFE Lo with BFH Hi, and direction 0 swaps them to BFE Hi with BFH Lo.
                    Case 6, 9
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1
                                Select Case tableKind
                                    Case 1
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNum), infoFormat)
                                        ' Scaling here is the reverse of designs 5 and 8. FuncID 7
                                        ' prints the amounts as stored, and any other FuncID
                                        ' doubles them; for example, a LoSpentInc of 0.0125 prints
                                        ' as 0.025. The percentage columns stay unscaled.
                                        If looks(lookIndex).BFE.FuncID = 7 Then
                                            rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFE.LoSpentInc(lookNum), spentFormat)
                                            rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFE.LoSpentCum(lookNum), spentFormat)
                                        Else
                                            rowValues(2) = NumberFormatter.FormatValue(2.0# * looks(lookIndex).BFE.LoSpentInc(lookNum), spentFormat)
                                            rowValues(3) = NumberFormatter.FormatValue(2.0# * looks(lookIndex).BFE.LoSpentCum(lookNum), spentFormat)
                                        End If
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BFE.NominalLevel(lookNum), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BFE.LoSpentPctInc(lookNum), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BFE.LoSpentPctCum(lookNum), percentFormat)
                                    Case 2
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNum), infoFormat)
                                        ' The doubling test checks BFH.FuncID rather than
                                        ' BFE.FuncID, because in this branch the amounts come from
                                        ' BFH.
                                        If looks(lookIndex).BFH.FuncID = 7 Then
                                            rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFH.HiSpentInc(lookNum), spentFormat)
                                            rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFH.HiSpentCum(lookNum), spentFormat)
                                        Else
                                            rowValues(2) = NumberFormatter.FormatValue(2.0# * looks(lookIndex).BFH.HiSpentInc(lookNum), spentFormat)
                                            rowValues(3) = NumberFormatter.FormatValue(2.0# * looks(lookIndex).BFH.HiSpentCum(lookNum), spentFormat)
                                        End If
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BFH.NominalLevel(lookNum), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BFH.HiSpentPctInc(lookNum), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BFH.HiSpentPctCum(lookNum), percentFormat)
                                    ' Kind 3 shows the BFE Tot series unscaled for any FuncID. Its
                                    ' nominal-level column holds a fixed resource text on look 1
                                    ' and an empty string on every later look, instead of a
                                    ' number.
                                    Case 3
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNum), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentInc(lookNum), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentCum(lookNum), spentFormat)
                                        Select Case lookNum
                                            Case 1 : rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2 : rowValues(4) = ""
                                            Case Else : rowValues(4) = ""
                                        End Select
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctInc(lookNum), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctCum(lookNum), percentFormat)
                                    Case Else
                                End Select
                            ' This branch mirrors the direction-1 block with Lo and Hi swapped,
                            ' and kind 3 is identical in both directions. TestDirection values
                            ' other than 0 and 1 leave the row empty beyond its number.
                            Case 0
                                Select Case tableKind
                                    Case 1
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNum), infoFormat)
                                        If looks(lookIndex).BFE.FuncID = 7 Then
                                            rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFE.HiSpentInc(lookNum), spentFormat)
                                            rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFE.HiSpentCum(lookNum), spentFormat)
                                        Else
                                            rowValues(2) = NumberFormatter.FormatValue(2.0# * looks(lookIndex).BFE.HiSpentInc(lookNum), spentFormat)
                                            rowValues(3) = NumberFormatter.FormatValue(2.0# * looks(lookIndex).BFE.HiSpentCum(lookNum), spentFormat)
                                        End If
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BFE.NominalLevel(lookNum), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BFE.HiSpentPctInc(lookNum), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BFE.HiSpentPctCum(lookNum), percentFormat)
                                    Case 2
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNum), infoFormat)
                                        ' As in the direction-1 branch, the FuncID test follows
                                        ' the source of the amounts, so this one checks BFH.
                                        If looks(lookIndex).BFH.FuncID = 7 Then
                                            rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFH.LoSpentInc(lookNum), spentFormat)
                                            rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFH.LoSpentCum(lookNum), spentFormat)
                                        Else
                                            rowValues(2) = NumberFormatter.FormatValue(2.0# * looks(lookIndex).BFH.LoSpentInc(lookNum), spentFormat)
                                            rowValues(3) = NumberFormatter.FormatValue(2.0# * looks(lookIndex).BFH.LoSpentCum(lookNum), spentFormat)
                                        End If
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BFH.NominalLevel(lookNum), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BFH.LoSpentPctInc(lookNum), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BFH.LoSpentPctCum(lookNum), percentFormat)
                                    Case 3
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNum), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentInc(lookNum), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentCum(lookNum), spentFormat)
                                        Select Case lookNum
                                            Case 1 : rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2 : rowValues(4) = ""
                                            Case Else : rowValues(4) = ""
                                        End Select
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctInc(lookNum), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctCum(lookNum), percentFormat)
                                    Case Else
                                End Select
                            Case Else
                        End Select
                    Case Else
                End Select
                ' rowCount is incremented before the row is appended, so the header test above
                ' sees a nonzero count from the second look on.
                rowCount = rowCount + 1
                ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(1), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)
            Next
            ' The footer is written only when lookIndex is below lookCount. That is exactly when
            ' the last row, along with every other row above lookIndex, carries the suffix added
            ' earlier.
            If lookIndex < lookCount Then ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1942706), 0, report, 0)
        Else
            ' The error path writes a title and two subheadings, the first with empty text, and no
            ' rows. rowCount and rowValues are left as the caller passed them.
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109728), 0, report)
            ArgumentBridge.AddFirstSubheading("", 0, report, 3)
            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943650), 0, report, 3)
        End If
        ' This runs on both paths after all content has been added, so the same fixed layout
        ' values are passed whichever branch wrote the report.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, _Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
    End Sub

End Module
