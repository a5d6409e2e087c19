Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Module BoundaryCalculator4

	''' <summary>
	''' Only the first look's GSDesign picks the layout, so looks must hold at least one element. A
	''' GSDesign outside 1 to 9 matches no case and fills nothing.
	''' </summary>
	Private Sub RunStages(ByRef lookIndex As Integer, ByRef lookCount As Integer, ByRef looks As DesignModel.LookType(), ByRef rowCount As Integer, ByRef boundaryOption As Integer, ByRef level As Double, ByRef format1 As String, ByRef format2 As String, ByRef format3 As String, ByRef format4 As String, ByRef format5 As String, ByRef cells As Object(), ByRef rulers As PanelObjects.RulerType(), ByRef heading As PanelObjects.HeType)
		Dim boundSide As Integer
		' Designs 3, 6 and 9 are the only ones using the right side (boundSide = 1 or 2). Every other
		' design fills a single left-side table with boundSide = 0.
		Select Case (looks(0).GSDesign)
			Case 1
				boundSide = 0 '左側
				Call FillSpendingTable(boundSide, lookIndex, lookCount, looks, rowCount, boundaryOption, level, format1, format2, format3, format4, format5, cells, rulers, heading)
			Case 2
				boundSide = 0 '左側
				Call FillSpendingTable(boundSide, lookIndex, lookCount, looks, rowCount, boundaryOption, level, format1, format2, format3, format4, format5, cells, rulers, heading)
			Case 3
                ' With boundaryOption 0, both the entry and the exit tables are filled, entry
                ' first. Any other value fills only the entry table.
                If boundaryOption = 0 Then
                    boundSide = 1 '右の入口
                    Call FillSpendingTable(boundSide, lookIndex, lookCount, looks, rowCount, boundaryOption, level, format1, format2, format3, format4, format5, cells, rulers, heading)
                    ' Every argument is passed ByRef, so whatever the entry pass leaves in
                    ' lookIndex, lookCount or the other shared arguments is what the exit pass starts
                    ' from.
                    boundSide = 2 '右の出口
                    Call FillSpendingTable(boundSide, lookIndex, lookCount, looks, rowCount, boundaryOption, level, format1, format2, format3, format4, format5, cells, rulers, heading)
                Else
                    boundSide = 1 '右の入口
                    Call FillSpendingTable(boundSide, lookIndex, lookCount, looks, rowCount, boundaryOption, level, format1, format2, format3, format4, format5, cells, rulers, heading)
				End If
			Case 4
				boundSide = 0 '左側
				Call FillSpendingTable(boundSide, lookIndex, lookCount, looks, rowCount, boundaryOption, level, format1, format2, format3, format4, format5, cells, rulers, heading)
			Case 5
				boundSide = 0 '左側
				Call FillSpendingTable(boundSide, lookIndex, lookCount, looks, rowCount, boundaryOption, level, format1, format2, format3, format4, format5, cells, rulers, heading)
			Case 6
                ' Same entry-then-exit rule as design 3.
                If boundaryOption = 0 Then
                    boundSide = 1 '右の入口
                    Call FillSpendingTable(boundSide, lookIndex, lookCount, looks, rowCount, boundaryOption, level, format1, format2, format3, format4, format5, cells, rulers, heading)
                    boundSide = 2 '右の出口
                    Call FillSpendingTable(boundSide, lookIndex, lookCount, looks, rowCount, boundaryOption, level, format1, format2, format3, format4, format5, cells, rulers, heading)
                Else
                    boundSide = 1 '右の入口
                    Call FillSpendingTable(boundSide, lookIndex, lookCount, looks, rowCount, boundaryOption, level, format1, format2, format3, format4, format5, cells, rulers, heading)
				End If
			Case 7
				boundSide = 0 '左側
				Call FillSpendingTable(boundSide, lookIndex, lookCount, looks, rowCount, boundaryOption, level, format1, format2, format3, format4, format5, cells, rulers, heading)
			Case 8
				boundSide = 0 '左側
				Call FillSpendingTable(boundSide, lookIndex, lookCount, looks, rowCount, boundaryOption, level, format1, format2, format3, format4, format5, cells, rulers, heading)
			Case 9
                ' Same entry-then-exit rule as design 3.
                If boundaryOption = 0 Then
                    boundSide = 1 '右の入口
                    Call FillSpendingTable(boundSide, lookIndex, lookCount, looks, rowCount, boundaryOption, level, format1, format2, format3, format4, format5, cells, rulers, heading)
                    boundSide = 2 '右の出口
                    Call FillSpendingTable(boundSide, lookIndex, lookCount, looks, rowCount, boundaryOption, level, format1, format2, format3, format4, format5, cells, rulers, heading)
                Else
                    boundSide = 1 '右の入口
                    Call FillSpendingTable(boundSide, lookIndex, lookCount, looks, rowCount, boundaryOption, level, format1, format2, format3, format4, format5, cells, rulers, heading)
				End If
		End Select
	End Sub
End Module
