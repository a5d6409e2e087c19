Partial Module GroupSequentialReport3
		''' <summary>
		''' Only dal(0) decides the design type, and values outside 1 to 9 write nothing. An empty
		''' dal raises IndexOutOfRangeException before any output, and a Nothing dal raises
		''' NullReferenceException.
		''' </summary>
		Private Sub DispatchDesign(ByRef mii As Integer, ByRef i As Integer, ByRef dal() As DesignModel.LookType, ByRef j As Integer, ByRef tk As Integer, ByRef P1 As Double, ByRef TW As String, ByRef yul As String, ByRef ona As String, ByRef ts As String, ByRef yl As String, ByRef dizi() As Object, ByRef ynda() As PanelObjects.RulerType, ByRef tip As PanelObjects.HeType)
			Dim mu As Integer

			Select Case dal(0).GSDesign
				Case 1
					' Designs 1, 2, 4, 5, 7 and 8 each write a single table with mu 0.
					mu = 0
					WriteSpendingTable(mu, mii, i, dal, j, tk, P1, TW, yul, ona, ts, yl, dizi, ynda, tip)

				Case 2
					mu = 0
					WriteSpendingTable(mu, mii, i, dal, j, tk, P1, TW, yul, ona, ts, yl, dizi, ynda, tip)

				Case 3
					' Designs 3, 6 and 9 write two tables, mu 1 then mu 2, only when tk is 0. Any
					' other tk value writes just the mu 1 table.
					If tk = 0 Then
						mu = 1
						WriteSpendingTable(mu, mii, i, dal, j, tk, P1, TW, yul, ona, ts, yl, dizi, ynda, tip)
						mu = 2
						WriteSpendingTable(mu, mii, i, dal, j, tk, P1, TW, yul, ona, ts, yl, dizi, ynda, tip)
					Else
						mu = 1
						WriteSpendingTable(mu, mii, i, dal, j, tk, P1, TW, yul, ona, ts, yl, dizi, ynda, tip)
					End If

				Case 4
					mu = 0
					WriteSpendingTable(mu, mii, i, dal, j, tk, P1, TW, yul, ona, ts, yl, dizi, ynda, tip)

				Case 5
					mu = 0
					WriteSpendingTable(mu, mii, i, dal, j, tk, P1, TW, yul, ona, ts, yl, dizi, ynda, tip)

				Case 6
					If tk = 0 Then
						mu = 1
						WriteSpendingTable(mu, mii, i, dal, j, tk, P1, TW, yul, ona, ts, yl, dizi, ynda, tip)
						mu = 2
						WriteSpendingTable(mu, mii, i, dal, j, tk, P1, TW, yul, ona, ts, yl, dizi, ynda, tip)
					Else
						mu = 1
						WriteSpendingTable(mu, mii, i, dal, j, tk, P1, TW, yul, ona, ts, yl, dizi, ynda, tip)
					End If

				Case 7
					mu = 0
					WriteSpendingTable(mu, mii, i, dal, j, tk, P1, TW, yul, ona, ts, yl, dizi, ynda, tip)

				Case 8
					mu = 0
					WriteSpendingTable(mu, mii, i, dal, j, tk, P1, TW, yul, ona, ts, yl, dizi, ynda, tip)

				Case 9
					If tk = 0 Then
						mu = 1
						WriteSpendingTable(mu, mii, i, dal, j, tk, P1, TW, yul, ona, ts, yl, dizi, ynda, tip)
						mu = 2
						WriteSpendingTable(mu, mii, i, dal, j, tk, P1, TW, yul, ona, ts, yl, dizi, ynda, tip)
					Else
						mu = 1
						WriteSpendingTable(mu, mii, i, dal, j, tk, P1, TW, yul, ona, ts, yl, dizi, ynda, tip)
					End If

			End Select
		End Sub
End Module
