' Writes a per-stage spending table into a report object through ArgumentBridge. For each stage it
' picks one set of arrays (BE or BH; low, high or total) from the design code, the test direction
' and boundKind. The routine first writes a title, an alpha subheading, bound-name subheadings and
' up to four header lines. It then appends one seven-column row per stage and finally applies
' fixed layout settings. Values come from the look at lookIndex, but the design code and bound
' names come from looks(0); a report mode other than 0 writes only a title and a message.
Imports System.Math
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports Nevron.Chart
Imports Nevron.Chart.WinForm

Partial Module GroupSequentialReport2
#Region "Numbers"

    ''' <summary>
    ''' Builds the table for one look. Preconditions: lookIndex and 0 must both be valid indexes
    ''' into looks. Every per-stage array that is read must accept indexes 1 through lookCount,
    ''' because stage runs over that range. On return, rowCount holds the number of rows appended
    ''' and rowValues holds the buffer of the last row. The routine also writes into
    ''' looks(lookIndex).BE.LoSpentCum, so the change is visible to the caller.
    ''' </summary>
    Private Sub FillSpendingTable( _
        ByRef boundKind As Integer, _
        ByVal lookIndex As Integer, _
        ByRef lookCount As Integer, _
        ByRef looks As DesignModel.LookType(), _
        ByRef rowCount As Integer, _
        ByRef reportMode As Integer, _
        ByRef alpha As Double, _
        ByRef spentFormat As String, _
        ByRef otherFormat As String, _
        ByRef infoFormat As String, _
        ByRef levelFormat As String, _
        ByRef percentFormat As String, _
        ByRef rowValues As Object(), _
        ByRef rulers As PanelObjects.RulerType(), _
        ByRef report As PanelObjects.HeType)

        ' Only mode 0 produces the table. Any other value falls to the Case Else branch, which
        ' appends no rows and leaves rowCount as the caller passed it.
        Select Case reportMode

            Case 0
                ' Tracks whether the header block has been written in this call. It works together
                ' with the rowCount reset on the next line.
                Dim headerWritten As Integer = 0
                rowCount = 0
                ' Slot 0 of the lower cumulative array is set to 0, while the loop below reads
                ' only slots 1 through lookCount. Because the look's BE data belongs to the
                ' caller's looks array, this zero persists after the call returns.
                looks(lookIndex).BE.LoSpentCum(0) = 0
                ' One row per stage. If lookCount is below 1 the body never runs, so no header and
                ' no rows are written and rowCount stays 0.
                For stage As Integer = 1 To lookCount
                    ' rowCount was just reset to 0, so this test is true only on stage 1. From
                    ' then on, rowCount is at least 1 and headerWritten is 1, so the header block
                    ' appears once per call. Or evaluates both sides, which has no effect here.
                    If (rowCount = 0 Or headerWritten = 0) Then
                        headerWritten = 1
                        ' The title depends on boundKind 0 through 3. Any other value writes no
                        ' title, but the alpha line, header rows and data rows are still written.
                        Select Case boundKind
                            Case 0
                                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109699), 0, report)
                            Case 1
                                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942062), 0, report)
                            Case 2
                                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942139), 0, report)
                            Case 3
                                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942216), 0, report)
                        End Select
                        Dim alphaLabel As String = StringTable.GetResourceString(1942303)
                        Dim alphaIndent As Integer = 0
                        Dim alphaText As String
                        ' Alpha is formatted with spentFormat, the same format used for the spent
                        ' amounts in columns 2 and 3, so these figures print with matching
                        ' precision.
                        alphaText = ValueFormatter.FormatValue(alpha, spentFormat)
                        ArgumentBridge.AddFirstSubheading(alphaLabel, alphaIndent, alphaText, 0, report, 3)

                        ' The bound names always come from looks(0), not from looks(lookIndex).
                        ' boundKind 0 and 1 show the BE name, 2 shows the BH name, and 3 shows
                        ' both, BE first. Cases 1 and 3 use the same label resource for the BE
                        ' line.
                        Select Case boundKind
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
                        ' Each of the four header rows is built with 13 slots, but only slots 0
                        ' through 6 are passed on below. That matches the seven cells of each data
                        ' row; the trailing empty entries are never read.
                        Dim designHeader() As String = New String(12) {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1942525), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478074), "", "", "", "", "", ""}
                        Dim firstHeader() As String = New String(12) {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1942546), StringTable.GetResourceString(1942567), StringTable.GetResourceString(1942590), "", "", "", "", "", ""}
                        Dim secondHeader() As String = New String(12) {StringTable.GetResourceString(281104), StringTable.GetResourceString(74411), StringTable.GetResourceString(74434), StringTable.GetResourceString(1942590), StringTable.GetResourceString(1942613), StringTable.GetResourceString(74434), StringTable.GetResourceString(1942567), "", "", "", "", "", ""}
                        Dim thirdHeader() As String = New String(12) {StringTable.GetResourceString(74400), StringTable.GetResourceString(1942634), StringTable.GetResourceString(1942657), StringTable.GetResourceString(74434), StringTable.GetResourceString(1942680), StringTable.GetResourceString(1942657), StringTable.GetResourceString(74434), "", "", "", "", "", ""}
                        ' The extra top header line is written only for design codes 2, 3, 5, 6, 8
                        ' and 9. For example, GSDesign 5 gives four header lines, while GSDesign
                        ' 1, 4 or 7 gives three, starting with firstHeader.
                        If (looks(0).GSDesign = 2 Or looks(0).GSDesign = 3 Or looks(0).GSDesign = 5 Or looks(0).GSDesign = 6 Or looks(0).GSDesign = 8 Or looks(0).GSDesign = 9) Then
                            ' Each cell text is followed by a 0 argument and the report comes
                            ' last. Data rows use the same text-then-0 pairing in
                            ' AppendNumberedValues.
                            ArgumentBridge.InvokeLateCall(designHeader(0), 0, designHeader(1), 0, designHeader(2), 0, designHeader(3), 0, designHeader(4), 0, designHeader(5), 0, designHeader(6), 0, report)
                        End If
                        ArgumentBridge.InvokeLateCall(firstHeader(0), 0, firstHeader(1), 0, firstHeader(2), 0, firstHeader(3), 0, firstHeader(4), 0, firstHeader(5), 0, firstHeader(6), 0, report)
                        ArgumentBridge.InvokeLateCall(secondHeader(0), 0, secondHeader(1), 0, secondHeader(2), 0, secondHeader(3), 0, secondHeader(4), 0, secondHeader(5), 0, secondHeader(6), 0, report)
                        ArgumentBridge.InvokeLateCall(thirdHeader(0), 0, thirdHeader(1), 0, thirdHeader(2), 0, thirdHeader(3), 0, thirdHeader(4), 0, thirdHeader(5), 0, thirdHeader(6), 0, report)
                    End If
                    ' A new 11-slot buffer is made for each stage, so nothing carries over from
                    ' the previous row. Slots 7 through 10 are never filled. Any of slots 1
                    ' through 6 that no branch below assigns is still Nothing when the row is
                    ' appended.
                    rowValues = New Object(10) {}
                    rowValues(0) = stage.ToString
                    ' Stages after lookIndex get an extra suffix on their number. Example: with
                    ' lookCount 4 and lookIndex 2, rows 3 and 4 are marked and rows 1 and 2 are
                    ' not. With lookIndex 4, no row is marked.
                    If (stage > lookIndex) Then
                        rowValues(0) &= StringTable.GetResourceString(1942701)
                    End If
                    ' The array family is chosen by looks(0).GSDesign. Codes 1, 2, 5 and 8 ignore
                    ' both the test direction and boundKind. Codes 3, 4, 6, 7 and 9 branch on
                    ' looks(lookIndex).BE.TestDirection and then on boundKind. A code outside 1
                    ' through 9 fills only the stage column.
                    Select Case looks(0).GSDesign
                        ' Reads the lower-bound arrays of BE, with the numeric nominal level in
                        ' column 4.
                        Case 1
                            rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), infoFormat)
                            rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentInc(stage), spentFormat)
                            rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentCum(stage), spentFormat)
                            rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(stage), levelFormat)
                            rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctInc(stage), percentFormat)
                            rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctCum(stage), percentFormat)
                        ' Reads the total arrays of BE. The nominal level is still taken from
                        ' BE.NominalLevel.
                        Case 2
                            rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), infoFormat)
                            rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(stage), spentFormat)
                            rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(stage), spentFormat)
                            rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(stage), levelFormat)
                            rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(stage), percentFormat)
                            rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(stage), percentFormat)
                        ' Only TestDirection 1 and 0 are handled. Within each direction, only
                        ' boundKind 1, 2 and 3 fill cells, so boundKind 0 leaves slots 1 through 6
                        ' unassigned for this code.
                        Case 3
                            Select Case looks(lookIndex).BE.TestDirection
                                Case 1
                                    Select Case boundKind
                                        ' With direction 1, boundKind 1 reads the BE high arrays
                                        ' and boundKind 2 reads the BH low arrays. Each takes the
                                        ' nominal level from the same object it reads spending
                                        ' from.
                                        Case 1
                                            rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), infoFormat)
                                            rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentInc(stage), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentCum(stage), spentFormat)
                                            rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(stage), levelFormat)
                                            rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctInc(stage), percentFormat)
                                            rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctCum(stage), percentFormat)
                                        Case 2
                                            rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), infoFormat)
                                            rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentInc(stage), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentCum(stage), spentFormat)
                                            rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BH.NominalLevel(stage), levelFormat)
                                            rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentPctInc(stage), percentFormat)
                                            rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentPctCum(stage), percentFormat)
                                        ' boundKind 3 reads the BE totals. Column 4 gets a fixed
                                        ' text instead of a formatted nominal level, because one
                                        ' number cannot describe both bounds.
                                        Case 3
                                            rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), infoFormat)
                                            rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(stage), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(stage), spentFormat)
                                            ' Stage 1 gets resource 834185. Every later stage gets
                                            ' resource 864598, which both Case 2 and Case Else
                                            ' return; for example, stage 3 of 5 shows the same
                                            ' text as stage 2.
                                            Select Case stage
                                                Case 1
                                                    rowValues(4) = StringTable.GetResourceString(834185)
                                                Case 2
                                                    rowValues(4) = StringTable.GetResourceString(864598)
                                                Case Else
                                                    rowValues(4) = StringTable.GetResourceString(864598)
                                            End Select
                                            rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(stage), percentFormat)
                                            rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(stage), percentFormat)
                                    End Select
                                ' Direction 0 mirrors direction 1 with the sides swapped.
                                ' boundKind 1 now reads BE low and boundKind 2 reads BH high,
                                ' while boundKind 3 is the same as under direction 1.
                                Case 0
                                    Select Case boundKind
                                        Case 1
                                            rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), infoFormat)
                                            rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentInc(stage), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentCum(stage), spentFormat)
                                            rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(stage), levelFormat)
                                            rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctInc(stage), percentFormat)
                                            rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctCum(stage), percentFormat)
                                        Case 2
                                            rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), infoFormat)
                                            rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentInc(stage), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentCum(stage), spentFormat)
                                            rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BH.NominalLevel(stage), levelFormat)
                                            rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentPctInc(stage), percentFormat)
                                            rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentPctCum(stage), percentFormat)
                                        Case 3
                                            rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), infoFormat)
                                            rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(stage), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(stage), spentFormat)
                                            Select Case stage
                                                Case 1
                                                    rowValues(4) = StringTable.GetResourceString(834185)
                                                Case 2
                                                    rowValues(4) = StringTable.GetResourceString(864598)
                                                Case Else
                                                    rowValues(4) = StringTable.GetResourceString(864598)
                                            End Select
                                            rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(stage), percentFormat)
                                            rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(stage), percentFormat)
                                    End Select
                            End Select
                        ' Codes 4 and 7 fill cells only when boundKind is 0, reading BE alone.
                        ' Direction 1 selects the high arrays and direction 0 the low arrays.
                        ' Example: GSDesign 7 with direction 0 and boundKind 0 formats
                        ' BE.LoSpentInc(stage) into column 2 and BE.LoSpentCum(stage) into column
                        ' 3.
                        Case 4, 7
                            Select Case looks(lookIndex).BE.TestDirection
                                Case 1
                                    Select Case boundKind
                                        Case 0
                                            rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), infoFormat)
                                            rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentInc(stage), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentCum(stage), spentFormat)
                                            rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(stage), levelFormat)
                                            rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctInc(stage), percentFormat)
                                            rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctCum(stage), percentFormat)
                                    End Select
                                Case 0
                                    Select Case boundKind
                                        Case 0
                                            rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), infoFormat)
                                            rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentInc(stage), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentCum(stage), spentFormat)
                                            rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(stage), levelFormat)
                                            rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctInc(stage), percentFormat)
                                            rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctCum(stage), percentFormat)
                                    End Select
                            End Select
                        ' Codes 5 and 8 always read the BE totals and the numeric BE nominal
                        ' level, whatever the direction or boundKind.
                        Case 5, 8
                            rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), infoFormat)
                            rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(stage), spentFormat)
                            rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(stage), spentFormat)
                            rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(stage), levelFormat)
                            rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(stage), percentFormat)
                            rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(stage), percentFormat)
                        ' Codes 6 and 9 use the same selection as code 3. Keep the two blocks in
                        ' step when changing either one, because a change to one is not picked up
                        ' by the other.
                        Case 6, 9
                            Select Case looks(lookIndex).BE.TestDirection
                                Case 1
                                    Select Case boundKind
                                        Case 1
                                            rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), infoFormat)
                                            rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentInc(stage), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentCum(stage), spentFormat)
                                            rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(stage), levelFormat)
                                            rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctInc(stage), percentFormat)
                                            rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctCum(stage), percentFormat)
                                        Case 2
                                            rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), infoFormat)
                                            rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentInc(stage), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentCum(stage), spentFormat)
                                            rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BH.NominalLevel(stage), levelFormat)
                                            rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentPctInc(stage), percentFormat)
                                            rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentPctCum(stage), percentFormat)
                                        Case 3
                                            rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), infoFormat)
                                            rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(stage), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(stage), spentFormat)
                                            Select Case stage
                                                Case 1
                                                    rowValues(4) = StringTable.GetResourceString(834185)
                                                Case 2
                                                    rowValues(4) = StringTable.GetResourceString(864598)
                                                Case Else
                                                    rowValues(4) = StringTable.GetResourceString(864598)
                                            End Select
                                            rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(stage), percentFormat)
                                            rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(stage), percentFormat)
                                    End Select
                                Case 0
                                    Select Case boundKind
                                        Case 1
                                            rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), infoFormat)
                                            rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentInc(stage), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentCum(stage), spentFormat)
                                            rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(stage), levelFormat)
                                            rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctInc(stage), percentFormat)
                                            rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctCum(stage), percentFormat)
                                        Case 2
                                            rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), infoFormat)
                                            rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentInc(stage), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentCum(stage), spentFormat)
                                            rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BH.NominalLevel(stage), levelFormat)
                                            rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentPctInc(stage), percentFormat)
                                            rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentPctCum(stage), percentFormat)
                                        Case 3
                                            rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), infoFormat)
                                            rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(stage), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(stage), spentFormat)
                                            Select Case stage
                                                Case 1
                                                    rowValues(4) = StringTable.GetResourceString(834185)
                                                Case 2
                                                    rowValues(4) = StringTable.GetResourceString(864598)
                                                Case Else
                                                    rowValues(4) = StringTable.GetResourceString(864598)
                                            End Select
                                            rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(stage), percentFormat)
                                            rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(stage), percentFormat)
                                    End Select
                            End Select
                    End Select

                    ' The counter is raised before the append, so after the loop it equals
                    ' lookCount. The header test above also relies on it being non-zero after
                    ' stage 1.
                    rowCount += 1
                    ' Appends the seven cells in column order: stage, information value,
                    ' incremental spent, cumulative spent, nominal level or text, incremental
                    ' percent, cumulative percent. Each cell is paired with a 0, and an empty
                    ' string and 0 close the call.
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(1), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)
                Next stage
                ' The footer is written only when lookIndex is below lookCount, which is exactly
                ' when some rows received the stage suffix. With lookCount 4, lookIndex 2 writes
                ' it and lookIndex 4 does not.
                If (lookIndex < lookCount) Then ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1942706), 0, report, 0)
            ' Fallback for any report mode other than 0. Only a title and a message are written,
            ' with no header rows and no data rows.
            Case Else

                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109699), 0, report)
                ' This uses the short form of AddFirstSubheading with no value text, so an empty
                ' line comes before the message line.
                ArgumentBridge.AddFirstSubheading("", 0, report, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942729), 0, report, 3)
        End Select

        ' Runs for both branches, so the layout, precision and margin-like figures are the same
        ' whatever the report mode. These settings are fixed here and do not depend on any
        ' argument other than report.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)

    End Sub

#End Region


End Module
