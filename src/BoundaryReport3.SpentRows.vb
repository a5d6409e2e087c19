' Builds one page of a report that lists, for each look, the information level, the incremental
' and cumulative spent values, a nominal level and incremental and cumulative percentages.
' BuildSpentRows reads the chosen look's bound data from the looks array. It picks the columns
' from the design number in looks(0), the test direction, the bound side and a function ID. It
' sends a title, subheadings, header rows and one numbered row per look into the report. It then
' applies fixed page settings. When errorCode is non-zero, it writes only an error title and
' subheadings before applying the same settings.
Partial Module BoundaryReport3

    ''' <summary>
    ''' Writes the table for looks 1 to lookCount into report. All row data comes from
    ''' looks(lookIndex), so every per-look array there must be indexable up to lookCount. Design
    ''' number and bound names come from looks(0). If lookCount is below 1, the loop never runs, so
    ''' no title, headers or rows are written; only the footer check and page settings still apply.
    ''' </summary>
    Private Sub BuildSpentRows(ByRef boundSide As Integer, ByVal lookIndex As Integer, ByRef lookCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rowCount As Integer, ByRef errorCode As Integer, ByRef alpha As Double, ByRef spentFormat As String, ByRef extraFormat As String, ByRef infoFormat As String, ByRef nominalFormat As String, ByRef percentFormat As String, ByRef rowValues() As Object, ByRef rulers() As PanelObjects.RulerType, ByRef report As PanelObjects.HeType)
        ' headerDone and rowCount together make sure the title and header block are written once,
        ' ahead of the first row.
        Dim headerDone, look As Integer
        ' Any non-zero errorCode skips the table entirely and takes the error branch below;
        ' ApplyReportSettings runs in both cases.
        If errorCode = 0 Then
            headerDone = 0
            rowCount = 0
            ' Writes into the caller's looks array before any row is formatted, so the slot at
            ' index 0, which the loop below never reads, holds zero.
            looks(lookIndex).BE.LoSpentCum(0) = 0.0
            For look = 1 To lookCount
                ' Both counters are zero only on the first pass, because headerDone is set here
                ' and rowCount is incremented after every row. Later passes therefore skip this
                ' block.
                If rowCount = 0 Or headerDone = 0 Then
                    headerDone = 1
                    ' boundSide picks one of four titles. A value outside 0 to 3 leaves the report
                    ' untitled but still produces headers and rows.
                    Select Case boundSide
                        Case 0
                            SetReportTitle(GetResourceString(1943007), 0, report)
                        Case 1
                            SetReportTitle(GetResourceString(1943060), 0, report)
                        Case 2
                            SetReportTitle(GetResourceString(1943135), 0, report)
                        Case 3
                            SetReportTitle(GetResourceString(1943210), 0, report)
                    End Select
                    ' Designs above 3 get an extra subheading showing alpha, formatted with
                    ' spentFormat rather than a format of its own.
                    If looks(0).GSDesign > 3 Then
                        AddFirstSubheading(GetResourceString(1943313), 0, FormatValue(alpha, spentFormat), 0, report, 3)
                    End If
                    ' Side 0 and side 1 name the BFE bound, side 2 names the BFH bound, and side 3
                    ' lists both with the side 1 and side 2 labels.
                    Select Case boundSide
                        Case 0
                            AddFirstSubheading(GetResourceString(1943390), 0, looks(0).BFE.Name, 0, report, 3)
                        Case 1
                            AddFirstSubheading(GetResourceString(1943453), 0, looks(0).BFE.Name, 0, report, 3)
                        Case 2
                            AddFirstSubheading(GetResourceString(1943520), 0, looks(0).BFH.Name, 0, report, 3)
                        Case 3
                            AddFirstSubheading(GetResourceString(1943453), 0, looks(0).BFE.Name, 0, report, 3)
                            AddFirstSubheading(GetResourceString(1943520), 0, looks(0).BFH.Name, 0, report, 3)
                    End Select
                    ' Each header array has 13 entries, but only indices 0 to 6 are passed on,
                    ' matching the seven row columns sent by AppendNumberedValues.
                    Dim headerTop() As String = {GetResourceString(281104), GetResourceString(1478227), GetResourceString(1478074), GetResourceString(1478074), GetResourceString(1942525), GetResourceString(1478074), GetResourceString(1478074), "", "", "", "", "", ""}
                    Dim headerFirst() As String = {GetResourceString(281104), GetResourceString(1478227), GetResourceString(1478074), GetResourceString(1478074), GetResourceString(1942546), GetResourceString(124994), GetResourceString(1894965), "", "", "", "", "", ""}
                    Dim headerSecond() As String = {GetResourceString(281104), GetResourceString(74411), GetResourceString(1943587), GetResourceString(1894965), GetResourceString(1942613), GetResourceString(1943587), GetResourceString(124994), "", "", "", "", "", ""}
                    Dim headerThird() As String = {GetResourceString(74400), GetResourceString(1942634), GetResourceString(1943608), GetResourceString(1943587), GetResourceString(1943629), GetResourceString(1943608), GetResourceString(1943587), "", "", "", "", "", ""}
                    ' The extra top header row is written only for designs 2, 3, 5, 6, 8 and 9.
                    ' Designs 1, 4 and 7 start directly with headerFirst, giving three header rows
                    ' instead of four.
                    Select Case looks(0).GSDesign
                        Case 2, 3, 5, 6, 8, 9
                            InvokeLateCall(headerTop(0), 0, headerTop(1), 0, headerTop(2), 0, headerTop(3), 0, headerTop(4), 0, headerTop(5), 0, headerTop(6), 0, report)
                    End Select
                    ' These three header rows are always written, in this order, directly above
                    ' the data rows.
                    InvokeLateCall(headerFirst(0), 0, headerFirst(1), 0, headerFirst(2), 0, headerFirst(3), 0, headerFirst(4), 0, headerFirst(5), 0, headerFirst(6), 0, report)
                    InvokeLateCall(headerSecond(0), 0, headerSecond(1), 0, headerSecond(2), 0, headerSecond(3), 0, headerSecond(4), 0, headerSecond(5), 0, headerSecond(6), 0, report)
                    InvokeLateCall(headerThird(0), 0, headerThird(1), 0, headerThird(2), 0, headerThird(3), 0, headerThird(4), 0, headerThird(5), 0, headerThird(6), 0, report)
                End If
                ' Reallocating gives a fresh 11-slot array for each look, so no value carries over
                ' from the previous row. Slots this look's case does not fill stay Nothing when
                ' the row is appended.
                ReDim rowValues(10)
                rowValues(0) = look.ToString()
                ' Looks numbered above lookIndex get a suffix on their number. The footer at the
                ' end of the loop is written under the same lookIndex < lookCount condition.
                If look > lookIndex Then
                    rowValues(0) &= GetResourceString(1942701)
                End If
                ' Only designs 4 to 9 fill data columns, and which bound and which Lo, Hi or Tot
                ' arrays are read depends on the design family. For designs 1 to 3, or for
                ' combinations with no matching branch, only the look number is filled in.
                Select Case looks(0).GSDesign
                    Case 1
                    Case 2
                    Case 3
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1
                            Case 0
                        End Select
                    ' Designs 4 and 7 fill data only for boundSide 0, always from BFE. Direction 1
                    ' reads the Lo arrays and direction 0 reads the Hi arrays.
                    Case 4, 7
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1
                                Select Case boundSide
                                    Case 0
                                        rowValues(1) = FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = FormatValue(looks(lookIndex).BFE.LoSpentInc(look), spentFormat)
                                        rowValues(3) = FormatValue(looks(lookIndex).BFE.LoSpentCum(look), spentFormat)
                                        rowValues(4) = FormatValue(looks(lookIndex).BFE.NominalLevel(look), nominalFormat)
                                        rowValues(5) = FormatValue(looks(lookIndex).BFE.LoSpentPctInc(look), percentFormat)
                                        rowValues(6) = FormatValue(looks(lookIndex).BFE.LoSpentPctCum(look), percentFormat)
                                End Select
                            Case 0
                                Select Case boundSide
                                    Case 0
                                        rowValues(1) = FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = FormatValue(looks(lookIndex).BFE.HiSpentInc(look), spentFormat)
                                        rowValues(3) = FormatValue(looks(lookIndex).BFE.HiSpentCum(look), spentFormat)
                                        rowValues(4) = FormatValue(looks(lookIndex).BFE.NominalLevel(look), nominalFormat)
                                        rowValues(5) = FormatValue(looks(lookIndex).BFE.HiSpentPctInc(look), percentFormat)
                                        rowValues(6) = FormatValue(looks(lookIndex).BFE.HiSpentPctCum(look), percentFormat)
                                End Select
                        End Select
                    ' Designs 5 and 8 ignore boundSide and test direction and read the BFE Tot
                    ' arrays.
                    Case 5, 8
                        rowValues(1) = FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                        ' When FuncID is 7, the incremental and cumulative spent values are halved
                        ' before formatting; for example, a TotSpentInc of 0.05 shows as 0.025.
                        ' The percentage columns below are never halved.
                        If looks(lookIndex).BFE.FuncID = 7 Then
                            rowValues(2) = FormatValue(looks(lookIndex).BFE.TotSpentInc(look) / 2.0, spentFormat)
                            rowValues(3) = FormatValue(looks(lookIndex).BFE.TotSpentCum(look) / 2.0, spentFormat)
                        Else
                            rowValues(2) = FormatValue(looks(lookIndex).BFE.TotSpentInc(look), spentFormat)
                            rowValues(3) = FormatValue(looks(lookIndex).BFE.TotSpentCum(look), spentFormat)
                        End If
                        rowValues(4) = FormatValue(looks(lookIndex).BFE.NominalLevel(look), nominalFormat)
                        rowValues(5) = FormatValue(looks(lookIndex).BFE.TotSpentPctInc(look), percentFormat)
                        rowValues(6) = FormatValue(looks(lookIndex).BFE.TotSpentPctCum(look), percentFormat)
                    ' Designs 6 and 9 choose the bound by side: side 1 reads BFE, side 2 reads
                    ' BFH, and side 3 reads the BFE Tot arrays. Direction 1 pairs side 1 with Lo
                    ' and side 2 with Hi; direction 0 below swaps them.
                    Case 6, 9
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1
                                Select Case boundSide
                                    Case 1
                                        rowValues(1) = FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        ' This scaling is the reverse of designs 5 and 8: FuncID 7
                                        ' shows the stored value unchanged, while any other FuncID
                                        ' doubles it. For example, a LoSpentInc of 0.0125 is shown
                                        ' as 0.025.
                                        If looks(lookIndex).BFE.FuncID = 7 Then
                                            rowValues(2) = FormatValue(looks(lookIndex).BFE.LoSpentInc(look), spentFormat)
                                            rowValues(3) = FormatValue(looks(lookIndex).BFE.LoSpentCum(look), spentFormat)
                                        Else
                                            rowValues(2) = FormatValue(2.0 * looks(lookIndex).BFE.LoSpentInc(look), spentFormat)
                                            rowValues(3) = FormatValue(2.0 * looks(lookIndex).BFE.LoSpentCum(look), spentFormat)
                                        End If
                                        rowValues(4) = FormatValue(looks(lookIndex).BFE.NominalLevel(look), nominalFormat)
                                        rowValues(5) = FormatValue(looks(lookIndex).BFE.LoSpentPctInc(look), percentFormat)
                                        rowValues(6) = FormatValue(looks(lookIndex).BFE.LoSpentPctCum(look), percentFormat)
                                    ' Side 2 tests FuncID on BFH rather than BFE, so the two
                                    ' bounds can be scaled differently within the same report.
                                    Case 2
                                        rowValues(1) = FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        If looks(lookIndex).BFH.FuncID = 7 Then
                                            rowValues(2) = FormatValue(looks(lookIndex).BFH.HiSpentInc(look), spentFormat)
                                            rowValues(3) = FormatValue(looks(lookIndex).BFH.HiSpentCum(look), spentFormat)
                                        Else
                                            rowValues(2) = FormatValue(2.0 * looks(lookIndex).BFH.HiSpentInc(look), spentFormat)
                                            rowValues(3) = FormatValue(2.0 * looks(lookIndex).BFH.HiSpentCum(look), spentFormat)
                                        End If
                                        rowValues(4) = FormatValue(looks(lookIndex).BFH.NominalLevel(look), nominalFormat)
                                        rowValues(5) = FormatValue(looks(lookIndex).BFH.HiSpentPctInc(look), percentFormat)
                                        rowValues(6) = FormatValue(looks(lookIndex).BFH.HiSpentPctCum(look), percentFormat)
                                    ' Side 3 takes the Tot values without any FuncID scaling.
                                    Case 3
                                        rowValues(1) = FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = FormatValue(looks(lookIndex).BFE.TotSpentInc(look), spentFormat)
                                        rowValues(3) = FormatValue(looks(lookIndex).BFE.TotSpentCum(look), spentFormat)
                                        ' Only the first look gets a text entry in the nominal
                                        ' column; every later look leaves that cell empty.
                                        Select Case look
                                            Case 1
                                                rowValues(4) = GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = FormatValue(looks(lookIndex).BFE.TotSpentPctInc(look), percentFormat)
                                        rowValues(6) = FormatValue(looks(lookIndex).BFE.TotSpentPctCum(look), percentFormat)
                                End Select
                            ' Mirrors the direction 1 branch with Lo and Hi swapped: side 1 reads
                            ' BFE Hi and side 2 reads BFH Lo, with the same FuncID 7 doubling
                            ' rule.
                            Case 0
                                Select Case boundSide
                                    Case 1
                                        rowValues(1) = FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        If looks(lookIndex).BFE.FuncID = 7 Then
                                            rowValues(2) = FormatValue(looks(lookIndex).BFE.HiSpentInc(look), spentFormat)
                                            rowValues(3) = FormatValue(looks(lookIndex).BFE.HiSpentCum(look), spentFormat)
                                        Else
                                            rowValues(2) = FormatValue(2.0 * looks(lookIndex).BFE.HiSpentInc(look), spentFormat)
                                            rowValues(3) = FormatValue(2.0 * looks(lookIndex).BFE.HiSpentCum(look), spentFormat)
                                        End If
                                        rowValues(4) = FormatValue(looks(lookIndex).BFE.NominalLevel(look), nominalFormat)
                                        rowValues(5) = FormatValue(looks(lookIndex).BFE.HiSpentPctInc(look), percentFormat)
                                        rowValues(6) = FormatValue(looks(lookIndex).BFE.HiSpentPctCum(look), percentFormat)
                                    Case 2
                                        rowValues(1) = FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        If looks(lookIndex).BFH.FuncID = 7 Then
                                            rowValues(2) = FormatValue(looks(lookIndex).BFH.LoSpentInc(look), spentFormat)
                                            rowValues(3) = FormatValue(looks(lookIndex).BFH.LoSpentCum(look), spentFormat)
                                        Else
                                            rowValues(2) = FormatValue(2.0 * looks(lookIndex).BFH.LoSpentInc(look), spentFormat)
                                            rowValues(3) = FormatValue(2.0 * looks(lookIndex).BFH.LoSpentCum(look), spentFormat)
                                        End If
                                        rowValues(4) = FormatValue(looks(lookIndex).BFH.NominalLevel(look), nominalFormat)
                                        rowValues(5) = FormatValue(looks(lookIndex).BFH.LoSpentPctInc(look), percentFormat)
                                        rowValues(6) = FormatValue(looks(lookIndex).BFH.LoSpentPctCum(look), percentFormat)
                                    Case 3
                                        rowValues(1) = FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = FormatValue(looks(lookIndex).BFE.TotSpentInc(look), spentFormat)
                                        rowValues(3) = FormatValue(looks(lookIndex).BFE.TotSpentCum(look), spentFormat)
                                        ' As in the direction 1 branch, text appears in the
                                        ' nominal column only on the first look.
                                        Select Case look
                                            Case 1
                                                rowValues(4) = GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = FormatValue(looks(lookIndex).BFE.TotSpentPctInc(look), percentFormat)
                                        rowValues(6) = FormatValue(looks(lookIndex).BFE.TotSpentPctCum(look), percentFormat)
                                End Select
                        End Select
                End Select
                ' rowCount is incremented before the row is appended, so it is already non-zero by
                ' the time the header check runs on the next pass.
                rowCount = rowCount + 1
                ' Each row passes seven columns, 0 to 6, in the same order as the header rows.
                ' Slots 7 to 10 of rowValues are never sent.
                AppendNumberedValues(rowValues(0), 0, rowValues(1), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)
            Next look
            ' The footer is added once, after all rows, and only when some looks were marked with
            ' the suffix because their number exceeded lookIndex.
            If lookIndex < lookCount Then WriteFirstFooter(GetResourceString(1942706), 0, report, 0)
        Else
            ' Error branch: replaces the table with a title and two subheadings, the first of them
            ' empty.
            SetReportTitle(GetResourceString(1109728), 0, report)
            AddFirstSubheading("", 0, report, 3)
            AddFirstSubheading(GetResourceString(1943650), 0, report, 3)
        End If
        ' Runs after both branches, so the table and the error page get identical layout,
        ' precision and spacing settings.
        ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
    End Sub

End Module
