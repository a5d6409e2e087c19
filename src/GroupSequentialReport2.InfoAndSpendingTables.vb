Partial Module GroupSequentialReport2
    ''' <summary>
    ''' Writes one table with a row for each information index from 1 to infoCount. It heads the
    ''' table once with a title, three subheadings and three header lines, then applies report
    ''' settings after the loop. rowCount is reset to zero and handed back ByRef as the number of
    ''' rows written, so it equals infoCount when that is positive. When infoCount is below 1, no
    ''' heading or rows are written, but the settings call still runs.
    ''' </summary>
    Private Sub WriteLookTable(ByRef lookIndex As Integer, ByRef rowCount As Integer, ByRef infoCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rulers() As PanelObjects.RulerType, ByRef extraValue As Double, ByRef infoFormat As String, ByRef format1 As String, ByRef format2 As String, ByRef proportionFormat As String, ByRef cells() As Object, ByRef secondValue As Double, ByRef secondFormat As String, ByRef sampleFormat As String, ByRef significanceFormat As String, ByRef dfFormat As String, ByRef he As PanelObjects.HeType)
        Dim headerDone As Integer = 0
        Dim infoIndex As Integer
        Dim infoValue As Double
        rowCount = 0
        For infoIndex = 1 To infoCount
            ' Both flags are zero only on the first pass. After it, rowCount is at least 1 and
            ' headerDone is 1, so the heading block runs exactly once per call.
            If (rowCount = 0 Or headerDone = 0) Then
                headerDone = 1
                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109662), 0, he)
                ' This subheading reads entry lookIndex of InfoMaxVal on look lookIndex, whereas
                ' the proportion and maximum-information values used for each row come from look
                ' 0.
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, ValueFormatter.FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), infoFormat), 0, he, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, he, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(841731), 0, ValueFormatter.FormatValue(secondValue, secondFormat), 0, he, 3)
                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(247266), 0, "", 0, StringTable.GetResourceString(1970058), 0, he)
                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1970105), 0, he)
                ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(317404), 0, StringTable.GetResourceString(322692), 0, StringTable.GetResourceString(1956199), 0, he)
            End If
            ' The array is reallocated for each row, so no value carries over from the previous
            ' row. Slot 0 is left empty.
            ReDim cells(10)
            With looks(lookIndex)
                cells(1) = infoIndex.ToString
                ' The proportion comes from look 0 at infoIndex and is formatted twice, into slots
                ' 2 and 3.
                cells(2) = ValueFormatter.FormatValue(looks(0).InfoPropsAct(infoIndex), proportionFormat)
                cells(3) = ValueFormatter.FormatValue(looks(0).InfoPropsAct(infoIndex), proportionFormat)
                ' A value near the lowest Double is kept when the guard fails, that is when the
                ' max information at infoIndex is not positive or the actual proportion is
                ' negative. Otherwise the product uses the max information at lookIndex: a
                ' proportion of 0.25 and a max of 40 give 10.
                infoValue = -1.7E+308
                If (looks(0).InfoMaxVal(infoIndex) > 0 And looks(0).InfoPropsAct(infoIndex) >= 0) Then infoValue = looks(0).InfoPropsAct(infoIndex) * looks(0).InfoMaxVal(lookIndex)
                cells(4) = ValueFormatter.FormatValue(infoValue, infoFormat)
                ' Inside the With block these read look lookIndex at infoIndex, unlike the look 0
                ' values above.
                cells(5) = ValueFormatter.FormatValue(.InfoVal(infoIndex), infoFormat)
                cells(6) = ValueFormatter.FormatValue(.N1(infoIndex), sampleFormat)
                cells(7) = ValueFormatter.FormatValue(.N2(infoIndex), sampleFormat)
                ' Both significance columns always read element 0 of look 0, so every row repeats
                ' the same pair.
                cells(8) = ValueFormatter.FormatValue(looks(0).Sig1K(0), significanceFormat)
                cells(9) = ValueFormatter.FormatValue(looks(0).Sig2K(0), significanceFormat)
                cells(10) = ValueFormatter.FormatValue(.df(infoIndex), dfFormat)
            End With
            ' rowCount is raised before the append, so it already counts the row being written.
            rowCount = rowCount + 1
            ' The appended row takes slots 1, 2, 4 and 6 through 10, in that order, each followed
            ' by a zero argument.
            ArgumentBridge.AppendNumberedValues(cells(1), 0, cells(2), 0, cells(4), 0, cells(6), 0, cells(7), 0, cells(8), 0, cells(9), 0, cells(10), 0, he, "", 0)
        Next infoIndex
        ' Runs once after the last row, so these settings apply to the table as a whole.
        ArgumentBridge.ApplyReportSettings(he, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
    End Sub
    ''' <summary>
    ''' Picks which spending tables to write from the design code in look 0 and from designOption.
    ''' Every FillSpendingTable call gets the same ByRef arguments, so whatever one call leaves in
    ''' rowCount, cells or the other shared values is what the next call starts with.
    ''' </summary>
    Private Sub DispatchDesignStages(ByRef startRow As Integer, ByRef stageCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rowCount As Integer, ByRef designOption As Integer, ByRef value As Double, ByRef format1 As String, ByRef format2 As String, ByRef format3 As String, ByRef format4 As String, ByRef format5 As String, ByRef cells() As Object, ByRef rulers() As PanelObjects.RulerType, ByRef he As PanelObjects.HeType)
        Dim tableKind As Integer
        ' Codes 1, 2, 4, 5, 7 and 8 write a single table of kind 0. Codes 3, 6 and 9 use kinds 1
        ' to 3. Any other code, including 0, writes nothing.
        Select Case looks(0).GSDesign
            Case 1
                tableKind = 0
                FillSpendingTable(tableKind, startRow, stageCount, looks, rowCount, designOption, value, format1, format2, format3, format4, format5, cells, rulers, he)
            Case 2
                tableKind = 0
                FillSpendingTable(tableKind, startRow, stageCount, looks, rowCount, designOption, value, format1, format2, format3, format4, format5, cells, rulers, he)
            Case 3
                ' With designOption 0, three tables are written in the order kind 1, kind 2, kind
                ' 3. Any other designOption writes only kind 1, so design 3 with designOption 2
                ' yields a single kind-1 table.
                If designOption = 0 Then
                    tableKind = 1
                    FillSpendingTable(tableKind, startRow, stageCount, looks, rowCount, designOption, value, format1, format2, format3, format4, format5, cells, rulers, he)
                    tableKind = 2
                    FillSpendingTable(tableKind, startRow, stageCount, looks, rowCount, designOption, value, format1, format2, format3, format4, format5, cells, rulers, he)
                    tableKind = 3
                    FillSpendingTable(tableKind, startRow, stageCount, looks, rowCount, designOption, value, format1, format2, format3, format4, format5, cells, rulers, he)
                Else
                    tableKind = 1
                    FillSpendingTable(tableKind, startRow, stageCount, looks, rowCount, designOption, value, format1, format2, format3, format4, format5, cells, rulers, he)
                End If
            Case 4
                tableKind = 0
                FillSpendingTable(tableKind, startRow, stageCount, looks, rowCount, designOption, value, format1, format2, format3, format4, format5, cells, rulers, he)
            Case 5
                tableKind = 0
                FillSpendingTable(tableKind, startRow, stageCount, looks, rowCount, designOption, value, format1, format2, format3, format4, format5, cells, rulers, he)
            Case 6
                ' Same branching as design 3: three tables for designOption 0, otherwise only kind
                ' 1.
                If designOption = 0 Then
                    tableKind = 1
                    FillSpendingTable(tableKind, startRow, stageCount, looks, rowCount, designOption, value, format1, format2, format3, format4, format5, cells, rulers, he)
                    tableKind = 2
                    FillSpendingTable(tableKind, startRow, stageCount, looks, rowCount, designOption, value, format1, format2, format3, format4, format5, cells, rulers, he)
                    tableKind = 3
                    FillSpendingTable(tableKind, startRow, stageCount, looks, rowCount, designOption, value, format1, format2, format3, format4, format5, cells, rulers, he)
                Else
                    tableKind = 1
                    FillSpendingTable(tableKind, startRow, stageCount, looks, rowCount, designOption, value, format1, format2, format3, format4, format5, cells, rulers, he)
                End If
            Case 7
                tableKind = 0
                FillSpendingTable(tableKind, startRow, stageCount, looks, rowCount, designOption, value, format1, format2, format3, format4, format5, cells, rulers, he)
            Case 8
                tableKind = 0
                FillSpendingTable(tableKind, startRow, stageCount, looks, rowCount, designOption, value, format1, format2, format3, format4, format5, cells, rulers, he)
            Case 9
                ' Same branching as designs 3 and 6.
                If designOption = 0 Then
                    tableKind = 1
                    FillSpendingTable(tableKind, startRow, stageCount, looks, rowCount, designOption, value, format1, format2, format3, format4, format5, cells, rulers, he)
                    tableKind = 2
                    FillSpendingTable(tableKind, startRow, stageCount, looks, rowCount, designOption, value, format1, format2, format3, format4, format5, cells, rulers, he)
                    tableKind = 3
                    FillSpendingTable(tableKind, startRow, stageCount, looks, rowCount, designOption, value, format1, format2, format3, format4, format5, cells, rulers, he)
                Else
                    tableKind = 1
                    FillSpendingTable(tableKind, startRow, stageCount, looks, rowCount, designOption, value, format1, format2, format3, format4, format5, cells, rulers, he)
                End If
        End Select
    End Sub
End Module
