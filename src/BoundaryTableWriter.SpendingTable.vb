' Renders a per-look spending table into a report object, one row per look, with every cell taken
' from the boundary arrays of the look chosen by currentLook. The routine first resets the row
' state. It then writes a title, subheadings and a column header of up to four lines once. Each
' row is formatted from the boundary set and spending series picked by the design code, the test
' direction and the table type, then appended through ArgumentBridge. A nonzero stopFlag swaps the
' table for a short title-and-message report, and both paths end by applying one fixed set of
' layout settings.
Partial Module BoundaryTableWriter
    ''' <summary>
    ''' Writes into report and also changes several ByRef arguments the caller can see afterwards:
    ''' rowCount ends equal to the number of rows written, slot 0 of the current look's
    ''' BE.LoSpentCum is zeroed, and rowValues is left holding the last row built. Only looks(0)
    ''' decides the design code and the names in the subheadings, while every row value is read from
    ''' looks(currentLook).
    ''' </summary>
    Private Sub WriteSpendingTable(ByRef tableType As Integer, ByVal currentLook As Integer, ByRef lookCount As Integer, ByRef looks As DesignModel.LookType(), ByRef rowCount As Integer, ByRef stopFlag As Integer, ByRef targetValue As Double, ByRef spentFormat As String, ByRef timeFormat As String, ByRef infoFormat As String, ByRef levelFormat As String, ByRef percentFormat As String, ByRef rowValues As Object(), ByRef rulers As PanelObjects.RulerType(), ByRef report As PanelObjects.HeType)
        ' Zero selects the full table; any other value takes the Else branch at the bottom, which
        ' writes only a title and a message.
        If stopFlag = 0 Then
            ' Together with rowCount, this makes sure the header block below is written on the
            ' first pass of the loop only.
            Dim headerDone As Integer = 0
            ' Reset here because the header test below depends on it, and because it is ByRef and
            ' the caller reads the final count.
            rowCount = 0
            ' Index 0 of the cumulative series is cleared in the shared looks array; the loop
            ' below reads only indices 1 to lookCount, so this slot is never printed by this
            ' routine.
            looks(currentLook).BE.LoSpentCum(0) = 0
            ' One iteration per look; with lookCount below 1 the loop body never runs, so no
            ' header and no rows are written, but the footer check and the final settings still
            ' run.
            For look As Integer = 1 To lookCount
                ' On the first iteration both tests hold; after it rowCount is at least 1 and
                ' headerDone is 1, so this block runs exactly once per call. Or evaluates both
                ' sides, which is harmless here.
                If rowCount = 0 Or headerDone = 0 Then
                    ' Set before anything is written so that a later iteration cannot reach this
                    ' block again, even if rowCount were somehow still zero.
                    headerDone = 1
                    ' Each table type from 0 to 3 has its own title string; any other value sets
                    ' no title, and the rest of the header is still written.
                    Select Case tableType
                        Case 0 : ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109699), 0, report)
                        Case 1 : ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942062), 0, report)
                        Case 2 : ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942139), 0, report)
                        Case 3 : ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942216), 0, report)
                    End Select
                    ' The first subheading pairs a caption with targetValue, formatted with the
                    ' same spentFormat used for the spending columns in the rows.
                    Dim caption As String = StringTable.GetResourceString(1942303)
                    Dim captionIndent As Integer = 0
                    Dim formattedValue As String = NumberFormatter.FormatValue(targetValue, spentFormat)
                    ArgumentBridge.AddFirstSubheading(caption, captionIndent, formattedValue, 0, report, 3)
                    ' The second subheading names the boundary set the table reads: the BE name
                    ' for types 0 and 1, the BH name for type 2, and both for type 3. Other types
                    ' add no name.
                    Select Case tableType
                        Case 0 : ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942354), 0, looks(0).BE.Name, 0, report, 3)
                        Case 1 : ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942391), 0, looks(0).BE.Name, 0, report, 3)
                        Case 2 : ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942458), 0, looks(0).BH.Name, 0, report, 3)
                        ' Type 3 writes two subheadings, BE first and then BH, reusing the
                        ' captions of types 1 and 2, because its rows can mix columns from both
                        ' sets.
                        Case 3 : ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942391), 0, looks(0).BE.Name, 0, report, 3) : ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942458), 0, looks(0).BH.Name, 0, report, 3)
                    End Select
                    ' Each header line is built as 13 slots, but only slots 0 to 6 are passed to
                    ' the report, matching the seven row columns. Slots 7 to 12 are set to empty
                    ' strings and never passed on.
                    Dim headerLine1(12) As String
                    headerLine1(0) = StringTable.GetResourceString(281104)
                    headerLine1(1) = StringTable.GetResourceString(1478227)
                    headerLine1(2) = StringTable.GetResourceString(1478227)
                    headerLine1(3) = StringTable.GetResourceString(1478227)
                    headerLine1(4) = StringTable.GetResourceString(1942525)
                    headerLine1(5) = StringTable.GetResourceString(1478227)
                    headerLine1(6) = StringTable.GetResourceString(1478074)
                    headerLine1(7) = "" : headerLine1(8) = "" : headerLine1(9) = "" : headerLine1(10) = "" : headerLine1(11) = "" : headerLine1(12) = ""
                    ' The second line carries captions for the spending columns; several of its
                    ' cells reuse the same resource as the first line.
                    Dim headerLine2(12) As String
                    headerLine2(0) = StringTable.GetResourceString(281104)
                    headerLine2(1) = StringTable.GetResourceString(1478227)
                    headerLine2(2) = StringTable.GetResourceString(1478227)
                    headerLine2(3) = StringTable.GetResourceString(1478227)
                    headerLine2(4) = StringTable.GetResourceString(1942546)
                    headerLine2(5) = StringTable.GetResourceString(1942567)
                    headerLine2(6) = StringTable.GetResourceString(1942590)
                    headerLine2(7) = "" : headerLine2(8) = "" : headerLine2(9) = "" : headerLine2(10) = "" : headerLine2(11) = "" : headerLine2(12) = ""
                    Dim headerLine3(12) As String
                    headerLine3(0) = StringTable.GetResourceString(281104)
                    headerLine3(1) = StringTable.GetResourceString(74411)
                    headerLine3(2) = StringTable.GetResourceString(74434)
                    headerLine3(3) = StringTable.GetResourceString(1942590)
                    headerLine3(4) = StringTable.GetResourceString(1942613)
                    headerLine3(5) = StringTable.GetResourceString(74434)
                    headerLine3(6) = StringTable.GetResourceString(1942567)
                    headerLine3(7) = "" : headerLine3(8) = "" : headerLine3(9) = "" : headerLine3(10) = "" : headerLine3(11) = "" : headerLine3(12) = ""
                    Dim headerLine4(12) As String
                    headerLine4(0) = StringTable.GetResourceString(74400)
                    headerLine4(1) = StringTable.GetResourceString(1942634)
                    headerLine4(2) = StringTable.GetResourceString(1942657)
                    headerLine4(3) = StringTable.GetResourceString(74434)
                    headerLine4(4) = StringTable.GetResourceString(1942680)
                    headerLine4(5) = StringTable.GetResourceString(1942657)
                    headerLine4(6) = StringTable.GetResourceString(74434)
                    headerLine4(7) = "" : headerLine4(8) = "" : headerLine4(9) = "" : headerLine4(10) = "" : headerLine4(11) = "" : headerLine4(12) = ""
                    Select Case looks(0).GSDesign
                        Case 2, 3, 5, 6, 8, 9 : ArgumentBridge.InvokeLateCall(headerLine1(0), 0, headerLine1(1), 0, headerLine1(2), 0, headerLine1(3), 0, headerLine1(4), 0, headerLine1(5), 0, headerLine1(6), 0, report)
                    End Select
                    ArgumentBridge.InvokeLateCall(headerLine2(0), 0, headerLine2(1), 0, headerLine2(2), 0, headerLine2(3), 0, headerLine2(4), 0, headerLine2(5), 0, headerLine2(6), 0, report)
                    ArgumentBridge.InvokeLateCall(headerLine3(0), 0, headerLine3(1), 0, headerLine3(2), 0, headerLine3(3), 0, headerLine3(4), 0, headerLine3(5), 0, headerLine3(6), 0, report)
                    ArgumentBridge.InvokeLateCall(headerLine4(0), 0, headerLine4(1), 0, headerLine4(2), 0, headerLine4(3), 0, headerLine4(4), 0, headerLine4(5), 0, headerLine4(6), 0, report)
                End If
                ' A new array is made for each row, so the report never shares one row's cells
                ' with another. Slots 0 to 6 are filled and the rest stay Nothing.
                rowValues = New Object(10) {}
                ' The first column is the 1-based look number as text.
                rowValues(0) = look.ToString()
                ' Looks after currentLook get a suffix string added to their label. For example,
                ' with lookCount 5 and currentLook 3 the labels are 1, 2, 3, then 4 and 5 with the
                ' suffix.
                If look > currentLook Then
                    rowValues(0) = rowValues(0) & StringTable.GetResourceString(1942701)
                End If
                ' The design code of looks(0) decides which spending series fill columns 1 to 6.
                ' If no branch matches the code, direction and table type, columns 1 to 6 stay
                ' Nothing and the row is appended with only its label.
                Select Case looks(0).GSDesign
                    ' Design code 1 always uses the Lo series of the BE set, whatever the table
                    ' type or direction.
                    Case 1 : rowValues(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat) : rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BE.LoSpentInc(look), spentFormat) : rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BE.LoSpentCum(look), spentFormat) : rowValues(4) = NumberFormatter.FormatValue(looks(currentLook).BE.NominalLevel(look), levelFormat) : rowValues(5) = NumberFormatter.FormatValue(looks(currentLook).BE.LoSpentPctInc(look), percentFormat) : rowValues(6) = NumberFormatter.FormatValue(looks(currentLook).BE.LoSpentPctCum(look), percentFormat)
                    ' Design code 2 always uses the Tot series of the BE set, whatever the table
                    ' type or direction.
                    Case 2 : rowValues(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat) : rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentInc(look), spentFormat) : rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentCum(look), spentFormat) : rowValues(4) = NumberFormatter.FormatValue(looks(currentLook).BE.NominalLevel(look), levelFormat) : rowValues(5) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentPctInc(look), percentFormat) : rowValues(6) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentPctCum(look), percentFormat)
                    ' Design code 3 branches first on the test direction of the current look, then
                    ' on the table type. Table type 0 matches no case here, so it yields
                    ' label-only rows.
                    Case 3
                        ' Direction 1 and 0 swap the Hi and Lo series: type 1 takes BE Hi under
                        ' direction 1 but BE Lo under direction 0. Type 2 takes BH Lo under
                        ' direction 1 but BH Hi under direction 0. Any other direction value
                        ' leaves the cells empty.
                        Select Case looks(currentLook).BE.TestDirection
                            Case 1
                                Select Case tableType
                                    Case 1 : rowValues(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat) : rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BE.HiSpentInc(look), spentFormat) : rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BE.HiSpentCum(look), spentFormat) : rowValues(4) = NumberFormatter.FormatValue(looks(currentLook).BE.NominalLevel(look), levelFormat) : rowValues(5) = NumberFormatter.FormatValue(looks(currentLook).BE.HiSpentPctInc(look), percentFormat) : rowValues(6) = NumberFormatter.FormatValue(looks(currentLook).BE.HiSpentPctCum(look), percentFormat)
                                    Case 2 : rowValues(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat) : rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BH.LoSpentInc(look), spentFormat) : rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BH.LoSpentCum(look), spentFormat) : rowValues(4) = NumberFormatter.FormatValue(looks(currentLook).BH.NominalLevel(look), levelFormat) : rowValues(5) = NumberFormatter.FormatValue(looks(currentLook).BH.LoSpentPctInc(look), percentFormat) : rowValues(6) = NumberFormatter.FormatValue(looks(currentLook).BH.LoSpentPctCum(look), percentFormat)
                                    ' Type 3 fills the spending columns from the BE Tot series,
                                    ' but the level column gets a fixed resource text and is not
                                    ' formatted from NominalLevel.
                                    Case 3 : rowValues(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat) : rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentInc(look), spentFormat) : rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentCum(look), spentFormat)
                                        ' The fixed text appears only on the row for look 1; look
                                        ' 2 and every later look get an empty level cell.
                                        Select Case look
                                            Case 1 : rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2 : rowValues(4) = ""
                                            Case Else : rowValues(4) = ""
                                        End Select : rowValues(5) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentPctInc(look), percentFormat) : rowValues(6) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentPctCum(look), percentFormat)
                                End Select
                            ' Mirror of the direction 1 branch with Hi and Lo swapped for types 1
                            ' and 2; type 3 is the same Tot layout as above.
                            Case 0
                                Select Case tableType
                                    Case 1 : rowValues(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat) : rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BE.LoSpentInc(look), spentFormat) : rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BE.LoSpentCum(look), spentFormat) : rowValues(4) = NumberFormatter.FormatValue(looks(currentLook).BE.NominalLevel(look), levelFormat) : rowValues(5) = NumberFormatter.FormatValue(looks(currentLook).BE.LoSpentPctInc(look), percentFormat) : rowValues(6) = NumberFormatter.FormatValue(looks(currentLook).BE.LoSpentPctCum(look), percentFormat)
                                    Case 2 : rowValues(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat) : rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BH.HiSpentInc(look), spentFormat) : rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BH.HiSpentCum(look), spentFormat) : rowValues(4) = NumberFormatter.FormatValue(looks(currentLook).BH.NominalLevel(look), levelFormat) : rowValues(5) = NumberFormatter.FormatValue(looks(currentLook).BH.HiSpentPctInc(look), percentFormat) : rowValues(6) = NumberFormatter.FormatValue(looks(currentLook).BH.HiSpentPctCum(look), percentFormat)
                                    Case 3 : rowValues(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat) : rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentInc(look), spentFormat) : rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentCum(look), spentFormat)
                                        Select Case look
                                            Case 1 : rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2 : rowValues(4) = ""
                                            Case Else : rowValues(4) = ""
                                        End Select : rowValues(5) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentPctInc(look), percentFormat) : rowValues(6) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentPctCum(look), percentFormat)
                                End Select
                        End Select
                    ' Design codes 4 and 7 fill rows only for table type 0, taking BE Hi under
                    ' direction 1 and BE Lo under direction 0. Types 1 to 3 yield label-only rows.
                    Case 4, 7
                        Select Case looks(currentLook).BE.TestDirection
                            Case 1
                                Select Case tableType
                                    Case 0 : rowValues(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat) : rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BE.HiSpentInc(look), spentFormat) : rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BE.HiSpentCum(look), spentFormat) : rowValues(4) = NumberFormatter.FormatValue(looks(currentLook).BE.NominalLevel(look), levelFormat) : rowValues(5) = NumberFormatter.FormatValue(looks(currentLook).BE.HiSpentPctInc(look), percentFormat) : rowValues(6) = NumberFormatter.FormatValue(looks(currentLook).BE.HiSpentPctCum(look), percentFormat)
                                End Select
                            Case 0
                                Select Case tableType
                                    ' Worked case: with design code 7, direction 0 and type 0,
                                    ' look 2 shows InfoPropsAct(2), BE.LoSpentInc(2),
                                    ' BE.LoSpentCum(2), BE.NominalLevel(2) and the two Lo
                                    ' percentage values, each passed through its own format
                                    ' string.
                                    Case 0 : rowValues(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat) : rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BE.LoSpentInc(look), spentFormat) : rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BE.LoSpentCum(look), spentFormat) : rowValues(4) = NumberFormatter.FormatValue(looks(currentLook).BE.NominalLevel(look), levelFormat) : rowValues(5) = NumberFormatter.FormatValue(looks(currentLook).BE.LoSpentPctInc(look), percentFormat) : rowValues(6) = NumberFormatter.FormatValue(looks(currentLook).BE.LoSpentPctCum(look), percentFormat)
                                End Select
                        End Select
                    ' Design codes 5 and 8 always use the BE Tot series with the real nominal
                    ' level, whatever the direction or table type.
                    Case 5, 8 : rowValues(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat) : rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentInc(look), spentFormat) : rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentCum(look), spentFormat) : rowValues(4) = NumberFormatter.FormatValue(looks(currentLook).BE.NominalLevel(look), levelFormat) : rowValues(5) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentPctInc(look), percentFormat) : rowValues(6) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentPctCum(look), percentFormat)
                    ' Design codes 6 and 9 follow the same direction and table-type rules as code
                    ' 3, including the fixed level text on look 1 for type 3.
                    Case 6, 9
                        Select Case looks(currentLook).BE.TestDirection
                            Case 1
                                Select Case tableType
                                    Case 1 : rowValues(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat) : rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BE.HiSpentInc(look), spentFormat) : rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BE.HiSpentCum(look), spentFormat) : rowValues(4) = NumberFormatter.FormatValue(looks(currentLook).BE.NominalLevel(look), levelFormat) : rowValues(5) = NumberFormatter.FormatValue(looks(currentLook).BE.HiSpentPctInc(look), percentFormat) : rowValues(6) = NumberFormatter.FormatValue(looks(currentLook).BE.HiSpentPctCum(look), percentFormat)
                                    Case 2 : rowValues(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat) : rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BH.LoSpentInc(look), spentFormat) : rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BH.LoSpentCum(look), spentFormat) : rowValues(4) = NumberFormatter.FormatValue(looks(currentLook).BH.NominalLevel(look), levelFormat) : rowValues(5) = NumberFormatter.FormatValue(looks(currentLook).BH.LoSpentPctInc(look), percentFormat) : rowValues(6) = NumberFormatter.FormatValue(looks(currentLook).BH.LoSpentPctCum(look), percentFormat)
                                    Case 3 : rowValues(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat) : rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentInc(look), spentFormat) : rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentCum(look), spentFormat)
                                        Select Case look
                                            Case 1 : rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2 : rowValues(4) = ""
                                            Case Else : rowValues(4) = ""
                                        End Select : rowValues(5) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentPctInc(look), percentFormat) : rowValues(6) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentPctCum(look), percentFormat)
                                End Select
                            Case 0
                                Select Case tableType
                                    Case 1 : rowValues(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat) : rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BE.LoSpentInc(look), spentFormat) : rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BE.LoSpentCum(look), spentFormat) : rowValues(4) = NumberFormatter.FormatValue(looks(currentLook).BE.NominalLevel(look), levelFormat) : rowValues(5) = NumberFormatter.FormatValue(looks(currentLook).BE.LoSpentPctInc(look), percentFormat) : rowValues(6) = NumberFormatter.FormatValue(looks(currentLook).BE.LoSpentPctCum(look), percentFormat)
                                    ' Worked case: with design code 6, direction 0 and type 2,
                                    ' every spending column comes from the BH Hi series, and the
                                    ' level column from BH.NominalLevel.
                                    Case 2 : rowValues(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat) : rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BH.HiSpentInc(look), spentFormat) : rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BH.HiSpentCum(look), spentFormat) : rowValues(4) = NumberFormatter.FormatValue(looks(currentLook).BH.NominalLevel(look), levelFormat) : rowValues(5) = NumberFormatter.FormatValue(looks(currentLook).BH.HiSpentPctInc(look), percentFormat) : rowValues(6) = NumberFormatter.FormatValue(looks(currentLook).BH.HiSpentPctCum(look), percentFormat)
                                    Case 3 : rowValues(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat) : rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentInc(look), spentFormat) : rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentCum(look), spentFormat)
                                        Select Case look
                                            Case 1 : rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2 : rowValues(4) = ""
                                            Case Else : rowValues(4) = ""
                                        End Select : rowValues(5) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentPctInc(look), percentFormat) : rowValues(6) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentPctCum(look), percentFormat)
                                End Select
                        End Select
                End Select
                ' The count goes up before the append. This is what turns off the header test on
                ' later iterations, and it leaves the returned count equal to the number of rows
                ' appended.
                rowCount = rowCount + 1
                ' The seven cells are handed over in column order, each followed by a 0, then the
                ' report, an empty string and a trailing 0, matching the shape of the header-line
                ' calls.
                ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(1), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)
            Next
            ' The footer is written only when some looks lie beyond currentLook, the same looks
            ' whose labels got the suffix above. When currentLook equals or exceeds lookCount, no
            ' footer is written.
            If currentLook < lookCount Then
                ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1942706), 0, report, 0)
            End If
        Else
            ' The stop path reuses the type 0 title whatever tableType is, then writes a blank
            ' subheading followed by a message in place of any table.
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109699), 0, report)
            ArgumentBridge.AddFirstSubheading("", 0, report, 3)
            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942729), 0, report, 3)
        End If
        ' Runs on both paths, so every report this routine touches ends with the same centred
        ' layout, decimal kind, title kind, precision and fixed numeric margins and spacings,
        ' whether it holds a table or only the stop message.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
    End Sub
End Module
