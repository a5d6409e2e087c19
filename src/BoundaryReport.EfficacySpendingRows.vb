' Builds one spending table in a report object: a title and subheadings, up to four column-heading
' rows, then one formatted row per look, read from the look entry at `lookIndex`. The layout is
' chosen from the design code of look 0. Which spending arrays fill a row is chosen from that
' code, the test direction of the `lookIndex` entry's `BE` record, and `boundType`. Every output
' call goes through `ArgumentBridge`, against the report passed in. When `errorState` is nonzero,
' a short title-and-message page is written instead of the table; the closing layout settings are
' applied on both paths.
Partial Module BoundaryReport
    ''' <summary>
    ''' The report gets either the full table or the short message page, decided only by
    ''' `errorState`. `rowCount` is reset and returned as the number of rows written. `rowValues` is
    ''' replaced for every row, so after the call the caller holds the last row's array. Look data
    ''' is read at `looks(lookIndex)` for indices 1 to `totalLooks`, so those arrays must hold at
    ''' least `totalLooks + 1` entries. Design code and record names come from `looks(0)`.
    ''' </summary>
    Private Sub FillSpendingRows(ByRef boundType As Integer, ByVal lookIndex As Integer, ByRef totalLooks As Integer, ByRef looks() As DesignModel.LookType, ByRef rowCount As Integer, ByRef errorState As Integer, ByRef stepValue As Double, ByRef spentFormat As String, ByRef extraFormat As String, ByRef infoFormat As String, ByRef levelFormat As String, ByRef percentFormat As String, ByRef rowValues() As Object, ByRef rulers() As PanelObjects.RulerType, ByRef report As PanelObjects.HeType)
        ' Zero means no error. Any other value skips the table and writes only the title and
        ' message lines in the Else branch.
        If errorState = 0 Then

            ' Together with `rowCount`, this decides when the heading block is written. Both start
            ' at zero, so the block is written on the first pass only.
            Dim headerDone As Integer = 0
            rowCount = 0
            ' Only entry 0 of this cumulative array is set to zero. The row loop reads entries
            ' from 1 upward and never displays entry 0.
            looks(lookIndex).BE.LoSpentCum(0) = 0
            ' One table row per look, numbered from 1. If `totalLooks` is below 1 the loop body
            ' never runs: no heading block, no rows, and `rowCount` stays 0.
            For lookNumber = 1 To totalLooks
                ' Before the first row both counters are zero, so the block is emitted. After it,
                ' `headerDone` is 1 and `rowCount` is at least 1, so the test fails for every
                ' later look.
                If rowCount = 0 Or headerDone = 0 Then
                    headerDone = 1
                    ' The title is picked by `boundType` 0 to 3. Any other value leaves the title
                    ' unset, while the rest of the heading block is still written.
                    Select Case boundType
                        Case 0
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109699), 0, report)
                        Case 1
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942062), 0, report)
                        Case 2
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942139), 0, report)
                        Case 3
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942216), 0, report)
                    End Select
                    ' The first subheading pairs a resource label with `stepValue`, formatted with
                    ' the same format string used for the spent columns.
                    Dim stepLabel As String = StringTable.GetResourceString(1942303)
                    Dim stepFlag = 0
                    ArgumentBridge.AddFirstSubheading(stepLabel, stepFlag, NumberFormatter.FormatValue(stepValue, spentFormat), 0, report, 3)
                    ' Record names are shown by bound type: types 0 and 1 show the `BE` name, type
                    ' 2 the `BH` name, and type 3 both lines, `BE` first. Names come from look 0,
                    ' not from `lookIndex`.
                    Select Case boundType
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
                    ' Each heading row array holds 13 entries, but the calls below pass only the
                    ' first seven, matching the seven cells filled per data row. Repeated resource
                    ' ids give repeated captions in the same row.
                    Dim tableRow1() As String = {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1942525), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478074), "", "", "", "", "", ""}
                    Dim tableRow2() As String = {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1942546), StringTable.GetResourceString(1942567), StringTable.GetResourceString(1942590), "", "", "", "", "", ""}
                    Dim tableRow3() As String = {StringTable.GetResourceString(281104), StringTable.GetResourceString(74411), StringTable.GetResourceString(74434), StringTable.GetResourceString(1942590), StringTable.GetResourceString(1942613), StringTable.GetResourceString(74434), StringTable.GetResourceString(1942567), "", "", "", "", "", ""}
                    Dim tableRow4() As String = {StringTable.GetResourceString(74400), StringTable.GetResourceString(1942634), StringTable.GetResourceString(1942657), StringTable.GetResourceString(74434), StringTable.GetResourceString(1942680), StringTable.GetResourceString(1942657), StringTable.GetResourceString(74434), "", "", "", "", "", ""}
                    ' The extra top heading row appears only for design codes 2, 3, 5, 6, 8 and 9.
                    ' For codes 1, 4 and 7 the header has three rows instead of four.
                    Select Case looks(0).GSDesign
                        Case 2, 3, 5, 6, 8, 9
                            ArgumentBridge.InvokeLateCall(tableRow1(0), 0, tableRow1(1), 0, tableRow1(2), 0, tableRow1(3), 0, tableRow1(4), 0, tableRow1(5), 0, tableRow1(6), 0, report)
                    End Select
                    ' These three heading rows are written for every design code, in a fixed order
                    ' under the optional first row.
                    ArgumentBridge.InvokeLateCall(tableRow2(0), 0, tableRow2(1), 0, tableRow2(2), 0, tableRow2(3), 0, tableRow2(4), 0, tableRow2(5), 0, tableRow2(6), 0, report)
                    ArgumentBridge.InvokeLateCall(tableRow3(0), 0, tableRow3(1), 0, tableRow3(2), 0, tableRow3(3), 0, tableRow3(4), 0, tableRow3(5), 0, tableRow3(6), 0, report)
                    ArgumentBridge.InvokeLateCall(tableRow4(0), 0, tableRow4(1), 0, tableRow4(2), 0, tableRow4(3), 0, tableRow4(4), 0, tableRow4(5), 0, tableRow4(6), 0, report)
                End If
                ' A fresh 11-slot array is made for each row, so no values carry over from the
                ' previous look. Only slots 0 to 6 are filled and passed on. Any slot the
                ' selection below leaves unset stays Nothing.
                rowValues = New Object(10) {}
                rowValues(0) = lookNumber.ToString
                ' Looks after `lookIndex` get a resource suffix on their number. For example, with
                ' `lookIndex` = 2 and `totalLooks` = 4, rows 3 and 4 are marked and rows 1 and 2
                ' are not.
                If lookNumber > lookIndex Then
                    rowValues(0) &= StringTable.GetResourceString(1942701)
                End If
                ' The design code comes from look 0, while all values are read from look
                ' `lookIndex`. Columns are, in order: information value, incremental spent,
                ' cumulative spent, nominal level, incremental percent, cumulative percent.
                Select Case looks(0).GSDesign
                    ' Design 1 takes the `BE` low-side arrays for every bound type and direction.
                    Case 1
                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNumber), infoFormat)
                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentInc(lookNumber), spentFormat)
                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentCum(lookNumber), spentFormat)
                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(lookNumber), levelFormat)
                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctInc(lookNumber), percentFormat)
                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctCum(lookNumber), percentFormat)
                    ' Design 2 takes the `BE` total arrays for every bound type and direction.
                    Case 2
                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNumber), infoFormat)
                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(lookNumber), spentFormat)
                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(lookNumber), spentFormat)
                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(lookNumber), levelFormat)
                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(lookNumber), percentFormat)
                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(lookNumber), percentFormat)
                    ' Design 3 depends on the test direction and on `boundType`. Only directions 0
                    ' and 1 and bound types 1 to 3 fill columns; any other pair leaves slots 1 to
                    ' 6 as Nothing, and the row is still appended with just its number.
                    Case 3
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1
                                ' With direction 1, bound type 1 reads the `BE` high side and
                                ' bound type 2 reads the `BH` low side. For example, at look 2
                                ' with bound type 2, the spent columns show `BH.LoSpentInc(2)` and
                                ' `BH.LoSpentCum(2)`.
                                Select Case boundType
                                    Case 1
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNumber), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentInc(lookNumber), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentCum(lookNumber), spentFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(lookNumber), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctInc(lookNumber), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctCum(lookNumber), percentFormat)
                                    Case 2
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNumber), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BH.LoSpentInc(lookNumber), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BH.LoSpentCum(lookNumber), spentFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BH.NominalLevel(lookNumber), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BH.LoSpentPctInc(lookNumber), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BH.LoSpentPctCum(lookNumber), percentFormat)
                                    ' Bound type 3 shows the `BE` total arrays. The level column
                                    ' holds a resource text on look 1 only and is blank on every
                                    ' later look, since both the Case 2 and Case Else branches set
                                    ' it to an empty string.
                                    Case 3
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNumber), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(lookNumber), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(lookNumber), spentFormat)
                                        Select Case lookNumber
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select

                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(lookNumber), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(lookNumber), percentFormat)
                                End Select
                            Case 0
                                ' With direction 0 the sides swap: bound type 1 reads the `BE` low
                                ' side and bound type 2 the `BH` high side. Bound type 3 matches
                                ' the direction 1 handling exactly.
                                Select Case boundType
                                    Case 1
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNumber), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentInc(lookNumber), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentCum(lookNumber), spentFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(lookNumber), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctInc(lookNumber), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctCum(lookNumber), percentFormat)
                                    Case 2
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNumber), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BH.HiSpentInc(lookNumber), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BH.HiSpentCum(lookNumber), spentFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BH.NominalLevel(lookNumber), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BH.HiSpentPctInc(lookNumber), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BH.HiSpentPctCum(lookNumber), percentFormat)
                                    ' Identical to the bound type 3 branch under direction 1: `BE`
                                    ' totals, with level text on the first look only.
                                    Case 3
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNumber), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(lookNumber), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(lookNumber), spentFormat)
                                        Select Case lookNumber
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select

                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(lookNumber), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(lookNumber), percentFormat)
                                End Select
                        End Select
                    ' Designs 4 and 7 fill columns only for bound type 0: direction 1 reads the
                    ' `BE` high side, direction 0 the `BE` low side. Any other bound type or
                    ' direction leaves slots 1 to 6 as Nothing.
                    Case 4, 7
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1
                                Select Case boundType
                                    Case 0
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNumber), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentInc(lookNumber), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentCum(lookNumber), spentFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(lookNumber), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctInc(lookNumber), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctCum(lookNumber), percentFormat)
                                End Select
                            Case 0
                                Select Case boundType
                                    Case 0
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNumber), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentInc(lookNumber), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentCum(lookNumber), spentFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(lookNumber), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctInc(lookNumber), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctCum(lookNumber), percentFormat)
                                End Select
                        End Select
                    ' Designs 5 and 8 use the `BE` total arrays for every bound type and
                    ' direction. Unlike the bound type 3 branches, this shows the numeric nominal
                    ' level on every look.
                    Case 5, 8
                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNumber), infoFormat)
                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(lookNumber), spentFormat)
                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(lookNumber), spentFormat)
                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(lookNumber), levelFormat)
                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(lookNumber), percentFormat)
                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(lookNumber), percentFormat)
                    ' Designs 6 and 9 repeat the design 3 selection branch for branch. A change to
                    ' one copy needs the same change in the other.
                    Case 6, 9
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1
                                Select Case boundType
                                    ' Direction 1: bound type 1 reads the `BE` high side and bound
                                    ' type 2 the `BH` low side.
                                    Case 1
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNumber), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentInc(lookNumber), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentCum(lookNumber), spentFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(lookNumber), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctInc(lookNumber), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctCum(lookNumber), percentFormat)
                                    Case 2
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNumber), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BH.LoSpentInc(lookNumber), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BH.LoSpentCum(lookNumber), spentFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BH.NominalLevel(lookNumber), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BH.LoSpentPctInc(lookNumber), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BH.LoSpentPctCum(lookNumber), percentFormat)
                                    ' `BE` totals, with the level column holding resource text on
                                    ' look 1 only and blank afterwards.
                                    Case 3
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNumber), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(lookNumber), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(lookNumber), spentFormat)
                                        Select Case lookNumber
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select

                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(lookNumber), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(lookNumber), percentFormat)
                                End Select
                            ' Direction 0 swaps the sides: bound type 1 reads the `BE` low side
                            ' and bound type 2 the `BH` high side.
                            Case 0
                                Select Case boundType
                                    Case 1
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNumber), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentInc(lookNumber), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentCum(lookNumber), spentFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(lookNumber), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctInc(lookNumber), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctCum(lookNumber), percentFormat)
                                    Case 2
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNumber), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BH.HiSpentInc(lookNumber), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BH.HiSpentCum(lookNumber), spentFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BH.NominalLevel(lookNumber), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BH.HiSpentPctInc(lookNumber), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BH.HiSpentPctCum(lookNumber), percentFormat)
                                    ' Same totals handling as every other bound type 3 branch:
                                    ' level text on the first look, blank after it.
                                    Case 3
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNumber), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(lookNumber), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(lookNumber), spentFormat)
                                        Select Case lookNumber
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select

                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(lookNumber), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(lookNumber), percentFormat)
                                End Select
                        End Select
                End Select
                ' Counted before the row is written, so the heading test above sees a nonzero
                ' count on the next pass. After the loop, `rowCount` equals `totalLooks`.
                rowCount = rowCount + 1
                ' The seven cells are passed in column order, each followed by a 0 argument,
                ' matching the pattern of the heading-row calls. Unset cells are passed as
                ' Nothing.
                ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(1), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)
            Next lookNumber
            ' A footer is written only when some looks lie past `lookIndex`, which are exactly the
            ' rows that received the suffix. With `lookIndex` = `totalLooks`, no row is marked and
            ' no footer is added.
            If lookIndex < totalLooks Then
                ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1942706), 0, report, 0)
            End If
        Else
            ' The error page reuses the same title resource as bound type 0. It adds a blank
            ' subheading and a message subheading, called with a shorter argument list than the
            ' table path uses.
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109699), 0, report)
            ArgumentBridge.AddFirstSubheading("", 0, report, 3)
            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942729), 0, report, 3)
        End If
        ' Layout settings are applied last on both branches, after all content has been added to
        ' the report.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double], CSng(1.0), CSng(0.25), CSng(0.5), 1, CSng(0.5), CSng(0.5), CSng(0.5), CSng(0.5), CSng(0.25), CSng(0.25), CSng(0.25), CSng(0.5), CSng(0.5))
    End Sub
End Module
