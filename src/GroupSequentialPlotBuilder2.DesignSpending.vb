' Picks which spending tables to write for a design by reading the design code of the first look,
' then hands every argument on to WriteSpendingTable. All parameters are ByRef, so the counters,
' format texts, row values, rulers and report are shared with WriteSpendingTable and the caller.
' Changes made by one table call carry into the next call and back out to the caller.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Friend Module GroupSequentialPlotBuilder2

    ''' <summary>
    ''' Only looks(0) is read, so looks must hold at least one element, or indexing it raises an
    ''' error before any table is written. currentStage and the rest are passed through untouched
    ''' here, so any change to them comes from WriteSpendingTable.
    ''' </summary>
    Private Sub ApplyDesignStages(ByRef currentStage As Integer, ByRef stageCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rowCount As Integer, ByRef layoutMode As Integer, ByRef headerValue As Double, ByRef spentFormat As String, ByRef extraFormat As String, ByRef infoFormat As String, ByRef levelFormat As String, ByRef percentFormat As String, ByRef rowValues() As Object, ByRef rulers() As PanelObjects.RulerType, ByRef report As PanelObjects.HeType)

        ' Codes 3, 6 and 9 take the two-table branch, and codes 1, 2, 4, 5, 7 and 8 write table 0
        ' alone. Any other code, such as 0 or 10, matches no Case, so the sub returns with nothing
        ' written and every ByRef value as it was.
        Select Case looks(0).GSDesign
            ' The first argument selects the table, here 0, the single-table form.
            Case 1
                Call WriteSpendingTable(0, currentStage, stageCount, looks, rowCount, layoutMode, headerValue, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
            Case 2
                Call WriteSpendingTable(0, currentStage, stageCount, looks, rowCount, layoutMode, headerValue, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
            Case 3
                ' With layoutMode 0, tables 1 and 2 are both written; any other value writes table
                ' 1 only.
                If layoutMode = 0 Then
                    Call WriteSpendingTable(1, currentStage, stageCount, looks, rowCount, layoutMode, headerValue, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                    ' Runs after table 1 with the same ByRef variables, so whatever the first call
                    ' leaves in stageCount or the format texts is where this call begins.
                    Call WriteSpendingTable(2, currentStage, stageCount, looks, rowCount, layoutMode, headerValue, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                Else
                    Call WriteSpendingTable(1, currentStage, stageCount, looks, rowCount, layoutMode, headerValue, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                End If
            ' This is the same call as for codes 1 and 2. The code itself is not passed, so
            ' WriteSpendingTable can only tell these designs apart through looks.
            Case 4
                Call WriteSpendingTable(0, currentStage, stageCount, looks, rowCount, layoutMode, headerValue, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
            Case 5
                Call WriteSpendingTable(0, currentStage, stageCount, looks, rowCount, layoutMode, headerValue, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
            ' Code 6 branches exactly like code 3. With layoutMode 0 both tables are written, and
            ' with any other layoutMode, such as 1, only table 1 is written.
            Case 6
                If layoutMode = 0 Then
                    Call WriteSpendingTable(1, currentStage, stageCount, looks, rowCount, layoutMode, headerValue, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                    Call WriteSpendingTable(2, currentStage, stageCount, looks, rowCount, layoutMode, headerValue, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                Else
                    Call WriteSpendingTable(1, currentStage, stageCount, looks, rowCount, layoutMode, headerValue, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                End If
            Case 7
                Call WriteSpendingTable(0, currentStage, stageCount, looks, rowCount, layoutMode, headerValue, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
            Case 8
                Call WriteSpendingTable(0, currentStage, stageCount, looks, rowCount, layoutMode, headerValue, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
            ' Code 9 follows codes 3 and 6. The order of the two calls matters, since swapping
            ' them would change which call starts from the other's ByRef results.
            Case 9
                If layoutMode = 0 Then
                    Call WriteSpendingTable(1, currentStage, stageCount, looks, rowCount, layoutMode, headerValue, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                    Call WriteSpendingTable(2, currentStage, stageCount, looks, rowCount, layoutMode, headerValue, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                Else
                    Call WriteSpendingTable(1, currentStage, stageCount, looks, rowCount, layoutMode, headerValue, spentFormat, extraFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                End If
        End Select
    End Sub

End Module
