' Chooses which stages of a spending table to build from the design code on the first look, then
' calls BuildSpendingTable once or twice with a stage number of 0, 1 or 2. The calls share state
' only through the ByRef arguments, so a second call starts from whatever lookIndex, rowCount,
' rowValues, rulers and report the first call left. Codes 3, 6 and 9, the multiples of three from
' 1 to 9, take the two-stage path, and the other codes from 1 to 9 build one stage 0 table.
Partial Module BoundaryReport7

#Region "Functions"
    ''' <summary>
    ''' Dispatches on the design code of the first element only, so looks must hold at least one
    ''' element. Every argument is passed ByRef straight through, so the caller sees any changes
    ''' BuildSpendingTable makes.
    ''' </summary>
    Private Sub DispatchDesignStages(ByRef lookIndex As Integer,
                                     ByRef lookCount As Integer,
                                     ByRef looks() As DesignModel.LookType,
                                     ByRef rowCount As Integer,
                                     ByRef tableMode As Integer,
                                     ByRef headingValue As Double,
                                     ByRef spendFormat As String,
                                     ByRef boundaryFormat As String,
                                     ByRef infoFormat As String,
                                     ByRef levelFormat As String,
                                     ByRef percentFormat As String,
                                     ByRef rowValues() As Object,
                                     ByRef rulers As PanelObjects.RulerType(),
                                     ByRef report As PanelObjects.HeType
                                     )

        ' A design code outside 1 to 9 matches no Case, so nothing is built and every argument
        ' comes back unchanged. An empty looks array makes looks(0) throw IndexOutOfRangeException
        ' before any dispatch.
        Select Case looks(0).GSDesign
            ' Codes 1 and 2 each build a single stage 0 table, and their branches are identical,
            ' as are those for codes 4, 5, 7 and 8.
            Case 1
                BuildSpendingTable(0, lookIndex, lookCount, looks, rowCount, tableMode, headingValue, spendFormat, boundaryFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
            Case 2
                BuildSpendingTable(0, lookIndex, lookCount, looks, rowCount, tableMode, headingValue, spendFormat, boundaryFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
            Case 3
                ' Stage 2 is built only when tableMode is 0. tableMode is tested once, before either call, so a
                ' change the first call makes to it cannot cancel the second.
                If tableMode = 0 Then
                    ' Stage 1 must run before stage 2, because stage 2 receives lookIndex,
                    ' rowCount and the other ByRef values as stage 1 left them. For example,
                    ' GSDesign 3 with tableMode 0 builds stage 1 and then stage 2.
                    BuildSpendingTable(1, lookIndex, lookCount, looks, rowCount, tableMode, headingValue, spendFormat, boundaryFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                    BuildSpendingTable(2, lookIndex, lookCount, looks, rowCount, tableMode, headingValue, spendFormat, boundaryFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                Else
                    ' With any nonzero tableMode, such as 1, design 3 stops after stage 1 and
                    ' builds no stage 2 table.
                    BuildSpendingTable(1, lookIndex, lookCount, looks, rowCount, tableMode, headingValue, spendFormat, boundaryFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                End If
            ' This is the same single stage 0 call as codes 1 and 2.
            Case 4
                BuildSpendingTable(0, lookIndex, lookCount, looks, rowCount, tableMode, headingValue, spendFormat, boundaryFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
            Case 5
                BuildSpendingTable(0, lookIndex, lookCount, looks, rowCount, tableMode, headingValue, spendFormat, boundaryFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
            Case 6
                ' Code 6 follows the same two-stage rule as code 3: tableMode 0 gives stages 1 and
                ' 2, and any other value gives stage 1 only.
                If tableMode = 0 Then
                    BuildSpendingTable(1, lookIndex, lookCount, looks, rowCount, tableMode, headingValue, spendFormat, boundaryFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                    BuildSpendingTable(2, lookIndex, lookCount, looks, rowCount, tableMode, headingValue, spendFormat, boundaryFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                Else
                    BuildSpendingTable(1, lookIndex, lookCount, looks, rowCount, tableMode, headingValue, spendFormat, boundaryFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                End If
            ' This is the same single stage 0 call as codes 1, 2, 4 and 5.
            Case 7
                BuildSpendingTable(0, lookIndex, lookCount, looks, rowCount, tableMode, headingValue, spendFormat, boundaryFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
            Case 8
                BuildSpendingTable(0, lookIndex, lookCount, looks, rowCount, tableMode, headingValue, spendFormat, boundaryFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
            Case 9
                ' Code 9 follows the same two-stage rule as codes 3 and 6.
                If tableMode = 0 Then
                    BuildSpendingTable(1, lookIndex, lookCount, looks, rowCount, tableMode, headingValue, spendFormat, boundaryFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                    BuildSpendingTable(2, lookIndex, lookCount, looks, rowCount, tableMode, headingValue, spendFormat, boundaryFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                Else
                    BuildSpendingTable(1, lookIndex, lookCount, looks, rowCount, tableMode, headingValue, spendFormat, boundaryFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                End If
        End Select
    End Sub
#End Region
End Module
