' Chooses which spending tables to write for a design and writes them in order. RunDesignStages
' reads the design number from the first look, then hands all of its ByRef arguments, plus a table
' kind of 0, 1 or 2, to WriteSpendingTable. The tables are written in sequence, so if that call
' changes an index, a count, the rows, the rulers or the report, the next call and this method's
' caller see the change.
Partial Module DesignReport

    ''' <summary>
    ''' Only looks(0).GSDesign chooses the path, so looks must hold at least one element. A design
    ''' number outside 1 to 9 matches no Case, so no table is written and every argument comes back
    ''' as it went in.
    ''' </summary>
    Private Sub RunDesignStages(ByRef lookIndex As Integer, ByRef lookCount As Integer, ByRef looks As DesignModel.LookType(), ByRef rowCount As Integer, ByRef errorFlag As Integer, ByRef alpha As Double, ByRef spentFormat As String, ByRef otherFormat As String, ByRef infoFormat As String, ByRef levelFormat As String, ByRef percentFormat As String, ByRef rowValues As Object(), ByRef rulers As PanelObjects.RulerType(), ByRef report As PanelObjects.HeType)
        Dim tableKind As Integer

        ' For example, design 6 with errorFlag 0 writes kind 1 then kind 2. Design 6 with
        ' errorFlag 2 writes kind 1 alone, and design 4 writes kind 0.
        Select Case looks(0).GSDesign
            ' Designs 1, 2, 4, 5, 7 and 8 always write a single kind 0 table, whatever errorFlag
            ' is.
            Case 1
                ' tableKind is set just before each call and is not used for anything else here.
                ' It only carries the kind into WriteSpendingTable.
                tableKind = 0
                WriteSpendingTable(tableKind, lookIndex, lookCount, looks, rowCount, errorFlag, alpha, spentFormat, otherFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
            Case 2
                tableKind = 0
                WriteSpendingTable(tableKind, lookIndex, lookCount, looks, rowCount, errorFlag, alpha, spentFormat, otherFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
            Case 3
                ' For designs 3, 6 and 9, errorFlag 0 writes two tables, kind 1 then kind 2. Any
                ' other errorFlag writes kind 1 alone.
                If errorFlag = 0 Then
                    tableKind = 1
                    WriteSpendingTable(tableKind, lookIndex, lookCount, looks, rowCount, errorFlag, alpha, spentFormat, otherFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)

                    ' This call uses the same lookIndex and lookCount variables as the kind 1
                    ' call above, so keep it second.
                    tableKind = 2
                    WriteSpendingTable(tableKind, lookIndex, lookCount, looks, rowCount, errorFlag, alpha, spentFormat, otherFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)

                Else
                    tableKind = 1
                    WriteSpendingTable(tableKind, lookIndex, lookCount, looks, rowCount, errorFlag, alpha, spentFormat, otherFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                End If
            Case 4
                tableKind = 0
                WriteSpendingTable(tableKind, lookIndex, lookCount, looks, rowCount, errorFlag, alpha, spentFormat, otherFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
            Case 5
                tableKind = 0
                WriteSpendingTable(tableKind, lookIndex, lookCount, looks, rowCount, errorFlag, alpha, spentFormat, otherFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
            Case 6
                ' Design 6 follows the same rule as design 3, and its errorFlag test is likewise
                ' made once, before both calls.
                If errorFlag = 0 Then
                    tableKind = 1
                    WriteSpendingTable(tableKind, lookIndex, lookCount, looks, rowCount, errorFlag, alpha, spentFormat, otherFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)

                    ' Kind 2 again comes after kind 1 on the same shared variables, so these two
                    ' calls must not be swapped.
                    tableKind = 2
                    WriteSpendingTable(tableKind, lookIndex, lookCount, looks, rowCount, errorFlag, alpha, spentFormat, otherFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)

                Else
                    tableKind = 1
                    WriteSpendingTable(tableKind, lookIndex, lookCount, looks, rowCount, errorFlag, alpha, spentFormat, otherFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                End If
            Case 7
                tableKind = 0
                WriteSpendingTable(tableKind, lookIndex, lookCount, looks, rowCount, errorFlag, alpha, spentFormat, otherFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
            Case 8
                tableKind = 0
                WriteSpendingTable(tableKind, lookIndex, lookCount, looks, rowCount, errorFlag, alpha, spentFormat, otherFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
            Case 9
                ' Design 9 repeats the design 3 pattern exactly.
                If errorFlag = 0 Then
                    tableKind = 1
                    WriteSpendingTable(tableKind, lookIndex, lookCount, looks, rowCount, errorFlag, alpha, spentFormat, otherFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)

                    ' Kind 2 stays second here too, for the same reason as in designs 3 and 6.
                    tableKind = 2
                    WriteSpendingTable(tableKind, lookIndex, lookCount, looks, rowCount, errorFlag, alpha, spentFormat, otherFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)

                Else
                    tableKind = 1
                    ' Any errorFlag other than 0 writes kind 1 alone, and that value is passed to
                    ' WriteSpendingTable unchanged.
                    WriteSpendingTable(tableKind, lookIndex, lookCount, looks, rowCount, errorFlag, alpha, spentFormat, otherFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                End If
        End Select
    End Sub

End Module
