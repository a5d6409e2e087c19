' Builds a boundary table in a report, with one row for each interim look of a group sequential
' design. The single procedure first writes a title, two subheadings and the column headings for
' the design type in looks(0).GSDesign. It then appends one row per look, taking bound,
' information and time values from looks(lookIndex), and applies layout settings last. looks(0)
' controls the column layout and the side of each bound, while looks(lookIndex) supplies the
' numbers. For designs 2, 5 and 8 the procedure forces looks(0).AlternativeHypo to 2, and that
' change stays visible to the caller.
Partial Module DesignReport

    ''' <summary>
    ''' Expects lookTimes and the per-look arrays of looks(lookIndex) to be indexed from 1 through
    ''' lookCount. On return rowCount holds the number of loop passes, which is lookCount, or 0 when
    ''' lookCount is below 1. Even when no rows are written, the layout settings at the end are
    ''' still applied.
    ''' </summary>
    Private Sub FillDesignReport(ByRef lookIndex As Integer, ByRef rowCount As Integer, ByRef lookCount As Integer, ByRef lookTimes() As Double, ByRef looks() As DesignModel.LookType, ByRef rulers() As PanelObjects.RulerType, ByRef boundScale As Double, ByRef maxInfoFormat As String, ByRef extraFormat As String, ByRef boundFormat As String, ByRef infoFormat As String, ByRef timeFormat As String, ByRef rowValues() As Object, ByRef report As PanelObjects.HeType)
        Dim prefix As String
        Dim headerDone As Integer
        Dim look As Integer
        ' Resetting both counters makes the header block below run exactly once per call, on the
        ' first pass of the loop.
        rowCount = 0
        headerDone = 0
        ' Sets the starting entry of the cumulative spent array for the efficacy bound to zero, so
        ' element 0 holds no value left over from an earlier run.
        looks(lookIndex).BE.LoSpentCum(0) = 0.0
        ' Each pass writes one table row, and look doubles as the index into the per-look arrays.
        For look = 1 To lookCount
            ' This holds only on the first pass: after that rowCount is at least 1 and headerDone
            ' is 1. With lookCount = 3 the header is written once, followed by three rows.
            If rowCount = 0 Or headerDone = 0 Then
                headerDone = 1
                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1941536), 0, report)
                ' The maximum information value is read from looks(lookIndex) at index lookIndex
                ' and shown with maxInfoFormat. The alternative hypothesis text comes from
                ' looks(0).
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, NumberFormatter.FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), maxInfoFormat), 0, report, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, report, 3)
                ' PrepareLook runs before the column headings, so anything it adds to report
                ' appears between the subheadings and the table header.
                Call DesignModel.PrepareLook(looks(0), report)
                ' Each design number has its own heading rows, and these must match the number and
                ' order of the row values appended in the second Select below. A design number
                ' outside 1 to 9 produces no headings and no rows.
                Select Case looks(0).GSDesign
                    Case 1
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, report)
                    ' Designs 2 and 3 share a layout with two bound columns, BE and BH, plus the
                    ' three information and time columns.
                    Case 2, 3
                        ' Design 2 is shown only with AlternativeHypo 2. Setting it here before
                        ' the headings keeps the headings and the rows on the same branch.
                        If looks(0).GSDesign = 2 Then
                            looks(0).AlternativeHypo = 2
                        End If
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 4
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, report)
                    ' Designs 5 and 6, like 8 and 9, have four bound columns. They get an extra
                    ' spanning heading line before the two regular heading rows.
                    Case 5, 6
                        If looks(0).GSDesign = 5 Then
                            looks(0).AlternativeHypo = 2
                        End If
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
                        ' The middle heading line depends on the hypothesis side. Because of the
                        ' assignment above, design 5 always takes the first branch.
                        If looks(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        End If
                        ' This final heading row has eight cells, one for each value that the row
                        ' code passes for these designs.
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, report)
                    Case 7
                        ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, report)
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
            ' Counted for every look, even when the design number matches no case and no row is
            ' appended.
            rowCount = rowCount + 1
            ' ReDim without Preserve replaces the array with 21 empty elements, so no value from
            ' the previous look's row can carry over. Element 1 is never filled; the first bound
            ' always goes in element 2.
            ReDim rowValues(20)
            ' Each case fills rowValues in column order and passes them to AppendNumberedValues in
            ' the same order as the heading cells written above.
            Select Case looks(0).GSDesign
                ' Design 1 has a single bound column. AlternativeHypo 2 takes the upper efficacy
                ' bound and any other value takes the lower one.
                Case 1
                    rowValues(0) = look.ToString
                    If looks(0).AlternativeHypo = 2 Then
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(look), boundScale), boundFormat)
                    Else
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(look), boundScale), boundFormat)
                    End If
                    ' The three trailing cells are the same in every design: information
                    ' proportion at the actual time, the look time from lookTimes, and the actual
                    ' information proportion. Only their position shifts with the number of bound
                    ' columns.
                    rowValues(3) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsActTime(look), infoFormat)
                    rowValues(4) = prefix & NumberFormatter.FormatValue(lookTimes(look), timeFormat)
                    rowValues(5) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                    ' Design 1 rows have five cells, matching its heading rows.
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, report, "", 0)
                ' The rows for designs 2 and 3 pair the efficacy bound BE with the BH bound,
                ' always taken from the opposite side.
                Case 2, 3
                    rowValues(0) = look.ToString
                    ' The same forcing as in the header is applied again for each row before the
                    ' side is chosen.
                    If looks(0).GSDesign = 2 Then
                        looks(0).AlternativeHypo = 2
                    End If
                    If looks(0).AlternativeHypo = 2 Then
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(look), boundScale), boundFormat)
                        ' With AlternativeHypo 2 this takes BE upper and BH lower; otherwise BE
                        ' lower and BH upper.
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.LoBndZ(look), boundScale), boundFormat)
                    Else
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(look), boundScale), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.HiBndZ(look), boundScale), boundFormat)
                    End If
                    rowValues(4) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsActTime(look), infoFormat)
                    rowValues(5) = prefix & NumberFormatter.FormatValue(lookTimes(look), timeFormat)
                    rowValues(6) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)
                ' Design 4 has the same shape as design 7: BE with the BFE bound on the opposite
                ' side.
                Case 4
                    rowValues(0) = look.ToString
                    If looks(0).AlternativeHypo = 2 Then
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(look), boundScale), boundFormat)
                        ' With AlternativeHypo 2 this takes BE upper and BFE lower; the other
                        ' branch swaps both sides.
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(look), boundScale), boundFormat)
                    Else
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(look), boundScale), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(look), boundScale), boundFormat)
                    End If
                    rowValues(4) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsActTime(look), infoFormat)
                    rowValues(5) = prefix & NumberFormatter.FormatValue(lookTimes(look), timeFormat)
                    rowValues(6) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)
                ' Designs 5 and 6 fill four bound cells, from rowValues(2) to rowValues(5), so the
                ' shared cells move to indices 6 through 8.
                Case 5, 6
                    rowValues(0) = look.ToString
                    If looks(0).GSDesign = 5 Then
                        looks(0).AlternativeHypo = 2
                    End If
                    ' The AlternativeHypo 2 order is BE upper, BFE lower, BH lower and BFH upper.
                    ' The Else branch gives each of the four the opposite side.
                    If looks(0).AlternativeHypo = 2 Then
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(look), boundScale), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(look), boundScale), boundFormat)
                        rowValues(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.LoBndZ(look), boundScale), boundFormat)
                        rowValues(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.HiBndZ(look), boundScale), boundFormat)
                    Else
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(look), boundScale), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(look), boundScale), boundFormat)
                        rowValues(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.HiBndZ(look), boundScale), boundFormat)
                        rowValues(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.LoBndZ(look), boundScale), boundFormat)
                    End If
                    ' These three cells come after the four bound columns, which makes eight cells
                    ' in total per row.
                    rowValues(6) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsActTime(look), infoFormat)
                    rowValues(7) = prefix & NumberFormatter.FormatValue(lookTimes(look), timeFormat)
                    rowValues(8) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                    ' Eight cell values are passed, matching the eight-cell final heading row for
                    ' these designs.
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, rowValues(7), 0, rowValues(8), 0, report, "", 0)
                ' Design 7 rows are built the same way as design 4 rows.
                Case 7
                    rowValues(0) = look.ToString
                    If looks(0).AlternativeHypo = 2 Then
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(look), boundScale), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(look), boundScale), boundFormat)
                    Else
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(look), boundScale), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(look), boundScale), boundFormat)
                    End If
                    rowValues(4) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsActTime(look), infoFormat)
                    rowValues(5) = prefix & NumberFormatter.FormatValue(lookTimes(look), timeFormat)
                    rowValues(6) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)
                ' Designs 8 and 9 repeat the four-bound layout of designs 5 and 6, with design 8
                ' forced to AlternativeHypo 2.
                Case 8, 9
                    rowValues(0) = look.ToString
                    If looks(0).GSDesign = 8 Then
                        looks(0).AlternativeHypo = 2
                    End If
                    ' For example, with GSDesign 8 and lookCount 2, both rows take this branch and
                    ' show BE upper, BFE lower, BH lower and BFH upper.
                    If looks(0).AlternativeHypo = 2 Then
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(look), boundScale), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(look), boundScale), boundFormat)
                        rowValues(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.LoBndZ(look), boundScale), boundFormat)
                        rowValues(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.HiBndZ(look), boundScale), boundFormat)
                    Else
                        rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(look), boundScale), boundFormat)
                        rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(look), boundScale), boundFormat)
                        rowValues(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.HiBndZ(look), boundScale), boundFormat)
                        rowValues(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.LoBndZ(look), boundScale), boundFormat)
                    End If
                    rowValues(6) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsActTime(look), infoFormat)
                    rowValues(7) = prefix & NumberFormatter.FormatValue(lookTimes(look), timeFormat)
                    rowValues(8) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
                    ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, rowValues(7), 0, rowValues(8), 0, report, "", 0)
            End Select
        Next look
        ' Runs once after all rows are added, so the layout applies to the whole table, including
        ' the header written on the first pass.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0!, 0.25!, 0.5!, 1, 0.5!, 0.5!, 0.5!, 0.5!, 0.25!, 0.25!, 0.25!, 0.5!, 0.5!)
    End Sub
End Module
