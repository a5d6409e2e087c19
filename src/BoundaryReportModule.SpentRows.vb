' Builds one report section that lists, look by look, how much error has been spent against a
' boundary, with the columns chosen by the study design and the boundary being reported.
' WriteSpentRows first checks errorCode. When it is zero, it writes a title, subheadings and
' header lines once, then one row per look taken from looks(lookIndex), and a footer when some
' looks lie beyond lookIndex. Otherwise it writes only an error title and message. Either way the
' report is finished by one layout call. The design code and boundary names come from looks(0),
' while every numeric cell comes from looks(lookIndex), so callers must fill both elements before
' calling.
Partial Module BoundaryReportModule

    ''' <summary>
    ''' All the text goes into report through ArgumentBridge, and the sub runs with no return value.
    ''' rowCount is reset to zero and left holding the number of rows written. rowValues is left
    ''' holding the last row's array. boundaryKind 0–3 picks the title, the name subheadings and,
    ''' for several designs, which spent series is shown. The five format strings are handed to
    ''' NumberFormatter.FormatValue: spentFormat for alpha and the spent amounts, infoFormat for
    ''' information, levelFormat for nominal levels and percentFormat for percentages.
    ''' </summary>
    Private Sub WriteSpentRows(ByRef boundaryKind As Integer, lookIndex As Integer, ByRef lookCount As Integer, ByRef looks As DesignModel.LookType(), ByRef rowCount As Integer, ByRef errorCode As Integer, ByRef alpha As Double, ByRef spentFormat As String, ByRef otherFormat As String, ByRef infoFormat As String, ByRef levelFormat As String, ByRef percentFormat As String, ByRef rowValues As Object(), ByRef rulers As PanelObjects.RulerType(), ByRef report As PanelObjects.HeType)
        ' Any nonzero errorCode skips the whole table, including the reset of rowCount and the
        ' write below, and goes to the error text instead.
        If errorCode = 0 Then
            ' Works together with rowCount to decide when the heading block runs; 0 means it has
            ' not been written yet in this call.
            Dim headingShown = 0
            rowCount = 0
            ' Sets slot 0 of the cumulative low-spent series to zero inside the caller's looks
            ' data. The loop below starts at look 1, so slot 0 is never printed here.
            looks(lookIndex).BE.LoSpentCum(0) = 0

            For look As Integer = 1 To lookCount

                ' This is true only on the first pass. After that pass headingShown is 1 and
                ' rowCount is 1, so the headings appear once, above look 1. If lookCount is below
                ' 1 the loop body never runs, and no heading or row is written.
                If (rowCount = 0) Or (headingShown = 0) Then
                    headingShown = 1
                    ' Only values 0 to 3 set a title. Any other boundaryKind leaves the title as
                    ' it was and still goes on to write the subheadings and headers.
                    Select Case boundaryKind
                        Case 0 : ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109699), 0, report)
                        Case 1 : ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942062), 0, report)
                        Case 2 : ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942139), 0, report)
                        Case 3 : ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942216), 0, report)
                    End Select
                    ' The alpha subheading is formatted with spentFormat, the same format as the
                    ' spent columns, so alpha and the spent amounts line up in precision.
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942303), 0, NumberFormatter.FormatValue(alpha, spentFormat), 0, report, 3)
                    ' Kinds 0 and 1 name the BE boundary and kind 2 names the BH boundary. Kind 3
                    ' writes both, BE first, using the same captions as kinds 1 and 2.
                    Select Case boundaryKind
                        Case 0 : ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942354), 0, looks(0).BE.Name, 0, report, 3)
                        Case 1 : ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942391), 0, looks(0).BE.Name, 0, report, 3)
                        Case 2 : ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942458), 0, looks(0).BH.Name, 0, report, 3)
                        Case 3 : ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942391), 0, looks(0).BE.Name, 0, report, 3) : ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942458), 0, looks(0).BH.Name, 0, report, 3)
                    End Select
                    ' Four header lines are built, with 13 entries each. Only entries 0–6 are
                    ' passed to InvokeLateCall below, which matches the seven cells (look label
                    ' plus six values) written for each row.
                    Dim headerRow1 = New String() {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1942525), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478074), "", "", "", "", "", ""}
                    Dim headerRow2 = New String() {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1942546), StringTable.GetResourceString(1942567), StringTable.GetResourceString(1942590), "", "", "", "", "", ""}
                    Dim headerRow3 = New String() {StringTable.GetResourceString(281104), StringTable.GetResourceString(74411), StringTable.GetResourceString(74434), StringTable.GetResourceString(1942590), StringTable.GetResourceString(1942613), StringTable.GetResourceString(74434), StringTable.GetResourceString(1942567), "", "", "", "", "", ""}
                    Dim headerRow4 = New String() {StringTable.GetResourceString(74400), StringTable.GetResourceString(1942634), StringTable.GetResourceString(1942657), StringTable.GetResourceString(74434), StringTable.GetResourceString(1942680), StringTable.GetResourceString(1942657), StringTable.GetResourceString(74434), "", "", "", "", "", ""}
                    ' The first header line is printed only for designs 2, 3, 5, 6, 8 and 9.
                    ' Designs 1, 4 and 7, and any other code, get three header lines instead of
                    ' four.
                    Select Case looks(0).GSDesign
                        Case 2, 3, 5, 6, 8, 9 : ArgumentBridge.InvokeLateCall(headerRow1(0), 0, headerRow1(1), 0, headerRow1(2), 0, headerRow1(3), 0, headerRow1(4), 0, headerRow1(5), 0, headerRow1(6), 0, report)
                    End Select
                    ArgumentBridge.InvokeLateCall(headerRow2(0), 0, headerRow2(1), 0, headerRow2(2), 0, headerRow2(3), 0, headerRow2(4), 0, headerRow2(5), 0, headerRow2(6), 0, report)
                    ArgumentBridge.InvokeLateCall(headerRow3(0), 0, headerRow3(1), 0, headerRow3(2), 0, headerRow3(3), 0, headerRow3(4), 0, headerRow3(5), 0, headerRow3(6), 0, report)
                    ArgumentBridge.InvokeLateCall(headerRow4(0), 0, headerRow4(1), 0, headerRow4(2), 0, headerRow4(3), 0, headerRow4(4), 0, headerRow4(5), 0, headerRow4(6), 0, report)
                End If
                ' A new array with slots 0–10 is made for every look, so cells left unset by the
                ' branches below are Nothing rather than the previous look's text. Only slots 0–6
                ' are filled or printed.
                rowValues = New Object(10) {}
                rowValues(0) = look.ToString
                ' Looks numbered above lookIndex get a resource suffix on their label. For
                ' example, with lookCount 5 and lookIndex 3, rows 4 and 5 are marked and rows 1–3
                ' are not.
                If look > lookIndex Then rowValues(0) = rowValues(0) & StringTable.GetResourceString(1942701)
                ' The design code from looks(0) chooses which series fill columns 1–6:
                ' information, incremental spent, cumulative spent, nominal level, incremental
                ' percent and cumulative percent, all indexed by the look number. A design code
                ' with no matching branch leaves columns 1–6 as Nothing, so that row shows only
                ' its label.
                Select Case looks(0).GSDesign

                    ' Design 1 always shows the BE low-side series, whatever boundaryKind or test
                    ' direction is set.
                    Case 1
                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentInc(look), spentFormat)
                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentCum(look), spentFormat)
                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(look), levelFormat)
                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctInc(look), percentFormat)
                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctCum(look), percentFormat)
                    ' Design 2 always shows the BE total-spent series, like designs 5 and 8 below.
                    Case 2

                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(look), spentFormat)
                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(look), spentFormat)
                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(look), levelFormat)
                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(look), percentFormat)
                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(look), percentFormat)

                    ' Design 3 picks a series from BE.TestDirection (1 or 0) and boundaryKind (1,
                    ' 2 or 3). Kind 0, or any other direction value, matches nothing, and columns
                    ' 1–6 stay empty.
                    Case 3
                        Select Case looks(lookIndex).BE.TestDirection
                            ' For direction 1, kind 1 takes the BE high side, kind 2 the BH low
                            ' side and kind 3 the BE totals.
                            Case 1
                                Select Case boundaryKind
                                    Case 1
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentInc(look), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentCum(look), spentFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(look), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctInc(look), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctCum(look), percentFormat)
                                    Case 2
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BH.LoSpentInc(look), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BH.LoSpentCum(look), spentFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BH.NominalLevel(look), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BH.LoSpentPctInc(look), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BH.LoSpentPctCum(look), percentFormat)
                                    Case 3
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(look), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(look), spentFormat)
                                        ' For the combined kind, column 4 has no nominal level.
                                        ' Look 1 gets a resource text and every later look gets an
                                        ' empty string, because Case 2 and Case Else both write
                                        ' "".
                                        Select Case look
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(look), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(look), percentFormat)
                                End Select
                            ' Direction 0 mirrors direction 1: kind 1 takes the BE low side and
                            ' kind 2 the BH high side. Kind 3 is the same as above.
                            Case 0
                                Select Case boundaryKind
                                    Case 1
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentInc(look), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentCum(look), spentFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(look), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctInc(look), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctCum(look), percentFormat)
                                    Case 2
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BH.HiSpentInc(look), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BH.HiSpentCum(look), spentFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BH.NominalLevel(look), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BH.HiSpentPctInc(look), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BH.HiSpentPctCum(look), percentFormat)
                                    ' Only the BE totals are read here, even though kind 3 names
                                    ' both boundaries in the subheading.
                                    Case 3
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(look), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(look), spentFormat)
                                        Select Case look
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(look), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(look), percentFormat)
                                End Select
                        End Select
                    ' Designs 4 and 7 fill cells only for boundaryKind 0. Direction 1 takes the BE
                    ' high side and direction 0 the BE low side. Any other kind leaves columns 1–6
                    ' empty.
                    Case 4, 7
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1
                                Select Case boundaryKind
                                    Case 0
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentInc(look), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentCum(look), spentFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(look), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctInc(look), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctCum(look), percentFormat)
                                End Select
                            Case 0
                                Select Case boundaryKind
                                    Case 0
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentInc(look), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentCum(look), spentFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(look), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctInc(look), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctCum(look), percentFormat)
                                End Select
                        End Select
                    ' Designs 5 and 8 show BE totals for every boundaryKind and direction. Unlike
                    ' the combined-kind branches, they do print the nominal level in column 4.
                    Case 5, 8
                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(look), spentFormat)
                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(look), spentFormat)
                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(look), levelFormat)
                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(look), percentFormat)
                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(look), percentFormat)
                    ' Designs 6 and 9 repeat the design 3 choice exactly. Any edit to one of these
                    ' two branches has to be mirrored in the other to keep the tables consistent.
                    Case 6, 9
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1
                                Select Case boundaryKind
                                    Case 1
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentInc(look), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentCum(look), spentFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(look), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctInc(look), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctCum(look), percentFormat)
                                    Case 2
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BH.LoSpentInc(look), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BH.LoSpentCum(look), spentFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BH.NominalLevel(look), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BH.LoSpentPctInc(look), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BH.LoSpentPctCum(look), percentFormat)
                                    ' Combined kind under direction 1. As in design 3, column 4
                                    ' carries the resource text only on look 1.
                                    Case 3
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(look), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(look), spentFormat)
                                        Select Case look
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(look), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(look), percentFormat)
                                End Select
                            ' Direction 0 for designs 6 and 9. It uses the same kind-to-series
                            ' mapping as the direction 0 branch of design 3.
                            Case 0
                                Select Case boundaryKind
                                    Case 1
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentInc(look), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentCum(look), spentFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(look), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctInc(look), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctCum(look), percentFormat)
                                    Case 2
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BH.HiSpentInc(look), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BH.HiSpentCum(look), spentFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BH.NominalLevel(look), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BH.HiSpentPctInc(look), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BH.HiSpentPctCum(look), percentFormat)
                                    ' Same combined-kind row as above. The totals come from BE,
                                    ' and column 4 is blank after look 1.
                                    Case 3
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(look), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(look), spentFormat)
                                        Select Case look
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(look), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(look), percentFormat)
                                End Select
                        End Select
                End Select
                ' The counter goes up before the row is appended, so it always equals the number
                ' of rows sent so far. That nonzero value is what keeps the heading block from
                ' running again. The append passes the seven cells 0–6 with an empty extra string.
                rowCount += 1
                ' Print test lines
                ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(1), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)
            Next

            If lookIndex < lookCount Then ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1942706), 0, report, 0)
        Else
            ' Error path: it uses the same title as boundaryKind 0, followed by a blank subheading
            ' and a resource message. rowCount and rowValues are left as the caller passed them.
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109699), 0, report)
            ArgumentBridge.AddFirstSubheading("", 0, report, 3)
            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942729), 0, report, 3)
        End If
        ' Runs on both paths after the content is written, so the success and error reports get
        ' the same centred layout, decimal format and spacing values.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double], 1.0!, 0.25!, 0.5!, 1, 0.5!, 0.5!, 0.5!, 0.5!, 0.25!, 0.25!, 0.25!, 0.5!, 0.5!)
    End Sub

End Module
