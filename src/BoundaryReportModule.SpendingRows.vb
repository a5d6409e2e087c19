' Builds one tabular spending report into the report object, with a row for each look from 1 to
' lookCount. On the first pass it writes the title, the optional subheadings and the column header
' lines. For each look it then fills a fresh row array, choosing the source values by
' looks(0).GSDesign, the test direction of looks(lookIndex), the boundary kind and, for some
' designs, the bound's FuncID, and appends that row. A footer follows when some looks lie beyond
' lookIndex. If an error code is set, only an error title and subheading are written. Report
' settings are applied in both cases.
Partial Module BoundaryReportModule

    ''' <summary>
    ''' Every value comes from looks(lookIndex) indexed by the look number, while the layout and
    ''' heading choices come from looks(0). Each per-look array used below therefore needs entries
    ''' up to lookCount. rowCount is reset and counts the appended rows only when errorCode is 0.
    ''' </summary>
    Private Sub FillSpendingRows(ByRef boundaryKind As Integer, ByVal lookIndex As Integer, ByRef lookCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rowCount As Integer, ByRef errorCode As Integer, ByRef summaryValue As Double, ByRef spentFormat As String, ByRef otherFormat As String, ByRef infoFormat As String, ByRef levelFormat As String, ByRef percentFormat As String, ByRef rowValues() As Object, ByRef rulers() As PanelObjects.RulerType, ByRef report As PanelObjects.HeType)
        ' A nonzero errorCode skips all rows and leaves rowCount untouched, then falls through to
        ' the shared settings call at the end.
        If errorCode = 0 Then
            ' Guards the heading block. With rowCount it limits the headings to the first loop
            ' pass.
            Dim headerWritten As Integer = 0
            rowCount = 0
            ' Element zero of the cumulative low-spent array is cleared before any rows are read.
            ' Rows themselves start at index 1.
            looks(lookIndex).BE.LoSpentCum(0) = 0.0#
            ' When lookCount is 0 the loop does not run, so no headings or rows are written and
            ' rowCount stays 0.
            For lookNumber As Integer = 1 To lookCount
                ' On the first pass both counters are 0. Afterwards headerWritten is 1 and
                ' rowCount is at least 1, so the block runs exactly once per call.
                If rowCount = 0 Or headerWritten = 0 Then
                    headerWritten = 1
                    ' Boundary kinds 0 to 3 each pick their own title string. Any other value
                    ' writes no title, but the rest of the headings still follow.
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
                    ' The summary value gets its own subheading, formatted like the spent columns,
                    ' only for designs numbered above 3.
                    If looks(0).GSDesign > 3 Then
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943313), 0, ValueFormatter.FormatValue(summaryValue, spentFormat), 0, report, 3)
                    End If
                    ' The subheadings name the bound whose rows will be shown. Kind 2 names BFH,
                    ' kinds 0 and 1 name BFE, and kind 3 names both, on two lines.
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
                    ' Each header array has thirteen entries, but only the first seven are passed
                    ' on. They line up with row columns 0 to 6.
                    Dim headerLine1() As String = {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1942525), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1478074), "", "", "", "", "", ""}
                    Dim headerLine2() As String = {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1942546), StringTable.GetResourceString(124994), StringTable.GetResourceString(1894965), "", "", "", "", "", ""}
                    Dim headerLine3() As String = {StringTable.GetResourceString(281104), StringTable.GetResourceString(74411), StringTable.GetResourceString(1943587), StringTable.GetResourceString(1894965), StringTable.GetResourceString(1942613), StringTable.GetResourceString(1943587), StringTable.GetResourceString(124994), "", "", "", "", "", ""}
                    Dim headerLine4() As String = {StringTable.GetResourceString(74400), StringTable.GetResourceString(1942634), StringTable.GetResourceString(1943608), StringTable.GetResourceString(1943587), StringTable.GetResourceString(1943629), StringTable.GetResourceString(1943608), StringTable.GetResourceString(1943587), "", "", "", "", "", ""}
                    ' The extra top header line appears only for designs 2, 3, 5, 6, 8 and 9.
                    ' Designs 1, 4 and 7 get three header lines instead of four.
                    Select Case looks(0).GSDesign
                        Case 2, 3, 5, 6, 8, 9
                            ArgumentBridge.InvokeLateCall(headerLine1(0), 0, headerLine1(1), 0, headerLine1(2), 0, headerLine1(3), 0, headerLine1(4), 0, headerLine1(5), 0, headerLine1(6), 0, report)
                    End Select
                    ' The remaining three header lines are written for every design, in this
                    ' order.
                    ArgumentBridge.InvokeLateCall(headerLine2(0), 0, headerLine2(1), 0, headerLine2(2), 0, headerLine2(3), 0, headerLine2(4), 0, headerLine2(5), 0, headerLine2(6), 0, report)
                    ArgumentBridge.InvokeLateCall(headerLine3(0), 0, headerLine3(1), 0, headerLine3(2), 0, headerLine3(3), 0, headerLine3(4), 0, headerLine3(5), 0, headerLine3(6), 0, report)
                    ArgumentBridge.InvokeLateCall(headerLine4(0), 0, headerLine4(1), 0, headerLine4(2), 0, headerLine4(3), 0, headerLine4(4), 0, headerLine4(5), 0, headerLine4(6), 0, report)
                End If
                ' The row array is recreated for each look, so a branch that fills nothing leaves
                ' entries 1 to 6 as Nothing rather than carrying values over from the previous
                ' look.
                ReDim rowValues(10)
                rowValues(0) = lookNumber.ToString()
                ' Looks past lookIndex are marked with a suffix on their number. For example, with
                ' lookIndex 2 and lookCount 4, rows 3 and 4 get the suffix.
                If lookNumber > lookIndex Then
                    rowValues(0) &= StringTable.GetResourceString(1942701)
                End If
                ' The row contents depend on the design. Designs 1, 2 and 3 fill nothing here, so
                ' their rows carry only the look number.
                Select Case looks(0).GSDesign
                    Case 1
                    Case 2
                    Case 3
                        ' Both direction branches are empty, so design 3 behaves like designs 1
                        ' and 2.
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1
                            Case 0
                        End Select
                    ' Designs 4 and 7 fill rows only for boundary kind 0. Direction 1 reads the
                    ' low-side BFE arrays and direction 0 the high-side ones.
                    Case 4, 7
                        ' A TestDirection other than 0 or 1 matches no case and leaves the row
                        ' columns empty.
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1
                                Select Case boundaryKind
                                    Case 0
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNumber), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BFE.LoSpentInc(lookNumber), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BFE.LoSpentCum(lookNumber), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BFE.NominalLevel(lookNumber), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BFE.LoSpentPctInc(lookNumber), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BFE.LoSpentPctCum(lookNumber), percentFormat)
                                End Select
                            Case 0
                                Select Case boundaryKind
                                    Case 0
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNumber), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BFE.HiSpentInc(lookNumber), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BFE.HiSpentCum(lookNumber), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BFE.NominalLevel(lookNumber), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BFE.HiSpentPctInc(lookNumber), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BFE.HiSpentPctCum(lookNumber), percentFormat)
                                End Select
                        End Select
                    ' Designs 5 and 8 ignore both direction and boundary kind and always show
                    ' BFE's total-spent columns.
                    Case 5, 8
                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNumber), infoFormat)
                        ' With FuncID 7 only the two spent columns are halved. For example, a
                        ' TotSpentInc of 0.05 is shown as 0.025, while the percentage columns are
                        ' shown unchanged.
                        If looks(lookIndex).BFE.FuncID = 7 Then
                            rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentInc(lookNumber) / 2.0#, spentFormat)
                            rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentCum(lookNumber) / 2.0#, spentFormat)
                        Else
                            rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentInc(lookNumber), spentFormat)
                            rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentCum(lookNumber), spentFormat)
                        End If
                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BFE.NominalLevel(lookNumber), levelFormat)
                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctInc(lookNumber), percentFormat)
                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctCum(lookNumber), percentFormat)
                    ' Designs 6 and 9 pick the bound and side from the boundary kind and
                    ' direction. Kind 1 reads BFE and kind 2 reads BFH, and direction 0 swaps low
                    ' and high relative to direction 1. Kind 0 fills nothing here.
                    Case 6, 9
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1
                                ' Here the scaling is the reverse of designs 5 and 8. FuncID 7
                                ' shows the raw spent values, while any other FuncID doubles them.
                                Select Case boundaryKind
                                    Case 1
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNumber), infoFormat)
                                        If looks(lookIndex).BFE.FuncID = 7 Then
                                            rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BFE.LoSpentInc(lookNumber), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BFE.LoSpentCum(lookNumber), spentFormat)
                                        Else
                                            ' For example, a LoSpentInc of 0.02 under a non-7
                                            ' FuncID is shown as 0.04. The percentage columns are
                                            ' not doubled.
                                            rowValues(2) = ValueFormatter.FormatValue(2.0# * looks(lookIndex).BFE.LoSpentInc(lookNumber), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(2.0# * looks(lookIndex).BFE.LoSpentCum(lookNumber), spentFormat)
                                        End If
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BFE.NominalLevel(lookNumber), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BFE.LoSpentPctInc(lookNumber), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BFE.LoSpentPctCum(lookNumber), percentFormat)
                                    ' Kind 2 with direction 1 uses BFH's high side. Its FuncID
                                    ' test reads BFH, not BFE.
                                    Case 2
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNumber), infoFormat)
                                        If looks(lookIndex).BFH.FuncID = 7 Then
                                            rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BFH.HiSpentInc(lookNumber), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BFH.HiSpentCum(lookNumber), spentFormat)
                                        Else
                                            rowValues(2) = ValueFormatter.FormatValue(2.0# * looks(lookIndex).BFH.HiSpentInc(lookNumber), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(2.0# * looks(lookIndex).BFH.HiSpentCum(lookNumber), spentFormat)
                                        End If
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BFH.NominalLevel(lookNumber), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BFH.HiSpentPctInc(lookNumber), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BFH.HiSpentPctCum(lookNumber), percentFormat)
                                    ' Kind 3 shows BFE's totals without any FuncID scaling, and
                                    ' the same block is repeated under direction 0.
                                    Case 3
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNumber), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentInc(lookNumber), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentCum(lookNumber), spentFormat)
                                        ' The level column has text only on the first look. Every
                                        ' later look gets an empty string instead of a formatted
                                        ' level.
                                        Select Case lookNumber
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctInc(lookNumber), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctCum(lookNumber), percentFormat)
                                End Select
                            ' In direction 0 the sides swap: kind 1 reads BFE's high arrays and
                            ' kind 2 reads BFH's low arrays, with the same FuncID doubling rule.
                            Case 0
                                Select Case boundaryKind
                                    Case 1
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNumber), infoFormat)
                                        If looks(lookIndex).BFE.FuncID = 7 Then
                                            rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BFE.HiSpentInc(lookNumber), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BFE.HiSpentCum(lookNumber), spentFormat)
                                        Else
                                            rowValues(2) = ValueFormatter.FormatValue(2.0# * looks(lookIndex).BFE.HiSpentInc(lookNumber), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(2.0# * looks(lookIndex).BFE.HiSpentCum(lookNumber), spentFormat)
                                        End If
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BFE.NominalLevel(lookNumber), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BFE.HiSpentPctInc(lookNumber), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BFE.HiSpentPctCum(lookNumber), percentFormat)
                                    Case 2
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNumber), infoFormat)
                                        If looks(lookIndex).BFH.FuncID = 7 Then
                                            rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BFH.LoSpentInc(lookNumber), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BFH.LoSpentCum(lookNumber), spentFormat)
                                        Else
                                            rowValues(2) = ValueFormatter.FormatValue(2.0# * looks(lookIndex).BFH.LoSpentInc(lookNumber), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(2.0# * looks(lookIndex).BFH.LoSpentCum(lookNumber), spentFormat)
                                        End If
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BFH.NominalLevel(lookNumber), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BFH.LoSpentPctInc(lookNumber), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BFH.LoSpentPctCum(lookNumber), percentFormat)
                                    Case 3
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNumber), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentInc(lookNumber), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentCum(lookNumber), spentFormat)
                                        Select Case lookNumber
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctInc(lookNumber), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctCum(lookNumber), percentFormat)
                                End Select
                        End Select
                End Select
                ' A row is counted and appended even when no branch filled its value columns.
                rowCount += 1
                ' Only columns 0 to 6 of the eleven-slot array reach the report. Slots 7 to 10 are
                ' never filled.
                ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(1), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)
            Next
            ' The footer appears exactly when the loop produced rows beyond lookIndex, which are
            ' the rows that received the suffix marker.
            If lookIndex < lookCount Then
                ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1942706), 0, report, 0)
            End If
        Else
            ' Error path: an error title followed by a blank subheading and a message subheading,
            ' with no column headers or rows.
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109728), 0, report)
            ArgumentBridge.AddFirstSubheading("", 0, report, 3)
            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943650), 0, report, 3)
        End If
        ' Runs on both paths, so the page layout and format settings are applied whether rows or
        ' the error text were written.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
    End Sub

End Module
