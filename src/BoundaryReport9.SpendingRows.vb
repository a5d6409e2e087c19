' Builds one report section of spending values per look, writing into report through
' ArgumentBridge calls. A single loop over looks 1 to lookCount writes the title, subheadings and
' heading lines on its first pass, then appends one seven-column row per look. looks(0).GSDesign,
' boundSide and BE.TestDirection together pick which spending arrays of looks(lookIndex) fill each
' row. A nonzero errorCode replaces all of this with a short title and notice. Both paths finish
' with one ApplyReportSettings call, and rowCount and rowValues go back ByRef, so the caller sees
' the count and the array of the final row after a run.
Partial Module BoundaryReport9
    ''' <summary>
    ''' Writes one row per look from 1 to lookCount using the arrays of looks(lookIndex), with the column headings
    ''' written once before the first row. When errorCode is nonzero, only a title and a notice are
    ''' written. Every array read here must hold at least lookCount + 1 entries, since looks are indexed
    ''' from 1 to lookCount. rowCount is passed back as the number of rows written.
    ''' </summary>
    Private Sub BuildSpendingRows(ByRef boundSide As Integer, ByVal lookIndex As Integer, ByRef lookCount As Integer, ByRef looks As DesignModel.LookType(), ByRef rowCount As Integer, ByRef errorCode As Integer, ByRef alpha As Double, ByRef spentFormat As String, ByRef extraFormat As String, ByRef infoFormat As String, ByRef nominalFormat As String, ByRef percentFormat As String, ByRef rowValues As Object(), ByRef rulers As PanelObjects.RulerType(), ByRef report As PanelObjects.HeType)
        'Output Delta Spent Information Criterion
        If errorCode = 0 Then

            ' headerDone and rowCount together gate the heading block below. Both are reset here, so the
            ' headings are written again on every call.
            Dim headerDone As Integer = 0
            ' Only the errorCode = 0 path resets rowCount, and the error branch leaves the
            ' caller's value as it was. Here it ends equal to lookCount when lookCount is 1 or
            ' more, and 0 otherwise.
            rowCount = 0
            ' Look 0 of the lower cumulative spending is set to zero. The loop starts at 1, so
            ' this entry is never printed here, but it stays set in looks(lookIndex) for the caller.
            looks(lookIndex).BE.LoSpentCum(0) = 0

            ' If lookCount is below 1, the loop body never runs. Then no headings and no rows are
            ' written, only the final settings.
            For look As Integer = 1 To lookCount
                ' This is true only on the first pass, because headerDone becomes 1 here and rowCount is
                ' incremented after each row.
                If rowCount = 0 Or headerDone = 0 Then
                    ' The flag is set before any heading is written, and rowCount becomes 1 after
                    ' the first row, so the heading block runs exactly once per call when
                    ' lookCount is at least 1.
                    headerDone = 1
                    ' A boundSide outside 0 to 3 writes no title and no boundary-name subheading.
                    Select Case boundSide
                        ' The title here and the boundary-name subheadings below both select on
                        ' boundSide, which this method reads but never changes even though it is
                        ' passed ByRef.
                        Case 0
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109699), 0, report)
                        Case 1
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942062), 0, report)
                        Case 2
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942139), 0, report)
                        Case 3
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942216), 0, report)
                    End Select

                    ' The first subheading shows alpha in format spentFormat, the same format used for the
                    ' spent columns.
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942303), 0, ValueFormatter.FormatValue(alpha, spentFormat), 0, report, 3)
                    ' Subheadings come out in call order: alpha first, then one boundary name for
                    ' boundSide 0 to 2, or two for boundSide 3, which gives three subheading lines
                    ' in that case.
                    Select Case boundSide
                        Case 0
                            ' Boundary names come from looks(0), while the row values below come from
                            ' looks(lookIndex).
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942354), 0, looks(0).BE.Name, 0, report, 3)
                        Case 1
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942391), 0, looks(0).BE.Name, 0, report, 3)
                        Case 2
                            ' boundSide 2 names the BH boundary, matching the BH arrays read for
                            ' that side in designs 3, 6 and 9.
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942458), 0, looks(0).BH.Name, 0, report, 3)
                        Case 3
                            ' boundSide 3 names both the BE and the BH boundaries.
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942391), 0, looks(0).BE.Name, 0, report, 3)
                            ' The BE name is written before the BH name, and the resource ids for
                            ' the boundSide 1 and 2 subheadings are reused.
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942458), 0, looks(0).BH.Name, 0, report, 3)
                    End Select

                    ' Only elements 0 to 6 of each heading array are passed on, matching the seven
                    ' columns rowValues(0) to rowValues(6) of each row.
                    Dim s3(12) As String
                    ' In s3, entries 2 and 5 use the same resource id, so those two columns get
                    ' identical captions. s6 repeats ids in the same way at entries 2 and 5 and at
                    ' entries 3 and 6.
                    s3(0) = StringTable.GetResourceString(281104)
                    s3(1) = StringTable.GetResourceString(74411)
                    s3(2) = StringTable.GetResourceString(74434)
                    s3(3) = StringTable.GetResourceString(1942590)
                    s3(4) = StringTable.GetResourceString(1942613)
                    s3(5) = StringTable.GetResourceString(74434)
                    s3(6) = StringTable.GetResourceString(1942567)
                    s3(7) = ""
                    s3(8) = ""
                    s3(9) = ""
                    s3(10) = ""
                    s3(11) = ""
                    s3(12) = ""

                    ' s4 is built on every first pass, but it is written only for the designs
                    ' listed in the Select below. For any other design it is discarded.
                    Dim s4(12) As String
                    s4(0) = StringTable.GetResourceString(281104)
                    ' Columns 1, 2, 3 and 5 of s4 share one resource id, and s5 uses that same id
                    ' for columns 1 to 3, so these columns show the same caption on both lines.
                    s4(1) = StringTable.GetResourceString(1478227)
                    s4(2) = StringTable.GetResourceString(1478227)
                    s4(3) = StringTable.GetResourceString(1478227)
                    s4(4) = StringTable.GetResourceString(1942525)
                    s4(5) = StringTable.GetResourceString(1478227)
                    s4(6) = StringTable.GetResourceString(1478074)
                    s4(7) = ""
                    s4(8) = ""
                    s4(9) = ""
                    s4(10) = ""
                    s4(11) = ""
                    s4(12) = ""

                    Dim s5(12) As String
                    s5(0) = StringTable.GetResourceString(281104)
                    s5(1) = StringTable.GetResourceString(1478227)
                    s5(2) = StringTable.GetResourceString(1478227)
                    s5(3) = StringTable.GetResourceString(1478227)
                    s5(4) = StringTable.GetResourceString(1942546)
                    s5(5) = StringTable.GetResourceString(1942567)
                    s5(6) = StringTable.GetResourceString(1942590)
                    s5(7) = ""
                    s5(8) = ""
                    s5(9) = ""
                    s5(10) = ""
                    s5(11) = ""
                    s5(12) = ""

                    Dim s6(12) As String
                    s6(0) = StringTable.GetResourceString(74400)
                    s6(1) = StringTable.GetResourceString(1942634)
                    s6(2) = StringTable.GetResourceString(1942657)
                    s6(3) = StringTable.GetResourceString(74434)
                    s6(4) = StringTable.GetResourceString(1942680)
                    s6(5) = StringTable.GetResourceString(1942657)
                    s6(6) = StringTable.GetResourceString(74434)
                    s6(7) = ""
                    s6(8) = ""
                    s6(9) = ""
                    s6(10) = ""
                    s6(11) = ""
                    s6(12) = ""

                    ' The heading choice here and the column choice for each row both read
                    ' GSDesign from looks(0), so the number of heading lines always matches the
                    ' design that fills the rows.
                    Select Case looks(0).GSDesign

                        Case 2, 3, 5, 6, 8, 9
                            ' Example: GSDesign 5 writes four heading lines in the order s4, s5,
                            ' s3, s6. GSDesign 1 writes three: s5, s3, s6.
                            ArgumentBridge.InvokeLateCall(s4(0), 0, s4(1), 0, s4(2), 0, s4(3), 0, s4(4), 0, s4(5), 0, s4(6), 0, report)

                    End Select
                    ' These three lines are written for every design, in the order s5, s3, s6,
                    ' after s4 when s4 was written.
                    ArgumentBridge.InvokeLateCall(s5(0), 0, s5(1), 0, s5(2), 0, s5(3), 0, s5(4), 0, s5(5), 0, s5(6), 0, report)
                    ArgumentBridge.InvokeLateCall(s3(0), 0, s3(1), 0, s3(2), 0, s3(3), 0, s3(4), 0, s3(5), 0, s3(6), 0, report)
                    ArgumentBridge.InvokeLateCall(s6(0), 0, s6(1), 0, s6(2), 0, s6(3), 0, s6(4), 0, s6(5), 0, s6(6), 0, report)
                End If

                ' A new array is made for each look, so any entry the design branches leave unset
                ' is Nothing for that row and never carries over from the previous look. Entries 7
                ' to 10 are never set or passed on.
                rowValues = New Object(10) {}
                ' The first column starts as the plain look number, for example "4" for look 4,
                ' before any marker is appended.
                rowValues(0) = look.ToString
                ' Looks after lookIndex get a marker suffix. The footer written after the loop depends on
                ' the same lookIndex < lookCount condition.
                If look > lookIndex Then
                    ' Example: with lookCount 5 and lookIndex 3, rows 4 and 5 get the marker and
                    ' the footer is written. With lookIndex 5, no row is marked and no footer is
                    ' written.
                    rowValues(0) &= StringTable.GetResourceString(1942701)
                End If
                ' Design 1 shows lower-side spending, and designs 2, 5 and 8 show total spending.
                ' Designs 3, 6 and 9 pick a side from TestDirection and boundSide, and designs 4 and 7
                ' fill a row only for boundSide 0.
                Select Case looks(0).GSDesign
                    ' Design 1 ignores boundSide and TestDirection, so every boundSide gets the BE
                    ' lower-side arrays.
                    Case 1
                        ' InfoPropsAct belongs to the look itself, not to BE or BH, so column 1
                        ' comes from the same array in every branch that fills it.
                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentInc(look), spentFormat)
                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentCum(look), spentFormat)
                        ' Column 4 uses nominalFormat, columns 2 and 3 use spentFormat, and
                        ' columns 5 and 6 use percentFormat. Every branch follows this pattern
                        ' except for the fixed text written for boundSide 3.
                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(look), nominalFormat)
                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctInc(look), percentFormat)
                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctCum(look), percentFormat)
                    ' Design 2 also ignores boundSide and TestDirection and reads BE total
                    ' spending. Designs 5 and 8 below fill the same columns from the same arrays.
                    Case 2

                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(look), spentFormat)
                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(look), spentFormat)
                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(look), nominalFormat)
                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(look), percentFormat)
                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(look), percentFormat)
                    ' There is no boundSide 0 case here, so design 3 with boundSide 0 gives rows
                    ' that carry only the look number. A TestDirection other than 0 or 1 also
                    ' leaves every column after 0 unset.
                    Case 3
                        ' TestDirection is always read from BE, even when boundSide 2 then reads
                        ' the BH arrays.
                        If looks(lookIndex).BE.TestDirection = 1 Then
                            Select Case boundSide
                                ' With TestDirection 1, boundSide 1 reads the BE upper side and
                                ' boundSide 2 reads the BH lower side. The TestDirection 0 branch
                                ' below swaps these to the BE lower side and the BH upper side.
                                Case 1
                                    rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                    rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentInc(look), spentFormat)
                                    rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentCum(look), spentFormat)
                                    rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(look), nominalFormat)
                                    rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctInc(look), percentFormat)
                                    rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctCum(look), percentFormat)
                                Case 2
                                    rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                    rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentInc(look), spentFormat)
                                    rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentCum(look), spentFormat)
                                    rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BH.NominalLevel(look), nominalFormat)
                                    rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentPctInc(look), percentFormat)
                                    rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentPctCum(look), percentFormat)
                                Case 3

                                    ' boundSide 3 never reads BH. It takes BE total spending under
                                    ' either TestDirection.
                                    rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                    rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(look), spentFormat)
                                    rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(look), spentFormat)
                                    ' For boundSide 3, no NominalLevel is read. The nominal column holds
                                    ' a fixed text at look 1 and stays blank at later looks.
                                    Select Case look
                                        Case 1
                                            rowValues(4) = StringTable.GetResourceString(834185)
                                        Case 2
                                            rowValues(4) = ""
                                        Case Else
                                            rowValues(4) = ""
                                    End Select
                                    ' The percent columns for boundSide 3 still come from the BE
                                    ' total arrays, so only column 4 departs from the numeric
                                    ' layout.
                                    rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(look), percentFormat)
                                    rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(look), percentFormat)

                            End Select
                        ElseIf looks(lookIndex).BE.TestDirection = 0 Then
                            Select Case boundSide
                                Case 1

                                    ' boundSide 1 here reads the BE lower side, the same arrays
                                    ' design 1 uses for every boundSide.
                                    rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                    rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentInc(look), spentFormat)
                                    rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentCum(look), spentFormat)
                                    rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(look), nominalFormat)
                                    rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctInc(look), percentFormat)
                                    rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctCum(look), percentFormat)
                                Case 2

                                    rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                    ' boundSide 2 with TestDirection 0 reads the BH upper side,
                                    ' including BH.NominalLevel in column 4.
                                    rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentInc(look), spentFormat)
                                    rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentCum(look), spentFormat)
                                    rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BH.NominalLevel(look), nominalFormat)
                                    rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentPctInc(look), percentFormat)
                                    rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentPctCum(look), percentFormat)
                                Case 3
                                    rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                    rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(look), spentFormat)
                                    rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(look), spentFormat)
                                    ' This look-1 text matches the TestDirection 1 branch, so the
                                    ' nominal column for boundSide 3 does not depend on direction.
                                    Select Case look
                                        Case 1
                                            rowValues(4) = StringTable.GetResourceString(834185)
                                        Case 2
                                            rowValues(4) = ""
                                        Case Else
                                            rowValues(4) = ""
                                    End Select
                                    rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(look), percentFormat)
                                    rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(look), percentFormat)

                            End Select
                        End If

                    ' Only boundSide 0 fills these designs. boundSide 1 to 3 give rows that carry only the look
                    ' number.
                    Case 4, 7
                        ' Designs 4 and 7 read the BE upper side for TestDirection 1 and the BE
                        ' lower side for TestDirection 0. BH is never read for these designs.
                        If looks(lookIndex).BE.TestDirection = 1 Then
                            Select Case boundSide
                                Case 0

                                    rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                    rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentInc(look), spentFormat)
                                    rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentCum(look), spentFormat)
                                    rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(look), nominalFormat)
                                    rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctInc(look), percentFormat)
                                    rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctCum(look), percentFormat)
                            End Select
                        ElseIf looks(lookIndex).BE.TestDirection = 0 Then
                            Select Case boundSide
                                Case 0
                                    rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                    rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentInc(look), spentFormat)
                                    rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentCum(look), spentFormat)
                                    rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(look), nominalFormat)
                                    rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctInc(look), percentFormat)
                                    rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctCum(look), percentFormat)
                            End Select
                        End If
                    ' Like design 2, these designs ignore boundSide and TestDirection.
                    Case 5, 8

                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(look), spentFormat)
                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(look), spentFormat)
                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(look), nominalFormat)
                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(look), percentFormat)
                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(look), percentFormat)
                    ' This uses the same layout as design 3, including the look-1 text in the
                    ' nominal column for boundSide 3.
                    Case 6, 9

                        ' Each case below matches design 3 case for case, so a layout change made
                        ' to one must also be made to the other to keep them identical.
                        If looks(lookIndex).BE.TestDirection = 1 Then
                            Select Case boundSide
                                Case 1
                                    rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                    rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentInc(look), spentFormat)
                                    rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentCum(look), spentFormat)
                                    rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(look), nominalFormat)
                                    rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctInc(look), percentFormat)
                                    rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctCum(look), percentFormat)
                                Case 2
                                    rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                    rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentInc(look), spentFormat)
                                    rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentCum(look), spentFormat)
                                    rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BH.NominalLevel(look), nominalFormat)
                                    rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentPctInc(look), percentFormat)
                                    rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentPctCum(look), percentFormat)
                                Case 3

                                    rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                    rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(look), spentFormat)
                                    rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(look), spentFormat)
                                    Select Case look
                                        Case 1
                                            rowValues(4) = StringTable.GetResourceString(834185)
                                        Case 2
                                            rowValues(4) = ""
                                        Case Else
                                            rowValues(4) = ""
                                    End Select
                                    rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(look), percentFormat)
                                    rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(look), percentFormat)
                            End Select
                        ElseIf looks(lookIndex).BE.TestDirection = 0 Then
                            ' The TestDirection 0 cases mirror design 3: the BE lower side for
                            ' boundSide 1, the BH upper side for boundSide 2, and BE total
                            ' spending for boundSide 3.
                            Select Case boundSide
                                Case 1

                                    rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                    rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentInc(look), spentFormat)
                                    rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentCum(look), spentFormat)
                                    rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(look), nominalFormat)
                                    rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctInc(look), percentFormat)
                                    rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctCum(look), percentFormat)
                                Case 2
                                    rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                    rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentInc(look), spentFormat)
                                    rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentCum(look), spentFormat)
                                    rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BH.NominalLevel(look), nominalFormat)
                                    rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentPctInc(look), percentFormat)
                                    rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentPctCum(look), percentFormat)
                                Case 3

                                    rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                    rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(look), spentFormat)
                                    rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(look), spentFormat)
                                    Select Case look
                                        Case 1
                                            rowValues(4) = StringTable.GetResourceString(834185)
                                        Case 2
                                            rowValues(4) = ""
                                        Case Else
                                            rowValues(4) = ""
                                    End Select
                                    rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(look), percentFormat)
                                    rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(look), percentFormat)

                            End Select
                        End If
                End Select

                ' rowCount is counted before the append, so after the first row the heading gate stays
                ' closed.
                rowCount = rowCount + 1
                ' Columns 0 to 6 are passed in order, each followed by 0. The row is appended even
                ' when only column 0 was filled, so rowCount always equals the number of rows
                ' appended.
                ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(1), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)
            Next look

            ' The footer is written only when looks beyond lookIndex were listed, which are the rows
            ' carrying the marker.
            If lookIndex < lookCount Then ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1942706), 0, report, 0)
        Else
            ' The error title reuses the resource id of the boundSide 0 title, so it does not
            ' change with boundSide.
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109699), 0, report)
            ' An empty subheading comes before the notice. On this path neither alpha nor any
            ' boundary name is written, and looks is never read.
            ArgumentBridge.AddFirstSubheading("", 0, report, 3)
            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942729), 0, report, 3)
        End If

        ' This call runs after both branches, including when lookCount is below 1, so the report
        ' gets the same layout settings whatever content was written.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1, 0.25, 0.5, 1, 0.5, 0.5, 0.5, 0.5, 0.25, 0.25, 0.25, 0.5, 0.5)

    End Sub

End Module
