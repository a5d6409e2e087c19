' Picks which spending tables to write for a group-sequential design from the design number on the
' first look and the error code. It passes every other argument on to WriteSpendingTable
' unchanged, keeps no state of its own, and writes nothing when the design number is outside 1 to
' 9.
Partial Module GroupSequentialPlotBuilder

    ''' <summary>
    ''' Mode 0 stands for a single table, while modes 1 and 2 form a pair that is written in that
    ''' order. looks must hold at least one element, because looks(0) is read before anything else,
    ''' and an empty array raises IndexOutOfRangeException. All arguments after the mode go to
    ''' WriteSpendingTable in the order they arrive here.
    ''' </summary>
    Private Sub DispatchDesign(ByRef lookIndex As Integer, ByRef lookCount As Integer, ByRef looks As DesignModel.LookType(), ByRef rowCount As Integer, ByRef errorCode As Integer, ByRef alpha As Double, ByRef spentFormat As String, ByRef otherFormat As String, ByRef infoFormat As String, ByRef nominalFormat As String, ByRef percentFormat As String, ByRef rowValues As Object(), ByRef rulers As PanelObjects.RulerType(), ByRef report As PanelObjects.HeType)
        ' Only the first look's GSDesign decides the branch, so the design values on later looks
        ' have no effect here. A value with no matching Case, such as 0 or 10, falls through the
        ' Select and no table is written.
        Select Case looks(0).GSDesign
            ' Designs 1, 2, 4, 5, 7 and 8 each write a single table with mode 0, whatever
            ' errorCode is.
            Case 1
                WriteSpendingTable(0, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, otherFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
            Case 2
                WriteSpendingTable(0, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, otherFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
            Case 3
                ' With errorCode 0 this design writes two tables, 1 then 2. lookIndex and
                ' lookCount are passed ByRef, so the second call sees any change the first one made
                ' to them.
                If errorCode = 0 Then
                    WriteSpendingTable(1, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, otherFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                    WriteSpendingTable(2, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, otherFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                Else
                    ' Any nonzero errorCode writes table 1 only.
                    WriteSpendingTable(1, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, otherFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                End If
            Case 4
                WriteSpendingTable(0, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, otherFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
            Case 5
                WriteSpendingTable(0, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, otherFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
            Case 6
                ' Same rule as design 3: two tables in order when errorCode is 0.
                If errorCode = 0 Then
                    WriteSpendingTable(1, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, otherFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                    WriteSpendingTable(2, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, otherFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                Else
                    WriteSpendingTable(1, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, otherFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                End If
            Case 7
                WriteSpendingTable(0, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, otherFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
            Case 8
                WriteSpendingTable(0, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, otherFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
            Case 9
                ' Design 9 keeps the same rule as designs 3 and 6: errorCode 0 gives modes 1 and 2
                ' in that order, and any other value gives mode 1 alone.
                If errorCode = 0 Then
                    WriteSpendingTable(1, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, otherFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                    WriteSpendingTable(2, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, otherFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                Else
                    WriteSpendingTable(1, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, otherFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                End If
        End Select
    End Sub

End Module
