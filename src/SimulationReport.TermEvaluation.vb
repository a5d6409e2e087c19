' Computes an integer value from two counted groups, each with a type code, by combining
' single-group rules through one level of recursion.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.PowerPacks
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Spreadsheet
Imports GrapeCity.Spreadsheet.SheetFormula
Imports VB = Microsoft.VisualBasic

Partial Module SimulationReport

    Public Function EvaluateTerm(ByRef firstType As Integer, ByRef secondType As Integer, ByRef firstCount As Integer, ByRef secondCount As Integer, ByRef firstDefault As Integer, ByRef secondDefault As Integer) As Integer
        Dim result As Integer = 0
        Dim n As Integer = firstCount + secondCount
        ' With no items in either group, the result is zero.
        If n = 0 Then Return result
        If secondCount = 0 Then
            Select Case firstType
                Case 0, 1, 2, 3, 4
                    result = firstCount - 1
                    Return result
                Case 5
                    result = firstCount
                    Return result
                Case 6
                    ' n(n-1) is always even, so the division is exact; 4 items give 6.
                    result = CInt(firstCount * (firstCount - 1) / 2)
                    Return result
                Case Else
                    result = firstDefault
                    Return result
            End Select
        End If
        ' Each group's single-group value is weighted by the other group's count; type 0 with 3
        ' items and type 5 with 2 items give 2*2+2*3=10, and a zero first count makes both
        ' products zero.
        result = EvaluateTerm(firstType, 0, firstCount, 0, firstDefault, 0) * secondCount + EvaluateTerm(secondType, 0, secondCount, 0, secondDefault, 0) * firstCount
        Return result
    End Function
End Module
