' Builds one report table of spent amounts per look from an array of look records and writes it
' into the output object through ArgumentBridge calls. When errorCode is zero, a single routine
' writes a title and subheadings chosen by boundKind, then up to four header rows, then one row
' per look. Each row's columns are read from the BE or BH record of looks(designIndex), chosen by
' looks(0).GSDesign, the test direction and boundKind. When errorCode is nonzero it writes only a
' title and a message instead. On both paths the routine ends by applying a fixed set of layout
' settings to the same output object, after all content has been added.
Partial Module DesignReportWriter

#Region " GSDs "

    ''' <summary>
    ''' Fills output with the table for one design entry. looks(0) supplies the design type and the
    ''' bound names used in the headings, while looks(designIndex) supplies every numeric cell, so
    ''' the two can be different entries. The routine writes back to the caller only three things.
    ''' rowCount ends equal to lookCount when lookCount is at least one and is untouched on the
    ''' error path. rowValues is left holding the last row. Element 0 of
    ''' looks(designIndex).BE.LoSpentCum is set to zero. The format strings are passed unchanged to
    ''' ValueFormatter.FormatValue.
    ''' </summary>
    Private Sub FillSpentLevelRows(ByRef boundKind As Integer, _
                                   ByVal designIndex As Integer, _
                                   ByRef lookCount As Integer, _
                                   ByRef looks() As DesignModel.LookType, _
                                   ByRef rowCount As Integer, _
                                   ByRef errorCode As Integer, _
                                   ByRef alpha As Double, _
                                   ByRef spentFormat As String, _
                                   ByRef otherFormat As String, _
                                   ByRef infoFormat As String, _
                                   ByRef levelFormat As String, _
                                   ByRef percentFormat As String, _
                                   ByRef rowValues() As Object, _
                                   ByRef rulers() As PanelObjects.RulerType, _
                                   ByRef output As PanelObjects.HeType)

        ' Any nonzero errorCode skips the whole table and goes to the short message in the Else
        ' branch.
        If errorCode = 0 Then

            Dim ii As Integer
            Dim jj As Integer
            ' jj and rowCount together act as the headings-not-yet-written flag for the loop; both
            ' start at zero so the heading block runs on the first pass.
            jj = 0
            rowCount = 0
            ' Element 0 of the cumulative lower array is set to zero in the caller's looks array
            ' before any row is read; the loop itself reads only indices 1 to lookCount, so this
            ' slot is not printed here.
            looks(designIndex).BE.LoSpentCum(0) = 0.0#

            ' Looks are numbered from 1, so every per-look array read below needs an upper bound
            ' of at least lookCount. If lookCount is below 1 the body never runs: no title, no
            ' headings and no rows are written, and rowCount stays zero.
            For ii = 1 To lookCount
                ' On the first pass both counters are zero; jj is then set to 1 and rowCount is
                ' incremented at the end of the pass. For lookCount = 4 the headings are therefore
                ' written once, before row 1, and rows 2 to 4 follow with none. Because Or
                ' evaluates both sides, resetting either counter inside the loop would bring the
                ' headings back.
                If rowCount = 0 Or jj = 0 Then

                    jj = 1

                    ' boundKind picks the table title; values 0 to 3 each have their own title
                    ' text, and any other value writes no title.
                    Select Case boundKind
                        Case 0
                            Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109699), 0, output)
                        Case 1
                            Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942062), 0, output)
                        Case 2
                            Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942139), 0, output)
                        Case 3
                            Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942216), 0, output)
                    End Select

                    ' The first subheading is alpha formatted with spentFormat, written whatever
                    ' boundKind is.
                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942303), 0, ValueFormatter.FormatValue(alpha, spentFormat), 0, output, 3)

                    ' The next subheading names the bound record taken from looks(0): BE for kinds
                    ' 0 and 1, BH for kind 2, and both for kind 3, where the BE line reuses the
                    ' kind-1 caption. Kinds outside 0 to 3 get no name line.
                    Select Case boundKind
                        Case 0
                            Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942354), 0, looks(0).BE.Name, 0, output, 3)
                        Case 1
                            Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942391), 0, looks(0).BE.Name, 0, output, 3)
                        Case 2
                            Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942458), 0, looks(0).BH.Name, 0, output, 3)
                        Case 3
                            Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942391), 0, looks(0).BE.Name, 0, output, 3)
                            Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942458), 0, looks(0).BH.Name, 0, output, 3)
                    End Select

                    ' Set up column information and print column headers.

                    Dim topHeader As String() = {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1942525), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478074), "", "", "", "", "", ""}
                    ' Each header row holds 13 cells, but only cells 0 to 6 are passed to the
                    ' output, matching the seven data columns written for every look. topHeader is
                    ' built inline, while the other three rows are filled through headerCells.
                    Dim headerCells(12) As String
                    headerCells(0) = StringTable.GetResourceString(281104)
                    headerCells(1) = StringTable.GetResourceString(1478227)
                    headerCells(2) = StringTable.GetResourceString(1478227)
                    headerCells(3) = StringTable.GetResourceString(1478227)
                    headerCells(4) = StringTable.GetResourceString(1942546)
                    headerCells(5) = StringTable.GetResourceString(1942567)
                    headerCells(6) = StringTable.GetResourceString(1942590)
                    headerCells(7) = ""
                    headerCells(8) = ""
                    headerCells(9) = ""
                    headerCells(10) = ""
                    headerCells(11) = ""
                    headerCells(12) = ""
                    Dim middleHeader As String() = headerCells
                    ' A new array is needed here because middleHeader still refers to the previous
                    ' one; refilling headerCells in place would overwrite the middle row as well.
                    headerCells = New String(12) {}
                    headerCells(0) = StringTable.GetResourceString(281104)
                    headerCells(1) = StringTable.GetResourceString(74411)
                    headerCells(2) = StringTable.GetResourceString(74434)
                    headerCells(3) = StringTable.GetResourceString(1942590)
                    headerCells(4) = StringTable.GetResourceString(1942613)
                    headerCells(5) = StringTable.GetResourceString(74434)
                    headerCells(6) = StringTable.GetResourceString(1942567)
                    headerCells(7) = ""
                    headerCells(8) = ""
                    headerCells(9) = ""
                    headerCells(10) = ""
                    headerCells(11) = ""
                    headerCells(12) = ""
                    Dim lowerHeader As String() = headerCells
                    ' Same reallocation for the same reason: lowerHeader keeps its own array while
                    ' bottomHeader gets a new one.
                    headerCells = New String(12) {}
                    headerCells(0) = StringTable.GetResourceString(74400)
                    headerCells(1) = StringTable.GetResourceString(1942634)
                    headerCells(2) = StringTable.GetResourceString(1942657)
                    headerCells(3) = StringTable.GetResourceString(74434)
                    headerCells(4) = StringTable.GetResourceString(1942680)
                    headerCells(5) = StringTable.GetResourceString(1942657)
                    headerCells(6) = StringTable.GetResourceString(74434)
                    headerCells(7) = ""
                    headerCells(8) = ""
                    headerCells(9) = ""
                    headerCells(10) = ""
                    headerCells(11) = ""
                    headerCells(12) = ""
                    Dim bottomHeader As String() = headerCells

                    ' The top header row is written only for GSDesign 2, 3, 5, 6, 8 and 9. Per the
                    ' Select below, these are the types whose rows can draw on TotSpent or BH
                    ' columns. Types 1, 4 and 7 read only BE lower or upper arrays and start at
                    ' the middle header row.
                    If looks(0).GSDesign = 2 Or looks(0).GSDesign = 3 Or looks(0).GSDesign = 5 Or looks(0).GSDesign = 6 Or looks(0).GSDesign = 8 Or looks(0).GSDesign = 9 Then

                        ' Each InvokeLateCall passes seven cell texts, each followed by a 0
                        ' argument, and then the output object.
                        Call ArgumentBridge.InvokeLateCall(topHeader(0), 0, topHeader(1), 0, topHeader(2), 0, topHeader(3), 0, topHeader(4), 0, topHeader(5), 0, topHeader(6), 0, output)

                    End If

                    ' The middle, lower and bottom rows are written in that order after the
                    ' optional top row. They always precede the first data row, because this block
                    ' runs before that row is appended.
                    Call ArgumentBridge.InvokeLateCall(middleHeader(0), 0, middleHeader(1), 0, middleHeader(2), 0, middleHeader(3), 0, middleHeader(4), 0, middleHeader(5), 0, middleHeader(6), 0, output)

                    Call ArgumentBridge.InvokeLateCall(lowerHeader(0), 0, lowerHeader(1), 0, lowerHeader(2), 0, lowerHeader(3), 0, lowerHeader(4), 0, lowerHeader(5), 0, lowerHeader(6), 0, output)

                    Call ArgumentBridge.InvokeLateCall(bottomHeader(0), 0, bottomHeader(1), 0, bottomHeader(2), 0, bottomHeader(3), 0, bottomHeader(4), 0, bottomHeader(5), 0, bottomHeader(6), 0, output)
                End If

                ' ReDim without Preserve reallocates eleven empty slots on every look. A cell that
                ' the Select below does not set is therefore Nothing, never a value carried over
                ' from the previous row. Only slots 0 to 6 are filled and passed on.
                ReDim rowValues(10)
                ' Column 0 is the look number itself, starting at 1.
                rowValues(0) = ii.ToString

                ' Looks numbered above designIndex get the text of resource 1942701 appended to
                ' their label. For designIndex = 2 and lookCount = 4, the labels are 1 and 2, then
                ' 3 and 4 with that text added.
                If ii > designIndex Then

                    rowValues(0) &= StringTable.GetResourceString(1942701)
                End If

                ' The column source is chosen by looks(0).GSDesign. In every filled case, column 1
                ' is InfoPropsAct and columns 2 and 3 are the incremental and cumulative spent
                ' amounts. Column 4 is the nominal level, and columns 5 and 6 are the incremental
                ' and cumulative percentages, all read at index ii of looks(designIndex). GSDesign
                ' values outside 1 to 9 match no case, so columns 1 to 6 stay empty while the row
                ' is still written with its label.
                Select Case looks(0).GSDesign

                    ' Type 1 reads the BE lower arrays whatever boundKind and TestDirection are.
                    Case 1
                        rowValues(1) = ValueFormatter.FormatValue(looks(designIndex).InfoPropsAct(ii), infoFormat)
                        rowValues(2) = ValueFormatter.FormatValue(looks(designIndex).BE.LoSpentInc(ii), spentFormat)
                        rowValues(3) = ValueFormatter.FormatValue(looks(designIndex).BE.LoSpentCum(ii), spentFormat)
                        rowValues(4) = ValueFormatter.FormatValue(looks(designIndex).BE.NominalLevel(ii), levelFormat)
                        rowValues(5) = ValueFormatter.FormatValue(looks(designIndex).BE.LoSpentPctInc(ii), percentFormat)
                        rowValues(6) = ValueFormatter.FormatValue(looks(designIndex).BE.LoSpentPctCum(ii), percentFormat)
                    ' Type 2 reads the BE total arrays whatever boundKind and TestDirection are.
                    Case 2
                        rowValues(1) = ValueFormatter.FormatValue(looks(designIndex).InfoPropsAct(ii), infoFormat)
                        rowValues(2) = ValueFormatter.FormatValue(looks(designIndex).BE.TotSpentInc(ii), spentFormat)
                        rowValues(3) = ValueFormatter.FormatValue(looks(designIndex).BE.TotSpentCum(ii), spentFormat)
                        rowValues(4) = ValueFormatter.FormatValue(looks(designIndex).BE.NominalLevel(ii), levelFormat)
                        rowValues(5) = ValueFormatter.FormatValue(looks(designIndex).BE.TotSpentPctInc(ii), percentFormat)
                        rowValues(6) = ValueFormatter.FormatValue(looks(designIndex).BE.TotSpentPctCum(ii), percentFormat)
                    ' Type 3 depends on BE.TestDirection and boundKind together. boundKind 0, or a
                    ' direction other than 0 or 1, matches no inner case and leaves columns 1 to 6
                    ' empty.
                    Case 3

                        Select Case looks(designIndex).BE.TestDirection

                            ' With direction 1, boundKind 1 reads the BE upper arrays and
                            ' boundKind 2 reads the BH lower arrays; the direction 0 branch swaps
                            ' both sides.
                            Case 1
                                Select Case boundKind
                                    Case 1
                                        rowValues(1) = ValueFormatter.FormatValue(looks(designIndex).InfoPropsAct(ii), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(designIndex).BE.HiSpentInc(ii), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(designIndex).BE.HiSpentCum(ii), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(designIndex).BE.NominalLevel(ii), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(designIndex).BE.HiSpentPctInc(ii), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(designIndex).BE.HiSpentPctCum(ii), percentFormat)
                                    Case 2
                                        rowValues(1) = ValueFormatter.FormatValue(looks(designIndex).InfoPropsAct(ii), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(designIndex).BH.LoSpentInc(ii), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(designIndex).BH.LoSpentCum(ii), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(designIndex).BH.NominalLevel(ii), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(designIndex).BH.LoSpentPctInc(ii), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(designIndex).BH.LoSpentPctCum(ii), percentFormat)

                                    ' boundKind 3 reads the BE totals, but the level column shows
                                    ' no per-look number. Look 1 shows resource string 834185 and
                                    ' every later look shows an empty string, since Case 2 and
                                    ' Case Else give the same result.
                                    Case 3
                                        rowValues(1) = ValueFormatter.FormatValue(looks(designIndex).InfoPropsAct(ii), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(designIndex).BE.TotSpentInc(ii), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(designIndex).BE.TotSpentCum(ii), spentFormat)
                                        Select Case ii
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = ValueFormatter.FormatValue(looks(designIndex).BE.TotSpentPctInc(ii), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(designIndex).BE.TotSpentPctCum(ii), percentFormat)

                                End Select

                            ' Mirror of direction 1: BE lower arrays for boundKind 1, BH upper
                            ' arrays for boundKind 2, and the same totals layout for boundKind 3.
                            Case 0

                                Select Case boundKind
                                    Case 1

                                        rowValues(1) = ValueFormatter.FormatValue(looks(designIndex).InfoPropsAct(ii), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(designIndex).BE.LoSpentInc(ii), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(designIndex).BE.LoSpentCum(ii), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(designIndex).BE.NominalLevel(ii), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(designIndex).BE.LoSpentPctInc(ii), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(designIndex).BE.LoSpentPctCum(ii), percentFormat)
                                    Case 2
                                        rowValues(1) = ValueFormatter.FormatValue(looks(designIndex).InfoPropsAct(ii), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(designIndex).BH.HiSpentInc(ii), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(designIndex).BH.HiSpentCum(ii), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(designIndex).BH.NominalLevel(ii), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(designIndex).BH.HiSpentPctInc(ii), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(designIndex).BH.HiSpentPctCum(ii), percentFormat)

                                    ' Same as the boundKind 3 branch for direction 1. With
                                    ' lookCount = 3 the level cells come out as the text of
                                    ' 834185, then empty, then empty.
                                    Case 3
                                        rowValues(1) = ValueFormatter.FormatValue(looks(designIndex).InfoPropsAct(ii), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(designIndex).BE.TotSpentInc(ii), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(designIndex).BE.TotSpentCum(ii), spentFormat)
                                        Select Case ii
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = ValueFormatter.FormatValue(looks(designIndex).BE.TotSpentPctInc(ii), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(designIndex).BE.TotSpentPctCum(ii), percentFormat)

                                End Select
                        End Select
                    ' Types 4 and 7 fill cells only for boundKind 0: BE upper arrays when the
                    ' direction is 1, BE lower arrays when it is 0. Any other boundKind leaves
                    ' columns 1 to 6 empty on every row, though labels and headings are still
                    ' written.
                    Case 4, 7

                        Select Case looks(designIndex).BE.TestDirection

                            Case 1
                                Select Case boundKind
                                    Case 0
                                        rowValues(1) = ValueFormatter.FormatValue(looks(designIndex).InfoPropsAct(ii), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(designIndex).BE.HiSpentInc(ii), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(designIndex).BE.HiSpentCum(ii), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(designIndex).BE.NominalLevel(ii), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(designIndex).BE.HiSpentPctInc(ii), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(designIndex).BE.HiSpentPctCum(ii), percentFormat)
                                End Select
                            Case 0
                                Select Case boundKind
                                    Case 0
                                        rowValues(1) = ValueFormatter.FormatValue(looks(designIndex).InfoPropsAct(ii), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(designIndex).BE.LoSpentInc(ii), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(designIndex).BE.LoSpentCum(ii), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(designIndex).BE.NominalLevel(ii), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(designIndex).BE.LoSpentPctInc(ii), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(designIndex).BE.LoSpentPctCum(ii), percentFormat)
                                End Select
                        End Select
                    ' Types 5 and 8 read the BE totals with a numeric level on every look,
                    ' regardless of direction and boundKind. This differs from the boundKind 3
                    ' branches of types 3, 6 and 9, which blank the level after look 1.
                    Case 5, 8
                        rowValues(1) = ValueFormatter.FormatValue(looks(designIndex).InfoPropsAct(ii), infoFormat)
                        rowValues(2) = ValueFormatter.FormatValue(looks(designIndex).BE.TotSpentInc(ii), spentFormat)
                        rowValues(3) = ValueFormatter.FormatValue(looks(designIndex).BE.TotSpentCum(ii), spentFormat)
                        rowValues(4) = ValueFormatter.FormatValue(looks(designIndex).BE.NominalLevel(ii), levelFormat)
                        rowValues(5) = ValueFormatter.FormatValue(looks(designIndex).BE.TotSpentPctInc(ii), percentFormat)
                        rowValues(6) = ValueFormatter.FormatValue(looks(designIndex).BE.TotSpentPctCum(ii), percentFormat)
                    ' Types 6 and 9 use the same direction and boundKind mapping as type 3.
                    ' Direction 1 pairs BE upper with BH lower, and direction 0 pairs BE lower
                    ' with BH upper.
                    Case 6, 9

                        Select Case looks(designIndex).BE.TestDirection
                            Case 1
                                Select Case boundKind
                                    Case 1
                                        rowValues(1) = ValueFormatter.FormatValue(looks(designIndex).InfoPropsAct(ii), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(designIndex).BE.HiSpentInc(ii), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(designIndex).BE.HiSpentCum(ii), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(designIndex).BE.NominalLevel(ii), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(designIndex).BE.HiSpentPctInc(ii), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(designIndex).BE.HiSpentPctCum(ii), percentFormat)
                                    Case 2
                                        rowValues(1) = ValueFormatter.FormatValue(looks(designIndex).InfoPropsAct(ii), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(designIndex).BH.LoSpentInc(ii), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(designIndex).BH.LoSpentCum(ii), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(designIndex).BH.NominalLevel(ii), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(designIndex).BH.LoSpentPctInc(ii), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(designIndex).BH.LoSpentPctCum(ii), percentFormat)

                                    Case 3
                                        rowValues(1) = ValueFormatter.FormatValue(looks(designIndex).InfoPropsAct(ii), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(designIndex).BE.TotSpentInc(ii), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(designIndex).BE.TotSpentCum(ii), spentFormat)
                                        Select Case ii
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = ValueFormatter.FormatValue(looks(designIndex).BE.TotSpentPctInc(ii), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(designIndex).BE.TotSpentPctCum(ii), percentFormat)

                                End Select

                            ' Direction 0 for types 6 and 9: BE lower for boundKind 1, BH upper
                            ' for boundKind 2, BE totals with the level shown only on look 1 for
                            ' boundKind 3.
                            Case 0
                                Select Case boundKind

                                    Case 1
                                        rowValues(1) = ValueFormatter.FormatValue(looks(designIndex).InfoPropsAct(ii), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(designIndex).BE.LoSpentInc(ii), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(designIndex).BE.LoSpentCum(ii), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(designIndex).BE.NominalLevel(ii), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(designIndex).BE.LoSpentPctInc(ii), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(designIndex).BE.LoSpentPctCum(ii), percentFormat)
                                    Case 2
                                        rowValues(1) = ValueFormatter.FormatValue(looks(designIndex).InfoPropsAct(ii), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(designIndex).BH.HiSpentInc(ii), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(designIndex).BH.HiSpentCum(ii), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(designIndex).BH.NominalLevel(ii), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(designIndex).BH.HiSpentPctInc(ii), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(designIndex).BH.HiSpentPctCum(ii), percentFormat)

                                    Case 3
                                        rowValues(1) = ValueFormatter.FormatValue(looks(designIndex).InfoPropsAct(ii), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(designIndex).BE.TotSpentInc(ii), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(designIndex).BE.TotSpentCum(ii), spentFormat)
                                        Select Case ii
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = ValueFormatter.FormatValue(looks(designIndex).BE.TotSpentPctInc(ii), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(designIndex).BE.TotSpentPctCum(ii), percentFormat)

                                End Select
                        End Select
                End Select

                ' rowCount counts the rows written. Once it is nonzero, together with jj, it keeps
                ' the heading block from running again.
                rowCount += 1

                ' Seven cells, each followed by 0, then output, an empty string and 0. Cells the
                ' Select left as Nothing are passed as they are, so the row still appears with its
                ' label.
                Call ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(1), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, output, "", 0)

            Next

            ' The footer is written exactly when at least one row above carried the label suffix
            ' added for looks past designIndex. With designIndex 2 and lookCount 3, look 3 is
            ' suffixed and the footer appears. With designIndex 3 and lookCount 3, neither
            ' happens.
            If designIndex < lookCount Then

                Call ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1942706), 0, output, 0)

            End If

        Else

            ' The error path writes the same title text that boundKind 0 uses, then an empty
            ' subheading, then a single message subheading. It writes no header or data rows and
            ' leaves rowCount, rowValues and looks as the caller passed them.
            Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109699), 0, output)
            Call ArgumentBridge.AddFirstSubheading("", 0, output, 3)

            Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942729), 0, output, 3)

        End If

        ' This runs on both paths, after all content has been added to output. The layout, decimal
        ' format, title kind, precision and numeric settings are fixed here and do not depend on
        ' any parameter.
        Call ArgumentBridge.ApplyReportSettings(output, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0!, 0.25!, 0.5!, 1, 0.5!, 0.5!, 0.5!, 0.5!, 0.25!, 0.25!, 0.25!, 0.5!, 0.5!)

    End Sub


#End Region

End Module
