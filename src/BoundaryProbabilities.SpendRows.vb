' Writes a spending table for one boundary set into a report: a heading block, one row per look
' from 1 to lookCount, and an optional footer. When status is nonzero it writes a short message
' instead of the table. WriteSpendRows takes the title and name subheadings from boundaryKind. For
' each look it picks which spending arrays of looks(currentLook) fill the columns, combining
' looks(0).GSDesign, the current look's BE.TestDirection and boundaryKind. Each row is built in
' the caller's rowValues buffer and handed to ArgumentBridge.AppendNumberedValues, and
' ApplyReportSettings runs last whatever status is.
Imports Pass2023.Enums

Partial Module BoundaryProbabilities
    ''' <summary>
    ''' Per-look arrays are indexed by look number 1..lookCount, so InfoPropsAct and every BE or BH
    ''' spending, level and percent array read here must hold at least lookCount+1 entries, and
    ''' currentLook must be a valid index into looks. rowCount and rowValues are ByRef and
    ''' overwritten: rowCount ends as the count of appended rows and rowValues holds the last row.
    ''' looks(0) supplies the design code and boundary names, while looks(currentLook) supplies the
    ''' numbers and the test direction.
    ''' </summary>
    Private Sub WriteSpendRows(ByRef boundaryKind As Integer, currentLook As Integer, ByRef lookCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rowCount As Integer, ByRef status As Integer, ByRef headingValue As Double, ByRef spentFormat As String, ByRef extraFormat As String, ByRef infoFormat As String, ByRef levelFormat As String, ByRef percentFormat As String, ByRef rowValues() As Object, ByRef rulers() As PanelObjects.RulerType, ByRef report As PanelObjects.HeType)

        ' headerShown stays 0 until the heading block has been written; together with rowCount it
        ' limits the heading to the first pass of the loop.
        Dim headerShown, look As Integer
        Dim headerLine1(), headerLine2(), headerLine3(), headerLine4() As String

        ' Only a zero status produces the table; any other value goes to the Else branch, which
        ' writes a title and message with no rows.
        If status = 0 Then
            headerShown = 0
            rowCount = 0
            ' Sets entry 0 of the current look's lower cumulative spending array to zero. The loop
            ' below reads only entries 1 through lookCount, so this value appears in no row, but
            ' the change stays in looks after the call returns.
            looks(currentLook).BE.LoSpentCum(0) = 0.0#

            ' With lookCount below 1 the body never runs, so neither heading nor rows are written,
            ' although the footer test after the loop can still add its footer.
            For look = 1 To lookCount

                ' On the first pass both conditions hold; afterwards headerShown is 1 and rowCount
                ' is at least 1, so the heading block is written once per call.
                If rowCount = 0 Or headerShown = 0 Then

                    headerShown = 1

                    ' boundaryKind values 0 to 3 each choose a different title string; any other
                    ' value sets no title here.
                    Select Case boundaryKind
                        Case 0
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109699), 0, report)
                        Case 1
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942062), 0, report)
                        Case 2
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942139), 0, report)
                        Case 3
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942216), 0, report)
                    End Select

                    ' The first subheading shows headingValue formatted with spentFormat. The name
                    ' subheadings that follow come from looks(0): the BE name for kinds 0 and 1,
                    ' the BH name for kind 2, and both for kind 3, where kinds 1 and 3 use the
                    ' same label for the BE name.
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942303), 0, ValueFormatter.FormatValue(headingValue, spentFormat), 0, report, 3)
                    Select Case boundaryKind
                        Case 0
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942354), 0, looks(0).BE.Name, 0, report, 3)

                        Case 1
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942391), 0, looks(0).BE.Name, 0, report, 3)

                        Case 2
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942458), 0, looks(0).BH.Name, 0, report, 3)

                        Case 3
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942391), 0, looks(0).BE.Name, 0, report, 3)
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942458), 0, looks(0).BH.Name, 0, report, 3)

                    End Select

                    ' Each header array has thirteen entries, but only the first seven are passed
                    ' on, one per row column, so the trailing empty strings are never read here.
                    headerLine1 = New String() {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1942525), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478074), "", "", "", "", "", ""}
                    headerLine2 = New String() {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1942546), StringTable.GetResourceString(1942567), StringTable.GetResourceString(1942590), "", "", "", "", "", ""}
                    headerLine3 = New String() {StringTable.GetResourceString(281104), StringTable.GetResourceString(74411), StringTable.GetResourceString(74434), StringTable.GetResourceString(1942590), StringTable.GetResourceString(1942613), StringTable.GetResourceString(74434), StringTable.GetResourceString(1942567), "", "", "", "", "", ""}
                    headerLine4 = New String() {StringTable.GetResourceString(74400), StringTable.GetResourceString(1942634), StringTable.GetResourceString(1942657), StringTable.GetResourceString(74434), StringTable.GetResourceString(1942680), StringTable.GetResourceString(1942657), StringTable.GetResourceString(74434), "", "", "", "", "", ""}

                    ' The top header line appears only for designs 2, 3, 5, 6, 8 and 9; other
                    ' design codes get a three-line heading starting at headerLine2.
                    Select Case looks(0).GSDesign
                        Case 2, 3, 5, 6, 8, 9
                            ArgumentBridge.InvokeLateCall(headerLine1(0), 0, headerLine1(1), 0, headerLine1(2), 0, headerLine1(3), 0, headerLine1(4), 0, headerLine1(5), 0, headerLine1(6), 0, report)
                    End Select
                    ArgumentBridge.InvokeLateCall(headerLine2(0), 0, headerLine2(1), 0, headerLine2(2), 0, headerLine2(3), 0, headerLine2(4), 0, headerLine2(5), 0, headerLine2(6), 0, report)
                    ArgumentBridge.InvokeLateCall(headerLine3(0), 0, headerLine3(1), 0, headerLine3(2), 0, headerLine3(3), 0, headerLine3(4), 0, headerLine3(5), 0, headerLine3(6), 0, report)
                    ArgumentBridge.InvokeLateCall(headerLine4(0), 0, headerLine4(1), 0, headerLine4(2), 0, headerLine4(3), 0, headerLine4(4), 0, headerLine4(5), 0, headerLine4(6), 0, report)

                End If

                ' ReDim without Preserve recreates the buffer with eleven empty slots, so nothing
                ' from the previous look carries into this row; only slots 0 to 6 are filled and
                ' sent.
                ReDim rowValues(10)
                ' Column 0 is the look number. For looks after currentLook a suffix string is
                ' appended, so with currentLook = 2 and lookCount = 4, rows 3 and 4 carry the
                ' suffix and rows 1 and 2 do not.
                rowValues(0) = look.ToString
                If look > currentLook Then
                    rowValues(0) = rowValues(0) & StringTable.GetResourceString(1942701)
                End If

                ' The design code from looks(0) picks which family of arrays fills columns 2, 3, 5
                ' and 6. Column 1 is InfoPropsAct in every branch that fills a row, and column 4
                ' is the nominal level except in the boundaryKind 3 branches. A combination with
                ' no matching case leaves slots 1 to 6 empty, so the row is appended with only its
                ' look number.
                Select Case looks(0).GSDesign

                    ' Design 1 reads the BE lower-side arrays regardless of direction and
                    ' boundaryKind.
                    Case 1
                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                        rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BE.LoSpentInc(look), spentFormat)
                        rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BE.LoSpentCum(look), spentFormat)
                        rowValues(4) = ValueFormatter.FormatValue(looks(currentLook).BE.NominalLevel(look), levelFormat)
                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BE.LoSpentPctInc(look), percentFormat)
                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BE.LoSpentPctCum(look), percentFormat)

                    ' Design 2 reads the BE total arrays, again regardless of direction and
                    ' boundaryKind.
                    Case 2

                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                        rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentInc(look), spentFormat)
                        rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentCum(look), spentFormat)
                        rowValues(4) = ValueFormatter.FormatValue(looks(currentLook).BE.NominalLevel(look), levelFormat)
                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentPctInc(look), percentFormat)
                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentPctCum(look), percentFormat)

                    ' Design 3 branches on TestDirection and then on boundaryKind; kind 0 matches
                    ' no case here. The direction swaps sides: with direction 1, kind 1 uses BE
                    ' upper and kind 2 uses BH lower; with direction 0, kind 1 uses BE lower and
                    ' kind 2 uses BH upper.
                    Case 3

                        ' TestDirection is read from the current look, while the design code comes
                        ' from looks(0); direction values other than 0 and 1 fill no columns.
                        Select Case looks(currentLook).BE.TestDirection
                            Case 1
                                Select Case boundaryKind
                                    Case 1
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BE.HiSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BE.HiSpentCum(look), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(currentLook).BE.NominalLevel(look), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BE.HiSpentPctInc(look), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BE.HiSpentPctCum(look), percentFormat)

                                    Case 2
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BH.LoSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BH.LoSpentCum(look), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(currentLook).BH.NominalLevel(look), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BH.LoSpentPctInc(look), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BH.LoSpentPctCum(look), percentFormat)

                                    Case 3
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentCum(look), spentFormat)
                                        ' In the kind 3 rows the level column holds a fixed string
                                        ' on look 1 and an empty string on every later look.
                                        Select Case look
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentPctInc(look), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentPctCum(look), percentFormat)

                                End Select

                            ' This mirrors the direction 1 block with the Hi and Lo arrays
                            ' exchanged; the kind 3 branch reads the same BE total arrays in both
                            ' directions.
                            Case 0

                                Select Case boundaryKind
                                    Case 1
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BE.LoSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BE.LoSpentCum(look), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(currentLook).BE.NominalLevel(look), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BE.LoSpentPctInc(look), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BE.LoSpentPctCum(look), percentFormat)

                                    Case 2
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BH.HiSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BH.HiSpentCum(look), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(currentLook).BH.NominalLevel(look), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BH.HiSpentPctInc(look), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BH.HiSpentPctCum(look), percentFormat)

                                    Case 3
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentCum(look), spentFormat)
                                        Select Case look
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentPctInc(look), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentPctCum(look), percentFormat)

                                End Select


                        End Select

                    ' Designs 4 and 7 fill columns only for boundaryKind 0, using the BE upper
                    ' arrays when TestDirection is 1 and the BE lower arrays when it is 0. Kinds 1
                    ' to 3 produce rows holding just the look number.
                    Case 4, 7

                        Select Case looks(currentLook).BE.TestDirection
                            Case 1
                                Select Case boundaryKind
                                    Case 0
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BE.HiSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BE.HiSpentCum(look), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(currentLook).BE.NominalLevel(look), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BE.HiSpentPctInc(look), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BE.HiSpentPctCum(look), percentFormat)

                                End Select
                            Case 0
                                Select Case boundaryKind
                                    Case 0
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BE.LoSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BE.LoSpentCum(look), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(currentLook).BE.NominalLevel(look), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BE.LoSpentPctInc(look), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BE.LoSpentPctCum(look), percentFormat)

                                End Select
                        End Select

                    ' Designs 5 and 8 use the BE total arrays whatever the direction and
                    ' boundaryKind, like design 2.
                    Case 5, 8
                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                        rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentInc(look), spentFormat)
                        rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentCum(look), spentFormat)
                        rowValues(4) = ValueFormatter.FormatValue(looks(currentLook).BE.NominalLevel(look), levelFormat)
                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentPctInc(look), percentFormat)
                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentPctCum(look), percentFormat)

                    ' Designs 6 and 9 repeat the design 3 selection. For example, with
                    ' TestDirection 0, boundaryKind 2 and look 3, column 2 is BH.HiSpentInc(3)
                    ' formatted with spentFormat, and column 6 is BH.HiSpentPctCum(3) formatted
                    ' with percentFormat.
                    Case 6, 9

                        Select Case looks(currentLook).BE.TestDirection
                            Case 1
                                Select Case boundaryKind
                                    Case 1
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BE.HiSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BE.HiSpentCum(look), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(currentLook).BE.NominalLevel(look), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BE.HiSpentPctInc(look), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BE.HiSpentPctCum(look), percentFormat)

                                    Case 2
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BH.LoSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BH.LoSpentCum(look), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(currentLook).BH.NominalLevel(look), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BH.LoSpentPctInc(look), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BH.LoSpentPctCum(look), percentFormat)

                                    Case 3
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentCum(look), spentFormat)
                                        Select Case look
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentPctInc(look), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentPctCum(look), percentFormat)

                                    ' This catches boundaryKind 0 and any value above 3, leaving
                                    ' the row with only its look number.
                                    Case Else

                                End Select
                            Case 0
                                Select Case boundaryKind
                                    Case 1
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BE.LoSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BE.LoSpentCum(look), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(currentLook).BE.NominalLevel(look), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BE.LoSpentPctInc(look), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BE.LoSpentPctCum(look), percentFormat)

                                    Case 2
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BH.HiSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BH.HiSpentCum(look), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(currentLook).BH.NominalLevel(look), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BH.HiSpentPctInc(look), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BH.HiSpentPctCum(look), percentFormat)

                                    Case 3
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentCum(look), spentFormat)
                                        Select Case look
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentPctInc(look), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentPctCum(look), percentFormat)

                                    Case Else

                                End Select

                        End Select

                End Select
                ' Every appended row is counted, including rows holding only the look number, so
                ' when lookCount is positive rowCount ends equal to lookCount.
                rowCount = rowCount + 1
                ' Only slots 0 to 6 go to the report, each followed by a 0; slots 7 to 10 of the
                ' buffer are never sent.
                ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(1), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)

            Next

            ' The footer is added only when currentLook is below lookCount, which is exactly when
            ' some rows belong to later looks and carry the suffix in column 0.
            If currentLook < lookCount Then
                ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1942706), 0, report, 0)
            End If
        Else
            ' On a nonzero status the title uses the same string as boundaryKind 0, followed by an
            ' empty subheading and a message subheading, and no rows are written. rowCount and the
            ' looks data are not touched on this path.
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109699), 0, report)
            ArgumentBridge.AddFirstSubheading("", 0, report, 3)
            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942729), 0, report, 3)
        End If
        ' This runs on both paths, after all titles, headings and rows have been added, so every
        ' report this method writes receives the same layout arguments.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, _Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
    End Sub
End Module
