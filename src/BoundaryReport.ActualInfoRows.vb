' Builds a per-look report table in output: a title, subheadings and column headings once, then
' one row for each look, with values taken from the looks array. ExportSheet formats each look's
' values into rowValues, appends them as a row, and applies the layout settings after the last
' row. WriteDesignByType uses the design type in looks(0).GSDesign to decide how many times to
' call FillSpendingRows and with which part number. It passes every argument through ByRef, so the
' calls share rowCount, rowValues and output and run strictly in the order shown.
Partial Module BoundaryReport
    ''' <summary>
    ''' Reads per-look actual proportions and design means from looks(0), and times, information and
    ''' sample sizes from looks(index), so index must be a valid entry of looks. rowCount is reset
    ''' here and counts the rows appended. It ends equal to lookCount when lookCount is at least 1,
    ''' and at 0 otherwise.
    ''' </summary>
    Private Sub ExportSheet(ByRef index As Integer, ByRef rowCount As Integer, ByRef lookCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rulers() As PanelObjects.RulerType, ByRef result As Double, ByRef infoFormat As String, ByRef timeFormat As String, ByRef extraFormat1 As String, ByRef extraFormat2 As String, ByRef proportionFormat As String, ByRef rowValues() As Object, ByRef targetValue As Double, ByRef targetFormat As String, ByRef sizeFormat As String, ByRef meanFormat As String, ByRef output As PanelObjects.HeType)
        ' Set to 1 on the first pass. From then on both it and rowCount are non-zero, so the
        ' header block is written exactly once, before the first row.
        Dim headerWritten As Integer = 0
        rowCount = 0
        For lookNumber = 1 To lookCount
            ' VB's Or evaluates both sides. If lookCount is below 1 the loop never runs, so no
            ' header or rows are written, but the layout settings after the loop are still
            ' applied.
            If rowCount = 0 Or headerWritten = 0 Then
                headerWritten = 1
                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109662), 0, output)
                ' This subheading formats the information value looks(index).InfoMaxVal(index)
                ' with the same infoFormat used for the information columns in each row.
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, NumberFormatter.FormatValue(looks(index).InfoMaxVal(index), infoFormat), 0, output, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, output, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(841731), 0, NumberFormatter.FormatValue(targetValue, targetFormat), 0, output, 3)
                ' The three heading lines are built from string-table entries, with empty strings
                ' leaving cells blank. The third call carries nine heading cells, matching the
                ' nine values appended for each row.
                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(247266), 0, "", 0, StringTable.GetResourceString(247266), 0, "", 0, StringTable.GetResourceString(1965108), 0, output)
                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(303445), 0, output)
                ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(320963), 0, StringTable.GetResourceString(322687), 0, output)
            End If

            ' ReDim without Preserve replaces the caller's array each look, so no value from the
            ' previous row carries over. Slot 0 is left empty, and slots 1 to 11 hold the row's
            ' cells.
            ReDim rowValues(11)
            ' The look number itself, running 1 to lookCount, is the row's first cell.
            rowValues(1) = lookNumber.ToString
            rowValues(2) = NumberFormatter.FormatValue(looks(0).InfoPropsActTime(lookNumber), meanFormat)
            rowValues(3) = NumberFormatter.FormatValue(looks(index).TimeVal(lookNumber), timeFormat)
            rowValues(4) = NumberFormatter.FormatValue(looks(0).InfoPropsAct(lookNumber), proportionFormat)
            rowValues(5) = NumberFormatter.FormatValue(looks(0).InfoPropsAct(lookNumber), proportionFormat)
            ' Starting value kept when the condition below fails, so the cell is formatted from
            ' this value instead of a computed product.
            Dim infoValue As Double = -1.7E+308
            ' VB's And evaluates both comparisons. The product is formed only when that look's
            ' InfoMaxVal is positive and its actual proportion is not negative.
            If looks(0).InfoMaxVal(lookNumber) > 0.0 And looks(0).InfoPropsAct(lookNumber) >= 0.0 Then
                ' Scales the look's actual proportion by the information value at entry index. For
                ' example, a proportion of 0.4 and InfoMaxVal(index) of 250 give 100.
                infoValue = looks(0).InfoPropsAct(lookNumber) * looks(0).InfoMaxVal(index)
            End If
            rowValues(6) = NumberFormatter.FormatValue(infoValue, infoFormat)
            rowValues(7) = NumberFormatter.FormatValue(looks(index).InfoVal(lookNumber), infoFormat)
            ' Sample sizes for the two arms at this look share sizeFormat. The design means in
            ' slots 10 and 11 are the same on every row because they are not indexed by look.
            rowValues(8) = NumberFormatter.FormatValue(looks(index).N1(lookNumber), sizeFormat)
            rowValues(9) = NumberFormatter.FormatValue(looks(index).N2(lookNumber), sizeFormat)
            rowValues(10) = NumberFormatter.FormatValue(looks(0).Mean1Design, meanFormat)
            rowValues(11) = NumberFormatter.FormatValue(looks(0).Mean2Design, meanFormat)

            ' Incremented before the append, so the header test above sees a non-zero count from
            ' the second look on.
            rowCount = rowCount + 1
            ' Passes cells 1 to 4 and 7 to 11 in that order, nine values in all, each followed by
            ' a 0, then output.
            ArgumentBridge.AppendNumberedValues(rowValues(1), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(7), 0, rowValues(8), 0, rowValues(9), 0, rowValues(10), 0, rowValues(11), 0, output, "", 0)
        Next
        ' Called once after all rows, so the layout and spacing values apply to the whole table in
        ' output.
        ArgumentBridge.ApplyReportSettings(output, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0!, 0.25!, 0.5!, 1, 0.5!, 0.5!, 0.5!, 0.5!, 0.25!, 0.25!, 0.25!, 0.5!, 0.5!)

    End Sub

    Private Sub WriteDesignByType(ByRef index As Integer, ByRef rowCount As Integer, ByRef looks() As DesignModel.LookType, ByRef lookCount As Integer, ByRef sizeOption As Integer, ByRef result As Double, ByRef infoFormat As String, ByRef timeFormat As String, ByRef extraFormat1 As String, ByRef extraFormat2 As String, ByRef proportionFormat As String, ByRef rowValues() As Object, ByRef rulers() As PanelObjects.RulerType, ByRef output As PanelObjects.HeType)
        Dim designPart As Integer

        ' Design types fall into three groups, 1–3, 4–6 and 7–9, and each group is handled the
        ' same way. Types 1, 2, 4, 5, 7 and 8 make a single call with part 0. Any value outside 1
        ' to 9 writes nothing and leaves rowCount as it was.
        Select Case looks(0).GSDesign
            Case 1 'design all G
                designPart = 0
                FillSpendingRows(designPart, index, rowCount, looks, lookCount, sizeOption, result, infoFormat, timeFormat, extraFormat1, extraFormat2, proportionFormat, rowValues, rulers, output)
            Case 2 'design all N
                designPart = 0
                FillSpendingRows(designPart, index, rowCount, looks, lookCount, sizeOption, result, infoFormat, timeFormat, extraFormat1, extraFormat2, proportionFormat, rowValues, rulers, output)
            Case 3 'user define G. Design for G, N1 and N2
                ' With sizeOption 0, parts 1, 2 and 3 are written in that order through the same
                ' ByRef arguments. Each call therefore sees whatever rowCount and rowValues the
                ' previous one left.
                If sizeOption = 0 Then
                    designPart = 1
                    FillSpendingRows(designPart, index, rowCount, looks, lookCount, sizeOption, result, infoFormat, timeFormat, extraFormat1, extraFormat2, proportionFormat, rowValues, rulers, output)
                    designPart = 2
                    FillSpendingRows(designPart, index, rowCount, looks, lookCount, sizeOption, result, infoFormat, timeFormat, extraFormat1, extraFormat2, proportionFormat, rowValues, rulers, output)
                    designPart = 3
                    FillSpendingRows(designPart, index, rowCount, looks, lookCount, sizeOption, result, infoFormat, timeFormat, extraFormat1, extraFormat2, proportionFormat, rowValues, rulers, output)
                Else
                    ' With any non-zero sizeOption, only part 1 is written.
                    designPart = 1
                    FillSpendingRows(designPart, index, rowCount, looks, lookCount, sizeOption, result, infoFormat, timeFormat, extraFormat1, extraFormat2, proportionFormat, rowValues, rulers, output)
                End If
            Case 4 'design all G
                designPart = 0
                FillSpendingRows(designPart, index, rowCount, looks, lookCount, sizeOption, result, infoFormat, timeFormat, extraFormat1, extraFormat2, proportionFormat, rowValues, rulers, output)
            Case 5 'design all N
                designPart = 0
                FillSpendingRows(designPart, index, rowCount, looks, lookCount, sizeOption, result, infoFormat, timeFormat, extraFormat1, extraFormat2, proportionFormat, rowValues, rulers, output)
            Case 6 'user define G. Design for G, N1 and N2
                If sizeOption = 0 Then
                    ' Same three-part sequence as for design type 3.
                    designPart = 1
                    FillSpendingRows(designPart, index, rowCount, looks, lookCount, sizeOption, result, infoFormat, timeFormat, extraFormat1, extraFormat2, proportionFormat, rowValues, rulers, output)
                    designPart = 2
                    FillSpendingRows(designPart, index, rowCount, looks, lookCount, sizeOption, result, infoFormat, timeFormat, extraFormat1, extraFormat2, proportionFormat, rowValues, rulers, output)
                    designPart = 3
                    FillSpendingRows(designPart, index, rowCount, looks, lookCount, sizeOption, result, infoFormat, timeFormat, extraFormat1, extraFormat2, proportionFormat, rowValues, rulers, output)
                Else
                    designPart = 1
                    FillSpendingRows(designPart, index, rowCount, looks, lookCount, sizeOption, result, infoFormat, timeFormat, extraFormat1, extraFormat2, proportionFormat, rowValues, rulers, output)
                End If
            Case 7 'design all G
                designPart = 0
                FillSpendingRows(designPart, index, rowCount, looks, lookCount, sizeOption, result, infoFormat, timeFormat, extraFormat1, extraFormat2, proportionFormat, rowValues, rulers, output)
            Case 8 'design all N
                designPart = 0
                FillSpendingRows(designPart, index, rowCount, looks, lookCount, sizeOption, result, infoFormat, timeFormat, extraFormat1, extraFormat2, proportionFormat, rowValues, rulers, output)
            Case 9 'user define G. Design for G, N1 and N2
                If sizeOption = 0 Then
                    ' Same three-part sequence as for design types 3 and 6.
                    designPart = 1
                    FillSpendingRows(designPart, index, rowCount, looks, lookCount, sizeOption, result, infoFormat, timeFormat, extraFormat1, extraFormat2, proportionFormat, rowValues, rulers, output)
                    designPart = 2
                    FillSpendingRows(designPart, index, rowCount, looks, lookCount, sizeOption, result, infoFormat, timeFormat, extraFormat1, extraFormat2, proportionFormat, rowValues, rulers, output)
                    designPart = 3
                    FillSpendingRows(designPart, index, rowCount, looks, lookCount, sizeOption, result, infoFormat, timeFormat, extraFormat1, extraFormat2, proportionFormat, rowValues, rulers, output)
                Else
                    designPart = 1
                    FillSpendingRows(designPart, index, rowCount, looks, lookCount, sizeOption, result, infoFormat, timeFormat, extraFormat1, extraFormat2, proportionFormat, rowValues, rulers, output)
                End If
        End Select
    End Sub
End Module
