' Builds a per-look spending table in a report for a set of looks. It writes a title and
' subheadings chosen by sectionType, then a block of column-header rows, then one data row for
' each look from 1 to lookCount, and finally a footer when lookIndex is below lookCount. The
' spending arrays that feed each row's columns are chosen from looks(0).GSDesign, the
' TestDirection of looks(lookIndex).BE and sectionType. All row values are read from
' looks(lookIndex). Every output goes through ArgumentBridge calls that take the shared report
' object. A nonzero errorFlag replaces the table with a short message block, and both paths end by
' applying the same layout settings.
Partial Module GroupSequentialPlotBuilder2
    ''' <summary>
    ''' lookIndex picks the entry of looks that supplies the row data, and lookCount sets the number
    ''' of rows. Every per-look array read here must hold indices up to lookCount, and looks(0) must
    ''' carry the design code and the BE and BH names. When errorFlag is 0, rowCount ends equal to
    ''' the number of rows written and rowValues holds the last row built. The format strings,
    ''' alpha, sectionType and lookCount are only read, but looks(lookIndex).BE.LoSpentCum(0) is
    ''' overwritten.
    ''' </summary>
    Private Sub BuildSpendRows( _
        ByRef sectionType As Integer, ByVal lookIndex As Integer, ByRef lookCount As Integer, ByRef looks() As DesignModel.LookType, _
            ByRef rowCount As Integer, ByRef errorFlag As Integer, ByRef alpha As Double, ByRef spentFormat As String, ByRef otherFormat As String, _
            ByRef infoFormat As String, ByRef nominalFormat As String, ByRef percentFormat As String, ByRef rowValues() As Object, ByRef rulers() As PanelObjects.RulerType, _
            ByRef report As PanelObjects.HeType)
        ' Any nonzero errorFlag skips the whole table and jumps to the message branch below, where
        ' rowCount and rowValues stay as the caller passed them.
        If errorFlag = 0 Then
            Dim headerShown As Integer = 0
            ' Reset so the header test below sees zero rows on the first look, and so the caller
            ' gets the rows written by this call rather than a running total.
            rowCount = 0
            ' Sets index 0 of BE.LoSpentCum for the selected look to zero. The rows read indices 1
            ' to lookCount only, so this slot is not printed here, but it stays changed in the
            ' caller's data after return.
            looks(lookIndex).BE.LoSpentCum(0) = 0.0#
            Dim look As Integer
            ' Looks are numbered from 1, matching the indices read from InfoPropsAct and the spend
            ' arrays. If lookCount is below 1 the body does not run, so no header block and no
            ' rows are produced and rowCount stays 0.
            For look = 1 To lookCount
                ' This is true only on the first pass. There rowCount is 0, headerShown becomes 1
                ' at once, and rowCount becomes 1 after the first row. For lookCount = 3 the
                ' header block is written before look 1 and not before looks 2 or 3.
                If rowCount = 0 Or headerShown = 0 Then
                    headerShown = 1
                    ' sectionType picks the title text; values outside 0 to 3 match no case, so
                    ' this call sets no title.
                    Select Case sectionType
                        Case 0
                            Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109699), 0, report)
                        Case 1
                            Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942062), 0, report)
                        Case 2
                            Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942139), 0, report)
                        Case 3
                            Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1942216), 0, report)
                    End Select
                    ' The alpha value is formatted with spentFormat, the same format string used
                    ' later for the spend columns.
                    Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942303), _
                                0, ValueFormatter.FormatValue(alpha, spentFormat), 0, report, 3)
                    ' The name subheadings follow sectionType: 0 and 1 show the BE name, 2 the BH
                    ' name, and 3 both, BE first. The names come from looks(0), not from
                    ' looks(lookIndex).
                    Select Case sectionType
                        Case 0
                            Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942354), _
                                0, looks(0).BE.Name, 0, report, 3)
                        Case 1
                            Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942391), _
                                0, looks(0).BE.Name, 0, report, 3)
                        Case 2
                            Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942458), _
                                0, looks(0).BH.Name, 0, report, 3)
                        Case 3
                            Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942391), _
                                0, looks(0).BE.Name, 0, report, 3)
                            Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942458), _
                                0, looks(0).BH.Name, 0, report, 3)
                    End Select
                    ' Each header array has 13 entries, but only indices 0 to 6 are passed on
                    ' below, one per table column. The trailing empty strings are not used by
                    ' these calls.
                    Dim lengthSecond As String() = {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), _
                                StringTable.GetResourceString(1478227), StringTable.GetResourceString(1942525), StringTable.GetResourceString(1478227), _
                                StringTable.GetResourceString(1478074), "", "", "", "", "", ""}
                    Dim lengthIII As String() = {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478227), _
                                StringTable.GetResourceString(1478227), StringTable.GetResourceString(1942546), StringTable.GetResourceString(1942567), _
                                StringTable.GetResourceString(1942590), "", "", "", "", "", ""}
                    Dim lengthFirst As String() = {StringTable.GetResourceString(281104), StringTable.GetResourceString(74411), StringTable.GetResourceString(74434), _
                                  StringTable.GetResourceString(1942590), StringTable.GetResourceString(1942613), StringTable.GetResourceString(74434), _
                                  StringTable.GetResourceString(1942567), "", "", "", "", "", ""}
                    Dim lengthI As String() = {StringTable.GetResourceString(74400), StringTable.GetResourceString(1942634), StringTable.GetResourceString(1942657), _
                               StringTable.GetResourceString(74434), StringTable.GetResourceString(1942680), StringTable.GetResourceString(1942657), _
                               StringTable.GetResourceString(74434), "", "", "", "", "", ""}
                    ' The extra header row from lengthSecond is added only for GSDesign codes 2,
                    ' 3, 5, 6, 8 and 9. The three rows after it are written for every design.
                    Select Case looks(0).GSDesign
                        Case 2, 3, 5, 6, 8, 9
                            Call ArgumentBridge.InvokeLateCall(lengthSecond(0), 0, lengthSecond(1), 0, lengthSecond(2), 0, lengthSecond(3), 0, lengthSecond(4), 0, lengthSecond(5), _
                        0, lengthSecond(6), 0, report)
                    End Select
                    ' The remaining header rows go out in a fixed order: lengthIII, then
                    ' lengthFirst, then lengthI. Each passes seven column texts, each followed by
                    ' a 0 argument, and then report.
                    Call ArgumentBridge.InvokeLateCall(lengthIII(0), 0, lengthIII(1), 0, lengthIII(2), 0, lengthIII(3), 0, lengthIII(4), 0, lengthIII(5), _
                   0, lengthIII(6), 0, report)
                    Call ArgumentBridge.InvokeLateCall(lengthFirst(0), 0, lengthFirst(1), 0, lengthFirst(2), 0, lengthFirst(3), 0, lengthFirst(4), 0, lengthFirst(5), 0, lengthFirst(6), _
                        0, report)
                    Call ArgumentBridge.InvokeLateCall(lengthI(0), 0, lengthI(1), 0, lengthI(2), 0, lengthI(3), 0, lengthI(4), 0, lengthI(5), 0, lengthI(6), _
                    0, report)
                End If

                ' Reallocated on each look, so all 11 slots start as Nothing. A column that no
                ' branch below fills therefore stays Nothing instead of keeping the previous
                ' look's text. Slots 7 to 10 are not written or passed on here.
                ReDim rowValues(10)
                rowValues(0) = look.ToString()
                ' Looks after lookIndex get a suffix on their number. With lookIndex = 2 and
                ' lookCount = 4, rows 3 and 4 are marked and rows 1 and 2 stay plain.
                If look > lookIndex Then
                    rowValues(0) &= StringTable.GetResourceString(1942701)
                End If
                ' The column set is chosen from the design code in looks(0), while the values come
                ' from looks(lookIndex). Codes not listed here, such as 0, leave columns 1 to 6 as
                ' Nothing, so only the look number is filled.
                Select Case looks(0).GSDesign
                    ' Design 1 reads the BE Lo arrays for every sectionType and TestDirection, and
                    ' design 2 below reads the BE Tot arrays in the same way.
                    Case 1
                        ' Column order used by all branches: InfoPropsAct with infoFormat, the Inc
                        ' and Cum spend values with spentFormat, NominalLevel with nominalFormat,
                        ' then the PctInc and PctCum values with percentFormat.
                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentInc(look), spentFormat)
                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentCum(look), spentFormat)
                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(look), nominalFormat)
                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctInc(look), percentFormat)
                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctCum(look), percentFormat)
                    Case 2
                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(look), spentFormat)
                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(look), spentFormat)
                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(look), nominalFormat)
                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(look), percentFormat)
                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(look), percentFormat)
                    Case 3
                        ' For design 3 the source depends on TestDirection and sectionType. With
                        ' direction 1, section 1 reads BE Hi, section 2 reads BH Lo and section 3
                        ' reads BE Tot. A sectionType of 0, or a direction other than 0 or 1,
                        ' fills nothing beyond the look number.
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1
                                Select Case sectionType
                                    Case 1
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentCum(look), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(look), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctInc(look), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctCum(look), percentFormat)
                                    Case 2
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentCum(look), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BH.NominalLevel(look), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentPctInc(look), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentPctCum(look), percentFormat)
                                    Case 3
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(look), spentFormat)
                                        ' In the section 3 layout, column 4 holds fixed resource
                                        ' text on look 1 and an empty string on every later look,
                                        ' instead of a formatted NominalLevel. For lookCount = 3
                                        ' that gives the text and then two blanks.
                                        Select Case look
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(look), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(look), percentFormat)
                                End Select
                            ' Direction 0 mirrors the direction 1 block with Lo and Hi exchanged:
                            ' section 1 reads BE Lo, section 2 reads BH Hi, and section 3 still
                            ' reads BE Tot.
                            Case 0
                                Select Case sectionType
                                    Case 1
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentCum(look), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(look), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctInc(look), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctCum(look), percentFormat)
                                    Case 2
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentCum(look), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BH.NominalLevel(look), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentPctInc(look), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentPctCum(look), percentFormat)
                                    Case 3
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(look), spentFormat)
                                        ' Same rule as in the direction 1 block: fixed text on
                                        ' look 1 and a blank on later looks.
                                        Select Case look
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(look), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(look), percentFormat)
                                End Select
                        End Select
                    ' Designs 4 and 7 fill columns only for sectionType 0, reading BE Hi when
                    ' TestDirection is 1 and BE Lo when it is 0. Any other sectionType leaves
                    ' columns 1 to 6 as Nothing.
                    Case 4, 7
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1
                                Select Case sectionType
                                    Case 0
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentCum(look), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(look), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctInc(look), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctCum(look), percentFormat)
                                End Select
                            Case 0
                                Select Case sectionType
                                    Case 0
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentCum(look), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(look), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctInc(look), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctCum(look), percentFormat)
                                End Select
                        End Select
                    ' Designs 5 and 8 read the BE Tot arrays for every sectionType and
                    ' TestDirection. Unlike the section 3 layout of designs 3, 6 and 9, they keep
                    ' a formatted NominalLevel in column 4.
                    Case 5, 8
                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(look), spentFormat)
                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(look), spentFormat)
                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(look), nominalFormat)
                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(look), percentFormat)
                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(look), percentFormat)
                    ' Designs 6 and 9 use the same selection as design 3. Direction 1 maps
                    ' sections 1, 2 and 3 to BE Hi, BH Lo and BE Tot, and direction 0 maps them to
                    ' BE Lo, BH Hi and BE Tot.
                    Case 6, 9
                        Select Case looks(lookIndex).BE.TestDirection
                            Case 1
                                Select Case sectionType
                                    Case 1
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentCum(look), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(look), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctInc(look), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.HiSpentPctCum(look), percentFormat)
                                    Case 2
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentCum(look), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BH.NominalLevel(look), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentPctInc(look), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BH.LoSpentPctCum(look), percentFormat)
                                    Case 3
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(look), spentFormat)
                                        ' As in design 3, look 1 gets the fixed text and later
                                        ' looks get a blank.
                                        Select Case look
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(look), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(look), percentFormat)
                                End Select
                            Case 0
                                Select Case sectionType
                                    Case 1
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentCum(look), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BE.NominalLevel(look), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctInc(look), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.LoSpentPctCum(look), percentFormat)
                                    Case 2
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentCum(look), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(lookIndex).BH.NominalLevel(look), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentPctInc(look), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BH.HiSpentPctCum(look), percentFormat)
                                    Case 3
                                        rowValues(1) = ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentInc(look), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentCum(look), spentFormat)
                                        ' Same look-1-only text rule as the direction 1 block
                                        ' above.
                                        Select Case look
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctInc(look), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(lookIndex).BE.TotSpentPctCum(look), percentFormat)
                                End Select
                        End Select
                End Select
                ' Counted before the row is passed on, so after the first look rowCount is at
                ' least 1 and the header test stops firing. After the loop it equals lookCount.
                rowCount = rowCount + 1
                ' Only columns 0 to 6 are passed on, and any column the branches left unset goes
                ' through as Nothing.
                Call ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(1), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), _
                    0, rowValues(5), 0, rowValues(6), 0, report, "", 0)
            Next
            If lookIndex < lookCount Then
                Call ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1942706), 0, report, 0)
            End If
        Else
            ' The error branch uses the same title text as sectionType 0, then writes an empty
            ' subheading and the message subheading. No header or data rows are written, and
            ' rowCount is left unchanged.
            Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109699), 0, report)
            Call ArgumentBridge.AddFirstSubheading("", 0, report, 3)
            Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1942729), 0, report, 3)
        End If

        ' Runs after either branch, so the report gets the same layout settings whether the table
        ' or the error message was built.
        Call ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, _
            Pass2023.Enums._Precision.[Double], 1.0!, 0.25!, 0.5!, 1, 0.5!, 0.5!, 0.5!, 0.5!, 0.25!, 0.25!, 0.25!, 0.5!, 0.5!)
    End Sub
End Module
