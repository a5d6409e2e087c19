' Chooses how many spending tables to write from the design type stored in the first look. It then
' passes every argument it received, plus a boundary kind of 0, 1 or 2, to WriteSpendingTable.
' Single-table designs pass kind 0. Two-table designs pass kind 1, then kind 2 when errorCode is
' 0. No state is kept here: the only choices are the boundary kind and how many calls follow.
Partial Module GroupSequentialReport3
		''' <summary>
		''' Only looks(0) decides the design type, and values outside 1 to 9 write nothing. An empty
		''' looks raises IndexOutOfRangeException before any output, and a Nothing looks raises
		''' NullReferenceException.
		''' </summary>
		Private Sub DispatchDesign(ByRef stage As Integer, ByRef lookCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rowCount As Integer, ByRef errorCode As Integer, ByRef alpha As Double, ByRef spentFormat As String, ByRef zFormat As String, ByRef infoFormat As String, ByRef levelFormat As String, ByRef percentFormat As String, ByRef rowValues() As Object, ByRef rulers() As PanelObjects.RulerType, ByRef output As PanelObjects.HeType)
			' Set in each matched case just before its call, so its starting value of 0 is never
			' what gets passed.
			Dim boundaryKind As Integer

			' Other elements of looks are not read here; they reach WriteSpendingTable only
			' through the looks argument.
			Select Case looks(0).GSDesign
				Case 1
					' Designs 1, 2, 4, 5, 7 and 8 each write a single table with boundaryKind 0.
					boundaryKind = 0
					WriteSpendingTable(boundaryKind, stage, lookCount, looks, rowCount, errorCode, alpha, spentFormat, zFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, output)

				' Same call as design 1, kept as its own case.
				Case 2
					boundaryKind = 0
					WriteSpendingTable(boundaryKind, stage, lookCount, looks, rowCount, errorCode, alpha, spentFormat, zFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, output)

				Case 3
					' Designs 3, 6 and 9 write two tables, boundaryKind 1 then boundaryKind 2, only when errorCode is 0. Any
					' other errorCode value writes just the boundaryKind 1 table.
					If errorCode = 0 Then
						boundaryKind = 1
						WriteSpendingTable(boundaryKind, stage, lookCount, looks, rowCount, errorCode, alpha, spentFormat, zFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, output)
						' The kind-2 call runs right after the kind-1 call. errorCode was tested
						' once beforehand, so nothing the first call does to it can cancel this
						' second table.
						boundaryKind = 2
						WriteSpendingTable(boundaryKind, stage, lookCount, looks, rowCount, errorCode, alpha, spentFormat, zFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, output)
					Else
						' For example, design 3 with errorCode 5 reaches here and writes a single
						' kind-1 table, never a kind-2 table.
						boundaryKind = 1
						WriteSpendingTable(boundaryKind, stage, lookCount, looks, rowCount, errorCode, alpha, spentFormat, zFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, output)
					End If

				' Designs 4 and 5 make the same single kind-0 call as design 1.
				Case 4
					boundaryKind = 0
					WriteSpendingTable(boundaryKind, stage, lookCount, looks, rowCount, errorCode, alpha, spentFormat, zFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, output)

				Case 5
					boundaryKind = 0
					WriteSpendingTable(boundaryKind, stage, lookCount, looks, rowCount, errorCode, alpha, spentFormat, zFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, output)

				' Design 6 repeats the design-3 logic exactly, including the errorCode test.
				Case 6
					If errorCode = 0 Then
						boundaryKind = 1
						WriteSpendingTable(boundaryKind, stage, lookCount, looks, rowCount, errorCode, alpha, spentFormat, zFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, output)
						boundaryKind = 2
						WriteSpendingTable(boundaryKind, stage, lookCount, looks, rowCount, errorCode, alpha, spentFormat, zFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, output)
					Else
						boundaryKind = 1
						WriteSpendingTable(boundaryKind, stage, lookCount, looks, rowCount, errorCode, alpha, spentFormat, zFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, output)
					End If

				' Designs 7 and 8 repeat the design-1 call exactly.
				Case 7
					boundaryKind = 0
					WriteSpendingTable(boundaryKind, stage, lookCount, looks, rowCount, errorCode, alpha, spentFormat, zFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, output)

				Case 8
					boundaryKind = 0
					WriteSpendingTable(boundaryKind, stage, lookCount, looks, rowCount, errorCode, alpha, spentFormat, zFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, output)

				' Design 9 also repeats the design-3 logic. With errorCode 0 it makes two calls,
				' kinds 1 then 2, and otherwise one call of kind 1.
				Case 9
					If errorCode = 0 Then
						boundaryKind = 1
						WriteSpendingTable(boundaryKind, stage, lookCount, looks, rowCount, errorCode, alpha, spentFormat, zFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, output)
						boundaryKind = 2
						WriteSpendingTable(boundaryKind, stage, lookCount, looks, rowCount, errorCode, alpha, spentFormat, zFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, output)
					Else
						boundaryKind = 1
						WriteSpendingTable(boundaryKind, stage, lookCount, looks, rowCount, errorCode, alpha, spentFormat, zFormat, infoFormat, levelFormat, percentFormat, rowValues, rulers, output)
					End If

			End Select
		End Sub
End Module
