' Routes one design to FillSpendingRows according to the first look's GSDesign code, which must be
' 1 through 9. Codes 1, 2, 4, 5, 7 and 8 make one call with boundSide 0. Codes 3, 6 and 9 depend
' on sideOption: 0 gives two calls, boundSide 1 then 2, and any other value gives one call with
' boundSide 1. Every argument is passed ByRef, so the callee's changes come back to the caller and
' carry into the next call.
Partial Module DesignReportWriter
    ''' <summary>
    ''' Every parameter is ByRef, so whatever FillSpendingRows leaves in row, values, rulers, header
    ''' or the text arguments is what the caller gets back.
    ''' </summary>
    Private Sub DispatchDesignCase(ByRef designIndex As Integer, ByRef row As Integer, ByRef looks() As DesignModel.LookType, ByRef lookCount As Integer, ByRef sideOption As Integer, ByRef value As Double, ByRef titleText As String, ByRef labelText As String, ByRef formatText As String, ByRef noteText As String, ByRef extraText As String, ByRef values() As Object, ByRef rulers() As PanelObjects.RulerType, ByRef header As PanelObjects.HeType)
        ' Only looks(0) is read. An empty looks array throws IndexOutOfRangeException. A GSDesign
        ' outside 1 to 9 matches no Case, so nothing is filled and nothing is changed.
        Select Case looks(0).GSDesign
            Case 1
                ' Codes that are not multiples of three always use boundSide 0, whatever
                ' sideOption holds.
                Dim boundSide As Integer = 0
                FillSpendingRows(boundSide, designIndex, row, looks, lookCount, sideOption, value, titleText, labelText, formatText, noteText, extraText, values, rulers, header)
            Case 2
                Dim boundSide As Integer = 0
                FillSpendingRows(boundSide, designIndex, row, looks, lookCount, sideOption, value, titleText, labelText, formatText, noteText, extraText, values, rulers, header)
            Case 3
                ' With sideOption 0, this code gets rows for both bound sides. Any other value,
                ' such as 1 or 2, gets only side 1.
                If (sideOption = 0) Then
                    Dim boundSide As Integer = 1
                    FillSpendingRows(boundSide, designIndex, row, looks, lookCount, sideOption, value, titleText, labelText, formatText, noteText, extraText, values, rulers, header)
                    ' The second call starts from whatever state the first call left in the shared
                    ' ByRef arguments. Putting side 2 before side 1 would change what each call
                    ' sees.
                    boundSide = 2
                    FillSpendingRows(boundSide, designIndex, row, looks, lookCount, sideOption, value, titleText, labelText, formatText, noteText, extraText, values, rulers, header)
                Else
                    ' Any nonzero sideOption lands here, and side 2 is never filled.
                    Dim boundSide As Integer = 1
                    FillSpendingRows(boundSide, designIndex, row, looks, lookCount, sideOption, value, titleText, labelText, formatText, noteText, extraText, values, rulers, header)
                End If
            Case 4
                ' Same single call with boundSide 0 as codes 1 and 2.
                Dim boundSide As Integer = 0
                FillSpendingRows(boundSide, designIndex, row, looks, lookCount, sideOption, value, titleText, labelText, formatText, noteText, extraText, values, rulers, header)
            Case 5
                Dim boundSide As Integer = 0
                FillSpendingRows(boundSide, designIndex, row, looks, lookCount, sideOption, value, titleText, labelText, formatText, noteText, extraText, values, rulers, header)
            Case 6
                ' Code 6 follows the same sideOption split as code 3: side 1 and then side 2 when
                ' sideOption is 0.
                If (sideOption = 0) Then
                    Dim boundSide As Integer = 1
                    FillSpendingRows(boundSide, designIndex, row, looks, lookCount, sideOption, value, titleText, labelText, formatText, noteText, extraText, values, rulers, header)
                    boundSide = 2
                    FillSpendingRows(boundSide, designIndex, row, looks, lookCount, sideOption, value, titleText, labelText, formatText, noteText, extraText, values, rulers, header)
                Else
                    Dim boundSide As Integer = 1
                    FillSpendingRows(boundSide, designIndex, row, looks, lookCount, sideOption, value, titleText, labelText, formatText, noteText, extraText, values, rulers, header)
                End If
            Case 7
                Dim boundSide As Integer = 0
                FillSpendingRows(boundSide, designIndex, row, looks, lookCount, sideOption, value, titleText, labelText, formatText, noteText, extraText, values, rulers, header)
            Case 8
                Dim boundSide As Integer = 0
                FillSpendingRows(boundSide, designIndex, row, looks, lookCount, sideOption, value, titleText, labelText, formatText, noteText, extraText, values, rulers, header)
            Case 9
                ' Code 9 repeats the split used for codes 3 and 6, so all three multiples of three
                ' behave the same way.
                If (sideOption = 0) Then
                    Dim boundSide As Integer = 1
                    FillSpendingRows(boundSide, designIndex, row, looks, lookCount, sideOption, value, titleText, labelText, formatText, noteText, extraText, values, rulers, header)
                    boundSide = 2
                    FillSpendingRows(boundSide, designIndex, row, looks, lookCount, sideOption, value, titleText, labelText, formatText, noteText, extraText, values, rulers, header)
                Else
                    ' A nonzero sideOption again fills only side 1.
                    Dim boundSide As Integer = 1
                    FillSpendingRows(boundSide, designIndex, row, looks, lookCount, sideOption, value, titleText, labelText, formatText, noteText, extraText, values, rulers, header)
                End If
        End Select
    End Sub
End Module
