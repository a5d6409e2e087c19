' Builds a tabular report of per-look boundary values for one design, writing into the report
' object passed in. The design settings come from looks(0): GSDesign picks the column layout and
' AlternativeHypo picks which side of each bound pair is shown. The numbers come from
' looks(designIndex). One header block is written before the first row, then one row is appended
' per look, and the layout settings are applied at the end. For GSDesign 2, 5 and 8, the routine
' sets looks(0).AlternativeHypo to 2, and that change stays in the caller's array after the call.
Partial Module BoundaryCalculator3
    ''' <summary>
    ''' All arguments are ByRef, so the caller sees what this routine leaves behind: rowCount ends
    ''' equal to lookCount (or 0 if lookCount is below 1), rowValues holds the last row built, and
    ''' looks(0).AlternativeHypo may have been changed. The bound arrays are indexed from 1 to
    ''' lookCount, so each must have at least lookCount + 1 elements.
    ''' </summary>
    Private Sub WriteBoundaryReport(ByRef designIndex As Integer, ByRef rowCount As Integer, ByRef lookCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rulers() As PanelObjects.RulerType, ByRef boundScale As Double, ByRef maxInfoFormat As String, ByRef otherFormat As String, ByRef boundFormat As String, ByRef infoFormat As String, ByRef rowValues() As Object, ByRef report As PanelObjects.HeType)
        Dim infoPrefix As String
        Dim lookNumber As Integer
        ' rowCount is reset here rather than relying on the caller, because it drives the header
        ' test below and is returned as the number of rows written.
        rowCount = 0
        Dim headerDone As Integer = 0
        ' The cumulative spent entry at index 0 is cleared before any rows are built; the loop
        ' itself never writes LoSpentCum.
        looks(designIndex).BE.LoSpentCum(0) = 0
        ' Looks are numbered from 1, and that number is also the index into the bound and info
        ' arrays. If lookCount is 0, no header or rows are written, but the layout call after the
        ' loop still runs.
        For lookNumber = 1 To lookCount
            ' Both flags are 0 only on the first pass: rowCount becomes 1 before the second pass
            ' and headerDone is set here. So the header block is written exactly once, at the top
            ' of the table.
            If rowCount = 0 Or headerDone = 0 Then
                headerDone = 1
                Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1941536), 0, report)
                ' The maximum-information value is read at index designIndex of
                ' looks(designIndex).InfoMaxVal and formatted with maxInfoFormat. The
                ' alternative-hypothesis text, by contrast, comes from looks(0).
                Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, ValueFormatter.FormatValue(looks(designIndex).InfoMaxVal(designIndex), maxInfoFormat), 0, report, 3)
                Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, report, 3)
                ' PrepareLook runs before the column headings are added, so any setup it does on
                ' the report is in place first.
                Call DesignModel.PrepareLook(looks(0), report)
                ' Each case writes heading lines whose cell count matches that design's data rows.
                ' For example, case 1 writes three cells, which match the look number, one bound
                ' and the info value; cases 5 and 6 end with six cells for the look, four bounds
                ' and the info value.
                Select Case looks(0).GSDesign
                    Case 1
                        Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74411), 0, report)
                        Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 2, 3
                        ' For design 2 the alternative is fixed to 2 before the headings are
                        ' chosen. The same assignment is repeated in the row section, so both
                        ' sections agree.
                        If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2
                        Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 4
                        Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 5, 6
                        If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2
                        Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
                        ' This heading choice must track the row branch below. When
                        ' AlternativeHypo is 2, the rows show HiBndZ for BE and LoBndZ for BH;
                        ' otherwise the sides are swapped.
                        If looks(0).AlternativeHypo = 2 Then
                            Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        Else
                            Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        End If
                        Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 7
                        Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 8, 9
                        If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2
                        Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
                        If looks(0).AlternativeHypo = 2 Then
                            Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        Else
                            Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        End If
                        Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, report)
                End Select
            End If
            ' The count is incremented before the row is built. After the first look it is never 0
            ' again, which stops the header from repeating.
            rowCount = rowCount + 1
            ' A fresh 21-slot array is created for every look, so values from an earlier row or
            ' design cannot leak into this one. Slot 1 is never filled or passed on.
            rowValues = New Object(20) {}
            ' The layout is selected from looks(0) again, not from looks(designIndex), so the
            ' settings row and the data row must describe the same design.
            Select Case looks(0).GSDesign
                Case 1
                    rowValues(0) = lookNumber.ToString
                    ' With one bound column, AlternativeHypo 2 shows the upper BE bound and any
                    ' other value shows the lower one.
                    If looks(0).AlternativeHypo = 2 Then
                        rowValues(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BE.HiBndZ(lookNumber), boundScale), boundFormat)
                    Else
                        rowValues(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BE.LoBndZ(lookNumber), boundScale), boundFormat)
                    End If
                    ' The information value is read for this look number from InfoPropsAct and
                    ' formatted with infoFormat; it is always the last column in each layout.
                    rowValues(3) = infoPrefix & ValueFormatter.FormatValue(looks(designIndex).InfoPropsAct(lookNumber), infoFormat)
                    Call ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, report, "", 0)
                Case 2, 3
                    rowValues(0) = lookNumber.ToString
                    ' This repeats the forced alternative for design 2 on every row. It has no
                    ' further effect after the first look, but it keeps the row section correct on
                    ' its own.
                    If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2
                    If looks(0).AlternativeHypo = 2 Then
                        rowValues(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BE.HiBndZ(lookNumber), boundScale), boundFormat)
                        ' BE and BH always take opposite sides: when BE shows HiBndZ, BH shows
                        ' LoBndZ, and the else branch reverses both.
                        rowValues(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BH.LoBndZ(lookNumber), boundScale), boundFormat)
                    Else
                        rowValues(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BE.LoBndZ(lookNumber), boundScale), boundFormat)
                        rowValues(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BH.HiBndZ(lookNumber), boundScale), boundFormat)
                    End If
                    rowValues(4) = infoPrefix & ValueFormatter.FormatValue(looks(designIndex).InfoPropsAct(lookNumber), infoFormat)
                    Call ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, report, "", 0)
                Case 4
                    rowValues(0) = lookNumber.ToString
                    ' Designs 4 and 7 do not force the alternative, so the caller's
                    ' AlternativeHypo value decides which side of BE and BFE is shown.
                    If looks(0).AlternativeHypo = 2 Then
                        rowValues(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BE.HiBndZ(lookNumber), boundScale), boundFormat)
                        rowValues(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BFE.LoBndZ(lookNumber), boundScale), boundFormat)
                    Else
                        rowValues(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BE.LoBndZ(lookNumber), boundScale), boundFormat)
                        rowValues(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BFE.HiBndZ(lookNumber), boundScale), boundFormat)
                    End If
                    rowValues(4) = infoPrefix & ValueFormatter.FormatValue(looks(designIndex).InfoPropsAct(lookNumber), infoFormat)
                    Call ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, report, "", 0)
                Case 5, 6
                    rowValues(0) = lookNumber.ToString
                    ' Design 5 forces alternative 2 in the same way as the header did, so the
                    ' four-bound row below uses the Hi/Lo/Lo/Hi pattern.
                    If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2
                    ' Under alternative 2 the four columns are BE high, BFE low, BH low and BFH
                    ' high; the else branch flips each one. Each value is scaled through
                    ' FormatBound with boundScale and then formatted with boundFormat.
                    If looks(0).AlternativeHypo = 2 Then
                        rowValues(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BE.HiBndZ(lookNumber), boundScale), boundFormat)
                        rowValues(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BFE.LoBndZ(lookNumber), boundScale), boundFormat)
                        rowValues(4) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BH.LoBndZ(lookNumber), boundScale), boundFormat)
                        rowValues(5) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BFH.HiBndZ(lookNumber), boundScale), boundFormat)
                    Else
                        rowValues(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BE.LoBndZ(lookNumber), boundScale), boundFormat)
                        rowValues(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BFE.HiBndZ(lookNumber), boundScale), boundFormat)
                        rowValues(4) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BH.HiBndZ(lookNumber), boundScale), boundFormat)
                        rowValues(5) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BFH.LoBndZ(lookNumber), boundScale), boundFormat)
                    End If
                    ' The info column sits at slot 6 in this layout, after the four bound slots 2
                    ' to 5.
                    rowValues(6) = infoPrefix & ValueFormatter.FormatValue(looks(designIndex).InfoPropsAct(lookNumber), infoFormat)
                    ' Only the filled slots are passed on, in column order, so the cell count
                    ' matches the six-cell heading written for this design.
                    Call ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)
                Case 7
                    rowValues(0) = lookNumber.ToString
                    If looks(0).AlternativeHypo = 2 Then
                        rowValues(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BE.HiBndZ(lookNumber), boundScale), boundFormat)
                        rowValues(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BFE.LoBndZ(lookNumber), boundScale), boundFormat)
                    Else
                        rowValues(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BE.LoBndZ(lookNumber), boundScale), boundFormat)
                        rowValues(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BFE.HiBndZ(lookNumber), boundScale), boundFormat)
                    End If
                    rowValues(4) = infoPrefix & ValueFormatter.FormatValue(looks(designIndex).InfoPropsAct(lookNumber), infoFormat)
                    Call ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, report, "", 0)
                Case 8, 9
                    rowValues(0) = lookNumber.ToString
                    ' Designs 8 and 9 repeat the 5/6 layout exactly, including forcing alternative
                    ' 2 when the design is 8.
                    If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2
                    If looks(0).AlternativeHypo = 2 Then
                        rowValues(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BE.HiBndZ(lookNumber), boundScale), boundFormat)
                        rowValues(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BFE.LoBndZ(lookNumber), boundScale), boundFormat)
                        rowValues(4) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BH.LoBndZ(lookNumber), boundScale), boundFormat)
                        rowValues(5) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BFH.HiBndZ(lookNumber), boundScale), boundFormat)
                    Else
                        rowValues(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BE.LoBndZ(lookNumber), boundScale), boundFormat)
                        rowValues(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BFE.HiBndZ(lookNumber), boundScale), boundFormat)
                        rowValues(4) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BH.HiBndZ(lookNumber), boundScale), boundFormat)
                        rowValues(5) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(designIndex).BFH.LoBndZ(lookNumber), boundScale), boundFormat)
                    End If
                    rowValues(6) = infoPrefix & ValueFormatter.FormatValue(looks(designIndex).InfoPropsAct(lookNumber), infoFormat)
                    Call ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)
            End Select
        Next lookNumber
        ' Layout and precision settings are applied once, after every row has been appended, so
        ' they cover the whole table; the numeric arguments are passed through unchanged.
        Call ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1, 0.25, 0.5, 1, 0.5!, 0.5!, 0.5!, 0.5!, 0.25!, 0.25!, 0.25!, 0.5!, 0.5!)
    End Sub
End Module
