' Builds one report table with one row per look. Each row holds the incremental and cumulative
' spent values, the nominal level and the percentages read from the arrays of looks(lookIndex).
' The design code of looks(0), the test direction and boundType decide which family of arrays is
' read. All output goes through ArgumentBridge calls on the same report object, in this order:
' title, subheadings and column headers once, then the rows, an optional footer, and finally
' ApplyReportSettings. A nonzero status replaces the whole table with a title and a message.
Partial Module BoundaryReport2

    ''' <summary>
    ''' Every parameter except lookIndex is ByRef, so the caller sees rowCount end at the number of
    ''' rows appended and rowValues left holding the array built for the last row. Every per-look
    ''' array read here is indexed 1 through lookCount, so each needs at least lookCount + 1
    ''' elements. Otherwise an index error stops the report part way, after the header and earlier
    ''' rows have already been written.
    ''' </summary>
    Private Sub WriteSpendingRows(ByRef boundType As Integer, ByVal lookIndex As Integer, ByRef lookCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rowCount As Integer, ByRef status As Integer, ByRef totalAlpha As Double, ByRef spentFormat As String, ByRef boundaryFormat As String, ByRef infoFormat As String, ByRef nominalFormat As String, ByRef pctFormat As String, ByRef rowValues() As Object, ByRef rulers() As PanelObjects.RulerType, ByRef report As PanelObjects.HeType)

        ' Only a status of exactly 0 produces the table; any other value, negative included, takes
        ' the message branch at the end.
        If status = 0 Then

            ' headerWritten stays 1 after the first pass, and rowCount is 1 after the first row,
            ' so the header block below runs once, on look 1. With lookCount below 1 the loop body
            ' never runs and no title, subheadings or headers are written at all.
            Dim headerWritten As Integer = 0
            rowCount = 0
            ' This write changes the caller's data before any row is formatted. Index 0 itself is
            ' never printed, because the loop starts at look 1.
            looks(lookIndex).BE.LoSpentCum(0) = 0.0
            ' look is the 1-based look number, used both as the printed row label and as the index
            ' into every per-look array.
            For look = 1 To lookCount
                ' Or evaluates both comparisons. They hold only on the first iteration, because
                ' rowCount is reset to 0 above and incremented at the end of every pass.
                If rowCount = 0 Or headerWritten = 0 Then
                    headerWritten = 1
                    ' boundType 0 to 3 each select a different title key. Any other value writes
                    ' no title but still goes on to the subheadings and rows.
                    Select Case boundType
                        Case 0
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109699), 0, report)
                        Case 1
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942062), 0, report)

                        Case 2
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942139), 0, report)

                        Case 3
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942216), 0, report)


                    End Select

                    ' The first subheading always shows totalAlpha, formatted with spentFormat
                    ' like the spent columns rather than with a format of its own.
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942303), 0, ValueFormatter.FormatValue(totalAlpha, spentFormat), 0, report, 3)
                    ' The names come from looks(0), even though the row data comes from
                    ' looks(lookIndex). boundType 1 and 3 share the key for the BE name, and 2 and
                    ' 3 share the key for the BH name. So case 3 writes both lines, while 0, 1 and
                    ' 2 write one line each.
                    Select Case boundType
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
                    ' The four header lines have seven used columns each, lining up with the seven
                    ' cells rowValues(0) to rowValues(6) that every row passes. Keys repeat across
                    ' cells and lines, so changing one key can change the text in several header
                    ' cells at once.
                    Dim headerLine1(12) As String
                    Dim headerLine2(12) As String
                    Dim headerLine3(12) As String
                    Dim headerLine4(12) As String
                    headerLine1(0) = StringTable.GetResourceString(281104) : headerLine1(1) = StringTable.GetResourceString(1478227) : headerLine1(2) = StringTable.GetResourceString(1478227) : headerLine1(3) = StringTable.GetResourceString(1478227) : headerLine1(4) = StringTable.GetResourceString(1942525) : headerLine1(5) = StringTable.GetResourceString(1478227) : headerLine1(6) = StringTable.GetResourceString(1478074) : headerLine1(7) = "" : headerLine1(8) = "" : headerLine1(9) = "" : headerLine1(10) = "" : headerLine1(11) = "" : headerLine1(12) = ""
                    headerLine2(0) = StringTable.GetResourceString(281104) : headerLine2(1) = StringTable.GetResourceString(1478227) : headerLine2(2) = StringTable.GetResourceString(1478227) : headerLine2(3) = StringTable.GetResourceString(1478227) : headerLine2(4) = StringTable.GetResourceString(1942546) : headerLine2(5) = StringTable.GetResourceString(1942567) : headerLine2(6) = StringTable.GetResourceString(1942590) : headerLine2(7) = "" : headerLine2(8) = "" : headerLine2(9) = "" : headerLine2(10) = "" : headerLine2(11) = "" : headerLine2(12) = ""
                    headerLine3(0) = StringTable.GetResourceString(281104) : headerLine3(1) = StringTable.GetResourceString(74411) : headerLine3(2) = StringTable.GetResourceString(74434) : headerLine3(3) = StringTable.GetResourceString(1942590) : headerLine3(4) = StringTable.GetResourceString(1942613) : headerLine3(5) = StringTable.GetResourceString(74434) : headerLine3(6) = StringTable.GetResourceString(1942567) : headerLine3(7) = "" : headerLine3(8) = "" : headerLine3(9) = "" : headerLine3(10) = "" : headerLine3(11) = "" : headerLine3(12) = ""
                    headerLine4(0) = StringTable.GetResourceString(74400) : headerLine4(1) = StringTable.GetResourceString(1942634) : headerLine4(2) = StringTable.GetResourceString(1942657) : headerLine4(3) = StringTable.GetResourceString(74434) : headerLine4(4) = StringTable.GetResourceString(1942680) : headerLine4(5) = StringTable.GetResourceString(1942657) : headerLine4(6) = StringTable.GetResourceString(74434) : headerLine4(7) = "" : headerLine4(8) = "" : headerLine4(9) = "" : headerLine4(10) = "" : headerLine4(11) = "" : headerLine4(12) = ""

                    ' The top header line is printed only for design codes 2, 3, 5, 6, 8 and 9.
                    ' For 1, 4, 7 or any other value the header starts at headerLine2.
                    Select Case looks(0).GSDesign
                        Case 2, 3, 5, 6, 8, 9
                            ArgumentBridge.InvokeLateCall(headerLine1(0), 0, headerLine1(1), 0, headerLine1(2), 0, headerLine1(3), 0, headerLine1(4), 0, headerLine1(5), 0, headerLine1(6), 0, report)

                    End Select
                    ' Header lines two to four are written for every design code.
                    ArgumentBridge.InvokeLateCall(headerLine2(0), 0, headerLine2(1), 0, headerLine2(2), 0, headerLine2(3), 0, headerLine2(4), 0, headerLine2(5), 0, headerLine2(6), 0, report)
                    ArgumentBridge.InvokeLateCall(headerLine3(0), 0, headerLine3(1), 0, headerLine3(2), 0, headerLine3(3), 0, headerLine3(4), 0, headerLine3(5), 0, headerLine3(6), 0, report)
                    ArgumentBridge.InvokeLateCall(headerLine4(0), 0, headerLine4(1), 0, headerLine4(2), 0, headerLine4(3), 0, headerLine4(4), 0, headerLine4(5), 0, headerLine4(6), 0, report)


                End If
                ' A fresh array is allocated for each row, so any cell a branch below does not set
                ' stays Nothing. For example, GSDesign 4 with boundType 1 sets none of cells 1 to
                ' 6, so the row carries only the look number. The same happens with a
                ' TestDirection other than 0 or 1 in designs 3, 4, 6, 7 and 9.
                ReDim rowValues(10)
                rowValues(0) = look.ToString
                ' Looks after lookIndex get a suffix string. With lookCount 5 and lookIndex 3,
                ' rows 4 and 5 are marked and rows 1 to 3 are not; with lookIndex 0 every row is
                ' marked.
                If look > lookIndex Then rowValues(0) &= StringTable.GetResourceString(1942701)
                ' Every branch that fills a row fills the same seven cells in the same order: look
                ' label, InfoPropsAct, incremental spent, cumulative spent, nominal level,
                ' incremental percentage and cumulative percentage, each formatted with its
                ' matching format parameter. The branches differ only in which array family they
                ' read.
                Select Case looks(0).GSDesign
                    ' Design 1 always reads the Lo arrays of BE, whatever boundType and
                    ' TestDirection are.
                    Case 1
                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentInc(look), spentFormat)
                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentCum(look), spentFormat)
                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(look), nominalFormat)
                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctInc(look), pctFormat)
                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctCum(look), pctFormat)

                    ' Design 2 reads the Tot arrays of BE regardless of boundType and
                    ' TestDirection, the same as designs 5 and 8 further down.
                    Case 2
                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(look), spentFormat)
                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(look), spentFormat)
                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(look), nominalFormat)
                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(look), pctFormat)
                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(look), pctFormat)

                    ' Design 3 chooses its arrays by TestDirection and then boundType, and designs
                    ' 6 and 9 below repeat this logic. boundType 0 matches no case here, so its
                    ' rows show only the look number.
                    Case 3
                        ' For boundType 1 the BE side follows TestDirection: 1 reads Hi and 0
                        ' reads Lo. For boundType 2 the BH side takes the opposite one: 1 reads Lo
                        ' and 0 reads Hi.
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1
                                Select Case boundType
                                    Case 1
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentCum(look), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(look), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctInc(look), pctFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctCum(look), pctFormat)
                                    Case 2
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentCum(look), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BH.NominalLevel(look), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentPctInc(look), pctFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentPctCum(look), pctFormat)
                                    ' boundType 3 reads only the Tot arrays of BE. Its
                                    ' nominal-level cell is not a number but a fixed string on
                                    ' look 1 and empty on every later look.
                                    Case 3
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(look), spentFormat)
                                        ' Case 2 and Case Else both give an empty cell, so only
                                        ' look 1 differs.
                                        Select Case look
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(look), pctFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(look), pctFormat)
                                End Select
                            ' This has the same shape as TestDirection 1 with Hi and Lo swapped on
                            ' both the BE and BH arms. The boundType 3 arm is identical to the one
                            ' above.
                            Case 0
                                Select Case boundType
                                    Case 1
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentCum(look), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(look), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctInc(look), pctFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctCum(look), pctFormat)

                                    Case 2
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentCum(look), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BH.NominalLevel(look), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentPctInc(look), pctFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentPctCum(look), pctFormat)

                                    Case 3
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(look), spentFormat)
                                        Select Case look
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(look), pctFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(look), pctFormat)

                                End Select
                        End Select


                    ' Designs 4 and 7 fill cells only when boundType is 0, reading BE Hi arrays
                    ' when TestDirection is 1 and BE Lo arrays when it is 0. boundType 1 to 3
                    ' leave cells 1 to 6 as Nothing.
                    Case 4, 7
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1
                                Select Case boundType
                                    Case 0
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentCum(look), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(look), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctInc(look), pctFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctCum(look), pctFormat)
                                End Select

                            Case 0
                                Select Case boundType
                                    Case 0
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentCum(look), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(look), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctInc(look), pctFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctCum(look), pctFormat)

                                End Select
                        End Select

                    ' Designs 5 and 8 read the Tot arrays of BE with no dependence on boundType or
                    ' TestDirection. Unlike the boundType 3 arms, they print the numeric
                    ' NominalLevel in cell 4.
                    Case 5, 8
                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(look), spentFormat)
                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(look), spentFormat)
                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(look), nominalFormat)
                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(look), pctFormat)
                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(look), pctFormat)
                    ' Designs 6 and 9 repeat the design 3 selection case for case, so the two
                    ' blocks stay in step only if they are edited together.
                    Case 6, 9
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1
                                Select Case boundType
                                    Case 1
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentCum(look), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(look), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctInc(look), pctFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctCum(look), pctFormat)
                                    Case 2
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentCum(look), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BH.NominalLevel(look), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentPctInc(look), pctFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentPctCum(look), pctFormat)
                                    Case 3
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(look), spentFormat)
                                        Select Case look
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(look), pctFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(look), pctFormat)
                                End Select
                            ' Direction 0 mirrors direction 1 with Hi and Lo exchanged on the BE
                            ' and BH arms, while the Tot-based boundType 3 arm is unchanged.
                            Case 0
                                Select Case boundType
                                    Case 1
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentCum(look), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(look), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctInc(look), pctFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctCum(look), pctFormat)
                                    Case 2
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentCum(look), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BH.NominalLevel(look), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentPctInc(look), pctFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentPctCum(look), pctFormat)
                                    Case 3
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(look), spentFormat)
                                        Select Case look
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(look), pctFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(look), pctFormat)
                                End Select

                        End Select

                End Select

                ' The count rises on every pass, including rows whose data cells were left as
                ' Nothing, so after the loop rowCount equals lookCount.
                rowCount = rowCount + 1
                ' Only cells 0 to 6 are passed, matching the seven header columns, and the
                ' trailing "" and 0 arguments are the same for every row.
                ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(1), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)

            Next

            ' When the loop has run, the footer appears exactly when at least one row got the
            ' suffix, that is when some look number exceeds lookIndex. With lookIndex equal to or
            ' above lookCount, neither suffix nor footer appears.
            If lookIndex < lookCount Then
                ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1942706), 0, report, 0)
            End If

        Else
            ' A nonzero status writes the same title key as boundType 0, then an empty subheading
            ' and a message subheading, using the shorter AddFirstSubheading form with no value
            ' text. No headers or rows are written, and rowCount and looks are left as the caller
            ' passed them.
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109699), 0, report)
            ArgumentBridge.AddFirstSubheading("", 0, report, 3)
            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942729), 0, report, 3)
        End If

        ' This runs on both branches after all content has been added, so the report gets the same
        ' layout settings whether it holds the table or only the message.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
    End Sub
End Module
