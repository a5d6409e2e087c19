' Picks, from the design code of the first look, which sides of the boundary table to fill, and
' passes every argument straight through to FillSpendingTable once or twice. Left-side designs
' make one call with side 0. Right-side designs make an entry call with side 1, then an exit call
' with side 2 only when errorCode is 0 on arrival. Nothing is computed here; all results come back
' through the ByRef arguments that FillSpendingTable updates.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Module BoundaryCalculator4

	''' <summary>
	''' Only looks(0).GSDesign is read, so looks must hold at least one element. A GSDesign outside
	''' 1 to 9 matches no Case, so the routine returns without any call and leaves every argument as
	''' it was.
	''' </summary>
	Private Sub RunStages(ByRef lookIndex As Integer, ByRef lookCount As Integer, ByRef looks As DesignModel.LookType(), ByRef rowCount As Integer, ByRef errorCode As Integer, ByRef alpha As Double, ByRef spentFormat As String, ByRef extraFormat As String, ByRef infoFormat As String, ByRef nominalFormat As String, ByRef percentFormat As String, ByRef rowValues As Object(), ByRef rulers As PanelObjects.RulerType(), ByRef report As PanelObjects.HeType)
		' Each branch sets boundSide just before its call, so any change FillSpendingTable makes
		' to it through ByRef never reaches the next pass.
		Dim boundSide As Integer
		' Designs 3, 6 and 9 are the only ones using the right side (boundSide = 1 or 2). Every other
		' design fills a single left-side table with boundSide = 0.
		Select Case (looks(0).GSDesign)
			' Designs 1, 2, 4, 5, 7 and 8 each repeat the identical single left-side call, so a
			' change to that call must be made in all six branches.
			Case 1
				boundSide = 0 '左側
				Call FillSpendingTable(boundSide, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, extraFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
			Case 2
				boundSide = 0 '左側
				Call FillSpendingTable(boundSide, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, extraFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
			Case 3
                ' With errorCode 0, both the entry and the exit tables are filled, entry
                ' first. Any other value fills only the entry table.
                If errorCode = 0 Then
                    boundSide = 1 '右の入口
                    Call FillSpendingTable(boundSide, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, extraFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                    ' Every argument is passed ByRef, so whatever the entry pass leaves in
                    ' lookIndex, lookCount or the other shared arguments is what the exit pass starts
                    ' from.
                    boundSide = 2 '右の出口
                    ' errorCode is tested only once, before the entry pass, so this exit pass
                    ' still runs even if the entry pass sets errorCode to a nonzero value.
                    Call FillSpendingTable(boundSide, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, extraFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                Else
                    boundSide = 1 '右の入口
                    ' For example, if errorCode arrives as 1, only side 1 is filled and no call
                    ' with side 2 is made.
                    Call FillSpendingTable(boundSide, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, extraFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
				End If
			Case 4
				boundSide = 0 '左側
				Call FillSpendingTable(boundSide, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, extraFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
			Case 5
				boundSide = 0 '左側
				Call FillSpendingTable(boundSide, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, extraFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
			Case 6
                ' Design 6 follows the same rule as design 3: entry then exit when errorCode is 0,
                ' entry alone otherwise.
                If errorCode = 0 Then
                    boundSide = 1 '右の入口
                    Call FillSpendingTable(boundSide, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, extraFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                    boundSide = 2 '右の出口
                    Call FillSpendingTable(boundSide, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, extraFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                Else
                    boundSide = 1 '右の入口
                    Call FillSpendingTable(boundSide, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, extraFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
				End If
			Case 7
				boundSide = 0 '左側
				Call FillSpendingTable(boundSide, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, extraFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
			Case 8
				boundSide = 0 '左側
				Call FillSpendingTable(boundSide, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, extraFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
			Case 9
                ' Design 9 follows that same entry-then-exit rule, and the condition is checked
                ' once before either call.
                If errorCode = 0 Then
                    boundSide = 1 '右の入口
                    Call FillSpendingTable(boundSide, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, extraFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                    boundSide = 2 '右の出口
                    Call FillSpendingTable(boundSide, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, extraFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
                Else
                    boundSide = 1 '右の入口
                    Call FillSpendingTable(boundSide, lookIndex, lookCount, looks, rowCount, errorCode, alpha, spentFormat, extraFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, report)
				End If
		End Select
	End Sub
End Module
