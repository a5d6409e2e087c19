' Builds a table of spending values across looks 1 to lookCount and writes it into the passed
' report object. The output is a title, subheadings, three or four column header rows and one
' formatted row per look. The single routine reads precomputed arrays from the looks structure. It
' chooses which arrays to show from the design code in looks(0).GSDesign, the test direction of
' looks(lookIndex) and boundaryKind. It passes the resulting text to ArgumentBridge helpers that
' fill the report. When errorCode is nonzero an error title replaces the table, and layout
' settings are applied last on both paths.
Partial Module SpendingReport

    ''' <summary>
    ''' lookIndex is the look the table is built for: data columns come from looks(lookIndex), and
    ''' rows numbered above it are marked. Only looks(0) and looks(lookIndex) are read, and the
    ''' per-look arrays must reach index lookCount. On the normal path rowCount comes back equal to
    ''' the number of rows written, and rowValues holds the last row. The routine also writes into
    ''' the caller's looks array at BE.LoSpentCum(0).
    ''' </summary>
    Private Sub WriteSpendingTable2(ByRef boundaryKind As Integer, _
                                    ByVal lookIndex As Integer, _
                                    ByRef lookCount As Integer, _
                                    ByRef looks() As LookType, _
                                    ByRef rowCount As Integer, _
                                    ByRef errorCode As Integer, _
                                    ByRef headerValue As Double, _
                                    ByRef spentFormat As String, _
                                    ByRef valueFormat As String, _
                                    ByRef infoFormat As String, _
                                    ByRef levelFormat As String, _
                                    ByRef percentFormat As String, _
                                    ByRef rowValues() As Object, _
                                    ByRef rulers() As RulerType, _
                                    ByRef report As HeType)

        ' headerWritten is a 0/1 flag, and look is the 1-based row number, one row per look.
        Dim look, headerWritten As Integer

        If (errorCode = 0) Then

            headerWritten = 0
            ' rowCount starts at zero here rather than counting on from the caller's value, so the
            ' first pass always writes the headers.
            rowCount = 0
            ' Clears index 0 of the BE cumulative array in the caller's looks. The rows below read
            ' arrays only at indexes 1 to lookCount.
            looks(lookIndex).BE.LoSpentCum(0) = 0
            ' When lookCount is below 1 the loop body never runs, so no title, headers or rows are
            ' written, though layout settings are still applied at the end.
            For look = 1 To lookCount

                ' The test is true only on the first pass. Afterwards rowCount is at least 1 and
                ' headerWritten is 1, so the headers are written once, above the first row.
                If (((rowCount = 0) Or (headerWritten = 0))) Then

                    headerWritten = 1

                    ' The title depends on boundaryKind. A value outside 0 to 3 leaves the title
                    ' unset while the rest of the table is still written.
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

                    ' Design codes above 3 add a subheading showing headerValue in spentFormat.
                    ' Note that the design code comes from looks(0), not from looks(lookIndex).
                    If (looks(0).GSDesign > 3) Then
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943313), 0, FormatValue(headerValue, spentFormat), 0, report, 3)
                    End If

                    ' Kinds 0, 1 and 3 name BFE from looks(0), and kinds 2 and 3 name BFH. Kind 3
                    ' writes both subheadings, BFE first.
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

                    ' Each header array has 13 slots, but only slots 0 to 6 are ever passed on,
                    ' matching the seven data columns. Slots 7 to 12 stay empty.
                    Dim headerRow1(12) As String
                    headerRow1(0) = StringTable.GetResourceString(281104)
                    headerRow1(1) = StringTable.GetResourceString(1478227)
                    headerRow1(2) = StringTable.GetResourceString(1478074)
                    headerRow1(3) = StringTable.GetResourceString(1478074)
                    headerRow1(4) = StringTable.GetResourceString(1942525)
                    headerRow1(5) = StringTable.GetResourceString(1478074)
                    headerRow1(6) = StringTable.GetResourceString(1478074)
                    headerRow1(7) = ""
                    headerRow1(8) = ""
                    headerRow1(9) = ""
                    headerRow1(10) = ""
                    headerRow1(11) = ""
                    headerRow1(12) = ""

                    Dim headerRow2(12) As String
                    headerRow2(0) = StringTable.GetResourceString(281104)
                    headerRow2(1) = StringTable.GetResourceString(1478227)
                    headerRow2(2) = StringTable.GetResourceString(1478074)
                    headerRow2(3) = StringTable.GetResourceString(1478074)
                    headerRow2(4) = StringTable.GetResourceString(1942546)
                    headerRow2(5) = StringTable.GetResourceString(124994)
                    headerRow2(6) = StringTable.GetResourceString(1894965)
                    headerRow2(7) = ""
                    headerRow2(8) = ""
                    headerRow2(9) = ""
                    headerRow2(10) = ""
                    headerRow2(11) = ""
                    headerRow2(12) = ""

                    Dim headerRow3(12) As String
                    headerRow3(0) = StringTable.GetResourceString(281104)
                    headerRow3(1) = StringTable.GetResourceString(74411)
                    headerRow3(2) = StringTable.GetResourceString(1943587)
                    headerRow3(3) = StringTable.GetResourceString(1894965)
                    headerRow3(4) = StringTable.GetResourceString(1942613)
                    headerRow3(5) = StringTable.GetResourceString(1943587)
                    headerRow3(6) = StringTable.GetResourceString(124994)
                    headerRow3(7) = ""
                    headerRow3(8) = ""
                    headerRow3(9) = ""
                    headerRow3(10) = ""
                    headerRow3(11) = ""
                    headerRow3(12) = ""

                    Dim headerRow4(12) As String
                    headerRow4(0) = StringTable.GetResourceString(74400)
                    headerRow4(1) = StringTable.GetResourceString(1942634)
                    headerRow4(2) = StringTable.GetResourceString(1943608)
                    headerRow4(3) = StringTable.GetResourceString(1943587)
                    headerRow4(4) = StringTable.GetResourceString(1943629)
                    headerRow4(5) = StringTable.GetResourceString(1943608)
                    headerRow4(6) = StringTable.GetResourceString(1943587)
                    headerRow4(7) = ""
                    headerRow4(8) = ""
                    headerRow4(9) = ""
                    headerRow4(10) = ""
                    headerRow4(11) = ""
                    headerRow4(12) = ""

                    ' The first header row is written only for design codes 2, 3, 5, 6, 8 and 9.
                    ' Rows two to four are written for every design, so the header is three or
                    ' four lines deep.
                    Select Case looks(0).GSDesign
                        Case 2, 3, 5, 6, 8, 9
                            ArgumentBridge.InvokeLateCall(headerRow1(0), 0, headerRow1(1), 0, headerRow1(2), 0, headerRow1(3), 0, headerRow1(4), 0, headerRow1(5), 0, headerRow1(6), 0, report)
                    End Select
                    ArgumentBridge.InvokeLateCall(headerRow2(0), 0, headerRow2(1), 0, headerRow2(2), 0, headerRow2(3), 0, headerRow2(4), 0, headerRow2(5), 0, headerRow2(6), 0, report)
                    ArgumentBridge.InvokeLateCall(headerRow3(0), 0, headerRow3(1), 0, headerRow3(2), 0, headerRow3(3), 0, headerRow3(4), 0, headerRow3(5), 0, headerRow3(6), 0, report)
                    ArgumentBridge.InvokeLateCall(headerRow4(0), 0, headerRow4(1), 0, headerRow4(2), 0, headerRow4(3), 0, headerRow4(4), 0, headerRow4(5), 0, headerRow4(6), 0, report)

                End If

                ' ReDim without Preserve gives a fresh 11-slot array on every pass. Any column the
                ' branch below does not set is therefore Nothing, never a value left over from the
                ' previous row.
                ReDim rowValues(10)
                rowValues(0) = look.ToString
                ' Looks numbered after lookIndex get a suffix on their number. The footer at the
                ' end is written for the same condition.
                If (look > lookIndex) Then
                    rowValues(0) = rowValues(0) & StringTable.GetResourceString(1942701)
                End If

                ' Each row shows looks(lookIndex) arrays at position look. Designs 1, 2 and 3 fill
                ' no data columns, so their rows carry only the look number.
                Select Case looks(0).GSDesign

                    Case 1

                    Case 2

                    Case 3
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1
                            Case 0
                        End Select
                    Case 4, 7
                        ' Designs 4 and 7 fill data only for boundaryKind 0: direction 1 reads the
                        ' Lo arrays of BFE, and direction 0 reads the Hi arrays. Any other
                        ' boundaryKind or direction leaves columns 1 to 6 empty.
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1
                                Select Case boundaryKind
                                    Case 0
                                        rowValues(1) = FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = FormatValue(looks(lookIndex).BFE.LoSpentInc(look), spentFormat)
                                        rowValues(3) = FormatValue(looks(lookIndex).BFE.LoSpentCum(look), spentFormat)
                                        rowValues(4) = FormatValue(looks(lookIndex).BFE.NominalLevel(look), levelFormat)
                                        rowValues(5) = FormatValue(looks(lookIndex).BFE.LoSpentPctInc(look), percentFormat)
                                        rowValues(6) = FormatValue(looks(lookIndex).BFE.LoSpentPctCum(look), percentFormat)
                                End Select
                            Case 0
                                Select Case boundaryKind
                                    Case 0
                                        rowValues(1) = FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = FormatValue(looks(lookIndex).BFE.HiSpentInc(look), spentFormat)
                                        rowValues(3) = FormatValue(looks(lookIndex).BFE.HiSpentCum(look), spentFormat)
                                        rowValues(4) = FormatValue(looks(lookIndex).BFE.NominalLevel(look), levelFormat)
                                        rowValues(5) = FormatValue(looks(lookIndex).BFE.HiSpentPctInc(look), percentFormat)
                                        rowValues(6) = FormatValue(looks(lookIndex).BFE.HiSpentPctCum(look), percentFormat)
                                End Select
                        End Select
                    Case 5, 8
                        rowValues(1) = FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                        ' Designs 5 and 8 use the Tot arrays whatever the direction or
                        ' boundaryKind. When BFE.FuncID is 7 the two spent columns show half the
                        ' stored value, so a stored 0.05 prints as 0.025. The level and percent
                        ' columns are not halved.
                        If (looks(lookIndex).BFE.FuncID = 7) Then
                            rowValues(2) = FormatValue(looks(lookIndex).BFE.TotSpentInc(look) / 2, spentFormat)
                            rowValues(3) = FormatValue(looks(lookIndex).BFE.TotSpentCum(look) / 2, spentFormat)
                        Else
                            rowValues(2) = FormatValue(looks(lookIndex).BFE.TotSpentInc(look), spentFormat)
                            rowValues(3) = FormatValue(looks(lookIndex).BFE.TotSpentCum(look), spentFormat)
                        End If
                        rowValues(4) = FormatValue(looks(lookIndex).BFE.NominalLevel(look), levelFormat)
                        rowValues(5) = FormatValue(looks(lookIndex).BFE.TotSpentPctInc(look), percentFormat)
                        rowValues(6) = FormatValue(looks(lookIndex).BFE.TotSpentPctCum(look), percentFormat)
                    Case 6, 9
                        ' Designs 6 and 9 choose arrays by direction and boundaryKind. With
                        ' direction 1, kind 1 reads BFE Lo and kind 2 reads BFH Hi; with direction
                        ' 0 the sides swap, so kind 1 reads BFE Hi and kind 2 reads BFH Lo. Kind 0
                        ' or any other direction leaves the data columns empty.
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1
                                Select Case boundaryKind
                                    Case 1
                                        rowValues(1) = FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        ' Scaling here runs the other way from designs 5 and 8.
                                        ' FuncID 7 shows the stored value, and any other FuncID
                                        ' doubles it, so a stored 0.0125 prints as 0.025. Level
                                        ' and percent columns stay unscaled.
                                        If (looks(lookIndex).BFE.FuncID = 7) Then
                                            rowValues(2) = FormatValue(looks(lookIndex).BFE.LoSpentInc(look), spentFormat)
                                            rowValues(3) = FormatValue(looks(lookIndex).BFE.LoSpentCum(look), spentFormat)
                                        Else
                                            rowValues(2) = FormatValue(2 * looks(lookIndex).BFE.LoSpentInc(look), spentFormat)
                                            rowValues(3) = FormatValue(2 * looks(lookIndex).BFE.LoSpentCum(look), spentFormat)
                                        End If
                                        rowValues(4) = FormatValue(looks(lookIndex).BFE.NominalLevel(look), levelFormat)
                                        rowValues(5) = FormatValue(looks(lookIndex).BFE.LoSpentPctInc(look), percentFormat)
                                        rowValues(6) = FormatValue(looks(lookIndex).BFE.LoSpentPctCum(look), percentFormat)
                                    Case 2
                                        rowValues(1) = FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        ' The FuncID test reads BFH here because the values shown
                                        ' in this branch come from BFH.
                                        If (looks(lookIndex).BFH.FuncID = 7) Then
                                            rowValues(2) = FormatValue(looks(lookIndex).BFH.HiSpentInc(look), spentFormat)
                                            rowValues(3) = FormatValue(looks(lookIndex).BFH.HiSpentCum(look), spentFormat)
                                        Else
                                            rowValues(2) = FormatValue(2 * looks(lookIndex).BFH.HiSpentInc(look), spentFormat)
                                            rowValues(3) = FormatValue(2 * looks(lookIndex).BFH.HiSpentCum(look), spentFormat)
                                        End If
                                        rowValues(4) = FormatValue(looks(lookIndex).BFH.NominalLevel(look), levelFormat)
                                        rowValues(5) = FormatValue(looks(lookIndex).BFH.HiSpentPctInc(look), percentFormat)
                                        rowValues(6) = FormatValue(looks(lookIndex).BFH.HiSpentPctCum(look), percentFormat)
                                    Case 3
                                        ' Kind 3 reads the BFE Tot arrays with no FuncID scaling.
                                        ' In place of a level it puts a fixed resource string in
                                        ' column 4 on the first row only.
                                        rowValues(1) = FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = FormatValue(looks(lookIndex).BFE.TotSpentInc(look), spentFormat)
                                        rowValues(3) = FormatValue(looks(lookIndex).BFE.TotSpentCum(look), spentFormat)
                                        ' Case 2 and Case Else produce the same empty text, so
                                        ' every row after the first has a blank column 4.
                                        Select Case look
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = FormatValue(looks(lookIndex).BFE.TotSpentPctInc(look), percentFormat)
                                        rowValues(6) = FormatValue(looks(lookIndex).BFE.TotSpentPctCum(look), percentFormat)
                                End Select
                            Case 0
                                ' The same mapping applies as under direction 1, but with Lo and
                                ' Hi exchanged on each side.
                                Select Case boundaryKind
                                    Case 1
                                        rowValues(1) = FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        If (looks(lookIndex).BFE.FuncID = 7) Then
                                            rowValues(2) = FormatValue(looks(lookIndex).BFE.HiSpentInc(look), spentFormat)
                                            rowValues(3) = FormatValue(looks(lookIndex).BFE.HiSpentCum(look), spentFormat)
                                        Else
                                            rowValues(2) = FormatValue(2 * looks(lookIndex).BFE.HiSpentInc(look), spentFormat)
                                            rowValues(3) = FormatValue(2 * looks(lookIndex).BFE.HiSpentCum(look), spentFormat)
                                        End If
                                        rowValues(4) = FormatValue(looks(lookIndex).BFE.NominalLevel(look), levelFormat)
                                        rowValues(5) = FormatValue(looks(lookIndex).BFE.HiSpentPctInc(look), percentFormat)
                                        rowValues(6) = FormatValue(looks(lookIndex).BFE.HiSpentPctCum(look), percentFormat)
                                    Case 2
                                        rowValues(1) = FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        If (looks(lookIndex).BFH.FuncID = 7) Then
                                            rowValues(2) = FormatValue(looks(lookIndex).BFH.LoSpentInc(look), spentFormat)
                                            rowValues(3) = FormatValue(looks(lookIndex).BFH.LoSpentCum(look), spentFormat)
                                        Else
                                            rowValues(2) = FormatValue(2 * looks(lookIndex).BFH.LoSpentInc(look), spentFormat)
                                            rowValues(3) = FormatValue(2 * looks(lookIndex).BFH.LoSpentCum(look), spentFormat)
                                        End If
                                        rowValues(4) = FormatValue(looks(lookIndex).BFH.NominalLevel(look), levelFormat)
                                        rowValues(5) = FormatValue(looks(lookIndex).BFH.LoSpentPctInc(look), percentFormat)
                                        rowValues(6) = FormatValue(looks(lookIndex).BFH.LoSpentPctCum(look), percentFormat)
                                    ' The output is identical to kind 3 under direction 1, since
                                    ' the Tot arrays are read the same way for both directions.
                                    Case 3
                                        rowValues(1) = FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = FormatValue(looks(lookIndex).BFE.TotSpentInc(look), spentFormat)
                                        rowValues(3) = FormatValue(looks(lookIndex).BFE.TotSpentCum(look), spentFormat)
                                        Select Case look
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = FormatValue(looks(lookIndex).BFE.TotSpentPctInc(look), percentFormat)
                                        rowValues(6) = FormatValue(looks(lookIndex).BFE.TotSpentPctCum(look), percentFormat)
                                End Select
                        End Select

                End Select
                ' rowCount counts every loop pass, including rows whose data columns were left
                ' empty. It therefore ends equal to lookCount.
                rowCount = rowCount + 1
                ' Only columns 0 to 6 are sent, and slots 7 to 10 of rowValues are never set or
                ' passed. Columns left unfilled by the design branch are passed as Nothing.
                ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(1), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)

            Next

            ' The footer appears only when some listed rows carry the suffix. For lookIndex 3 and
            ' lookCount 5, rows 4 and 5 are marked and the footer is written; for lookIndex 5 and
            ' lookCount 5 it is not.
            If (lookIndex < lookCount) Then
                ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1942706), 0, report, 0)
            End If

        Else
            ' With a nonzero errorCode no rows are written, and rowCount and rowValues keep their
            ' incoming values. The report gets an error title, an empty subheading line and a
            ' message subheading.
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109728), 0, report)
            ArgumentBridge.AddFirstSubheading("", 0, report, 3)
            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943650), 0, report, 3)

        End If

        ' This runs on both paths after all content is in place, so the error report and the table
        ' get the same layout settings.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1, 0.25, 0.5, 1, 0.5, 0.5, 0.5, 0.5, 0.25, 0.25, 0.25, 0.5, 0.5)

    End Sub

End Module
