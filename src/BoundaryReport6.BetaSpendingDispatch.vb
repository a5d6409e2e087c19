' Routes the report's boundary filling to FillSpendingRows based on the design number in the first
' look, choosing which boundaryKind values to pass and how many calls to make. Every argument is
' passed by reference, so whatever FillSpendingRows changes in the look counters, row count,
' format strings, row buffer, rulers or report reaches DispatchDesign's caller. In the two-call
' path, the second call works from the state the first one left.
Partial Module BoundaryReport6



        ''' <summary>
        ''' This method only selects and delegates; it computes no values itself. looks must hold at
        ''' least one element, because looks(0) is read first: an empty array raises an index error
        ''' and a Nothing array raises a null-reference error. Only GSDesign and errorCode decide
        ''' which calls are made.
        ''' </summary>
        Private Sub DispatchDesign(ByRef currentLook As Integer, ByRef lastLook As Integer, ByRef looks As DesignModel.LookType(), ByRef rowCount As Integer, ByRef errorCode As Integer, ByRef alpha As Double, ByRef spentFormat As String, ByRef lookFormat As String, ByRef infoFormat As String, ByRef levelFormat As String, ByRef percentFormat As String, ByRef rowValues As Object(), ByRef rulers As PanelObjects.RulerType(), ByRef report As PanelObjects.HeType)
            ' Set just before each call, so in the two-call branches it goes from 1 to 2 between
            ' the calls.
            Dim boundaryKind As Integer
            ' A GSDesign outside 1 to 9 matches no Case, and there is no Case Else. In that case
            ' the method returns without calling anything, and every ByRef argument stays as it
            ' was. For example, GSDesign = 10 fills nothing.
            Select Case looks(0).GSDesign
                Case 1
                    ' Designs 1, 2, 4, 5, 7 and 8 always use boundaryKind = 0, whatever errorCode holds.
                    boundaryKind = 0
                    FillSpendingRows(boundaryKind, currentLook, lastLook, looks, rowCount, errorCode, alpha, spentFormat, lookFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                Case 2
                    boundaryKind = 0
                    FillSpendingRows(boundaryKind, currentLook, lastLook, looks, rowCount, errorCode, alpha, spentFormat, lookFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                Case 3
                    ' For designs 3, 6 and 9, an errorCode of 0 fills both sides.
                    If errorCode = 0 Then
                        boundaryKind = 1
                        FillSpendingRows(boundaryKind, currentLook, lastLook, looks, rowCount, errorCode, alpha, spentFormat, lookFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                        ' Runs after boundaryKind = 1, so it starts from whatever currentLook, lastLook and text values
                        ' the first call left behind.
                        boundaryKind = 2
                        FillSpendingRows(boundaryKind, currentLook, lastLook, looks, rowCount, errorCode, alpha, spentFormat, lookFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                    Else
                        ' Any nonzero errorCode fills boundaryKind = 1 only, whatever its value.
                        boundaryKind = 1
                        FillSpendingRows(boundaryKind, currentLook, lastLook, looks, rowCount, errorCode, alpha, spentFormat, lookFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                    End If
                Case 4
                    boundaryKind = 0
                    FillSpendingRows(boundaryKind, currentLook, lastLook, looks, rowCount, errorCode, alpha, spentFormat, lookFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                Case 5
                    boundaryKind = 0
                    FillSpendingRows(boundaryKind, currentLook, lastLook, looks, rowCount, errorCode, alpha, spentFormat, lookFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                ' This repeats the split used for design 3 as separate code, so a change to any of
                ' designs 3, 6 or 9 must be copied to the others to keep them alike. For example,
                ' GSDesign = 6 with errorCode = 0 makes a call with 1 and then one with 2; with
                ' errorCode = 5 it makes a single call with 1.
                Case 6
                    If errorCode = 0 Then
                        boundaryKind = 1
                        FillSpendingRows(boundaryKind, currentLook, lastLook, looks, rowCount, errorCode, alpha, spentFormat, lookFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                        boundaryKind = 2
                        FillSpendingRows(boundaryKind, currentLook, lastLook, looks, rowCount, errorCode, alpha, spentFormat, lookFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                    Else
                        boundaryKind = 1
                        FillSpendingRows(boundaryKind, currentLook, lastLook, looks, rowCount, errorCode, alpha, spentFormat, lookFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                    End If

                Case 7
                    boundaryKind = 0
                    FillSpendingRows(boundaryKind, currentLook, lastLook, looks, rowCount, errorCode, alpha, spentFormat, lookFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                Case 8
                    boundaryKind = 0
                    FillSpendingRows(boundaryKind, currentLook, lastLook, looks, rowCount, errorCode, alpha, spentFormat, lookFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                ' This is the last case; design 9 uses the same errorCode test and call order as
                ' designs 3 and 6.
                Case 9
                    If errorCode = 0 Then
                        boundaryKind = 1
                        FillSpendingRows(boundaryKind, currentLook, lastLook, looks, rowCount, errorCode, alpha, spentFormat, lookFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                        boundaryKind = 2
                        FillSpendingRows(boundaryKind, currentLook, lastLook, looks, rowCount, errorCode, alpha, spentFormat, lookFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                    Else
                        boundaryKind = 1
                        FillSpendingRows(boundaryKind, currentLook, lastLook, looks, rowCount, errorCode, alpha, spentFormat, lookFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
                    End If


            End Select

        End Sub

    End Module
