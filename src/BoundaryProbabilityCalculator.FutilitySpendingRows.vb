' Writes a per-look spending table into the report object passed in, or a short message block when
' status is nonzero. With status zero it writes a title, subheadings and the header lines once,
' then one seven-cell row for each look from 1 to lookCount. The row values come from the BFE or
' BFH arrays of looks(lookIndex), chosen by the design code in looks(0).GSDesign, the test
' direction in looks(lookIndex).BE and boundaryKind. Looks after lookIndex get a suffix on their
' label, and a footer follows the table in that case. Both paths end by applying the same layout
' settings. rowCount and rowValues return to the caller holding the number of rows written and the
' last row's cells.
Partial Module BoundaryProbabilityCalculator
    Private Sub WriteSpendingRows(ByRef boundaryKind As Integer, ByVal lookIndex As Integer, ByRef lookCount As Integer, ByRef looks As DesignModel.LookType(), ByRef rowCount As Integer, ByRef status As Integer, ByRef designParameter As Double, ByRef probFormat As String, ByRef valueFormat As String, ByRef infoFormat As String, ByRef levelFormat As String, ByRef percentFormat As String, ByRef rowValues As Object(), ByRef rulers As PanelObjects.RulerType(), ByRef report As PanelObjects.HeType)
        ' Only a zero status builds the table; any other value takes the Else branch, which writes
        ' a message and leaves rowCount as the caller passed it.
        If status = 0 Then
            ' Together with rowCount, this flag makes the header block run once: on the first pass
            ' rowCount is 0, and afterwards both tests are false because rowCount grows by one per
            ' look.
            Dim headerWritten As Integer = 0
            ' Counts the rows written in this call; because it is ByRef, the caller reads the
            ' count from here.
            rowCount = 0
            ' Zeroes the index-0 cumulative entry of the selected look's BE arrays, which changes
            ' the caller's data; the loop below starts at look 1, so index 0 is never printed as a
            ' row.
            looks(lookIndex).BE.LoSpentCum(0) = 0
            For look As Integer = 1 To lookCount
                ' With lookCount below 1 the loop body never runs, so no title, headers or rows
                ' are written, but the layout settings at the end still apply.
                If rowCount = 0 Or headerWritten = 0 Then
                    headerWritten = 1
                    ' boundaryKind picks the title; a value outside 0 to 3 sets no title, and the
                    ' later row branches that test boundaryKind then fill nothing either.
                    Select Case boundaryKind
                        Case 0
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943007), 0, report)
                        Case 1
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943060), 0, report)
                        Case 2
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943135), 0, report)
                        Case 3
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943210), 0, report)
                    End Select
                    ' The design parameter line appears only for design codes above 3, and it uses
                    ' probFormat like the probability cells.
                    If looks(0).GSDesign > 3 Then
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943313), 0, NumberFormatter.FormatValue(designParameter, probFormat), 0, report, 3)
                    End If
                    ' Kinds 0 and 1 name the BFE boundary, kind 2 names the BFH boundary and kind
                    ' 3 names both; kinds 1 and 3 use the same label string for BFE.
                    Select Case boundaryKind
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
                    ' Each header line has 13 slots, but only slots 0 to 6 reach the report,
                    ' matching the seven cells of each data row; slots 7 to 12 stay empty strings.
                    Dim headerCells1(13 - 1) As String
                    headerCells1(0) = StringTable.GetResourceString(281104)
                    headerCells1(1) = StringTable.GetResourceString(1478227)
                    headerCells1(2) = StringTable.GetResourceString(1478074)
                    headerCells1(3) = StringTable.GetResourceString(1478074)
                    headerCells1(4) = StringTable.GetResourceString(1942525)
                    headerCells1(5) = StringTable.GetResourceString(1478074)
                    headerCells1(6) = StringTable.GetResourceString(1478074)
                    headerCells1(7) = ""
                    headerCells1(8) = ""
                    headerCells1(9) = ""
                    headerCells1(10) = ""
                    headerCells1(11) = ""
                    headerCells1(12) = ""
                    Dim headerRow1(0 To 12) As String
                    ' Array assignment copies the reference, so headerRow1 becomes the
                    ' headerCells1 array and the array sized by the Dim is discarded; the other
                    ' three header lines work the same way.
                    headerRow1 = headerCells1
                    Dim headerCells2(13 - 1) As String
                    headerCells2(0) = StringTable.GetResourceString(281104)
                    headerCells2(1) = StringTable.GetResourceString(1478227)
                    headerCells2(2) = StringTable.GetResourceString(1478074)
                    headerCells2(3) = StringTable.GetResourceString(1478074)
                    headerCells2(4) = StringTable.GetResourceString(1942546)
                    headerCells2(5) = StringTable.GetResourceString(124994)
                    headerCells2(6) = StringTable.GetResourceString(1894965)
                    headerCells2(7) = ""
                    headerCells2(8) = ""
                    headerCells2(9) = ""
                    headerCells2(10) = ""
                    headerCells2(11) = ""
                    headerCells2(12) = ""
                    Dim headerRow2(0 To 12) As String
                    headerRow2 = headerCells2
                    Dim headerCells3(13 - 1) As String
                    headerCells3(0) = StringTable.GetResourceString(281104)
                    headerCells3(1) = StringTable.GetResourceString(74411)
                    headerCells3(2) = StringTable.GetResourceString(1943587)
                    headerCells3(3) = StringTable.GetResourceString(1894965)
                    headerCells3(4) = StringTable.GetResourceString(1942613)
                    headerCells3(5) = StringTable.GetResourceString(1943587)
                    headerCells3(6) = StringTable.GetResourceString(124994)
                    headerCells3(7) = ""
                    headerCells3(8) = ""
                    headerCells3(9) = ""
                    headerCells3(10) = ""
                    headerCells3(11) = ""
                    headerCells3(12) = ""
                    Dim headerRow3(0 To 12) As String
                    headerRow3 = headerCells3
                    Dim headerCells4(13 - 1) As String
                    headerCells4(0) = StringTable.GetResourceString(74400)
                    headerCells4(1) = StringTable.GetResourceString(1942634)
                    headerCells4(2) = StringTable.GetResourceString(1943608)
                    headerCells4(3) = StringTable.GetResourceString(1943587)
                    headerCells4(4) = StringTable.GetResourceString(1943629)
                    headerCells4(5) = StringTable.GetResourceString(1943608)
                    headerCells4(6) = StringTable.GetResourceString(1943587)
                    headerCells4(7) = ""
                    headerCells4(8) = ""
                    headerCells4(9) = ""
                    headerCells4(10) = ""
                    headerCells4(11) = ""
                    headerCells4(12) = ""
                    Dim headerRow4(0 To 12) As String
                    headerRow4 = headerCells4
                    ' The first header line is written only for design codes 2, 3, 5, 6, 8 and 9,
                    ' so codes 1, 4 and 7 get three header lines instead of four.
                    Select Case looks(0).GSDesign
                        Case 2, 3, 5, 6, 8, 9
                            ArgumentBridge.InvokeLateCall(headerRow1(0), 0, headerRow1(1), 0, headerRow1(2), 0, headerRow1(3), 0, headerRow1(4), 0, headerRow1(5), 0, headerRow1(6), 0, report)
                    End Select
                    ' The other three header lines are written for every design code, in this
                    ' fixed order below the optional first line.
                    ArgumentBridge.InvokeLateCall(headerRow2(0), 0, headerRow2(1), 0, headerRow2(2), 0, headerRow2(3), 0, headerRow2(4), 0, headerRow2(5), 0, headerRow2(6), 0, report)
                    ArgumentBridge.InvokeLateCall(headerRow3(0), 0, headerRow3(1), 0, headerRow3(2), 0, headerRow3(3), 0, headerRow3(4), 0, headerRow3(5), 0, headerRow3(6), 0, report)
                    ArgumentBridge.InvokeLateCall(headerRow4(0), 0, headerRow4(1), 0, headerRow4(2), 0, headerRow4(3), 0, headerRow4(4), 0, headerRow4(5), 0, headerRow4(6), 0, report)
                End If
                ' A new 11-slot array is made for each look, so a row never inherits cells from
                ' the previous look. Only slots 0 to 6 are filled and sent, and the caller
                ' receives the last look's array through the ByRef parameter.
                rowValues = New Object(11 - 1) {}
                ' Column 0 holds the look number as text, for example "3" for the third look.
                rowValues(0) = look.ToString
                ' Looks beyond lookIndex get a suffix string; with lookIndex 2 and lookCount 4,
                ' rows 3 and 4 carry it.
                If look > lookIndex Then
                    rowValues(0) &= StringTable.GetResourceString(1942701)
                End If
                ' The design code decides which spending arrays fill columns 1 to 6. Codes 1, 2
                ' and 3, and any code not listed, leave those slots as Nothing, so the row carries
                ' only its label.
                Select Case looks(0).GSDesign
                    Case 1
                    Case 2
                    Case 3
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1
                            Case 0
                        End Select
                    Case 4, 7
                        ' For codes 4 and 7 only boundaryKind 0 fills cells. Direction 1 reads
                        ' BFE's Lo arrays, direction 0 reads its Hi arrays, and any other
                        ' direction fills nothing; no probability is scaled.
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1
                                Select Case boundaryKind
                                    Case 0
                                        ' Filled rows always use this column order: InfoPropsAct,
                                        ' incremental spending, cumulative spending, nominal
                                        ' level, incremental percent and cumulative percent, each
                                        ' with its own format string.
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFE.LoSpentInc(look), probFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFE.LoSpentCum(look), probFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BFE.NominalLevel(look), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BFE.LoSpentPctInc(look), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BFE.LoSpentPctCum(look), percentFormat)
                                End Select
                            Case 0
                                Select Case boundaryKind
                                    Case 0
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        ' These are the same cells as the direction-1 branch, read
                                        ' from the Hi arrays instead of the Lo arrays.
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFE.HiSpentInc(look), probFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFE.HiSpentCum(look), probFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BFE.NominalLevel(look), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BFE.HiSpentPctInc(look), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BFE.HiSpentPctCum(look), percentFormat)
                                End Select
                        End Select
                    ' Codes 5 and 8 fill the row for every boundaryKind and every direction,
                    ' always from BFE's total spending arrays.
                    Case 5, 8
                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                        ' When BFE.FuncID is 7, the incremental and cumulative totals are halved
                        ' before formatting, so a TotSpentCum of 0.05 prints as 0.025; the percent
                        ' columns are never scaled.
                        If looks(lookIndex).BFE.FuncID = 7 Then
                            rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentInc(look) / 2, probFormat)
                            rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentCum(look) / 2, probFormat)
                        Else
                            rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentInc(look), probFormat)
                            rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentCum(look), probFormat)
                        End If
                        ' The nominal level column is the only one printed with levelFormat.
                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BFE.NominalLevel(look), levelFormat)
                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctInc(look), percentFormat)
                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctCum(look), percentFormat)
                    Case 6, 9
                        ' Codes 6 and 9 branch first on direction, then on boundaryKind; kind 0,
                        ' or any kind outside 1 to 3, leaves columns 1 to 6 empty.
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1
                                Select Case boundaryKind
                                    ' Kind 1 reads BFE: its Lo arrays here under direction 1, its
                                    ' Hi arrays under direction 0 below.
                                    Case 1
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        ' The scaling here runs the other way from codes 5 and 8.
                                        ' With FuncID 7 the stored value prints as it is; any
                                        ' other FuncID doubles it, so a LoSpentInc of 0.0125
                                        ' prints as 0.025. The percent columns stay unscaled.
                                        If looks(lookIndex).BFE.FuncID = 7 Then
                                            rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFE.LoSpentInc(look), probFormat)
                                            rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFE.LoSpentCum(look), probFormat)
                                        Else
                                            rowValues(2) = NumberFormatter.FormatValue(2 * looks(lookIndex).BFE.LoSpentInc(look), probFormat)
                                            rowValues(3) = NumberFormatter.FormatValue(2 * looks(lookIndex).BFE.LoSpentCum(look), probFormat)
                                        End If
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BFE.NominalLevel(look), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BFE.LoSpentPctInc(look), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BFE.LoSpentPctCum(look), percentFormat)
                                    ' Kind 2 reads BFH and tests BFH.FuncID, not BFE's, for the
                                    ' doubling; under direction 1 it uses BFH's Hi arrays, the
                                    ' side opposite to kind 1.
                                    Case 2
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        If looks(lookIndex).BFH.FuncID = 7 Then
                                            rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFH.HiSpentInc(look), probFormat)
                                            rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFH.HiSpentCum(look), probFormat)
                                        Else
                                            rowValues(2) = NumberFormatter.FormatValue(2 * looks(lookIndex).BFH.HiSpentInc(look), probFormat)
                                            rowValues(3) = NumberFormatter.FormatValue(2 * looks(lookIndex).BFH.HiSpentCum(look), probFormat)
                                        End If
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BFH.NominalLevel(look), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BFH.HiSpentPctInc(look), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BFH.HiSpentPctCum(look), percentFormat)
                                    ' Kind 3 prints BFE's total spending with no FuncID scaling.
                                    Case 3
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentInc(look), probFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentCum(look), probFormat)
                                        ' The nominal level column holds a fixed resource string
                                        ' on look 1 and is blank on every later look; the Case 2
                                        ' and Case Else branches give the same result.
                                        Select Case look
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctInc(look), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctCum(look), percentFormat)
                                End Select
                            ' Direction 0 mirrors direction 1 with Lo and Hi swapped: kind 1 reads
                            ' BFE's Hi arrays and kind 2 reads BFH's Lo arrays.
                            Case 0
                                Select Case boundaryKind
                                    Case 1
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        ' This is the same doubling rule as under direction 1,
                                        ' keyed on BFE.FuncID.
                                        If looks(lookIndex).BFE.FuncID = 7 Then
                                            rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFE.HiSpentInc(look), probFormat)
                                            rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFE.HiSpentCum(look), probFormat)
                                        Else
                                            rowValues(2) = NumberFormatter.FormatValue(2 * looks(lookIndex).BFE.HiSpentInc(look), probFormat)
                                            rowValues(3) = NumberFormatter.FormatValue(2 * looks(lookIndex).BFE.HiSpentCum(look), probFormat)
                                        End If
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BFE.NominalLevel(look), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BFE.HiSpentPctInc(look), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BFE.HiSpentPctCum(look), percentFormat)
                                    Case 2
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        ' Here the doubling is keyed on BFH.FuncID, as in the kind
                                        ' 2 branch under direction 1.
                                        If looks(lookIndex).BFH.FuncID = 7 Then
                                            rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFH.LoSpentInc(look), probFormat)
                                            rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFH.LoSpentCum(look), probFormat)
                                        Else
                                            rowValues(2) = NumberFormatter.FormatValue(2 * looks(lookIndex).BFH.LoSpentInc(look), probFormat)
                                            rowValues(3) = NumberFormatter.FormatValue(2 * looks(lookIndex).BFH.LoSpentCum(look), probFormat)
                                        End If
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BFH.NominalLevel(look), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BFH.LoSpentPctInc(look), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BFH.LoSpentPctCum(look), percentFormat)
                                    ' This matches kind 3 under direction 1, because the total
                                    ' spending columns do not depend on direction.
                                    Case 3
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentInc(look), probFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentCum(look), probFormat)
                                        Select Case look
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctInc(look), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctCum(look), percentFormat)
                                End Select
                        End Select
                End Select
                ' The row is counted for every look, including rows whose cells stayed Nothing, so
                ' after the loop rowCount equals lookCount when lookCount is positive and 0
                ' otherwise.
                rowCount += 1
                ' Only cells 0 to 6 are sent, each followed by a 0 argument, in the same shape as
                ' the header lines; unfilled cells go through as Nothing.
                ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(1), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)
            Next
            ' This is true exactly when at least one row got the suffix above, because look
            ' lookCount is then greater than lookIndex; the footer therefore appears only under
            ' tables that contain suffixed looks.
            If lookIndex < lookCount Then
                ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1942706), 0, report, 0)
            End If
        Else
            ' With a nonzero status, a title, a blank subheading and a message subheading replace
            ' the table, and rowCount and rowValues are left untouched.
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109728), 0, report)
            ' The empty subheading sits between the title and the message subheading.
            ArgumentBridge.AddFirstSubheading("", 0, report, 3)
            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943650), 0, report, 3)
        End If
        ' These settings are applied on both paths, after all title, header and row content, with
        ' the same fixed arguments each time, so the finished report always carries identical
        ' settings.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double], 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
    End Sub
End Module
