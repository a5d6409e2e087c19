' Chooses which spending phases to write from the design code of the first look, then hands every
' argument on to WriteSpendingRows2. Codes 1, 2, 4, 5, 7 and 8 get one write with phase 0. Codes
' 3, 6 and 9 get phase 1, followed by phase 2 when phaseMode is 0. Any other code writes nothing
' and leaves every ByRef argument untouched.
Partial Module SpendingTableWriter
	''' <summary>
	''' Writes the spending-table rows for the design type of the first look. Every argument is
	''' passed ByRef, so changes a write makes to lookIndex, rowCount or the formats carry into
	''' the next write.
	''' </summary>
	Private Sub DispatchPhases(ByRef lookIndex As Integer, ByRef lookCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rowCount As Integer, ByRef phaseMode As Integer, ByRef value As Double, ByRef spendFormat As String, ByRef boundFormat As String, ByRef infoFormat As String, ByRef levelFormat As String, ByRef percentFormat As String, ByRef values() As Object, ByRef rulers() As PanelObjects.RulerType, ByRef heading As PanelObjects.HeType)
		' Phase is the only value this routine decides. Everything else passes straight through by
		' reference to WriteSpendingRows2.
		Dim phase As Integer

		' Only element 0 is read, so looks must hold at least one element or this line throws. For
		' example, GSDesign 6 with phaseMode 0 writes phase 1 then phase 2, while GSDesign 6 with
		' phaseMode 1 writes phase 1 alone.
		Select Case looks(0).GSDesign
			Case 1
				phase = 0
				WriteSpendingRows2(phase, lookIndex, lookCount, looks, rowCount, phaseMode, value, spendFormat, boundFormat, infoFormat, levelFormat, percentFormat, values, rulers, heading)
			Case 2
				phase = 0
				WriteSpendingRows2(phase, lookIndex, lookCount, looks, rowCount, phaseMode, value, spendFormat, boundFormat, infoFormat, levelFormat, percentFormat, values, rulers, heading)
			Case 3
				' phaseMode 0 is the only case that adds the phase 2 pass. Any non-zero phaseMode
				' writes phase 1 alone.
				If phaseMode = 0 Then
					phase = 1
					WriteSpendingRows2(phase, lookIndex, lookCount, looks, rowCount, phaseMode, value, spendFormat, boundFormat, infoFormat, levelFormat, percentFormat, values, rulers, heading)
					' This call must come after the phase 1 write. The arguments are ByRef, so the
					' phase 2 rows start from whatever lookIndex and rowCount the first write left
					' behind.
					phase = 2
					WriteSpendingRows2(phase, lookIndex, lookCount, looks, rowCount, phaseMode, value, spendFormat, boundFormat, infoFormat, levelFormat, percentFormat, values, rulers, heading)
				Else
					phase = 1
					WriteSpendingRows2(phase, lookIndex, lookCount, looks, rowCount, phaseMode, value, spendFormat, boundFormat, infoFormat, levelFormat, percentFormat, values, rulers, heading)
				End If
			Case 4
				phase = 0
				WriteSpendingRows2(phase, lookIndex, lookCount, looks, rowCount, phaseMode, value, spendFormat, boundFormat, infoFormat, levelFormat, percentFormat, values, rulers, heading)
			Case 5
				phase = 0
				WriteSpendingRows2(phase, lookIndex, lookCount, looks, rowCount, phaseMode, value, spendFormat, boundFormat, infoFormat, levelFormat, percentFormat, values, rulers, heading)
			Case 6
				' Same two-pass rule as design 3: phase 1, then phase 2 only when phaseMode is 0.
				If phaseMode = 0 Then
					phase = 1
					WriteSpendingRows2(phase, lookIndex, lookCount, looks, rowCount, phaseMode, value, spendFormat, boundFormat, infoFormat, levelFormat, percentFormat, values, rulers, heading)
					phase = 2
					WriteSpendingRows2(phase, lookIndex, lookCount, looks, rowCount, phaseMode, value, spendFormat, boundFormat, infoFormat, levelFormat, percentFormat, values, rulers, heading)
				Else
					phase = 1
					WriteSpendingRows2(phase, lookIndex, lookCount, looks, rowCount, phaseMode, value, spendFormat, boundFormat, infoFormat, levelFormat, percentFormat, values, rulers, heading)
				End If
			Case 7
				phase = 0
				WriteSpendingRows2(phase, lookIndex, lookCount, looks, rowCount, phaseMode, value, spendFormat, boundFormat, infoFormat, levelFormat, percentFormat, values, rulers, heading)
			Case 8
				phase = 0
				WriteSpendingRows2(phase, lookIndex, lookCount, looks, rowCount, phaseMode, value, spendFormat, boundFormat, infoFormat, levelFormat, percentFormat, values, rulers, heading)
			Case 9
				' Same two-pass rule as designs 3 and 6. This is the last code handled; higher
				' codes write no rows.
				If phaseMode = 0 Then
					phase = 1
					WriteSpendingRows2(phase, lookIndex, lookCount, looks, rowCount, phaseMode, value, spendFormat, boundFormat, infoFormat, levelFormat, percentFormat, values, rulers, heading)
					phase = 2
					WriteSpendingRows2(phase, lookIndex, lookCount, looks, rowCount, phaseMode, value, spendFormat, boundFormat, infoFormat, levelFormat, percentFormat, values, rulers, heading)
				Else
					phase = 1
					WriteSpendingRows2(phase, lookIndex, lookCount, looks, rowCount, phaseMode, value, spendFormat, boundFormat, infoFormat, levelFormat, percentFormat, values, rulers, heading)
				End If
		End Select
	End Sub
End Module
