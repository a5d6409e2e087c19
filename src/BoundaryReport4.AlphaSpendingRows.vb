' Fills a report object with a per-period spending table for one look, or with a short message
' when the caller passes a nonzero error code. Text comes from StringTable by numeric id,
' ValueFormatter turns numbers into text with the caller's format strings, and every write into
' the report goes through ArgumentBridge. The table is written in a fixed order: title,
' subheadings and heading lines, then one appended row per period, then an optional footer after
' the loop. The columns are chosen from the design type on looks(0), the test direction on the
' current look and boundaryType, while the numbers themselves are read from looks(lookIndex).
' Layout settings are applied last in both branches, and rowCount and rowValues go back to the
' caller through ByRef.
Imports ReportTypes
Imports Pass2023.Enums
Partial Module BoundaryReport4


    ''' <summary>
    ''' Writes one spending table for look looks(lookIndex): headings once, then one row per period
    ''' from 1 to lookCount. When errorCode is not zero it writes only a title and a message instead
    ''' of the table. Layout settings are applied in both cases.
    ''' </summary>
    Private Sub WriteSpendingRows(ByRef boundaryType As Integer, ByVal lookIndex As Integer, ByRef lookCount As Integer,
                                ByRef looks() As DesignModel.LookType, ByRef rowCount As Integer, ByRef errorCode As Integer, ByRef headingValue As Double,
                                ByRef valueFormat As String, ByRef spareFormat As String, ByRef lookupFormat As String,
                                ByRef nominalFormat As String, ByRef percentFormat As String, ByRef rowValues() As Object,
                                ByRef rulers() As RulerType, ByRef report As HeType)

        ' Four heading lines, each built as a 13-slot array inside the heading block. Only slots 0
        ' to 6 are passed to the heading calls, which matches the seven columns each data row
        ' sends.
        Dim ValT(), ValC(), ValP(), ValpctC() As String
        ' ThisPer is the 1-based period number and also the index into every per-period array read
        ' below. i is a flag that is zero until the heading block has run once.
        Dim i, ThisPer As Integer

        ' Inside this block every dotted member refers to looks(lookIndex). The design type and
        ' the boundary names are read from looks(0) by explicit index. A lookIndex outside the
        ' bounds of looks fails on this line, before anything is written to the report.
        With looks(lookIndex)


            ' Only this branch writes rows. On return rowCount equals the number of rows written,
            ' and rowValues holds the last row.
            If errorCode = 0 Then
                ' rowCount and i start at zero so the heading block runs on the first period only.
                ' After that i is 1 and rowCount is at least 1.
                i = 0
                ' rowCount is ByRef, so it is reset here to stop a value left by an earlier call
                ' from counting toward this table or from skipping the heading block.
                rowCount = 0

                ' This writes into the caller's data. Slot 0 of the BE cumulative low-spent series
                ' on the current look is set to zero before any row is read. Rows read indices 1
                ' to lookCount only, so this slot is not shown in the table itself.
                .BE.LoSpentCum(0) = 0

                ' Every per-period array read in the loop must hold indices up to lookCount. For
                ' example, lookCount = 4 reads InfoPropsAct(1) through InfoPropsAct(4).
                For ThisPer = 1 To lookCount
                    ' Either counter at zero brings the headings back. With lookCount below 1 the
                    ' loop never runs, and neither headings nor rows are written.
                    If rowCount = 0 Or i = 0 Then
                        ' The flag is set before the headings are written, so on the second and
                        ' later periods the condition is false and the headings are written once
                        ' per table.
                        i = 1

                        ' boundaryType values outside 0 to 3 get no title, but the rest of the table
                        ' is still written.
                        Select Case boundaryType
                            ' Each boundaryType picks its own title text, and only the first
                            ' matching case runs.
                            Case 0
                                ArgumentBridge.SetReportTitle(Global.StringTable.GetResourceString(1109699), 0, report)
                            Case 1
                                ArgumentBridge.SetReportTitle(Global.StringTable.GetResourceString(1942062), 0, report)
                            Case 2
                                ArgumentBridge.SetReportTitle(Global.StringTable.GetResourceString(1942139), 0, report)
                            Case 3
                                ArgumentBridge.SetReportTitle(Global.StringTable.GetResourceString(1942216), 0, report)
                        End Select

                        ' The spacer value is formatted with valueFormat, the same format used for
                        ' the spent columns.
                        Call ArgumentBridge.AddFirstSubheading(Global.StringTable.GetResourceString(1942303), 0, ValueFormatter.FormatValue(headingValue, valueFormat), 0, report, 3)

                        ' Names always come from looks(0), not from the current item. Design 2
                        ' names the BH boundary, and design 3 adds both the BE and BH lines.
                        Select Case boundaryType

                            Case 0
                                ArgumentBridge.AddFirstSubheading(Global.StringTable.GetResourceString(1942354), 0, looks(0).BE.Name, 0, report, 3)
                            Case 1
                                ArgumentBridge.AddFirstSubheading(Global.StringTable.GetResourceString(1942391), 0, looks(0).BE.Name, 0, report, 3)
                            Case 2
                                ArgumentBridge.AddFirstSubheading(Global.StringTable.GetResourceString(1942458), 0, looks(0).BH.Name, 0, report, 3)
                            Case 3
                                ' Design 3 reuses the BE label text of design 1 and the BH label
                                ' text of design 2, so it writes two name lines where the other
                                ' designs write one.
                                ArgumentBridge.AddFirstSubheading(Global.StringTable.GetResourceString(1942391), 0, looks(0).BE.Name, 0, report, 3)
                                ArgumentBridge.AddFirstSubheading(Global.StringTable.GetResourceString(1942458), 0, looks(0).BH.Name, 0, report, 3)

                        End Select


                        ' First heading line. It is built on every pass through the heading block
                        ' but is only written for the GSDesign values listed further down.
                        ValT = New String(12) {Global.StringTable.GetResourceString(281104), Global.StringTable.GetResourceString(1478227),
                                                Global.StringTable.GetResourceString(1478227), Global.StringTable.GetResourceString(1478227),
                                                Global.StringTable.GetResourceString(1942525), Global.StringTable.GetResourceString(1478227),
                                                Global.StringTable.GetResourceString(1478074), "", "", "", "", "", ""}

                        ' Second heading line. It is always written, whatever the design.
                        ValC = New String(12) {Global.StringTable.GetResourceString(281104), Global.StringTable.GetResourceString(1478227),
                                                Global.StringTable.GetResourceString(1478227), Global.StringTable.GetResourceString(1478227),
                                                Global.StringTable.GetResourceString(1942546), Global.StringTable.GetResourceString(1942567),
                                                Global.StringTable.GetResourceString(1942590), "", "", "", "", "", ""}

                        ' Third heading line. It is always written.
                        ValP = New String(12) {Global.StringTable.GetResourceString(281104), Global.StringTable.GetResourceString(74411),
                                                Global.StringTable.GetResourceString(74434), Global.StringTable.GetResourceString(1942590),
                                                Global.StringTable.GetResourceString(1942613), Global.StringTable.GetResourceString(74434),
                                                Global.StringTable.GetResourceString(1942567), "", "", "", "", "", ""}

                        ' Fourth heading line. It is always written, and it is the last text
                        ' placed before the first data row.
                        ValpctC = New String(12) {Global.StringTable.GetResourceString(74400), Global.StringTable.GetResourceString(1942634),
                                                Global.StringTable.GetResourceString(1942657), Global.StringTable.GetResourceString(74434),
                                                Global.StringTable.GetResourceString(1942680), Global.StringTable.GetResourceString(1942657),
                                                Global.StringTable.GetResourceString(74434), "", "", "", "", "", ""}

                        ' For GSDesign 1, 4 and 7, and for any value not in this list, the first
                        ' heading line is left out, so those tables have three heading lines above
                        ' the rows instead of four.
                        Select Case looks(0).GSDesign

                            Case 2, 3, 5, 6, 8, 9

                                ' Each text is followed by a 0 argument. The same text-then-zero
                                ' pattern is used in the row call further down.
                                ArgumentBridge.InvokeLateCall(ValT(0), 0, ValT(1), 0, ValT(2), 0, ValT(3), 0, ValT(4), 0, ValT(5), 0, ValT(6), 0, report)

                        End Select

                        ArgumentBridge.InvokeLateCall(ValC(0), 0, ValC(1), 0, ValC(2), 0, ValC(3), 0, ValC(4), 0, ValC(5), 0, ValC(6), 0, report)
                        ArgumentBridge.InvokeLateCall(ValP(0), 0, ValP(1), 0, ValP(2), 0, ValP(3), 0, ValP(4), 0, ValP(5), 0, ValP(6), 0, report)
                        ArgumentBridge.InvokeLateCall(ValpctC(0), 0, ValpctC(1), 0, ValpctC(2), 0, ValpctC(3), 0, ValpctC(4), 0, ValpctC(5), 0, ValpctC(6), 0, report)

                    End If

                    ' A fresh array is made for each row, so the array left in rowValues when the
                    ' loop ends belongs to the last period only and is not shared with earlier
                    ' rows. It has eleven slots, 0 to 10. Any slot that no branch below fills
                    ' stays Nothing in that row, for example columns 1 to 6 when GSDesign is 4 and
                    ' boundaryType is 1.
                    rowValues = New Object(10) {}
                    ' Column 0 holds the period number as text, for example "3" on the third pass.
                    rowValues(0) = ThisPer.ToString

                    ' Periods after the current look get a suffix. For example, with lookIndex = 2
                    ' and lookCount = 4, rows 3 and 4 are marked.
                    If ThisPer > lookIndex Then
                        ' The suffix is appended to the period text rather than written in a
                        ' column of its own, so it shares column 0 with the number.
                        rowValues(0) &= Global.StringTable.GetResourceString(1942701)

                    End If

                    ' The design type is read from looks(0), while every value comes from
                    ' looks(lookIndex). The columns are: information fraction, incremental spent,
                    ' cumulative spent, nominal level, incremental percent and cumulative percent.
                    Select Case looks(0).GSDesign

                        ' GSDesign 1 reads the BE low-side series whatever boundaryType and
                        ' TestDirection are, so one table shape covers every boundaryType.
                        Case 1
                            rowValues(1) = ValueFormatter.FormatValue(.InfoPropsAct(ThisPer), lookupFormat)
                            rowValues(2) = ValueFormatter.FormatValue(.BE.LoSpentInc(ThisPer), valueFormat)
                            rowValues(3) = ValueFormatter.FormatValue(.BE.LoSpentCum(ThisPer), valueFormat)
                            rowValues(4) = ValueFormatter.FormatValue(.BE.NominalLevel(ThisPer), nominalFormat)
                            rowValues(5) = ValueFormatter.FormatValue(.BE.LoSpentPctInc(ThisPer), percentFormat)
                            rowValues(6) = ValueFormatter.FormatValue(.BE.LoSpentPctCum(ThisPer), percentFormat)


                        ' GSDesign 2 reads the BE total series, again whatever boundaryType and
                        ' TestDirection are.
                        Case 2
                            rowValues(1) = ValueFormatter.FormatValue(.InfoPropsAct(ThisPer), lookupFormat)
                            rowValues(2) = ValueFormatter.FormatValue(.BE.TotSpentInc(ThisPer), valueFormat)
                            rowValues(3) = ValueFormatter.FormatValue(.BE.TotSpentCum(ThisPer), valueFormat)
                            rowValues(4) = ValueFormatter.FormatValue(.BE.NominalLevel(ThisPer), nominalFormat)
                            rowValues(5) = ValueFormatter.FormatValue(.BE.TotSpentPctInc(ThisPer), percentFormat)
                            rowValues(6) = ValueFormatter.FormatValue(.BE.TotSpentPctCum(ThisPer), percentFormat)


                        Case 3

                            ' For GSDesign 3 the series depends on both the current look's
                            ' TestDirection and boundaryType. A TestDirection other than 0 or 1,
                            ' or a boundaryType of 0, matches no case and leaves columns 1 to 6
                            ' unset for that row.
                            Select Case .BE.TestDirection
                                Case 1
                                    Select Case boundaryType
                                        ' With TestDirection 1, boundaryType 1 reads the BE high
                                        ' side, boundaryType 2 reads the BH low side, and
                                        ' boundaryType 3 reads the BE total series.
                                        Case 1
                                            rowValues(1) = ValueFormatter.FormatValue(.InfoPropsAct(ThisPer), lookupFormat)
                                            rowValues(2) = ValueFormatter.FormatValue(.BE.HiSpentInc(ThisPer), valueFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(.BE.HiSpentCum(ThisPer), valueFormat)
                                            rowValues(4) = ValueFormatter.FormatValue(.BE.NominalLevel(ThisPer), nominalFormat)
                                            rowValues(5) = ValueFormatter.FormatValue(.BE.HiSpentPctInc(ThisPer), percentFormat)
                                            rowValues(6) = ValueFormatter.FormatValue(.BE.HiSpentPctCum(ThisPer), percentFormat)

                                        Case 2
                                            rowValues(1) = ValueFormatter.FormatValue(.InfoPropsAct(ThisPer), lookupFormat)
                                            rowValues(2) = ValueFormatter.FormatValue(.BH.LoSpentInc(ThisPer), valueFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(.BH.LoSpentCum(ThisPer), valueFormat)
                                            rowValues(4) = ValueFormatter.FormatValue(.BH.NominalLevel(ThisPer), nominalFormat)
                                            rowValues(5) = ValueFormatter.FormatValue(.BH.LoSpentPctInc(ThisPer), percentFormat)
                                            rowValues(6) = ValueFormatter.FormatValue(.BH.LoSpentPctCum(ThisPer), percentFormat)

                                        ' The combined case shows the total spent series from BE
                                        ' and has no numeric nominal level column.
                                        Case 3

                                            rowValues(1) = ValueFormatter.FormatValue(.InfoPropsAct(ThisPer), lookupFormat)
                                            rowValues(2) = ValueFormatter.FormatValue(.BE.TotSpentInc(ThisPer), valueFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(.BE.TotSpentCum(ThisPer), valueFormat)

                                            ' In the combined case column 4 holds a fixed text on
                                            ' period 1 only and is blank on later periods. For
                                            ' example, with lookCount = 3 the rows read text,
                                            ' blank and blank in that column.
                                            Select Case ThisPer
                                                Case 1
                                                    rowValues(4) = Global.StringTable.GetResourceString(834185)
                                                Case 2
                                                    rowValues(4) = ""
                                                Case Else
                                                    rowValues(4) = ""
                                            End Select
                                            rowValues(5) = ValueFormatter.FormatValue(.BE.TotSpentPctInc(ThisPer), percentFormat)
                                            rowValues(6) = ValueFormatter.FormatValue(.BE.TotSpentPctCum(ThisPer), percentFormat)


                                    End Select

                                ' With TestDirection 0 the sides are swapped compared with
                                ' direction 1: boundaryType 1 reads the BE low side and
                                ' boundaryType 2 reads the BH high side. boundaryType 3 is the
                                ' same as under direction 1.
                                Case 0
                                    Select Case boundaryType

                                        Case 1
                                            rowValues(1) = ValueFormatter.FormatValue(.InfoPropsAct(ThisPer), lookupFormat)
                                            rowValues(2) = ValueFormatter.FormatValue(.BE.LoSpentInc(ThisPer), valueFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(.BE.LoSpentCum(ThisPer), valueFormat)
                                            rowValues(4) = ValueFormatter.FormatValue(.BE.NominalLevel(ThisPer), nominalFormat)
                                            rowValues(5) = ValueFormatter.FormatValue(.BE.LoSpentPctInc(ThisPer), percentFormat)
                                            rowValues(6) = ValueFormatter.FormatValue(.BE.LoSpentPctCum(ThisPer), percentFormat)

                                        Case 2
                                            rowValues(1) = ValueFormatter.FormatValue(.InfoPropsAct(ThisPer), lookupFormat)
                                            rowValues(2) = ValueFormatter.FormatValue(.BH.HiSpentInc(ThisPer), valueFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(.BH.HiSpentCum(ThisPer), valueFormat)
                                            rowValues(4) = ValueFormatter.FormatValue(.BH.NominalLevel(ThisPer), nominalFormat)
                                            rowValues(5) = ValueFormatter.FormatValue(.BH.HiSpentPctInc(ThisPer), percentFormat)
                                            rowValues(6) = ValueFormatter.FormatValue(.BH.HiSpentPctCum(ThisPer), percentFormat)


                                        Case 3
                                            rowValues(1) = ValueFormatter.FormatValue(.InfoPropsAct(ThisPer), lookupFormat)
                                            rowValues(2) = ValueFormatter.FormatValue(.BE.TotSpentInc(ThisPer), valueFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(.BE.TotSpentCum(ThisPer), valueFormat)

                                            Select Case ThisPer
                                                Case 1
                                                    rowValues(4) = Global.StringTable.GetResourceString(834185)
                                                Case 2
                                                    rowValues(4) = ""
                                                Case Else
                                                    rowValues(4) = ""
                                            End Select

                                            rowValues(5) = ValueFormatter.FormatValue(.BE.TotSpentPctInc(ThisPer), percentFormat)
                                            rowValues(6) = ValueFormatter.FormatValue(.BE.TotSpentPctCum(ThisPer), percentFormat)

                                    End Select
                            End Select

                        ' Only boundaryType 0 fills these rows. Any other boundaryType leaves columns
                        ' 1 to 6 blank.
                        Case 4, 7

                            ' For GSDesign 4 and 7 the side follows TestDirection alone: 1 reads
                            ' the BE high series and 0 reads the BE low series.
                            Select Case .BE.TestDirection
                                Case 1
                                    Select Case boundaryType
                                        Case 0
                                            rowValues(1) = ValueFormatter.FormatValue(.InfoPropsAct(ThisPer), lookupFormat)
                                            rowValues(2) = ValueFormatter.FormatValue(.BE.HiSpentInc(ThisPer), valueFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(.BE.HiSpentCum(ThisPer), valueFormat)
                                            rowValues(4) = ValueFormatter.FormatValue(.BE.NominalLevel(ThisPer), nominalFormat)
                                            rowValues(5) = ValueFormatter.FormatValue(.BE.HiSpentPctInc(ThisPer), percentFormat)
                                            rowValues(6) = ValueFormatter.FormatValue(.BE.HiSpentPctCum(ThisPer), percentFormat)

                                    End Select

                                Case 0
                                    Select Case boundaryType
                                        Case 0
                                            rowValues(1) = ValueFormatter.FormatValue(.InfoPropsAct(ThisPer), lookupFormat)
                                            rowValues(2) = ValueFormatter.FormatValue(.BE.LoSpentInc(ThisPer), valueFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(.BE.LoSpentCum(ThisPer), valueFormat)
                                            rowValues(4) = ValueFormatter.FormatValue(.BE.NominalLevel(ThisPer), nominalFormat)
                                            rowValues(5) = ValueFormatter.FormatValue(.BE.LoSpentPctInc(ThisPer), percentFormat)
                                            rowValues(6) = ValueFormatter.FormatValue(.BE.LoSpentPctCum(ThisPer), percentFormat)

                                    End Select
                            End Select


                        ' GSDesign 5 and 8 read the BE total series for every boundaryType and
                        ' TestDirection, the same columns as GSDesign 2.
                        Case 5, 8
                            rowValues(1) = ValueFormatter.FormatValue(.InfoPropsAct(ThisPer), lookupFormat)
                            rowValues(2) = ValueFormatter.FormatValue(.BE.TotSpentInc(ThisPer), valueFormat)
                            rowValues(3) = ValueFormatter.FormatValue(.BE.TotSpentCum(ThisPer), valueFormat)
                            rowValues(4) = ValueFormatter.FormatValue(.BE.NominalLevel(ThisPer), nominalFormat)
                            rowValues(5) = ValueFormatter.FormatValue(.BE.TotSpentPctInc(ThisPer), percentFormat)
                            rowValues(6) = ValueFormatter.FormatValue(.BE.TotSpentPctCum(ThisPer), percentFormat)

                        ' GSDesign 6 and 9 use the same mapping as GSDesign 3, line for line, so a
                        ' column change made in one branch has to be made in the other to keep
                        ' these designs alike.
                        Case 6, 9
                            Select Case .BE.TestDirection
                                Case 1
                                    ' Direction 1 mapping: boundaryType 1 reads the BE high side,
                                    ' 2 reads the BH low side, and 3 reads the BE totals with the
                                    ' period-1-only text in column 4.
                                    Select Case boundaryType
                                        Case 1
                                            rowValues(1) = ValueFormatter.FormatValue(.InfoPropsAct(ThisPer), lookupFormat)
                                            rowValues(2) = ValueFormatter.FormatValue(.BE.HiSpentInc(ThisPer), valueFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(.BE.HiSpentCum(ThisPer), valueFormat)
                                            rowValues(4) = ValueFormatter.FormatValue(.BE.NominalLevel(ThisPer), nominalFormat)
                                            rowValues(5) = ValueFormatter.FormatValue(.BE.HiSpentPctInc(ThisPer), percentFormat)
                                            rowValues(6) = ValueFormatter.FormatValue(.BE.HiSpentPctCum(ThisPer), percentFormat)

                                        Case 2
                                            rowValues(1) = ValueFormatter.FormatValue(.InfoPropsAct(ThisPer), lookupFormat)
                                            rowValues(2) = ValueFormatter.FormatValue(.BH.LoSpentInc(ThisPer), valueFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(.BH.LoSpentCum(ThisPer), valueFormat)
                                            rowValues(4) = ValueFormatter.FormatValue(.BH.NominalLevel(ThisPer), nominalFormat)
                                            rowValues(5) = ValueFormatter.FormatValue(.BH.LoSpentPctInc(ThisPer), percentFormat)
                                            rowValues(6) = ValueFormatter.FormatValue(.BH.LoSpentPctCum(ThisPer), percentFormat)

                                        Case 3
                                            rowValues(1) = ValueFormatter.FormatValue(.InfoPropsAct(ThisPer), lookupFormat)
                                            rowValues(2) = ValueFormatter.FormatValue(.BE.TotSpentInc(ThisPer), valueFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(.BE.TotSpentCum(ThisPer), valueFormat)

                                            Select Case ThisPer
                                                Case 1
                                                    rowValues(4) = Global.StringTable.GetResourceString(834185)
                                                Case 2
                                                    rowValues(4) = ""
                                                Case Else
                                                    rowValues(4) = ""
                                            End Select
                                            rowValues(5) = ValueFormatter.FormatValue(.BE.TotSpentPctInc(ThisPer), percentFormat)
                                            rowValues(6) = ValueFormatter.FormatValue(.BE.TotSpentPctCum(ThisPer), percentFormat)

                                    End Select

                                Case 0
                                    ' Direction 0 mapping, with sides swapped: boundaryType 1
                                    ' reads the BE low side, 2 reads the BH high side, and 3 is
                                    ' unchanged.
                                    Select Case boundaryType

                                        Case 1
                                            rowValues(1) = ValueFormatter.FormatValue(.InfoPropsAct(ThisPer), lookupFormat)
                                            rowValues(2) = ValueFormatter.FormatValue(.BE.LoSpentInc(ThisPer), valueFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(.BE.LoSpentCum(ThisPer), valueFormat)
                                            rowValues(4) = ValueFormatter.FormatValue(.BE.NominalLevel(ThisPer), nominalFormat)
                                            rowValues(5) = ValueFormatter.FormatValue(.BE.LoSpentPctInc(ThisPer), percentFormat)
                                            rowValues(6) = ValueFormatter.FormatValue(.BE.LoSpentPctCum(ThisPer), percentFormat)

                                        Case 2
                                            rowValues(1) = ValueFormatter.FormatValue(.InfoPropsAct(ThisPer), lookupFormat)
                                            rowValues(2) = ValueFormatter.FormatValue(.BH.HiSpentInc(ThisPer), valueFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(.BH.HiSpentCum(ThisPer), valueFormat)
                                            rowValues(4) = ValueFormatter.FormatValue(.BH.NominalLevel(ThisPer), nominalFormat)
                                            rowValues(5) = ValueFormatter.FormatValue(.BH.HiSpentPctInc(ThisPer), percentFormat)
                                            rowValues(6) = ValueFormatter.FormatValue(.BH.HiSpentPctCum(ThisPer), percentFormat)

                                        Case 3
                                            rowValues(1) = ValueFormatter.FormatValue(.InfoPropsAct(ThisPer), lookupFormat)
                                            rowValues(2) = ValueFormatter.FormatValue(.BE.TotSpentInc(ThisPer), valueFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(.BE.TotSpentCum(ThisPer), valueFormat)

                                            Select Case ThisPer
                                                Case 1
                                                    rowValues(4) = Global.StringTable.GetResourceString(834185)
                                                Case 2
                                                    rowValues(4) = ""
                                                Case Else
                                                    rowValues(4) = ""
                                            End Select
                                            rowValues(5) = ValueFormatter.FormatValue(.BE.TotSpentPctInc(ThisPer), percentFormat)
                                            rowValues(6) = ValueFormatter.FormatValue(.BE.TotSpentPctCum(ThisPer), percentFormat)

                                    End Select
                            End Select

                    End Select

                    ' The count goes up for every period, including rows whose columns 1 to 6 were
                    ' left unset. After the loop rowCount therefore equals lookCount, for example
                    ' 4 when lookCount is 4.
                    rowCount = rowCount + 1
                    ' Only the first seven slots are sent. Slots 7 to 10 of rowValues are never
                    ' written out.
                    Call ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(1), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0,
                                                rowValues(6), 0, report, "", 0)

                Next ThisPer

                ' The footer appears only when some rows carry the suffix, that is, when some
                ' periods come after the current look. With lookIndex = 2 and lookCount = 4 it is
                ' written. With lookIndex = 4 it is not.
                If lookIndex < lookCount Then ArgumentBridge.WriteFirstFooter(Global.StringTable.GetResourceString(1942706), 0, report, 0)

            Else
                ' This title is fixed, the same one used for design 0, whatever boundaryType is. An
                ' empty subheading comes before the message line.
                ArgumentBridge.SetReportTitle(Global.StringTable.GetResourceString(1109699), 0, report)
                ' This branch writes no rows. rowCount and rowValues are not touched here, so the
                ' caller sees whatever values they held before the call.
                ArgumentBridge.AddFirstSubheading("", 0, report, 3)
                ' The message text takes the place of the whole table. Neither headings nor a
                ' footer are written in this branch.
                ArgumentBridge.AddFirstSubheading(Global.StringTable.GetResourceString(1942729), 0, report, 3)
            End If

            ' This runs after both branches, so the report always gets the same layout whether it
            ' holds the table or the message. All arguments are fixed values, and none depend on
            ' the inputs.
            Call ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "",
                                                    ArgumentBridge.ReportTitleKind.Kind0, _Precision.Double, 1.0F, 0.25F, 0.5F, 1,
                                                    0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)

        End With

    End Sub


End Module
