' Chooses which bound sides get rows from the design code of the first look, then calls
' BuildSpentRows once per side, passing all report state by reference so every call shares it.
Partial Module BoundaryReport3

        ''' <summary>
        ''' looks needs at least one element, since only looks(0) is read; a design code other than
        ''' 1 to 9 matches no Case and builds nothing.
        ''' </summary>
        Private Sub ApplyDesignSteps(ByRef lookIndex As Integer, ByRef lookCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rowCount As Integer, ByRef sideOption As Integer _
                                                         , ByRef alpha As Double, ByRef spentFormat As String, ByRef extraFormat As String, ByRef infoFormat As String, ByRef nominalFormat As String, ByRef percentFormat As String _
                                                         , ByRef rowValues() As Object, ByRef rulers() As PanelObjects.RulerType, ByRef report As PanelObjects.HeType)
            ' relation with design
            Dim boundSide As Integer
            Select Case looks(0).GSDesign
                Case 1
                    boundSide = 0
                    Call BuildSpentRows(boundSide, lookIndex, lookCount, looks, rowCount, sideOption, alpha, spentFormat, extraFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                ' Codes 1 and 2, 4, 5, 7, 8 take the same single pass with side 0.
                Case 2, 4, 5, 7, 8
                    boundSide = 0
                    Call BuildSpentRows(boundSide, lookIndex, lookCount, looks, rowCount, sideOption, alpha, spentFormat, extraFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                Case 3, 6, 9
                    ' With sideOption at zero, rows are built twice, pass 1 before pass 2; any other sideOption
                    ' builds pass 1 only.
                    If sideOption = 0 Then
                        boundSide = 1
                        Call BuildSpentRows(boundSide, lookIndex, lookCount, looks, rowCount, sideOption, alpha, spentFormat, extraFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                        ' With ByRef arguments, whatever the side 1 call leaves in rowCount,
                        ' rowValues or report is where the side 2 call starts, so the order of the
                        ' two calls matters.
                        boundSide = 2
                        Call BuildSpentRows(boundSide, lookIndex, lookCount, looks, rowCount, sideOption, alpha, spentFormat, extraFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                    Else
                        ' For example, code 6 with sideOption 3 builds side 1 only.
                        boundSide = 1
                        Call BuildSpentRows(boundSide, lookIndex, lookCount, looks, rowCount, sideOption, alpha, spentFormat, extraFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                    End If
            End Select
        End Sub
End Module
