' Chooses which boundary tables to write for a set of looks by reading the design code on the
' first look, then passes every argument on to WriteBoundaryTable along with a part number. Part 0
' means a single table. Parts 1 and 2 are written as a pair, one after the other, for the designs
' that split their output. Because every parameter is ByRef, the caller sees whatever
' WriteBoundaryTable changed in the counts, formats, row values, rulers and report object.
Partial Module BoundaryReport8

    ''' <summary>
    ''' looks must hold at least element 0, since only looks(0).GSDesign is read and design codes on
    ''' later looks play no part here. A code outside 1 to 9 matches no Case, so nothing is written
    ''' and all ByRef arguments come back unchanged.
    ''' </summary>
    Private Sub DispatchByDesign(ByRef lookIndex As Integer, ByRef lookCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rowCount As Integer, ByRef errorCode As Integer, ByRef alpha As Double, ByRef spentFormat As String, ByRef boundaryFormat As String, ByRef infoFormat As String, ByRef nominalFormat As String, ByRef percentFormat As String, ByRef rowValues() As Object, ByRef rulers() As PanelObjects.RulerType, ByRef report As PanelObjects.HeType)
        Dim part As Integer
        ' Example: GSDesign 4 gives one call with part 0. GSDesign 6 with errorCode 0 gives two
        ' calls, part 1 then part 2. GSDesign 6 with errorCode 5 gives one call with part 1.
        Select Case looks(0).GSDesign
            Case 1
                ' Designs 1, 2, 4, 5, 7 and 8 all take this same single call with part 0, whatever
                ' errorCode holds.
                part = 0
                Call WriteBoundaryTable(part, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
            Case 2
                part = 0
                Call WriteBoundaryTable(part, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
            Case 3
                ' Designs 3, 6 and 9 write two tables only when errorCode is 0, part 1 and then
                ' part 2. All arguments are passed ByRef, so part 2 starts from whatever
                ' WriteBoundaryTable left in lookIndex, lookCount and the rest after part 1. Keep
                ' this order.
                If errorCode = 0 Then
                    part = 1
                    Call WriteBoundaryTable(part, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                    ' part is set to 2 outright rather than incremented, because it is passed
                    ' ByRef and the value the first call leaves in it is not relied on.
                    part = 2
                    Call WriteBoundaryTable(part, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                Else
                    ' Any non-zero errorCode writes part 1 alone.
                    part = 1
                    Call WriteBoundaryTable(part, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                End If
            Case 4
                part = 0
                Call WriteBoundaryTable(part, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
            Case 5
                part = 0
                Call WriteBoundaryTable(part, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
            Case 6
                ' errorCode is tested once, before part 1. If part 1 changes errorCode through its
                ' ByRef parameter, part 2 is still written.
                If errorCode = 0 Then
                    part = 1
                    Call WriteBoundaryTable(part, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                    part = 2
                    Call WriteBoundaryTable(part, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                Else
                    part = 1
                    Call WriteBoundaryTable(part, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                End If
            Case 7
                part = 0
                Call WriteBoundaryTable(part, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
            Case 8
                part = 0
                Call WriteBoundaryTable(part, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
            Case 9
                ' Same two-part rule as designs 3 and 6.
                If errorCode = 0 Then
                    part = 1
                    Call WriteBoundaryTable(part, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                    part = 2
                    Call WriteBoundaryTable(part, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                Else
                    part = 1
                    Call WriteBoundaryTable(part, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, boundaryFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                End If
        End Select
    End Sub

End Module
