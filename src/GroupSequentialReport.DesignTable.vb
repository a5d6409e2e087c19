' Writes a group-sequential design table into a report, one row per stage, with the column layout
' picked by the GSDesign code on looks(0). A header block of title, subheadings and two
' column-heading lines is emitted once, before the first row. Each row then formats the selected
' look's per-stage boundary values and information columns and appends them to the report.
' ApplyReportSettings runs last, after the table is complete. For design codes 2, 5 and 8 the code
' forces AlternativeHypo to 2 on looks(0), and that change stays on the caller's array after the
' call.
Imports Pass2023.Enums

Partial Module GroupSequentialReport
    ''' <summary>
    ''' The design code and hypothesis direction come from looks(0), but the boundaries, information
    ''' values and maximum come from looks(lookIndex). The layout therefore follows look 0 even when
    ''' another look is printed. stageSizes and every per-stage array are read at indexes 1 through
    ''' stageCount, so each needs at least stageCount + 1 elements. rulers and spareFormat are not
    ''' read here.
    ''' </summary>
    Private Sub BuildDesignTable(ByRef lookIndex As Integer, ByRef rowCount As Integer, ByRef stageCount As Integer, ByRef stageSizes As Double(), ByRef looks As DesignModel.LookType(), ByRef rulers As PanelObjects.RulerType(), ByRef boundScale As Double, ByRef maxInfoFormat As String, ByRef spareFormat As String, ByRef boundFormat As String, ByRef infoFormat As String, ByRef sizeFormat As String, ByRef rowValues As Object(), ByRef report As PanelObjects.HeType)
        Dim prefix As String
        ' headerDone starts at 0 and becomes 1 once the header is written. Together with rowCount
        ' it makes sure the header block runs on the first pass only.
        Dim headerDone As Integer
        ' rowCount is ByRef, so the caller gets back the number of loop passes. That count
        ' includes passes with an unknown design code, where no row is appended.
        rowCount = 0
        headerDone = 0
        ' Sets element 0 of the BE lower cumulative array on the selected look before any stage is
        ' handled. The loop below never touches this array.
        looks(lookIndex).BE.LoSpentCum(0) = 0
        ' Stages are numbered from 1. If stageCount is below 1, the loop body never runs, so
        ' neither the header nor any rows are written, but the final settings call still happens.
        Dim firstStage As Integer = 1

        For stage As Integer = firstStage To stageCount
            ' This is true only on the first pass, when rowCount is still 0. After that rowCount
            ' is at least 1 and headerDone is 1, so both operands are false.
            If (rowCount = 0) Or (headerDone = 0) Then
                headerDone = 1
                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1941536), 0, report)
                ' The maximum information is read with lookIndex used twice, once to pick the look
                ' and once to index its InfoMaxVal array, and is then formatted with
                ' maxInfoFormat.
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, NumberFormatter.FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), maxInfoFormat), 0, report, 3)
                ' The hypothesis text always comes from look 0, whatever lookIndex is.
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, report, 3)
                ' PrepareLook is called once, before the column headings, with look 0 and the
                ' report.
                DesignModel.PrepareLook(looks(0), report)
                ' Each case writes two heading lines whose column count matches the row it pairs
                ' with. Case 1 writes 5 headings for the 5 values (stage plus slots 2 to 5). Cases
                ' 2, 3, 4 and 7 write 6. Cases 5, 6, 8 and 9 write 8.
                Select Case looks(0).GSDesign
                    Case 1
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 2, 3
                        ' Code 2 forces AlternativeHypo to 2 before the headings are built, so the
                        ' caller sees the changed value on looks(0) afterwards. Code 3 keeps the
                        ' value it arrived with.
                        If looks(0).GSDesign = 2 Then
                            looks(0).AlternativeHypo = 2
                        End If
                        ' Cases 2/3, 4 and 7 share this first heading line. Only the second line
                        ' differs in which boundary names it carries.
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 4
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 5, 6
                        ' As with code 2, code 5 forces AlternativeHypo to 2, and this must happen
                        ' before the test below chooses between the two heading variants.
                        If looks(0).GSDesign = 5 Then
                            looks(0).AlternativeHypo = 2
                        End If
                        ' The four-boundary layouts get an extra heading line above the two
                        ' column-heading lines.
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
                        ' The heading variant follows the direction. A value of 2 gets one pair of
                        ' labels, and any other value gets the mirrored pair.
                        If looks(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        End If
                        ' This gives eight headings, one for each value the row appends: the
                        ' stage, four boundaries and three information columns.
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 7
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, report)
                    ' Codes 8 and 9 repeat the 5/6 heading logic exactly, with code 8 forcing
                    ' AlternativeHypo to 2.
                    Case 8, 9
                        If looks(0).GSDesign = 8 Then
                            looks(0).AlternativeHypo = 2
                        End If
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
                        If looks(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        End If
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, report)
                End Select
            End If
            ' The counter is bumped before the row is built. An unmatched design code still counts
            ' as a row, even though nothing is appended for it.
            rowCount = rowCount + 1
            ' Reallocating discards the previous stage's values, so no cell carries over. The
            ' array gets indexes 0 to 20, though at most 0 to 8 are used. Slot 1 is never filled
            ' or passed on.
            ReDim rowValues(20)
            ' In every layout the column order is stage number, then the boundary columns, then
            ' the information-time proportion, the stage size and the information proportion.
            Select Case looks(0).GSDesign
                Case 1
                    rowValues(0) = stage.ToString()
                    ' The single BE column shows the high Z bound when AlternativeHypo is 2 and
                    ' the low bound otherwise. Each value is passed through FormatBound with
                    ' boundScale and then formatted with boundFormat.
                    If looks(0).AlternativeHypo = 2 Then
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(stage), boundScale), boundFormat)
                    Else
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(stage), boundScale), boundFormat)
                    End If
                    ' prefix is never assigned in this method, and VB concatenation treats Nothing
                    ' as an empty string. The cell therefore holds just the formatted number.
                    rowValues(3) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsActTime(stage), infoFormat)
                    rowValues(4) = prefix & NumberFormatter.FormatValue(stageSizes(stage), sizeFormat)
                    rowValues(5) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), infoFormat)
                    ' The five cells are passed in display order, each followed by 0, matching the
                    ' five heading columns written for code 1.
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, report, "", 0)
                Case 2, 3
                    rowValues(0) = stage.ToString()
                    ' Code 2 is forced to AlternativeHypo 2 again here, so every row uses the same
                    ' direction as the header.
                    If looks(0).GSDesign = 2 Then
                        looks(0).AlternativeHypo = 2
                    End If
                    ' BE and BH are read from opposite sides. With direction 2, BE's high bound
                    ' sits beside BH's low bound, and otherwise BE's low bound sits beside BH's
                    ' high bound.
                    If looks(0).AlternativeHypo = 2 Then
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(stage), boundScale), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.LoBndZ(stage), boundScale), boundFormat)
                    Else
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(stage), boundScale), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.HiBndZ(stage), boundScale), boundFormat)
                    End If
                    rowValues(4) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsActTime(stage), infoFormat)
                    rowValues(5) = prefix & NumberFormatter.FormatValue(stageSizes(stage), sizeFormat)
                    rowValues(6) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), infoFormat)
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)
                Case 4
                    rowValues(0) = stage.ToString()
                    ' Codes 4 and 7 pair BE with BFE instead of BH, using the same opposite-side
                    ' rule as BE with BH.
                    If looks(0).AlternativeHypo = 2 Then
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(stage), boundScale), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(stage), boundScale), boundFormat)
                    Else
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(stage), boundScale), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(stage), boundScale), boundFormat)
                    End If
                    rowValues(4) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsActTime(stage), infoFormat)
                    rowValues(5) = prefix & NumberFormatter.FormatValue(stageSizes(stage), sizeFormat)
                    rowValues(6) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), infoFormat)
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)
                Case 5, 6
                    rowValues(0) = stage.ToString()
                    ' Code 5 is forced to direction 2 in the same way as in the header block.
                    If looks(0).GSDesign = 5 Then
                        looks(0).AlternativeHypo = 2
                    End If
                    ' With direction 2 the columns are BE high, BFE low, BH low and BFH high. The
                    ' else branch mirrors each of the four.
                    If looks(0).AlternativeHypo = 2 Then
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(stage), boundScale), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(stage), boundScale), boundFormat)
                        rowValues(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.LoBndZ(stage), boundScale), boundFormat)
                        rowValues(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.HiBndZ(stage), boundScale), boundFormat)
                    Else
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(stage), boundScale), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(stage), boundScale), boundFormat)
                        rowValues(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.HiBndZ(stage), boundScale), boundFormat)
                        rowValues(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.LoBndZ(stage), boundScale), boundFormat)
                    End If
                    ' The information columns move to slots 6 to 8 because slots 2 to 5 hold the
                    ' four boundaries.
                    rowValues(6) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsActTime(stage), infoFormat)
                    rowValues(7) = prefix & NumberFormatter.FormatValue(stageSizes(stage), sizeFormat)
                    rowValues(8) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), infoFormat)
                    ' Eight cells are appended, matching the eight headings written for these
                    ' codes.
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, rowValues(7), 0, rowValues(8), 0, report, "", 0)
                ' Code 7 builds the same row as code 4, from BE and BFE.
                Case 7
                    rowValues(0) = stage.ToString()
                    If looks(0).AlternativeHypo = 2 Then
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(stage), boundScale), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(stage), boundScale), boundFormat)
                    Else
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(stage), boundScale), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(stage), boundScale), boundFormat)
                    End If
                    rowValues(4) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsActTime(stage), infoFormat)
                    rowValues(5) = prefix & NumberFormatter.FormatValue(stageSizes(stage), sizeFormat)
                    rowValues(6) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), infoFormat)
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)
                Case 8, 9
                    rowValues(0) = stage.ToString()
                    ' Codes 8 and 9 build the same four-boundary row as 5 and 6, with code 8
                    ' forcing direction 2.
                    If looks(0).GSDesign = 8 Then
                        looks(0).AlternativeHypo = 2
                    End If
                    If looks(0).AlternativeHypo = 2 Then
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(stage), boundScale), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(stage), boundScale), boundFormat)
                        rowValues(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.LoBndZ(stage), boundScale), boundFormat)
                        rowValues(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.HiBndZ(stage), boundScale), boundFormat)
                    Else
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(stage), boundScale), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(stage), boundScale), boundFormat)
                        rowValues(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.HiBndZ(stage), boundScale), boundFormat)
                        rowValues(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.LoBndZ(stage), boundScale), boundFormat)
                    End If
                    rowValues(6) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsActTime(stage), infoFormat)
                    rowValues(7) = prefix & NumberFormatter.FormatValue(stageSizes(stage), sizeFormat)
                    rowValues(8) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(stage), infoFormat)
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, rowValues(7), 0, rowValues(8), 0, report, "", 0)
            End Select
        Next
        ' The layout and spacing settings are applied once, after every row has been appended, so
        ' they act on the whole table. They are applied even when the loop wrote nothing.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, _Precision.[Double], 1, 0.25!, 0.5!, 1, 0.5!, 0.5!, 0.5!, 0.5!, 0.25!, 0.25!, 0.25!, 0.5!, 0.5!)
    End Sub
End Module
