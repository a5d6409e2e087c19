' Builds a spend table in a report for one set of looks, with one row per look. BuildSpendRows
' writes a title, subheadings and up to four header lines once, then for each look reads the
' incremental, cumulative and percentage series that looks(0).GSDesign, the test direction of
' looks(lookIndex) and tableKind select. Each cell is formatted through ValueFormatter and sent to
' the report through ArgumentBridge. When errorCode is nonzero the table is replaced by a short
' error title and message. In both cases the report's layout settings are applied last.
Partial Module BoundaryReport8

    ''' <summary>
    ''' Writes the whole table into report. The caller's rowCount, rowValues and
    ''' looks(lookIndex).BE.LoSpentCum(0) are changed along the way, because all of them are passed
    ''' ByRef. tableKind 0 to 3 picks the title, the subheadings and, for designs 3, 4, 6, 7 and 9,
    ''' which series fill the cells. lookIndex marks the last look whose rows carry no marker.
    ''' lookCount is the highest look number shown. Indexes 1 through lookCount of every series that
    ''' is read must exist.
    ''' </summary>
    Private Sub BuildSpendRows(ByRef tableKind As Integer, ByVal lookIndex As Integer, ByRef lookCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rowCount As Integer, ByRef errorCode As Integer, ByRef levelValue As Double, ByRef spentFormat As String, ByRef otherFormat As String, ByRef infoFormat As String, ByRef nominalFormat As String, ByRef pctFormat As String, ByRef rowValues() As Object, ByRef rulers() As PanelObjects.RulerType, ByRef report As PanelObjects.HeType)
        ' Holds 0 until the header block has run once and 1 after that. It is an Integer flag, not
        ' a Boolean.
        Dim headerWritten As Integer
        Dim lookNo As Integer
        ' Only errorCode 0 builds the table. Any other value goes to the error branch below, which
        ' leaves rowCount and the series arrays untouched.
        If errorCode = 0 Then
            headerWritten = 0
            rowCount = 0
            ' Sets the slot before look 1 of the caller's BE lower cumulative series to zero. The
            ' loop starts at look 1, so this slot is never printed as a row. The write still
            ' persists in looks, because the array is passed ByRef.
            looks(lookIndex).BE.LoSpentCum(0) = 0.0#
            ' Produces one row per look number from 1 to lookCount. If lookCount is 0 or negative
            ' the body never runs, so no header, no rows and no footer are written, and rowCount
            ' stays 0.
            For lookNo = 1 To lookCount
                ' Both values are reset just above. After the first pass headerWritten is 1 and
                ' rowCount is 1, so the header block runs only for look 1. Either reset alone
                ' would still make the condition true once, because the two checks are joined by
                ' Or.
                If rowCount = 0 Or headerWritten = 0 Then
                    headerWritten = 1
                    ' Chooses the table title from tableKind. A tableKind outside 0 to 3 leaves
                    ' the report without a title, but the rest of the header still follows.
                    Select Case tableKind
                        Case 0
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109699), 0, report)
                        Case 1
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942062), 0, report)
                        Case 2
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942139), 0, report)
                        Case 3
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942216), 0, report)
                    End Select
                    ' The first subheading always shows levelValue, formatted with spentFormat.
                    ' This comes before the name subheadings.
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942303), 0, ValueFormatter.FormatValue(levelValue, spentFormat), 0, report, 3)
                    ' Names come from looks(0), not looks(lookIndex). tableKind 0 and 1 show the
                    ' BE name and 2 shows the BH name. Kind 3 shows both, using the same label
                    ' resource as kind 1 for BE and as kind 2 for BH.
                    Select Case tableKind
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
                    ' Each header array has 13 slots, 0 to 12. Only slots 0 to 6 are passed on
                    ' below, so slots 7 to 12 are filled with empty strings but never printed.
                    Dim headerCells1(12) As String
                    headerCells1(0) = StringTable.GetResourceString(281104)
                    headerCells1(1) = StringTable.GetResourceString(1478227)
                    headerCells1(2) = StringTable.GetResourceString(1478227)
                    headerCells1(3) = StringTable.GetResourceString(1478227)
                    headerCells1(4) = StringTable.GetResourceString(1942525)
                    headerCells1(5) = StringTable.GetResourceString(1478227)
                    headerCells1(6) = StringTable.GetResourceString(1478074)
                    headerCells1(7) = ""
                    headerCells1(8) = ""
                    headerCells1(9) = ""
                    headerCells1(10) = ""
                    headerCells1(11) = ""
                    headerCells1(12) = ""
                    ' Array assignment copies only the reference, so headerRow1 and headerCells1
                    ' are the same array. The same holds for headerRow2 and headerCells2 below.
                    Dim headerRow1() As String = headerCells1
                    Dim headerCells2(12) As String
                    headerCells2(0) = StringTable.GetResourceString(281104)
                    headerCells2(1) = StringTable.GetResourceString(1478227)
                    headerCells2(2) = StringTable.GetResourceString(1478227)
                    headerCells2(3) = StringTable.GetResourceString(1478227)
                    headerCells2(4) = StringTable.GetResourceString(1942546)
                    headerCells2(5) = StringTable.GetResourceString(1942567)
                    headerCells2(6) = StringTable.GetResourceString(1942590)
                    headerCells2(7) = ""
                    headerCells2(8) = ""
                    headerCells2(9) = ""
                    headerCells2(10) = ""
                    headerCells2(11) = ""
                    headerCells2(12) = ""
                    Dim headerRow2() As String = headerCells2
                    ' The third and fourth header lines are built directly, without a second name.
                    ' Their slots 0 to 6 line up with the seven data columns that each row passes
                    ' later.
                    Dim headerRow3(12) As String
                    headerRow3(0) = StringTable.GetResourceString(281104)
                    headerRow3(1) = StringTable.GetResourceString(74411)
                    headerRow3(2) = StringTable.GetResourceString(74434)
                    headerRow3(3) = StringTable.GetResourceString(1942590)
                    headerRow3(4) = StringTable.GetResourceString(1942613)
                    headerRow3(5) = StringTable.GetResourceString(74434)
                    headerRow3(6) = StringTable.GetResourceString(1942567)
                    headerRow3(7) = ""
                    headerRow3(8) = ""
                    headerRow3(9) = ""
                    headerRow3(10) = ""
                    headerRow3(11) = ""
                    headerRow3(12) = ""
                    Dim headerRow4(12) As String
                    headerRow4(0) = StringTable.GetResourceString(74400)
                    headerRow4(1) = StringTable.GetResourceString(1942634)
                    headerRow4(2) = StringTable.GetResourceString(1942657)
                    headerRow4(3) = StringTable.GetResourceString(74434)
                    headerRow4(4) = StringTable.GetResourceString(1942680)
                    headerRow4(5) = StringTable.GetResourceString(1942657)
                    headerRow4(6) = StringTable.GetResourceString(74434)
                    headerRow4(7) = ""
                    headerRow4(8) = ""
                    headerRow4(9) = ""
                    headerRow4(10) = ""
                    headerRow4(11) = ""
                    headerRow4(12) = ""
                    ' The extra top header line appears only for designs 2, 3, 5, 6, 8 and 9.
                    ' Designs 1, 4 and 7, and any other value, get three header lines, from
                    ' headerRow2 to headerRow4.
                    Select Case looks(0).GSDesign
                        Case 2, 3, 5, 6, 8, 9
                            ArgumentBridge.InvokeLateCall(headerRow1(0), 0, headerRow1(1), 0, headerRow1(2), 0, headerRow1(3), 0, headerRow1(4), 0, headerRow1(5), 0, headerRow1(6), 0, report)
                    End Select
                    ' Each header line goes out as seven cells, each paired with a 0 argument,
                    ' followed by the report. This is the same cell layout that
                    ' AppendNumberedValues uses for the data rows.
                    ArgumentBridge.InvokeLateCall(headerRow2(0), 0, headerRow2(1), 0, headerRow2(2), 0, headerRow2(3), 0, headerRow2(4), 0, headerRow2(5), 0, headerRow2(6), 0, report)
                    ArgumentBridge.InvokeLateCall(headerRow3(0), 0, headerRow3(1), 0, headerRow3(2), 0, headerRow3(3), 0, headerRow3(4), 0, headerRow3(5), 0, headerRow3(6), 0, report)
                    ArgumentBridge.InvokeLateCall(headerRow4(0), 0, headerRow4(1), 0, headerRow4(2), 0, headerRow4(3), 0, headerRow4(4), 0, headerRow4(5), 0, headerRow4(6), 0, report)
                End If
                ' ReDim without Preserve gives each row a fresh 11-element Object array with every
                ' slot Nothing. Any cell that the Select below does not assign therefore stays
                ' Nothing, and no values carry over from the previous look. Only slots 0 to 6 are
                ' used.
                ReDim rowValues(10)
                ' Column 0 holds the look number as text. For example, look 3 gives "3".
                rowValues(0) = lookNo.ToString
                ' Looks past lookIndex get the resource-1942701 marker appended to their number.
                ' For example, with lookIndex 3 and lookCount 5, rows 4 and 5 are marked and rows
                ' 1 to 3 are not.
                If lookNo > lookIndex Then
                    rowValues(0) &= StringTable.GetResourceString(1942701)
                End If
                ' The layout is chosen by the design of looks(0), but all values are read from
                ' looks(lookIndex). Every assigning branch fills column 1 from InfoPropsAct with
                ' infoFormat, columns 2 and 3 from an incremental and a cumulative spent series
                ' with spentFormat, column 4 from NominalLevel with nominalFormat or from a fixed
                ' text, and columns 5 and 6 from percentage series with pctFormat.
                Select Case looks(0).GSDesign
                    ' Design 1 always uses the BE lower series, whatever tableKind or
                    ' TestDirection is.
                    Case 1
                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNo), infoFormat)
                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentInc(lookNo), spentFormat)
                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentCum(lookNo), spentFormat)
                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(lookNo), nominalFormat)
                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctInc(lookNo), pctFormat)
                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctCum(lookNo), pctFormat)
                    ' Design 2 always uses the BE total series, whatever tableKind or
                    ' TestDirection is. Designs 5 and 8 below do the same.
                    Case 2
                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNo), infoFormat)
                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(lookNo), spentFormat)
                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(lookNo), spentFormat)
                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(lookNo), nominalFormat)
                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(lookNo), pctFormat)
                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(lookNo), pctFormat)
                    ' Design 3 chooses a series from the BE test direction and then from
                    ' tableKind. Designs 6 and 9 follow exactly the same mapping further down.
                    Case 3
                        ' Only directions 1 and 0 are handled. Any other direction leaves columns
                        ' 1 to 6 as Nothing for every row.
                        Select Case looks(lookIndex).BE.TestDirection
                            ' With direction 1, tableKind 1 reads the BE upper series and
                            ' tableKind 2 reads the BH lower series. tableKind 3 reads the BE
                            ' total series. tableKind 0 assigns nothing, so those rows print only
                            ' the look number.
                            Case 1
                                Select Case tableKind
                                    Case 1
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNo), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentInc(lookNo), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentCum(lookNo), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(lookNo), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctInc(lookNo), pctFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctCum(lookNo), pctFormat)
                                    Case 2
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNo), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentInc(lookNo), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentCum(lookNo), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BH.NominalLevel(lookNo), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentPctInc(lookNo), pctFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentPctCum(lookNo), pctFormat)
                                    Case 3
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNo), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(lookNo), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(lookNo), spentFormat)
                                        ' For tableKind 3, the nominal column holds the
                                        ' resource-834185 text on look 1 only and is empty on
                                        ' every later look. The Case 2 and Case Else branches give
                                        ' the same result.
                                        Select Case lookNo
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(lookNo), pctFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(lookNo), pctFormat)
                                End Select
                            ' Direction 0 mirrors direction 1. tableKind 1 reads the BE lower
                            ' series and tableKind 2 reads the BH upper series, while tableKind 3
                            ' is unchanged. BE and BH therefore swap between upper and lower
                            ' across the two directions.
                            Case 0
                                Select Case tableKind
                                    Case 1
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNo), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentInc(lookNo), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentCum(lookNo), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(lookNo), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctInc(lookNo), pctFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctCum(lookNo), pctFormat)
                                    Case 2
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNo), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentInc(lookNo), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentCum(lookNo), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BH.NominalLevel(lookNo), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentPctInc(lookNo), pctFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentPctCum(lookNo), pctFormat)
                                    Case 3
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNo), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(lookNo), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(lookNo), spentFormat)
                                        Select Case lookNo
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(lookNo), pctFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(lookNo), pctFormat)
                                End Select
                        End Select
                    ' Designs 4 and 7 fill cells only for tableKind 0, using the BE upper series
                    ' with direction 1 and the BE lower series with direction 0. Every other
                    ' tableKind or direction leaves columns 1 to 6 as Nothing.
                    Case 4, 7
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1
                                Select Case tableKind
                                    Case 0
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNo), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentInc(lookNo), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentCum(lookNo), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(lookNo), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctInc(lookNo), pctFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctCum(lookNo), pctFormat)
                                End Select
                            Case 0
                                Select Case tableKind
                                    Case 0
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNo), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentInc(lookNo), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentCum(lookNo), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(lookNo), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctInc(lookNo), pctFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctCum(lookNo), pctFormat)
                                End Select
                        End Select
                    ' Designs 5 and 8 use the BE total series and the real NominalLevel, so there
                    ' is no fixed first-look text as in the tableKind 3 branches.
                    Case 5, 8
                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNo), infoFormat)
                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(lookNo), spentFormat)
                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(lookNo), spentFormat)
                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(lookNo), nominalFormat)
                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(lookNo), pctFormat)
                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(lookNo), pctFormat)
                    ' Designs 6 and 9 repeat the design 3 mapping from direction and tableKind to
                    ' series. A change to one block has to be made in the other to keep the
                    ' designs consistent.
                    Case 6, 9
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1
                                Select Case tableKind
                                    Case 1
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNo), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentInc(lookNo), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentCum(lookNo), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(lookNo), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctInc(lookNo), pctFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctCum(lookNo), pctFormat)
                                    Case 2
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNo), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentInc(lookNo), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentCum(lookNo), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BH.NominalLevel(lookNo), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentPctInc(lookNo), pctFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentPctCum(lookNo), pctFormat)
                                    Case 3
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNo), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(lookNo), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(lookNo), spentFormat)
                                        Select Case lookNo
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(lookNo), pctFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(lookNo), pctFormat)
                                End Select
                            Case 0
                                Select Case tableKind
                                    Case 1
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNo), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentInc(lookNo), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentCum(lookNo), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(lookNo), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctInc(lookNo), pctFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctCum(lookNo), pctFormat)
                                    Case 2
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNo), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentInc(lookNo), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentCum(lookNo), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BH.NominalLevel(lookNo), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentPctInc(lookNo), pctFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentPctCum(lookNo), pctFormat)
                                    Case 3
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookNo), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(lookNo), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(lookNo), spentFormat)
                                        Select Case lookNo
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(lookNo), pctFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(lookNo), pctFormat)
                                End Select
                        End Select
                End Select
                ' rowCount counts the rows appended in this call and is returned to the caller. It
                ' also keeps the header condition false after look 1.
                rowCount = rowCount + 1
                ' Sends the seven cells for this look, each paired with a 0 argument, then the
                ' report, an empty string and 0. Cells that no branch assigned are passed as
                ' Nothing.
                ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(1), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)
            Next lookNo
            ' The footer is written only when some looks lie past lookIndex, which are exactly the
            ' rows that got the marker. With lookIndex equal to lookCount, no footer appears.
            If lookIndex < lookCount Then
                ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1942706), 0, report, 0)
            End If

        Else
            ' The error path reuses the title resource of tableKind 0 for any tableKind. It then
            ' adds an empty subheading and a message subheading, with no table rows.
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109699), 0, report)
            ArgumentBridge.AddFirstSubheading("", 0, report, 3)
            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942729), 0, report, 3)
        End If
        ' Runs after both paths, so the report always gets the same centred layout, decimal
        ' setting, title kind, precision and the fixed spacing and margin values, whether it holds
        ' a table or the error text.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
    End Sub

End Module
