' Builds one report table with a row for each look from 1 to lookCount, filled from the boundary
' arrays of the look at index currentLook. The header is written once before the first row: a
' title, subheadings and up to four column-heading rows, chosen by boundType and the design code
' in looks(0).GSDesign. Each row's seven cells are formatted into rowValues and appended to
' report, and a footer follows when later looks exist. A nonzero errorFlag swaps the whole table
' for an error title and subheading. Layout settings are applied to report at the end on both
' paths.
Imports Pass2023.Enums

Partial Module BoundaryReport2
    ''' <summary>
    ''' boundType (0 to 3) picks the title, the subheadings and, for some designs, which boundary
    ''' object feeds the columns. Every row reads its numbers from looks(currentLook), indexed by
    ''' the row's look number. rowValues and rowCount are overwritten, so after the call they hold
    ''' the last row's cells and the number of rows appended.
    ''' </summary>
    Private Sub WriteSpendingTable(ByRef boundType As Integer, currentLook As Integer, ByRef lookCount As Integer, ByRef looks As DesignModel.LookType(), ByRef rowCount As Integer, ByRef errorFlag As Integer, ByRef alpha As Double, ByRef spentFormat As String, ByRef boundFormat As String, ByRef infoFormat As String, ByRef levelFormat As String, ByRef pctFormat As String, ByRef rowValues As Object(), ByRef rulers As PanelObjects.RulerType(), ByRef report As PanelObjects.HeType)
        ' Only errorFlag = 0 builds the table; any other value, including negative ones, takes the
        ' error branch below.
        If errorFlag = 0 Then
            ' headerDone and rowCount are both zero on the first pass, so the header block runs
            ' once. From the second look on, rowCount is at least 1 and headerDone is 1, so it is
            ' skipped. Or evaluates both sides, which is harmless here because they are plain
            ' comparisons.
            Dim headerDone As Integer = 0
            rowCount = 0
            ' Slot 0 of the current look's cumulative array is zeroed before the loop; the rows
            ' below read only indices 1 to lookCount.
            looks(currentLook).BE.LoSpentCum(0) = 0
            ' Look numbers are 1-based, so every per-look array read here needs at least lookCount
            ' + 1 elements. With lookCount of 0 or less, no header or rows are written.
            For look As Integer = 1 To lookCount
                If rowCount = 0 Or headerDone = 0 Then
                    headerDone = 1
                    ' A boundType outside 0 to 3 matches no case and leaves the title unset.
                    Select Case boundType
                        Case 0
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943007), 0, report)
                        Case 1
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943060), 0, report)
                        Case 2
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943135), 0, report)
                        Case 3
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943210), 0, report)
                    End Select
                    ' The alpha subheading, formatted with the same spent format as the spent
                    ' columns, appears only for design codes above 3.
                    If looks(0).GSDesign > 3 Then
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943313), 0, NumberFormatter.FormatValue(alpha, spentFormat), 0, report, 3)
                    End If
                    ' The subheadings name the boundary objects used below. Types 0 and 1 show
                    ' BFE, type 2 shows BFH, and type 3 shows both, with type 3 reusing type 1's
                    ' label string.
                    Select Case boundType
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
                    ' Each heading row has 13 entries, but only the first seven are passed on,
                    ' matching the seven cells a data row fills. Identical strings repeated across
                    ' cells form the multi-row column captions.
                    Dim headerTop As String() = New String() {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1942525), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1478074), "", "", "", "", "", ""}
                    Dim headerUpper As String() = New String() {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1942546), StringTable.GetResourceString(124994), StringTable.GetResourceString(1894965), "", "", "", "", "", ""}
                    Dim headerMiddle As String() = New String() {StringTable.GetResourceString(281104), StringTable.GetResourceString(74411), StringTable.GetResourceString(1943587), StringTable.GetResourceString(1894965), StringTable.GetResourceString(1942613), StringTable.GetResourceString(1943587), StringTable.GetResourceString(124994), "", "", "", "", "", ""}
                    Dim headerLower As String() = New String() {StringTable.GetResourceString(74400), StringTable.GetResourceString(1942634), StringTable.GetResourceString(1943608), StringTable.GetResourceString(1943587), StringTable.GetResourceString(1943629), StringTable.GetResourceString(1943608), StringTable.GetResourceString(1943587), "", "", "", "", "", ""}
                    ' The top heading row is added only for these design codes, so other designs
                    ' get three heading rows instead of four.
                    Select Case looks(0).GSDesign
                        Case 2, 3, 5, 6, 8, 9
                            ArgumentBridge.InvokeLateCall(headerTop(0), 0, headerTop(1), 0, headerTop(2), 0, headerTop(3), 0, headerTop(4), 0, headerTop(5), 0, headerTop(6), 0, report)
                    End Select
                    ArgumentBridge.InvokeLateCall(headerUpper(0), 0, headerUpper(1), 0, headerUpper(2), 0, headerUpper(3), 0, headerUpper(4), 0, headerUpper(5), 0, headerUpper(6), 0, report)
                    ArgumentBridge.InvokeLateCall(headerMiddle(0), 0, headerMiddle(1), 0, headerMiddle(2), 0, headerMiddle(3), 0, headerMiddle(4), 0, headerMiddle(5), 0, headerMiddle(6), 0, report)
                    ArgumentBridge.InvokeLateCall(headerLower(0), 0, headerLower(1), 0, headerLower(2), 0, headerLower(3), 0, headerLower(4), 0, headerLower(5), 0, headerLower(6), 0, report)
                End If
                ' ReDim without Preserve gives a fresh 11-element array (indices 0 to 10) of
                ' Nothing for each row. If no branch below assigns cells 1 to 6, the row carries
                ' only its look number.
                ReDim rowValues(10)
                rowValues(0) = look.ToString
                ' Rows for looks after currentLook get a resource suffix on their number. With
                ' currentLook 2 and lookCount 4, rows 3 and 4 get it, and the footer below is
                ' written too.
                If look > currentLook Then
                    rowValues(0) = rowValues(0) & StringTable.GetResourceString(1942701)
                End If
                ' The cell sources are chosen by design code, then test direction, then boundType.
                ' Codes 1, 2 and 3 assign no cells, so their rows hold only the look number.
                Select Case looks(0).GSDesign
                    Case 1
                    Case 2
                    Case 3
                        Select Case looks(currentLook).BE.TestDirection
                            Case 1
                            Case 0
                        End Select
                    ' Codes 4 and 7 fill cells only for boundType 0. Test direction 1 reads BFE's
                    ' Lo arrays and direction 0 reads its Hi arrays, with no scaling.
                    Case 4, 7
                        Select Case looks(currentLook).BE.TestDirection
                            Case 1
                                Select Case boundType
                                    Case 0
                                        rowValues(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BFE.LoSpentInc(look), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BFE.LoSpentCum(look), spentFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(currentLook).BFE.NominalLevel(look), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(currentLook).BFE.LoSpentPctInc(look), pctFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(currentLook).BFE.LoSpentPctCum(look), pctFormat)
                                End Select
                            Case 0
                                Select Case boundType
                                    Case 0
                                        rowValues(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BFE.HiSpentInc(look), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BFE.HiSpentCum(look), spentFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(currentLook).BFE.NominalLevel(look), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(currentLook).BFE.HiSpentPctInc(look), pctFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(currentLook).BFE.HiSpentPctCum(look), pctFormat)
                                End Select
                        End Select
                    ' Codes 5 and 8 ignore direction and boundType and read BFE's Tot arrays. When
                    ' FuncID is 7, only the two spent columns are halved: a stored cumulative 0.05
                    ' shows as 0.025. The percentage columns are shown as stored.
                    Case 5, 8
                        rowValues(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                        If looks(currentLook).BFE.FuncID = 7 Then
                            rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BFE.TotSpentInc(look) / 2, spentFormat)
                            rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BFE.TotSpentCum(look) / 2, spentFormat)
                        Else
                            rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BFE.TotSpentInc(look), spentFormat)
                            rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BFE.TotSpentCum(look), spentFormat)
                        End If
                        rowValues(4) = NumberFormatter.FormatValue(looks(currentLook).BFE.NominalLevel(look), levelFormat)
                        rowValues(5) = NumberFormatter.FormatValue(looks(currentLook).BFE.TotSpentPctInc(look), pctFormat)
                        rowValues(6) = NumberFormatter.FormatValue(looks(currentLook).BFE.TotSpentPctCum(look), pctFormat)
                    ' In codes 6 and 9, boundType 1 reads BFE, boundType 2 reads BFH and boundType
                    ' 3 reads BFE totals. Under direction 1, type 1 uses BFE's Lo side and type 2
                    ' uses BFH's Hi side; direction 0 swaps these sides. boundType 0 fills nothing
                    ' here.
                    Case 6, 9
                        Select Case looks(currentLook).BE.TestDirection
                            Case 1
                                Select Case boundType
                                    Case 1
                                        rowValues(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        ' The scaling runs opposite to codes 5 and 8. With FuncID
                                        ' 7 the stored value is shown as is; otherwise it is
                                        ' doubled, so a stored 0.0125 shows as 0.025. Percentage
                                        ' columns are never doubled.
                                        If looks(currentLook).BFE.FuncID = 7 Then
                                            rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BFE.LoSpentInc(look), spentFormat)
                                            rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BFE.LoSpentCum(look), spentFormat)
                                        Else
                                            rowValues(2) = NumberFormatter.FormatValue(2 * looks(currentLook).BFE.LoSpentInc(look), spentFormat)
                                            rowValues(3) = NumberFormatter.FormatValue(2 * looks(currentLook).BFE.LoSpentCum(look), spentFormat)
                                        End If
                                        rowValues(4) = NumberFormatter.FormatValue(looks(currentLook).BFE.NominalLevel(look), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(currentLook).BFE.LoSpentPctInc(look), pctFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(currentLook).BFE.LoSpentPctCum(look), pctFormat)
                                    Case 2
                                        rowValues(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        ' For the BFH columns, the doubling test reads BFH's own
                                        ' FuncID rather than BFE's.
                                        If looks(currentLook).BFH.FuncID = 7 Then
                                            rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BFH.HiSpentInc(look), spentFormat)
                                            rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BFH.HiSpentCum(look), spentFormat)
                                        Else
                                            rowValues(2) = NumberFormatter.FormatValue(2 * looks(currentLook).BFH.HiSpentInc(look), spentFormat)
                                            rowValues(3) = NumberFormatter.FormatValue(2 * looks(currentLook).BFH.HiSpentCum(look), spentFormat)
                                        End If
                                        rowValues(4) = NumberFormatter.FormatValue(looks(currentLook).BFH.NominalLevel(look), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(currentLook).BFH.HiSpentPctInc(look), pctFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(currentLook).BFH.HiSpentPctCum(look), pctFormat)
                                    Case 3
                                        rowValues(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BFE.TotSpentInc(look), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BFE.TotSpentCum(look), spentFormat)
                                        ' With both bounds shown, the nominal-level cell gets a
                                        ' resource text on the first look only and stays blank on
                                        ' every later look. Spent and percentage cells use BFE
                                        ' totals without any halving or doubling.
                                        Select Case look
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = NumberFormatter.FormatValue(looks(currentLook).BFE.TotSpentPctInc(look), pctFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(currentLook).BFE.TotSpentPctCum(look), pctFormat)
                                End Select
                            ' Direction 0 mirrors the direction 1 block: BFE's Hi side for type 1
                            ' and BFH's Lo side for type 2, with the same FuncID 7 rule for
                            ' doubling.
                            Case 0
                                Select Case boundType
                                    Case 1
                                        rowValues(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        If looks(currentLook).BFE.FuncID = 7 Then
                                            rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BFE.HiSpentInc(look), spentFormat)
                                            rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BFE.HiSpentCum(look), spentFormat)
                                        Else
                                            rowValues(2) = NumberFormatter.FormatValue(2 * looks(currentLook).BFE.HiSpentInc(look), spentFormat)
                                            rowValues(3) = NumberFormatter.FormatValue(2 * looks(currentLook).BFE.HiSpentCum(look), spentFormat)
                                        End If
                                        rowValues(4) = NumberFormatter.FormatValue(looks(currentLook).BFE.NominalLevel(look), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(currentLook).BFE.HiSpentPctInc(look), pctFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(currentLook).BFE.HiSpentPctCum(look), pctFormat)
                                    Case 2
                                        rowValues(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        If looks(currentLook).BFH.FuncID = 7 Then
                                            rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BFH.LoSpentInc(look), spentFormat)
                                            rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BFH.LoSpentCum(look), spentFormat)
                                        Else
                                            rowValues(2) = NumberFormatter.FormatValue(2 * looks(currentLook).BFH.LoSpentInc(look), spentFormat)
                                            rowValues(3) = NumberFormatter.FormatValue(2 * looks(currentLook).BFH.LoSpentCum(look), spentFormat)
                                        End If
                                        rowValues(4) = NumberFormatter.FormatValue(looks(currentLook).BFH.NominalLevel(look), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(currentLook).BFH.LoSpentPctInc(look), pctFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(currentLook).BFH.LoSpentPctCum(look), pctFormat)
                                    Case 3
                                        rowValues(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BFE.TotSpentInc(look), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BFE.TotSpentCum(look), spentFormat)
                                        Select Case look
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = NumberFormatter.FormatValue(looks(currentLook).BFE.TotSpentPctInc(look), pctFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(currentLook).BFE.TotSpentPctCum(look), pctFormat)
                                End Select
                        End Select
                End Select
                ' The count goes up before the append, so it equals the number of rows written
                ' once the loop ends. That also makes the header test false from the second look
                ' on.
                rowCount += 1
                ' Cells 0 to 6 are passed in column order, each paired with 0, matching the seven
                ' heading cells written above.
                ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(1), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)
            Next look
            ' The footer appears exactly when some rows lie beyond currentLook, the same rows that
            ' received the suffix on their look number.
            If currentLook < lookCount Then
                ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1942706), 0, report, 0)
            End If
        Else
            ' On the error path no rows are written and rowCount is left untouched. The empty
            ' first subheading comes before the message subheading.
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109728), 0, report)
            ArgumentBridge.AddFirstSubheading("", 0, report, 3)
            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943650), 0, report, 3)
        End If
        ' These layout settings run last on both the table and the error path, so they apply to
        ' whatever content was written to report.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, _Precision.Double, 1, 0.25, 0.5, 1, 0.5, 0.5, 0.5, 0.5, 0.25, 0.25, 0.25, 0.5, 0.5)
    End Sub
End Module
