Option Strict Off
Option Explicit On
Partial Module BoundaryProbabilities
	
    Private Sub RenderDesignSteps(ByRef lookIndex As Integer, ByRef lookCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rowCount As Integer, ByRef errorCode As Integer, ByRef alpha As Double, ByRef spentFormat As String, ByRef boundaryFormat As String, ByRef infoFormat As String, ByRef nominalFormat As String, ByRef percentFormat As String, ByRef rowValues() As Object, ByRef rulers() As PanelObjects.RulerType, ByRef report As PanelObjects.HeType)
    	Dim boundaryKind As Integer
		
        Select Case looks(0).GSDesign
            Case 1
                boundaryKind = 0
                WriteSpendingRows(boundaryKind, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
            Case 2
                boundaryKind = 0
                WriteSpendingRows(boundaryKind, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
            Case 3
                If errorCode = 0 Then
                    boundaryKind = 1
                    WriteSpendingRows(boundaryKind, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                    boundaryKind = 2
                    WriteSpendingRows(boundaryKind, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                Else
                    boundaryKind = 1
                    WriteSpendingRows(boundaryKind, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                End If
            Case 4
                boundaryKind = 0
                WriteSpendingRows(boundaryKind, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
            Case 5
                boundaryKind = 0
                WriteSpendingRows(boundaryKind, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
            Case 6
                If errorCode = 0 Then
                    boundaryKind = 1
                    WriteSpendingRows(boundaryKind, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                    boundaryKind = 2
                    WriteSpendingRows(boundaryKind, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                Else
                    boundaryKind = 1
                    WriteSpendingRows(boundaryKind, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                End If
            Case 7
                boundaryKind = 0
                WriteSpendingRows(boundaryKind, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
            Case 8
                boundaryKind = 0
                WriteSpendingRows(boundaryKind, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
            Case 9
                If errorCode = 0 Then
                    boundaryKind = 1
                    WriteSpendingRows(boundaryKind, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                    boundaryKind = 2
                    WriteSpendingRows(boundaryKind, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                Else
                    boundaryKind = 1
                    WriteSpendingRows(boundaryKind, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                End If
        End Select
    End Sub
	
End Module
