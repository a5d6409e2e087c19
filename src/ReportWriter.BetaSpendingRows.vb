' Builds a spending table in a report, one row per look, from the bound data held in the looks
' array. When tableMode is zero it writes the title, the subheadings and the column headings once,
' on the first pass. Then, for each look from 1 to lookCount, it formats up to seven column values
' into rowValues and appends them as one row. Which arrays fill a row depends on the design code
' in looks(0).GSDesign, the test direction of looks(lookIndex) and boundKind. Any other tableMode
' writes only a title and subheadings, and both branches end with ApplyReportSettings on the same
' report.
Partial Module ReportWriter
    ''' <summary>
    ''' Fills report in place through ArgumentBridge calls and returns nothing. rowCount is reset
    ''' and ends as the number of rows appended, and rowValues is left holding the last row built.
    ''' The looks array needs elements 0 and lookIndex. Every per-look array read below is indexed
    ''' from 1 to lookCount, so each must reach at least lookCount. The five format strings go
    ''' straight to NumberFormatter.FormatValue: probFormat for alpha and spent amounts, infoFormat
    ''' for information, levelFormat for nominal levels and percentFormat for the percent arrays.
    ''' </summary>
    Private Sub FillSpendingRows(ByRef boundKind As Integer,
                                 ByVal lookIndex As Integer,
                                 ByRef lookCount As Integer,
                                 ByRef looks() As DesignModel.LookType,
                                 ByRef rowCount As Integer,
                                 ByRef tableMode As Integer,
                                 ByRef alpha As Double,
                                 ByRef probFormat As String,
                                 ByRef spareFormat As String,
                                 ByRef infoFormat As String,
                                 ByRef levelFormat As String,
                                 ByRef percentFormat As String,
                                 ByRef rowValues() As Object,
                                 ByRef rulers() As PanelObjects.RulerType,
                                 ByRef report As PanelObjects.HeType)
        'Table Parameters
        If tableMode = 0 Then
            ' Starts at 0, the Integer default, so the heading block runs on the first pass. It is
            ' set to 1 there, and together with rowCount becoming 1 this keeps the block from
            ' running again.
            Dim headingWritten As Integer
            ' Counting restarts at zero on each call, and this zero is also what lets the heading
            ' block run before the first row.
            rowCount = 0

            ' set cumulative spending equal to zero
            looks(lookIndex).BE.LoSpentCum(0) = 0
            ' Each pass appends exactly one row, even when no design case matches, so the table
            ' always has lookCount rows. If lookCount is below 1 the body never runs, and neither
            ' the title, the headings nor any rows are written.
            For lookRow As Integer = 1 To lookCount
                ' True only on the first pass, so the title and the heading rows appear once,
                ' above row 1.
                If rowCount = 0 Or headingWritten = 0 Then
                    headingWritten = 1
                    ' boundKind values 0 to 3 each pick a title text; any other value leaves the
                    ' title unset, but rows are still written.
                    Select Case boundKind
                        Case 0
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943007), 0, report)
                        Case 1
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943060), 0, report)
                        Case 2
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943135), 0, report)
                        Case 3
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943210), 0, report)
                    End Select
                    ' The alpha subheading is added only for design codes above 3, with alpha
                    ' formatted like the spent amounts through probFormat.
                    If (looks(0).GSDesign > 3) Then
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943313),
                                                          0,
                                                          NumberFormatter.FormatValue(alpha, probFormat),
                                                          0,
                                                          report,
                                                          3)
                    End If
                    ' The subheading names the bound record that the rows read. boundKind 0 and 1
                    ' show the BFE name and 2 shows the BFH name. 3 shows both, BFE first,
                    ' matching the mix of BFE and BFH arrays read for the Case 6 and 9 designs.
                    Select Case boundKind
                        Case 0
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943390),
                                                              0,
                                                              looks(0).BFE.Name,
                                                              0,
                                                              report,
                                                              3)
                        Case 1
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943453),
                                                              0,
                                                              looks(0).BFE.Name,
                                                              0,
                                                              report,
                                                              3)
                        Case 2
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943520),
                                                              0,
                                                              looks(0).BFH.Name,
                                                              0,
                                                              report,
                                                              3)
                        Case 3
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943453),
                                                              0,
                                                              looks(0).BFE.Name,
                                                              0,
                                                              report,
                                                              3)

                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943520),
                                                              0,
                                                              looks(0).BFH.Name,
                                                              0,
                                                              report,
                                                              3)
                    End Select
                    ' Each heading row has 13 slots, but only slots 0 to 6 are passed to the
                    ' report, matching the seven row columns; slots 7 to 12 are set to empty text
                    ' and never sent.
                    Dim extraHeading(12) As String
                    extraHeading(0) = StringTable.GetResourceString(281104)
                    extraHeading(1) = StringTable.GetResourceString(1478227)
                    extraHeading(2) = StringTable.GetResourceString(1478074)
                    extraHeading(3) = StringTable.GetResourceString(1478074)
                    extraHeading(4) = StringTable.GetResourceString(1942525)
                    extraHeading(5) = StringTable.GetResourceString(1478074)
                    extraHeading(6) = StringTable.GetResourceString(1478074)
                    extraHeading(7) = ""
                    extraHeading(8) = ""
                    extraHeading(9) = ""
                    extraHeading(10) = ""
                    extraHeading(11) = ""
                    extraHeading(12) = ""

                    ' This row and the two after it are always written; only the extraHeading row
                    ' above is conditional.
                    Dim heading1(12) As String
                    heading1(0) = StringTable.GetResourceString(281104)
                    heading1(1) = StringTable.GetResourceString(1478227)
                    heading1(2) = StringTable.GetResourceString(1478074)
                    heading1(3) = StringTable.GetResourceString(1478074)
                    heading1(4) = StringTable.GetResourceString(1942546)
                    heading1(5) = StringTable.GetResourceString(124994)
                    heading1(6) = StringTable.GetResourceString(1894965)
                    heading1(7) = ""
                    heading1(8) = ""
                    heading1(9) = ""
                    heading1(10) = ""
                    heading1(11) = ""
                    heading1(12) = ""

                    Dim heading2(12) As String
                    heading2(0) = StringTable.GetResourceString(281104)
                    heading2(1) = StringTable.GetResourceString(74411)
                    heading2(2) = StringTable.GetResourceString(1943587)
                    heading2(3) = StringTable.GetResourceString(1894965)
                    heading2(4) = StringTable.GetResourceString(1942613)
                    heading2(5) = StringTable.GetResourceString(1943587)
                    heading2(6) = StringTable.GetResourceString(124994)
                    heading2(7) = ""
                    heading2(8) = ""
                    heading2(9) = ""
                    heading2(10) = ""
                    heading2(11) = ""
                    heading2(12) = ""

                    Dim heading3(12) As String
                    heading3(0) = StringTable.GetResourceString(74400)
                    heading3(1) = StringTable.GetResourceString(1942634)
                    heading3(2) = StringTable.GetResourceString(1943608)
                    heading3(3) = StringTable.GetResourceString(1943587)
                    heading3(4) = StringTable.GetResourceString(1943629)
                    heading3(5) = StringTable.GetResourceString(1943608)
                    heading3(6) = StringTable.GetResourceString(1943587)
                    heading3(7) = ""
                    heading3(8) = ""
                    heading3(9) = ""
                    heading3(10) = ""
                    heading3(11) = ""
                    heading3(12) = ""

                    ' The extra heading row goes above the others only for design codes 2, 3, 5,
                    ' 6, 8 and 9. For example, GSDesign 4 gives three heading rows and GSDesign 5
                    ' gives four.
                    Select Case looks(0).GSDesign
                        Case 2, 3, 5, 6, 8, 9
                            ArgumentBridge.InvokeLateCall(extraHeading(0), 0, extraHeading(1), 0, extraHeading(2), 0, extraHeading(3), 0, extraHeading(4), 0, extraHeading(5), 0, extraHeading(6), 0, report)
                    End Select
                    ' The heading rows are written in a fixed order, heading1 then heading2 then
                    ' heading3, each as seven text and zero pairs followed by the report.
                    ArgumentBridge.InvokeLateCall(heading1(0), 0, heading1(1), 0, heading1(2), 0, heading1(3), 0, heading1(4), 0, heading1(5), 0, heading1(6), 0, report)
                    ArgumentBridge.InvokeLateCall(heading2(0), 0, heading2(1), 0, heading2(2), 0, heading2(3), 0, heading2(4), 0, heading2(5), 0, heading2(6), 0, report)
                    ArgumentBridge.InvokeLateCall(heading3(0), 0, heading3(1), 0, heading3(2), 0, heading3(3), 0, heading3(4), 0, heading3(5), 0, heading3(6), 0, report)

                End If
                ' Reallocating clears all 11 slots to Nothing on each pass. Without it, a look
                ' whose case fills fewer columns would carry values over from the previous row.
                ' Only slots 0 to 6 are appended.
                ReDim rowValues(10)

                ' Look number column
                rowValues(0) = lookRow.ToString
                ' Looks after lookIndex get an extra resource text appended to their number. For
                ' example, with lookIndex 2 and lookCount 4, rows 3 and 4 are marked and rows 1
                ' and 2 are not.
                If lookRow > lookIndex Then
                    rowValues(0) &= StringTable.GetResourceString(1942701)
                End If
                ' The design code chooses the column source. Codes 1, 2 and 3 fill nothing past
                ' column 0, as does any code not listed, so those rows show only the look number.
                Select Case looks(0).GSDesign
                    Case 1

                    Case 2

                    Case 3
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1

                            Case 0

                        End Select
                    ' For codes 4 and 7 only boundKind 0 fills columns; other bound kinds give
                    ' rows with just the look number. Direction 1 reads the Lo arrays of BFE and
                    ' direction 0 reads the Hi arrays, in the same column order: information,
                    ' incremental, cumulative, nominal level, incremental percent and cumulative
                    ' percent.
                    Case 4, 7
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1
                                Select Case boundKind
                                    Case 0
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookRow), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFE.LoSpentInc(lookRow), probFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFE.LoSpentCum(lookRow), probFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BFE.NominalLevel(lookRow), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BFE.LoSpentPctInc(lookRow), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BFE.LoSpentPctCum(lookRow), percentFormat)
                                End Select
                            Case 0
                                Select Case boundKind
                                    Case 0
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookRow), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFE.HiSpentInc(lookRow), probFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFE.HiSpentCum(lookRow), probFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BFE.NominalLevel(lookRow), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BFE.HiSpentPctInc(lookRow), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BFE.HiSpentPctCum(lookRow), percentFormat)
                                End Select
                        End Select
                    ' Codes 5 and 8 ignore both test direction and boundKind and always read the
                    ' Tot arrays of BFE.
                    Case 5, 8
                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookRow), infoFormat)
                        ' When BFE.FuncID is 7 the two spent columns are halved; for example, a
                        ' TotSpentInc of 0.01 prints as 0.005. The percent columns in 5 and 6 are
                        ' never halved.
                        If (looks(lookIndex).BFE.FuncID = 7) Then
                            rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentInc(lookRow) / 2, probFormat)
                            rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentCum(lookRow) / 2, probFormat)
                        Else
                            rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentInc(lookRow), probFormat)
                            rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentCum(lookRow), probFormat)
                        End If
                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BFE.NominalLevel(lookRow), levelFormat)
                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctInc(lookRow), percentFormat)
                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctCum(lookRow), percentFormat)
                    ' For codes 6 and 9, boundKind 1 reads BFE, 2 reads BFH and 3 reads the BFE
                    ' totals. boundKind 0 fills nothing, so those rows show only the look number.
                    Case 6, 9
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1
                                Select Case boundKind
                                    Case 1
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookRow), infoFormat)
                                        ' The scaling runs the other way from codes 5 and 8. With
                                        ' FuncID 7 the one-sided amount prints as stored;
                                        ' otherwise it is doubled, so a LoSpentInc of 0.0125
                                        ' prints as 0.025. The nominal level and percent columns
                                        ' are not scaled.
                                        If (looks(lookIndex).BFE.FuncID = 7) Then
                                            rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFE.LoSpentInc(lookRow), probFormat)
                                            rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFE.LoSpentCum(lookRow), probFormat)
                                        Else
                                            rowValues(2) = NumberFormatter.FormatValue(2 * looks(lookIndex).BFE.LoSpentInc(lookRow), probFormat)
                                            rowValues(3) = NumberFormatter.FormatValue(2 * looks(lookIndex).BFE.LoSpentCum(lookRow), probFormat)
                                        End If
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BFE.NominalLevel(lookRow), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BFE.LoSpentPctInc(lookRow), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BFE.LoSpentPctCum(lookRow), percentFormat)
                                    Case 2
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookRow), infoFormat)
                                        ' The FuncID test here reads the BFH record, because
                                        ' boundKind 2 takes all its values from BFH rather than
                                        ' BFE.
                                        If (looks(lookIndex).BFH.FuncID = 7) Then
                                            rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFH.HiSpentInc(lookRow), probFormat)
                                            rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFH.HiSpentCum(lookRow), probFormat)
                                        Else
                                            rowValues(2) = NumberFormatter.FormatValue(2 * looks(lookIndex).BFH.HiSpentInc(lookRow), probFormat)
                                            rowValues(3) = NumberFormatter.FormatValue(2 * looks(lookIndex).BFH.HiSpentCum(lookRow), probFormat)
                                        End If
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BFH.NominalLevel(lookRow), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BFH.HiSpentPctInc(lookRow), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BFH.HiSpentPctCum(lookRow), percentFormat)
                                    ' boundKind 3 prints the BFE totals with no halving or
                                    ' doubling, whatever FuncID holds.
                                    Case 3
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookRow), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentInc(lookRow), probFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentCum(lookRow), probFormat)
                                        ' Column 4 holds a resource text only on the first row,
                                        ' and later rows leave it blank, so the text appears once
                                        ' at the top of the column.
                                        Select Case lookRow
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)

                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctInc(lookRow), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctCum(lookRow), percentFormat)
                                End Select
                            ' Direction 0 mirrors direction 1 with Lo and Hi swapped. boundKind 1
                            ' reads the Hi arrays of BFE and boundKind 2 reads the Lo arrays of
                            ' BFH, with the same FuncID 7 rule for doubling.
                            Case 0
                                Select Case boundKind
                                    Case 1
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookRow), infoFormat)
                                        If (looks(lookIndex).BFE.FuncID = 7) Then
                                            rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFE.HiSpentInc(lookRow), probFormat)
                                            rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFE.HiSpentCum(lookRow), probFormat)
                                        Else
                                            rowValues(2) = NumberFormatter.FormatValue(2 * looks(lookIndex).BFE.HiSpentInc(lookRow), probFormat)
                                            rowValues(3) = NumberFormatter.FormatValue(2 * looks(lookIndex).BFE.HiSpentCum(lookRow), probFormat)
                                        End If
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BFE.NominalLevel(lookRow), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BFE.HiSpentPctInc(lookRow), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BFE.HiSpentPctCum(lookRow), percentFormat)
                                    Case 2
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookRow), infoFormat)
                                        If (looks(lookIndex).BFH.FuncID = 7) Then
                                            rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFH.LoSpentInc(lookRow), probFormat)
                                            rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFH.LoSpentCum(lookRow), probFormat)
                                        Else
                                            rowValues(2) = NumberFormatter.FormatValue(2 * looks(lookIndex).BFH.LoSpentInc(lookRow), probFormat)
                                            rowValues(3) = NumberFormatter.FormatValue(2 * looks(lookIndex).BFH.LoSpentCum(lookRow), probFormat)
                                        End If
                                        rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BFH.NominalLevel(lookRow), levelFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BFH.LoSpentPctInc(lookRow), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BFH.LoSpentPctCum(lookRow), percentFormat)
                                    ' As in direction 1, the combined case reads the BFE totals
                                    ' unscaled, so it gives the same numbers whatever the test
                                    ' direction.
                                    Case 3
                                        rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(lookRow), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentInc(lookRow), probFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentCum(lookRow), probFormat)
                                        Select Case lookRow
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)

                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctInc(lookRow), percentFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctCum(lookRow), percentFormat)
                                End Select
                        End Select
                End Select

                ' Incremented before the append, so after the first row rowCount is 1 and the
                ' heading test above stays false for the rest of the loop.
                rowCount += 1
                ' Columns 0 to 6 are passed as value and zero pairs; slots left as Nothing by the
                ' ReDim are passed as they are for designs that fill no columns.
                ArgumentBridge.AppendNumberedValues(rowValues(0), 0,
                                                    rowValues(1), 0,
                                                    rowValues(2), 0,
                                                    rowValues(3), 0,
                                                    rowValues(4), 0,
                                                    rowValues(5), 0,
                                                    rowValues(6), 0,
                                                    report, "", 0)
            Next
            ' This is the same condition that marked look numbers above: the footer is written
            ' exactly when at least one row, look lookIndex + 1 onward, carries the extra text.
            If lookIndex < lookCount Then
                ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1942706), 0, report, 0)
            End If
        Else
            ' In this branch no rows are built, and rowCount and rowValues keep whatever the
            ' caller passed in. Only a title and two subheadings are written, the first with empty
            ' text.
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109728), 0, report)
            ArgumentBridge.AddFirstSubheading("", 0, report, 3)
            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943650), 0, report, 3)
        End If

        ' Layout and print settings are applied last, after all content, in both branches, with
        ' the same fixed arguments whatever the table mode or design code.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)

    End Sub

End Module
