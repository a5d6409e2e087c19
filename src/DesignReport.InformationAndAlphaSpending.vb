' Builds a tabular design report in a PanelObjects.HeType object and chooses which row-filling
' passes run for a group sequential design. WriteDesignReport writes the title, subheadings and
' three header lines once. It then adds one numbered row per stage, from 1 to stageCount, and
' finishes by applying layout settings. Row values come from two elements of looks: element 0 and
' element lookIndex. DispatchGroupSequentialStages reads looks(0).GSDesign and boundOption and
' calls FillSpendingRows with a part number, either once or three times in order. Every argument
' is ByRef, so callers see the changes to rowCount and rowValues.
Partial Module DesignReport
    ''' <summary>
    ''' rowCount is reset here and ends equal to stageCount. When stageCount is 0 or negative, no
    ''' header and no rows are written, but the layout settings are still applied. Every per-stage
    ''' array read below must hold indexes 1 through stageCount.
    ''' </summary>
    Private Sub WriteDesignReport(ByRef lookIndex As Integer, ByRef rowCount As Integer, ByRef stageCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rulers() As PanelObjects.RulerType, ByRef scale As Double, ByRef valueFormat As String, ByRef timeFormat As String, ByRef thirdFormat As String, ByRef fourthFormat As String, ByRef proportionFormat As String, ByRef rowValues() As Object, ByRef headerValue As Double, ByRef headerFormat As String, ByRef sampleFormat As String, ByRef meanFormat As String, ByRef report As PanelObjects.HeType)
        ' Together with rowCount, this flag limits the header block to the first pass through the
        ' loop.
        Dim headerWritten As Integer = 0

        Dim stage As Integer
        rowCount = 0
        For stage = 1 To stageCount
            ' Both operands are zero only on stage 1. By stage 2 this flag is 1 and rowCount is 1,
            ' so the test fails for every later stage and the header appears once.
            If rowCount = 0 Or headerWritten = 0 Then
                headerWritten = 1

                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109662), 0, report)
                ' The value shown comes from the look at lookIndex, read at position lookIndex of
                ' its InfoMaxVal array, and is formatted with valueFormat like the spending
                ' column.
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, ValueFormatter.FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), valueFormat), 0, report, 3)

                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, report, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(841731), 0, ValueFormatter.FormatValue(headerValue, headerFormat), 0, report, 3)
                ' These three calls write the header lines in fixed order, each built from
                ' string-table entries. The empty strings leave those cells blank.
                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(247266), 0, "", 0, StringTable.GetResourceString(247266), 0, "", 0, StringTable.GetResourceString(247266), 0, "", 0, report)
                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(301357), 0, "", 0, report)
                ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(1936291), 0, report)
            End If

            ' ReDim without Preserve gives a fresh 12-slot array for each stage, so no value
            ' carries over from the previous row. Slots 0, 9 and 10 stay Nothing. Because the
            ' parameter is ByRef, the caller's array is replaced.
            ReDim rowValues(11)
            rowValues(1) = stage.ToString()
            ' Columns 2, 4 and 5 read from looks(0), while columns 3, 7 and 8 read from
            ' looks(lookIndex). With lookIndex 0, every column reads from the same look.
            rowValues(2) = ValueFormatter.FormatValue(looks(0).InfoPropsActTime(stage), meanFormat)
            rowValues(3) = ValueFormatter.FormatValue(looks(lookIndex).TimeVal(stage), timeFormat)
            rowValues(4) = ValueFormatter.FormatValue(looks(0).InfoPropsAct(stage), proportionFormat)
            rowValues(5) = ValueFormatter.FormatValue(looks(0).InfoPropsAct(stage), proportionFormat)

            ' A very large negative sentinel is kept whenever the test below fails. It is then
            ' formatted like any other value.
            Dim spending As Double = -1.7E+308
            ' VB And evaluates both comparisons. The test reads InfoMaxVal at stage, while the
            ' product uses InfoMaxVal at lookIndex. For example, InfoPropsAct(stage) = 0.25 and
            ' InfoMaxVal(lookIndex) = 12 give a spending of 3.0. A proportion of -0.1 keeps the
            ' sentinel.
            If looks(0).InfoMaxVal(stage) > 0 And looks(0).InfoPropsAct(stage) >= 0 Then
                spending = looks(0).InfoPropsAct(stage) * looks(0).InfoMaxVal(lookIndex)
            End If

            rowValues(6) = ValueFormatter.FormatValue(spending, valueFormat)
            rowValues(7) = ValueFormatter.FormatValue(looks(lookIndex).InfoVal(stage), valueFormat)

            rowValues(8) = ValueFormatter.FormatValue(looks(lookIndex).N1(stage), sampleFormat)
            rowValues(11) = ValueFormatter.FormatValue(looks(0).Mean2Design, meanFormat)

            ' The count rises once per stage. This is also what stops the header from being
            ' written again on later stages.
            rowCount = rowCount + 1
            ' The row is written in this column order: stage number, InfoPropsActTime, TimeVal,
            ' InfoPropsAct, InfoVal, N1 and Mean2Design.
            ArgumentBridge.AppendNumberedValues(rowValues(1), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(7), 0, rowValues(8), 0, rowValues(11), 0, report, "", 0)
        Next
        ' Layout settings are applied once, after all rows, so they cover the whole table.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0!, 0.25!, 0.5!, 1, 0.5!, 0.5!, 0.5!, 0.5!, 0.25!, 0.25!, 0.25!, 0.5!, 0.5!)
    End Sub
    ''' <summary>
    ''' GSDesign values outside 1 to 9 match no case. In that event nothing is written and rowCount
    ''' is left as it was.
    ''' </summary>
    Private Sub DispatchGroupSequentialStages(ByRef lookIndex As Integer, ByRef lookCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rowCount As Integer, ByRef boundOption As Integer, ByRef headingValue As Double, ByRef valueFormat As String, ByRef spareFormat As String, ByRef lookupFormat As String, ByRef nominalFormat As String, ByRef percentFormat As String, ByRef rowValues() As Object, ByRef rulers() As PanelObjects.RulerType, ByRef report As PanelObjects.HeType)
        Dim part As Integer
        ' Cases 3, 6 and 9 depend on boundOption. Every other listed case makes a single pass with
        ' part 0.
        Select Case looks(0).GSDesign
            Case 1
                ' Part 0 is the single pass used by cases 1, 2, 4, 5, 7 and 8.
                part = 0
                FillSpendingRows(part, lookIndex, lookCount, looks, rowCount, boundOption, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, rowValues, rulers, report)
            Case 2
                part = 0
                FillSpendingRows(part, lookIndex, lookCount, looks, rowCount, boundOption, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, rowValues, rulers, report)
            Case 3
                ' When boundOption is 0, three passes run in order 1, 2, 3. They share rowCount
                ' and rowValues by reference, so each pass starts from the state the previous one
                ' left. Any other value runs part 1 alone.
                If boundOption = 0 Then
                    part = 1
                    FillSpendingRows(part, lookIndex, lookCount, looks, rowCount, boundOption, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                    part = 2
                    FillSpendingRows(part, lookIndex, lookCount, looks, rowCount, boundOption, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                    part = 3
                    FillSpendingRows(part, lookIndex, lookCount, looks, rowCount, boundOption, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                Else
                    part = 1
                    FillSpendingRows(part, lookIndex, lookCount, looks, rowCount, boundOption, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                End If
            Case 4
                part = 0
                FillSpendingRows(part, lookIndex, lookCount, looks, rowCount, boundOption, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, rowValues, rulers, report)
            Case 5
                part = 0
                FillSpendingRows(part, lookIndex, lookCount, looks, rowCount, boundOption, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, rowValues, rulers, report)
            Case 6
                ' The branching here matches case 3: three passes for boundOption 0, otherwise
                ' part 1 only.
                If boundOption = 0 Then
                    part = 1
                    FillSpendingRows(part, lookIndex, lookCount, looks, rowCount, boundOption, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                    part = 2
                    FillSpendingRows(part, lookIndex, lookCount, looks, rowCount, boundOption, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                    part = 3
                    FillSpendingRows(part, lookIndex, lookCount, looks, rowCount, boundOption, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                Else
                    part = 1
                    FillSpendingRows(part, lookIndex, lookCount, looks, rowCount, boundOption, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, rowValues, rulers, report)

                End If
            Case 7
                part = 0
                FillSpendingRows(part, lookIndex, lookCount, looks, rowCount, boundOption, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, rowValues, rulers, report)
            Case 8
                part = 0
                FillSpendingRows(part, lookIndex, lookCount, looks, rowCount, boundOption, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, rowValues, rulers, report)

            Case 9
                ' The branching here matches cases 3 and 6, with the same pass order and the same
                ' shared row state.
                If boundOption = 0 Then
                    part = 1
                    FillSpendingRows(part, lookIndex, lookCount, looks, rowCount, boundOption, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                    part = 2
                    FillSpendingRows(part, lookIndex, lookCount, looks, rowCount, boundOption, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                    part = 3
                    FillSpendingRows(part, lookIndex, lookCount, looks, rowCount, boundOption, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                Else
                    part = 1
                    FillSpendingRows(part, lookIndex, lookCount, looks, rowCount, boundOption, headingValue, valueFormat, spareFormat, lookupFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                End If

        End Select
    End Sub
End Module
