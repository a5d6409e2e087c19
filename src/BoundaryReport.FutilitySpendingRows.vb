' Builds one report table of per-look spending figures for the design held in looks(currentLook).
' It writes a title and subheadings chosen by boundType, up to four heading rows, and then one row
' for each look from 1 to numLooks. Each row has seven columns: look label, information,
' incremental and cumulative spent, nominal level, and incremental and cumulative percentages. The
' fields used for a row depend on looks(0).GSDesign, the test direction in BE and boundType, and
' some designs rescale spent values by FuncID. A nonzero errorCode replaces the table with an
' error title, and both paths finish by applying the same layout settings to report.
Imports GroupSequential.DesignModel
Imports GroupSequential.ArgumentBridge
Imports GroupSequential.PanelObjects
Partial Module BoundaryReport
    ''' <summary>
    ''' Fills report in place through its ByRef arguments. On the success path, rowCount ends equal
    ''' to numLooks because exactly one row is appended per loop pass. rowValues is left holding the
    ''' last row written. currentLook selects which entry of looks supplies the row data, while
    ''' looks(0) supplies GSDesign and the bound names used in the headings. boundType is expected
    ''' to be 0 to 3. Any other value gives no title or bound subheading and leaves most rows empty.
    ''' </summary>
    Private Sub FillSpendingTable(ByRef boundType As Integer, ByVal currentLook As Integer, ByRef numLooks As Integer, ByRef looks() As LookType, ByRef rowCount As Integer, ByRef errorCode As Integer, ByRef headerValue As Double, ByRef spentFormat As String, ByRef auxFormat As String, ByRef infoFormat As String, ByRef nominalFormat As String, ByRef pctFormat As String, ByRef rowValues() As Object, ByRef rulers() As RulerType, ByRef report As HeType)

        ' Any nonzero errorCode skips the whole table and goes to the Else branch, which writes
        ' only a fixed error title and subheading.
        If errorCode = 0 Then
            Dim headerDone As Integer = 0
            rowCount = 0
            ' Sets the look-zero entry of the cumulative array to zero before any row is read.
            ' Index 0 is never displayed, since the loop starts at look 1.
            looks(currentLook).BE.LoSpentCum(0) = 0
            For look As Integer = 1 To numLooks
                ' The headers are written on the first pass only. After that pass headerDone is 1
                ' and rowCount has been incremented to 1, so both tests are false for every later
                ' look. Resetting either variable inside the loop would repeat the headers before
                ' that row.
                If rowCount = 0 Or headerDone = 0 Then
                    headerDone = 1
                    ' Each boundType from 0 to 3 selects its own title string. Nothing else in
                    ' this block depends on the title.
                    Select Case boundType
                        Case 0
                            SetReportTitle(StringTable.GetResourceString(1943007), 0, report)
                        Case 1
                            SetReportTitle(StringTable.GetResourceString(1943060), 0, report)
                        Case 2
                            SetReportTitle(StringTable.GetResourceString(1943135), 0, report)
                        Case 3
                            SetReportTitle(StringTable.GetResourceString(1943210), 0, report)
                    End Select
                    ' The extra subheading carrying headerValue appears only when GSDesign is
                    ' above 3. It uses spentFormat, so it matches the number style of the spent
                    ' columns below.
                    If looks(0).GSDesign > 3 Then
                        AddFirstSubheading(StringTable.GetResourceString(1943313), 0, NumberFormatter.FormatValue(headerValue, spentFormat), 0, report, 3)
                    End If

                    ' boundType 0 and 1 name the BFE bound and 2 names the BFH bound. boundType 3
                    ' adds two subheadings, naming both BFE and BFH.
                    Select Case boundType
                        Case 0
                            AddFirstSubheading(StringTable.GetResourceString(1943390), 0, looks(0).BFE.Name, 0, report, 3)
                        Case 1
                            AddFirstSubheading(StringTable.GetResourceString(1943453), 0, looks(0).BFE.Name, 0, report, 3)
                        Case 2
                            AddFirstSubheading(StringTable.GetResourceString(1943520), 0, looks(0).BFH.Name, 0, report, 3)
                        Case 3
                            AddFirstSubheading(StringTable.GetResourceString(1943453), 0, looks(0).BFE.Name, 0, report, 3)
                            AddFirstSubheading(StringTable.GetResourceString(1943520), 0, looks(0).BFH.Name, 0, report, 3)
                    End Select

                    ' Each heading array has 13 entries, but only indexes 0 to 6 are passed on,
                    ' one per data column. The trailing empty strings are never read here.
                    Dim heading1() As String = New String() {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1942525), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1478074), "", "", "", "", "", ""}
                    Dim heading2() As String = New String() {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1942546), StringTable.GetResourceString(124994), StringTable.GetResourceString(1894965), "", "", "", "", "", ""}
                    Dim heading3() As String = New String() {StringTable.GetResourceString(281104), StringTable.GetResourceString(74411), StringTable.GetResourceString(1943587), StringTable.GetResourceString(1894965), StringTable.GetResourceString(1942613), StringTable.GetResourceString(1943587), StringTable.GetResourceString(124994), "", "", "", "", "", ""}
                    Dim heading4() As String = New String() {StringTable.GetResourceString(74400), StringTable.GetResourceString(1942634), StringTable.GetResourceString(1943608), StringTable.GetResourceString(1943587), StringTable.GetResourceString(1943629), StringTable.GetResourceString(1943608), StringTable.GetResourceString(1943587), "", "", "", "", "", ""}

                    ' The first heading row is added only for GSDesign 2, 3, 5, 6, 8 or 9. Other
                    ' designs get the three rows that follow, so the header height differs by
                    ' design.
                    Select Case looks(0).GSDesign
                        Case 2, 3, 5, 6, 8, 9
                            InvokeLateCall(heading1(0), 0, heading1(1), 0, heading1(2), 0, heading1(3), 0, heading1(4), 0, heading1(5), 0, heading1(6), 0, report)
                    End Select

                    InvokeLateCall(heading2(0), 0, heading2(1), 0, heading2(2), 0, heading2(3), 0, heading2(4), 0, heading2(5), 0, heading2(6), 0, report)
                    InvokeLateCall(heading3(0), 0, heading3(1), 0, heading3(2), 0, heading3(3), 0, heading3(4), 0, heading3(5), 0, heading3(6), 0, report)
                    InvokeLateCall(heading4(0), 0, heading4(1), 0, heading4(2), 0, heading4(3), 0, heading4(4), 0, heading4(5), 0, heading4(6), 0, report)
                End If

                ' The row buffer is re-created for every look, so no value from the previous row
                ' carries over. Any column that no branch below fills stays Nothing when the row
                ' is appended. This happens, for example, for GSDesign 4 or 7 with a nonzero
                ' boundType.
                ReDim rowValues(10)
                rowValues(0) = look.ToString()
                ' Looks after currentLook get an extra suffix on their label. The footer added
                ' after the loop, when currentLook < numLooks, belongs with these marked rows.
                If look > currentLook Then
                    rowValues(0) &= StringTable.GetResourceString(1942701)
                End If

                Select Case looks(0).GSDesign
                    Case 4, 7
                        ' For GSDesign 4 and 7, only boundType 0 produces values. TestDirection 1
                        ' reads the Lo arrays of BFE and TestDirection 0 reads the Hi arrays. Any
                        ' other direction leaves the row empty except for its label.
                        Select Case looks(currentLook).BE.TestDirection
                            Case 1
                                Select Case boundType
                                    Case 0
                                        rowValues(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BFE.LoSpentInc(look), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BFE.LoSpentCum(look), spentFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(currentLook).BFE.NominalLevel(look), nominalFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(currentLook).BFE.LoSpentPctInc(look), pctFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(currentLook).BFE.LoSpentPctCum(look), pctFormat)
                                End Select

                            Case 0
                                Select Case boundType
                                    Case 0
                                        rowValues(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BFE.HiSpentInc(look), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BFE.HiSpentCum(look), spentFormat)
                                        rowValues(4) = NumberFormatter.FormatValue(looks(currentLook).BFE.NominalLevel(look), nominalFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(currentLook).BFE.HiSpentPctInc(look), pctFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(currentLook).BFE.HiSpentPctCum(look), pctFormat)
                                End Select
                        End Select
                    Case 5, 8
                        rowValues(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                        ' For GSDesign 5 and 8, spent values come from the Tot arrays. When FuncID
                        ' is 7 they are halved before formatting, so a TotSpentCum of 0.05 is
                        ' shown as 0.025. The percentage columns are never halved.
                        If looks(currentLook).BFE.FuncID = 7 Then
                            rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BFE.TotSpentInc(look) / 2, spentFormat)
                            rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BFE.TotSpentCum(look) / 2, spentFormat)
                        Else
                            rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BFE.TotSpentInc(look), spentFormat)
                            rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BFE.TotSpentCum(look), spentFormat)
                        End If
                        rowValues(4) = NumberFormatter.FormatValue(looks(currentLook).BFE.NominalLevel(look), nominalFormat)
                        rowValues(5) = NumberFormatter.FormatValue(looks(currentLook).BFE.TotSpentPctInc(look), pctFormat)
                        rowValues(6) = NumberFormatter.FormatValue(looks(currentLook).BFE.TotSpentPctCum(look), pctFormat)
                    Case 6, 9
                        ' For GSDesign 6 and 9, TestDirection decides which side each bound reads.
                        ' Direction 1 pairs boundType 1 with BFE Lo and boundType 2 with BFH Hi.
                        ' Direction 0 swaps these to BFE Hi and BFH Lo. boundType 0 leaves the row
                        ' empty.
                        Select Case looks(currentLook).BE.TestDirection
                            Case 1
                                Select Case boundType
                                    Case 1
                                        rowValues(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        ' This is the inverse of the 5/8 rule. With FuncID 7 the
                                        ' single-side value is shown as stored. Otherwise it is
                                        ' doubled, so a LoSpentInc of 0.0125 is shown as 0.025.
                                        ' Only the two spent columns are scaled.
                                        If looks(currentLook).BFE.FuncID = 7 Then
                                            rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BFE.LoSpentInc(look), spentFormat)
                                            rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BFE.LoSpentCum(look), spentFormat)
                                        Else
                                            rowValues(2) = NumberFormatter.FormatValue(2 * looks(currentLook).BFE.LoSpentInc(look), spentFormat)
                                            rowValues(3) = NumberFormatter.FormatValue(2 * looks(currentLook).BFE.LoSpentCum(look), spentFormat)
                                        End If
                                        rowValues(4) = NumberFormatter.FormatValue(looks(currentLook).BFE.NominalLevel(look), nominalFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(currentLook).BFE.LoSpentPctInc(look), pctFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(currentLook).BFE.LoSpentPctCum(look), pctFormat)
                                    Case 2
                                        rowValues(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        ' The FuncID check uses the BFH entry here because this
                                        ' branch reports the BFH bound. BFE's FuncID has no effect
                                        ' on this column.
                                        If looks(currentLook).BFH.FuncID = 7 Then
                                            rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BFH.HiSpentInc(look), spentFormat)
                                            rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BFH.HiSpentCum(look), spentFormat)
                                        Else
                                            rowValues(2) = NumberFormatter.FormatValue(2 * looks(currentLook).BFH.HiSpentInc(look), spentFormat)
                                            rowValues(3) = NumberFormatter.FormatValue(2 * looks(currentLook).BFH.HiSpentCum(look), spentFormat)
                                        End If
                                        rowValues(4) = NumberFormatter.FormatValue(looks(currentLook).BFH.NominalLevel(look), nominalFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(currentLook).BFH.HiSpentPctInc(look), pctFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(currentLook).BFH.HiSpentPctCum(look), pctFormat)
                                    Case 3
                                        ' boundType 3 shows the combined Tot arrays of BFE with no
                                        ' FuncID scaling. It does not read BFH at all, even though
                                        ' both bounds are named in the subheadings.
                                        rowValues(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BFE.TotSpentInc(look), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BFE.TotSpentCum(look), spentFormat)
                                        ' The nominal-level column is replaced by a fixed string
                                        ' on look 1 and left blank on every later look. The Case 2
                                        ' and Case Else branches give the same result.
                                        Select Case look
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = CStr("")
                                            Case Else
                                                rowValues(4) = CStr("")
                                        End Select
                                        rowValues(5) = NumberFormatter.FormatValue(looks(currentLook).BFE.TotSpentPctInc(look), pctFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(currentLook).BFE.TotSpentPctCum(look), pctFormat)
                                End Select

                            ' The direction-0 branch mirrors the direction-1 branch with the Hi
                            ' and Lo arrays swapped for each bound. The Tot-based boundType 3 case
                            ' is identical in both directions.
                            Case 0
                                Select Case boundType
                                    Case 1
                                        rowValues(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        If looks(currentLook).BFE.FuncID = 7 Then
                                            rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BFE.HiSpentInc(look), spentFormat)
                                            rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BFE.HiSpentCum(look), spentFormat)
                                        Else
                                            rowValues(2) = NumberFormatter.FormatValue(2 * looks(currentLook).BFE.HiSpentInc(look), spentFormat)
                                            rowValues(3) = NumberFormatter.FormatValue(2 * looks(currentLook).BFE.HiSpentCum(look), spentFormat)
                                        End If
                                        rowValues(4) = NumberFormatter.FormatValue(looks(currentLook).BFE.NominalLevel(look), nominalFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(currentLook).BFE.HiSpentPctInc(look), pctFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(currentLook).BFE.HiSpentPctCum(look), pctFormat)
                                    Case 2
                                        rowValues(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        If looks(currentLook).BFH.FuncID = 7 Then
                                            rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BFH.LoSpentInc(look), spentFormat)
                                            rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BFH.LoSpentCum(look), spentFormat)
                                        Else
                                            rowValues(2) = NumberFormatter.FormatValue(2 * looks(currentLook).BFH.LoSpentInc(look), spentFormat)
                                            rowValues(3) = NumberFormatter.FormatValue(2 * looks(currentLook).BFH.LoSpentCum(look), spentFormat)
                                        End If
                                        rowValues(4) = NumberFormatter.FormatValue(looks(currentLook).BFH.NominalLevel(look), nominalFormat)
                                        rowValues(5) = NumberFormatter.FormatValue(looks(currentLook).BFH.LoSpentPctInc(look), pctFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(currentLook).BFH.LoSpentPctCum(look), pctFormat)
                                    Case 3
                                        rowValues(1) = NumberFormatter.FormatValue(looks(currentLook).InfoPropsAct(look), infoFormat)
                                        rowValues(2) = NumberFormatter.FormatValue(looks(currentLook).BFE.TotSpentInc(look), spentFormat)
                                        rowValues(3) = NumberFormatter.FormatValue(looks(currentLook).BFE.TotSpentCum(look), spentFormat)
                                        ' As in direction 1, only the first look gets the fixed
                                        ' nominal-column text and later looks are blank.
                                        Select Case look
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = CStr("")
                                            Case Else
                                                rowValues(4) = CStr("")
                                        End Select
                                        rowValues(5) = NumberFormatter.FormatValue(looks(currentLook).BFE.TotSpentPctInc(look), pctFormat)
                                        rowValues(6) = NumberFormatter.FormatValue(looks(currentLook).BFE.TotSpentPctCum(look), pctFormat)
                                End Select
                        End Select

                End Select
                ' The counter is incremented before the row is appended. This keeps the header
                ' test false from the second look onward, and it is the count returned to the
                ' caller.
                rowCount = rowCount + 1
                ' Exactly seven columns are passed, indexes 0 to 6. Indexes 7 to 10 of rowValues
                ' are allocated but never used here.
                AppendNumberedValues(rowValues(0), 0, rowValues(1), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)
            Next

            ' The footer is written only when some looks lie after currentLook, which is when at
            ' least one row label carried the suffix.
            If currentLook < numLooks Then
                WriteFirstFooter(StringTable.GetResourceString(1942706), 0, report, 0)
            End If
        Else
            ' The error path writes a fixed title, a blank subheading and a message subheading. It
            ' does not touch rowCount or rowValues, so their prior values reach the caller
            ' unchanged.
            SetReportTitle(StringTable.GetResourceString(1109728), 0, report)
            AddFirstSubheading("", 0, report, 3)
            AddFirstSubheading(StringTable.GetResourceString(1943650), 0, report, 3)
        End If
        ' This call sits outside the If, so the table and the error output both receive the same
        ' centered layout and spacing settings.
        ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1, 0.25, 0.5, 1, 0.5, 0.5, 0.5, 0.5, 0.25, 0.25, 0.25, 0.5, 0.5)

    End Sub


End Module
