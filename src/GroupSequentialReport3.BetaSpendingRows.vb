' Builds one stage's spending table in a report panel for a group sequential design. It writes a
' title and subheadings chosen by boundaryKind, then the header rows once, then one formatted row
' per look, and a footer when later looks exist. Row cells come from the stage's boundary records
' BFE or BFH. Which record and which Lo, Hi or Tot series is used depends on the design code in
' looks(0).GSDesign, the stage's BE.TestDirection and boundaryKind. A nonzero errorCode replaces
' the whole table with an error title. Layout settings are applied to output on both paths.
Partial Module GroupSequentialReport3

    ''' <summary>
    ''' looks(0) supplies the design-wide values (GSDesign and the function names), while
    ''' looks(stage) supplies the per-look series, indexed by look from 1 to lookCount. rowValues is
    ''' passed ByRef and is reallocated on every look, so after the call it holds the last row
    ''' written. rowCount ends equal to the number of rows appended.
    ''' </summary>
    Private Sub WriteSpendingTable(ByRef boundaryKind As Integer, ByVal stage As Integer, ByRef lookCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rowCount As Integer, ByRef errorCode As Integer, ByRef alpha As Double, ByRef spentFormat As String, ByRef zFormat As String, ByRef infoFormat As String, ByRef levelFormat As String, ByRef percentFormat As String, ByRef rowValues() As Object, ByRef rulers() As PanelObjects.RulerType, ByRef output As PanelObjects.HeType)

        ' Only the success path resets rowCount. On the error path rowCount keeps whatever value
        ' the caller passed in.
        If errorCode = 0 Then

            ' The header block below runs only on the first look. After that pass, rowCount is 1
            ' and headerShown is 1, so its condition is false for every later look.
            Dim headerShown As Integer = 0
            rowCount = 0
            ' Slot 0 of the stage's cumulative series is set to zero. The look loop below is
            ' 1-based and never writes that slot.
            looks(stage).BE.LoSpentCum(0) = 0

            ' If lookCount is zero or less, no header and no rows are produced. Only the footer
            ' test and the layout settings still run.
            For look As Integer = 1 To lookCount

                If rowCount = 0 Or headerShown = 0 Then
                    headerShown = 1
                    ' A boundaryKind outside 0 to 3 matches no case, so no title is set here.
                    Select Case boundaryKind
                        Case 0
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943007), 0, output)
                        Case 1
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943060), 0, output)
                        Case 2
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943135), 0, output)
                        Case 3
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943210), 0, output)
                    End Select

                    ' The alpha line is shown only for design codes above 3 and is formatted with
                    ' the same pattern as the spent columns.
                    If looks(0).GSDesign > 3 Then
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943313), 0, NumberFormatter.FormatValue(alpha, spentFormat), 0, output, 3)
                    End If

                    ' Kinds 0 and 1 name the BFE function, kind 2 names the BFH function, and kind
                    ' 3 adds two subheadings naming both.
                    Select Case boundaryKind
                        Case 0
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943390), 0, looks(0).BFE.Name, 0, output, 3)
                        Case 1
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943453), 0, looks(0).BFE.Name, 0, output, 3)
                        Case 2
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943520), 0, looks(0).BFH.Name, 0, output, 3)
                        Case 3
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943453), 0, looks(0).BFE.Name, 0, output, 3)
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943520), 0, looks(0).BFH.Name, 0, output, 3)
                    End Select

                    ' Each header row is built as 13 cells, but only cells 0 to 6 are ever passed
                    ' on. This matches the seven data columns of each row.
                    Dim headerCells(0 To 12) As String
                    headerCells(0) = StringTable.GetResourceString(281104)
                    headerCells(1) = StringTable.GetResourceString(1478227)
                    headerCells(2) = StringTable.GetResourceString(1478074)
                    headerCells(3) = StringTable.GetResourceString(1478074)
                    headerCells(4) = StringTable.GetResourceString(1942525)
                    headerCells(5) = StringTable.GetResourceString(1478074)
                    headerCells(6) = StringTable.GetResourceString(1478074)
                    headerCells(7) = ""
                    headerCells(8) = ""
                    headerCells(9) = ""
                    headerCells(10) = ""
                    headerCells(11) = ""
                    headerCells(12) = ""
                    Dim headerRow1 As String() = headerCells
                    ' A fresh array is needed here because headerRow1 refers to the same array as
                    ' headerCells. Writing the next row's cells into the old array would overwrite
                    ' row 1 as well.
                    headerCells = New String(0 To 12) {}
                    headerCells(0) = StringTable.GetResourceString(281104)
                    headerCells(1) = StringTable.GetResourceString(1478227)
                    headerCells(2) = StringTable.GetResourceString(1478074)
                    headerCells(3) = StringTable.GetResourceString(1478074)
                    headerCells(4) = StringTable.GetResourceString(1942546)
                    headerCells(5) = StringTable.GetResourceString(124994)
                    headerCells(6) = StringTable.GetResourceString(1894965)
                    headerCells(7) = ""
                    headerCells(8) = ""
                    headerCells(9) = ""
                    headerCells(10) = ""
                    headerCells(11) = ""
                    headerCells(12) = ""
                    Dim headerRow2 As String() = headerCells
                    headerCells = New String(0 To 12) {}
                    headerCells(0) = StringTable.GetResourceString(281104)
                    headerCells(1) = StringTable.GetResourceString(74411)
                    headerCells(2) = StringTable.GetResourceString(1943587)
                    headerCells(3) = StringTable.GetResourceString(1894965)
                    headerCells(4) = StringTable.GetResourceString(1942613)
                    headerCells(5) = StringTable.GetResourceString(1943587)
                    headerCells(6) = StringTable.GetResourceString(124994)
                    headerCells(7) = ""
                    headerCells(8) = ""
                    headerCells(9) = ""
                    headerCells(10) = ""
                    headerCells(11) = ""
                    headerCells(12) = ""
                    Dim headerRow3 As String() = headerCells
                    headerCells = New String(0 To 12) {}
                    headerCells(0) = StringTable.GetResourceString(74400)
                    headerCells(1) = StringTable.GetResourceString(1942634)
                    headerCells(2) = StringTable.GetResourceString(1943608)
                    headerCells(3) = StringTable.GetResourceString(1943587)
                    headerCells(4) = StringTable.GetResourceString(1943629)
                    headerCells(5) = StringTable.GetResourceString(1943608)
                    headerCells(6) = StringTable.GetResourceString(1943587)
                    headerCells(7) = ""
                    headerCells(8) = ""
                    headerCells(9) = ""
                    headerCells(10) = ""
                    headerCells(11) = ""
                    headerCells(12) = ""
                    Dim headerRow4 As String() = headerCells
                    ' The first header row is written only for design codes 2, 3, 5, 6, 8 and 9.
                    ' Other codes get just the three rows that follow.
                    Select Case looks(0).GSDesign
                        Case 2, 3, 5, 6, 8, 9
                            ArgumentBridge.InvokeLateCall(headerRow1(0), 0, headerRow1(1), 0, headerRow1(2), 0, headerRow1(3), 0, headerRow1(4), 0, headerRow1(5), 0, headerRow1(6), 0, output)
                    End Select
                    ArgumentBridge.InvokeLateCall(headerRow2(0), 0, headerRow2(1), 0, headerRow2(2), 0, headerRow2(3), 0, headerRow2(4), 0, headerRow2(5), 0, headerRow2(6), 0, output)
                    ArgumentBridge.InvokeLateCall(headerRow3(0), 0, headerRow3(1), 0, headerRow3(2), 0, headerRow3(3), 0, headerRow3(4), 0, headerRow3(5), 0, headerRow3(6), 0, output)
                    ArgumentBridge.InvokeLateCall(headerRow4(0), 0, headerRow4(1), 0, headerRow4(2), 0, headerRow4(3), 0, headerRow4(4), 0, headerRow4(5), 0, headerRow4(6), 0, output)
                End If

                ' ReDim drops the previous look's cells, so any cell not assigned below stays
                ' Nothing. For design codes 1, 2 and 3, and for unmatched kind or direction
                ' combinations, only the look column is filled.
                ReDim rowValues(0 To 10)
                ' Look
                rowValues(0) = look.ToString
                ' * if stage of entry is different from this one
                If look > stage Then
                    ' This marker is appended to every look after the current stage. It pairs with
                    ' the footer written after the loop.
                    rowValues(0) &= StringTable.GetResourceString(1942701)
                End If
                Select Case looks(0).GSDesign
                    Case 1
                    Case 2
                    Case 3
                        Select Case looks(stage).BE.TestDirection
                            Case 1
                            Case 0
                        End Select

                    ' Codes 4 and 7 fill cells only when boundaryKind is 0. Direction 1 reads the
                    ' BFE Lo series and direction 0 reads the BFE Hi series, with the same column
                    ' order in both.
                    Case 4, 7
                        Select Case looks(stage).BE.TestDirection
                            Case 1
                                Select Case boundaryKind
                                    Case 0
                                        rowValues(1) = NumberFormatter.FormatValue(looks(stage).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(stage).BFE.LoSpentInc(look), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(stage).BFE.LoSpentCum(look), spentFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(stage).BFE.NominalLevel(look), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(stage).BFE.LoSpentPctInc(look), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(stage).BFE.LoSpentPctCum(look), percentFormat)
                                End Select
                            Case 0
                                Select Case boundaryKind
                                    Case 0
                                        rowValues(1) = NumberFormatter.FormatValue(looks(stage).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(stage).BFE.HiSpentInc(look), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(stage).BFE.HiSpentCum(look), spentFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(stage).BFE.NominalLevel(look), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(stage).BFE.HiSpentPctInc(look), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(stage).BFE.HiSpentPctCum(look), percentFormat)
                                End Select
                        End Select

                    ' Codes 5 and 8 always use BFE totals, whatever the direction or boundaryKind.
                    ' When FuncID is 7, only the incremental and cumulative amounts are halved.
                    ' For example, a TotSpentCum of 0.05 is shown as 0.025, while the percent
                    ' columns are shown as stored.
                    Case 5, 8
                        rowValues(1) = NumberFormatter.FormatValue(looks(stage).InfoPropsAct(look), infoFormat)

                        If looks(stage).BFE.FuncID = 7 Then
                            rowValues(2) = NumberFormatter.FormatValue(looks(stage).BFE.TotSpentInc(look) / 2, spentFormat)
                            rowValues(3) = NumberFormatter.FormatValue(looks(stage).BFE.TotSpentCum(look) / 2, spentFormat)
                        Else
                            rowValues(2) = NumberFormatter.FormatValue(looks(stage).BFE.TotSpentInc(look), spentFormat)
                            rowValues(3) = NumberFormatter.FormatValue(looks(stage).BFE.TotSpentCum(look), spentFormat)
                        End If
                        rowValues(4) = NumberFormatter.FormatValue(looks(stage).BFE.NominalLevel(look), levelFormat)
                        rowValues(5) = NumberFormatter.FormatValue(looks(stage).BFE.TotSpentPctInc(look), percentFormat)
                        rowValues(6) = NumberFormatter.FormatValue(looks(stage).BFE.TotSpentPctCum(look), percentFormat)

                    ' In codes 6 and 9, kind 1 reads BFE and kind 2 reads BFH. Direction 1 pairs
                    ' BFE with Lo and BFH with Hi, and direction 0 reverses that pairing.
                    Case 6, 9
                        Select Case looks(stage).BE.TestDirection
                            Case 1
                                Select Case boundaryKind
                                    Case 1
                                        rowValues(1) = NumberFormatter.FormatValue(looks(stage).InfoPropsAct(look), infoFormat)
                                        If looks(stage).BFE.FuncID = 7 Then
                                            rowValues(2) = NumberFormatter.FormatValue(looks(stage).BFE.LoSpentInc(look), spentFormat)
                                            rowValues(3) = NumberFormatter.FormatValue(looks(stage).BFE.LoSpentCum(look), spentFormat)
                                        Else
                                            ' When FuncID is not 7, the stored one-sided amounts
                                            ' are doubled for display. For example, a LoSpentInc
                                            ' of 0.0125 is shown as 0.025. The nominal level and
                                            ' percent columns are not scaled.
                                            rowValues(2) = NumberFormatter.FormatValue(2 * looks(stage).BFE.LoSpentInc(look), spentFormat)
                                            rowValues(3) = NumberFormatter.FormatValue(2 * looks(stage).BFE.LoSpentCum(look), spentFormat)
                                        End If
                                        rowValues(4) = NumberFormatter.FormatValue(looks(stage).BFE.NominalLevel(look), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(stage).BFE.LoSpentPctInc(look), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(stage).BFE.LoSpentPctCum(look), percentFormat)
                                    Case 2
                                        rowValues(1) = NumberFormatter.FormatValue(looks(stage).InfoPropsAct(look), infoFormat)
                                        If looks(stage).BFH.FuncID = 7 Then
                                            rowValues(2) = NumberFormatter.FormatValue(looks(stage).BFH.HiSpentInc(look), spentFormat)
                                            rowValues(3) = NumberFormatter.FormatValue(looks(stage).BFH.HiSpentCum(look), spentFormat)
                                        Else
                                            rowValues(2) = NumberFormatter.FormatValue(2 * looks(stage).BFH.HiSpentInc(look), spentFormat)
                                            rowValues(3) = NumberFormatter.FormatValue(2 * looks(stage).BFH.HiSpentCum(look), spentFormat)
                                        End If
                                        rowValues(4) = NumberFormatter.FormatValue(looks(stage).BFH.NominalLevel(look), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(stage).BFH.HiSpentPctInc(look), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(stage).BFH.HiSpentPctCum(look), percentFormat)
                                    ' Kind 3 shows unscaled BFE totals. Column 4 carries a fixed
                                    ' text only on look 1 and is left blank for every later look.
                                    Case 3
                                        rowValues(1) = NumberFormatter.FormatValue(looks(stage).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(stage).BFE.TotSpentInc(look), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(stage).BFE.TotSpentCum(look), spentFormat)
                                        Select Case look
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = "" 'danger of misinterpretation, no data or messages are displayed
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = NumberFormatter.FormatValue(looks(stage).BFE.TotSpentPctInc(look), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(stage).BFE.TotSpentPctCum(look), percentFormat)
                                End Select
                            Case 0
                                Select Case boundaryKind
                                    Case 1
                                        rowValues(1) = NumberFormatter.FormatValue(looks(stage).InfoPropsAct(look), infoFormat)
                                        If looks(stage).BFE.FuncID = 7 Then
                                            rowValues(2) = NumberFormatter.FormatValue(looks(stage).BFE.HiSpentInc(look), spentFormat)
                                            rowValues(3) = NumberFormatter.FormatValue(looks(stage).BFE.HiSpentCum(look), spentFormat)
                                        Else
                                            rowValues(2) = NumberFormatter.FormatValue(2 * looks(stage).BFE.HiSpentInc(look), spentFormat)
                                            rowValues(3) = NumberFormatter.FormatValue(2 * looks(stage).BFE.HiSpentCum(look), spentFormat)
                                        End If
                                        rowValues(4) = NumberFormatter.FormatValue(looks(stage).BFE.NominalLevel(look), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(stage).BFE.HiSpentPctInc(look), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(stage).BFE.HiSpentPctCum(look), percentFormat)
                                    Case 2
                                        rowValues(1) = NumberFormatter.FormatValue(looks(stage).InfoPropsAct(look), infoFormat)
                                        If looks(stage).BFH.FuncID = 7 Then
                                            rowValues(2) = NumberFormatter.FormatValue(looks(stage).BFH.LoSpentInc(look), spentFormat)
                                            rowValues(3) = NumberFormatter.FormatValue(looks(stage).BFH.LoSpentCum(look), spentFormat)
                                        Else
                                            rowValues(2) = NumberFormatter.FormatValue(2 * looks(stage).BFH.LoSpentInc(look), spentFormat)
                                            rowValues(3) = NumberFormatter.FormatValue(2 * looks(stage).BFH.LoSpentCum(look), spentFormat)
                                        End If
                                        rowValues(4) = NumberFormatter.FormatValue(looks(stage).BFH.NominalLevel(look), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(stage).BFH.LoSpentPctInc(look), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(stage).BFH.LoSpentPctCum(look), percentFormat)
                                    ' This mirrors the kind 3 branch for direction 1. The same BFE
                                    ' totals are shown, since totals do not depend on direction.
                                    Case 3
                                        rowValues(1) = NumberFormatter.FormatValue(looks(stage).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(stage).BFE.TotSpentInc(look), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(stage).BFE.TotSpentCum(look), spentFormat)

                                        Select Case look
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = "" 'danger of misinterpretation, no data or messages are displayed
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = NumberFormatter.FormatValue(looks(stage).BFE.TotSpentPctInc(look), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(stage).BFE.TotSpentPctCum(look), percentFormat)
                                End Select
                        End Select
                End Select

                ' rowCount is incremented before the append. Only slots 0 to 6 of the 11-slot row
                ' are passed, matching the seven header columns.
                rowCount += 1
                ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(1), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, output, "", 0)
            Next

            ' * if final stage is different from this one
            If stage < lookCount Then
                ' The footer explains the marker added to looks past the stage. For example, with
                ' stage 2 and lookCount 4, looks 3 and 4 carry the marker and the footer is
                ' written. With stage equal to lookCount, no look is marked and no footer is
                ' written.
                ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1942706), 0, output, 0)
            End If
        Else
            ' The error path writes a title, a blank subheading and a message subheading instead
            ' of any table rows.
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109728), 0, output)
            ArgumentBridge.AddFirstSubheading("", 0, output, 3)
            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943650), 0, output, 3)
        End If

        ' These layout settings are applied after both the table path and the error path, so
        ' output is always configured the same way before the caller uses it.
        ArgumentBridge.ApplyReportSettings(output, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)

    End Sub

End Module
