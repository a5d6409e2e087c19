' Builds one boundary table in a report, with one row for each look of a group-sequential design.
' The boundary z-values are read from looks(lookIndex), and each is turned into a tail probability
' through DistributionFunctions.NormalCdf2 and formatted through NumberFormatter. The design
' number and test direction are read from looks(0) and decide which boundaries, tails and cell
' slots are used. The title, subheadings and column headings are built on the first pass of the
' loop, and the data rows are built on every pass. All of it goes into report through
' ArgumentBridge calls, and ApplyReportSettings runs once at the end.
Partial Friend Module DesignReport

    ''' <summary>
    ''' Writes the boundary report header once, then one row per look from 1 to lookCount, and
    ''' finally applies the report layout. Every per-look array read here (lookTimes,
    ''' InfoPropsActTime, InfoPropsAct and the HiBndZ/LoBndZ arrays of BE, BH, BFE and BFH) is
    ''' indexed 1 to lookCount, so each needs at least lookCount + 1 elements. The caller's data is also
    ''' changed: looks(lookIndex).BE.LoSpentCum(0) is reset, rowCount ends equal to the number of rows written,
    ''' and looks(0).AlternativeHypo is overwritten for designs 2, 5 and 8.
    ''' </summary>
    Private Sub WriteBoundaryReport(ByRef lookIndex As Integer, ByRef rowCount As Integer, ByRef lookCount As Integer,
                                    ByRef lookTimes() As Double, ByRef looks() As DesignModel.LookType, ByRef rulers() As PanelObjects.RulerType, _
                                    ByRef infiniteZ As Double, _
                                    ByRef maxInfoFormat As String, ByRef dis2 As String, ByRef dis3 As String, _
                                    ByRef infoFormat As String, ByRef timeFormat As String, ByRef probFormat As String, _
                                    ByRef infiniteFormat As String, ByRef cells() As Object, ByRef report As PanelObjects.HeType)
        ' Holds the boundary z-value for the cell being filled. It is reassigned just before each
        ' test, so no value carries from one cell to the next.
        Dim ss As Double
        ' Flag that stops the heading block from repeating. It is 0 until the first pass and 1
        ' after it.
        Dim headerDone As Integer
        Dim symbl As String

        ' rowCount counts written rows and is passed back to the caller. With lookCount below 1 the loop
        ' never runs, so no header or rows are written, rowCount stays 0, and only the spending reset
        ' and the layout call take effect.
        rowCount = 0
        ' Starts at 0 so the heading block is entered on the first look.
        headerDone = 0
        ' The reset happens before the loop and does not depend on lookCount, so it takes effect
        ' even when no rows are written.
        looks(lookIndex).BE.LoSpentCum(0) = 0
        ' Example with lookCount = 3: on i = 1 the headings and row 1 are written. On i = 2 and i
        ' = 3 only rows are written, and rowCount ends at 3.
        For i As Integer = 1 To lookCount
            ' True only on the first pass, because headerDone becomes 1 and rowCount becomes at least 1
            ' after it. The title and column headings are therefore written once, above the
            ' first row.
            If rowCount = 0 Or headerDone = 0 Then
                headerDone = 1
                ' The order of these calls is the order in which the title and subheadings appear
                ' in report, so they must stay in this sequence.
                Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1941944), 0, report)
                ' InfoMaxVal is read from looks(lookIndex) at position lookIndex. Both indexes
                ' therefore use the same value, and the array must reach that position.
                Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, NumberFormatter.FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), maxInfoFormat), 0, report, 3)
                ' AltHypoStr is read here, before the Select below can set AlternativeHypo to 2.
                ' This subheading therefore shows the text as it was passed in.
                Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, report, 3)
                ' Runs after the two subheadings above and before the third, so anything it adds
                ' to report falls between them.
                Call DesignModel.PrepareLook(looks(0), report)
                ' This subheading is written without a value argument, unlike the two above it.
                Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941981), 0, report, 3)
                ' The second heading row for each design must have as many cells as the data
                ' rows appended for that design below: 5 for design 1, 6 for designs 2, 3, 4
                ' and 7, and 8 for designs 5, 6, 8 and 9. A GSDesign outside 1 to 9 gets
                ' titles but no column headings and no rows, while rowCount still counts every look.
                Select Case looks(0).GSDesign
                    Case 1
                        ' First heading row for design 1. Its leading empty cell sits above the
                        ' look-number column.
                        Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ' Second heading row with five cells. They line up with cells 0, 2, 3, 4
                        ' and 5 of the data rows.
                        Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 2, 3
                        ' Design 2 is forced to AlternativeHypo 2 before its headings are chosen.
                        ' The change is written into the caller's looks(0) and stays there after
                        ' the call returns.
                        If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2
                        ' First heading row shared by designs 2 and 3, with six cells. Empty
                        ' strings pad the columns that have no upper label.
                        Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 4
                        ' Designs 4 and 7 produce identical heading rows.
                        Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 5, 6
                        If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2
                        ' Designs 5 and 6 get an extra one-cell heading row, so they have three
                        ' heading rows in all.
                        Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
                        ' Design 5 always takes this branch, because AlternativeHypo was just set
                        ' to 2. Design 6 follows the value passed in by the caller.
                        If looks(0).AlternativeHypo = 2 Then
                            ' Heading labels for the upper-boundary orientation. The row after the
                            ' If has the same eight-cell shape in either case.
                            Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        Else
                            Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        End If
                        ' Eight heading cells. They match cells 0, 2, 3, 5, 6, 7, 8 and 9 of the
                        ' rows for these designs.
                        Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 7
                        ' Same two heading rows as design 4.
                        Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 8, 9
                        If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2
                        ' Designs 8 and 9 repeat the heading layout of designs 5 and 6, with
                        ' design 8 forced to AlternativeHypo 2.
                        Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
                        If looks(0).AlternativeHypo = 2 Then
                            Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        Else
                            Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        End If
                        Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, report)
                End Select
            End If
            ' The count goes up before the design Select, so a look counts even when its design
            ' writes no row.
            rowCount = rowCount + 1
            ' ReDim without Preserve creates a fresh array with slots 0 to 20, all empty, for each
            ' look. No cell from an earlier look can leak into this row, and the caller's cells
            ' array is replaced. Slot 1 is never filled.
            ReDim cells(20)
            Select Case looks(0).GSDesign
                Case 1
                    ' The look number goes in slot 0, and the value cells start at slot 2.
                    cells(0) = i.ToString
                    ' AlternativeHypo 2 selects the upper boundary and its upper tail. Any other
                    ' value selects the lower boundary and its lower tail.
                    If looks(0).AlternativeHypo = 2 Then
                        ss = looks(lookIndex).BE.HiBndZ(i)
                        ' The comparison is exact, so only a boundary equal to infiniteZ or to
                        ' -infiniteZ takes this path. Such a boundary is written as -1.7E+308
                        ' under format infiniteFormat instead of a p-value under probFormat.
                        If ss = infiniteZ Or ss = -infiniteZ Then
                            cells(2) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                        Else
                            ' Upper tail. For example, if NormalCdf2(ss) returns 0.975, the cell
                            ' shows 1 - 0.975 = 0.025.
                            cells(2) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(ss), probFormat)
                        End If
                    Else
                        ss = looks(lookIndex).BE.LoBndZ(i)
                        If ss = infiniteZ Or ss = -infiniteZ Then
                            cells(2) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                        Else
                            ' Lower tail. NormalCdf2(ss) is printed unchanged, so a result of
                            ' 0.025 appears as 0.025.
                            cells(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(ss), probFormat)
                        End If
                    End If
                    ' The last three cells of every design are the same: information time, the
                    ' lookTimes value for the look, and actual information proportion. infoFormat
                    ' formats the two proportions and timeFormat formats lookTimes.
                    cells(3) = symbl + NumberFormatter.FormatValue(looks(lookIndex).InfoPropsActTime(i), infoFormat)
                    cells(4) = symbl + NumberFormatter.FormatValue(lookTimes(i), timeFormat)
                    cells(5) = symbl + NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(i), infoFormat)
                    ' Five cells, with slot 1 skipped, to match the five heading cells of design
                    ' 1. The trailing empty string and 0 are the same in every design.
                    Call ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, cells(5), 0, report, "", 0)
                Case 2, 3
                    cells(0) = i.ToString
                    ' Repeats, on every row, the same override the heading block applied to design
                    ' 2. After the first look it has no further effect.
                    If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2
                    If looks(0).AlternativeHypo = 2 Then
                        ' Under AlternativeHypo 2, cell 2 takes the BE upper boundary and cell 3
                        ' takes the BH lower boundary.
                        ss = looks(lookIndex).BE.HiBndZ(i)
                        If ss = infiniteZ Or ss = -infiniteZ Then
                            cells(2) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                        Else
                            cells(2) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(ss), probFormat)
                        End If
                        ' The BH lower boundary uses the lower tail, so it is the CDF value
                        ' itself.
                        ss = looks(lookIndex).BH.LoBndZ(i)
                        If ss = infiniteZ Or ss = -infiniteZ Then
                            cells(3) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                        Else
                            cells(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(ss), probFormat)
                        End If
                    Else
                        ' The other orientation swaps both sides. BE uses its lower boundary with
                        ' the lower tail, and BH uses its upper boundary with the upper tail.
                        ss = looks(lookIndex).BE.LoBndZ(i)
                        If ss = infiniteZ Or ss = -infiniteZ Then
                            cells(2) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                        Else
                            cells(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(ss), probFormat)
                        End If
                        ss = looks(lookIndex).BH.HiBndZ(i)
                        If ss = infiniteZ Or ss = -infiniteZ Then
                            cells(3) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                        Else
                            cells(3) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(ss), probFormat)
                        End If
                    End If
                    ' Designs 2 to 4 and 7 place the three trailing cells in slots 4 to 6, one
                    ' slot later than design 1.
                    cells(4) = symbl + NumberFormatter.FormatValue(looks(lookIndex).InfoPropsActTime(i), infoFormat)
                    cells(5) = symbl + NumberFormatter.FormatValue(lookTimes(i), timeFormat)
                    cells(6) = symbl + NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(i), infoFormat)
                    ' Six cells, matching the six heading cells of designs 2 and 3.
                    Call ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, cells(5), 0, cells(6), 0, report, "", 0)
                Case 4
                    cells(0) = i.ToString
                    ' Design 4 pairs BE with BFE instead of BH.
                    If looks(0).AlternativeHypo = 2 Then
                        ss = looks(lookIndex).BE.HiBndZ(i)
                        If ss = infiniteZ Or ss = -infiniteZ Then
                            cells(2) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                        Else
                            cells(2) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(ss), probFormat)
                        End If
                        ' The BFE lower boundary is printed here as an upper tail, 1 -
                        ' NormalCdf2(ss).
                        ss = looks(lookIndex).BFE.LoBndZ(i)
                        If ss = infiniteZ Or ss = -infiniteZ Then
                            cells(3) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                        Else
                            cells(3) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(ss), probFormat)
                        End If
                    Else
                        ' In the other orientation both BE and BFE are printed as lower tails.
                        ss = looks(lookIndex).BE.LoBndZ(i)
                        If ss = infiniteZ Or ss = -infiniteZ Then
                            cells(2) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                        Else
                            cells(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(ss), probFormat)
                        End If
                        ' The BFE upper boundary is printed here as a lower tail, NormalCdf2(ss).
                        ss = looks(lookIndex).BFE.HiBndZ(i)
                        If ss = infiniteZ Or ss = -infiniteZ Then
                            cells(3) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                        Else
                            cells(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(ss), probFormat)
                        End If
                    End If
                    cells(4) = symbl + NumberFormatter.FormatValue(looks(lookIndex).InfoPropsActTime(i), infoFormat)
                    cells(5) = symbl + NumberFormatter.FormatValue(lookTimes(i), timeFormat)
                    cells(6) = symbl + NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(i), infoFormat)
                    ' Six cells, matching the six heading cells of design 4.
                    Call ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, cells(5), 0, cells(6), 0, report, "", 0)
                Case 5, 6
                    cells(0) = i.ToString
                    ' Design 5 is forced to AlternativeHypo 2, just as in the heading block.
                    ' Design 6 keeps the caller's value.
                    If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2
                    If looks(0).AlternativeHypo = 2 Then
                        ' Under AlternativeHypo 2, slots 2 and 3 follow the same rules as design
                        ' 4. Slots 5 and 6 add BH and BFH.
                        ss = looks(lookIndex).BE.HiBndZ(i)
                        If ss = infiniteZ Or ss = -infiniteZ Then
                            cells(2) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                        Else
                            cells(2) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(ss), probFormat)
                        End If
                        ss = looks(lookIndex).BFE.LoBndZ(i)
                        If ss = infiniteZ Or ss = -infiniteZ Then
                            cells(3) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                        Else
                            cells(3) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(ss), probFormat)
                        End If
                        ' BH and BFH are written to slots 5 and 6. Slot 4 stays empty and is
                        ' skipped in the append call below.
                        ss = looks(lookIndex).BH.LoBndZ(i)
                        If ss = infiniteZ Or ss = -infiniteZ Then
                            cells(5) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                        Else
                            cells(5) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(ss), probFormat)
                        End If
                        ' The BFH upper boundary is printed as a lower tail, NormalCdf2(ss).
                        ss = looks(lookIndex).BFH.HiBndZ(i)
                        If ss = infiniteZ Or ss = -infiniteZ Then
                            cells(6) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                        Else
                            cells(6) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(ss), probFormat)
                        End If
                    Else
                        ' In the other orientation, each of the four boundaries switches to its
                        ' opposite side. BE and BFE become lower tails, while BH and BFH become
                        ' upper tails.
                        ss = looks(lookIndex).BE.LoBndZ(i)
                        If ss = infiniteZ Or ss = -infiniteZ Then
                            cells(2) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                        Else
                            cells(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(ss), probFormat)
                        End If
                        ss = looks(lookIndex).BFE.HiBndZ(i)
                        If ss = infiniteZ Or ss = -infiniteZ Then
                            cells(3) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                        Else
                            cells(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(ss), probFormat)
                        End If
                        ss = looks(lookIndex).BH.HiBndZ(i)
                        If ss = infiniteZ Or ss = -infiniteZ Then
                            cells(5) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                        Else
                            cells(5) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(ss), probFormat)
                        End If
                        ' The BFH lower boundary is printed as an upper tail, 1 - NormalCdf2(ss).
                        ss = looks(lookIndex).BFH.LoBndZ(i)
                        If ss = infiniteZ Or ss = -infiniteZ Then
                            cells(6) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                        Else
                            cells(6) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(ss), probFormat)
                        End If
                    End If
                    ' These designs place the trailing three cells in slots 7 to 9.
                    cells(7) = symbl + NumberFormatter.FormatValue(looks(lookIndex).InfoPropsActTime(i), infoFormat)
                    cells(8) = symbl + NumberFormatter.FormatValue(lookTimes(i), timeFormat)
                    cells(9) = symbl + NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(i), infoFormat)
                    ' Slot 4 is left out so that the eight cells line up with the eight
                    ' headings of these designs. Passing cells(4) here would add an empty cell.
                    Call ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(5), 0, cells(6), 0, cells(7), 0, cells(8), 0, cells(9), 0, report, "", 0)
                Case 7
                    cells(0) = i.ToString
                    ' Design 7 uses exactly the same boundaries, tails and slots as design 4.
                    If looks(0).AlternativeHypo = 2 Then
                        ss = looks(lookIndex).BE.HiBndZ(i)
                        If ss = infiniteZ Or ss = -infiniteZ Then
                            cells(2) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                        Else
                            cells(2) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(ss), probFormat)
                        End If
                        ss = looks(lookIndex).BFE.LoBndZ(i)
                        If ss = infiniteZ Or ss = -infiniteZ Then
                            cells(3) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                        Else
                            cells(3) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(ss), probFormat)
                        End If
                    Else
                        ss = looks(lookIndex).BE.LoBndZ(i)
                        If ss = infiniteZ Or ss = -infiniteZ Then
                            cells(2) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                        Else
                            cells(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(ss), probFormat)
                        End If
                        ss = looks(lookIndex).BFE.HiBndZ(i)
                        If ss = infiniteZ Or ss = -infiniteZ Then
                            cells(3) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                        Else
                            cells(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(ss), probFormat)
                        End If
                    End If
                    cells(4) = symbl + NumberFormatter.FormatValue(looks(lookIndex).InfoPropsActTime(i), infoFormat)
                    cells(5) = symbl + NumberFormatter.FormatValue(lookTimes(i), timeFormat)
                    cells(6) = symbl + NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(i), infoFormat)
                    ' Six cells, matching the six heading cells of design 7.
                    Call ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, cells(5), 0, cells(6), 0, report, "", 0)
                Case 8, 9
                    cells(0) = i.ToString
                    ' Design 8 is forced to AlternativeHypo 2. Design 9 keeps the caller's value.
                    If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2
                    ' The boundary-to-slot mapping and the tail rules here are identical to
                    ' designs 5 and 6.
                    If looks(0).AlternativeHypo = 2 Then
                        ss = looks(lookIndex).BE.HiBndZ(i)
                        If ss = infiniteZ Or ss = -infiniteZ Then
                            cells(2) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                        Else
                            cells(2) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(ss), probFormat)
                        End If
                        ss = looks(lookIndex).BFE.LoBndZ(i)
                        If ss = infiniteZ Or ss = -infiniteZ Then
                            cells(3) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                        Else
                            cells(3) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(ss), probFormat)
                        End If
                        ss = looks(lookIndex).BH.LoBndZ(i)
                        If ss = infiniteZ Or ss = -infiniteZ Then
                            cells(5) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                        Else
                            cells(5) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(ss), probFormat)
                        End If
                        ss = looks(lookIndex).BFH.HiBndZ(i)
                        If ss = infiniteZ Or ss = -infiniteZ Then
                            cells(6) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                        Else
                            cells(6) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(ss), probFormat)
                        End If
                    Else
                        ss = looks(lookIndex).BE.LoBndZ(i)
                        If ss = infiniteZ Or ss = -infiniteZ Then
                            cells(2) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                        Else
                            cells(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(ss), probFormat)
                        End If
                        ss = looks(lookIndex).BFE.HiBndZ(i)
                        If ss = infiniteZ Or ss = -infiniteZ Then
                            cells(3) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                        Else
                            cells(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(ss), probFormat)
                        End If
                        ss = looks(lookIndex).BH.HiBndZ(i)
                        If ss = infiniteZ Or ss = -infiniteZ Then
                            cells(5) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                        Else
                            cells(5) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(ss), probFormat)
                        End If
                        ss = looks(lookIndex).BFH.LoBndZ(i)
                        If ss = infiniteZ Or ss = -infiniteZ Then
                            cells(6) = NumberFormatter.FormatValue(-1.7E+308, infiniteFormat)
                        Else
                            cells(6) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(ss), probFormat)
                        End If
                    End If
                    cells(7) = symbl + NumberFormatter.FormatValue(looks(lookIndex).InfoPropsActTime(i), infoFormat)
                    ' lookTimes is indexed by look number i, the same way as the two information
                    ' proportions around it.
                    cells(8) = symbl + NumberFormatter.FormatValue(lookTimes(i), timeFormat)
                    cells(9) = symbl + NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(i), infoFormat)
                    ' Eight cells with slot 4 skipped, matching the eight heading cells of designs
                    ' 8 and 9.
                    Call ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(5), 0, cells(6), 0, cells(7), 0, cells(8), 0, cells(9), 0, report, "", 0)
            End Select
        Next
        ' Runs once after the loop whatever the number of rows, so the layout is applied even when
        ' no rows were written. All sizing values are fixed here and do not depend on the design
        ' or the look count.
        Call ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "",
                                    ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double,
                                    1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
    End Sub

End Module
