' Builds one table of spent amounts per look inside a report object, and picks which boundary's
' values to show from three inputs: the design code in looks(0), the test direction in
' looks(currentLook), and boundaryKind. WriteSpendingRows does all the work in one pass. First it
' adds a title and subheadings, then three or four heading rows, then one data row for each look
' from 1 to lookCount, and then an optional footer. Last, it applies the layout settings. Every
' piece of output goes to the same report through ArgumentBridge calls. Labels are looked up in
' StringTable by numeric key, and numbers become text through ValueFormatter using format strings
' supplied by the caller.
Partial Module SpendingTableWriter
    ''' <summary>
    ''' Of the ByRef parameters, only these are written: rowCount,
    ''' looks(currentLook).BE.LoSpentCum(0), rowValues and report. rowValues is reallocated for each
    ''' row. After the call, the caller's variable holds the array of the last row written. If
    ''' status is nonzero or lookCount is below 1, it is left as it was passed in. boundaryKind,
    ''' lookCount, headingValue and the format strings are only read here, even though they are
    ''' declared ByRef.
    ''' </summary>
    Private Sub WriteSpendingRows(ByRef boundaryKind As Integer, ByVal currentLook As Integer, ByRef lookCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rowCount As Integer, ByRef status As Integer, ByRef headingValue As Double, ByRef spentFormat As String, ByRef extraFormat As String, ByRef infoFormat As String, ByRef levelFormat As String, ByRef percentFormat As String, ByRef rowValues() As Object, ByRef rulers() As PanelObjects.RulerType, ByRef report As PanelObjects.HeType)
        ' headerWritten is a 0/1 flag that lives only for this call. It is what keeps the header
        ' block from being repeated on later loop passes.
        Dim headerWritten As Integer
        ' look is a 1-based look number. It is used both as the printed row number and directly as
        ' the index into every per-look array.
        Dim look As Integer
        ' The four heading arrays are filled and used only inside the header block, and they are
        ' rebuilt on each call.
        Dim heading1() As String
        Dim heading2() As String
        Dim heading3() As String
        Dim heading4() As String
        ' A zero status writes the full spending table. Any other value writes only a title and a
        ' note and leaves rowCount and looks unchanged.
        If status = 0 Then
            headerWritten = 0
            ' rowCount is reset here, so the count the caller reads back covers only this call. It
            ' does not accumulate across earlier calls that used the same variable.
            rowCount = 0
            ' Element 0 is a zero baseline ahead of the first look at index 1. looks is passed ByRef,
            ' so this write changes the caller's looks(currentLook), although the rest of the routine only
            ' reads it.
            looks(currentLook).BE.LoSpentCum(0) = 0
            ' For example, lookCount = 3 writes rows for looks 1, 2 and 3. Look 0 never gets a row
            ' of its own.
            For look = 1 To lookCount
                ' Headings are written only once. headerWritten becomes 1 at once and rowCount grows after
                ' every row, so only the pass with look = 1 gets here. When lookCount is below 1 the loop
                ' body never runs, and neither headings nor rows appear.
                If rowCount = 0 Or headerWritten = 0 Then
                    headerWritten = 1
                    ' boundaryKind picks the title here and, below, which boundary names are listed. boundaryKind = 3
                    ' lists both the BE and BH names.
                    Select Case boundaryKind
                        Case 0
                            ' If boundaryKind is outside 0 to 3, no Case matches and no title is
                            ' set. The headingValue subheading and the heading rows are still
                            ' written below.
                            Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109699), 0, report)
                        Case 1
                            Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942062), 0, report)
                        Case 2
                            Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942139), 0, report)
                        Case 3
                            Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942216), 0, report)
                    End Select
                    ' headingValue is formatted with spentFormat, the same format string used for
                    ' the incremental and cumulative spent columns. The heading amount is
                    ' therefore formatted the same way as those table amounts.
                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942303), 0, ValueFormatter.FormatValue(headingValue, spentFormat), 0, report, 3)
                    Select Case boundaryKind
                        Case 0
                            ' The boundary names are read from looks(0), while every row value
                            ' below is read from looks(currentLook). Changing which look supplies
                            ' the data therefore does not change the names shown here.
                            Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942354), 0, looks(0).BE.Name, 0, report, 3)
                        Case 1
                            ' boundaryKind 1 and boundaryKind 3 use the same label resource for
                            ' the BE name. boundaryKind 0 shows that same BE name under a
                            ' different label resource.
                            Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942391), 0, looks(0).BE.Name, 0, report, 3)
                        Case 2
                            ' boundaryKind 2 lists only the BH name. This matches the data rows,
                            ' where boundaryKind 2 reads BH fields in every TestDirection and
                            ' design branch that handles it.
                            Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942458), 0, looks(0).BH.Name, 0, report, 3)
                        Case 3
                            Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942391), 0, looks(0).BE.Name, 0, report, 3)
                            Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942458), 0, looks(0).BH.Name, 0, report, 3)
                    End Select
                    ' Each heading row has 13 entries, but only indexes 0 to 6 are passed, one for
                    ' each data column rowValues(0) to rowValues(6).
                    heading1 = New String() {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1942525), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478074), "", "", "", "", "", ""}
                    ' heading1 and heading2 share their first four entries and differ only in
                    ' columns 4 to 6. This is why heading1 can be left out for some designs
                    ' without shifting any column.
                    heading2 = New String() {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1942546), StringTable.GetResourceString(1942567), StringTable.GetResourceString(1942590), "", "", "", "", "", ""}
                    ' The four arrays are stacked lines above the same seven data columns, so one
                    ' column's heading text is spread over the same index in all four arrays. To
                    ' change the heading of data column k, edit index k in each array together.
                    heading3 = New String() {StringTable.GetResourceString(281104), StringTable.GetResourceString(74411), StringTable.GetResourceString(74434), StringTable.GetResourceString(1942590), StringTable.GetResourceString(1942613), StringTable.GetResourceString(74434), StringTable.GetResourceString(1942567), "", "", "", "", "", ""}
                    heading4 = New String() {StringTable.GetResourceString(74400), StringTable.GetResourceString(1942634), StringTable.GetResourceString(1942657), StringTable.GetResourceString(74434), StringTable.GetResourceString(1942680), StringTable.GetResourceString(1942657), StringTable.GetResourceString(74434), "", "", "", "", "", ""}

                    ' heading1 is added only for these GSDesign values. For 1, 4, 7 or any other
                    ' value, the table starts at heading2 and has three heading lines instead of
                    ' four. For example, GSDesign = 4 writes heading2, heading3 and heading4 only.
                    Select Case looks(0).GSDesign
                        Case 2, 3, 5, 6, 8, 9
                            ' Each of the seven heading texts is followed by a 0 argument. This is
                            ' the same text-then-0 pattern used when the data rows are appended
                            ' below.
                            Call ArgumentBridge.InvokeLateCall(heading1(0), 0, heading1(1), 0, heading1(2), 0, heading1(3), 0, heading1(4), 0, heading1(5), 0, heading1(6), 0, report)
                    End Select
                    ' heading2, heading3 and heading4 are added for every design and always in
                    ' this order, after the optional heading1.
                    Call ArgumentBridge.InvokeLateCall(heading2(0), 0, heading2(1), 0, heading2(2), 0, heading2(3), 0, heading2(4), 0, heading2(5), 0, heading2(6), 0, report)
                    Call ArgumentBridge.InvokeLateCall(heading3(0), 0, heading3(1), 0, heading3(2), 0, heading3(3), 0, heading3(4), 0, heading3(5), 0, heading3(6), 0, report)
                    Call ArgumentBridge.InvokeLateCall(heading4(0), 0, heading4(1), 0, heading4(2), 0, heading4(3), 0, heading4(4), 0, heading4(5), 0, heading4(6), 0, report)
                End If
                ' A fresh 11-element array is made for every row so no value carries over from the
                ' previous look. Only slots 0 to 6 are filled and sent. For a GSDesign,
                ' TestDirection and boundaryKind combination not listed below, slots 1 to 6 stay Nothing and
                ' the row shows only the look number.
                ReDim rowValues(10)
                ' Column 0 is filled before the design is examined, so every row carries its look
                ' number whatever the other columns hold.
                rowValues(0) = look.ToString()
                ' Looks numbered above currentLook get the suffix from resource 1942701. For
                ' example, with currentLook = 2 and lookCount = 4, rows 1 and 2 show plain numbers
                ' and rows 3 and 4 carry the suffix. When currentLook is equal to or above
                ' lookCount, no row is marked.
                If look > currentLook Then
                    rowValues(0) = rowValues(0) & StringTable.GetResourceString(1942701)
                End If
                ' Format arguments per column are infoFormat for the information fraction, spentFormat
                ' for the incremental and cumulative spent amounts, levelFormat for the nominal level,
                ' and percentFormat for both percent columns.
                Select Case looks(0).GSDesign
                    ' GSDesign comes from looks(0), as it did for the headings, while
                    ' TestDirection and all values come from looks(currentLook). Design 1 reads
                    ' the BE Lo fields no matter what boundaryKind and TestDirection are, so its
                    ' rows are filled for every boundaryKind.
                    Case 1
                        ' InfoPropsAct and the spent and level arrays are indexed by look number 1
                        ' to lookCount, so each must hold at least lookCount + 1 elements. A shorter array makes
                        ' this throw IndexOutOfRangeException.
                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                        rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BE.LoSpentInc(look), spentFormat)
                        rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BE.LoSpentCum(look), spentFormat)
                        rowValues(4) = ValueFormatter.FormatValue(looks(currentLook).BE.NominalLevel(look), levelFormat)
                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BE.LoSpentPctInc(look), percentFormat)
                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BE.LoSpentPctCum(look), percentFormat)
                    ' Design 2 reads the BE Tot fields for any boundaryKind and TestDirection.
                    ' These are the same fields that designs 5 and 8 read.
                    Case 2
                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                        rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentInc(look), spentFormat)
                        rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentCum(look), spentFormat)
                        rowValues(4) = ValueFormatter.FormatValue(looks(currentLook).BE.NominalLevel(look), levelFormat)
                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentPctInc(look), percentFormat)
                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentPctCum(look), percentFormat)
                    Case 3
                        ' The bound reported depends on both TestDirection and boundaryKind. With direction
                        ' 1, boundaryKind = 1 takes the BE upper (Hi) values and boundaryKind = 2 the BH lower (Lo)
                        ' values; with direction 0 the two sides swap. boundaryKind = 3 takes the BE totals
                        ' in either direction.
                        Select Case looks(currentLook).BE.TestDirection
                            ' With TestDirection = 1, only boundaryKind values 1, 2 and 3 fill the
                            ' row. boundaryKind = 0 falls through with columns 1 to 6 still
                            ' Nothing.
                            Case 1
                                Select Case boundaryKind
                                    Case 1
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BE.HiSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BE.HiSpentCum(look), spentFormat)
                                        ' NominalLevel is taken from the same structure as the
                                        ' spent columns: BE in this case and BH in the
                                        ' boundaryKind = 2 case. The level column therefore always
                                        ' matches the spent columns beside it.
                                        rowValues(4) = ValueFormatter.FormatValue(looks(currentLook).BE.NominalLevel(look), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BE.HiSpentPctInc(look), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BE.HiSpentPctCum(look), percentFormat)
                                    Case 2
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        ' The BH arrays follow the same length rule as the BE
                                        ' arrays. Each must hold at least lookCount + 1 elements,
                                        ' or indexing by look throws.
                                        rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BH.LoSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BH.LoSpentCum(look), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(currentLook).BH.NominalLevel(look), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BH.LoSpentPctInc(look), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BH.LoSpentPctCum(look), percentFormat)
                                    Case 3
                                        ' The boundaryKind = 3 subheadings list both the BE and BH
                                        ' names, but the row values here come only from the BE Tot
                                        ' fields. Nothing from BH is read for this case.
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentCum(look), spentFormat)
                                        ' For boundaryKind = 3 the nominal-level column holds a fixed
                                        ' resource text on the first look and is blank on every
                                        ' later look, so no nominal level is formatted for this
                                        ' case.
                                        Select Case look
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            ' Case 2 and Case Else produce the same empty text. A
                                            ' look number of 2 is therefore treated no differently
                                            ' from 3 or more.
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        ' The percent columns are still formatted from BE Tot
                                        ' values. Only column 4 departs from ValueFormatter in
                                        ' this case.
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentPctInc(look), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentPctCum(look), percentFormat)
                                End Select
                            ' The direction 0 block mirrors the direction 1 block case by case.
                            ' Only boundaryKind 1 and 2 change sides (BE Lo and BH Hi here), and
                            ' the boundaryKind = 3 branch is the same in both blocks.
                            Case 0
                                Select Case boundaryKind
                                    Case 1
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BE.LoSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BE.LoSpentCum(look), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(currentLook).BE.NominalLevel(look), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BE.LoSpentPctInc(look), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BE.LoSpentPctCum(look), percentFormat)
                                    Case 2
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BH.HiSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BH.HiSpentCum(look), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(currentLook).BH.NominalLevel(look), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BH.HiSpentPctInc(look), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BH.HiSpentPctCum(look), percentFormat)
                                    Case 3
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentCum(look), spentFormat)
                                        Select Case look
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentPctInc(look), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentPctCum(look), percentFormat)
                                End Select
                        End Select
                    ' For GSDesign 4 and 7 only boundaryKind = 0 fills the data columns; any other boundaryKind leaves
                    ' them Nothing.
                    Case 4, 7
                        ' As in design 3, TestDirection 1 selects the Hi fields and 0 selects the
                        ' Lo fields. Here only BE is ever read, never BH.
                        Select Case looks(currentLook).BE.TestDirection
                            Case 1
                                Select Case boundaryKind
                                    ' For example, GSDesign = 4 with TestDirection = 1 and
                                    ' boundaryKind = 0 fills all six columns from BE Hi. The same
                                    ' design with boundaryKind = 2 writes rows that show only the
                                    ' look number.
                                    Case 0
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BE.HiSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BE.HiSpentCum(look), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(currentLook).BE.NominalLevel(look), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BE.HiSpentPctInc(look), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BE.HiSpentPctCum(look), percentFormat)
                                End Select
                            Case 0
                                Select Case boundaryKind
                                    Case 0
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BE.LoSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BE.LoSpentCum(look), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(currentLook).BE.NominalLevel(look), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BE.LoSpentPctInc(look), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BE.LoSpentPctCum(look), percentFormat)
                                End Select
                        End Select
                    ' Designs 5 and 8 read the BE Tot fields and ignore both TestDirection and
                    ' boundaryKind, so every row is filled whenever GSDesign is 5 or 8.
                    Case 5, 8
                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                        rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentInc(look), spentFormat)
                        rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentCum(look), spentFormat)
                        rowValues(4) = ValueFormatter.FormatValue(looks(currentLook).BE.NominalLevel(look), levelFormat)
                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentPctInc(look), percentFormat)
                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentPctCum(look), percentFormat)
                    ' Designs 6 and 9 make the same field choices as design 3 for every
                    ' TestDirection and boundaryKind pair, so all three produce identical rows. An
                    ' edit to one of these blocks has to be copied to the other to keep those
                    ' tables alike.
                    Case 6, 9
                        Select Case looks(currentLook).BE.TestDirection
                            Case 1
                                Select Case boundaryKind
                                    ' This is the same boundaryKind 1 choice as in design 3: BE Hi
                                    ' values with the BE nominal level.
                                    Case 1
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BE.HiSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BE.HiSpentCum(look), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(currentLook).BE.NominalLevel(look), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BE.HiSpentPctInc(look), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BE.HiSpentPctCum(look), percentFormat)
                                    Case 2
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BH.LoSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BH.LoSpentCum(look), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(currentLook).BH.NominalLevel(look), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BH.LoSpentPctInc(look), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BH.LoSpentPctCum(look), percentFormat)
                                    Case 3
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentCum(look), spentFormat)
                                        Select Case look
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentPctInc(look), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentPctCum(look), percentFormat)
                                End Select
                            Case 0
                                Select Case boundaryKind
                                    Case 1
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BE.LoSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BE.LoSpentCum(look), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(currentLook).BE.NominalLevel(look), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BE.LoSpentPctInc(look), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BE.LoSpentPctCum(look), percentFormat)
                                    Case 2
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BH.HiSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BH.HiSpentCum(look), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(currentLook).BH.NominalLevel(look), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BH.HiSpentPctInc(look), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BH.HiSpentPctCum(look), percentFormat)
                                    ' As in the other boundaryKind = 3 branches, column 4 holds
                                    ' the fixed resource text only on look 1 and empty text on
                                    ' later looks.
                                    Case 3
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentCum(look), spentFormat)
                                        Select Case look
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentPctInc(look), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BE.TotSpentPctCum(look), percentFormat)
                                End Select
                        End Select
                End Select
                ' rowCount is ByRef and was reset to 0 above. After the loop the caller sees the
                ' number of rows written, which is lookCount when lookCount is positive and 0 otherwise.
                rowCount += 1
                ' Exactly seven columns go out per row, each followed by a 0 argument, and then
                ' the report, an empty string and a final 0. Columns that no branch filled are
                ' passed as Nothing.
                Call ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(1), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)
            Next
            ' currentLook < lookCount holds exactly when at least one row got the suffix above, so this footer
            ' appears only when such rows were written.
            If currentLook < lookCount Then
                ' The footer is written after every data row and before the layout settings. It
                ' comes last among the content items added in this branch.
                Call ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1942706), 0, report, 0)
            End If
        Else
            ' This branch uses the same title resource as boundaryKind = 0, whatever boundaryKind is.
            Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109699), 0, report)
            ' An empty subheading comes first, ahead of the note text. These two calls pass no
            ' value argument, unlike the subheadings in the status = 0 branch.
            Call ArgumentBridge.AddFirstSubheading("", 0, report, 3)
            ' This note is the only text in this branch besides the title, and no heading or data
            ' rows are written here.
            Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942729), 0, report, 3)
        End If
        ' Layout settings are applied on both branches, after all content has been added to report.
        Call ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
    End Sub

End Module
