' Writes a boundary table into the report object. When statusFlag is zero it writes a title,
' subheadings and a column header once, then appends one formatted row for each look from 1 to
' lookCount; any other statusFlag writes only a title and a message subheading. Row figures are
' read from looks(lookNumber), while the displayed names and the GSDesign code come from looks(0).
' GSDesign, BE.TestDirection and powerKind together decide whether a row reads the BE or BH block
' and its Lo, Hi or Tot spent arrays. ApplyReportSettings runs last in both branches, after all
' content has been written.
Partial Module BoundaryCalculator2
    Private Sub WriteBoundaryRows(ByRef powerKind As Integer, ByVal lookNumber As Integer, ByRef lookCount As Integer, ByRef looks As DesignModel.LookType(), ByRef rowCount As Integer, ByRef statusFlag As Integer, ByRef testSlope As Double, ByRef spentFormat As String, ByRef labelFormat As String, ByRef infoFormat As String, ByRef levelFormat As String, ByRef percentFormat As String, ByRef rowValues As Object(), ByRef rulers As PanelObjects.RulerType(), ByRef report As PanelObjects.HeType)
        ' A zero statusFlag selects the full table. Any other value skips every row and goes to
        ' the Else branch, which writes the fixed title and a message subheading.
        If statusFlag = 0 Then
            ' ####################################################################
            Dim headerWritten As Integer
            ' Each of the four header lines has 13 slots, but only slots 0 to 6 are passed to the
            ' report. These seven slots line up with the seven row cells appended for each look.
            Dim headerLine4(12) As String
            Dim headerLine3(12) As String
            Dim headerLine2(12) As String
            Dim headerLine1(12) As String
            ' ####################################################################
            rowCount = 0
            ' rowCount and headerWritten both start at zero, so the header test is true on the
            ' first iteration. Both are nonzero after that, so the header is written once per call
            ' rather than once per row.
            headerWritten = 0
            ' Element 0 of the selected look's cumulative BE Lo array is set to zero in place, so
            ' the change stays in the caller's data. The loop reads only indices 1 to lookCount,
            ' so this slot is never displayed here. This line needs the array to have at least one
            ' element.
            looks(lookNumber).BE.LoSpentCum(0) = 0
            ' Rows are numbered from 1. If lookCount is below 1, the body never runs: no title,
            ' header or row is written and rowCount stays 0. For any non-negative lookNumber the
            ' footer test after the loop is then false as well.
            For lookIndex As Integer = 1 To lookCount
                ' Or evaluates both sides, but after the first pass headerWritten is 1 and
                ' rowCount is at least 1. This block therefore runs only for lookIndex 1.
                If (rowCount = 0) Or (headerWritten = 0) Then
                    headerWritten = 1
                    ' powerKind chooses the title string. A value outside 0 to 3 matches no case,
                    ' so no title call is made on this path.
                    Select Case powerKind
                        Case 0
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109699), 0, report)
                        Case 1
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942062), 0, report)
                        Case 2
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942139), 0, report)
                        Case 3
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942216), 0, report)
                    End Select
                    ' ####################################################################
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942303), 0, ValueFormatter.FormatValue(testSlope, spentFormat), 0, report, 3)
                    ' ####################################################################
                    Select Case powerKind
                        ' The slope subheading just above is written for every powerKind, using
                        ' spentFormat like the spent columns. This second switch adds the design
                        ' name: BE's name for kinds 0 and 1, BH's for kind 2, and both for kind 3.
                        ' Kind 3 reuses kind 1's label for its BE line.
                        Case 0
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942354), 0, looks(0).BE.Name, 0, report, 3)
                        Case 1
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942391), 0, looks(0).BE.Name, 0, report, 3)
                        Case 2
                            ' Kind 2 shows the BH name, and BH is the block its rows read for
                            ' designs 3, 6 and 9.
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942458), 0, looks(0).BH.Name, 0, report, 3)
                        Case 3
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942391), 0, looks(0).BE.Name, 0, report, 3)
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942458), 0, looks(0).BH.Name, 0, report, 3)
                    End Select
                    ' ####################################################################
                    headerLine1(0) = StringTable.GetResourceString(281104)
                    headerLine1(1) = StringTable.GetResourceString(1478227)
                    headerLine1(2) = StringTable.GetResourceString(1478227)
                    headerLine1(3) = StringTable.GetResourceString(1478227)
                    headerLine1(4) = StringTable.GetResourceString(1942525)
                    headerLine1(5) = StringTable.GetResourceString(1478227)
                    headerLine1(6) = StringTable.GetResourceString(1478074)
                    headerLine1(7) = ""
                    headerLine1(8) = ""
                    headerLine1(9) = ""
                    headerLine1(10) = ""
                    headerLine1(11) = ""
                    headerLine1(12) = ""
                    ' headerLine2 is written for every design, so it is the top header line for
                    ' designs 1, 4 and 7.
                    headerLine2(0) = StringTable.GetResourceString(281104)
                    headerLine2(1) = StringTable.GetResourceString(1478227)
                    headerLine2(2) = StringTable.GetResourceString(1478227)
                    headerLine2(3) = StringTable.GetResourceString(1478227)
                    headerLine2(4) = StringTable.GetResourceString(1942546)
                    headerLine2(5) = StringTable.GetResourceString(1942567)
                    headerLine2(6) = StringTable.GetResourceString(1942590)
                    headerLine2(7) = ""
                    headerLine2(8) = ""
                    headerLine2(9) = ""
                    headerLine2(10) = ""
                    headerLine2(11) = ""
                    headerLine2(12) = ""
                    headerLine3(0) = StringTable.GetResourceString(281104)
                    headerLine3(1) = StringTable.GetResourceString(74411)
                    headerLine3(2) = StringTable.GetResourceString(74434)
                    headerLine3(3) = StringTable.GetResourceString(1942590)
                    headerLine3(4) = StringTable.GetResourceString(1942613)
                    headerLine3(5) = StringTable.GetResourceString(74434)
                    headerLine3(6) = StringTable.GetResourceString(1942567)
                    headerLine3(7) = ""
                    headerLine3(8) = ""
                    headerLine3(9) = ""
                    headerLine3(10) = ""
                    headerLine3(11) = ""
                    headerLine3(12) = ""
                    ' headerLine4 is the last header line written, directly above the first data
                    ' row. Its slot 0 uses a different resource than slot 0 of the three lines
                    ' above.
                    headerLine4(0) = StringTable.GetResourceString(74400)
                    headerLine4(1) = StringTable.GetResourceString(1942634)
                    headerLine4(2) = StringTable.GetResourceString(1942657)
                    headerLine4(3) = StringTable.GetResourceString(74434)
                    headerLine4(4) = StringTable.GetResourceString(1942680)
                    headerLine4(5) = StringTable.GetResourceString(1942657)
                    headerLine4(6) = StringTable.GetResourceString(74434)
                    headerLine4(7) = ""
                    headerLine4(8) = ""
                    headerLine4(9) = ""
                    headerLine4(10) = ""
                    headerLine4(11) = ""
                    headerLine4(12) = ""
                    ' ####################################################################
                    Select Case looks(0).GSDesign
                        ' The first header line is written only for GSDesign 2, 3, 5, 6, 8 and 9,
                        ' so designs 1, 4 and 7 get a three-line header.
                        Case 2, 3, 5, 6, 8, 9
                            ArgumentBridge.InvokeLateCall(headerLine1(0), 0, headerLine1(1), 0, headerLine1(2), 0, headerLine1(3), 0, headerLine1(4), 0, headerLine1(5), 0, headerLine1(6), 0, report)
                    End Select
                    ' Each call passes seven header cells, each followed by a 0 argument, and then
                    ' the report. The order of these three calls sets the top-to-bottom order of
                    ' the header lines.
                    ArgumentBridge.InvokeLateCall(headerLine2(0), 0, headerLine2(1), 0, headerLine2(2), 0, headerLine2(3), 0, headerLine2(4), 0, headerLine2(5), 0, headerLine2(6), 0, report)
                    ArgumentBridge.InvokeLateCall(headerLine3(0), 0, headerLine3(1), 0, headerLine3(2), 0, headerLine3(3), 0, headerLine3(4), 0, headerLine3(5), 0, headerLine3(6), 0, report)
                    ArgumentBridge.InvokeLateCall(headerLine4(0), 0, headerLine4(1), 0, headerLine4(2), 0, headerLine4(3), 0, headerLine4(4), 0, headerLine4(5), 0, headerLine4(6), 0, report)
                End If
                ' ReDim without Preserve creates a fresh 11-element array for each row. Any cell
                ' the branches below do not assign is Nothing, not a value left over from the
                ' previous row. Because rowValues is ByRef, the caller's variable holds the last
                ' row's array after the loop.
                ReDim rowValues(10)
                ' Column 0 holds the 1-based look index, and rows past lookNumber get a suffix
                ' string. Example: with lookNumber 2 and lookCount 4, rows 1 and 2 are plain and
                ' rows 3 and 4 are suffixed. The same condition, 2 < 4, also triggers the footer
                ' after the loop.
                rowValues(0) = lookIndex.ToString
                If lookIndex > lookNumber Then rowValues(0) &= StringTable.GetResourceString(1942701)
                ' The column source is keyed on looks(0).GSDesign, while every figure comes from
                ' looks(lookNumber) at lookIndex, so each array read needs at least lookCount + 1
                ' elements. A GSDesign outside 1 to 9, or a direction and powerKind pair with no
                ' case, leaves columns 1 to 6 as Nothing. Such a row shows only its index.
                Select Case looks(0).GSDesign
                    ' Design 1 reads the BE Lo arrays whatever the powerKind or TestDirection.
                    Case 1
                        ' InfoPropsAct is read directly on the look, outside BE and BH. It fills
                        ' column 1 with infoFormat in every branch that fills the row.
                        rowValues(1) = ValueFormatter.FormatValue(looks(lookNumber).InfoPropsAct(lookIndex), infoFormat)
                        rowValues(2) = ValueFormatter.FormatValue(looks(lookNumber).BE.LoSpentInc(lookIndex), spentFormat)
                        ' Column 3 reads LoSpentCum, whose element 0 was zeroed before the loop.
                        ' Only indices from 1 upward appear in the table.
                        rowValues(3) = ValueFormatter.FormatValue(looks(lookNumber).BE.LoSpentCum(lookIndex), spentFormat)
                        rowValues(4) = ValueFormatter.FormatValue(looks(lookNumber).BE.NominalLevel(lookIndex), levelFormat)
                        ' Columns 5 and 6 use percentFormat and read the Pct counterparts of the
                        ' arrays shown in columns 2 and 3.
                        rowValues(5) = ValueFormatter.FormatValue(looks(lookNumber).BE.LoSpentPctInc(lookIndex), percentFormat)
                        rowValues(6) = ValueFormatter.FormatValue(looks(lookNumber).BE.LoSpentPctCum(lookIndex), percentFormat)
                    ' Design 2 reads the BE Tot arrays whatever the powerKind or TestDirection,
                    ' the same as designs 5 and 8 further down.
                    Case 2
                        rowValues(1) = ValueFormatter.FormatValue(looks(lookNumber).InfoPropsAct(lookIndex), infoFormat)
                        rowValues(2) = ValueFormatter.FormatValue(looks(lookNumber).BE.TotSpentInc(lookIndex), spentFormat)
                        rowValues(3) = ValueFormatter.FormatValue(looks(lookNumber).BE.TotSpentCum(lookIndex), spentFormat)
                        rowValues(4) = ValueFormatter.FormatValue(looks(lookNumber).BE.NominalLevel(lookIndex), levelFormat)
                        rowValues(5) = ValueFormatter.FormatValue(looks(lookNumber).BE.TotSpentPctInc(lookIndex), percentFormat)
                        rowValues(6) = ValueFormatter.FormatValue(looks(lookNumber).BE.TotSpentPctCum(lookIndex), percentFormat)
                    ' Designs 3, 6 and 9 branch the same way: TestDirection 1 or 0 picks the side,
                    ' then powerKind picks the BE Hi/Lo, BH Lo/Hi or BE Tot arrays. A
                    ' TestDirection other than 0 or 1, or powerKind 0, fills nothing beyond the
                    ' index.
                    Case 3
                        ' The direction is read from looks(lookNumber), unlike GSDesign, which
                        ' comes from looks(0).
                        Select Case looks(lookNumber).BE.TestDirection
                            Case 1
                                Select Case powerKind
                                    ' At TestDirection 1, kind 1 reads BE's Hi arrays and kind 2
                                    ' reads BH's Lo arrays. Direction 0 below swaps these, so kind
                                    ' 1 reads BE Lo and kind 2 reads BH Hi.
                                    Case 1
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookNumber).InfoPropsAct(lookIndex), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookNumber).BE.HiSpentInc(lookIndex), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookNumber).BE.HiSpentCum(lookIndex), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookNumber).BE.NominalLevel(lookIndex), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookNumber).BE.HiSpentPctInc(lookIndex), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookNumber).BE.HiSpentPctCum(lookIndex), percentFormat)
                                    Case 2
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookNumber).InfoPropsAct(lookIndex), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookNumber).BH.LoSpentInc(lookIndex), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookNumber).BH.LoSpentCum(lookIndex), spentFormat)
                                        ' Kind 2 also takes its level column from BH rather than
                                        ' BE.
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookNumber).BH.NominalLevel(lookIndex), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookNumber).BH.LoSpentPctInc(lookIndex), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookNumber).BH.LoSpentPctCum(lookIndex), percentFormat)
                                    ' Kind 3 reads the BE Tot arrays and puts a fixed resource
                                    ' string in the level column on the first row only. Rows 2
                                    ' onward get an empty string, and Case 2 and Case Else produce
                                    ' the same result.
                                    Case 3
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookNumber).InfoPropsAct(lookIndex), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookNumber).BE.TotSpentInc(lookIndex), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookNumber).BE.TotSpentCum(lookIndex), spentFormat)
                                        Select Case lookIndex
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        ' Kind 3's percentage columns still come from BE Tot, so
                                        ' only column 4 differs from the design 2 layout.
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookNumber).BE.TotSpentPctInc(lookIndex), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookNumber).BE.TotSpentPctCum(lookIndex), percentFormat)
                                End Select
                            ' Direction 0 mirrors direction 1 with the Hi/Lo choice flipped for BE
                            ' and BH. Kind 3 is identical in both directions because it reads the
                            ' Tot arrays.
                            Case 0
                                Select Case powerKind
                                    Case 1
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookNumber).InfoPropsAct(lookIndex), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookNumber).BE.LoSpentInc(lookIndex), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookNumber).BE.LoSpentCum(lookIndex), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookNumber).BE.NominalLevel(lookIndex), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookNumber).BE.LoSpentPctInc(lookIndex), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookNumber).BE.LoSpentPctCum(lookIndex), percentFormat)
                                    Case 2
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookNumber).InfoPropsAct(lookIndex), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookNumber).BH.HiSpentInc(lookIndex), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookNumber).BH.HiSpentCum(lookIndex), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookNumber).BH.NominalLevel(lookIndex), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookNumber).BH.HiSpentPctInc(lookIndex), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookNumber).BH.HiSpentPctCum(lookIndex), percentFormat)
                                    Case 3
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookNumber).InfoPropsAct(lookIndex), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookNumber).BE.TotSpentInc(lookIndex), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookNumber).BE.TotSpentCum(lookIndex), spentFormat)
                                        Select Case lookIndex
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookNumber).BE.TotSpentPctInc(lookIndex), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookNumber).BE.TotSpentPctCum(lookIndex), percentFormat)
                                End Select
                        End Select
                    ' Designs 4 and 7 fill columns only for powerKind 0, reading BE Hi when
                    ' TestDirection is 1 and BE Lo when it is 0. Kinds 1 to 3 leave only the
                    ' index. Example: design 7 with direction 0 and powerKind 2 gives a row whose
                    ' columns 1 to 6 are Nothing.
                    Case 4, 7
                        Select Case looks(lookNumber).BE.TestDirection
                            Case 1
                                Select Case powerKind
                                    Case 0
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookNumber).InfoPropsAct(lookIndex), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookNumber).BE.HiSpentInc(lookIndex), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookNumber).BE.HiSpentCum(lookIndex), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookNumber).BE.NominalLevel(lookIndex), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookNumber).BE.HiSpentPctInc(lookIndex), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookNumber).BE.HiSpentPctCum(lookIndex), percentFormat)
                                End Select
                            Case 0
                                Select Case powerKind
                                    Case 0
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookNumber).InfoPropsAct(lookIndex), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookNumber).BE.LoSpentInc(lookIndex), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookNumber).BE.LoSpentCum(lookIndex), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookNumber).BE.NominalLevel(lookIndex), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookNumber).BE.LoSpentPctInc(lookIndex), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookNumber).BE.LoSpentPctCum(lookIndex), percentFormat)
                                End Select
                        End Select
                    ' Designs 5 and 8 read the BE Tot arrays for every powerKind and direction,
                    ' including the level column. Kind 3 of designs 3, 6 and 9 blanks that column
                    ' instead.
                    Case 5, 8
                        rowValues(1) = ValueFormatter.FormatValue(looks(lookNumber).InfoPropsAct(lookIndex), infoFormat)
                        rowValues(2) = ValueFormatter.FormatValue(looks(lookNumber).BE.TotSpentInc(lookIndex), spentFormat)
                        rowValues(3) = ValueFormatter.FormatValue(looks(lookNumber).BE.TotSpentCum(lookIndex), spentFormat)
                        rowValues(4) = ValueFormatter.FormatValue(looks(lookNumber).BE.NominalLevel(lookIndex), levelFormat)
                        rowValues(5) = ValueFormatter.FormatValue(looks(lookNumber).BE.TotSpentPctInc(lookIndex), percentFormat)
                        rowValues(6) = ValueFormatter.FormatValue(looks(lookNumber).BE.TotSpentPctCum(lookIndex), percentFormat)
                    ' This block uses the same branching and arrays as the design 3 block above. A
                    ' change to either block needs the same change in the other.
                    Case 6, 9
                        Select Case looks(lookNumber).BE.TestDirection
                            Case 1
                                Select Case powerKind
                                    Case 1
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookNumber).InfoPropsAct(lookIndex), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookNumber).BE.HiSpentInc(lookIndex), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookNumber).BE.HiSpentCum(lookIndex), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookNumber).BE.NominalLevel(lookIndex), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookNumber).BE.HiSpentPctInc(lookIndex), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookNumber).BE.HiSpentPctCum(lookIndex), percentFormat)
                                    Case 2
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookNumber).InfoPropsAct(lookIndex), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookNumber).BH.LoSpentInc(lookIndex), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookNumber).BH.LoSpentCum(lookIndex), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookNumber).BH.NominalLevel(lookIndex), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookNumber).BH.LoSpentPctInc(lookIndex), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookNumber).BH.LoSpentPctCum(lookIndex), percentFormat)
                                    Case 3
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookNumber).InfoPropsAct(lookIndex), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookNumber).BE.TotSpentInc(lookIndex), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookNumber).BE.TotSpentCum(lookIndex), spentFormat)
                                        Select Case lookIndex
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookNumber).BE.TotSpentPctInc(lookIndex), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookNumber).BE.TotSpentPctCum(lookIndex), percentFormat)
                                End Select
                            Case 0
                                Select Case powerKind
                                    Case 1
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookNumber).InfoPropsAct(lookIndex), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookNumber).BE.LoSpentInc(lookIndex), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookNumber).BE.LoSpentCum(lookIndex), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookNumber).BE.NominalLevel(lookIndex), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookNumber).BE.LoSpentPctInc(lookIndex), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookNumber).BE.LoSpentPctCum(lookIndex), percentFormat)
                                    ' At direction 0, kind 2 reads BH Hi, the mirror of the BH Lo
                                    ' arrays used at direction 1.
                                    Case 2
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookNumber).InfoPropsAct(lookIndex), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookNumber).BH.HiSpentInc(lookIndex), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookNumber).BH.HiSpentCum(lookIndex), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookNumber).BH.NominalLevel(lookIndex), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookNumber).BH.HiSpentPctInc(lookIndex), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookNumber).BH.HiSpentPctCum(lookIndex), percentFormat)
                                    ' As at direction 1, kind 3 reads the BE Tot arrays and fills
                                    ' the level cell only on row 1.
                                    Case 3
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookNumber).InfoPropsAct(lookIndex), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookNumber).BE.TotSpentInc(lookIndex), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookNumber).BE.TotSpentCum(lookIndex), spentFormat)
                                        Select Case lookIndex
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookNumber).BE.TotSpentPctInc(lookIndex), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookNumber).BE.TotSpentPctCum(lookIndex), percentFormat)
                                End Select
                        End Select
                End Select
                ' rowCount counts appended rows and is returned to the caller. When lookCount is 1
                ' or more it equals lookCount after the loop. Incrementing it here also keeps the
                ' header test false on later iterations.
                rowCount += 1
                ' Only cells 0 to 6 are passed, each followed by a 0 argument, then the report, an
                ' empty string and 0. Cells left Nothing by the switches above are passed as
                ' Nothing.
                ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(1), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)
            Next
            ' For a non-negative lookNumber, this footer is written exactly when at least one row
            ' was given the suffix. Example: lookNumber 4 with lookCount 4 writes no footer, while
            ' lookNumber 3 with lookCount 4 writes one.
            If lookNumber < lookCount Then
                ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1942706), 0, report, 0)
            End If
        Else
            ' ####################################################################
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109699), 0, report)
            ' ####################################################################
            ArgumentBridge.AddFirstSubheading("", 0, report, 3)
            ' The Else path writes the same title as powerKind 0, then an empty subheading and a
            ' message subheading through the four-argument overload. It writes no header, rows or
            ' footer and leaves rowCount, rowValues and looks unchanged.
            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942729), 0, report, 3)
        End If
        ' This runs after both branches, so its layout, number-format and spacing arguments apply
        ' to whatever content was written. Changing one of these values affects both the table
        ' output and the message-only output.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
        ' ####################################################################
    End Sub
End Module
