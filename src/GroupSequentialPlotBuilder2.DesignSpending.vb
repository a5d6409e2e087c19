Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Friend Module GroupSequentialPlotBuilder2

    ''' <summary>
    ''' Writes the spending-function table or tables for the design in looks(0), passing every
    ''' argument through to WriteSpendingTable.
    ''' </summary>
    Private Sub ApplyDesignStages(ByRef designIndex As Integer, ByRef rowIndex As Integer, ByRef looks() As DesignModel.LookType, ByRef lookCount As Integer, ByRef sideOption As Integer, ByRef alpha As Double, ByRef reportText1 As String, ByRef reportText2 As String, ByRef reportText3 As String, ByRef reportText4 As String, ByRef reportText5 As String, ByRef testParams() As Object, ByRef rulers() As PanelObjects.RulerType, ByRef header As PanelObjects.HeType)

        ' Only the first look's GSDesign picks the layout. A value outside 1 to 9 writes no table
        ' at all. Designs 3, 6 and 9 are the only ones that can produce two tables.
        Select Case looks(0).GSDesign
            Case 1
                ' Table selector 0 is the single table used by every design other than 3, 6 and 9.
                Call WriteSpendingTable(0, designIndex, rowIndex, looks, lookCount, sideOption, alpha, reportText1, reportText2, reportText3, reportText4, reportText5, testParams, rulers, header)
            Case 2
                Call WriteSpendingTable(0, designIndex, rowIndex, looks, lookCount, sideOption, alpha, reportText1, reportText2, reportText3, reportText4, reportText5, testParams, rulers, header)
            Case 3
                ' With sideOption 0, tables 1 and 2 are both written; any other value writes table
                ' 1 only.
                If sideOption = 0 Then
                    Call WriteSpendingTable(1, designIndex, rowIndex, looks, lookCount, sideOption, alpha, reportText1, reportText2, reportText3, reportText4, reportText5, testParams, rulers, header)
                    ' Runs after table 1 with the same ByRef variables, so whatever the first call
                    ' leaves in rowIndex or the report texts is where this call begins.
                    Call WriteSpendingTable(2, designIndex, rowIndex, looks, lookCount, sideOption, alpha, reportText1, reportText2, reportText3, reportText4, reportText5, testParams, rulers, header)
                Else
                    Call WriteSpendingTable(1, designIndex, rowIndex, looks, lookCount, sideOption, alpha, reportText1, reportText2, reportText3, reportText4, reportText5, testParams, rulers, header)
                End If
            Case 4
                Call WriteSpendingTable(0, designIndex, rowIndex, looks, lookCount, sideOption, alpha, reportText1, reportText2, reportText3, reportText4, reportText5, testParams, rulers, header)
            Case 5
                Call WriteSpendingTable(0, designIndex, rowIndex, looks, lookCount, sideOption, alpha, reportText1, reportText2, reportText3, reportText4, reportText5, testParams, rulers, header)
            Case 6
                ' Same split as design 3.
                If sideOption = 0 Then
                    Call WriteSpendingTable(1, designIndex, rowIndex, looks, lookCount, sideOption, alpha, reportText1, reportText2, reportText3, reportText4, reportText5, testParams, rulers, header)
                    Call WriteSpendingTable(2, designIndex, rowIndex, looks, lookCount, sideOption, alpha, reportText1, reportText2, reportText3, reportText4, reportText5, testParams, rulers, header)
                Else
                    Call WriteSpendingTable(1, designIndex, rowIndex, looks, lookCount, sideOption, alpha, reportText1, reportText2, reportText3, reportText4, reportText5, testParams, rulers, header)
                End If
            Case 7
                Call WriteSpendingTable(0, designIndex, rowIndex, looks, lookCount, sideOption, alpha, reportText1, reportText2, reportText3, reportText4, reportText5, testParams, rulers, header)
            Case 8
                Call WriteSpendingTable(0, designIndex, rowIndex, looks, lookCount, sideOption, alpha, reportText1, reportText2, reportText3, reportText4, reportText5, testParams, rulers, header)
            Case 9
                ' Same split as design 3.
                If sideOption = 0 Then
                    Call WriteSpendingTable(1, designIndex, rowIndex, looks, lookCount, sideOption, alpha, reportText1, reportText2, reportText3, reportText4, reportText5, testParams, rulers, header)
                    Call WriteSpendingTable(2, designIndex, rowIndex, looks, lookCount, sideOption, alpha, reportText1, reportText2, reportText3, reportText4, reportText5, testParams, rulers, header)
                Else
                    Call WriteSpendingTable(1, designIndex, rowIndex, looks, lookCount, sideOption, alpha, reportText1, reportText2, reportText3, reportText4, reportText5, testParams, rulers, header)
                End If
        End Select
    End Sub

End Module
