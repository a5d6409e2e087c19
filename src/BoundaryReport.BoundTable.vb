' Builds a report table with one row per look. Before the first row it writes a title, subheadings
' and column headings, and each row then holds formatted boundary, time, value and information
' columns. The design code in looks(0).GSDesign picks both the heading layout and the row layout,
' so the two Select blocks must stay in step: each design's heading rows carry as many labels as
' its data rows carry cells. AlternativeHypo is read from looks(0), and some design codes
' overwrite it with 2 before reading it, while the bound and information arrays come from
' looks(lookIndex). Several ByRef arguments change for the caller: rowCount ends as the number of
' rows written, cells holds the last row, and looks(0).AlternativeHypo and
' looks(lookIndex).BE.LoSpentCum(0) may be rewritten.
Imports ClassLibrary
Imports Pass2023.Enums
Imports CSDocumentTX
Imports NCSS1
Partial Module BoundaryReport
    ''' <summary>
    ''' The loop runs from 1 to lookCount, so lookValues and every per-look array inside
    ''' looks(lookIndex) must reach index lookCount. Each bound passes through
    ''' DesignModel.FormatBound with boundScale and is then formatted with boundFormat.
    ''' </summary>
    Private Sub WriteBoundTable(ByRef lookIndex As Integer, ByRef rowCount As Integer, ByRef lookCount As Integer, ByRef lookValues As Double(), ByRef looks As DesignModel.LookType(), ByRef rulers As PanelObjects.RulerType(), ByRef boundScale As Double, ByRef maxInfoFormat As String, ByRef labelFormat As String, ByRef boundFormat As String, ByRef fractionFormat As String, ByRef valueFormat As String, ByRef cells As Object(), ByRef report As PanelObjects.HeType)
        ' Text put in front of the time, value and information cells of each row.
        Dim cellPrefix As String
        ' Flag set to 1 once the headings are written. Together with rowCount it limits the
        ' heading block to the first pass of the loop.
        Dim headerWritten As Integer
        ' Both counters are reset so that a rowCount passed in by the caller cannot suppress the
        ' heading block. From here rowCount counts only the rows added in this call.
        rowCount = 0
        headerWritten = 0
        ' Zeroes index 0 of the BE cumulative array for the selected look. The loop fills rows
        ' from look 1, so index 0 is set here and nowhere else in this routine.
        looks(lookIndex).BE.LoSpentCum(0) = 0
        ' With a lookCount of 0 or less the body never runs: no title or headings are written,
        ' rowCount stays 0, and only the final layout settings are applied.
        For look As Integer = 1 To lookCount
            ' True only on the first pass, because after it rowCount is at least 1 and
            ' headerWritten is 1.
            If rowCount = 0 Or headerWritten = 0 Then
                headerWritten = 1
                ' The title and two subheadings come first. The first subheading shows InfoMaxVal
                ' of the selected look formatted with maxInfoFormat, and the second shows the
                ' alternative-hypothesis text of looks(0).
                Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1941536), 0, report)
                Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, ValueFormatter.FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), maxInfoFormat), 0, report, 3)
                Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, report, 3)
                ' Called with the report between the subheadings and the column headings, so
                ' anything it writes to the report lands in that position.
                Call DesignModel.PrepareLook(looks(0), report)
                ' Column headings depend on the design code. Each InvokeLateCall adds one heading
                ' row, passing each label followed by 0 and ending with the report. Codes outside
                ' 1 to 9 write no column headings here and no rows below.
                Select Case looks(0).GSDesign
                    Case 1
                        ' Design 1 has five columns: the look number, one bound, and the time,
                        ' value and information cells. Both heading rows carry five labels to
                        ' match.
                        Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 2, 3
                        ' Design 2 forces AlternativeHypo to 2 on looks(0) before any heading text
                        ' is chosen. The change stays in the caller's array after return, and
                        ' design 3 keeps whatever value it already had.
                        If looks(0).GSDesign = 2 Then
                            looks(0).AlternativeHypo = 2
                        End If
                        ' Six labels per row, matching the look number, two bound cells and three
                        ' trailing cells written for designs 2 and 3.
                        Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, report)
                    ' Designs 4 and 7 write identical headings; their rows pair BE with BFE where
                    ' designs 2 and 3 use BH.
                    Case 4
                        Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 5, 6
                        If looks(0).GSDesign = 5 Then
                            looks(0).AlternativeHypo = 2
                        End If
                        ' Designs 5, 6, 8 and 9 get an extra single-label heading row above the
                        ' two-row block, giving three heading rows for their eight-column tables.
                        Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
                        ' Only the top heading row of the block depends on AlternativeHypo. Design
                        ' 5 has just set it to 2, so it always takes the first branch.
                        If looks(0).AlternativeHypo = 2 Then
                            Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        Else
                            Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        End If
                        Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 7
                        Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 8, 9
                        ' The same forcing rule as design 5: design 8 always reads AlternativeHypo
                        ' as 2, and design 9 uses the stored value.
                        If looks(0).GSDesign = 8 Then
                            looks(0).AlternativeHypo = 2
                        End If
                        Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
                        If looks(0).AlternativeHypo = 2 Then
                            Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        Else
                            Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        End If
                        Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, report)
                End Select
            End If
            ' rowCount is incremented before the row is built, so the heading test fails on every
            ' later pass.
            rowCount = rowCount + 1
            ' A fresh 21-element array for each row, so no value from the previous look remains.
            ' Slot 1 is never filled and only slots 0 to 8 are ever used. Because cells is ByRef,
            ' the caller ends up holding the last row's array.
            ReDim cells(20)
            Select Case looks(0).GSDesign
                Case 1
                    ' Column 0 is the loop counter as text, for example "3" on the third pass.
                    cells(0) = look.ToString()
                    ' An AlternativeHypo of 2 takes the upper BE bound, and any other value takes
                    ' the lower one.
                    If looks(0).AlternativeHypo = 2 Then
                        cells(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(look), boundScale), boundFormat)
                    Else
                        cells(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(look), boundScale), boundFormat)
                    End If
                    ' The three trailing columns use the same look index. For look 2 they read
                    ' element 2 of InfoPropsActTime, lookValues and InfoPropsAct, formatting the
                    ' two information arrays with fractionFormat and lookValues with valueFormat.
                    cells(3) = cellPrefix & ValueFormatter.FormatValue(looks(lookIndex).InfoPropsActTime(look), fractionFormat)
                    cells(4) = cellPrefix & ValueFormatter.FormatValue(lookValues(look), valueFormat)
                    cells(5) = cellPrefix & ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), fractionFormat)
                    ' Each cell is passed followed by 0, then the report, an empty string and 0.
                    ' The number of cell arguments must match the number of heading labels written
                    ' above for this design.
                    Call ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, cells(5), 0, report, "", 0)
                Case 2, 3
                    cells(0) = look.ToString()
                    ' Repeats the design 2 rule from the heading block, so the rows take the same
                    ' branch as the headings.
                    If looks(0).GSDesign = 2 Then
                        looks(0).AlternativeHypo = 2
                    End If
                    If looks(0).AlternativeHypo = 2 Then
                        ' In the upper-side case, BE's upper bound is paired with BH's lower
                        ' bound. The other case swaps both, so the two bound columns always come
                        ' from opposite sides.
                        cells(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(look), boundScale), boundFormat)
                        cells(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.LoBndZ(look), boundScale), boundFormat)
                    Else
                        cells(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(look), boundScale), boundFormat)
                        cells(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.HiBndZ(look), boundScale), boundFormat)
                    End If
                    cells(4) = cellPrefix & ValueFormatter.FormatValue(looks(lookIndex).InfoPropsActTime(look), fractionFormat)
                    cells(5) = cellPrefix & ValueFormatter.FormatValue(lookValues(look), valueFormat)
                    cells(6) = cellPrefix & ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), fractionFormat)
                    Call ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, cells(5), 0, cells(6), 0, report, "", 0)
                Case 4
                    cells(0) = look.ToString()
                    ' Follows the same pattern as designs 2 and 3, with BFE in place of BH as the
                    ' second bound column.
                    If looks(0).AlternativeHypo = 2 Then
                        cells(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(look), boundScale), boundFormat)
                        cells(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(look), boundScale), boundFormat)
                    Else
                        cells(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(look), boundScale), boundFormat)
                        cells(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(look), boundScale), boundFormat)
                    End If
                    cells(4) = cellPrefix & ValueFormatter.FormatValue(looks(lookIndex).InfoPropsActTime(look), fractionFormat)
                    cells(5) = cellPrefix & ValueFormatter.FormatValue(lookValues(look), valueFormat)
                    cells(6) = cellPrefix & ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), fractionFormat)
                    Call ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, cells(5), 0, cells(6), 0, report, "", 0)
                Case 5, 6
                    cells(0) = look.ToString()
                    If looks(0).GSDesign = 5 Then
                        looks(0).AlternativeHypo = 2
                    End If
                    ' Four bound columns in the order BE, BFE, BH, BFH. When AlternativeHypo is 2
                    ' the sides run upper, lower, lower, upper; otherwise they run lower, upper,
                    ' upper, lower.
                    If looks(0).AlternativeHypo = 2 Then
                        cells(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(look), boundScale), boundFormat)
                        cells(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(look), boundScale), boundFormat)
                        cells(4) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.LoBndZ(look), boundScale), boundFormat)
                        cells(5) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.HiBndZ(look), boundScale), boundFormat)
                    Else
                        cells(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(look), boundScale), boundFormat)
                        cells(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(look), boundScale), boundFormat)
                        cells(4) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.HiBndZ(look), boundScale), boundFormat)
                        cells(5) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.LoBndZ(look), boundScale), boundFormat)
                    End If
                    ' With four bound columns, the time, value and information cells shift to
                    ' slots 6, 7 and 8.
                    cells(6) = cellPrefix & ValueFormatter.FormatValue(looks(lookIndex).InfoPropsActTime(look), fractionFormat)
                    cells(7) = cellPrefix & ValueFormatter.FormatValue(lookValues(look), valueFormat)
                    cells(8) = cellPrefix & ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), fractionFormat)
                    ' Eight cell arguments, matching the eight labels in each heading row for
                    ' these designs.
                    Call ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, cells(5), 0, cells(6), 0, cells(7), 0, cells(8), 0, report, "", 0)
                Case 7
                    cells(0) = look.ToString()
                    ' Design 7 builds exactly the same row as design 4.
                    If looks(0).AlternativeHypo = 2 Then
                        cells(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(look), boundScale), boundFormat)
                        cells(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(look), boundScale), boundFormat)
                    Else
                        cells(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(look), boundScale), boundFormat)
                        cells(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(look), boundScale), boundFormat)
                    End If
                    cells(4) = cellPrefix & ValueFormatter.FormatValue(looks(lookIndex).InfoPropsActTime(look), fractionFormat)
                    cells(5) = cellPrefix & ValueFormatter.FormatValue(lookValues(look), valueFormat)
                    cells(6) = cellPrefix & ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), fractionFormat)
                    Call ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, cells(5), 0, cells(6), 0, report, "", 0)
                ' Designs 8 and 9 repeat the layout of 5 and 6, including the rule that the first
                ' code of the pair forces AlternativeHypo to 2.
                Case 8, 9
                    cells(0) = look.ToString()
                    If looks(0).GSDesign = 8 Then
                        looks(0).AlternativeHypo = 2
                    End If
                    If looks(0).AlternativeHypo = 2 Then
                        cells(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(look), boundScale), boundFormat)
                        cells(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(look), boundScale), boundFormat)
                        cells(4) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.LoBndZ(look), boundScale), boundFormat)
                        cells(5) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.HiBndZ(look), boundScale), boundFormat)
                    Else
                        cells(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(look), boundScale), boundFormat)
                        cells(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(look), boundScale), boundFormat)
                        cells(4) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.HiBndZ(look), boundScale), boundFormat)
                        cells(5) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.LoBndZ(look), boundScale), boundFormat)
                    End If
                    cells(6) = cellPrefix & ValueFormatter.FormatValue(looks(lookIndex).InfoPropsActTime(look), fractionFormat)
                    cells(7) = cellPrefix & ValueFormatter.FormatValue(lookValues(look), valueFormat)
                    cells(8) = cellPrefix & ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), fractionFormat)
                    Call ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, cells(5), 0, cells(6), 0, cells(7), 0, cells(8), 0, report, "", 0)
            End Select
        Next
        ' Layout settings are applied once after the loop, so they cover every appended row. This
        ' call also runs when no rows were written.
        Call ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, _Precision.Double, 1, 0.25, 0.5, 1, 0.5, 0.5, 0.5, 0.5, 0.25, 0.25, 0.25, 0.5, 0.5)
    End Sub
End Module
