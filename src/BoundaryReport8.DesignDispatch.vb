Partial Module BoundaryReport8

    ''' <summary>
    ''' Only the first look's GSDesign picks the layout, so looks must hold at least one element.
    ''' Codes outside 1 to 9 write nothing.
    ''' </summary>
    Private Sub DispatchByDesign(ByRef plannedLooks As Integer, ByRef totalLooks As Integer, ByRef looks() As DesignModel.LookType, ByRef rowCount As Integer, ByRef errorFlag As Integer, ByRef alpha As Double, ByRef probFormat As String, ByRef otherFormat As String, ByRef infoFormat As String, ByRef nominalFormat As String, ByRef pctFormat As String, ByRef values() As Object, ByRef rulers() As PanelObjects.RulerType, ByRef heading As PanelObjects.HeType)
        Dim part As Integer
        Select Case looks(0).GSDesign
            Case 1
                ' Part 0 is the single-table form, used by designs 1, 2, 4, 5, 7 and 8.
                part = 0
                Call WriteBoundaryTable(part, plannedLooks, totalLooks, looks, rowCount, errorFlag, alpha, probFormat, otherFormat, infoFormat, nominalFormat, pctFormat, values, rulers, heading)
            Case 2
                part = 0
                Call WriteBoundaryTable(part, plannedLooks, totalLooks, looks, rowCount, errorFlag, alpha, probFormat, otherFormat, infoFormat, nominalFormat, pctFormat, values, rulers, heading)
            Case 3
                ' Designs 3, 6 and 9 write two tables only when errorFlag is 0, part 1 and then
                ' part 2. All arguments are passed ByRef, so part 2 starts from whatever
                ' WriteBoundaryTable left in plannedLooks, totalLooks and the rest after part 1. Keep
                ' this order.
                If errorFlag = 0 Then
                    part = 1
                    Call WriteBoundaryTable(part, plannedLooks, totalLooks, looks, rowCount, errorFlag, alpha, probFormat, otherFormat, infoFormat, nominalFormat, pctFormat, values, rulers, heading)
                    part = 2
                    Call WriteBoundaryTable(part, plannedLooks, totalLooks, looks, rowCount, errorFlag, alpha, probFormat, otherFormat, infoFormat, nominalFormat, pctFormat, values, rulers, heading)
                Else
                    ' Any non-zero errorFlag writes part 1 alone.
                    part = 1
                    Call WriteBoundaryTable(part, plannedLooks, totalLooks, looks, rowCount, errorFlag, alpha, probFormat, otherFormat, infoFormat, nominalFormat, pctFormat, values, rulers, heading)
                End If
            Case 4
                part = 0
                Call WriteBoundaryTable(part, plannedLooks, totalLooks, looks, rowCount, errorFlag, alpha, probFormat, otherFormat, infoFormat, nominalFormat, pctFormat, values, rulers, heading)
            Case 5
                part = 0
                Call WriteBoundaryTable(part, plannedLooks, totalLooks, looks, rowCount, errorFlag, alpha, probFormat, otherFormat, infoFormat, nominalFormat, pctFormat, values, rulers, heading)
            Case 6
                ' Same two-part rule as design 3.
                If errorFlag = 0 Then
                    part = 1
                    Call WriteBoundaryTable(part, plannedLooks, totalLooks, looks, rowCount, errorFlag, alpha, probFormat, otherFormat, infoFormat, nominalFormat, pctFormat, values, rulers, heading)
                    part = 2
                    Call WriteBoundaryTable(part, plannedLooks, totalLooks, looks, rowCount, errorFlag, alpha, probFormat, otherFormat, infoFormat, nominalFormat, pctFormat, values, rulers, heading)
                Else
                    part = 1
                    Call WriteBoundaryTable(part, plannedLooks, totalLooks, looks, rowCount, errorFlag, alpha, probFormat, otherFormat, infoFormat, nominalFormat, pctFormat, values, rulers, heading)
                End If
            Case 7
                part = 0
                Call WriteBoundaryTable(part, plannedLooks, totalLooks, looks, rowCount, errorFlag, alpha, probFormat, otherFormat, infoFormat, nominalFormat, pctFormat, values, rulers, heading)
            Case 8
                part = 0
                Call WriteBoundaryTable(part, plannedLooks, totalLooks, looks, rowCount, errorFlag, alpha, probFormat, otherFormat, infoFormat, nominalFormat, pctFormat, values, rulers, heading)
            Case 9
                ' Same two-part rule as design 3.
                If errorFlag = 0 Then
                    part = 1
                    Call WriteBoundaryTable(part, plannedLooks, totalLooks, looks, rowCount, errorFlag, alpha, probFormat, otherFormat, infoFormat, nominalFormat, pctFormat, values, rulers, heading)
                    part = 2
                    Call WriteBoundaryTable(part, plannedLooks, totalLooks, looks, rowCount, errorFlag, alpha, probFormat, otherFormat, infoFormat, nominalFormat, pctFormat, values, rulers, heading)
                Else
                    part = 1
                    Call WriteBoundaryTable(part, plannedLooks, totalLooks, looks, rowCount, errorFlag, alpha, probFormat, otherFormat, infoFormat, nominalFormat, pctFormat, values, rulers, heading)
                End If
        End Select
    End Sub

End Module
