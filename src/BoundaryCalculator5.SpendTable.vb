' Builds a per-look spending table into a report object, choosing which stored spending series to
' print from the design code on look entry 0, the boundary kind, and the current look's test
' direction. When the error code is zero it writes a title, subheadings and up to four header rows
' once, appends one row for each look from 1 to lookCount, and adds a footer when later looks
' remain. When the error code is nonzero it writes only a title and a message. The report's layout
' settings are applied last on both paths, after all content is written. All output goes through
' ArgumentBridge calls on the shared report, and the look records are read through two indices:
' entry 0 for the design code and boundary names, and currentLook for the numbers.
Partial Module BoundaryCalculator5
    ''' <summary>
    ''' Fills report with the spending table and returns the number of data rows in rowCount. looks
    ''' must have entries 0 and currentLook, and each per-look series read here must reach index
    ''' lookCount, because rows are indexed by look number starting at 1. Those series are
    ''' InfoPropsAct and the BE or BH spending, level and percentage arrays. The five format strings
    ''' are only passed to NumberFormatter, one per column kind: information, spent amounts (also
    ''' used for headerValue), nominal levels and percentages. rowValues is reallocated for every
    ''' row, so after at least one row it holds the last row's cells.
    ''' </summary>
    Private Sub WriteSpendTable(
                                    ByRef boundaryKind As Integer,
                                    ByVal currentLook As Integer,
                                    ByRef lookCount As Integer,
                                    ByRef looks As DesignModel.LookType(),
                                    ByRef rowCount As Integer,
                                    ByRef errorCode As Integer,
                                    ByRef headerValue As Double,
                                    ByRef spentFormat As String,
                                    ByRef timeFormat As String,
                                    ByRef infoFormat As String,
                                    ByRef levelFormat As String,
                                    ByRef pctFormat As String,
                                    ByRef rowValues() As Object,
                                    ByRef rulers As PanelObjects.RulerType(),
                                    ByRef report As PanelObjects.HeType
                                )
        ' Only a zero errorCode produces the table. Any other value takes the short error layout
        ' in the Else branch, which writes no rows and leaves rowCount and the look data as they
        ' came in.
        If errorCode = 0 Then
            ' headerDone and rowCount together make the header block print exactly once, just
            ' before the first row. Both start at zero here, and both become nonzero during the
            ' first pass through the loop.
            Dim headerDone As Integer = 0
            ' rowCount is reset only on this path, so any count the caller passed in is discarded
            ' before rows are counted.
            rowCount = 0
            ' Seeds index 0 of the current look's BE LoSpentCum series with zero before any row is
            ' formatted. This writes into the caller's look array. Index 0 itself is never
            ' printed, because rows start at look 1.
            looks(currentLook).BE.LoSpentCum(0) = 0.0#
            ' Writes one row per look number from 1 to lookCount. When lookCount is below 1 the
            ' body never runs, so no title, header or rows are written and rowCount stays 0.
            For lookNo As Integer = 1 To lookCount
                ' True only on the first iteration. Afterwards headerDone is 1 and rowCount is at
                ' least 1, so the header block is skipped for every later look.
                If rowCount = 0 Or headerDone = 0 Then
                    headerDone = 1
                    ' The title resource depends on boundaryKind 0 to 3. Any other value writes no
                    ' title, but the subheading and header rows that follow are still written.
                    Select Case boundaryKind
                        Case 0
                            Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109699), 0, report)
                        Case 1
                            Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942062), 0, report)
                        Case 2
                            Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942139), 0, report)
                        Case 3
                            Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942216), 0, report)
                    End Select
                    ' The first subheading pairs a fixed label with headerValue formatted by
                    ' spentFormat, the same format used for the spent columns of every row.
                    Dim label As String = StringTable.GetResourceString(1942303)
                    Dim labelIndent As Integer = 0
                    Dim valueText As String = NumberFormatter.FormatValue(headerValue, spentFormat)
                    Call ArgumentBridge.AddFirstSubheading(label, labelIndent, valueText, 0, report, 3)
                    ' The boundary-name subheadings come from look entry 0, not currentLook. Kinds
                    ' 0 and 1 name the BE boundary and kind 2 names the BH boundary. Kind 3 writes
                    ' two lines, the BE name and then the BH name, reusing kind 1's label for the
                    ' BE line and kind 2's label for the BH line.
                    Select Case boundaryKind
                        Case 0
                            Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942354), 0, looks(0).BE.Name, 0, report, 3)
                        Case 1
                            Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942391), 0, looks(0).BE.Name, 0, report, 3)
                        Case 2
                            Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942458), 0, looks(0).BH.Name, 0, report, 3)
                        Case 3
                            Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942391), 0, looks(0).BE.Name, 0, report, 3)
                            Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942458), 0, looks(0).BH.Name, 0, report, 3)
                    End Select
                    ' Builds four header rows of thirteen strings each, where positions 7 to 12
                    ' are empty strings. Only elements 0 to 6 are sent to the report, matching the
                    ' seven cells of each data row (look number plus six value columns). Several
                    ' cells reuse the same resource.
                    Dim headerRow1() As String = {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1942525), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478074), "",
                        "",
                        "",
                        "",
                        "",
                        ""
                    }
                    Dim headerRow2() As String = {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1942546), StringTable.GetResourceString(1942567), StringTable.GetResourceString(1942590), "",
                        "",
                        "",
                        "",
                        "",
                        ""
                    }
                    Dim headerRow3() As String = {StringTable.GetResourceString(281104), StringTable.GetResourceString(74411), StringTable.GetResourceString(74434), StringTable.GetResourceString(1942590), StringTable.GetResourceString(1942613), StringTable.GetResourceString(74434), StringTable.GetResourceString(1942567), "",
                        "",
                        "",
                        "",
                        "",
                        ""
                    }
                    Dim headerRow4() As String = {StringTable.GetResourceString(74400), StringTable.GetResourceString(1942634), StringTable.GetResourceString(1942657), StringTable.GetResourceString(74434), StringTable.GetResourceString(1942680), StringTable.GetResourceString(1942657), StringTable.GetResourceString(74434), "",
                        "",
                        "",
                        "",
                        "",
                        ""
                    }
                    ' The first header row is printed only for design codes 2, 3, 5, 6, 8 and 9.
                    ' Designs 1, 4, 7 and any other code get a three-row header.
                    Select Case looks(0).GSDesign
                        Case 2, 3, 5, 6, 8, 9
                            Call ArgumentBridge.InvokeLateCall(headerRow1(0), 0, headerRow1(1), 0, headerRow1(2), 0, headerRow1(3), 0, headerRow1(4), 0, headerRow1(5), 0, headerRow1(6), 0, report)
                    End Select
                    ' Rows two to four are printed for every design code, each as seven text cells
                    ' with a 0 after each cell and the report last.
                    Call ArgumentBridge.InvokeLateCall(headerRow2(0), 0, headerRow2(1), 0, headerRow2(2), 0, headerRow2(3), 0, headerRow2(4), 0, headerRow2(5), 0, headerRow2(6), 0, report)
                    Call ArgumentBridge.InvokeLateCall(headerRow3(0), 0, headerRow3(1), 0, headerRow3(2), 0, headerRow3(3), 0, headerRow3(4), 0, headerRow3(5), 0, headerRow3(6), 0, report)
                    Call ArgumentBridge.InvokeLateCall(headerRow4(0), 0, headerRow4(1), 0, headerRow4(2), 0, headerRow4(3), 0, headerRow4(4), 0, headerRow4(5), 0, headerRow4(6), 0, report)
                End If
                ' ReDim without Preserve allocates eleven fresh slots (0 to 10) set to Nothing for
                ' each row, so no value carries over from the previous look. Only slots 0 to 6 are
                ' filled and sent. If no branch below matches, slots 1 to 6 stay Nothing and the
                ' row carries only its look number.
                ReDim rowValues(10)
                ' Column 0 is the look number as text, for example "3" for the third look.
                rowValues(0) = lookNo.ToString()
                ' Looks after currentLook get a suffix resource appended to their number. With
                ' lookCount 4 and currentLook 2, rows 3 and 4 are marked and rows 1 and 2 are not.
                ' The footer below is then written because 2 < 4.
                If lookNo > currentLook Then
                    rowValues(0) &= StringTable.GetResourceString(1942701)
                End If
                ' The series that fills columns 1 to 6 is chosen by look entry 0's design code
                ' and, for some codes, by the current look's TestDirection and by boundaryKind.
                ' Every filled row has the same layout: information, incremental spent, cumulative
                ' spent, nominal level, incremental percentage, cumulative percentage.
                Select Case looks(0).GSDesign
                    ' Design 1 always uses the BE "Lo" series, regardless of boundaryKind or
                    ' TestDirection.
                    Case 1
                        ' InfoPropsAct of the current look fills column 1 in every filled branch,
                        ' so that column is the same whichever spending series is chosen.
                        rowValues(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(lookNo), infoFormat)
                        rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BE.LoSpentInc(lookNo), spentFormat)
                        rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BE.LoSpentCum(lookNo), spentFormat)
                        rowValues(4) = NumberFormatter.FormatValue(looks(currentLook).BE.NominalLevel(lookNo), levelFormat)
                        rowValues(5) = NumberFormatter.FormatValue(looks(currentLook).BE.LoSpentPctInc(lookNo), pctFormat)
                        rowValues(6) = NumberFormatter.FormatValue(looks(currentLook).BE.LoSpentPctCum(lookNo), pctFormat)
                    ' Design 2 always uses the BE "Tot" series, the same selection as designs 5
                    ' and 8 below.
                    Case 2
                        rowValues(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(lookNo), infoFormat)
                        rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentInc(lookNo), spentFormat)
                        rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentCum(lookNo), spentFormat)
                        rowValues(4) = NumberFormatter.FormatValue(looks(currentLook).BE.NominalLevel(lookNo), levelFormat)
                        rowValues(5) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentPctInc(lookNo), pctFormat)
                        rowValues(6) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentPctCum(lookNo), pctFormat)
                    ' Design 3 selects on TestDirection and then on boundaryKind 1 to 3.
                    ' BoundaryKind 0, and TestDirection values other than 0 and 1, leave columns 1
                    ' to 6 as Nothing. Designs 6 and 9 below follow the same mapping.
                    Case 3
                        ' With TestDirection 1, kind 1 prints BE "Hi", kind 2 prints BH "Lo" and
                        ' kind 3 prints BE "Tot". With TestDirection 0, kind 1 prints BE "Lo",
                        ' kind 2 prints BH "Hi" and kind 3 is unchanged.
                        Select Case looks(currentLook).BE.TestDirection
                            Case 1
                                Select Case boundaryKind
                                    Case 1
                                        rowValues(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(lookNo), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BE.HiSpentInc(lookNo), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BE.HiSpentCum(lookNo), spentFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(currentLook).BE.NominalLevel(lookNo), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(currentLook).BE.HiSpentPctInc(lookNo), pctFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(currentLook).BE.HiSpentPctCum(lookNo), pctFormat)
                                    ' For kind 2, every value column, including the nominal level,
                                    ' comes from the BH record instead of BE.
                                    Case 2
                                        rowValues(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(lookNo), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BH.LoSpentInc(lookNo), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BH.LoSpentCum(lookNo), spentFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(currentLook).BH.NominalLevel(lookNo), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(currentLook).BH.LoSpentPctInc(lookNo), pctFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(currentLook).BH.LoSpentPctCum(lookNo), pctFormat)
                                    ' Kind 3 shows BE total spending, but its nominal-level column
                                    ' is text rather than a formatted number. Look 1 gets a fixed
                                    ' resource string, and every later look gets an empty string.
                                    Case 3
                                        rowValues(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(lookNo), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentInc(lookNo), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentCum(lookNo), spentFormat)
                                        Select Case lookNo
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentPctInc(lookNo), pctFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentPctCum(lookNo), pctFormat)
                                End Select
                            ' Mirrors the TestDirection 1 branch with the Hi and Lo series swapped
                            ' for kinds 1 and 2.
                            Case 0
                                Select Case boundaryKind
                                    Case 1
                                        rowValues(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(lookNo), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BE.LoSpentInc(lookNo), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BE.LoSpentCum(lookNo), spentFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(currentLook).BE.NominalLevel(lookNo), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(currentLook).BE.LoSpentPctInc(lookNo), pctFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(currentLook).BE.LoSpentPctCum(lookNo), pctFormat)
                                    Case 2
                                        rowValues(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(lookNo), infoFormat)
                                        ' The level column here also comes from BH, so all columns
                                        ' of the row follow the same record.
                                        rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BH.HiSpentInc(lookNo), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BH.HiSpentCum(lookNo), spentFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(currentLook).BH.NominalLevel(lookNo), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(currentLook).BH.HiSpentPctInc(lookNo), pctFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(currentLook).BH.HiSpentPctCum(lookNo), pctFormat)
                                    Case 3
                                        rowValues(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(lookNo), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentInc(lookNo), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentCum(lookNo), spentFormat)
                                        Select Case lookNo
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentPctInc(lookNo), pctFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentPctCum(lookNo), pctFormat)
                                End Select
                        End Select
                    ' Designs 4 and 7 fill columns only when boundaryKind is 0: BE "Hi" for
                    ' TestDirection 1 and BE "Lo" for TestDirection 0. Any other boundaryKind
                    ' leaves columns 1 to 6 as Nothing for these designs.
                    Case 4, 7
                        Select Case looks(currentLook).BE.TestDirection
                            Case 1
                                Select Case boundaryKind
                                    Case 0
                                        rowValues(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(lookNo), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BE.HiSpentInc(lookNo), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BE.HiSpentCum(lookNo), spentFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(currentLook).BE.NominalLevel(lookNo), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(currentLook).BE.HiSpentPctInc(lookNo), pctFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(currentLook).BE.HiSpentPctCum(lookNo), pctFormat)
                                End Select
                            Case 0
                                Select Case boundaryKind
                                    Case 0
                                        rowValues(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(lookNo), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BE.LoSpentInc(lookNo), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BE.LoSpentCum(lookNo), spentFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(currentLook).BE.NominalLevel(lookNo), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(currentLook).BE.LoSpentPctInc(lookNo), pctFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(currentLook).BE.LoSpentPctCum(lookNo), pctFormat)
                                End Select
                        End Select
                    ' Designs 5 and 8 use BE "Tot" for every row without consulting TestDirection
                    ' or boundaryKind.
                    Case 5, 8
                        rowValues(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(lookNo), infoFormat)
                        rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentInc(lookNo), spentFormat)
                        rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentCum(lookNo), spentFormat)
                        rowValues(4) = NumberFormatter.FormatValue(looks(currentLook).BE.NominalLevel(lookNo), levelFormat)
                        rowValues(5) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentPctInc(lookNo), pctFormat)
                        rowValues(6) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentPctCum(lookNo), pctFormat)
                    ' Uses the same mapping as design 3. TestDirection decides whether BE or BH
                    ' supplies each "Hi" or "Lo" series, kind 3 uses BE "Tot" with a label only in
                    ' look 1's level column, and kind 0 fills nothing.
                    Case 6, 9
                        Select Case looks(currentLook).BE.TestDirection
                            Case 1
                                Select Case boundaryKind
                                    Case 1
                                        rowValues(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(lookNo), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BE.HiSpentInc(lookNo), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BE.HiSpentCum(lookNo), spentFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(currentLook).BE.NominalLevel(lookNo), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(currentLook).BE.HiSpentPctInc(lookNo), pctFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(currentLook).BE.HiSpentPctCum(lookNo), pctFormat)
                                    Case 2
                                        rowValues(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(lookNo), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BH.LoSpentInc(lookNo), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BH.LoSpentCum(lookNo), spentFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(currentLook).BH.NominalLevel(lookNo), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(currentLook).BH.LoSpentPctInc(lookNo), pctFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(currentLook).BH.LoSpentPctCum(lookNo), pctFormat)
                                    Case 3
                                        rowValues(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(lookNo), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentInc(lookNo), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentCum(lookNo), spentFormat)
                                        Select Case lookNo
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentPctInc(lookNo), pctFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentPctCum(lookNo), pctFormat)
                                End Select
                            Case 0
                                Select Case boundaryKind
                                    Case 1
                                        rowValues(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(lookNo), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BE.LoSpentInc(lookNo), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BE.LoSpentCum(lookNo), spentFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(currentLook).BE.NominalLevel(lookNo), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(currentLook).BE.LoSpentPctInc(lookNo), pctFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(currentLook).BE.LoSpentPctCum(lookNo), pctFormat)
                                    Case 2
                                        rowValues(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(lookNo), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BH.HiSpentInc(lookNo), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BH.HiSpentCum(lookNo), spentFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(currentLook).BH.NominalLevel(lookNo), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(currentLook).BH.HiSpentPctInc(lookNo), pctFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(currentLook).BH.HiSpentPctCum(lookNo), pctFormat)
                                    Case 3
                                        rowValues(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(lookNo), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentInc(lookNo), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentCum(lookNo), spentFormat)
                                        Select Case lookNo
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentPctInc(lookNo), pctFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentPctCum(lookNo), pctFormat)
                                End Select
                        End Select
                End Select
                ' rowCount counts every appended row, including rows whose value columns stayed
                ' empty. On this path it therefore equals lookCount whenever lookCount is at least
                ' 1.
                rowCount = rowCount + 1
                ' Each row is sent as seven cells, each followed by 0, then the report and two
                ' trailing arguments that are the same for every row.
                Call ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(1), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)
            Next
            ' The footer appears only when looks exist beyond currentLook. With lookCount at least
            ' 1, this is exactly when the last row received the suffix above.
            If currentLook < lookCount Then
                Call ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1942706), 0, report, 0)
            End If
        Else
            ' In the error layout, the title reuses the resource used for boundaryKind 0, followed
            ' by an empty subheading and a message subheading. No header rows or data rows are
            ' written.
            Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109699), 0, report)
            Call ArgumentBridge.AddFirstSubheading("", 0, report, 3)
            Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942729), 0, report, 3)
        End If
        ' Runs on both paths after all content is in place. Its arguments are fixed, so every
        ' spending table, including the error layout, gets the same layout, format and spacing
        ' settings.
        Call ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0!, 0.25!, 0.5!, 1, 0.5!, 0.5!, 0.5!, 0.5!, 0.25!, 0.25!, 0.25!, 0.5!, 0.5!)
    End Sub

End Module
