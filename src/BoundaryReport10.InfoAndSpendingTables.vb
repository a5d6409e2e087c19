' Writes two kinds of report tables for a sequential design into a report object. WriteLookRows
' writes a title, three subheadings and the column headers once, then one row for each look from 1
' to lookCount, and finally applies fixed layout settings to the report. DispatchByGsDesign reads
' the design kind from the first look entry and passes all its arguments on to FillSpendingRows
' with a mode number, either once or three times in a fixed order. WriteLookRows resets rowCount
' and replaces cells, and because both are ByRef those changes reach the caller.
Partial Friend Module BoundaryReport10


    ''' <summary>
    ''' The looks array is indexed from 0. Entry 0 supplies the per-look proportions, the hypothesis
    ''' text and the design means, while entry groupIndex supplies the information values and sample
    ''' sizes. Arrays indexed by look must hold at least lookCount+1 items, because look runs from 1
    ''' to lookCount. If lookCount is below 1 the loop body never runs, so no title or rows are
    ''' written, but the layout settings are still applied.
    ''' </summary>
    Private Sub WriteLookRows(ByRef groupIndex As Integer, ByRef rowCount As Integer, ByRef lookCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rulers() As PanelObjects.RulerType, ByRef alpha As Double, ByRef valueFormat As String, ByRef labelFormat As String, ByRef titleFormat As String, ByRef propFormat As String, ByRef cells() As Object, ByRef power As Double, ByRef powerFormat As String, ByRef sampleFormat As String, ByRef meanFormat As String, ByRef report As PanelObjects.HeType)
        Dim headerDone As Integer
        Dim scaled As Double
        ' Both counters start at zero so that the header block below is written on the first look.
        ' rowCount also reaches the caller through ByRef and ends equal to lookCount when
        ' lookCount is at least 1.
        headerDone = 0
        rowCount = 0
        For look As Integer = 1 To lookCount
            ' Only the first pass meets this test: headerDone becomes 1 here and rowCount rises at
            ' the end of every pass, so later looks skip the header.
            If rowCount = 0 Or headerDone = 0 Then
                headerDone = 1

                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109662), 0, report)

                ' The first subheading shows the maximum information value that entry groupIndex
                ' holds at position groupIndex, formatted with the value format.
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, ValueFormatter.FormatValue(looks(groupIndex).InfoMaxVal(groupIndex), valueFormat), 0, report, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, report, 3)   'Hypo
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(841731), 0, ValueFormatter.FormatValue(power, powerFormat), 0, report, 3)  'Power

                ' Three header lines are written in this order, and the third carries seven labels
                ' to match the seven values in each data row appended below.
                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(247266), 0, "", 0, StringTable.GetResourceString(1970058), 0, report)
                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1970105), 0, report)
                ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(126344), 0, StringTable.GetResourceString(126217), 0, report)
            End If

            ' A fresh eleven-slot array, indexed 0 to 10, is made for each row. Because cells is
            ' ByRef, the caller's variable ends up holding the array of the last look.
            cells = New Object(10) {}
            cells(1) = look.ToString
            ' Columns 2 and 3 both hold the actual information proportion at this look, taken from
            ' entry 0.
            cells(2) = ValueFormatter.FormatValue(looks(0).InfoPropsAct(look), propFormat)
            cells(3) = ValueFormatter.FormatValue(looks(0).InfoPropsAct(look), propFormat)
            ' This value near the lowest Double is kept when the guard on the next line fails, and
            ' it is then formatted like any other value.
            scaled = -1.7E+308
            ' The product is computed only when this look's maximum is positive and its proportion
            ' is not negative, and the multiplier is the maximum at position groupIndex. For
            ' example, a proportion of 0.5 and a maximum of 200 give 100. VB's And evaluates both
            ' sides.
            If looks(0).InfoMaxVal(look) > 0 And looks(0).InfoPropsAct(look) >= 0 Then scaled = looks(0).InfoPropsAct(look) * looks(0).InfoMaxVal(groupIndex)
            cells(4) = ValueFormatter.FormatValue(scaled, valueFormat)
            cells(5) = ValueFormatter.FormatValue(looks(groupIndex).InfoVal(look), valueFormat)
            ' The sample sizes for the two groups at this look come from entry groupIndex and use
            ' the sample format.
            cells(6) = ValueFormatter.FormatValue(looks(groupIndex).N1(look), sampleFormat)
            cells(7) = ValueFormatter.FormatValue(looks(groupIndex).N2(look), sampleFormat)
            ' The design means come from entry 0, so they are the same on every row.
            cells(8) = ValueFormatter.FormatValue(looks(0).Mean1Design, meanFormat)
            cells(9) = ValueFormatter.FormatValue(looks(0).Mean2Design, meanFormat)
            rowCount = rowCount + 1
            ' The appended row carries the look number, the proportion, the scaled value, both
            ' sample sizes and both design means, in that order.
            ArgumentBridge.AppendNumberedValues(cells(1), 0, cells(2), 0, cells(4), 0, cells(6), 0, cells(7), 0, cells(8), 0, cells(9), 0, report, "", 0)
        Next
        ' Layout settings are applied once, after all rows, with fixed centering, decimal style,
        ' precision and spacing values.
        ArgumentBridge.ApplyReportSettings( _
            report, _
            MatrixPrinter.ReportLayout.Center, _
            ArgumentBridge.DecimalFormatKind.Minus1, _
            "S", _
            "V", _
            ArgumentBridge.ReportTitleKind.Kind0, _
            Pass2023.Enums._Precision.Double, _
            1, _
            0.25, _
            0.5, _
            1, _
            0.5, _
            0.5, _
            0.5, _
            0.5, _
            0.25, _
            0.25, _
            0.25, _
            0.5, _
            0.5 _
            )
    End Sub


    ''' <summary>
    ''' Every argument is passed on unchanged to FillSpendingRows, and only the mode number varies
    ''' between calls.
    ''' </summary>
    Private Sub DispatchByGsDesign( _
        ByRef groupIndex As Integer, _
        ByRef rowCount As Integer, _
        ByRef looks() As DesignModel.LookType, _
        ByRef lookCount As Integer, _
        ByRef stageIndex As Integer, _
        ByRef alpha As Double, _
        ByRef valueFormat As String, _
        ByRef labelFormat As String, _
        ByRef titleFormat As String, _
        ByRef propFormat As String, _
        ByRef meanFormat As String, _
        ByRef cells() As Object, _
        ByRef rulers() As PanelObjects.RulerType, _
        ByRef report As PanelObjects.HeType _
        )
        Dim mode As Integer
        ' Design kinds 1, 2, 4, 5, 7 and 8 each write one mode-0 pass. Kinds 3, 6 and 9 depend on
        ' stageIndex, and any other value writes nothing.
        Select Case looks(0).GSDesign
            Case 1  'GS Mean Only
                mode = 0
                FillSpendingRows(mode, groupIndex, rowCount, looks, lookCount, stageIndex, alpha, valueFormat, labelFormat, titleFormat, propFormat, meanFormat, cells, rulers, report)
            Case 2  'GS Min/Max Values
                mode = 0
                FillSpendingRows(mode, groupIndex, rowCount, looks, lookCount, stageIndex, alpha, valueFormat, labelFormat, titleFormat, propFormat, meanFormat, cells, rulers, report)
            Case 3  'SS Mean Only
                ' At stage 0 the three passes run into the same report in mode order 1, 2, 3. At
                ' any other stage only mode 1 runs.
                If stageIndex = 0 Then
                    mode = 1
                    FillSpendingRows(mode, groupIndex, rowCount, looks, lookCount, stageIndex, alpha, valueFormat, labelFormat, titleFormat, propFormat, meanFormat, cells, rulers, report)
                    mode = 2
                    FillSpendingRows(mode, groupIndex, rowCount, looks, lookCount, stageIndex, alpha, valueFormat, labelFormat, titleFormat, propFormat, meanFormat, cells, rulers, report)
                    mode = 3
                    FillSpendingRows(mode, groupIndex, rowCount, looks, lookCount, stageIndex, alpha, valueFormat, labelFormat, titleFormat, propFormat, meanFormat, cells, rulers, report)
                Else
                    mode = 1
                    FillSpendingRows(mode, groupIndex, rowCount, looks, lookCount, stageIndex, alpha, valueFormat, labelFormat, titleFormat, propFormat, meanFormat, cells, rulers, report)
                End If
            Case 4  'SS Min/Max Values
                mode = 0
                FillSpendingRows(mode, groupIndex, rowCount, looks, lookCount, stageIndex, alpha, valueFormat, labelFormat, titleFormat, propFormat, meanFormat, cells, rulers, report)
            Case 5  'SS Mean Only, 2 columns modal
                mode = 0
                FillSpendingRows(mode, groupIndex, rowCount, looks, lookCount, stageIndex, alpha, valueFormat, labelFormat, titleFormat, propFormat, meanFormat, cells, rulers, report)
            Case 6  'SS Min/Max Values, 2 columns modal
                ' Same stage rule as kind 3: three passes at stage 0, otherwise only mode 1.
                If stageIndex = 0 Then
                    mode = 1
                    FillSpendingRows(mode, groupIndex, rowCount, looks, lookCount, stageIndex, alpha, valueFormat, labelFormat, titleFormat, propFormat, meanFormat, cells, rulers, report)
                    mode = 2
                    FillSpendingRows(mode, groupIndex, rowCount, looks, lookCount, stageIndex, alpha, valueFormat, labelFormat, titleFormat, propFormat, meanFormat, cells, rulers, report)
                    mode = 3
                    FillSpendingRows(mode, groupIndex, rowCount, looks, lookCount, stageIndex, alpha, valueFormat, labelFormat, titleFormat, propFormat, meanFormat, cells, rulers, report)
                Else
                    mode = 1
                    FillSpendingRows(mode, groupIndex, rowCount, looks, lookCount, stageIndex, alpha, valueFormat, labelFormat, titleFormat, propFormat, meanFormat, cells, rulers, report)
                End If
            Case 7  'GS Mean Only, 2 columns modal
                mode = 0
                FillSpendingRows(mode, groupIndex, rowCount, looks, lookCount, stageIndex, alpha, valueFormat, labelFormat, titleFormat, propFormat, meanFormat, cells, rulers, report)
            Case 8  'GS Min/Max Values, 2 columns modal
                mode = 0
                FillSpendingRows(mode, groupIndex, rowCount, looks, lookCount, stageIndex, alpha, valueFormat, labelFormat, titleFormat, propFormat, meanFormat, cells, rulers, report)
            Case 9  'SS Mean & 2 columns 1-modal
                ' Same stage rule as kinds 3 and 6.
                If stageIndex = 0 Then
                    mode = 1
                    FillSpendingRows(mode, groupIndex, rowCount, looks, lookCount, stageIndex, alpha, valueFormat, labelFormat, titleFormat, propFormat, meanFormat, cells, rulers, report)
                    mode = 2
                    FillSpendingRows(mode, groupIndex, rowCount, looks, lookCount, stageIndex, alpha, valueFormat, labelFormat, titleFormat, propFormat, meanFormat, cells, rulers, report)
                    mode = 3
                    FillSpendingRows(mode, groupIndex, rowCount, looks, lookCount, stageIndex, alpha, valueFormat, labelFormat, titleFormat, propFormat, meanFormat, cells, rulers, report)
                Else
                    mode = 1
                    FillSpendingRows(mode, groupIndex, rowCount, looks, lookCount, stageIndex, alpha, valueFormat, labelFormat, titleFormat, propFormat, meanFormat, cells, rulers, report)
                End If
        End Select
    End Sub


End Module
