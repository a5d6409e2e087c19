' Builds one report table of spending per stage for the design in looks(lookIndex), or a short
' notice when errorCode is nonzero, by calling ArgumentBridge on the report passed in.
' WriteSpendingRows writes a title, subheadings and heading rows once, then one row for each stage
' from 1 to lookCount. The values in each row depend on looks(0).GSDesign, on the test direction
' of looks(lookIndex).BE, on boundaryKind and on each boundary's FuncID. The values come from the
' BFE and BFH spending arrays and are turned into text by NumberFormatter, using the caller's
' format strings. Layout settings are applied to the report last, whichever branch ran.
Partial Module BoundaryCalculator5
    ''' <summary>
    ''' Writes the spending table for the design in looks(lookIndex) when errorCode is 0, and otherwise a titled
    ''' notice with no table. rowCount and rowValues are ByRef, so the caller sees the row count and the
    ''' last row's values. The stage arrays are read at indices 1 to lookCount, so each needs at
    ''' least lookCount + 1 elements.
    ''' </summary>
    Private Sub WriteSpendingRows(ByRef boundaryKind As Integer, ByVal lookIndex As Integer, ByRef lookCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rowCount As Integer, ByRef errorCode As Integer, ByRef alpha As Double, ByRef probFormat As String, ByRef otherFormat As String, ByRef infoFormat As String, ByRef nominalFormat As String, ByRef pctFormat As String, ByRef rowValues() As Object, ByRef rulers() As PanelObjects.RulerType, ByRef report As PanelObjects.HeType)


        ' A nonzero errorCode skips every read of looks and of the format strings, so only this
        ' branch needs lookIndex, lookCount and the stage arrays to be valid.
        If errorCode = 0 Then 'Setup table
            ' Count2 is a local first-pass flag kept beside rowCount. The heading block is written
            ' when either of them is 0.
            Dim Count2 As Integer = 0
            rowCount = 0
            ' Sets the stage-0 slot of BE's lower cumulative spending array to 0 before any row is
            ' built. The loop itself reads only stages 1 and up, and it reads BFE and BFH rather
            ' than BE.
            looks(lookIndex).BE.LoSpentCum(0) = 0
            ' Runs once per stage, including both ends. For example, with lookCount 4 and
            ' lookIndex 2, rows 1 to 4 are written and stages 3 and 4 get the marker suffix.
            For g = 1 To lookCount
                ' rowCount and Count2 both start at 0 and become nonzero after the first stage. The
                ' titles, subheadings and column headings are therefore written once, above the
                ' first row. If lookCount is below 1, no headings or rows are written and rowCount
                ' stays 0.
                If rowCount = 0 Or Count2 = 0 Then
                    ' Count2 is set before the headings so that the next stage skips them, because
                    ' rowCount is raised only after a row is appended. VB's Or evaluates both
                    ' sides, but both are plain integer checks with no side effects.
                    Count2 = 1
                    ' A boundaryKind outside 0 to 3 gets no title here, and no body values further
                    ' down.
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

                    ' Designs above 3 add a subheading showing alpha, formatted with the
                    ' probability format, ahead of the boundary-name subheadings.
                    If looks(0).GSDesign > 3 Then
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943313), 0, NumberFormatter.FormatValue(alpha, probFormat), 0, report, 3)
                    End If

                    Select Case boundaryKind
                        Case 0
                            ' The boundary subheadings carry the Name of BFE for kinds 0 and 1 and
                            ' the Name of BFH for kind 2.
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943390), 0, looks(0).BFE.Name, 0, report, 3)
                        Case 1
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943453), 0, looks(0).BFE.Name, 0, report, 3)
                        Case 2
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943520), 0, looks(0).BFH.Name, 0, report, 3)
                        ' boundaryKind 3 writes both boundary subheadings, reusing the resource ids
                        ' from cases 1 and 2.
                        Case 3
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943453), 0, looks(0).BFE.Name, 0, report, 3)
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943520), 0, looks(0).BFH.Name, 0, report, 3)
                    End Select

                    ' Only entries 0 to 6 of each heading array are passed on, one per report
                    ' column, matching rowValues(0) to rowValues(6).
                    Dim C1() As String = {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1942525), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1478074), "", "", "", "", "", ""}
                    ' C2, C3 and C4 are written for every design, so a table gets three heading
                    ' rows, or four when C1 is added above them.
                    Dim C2() As String = {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1942546), StringTable.GetResourceString(124994), StringTable.GetResourceString(1894965), "", "", "", "", "", ""}
                    Dim C3() As String = {StringTable.GetResourceString(281104), StringTable.GetResourceString(74411), StringTable.GetResourceString(1943587), StringTable.GetResourceString(1894965), StringTable.GetResourceString(1942613), StringTable.GetResourceString(1943587), StringTable.GetResourceString(124994), "", "", "", "", "", ""}
                    Dim C4() As String = {StringTable.GetResourceString(74400), StringTable.GetResourceString(1942634), StringTable.GetResourceString(1943608), StringTable.GetResourceString(1943587), StringTable.GetResourceString(1943629), StringTable.GetResourceString(1943608), StringTable.GetResourceString(1943587), "", "", "", "", "", ""}

                    ' C1 becomes an extra top heading row only for designs 2, 3, 5, 6, 8 and 9.
                    ' Any other design starts at C2.
                    Select Case looks(0).GSDesign
                        Case 2, 3, 5, 6, 8, 9
                            ArgumentBridge.InvokeLateCall(C1(0), 0, C1(1), 0, C1(2), 0, C1(3), 0, C1(4), 0, C1(5), 0, C1(6), 0, report)
                    End Select

                    ArgumentBridge.InvokeLateCall(C2(0), 0, C2(1), 0, C2(2), 0, C2(3), 0, C2(4), 0, C2(5), 0, C2(6), 0, report)
                    ArgumentBridge.InvokeLateCall(C3(0), 0, C3(1), 0, C3(2), 0, C3(3), 0, C3(4), 0, C3(5), 0, C3(6), 0, report)
                    ArgumentBridge.InvokeLateCall(C4(0), 0, C4(1), 0, C4(2), 0, C4(3), 0, C4(4), 0, C4(5), 0, C4(6), 0, report)
                End If

                ' ReDim without Preserve makes a new 11-element array for each stage, so any
                ' column this stage does not fill is Nothing rather than a value left from the
                ' previous row. Only entries 0 to 6 are ever used. Because rowValues is ByRef, the
                ' caller ends up holding the last stage's array.
                ReDim rowValues(10)
                ' Column 0 is the stage number as text, for example "3" for the third stage.
                rowValues(0) = g.ToString
                ' Stages after lookIndex carry a marker suffix. The footer written after the loop
                ' appears exactly when such stages exist.
                If g > lookIndex Then rowValues(0) &= StringTable.GetResourceString(1942701)

                Select Case looks(0).GSDesign
                    ' Designs 1 and 2 fill no value columns, so columns 1 to 6 of their rows stay
                    ' Nothing.
                    Case 1

                    Case 2

                    Case 3
                        ' For design 3, both test directions leave columns 1 to 6 as Nothing.
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1

                            Case 0

                        End Select
                    ' Designs 4 and 7 show values only for boundaryKind 0. Test direction 1 reads the
                    ' lower spending arrays and direction 0 the upper ones.
                    Case 4, 7
                        ' For designs 4 and 7, a TestDirection other than 0 or 1, or a
                        ' boundaryKind other than 0, leaves columns 1 to 6 as Nothing.
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1
                                Select Case boundaryKind
                                    Case 0
                                        ' Every filled row uses this column order: information
                                        ' proportion, incremental spending, cumulative spending,
                                        ' nominal level, then incremental and cumulative
                                        ' percentages. Each column uses its own format string.
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(g), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFE.LoSpentInc(g), probFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFE.LoSpentCum(g), probFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BFE.NominalLevel(g), nominalFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BFE.LoSpentPctInc(g), pctFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BFE.LoSpentPctCum(g), pctFormat)
                                End Select
                            Case 0
                                Select Case boundaryKind
                                    Case 0
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(g), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFE.HiSpentInc(g), probFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFE.HiSpentCum(g), probFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BFE.NominalLevel(g), nominalFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BFE.HiSpentPctInc(g), pctFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BFE.HiSpentPctCum(g), pctFormat)
                                End Select
                        End Select
                    Case 5, 8
                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(g), infoFormat)
                        ' For designs 5 and 8 the spending is BFE's total over both sides, and it
                        ' does not depend on test direction or boundaryKind. FuncID 7 halves it,
                        ' so a TotSpentInc of 0.04 is shown as 0.02. The nominal level and the
                        ' percentage columns are never halved.
                        Select Case looks(lookIndex).BFE.FuncID
                            Case 7
                                rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentInc(g) / 2, probFormat)
                                rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentCum(g) / 2, probFormat)
                            Case Else
                                rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentInc(g), probFormat)
                                rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentCum(g), probFormat)
                        End Select
                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BFE.NominalLevel(g), nominalFormat)
                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctInc(g), pctFormat)
                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctCum(g), pctFormat)
                    ' Designs 6 and 9 show values only for boundaryKind 1 to 3. boundaryKind 1 reads BFE
                    ' and boundaryKind 2 reads BFH.
                    Case 6, 9
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1
                                Select Case boundaryKind
                                    Case 1
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(g), infoFormat)
                                        ' Here the scaling runs the other way from designs 5 and
                                        ' 8. FuncID 7 shows the stored value as it is, and any
                                        ' other FuncID doubles it, so a LoSpentInc of 0.0125 is
                                        ' shown as 0.025. The nominal level and the percentages
                                        ' are not scaled.
                                        Select Case looks(lookIndex).BFE.FuncID
                                            Case 7
                                                rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFE.LoSpentInc(g), probFormat)
                                                rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFE.LoSpentCum(g), probFormat)
                                            Case Else
                                                rowValues(2) = NumberFormatter.FormatValue(2 * looks(lookIndex).BFE.LoSpentInc(g), probFormat)
                                                rowValues(3) = NumberFormatter.FormatValue(2 * looks(lookIndex).BFE.LoSpentCum(g), probFormat)
                                        End Select
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BFE.NominalLevel(g), nominalFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BFE.LoSpentPctInc(g), pctFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BFE.LoSpentPctCum(g), pctFormat)
                                    ' With direction 1, BFH is read on the upper side, while BFE
                                    ' was read on the lower side for boundaryKind 1.
                                    Case 2
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(g), infoFormat)
                                        ' For boundaryKind 2 the scaling follows BFH's own FuncID,
                                        ' not BFE's, so the two boundaries can be scaled
                                        ' differently within one design.
                                        Select Case looks(lookIndex).BFH.FuncID
                                            Case 7
                                                rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFH.HiSpentInc(g), probFormat)
                                                rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFH.HiSpentCum(g), probFormat)
                                            Case Else
                                                rowValues(2) = NumberFormatter.FormatValue(2 * looks(lookIndex).BFH.HiSpentInc(g), probFormat)
                                                rowValues(3) = NumberFormatter.FormatValue(2 * looks(lookIndex).BFH.HiSpentCum(g), probFormat)
                                        End Select
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BFH.NominalLevel(g), nominalFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BFH.HiSpentPctInc(g), pctFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BFH.HiSpentPctCum(g), pctFormat)
                                    ' boundaryKind 3 shows combined totals from BFE. The nominal level
                                    ' column holds a text only on stage 1 and is blank on every
                                    ' later stage.
                                    Case 3
                                        ' Unlike kinds 1 and 2, kind 3 shows BFE's totals without
                                        ' scaling, whatever its FuncID.
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(g), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentInc(g), probFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentCum(g), probFormat)
                                        Select Case g
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctInc(g), pctFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctCum(g), pctFormat)
                                End Select
                            Case 0
                                ' With direction 0 the sides swap: BFE is read on the upper side
                                ' and BFH on the lower side. The FuncID scaling is the same as for
                                ' direction 1.
                                Select Case boundaryKind
                                    Case 1
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(g), infoFormat)
                                        Select Case looks(lookIndex).BFE.FuncID
                                            Case 7
                                                rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFE.HiSpentInc(g), probFormat)
                                                rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFE.HiSpentCum(g), probFormat)
                                            Case Else
                                                rowValues(2) = NumberFormatter.FormatValue(2 * looks(lookIndex).BFE.HiSpentInc(g), probFormat)
                                                rowValues(3) = NumberFormatter.FormatValue(2 * looks(lookIndex).BFE.HiSpentCum(g), probFormat)
                                        End Select
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BFE.NominalLevel(g), nominalFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BFE.HiSpentPctInc(g), pctFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BFE.HiSpentPctCum(g), pctFormat)
                                    Case 2
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(g), infoFormat)
                                        Select Case looks(lookIndex).BFH.FuncID
                                            Case 7
                                                rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFH.LoSpentInc(g), probFormat)
                                                rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFH.LoSpentCum(g), probFormat)
                                            Case Else
                                                rowValues(2) = NumberFormatter.FormatValue(2 * looks(lookIndex).BFH.LoSpentInc(g), probFormat)
                                                rowValues(3) = NumberFormatter.FormatValue(2 * looks(lookIndex).BFH.LoSpentCum(g), probFormat)
                                        End Select
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BFH.NominalLevel(g), nominalFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BFH.LoSpentPctInc(g), pctFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BFH.LoSpentPctCum(g), pctFormat)
                                    Case 3
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(g), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentInc(g), probFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentCum(g), probFormat)
                                        Select Case g
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctInc(g), pctFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctCum(g), pctFormat)
                                End Select
                        End Select
                End Select
                ' A row is counted for every stage, including rows whose value columns are blank,
                ' so rowCount ends equal to lookCount.
                rowCount += 1
                ' Columns 0 to 6 are passed with a 0 after each one. Any column this stage did not
                ' fill is passed as Nothing.
                ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(1), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)
            Next
            ' Explains the marker suffix added to stages after lookIndex. It is written only when at
            ' least one such stage exists.
            If lookIndex < lookCount Then ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1942706), 0, report, 0)
        Else
            ' With errorCode nonzero, only a title and two subheadings are written. The first subheading
            ' is an empty line, and the caller's rowCount and rowValues are left as they were.
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109728), 0, report)
            ArgumentBridge.AddFirstSubheading("", 0, report, 3)
            ' The second subheading carries a fixed notice text from the string table. No format
            ' string or design value is used on this path.
            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943650), 0, report, 3)
        End If


        ' These settings are applied after either branch, so the notice gets the same layout and
        ' numeric settings as the table. The single-precision values are passed by position, so
        ' their order must match the parameters of ApplyReportSettings.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
    End Sub
End Module
