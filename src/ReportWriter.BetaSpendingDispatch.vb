Partial Module ReportWriter
    ''' <summary>
    ''' Writes the spending-function rows for one design, choosing panels by its design type. All
    ''' arguments pass ByRef straight through, so any change FillSpendingRows makes to rows or other
    ''' arguments reaches the caller.
    ''' </summary>
    Private Sub ProcessDesign(ByRef startRow As Integer, ByRef currentRow As Integer, ByRef looks As DesignModel.LookType(), ByRef lookCount As Integer, ByRef sideIndex As Integer, ByRef boundValue As Double, ByRef title As String, ByRef subtitle As String, ByRef caption As String, ByRef note As String, ByRef footnote As String, ByRef values As Object(), ByRef rulers As PanelObjects.RulerType(), ByRef header As PanelObjects.HeType)
            Dim panel As Integer

            ' Only the first look decides the design type, so an empty looks array throws here. A
            ' GSDesign value outside 1 to 9 matches no case and writes no rows.
            Select Case looks(0).GSDesign
                Case 1
                    panel = 0
                    FillSpendingRows(panel, startRow, currentRow, looks, lookCount, sideIndex, boundValue, title, subtitle, caption, note, footnote, values, rulers, header)
                Case 2
                    panel = 0
                    FillSpendingRows(panel, startRow, currentRow, looks, lookCount, sideIndex, boundValue, title, subtitle, caption, note, footnote, values, rulers, header)
                Case 3
                    ' Both panels are written only when sideIndex is exactly zero. Any other value
                    ' writes panel 1 alone.
                    If sideIndex = 0 Then
                        panel = 1
                        FillSpendingRows(panel, startRow, currentRow, looks, lookCount, sideIndex, boundValue, title, subtitle, caption, note, footnote, values, rulers, header)
                        ' Panel 2 is written after panel 1 and gets the same ByRef row counters,
                        ' so it starts from whatever row values the panel 1 call left.
                        panel = 2
                        FillSpendingRows(panel, startRow, currentRow, looks, lookCount, sideIndex, boundValue, title, subtitle, caption, note, footnote, values, rulers, header)
                    Else
                        panel = 1
                        FillSpendingRows(panel, startRow, currentRow, looks, lookCount, sideIndex, boundValue, title, subtitle, caption, note, footnote, values, rulers, header)
                    End If
                Case 4
                    ' Designs other than 3, 6 and 9 always use panel 0, whatever sideIndex is.
                    panel = 0
                    FillSpendingRows(panel, startRow, currentRow, looks, lookCount, sideIndex, boundValue, title, subtitle, caption, note, footnote, values, rulers, header)
                Case 5
                    panel = 0
                    FillSpendingRows(panel, startRow, currentRow, looks, lookCount, sideIndex, boundValue, title, subtitle, caption, note, footnote, values, rulers, header)
                Case 6
                    If sideIndex = 0 Then
                        panel = 1
                        FillSpendingRows(panel, startRow, currentRow, looks, lookCount, sideIndex, boundValue, title, subtitle, caption, note, footnote, values, rulers, header)
                        panel = 2
                        FillSpendingRows(panel, startRow, currentRow, looks, lookCount, sideIndex, boundValue, title, subtitle, caption, note, footnote, values, rulers, header)
                    Else
                        panel = 1
                        FillSpendingRows(panel, startRow, currentRow, looks, lookCount, sideIndex, boundValue, title, subtitle, caption, note, footnote, values, rulers, header)
                    End If
                Case 7
                    panel = 0
                    FillSpendingRows(panel, startRow, currentRow, looks, lookCount, sideIndex, boundValue, title, subtitle, caption, note, footnote, values, rulers, header)
                Case 8
                    panel = 0
                    FillSpendingRows(panel, startRow, currentRow, looks, lookCount, sideIndex, boundValue, title, subtitle, caption, note, footnote, values, rulers, header)
                Case 9
                    If sideIndex = 0 Then
                        panel = 1
                        FillSpendingRows(panel, startRow, currentRow, looks, lookCount, sideIndex, boundValue, title, subtitle, caption, note, footnote, values, rulers, header)
                        panel = 2
                        FillSpendingRows(panel, startRow, currentRow, looks, lookCount, sideIndex, boundValue, title, subtitle, caption, note, footnote, values, rulers, header)
                    Else
                        panel = 1
                        FillSpendingRows(panel, startRow, currentRow, looks, lookCount, sideIndex, boundValue, title, subtitle, caption, note, footnote, values, rulers, header)
                    End If
            End Select
    End Sub
End Module
