Partial Module BoundaryReport5

    ''' <summary>
    ''' Writes the error spending table for one report section, with one row per look from 1 to
    ''' numLooks, using the data stored at looks(currentLook). When timingOnly is nonzero it
    ''' writes only a title and a message instead. With numLooks below 1, the table part writes
    ''' neither headers nor rows.
    ''' </summary>
    Private Sub WriteSpendingRows(ByRef spendKind As Integer, ByVal currentLook As Integer, ByRef numLooks As Integer, ByRef looks() As DesignModel.LookType, ByRef rowCount As Integer, ByRef timingOnly As Integer, ByRef alphaLevel As Double, ByRef alphaFormat As String, ByRef extraFormat As String, ByRef infoFormat As String, ByRef nominalFormat As String, ByRef percentFormat As String, ByRef rowValues() As Object, ByRef rulers() As PanelObjects.RulerType, ByRef report As PanelObjects.HeType)
        ' The method changes only rowCount, rowValues and entry 0 of
        ' looks(currentLook).BE.LoSpentCum among its arguments. Everything else it produces goes
        ' into report through ArgumentBridge calls. Any nonzero timingOnly, not only 1, takes the
        ' message-only branch further down.
        If timingOnly = 0 Then
            ' headerDone is local and starts at 0 on every call, so each call writes its own
            ' header block on its first look. Once headerDone is 1 and rowCount has been
            ' incremented, the header test stays false for the rest of the loop.
            Dim headerDone As Integer = 0
            ' rowCount is ByRef, so any count the caller passed in is discarded here. It is
            ' rebuilt from zero by the single increment made for each row further down.
            rowCount = 0
            ' Entry 0 of the cumulative lower spend is set to zero before the rows are
            ' written. The loop reads only indices 1 to numLooks, so entry 0 sits before the
            ' first look.
            looks(currentLook).BE.LoSpentCum(0) = 0
            Dim lookNo As Integer
            ' The four header arrays are assigned only inside the header block and read only
            ' there, so they play no part in the rows after the first look.
            Dim headerRow1(), headerRow2(), headerRow3(), headerRow4() As String
            ' Looks are numbered from 1, so every look-indexed array is read from index 1 upward.
            ' With numLooks 0 the body never runs and rowCount stays 0, but the footnote test
            ' after the loop and the page settings at the end still run.
            For lookNo = 1 To numLooks
                ' rowCount is zeroed above and incremented once per row, so this fires only on
                ' the first look. The title, subheadings and column headers are written once,
                ' above the table.
                If rowCount = 0 Or headerDone = 0 Then
                    headerDone = 1
                    ' A spendKind outside 0 to 3 gets no title, and below it only the alpha
                    ' subheading.
                    Select Case spendKind
                        ' spendKind 0 uses the same title resource as the timingOnly branch, so
                        ' both forms of this section carry one title.
                        Case 0 : ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109699), 0, report)
                        Case 1 : ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942062), 0, report)
                        Case 2 : ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942139), 0, report)
                        Case 3 : ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942216), 0, report)
                    End Select
                    ' The alpha subheading is written for every spendKind and before the
                    ' boundary-name subheadings, so it sits directly under the title. alphaLevel
                    ' goes through the same alphaFormat as the two spent columns of each row.
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942303), 0, NumberFormatter.FormatValue(alphaLevel, alphaFormat), 0, report, 3)
                    ' spendKind 3 lists both boundary names, since its rows can draw on BE and
                    ' BH.
                    Select Case spendKind
                        ' Boundary names are read from looks(0), while the row values come from
                        ' looks(currentLook); the two sources are the same only when currentLook
                        ' is 0. spendKind 0 and 1 both name BE, but under different label
                        ' resources.
                        Case 0 : ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942354), 0, looks(0).BE.Name, 0, report, 3)
                        Case 1 : ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942391), 0, looks(0).BE.Name, 0, report, 3)
                        Case 2 : ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942458), 0, looks(0).BH.Name, 0, report, 3)
                        ' spendKind 3 reuses the label resources of cases 1 and 2 and writes the
                        ' BE line before the BH line.
                        Case 3
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942391), 0, looks(0).BE.Name, 0, report, 3)
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942458), 0, looks(0).BH.Name, 0, report, 3)
                    End Select
                    ' Each header row has 13 cells, and the last six are empty. Column 0 holds one
                    ' resource in the first three rows and another in the fourth. Rows 1 and 2
                    ' share their first four cells. A column's heading is therefore spread across
                    ' the stacked rows rather than held in a single cell.
                    headerRow1 = New String() {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1942525), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478074), "", "", "", "", "", ""}
                    headerRow2 = New String() {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1942546), StringTable.GetResourceString(1942567), StringTable.GetResourceString(1942590), "", "", "", "", "", ""}
                    headerRow3 = New String() {StringTable.GetResourceString(281104), StringTable.GetResourceString(74411), StringTable.GetResourceString(74434), StringTable.GetResourceString(1942590), StringTable.GetResourceString(1942613), StringTable.GetResourceString(74434), StringTable.GetResourceString(1942567), "", "", "", "", "", ""}
                    headerRow4 = New String() {StringTable.GetResourceString(74400), StringTable.GetResourceString(1942634), StringTable.GetResourceString(1942657), StringTable.GetResourceString(74434), StringTable.GetResourceString(1942680), StringTable.GetResourceString(1942657), StringTable.GetResourceString(74434), "", "", "", "", "", ""}
                    ' The top header row is written only for design types 2, 3, 5, 6, 8 and 9;
                    ' the rest get three header rows. Only the first seven of the 13 header
                    ' cells are passed, matching the seven row columns.
                    Select Case looks(0).GSDesign
                        ' Design types 1, 4 and 7, and any value outside 1 to 9, skip this row and
                        ' start the table at the second header row.
                        Case 2, 3, 5, 6, 8, 9
                            ' Each header cell is passed followed by a 0. This is the same
                            ' value-then-0 pattern that AppendNumberedValues uses for the rows,
                            ' which keeps header cells and row cells in matching positions.
                            ArgumentBridge.InvokeLateCall(headerRow1(0), 0, headerRow1(1), 0, headerRow1(2), 0, headerRow1(3), 0, headerRow1(4), 0, headerRow1(5), 0, headerRow1(6), 0, report)
                    End Select
                    ' Header rows 2 to 4 are written for every design type, including values
                    ' outside 1 to 9.
                    ArgumentBridge.InvokeLateCall(headerRow2(0), 0, headerRow2(1), 0, headerRow2(2), 0, headerRow2(3), 0, headerRow2(4), 0, headerRow2(5), 0, headerRow2(6), 0, report)
                    ArgumentBridge.InvokeLateCall(headerRow3(0), 0, headerRow3(1), 0, headerRow3(2), 0, headerRow3(3), 0, headerRow3(4), 0, headerRow3(5), 0, headerRow3(6), 0, report)
                    ArgumentBridge.InvokeLateCall(headerRow4(0), 0, headerRow4(1), 0, headerRow4(2), 0, headerRow4(3), 0, headerRow4(4), 0, headerRow4(5), 0, headerRow4(6), 0, report)
                End If

                ' A new 11-slot array is made for each look, so a combination that fills
                ' nothing cannot show the previous row's values. Only slots 0 to 6 are filled
                ' and appended. Because rowValues is ByRef, the caller sees the last look's
                ' row afterwards.
                rowValues = New Object(10) {}
                ' Column 0 holds the look number as plain text, for example "3" for the third
                ' look, before any suffix is added.
                rowValues(0) = lookNo.ToString
                ' Looks after currentLook get a suffix on their number. For example, with
                ' numLooks 5 and currentLook 3, rows 4 and 5 are marked.
                If lookNo > currentLook Then rowValues(0) &= StringTable.GetResourceString(1942701)
                ' The design type comes from looks(0), but every value is read from
                ' looks(currentLook). Its look-indexed arrays must therefore hold indices 1 to
                ' numLooks.
                Select Case looks(0).GSDesign
                    ' Design 1 reports BE's lower spend whatever the direction or spendKind.
                    Case 1
                        ' Every filled branch uses this column order: InfoPropsAct with
                        ' infoFormat, the incremental and cumulative spent values with
                        ' alphaFormat, NominalLevel with nominalFormat, then the two Pct values
                        ' with percentFormat.
                        rowValues(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(lookNo), infoFormat)
                        rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BE.LoSpentInc(lookNo), alphaFormat)
                        ' LoSpentCum(0), zeroed before the loop, is never displayed, because look
                        ' 1 reads index 1.
                        rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BE.LoSpentCum(lookNo), alphaFormat)
                        rowValues(4) = NumberFormatter.FormatValue(looks(currentLook).BE.NominalLevel(lookNo), nominalFormat)
                        rowValues(5) = NumberFormatter.FormatValue(looks(currentLook).BE.LoSpentPctInc(lookNo), percentFormat)
                        rowValues(6) = NumberFormatter.FormatValue(looks(currentLook).BE.LoSpentPctCum(lookNo), percentFormat)
                    ' Design 2 reports BE's total spend whatever the direction or spendKind.
                    Case 2
                        ' Design 2 has the same layout as design 1, but it reads BE's Tot arrays
                        ' in place of the Lo arrays.
                        rowValues(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(lookNo), infoFormat)
                        rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentInc(lookNo), alphaFormat)
                        rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentCum(lookNo), alphaFormat)
                        rowValues(4) = NumberFormatter.FormatValue(looks(currentLook).BE.NominalLevel(lookNo), nominalFormat)
                        rowValues(5) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentPctInc(lookNo), percentFormat)
                        rowValues(6) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentPctCum(lookNo), percentFormat)
                    ' Under design 3, spendKind 0 matches no inner case in either direction, so
                    ' those rows carry only the look number. For example, design 3 with
                    ' TestDirection 0 and spendKind 2 reads BH.HiSpentInc, BH.HiSpentCum and
                    ' BH.NominalLevel.
                    Case 3
                        ' TestDirection picks which tail is read. For BE, 1 reads the Hi
                        ' arrays and 0 reads the Lo arrays. BH is read from the opposite tail:
                        ' BH.Lo under 1 and BH.Hi under 0. Any other direction leaves columns
                        ' 1 to 6 empty.
                        Select Case looks(currentLook).BE.TestDirection
                            ' The direction is taken from BE in looks(currentLook), even for the
                            ' spendKind 2 rows that report BH's values.
                            Case 1
                                Select Case spendKind
                                    ' spendKind 1 stays entirely on BE: columns 2, 3, 5 and 6 come
                                    ' from BE's Hi arrays and column 4 from BE.NominalLevel.
                                    Case 1
                                        rowValues(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(lookNo), infoFormat)
                                        ' NominalLevel has no Hi or Lo variant, so the nominal
                                        ' column is the same whichever tail the spent columns use.
                                        rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BE.HiSpentInc(lookNo), alphaFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BE.HiSpentCum(lookNo), alphaFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(currentLook).BE.NominalLevel(lookNo), nominalFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(currentLook).BE.HiSpentPctInc(lookNo), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(currentLook).BE.HiSpentPctCum(lookNo), percentFormat)
                                    ' For spendKind 2 the nominal column also switches to
                                    ' BH.NominalLevel. Every value in the row is then BH's except
                                    ' InfoPropsAct, which is shared across boundaries for each
                                    ' look.
                                    Case 2
                                        rowValues(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(lookNo), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BH.LoSpentInc(lookNo), alphaFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BH.LoSpentCum(lookNo), alphaFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(currentLook).BH.NominalLevel(lookNo), nominalFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(currentLook).BH.LoSpentPctInc(lookNo), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(currentLook).BH.LoSpentPctCum(lookNo), percentFormat)
                                    ' spendKind 3 reads exactly the same arrays under direction 0,
                                    ' so TestDirection makes no difference to these rows.
                                    Case 3
                                        rowValues(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(lookNo), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentInc(lookNo), alphaFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentCum(lookNo), alphaFormat)
                                        ' In the combined spendKind 3 the nominal column has
                                        ' no per-look value. Look 1 shows a fixed resource
                                        ' text and every later look is blank. The spent
                                        ' columns come from BE's total arrays, even though the
                                        ' subheadings name both boundaries.
                                        Select Case lookNo
                                            ' Case 2 and Case Else assign the same empty string,
                                            ' so any look after the first, for example look 4,
                                            ' gets a blank nominal cell. Only lookNo 1 shows
                                            ' resource 834185.
                                            Case 1 : rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2 : rowValues(4) = ""
                                            Case Else : rowValues(4) = ""
                                        End Select
                                        ' The percentage columns also come from BE's Tot arrays,
                                        ' which matches the spent columns 2 and 3.
                                        rowValues(5) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentPctInc(lookNo), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentPctCum(lookNo), percentFormat)
                                End Select
                            ' Direction 0 mirrors direction 1 with the tails swapped: BE.Lo for
                            ' spendKind 1 and BH.Hi for spendKind 2.
                            Case 0
                                Select Case spendKind
                                    Case 1
                                        ' This is the same BE.Lo mapping that design 1 uses, but
                                        ' here it is reached only when direction is 0 and
                                        ' spendKind is 1.
                                        rowValues(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(lookNo), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BE.LoSpentInc(lookNo), alphaFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BE.LoSpentCum(lookNo), alphaFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(currentLook).BE.NominalLevel(lookNo), nominalFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(currentLook).BE.LoSpentPctInc(lookNo), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(currentLook).BE.LoSpentPctCum(lookNo), percentFormat)
                                    Case 2
                                        rowValues(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(lookNo), infoFormat)
                                        ' BH.Hi under direction 0 is the counterpart of BH.Lo
                                        ' under direction 1.
                                        rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BH.HiSpentInc(lookNo), alphaFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BH.HiSpentCum(lookNo), alphaFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(currentLook).BH.NominalLevel(lookNo), nominalFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(currentLook).BH.HiSpentPctInc(lookNo), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(currentLook).BH.HiSpentPctCum(lookNo), percentFormat)
                                    Case 3
                                        rowValues(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(lookNo), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentInc(lookNo), alphaFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentCum(lookNo), alphaFormat)
                                        ' The same nominal-column rule as under direction 1
                                        ' applies: the fixed text on look 1 and a blank cell on
                                        ' every later look.
                                        Select Case lookNo
                                            Case 1 : rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2 : rowValues(4) = ""
                                            Case Else : rowValues(4) = ""
                                        End Select
                                        rowValues(5) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentPctInc(lookNo), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentPctCum(lookNo), percentFormat)
                                End Select
                        End Select
                    ' Designs 4 and 7 fill columns only for spendKind 0. For spendKind 1 to 3
                    ' the row keeps just its look number.
                    Case 4, 7
                        ' For designs 4 and 7, a TestDirection other than 0 or 1 also leaves each
                        ' row with only its look number.
                        Select Case looks(currentLook).BE.TestDirection
                            Case 1
                                Select Case spendKind
                                    ' spendKind 0 is the only kind filled here. This is the
                                    ' reverse of designs 3, 6 and 9, where spendKind 0 fills
                                    ' nothing.
                                    Case 0
                                        rowValues(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(lookNo), infoFormat)
                                        ' These are the same BE.Hi arrays that design 3 reads for
                                        ' spendKind 1 under direction 1, reached here through
                                        ' spendKind 0 instead.
                                        rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BE.HiSpentInc(lookNo), alphaFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BE.HiSpentCum(lookNo), alphaFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(currentLook).BE.NominalLevel(lookNo), nominalFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(currentLook).BE.HiSpentPctInc(lookNo), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(currentLook).BE.HiSpentPctCum(lookNo), percentFormat)
                                End Select
                            Case 0
                                Select Case spendKind
                                    Case 0
                                        rowValues(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(lookNo), infoFormat)
                                        ' With direction 0 this gives the BE.Lo mapping that
                                        ' design 1 uses for every row.
                                        rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BE.LoSpentInc(lookNo), alphaFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BE.LoSpentCum(lookNo), alphaFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(currentLook).BE.NominalLevel(lookNo), nominalFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(currentLook).BE.LoSpentPctInc(lookNo), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(currentLook).BE.LoSpentPctCum(lookNo), percentFormat)
                                End Select
                        End Select
                    ' Designs 5 and 8 ignore both TestDirection and spendKind and always
                    ' report BE's total spend.
                    Case 5, 8
                        ' The arrays and formats are identical to design 2's.
                        rowValues(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(lookNo), infoFormat)
                        rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentInc(lookNo), alphaFormat)
                        rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentCum(lookNo), alphaFormat)
                        rowValues(4) = NumberFormatter.FormatValue(looks(currentLook).BE.NominalLevel(lookNo), nominalFormat)
                        rowValues(5) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentPctInc(lookNo), percentFormat)
                        rowValues(6) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentPctCum(lookNo), percentFormat)
                    ' Designs 6 and 9 repeat design 3's direction and spendKind mapping line for
                    ' line. They are separate blocks, so a change to one does not reach the other.
                    Case 6, 9
                        Select Case looks(currentLook).BE.TestDirection
                            Case 1
                                Select Case spendKind
                                    ' As in design 3, spendKind 1 under direction 1 reads BE's Hi
                                    ' arrays and BE.NominalLevel.
                                    Case 1
                                        rowValues(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(lookNo), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BE.HiSpentInc(lookNo), alphaFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BE.HiSpentCum(lookNo), alphaFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(currentLook).BE.NominalLevel(lookNo), nominalFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(currentLook).BE.HiSpentPctInc(lookNo), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(currentLook).BE.HiSpentPctCum(lookNo), percentFormat)
                                    ' BH's Lo arrays are read under direction 1, the tail opposite
                                    ' to BE's.
                                    Case 2
                                        rowValues(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(lookNo), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BH.LoSpentInc(lookNo), alphaFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BH.LoSpentCum(lookNo), alphaFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(currentLook).BH.NominalLevel(lookNo), nominalFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(currentLook).BH.LoSpentPctInc(lookNo), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(currentLook).BH.LoSpentPctCum(lookNo), percentFormat)
                                    Case 3
                                        rowValues(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(lookNo), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentInc(lookNo), alphaFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentCum(lookNo), alphaFormat)
                                        ' Look 1 gets resource 834185 and later looks get a blank,
                                        ' as in design 3.
                                        Select Case lookNo
                                            Case 1 : rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2 : rowValues(4) = ""
                                            Case Else : rowValues(4) = ""
                                        End Select
                                        rowValues(5) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentPctInc(lookNo), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentPctCum(lookNo), percentFormat)
                                End Select
                            Case 0
                                Select Case spendKind
                                    ' Under direction 0, spendKind 1 reads BE's Lo arrays.
                                    Case 1
                                        rowValues(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(lookNo), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BE.LoSpentInc(lookNo), alphaFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BE.LoSpentCum(lookNo), alphaFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(currentLook).BE.NominalLevel(lookNo), nominalFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(currentLook).BE.LoSpentPctInc(lookNo), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(currentLook).BE.LoSpentPctCum(lookNo), percentFormat)
                                    ' BH's Hi arrays are read under direction 0, mirroring the Lo
                                    ' arrays under direction 1.
                                    Case 2
                                        rowValues(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(lookNo), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BH.HiSpentInc(lookNo), alphaFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BH.HiSpentCum(lookNo), alphaFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(currentLook).BH.NominalLevel(lookNo), nominalFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(currentLook).BH.HiSpentPctInc(lookNo), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(currentLook).BH.HiSpentPctCum(lookNo), percentFormat)
                                    Case 3
                                        rowValues(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(lookNo), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentInc(lookNo), alphaFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentCum(lookNo), alphaFormat)
                                        Select Case lookNo
                                            Case 1 : rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2 : rowValues(4) = ""
                                            Case Else : rowValues(4) = ""
                                        End Select
                                        rowValues(5) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentPctInc(lookNo), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(currentLook).BE.TotSpentPctCum(lookNo), percentFormat)
                                End Select
                        End Select
                End Select
                ' The count is taken before appending; after the loop rowCount equals
                ' numLooks.
                rowCount += 1
                ' Only slots 0 to 6 are passed, each followed by 0, then an empty string and 0. A
                ' slot that no branch filled is still Nothing when passed. This happens for design
                ' types outside 1 to 9 and for unmatched direction or spendKind combinations.
                ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(1), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)
            Next lookNo
            ' This is the same test as the row suffix, so the footnote appears exactly when at
            ' least one row above it is marked.
            If currentLook < numLooks Then
                ' The footnote is written once, below all rows. For example, currentLook 5 with
                ' numLooks 5 marks no row and writes no footnote, while currentLook 3 writes it
                ' under marked rows 4 and 5.
                ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1942706), 0, report, 0)
            End If
        Else
            ' This branch writes no table, so rowCount and rowValues keep the values passed
            ' in.
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109699), 0, report)
            ' This AddFirstSubheading call passes a text and the report without a second value
            ' argument, unlike the label-and-value form used in the table branch. The empty text
            ' is added ahead of the message resource.
            ArgumentBridge.AddFirstSubheading("", 0, report, 3)
            ' No alpha or boundary-name subheading is written here. The section therefore holds
            ' only the title and these two subheadings before the page settings are applied.
            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942729), 0, report, 3)
        End If
        ' Page settings are applied last in both branches, after all content has been added.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "Lachin Boundary (Lan-DeMets Error Spending)", "NA", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1, 0.25, 0.5, 1, 0.5, 0.5, 0.5, 0.5, 0.25, 0.25, 0.25, 0.5, 0.5)
    End Sub

End Module
