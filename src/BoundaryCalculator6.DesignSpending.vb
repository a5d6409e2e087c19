Partial Module BoundaryCalculator6
    ''' <summary>
    ''' Chooses which spending-row passes to write for the design and passes its own arguments
    ''' straight through to WriteSpendingRows, adding only index.
    ''' </summary>
    Private Sub ApplyDesignSteps(ByRef startRow As Integer, ByRef currentRow As Integer, ByRef looks() As DesignModel.LookType, ByRef lookCount As Integer, ByRef lookIndex As Integer, ByRef alpha As Double, ByRef text1 As String, ByRef text2 As String, ByRef text3 As String, ByRef text4 As String, ByRef text5 As String, ByRef values() As Object, ByRef rulers() As PanelObjects.RulerType, ByRef heading As PanelObjects.HeType)

        Dim index As Integer

        ' The design type is read from the first look only, so looks must hold at least one
        ' element. A GSDesign outside 1 to 9 matches no case and writes no rows.
        Select Case looks(0).GSDesign
            ' Designs 1, 2, 4, 5, 7 and 8 always write a single pass with index 0.
            Case 1
                index = 0
                Call WriteSpendingRows(index, startRow, currentRow, looks, lookCount, lookIndex, alpha, text1, text2, text3, text4, text5, values, rulers, heading)
            Case 2
                index = 0
                Call WriteSpendingRows(index, startRow, currentRow, looks, lookCount, lookIndex, alpha, text1, text2, text3, text4, text5, values, rulers, heading)
            Case 3
                ' Designs 3, 6 and 9 write two passes, index 1 then index 2, only when lookIndex
                ' is 0. For any other lookIndex, only the index 1 pass is written.
                If lookIndex = 0 Then
                    index = 1
                    Call WriteSpendingRows(index, startRow, currentRow, looks, lookCount, lookIndex, alpha, text1, text2, text3, text4, text5, values, rulers, heading)
                    index = 2
                    Call WriteSpendingRows(index, startRow, currentRow, looks, lookCount, lookIndex, alpha, text1, text2, text3, text4, text5, values, rulers, heading)
                Else
                    index = 1
                    Call WriteSpendingRows(index, startRow, currentRow, looks, lookCount, lookIndex, alpha, text1, text2, text3, text4, text5, values, rulers, heading)
                End If
            Case 4
                index = 0
                Call WriteSpendingRows(index, startRow, currentRow, looks, lookCount, lookIndex, alpha, text1, text2, text3, text4, text5, values, rulers, heading)
            Case 5
                index = 0
                Call WriteSpendingRows(index, startRow, currentRow, looks, lookCount, lookIndex, alpha, text1, text2, text3, text4, text5, values, rulers, heading)
            Case 6
                ' Same two-pass rule as design 3.
                If lookIndex = 0 Then
                    index = 1
                    Call WriteSpendingRows(index, startRow, currentRow, looks, lookCount, lookIndex, alpha, text1, text2, text3, text4, text5, values, rulers, heading)
                    index = 2
                    Call WriteSpendingRows(index, startRow, currentRow, looks, lookCount, lookIndex, alpha, text1, text2, text3, text4, text5, values, rulers, heading)
                Else
                    index = 1
                    Call WriteSpendingRows(index, startRow, currentRow, looks, lookCount, lookIndex, alpha, text1, text2, text3, text4, text5, values, rulers, heading)
                End If
            Case 7
                index = 0
                Call WriteSpendingRows(index, startRow, currentRow, looks, lookCount, lookIndex, alpha, text1, text2, text3, text4, text5, values, rulers, heading)
            Case 8
                index = 0
                Call WriteSpendingRows(index, startRow, currentRow, looks, lookCount, lookIndex, alpha, text1, text2, text3, text4, text5, values, rulers, heading)
            Case 9
                ' Same two-pass rule as design 3.
                If lookIndex = 0 Then
                    index = 1
                    Call WriteSpendingRows(index, startRow, currentRow, looks, lookCount, lookIndex, alpha, text1, text2, text3, text4, text5, values, rulers, heading)
                    index = 2
                    Call WriteSpendingRows(index, startRow, currentRow, looks, lookCount, lookIndex, alpha, text1, text2, text3, text4, text5, values, rulers, heading)
                Else
                    index = 1
                    Call WriteSpendingRows(index, startRow, currentRow, looks, lookCount, lookIndex, alpha, text1, text2, text3, text4, text5, values, rulers, heading)
                End If
        End Select
    End Sub
End Module
