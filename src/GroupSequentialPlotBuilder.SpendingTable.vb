' Builds one report table of spent amounts per look from a group sequential design held in an
' array of look records, and appends it to a report object through ArgumentBridge calls. The
' single routine writes, in a fixed order, a title, subheadings, up to four header rows, one
' seven-cell row per look, an optional footer and finally the layout settings, all into the same
' ByRef report. Which record fields fill each row depends on the design code in looks(0), the test
' direction and boundary records of looks(lookIndex), the requested boundaryKind and the
' boundary's FuncID. An error code replaces the whole table with a short notice but still gets the
' same layout settings.
Imports Pass2023.Enums

Partial Module GroupSequentialPlotBuilder
    ''' <summary>
    ''' Writes the spending table for one column choice (boundaryKind 0 to 3), one row per look from 1 to
    ''' lookCount, with headings set by GSDesign and TestDirection. When errorCode is nonzero it writes a
    ''' notice instead. rowValues and rowCount are ByRef and keep the last row's array and the row
    ''' count.
    ''' </summary>
    Private Sub WriteSpendingTable(ByRef boundaryKind As Integer, ByVal lookIndex As Integer, ByRef lookCount As Integer, ByRef looks As DesignModel.LookType(), ByRef rowCount As Integer, ByRef errorCode As Integer, ByRef alpha As Double, ByRef spentFormat As String, ByRef otherFormat As String, ByRef infoFormat As String, ByRef nominalFormat As String, ByRef percentFormat As String, ByRef rowValues As Object(), ByRef rulers As PanelObjects.RulerType(), ByRef report As PanelObjects.HeType)
        ' A nonzero errorCode skips the table and writes only a title, an empty subheading and a
        ' notice.
        If errorCode = 0 Then
            ' flagON is local and starts at 0, so every call writes its own headings; it works
            ' together with rowCount below to limit the heading block to the first pass.
            Dim flagON As Integer = 0
            ' The incoming rowCount is discarded here, so a caller that passes lookCount 0 gets
            ' back 0 rather than a stale count. In the error branch this reset never runs and the
            ' caller's value is left as it was.
            rowCount = 0
            ' Slot 0 of BE.LoSpentCum is zeroed before any row is written. The loop itself reads
            ' only slots 1 to lookCount.
            looks(lookIndex).BE.LoSpentCum(0) = 0
            ' When lookCount is below 1 the loop makes no pass, so neither headings nor rows are
            ' written.
            For lk1 As Integer = 1 To lookCount
                ' rowCount and flagON both start at 0 and both become nonzero during the first
                ' pass. So the title, subheadings and header rows are written once, before look 1
                ' only.
                If rowCount = 0 Or flagON = 0 Then
                    ' Set before any heading call, so even if the loop runs many times the heading
                    ' block cannot repeat.
                    flagON = 1
                    ' аналисис
                    Select Case boundaryKind
                        ' A boundaryKind outside 0 to 3 matches no case, leaving the title unset
                        ' and no boundary subheading. The header rows and data rows are still
                        ' written.
                        Case 0 : ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943007), 0, report)
                        Case 1 : ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943060), 0, report)
                        Case 2 : ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943135), 0, report)
                        Case 3 : ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943210), 0, report)
                    End Select
                    ' Designs above 3 show an extra subheading with alpha, formatted with
                    ' spentFormat like the spent amounts.
                    If looks(0).GSDesign > 3 Then
                        ' Written before the boundary subheadings, so for these designs the alpha
                        ' line always comes first under the title.
                        Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943313), 0, FormatValue(alpha, spentFormat), 0, report, 3)
                    End If
                    Select Case boundaryKind
                        ' Kinds 0 and 1 label the BFE boundary with different resource texts,
                        ' while kind 2 labels BFH. The name shown is always read from looks(0),
                        ' not from looks(lookIndex).
                        Case 0 : ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943390), 0, looks(0).BFE.Name, 0, report, 3)
                        Case 1 : ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943453), 0, looks(0).BFE.Name, 0, report, 3)
                        Case 2 : ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943520), 0, looks(0).BFH.Name, 0, report, 3)
                        ' boundaryKind 3 covers both BFE and BFH, so it gets both subheadings, BFE first.
                        Case 3 : ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943453), 0, looks(0).BFE.Name, 0, report, 3)
                            ' The second call appends after the first, which keeps the BFE then
                            ' BFH order stated above.
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943520), 0, looks(0).BFH.Name, 0, report, 3)
                    End Select
                    ' Four header rows are prepared. Only the first seven entries of each are
                    ' passed on below, one per table column, matching the seven cells written for
                    ' every data row.
                    Dim vSS11 = New String() {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1942525), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1478074), "", "", "", "", "", ""}
                    ' vSS1Z differs from vSS11 only in its last three columns.
                    Dim vSS1Z = New String() {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1942546), StringTable.GetResourceString(124994), StringTable.GetResourceString(1894965), "", "", "", "", "", ""}
                    ' vSS2Z and vSS21 carry the second and third heading lines for the same seven
                    ' columns.
                    Dim vSS2Z = New String() {StringTable.GetResourceString(281104), StringTable.GetResourceString(74411), StringTable.GetResourceString(1943587), StringTable.GetResourceString(1894965), StringTable.GetResourceString(1942613), StringTable.GetResourceString(1943587), StringTable.GetResourceString(124994), "", "", "", "", "", ""}
                    Dim vSS21 = New String() {StringTable.GetResourceString(74400), StringTable.GetResourceString(1942634), StringTable.GetResourceString(1943608), StringTable.GetResourceString(1943587), StringTable.GetResourceString(1943629), StringTable.GetResourceString(1943608), StringTable.GetResourceString(1943587), "", "", "", "", "", ""}
                    '
                    Select Case looks(0).GSDesign
                        ' Only these six designs get the extra top header row. For every other
                        ' design the table starts directly with the vSS1Z row, so the header
                        ' height is three or four rows.
                        Case 2, 3, 5, 6, 8, 9
                            ' ======
                            ArgumentBridge.InvokeLateCall(vSS11(0), 0, vSS11(1), 0, vSS11(2), 0, vSS11(3), 0, vSS11(4), 0, vSS11(5), 0, vSS11(6), 0, report)
                            '
                    End Select
                    '
                    ArgumentBridge.InvokeLateCall(vSS1Z(0), 0, vSS1Z(1), 0, vSS1Z(2), 0, vSS1Z(3), 0, vSS1Z(4), 0, vSS1Z(5), 0, vSS1Z(6), 0, report)
                    '
                    ArgumentBridge.InvokeLateCall(vSS2Z(0), 0, vSS2Z(1), 0, vSS2Z(2), 0, vSS2Z(3), 0, vSS2Z(4), 0, vSS2Z(5), 0, vSS2Z(6), 0, report)
                    '
                    ArgumentBridge.InvokeLateCall(vSS21(0), 0, vSS21(1), 0, vSS21(2), 0, vSS21(3), 0, vSS21(4), 0, vSS21(5), 0, vSS21(6), 0, report)
                End If
                ' A fresh array is made for each look, so a cell that no branch below fills stays
                ' Nothing rather than keeping the previous look's value. For example, with design
                ' 4 and boundaryKind 1 only cell 0 is set. Because rowValues is ByRef, the caller
                ' ends up holding the array of the last look.
                rowValues = New Object(10) {}
                ' Cell 0 holds the look number as text; the loop counter lk1 is also the index
                ' into every per-look array read below.
                rowValues(0) = lk1.ToString()
                ' Looks numbered above lookIndex get the extra suffix text. With lookIndex = 2 and lookCount = 4,
                ' looks 3 and 4 are marked, and the footer below is written because 2 < 4.
                If (lk1 > lookIndex) Then
                    ' The suffix is appended to the look number, so look 3 with lookIndex 2 shows
                    ' "3" followed by the resource text in a single cell.
                    rowValues(0) &= StringTable.GetResourceString(1942701)
                End If
                ' Only designs 4 to 9 fill value cells; for any other GSDesign each row carries
                ' just the look number. Designs 4 and 7 fill cells only when boundaryKind is 0. Designs 6
                ' and 9 fill them only when boundaryKind is 1 to 3. Designs 5 and 8 fill them whatever boundaryKind
                ' and direction are.
                Select Case looks(0).GSDesign
                    ' Designs 4 and 7 are one-sided tables that report only the BFE boundary. The
                    ' design code is read from looks(0), but all values come from
                    ' looks(lookIndex).
                    Case 4, 7
                        ' Direction 1 reports the Lo spending arrays and direction 0 reports the
                        ' Hi arrays. Any other direction value leaves cells 1 to 6 empty.
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1
                                Select Case boundaryKind
                                    Case 0
                                        ' The information fraction uses infoFormat, the nominal
                                        ' level nominalFormat and the percentages percentFormat as their
                                        ' formats. Spent amounts use spentFormat in every branch.
                                        rowValues(1) = FormatValue(looks(lookIndex).InfoPropsAct(lk1), infoFormat)
                                        ' Cell 2 is the amount spent at this look alone and cell 3
                                        ' the running total up to it. The percentage cells 5 and 6
                                        ' follow the same incremental and cumulative pattern.
                                        rowValues(2) = FormatValue(looks(lookIndex).BFE.LoSpentInc(lk1), spentFormat)
                                        rowValues(3) = FormatValue(looks(lookIndex).BFE.LoSpentCum(lk1), spentFormat)
                                        rowValues(4) = FormatValue(looks(lookIndex).BFE.NominalLevel(lk1), nominalFormat)
                                        rowValues(5) = FormatValue(looks(lookIndex).BFE.LoSpentPctInc(lk1), percentFormat)
                                        rowValues(6) = FormatValue(looks(lookIndex).BFE.LoSpentPctCum(lk1), percentFormat)
                                End Select
                            Case 0
                                Select Case boundaryKind
                                    Case 0
                                        rowValues(1) = FormatValue(looks(lookIndex).InfoPropsAct(lk1), infoFormat)
                                        ' This is the mirror of the direction 1 branch, with Hi
                                        ' arrays in place of Lo arrays in cells 2, 3, 5 and 6.
                                        rowValues(2) = FormatValue(looks(lookIndex).BFE.HiSpentInc(lk1), spentFormat)
                                        rowValues(3) = FormatValue(looks(lookIndex).BFE.HiSpentCum(lk1), spentFormat)
                                        rowValues(4) = FormatValue(looks(lookIndex).BFE.NominalLevel(lk1), nominalFormat)
                                        rowValues(5) = FormatValue(looks(lookIndex).BFE.HiSpentPctInc(lk1), percentFormat)
                                        rowValues(6) = FormatValue(looks(lookIndex).BFE.HiSpentPctCum(lk1), percentFormat)
                                End Select
                        End Select
                    ' Designs 5 and 8 report BFE totals and ignore both the test direction and
                    ' boundaryKind.
                    Case 5, 8
                        rowValues(1) = FormatValue(looks(lookIndex).InfoPropsAct(lk1), infoFormat)
                        ' When BFE.FuncID is 7, the two spent cells show half the stored total.
                        ' For example, a TotSpentCum of 0.05 prints as 0.025. The information
                        ' fraction, nominal level and percentage cells are not scaled.
                        If (looks(lookIndex).BFE.FuncID = 7) Then
                            rowValues(2) = FormatValue(looks(lookIndex).BFE.TotSpentInc(lk1) / 2, spentFormat)
                            rowValues(3) = FormatValue(looks(lookIndex).BFE.TotSpentCum(lk1) / 2, spentFormat)
                        Else
                            ' For any other FuncID the totals are printed exactly as stored.
                            rowValues(2) = FormatValue(looks(lookIndex).BFE.TotSpentInc(lk1), spentFormat)
                            rowValues(3) = FormatValue(looks(lookIndex).BFE.TotSpentCum(lk1), spentFormat)
                        End If
                        rowValues(4) = FormatValue(looks(lookIndex).BFE.NominalLevel(lk1), nominalFormat)
                        ' The percentage cells come from the unscaled TotSpentPct arrays in both
                        ' FuncID cases.
                        rowValues(5) = FormatValue(looks(lookIndex).BFE.TotSpentPctInc(lk1), percentFormat)
                        rowValues(6) = FormatValue(looks(lookIndex).BFE.TotSpentPctCum(lk1), percentFormat)
                    ' Designs 6 and 9 report per boundary, and here boundaryKind picks the
                    ' boundary: 1 uses BFE, 2 uses BFH and 3 uses the BFE totals.
                    Case 6, 9
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1
                                Select Case boundaryKind
                                    Case 1
                                        rowValues(1) = FormatValue(looks(lookIndex).InfoPropsAct(lk1), infoFormat)
                                        ' This scaling is the opposite of designs 5 and 8. FuncID
                                        ' 7 prints the one-sided amount as stored, and every other
                                        ' FuncID prints it doubled. For example, a LoSpentInc of
                                        ' 0.0125 shows as 0.025.
                                        If looks(lookIndex).BFE.FuncID = 7 Then
                                            rowValues(2) = FormatValue(looks(lookIndex).BFE.LoSpentInc(lk1), spentFormat)
                                            rowValues(3) = FormatValue(looks(lookIndex).BFE.LoSpentCum(lk1), spentFormat)
                                        Else
                                            rowValues(2) = FormatValue(2 * looks(lookIndex).BFE.LoSpentInc(lk1), spentFormat)
                                            ' Only cells 2 and 3 are doubled. The percentage cells
                                            ' 5 and 6 read the stored percentage arrays unchanged.
                                            rowValues(3) = FormatValue(2 * looks(lookIndex).BFE.LoSpentCum(lk1), spentFormat)
                                        End If
                                        rowValues(4) = FormatValue(looks(lookIndex).BFE.NominalLevel(lk1), nominalFormat)
                                        rowValues(5) = FormatValue(looks(lookIndex).BFE.LoSpentPctInc(lk1), percentFormat)
                                        rowValues(6) = FormatValue(looks(lookIndex).BFE.LoSpentPctCum(lk1), percentFormat)
                                    Case 2
                                        rowValues(1) = FormatValue(looks(lookIndex).InfoPropsAct(lk1), infoFormat)
                                        ' Each boundary kind checks the FuncID of the boundary it
                                        ' reports: BFH here, BFE for kind 1.
                                        If looks(lookIndex).BFH.FuncID = 7 Then
                                            rowValues(2) = FormatValue(looks(lookIndex).BFH.HiSpentInc(lk1), spentFormat)
                                            rowValues(3) = FormatValue(looks(lookIndex).BFH.HiSpentCum(lk1), spentFormat)
                                        Else
                                            rowValues(2) = FormatValue(2 * looks(lookIndex).BFH.HiSpentInc(lk1), spentFormat)
                                            rowValues(3) = FormatValue(2 * looks(lookIndex).BFH.HiSpentCum(lk1), spentFormat)
                                        End If
                                        rowValues(4) = FormatValue(looks(lookIndex).BFH.NominalLevel(lk1), nominalFormat)
                                        rowValues(5) = FormatValue(looks(lookIndex).BFH.HiSpentPctInc(lk1), percentFormat)
                                        rowValues(6) = FormatValue(looks(lookIndex).BFH.HiSpentPctCum(lk1), percentFormat)
                                    ' Kind 3 reads the BFE totals for cells 2, 3, 5 and 6. No
                                    ' FuncID scaling is applied, even when BFE or BFH has FuncID
                                    ' 7.
                                    Case 3
                                        rowValues(1) = FormatValue(looks(lookIndex).InfoPropsAct(lk1), infoFormat)
                                        rowValues(2) = FormatValue(looks(lookIndex).BFE.TotSpentInc(lk1), spentFormat)
                                        rowValues(3) = FormatValue(looks(lookIndex).BFE.TotSpentCum(lk1), spentFormat)
                                        ' The nominal-level cell of boundaryKind 3 holds a fixed text on
                                        ' look 1 and is blank on every later look.
                                        Select Case lk1
                                            ' The Case 2 and Case Else arms below produce the same
                                            ' blank cell.
                                            Case 1 : rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2 : rowValues(4) = ""
                                            Case Else : rowValues(4) = ""
                                        End Select
                                        rowValues(5) = FormatValue(looks(lookIndex).BFE.TotSpentPctInc(lk1), percentFormat)
                                        rowValues(6) = FormatValue(looks(lookIndex).BFE.TotSpentPctCum(lk1), percentFormat)
                                End Select
                            ' Direction 0 swaps the sides used under direction 1. Kind 1 reads the
                            ' BFE Hi arrays and kind 2 reads the BFH Lo arrays, with the same
                            ' FuncID doubling rule.
                            Case 0
                                Select Case boundaryKind
                                    Case 1
                                        rowValues(1) = FormatValue(looks(lookIndex).InfoPropsAct(lk1), infoFormat)
                                        ' As in direction 1, FuncID 7 keeps the stored value and
                                        ' any other FuncID doubles cells 2 and 3.
                                        If looks(lookIndex).BFE.FuncID = 7 Then
                                            rowValues(2) = FormatValue(looks(lookIndex).BFE.HiSpentInc(lk1), spentFormat)
                                            rowValues(3) = FormatValue(looks(lookIndex).BFE.HiSpentCum(lk1), spentFormat)
                                        Else
                                            rowValues(2) = FormatValue(2 * looks(lookIndex).BFE.HiSpentInc(lk1), spentFormat)
                                            rowValues(3) = FormatValue(2 * looks(lookIndex).BFE.HiSpentCum(lk1), spentFormat)
                                        End If
                                        rowValues(4) = FormatValue(looks(lookIndex).BFE.NominalLevel(lk1), nominalFormat)
                                        rowValues(5) = FormatValue(looks(lookIndex).BFE.HiSpentPctInc(lk1), percentFormat)
                                        rowValues(6) = FormatValue(looks(lookIndex).BFE.HiSpentPctCum(lk1), percentFormat)
                                    ' Here the BFH Lo arrays are read, the reverse of direction 1,
                                    ' where kind 2 reads BFH Hi.
                                    Case 2
                                        rowValues(1) = FormatValue(looks(lookIndex).InfoPropsAct(lk1), infoFormat)
                                        ' The check is on BFH.FuncID, matching the boundary whose
                                        ' values fill the row.
                                        If looks(lookIndex).BFH.FuncID = 7 Then
                                            rowValues(2) = FormatValue(looks(lookIndex).BFH.LoSpentInc(lk1), spentFormat)
                                            rowValues(3) = FormatValue(looks(lookIndex).BFH.LoSpentCum(lk1), spentFormat)
                                        Else
                                            rowValues(2) = FormatValue(2 * looks(lookIndex).BFH.LoSpentInc(lk1), spentFormat)
                                            rowValues(3) = FormatValue(2 * looks(lookIndex).BFH.LoSpentCum(lk1), spentFormat)
                                        End If
                                        rowValues(4) = FormatValue(looks(lookIndex).BFH.NominalLevel(lk1), nominalFormat)
                                        rowValues(5) = FormatValue(looks(lookIndex).BFH.LoSpentPctInc(lk1), percentFormat)
                                        rowValues(6) = FormatValue(looks(lookIndex).BFH.LoSpentPctCum(lk1), percentFormat)
                                    ' This branch is identical to kind 3 under direction 1, so for
                                    ' kind 3 the direction does not change the output.
                                    Case 3
                                        rowValues(1) = FormatValue(looks(lookIndex).InfoPropsAct(lk1), infoFormat)
                                        rowValues(2) = FormatValue(looks(lookIndex).BFE.TotSpentInc(lk1), spentFormat)
                                        rowValues(3) = FormatValue(looks(lookIndex).BFE.TotSpentCum(lk1), spentFormat)
                                        ' The first look shows the fixed text and every later look
                                        ' shows a blank cell.
                                        Select Case lk1
                                            Case 1 : rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2 : rowValues(4) = ""
                                            Case Else : rowValues(4) = ""
                                        End Select
                                        rowValues(5) = FormatValue(looks(lookIndex).BFE.TotSpentPctInc(lk1), percentFormat)
                                        rowValues(6) = FormatValue(looks(lookIndex).BFE.TotSpentPctCum(lk1), percentFormat)
                                End Select
                        End Select
                End Select
                ' rowCount is passed ByRef, so the caller gets the number of rows written, which
                ' equals lookCount when lookCount is at least 1.
                rowCount += 1
                ' Only cells 0 to 6 are sent, each followed by 0, with an empty final text
                ' argument. Cells that no branch filled are passed as Nothing.
                ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(1), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)
            Next lk1
            ' The footer appears only when some looks were marked above, which is exactly when lookIndex
            ' < lookCount.
            If lookIndex < lookCount Then ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1942706), 0, report, 0)
        Else
            ' In the error branch the loop never runs, so rowValues, rowCount and
            ' looks(lookIndex).BE.LoSpentCum(0) keep whatever values the caller passed in.
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109728), 0, report)
            ' These overloads take no value argument, unlike the subheading calls in the table
            ' branch. The blank subheading is written first, and the notice text follows as a
            ' second subheading.
            ArgumentBridge.AddFirstSubheading("", 0, report, 3)
            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943650), 0, report, 3)
        End If
        ' Applied after the If block in both branches, so the table and the error notice get the
        ' same centred layout and spacing values. It runs last, after every title, row and footer
        ' call.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, _Precision.Double, 1, 0.25, 0.5, 1, 0.5, 0.5, 0.5, 0.5, 0.25, 0.25, 0.25, 0.5, 0.5)
    End Sub
End Module
