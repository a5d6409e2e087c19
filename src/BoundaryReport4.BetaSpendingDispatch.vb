' Chooses which spending tables FillSpendingTable builds, based only on the design number of the
' first look. Designs 1, 2, 4, 5, 7 and 8 make a single call with table kind 0. Designs 3, 6 and 9
' make a kind 1 call, then a kind 2 call when errorCode is 0 on entry. Every other argument is
' passed through in the same order on each call.
Partial Module BoundaryReport4
	''' <summary>
	''' Only looks and errorCode are read here, and no argument is assigned. All the others are only
	''' forwarded, ByRef, to FillSpendingTable.
	''' </summary>
	Private Sub DispatchByDesign(ByRef currentLook As Integer, ByRef lookCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rowCount As Integer, ByRef errorCode As Integer, ByRef alphaValue As Double, ByRef spentFormat As String, ByRef probFormat As String, ByRef infoFormat As String, ByRef levelFormat As String, ByRef percentFormat As String, ByRef rowValues() As Object, ByRef rulers() As PanelObjects.RulerType, ByRef report As PanelObjects.HeType)

		' firstTableKind is 0 for designs that fill one table and 1 for designs 3, 6 and 9. secondTableKind is
		' set only when a second stage is filled.
		Dim firstTableKind As Integer
		Dim secondTableKind As Integer
		' Only the first entry of looks picks the design, so the array must hold at least
		' one element or this line throws. A GSDesign outside 1 to 9 matches no case, and then no
		' table is filled.
		Select Case looks(0).GSDesign
			' For example, GSDesign 1 lands here, and FillSpendingTable runs once with kind 0.
			' Cases 2, 4, 5, 7 and 8 below do exactly the same.
			Case 1
				firstTableKind = 0
				Call FillSpendingTable(firstTableKind, currentLook, lookCount, looks, rowCount, errorCode, alphaValue, spentFormat, probFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)

			' This branch is identical to case 1. The design numbers are kept as separate cases
			' rather than being merged into one Case list.
			Case 2
				firstTableKind = 0
				Call FillSpendingTable(firstTableKind, currentLook, lookCount, looks, rowCount, errorCode, alphaValue, spentFormat, probFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)

			Case 3
				' For designs 3, 6 and 9, stage 1 is always filled, and stage 2 is added only when
				' errorCode is 0. Stage 1 is filled before stage 2.
				If errorCode = 0 Then
					firstTableKind = 1
					Call FillSpendingTable(firstTableKind, currentLook, lookCount, looks, rowCount, errorCode, alphaValue, spentFormat, probFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
					' errorCode is tested once, before stage 1. Stage 2 therefore runs even if the
					' stage 1 call leaves a different errorCode behind.
					secondTableKind = 2
					Call FillSpendingTable(secondTableKind, currentLook, lookCount, looks, rowCount, errorCode, alphaValue, spentFormat, probFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
				Else
					' When errorCode is nonzero on entry (for example 3), only the kind 1 table is
					' filled. secondTableKind keeps its default of 0 and is never passed on.
					firstTableKind = 1
					Call FillSpendingTable(firstTableKind, currentLook, lookCount, looks, rowCount, errorCode, alphaValue, spentFormat, probFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
				End If

			Case 4
				firstTableKind = 0
				Call FillSpendingTable(firstTableKind, currentLook, lookCount, looks, rowCount, errorCode, alphaValue, spentFormat, probFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)

			Case 5
				firstTableKind = 0
				Call FillSpendingTable(firstTableKind, currentLook, lookCount, looks, rowCount, errorCode, alphaValue, spentFormat, probFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)

			Case 6
				' Case 6 follows the same two-stage rule as case 3.
				If errorCode = 0 Then
					firstTableKind = 1
					Call FillSpendingTable(firstTableKind, currentLook, lookCount, looks, rowCount, errorCode, alphaValue, spentFormat, probFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
					secondTableKind = 2
					Call FillSpendingTable(secondTableKind, currentLook, lookCount, looks, rowCount, errorCode, alphaValue, spentFormat, probFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
				Else
					firstTableKind = 1
					Call FillSpendingTable(firstTableKind, currentLook, lookCount, looks, rowCount, errorCode, alphaValue, spentFormat, probFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
				End If

			Case 7
				firstTableKind = 0
				Call FillSpendingTable(firstTableKind, currentLook, lookCount, looks, rowCount, errorCode, alphaValue, spentFormat, probFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)

			Case 8
				firstTableKind = 0
				Call FillSpendingTable(firstTableKind, currentLook, lookCount, looks, rowCount, errorCode, alphaValue, spentFormat, probFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)

			' Case 9 is the last two-stage design and follows the same rule as case 3. GSDesign 10
			' or 0 falls past every case, and the sub returns without filling any table.
			Case 9
				If errorCode = 0 Then
					firstTableKind = 1
					Call FillSpendingTable(firstTableKind, currentLook, lookCount, looks, rowCount, errorCode, alphaValue, spentFormat, probFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
					secondTableKind = 2
					Call FillSpendingTable(secondTableKind, currentLook, lookCount, looks, rowCount, errorCode, alphaValue, spentFormat, probFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
				Else
					firstTableKind = 1
					Call FillSpendingTable(firstTableKind, currentLook, lookCount, looks, rowCount, errorCode, alphaValue, spentFormat, probFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, report)
				End If

		End Select

	End Sub
End Module
