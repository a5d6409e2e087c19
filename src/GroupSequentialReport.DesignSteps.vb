Partial Module GroupSequentialReport

    ''' <summary>
    ''' Writes the report rows for the design type in looks(0).GSDesign. looks must hold at least
    ''' one element: an empty array throws IndexOutOfRangeException, and Nothing throws
    ''' NullReferenceException.
    ''' </summary>
    Private Sub RunDesignSteps(ByRef sectionIndex As Integer,
                                                ByRef rowIndex As Integer,
                                                ByRef looks() As DesignModel.LookType,
                                                ByRef columnIndex As Integer,
                                                ByRef stageFlag As Integer,
                                                ByRef amount As Double,
                                                ByRef text1 As String,
                                                ByRef text2 As String,
                                                ByRef text3 As String,
                                                ByRef text4 As String,
                                                ByRef text5 As String,
                                                ByRef cells() As Object,
                                                ByRef rulers() As PanelObjects.RulerType,
                                                ByRef heading As PanelObjects.HeType)
        Dim designStep As Integer
        ' Only the first look's GSDesign is read. Designs 3, 6 and 9 use step numbers 1 and 2, and
        ' the rest use 0. Any value outside 1 to 9 writes no rows, because there is no Case Else.
        Select Case looks(0).GSDesign
            Case 1
                designStep = 0
                WriteSpendingRows(designStep, sectionIndex, rowIndex, looks, columnIndex, stageFlag, amount, text1, text2, text3, text4, text5, cells, rulers, heading)
            Case 2
                designStep = 0
                WriteSpendingRows(designStep, sectionIndex, rowIndex, looks, columnIndex, stageFlag, amount, text1, text2, text3, text4, text5, cells, rulers, heading)
            Case 3
                ' When stageFlag is 0, these designs get two row sets, step 1 and then step 2. Any
                ' other stageFlag value gets step 1 only.
                If stageFlag = 0 Then
                    designStep = 1
                    WriteSpendingRows(designStep, sectionIndex, rowIndex, looks, columnIndex, stageFlag, amount, text1, text2, text3, text4, text5, cells, rulers, heading)
                    designStep = 2
                    ' This call must come after step 1. Both calls share the same ByRef variables,
                    ' so this one starts from whatever values the step 1 call left, such as
                    ' rowIndex.
                    WriteSpendingRows(designStep, sectionIndex, rowIndex, looks, columnIndex, stageFlag, amount, text1, text2, text3, text4, text5, cells, rulers, heading)
                Else
                    designStep = 1
                    WriteSpendingRows(designStep, sectionIndex, rowIndex, looks, columnIndex, stageFlag, amount, text1, text2, text3, text4, text5, cells, rulers, heading)
                End If
            Case 4
                designStep = 0
                WriteSpendingRows(designStep, sectionIndex, rowIndex, looks, columnIndex, stageFlag, amount, text1, text2, text3, text4, text5, cells, rulers, heading)
            Case 5
                designStep = 0
                WriteSpendingRows(designStep, sectionIndex, rowIndex, looks, columnIndex, stageFlag, amount, text1, text2, text3, text4, text5, cells, rulers, heading)
            Case 6
                If stageFlag = 0 Then
                    designStep = 1
                    WriteSpendingRows(designStep, sectionIndex, rowIndex, looks, columnIndex, stageFlag, amount, text1, text2, text3, text4, text5, cells, rulers, heading)
                    designStep = 2
                    WriteSpendingRows(designStep, sectionIndex, rowIndex, looks, columnIndex, stageFlag, amount, text1, text2, text3, text4, text5, cells, rulers, heading)
                Else
                    designStep = 1
                    WriteSpendingRows(designStep, sectionIndex, rowIndex, looks, columnIndex, stageFlag, amount, text1, text2, text3, text4, text5, cells, rulers, heading)
                End If

            Case 7
                designStep = 0
                WriteSpendingRows(designStep, sectionIndex, rowIndex, looks, columnIndex, stageFlag, amount, text1, text2, text3, text4, text5, cells, rulers, heading)
            Case 8
                designStep = 0
                WriteSpendingRows(designStep, sectionIndex, rowIndex, looks, columnIndex, stageFlag, amount, text1, text2, text3, text4, text5, cells, rulers, heading)
            Case 9
                If stageFlag = 0 Then
                    designStep = 1
                    WriteSpendingRows(designStep, sectionIndex, rowIndex, looks, columnIndex, stageFlag, amount, text1, text2, text3, text4, text5, cells, rulers, heading)
                    designStep = 2
                    WriteSpendingRows(designStep, sectionIndex, rowIndex, looks, columnIndex, stageFlag, amount, text1, text2, text3, text4, text5, cells, rulers, heading)
                Else
                    designStep = 1
                    WriteSpendingRows(designStep, sectionIndex, rowIndex, looks, columnIndex, stageFlag, amount, text1, text2, text3, text4, text5, cells, rulers, heading)
                End If
        End Select
    End Sub
End Module
