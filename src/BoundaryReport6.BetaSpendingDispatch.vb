Partial Module BoundaryReport6



        ''' <summary>
        ''' Picks which spending rows to fill from the design of the first look only. Every argument
        ''' is passed on ByRef, so changes made by FillSpendingRows reach the caller.
        ''' </summary>
        Private Sub DispatchDesign(ByRef row As Integer, ByRef col As Integer, ByRef looks As DesignModel.LookType(), ByRef lookCount As Integer, ByRef side As Integer, ByRef value As Double, ByRef heading As String, ByRef caption As String, ByRef note As String, ByRef footnote As String, ByRef reportText As String, ByRef items As Object(), ByRef rulers As PanelObjects.RulerType(), ByRef heInfo As PanelObjects.HeType)
            Dim z As Integer
            ' Needs at least one element in looks. A GSDesign outside 1 to 9 fills nothing and
            ' raises no error.
            Select Case looks(0).GSDesign
                Case 1
                    ' Designs 1, 2, 4, 5, 7 and 8 always use z = 0, whatever side holds.
                    z = 0
                    FillSpendingRows(z, row, col, looks, lookCount, side, value, heading, caption, note, footnote, reportText, items, rulers, heInfo)
                Case 2
                    z = 0
                    FillSpendingRows(z, row, col, looks, lookCount, side, value, heading, caption, note, footnote, reportText, items, rulers, heInfo)
                Case 3
                    ' For designs 3, 6 and 9, a side of 0 fills both sides.
                    If side = 0 Then
                        z = 1
                        FillSpendingRows(z, row, col, looks, lookCount, side, value, heading, caption, note, footnote, reportText, items, rulers, heInfo)
                        ' Runs after z = 1, so it starts from whatever row, col and text values
                        ' the first call left behind.
                        z = 2
                        FillSpendingRows(z, row, col, looks, lookCount, side, value, heading, caption, note, footnote, reportText, items, rulers, heInfo)
                    Else
                        ' Any nonzero side fills z = 1 only, whatever its value.
                        z = 1
                        FillSpendingRows(z, row, col, looks, lookCount, side, value, heading, caption, note, footnote, reportText, items, rulers, heInfo)
                    End If
                Case 4
                    z = 0
                    FillSpendingRows(z, row, col, looks, lookCount, side, value, heading, caption, note, footnote, reportText, items, rulers, heInfo)
                Case 5
                    z = 0
                    FillSpendingRows(z, row, col, looks, lookCount, side, value, heading, caption, note, footnote, reportText, items, rulers, heInfo)
                Case 6
                    If side = 0 Then
                        z = 1
                        FillSpendingRows(z, row, col, looks, lookCount, side, value, heading, caption, note, footnote, reportText, items, rulers, heInfo)
                        z = 2
                        FillSpendingRows(z, row, col, looks, lookCount, side, value, heading, caption, note, footnote, reportText, items, rulers, heInfo)
                    Else
                        z = 1
                        FillSpendingRows(z, row, col, looks, lookCount, side, value, heading, caption, note, footnote, reportText, items, rulers, heInfo)
                    End If

                Case 7
                    z = 0
                    FillSpendingRows(z, row, col, looks, lookCount, side, value, heading, caption, note, footnote, reportText, items, rulers, heInfo)
                Case 8
                    z = 0
                    FillSpendingRows(z, row, col, looks, lookCount, side, value, heading, caption, note, footnote, reportText, items, rulers, heInfo)
                Case 9
                    If side = 0 Then
                        z = 1
                        FillSpendingRows(z, row, col, looks, lookCount, side, value, heading, caption, note, footnote, reportText, items, rulers, heInfo)
                        z = 2
                        FillSpendingRows(z, row, col, looks, lookCount, side, value, heading, caption, note, footnote, reportText, items, rulers, heInfo)
                    Else
                        z = 1
                        FillSpendingRows(z, row, col, looks, lookCount, side, value, heading, caption, note, footnote, reportText, items, rulers, heInfo)
                    End If


            End Select

        End Sub

    End Module
