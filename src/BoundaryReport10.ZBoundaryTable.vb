' Builds a table of boundary values in a report object, one row for each step from 1 to stepCount.
' A title block and column headings are written on the first pass only, and their layout is chosen
' by the design code looks(0).GSDesign. The same code then decides how many bound columns each row
' carries and which boundary arrays supply them. Design codes 2, 5 and 8 set
' looks(0).AlternativeHypo to 2 before it is used, so the caller's array is changed as a side
' effect. The layout is driven by looks(0), the values are read from looks(lookIndex), and the
' report settings are applied last, after all rows.
Imports Pass2023.Enums
Partial Module BoundaryReport10

    ''' <summary>
    ''' rowCount is an output that ends at stepCount when stepCount is at least 1, and at 0
    ''' otherwise. Each bound is passed with boundScale to DesignModel.FormatBound and then
    ''' formatted with boundFormat. propFormat formats InfoPropsAct and maxFormat formats the
    ''' InfoMaxVal subheading. rowValues is reallocated for every row, so any array passed in is
    ''' replaced.
    ''' </summary>
    Private Sub FillBoundaryRows(ByRef lookIndex As Integer, ByRef rowCount As Integer, ByRef stepCount As Integer, ByRef looks() As LookType, ByRef rulers() As RulerType, ByRef boundScale As Double, ByRef maxFormat As String, ByRef sizeFormat As String, ByRef boundFormat As String, ByRef propFormat As String, ByRef rowValues() As Object, ByRef report As HeType)
        Dim prefix As String
        ' Reset so that the header test on the first iteration sees 0; after the loop it holds the
        ' number of rows counted.
        rowCount = 0

        ' Together with rowCount this guards the header. Once it is set to 1 it stays 1, so the
        ' header is written at most once per call.
        Dim headerShown As Integer = 0
        ' Element 0 of the BE cumulative spending array of the reported look is zeroed before any
        ' row is written.
        looks(lookIndex).BE.LoSpentCum(0) = 0# 'BE.Lo

        ' Steps run from 1 to stepCount inclusive, so every bound array and InfoPropsAct must have
        ' indices up to stepCount. If stepCount is below 1, the loop body never runs and nothing
        ' is appended.
        For x As Integer = 1 To stepCount
            ' At x = 1 both counters are 0, so this block runs. At x = 2, rowCount is 1 and
            ' headerShown is 1, so it is skipped.
            If rowCount = 0 Or headerShown = 0 Then 'first time through, add step count, null column, legend
                'only display these once
                headerShown = 1
                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1941536), 0, report)
                ' The maximum shown is InfoMaxVal at index lookIndex of looks(lookIndex),
                ' formatted with maxFormat.
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, ValueFormatter.FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), maxFormat), 0, report, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, report, 3)
                ' PrepareLook receives looks(0) before its GSDesign is read, so the Select below
                ' sees whatever state that call leaves in the element.
                DesignModel.PrepareLook(looks(0), report)
                ' Each design writes heading rows whose last row has as many cells as its data
                ' rows append: three for design 1, four for designs 2, 3, 4 and 7, and six for
                ' designs 5, 6, 8 and 9. Codes outside 1 to 9 get the title and subheadings but no
                ' column headings.
                Select Case looks(0).GSDesign
                    Case 1
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 2, 3
                        ' This assignment stays in the caller's looks array, and the row Select
                        ' repeats it on every row.
                        If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2 'upper is alt only
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 4
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 5, 6
                        If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2 'upper is alt only
                        ' Designs 5, 6, 8 and 9 write three heading rows. The first is a
                        ' single-label row. The second has labels that depend on AlternativeHypo.
                        ' The third is the six-cell row.
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
                        ' Only AlternativeHypo = 2 selects the first label set; any other value
                        ' takes the Else set.
                        If looks(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        End If
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 7
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 8, 9
                        If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2 '1-sided
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
                        If looks(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        End If
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, report)
                End Select

            End If

            ' The count goes up before the design Select. A design code outside 1 to 9 therefore
            ' still increments rowCount, even though no row is appended.
            rowCount = rowCount + 1

            ' A fresh 21-element array (indices 0 to 20) is created on each pass and drops the
            ' previous row's values. Index 1 is never filled, so rows append element 0 followed by
            ' elements from index 2 onward.
            ReDim rowValues(20)
            Select Case looks(0).GSDesign
                Case 1
                    rowValues(0) = x.ToString
                    ' With AlternativeHypo = 2, the single bound comes from BE.HiBndZ; otherwise
                    ' it comes from BE.LoBndZ. For example, x = 3 with AlternativeHypo = 1 shows
                    ' BE.LoBndZ(3), scaled through FormatBound with boundScale.
                    If looks(0).AlternativeHypo = 2 Then
                        rowValues(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(x), boundScale), boundFormat)
                    Else
                        rowValues(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(x), boundScale), boundFormat)
                    End If
                    ' The last column is InfoPropsAct for the current step, with prefix placed in
                    ' front of it.
                    rowValues(3) = prefix & ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(x), propFormat)
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, report, "", 0)
                Case 2, 3
                    rowValues(0) = x.ToString
                    ' This is repeated on every row, so design 2 always takes the HiBndZ branch
                    ' for BE.
                    If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2 'upper is alt only
                    If looks(0).AlternativeHypo = 2 Then
                        rowValues(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(x), boundScale), boundFormat)
                        ' The second bound comes from BH on the side opposite to BE. BE Hi is
                        ' paired with BH Lo when AlternativeHypo = 2, and the pairing is mirrored
                        ' otherwise.
                        rowValues(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.LoBndZ(x), boundScale), boundFormat)
                    Else
                        rowValues(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(x), boundScale), boundFormat)
                        rowValues(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.HiBndZ(x), boundScale), boundFormat)
                    End If
                    rowValues(4) = prefix & ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(x), propFormat)
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, report, "", 0)
                Case 4
                    rowValues(0) = x.ToString
                    ' Designs 4 and 7 force no alternative and pair BE with BFE on opposite sides.
                    ' With AlternativeHypo = 1 and x = 2, the row is "2", BE.LoBndZ(2),
                    ' BFE.HiBndZ(2), then the proportion.
                    If looks(0).AlternativeHypo = 2 Then
                        rowValues(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(x), boundScale), boundFormat)
                        rowValues(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(x), boundScale), boundFormat)
                    Else
                        rowValues(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(x), boundScale), boundFormat)
                        rowValues(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(x), boundScale), boundFormat)
                    End If
                    rowValues(4) = prefix & ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(x), propFormat)
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, report, "", 0)
                Case 5, 6
                    rowValues(0) = x.ToString
                    If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2 'upper is alt only
                    ' The four bounds appear in a fixed order: BE, BFE, BH, BFH. BE and BFH take
                    ' one side and BFE and BH take the other, and AlternativeHypo swaps which side
                    ' each pair uses.
                    If looks(0).AlternativeHypo = 2 Then
                        rowValues(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(x), boundScale), boundFormat)
                        rowValues(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(x), boundScale), boundFormat)
                        rowValues(4) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.LoBndZ(x), boundScale), boundFormat)
                        ' With AlternativeHypo = 2 the sides are Hi, Lo, Lo, Hi; in the Else
                        ' branch they become Lo, Hi, Hi, Lo.
                        rowValues(5) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.HiBndZ(x), boundScale), boundFormat)
                    Else
                        rowValues(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(x), boundScale), boundFormat)
                        rowValues(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(x), boundScale), boundFormat)
                        rowValues(4) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.HiBndZ(x), boundScale), boundFormat)
                        rowValues(5) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.LoBndZ(x), boundScale), boundFormat)
                    End If
                    ' The proportion moves to index 6 because indices 2 to 5 hold the four bounds.
                    ' This matches the six-cell heading row.
                    rowValues(6) = prefix & ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(x), propFormat)
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)
                Case 7
                    rowValues(0) = x.ToString
                    If looks(0).AlternativeHypo = 2 Then
                        rowValues(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(x), boundScale), boundFormat)
                        rowValues(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(x), boundScale), boundFormat)
                    Else
                        rowValues(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(x), boundScale), boundFormat)
                        rowValues(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(x), boundScale), boundFormat)
                    End If
                    rowValues(4) = prefix & ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(x), propFormat)
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, report, "", 0)
                Case 8, 9
                    rowValues(0) = x.ToString
                    ' This uses the same column layout as designs 5 and 6, with design 8 forced to
                    ' AlternativeHypo = 2 on every row.
                    If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2 'upper is alt only
                    If looks(0).AlternativeHypo = 2 Then
                        rowValues(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(x), boundScale), boundFormat)
                        rowValues(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(x), boundScale), boundFormat)
                        rowValues(4) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.LoBndZ(x), boundScale), boundFormat)
                        rowValues(5) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.HiBndZ(x), boundScale), boundFormat)
                    Else
                        rowValues(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(x), boundScale), boundFormat)
                        rowValues(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(x), boundScale), boundFormat)
                        rowValues(4) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.HiBndZ(x), boundScale), boundFormat)
                        rowValues(5) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.LoBndZ(x), boundScale), boundFormat)
                    End If
                    rowValues(6) = prefix & ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(x), propFormat)
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)
            End Select

        Next

        ' Runs once after the loop on every call, including when stepCount is below 1 and no rows
        ' were added.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, _Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)


    End Sub

End Module
