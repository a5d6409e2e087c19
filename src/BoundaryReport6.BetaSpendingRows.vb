' Builds a table of spending values into the report passed in, with one row for each look from 1
' to lastLook. When errorCode is zero, it first writes a title chosen by boundaryKind, some
' subheadings and up to four header rows, all once before the first row. For each look, it then
' fills rowValues(0) to (6) from the BFE or BFH arrays of looks(currentLook) and appends them as
' one row. Three settings choose which arrays are read: looks(0).GSDesign, BE.TestDirection and
' boundaryKind. When errorCode is nonzero, it writes an error title and message instead. On both
' paths the layout settings are applied by the final call, after all content has been written.
Partial Module BoundaryReport6
    ''' <summary>
    ''' rowCount is reset to zero and counts the rows appended, and rowValues is reallocated on
    ''' every look. Because both are ByRef, the caller sees the final row count and the last row's
    ''' array after the call. looks is indexed both at 0, for design-wide settings and names, and at
    ''' currentLook, for the per-look spending arrays.
    ''' </summary>
    Private Sub FillSpendingRows(ByRef boundaryKind As Integer, ByVal currentLook As Integer, ByRef lastLook As Integer, ByRef looks() As DesignModel.LookType, ByRef rowCount As Integer, ByRef errorCode As Integer, ByRef alpha As Double, ByRef spentFormat As String, ByRef lookFormat As String, ByRef infoFormat As String, ByRef levelFormat As String, ByRef percentFormat As String, ByRef rowValues() As Object, ByRef rulers() As PanelObjects.RulerType, ByRef report As PanelObjects.HeType)
        ' A zero errorCode means the table is built. Any other value takes the Else branch, which
        ' writes only an error title and message and leaves rowCount unchanged.
        If errorCode = 0 Then
            ' Set to 1 once the title, subheadings and column headers are written, so they are not
            ' repeated for later rows.
            Dim headerDone As Integer = 0
            rowCount = 0 'this is a counter for the labels
            ' Clears index 0 of the current look's BE.LoSpentCum before any row is built. The rows
            ' below read only indices 1 to lastLook.
            looks(currentLook).BE.LoSpentCum(0) = 0.0#
            ' If lastLook is below 1 the loop body never runs, so no title, header or row is
            ' written on this path. The footer check below still runs.
            For look As Integer = 1 To lastLook
                ' Both flags change on the first pass, since headerDone becomes 1 here and
                ' rowCount becomes 1 after the row is appended. So this block runs exactly once,
                ' before the first row.
                If (rowCount = 0) Or (headerDone = 0) Then 'rowCount = 0 needed to ensure firsts labels are used
                    headerDone = 1
                    ' Only boundaryKind values 0 to 3 set a title; any other value leaves the
                    ' report without one.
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
                    ' The alpha line, formatted with spentFormat, is added only for GSDesign
                    ' values above 3.
                    If looks(0).GSDesign > 3 Then
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943313), 0, ValueFormatter.FormatValue(alpha, spentFormat), 0, report, 3)
                    End If
                    ' Names the boundary set or sets shown. Kind 0 and kind 1 name BFE and kind 2
                    ' names BFH. Kind 3 writes both lines, reusing the resource texts of kinds 1
                    ' and 2.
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
                    ' Each header array holds 13 entries, but only entries 0 to 6 are passed on.
                    ' These line up with the seven row columns rowValues(0) to (6) appended below.
                    Dim headerRow0 As String() = {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1942525), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1478074), "", "", "", "", "", ""}
                    Dim headerRow1 As String() = {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1942546), StringTable.GetResourceString(124994), StringTable.GetResourceString(1894965), "", "", "", "", "", ""}
                    Dim headerRow2 As String() = {StringTable.GetResourceString(281104), StringTable.GetResourceString(74411), StringTable.GetResourceString(1943587), StringTable.GetResourceString(1894965), StringTable.GetResourceString(1942613), StringTable.GetResourceString(1943587), StringTable.GetResourceString(124994), "", "", "", "", "", ""}
                    Dim headerRow3 As String() = {StringTable.GetResourceString(74400), StringTable.GetResourceString(1942634), StringTable.GetResourceString(1943608), StringTable.GetResourceString(1943587), StringTable.GetResourceString(1943629), StringTable.GetResourceString(1943608), StringTable.GetResourceString(1943587), "", "", "", "", "", ""}
                    ' The extra top header row is written only for designs 2, 3, 5, 6, 8 and 9.
                    ' Every other design gets the three header rows that follow.
                    Select Case looks(0).GSDesign
                        Case 2, 3, 5, 6, 8, 9
                            ArgumentBridge.InvokeLateCall(headerRow0(0), 0, headerRow0(1), 0, headerRow0(2), 0, headerRow0(3), 0, headerRow0(4), 0, headerRow0(5), 0, headerRow0(6), 0, report)
                    End Select
                    ' These three header rows are always written, in this order, beneath any top
                    ' row.
                    ArgumentBridge.InvokeLateCall(headerRow1(0), 0, headerRow1(1), 0, headerRow1(2), 0, headerRow1(3), 0, headerRow1(4), 0, headerRow1(5), 0, headerRow1(6), 0, report)
                    ArgumentBridge.InvokeLateCall(headerRow2(0), 0, headerRow2(1), 0, headerRow2(2), 0, headerRow2(3), 0, headerRow2(4), 0, headerRow2(5), 0, headerRow2(6), 0, report)
                    ArgumentBridge.InvokeLateCall(headerRow3(0), 0, headerRow3(1), 0, headerRow3(2), 0, headerRow3(3), 0, headerRow3(4), 0, headerRow3(5), 0, headerRow3(6), 0, report)
                End If
                ' ReDim gives 11 new elements, all Nothing, on each look, so no value from the
                ' previous look carries into this row. Columns a branch below does not assign stay
                ' Nothing when appended.
                ReDim rowValues(10)
                ' Column 0 is the look number itself, for example "3" for look 3.
                rowValues(0) = (look).ToString
                ' Rows for looks past currentLook get a suffix appended to the label. With
                ' currentLook 2 and lastLook 4, looks 3 and 4 are marked and looks 1 and 2 are
                ' not.
                If look > currentLook Then
                    rowValues(0) &= StringTable.GetResourceString(1942701)
                End If
                ' Designs 1, 2 and 3, and any value not listed, assign nothing past the label, so
                ' their rows carry only column 0.
                Select Case looks(0).GSDesign
                    Case 1
                    Case 2
                    Case 3
                        Select Case looks(currentLook).BE.TestDirection
                            Case 1
                            Case 0
                        End Select
                    ' For designs 4 and 7, only boundaryKind 0 fills the columns, always from BFE.
                    ' Direction 1 reads the Lo arrays, direction 0 reads the Hi arrays, and any
                    ' other direction leaves the columns unset.
                    Case 4, 7
                        Select Case looks(currentLook).BE.TestDirection
                            Case 1
                                Select Case boundaryKind
                                    Case 0
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BFE.LoSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BFE.LoSpentCum(look), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(currentLook).BFE.NominalLevel(look), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BFE.LoSpentPctInc(look), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BFE.LoSpentPctCum(look), percentFormat)
                                End Select
                            Case 0
                                Select Case boundaryKind
                                    Case 0
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BFE.HiSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BFE.HiSpentCum(look), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(currentLook).BFE.NominalLevel(look), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BFE.HiSpentPctInc(look), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BFE.HiSpentPctCum(look), percentFormat)
                                End Select
                        End Select
                    ' Designs 5 and 8 read the BFE Tot arrays whatever the direction or
                    ' boundaryKind.
                    Case 5, 8
                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                        ' When FuncID is 7, the incremental and cumulative amounts are shown at
                        ' half their stored value, for example a TotSpentInc of 0.01 displays as
                        ' 0.005. The percentage columns below are never halved.
                        If looks(currentLook).BFE.FuncID = 7 Then
                            rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BFE.TotSpentInc(look) / 2.0, spentFormat)
                            rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BFE.TotSpentCum(look) / 2.0, spentFormat)
                        Else
                            rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BFE.TotSpentInc(look), spentFormat)
                            rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BFE.TotSpentCum(look), spentFormat)
                        End If
                        rowValues(4) = ValueFormatter.FormatValue(looks(currentLook).BFE.NominalLevel(look), levelFormat)
                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BFE.TotSpentPctInc(look), percentFormat)
                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BFE.TotSpentPctCum(look), percentFormat)
                    Case 6, 9
                        ' For designs 6 and 9, boundaryKind 1 reads BFE, kind 2 reads BFH and kind
                        ' 3 reads the BFE totals. Direction 1 pairs BFE with Lo and BFH with Hi,
                        ' and direction 0 swaps that pairing.
                        Select Case looks(currentLook).BE.TestDirection
                            Case 1
                                Select Case boundaryKind
                                    Case 1
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        ' This scaling runs the other way from designs 5 and 8.
                                        ' With FuncID 7 the stored amounts are shown as they are,
                                        ' and otherwise they are doubled, so a LoSpentInc of
                                        ' 0.0125 displays as 0.025. Percentages are shown
                                        ' unscaled.
                                        If looks(currentLook).BFE.FuncID = 7 Then
                                            rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BFE.LoSpentInc(look), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BFE.LoSpentCum(look), spentFormat)
                                        Else
                                            rowValues(2) = ValueFormatter.FormatValue(2.0 * looks(currentLook).BFE.LoSpentInc(look), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(2.0 * looks(currentLook).BFE.LoSpentCum(look), spentFormat)
                                        End If
                                        rowValues(4) = ValueFormatter.FormatValue(looks(currentLook).BFE.NominalLevel(look), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BFE.LoSpentPctInc(look), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BFE.LoSpentPctCum(look), percentFormat)
                                    Case 2
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        ' The scaling choice follows BFH's own FuncID here, not
                                        ' BFE's.
                                        If looks(currentLook).BFH.FuncID = 7 Then
                                            rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BFH.HiSpentInc(look), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BFH.HiSpentCum(look), spentFormat)
                                        Else
                                            rowValues(2) = ValueFormatter.FormatValue(2.0 * looks(currentLook).BFH.HiSpentInc(look), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(2.0 * looks(currentLook).BFH.HiSpentCum(look), spentFormat)
                                        End If
                                        rowValues(4) = ValueFormatter.FormatValue(looks(currentLook).BFH.NominalLevel(look), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BFH.HiSpentPctInc(look), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BFH.HiSpentPctCum(look), percentFormat)
                                    ' Kind 3 shows the BFE totals with no halving or doubling. The
                                    ' level column holds a fixed text instead of a formatted
                                    ' number.
                                    Case 3
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BFE.TotSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BFE.TotSpentCum(look), spentFormat)
                                        ' The fixed text appears only on look 1; look 2 and every
                                        ' later look get an empty level cell.
                                        Select Case look
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BFE.TotSpentPctInc(look), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BFE.TotSpentPctCum(look), percentFormat)
                                End Select
                            ' Direction 0 mirrors direction 1. Kind 1 reads BFE's Hi arrays and
                            ' kind 2 reads BFH's Lo arrays, with the same FuncID 7 doubling rule.
                            Case 0
                                Select Case boundaryKind
                                    Case 1
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        If looks(currentLook).BFE.FuncID = 7 Then
                                            rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BFE.HiSpentInc(look), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BFE.HiSpentCum(look), spentFormat)
                                        Else
                                            rowValues(2) = ValueFormatter.FormatValue(2.0 * looks(currentLook).BFE.HiSpentInc(look), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(2.0 * looks(currentLook).BFE.HiSpentCum(look), spentFormat)
                                        End If
                                        rowValues(4) = ValueFormatter.FormatValue(looks(currentLook).BFE.NominalLevel(look), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BFE.HiSpentPctInc(look), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BFE.HiSpentPctCum(look), percentFormat)
                                    Case 2
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        If looks(currentLook).BFH.FuncID = 7 Then
                                            rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BFH.LoSpentInc(look), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BFH.LoSpentCum(look), spentFormat)
                                        Else
                                            rowValues(2) = ValueFormatter.FormatValue(2.0 * looks(currentLook).BFH.LoSpentInc(look), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(2.0 * looks(currentLook).BFH.LoSpentCum(look), spentFormat)
                                        End If
                                        rowValues(4) = ValueFormatter.FormatValue(looks(currentLook).BFH.NominalLevel(look), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BFH.LoSpentPctInc(look), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BFH.LoSpentPctCum(look), percentFormat)
                                    ' The totals row reads the same arrays for both directions.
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
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BFE.TotSpentPctInc(look), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BFE.TotSpentPctCum(look), percentFormat)
                                End Select
                        End Select
                End Select
                ' Counted before the append, so after the loop rowCount equals lastLook. A nonzero
                ' rowCount also keeps the header block from running again.
                rowCount += 1
                ' Appends the label and the six value columns as one row. Entries 7 to 10 of
                ' rowValues are never passed.
                ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(1), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)
            Next look
            ' The footer is written only when some rows lie past currentLook, which are exactly
            ' the rows that got the suffix on their label.
            If currentLook < lastLook Then
                ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1942706), 0, report, 0)
            End If
        Else
            ' Error path: a title, a blank subheading as a spacer, then the message subheading. No
            ' header or data rows are written.
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109728), 0, report)
            ArgumentBridge.AddFirstSubheading("", 0, report, 3)
            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943650), 0, report, 3)
        End If
        ' Runs on both paths and comes after every content call, so any new content must be added
        ' above it.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double], 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
    End Sub

End Module
