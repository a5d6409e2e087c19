' Builds one report panel through calls on ArgumentBridge that all write into the ByRef report
' object, so the order of the calls is the order of the output. When errorCode is 0 it writes a
' title, subheadings and three or four heading lines once, then one formatted row per look, then
' an optional footer. Otherwise it writes a title and a note. Which spending arrays fill a row is
' chosen first by looks(0).GSDesign, then by looks(lookIndex).BE.TestDirection and boundaryType.
' Every number is formatted by ValueFormatter with one of four format strings passed in, and the
' else branch reads nothing from looks.
Partial Module ReportWriter
#Region "charts"

    ''' <summary>
    ''' Writes the spending table for looks(lookIndex), one row per look from 1 to lookCount, when errorCode
    ''' is 0. Otherwise it writes a short title and note. Column content depends on
    ''' looks(0).GSDesign, the arm's TestDirection and boundaryType. looks, rowCount and rowValues are
    ''' changed in place and seen by the caller.
    ''' </summary>
    Private Sub WriteLevelRows(ByRef boundaryType As Integer, ByVal lookIndex As Integer, _
                              ByRef lookCount As Integer, ByRef looks() As DesignModel.LookType, _
                              ByRef rowCount As Integer, ByRef errorCode As Integer, _
                              ByRef headingValue As Double, _
                              ByRef valueFormat As String, ByRef spareFormat As String, _
                              ByRef lookupFormat As String, ByRef nominalFormat As String, _
                              ByRef percentFormat As String, ByRef rowValues() As Object, _
                              ByRef rulers() As PanelObjects.RulerType, ByRef report As PanelObjects.HeType)

        ' A flag that is 0 until the heading block has run. Together with rowCount, it keeps that
        ' block to the first pass of the loop.
        Dim j As Integer
        ' The loop counter. It is both the 1-based look number printed as the row label and the
        ' index into every per-look array read below.
        Dim k As Integer

        ' The four heading lines are rebuilt from the string table each time the heading block
        ' runs. Cell n of each line is passed in the same position as rowValues(n) in the data
        ' rows.
        Dim Row1() As String
        Dim Row2() As String
        Dim Row3() As String
        Dim Row4() As String

        ' Any nonzero errorCode, positive or negative, takes the else branch. Both paths end in
        ' the same ApplyReportSettings call.
        If errorCode = 0 Then

            ' Both counters are reset here so that the heading test passes on k = 1, whatever
            ' rowCount the caller passed in.
            j = 0
            rowCount = 0

            ' This writes into the caller's BE data of looks(lookIndex), not a local copy. The rows below
            ' start at k = 1, so index 0 is never printed here. Only LoSpentCum gets this reset;
            ' the other spending arrays keep whatever index 0 already holds.
            looks(lookIndex).BE.LoSpentCum(0) = 0.0

            ' k runs directly over the array indexes. InfoPropsAct and every spending array of the
            ' chosen boundary must therefore reach index lookCount, or .NET raises
            ' IndexOutOfRangeException. If lookCount is 0 or less, the body never runs, so no
            ' title, headings or rows are written and rowCount stays 0.
            For k = 1 To lookCount

                ' This is true only on the first pass, because j becomes 1 here and rowCount
                ' becomes 1 at the end of that pass. For example, with lookCount = 4 the headings
                ' are written once and four rows follow.
                If rowCount = 0 Or j = 0 Then
                    j = 1
                    ' A boundaryType outside 0 to 3 matches no case, so no title is set. The
                    ' maximum information subheading and the column headings are still written.
                    Select Case boundaryType
                        Case 0
                            ' boundaryType 0 uses the same title string as the else branch below.
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109699), False, report)
                        Case 1
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942062), False, report)
                        Case 2
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942139), False, report)
                        Case 3
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942216), False, report)
                    End Select

                    ' The maximum information is shown with valueFormat, the same format used for the
                    ' spending columns. The information proportion column uses lookupFormat instead.
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942303), False, ValueFormatter.FormatValue(headingValue, valueFormat), 0, report, 3)

                    ' boundaryType 3 lists both boundary names, BE and then BH. Names come from
                    ' looks(0), while the figures in the rows come from looks(lookIndex).
                    Select Case boundaryType
                        Case 0
                            ' boundaryType 0 and 1 both print the BE name, each with its own label
                            ' string. boundaryType 2 prints only the BH name.
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942354), False, looks(0).BE.Name, 0, report, 3)
                        Case 1
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942391), False, looks(0).BE.Name, 0, report, 3)
                        Case 2
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942458), False, looks(0).BH.Name, 0, report, 3)
                        ' This case writes the same label and name pair as Case 1, then the same
                        ' pair as Case 2, giving two subheading lines.
                        Case 3
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942391), False, looks(0).BE.Name, 0, report, 3)
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942458), False, looks(0).BH.Name, 0, report, 3)
                    End Select

                    ' Row1 is the optional top heading line. It is printed only for the GSDesign
                    ' values listed further down.
                    ReDim Row1(12)
                    Row1(0) = StringTable.GetResourceString(281104)

                    ' Cells 1, 2, 3 and 5 share one string ID. Cell 4 differs, and cell 6 ends the
                    ' line.
                    Row1(1) = StringTable.GetResourceString(1478227)
                    Row1(2) = StringTable.GetResourceString(1478227)
                    Row1(3) = StringTable.GetResourceString(1478227)
                    Row1(4) = StringTable.GetResourceString(1942525)
                    Row1(5) = StringTable.GetResourceString(1478227)
                    Row1(6) = StringTable.GetResourceString(1478074)


                    Row1(7) = ""
                    Row1(8) = ""
                    Row1(9) = ""
                    Row1(10) = ""
                    Row1(11) = ""
                    Row1(12) = ""

                    ' Row2 is always printed. It is the first heading line whenever Row1 is
                    ' skipped.
                    ReDim Row2(12)
                    Row2(0) = StringTable.GetResourceString(281104)

                    Row2(1) = StringTable.GetResourceString(1478227)
                    Row2(2) = StringTable.GetResourceString(1478227)
                    Row2(3) = StringTable.GetResourceString(1478227)

                    Row2(4) = StringTable.GetResourceString(1942546)
                    Row2(5) = StringTable.GetResourceString(1942567)
                    Row2(6) = StringTable.GetResourceString(1942590)

                    Row2(7) = ""
                    Row2(8) = ""
                    Row2(9) = ""
                    Row2(10) = ""
                    Row2(11) = ""
                    Row2(12) = ""

                    ' Row3 is always printed. Its cells 2 and 5 share one string ID.
                    ReDim Row3(12)
                    Row3(0) = StringTable.GetResourceString(281104)

                    Row3(1) = StringTable.GetResourceString(74411)
                    Row3(2) = StringTable.GetResourceString(74434)
                    Row3(3) = StringTable.GetResourceString(1942590)

                    Row3(4) = StringTable.GetResourceString(1942613)
                    Row3(5) = StringTable.GetResourceString(74434)
                    Row3(6) = StringTable.GetResourceString(1942567)


                    Row3(7) = ""
                    Row3(8) = ""
                    Row3(9) = ""
                    Row3(10) = ""
                    Row3(11) = ""
                    Row3(12) = ""

                    ' Row4 is the last heading line, printed just above the first data row. Its
                    ' column 0 uses a different string ID from the first three lines.
                    ReDim Row4(12)
                    Row4(0) = StringTable.GetResourceString(74400)

                    Row4(1) = StringTable.GetResourceString(1942634)
                    Row4(2) = StringTable.GetResourceString(1942657)
                    Row4(3) = StringTable.GetResourceString(74434)
                    Row4(4) = StringTable.GetResourceString(1942680)
                    Row4(5) = StringTable.GetResourceString(1942657)
                    Row4(6) = StringTable.GetResourceString(74434)


                    Row4(7) = ""
                    Row4(8) = ""
                    Row4(9) = ""
                    Row4(10) = ""
                    Row4(11) = ""
                    Row4(12) = ""


                    ' GSDesign 1, 4 and 7, and any value not listed, get three heading lines. The
                    ' listed designs get four. For example, GSDesign = 4 prints Row2, Row3 and
                    ' Row4 only.
                    Select Case looks(0).GSDesign
                        Case 2, 3, 5, 6, 8, 9
                            ' Each of the seven cells is followed by a 0 argument, and report
                            ' comes last. This is the same shape as the data row call at the end
                            ' of the loop.
                            ArgumentBridge.InvokeLateCall(Row1(0), 0, Row1(1), 0, Row1(2), 0, Row1(3), 0, Row1(4), 0, Row1(5), 0, Row1(6), 0, report)
                    End Select

                    ' Row2 to Row4 are written in this fixed order, so the heading lines stack in
                    ' the order they were built.
                    ArgumentBridge.InvokeLateCall(Row2(0), 0, Row2(1), 0, Row2(2), 0, Row2(3), 0, Row2(4), 0, Row2(5), 0, Row2(6), 0, report)
                    ArgumentBridge.InvokeLateCall(Row3(0), 0, Row3(1), 0, Row3(2), 0, Row3(3), 0, Row3(4), 0, Row3(5), 0, Row3(6), 0, report)
                    ArgumentBridge.InvokeLateCall(Row4(0), 0, Row4(1), 0, Row4(2), 0, Row4(3), 0, Row4(4), 0, Row4(5), 0, Row4(6), 0, report)

                End If

                ' A new array is made for every look, so no cell carries over from the previous
                ' row. Any cell that the branches below do not fill stays Nothing. This happens
                ' when GSDesign is 4 or 7 with a boundaryType other than 0, or when TestDirection is
                ' neither 0 nor 1. Such a row shows only the look label. rowValues is ByRef, so the
                ' caller is left holding the last row's array.
                ReDim rowValues(10)
                ' The label is the plain look number. For example, the third look is labelled 3
                ' before any marker is appended.
                rowValues(0) = k.ToString

                ' Looks past lookIndex get a marker appended to their label. For example, with lookIndex = 3 and
                ' lookCount = 5, looks 4 and 5 are marked. The footer after the loop is written
                ' under the same condition, so it appears only when at least one row is marked.
                If k > lookIndex Then
                    ' The marker is concatenated onto the existing label rather than placed in its
                    ' own cell, so the row keeps seven cells.
                    rowValues(0) &= StringTable.GetResourceString(1942701)
                End If

                ' GSDesign 1 prints BE lower spending, and GSDesign 2, 5 and 8 print BE total
                ' spending. GSDesign 3, 6 and 9 choose by direction and boundaryType with identical
                ' branches. GSDesign 4 and 7 print only for boundaryType 0.
                Select Case looks(0).GSDesign

                    ' This case ignores both TestDirection and boundaryType. The title chosen by
                    ' boundaryType can therefore name any boundary while the figures stay BE lower
                    ' spending.
                    Case 1
                        ' Every branch fills column 1 from InfoPropsAct with lookupFormat. The
                        ' spending figures use valueFormat, the nominal level uses nominalFormat and
                        ' the percentages use percentFormat.
                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(k), lookupFormat)
                        ' Column 2 holds the increment at look k and column 3 the running total up
                        ' to look k. Both are read at the same index k.
                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentInc(k), valueFormat)
                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentCum(k), valueFormat)
                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(k), nominalFormat)

                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctInc(k), percentFormat)
                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctCum(k), percentFormat)
                    ' This body is identical to the one under Case 5, 8. It reads BE total
                    ' spending whatever the direction or boundaryType.
                    Case 2
                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(k), lookupFormat)
                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(k), valueFormat)
                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(k), valueFormat)
                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(k), nominalFormat)

                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(k), percentFormat)
                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(k), percentFormat)
                    Case 3
                        ' The two boundaries take opposite sides for a given direction. For
                        ' direction 1, boundaryType 1 reads BE upper spending and boundaryType 2 reads BH
                        ' lower spending. For direction 0 these swap to BE lower and BH upper.
                        ' boundaryType 3 reads BE total spending in both directions.
                        Select Case looks(lookIndex).BE.TestDirection
                            ' The direction is read from looks(lookIndex).BE, while the design
                            ' code comes from looks(0). The two choices can therefore rest on
                            ' different entries of looks.
                            Case 1
                                ' For GSDesign 3, 6 and 9, a boundaryType of 0 has no case here.
                                ' The row then carries only its label, as in the other unfilled
                                ' cases.
                                Select Case boundaryType
                                    Case 1
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(k), lookupFormat)

                                        ' Columns 2, 3, 5 and 6 all read the same boundary and
                                        ' side, so a row never mixes upper and lower figures.
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentInc(k), valueFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentCum(k), valueFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(k), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctInc(k), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctCum(k), percentFormat)
                                    Case 2
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(k), lookupFormat)

                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentInc(k), valueFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentCum(k), valueFormat)
                                        ' The nominal level follows the boundary being read, so BH
                                        ' rows show BH.NominalLevel rather than the BE value.
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BH.NominalLevel(k), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentPctInc(k), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentPctCum(k), percentFormat)

                                    Case 3
                                        ' Only BE totals are read here, even though the subheading
                                        ' for boundaryType 3 names both BE and BH.
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(k), lookupFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(k), valueFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(k), valueFormat)

                                        ' When boundaryType is 3, the nominal level column holds a
                                        ' fixed text on the first look and is blank on every later
                                        ' look. Case 2 and Case Else give the same result.
                                        Select Case k
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(k), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(k), percentFormat)

                                End Select

                            Case 0

                                ' The three bodies under this direction match those under GSDesign
                                ' 6 and 9 for direction 0 line for line. A change to one spending
                                ' column here needs the same change there.
                                Select Case boundaryType
                                    Case 1
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(k), lookupFormat)

                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentInc(k), valueFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentCum(k), valueFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(k), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctInc(k), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctCum(k), percentFormat)
                                    Case 2
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(k), lookupFormat)

                                        ' With direction 0, the BH boundary reads the upper side.
                                        ' This is the reverse of the direction 1 branch above.
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentInc(k), valueFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentCum(k), valueFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BH.NominalLevel(k), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentPctInc(k), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentPctCum(k), percentFormat)
                                    ' This body is the same as boundaryType 3 under direction 1,
                                    ' so total spending does not depend on the direction.
                                    Case 3
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(k), lookupFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(k), valueFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(k), valueFormat)

                                        Select Case k
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(k), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(k), percentFormat)
                                End Select

                        End Select


                    ' These designs print figures only when boundaryType is 0, and then read only
                    ' BE. Direction 1 reads the upper side and direction 0 reads the lower side.
                    Case 4, 7
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1
                                Select Case boundaryType
                                    Case 0
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(k), lookupFormat)

                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentInc(k), valueFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentCum(k), valueFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(k), nominalFormat)

                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctInc(k), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctCum(k), percentFormat)
                                End Select
                            ' This mirrors the direction 1 branch above with the lower arrays.
                            ' Columns 1 and 4 read the same fields in both branches.
                            Case 0
                                Select Case boundaryType
                                    Case 0
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(k), lookupFormat)

                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentInc(k), valueFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentCum(k), valueFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(k), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctInc(k), percentFormat)

                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctCum(k), percentFormat)
                                End Select
                        End Select

                    ' This is the same body as Case 2, so GSDesign 2, 5 and 8 produce identical
                    ' rows.
                    Case 5, 8
                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(k), lookupFormat)
                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(k), valueFormat)
                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(k), valueFormat)
                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(k), nominalFormat)

                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(k), percentFormat)
                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(k), percentFormat)

                    ' These bodies repeat those of Case 3 for both directions and all three
                    ' boundaryType values. GSDesign 3, 6 and 9 therefore print identical rows for
                    ' the same inputs.
                    Case 6, 9
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1
                                Select Case boundaryType
                                    Case 1
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(k), lookupFormat)

                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentInc(k), valueFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentCum(k), valueFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(k), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctInc(k), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctCum(k), percentFormat)
                                    Case 2
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(k), lookupFormat)

                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentInc(k), valueFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentCum(k), valueFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BH.NominalLevel(k), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentPctInc(k), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentPctCum(k), percentFormat)

                                    Case 3
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(k), lookupFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(k), valueFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(k), valueFormat)

                                        ' As in Case 3, only the first look gets the fixed text in
                                        ' the nominal level column.
                                        Select Case k
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(k), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(k), percentFormat)

                                End Select

                            Case 0

                                ' A TestDirection other than 0 or 1 matches neither branch, so
                                ' cells 1 to 6 stay Nothing.
                                Select Case boundaryType
                                    Case 1
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(k), lookupFormat)

                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentInc(k), valueFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentCum(k), valueFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(k), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctInc(k), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctCum(k), percentFormat)
                                    Case 2
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(k), lookupFormat)

                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentInc(k), valueFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentCum(k), valueFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BH.NominalLevel(k), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentPctInc(k), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentPctCum(k), percentFormat)
                                    Case 3
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(k), lookupFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(k), valueFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(k), valueFormat)

                                        Select Case k
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(k), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(k), percentFormat)
                                End Select

                        End Select

                End Select

                ' Incremented once per printed row. rowCount is ByRef, so when errorCode is 0
                ' the caller gets back lookCount. In the one-arm branch it is left unchanged.
                rowCount = rowCount + 1
                ' The row is appended after the increment, so the caller's rowCount already counts
                ' it. The label and cells 1 to 6 go in the same positions as the heading cells,
                ' and cells still Nothing are passed as they are.
                ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(1), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)

            Next

            ' The note explains the marker added to look labels beyond lookIndex, and it comes after all
            ' rows.
            If lookIndex < lookCount Then

                ' This is written once, outside the loop, so it follows the last row however many
                ' rows are marked.
                ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1942706), False, report, 0)
            End If


        Else    ' one arm only

            ' Same title text as boundaryType 0 above. The empty subheading comes before the note
            ' line.
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109699), False, report)
            ' These calls use a shorter argument list than the subheadings above, with no value
            ' string. The lines carry text only.
            ArgumentBridge.AddFirstSubheading("", False, report, 3)
            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942729), False, report, 3)

        End If

        ' This runs on both paths after all content is in report. Its numeric arguments are fixed
        ' and depend on no parameter of this method.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double], 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)

    End Sub

#End Region

End Module
