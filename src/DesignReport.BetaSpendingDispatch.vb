Partial Module DesignReport

    ''' <summary>
    ''' Writes the spending tables for the design type held by the first look. Every argument goes
    ''' unchanged to each WriteSpendingTable call; only tableKind is chosen here.
    ''' </summary>
    Private Sub RunDesignStages(ByRef sectionNumber As Integer, ByRef rowNumber As Integer, ByRef looks As DesignModel.LookType(), ByRef lookCount As Integer, ByRef sideOption As Integer, ByRef alpha As Double, ByRef headingText As String, ByRef rowLabel As String, ByRef columnLabel As String, ByRef formatText As String, ByRef footnoteText As String, ByRef values As Object(), ByRef rulers As PanelObjects.RulerType(), ByRef heading As PanelObjects.HeType)
        Dim tableKind As Integer

        ' Only looks(0) decides the design, so looks must hold at least one element or the index
        ' throws. A design value outside 1 to 9 matches no case and writes no table.
        Select Case looks(0).GSDesign
            ' Designs 1, 2, 4, 5, 7 and 8 always write a single kind 0 table, whatever sideOption
            ' is.
            Case 1
                tableKind = 0
                WriteSpendingTable(tableKind, sectionNumber, rowNumber, looks, lookCount, sideOption, alpha, headingText, rowLabel, columnLabel, formatText, footnoteText, values, rulers, heading)
            Case 2
                tableKind = 0
                WriteSpendingTable(tableKind, sectionNumber, rowNumber, looks, lookCount, sideOption, alpha, headingText, rowLabel, columnLabel, formatText, footnoteText, values, rulers, heading)
            Case 3
                ' For designs 3, 6 and 9, sideOption 0 writes two tables, kind 1 then kind 2. Any
                ' other sideOption writes kind 1 alone.
                If sideOption = 0 Then
                    tableKind = 1
                    WriteSpendingTable(tableKind, sectionNumber, rowNumber, looks, lookCount, sideOption, alpha, headingText, rowLabel, columnLabel, formatText, footnoteText, values, rulers, heading)

                    ' This call uses the same sectionNumber and rowNumber variables as the kind 1
                    ' call above, so keep it second.
                    tableKind = 2
                    WriteSpendingTable(tableKind, sectionNumber, rowNumber, looks, lookCount, sideOption, alpha, headingText, rowLabel, columnLabel, formatText, footnoteText, values, rulers, heading)

                Else
                    tableKind = 1
                    WriteSpendingTable(tableKind, sectionNumber, rowNumber, looks, lookCount, sideOption, alpha, headingText, rowLabel, columnLabel, formatText, footnoteText, values, rulers, heading)
                End If
            Case 4
                tableKind = 0
                WriteSpendingTable(tableKind, sectionNumber, rowNumber, looks, lookCount, sideOption, alpha, headingText, rowLabel, columnLabel, formatText, footnoteText, values, rulers, heading)
            Case 5
                tableKind = 0
                WriteSpendingTable(tableKind, sectionNumber, rowNumber, looks, lookCount, sideOption, alpha, headingText, rowLabel, columnLabel, formatText, footnoteText, values, rulers, heading)
            Case 6
                ' Same two-table split as design 3.
                If sideOption = 0 Then
                    tableKind = 1
                    WriteSpendingTable(tableKind, sectionNumber, rowNumber, looks, lookCount, sideOption, alpha, headingText, rowLabel, columnLabel, formatText, footnoteText, values, rulers, heading)

                    tableKind = 2
                    WriteSpendingTable(tableKind, sectionNumber, rowNumber, looks, lookCount, sideOption, alpha, headingText, rowLabel, columnLabel, formatText, footnoteText, values, rulers, heading)

                Else
                    tableKind = 1
                    WriteSpendingTable(tableKind, sectionNumber, rowNumber, looks, lookCount, sideOption, alpha, headingText, rowLabel, columnLabel, formatText, footnoteText, values, rulers, heading)
                End If
            Case 7
                tableKind = 0
                WriteSpendingTable(tableKind, sectionNumber, rowNumber, looks, lookCount, sideOption, alpha, headingText, rowLabel, columnLabel, formatText, footnoteText, values, rulers, heading)
            Case 8
                tableKind = 0
                WriteSpendingTable(tableKind, sectionNumber, rowNumber, looks, lookCount, sideOption, alpha, headingText, rowLabel, columnLabel, formatText, footnoteText, values, rulers, heading)
            Case 9
                ' Same two-table split as design 3.
                If sideOption = 0 Then
                    tableKind = 1
                    WriteSpendingTable(tableKind, sectionNumber, rowNumber, looks, lookCount, sideOption, alpha, headingText, rowLabel, columnLabel, formatText, footnoteText, values, rulers, heading)

                    tableKind = 2
                    WriteSpendingTable(tableKind, sectionNumber, rowNumber, looks, lookCount, sideOption, alpha, headingText, rowLabel, columnLabel, formatText, footnoteText, values, rulers, heading)

                Else
                    tableKind = 1
                    WriteSpendingTable(tableKind, sectionNumber, rowNumber, looks, lookCount, sideOption, alpha, headingText, rowLabel, columnLabel, formatText, footnoteText, values, rulers, heading)
                End If
        End Select
    End Sub

End Module
