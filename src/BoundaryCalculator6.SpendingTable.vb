' Builds a per-look spending table and writes it row by row into the report object through
' ArgumentBridge. The single method first writes a title and heading block once. Then, for each
' look from 1 to lookCount, it formats seven cells from the arrays of looks(currentLook). The
' series shown is chosen from three things: the design code in looks(0).GSDesign, the current
' look's test direction, and tableKind. ValueFormatter.FormatValue turns each number into text
' using the caller's format strings, and a nonzero errorCode replaces the whole table with a short
' title block. In every case the report's layout settings are applied last.
Imports Pass2023.Enums

Partial Module BoundaryCalculator6
    ''' <summary>
    ''' tableKind selects a sub-table from 0 to 3 and, together with looks(0).GSDesign and the
    ''' current look's BE.TestDirection, decides which series fill a row. looks must hold index 0
    ''' and currentLook, and every per-look array read here must reach index lookCount. On return
    ''' rowCount holds the number of rows appended, and cells holds the last row built. The formats
    ''' apply by column: infoFormat to column 1, spentFormat to columns 2 and 3 and to alpha,
    ''' levelFormat to column 4, and percentFormat to columns 5 and 6.
    ''' </summary>
    Private Sub WriteBoundaryTable(ByRef tableKind As Integer, ByVal currentLook As Integer, ByRef lookCount As Integer, ByRef looks As DesignModel.LookType(), ByRef rowCount As Integer, ByRef errorCode As Integer, ByRef alpha As Double, ByRef spentFormat As String, ByRef extraFormat As String, ByRef infoFormat As String, ByRef levelFormat As String, ByRef percentFormat As String, ByRef cells() As Object, ByRef rulers As PanelObjects.RulerType(), ByRef report As PanelObjects.HeType)
        ' Only a zero errorCode produces the table. Any other value goes to the short block in the
        ' Else branch and leaves rowCount, cells and looks unchanged.
        If errorCode = 0 Then
            ' headerWritten and rowCount together gate the heading block inside the loop.
            Dim headerWritten As Integer = 0
            rowCount = 0
            ' Index 0 of the current look's cumulative series is set to zero in the caller's data,
            ' giving the series a zero start before look 1. The loop never prints index 0 because
            ' rows start at look 1, and this write happens on every call with a zero errorCode.
            looks(currentLook).BE.LoSpentCum(0) = 0.0
            ' One row per look: with lookCount = 3 the loop emits rows 1, 2 and 3 and leaves
            ' rowCount at 3. With lookCount below 1 no heading and no rows are written, though the
            ' footer check after the loop still runs.
            For lookNo = 1 To lookCount
                ' Both counters are zero only on the first pass. After it headerWritten is 1 and
                ' rowCount is at least 1, so the heading block is written once per call, above
                ' look 1.
                If rowCount = 0 Or headerWritten = 0 Then
                    headerWritten = 1
                    ' The title call depends only on tableKind; a tableKind outside 0 to 3 writes
                    ' no title.
                    Select Case tableKind
                        Case 0
                            ArgumentBridge.SetReportTitle("", 0, report)
                        Case 1
                            ArgumentBridge.SetReportTitle(" ", 0, report)
                        Case 2
                            ArgumentBridge.SetReportTitle("", 0, report)
                        Case 3
                            ArgumentBridge.SetReportTitle("", 0, report)
                    End Select
                    ' The Level subheading shows alpha with spentFormat, the same format used by
                    ' the spent columns.
                    ArgumentBridge.AddFirstSubheading("Level", 0, ValueFormatter.FormatValue(alpha, spentFormat), 0, report, 3)
                    ' The subheadings naming the boundary come from looks(0), not the current
                    ' look: BE's name for kinds 0 and 1, BH's for kind 2, and both, BE first, for
                    ' kind 3.
                    Select Case tableKind
                        Case 0
                            ArgumentBridge.AddFirstSubheading("", 0, looks(0).BE.Name, 0, report, 3)
                        Case 1
                            ArgumentBridge.AddFirstSubheading("", 0, looks(0).BE.Name, 0, report, 3)
                        Case 2
                            ArgumentBridge.AddFirstSubheading("", 0, looks(0).BH.Name, 0, report, 3)
                        Case 3
                            ArgumentBridge.AddFirstSubheading("", 0, looks(0).BE.Name, 0, report, 3)
                            ArgumentBridge.AddFirstSubheading("", 0, looks(0).BH.Name, 0, report, 3)
                    End Select
                    ' Each header array holds 13 entries, but only the first seven are passed on,
                    ' one per table column, each followed by a 0 argument.
                    Dim designHeader() As String = {"", "", "", "", "", "", "", "", "", "", "", "", ""}
                    Dim header1() As String = {"", "", "", "", "", "", "", "", "", "", "", "", ""}
                    Dim header2() As String = {"", "", "", "", "", "", "", "", "", "", "", "", ""}
                    Dim header3() As String = {"", "", "", "", "", "", "", "", "", "", "", "", ""}
                    ' The extra design header line appears only for design codes 2, 3, 5, 6, 8 and
                    ' 9. Codes 1, 4 and 7 go straight to the three regular header lines.
                    Select Case looks(0).GSDesign
                        Case 2, 3, 5, 6, 8, 9
                            ' This line spans the same seven columns as the rows written below it.
                            ArgumentBridge.InvokeLateCall(designHeader(0), 0, designHeader(1), 0, designHeader(2), 0, designHeader(3), 0, designHeader(4), 0, designHeader(5), 0, designHeader(6), 0, report)
                    End Select
                    ArgumentBridge.InvokeLateCall(header1(0), 0, header1(1), 0, header1(2), 0, header1(3), 0, header1(4), 0, header1(5), 0, header1(6), 0, report)
                    ArgumentBridge.InvokeLateCall(header2(0), 0, header2(1), 0, header2(2), 0, header2(3), 0, header2(4), 0, header2(5), 0, header2(6), 0, report)
                    ArgumentBridge.InvokeLateCall(header3(0), 0, header3(1), 0, header3(2), 0, header3(3), 0, header3(4), 0, header3(5), 0, header3(6), 0, report)
                End If

                ' ReDim without Preserve gives a fresh 11-slot array for each row, so no value
                ' carries over from the previous look. Any column that no branch below fills stays
                ' Nothing when the row is appended.
                ReDim cells(10)
                ' Column 0 is the look number as text, for example "3" on the third row.
                cells(0) = lookNo.ToString
                ' Rows for looks after currentLook get a suffix on their number; with currentLook
                ' = 2 and lookCount = 4, rows 3 and 4 take it.
                If lookNo > currentLook Then cells(0) &= ""
                ' The column series is chosen by the design code of looks(0), while the values
                ' themselves are read from looks(currentLook) at index lookNo.
                Select Case looks(0).GSDesign
                    ' Design 1 shows BE's Lo series for every tableKind and direction.
                    Case 1
                        ' In every branch that fills a row, column 1 is the current look's
                        ' InfoPropsAct entry with infoFormat; only columns 2 to 6 differ between
                        ' branches.
                        cells(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(lookNo), infoFormat)
                        ' Columns 2 and 3 read the incremental and cumulative arrays separately.
                        ' The cumulative value is not summed here, so the two arrays must already
                        ' agree in the caller's data.
                        cells(2) = ValueFormatter.FormatValue(looks(currentLook).BE.LoSpentInc(lookNo), spentFormat)
                        cells(3) = ValueFormatter.FormatValue(looks(currentLook).BE.LoSpentCum(lookNo), spentFormat)
                        cells(4) = ValueFormatter.FormatValue(looks(currentLook).BE.NominalLevel(lookNo), levelFormat)
                        cells(5) = ValueFormatter.FormatValue(looks(currentLook).BE.LoSpentPctInc(lookNo), percentFormat)
                        cells(6) = ValueFormatter.FormatValue(looks(currentLook).BE.LoSpentPctCum(lookNo), percentFormat)

                    ' Design 2 uses BE's Tot series, again regardless of tableKind or direction.
                    Case 2
                        cells(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(lookNo), infoFormat)
                        cells(2) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentInc(lookNo), spentFormat)
                        cells(3) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentCum(lookNo), spentFormat)
                        cells(4) = ValueFormatter.FormatValue(looks(currentLook).BE.NominalLevel(lookNo), levelFormat)
                        cells(5) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentPctInc(lookNo), percentFormat)
                        cells(6) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentPctCum(lookNo), percentFormat)

                    ' Design 3 branches on the current look's direction and then on tableKind 1 to
                    ' 3. tableKind 0, or a direction other than 0 or 1, matches no case and leaves
                    ' columns 1 to 6 as Nothing.
                    Case 3
                        Select Case looks(currentLook).BE.TestDirection
                            ' Direction 1 pairs BE's Hi series for kind 1 with BH's Lo series for
                            ' kind 2.
                            Case 1
                                Select Case tableKind
                                    Case 1
                                        cells(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(lookNo), infoFormat)
                                        cells(2) = ValueFormatter.FormatValue(looks(currentLook).BE.HiSpentInc(lookNo), spentFormat)
                                        cells(3) = ValueFormatter.FormatValue(looks(currentLook).BE.HiSpentCum(lookNo), spentFormat)
                                        cells(4) = ValueFormatter.FormatValue(looks(currentLook).BE.NominalLevel(lookNo), levelFormat)
                                        cells(5) = ValueFormatter.FormatValue(looks(currentLook).BE.HiSpentPctInc(lookNo), percentFormat)
                                        cells(6) = ValueFormatter.FormatValue(looks(currentLook).BE.HiSpentPctCum(lookNo), percentFormat)
                                    Case 2
                                        ' Kind 2 reads every value from BH rather than BE, the
                                        ' nominal level included.
                                        cells(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(lookNo), infoFormat)
                                        cells(2) = ValueFormatter.FormatValue(looks(currentLook).BH.LoSpentInc(lookNo), spentFormat)
                                        cells(3) = ValueFormatter.FormatValue(looks(currentLook).BH.LoSpentCum(lookNo), spentFormat)
                                        cells(4) = ValueFormatter.FormatValue(looks(currentLook).BH.NominalLevel(lookNo), levelFormat)
                                        cells(5) = ValueFormatter.FormatValue(looks(currentLook).BH.LoSpentPctInc(lookNo), percentFormat)
                                        cells(6) = ValueFormatter.FormatValue(looks(currentLook).BH.LoSpentPctCum(lookNo), percentFormat)
                                    Case 3
                                        cells(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(lookNo), infoFormat)
                                        ' Kind 3 reads BE's Tot series, so columns 2, 3, 5 and 6
                                        ' match what design 2 shows.
                                        cells(2) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentInc(lookNo), spentFormat)
                                        cells(3) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentCum(lookNo), spentFormat)
                                        ' Column 4 for kind 3 is set by look number rather than
                                        ' read from a level array, with separate cases for look 1,
                                        ' look 2 and later looks.
                                        Select Case lookNo
                                            Case 1
                                                cells(4) = ""
                                            Case 2
                                                cells(4) = ""
                                            Case Else
                                                cells(4) = ""
                                        End Select
                                        cells(5) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentPctInc(lookNo), percentFormat)
                                        cells(6) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentPctCum(lookNo), percentFormat)
                                End Select
                            ' Direction 0 mirrors direction 1 with the sides swapped: BE's Lo
                            ' series for kind 1 and BH's Hi series for kind 2, while kind 3 is
                            ' unchanged.
                            Case 0
                                Select Case tableKind
                                    Case 1
                                        cells(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(lookNo), infoFormat)
                                        cells(2) = ValueFormatter.FormatValue(looks(currentLook).BE.LoSpentInc(lookNo), spentFormat)
                                        cells(3) = ValueFormatter.FormatValue(looks(currentLook).BE.LoSpentCum(lookNo), spentFormat)
                                        cells(4) = ValueFormatter.FormatValue(looks(currentLook).BE.NominalLevel(lookNo), levelFormat)
                                        cells(5) = ValueFormatter.FormatValue(looks(currentLook).BE.LoSpentPctInc(lookNo), percentFormat)
                                        cells(6) = ValueFormatter.FormatValue(looks(currentLook).BE.LoSpentPctCum(lookNo), percentFormat)
                                    Case 2
                                        cells(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(lookNo), infoFormat)
                                        ' BH's Hi series is used here, whereas direction 1 with
                                        ' the same kind reads BH's Lo series.
                                        cells(2) = ValueFormatter.FormatValue(looks(currentLook).BH.HiSpentInc(lookNo), spentFormat)
                                        cells(3) = ValueFormatter.FormatValue(looks(currentLook).BH.HiSpentCum(lookNo), spentFormat)
                                        cells(4) = ValueFormatter.FormatValue(looks(currentLook).BH.NominalLevel(lookNo), levelFormat)
                                        cells(5) = ValueFormatter.FormatValue(looks(currentLook).BH.HiSpentPctInc(lookNo), percentFormat)
                                        cells(6) = ValueFormatter.FormatValue(looks(currentLook).BH.HiSpentPctCum(lookNo), percentFormat)
                                    Case 3
                                        cells(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(lookNo), infoFormat)
                                        cells(2) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentInc(lookNo), spentFormat)
                                        cells(3) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentCum(lookNo), spentFormat)
                                        Select Case lookNo
                                            Case 1
                                                cells(4) = ""
                                            Case 2
                                                cells(4) = ""
                                            Case Else
                                                cells(4) = ""
                                        End Select
                                        cells(5) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentPctInc(lookNo), percentFormat)
                                        cells(6) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentPctCum(lookNo), percentFormat)
                                End Select
                        End Select

                    ' Designs 4 and 7 fill a row only for tableKind 0; tableKinds 1 to 3 match no
                    ' case, so those rows are appended with columns 1 to 6 as Nothing.
                    Case 4, 7
                        ' Direction is read from the current look, not from looks(0). Direction 1
                        ' takes BE's Hi series and direction 0 its Lo series; any other value
                        ' leaves the columns empty.
                        Select Case looks(currentLook).BE.TestDirection
                            Case 1
                                Select Case tableKind
                                    Case 0
                                        cells(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(lookNo), infoFormat)
                                        cells(2) = ValueFormatter.FormatValue(looks(currentLook).BE.HiSpentInc(lookNo), spentFormat)
                                        cells(3) = ValueFormatter.FormatValue(looks(currentLook).BE.HiSpentCum(lookNo), spentFormat)
                                        cells(4) = ValueFormatter.FormatValue(looks(currentLook).BE.NominalLevel(lookNo), levelFormat)
                                        cells(5) = ValueFormatter.FormatValue(looks(currentLook).BE.HiSpentPctInc(lookNo), percentFormat)
                                        cells(6) = ValueFormatter.FormatValue(looks(currentLook).BE.HiSpentPctCum(lookNo), percentFormat)
                                End Select
                            Case 0
                                Select Case tableKind
                                    Case 0
                                        cells(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(lookNo), infoFormat)
                                        cells(2) = ValueFormatter.FormatValue(looks(currentLook).BE.LoSpentInc(lookNo), spentFormat)
                                        cells(3) = ValueFormatter.FormatValue(looks(currentLook).BE.LoSpentCum(lookNo), spentFormat)
                                        cells(4) = ValueFormatter.FormatValue(looks(currentLook).BE.NominalLevel(lookNo), levelFormat)
                                        cells(5) = ValueFormatter.FormatValue(looks(currentLook).BE.LoSpentPctInc(lookNo), percentFormat)
                                        cells(6) = ValueFormatter.FormatValue(looks(currentLook).BE.LoSpentPctCum(lookNo), percentFormat)
                                End Select
                        End Select

                    ' Designs 5 and 8 show BE's Tot series for every tableKind and direction, with
                    ' NominalLevel in column 4.
                    Case 5, 8
                        cells(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(lookNo), infoFormat)
                        cells(2) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentInc(lookNo), spentFormat)
                        cells(3) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentCum(lookNo), spentFormat)
                        cells(4) = ValueFormatter.FormatValue(looks(currentLook).BE.NominalLevel(lookNo), levelFormat)
                        cells(5) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentPctInc(lookNo), percentFormat)
                        cells(6) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentPctCum(lookNo), percentFormat)

                    ' Designs 6 and 9 follow exactly the same direction and tableKind branches as
                    ' design 3.
                    Case 6, 9
                        Select Case looks(currentLook).BE.TestDirection
                            Case 1
                                Select Case tableKind
                                    Case 1
                                        cells(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(lookNo), infoFormat)
                                        cells(2) = ValueFormatter.FormatValue(looks(currentLook).BE.HiSpentInc(lookNo), spentFormat)
                                        cells(3) = ValueFormatter.FormatValue(looks(currentLook).BE.HiSpentCum(lookNo), spentFormat)
                                        cells(4) = ValueFormatter.FormatValue(looks(currentLook).BE.NominalLevel(lookNo), levelFormat)
                                        cells(5) = ValueFormatter.FormatValue(looks(currentLook).BE.HiSpentPctInc(lookNo), percentFormat)
                                        cells(6) = ValueFormatter.FormatValue(looks(currentLook).BE.HiSpentPctCum(lookNo), percentFormat)
                                    Case 2
                                        cells(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(lookNo), infoFormat)
                                        cells(2) = ValueFormatter.FormatValue(looks(currentLook).BH.LoSpentInc(lookNo), spentFormat)
                                        cells(3) = ValueFormatter.FormatValue(looks(currentLook).BH.LoSpentCum(lookNo), spentFormat)
                                        cells(4) = ValueFormatter.FormatValue(looks(currentLook).BH.NominalLevel(lookNo), levelFormat)
                                        cells(5) = ValueFormatter.FormatValue(looks(currentLook).BH.LoSpentPctInc(lookNo), percentFormat)
                                        cells(6) = ValueFormatter.FormatValue(looks(currentLook).BH.LoSpentPctCum(lookNo), percentFormat)
                                    Case 3
                                        cells(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(lookNo), infoFormat)
                                        cells(2) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentInc(lookNo), spentFormat)
                                        cells(3) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentCum(lookNo), spentFormat)
                                        Select Case lookNo
                                            Case 1
                                                cells(4) = ""
                                            Case 2
                                                cells(4) = ""
                                            Case Else
                                                cells(4) = ""
                                        End Select
                                        cells(5) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentPctInc(lookNo), percentFormat)
                                        cells(6) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentPctCum(lookNo), percentFormat)
                                End Select
                            Case 0
                                Select Case tableKind
                                    Case 1
                                        cells(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(lookNo), infoFormat)
                                        cells(2) = ValueFormatter.FormatValue(looks(currentLook).BE.LoSpentInc(lookNo), spentFormat)
                                        cells(3) = ValueFormatter.FormatValue(looks(currentLook).BE.LoSpentCum(lookNo), spentFormat)
                                        cells(4) = ValueFormatter.FormatValue(looks(currentLook).BE.NominalLevel(lookNo), levelFormat)
                                        cells(5) = ValueFormatter.FormatValue(looks(currentLook).BE.LoSpentPctInc(lookNo), percentFormat)
                                        cells(6) = ValueFormatter.FormatValue(looks(currentLook).BE.LoSpentPctCum(lookNo), percentFormat)
                                    Case 2
                                        cells(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(lookNo), infoFormat)
                                        cells(2) = ValueFormatter.FormatValue(looks(currentLook).BH.HiSpentInc(lookNo), spentFormat)
                                        cells(3) = ValueFormatter.FormatValue(looks(currentLook).BH.HiSpentCum(lookNo), spentFormat)
                                        cells(4) = ValueFormatter.FormatValue(looks(currentLook).BH.NominalLevel(lookNo), levelFormat)
                                        cells(5) = ValueFormatter.FormatValue(looks(currentLook).BH.HiSpentPctInc(lookNo), percentFormat)
                                        cells(6) = ValueFormatter.FormatValue(looks(currentLook).BH.HiSpentPctCum(lookNo), percentFormat)
                                    Case 3
                                        cells(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(lookNo), infoFormat)
                                        cells(2) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentInc(lookNo), spentFormat)
                                        cells(3) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentCum(lookNo), spentFormat)
                                        Select Case lookNo
                                            Case 1
                                                cells(4) = ""
                                            Case 2
                                                cells(4) = ""
                                            Case Else
                                                cells(4) = ""
                                        End Select
                                        cells(5) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentPctInc(lookNo), percentFormat)
                                        cells(6) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentPctCum(lookNo), percentFormat)
                                End Select
                        End Select

                End Select
                ' rowCount is incremented before the row is appended, which also closes the
                ' heading gate for the next look.
                rowCount += 1
                ' Only cells 0 to 6 are sent, so slots 7 to 10 of the array are not read here.
                ' Each value is followed by a 0 argument, matching the header calls.
                ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(1), 0, cells(2), 0, cells(3), 0, cells(4), 0, cells(5), 0, cells(6), 0, report, "", 0)
            Next lookNo
            ' The footer is written only when the current look is not the last one: with
            ' currentLook = 2 and lookCount = 4 it appears, with currentLook = 4 it does not.
            If currentLook < lookCount Then
                ArgumentBridge.WriteFirstFooter("", 0, report, 0)
            End If
        Else
            ' With a nonzero errorCode the report gets only a title and two subheadings, and no
            ' rows.
            ArgumentBridge.SetReportTitle("", 0, report)
            ArgumentBridge.AddFirstSubheading("", 0, report, 3)
            ArgumentBridge.AddFirstSubheading("", 0, report, 3)

        End If

        ' Layout settings are applied after either branch, so the error block and the full table
        ' share the same centered layout, decimal kind, title kind and spacing values.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, _Precision.Double, 1, 0.25, 0.5, 1, 0.5, 0.5, 0.5, 0.5, 0.25, 0.25, 0.25, 0.5, 0.5)
    End Sub
End Module
