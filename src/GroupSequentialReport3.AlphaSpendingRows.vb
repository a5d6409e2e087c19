' Builds one spending table in a report: a title and subheadings, then heading rows, then one row
' of formatted values per look, then an optional footer, and finally fixed layout settings. Every
' value is taken from the per-look arrays of one entry of looks. NumberFormatter.FormatValue turns
' each value into text with one of four caller-supplied format strings, and the texts are gathered
' into rowValues and appended to report through ArgumentBridge. Which arrays feed the columns
' depends on the design code of looks(0), on boundaryType and, for some designs, on the test
' direction of BE. report is the state that every call adds to, in the order the calls are made,
' so the headings must be written before the first row and the layout settings must come last.
Imports System.Math
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports Microsoft.VisualBasic.ControlChars
Imports Microsoft.VisualBasic

Partial Module GroupSequentialReport3

    ''' <summary>
    ''' Writes one spending table for column lookIndex of looks: a title, subheadings, up to four heading rows,
    ''' then one row per look from 1 to lookCount. The title and the spending side are chosen by
    ''' boundaryType (0 to 3). Every per-look array read below must have an upper bound of at least
    ''' lookCount. Because rowValues and rowCount are ByRef, the caller sees the last row's array and the
    ''' number of rows written.
    ''' </summary>
    Private Sub WriteSpendingRows(ByRef boundaryType As Integer, _
                                  lookIndex As Integer, _
                                  ByRef lookCount As Integer, _
                                  ByRef looks As DesignModel.LookType(), _
                                  ByRef rowCount As Integer, _
                                  ByRef errorCode As Integer, _
                                  ByRef headingValue As Double, _
                                  ByRef valueFormat As String, _
                                  ByRef spareFormat As String, _
                                  ByRef lookupFormat As String, _
                                  ByRef nominalFormat As String, _
                                  ByRef percentFormat As String, _
                                  ByRef rowValues As Object(), _
                                  ByRef rulers As PanelObjects.RulerType(), _
                                  ByRef report As PanelObjects.HeType)

        ' When errorCode is not zero, no table is written. Only a title and a message are written, and
        ' the layout settings at the end are applied in both cases.
        If errorCode = 0 Then
            ' LineCount only ever goes from 0 to 1. Together with rowCount it gates the heading
            ' block, which runs while either of them is still zero.
            Dim LineCount As Integer = 0
            ' Any value the caller passed in is discarded here. After the loop, rowCount equals
            ' lookCount when lookCount is at least 1 and stays 0 otherwise; for example, lookCount
            ' = 4 leaves rowCount = 4.
            rowCount = 0
            ' This writes into the caller's data, because the element changes inside the array
            ' held by looks(lookIndex). The rows below read only indexes 1 to lookCount, so this
            ' method never shows entry 0, but the array must have an entry at index 0.
            looks(lookIndex).BE.LoSpentCum(0) = 0.0
            ' If lookCount is below 1, the loop body never runs, so no headings or rows are
            ' written.
            For Look As Integer = 1 To lookCount
                ' rowCount is zero only before the first row, and LineCount becomes 1 at once. So the
                ' title, subheadings and heading rows are written exactly once, above look 1.
                If rowCount = 0 Or LineCount = 0 Then
                    LineCount = 1
                    ' Values of boundaryType outside 0 to 3 write no title but still write the table.
                    Select Case boundaryType
                        ' Each case differs only in the resource passed. boundaryType, like
                        ' lookCount, headingValue, errorCode and the format strings, is ByRef but
                        ' only read in this method, so the caller's values are left as they were.
                        Case 0
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109699), 0, report)
                        Case 1
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942062), 0, report)
                        Case 2
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942139), 0, report)
                        Case 3
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942216), 0, report)
                    End Select
                    ' The first subheading shows headingValue in the same format as the spending
                    ' columns, valueFormat.
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942303), 0, NumberFormatter.FormatValue(headingValue, valueFormat), 0, report, 3)
                    ' For boundaryType = 3, both looks(0).BE and looks(0).BH are named, because these rows mix both
                    ' objects. For boundaryType = 1 and boundaryType = 3, the BE line uses the same label.
                    Select Case boundaryType
                        Case 0
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942354), 0, looks(0).BE.Name, 0, report, 3)
                        Case 1
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942391), 0, looks(0).BE.Name, 0, report, 3)
                        Case 2
                            ' For boundaryType = 2 the subheading names looks(0).BH, which matches
                            ' the rows: under designs 3, 6 and 9, boundaryType = 2 reads BH
                            ' arrays. The names come from looks(0), while the row values come from
                            ' looks(lookIndex).
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942458), 0, looks(0).BH.Name, 0, report, 3)
                        Case 3
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942391), 0, looks(0).BE.Name, 0, report, 3)
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942458), 0, looks(0).BH.Name, 0, report, 3)
                    End Select
                    ' Each heading array has 13 entries, but only the first seven are passed on.
                    ' This matches the seven values, rowValues(0) to rowValues(6), written per row.
                    Dim Heads = New String() {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1942525), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478074), "", "", "", "", "", ""}
                    Dim Heads2 = New String() {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1942546), StringTable.GetResourceString(1942567), StringTable.GetResourceString(1942590), "", "", "", "", "", ""}
                    Dim Heads3 = New String() {StringTable.GetResourceString(281104), StringTable.GetResourceString(74411), StringTable.GetResourceString(74434), StringTable.GetResourceString(1942590), StringTable.GetResourceString(1942613), StringTable.GetResourceString(74434), StringTable.GetResourceString(1942567), "", "", "", "", "", ""}
                    Dim Heads4 = New String() {StringTable.GetResourceString(74400), StringTable.GetResourceString(1942634), StringTable.GetResourceString(1942657), StringTable.GetResourceString(74434), StringTable.GetResourceString(1942680), StringTable.GetResourceString(1942657), StringTable.GetResourceString(74434), "", "", "", "", "", ""}
                    ' The first heading row depends only on the design code. For example, GSDesign
                    ' = 4 writes three heading rows, Heads2 to Heads4, while GSDesign = 5 writes
                    ' all four. Codes 1, 4 and 7, and any code outside the list, skip Heads.
                    Select Case looks(0).GSDesign
                        Case 2, 3, 5, 6, 8, 9
                            ' Each heading text is paired with a 0 argument, fourteen values in
                            ' all, followed by report. This is the same shape used for the data
                            ' rows appended below.
                            ArgumentBridge.InvokeLateCall(Heads(0), 0, Heads(1), 0, Heads(2), 0, Heads(3), 0, Heads(4), 0, Heads(5), 0, Heads(6), 0, report)
                    End Select
                    ' These three rows are written for every design. The call order fixes their
                    ' order in the report, so Heads2 always sits above Heads3 and Heads4.
                    ArgumentBridge.InvokeLateCall(Heads2(0), 0, Heads2(1), 0, Heads2(2), 0, Heads2(3), 0, Heads2(4), 0, Heads2(5), 0, Heads2(6), 0, report)
                    ArgumentBridge.InvokeLateCall(Heads3(0), 0, Heads3(1), 0, Heads3(2), 0, Heads3(3), 0, Heads3(4), 0, Heads3(5), 0, Heads3(6), 0, report)
                    ' Heads4 is the last heading row, so it sits directly above the look 1 row
                    ' appended at the end of this first pass.
                    ArgumentBridge.InvokeLateCall(Heads4(0), 0, Heads4(1), 0, Heads4(2), 0, Heads4(3), 0, Heads4(4), 0, Heads4(5), 0, Heads4(6), 0, report)
                End If
                ' A new eleven-element array, indexes 0 to 10, is made for every look. A branch
                ' that fills nothing therefore leaves Nothing in columns 1 to 6 instead of the
                ' previous look's values. Entries 7 to 10 are never set or passed on here. Because
                ' rowValues is ByRef, the caller is left holding the array of the last look.
                rowValues = New Object(10) {}
                ' The look number is 1-based, matching the loop counter. It is the only column
                ' that every design and branch fills.
                rowValues(0) = Look.ToString
                ' Looks after lookIndex get a marker on their number. For example, with lookCount = 5
                ' and lookIndex = 3, looks 4 and 5 are marked.
                If Look > lookIndex Then
                    ' The marker is joined onto the number text, so with lookIndex = 3, look 4
                    ' shows as 4 followed by the resource text in the same cell.
                    rowValues(0) = rowValues(0) & StringTable.GetResourceString(1942701)
                End If
                ' The design code is read from looks(0), but every value comes from looks(lookIndex). Codes not
                ' listed here, and boundaryType or TestDirection values a case does not handle, leave columns
                ' 1 to 6 empty.
                Select Case looks(0).GSDesign
                    ' Design 1 always shows the lower spending of BE, whatever boundaryType or TestDirection
                    ' is.
                    Case 1
                        ' Every filling branch uses the same column plan. Column 1 is InfoPropsAct
                        ' with lookupFormat, columns 2 and 3 are incremental and cumulative
                        ' spending with valueFormat, column 4 is the nominal level with
                        ' nominalFormat, and columns 5 and 6 are incremental and cumulative
                        ' percentages with percentFormat. Each array is indexed by Look.
                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(Look), lookupFormat)
                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentInc(Look), valueFormat)
                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentCum(Look), valueFormat)
                        ' The nominal level has no lower or upper form: every BE branch reads the
                        ' same BE.NominalLevel array, and every BH branch reads BH.NominalLevel.
                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(Look), nominalFormat)
                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctInc(Look), percentFormat)
                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctCum(Look), percentFormat)
                    ' Designs 2, 5 and 8 show total spending of BE and its nominal level,
                    ' regardless of boundaryType.
                    Case 2
                        ' Design 2 does not look at TestDirection or boundaryType, so all four
                        ' table types show the same rows for it; only the title and subheadings
                        ' differ.
                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(Look), lookupFormat)
                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(Look), valueFormat)
                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(Look), valueFormat)
                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(Look), nominalFormat)
                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(Look), percentFormat)
                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(Look), percentFormat)
                    Case 3
                        ' TestDirection decides which side of each object is shown. With direction
                        ' 1, boundaryType = 1 uses the upper side of BE and boundaryType = 2 uses the lower side of BH.
                        ' Direction 0 swaps both.
                        Select Case looks(lookIndex).BE.TestDirection
                            ' The direction is always read from BE, even in the branches that then
                            ' show BH values.
                            Case 1
                                Select Case boundaryType
                                    ' boundaryType = 0 has no case under design 3, so such a table
                                    ' shows look numbers only. For example, GSDesign = 3 with
                                    ' boundaryType = 0 gets the title for 0 and four heading rows,
                                    ' but each row holds just its look number.
                                    Case 1
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(Look), lookupFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentInc(Look), valueFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentCum(Look), valueFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(Look), nominalFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctInc(Look), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctCum(Look), percentFormat)
                                    ' With direction 1, boundaryType = 2 switches wholly to BH and
                                    ' its lower arrays, so BE and BH values are never mixed within
                                    ' one row.
                                    Case 2
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(Look), lookupFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BH.LoSpentInc(Look), valueFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BH.LoSpentCum(Look), valueFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BH.NominalLevel(Look), nominalFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BH.LoSpentPctInc(Look), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BH.LoSpentPctCum(Look), percentFormat)
                                    ' For boundaryType = 3 the rows show total spending of BE. The nominal
                                    ' level column holds a fixed text on look 1 only and is blank
                                    ' on every later look.
                                    Case 3
                                        ' Although the subheadings for boundaryType = 3 name both
                                        ' BE and BH, these rows read only BE totals; no BH value
                                        ' is shown in this table.
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(Look), lookupFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(Look), valueFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(Look), valueFormat)
                                        Select Case Look
                                            Case 1
                                                ' nominalFormat is not applied in this branch, and
                                                ' BE.NominalLevel is not read at all.
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(Look), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(Look), percentFormat)
                                End Select
                            ' Direction 0 mirrors direction 1 for boundaryType 1 and 2 only. The
                            ' boundaryType = 3 branch below is identical in both directions,
                            ' because it reads the same BE total arrays.
                            Case 0
                                Select Case boundaryType
                                    Case 1
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(Look), lookupFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentInc(Look), valueFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentCum(Look), valueFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(Look), nominalFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctInc(Look), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctCum(Look), percentFormat)
                                    ' With direction 0, boundaryType = 2 reads the upper BH
                                    ' arrays, HiSpentInc to HiSpentPctCum, where direction 1 reads
                                    ' the lower ones.
                                    Case 2
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(Look), lookupFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BH.HiSpentInc(Look), valueFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BH.HiSpentCum(Look), valueFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BH.NominalLevel(Look), nominalFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BH.HiSpentPctInc(Look), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BH.HiSpentPctCum(Look), percentFormat)
                                    Case 3
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(Look), lookupFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(Look), valueFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(Look), valueFormat)
                                        Select Case Look
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(Look), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(Look), percentFormat)
                                End Select
                        End Select
                    ' Designs 4 and 7 fill columns only when boundaryType = 0. For any other boundaryType, the row
                    ' carries just the look number.
                    Case 4, 7
                        ' Designs 4 and 7 show only BE, and the side follows the direction:
                        ' direction 1 reads the upper BE arrays and direction 0 the lower ones.
                        ' For example, boundaryType = 0 with direction 0 fills columns from
                        ' BE.LoSpentInc through BE.LoSpentPctCum.
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1
                                Select Case boundaryType
                                    Case 0
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(Look), lookupFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentInc(Look), valueFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentCum(Look), valueFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(Look), nominalFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctInc(Look), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctCum(Look), percentFormat)
                                End Select
                            Case 0
                                Select Case boundaryType
                                    Case 0
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(Look), lookupFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentInc(Look), valueFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentCum(Look), valueFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(Look), nominalFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctInc(Look), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctCum(Look), percentFormat)
                                End Select
                        End Select
                    ' Designs 5 and 8 fill the same columns from the same BE total arrays as
                    ' design 2, with no check of TestDirection or boundaryType. A change to one of
                    ' these branches is not picked up by the other.
                    Case 5, 8
                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(Look), lookupFormat)
                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(Look), valueFormat)
                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(Look), valueFormat)
                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(Look), nominalFormat)
                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(Look), percentFormat)
                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(Look), percentFormat)
                    ' Designs 6 and 9 follow the same choice of side by boundaryType and TestDirection as
                    ' design 3.
                    Case 6, 9
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1
                                Select Case boundaryType
                                    Case 1
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(Look), lookupFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentInc(Look), valueFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentCum(Look), valueFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(Look), nominalFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctInc(Look), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctCum(Look), percentFormat)
                                    Case 2
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(Look), lookupFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BH.LoSpentInc(Look), valueFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BH.LoSpentCum(Look), valueFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BH.NominalLevel(Look), nominalFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BH.LoSpentPctInc(Look), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BH.LoSpentPctCum(Look), percentFormat)
                                    ' This branch also reads only BE totals and shows the fixed
                                    ' text in column 4 on look 1 alone, exactly as under design 3.
                                    Case 3
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(Look), lookupFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(Look), valueFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(Look), valueFormat)
                                        Select Case Look
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(Look), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(Look), percentFormat)
                                End Select
                            Case 0
                                Select Case boundaryType
                                    Case 1
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(Look), lookupFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentInc(Look), valueFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentCum(Look), valueFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(Look), nominalFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctInc(Look), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctCum(Look), percentFormat)
                                    Case 2
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(Look), lookupFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BH.HiSpentInc(Look), valueFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BH.HiSpentCum(Look), valueFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BH.NominalLevel(Look), nominalFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BH.HiSpentPctInc(Look), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BH.HiSpentPctCum(Look), percentFormat)
                                    Case 3
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(Look), lookupFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(Look), valueFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(Look), valueFormat)
                                        Select Case Look
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(Look), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(Look), percentFormat)
                                End Select
                        End Select
                End Select
                ' rowCount counts the rows written. It is nonzero from the second look on, which
                ' keeps the heading block from repeating.
                rowCount = rowCount + 1
                ' The row is appended right after the count is raised, so rowCount always equals
                ' the number of rows handed to report. Only rowValues(0) to rowValues(6) are
                ' passed, each paired with 0, followed by report, an empty string and 0. Entries
                ' left as Nothing are passed as they are.
                ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(1), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)
            Next Look
            ' The footer explains the marker added to looks after lookIndex. It is written only when at
            ' least one look was marked, for example lookIndex = 3 with lookCount = 5, but not lookIndex = 5.
            If lookIndex < lookCount Then
                ' The footer is written after the last row, so it sits below the table in the
                ' report.
                ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1942706), 0, report, 0)
            End If
        Else
            ' The title uses the same resource as boundaryType = 0 whatever boundaryType is, and the empty subheading
            ' leaves a blank line before the message.
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109699), 0, report)
            ' This form of the call passes a label and report but no value, unlike the subheadings
            ' above, which pass a value text as well.
            ArgumentBridge.AddFirstSubheading("", 0, report, 3)
            ' The message is the only content besides the title and the blank line. No headings or
            ' rows are written, and rowCount and rowValues are left as the caller passed them,
            ' since the reset above happens only in the other branch.
            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942729), 0, report, 3)
        End If
        ' This runs after both branches, so the settings always apply to whatever was written
        ' above. Every argument is a constant, so the layout does not depend on boundaryType, the
        ' design code, errorCode or the number of looks.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
    End Sub

End Module
