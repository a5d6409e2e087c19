' Writes spending rows for one design by reading the design code from the first look, choosing a
' mode, and calling WriteSpendingRows once or twice with the same set of variables. Codes 1, 2, 4,
' 5, 7 and 8 use mode 0. Codes 3, 6 and 9 use mode 1, and when groupIndex is 0 they also make a
' second call with mode 2. Any other code writes nothing.
Partial Module BoundaryProbabilityCalculator
    ''' <summary>
    ''' looks must hold at least one element, because only looks(0) is read. An empty array fails
    ''' here before any row is written.
    ''' </summary>
    Private Sub ProcessDesignStages(ByRef stage As Integer, ByRef row As Integer, ByRef looks() As DesignModel.LookType, ByRef column As Integer, ByRef groupIndex As Integer, ByRef alpha As Double, ByRef headingText As String, ByRef subheadingText As String, ByRef labelText As String, ByRef formatText As String, ByRef noteText As String, ByRef values() As Object, ByRef rulers() As PanelObjects.RulerType, ByRef header As PanelObjects.HeType)
        Dim mode As Integer
        ' Only the first look's GSDesign decides the mode. GSDesign values on later looks are
        ' ignored here.
        Select Case looks(0).GSDesign
            Case 1
                mode = 0
                WriteSpendingRows(mode, stage, row, looks, column, groupIndex, alpha, headingText, subheadingText, labelText, formatText, noteText, values, rulers, header)
            Case 2
                mode = 0
                WriteSpendingRows(mode, stage, row, looks, column, groupIndex, alpha, headingText, subheadingText, labelText, formatText, noteText, values, rulers, header)
            Case 3
                ' Only groupIndex 0 gets both passes. For example, GSDesign 3 with groupIndex 0
                ' calls WriteSpendingRows with mode 1 and then mode 2. With groupIndex 2 it calls
                ' only mode 1.
                If groupIndex = 0 Then
                    mode = 1
                    WriteSpendingRows(mode, stage, row, looks, column, groupIndex, alpha, headingText, subheadingText, labelText, formatText, noteText, values, rulers, header)
                    ' The mode 2 call comes after the mode 1 call and receives the same variables.
                    ' It therefore starts from whatever state the mode 1 call left in them.
                    mode = 2
                    WriteSpendingRows(mode, stage, row, looks, column, groupIndex, alpha, headingText, subheadingText, labelText, formatText, noteText, values, rulers, header)
                Else
                    mode = 1
                    WriteSpendingRows(mode, stage, row, looks, column, groupIndex, alpha, headingText, subheadingText, labelText, formatText, noteText, values, rulers, header)
                End If
            Case 4
                mode = 0
                WriteSpendingRows(mode, stage, row, looks, column, groupIndex, alpha, headingText, subheadingText, labelText, formatText, noteText, values, rulers, header)
            Case 5
                mode = 0
                WriteSpendingRows(mode, stage, row, looks, column, groupIndex, alpha, headingText, subheadingText, labelText, formatText, noteText, values, rulers, header)
            Case 6
                ' Same split as code 3: both passes for groupIndex 0, otherwise mode 1 only.
                If groupIndex = 0 Then
                    mode = 1
                    WriteSpendingRows(mode, stage, row, looks, column, groupIndex, alpha, headingText, subheadingText, labelText, formatText, noteText, values, rulers, header)
                    mode = 2
                    WriteSpendingRows(mode, stage, row, looks, column, groupIndex, alpha, headingText, subheadingText, labelText, formatText, noteText, values, rulers, header)
                Else
                    mode = 1
                    WriteSpendingRows(mode, stage, row, looks, column, groupIndex, alpha, headingText, subheadingText, labelText, formatText, noteText, values, rulers, header)
                End If
            ' Codes 7 and 8, like 1, 2, 4 and 5, always write a single mode 0 pass, whatever
            ' groupIndex is.
            Case 7
                mode = 0
                WriteSpendingRows(mode, stage, row, looks, column, groupIndex, alpha, headingText, subheadingText, labelText, formatText, noteText, values, rulers, header)
            Case 8
                mode = 0
                WriteSpendingRows(mode, stage, row, looks, column, groupIndex, alpha, headingText, subheadingText, labelText, formatText, noteText, values, rulers, header)
            Case 9
                ' Same split as codes 3 and 6.
                If groupIndex = 0 Then
                    mode = 1
                    WriteSpendingRows(mode, stage, row, looks, column, groupIndex, alpha, headingText, subheadingText, labelText, formatText, noteText, values, rulers, header)
                    mode = 2
                    WriteSpendingRows(mode, stage, row, looks, column, groupIndex, alpha, headingText, subheadingText, labelText, formatText, noteText, values, rulers, header)
                Else
                    mode = 1
                    WriteSpendingRows(mode, stage, row, looks, column, groupIndex, alpha, headingText, subheadingText, labelText, formatText, noteText, values, rulers, header)
                End If
        End Select
    End Sub
End Module
