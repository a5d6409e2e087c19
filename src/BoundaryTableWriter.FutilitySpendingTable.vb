' Builds a boundary spending table into a report, one row per look, from the boundary data stored
' for the current look. When no error is flagged, the report gets a title and subheadings picked
' by boundaryKind, then up to four header rows, then one formatted row for each look from 1 to
' lookCount. The design number on looks(0) decides which spending series, if any, go into each
' row, and boundaryKind with the test direction picks the lower, upper or total series. When an
' error is flagged, a short message replaces the table. Both paths end by applying the same layout
' settings to the report.
Partial Friend Module BoundaryTableWriter
    ''' <summary>
    ''' The report and rulers are used as passed in; rowCount and rowCells are outputs. rowCount
    ''' ends as the number of rows appended, and rowCells holds the last row built, because a new
    ''' array replaces it on each pass. boundaryKind is matched against 0 to 3; any other value gets
    ''' no title or boundary subheading and no filled columns. currentLook indexes looks for every
    ''' data read, while looks(0) supplies the design number and the boundary names in the headings.
    ''' </summary>
    Private Sub FillSpendingRows(ByRef boundaryKind As Integer, currentLook As Integer, ByRef lookCount As Integer, ByRef looks As DesignModel.LookType(), ByRef rowCount As Integer, ByRef errorCode As Integer, ByRef headingValue As Double, ByRef spentFormat As String, ByRef boundaryFormat As String, ByRef infoFormat As String, ByRef levelFormat As String, ByRef percentFormat As String, ByRef rowCells As Object(), ByRef rulers As PanelObjects.RulerType(), ByRef report As PanelObjects.HeType)
        ' A nonzero errorCode skips all table output and goes to the message branch at the end.
        If errorCode = 0 Then
            ' Works with rowCount so that the heading block runs only once.
            Dim headerDone As Integer = 0
            rowCount = 0
            ' Clears slot 0 of the cumulative lower spending on the BE record of the current look.
            ' The row loop below starts at look 1 and reads only the BFE and BFH series, so this
            ' slot is never printed.
            looks(currentLook).BE.LoSpentCum(0) = 0

            For look As Integer = 1 To lookCount
                ' On the first pass headerDone is 0, so the headings are written. After that
                ' headerDone is 1 and rowCount is at least 1, so the test is false for every later
                ' look. If lookCount is below 1 the loop never runs, and the report gets no
                ' headings and no rows.
                If rowCount = 0 Or headerDone = 0 Then
                    headerDone = 1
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
                    ' Only designs above 3 get this subheading, which shows headingValue formatted
                    ' with the spending format.
                    If looks(0).GSDesign > 3 Then
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943313), 0, NumberFormatter.FormatValue(headingValue, spentFormat), 0, report, 3)
                    End If

                    ' Kinds 0, 1 and 3 name the BFE boundary and kind 2 names the BFH boundary.
                    ' Kind 3 adds both subheadings, BFE first.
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

                    ' The four header rows each have 13 cells, but only cells 0 to 6 are passed to
                    ' the report, so the blank trailing cells never appear. Each row has the same
                    ' seven columns as the data rows built below.
                    Dim cells1(12) As String
                    cells1(0) = StringTable.GetResourceString(281104)
                    cells1(1) = StringTable.GetResourceString(1478227)
                    cells1(2) = StringTable.GetResourceString(1478074)
                    cells1(3) = StringTable.GetResourceString(1478074)
                    cells1(4) = StringTable.GetResourceString(1942525)
                    cells1(5) = StringTable.GetResourceString(1478074)
                    cells1(6) = StringTable.GetResourceString(1478074)
                    cells1(7) = ""
                    cells1(8) = ""
                    cells1(9) = ""
                    cells1(10) = ""
                    cells1(11) = ""
                    cells1(12) = ""
                    Dim header1 As String() = cells1
                    Dim cells2(12) As String
                    cells2(0) = StringTable.GetResourceString(281104)
                    cells2(1) = StringTable.GetResourceString(1478227)
                    cells2(2) = StringTable.GetResourceString(1478074)
                    cells2(3) = StringTable.GetResourceString(1478074)
                    cells2(4) = StringTable.GetResourceString(1942546)
                    cells2(5) = StringTable.GetResourceString(124994)
                    cells2(6) = StringTable.GetResourceString(1894965)
                    cells2(7) = ""
                    cells2(8) = ""
                    cells2(9) = ""
                    cells2(10) = ""
                    cells2(11) = ""
                    cells2(12) = ""
                    Dim header2 As String() = cells2
                    Dim cells3(12) As String
                    cells3(0) = StringTable.GetResourceString(281104)
                    cells3(1) = StringTable.GetResourceString(74411)
                    cells3(2) = StringTable.GetResourceString(1943587)
                    cells3(3) = StringTable.GetResourceString(1894965)
                    cells3(4) = StringTable.GetResourceString(1942613)
                    cells3(5) = StringTable.GetResourceString(1943587)
                    cells3(6) = StringTable.GetResourceString(124994)
                    cells3(7) = ""
                    cells3(8) = ""
                    cells3(9) = ""
                    cells3(10) = ""
                    cells3(11) = ""
                    cells3(12) = ""
                    Dim header3 As String() = cells3
                    Dim cells4(12) As String
                    cells4(0) = StringTable.GetResourceString(74400)
                    cells4(1) = StringTable.GetResourceString(1942634)
                    cells4(2) = StringTable.GetResourceString(1943608)
                    cells4(3) = StringTable.GetResourceString(1943587)
                    cells4(4) = StringTable.GetResourceString(1943629)
                    cells4(5) = StringTable.GetResourceString(1943608)
                    cells4(6) = StringTable.GetResourceString(1943587)
                    cells4(7) = ""
                    cells4(8) = ""
                    cells4(9) = ""
                    cells4(10) = ""
                    cells4(11) = ""
                    cells4(12) = ""
                    Dim header4 As String() = cells4

                    ' The first header row is added only for designs 2, 3, 5, 6, 8 and 9. Designs
                    ' 1, 4 and 7 start with the second header row.
                    Select Case looks(0).GSDesign
                        Case 2, 3, 5, 6, 8, 9
                            ArgumentBridge.InvokeLateCall(header1(0), 0, header1(1), 0, header1(2), 0, header1(3), 0, header1(4), 0, header1(5), 0, header1(6), 0, report)
                    End Select

                    ' These three header rows are written for every design, and always in this
                    ' order.
                    ArgumentBridge.InvokeLateCall(header2(0), 0, header2(1), 0, header2(2), 0, header2(3), 0, header2(4), 0, header2(5), 0, header2(6), 0, report)
                    ArgumentBridge.InvokeLateCall(header3(0), 0, header3(1), 0, header3(2), 0, header3(3), 0, header3(4), 0, header3(5), 0, header3(6), 0, report)
                    ArgumentBridge.InvokeLateCall(header4(0), 0, header4(1), 0, header4(2), 0, header4(3), 0, header4(4), 0, header4(5), 0, header4(6), 0, report)
                End If

                ' The array has 11 slots, but only slots 0 to 6 are ever set or sent. Slots left
                ' unassigned by the branches below stay Nothing.
                rowCells = New Object(10) {}
                ' Column 0 is the look number as text. For example, look 3 gives "3".
                rowCells(0) = look.ToString
                ' Looks after the current one get a suffix, which marks rows beyond currentLook.
                ' The footer written after the loop applies to those rows.
                If look > currentLook Then
                    rowCells(0) &= StringTable.GetResourceString(1942701)
                End If


                ' The branch is chosen by the design on looks(0), but every value is read from
                ' looks(currentLook). For designs 1, 2 and 3, no branch fills columns 1 to 6, so
                ' those rows carry only the look label.
                Select Case looks(0).GSDesign
                    Case 1
                    Case 2
                    Case 3
                        Select Case looks(currentLook).BE.TestDirection
                            Case 1

                            Case 0

                        End Select

                    ' Designs 4 and 7 fill columns only when boundaryKind is 0. Test direction 1
                    ' reads the lower (Lo) series of BFE, and direction 0 reads the upper (Hi)
                    ' series. Any other direction leaves the row with only its label.
                    Case 4, 7
                        Select Case looks(currentLook).BE.TestDirection
                            Case 1
                                Select Case boundaryKind
                                    Case 0
                                        ' Column order: information proportion, incremental spent,
                                        ' cumulative spent, nominal level, then incremental and
                                        ' cumulative percent spent.
                                        rowCells(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        rowCells(2) = NumberFormatter.FormatValue(looks(currentLook).BFE.LoSpentInc(look), spentFormat)
                                        rowCells(3) = NumberFormatter.FormatValue(looks(currentLook).BFE.LoSpentCum(look), spentFormat)
                                        rowCells(4) = NumberFormatter.FormatValue(looks(currentLook).BFE.NominalLevel(look), levelFormat)
                                        rowCells(5) = NumberFormatter.FormatValue(looks(currentLook).BFE.LoSpentPctInc(look), percentFormat)
                                        rowCells(6) = NumberFormatter.FormatValue(looks(currentLook).BFE.LoSpentPctCum(look), percentFormat)
                                End Select

                            Case 0
                                Select Case boundaryKind
                                    Case 0
                                        rowCells(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        rowCells(2) = NumberFormatter.FormatValue(looks(currentLook).BFE.HiSpentInc(look), spentFormat)
                                        rowCells(3) = NumberFormatter.FormatValue(looks(currentLook).BFE.HiSpentCum(look), spentFormat)
                                        rowCells(4) = NumberFormatter.FormatValue(looks(currentLook).BFE.NominalLevel(look), levelFormat)
                                        rowCells(5) = NumberFormatter.FormatValue(looks(currentLook).BFE.HiSpentPctInc(look), percentFormat)
                                        rowCells(6) = NumberFormatter.FormatValue(looks(currentLook).BFE.HiSpentPctCum(look), percentFormat)
                                End Select
                        End Select
                    ' Designs 5 and 8 ignore both the test direction and boundaryKind and always
                    ' show the BFE total (Tot) series.
                    Case 5, 8
                        rowCells(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                        ' When BFE.FuncID is 7, only the two spent columns are halved. For
                        ' example, a TotSpentInc of 0.05 is shown as 0.025, while the percent
                        ' columns keep their stored values.
                        If looks(currentLook).BFE.FuncID = 7 Then
                            rowCells(2) = NumberFormatter.FormatValue(looks(currentLook).BFE.TotSpentInc(look) / 2, spentFormat)
                            rowCells(3) = NumberFormatter.FormatValue(looks(currentLook).BFE.TotSpentCum(look) / 2, spentFormat)
                        Else
                            rowCells(2) = NumberFormatter.FormatValue(looks(currentLook).BFE.TotSpentInc(look), spentFormat)
                            rowCells(3) = NumberFormatter.FormatValue(looks(currentLook).BFE.TotSpentCum(look), spentFormat)
                        End If

                        rowCells(4) = NumberFormatter.FormatValue(looks(currentLook).BFE.NominalLevel(look), levelFormat)
                        rowCells(5) = NumberFormatter.FormatValue(looks(currentLook).BFE.TotSpentPctInc(look), percentFormat)
                        rowCells(6) = NumberFormatter.FormatValue(looks(currentLook).BFE.TotSpentPctCum(look), percentFormat)
                    ' Designs 6 and 9 switch on both direction and boundaryKind. Kind 1 reads BFE,
                    ' kind 2 reads BFH, and kind 3 reads the BFE totals. Kind 0 leaves the row
                    ' with only its label.
                    Case 6, 9
                        Select Case looks(currentLook).BE.TestDirection
                            Case 1
                                Select Case boundaryKind
                                    Case 1
                                        rowCells(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)

                                        ' In this branch the spent values are shown unchanged only
                                        ' when FuncID is 7. Any other FuncID doubles them, which
                                        ' is the opposite of the halving used for designs 5 and 8.
                                        If looks(currentLook).BFE.FuncID = 7 Then
                                            rowCells(2) = NumberFormatter.FormatValue(looks(currentLook).BFE.LoSpentInc(look), spentFormat)
                                            rowCells(3) = NumberFormatter.FormatValue(looks(currentLook).BFE.LoSpentCum(look), spentFormat)

                                        Else
                                            ' Doubling example: a stored LoSpentInc of 0.0125 is
                                            ' printed as 0.025. The percent columns below are not
                                            ' doubled.
                                            rowCells(2) = NumberFormatter.FormatValue(2 * looks(currentLook).BFE.LoSpentInc(look), spentFormat)
                                            rowCells(3) = NumberFormatter.FormatValue(2 * looks(currentLook).BFE.LoSpentCum(look), spentFormat)
                                        End If

                                        rowCells(4) = NumberFormatter.FormatValue(looks(currentLook).BFE.NominalLevel(look), levelFormat)
                                        rowCells(5) = NumberFormatter.FormatValue(looks(currentLook).BFE.LoSpentPctInc(look), percentFormat)
                                        rowCells(6) = NumberFormatter.FormatValue(looks(currentLook).BFE.LoSpentPctCum(look), percentFormat)
                                    ' With direction 1, the BFH boundary shows its upper (Hi)
                                    ' series, whereas the BFE boundary in kind 1 shows its lower
                                    ' series.
                                    Case 2
                                        rowCells(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)

                                        ' The FuncID check here uses BFH's own FuncID, not BFE's.
                                        If looks(currentLook).BFH.FuncID = 7 Then
                                            rowCells(2) = NumberFormatter.FormatValue(looks(currentLook).BFH.HiSpentInc(look), spentFormat)
                                            rowCells(3) = NumberFormatter.FormatValue(looks(currentLook).BFH.HiSpentCum(look), spentFormat)

                                        Else
                                            rowCells(2) = NumberFormatter.FormatValue(2 * looks(currentLook).BFH.HiSpentInc(look), spentFormat)
                                            rowCells(3) = NumberFormatter.FormatValue(2 * looks(currentLook).BFH.HiSpentCum(look), spentFormat)
                                        End If

                                        rowCells(4) = NumberFormatter.FormatValue(looks(currentLook).BFH.NominalLevel(look), levelFormat)
                                        rowCells(5) = NumberFormatter.FormatValue(looks(currentLook).BFH.HiSpentPctInc(look), percentFormat)
                                        rowCells(6) = NumberFormatter.FormatValue(looks(currentLook).BFH.HiSpentPctCum(look), percentFormat)

                                    ' Kind 3 shows BFE totals without any FuncID scaling. Column 4
                                    ' holds a fixed resource text instead of a nominal level.
                                    Case 3
                                        rowCells(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        rowCells(2) = NumberFormatter.FormatValue(looks(currentLook).BFE.TotSpentInc(look), spentFormat)
                                        rowCells(3) = NumberFormatter.FormatValue(looks(currentLook).BFE.TotSpentCum(look), spentFormat)

                                        ' Only the first look gets the text; look 2 and every
                                        ' later look get an empty cell.
                                        Select Case look
                                            Case 1
                                                rowCells(4) = StringTable.GetResourceString(834185)

                                            Case 2
                                                rowCells(4) = ""
                                            Case Else
                                                rowCells(4) = ""
                                        End Select

                                        rowCells(5) = NumberFormatter.FormatValue(looks(currentLook).BFE.TotSpentPctInc(look), percentFormat)
                                        rowCells(6) = NumberFormatter.FormatValue(looks(currentLook).BFE.TotSpentPctCum(look), percentFormat)
                                End Select
                            ' Direction 0 mirrors direction 1 with Lo and Hi swapped: BFE shows Hi
                            ' and BFH shows Lo.
                            Case 0
                                Select Case boundaryKind
                                    Case 1
                                        rowCells(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)

                                        ' The same rule applies as for direction 1: values are
                                        ' shown as stored only for FuncID 7, and are doubled
                                        ' otherwise.
                                        If looks(currentLook).BFE.FuncID = 7 Then
                                            rowCells(2) = NumberFormatter.FormatValue(looks(currentLook).BFE.HiSpentInc(look), spentFormat)
                                            rowCells(3) = NumberFormatter.FormatValue(looks(currentLook).BFE.HiSpentCum(look), spentFormat)

                                        Else
                                            rowCells(2) = NumberFormatter.FormatValue(2 * looks(currentLook).BFE.HiSpentInc(look), spentFormat)
                                            rowCells(3) = NumberFormatter.FormatValue(2 * looks(currentLook).BFE.HiSpentCum(look), spentFormat)
                                        End If

                                        rowCells(4) = NumberFormatter.FormatValue(looks(currentLook).BFE.NominalLevel(look), levelFormat)
                                        rowCells(5) = NumberFormatter.FormatValue(looks(currentLook).BFE.HiSpentPctInc(look), percentFormat)
                                        rowCells(6) = NumberFormatter.FormatValue(looks(currentLook).BFE.HiSpentPctCum(look), percentFormat)

                                    Case 2
                                        rowCells(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)

                                        ' The FuncID check again reads BFH, because this branch
                                        ' prints the BFH series.
                                        If looks(currentLook).BFH.FuncID = 7 Then
                                            rowCells(2) = NumberFormatter.FormatValue(looks(currentLook).BFH.LoSpentInc(look), spentFormat)
                                            rowCells(3) = NumberFormatter.FormatValue(looks(currentLook).BFH.LoSpentCum(look), spentFormat)

                                        Else
                                            rowCells(2) = NumberFormatter.FormatValue(2 * looks(currentLook).BFH.LoSpentInc(look), spentFormat)
                                            rowCells(3) = NumberFormatter.FormatValue(2 * looks(currentLook).BFH.LoSpentCum(look), spentFormat)
                                        End If

                                        rowCells(4) = NumberFormatter.FormatValue(looks(currentLook).BFH.NominalLevel(look), levelFormat)
                                        rowCells(5) = NumberFormatter.FormatValue(looks(currentLook).BFH.LoSpentPctInc(look), percentFormat)
                                        rowCells(6) = NumberFormatter.FormatValue(looks(currentLook).BFH.LoSpentPctCum(look), percentFormat)

                                    ' This branch matches the direction 1 kind 3 branch exactly,
                                    ' so both directions give the same totals row.
                                    Case 3
                                        rowCells(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        rowCells(2) = NumberFormatter.FormatValue(looks(currentLook).BFE.TotSpentInc(look), spentFormat)
                                        rowCells(3) = NumberFormatter.FormatValue(looks(currentLook).BFE.TotSpentCum(look), spentFormat)

                                        ' Cases 2 and Else both blank the cell, so only look 1
                                        ' carries the text.
                                        Select Case look
                                            Case 1
                                                rowCells(4) = StringTable.GetResourceString(834185)

                                            Case 2
                                                rowCells(4) = ""
                                            Case Else
                                                rowCells(4) = ""

                                        End Select

                                        rowCells(5) = NumberFormatter.FormatValue(looks(currentLook).BFE.TotSpentPctInc(look), percentFormat)
                                        rowCells(6) = NumberFormatter.FormatValue(looks(currentLook).BFE.TotSpentPctCum(look), percentFormat)
                                End Select

                        End Select
                End Select

                ' rowCount is bumped before the row is appended, so it equals the number of rows
                ' written so far. The heading test at the top of the loop relies on it.
                rowCount += 1
                ' Only the seven columns 0 to 6 are sent. Columns that no branch set are passed as
                ' Nothing.
                ArgumentBridge.AppendNumberedValues(rowCells(0), 0, rowCells(1), 0, rowCells(2), 0, rowCells(3), 0, rowCells(4), 0, rowCells(5), 0, rowCells(6), 0, report, "", 0)
            Next

            ' The footer appears only when some looks come after currentLook, which are the same
            ' rows that got the suffix in column 0. If currentLook equals or exceeds lookCount, no
            ' footer is written.
            If currentLook < lookCount Then
                ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1942706), 0, report, 0)
            End If
        Else
            ' Error path: a title, a blank subheading and a message subheading replace the table.
            ' rowCount and rowCells are left as the caller passed them.
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109728), 0, report)
            ArgumentBridge.AddFirstSubheading("", 0, report, 3)
            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943650), 0, report, 3)
        End If

        ' Runs on both paths, so the layout settings are applied whether a table or the error
        ' message was written.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
    End Sub

End Module
