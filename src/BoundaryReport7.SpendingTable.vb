' Builds a boundary report's spending table into a PanelObjects.HeType report through
' ArgumentBridge calls. WriteSpendingTable first writes, once per table, a title, subheadings and
' up to four column-header rows. It then formats one row of seven strings per look from series
' stored on looks(lookIndex), picking the series by the design type in looks(0), the test
' direction and the section number. Looks after lookIndex are flagged in the first column, and a
' footer follows when any such look exists. A nonzero error code replaces the table with a title
' and a message, and every path ends by applying the same page layout to the report.
Partial Module BoundaryReport7

#Region "Methods"

    ''' <summary>
    ''' Writes one section's spending table, with one row per look from 1 to lookCount. The
    ''' per-look values all come from looks(lookIndex), while the design type and the boundary
    ''' names come from looks(0). Every series read below must have an upper bound of at least
    ''' lookCount. rowCount returns the number of rows written, and rowValues returns the last row.
    ''' </summary>
    Private Sub WriteSpendingTable( _
           ByRef section As Integer, _
           lookIndex As Integer, _
           ByRef lookCount As Integer, _
           ByRef looks As DesignModel.LookType(), _
           ByRef rowCount As Integer, _
           ByRef errorCode As Integer, _
           ByRef headingValue As Double, _
           ByRef spentFormat As String, _
           ByRef boundaryFormat As String, _
           ByRef infoFormat As String, _
           ByRef nominalFormat As String, _
           ByRef percentFormat As String, _
           ByRef rowValues As Object(), _
           ByRef rulers As PanelObjects.RulerType(), _
           ByRef report As PanelObjects.HeType)

        ' A nonzero errorCode skips the whole table. In that case only a title and a message
        ' are written, and the layout below is still applied.
        If errorCode = 0 Then

            ' This flag stays 0 only until the first pass through the loop writes the header
            ' block. After that it is 1 for the rest of the call, so the title, subheadings and
            ' column headings appear once per table and not once per row.
            Dim headerShown As Integer = 0
            ' rowCount is ByRef and is reset here, not added to, so the caller always gets the
            ' count for this table alone. With lookCount = 4 it ends at 4, because every pass adds
            ' one row even when no branch below fills the data columns.
            rowCount = 0

            ' Entry 0 of the lower cumulative series is zeroed before any row is written. The rows
            ' only read indices 1 through lookCount. Because the array is shared with the caller,
            ' this change outlives the call.
            looks(lookIndex).BE.LoSpentCum(0) = 0

            ' If lookCount is below 1, the loop body never runs. Then no header and no rows are
            ' written, but the layout is still applied.
            For cnt As Integer = 1 To lookCount

                ' Both tests are true only on the first pass (cnt = 1), because that pass sets
                ' headerShown to 1 and raises rowCount to 1. VB's Or evaluates both sides, but
                ' neither side has side effects, so that makes no difference here.
                If rowCount = 0 Or headerShown = 0 Then

                    headerShown = 1

                    ' The title depends only on section. A section value outside 0 to 3 matches no
                    ' case, so no title is set, although the subheadings and the header rows are
                    ' still written.
                    Select Case section
                        Case 0
                            Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109699), 0, report)
                        Case 1
                            Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942062), 0, report)
                        Case 2
                            Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942139), 0, report)
                        Case 3
                            Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942216), 0, report)
                    End Select

                    ' The first subheading shows headingValue formatted with spentFormat, the same
                    ' format used later for the incremental and cumulative spent columns. This
                    ' keeps the heading and the table figures rendered alike.
                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942303), 0, _
                                                ValueFormatter.FormatValue(headingValue, spentFormat), 0, report, 3)

                    ' Boundary names always come from looks(0), never from looks(lookIndex). This
                    ' matches the summary's rule that names and design type are taken from the
                    ' first look. Section 3 writes two subheadings, one for the BE name and one
                    ' for the BH name, while sections 0 to 2 write a single one.
                    Select Case section
                        Case 0
                            Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942354), 0, looks(0).BE.Name, 0, report, 3)
                        Case 1
                            Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942391), 0, looks(0).BE.Name, 0, report, 3)
                        Case 2
                            Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942458), 0, looks(0).BH.Name, 0, report, 3)
                        Case 3
                            Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942391), 0, looks(0).BE.Name, 0, report, 3)
                            Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942458), 0, looks(0).BH.Name, 0, report, 3)
                    End Select
                    '
                    ' Table structure.
                    '
                    Dim vND(12) As String, vNRS(12) As String
                    ' Each array describes one header row. Only entries 0 to 6 are passed to
                    ' InvokeLateCall, which gives seven columns to match the seven row values
                    ' written below.
                    Dim vNRSErr(12) As String, vNSs(12) As String

                    ' This row reuses one resource string in columns 1, 2, 3 and 5. It is written
                    ' only for the design types listed in the Select Case further down.
                    vNRS(0) = StringTable.GetResourceString(281104)
                    vNRS(1) = StringTable.GetResourceString(1478227)
                    vNRS(2) = StringTable.GetResourceString(1478227)
                    vNRS(3) = StringTable.GetResourceString(1478227)
                    vNRS(4) = StringTable.GetResourceString(1942525)
                    vNRS(5) = StringTable.GetResourceString(1478227)
                    vNRS(6) = StringTable.GetResourceString(1478074)
                    ' Entries 7 to 12 of every header array are set to empty strings. No call
                    ' below reads them, so they have no effect on the output.
                    vNRS(7) = ""
                    vNRS(8) = ""
                    vNRS(9) = ""
                    vNRS(10) = ""
                    vNRS(11) = ""
                    vNRS(12) = ""

                    ' This row is always written, whatever the design type. It shares its column 0
                    ' text with the rows built from vNRS and vNSs.
                    vNRSErr(0) = StringTable.GetResourceString(281104)
                    vNRSErr(1) = StringTable.GetResourceString(1478227)
                    vNRSErr(2) = StringTable.GetResourceString(1478227)
                    vNRSErr(3) = StringTable.GetResourceString(1478227)
                    vNRSErr(4) = StringTable.GetResourceString(1942546)
                    vNRSErr(5) = StringTable.GetResourceString(1942567)
                    vNRSErr(6) = StringTable.GetResourceString(1942590)
                    vNRSErr(7) = ""
                    vNRSErr(8) = ""
                    vNRSErr(9) = ""
                    vNRSErr(10) = ""
                    vNRSErr(11) = ""
                    vNRSErr(12) = ""

                    ' The third header row is always written. Its columns 3 and 6 reuse strings
                    ' that also appear in vNRSErr columns 6 and 5.
                    vNSs(0) = StringTable.GetResourceString(281104)
                    vNSs(1) = StringTable.GetResourceString(74411)
                    vNSs(2) = StringTable.GetResourceString(74434)
                    vNSs(3) = StringTable.GetResourceString(1942590)
                    vNSs(4) = StringTable.GetResourceString(1942613)
                    vNSs(5) = StringTable.GetResourceString(74434)
                    vNSs(6) = StringTable.GetResourceString(1942567)
                    vNSs(7) = ""
                    vNSs(8) = ""
                    vNSs(9) = ""
                    vNSs(10) = ""
                    vNSs(11) = ""
                    vNSs(12) = ""

                    ' The fourth header row is the last one written before the data rows. It is
                    ' the only header row whose column 0 text differs from the others.
                    vND(0) = StringTable.GetResourceString(74400)
                    vND(1) = StringTable.GetResourceString(1942634)
                    vND(2) = StringTable.GetResourceString(1942657)
                    vND(3) = StringTable.GetResourceString(74434)
                    vND(4) = StringTable.GetResourceString(1942680)
                    vND(5) = StringTable.GetResourceString(1942657)
                    vND(6) = StringTable.GetResourceString(74434)
                    vND(7) = ""
                    vND(8) = ""
                    vND(9) = ""
                    vND(10) = ""
                    vND(11) = ""
                    vND(12) = ""

                    ' This optional header row depends on looks(0).GSDesign. For designs 2, 3, 5,
                    ' 6, 8 and 9 the table gets four header rows, and for any other design it gets
                    ' three.
                    Select Case looks(0).GSDesign

                        Case 2, 3, 5, 6, 8, 9

                            Call ArgumentBridge.InvokeLateCall(vNRS(0), 0, vNRS(1), 0, vNRS(2), 0, vNRS(3), 0, vNRS(4), 0, vNRS(5), 0, _
                                            vNRS(6), 0, report)

                    End Select

                    ' The next three calls always run, in this order, so the header rows reach the
                    ' report in the order vNRS (when present), vNRSErr, vNSs, vND.
                    Call ArgumentBridge.InvokeLateCall(vNRSErr(0), 0, vNRSErr(1), 0, _
                        vNRSErr(2), 0, vNRSErr(3), 0, vNRSErr(4), 0, _
                        vNRSErr(5), 0, vNRSErr(6), 0, report)
                    Call ArgumentBridge.InvokeLateCall(vNSs(0), 0, vNSs(1), 0, _
                        vNSs(2), 0, vNSs(3), 0, vNSs(4), 0, _
                        vNSs(5), 0, vNSs(6), 0, report)
                    Call ArgumentBridge.InvokeLateCall(vND(0), 0, vND(1), 0, _
                        vND(2), 0, vND(3), 0, vND(4), 0, _
                        vND(5), 0, vND(6), 0, report)

                End If

                ' A new array is created on every pass, so no value from an earlier row can carry
                ' into a later one. Only slots 0 to 6 of the eleven are filled. When the loop
                ' ends, the ByRef rowValues holds the last row, as the summary states.
                rowValues = New Object(10) {}

                ' Column 0 is the look number as text. If the look comes after lookIndex, a
                ' resource suffix is appended to it. For example, with lookIndex = 2 and lookCount
                ' = 4, rows 1 and 2 show plain numbers and rows 3 and 4 carry the suffix.
                rowValues(0) = cnt.ToString
                '
                ' RULER.
                '
                If cnt > lookIndex Then rowValues(0) &= StringTable.GetResourceString(1942701)

                ' The design type is read from looks(0), but every value is read from
                ' looks(lookIndex), whose series must reach index cnt. If a design type, direction
                ' or section matches no case below, slots 1 to 6 stay Nothing. The row is still
                ' counted and appended, showing only its number.
                Select Case looks(0).GSDesign

                    ' Design 1 ignores both section and test direction. It always shows the BE
                    ' lower-side series.
                    Case 1

                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(cnt), infoFormat)
                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentInc(cnt), spentFormat)
                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentCum(cnt), spentFormat)
                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(cnt), nominalFormat)
                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctInc(cnt), percentFormat)
                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctCum(cnt), percentFormat)

                    ' Design 2 always shows the BE total series, whatever the section or
                    ' direction.
                    Case 2

                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(cnt), infoFormat)
                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(cnt), spentFormat)
                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(cnt), spentFormat)
                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(cnt), nominalFormat)
                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(cnt), percentFormat)
                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(cnt), percentFormat)

                    ' For design 3 the test direction is read from looks(lookIndex).BE, not from
                    ' looks(0). Section 0 matches neither branch, so a section 0 table of design 3
                    ' gets numbered rows with empty data columns.
                    Case 3

                        Select Case looks(lookIndex).BE.TestDirection

                            ' With direction 1, section 1 takes the BE upper series, section 2 the
                            ' BH lower series and section 3 the BE total series. Direction 0 below
                            ' swaps upper and lower in sections 1 and 2.
                            Case 1


                                Select Case section

                                    Case 1

                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(cnt), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentInc(cnt), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentCum(cnt), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(cnt), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctInc(cnt), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctCum(cnt), percentFormat)

                                    Case 2

                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(cnt), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentInc(cnt), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentCum(cnt), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BH.NominalLevel(cnt), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentPctInc(cnt), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentPctCum(cnt), percentFormat)

                                    Case 3

                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(cnt), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(cnt), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(cnt), spentFormat)

                                        ' In section 3 column 4 holds no nominal level. Row 1
                                        ' shows a fixed resource text, and every later row, row 2
                                        ' included, is blank.
                                        Select Case cnt

                                            Case 1

                                                rowValues(4) = StringTable.GetResourceString(834185)

                                            Case 2

                                                rowValues(4) = ""

                                            Case Else

                                                rowValues(4) = ""

                                        End Select

                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(cnt), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(cnt), percentFormat)

                                End Select

                            ' This is the mirror of the direction-1 branch: section 1 uses the BE
                            ' lower series and section 2 uses the BH upper series. Section 3 is
                            ' identical in both directions.
                            Case 0

                                Select Case section

                                    Case 1

                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(cnt), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentInc(cnt), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentCum(cnt), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(cnt), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctInc(cnt), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctCum(cnt), percentFormat)

                                    Case 2

                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(cnt), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentInc(cnt), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentCum(cnt), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BH.NominalLevel(cnt), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentPctInc(cnt), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentPctCum(cnt), percentFormat)

                                    Case 3

                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(cnt), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(cnt), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(cnt), spentFormat)

                                        ' As in direction 1, only the first row's column 4 carries
                                        ' text, and all later rows leave it empty.
                                        Select Case cnt

                                            Case 1

                                                rowValues(4) = StringTable.GetResourceString(834185)

                                            Case 2

                                                rowValues(4) = ""

                                            Case Else

                                                rowValues(4) = ""

                                        End Select

                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(cnt), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(cnt), percentFormat)

                                End Select

                        End Select

                    ' Designs 4 and 7 fill data only for section 0, taking the BE upper series for
                    ' direction 1 and the BE lower series for direction 0. Sections 1 to 3 give
                    ' rows that hold just the look number.
                    Case 4, 7

                        Select Case looks(lookIndex).BE.TestDirection

                            Case 1

                                Select Case section

                                    Case 0

                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(cnt), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentInc(cnt), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentCum(cnt), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(cnt), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctInc(cnt), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctCum(cnt), percentFormat)

                                End Select

                            Case 0

                                Select Case section

                                    Case 0

                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(cnt), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentInc(cnt), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentCum(cnt), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(cnt), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctInc(cnt), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctCum(cnt), percentFormat)

                                End Select

                        End Select

                    ' Designs 5 and 8 behave like design 2 and show the BE total series for every
                    ' section and direction, nominal level included.
                    Case 5, 8

                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(cnt), infoFormat)
                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(cnt), spentFormat)
                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(cnt), spentFormat)
                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(cnt), nominalFormat)
                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(cnt), percentFormat)
                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(cnt), percentFormat)

                    ' Designs 6 and 9 follow the same section and direction rules as design 3,
                    ' field for field, including the fixed text in row 1 of section 3 and the
                    ' empty rows for section 0.
                    Case 6, 9

                        Select Case looks(lookIndex).BE.TestDirection

                            Case 1

                                Select Case section

                                    Case 1

                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(cnt), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentInc(cnt), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentCum(cnt), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(cnt), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctInc(cnt), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctCum(cnt), percentFormat)

                                    Case 2

                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(cnt), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentInc(cnt), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentCum(cnt), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BH.NominalLevel(cnt), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentPctInc(cnt), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentPctCum(cnt), percentFormat)

                                    Case 3

                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(cnt), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(cnt), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(cnt), spentFormat)

                                        ' The same column 4 rule as for design 3 applies: fixed
                                        ' text on row 1 and an empty string after it.
                                        Select Case cnt

                                            Case 1

                                                rowValues(4) = StringTable.GetResourceString(834185)

                                            Case 2

                                                rowValues(4) = ""

                                            Case Else

                                                rowValues(4) = ""

                                        End Select

                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(cnt), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(cnt), percentFormat)

                                End Select

                            Case 0

                                Select Case section

                                    Case 1

                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(cnt), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentInc(cnt), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentCum(cnt), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(cnt), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctInc(cnt), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctCum(cnt), percentFormat)

                                    Case 2

                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(cnt), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentInc(cnt), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentCum(cnt), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BH.NominalLevel(cnt), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentPctInc(cnt), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentPctCum(cnt), percentFormat)

                                    Case 3

                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(cnt), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(cnt), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(cnt), spentFormat)

                                        ' This is the direction-0 copy of the rule above. Only cnt
                                        ' = 1 gets the fixed text.
                                        Select Case cnt

                                            Case 1

                                                rowValues(4) = StringTable.GetResourceString(834185)

                                            Case 2

                                                rowValues(4) = ""

                                            Case Else

                                                rowValues(4) = ""

                                        End Select

                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(cnt), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(cnt), percentFormat)

                                End Select

                        End Select

                End Select
                '
                ' COUNTER.
                '
                rowCount = rowCount + 1

                ' Only slots 0 to 6 are written, which matches the seven header columns. The
                ' trailing empty string and 0 are passed unchanged on every row.
                Call ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(1), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, _
                                     rowValues(5), 0, rowValues(6), 0, report, "", 0)


            Next

            ' This is true exactly when the loop wrote at least one row with cnt greater than
            ' lookIndex, so the footer appears just when some row carried the suffix. For example,
            ' lookIndex = 4 with lookCount = 4 gives no footer, while lookIndex = 2 gives one.
            If lookIndex < lookCount Then

                Call ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1942706), 0, report, 0)

            End If


        Else
            ' On the error path the title is always the section 0 title, whatever section was
            ' passed. No rows are written, and rowCount and rowValues keep the values they came in
            ' with.
            Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109699), 0, report)
            ' An empty subheading is written before the message line. The message therefore sits
            ' one line below the title.
            Call ArgumentBridge.AddFirstSubheading("", 0, report, 3)
            ' This is the only text the error path adds after the title. Nothing in this method
            ' uses errorCode beyond the zero test.
            Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942729), 0, report, 3)
        End If


        ' Every path reaches this call: the normal table, an empty loop and the error message.
        ' Each therefore gets the same centered layout, precision and margins, and changing these
        ' arguments changes all three.
        Call ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", _
                        ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double], 1, 0.25F, _
                        0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, _
                        0.25F, 0.25F, 0.25F, 0.5F, 0.5F)

    End Sub

#End Region

End Module
