' Builds one report table of per-look spending for a group sequential design and hands every
' title, heading and row to the report object he through ArgumentBridge. When status is 0,
' WriteSpendingRows2 writes a title and subheadings chosen by outputType, then the column-heading
' rows, then one row per look from 1 to lookCount. Each row's values come from looks(lookIndex),
' while the design code and boundary names come from looks(0). When status is nonzero, a short
' message replaces the table. In both cases the layout settings are applied last, so the caller
' only has to pass the formats and arrays and then read back rowCount.
Option Strict Off
Option Explicit On

Partial Module SpendingTableWriter

    ''' <summary>
    ''' Writes the table into he; outputType picks the title, the subheadings and, for some designs,
    ''' which boundary's numbers fill the rows. rowCount is passed by reference and comes back as
    ''' the number of data rows written. rowValues is reused as scratch space for each row. The
    ''' *Format strings are handed to NumberFormatter unchanged, one per column family (information,
    ''' spending, nominal level, percent).
    ''' </summary>
    Private Sub WriteSpendingRows2(ByRef outputType As Integer, ByVal lookIndex As Integer, ByRef lookCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rowCount As Integer, ByRef status As Integer, ByRef alpha As Double, ByRef spendFormat As String, ByRef boundFormat As String, ByRef infoFormat As String, ByRef levelFormat As String, ByRef percentFormat As String, ByRef rowValues() As Object, ByRef rulers() As PanelObjects.RulerType, ByRef he As PanelObjects.HeType)
        ' Any nonzero status skips the whole table and leaves rowCount at whatever value the
        ' caller passed in.
        If status = 0 Then
            Dim headerDone As Integer = 0
            ' rowCount starts at 0 here and goes up by one per look. It also drives the header
            ' test below, so the header is written exactly once, before the row for look 1.
            rowCount = 0
            ' Element 0 of the BE cumulative spending for look lookIndex is set to zero before the
            ' loop reads anything. Looks are numbered from 1, so slot 0 serves as the starting
            ' point.
            looks(lookIndex).BE.LoSpentCum(0) = 0.0#
            Dim firstLook As Integer = 1
            Dim look As Integer
            ' If lookCount is below 1 the loop body never runs, so no header and no rows are
            ' written, and rowCount stays 0.
            For look = firstLook To lookCount
                ' On the first pass rowCount is 0, so the header block runs. After that,
                ' headerDone is 1 and rowCount is at least 1, so it is never entered again.
                If rowCount = 0 Or headerDone = 0 Then
                    headerDone = 1
                    ' Each outputType from 0 to 3 has its own title resource. Any other value
                    ' writes no title but still writes the rest of the table.
                    Select Case outputType
                        Case 0
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943007), 0, he)
                        Case 1
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943060), 0, he)
                        Case 2
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943135), 0, he)
                        Case 3
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943210), 0, he)
                    End Select
                    ' The alpha subheading appears only for design codes above 3. alpha is
                    ' formatted with spendFormat, the same format used for the spending columns.
                    If (looks(0).GSDesign > 3) Then
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943313), 0, NumberFormatter.FormatValue(alpha, spendFormat), 0, he, 3)
                    End If
                    ' The boundary names come from looks(0), not looks(lookIndex). outputType 0
                    ' and 1 name the BFE boundary, 2 names BFH, and 3 writes two subheadings, one
                    ' for each.
                    Select Case outputType
                        Case 0
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943390), 0, looks(0).BFE.Name, 0, he, 3)
                        Case 1
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943453), 0, looks(0).BFE.Name, 0, he, 3)
                        Case 2
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943520), 0, looks(0).BFH.Name, 0, he, 3)
                        Case 3
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943453), 0, looks(0).BFE.Name, 0, he, 3)
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943520), 0, looks(0).BFH.Name, 0, he, 3)
                    End Select
                    ' Each heading array has 13 slots, but only indices 0 to 6 are passed on. The
                    ' seven heading columns match the seven row values passed to
                    ' AppendNumberedValues.
                    Dim headings1(12) As String
                    headings1(0) = StringTable.GetResourceString(281104)
                    headings1(1) = StringTable.GetResourceString(1478227)
                    headings1(2) = StringTable.GetResourceString(1478074)
                    headings1(3) = StringTable.GetResourceString(1478074)
                    headings1(4) = StringTable.GetResourceString(1942525)
                    headings1(5) = StringTable.GetResourceString(1478074)
                    headings1(6) = StringTable.GetResourceString(1478074)
                    headings1(7) = ""
                    headings1(8) = ""
                    headings1(9) = ""
                    headings1(10) = ""
                    headings1(11) = ""
                    headings1(12) = ""
                    Dim headings2(12) As String
                    headings2(0) = StringTable.GetResourceString(281104)
                    headings2(1) = StringTable.GetResourceString(1478227)
                    headings2(2) = StringTable.GetResourceString(1478074)
                    headings2(3) = StringTable.GetResourceString(1478074)
                    headings2(4) = StringTable.GetResourceString(1942546)
                    headings2(5) = StringTable.GetResourceString(124994)
                    headings2(6) = StringTable.GetResourceString(1894965)
                    headings2(7) = ""
                    headings2(8) = ""
                    headings2(9) = ""
                    headings2(10) = ""
                    headings2(11) = ""
                    headings2(12) = ""
                    Dim headings3(12) As String
                    headings3(0) = StringTable.GetResourceString(281104)
                    headings3(1) = StringTable.GetResourceString(74411)
                    headings3(2) = StringTable.GetResourceString(1943587)
                    headings3(3) = StringTable.GetResourceString(1894965)
                    headings3(4) = StringTable.GetResourceString(1942613)
                    headings3(5) = StringTable.GetResourceString(1943587)
                    headings3(6) = StringTable.GetResourceString(124994)
                    headings3(7) = ""
                    headings3(8) = ""
                    headings3(9) = ""
                    headings3(10) = ""
                    headings3(11) = ""
                    headings3(12) = ""
                    Dim headings4(12) As String
                    headings4(0) = StringTable.GetResourceString(74400)
                    headings4(1) = StringTable.GetResourceString(1942634)
                    headings4(2) = StringTable.GetResourceString(1943608)
                    headings4(3) = StringTable.GetResourceString(1943587)
                    headings4(4) = StringTable.GetResourceString(1943629)
                    headings4(5) = StringTable.GetResourceString(1943608)
                    headings4(6) = StringTable.GetResourceString(1943587)
                    headings4(7) = ""
                    headings4(8) = ""
                    headings4(9) = ""
                    headings4(10) = ""
                    headings4(11) = ""
                    headings4(12) = ""
                    ' The extra top heading row is written only for design codes 2, 3, 5, 6, 8 and
                    ' 9. The other three heading rows are always written, in the order 2, 3, 4.
                    Select Case looks(0).GSDesign
                        Case 2, 3, 5, 6, 8, 9
                            ArgumentBridge.InvokeLateCall(headings1(0), 0, headings1(1), 0, headings1(2), 0, headings1(3), 0, headings1(4), 0, headings1(5), 0, headings1(6), 0, he)
                    End Select
                    ArgumentBridge.InvokeLateCall(headings2(0), 0, headings2(1), 0, headings2(2), 0, headings2(3), 0, headings2(4), 0, headings2(5), 0, headings2(6), 0, he)
                    ArgumentBridge.InvokeLateCall(headings3(0), 0, headings3(1), 0, headings3(2), 0, headings3(3), 0, headings3(4), 0, headings3(5), 0, headings3(6), 0, he)
                    ArgumentBridge.InvokeLateCall(headings4(0), 0, headings4(1), 0, headings4(2), 0, headings4(3), 0, headings4(4), 0, headings4(5), 0, headings4(6), 0, he)
                End If
                'Output allocations and expenditures this record
                ReDim rowValues(10)
                rowValues(0) = look.ToString
                ' Looks numbered after lookIndex get a suffix marker on their number. The same
                ' condition, lookIndex < lookCount, also triggers the footer after the loop.
                If look > lookIndex Then rowValues(0) &= StringTable.GetResourceString(1942701)
                ' The branch depends on looks(0).GSDesign. For design codes 1, 2 and 3 no value
                ' column is filled, so those rows carry only the look number.
                Select Case looks(0).GSDesign
                    Case 1
                    Case 2
                    Case 3
                        ' For design code 3 the test direction is examined, but neither case
                        ' assigns a value.
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1
                            Case 0
                        End Select
                    ' For designs 4 and 7, values are filled only when outputType is 0.
                    ' TestDirection 1 reads the Lo spending arrays of BFE and TestDirection 0
                    ' reads the Hi arrays. All values are shown unscaled.
                    Case 4, 7
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1
                                Select Case outputType
                                    Case 0
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFE.LoSpentInc(look), spendFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFE.LoSpentCum(look), spendFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BFE.NominalLevel(look), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BFE.LoSpentPctInc(look), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BFE.LoSpentPctCum(look), percentFormat)
                                End Select
                            Case 0
                                Select Case outputType
                                    Case 0
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFE.HiSpentInc(look), spendFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFE.HiSpentCum(look), spendFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BFE.NominalLevel(look), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BFE.HiSpentPctInc(look), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BFE.HiSpentPctCum(look), percentFormat)
                                End Select
                        End Select
                    ' Designs 5 and 8 fill the row whatever outputType is, using BFE's total
                    ' spending. When BFE.FuncID is 7, the incremental and cumulative totals are
                    ' halved. For example, TotSpentInc 0.05 is shown as 0.025. The percent columns
                    ' are never halved.
                    Case 5, 8
                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                        ' Only the two spending columns depend on FuncID. The information,
                        ' nominal-level and percent columns use the same expressions in both
                        ' branches.
                        If looks(lookIndex).BFE.FuncID = 7 Then
                            rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentInc(look) / 2, spendFormat)
                            rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentCum(look) / 2, spendFormat)
                        Else
                            rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentInc(look), spendFormat)
                            rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentCum(look), spendFormat)
                        End If
                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BFE.NominalLevel(look), levelFormat)
                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctInc(look), percentFormat)
                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctCum(look), percentFormat)
                    ' Designs 6 and 9 fill rows only for outputType 1, 2 or 3. TestDirection
                    ' decides whether the Lo or the Hi array is read for each boundary.
                    Case 6, 9
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1
                                Select Case outputType
                                    Case 1 ' AE output
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        ' Here the rule is the reverse of designs 5 and 8. FuncID
                                        ' 7 shows the one-sided value as it is, and any other
                                        ' FuncID doubles it. For example, LoSpentInc 0.0125 is
                                        ' shown as 0.025. The percent columns stay undoubled.
                                        If looks(lookIndex).BFE.FuncID = 7 Then
                                            rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFE.LoSpentInc(look), spendFormat)
                                            rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFE.LoSpentCum(look), spendFormat)
                                        Else
                                            rowValues(2) = NumberFormatter.FormatValue((2 * looks(lookIndex).BFE.LoSpentInc(look)), spendFormat)
                                            rowValues(3) = NumberFormatter.FormatValue((2 * looks(lookIndex).BFE.LoSpentCum(look)), spendFormat)
                                        End If
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BFE.NominalLevel(look), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BFE.LoSpentPctInc(look), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BFE.LoSpentPctCum(look), percentFormat)
                                    ' BH output with TestDirection 1 reads the Hi arrays of BFH,
                                    ' while AE output with the same direction reads BFE's Lo
                                    ' arrays. The scaling rule still depends on BFE.FuncID or
                                    ' BFH.FuncID respectively.
                                    Case 2 ' BH output
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        If looks(lookIndex).BFH.FuncID = 7 Then
                                            rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFH.HiSpentInc(look), spendFormat)
                                            rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFH.HiSpentCum(look), spendFormat)
                                        Else
                                            rowValues(2) = NumberFormatter.FormatValue((2 * looks(lookIndex).BFH.HiSpentInc(look)), spendFormat)
                                            rowValues(3) = NumberFormatter.FormatValue((2 * looks(lookIndex).BFH.HiSpentCum(look)), spendFormat)
                                        End If
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BFH.NominalLevel(look), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BFH.HiSpentPctInc(look), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BFH.HiSpentPctCum(look), percentFormat)
                                    ' The combined output shows BFE's total spending with no
                                    ' scaling, whatever FuncID is. The nominal-level column holds
                                    ' a resource text on look 1 only and is blank on every later
                                    ' look.
                                    Case 3 ' BE + BH output
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentInc(look), spendFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentCum(look), spendFormat)
                                        ' Look 2 and every later look produce the same empty
                                        ' string. A look below 1 cannot reach this point because
                                        ' the loop starts at 1.
                                        Select Case (look)
                                            Case 1 : rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2 : rowValues(4) = ""
                                            Case Else : rowValues(4) = ""
                                        End Select
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctInc(look), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctCum(look), percentFormat)
                                End Select
                            ' The mirror of the TestDirection 1 branch: AE output now reads BFE's
                            ' Hi arrays and BH output reads BFH's Lo arrays. Doubling again
                            ' applies only when the relevant FuncID is not 7.
                            Case 0
                                Select Case outputType
                                    Case 1 ' AE output
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        If looks(lookIndex).BFE.FuncID = 7 Then
                                            rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFE.HiSpentInc(look), spendFormat)
                                            rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFE.HiSpentCum(look), spendFormat)
                                        Else
                                            rowValues(2) = NumberFormatter.FormatValue((2 * looks(lookIndex).BFE.HiSpentInc(look)), spendFormat)
                                            rowValues(3) = NumberFormatter.FormatValue((2 * looks(lookIndex).BFE.HiSpentCum(look)), spendFormat)
                                        End If
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BFE.NominalLevel(look), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BFE.HiSpentPctInc(look), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BFE.HiSpentPctCum(look), percentFormat)
                                    Case 2 ' BH output
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        If looks(lookIndex).BFH.FuncID = 7 Then
                                            rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFH.LoSpentInc(look), spendFormat)
                                            rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFH.LoSpentCum(look), spendFormat)
                                        Else
                                            rowValues(2) = NumberFormatter.FormatValue((2 * looks(lookIndex).BFH.LoSpentInc(look)), spendFormat)
                                            rowValues(3) = NumberFormatter.FormatValue((2 * looks(lookIndex).BFH.LoSpentCum(look)), spendFormat)
                                        End If
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BFH.NominalLevel(look), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BFH.LoSpentPctInc(look), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BFH.LoSpentPctCum(look), percentFormat)
                                    ' This is identical to the TestDirection 1 combined branch, so
                                    ' direction has no effect on the combined output.
                                    Case 3 ' BE + BH output
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentInc(look), spendFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentCum(look), spendFormat)
                                        Select Case (look)
                                            Case 1 : rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2 : rowValues(4) = ""
                                            Case Else : rowValues(4) = ""
                                        End Select
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctInc(look), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctCum(look), percentFormat)
                                End Select
                        End Select
                End Select
                ' The count goes up before the row is appended, even when the design left columns
                ' 1 to 6 empty. So for lookCount of at least 1, rowCount always ends equal to
                ' lookCount.
                rowCount = rowCount + 1
                ' Only rowValues indices 0 to 6 are sent, one for each heading column. Indices 7
                ' to 10 are never used.
                ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(1), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, he, "", 0)
            Next
            ' The footer explains the suffix added to rows beyond lookIndex. It is written only
            ' when at least one such row exists, that is, when lookIndex is less than lookCount.
            If lookIndex < lookCount Then
                ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1942706), 0, he, 0)
            End If
        Else
            ' The nonzero-status path replaces the table with a title, a blank subheading and a
            ' message subheading. No heading or data rows are written in this case.
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109728), 0, he)
            ArgumentBridge.AddFirstSubheading("", 0, he, 3)
            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943650), 0, he, 3)
        End If
        ' Layout, precision and margin settings are applied on both paths. They are always the
        ' last call, after all content has been added to he.
        ArgumentBridge.ApplyReportSettings(he, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double], 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
    End Sub
End Module
