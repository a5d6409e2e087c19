' Reads the design number from the first look and calls WriteSpendingRows once or twice, with a
' boundary kind chosen for that design. Every argument is passed by reference and reaches
' WriteSpendingRows unchanged, so any change that routine makes to the counters, arrays or report
' is seen by the caller. For two-pass designs the boundaryKind 1 rows are always written before
' the boundaryKind 2 rows. A design number outside 1 to 9 writes nothing.
Partial Module BoundaryCalculator6
    ''' <summary>
    ''' Chooses which spending-row passes to write for the design and passes its own arguments
    ''' straight through to WriteSpendingRows, adding only boundaryKind.
    ''' </summary>
    Private Sub ApplyDesignSteps(ByRef lookIndex As Integer, ByRef lookCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rowCount As Integer, ByRef errorCode As Integer, ByRef alpha As Double, ByRef spentFormat As String, ByRef otherFormat As String, ByRef infoFormat As String, ByRef nominalFormat As String, ByRef percentFormat As String, ByRef rowValues() As Object, ByRef rulers() As PanelObjects.RulerType, ByRef report As PanelObjects.HeType)

        ' Each branch assigns this before its call, so its default of 0 is never relied on.
        Dim boundaryKind As Integer

        ' Only looks(0) is read, so the first look's design sets the layout for all looks. An
        ' empty looks array fails here with an index error before any rows are written. There is
        ' no Case Else, so an unmatched design returns silently and leaves rowCount and report as
        ' they were.
        Select Case looks(0).GSDesign
            ' Designs 1, 2, 4, 5, 7 and 8 always write a single pass with boundaryKind 0.
            Case 1
                boundaryKind = 0
                Call WriteSpendingRows(boundaryKind, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, otherFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
            Case 2
                boundaryKind = 0
                Call WriteSpendingRows(boundaryKind, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, otherFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
            Case 3
                ' Designs 3, 6 and 9 write two passes, boundaryKind 1 then boundaryKind 2, only when errorCode
                ' is 0. For any other errorCode, only the boundaryKind 1 pass is written.
                If errorCode = 0 Then
                    ' errorCode is tested once, before both passes, so if the first pass changes
                    ' errorCode the second pass still runs.
                    boundaryKind = 1
                    Call WriteSpendingRows(boundaryKind, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, otherFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                    ' The second pass reuses the same lookIndex, rowCount and rowValues variables,
                    ' so it starts from whatever state the first pass left in them.
                    boundaryKind = 2
                    Call WriteSpendingRows(boundaryKind, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, otherFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                Else
                    ' With a nonzero errorCode, for example 1, design 3 writes only the
                    ' boundaryKind 1 rows.
                    boundaryKind = 1
                    Call WriteSpendingRows(boundaryKind, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, otherFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                End If
            ' Design 4 is handled exactly like design 1.
            Case 4
                boundaryKind = 0
                Call WriteSpendingRows(boundaryKind, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, otherFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
            Case 5
                boundaryKind = 0
                Call WriteSpendingRows(boundaryKind, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, otherFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
            ' Design 6 repeats design 3's errorCode test and pass order. A change to one of the
            ' three two-pass branches needs the same change in the other two.
            Case 6
                If errorCode = 0 Then
                    boundaryKind = 1
                    Call WriteSpendingRows(boundaryKind, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, otherFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                    boundaryKind = 2
                    Call WriteSpendingRows(boundaryKind, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, otherFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                Else
                    boundaryKind = 1
                    Call WriteSpendingRows(boundaryKind, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, otherFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                End If
            Case 7
                boundaryKind = 0
                Call WriteSpendingRows(boundaryKind, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, otherFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
            Case 8
                boundaryKind = 0
                Call WriteSpendingRows(boundaryKind, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, otherFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
            ' Design 9 is the third two-pass design, with the same errorCode gate as designs 3 and
            ' 6.
            Case 9
                If errorCode = 0 Then
                    boundaryKind = 1
                    Call WriteSpendingRows(boundaryKind, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, otherFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                    boundaryKind = 2
                    Call WriteSpendingRows(boundaryKind, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, otherFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                Else
                    boundaryKind = 1
                    Call WriteSpendingRows(boundaryKind, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, otherFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                End If
        End Select
    End Sub
End Module
