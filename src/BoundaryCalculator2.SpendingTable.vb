' Builds a table with one row per look into a report document, filled from precomputed per-look
' arrays held in the look records. A single method first writes a title and subheadings and up to
' four column-heading lines once. It then formats one row for each look from 1 to lookCount and
' may add a footer. The arrays that feed the columns are chosen by the design code in
' looks(0).GSDesign, by boundaryKind and by the TestDirection of the current look. A nonzero
' errorCode replaces the whole table with a title and two subheadings. Layout settings are applied
' on both paths.
Partial Module BoundaryCalculator2
    ''' <summary>
    ''' Reads data only from looks(currentLook), except GSDesign, BFE.Name and BFH.Name, which
    ''' always come from looks(0). The caller must have filled every array read here for indices 1
    ''' to lookCount. rowCount is returned as the number of rows written, and rowValues is left
    ''' holding the last row.
    ''' </summary>
    Private Sub WriteSpendingTable(ByRef boundaryKind As Integer, ByVal currentLook As Integer, ByRef lookCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rowCount As Integer, ByRef errorCode As Integer, ByRef alpha As Double, ByRef alphaFormat As String, ByRef otherFormat As String, ByRef infoFormat As String, ByRef nominalFormat As String, ByRef percentFormat As String, ByRef rowValues() As Object, ByRef rulers() As PanelObjects.RulerType, ByRef doc As PanelObjects.HeType)
        ' Any nonzero errorCode skips the table completely and goes to the message branch below.
        If errorCode = 0 Then
            Dim headerDone As Integer = 0
            ' Both counters start at zero on each call, so the heading block below runs on the
            ' first pass through the loop.
            rowCount = 0
            ' Sets slot 0 of the current look's BE.LoSpentCum array to zero. The loop below reads
            ' only slots 1 to lookCount and never this one.
            looks(currentLook).BE.LoSpentCum(0) = 0
            For jt As Integer = 1 To lookCount
                ' This is true only when jt = 1. After the first row, headerDone is 1 and rowCount
                ' is at least 1, so the headings are written once per call. If lookCount is zero
                ' or less, the loop does not run and no headings or rows are written.
                If rowCount = 0 Or headerDone = 0 Then
                    headerDone = 1
                    ' The title resource is chosen by boundaryKind 0 to 3. Any other value writes
                    ' no title, but the rest of the header is still written.
                    Select Case boundaryKind
                        Case 0
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943007), 0, doc)
                        Case 1
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943060), 0, doc)
                        Case 2
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943135), 0, doc)
                        Case 3
                            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943210), 0, doc)
                    End Select
                    ' The formatted alpha line is added only for design codes above 3. For
                    ' example, GSDesign = 4 adds it and GSDesign = 3 does not.
                    If (looks(0).GSDesign > 3) Then
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943313), 0, ValueFormatter.FormatValue(alpha, alphaFormat), 0, doc, 3)
                    End If
                    ' Kinds 0 and 1 name the BFE function and kind 2 names the BFH function. Kind
                    ' 3 adds both lines, reusing the resource of kind 1 for BFE and the resource
                    ' of kind 2 for BFH.
                    Select Case boundaryKind
                        Case 0
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943390), 0, looks(0).BFE.Name, 0, doc, 3)
                        Case 1
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943453), 0, looks(0).BFE.Name, 0, doc, 3)
                        Case 2
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943520), 0, looks(0).BFH.Name, 0, doc, 3)
                        Case 3
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943453), 0, looks(0).BFE.Name, 0, doc, 3)
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943520), 0, looks(0).BFH.Name, 0, doc, 3)
                    End Select
                    Dim headingLine1() As String = {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1942525), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1478074), "", "", "", "", "", ""}
                    Dim headingLine2() As String = {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1942546), StringTable.GetResourceString(124994), StringTable.GetResourceString(1894965), "", "", "", "", "", ""}
                    Dim headingLine3() As String = {StringTable.GetResourceString(281104), StringTable.GetResourceString(74411), StringTable.GetResourceString(1943587), StringTable.GetResourceString(1894965), StringTable.GetResourceString(1942613), StringTable.GetResourceString(1943587), StringTable.GetResourceString(124994), "", "", "", "", "", ""}
                    Dim headingLine4() As String = {StringTable.GetResourceString(74400), StringTable.GetResourceString(1942634), StringTable.GetResourceString(1943608), StringTable.GetResourceString(1943587), StringTable.GetResourceString(1943629), StringTable.GetResourceString(1943608), StringTable.GetResourceString(1943587), "", "", "", "", "", ""}
                    ' The top heading line is written only for designs 2, 3, 5, 6, 8 and 9.
                    ' Designs 1, 4 and 7 get three heading lines instead of four.
                    Select Case looks(0).GSDesign
                        Case 2, 3, 5, 6, 8, 9
                            ArgumentBridge.InvokeLateCall(headingLine1(0), 0, headingLine1(1), 0, headingLine1(2), 0, headingLine1(3), 0, headingLine1(4), 0, headingLine1(5), 0, headingLine1(6), 0, doc)
                    End Select
                    ArgumentBridge.InvokeLateCall(headingLine2(0), 0, headingLine2(1), 0, headingLine2(2), 0, headingLine2(3), 0, headingLine2(4), 0, headingLine2(5), 0, headingLine2(6), 0, doc)
                    ArgumentBridge.InvokeLateCall(headingLine3(0), 0, headingLine3(1), 0, headingLine3(2), 0, headingLine3(3), 0, headingLine3(4), 0, headingLine3(5), 0, headingLine3(6), 0, doc)
                    ArgumentBridge.InvokeLateCall(headingLine4(0), 0, headingLine4(1), 0, headingLine4(2), 0, headingLine4(3), 0, headingLine4(4), 0, headingLine4(5), 0, headingLine4(6), 0, doc)
                End If
                ' ReDim without Preserve gives a fresh 11-slot array on each row. Any column not
                ' set below therefore stays Nothing and does not carry over from the previous row.
                ReDim rowValues(10)
                rowValues(0) = jt.ToString
                ' A suffix is added to the row numbers of looks after currentLook. For example,
                ' with currentLook = 2 and lookCount = 4, rows 3 and 4 get the suffix.
                If jt > currentLook Then
                    rowValues(0) &= StringTable.GetResourceString(1942701)
                End If
                ' The data columns are filled according to the design code. Designs 1, 2 and 3 set
                ' nothing, so their rows show only the look number.
                Select Case looks(0).GSDesign
                    Case 1
                    Case 2
                    Case 3
                        Select Case looks(currentLook).BE.TestDirection
                            Case 1
                            Case 0
                        End Select
                    ' For designs 4 and 7, only boundaryKind 0 fills the columns, always from BFE.
                    ' TestDirection 1 reads the Lo arrays and TestDirection 0 reads the Hi arrays.
                    ' Any other direction or kind leaves the columns empty.
                    Case 4, 7
                        Select Case looks(currentLook).BE.TestDirection
                            Case 1
                                Select Case boundaryKind
                                    Case 0
                                        ' The columns are InfoPropsAct, incremental and cumulative
                                        ' spending, NominalLevel, and then incremental and
                                        ' cumulative percent. Each column uses its own format
                                        ' string.
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(jt), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BFE.LoSpentInc(jt), alphaFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BFE.LoSpentCum(jt), alphaFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(currentLook).BFE.NominalLevel(jt), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BFE.LoSpentPctInc(jt), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BFE.LoSpentPctCum(jt), percentFormat)
                                End Select
                            Case 0
                                Select Case boundaryKind
                                    Case 0
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(jt), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BFE.HiSpentInc(jt), alphaFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BFE.HiSpentCum(jt), alphaFormat)
                                        rowValues(4) = ValueFormatter.FormatValue(looks(currentLook).BFE.NominalLevel(jt), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BFE.HiSpentPctInc(jt), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BFE.HiSpentPctCum(jt), percentFormat)
                                End Select
                        End Select
                    ' Designs 5 and 8 ignore both boundaryKind and TestDirection. They always fill
                    ' the row from the BFE Tot arrays.
                    Case 5, 8
                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(jt), infoFormat)
                        ' When BFE.FuncID is 7, the two spending columns show half of the stored
                        ' Tot value. For example, TotSpentInc(jt) = 0.01 is shown as 0.005. The
                        ' percent columns are never halved.
                        If (looks(currentLook).BFE.FuncID = 7) Then
                            rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BFE.TotSpentInc(jt) / 2, alphaFormat)
                            rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BFE.TotSpentCum(jt) / 2, alphaFormat)
                        Else
                            rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BFE.TotSpentInc(jt), alphaFormat)
                            rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BFE.TotSpentCum(jt), alphaFormat)
                        End If
                        rowValues(4) = ValueFormatter.FormatValue(looks(currentLook).BFE.NominalLevel(jt), nominalFormat)
                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BFE.TotSpentPctInc(jt), percentFormat)
                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BFE.TotSpentPctCum(jt), percentFormat)
                    ' Designs 6 and 9 depend on both direction and boundaryKind. Kind 1 reads BFE,
                    ' kind 2 reads BFH, and kind 3 reads the BFE Tot arrays. Kind 0 leaves the
                    ' columns empty here.
                    Case 6, 9
                        Select Case looks(currentLook).BE.TestDirection
                            Case 1
                                Select Case boundaryKind
                                    Case 1
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(jt), infoFormat)
                                        ' This scaling is the reverse of designs 5 and 8. When
                                        ' FuncID is 7 the stored value is shown unchanged;
                                        ' otherwise it is doubled. For example, LoSpentInc(jt) =
                                        ' 0.0125 is shown as 0.025. The percent columns are not
                                        ' scaled.
                                        If (looks(currentLook).BFE.FuncID = 7) Then
                                            rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BFE.LoSpentInc(jt), alphaFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BFE.LoSpentCum(jt), alphaFormat)
                                        Else
                                            rowValues(2) = ValueFormatter.FormatValue(2 * looks(currentLook).BFE.LoSpentInc(jt), alphaFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(2 * looks(currentLook).BFE.LoSpentCum(jt), alphaFormat)
                                        End If
                                        rowValues(4) = ValueFormatter.FormatValue(looks(currentLook).BFE.NominalLevel(jt), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BFE.LoSpentPctInc(jt), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BFE.LoSpentPctCum(jt), percentFormat)
                                    ' With TestDirection 1, BFE uses its Lo arrays and BFH uses
                                    ' its Hi arrays. The direction 0 branch below swaps both of
                                    ' these choices.
                                    Case 2
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(jt), infoFormat)
                                        ' The doubling rule for kind 2 is controlled by
                                        ' BFH.FuncID, not BFE.FuncID.
                                        If (looks(currentLook).BFH.FuncID = 7) Then
                                            rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BFH.HiSpentInc(jt), alphaFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BFH.HiSpentCum(jt), alphaFormat)
                                        Else
                                            rowValues(2) = ValueFormatter.FormatValue(2 * looks(currentLook).BFH.HiSpentInc(jt), alphaFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(2 * looks(currentLook).BFH.HiSpentCum(jt), alphaFormat)
                                        End If
                                        rowValues(4) = ValueFormatter.FormatValue(looks(currentLook).BFH.NominalLevel(jt), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BFH.HiSpentPctInc(jt), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BFH.HiSpentPctCum(jt), percentFormat)
                                    ' Kind 3 shows the BFE Tot arrays without any halving or
                                    ' doubling, whatever the FuncID.
                                    Case 3
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(jt), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BFE.TotSpentInc(jt), alphaFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BFE.TotSpentCum(jt), alphaFormat)
                                        ' Instead of a formatted NominalLevel, column 4 holds a
                                        ' resource string on the first row only. Every later row
                                        ' gets an empty string, and the Case 2 and Case Else
                                        ' branches give the same result.
                                        Select Case jt
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BFE.TotSpentPctInc(jt), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BFE.TotSpentPctCum(jt), percentFormat)
                                End Select
                            ' This mirrors the direction 1 block with Lo and Hi exchanged: BFE
                            ' reads Hi and BFH reads Lo. Kind 3 is the same as in direction 1.
                            Case 0
                                Select Case boundaryKind
                                    Case 1
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(jt), infoFormat)
                                        ' As in direction 1, FuncID 7 shows the stored value and
                                        ' any other FuncID shows twice that value.
                                        If (looks(currentLook).BFE.FuncID = 7) Then
                                            rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BFE.HiSpentInc(jt), alphaFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BFE.HiSpentCum(jt), alphaFormat)
                                        Else
                                            rowValues(2) = ValueFormatter.FormatValue(2 * looks(currentLook).BFE.HiSpentInc(jt), alphaFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(2 * looks(currentLook).BFE.HiSpentCum(jt), alphaFormat)
                                        End If
                                        rowValues(4) = ValueFormatter.FormatValue(looks(currentLook).BFE.NominalLevel(jt), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BFE.HiSpentPctInc(jt), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BFE.HiSpentPctCum(jt), percentFormat)
                                    Case 2
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(jt), infoFormat)
                                        If (looks(currentLook).BFH.FuncID = 7) Then
                                            rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BFH.LoSpentInc(jt), alphaFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BFH.LoSpentCum(jt), alphaFormat)
                                        Else
                                            rowValues(2) = ValueFormatter.FormatValue(2 * looks(currentLook).BFH.LoSpentInc(jt), alphaFormat)
                                            rowValues(3) = ValueFormatter.FormatValue(2 * looks(currentLook).BFH.LoSpentCum(jt), alphaFormat)
                                        End If
                                        rowValues(4) = ValueFormatter.FormatValue(looks(currentLook).BFH.NominalLevel(jt), nominalFormat)
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BFH.LoSpentPctInc(jt), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BFH.LoSpentPctCum(jt), percentFormat)
                                    Case 3
                                        ' Kind 3 is the same whatever the direction: the BFE Tot
                                        ' arrays are shown unscaled, and column 4 is filled only
                                        ' on the first row.
                                        rowValues(1) = ValueFormatter.FormatValue(looks(currentLook).InfoPropsAct(jt), infoFormat)
                                        rowValues(2) = ValueFormatter.FormatValue(looks(currentLook).BFE.TotSpentInc(jt), alphaFormat)
                                        rowValues(3) = ValueFormatter.FormatValue(looks(currentLook).BFE.TotSpentCum(jt), alphaFormat)
                                        Select Case jt
                                            Case 1
                                                rowValues(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                rowValues(4) = ""
                                            Case Else
                                                rowValues(4) = ""
                                        End Select
                                        rowValues(5) = ValueFormatter.FormatValue(looks(currentLook).BFE.TotSpentPctInc(jt), percentFormat)
                                        rowValues(6) = ValueFormatter.FormatValue(looks(currentLook).BFE.TotSpentPctCum(jt), percentFormat)
                                End Select
                        End Select
                End Select
                ' rowCount is incremented on every pass, even for rows whose data columns stayed
                ' empty. After a full loop it equals lookCount.
                rowCount = rowCount + 1
                ' Only slots 0 to 6 of rowValues are sent, one for each heading column.
                ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(1), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, doc, "", 0)
            Next jt
            ' The footer is written exactly when some row got the suffix added above, because
            ' currentLook < lookCount means that rows after currentLook exist.
            If currentLook < lookCount Then
                ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1942706), 0, doc, 0)
            End If
        Else
            ' On the error path, no headings or rows are written, and rowCount and rowValues keep
            ' the values they had when the method was called.
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109728), 0, doc)
            ArgumentBridge.AddFirstSubheading("", 0, doc, 3)
            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943650), 0, doc, 3)
        End If
        ' The same layout settings are applied after either branch, so the table and the error
        ' message get the same page format.
        ArgumentBridge.ApplyReportSettings(doc, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1, 1 / 4, _
        1 / 2, 1, 1 / 2, 1 / 2, 1 / 2, 1 / 2, 1 / 4, 1 / 4, 1 / 4, 1 / 2, 1 / 2)
    End Sub
End Module
