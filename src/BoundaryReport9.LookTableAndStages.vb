' Builds the boundary report: one part fills a table with one row per look, and the other picks
' which stage passes of BuildSpendingRows to run. UpdateLookTable writes the heading block once,
' then one row per look with that look's number, its proportion, a bound derived from it, its
' sample size and the design mean, and finally applies layout settings. RunStages reads the design
' code from looks(0).GSDesign and calls BuildSpendingRows once with stage 0, once with stage 1, or
' three times with stages 1, 2 and 3. Every argument is passed ByRef, so rowCount, cells and
' report are shared and changed across these calls.
Partial Module BoundaryReport9
    ''' <summary>
    ''' Writes the per-look table into report; on return rowCount equals lookCount when lookCount is
    ''' at least 1, and 0 otherwise.
    ''' </summary>
    Private Sub UpdateLookTable(ByRef lookIndex As Integer, ByRef rowCount As Integer, ByRef lookCount As Integer,
        ByRef looks() As DesignModel.LookType, ByRef rulers() As PanelObjects.RulerType,
        ByRef amount As Double, ByRef format1 As String, ByRef format2 As String, ByRef format3 As String, ByRef format4 As String,
        ByRef cells() As Object, ByRef headerValue As Double, ByRef headerFormat As String, ByRef sizeFormat As String, ByRef meanFormat As String,
        ByRef report As PanelObjects.HeType)
        ' Flag that makes the heading block run on the first pass only; since rowCount is reset
        ' below and rises on every pass, both tests in the condition are true only when lookNo is
        ' 1.
        Dim headerDone As Integer = 0
        ' Reset so the caller gets the count of rows this call wrote, not a running total from
        ' earlier calls.
        rowCount = 0
        ' If lookCount is below 1 the loop body never runs, so no heading or rows are written, but
        ' the settings after the loop are still applied.
        For lookNo As Integer = 1 To lookCount
            If rowCount = 0 Or headerDone = 0 Then
                headerDone = 1
                Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109662), 0, report)
                ' The maximum in this subheading is read from looks(lookIndex) at position
                ' lookIndex, not from looks(0).
                Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, ValueFormatter.FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), format1), 0, report, 3)
                Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, report, 3)
                Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(841731), 0, ValueFormatter.FormatValue(headerValue, headerFormat), 0, report, 3)
                Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(247266), 0, "", 0, StringTable.GetResourceString(247266), 0, report)
                Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(301357), 0, report)
                Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(1045803), 0, report)
            End If
            ' ReDim without Preserve makes a fresh 11-slot array each row, so no value from the
            ' previous row carries into it; because cells is ByRef, the caller is left holding the
            ' last row's values.
            ReDim cells(10)
            cells(1) = lookNo.ToString
            cells(2) = ValueFormatter.FormatValue(looks(0).InfoPropsAct(lookNo), format4)
            cells(3) = ValueFormatter.FormatValue(looks(0).InfoPropsAct(lookNo), format4)
            ' Sentinel kept when the guard below fails, so a look with no positive maximum or with
            ' a negative proportion still gets a formatted cell rather than a skipped one.
            Dim boundValue As Double = -1.7E+308
            ' And evaluates both sides; the guard checks the maximum at this row's look, while the
            ' product below uses the maximum at lookIndex. For example, a proportion of 0.5 and
            ' InfoMaxVal(lookIndex) of 12 give a bound of 6.
            If looks(0).InfoMaxVal(lookNo) > 0 And looks(0).InfoPropsAct(lookNo) >= 0 Then
                boundValue = looks(0).InfoPropsAct(lookNo) * looks(0).InfoMaxVal(lookIndex)
            End If
            cells(4) = ValueFormatter.FormatValue(boundValue, format1)
            cells(5) = ValueFormatter.FormatValue(looks(lookIndex).InfoVal(lookNo), format1)
            cells(6) = ValueFormatter.FormatValue(looks(lookIndex).N1(lookNo), sizeFormat)
            cells(9) = ValueFormatter.FormatValue(looks(0).Mean2Design, meanFormat)
            rowCount = rowCount + 1
            ' Only slots 1, 2, 4, 6 and 9 go into the appended row, in that order.
            Call ArgumentBridge.AppendNumberedValues(cells(1), 0, cells(2), 0, cells(4), 0, cells(6), 0, cells(9), 0, report, "", 0)
        Next
        ' Applied once after all rows, and also when the loop wrote nothing.
        Call ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double], 1.0, 0.25, 0.5, 1, 0.5, 0.5, 0.5, 0.5, 0.25, 0.25, 0.25, 0.5, 0.5)
    End Sub
    ''' <summary>
    ''' Dispatches to BuildSpendingRows by design code. Any GSDesign value outside 1 to 9 matches no
    ''' case, so nothing is written and rowCount is left as it was.
    ''' </summary>
    Private Sub RunStages(ByRef lookIndex As Integer, ByRef lookCount As Integer, ByRef looks As DesignModel.LookType(),
        ByRef rowCount As Integer, ByRef stageOption As Integer, ByRef amount As Double, ByRef format1 As String, ByRef format2 As String, ByRef format3 As String,
        ByRef format4 As String, ByRef format5 As String, ByRef cells() As Object, ByRef rulers() As PanelObjects.RulerType,
        ByRef report As PanelObjects.HeType)
        Dim stage As Integer
        Select Case looks(0).GSDesign
            ' Designs 1, 2, 4, 5, 7 and 8 all take a single pass with stage 0.
            Case 1
                stage = 0
                Call BuildSpendingRows(stage, lookIndex, lookCount, looks, rowCount, stageOption, amount, format1, format2, format3, format4, format5, cells, rulers, report)
            Case 2
                stage = 0
                Call BuildSpendingRows(stage, lookIndex, lookCount, looks, rowCount, stageOption, amount, format1, format2, format3, format4, format5, cells, rulers, report)
            Case 3
                ' With stageOption 0, design 3 runs stages 1, 2 and 3 in that order, each pass
                ' appending to the same report and rowCount.
                If stageOption = 0 Then
                    stage = 1
                    Call BuildSpendingRows(stage, lookIndex, lookCount, looks, rowCount, stageOption, amount, format1, format2, format3, format4, format5, cells, rulers, report)
                    stage = 2
                    Call BuildSpendingRows(stage, lookIndex, lookCount, looks, rowCount, stageOption, amount, format1, format2, format3, format4, format5, cells, rulers, report)
                    stage = 3
                    Call BuildSpendingRows(stage, lookIndex, lookCount, looks, rowCount, stageOption, amount, format1, format2, format3, format4, format5, cells, rulers, report)
                Else
                    ' Any nonzero stageOption limits design 3 to the stage 1 pass.
                    stage = 1
                    Call BuildSpendingRows(stage, lookIndex, lookCount, looks, rowCount, stageOption, amount, format1, format2, format3, format4, format5, cells, rulers, report)
                End If
            Case 4
                stage = 0
                Call BuildSpendingRows(stage, lookIndex, lookCount, looks, rowCount, stageOption, amount, format1, format2, format3, format4, format5, cells, rulers, report)
            Case 5
                stage = 0
                Call BuildSpendingRows(stage, lookIndex, lookCount, looks, rowCount, stageOption, amount, format1, format2, format3, format4, format5, cells, rulers, report)
            Case 6
                ' Design 6 follows the same three-pass or single-pass rule as design 3.
                If stageOption = 0 Then
                    stage = 1
                    Call BuildSpendingRows(stage, lookIndex, lookCount, looks, rowCount, stageOption, amount, format1, format2, format3, format4, format5, cells, rulers, report)
                    stage = 2
                    Call BuildSpendingRows(stage, lookIndex, lookCount, looks, rowCount, stageOption, amount, format1, format2, format3, format4, format5, cells, rulers, report)
                    stage = 3
                    Call BuildSpendingRows(stage, lookIndex, lookCount, looks, rowCount, stageOption, amount, format1, format2, format3, format4, format5, cells, rulers, report)
                Else
                    stage = 1
                    Call BuildSpendingRows(stage, lookIndex, lookCount, looks, rowCount, stageOption, amount, format1, format2, format3, format4, format5, cells, rulers, report)
                End If
            Case 7
                stage = 0
                Call BuildSpendingRows(stage, lookIndex, lookCount, looks, rowCount, stageOption, amount, format1, format2, format3, format4, format5, cells, rulers, report)
            Case 8
                stage = 0
                Call BuildSpendingRows(stage, lookIndex, lookCount, looks, rowCount, stageOption, amount, format1, format2, format3, format4, format5, cells, rulers, report)
            Case 9
                ' Design 9 also follows that rule: stages 1 to 3 when stageOption is 0, otherwise
                ' stage 1 only.
                If stageOption = 0 Then
                    stage = 1
                    Call BuildSpendingRows(stage, lookIndex, lookCount, looks, rowCount, stageOption, amount, format1, format2, format3, format4, format5, cells, rulers, report)
                    stage = 2
                    Call BuildSpendingRows(stage, lookIndex, lookCount, looks, rowCount, stageOption, amount, format1, format2, format3, format4, format5, cells, rulers, report)
                    stage = 3
                    Call BuildSpendingRows(stage, lookIndex, lookCount, looks, rowCount, stageOption, amount, format1, format2, format3, format4, format5, cells, rulers, report)
                Else
                    stage = 1
                    Call BuildSpendingRows(stage, lookIndex, lookCount, looks, rowCount, stageOption, amount, format1, format2, format3, format4, format5, cells, rulers, report)
                End If
        End Select
    End Sub
End Module
