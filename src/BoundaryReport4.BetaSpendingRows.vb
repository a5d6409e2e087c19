' Builds a per-look spending table in a report panel for one of four boundary kinds (0 to 3), or
' writes an error notice instead when errorCode is nonzero. Design settings and boundary names
' come from looks(0), while every number in a row comes from looks(currentLook) at index ii, for
' ii from 1 to lookCount. A header block is written once, before the first row. Each row is then
' assembled in rowValues and appended to report. Looks after currentLook are marked in their row
' label, and a footer is added when any such look exists; report settings are applied last on both
' the table and the error path.
Partial Module BoundaryReport4
    ''' <summary>
    ''' Callers must size the arrays of looks(currentLook) read here to at least lookCount, because
    ''' ii indexes them directly from 1 to lookCount. rowValues is replaced by a fresh array on
    ''' every row, so after return it holds only the last row. alphaValue may be rewritten by the
    ''' subheading step, and rowCount is set only on the table path.
    ''' </summary>
    Private Sub FillSpendingTable(ByRef boundaryKind As Integer, ByVal currentLook As Integer, ByRef lookCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rowCount As Integer, ByRef errorCode As Integer, ByRef alphaValue As Double, ByRef spentFormat As String, ByRef probFormat As String, ByRef infoFormat As String, ByRef levelFormat As String, ByRef percentFormat As String, ByRef rowValues() As Object, ByRef rulers() As PanelObjects.RulerType, ByRef report As PanelObjects.HeType)

        ' Any nonzero errorCode skips the whole table and goes to the notice branch below.
        If errorCode = 0 Then
            ' cntrsThisStage starts at 0 and becomes 1 on the first pass, and rowCount is 1 after
            ' the first row, so the header test holds only for ii = 1: with lookCount 4 the header
            ' is written once and four rows follow.
            Dim cntrsThisStage As Integer = 0
            Dim tmpCell As Object = Nothing
            rowCount = 0
            ' This writes into the caller's look data, not only the report: index 0 of the BE
            ' lower cumulative series is set to zero before any row is built, and rows read only
            ' from index 1 upward.
            looks(currentLook).BE.LoSpentCum(0) = 0.0
            For ii = 1 To lookCount Step 1
                If (rowCount = 0 Or cntrsThisStage = 0) Then
                    cntrsThisStage = 1
                    ' The title follows boundaryKind; a value outside 0 to 3 matches no case and
                    ' adds no title.
                    Select Case boundaryKind
                        Case 0
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943007), 0, report)
                        Case 1
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943060), 0, report)
                        Case 2
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943135), 0, report)
                        Case 3
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943210), 0, report)
                    End Select
                    ' Only designs with GSDesign above 3 show the alpha subheading. alphaValue
                    ' passes through the Object tmpCell for formatting with spentFormat and is
                    ' read back with CDbl, so the caller's alphaValue ends up holding whatever
                    ' tmpCell holds after the call.
                    If looks(0).GSDesign > 3 Then
                        tmpCell = alphaValue
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943313), 0, (ValueFormatter.FormatValue(tmpCell, spentFormat)), 0, report, 3)
                        alphaValue = CDbl(tmpCell)
                    End If
                    ' Kinds 0 and 1 name the BFE boundary of looks(0), kind 2 names BFH, and kind
                    ' 3 adds two subheadings, one for BFE (using the same label resource as kind
                    ' 1) and one for BFH.
                    Select Case boundaryKind
                        Case 0
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943390), 0, looks(0).BFE.Name, 0, report, 3)
                        Case 1
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943453), 0, looks(0).BFE.Name, 0, report, 3)
                        Case 2
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943520), 0, looks(0).BFH.Name, 0, report, 3)
                        Case 3
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943453), 0, looks(0).BFE.Name, 0, report, 3)
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943520), 0, looks(0).BFH.Name, 0, report, 3)
                    End Select
                    ' Each header line has 13 slots (0 to 12), but only slots 0 to 6 are passed
                    ' on, matching the seven columns each data row fills. Slots 7 to 12 are set to
                    ' empty strings.
                    Dim headerLine1(12) As String
                    headerLine1(0) = (StringTable.GetResourceString(281104))
                    headerLine1(1) = (StringTable.GetResourceString(1478227))
                    headerLine1(2) = (StringTable.GetResourceString(1478074))
                    headerLine1(3) = (StringTable.GetResourceString(1478074))
                    headerLine1(4) = (StringTable.GetResourceString(1942525))
                    headerLine1(5) = (StringTable.GetResourceString(1478074))
                    headerLine1(6) = (StringTable.GetResourceString(1478074))
                    headerLine1(7) = ""
                    headerLine1(8) = ""
                    headerLine1(9) = ""
                    headerLine1(10) = ""
                    headerLine1(11) = ""
                    headerLine1(12) = ""
                    Dim headerLine2(12) As String
                    headerLine2(0) = (StringTable.GetResourceString(281104))
                    headerLine2(1) = (StringTable.GetResourceString(1478227))
                    headerLine2(2) = (StringTable.GetResourceString(1478074))
                    headerLine2(3) = (StringTable.GetResourceString(1478074))
                    headerLine2(4) = (StringTable.GetResourceString(1942546))
                    headerLine2(5) = (StringTable.GetResourceString(124994))
                    headerLine2(6) = (StringTable.GetResourceString(1894965))
                    headerLine2(7) = ""
                    headerLine2(8) = ""
                    headerLine2(9) = ""
                    headerLine2(10) = ""
                    headerLine2(11) = ""
                    headerLine2(12) = ""
                    Dim headerLine3(12) As String
                    headerLine3(0) = (StringTable.GetResourceString(281104))
                    headerLine3(1) = (StringTable.GetResourceString(74411))
                    headerLine3(2) = (StringTable.GetResourceString(1943587))
                    headerLine3(3) = (StringTable.GetResourceString(1894965))
                    headerLine3(4) = (StringTable.GetResourceString(1942613))
                    headerLine3(5) = (StringTable.GetResourceString(1943587))
                    headerLine3(6) = (StringTable.GetResourceString(124994))
                    headerLine3(7) = ""
                    headerLine3(8) = ""
                    headerLine3(9) = ""
                    headerLine3(10) = ""
                    headerLine3(11) = ""
                    headerLine3(12) = ""
                    Dim headerLine4(12) As String
                    headerLine4(0) = (StringTable.GetResourceString(74400))
                    headerLine4(1) = (StringTable.GetResourceString(1942634))
                    headerLine4(2) = (StringTable.GetResourceString(1943608))
                    headerLine4(3) = (StringTable.GetResourceString(1943587))
                    headerLine4(4) = (StringTable.GetResourceString(1943629))
                    headerLine4(5) = (StringTable.GetResourceString(1943608))
                    headerLine4(6) = (StringTable.GetResourceString(1943587))
                    headerLine4(7) = ""
                    headerLine4(8) = ""
                    headerLine4(9) = ""
                    headerLine4(10) = ""
                    headerLine4(11) = ""
                    headerLine4(12) = ""
                    Select Case looks(0).GSDesign
                        Case 2,3,5,6,8,9
                            ArgumentBridge.InvokeLateCall(headerLine1(0), 0, headerLine1(1), 0, headerLine1(2), 0, headerLine1(3), 0, headerLine1(4), 0, headerLine1(5), 0, headerLine1(6), 0, report)
                    End Select
                    ArgumentBridge.InvokeLateCall(headerLine2(0), 0, headerLine2(1), 0, headerLine2(2), 0, headerLine2(3), 0, headerLine2(4), 0, headerLine2(5), 0, headerLine2(6), 0, report)
                    ArgumentBridge.InvokeLateCall(headerLine3(0), 0, headerLine3(1), 0, headerLine3(2), 0, headerLine3(3), 0, headerLine3(4), 0, headerLine3(5), 0, headerLine3(6), 0, report)
                    ArgumentBridge.InvokeLateCall(headerLine4(0), 0, headerLine4(1), 0, headerLine4(2), 0, headerLine4(3), 0, headerLine4(4), 0, headerLine4(5), 0, headerLine4(6), 0, report)
                End If
                ' ReDim without Preserve gives a new 11-element array for each row, so any column
                ' a branch leaves unset is Nothing rather than a value carried over from the
                ' previous row.
                ReDim rowValues(10)
                rowValues(0) = ii.ToString
                ' Rows for looks beyond currentLook get a suffix on their label. For example, with
                ' currentLook 2 and lookCount 4, rows 3 and 4 are marked and the footer after the
                ' loop is written.
                If ii > currentLook Then
                    rowValues(0) &= (StringTable.GetResourceString(1942701))
                End If
                ' Columns 1 to 6 depend on GSDesign. Designs 1, 2 and 3 fill none of them, so
                ' their rows carry only the look label.
                Select Case looks(0).GSDesign
                    Case 1
                    Case 2
                    Case 3
                        Select Case looks(currentLook).BE.TestDirection
                            Case 1
                            Case 0
                        End Select
                    ' For designs 4 and 7, only boundaryKind 0 fills the columns. TestDirection 1
                    ' reads the lower spending series of BFE and TestDirection 0 reads the upper
                    ' one. Any other kind or direction leaves columns 1 to 6 as Nothing.
                    Case 4,7
                        Select Case looks(currentLook).BE.TestDirection
                            Case 1
                                Select Case boundaryKind
                                    Case 0
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(ii), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BFE.LoSpentInc(ii), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BFE.LoSpentCum(ii), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(currentLook).BFE.NominalLevel(ii), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BFE.LoSpentPctInc(ii), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BFE.LoSpentPctCum(ii), percentFormat)
                                End Select
                            Case 0
                                Select Case boundaryKind
                                    Case 0
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(ii), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BFE.HiSpentInc(ii), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BFE.HiSpentCum(ii), spentFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(currentLook).BFE.NominalLevel(ii), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BFE.HiSpentPctInc(ii), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BFE.HiSpentPctCum(ii), percentFormat)
                                End Select
                        End Select
                    ' Designs 5 and 8 use BFE total spending for any boundaryKind. When BFE.FuncID
                    ' is 7, the incremental and cumulative values are halved, so a cumulative 0.05
                    ' prints as 0.025. The percentage columns are never halved.
                    Case 5,8
                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(ii), infoFormat)
                        If looks(currentLook).BFE.FuncID = 7 Then
                            rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BFE.TotSpentInc(ii) / 2.0, spentFormat)
                            rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BFE.TotSpentCum(ii) / 2.0, spentFormat)
                        Else
                            rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BFE.TotSpentInc(ii), spentFormat)
                            rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BFE.TotSpentCum(ii), spentFormat)
                        End If
                        rowValues(4) = ValueFormatter.FormatValue(looks(currentLook).BFE.NominalLevel(ii), levelFormat)
                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BFE.TotSpentPctInc(ii), percentFormat)
                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BFE.TotSpentPctCum(ii), percentFormat)
                    ' Designs 6 and 9 choose the series by TestDirection and boundaryKind. Kind 1
                    ' reads BFE, kind 2 reads BFH and kind 3 reads BFE totals. TestDirection 1
                    ' uses the lower series for kind 1 and the upper series for kind 2, and
                    ' TestDirection 0 swaps these.
                    Case 6,9
                        Select Case looks(currentLook).BE.TestDirection
                            Case 1
                                Select Case boundaryKind
                                    Case 1
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(ii), infoFormat)
                                        ' This scaling rule is the reverse of designs 5 and 8: the
                                        ' values are doubled unless FuncID is 7. A lower
                                        ' cumulative 0.0125 therefore prints as 0.025, while with
                                        ' FuncID 7 it prints unchanged. The percent columns are
                                        ' not scaled.
                                        If looks(currentLook).BFE.FuncID = 7 Then
                                            rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BFE.LoSpentInc(ii), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BFE.LoSpentCum(ii), spentFormat)
                                        Else
                                            rowValues(2) = ValueFormatter.FormatValue(2.0 * looks(currentLook).BFE.LoSpentInc(ii), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(2.0 * looks(currentLook).BFE.LoSpentCum(ii), spentFormat)
                                        End If
                                        rowValues(4) = ValueFormatter.FormatValue(looks(currentLook).BFE.NominalLevel(ii), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BFE.LoSpentPctInc(ii), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BFE.LoSpentPctCum(ii), percentFormat)
                                    Case 2
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(ii), infoFormat)
                                        ' Kind 2 tests BFH.FuncID rather than BFE, because every
                                        ' value in this branch comes from BFH.
                                        If looks(currentLook).BFH.FuncID = 7 Then
                                            rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BFH.HiSpentInc(ii), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BFH.HiSpentCum(ii), spentFormat)
                                        Else
                                            rowValues(2) = ValueFormatter.FormatValue(2.0 * looks(currentLook).BFH.HiSpentInc(ii), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(2.0 * looks(currentLook).BFH.HiSpentCum(ii), spentFormat)
                                        End If
                                        rowValues(4) = ValueFormatter.FormatValue(looks(currentLook).BFH.NominalLevel(ii), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BFH.HiSpentPctInc(ii), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BFH.HiSpentPctCum(ii), percentFormat)
                                    Case 3
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(ii), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BFE.TotSpentInc(ii), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BFE.TotSpentCum(ii), spentFormat)
                                        ' For kind 3 the nominal level column holds a fixed text
                                        ' only on the first row. Both the Case 2 and Case Else
                                        ' branches set it to an empty string, so every later row
                                        ' leaves it blank.
                                        Select Case ii
                                            Case 1
                                                rowValues(4) = (StringTable.GetResourceString(834185))
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BFE.TotSpentPctInc(ii), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BFE.TotSpentPctCum(ii), percentFormat)
                                End Select
                            Case 0
                                Select Case boundaryKind
                                    Case 1
                                        ' This mirrors the TestDirection 1 branch with lower and
                                        ' upper swapped. Kind 1 reads the BFE upper series and
                                        ' kind 2 reads the BFH lower series, each doubled unless
                                        ' that boundary's FuncID is 7.
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(ii), infoFormat)
                                        If looks(currentLook).BFE.FuncID = 7 Then
                                            rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BFE.HiSpentInc(ii), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BFE.HiSpentCum(ii), spentFormat)
                                        Else
                                            rowValues(2) = ValueFormatter.FormatValue(2.0 * looks(currentLook).BFE.HiSpentInc(ii), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(2.0 * looks(currentLook).BFE.HiSpentCum(ii), spentFormat)
                                        End If
                                        rowValues(4) = ValueFormatter.FormatValue(looks(currentLook).BFE.NominalLevel(ii), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BFE.HiSpentPctInc(ii), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BFE.HiSpentPctCum(ii), percentFormat)
                                    Case 2
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(ii), infoFormat)
                                        If looks(currentLook).BFH.FuncID = 7 Then
                                            rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BFH.LoSpentInc(ii), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BFH.LoSpentCum(ii), spentFormat)
                                        Else
                                            rowValues(2) = ValueFormatter.FormatValue(2.0 * looks(currentLook).BFH.LoSpentInc(ii), spentFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(2.0 * looks(currentLook).BFH.LoSpentCum(ii), spentFormat)
                                        End If
                                        rowValues(4) = ValueFormatter.FormatValue(looks(currentLook).BFH.NominalLevel(ii), levelFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BFH.LoSpentPctInc(ii), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BFH.LoSpentPctCum(ii), percentFormat)
                                    Case 3
                                        ' Kind 3 fills exactly the same columns as under
                                        ' TestDirection 1, so its rows do not depend on direction.
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(ii), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BFE.TotSpentInc(ii), spentFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BFE.TotSpentCum(ii), spentFormat)
                                        Select Case ii
                                            Case 1
                                                rowValues(4) = (StringTable.GetResourceString(834185))
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BFE.TotSpentPctInc(ii), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BFE.TotSpentPctCum(ii), percentFormat)
                                End Select
                        End Select
                End Select
                ' rowCount is incremented once per look, so it equals lookCount after the loop. It
                ' also makes the header test false from the second pass onward.
                rowCount += 1
                ' Only slots 0 to 6 of the 11-element rowValues are appended, and slots 7 to 10
                ' are never filled. Empty strings or Nothing produce blank cells in the report.
                ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(1), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)
            Next
            ' The footer appears only when some looks lie beyond currentLook, which matches the
            ' rows marked with the suffix. When currentLook equals lookCount, no footer is
            ' written.
            If currentLook < lookCount Then
                ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1942706), 0, report, 0)
            End If
        Else
            ' On the error path the report gets a title, a blank subheading and then a message
            ' subheading. rowCount, rowValues and the look data are left exactly as passed in.
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109728), 0, report)
            ArgumentBridge.AddFirstSubheading((""), 0, report, 3)
            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943650), 0, report, 3)
        End If
        ' These settings run after both branches, so the same layout and spacing apply whether the
        ' table or the error notice was written.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, (""), (""), ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0!, 0.25!, 0.5!, 1, 0.5!, 0.5!, 0.5!, 0.5!, 0.25!, 0.25!, 0.25!, 0.5!, 0.5!)
    End Sub
End Module
