' Builds a report table of error spending per look by pushing text into a report object through
' ArgumentBridge, with numbers taken from the look records and labels from StringTable. The single
' routine works in a fixed order: title and subheadings, then up to four column-heading rows, then
' one data row per look, then an optional footer, and finally the layout settings. Which spending
' series fills a row depends on the design code in looks(0), on the chosen boundary set and, for
' some designs, on the test direction of the reported look. All number formatting goes through
' ValueFormatter, using format strings supplied by the caller.
Partial Module BoundaryCalculator6

#Region "Scaled Sample Space"
    'CYCLES......RULERS
    Private Sub WriteSpendingRows(ByRef boundaryKind As Integer, ByVal lookIndex As Integer, ByRef lookCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rowCount As Integer, ByRef errorCode As Integer, ByRef dTargetPct As Double, ByRef spentFormat As String, ByRef otherFormat As String, ByRef infoFormat As String, ByRef nominalFormat As String, ByRef percentFormat As String, ByRef rowValues() As Object, ByRef rulers() As PanelObjects.RulerType, ByRef report As PanelObjects.HeType)
        ' Writes the error-spending table, one row per look from 1 to lookCount. Row values come
        ' from looks(lookIndex), while design code and boundary names come from looks(0).
        ' boundaryKind picks which boundary set is reported (0 to 3). When errorCode is nonzero no table is
        ' written and a title with a note takes its place. On return rowCount holds the number of
        ' rows written.
        Dim R As Integer
        ' j is both the loop counter and the look number shown in column 0, and it indexes every
        ' per-look array read for a filled row, so those arrays must reach index lookCount.
        Dim j As Integer
        ' strg, strx and sdSg hold the three heading rows written for every design, in that order.
        ' Each has thirteen entries, but only the first seven are passed on, matching the seven
        ' cells of a data row.
        Dim strg() As String
        Dim strx() As String
        Dim sdSg() As String
        ' sHdr holds an extra top heading row that is written only for some design codes.
        Dim sHdr() As String
        ' Only errorCode = 0 yields a table; any other value, positive or negative, takes the note
        ' branch.
        If errorCode = 0 Then
            ' R and rowCount both start at zero so the heading block below runs on the first look
            ' only. R is set to 1 inside it and rowCount grows with every row, so the test fails from
            ' the second look on.
            R = 0
            rowCount = 0
            ' Index 0 of the lower cumulative spending in BE is zeroed before any row is written.
            ' The write goes into the caller's looks array and stays after return. Rows read their
            ' values from BFE and BFH, not BE, so the table itself never shows this entry.
            looks(lookIndex).BE.LoSpentCum(0) = 0
            ' A lookCount of zero or less skips the loop entirely. Then no title, subheadings or
            ' headings are written, rowCount stays 0, and only the footer test and the settings
            ' call still run.
            For j = 1 To lookCount
                If (rowCount = 0) Or (R = 0) Then
                    R = 1
                    ' A boundaryKind outside 0 to 3 writes no title, and the subheading select below adds
                    ' nothing for it either.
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
                    ' Only design codes above 3 get the target percentage subheading,
                    ' formatted with spentFormat.
                    If looks(0).GSDesign > 3 Then
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943313), 0, ValueFormatter.FormatValue(dTargetPct, spentFormat), 0, report, 3)
                    End If
                    ' boundaryKind = 3 reports both boundary sets, so both names are listed.
                    Select Case boundaryKind
                        Case 0
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943390), 0, looks(0).BFE.Name, 0, report, 3)
                        Case 1
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943453), 0, looks(0).BFE.Name, 0, report, 3)
                        Case 2
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943520), 0, looks(0).BFH.Name, 0, report, 3)
                        Case 3
                            ' Case 3 reuses the boundaryKind 1 label for BFE and the boundaryKind
                            ' 2 label for BFH, so the two names appear in that order.
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943453), 0, looks(0).BFE.Name, 0, report, 3)
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943520), 0, looks(0).BFH.Name, 0, report, 3)
                    End Select
                    ' The sHdr and strg rows share their first four cells and differ only from the
                    ' fifth cell on.
                    sHdr = New String() {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227),
                                         StringTable.GetResourceString(1478074), StringTable.GetResourceString(1478074),
                                         StringTable.GetResourceString(1942525), StringTable.GetResourceString(1478074),
                                         StringTable.GetResourceString(1478074), "", "", "", "", "", ""}
                    strg = New String() {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227),
                                         StringTable.GetResourceString(1478074), StringTable.GetResourceString(1478074),
                                         StringTable.GetResourceString(1942546), StringTable.GetResourceString(124994),
                                         StringTable.GetResourceString(1894965), "", "", "", "", "", ""}
                    strx = New String() {StringTable.GetResourceString(281104), StringTable.GetResourceString(74411),
                                         StringTable.GetResourceString(1943587), StringTable.GetResourceString(1894965),
                                         StringTable.GetResourceString(1942613), StringTable.GetResourceString(1943587),
                                         StringTable.GetResourceString(124994), "", "", "", "", "", ""}
                    sdSg = New String() {StringTable.GetResourceString(74400), StringTable.GetResourceString(1942634),
                                         StringTable.GetResourceString(1943608), StringTable.GetResourceString(1943587),
                                         StringTable.GetResourceString(1943629), StringTable.GetResourceString(1943608),
                                         StringTable.GetResourceString(1943587), "", "", "", "", "", ""}
                    ' The extra top heading row goes only with design codes 2, 3, 5, 6, 8 and 9.
                    ' Codes 1, 4 and 7, and any other code, start directly with the strg row.
                    Select Case looks(0).GSDesign
                        Case 2, 3, 5, 6, 8, 9
                            ArgumentBridge.InvokeLateCall(sHdr(0), 0, sHdr(1), 0, sHdr(2), 0, sHdr(3), 0, sHdr(4), 0, sHdr(5), 0, sHdr(6), 0, report)
                    End Select
                    ' Each heading row is passed as seven cells, each followed by a zero argument,
                    ' with the report as the last argument.
                    ArgumentBridge.InvokeLateCall(strg(0), 0, strg(1), 0, strg(2), 0, strg(3), 0, strg(4), 0, strg(5), 0, strg(6), 0, report)
                    ArgumentBridge.InvokeLateCall(strx(0), 0, strx(1), 0, strx(2), 0, strx(3), 0, strx(4), 0, strx(5), 0, strx(6), 0, report)
                    ArgumentBridge.InvokeLateCall(sdSg(0), 0, sdSg(1), 0, sdSg(2), 0, sdSg(3), 0, sdSg(4), 0, sdSg(5), 0, sdSg(6), 0, report)
                End If
                ' rowValues is reallocated for every look, so no cell carries over from the previous
                ' row. Branches that set nothing leave cells 1 to 6 as Nothing, and the row
                ' then shows only the look number. These include designs 1 to 3, a boundaryKind with no
                ' matching case, and a test direction other than 0 or 1.
                ReDim rowValues(10)
                ' Of the eleven slots made by ReDim, only 0 to 6 reach the report. Slot 0 holds
                ' the look number as text, for example "3" for the third look.
                rowValues(0) = j.ToString
                ' Looks past lookIndex get a marker appended to their number; the footer
                ' written after the loop goes with it.
                If j > lookIndex Then rowValues(0) &= StringTable.GetResourceString(1942701)
                ' Every branch that fills a row reads from looks(lookIndex) and writes cells 1 to
                ' 6 in the same order: InfoPropsAct, the incremental and cumulative spending,
                ' NominalLevel, then the incremental and cumulative percentages.
                Select Case looks(0).GSDesign
                    Case 1
                    Case 2
                    Case 3
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1
                            Case 0
                        End Select
                    ' For designs 4 and 7 only boundaryKind = 0 fills the row. Direction 1 reports the
                    ' lower spending and direction 0 the upper.
                    Case 4, 7
                        ' The direction comes from BE of the reported look, while every value in
                        ' these rows comes from BFE.
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1
                                Select Case boundaryKind
                                    Case 0
                                        ' BFH is never read for designs 4 and 7. The boundary name
                                        ' in the subheading and the values in the rows therefore
                                        ' both come from BFE.
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(j), infoFormat)
                                        ' Spending cells use spentFormat, the nominal level uses
                                        ' nominalFormat and both percentage cells use
                                        ' percentFormat, and this holds in every branch.
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BFE.LoSpentInc(j), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BFE.LoSpentCum(j), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BFE.NominalLevel(j), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BFE.LoSpentPctInc(j), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BFE.LoSpentPctCum(j), percentFormat)
                                End Select
                            Case 0
                                Select Case boundaryKind
                                    Case 0
                                        ' This is the same cell layout as direction 1, with the Hi
                                        ' series of BFE in place of the Lo series.
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(j), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BFE.HiSpentInc(j), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BFE.HiSpentCum(j), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BFE.NominalLevel(j), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BFE.HiSpentPctInc(j), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BFE.HiSpentPctCum(j), percentFormat)
                                End Select
                        End Select
                    ' Designs 5 and 8 fill the row whatever boundaryKind and the test direction are.
                    Case 5, 8
                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(j), infoFormat)
                        ' When BFE.FuncID is 7, the total spending is halved before formatting, so
                        ' a cumulative total of 0.05 is shown as 0.025. Any other FuncID shows the
                        ' total as stored. The nominal level and percentage cells are never
                        ' scaled.
                        If looks(lookIndex).BFE.FuncID = 7 Then
                            rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentInc(j) / 2, spentFormat)
                            rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentCum(j) / 2, spentFormat)
                        Else
                            rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentInc(j), spentFormat)
                            rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentCum(j), spentFormat)
                        End If
                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BFE.NominalLevel(j), nominalFormat)
                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctInc(j), percentFormat)
                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctCum(j), percentFormat)
                    ' Direction 1 is handled in the first select and jumps to nxtj123, so the
                    ' boundaryKind select after it, which serves direction 0, is skipped. Any other
                    ' direction also jumps and leaves the row empty.
                    Case 6, 9
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1
                                Select Case boundaryKind
                                    Case 1
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(j), infoFormat)
                                        ' The FuncID rule here is the reverse of designs 5 and 8.
                                        ' FuncID 7 shows the lower spending as stored, and any
                                        ' other value doubles it, so an incremental 0.0125 is
                                        ' shown as 0.025. The percentage cells stay unscaled.
                                        If looks(lookIndex).BFE.FuncID = 7 Then
                                            rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BFE.LoSpentInc(j), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BFE.LoSpentCum(j), spentFormat)
                                        Else
                                            rowValues(2) = ValueFormatter.FormatValue(2 * looks(lookIndex).BFE.LoSpentInc(j), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(2 * looks(lookIndex).BFE.LoSpentCum(j), spentFormat)
                                        End If
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BFE.NominalLevel(j), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BFE.LoSpentPctInc(j), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BFE.LoSpentPctCum(j), percentFormat)
                                        ' The jump skips the direction 0 boundaryKind select
                                        ' below. Without it, that select would run next, and its
                                        ' Case 1 would overwrite these cells with the Hi series.
                                        GoTo nxtj123
                                    Case 2
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(j), infoFormat)
                                        ' boundaryKind 2 reads BFH throughout, including its own
                                        ' FuncID, so the scaling of this row depends only on BFH.
                                        If looks(lookIndex).BFH.FuncID = 7 Then
                                            rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BFH.HiSpentInc(j), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BFH.HiSpentCum(j), spentFormat)
                                        Else
                                            rowValues(2) = ValueFormatter.FormatValue(2 * looks(lookIndex).BFH.HiSpentInc(j), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(2 * looks(lookIndex).BFH.HiSpentCum(j), spentFormat)
                                        End If
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BFH.NominalLevel(j), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BFH.HiSpentPctInc(j), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BFH.HiSpentPctCum(j), percentFormat)
                                        GoTo nxtj123
                                    ' boundaryKind 3 shows BFE totals without any FuncID scaling,
                                    ' and its nominal column holds a text label instead of a
                                    ' number.
                                    Case 3
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(j), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentInc(j), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentCum(j), spentFormat)
                                        ' Look 1 gets a resource text in the nominal column. Cases
                                        ' 2 and Else both give an empty string, so the nominal
                                        ' level itself is never shown for boundaryKind 3.
                                        Select Case j
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctInc(j), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctCum(j), percentFormat)
                                        GoTo nxtj123
                                    ' boundaryKind 0, or any value outside 1 to 3, jumps with
                                    ' cells 1 to 6 still Nothing.
                                    Case Else
                                        GoTo nxtj123
                                End Select
                            ' Direction 0 does nothing here and falls through to the boundaryKind
                            ' select below.
                            Case 0
                            Case Else
                                GoTo nxtj123
                        End Select
                        ' Reached only for direction 0. boundaryKind = 1 shows the upper spending of BFE
                        ' and boundaryKind = 2 the lower spending of BFH, the mirror of the direction 1
                        ' branch.
                        Select Case boundaryKind
                            Case 1
                                rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(j), infoFormat)
                                ' The FuncID rule matches direction 1: 7 keeps the stored value,
                                ' and anything else doubles it.
                                If looks(lookIndex).BFE.FuncID = 7 Then
                                    rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BFE.HiSpentInc(j), spentFormat)
                                    rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BFE.HiSpentCum(j), spentFormat)
                                Else
                                    rowValues(2) = ValueFormatter.FormatValue(2 * looks(lookIndex).BFE.HiSpentInc(j), spentFormat)
                                    rowValues(3) = ValueFormatter.FormatValue(2 * looks(lookIndex).BFE.HiSpentCum(j), spentFormat)
                                End If
                                rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BFE.NominalLevel(j), nominalFormat)
                                rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BFE.HiSpentPctInc(j), percentFormat)
                                rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BFE.HiSpentPctCum(j), percentFormat)
                            Case 2
                                rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(j), infoFormat)
                                If looks(lookIndex).BFH.FuncID = 7 Then
                                    rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BFH.LoSpentInc(j), spentFormat)
                                    rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BFH.LoSpentCum(j), spentFormat)
                                Else
                                    rowValues(2) = ValueFormatter.FormatValue(2 * looks(lookIndex).BFH.LoSpentInc(j), spentFormat)
                                    rowValues(3) = ValueFormatter.FormatValue(2 * looks(lookIndex).BFH.LoSpentCum(j), spentFormat)
                                End If
                                rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BFH.NominalLevel(j), nominalFormat)
                                rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BFH.LoSpentPctInc(j), percentFormat)
                                rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BFH.LoSpentPctCum(j), percentFormat)
                            ' This repeats the direction 1 Case 3 row cell for cell, so
                            ' boundaryKind 3 gives the same row for both directions. boundaryKind
                            ' 0 has no case here and leaves the row empty.
                            Case 3
                                rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(j), infoFormat)
                                rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentInc(j), spentFormat)
                                rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentCum(j), spentFormat)
                                Select Case j
                                    Case 1
                                        rowValues(4) = StringTable.GetResourceString(834185)
                                    Case 2
                                        rowValues(4) = ""
                                    Case Else
                                        rowValues(4) = ""
                                End Select
                                rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctInc(j), percentFormat)
                                rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctCum(j), percentFormat)
                        End Select
                End Select
' Every path through the design select ends here, whether by jump or by falling through, so each
' look yields exactly one appended row.
nxtj123:
                ' rowCount counts rows written and is tested at the top of the loop. It grows on
                ' every pass, including those that jump here with empty cells.
                rowCount += 1
                ' The row goes out as seven cells, each followed by a zero argument, with an empty
                ' string and a zero after the report. Cells never assigned in this pass are passed
                ' as Nothing.
                ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(1), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)
            Next j
            ' The footer appears only when the table runs past lookIndex, that is, when some
            ' rows carry the marker added above.
            If (lookIndex < lookCount) Then
                ' With lookIndex = 4 and lookCount = 4 this is skipped. With lookIndex = 3 it is
                ' written once, after the last row.
                ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1942706), 0, report, 0)
            End If
        Else
            ' The error branch never touches rowCount, rowValues or the looks array, so rowCount
            ' keeps whatever value the caller passed in.
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109728), 0, report)
            ' An empty subheading comes before the note subheading. Both use the overload without
            ' a separate value argument.
            ArgumentBridge.AddFirstSubheading("", 0, report, 3)
            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943650), 0, report, 3)
        End If
        ' The settings are applied last on both branches, after everything else has been added to
        ' report, with the same fixed arguments every time.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center,
                     ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0,
                     Pass2023.Enums._Precision.Double, 1, 1 / 4, 1 / 2, 1, 1 / 2, 1 / 2, 1 / 2, 1 / 2, 1 / 4, 1 / 4, 1 / 4, 1 / 2, 1 / 2)
    End Sub

#End Region 'Scaled Sample Space
End Module
