Partial Module GroupSequentialPlotBuilder

    ''' <summary>
    ''' Only the first look's GSDesign chooses the tables; the other looks' codes are not read. A
    ''' code outside 1 to 9 writes nothing, as there is no Case Else.
    ''' </summary>
    Private Sub DispatchDesign(ByRef tableIndex As Integer, ByRef startRow As Integer, ByRef looks As DesignModel.LookType(), ByRef lookCount As Integer, ByRef sideOption As Integer, ByRef alpha As Double, ByRef caption1 As String, ByRef caption2 As String, ByRef caption3 As String, ByRef caption4 As String, ByRef caption5 As String, ByRef values As Object(), ByRef rulers As PanelObjects.RulerType(), ByRef header As PanelObjects.HeType)
        Select Case looks(0).GSDesign
            ' Designs 1, 2, 4, 5, 7 and 8 each write a single table with mode 0, whatever
            ' sideOption is.
            Case 1
                WriteSpendingTable(0, tableIndex, startRow, looks, lookCount, sideOption, alpha, caption1, caption2, caption3, caption4, caption5, values, rulers, header)
            Case 2
                WriteSpendingTable(0, tableIndex, startRow, looks, lookCount, sideOption, alpha, caption1, caption2, caption3, caption4, caption5, values, rulers, header)
            Case 3
                ' With sideOption 0 this design writes two tables, 1 then 2. tableIndex and
                ' startRow are passed ByRef, so the second call sees any change the first one made
                ' to them.
                If sideOption = 0 Then
                    WriteSpendingTable(1, tableIndex, startRow, looks, lookCount, sideOption, alpha, caption1, caption2, caption3, caption4, caption5, values, rulers, header)
                    WriteSpendingTable(2, tableIndex, startRow, looks, lookCount, sideOption, alpha, caption1, caption2, caption3, caption4, caption5, values, rulers, header)
                Else
                    ' Any nonzero sideOption writes table 1 only.
                    WriteSpendingTable(1, tableIndex, startRow, looks, lookCount, sideOption, alpha, caption1, caption2, caption3, caption4, caption5, values, rulers, header)
                End If
            Case 4
                WriteSpendingTable(0, tableIndex, startRow, looks, lookCount, sideOption, alpha, caption1, caption2, caption3, caption4, caption5, values, rulers, header)
            Case 5
                WriteSpendingTable(0, tableIndex, startRow, looks, lookCount, sideOption, alpha, caption1, caption2, caption3, caption4, caption5, values, rulers, header)
            Case 6
                ' Same rule as design 3: two tables in order when sideOption is 0.
                If sideOption = 0 Then
                    WriteSpendingTable(1, tableIndex, startRow, looks, lookCount, sideOption, alpha, caption1, caption2, caption3, caption4, caption5, values, rulers, header)
                    WriteSpendingTable(2, tableIndex, startRow, looks, lookCount, sideOption, alpha, caption1, caption2, caption3, caption4, caption5, values, rulers, header)
                Else
                    WriteSpendingTable(1, tableIndex, startRow, looks, lookCount, sideOption, alpha, caption1, caption2, caption3, caption4, caption5, values, rulers, header)
                End If
            Case 7
                WriteSpendingTable(0, tableIndex, startRow, looks, lookCount, sideOption, alpha, caption1, caption2, caption3, caption4, caption5, values, rulers, header)
            Case 8
                WriteSpendingTable(0, tableIndex, startRow, looks, lookCount, sideOption, alpha, caption1, caption2, caption3, caption4, caption5, values, rulers, header)
            Case 9
                ' Same rule as design 3.
                If sideOption = 0 Then
                    WriteSpendingTable(1, tableIndex, startRow, looks, lookCount, sideOption, alpha, caption1, caption2, caption3, caption4, caption5, values, rulers, header)
                    WriteSpendingTable(2, tableIndex, startRow, looks, lookCount, sideOption, alpha, caption1, caption2, caption3, caption4, caption5, values, rulers, header)
                Else
                    WriteSpendingTable(1, tableIndex, startRow, looks, lookCount, sideOption, alpha, caption1, caption2, caption3, caption4, caption5, values, rulers, header)
                End If
        End Select
    End Sub

End Module
