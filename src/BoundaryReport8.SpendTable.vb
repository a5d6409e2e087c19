' Builds a report table of boundary error spending, one numbered row per look, with seven cells:
' look number, information, incremental and cumulative spent error, nominal level, and incremental
' and cumulative percent spent. The GSDesign value on looks(0) decides whether an alpha subheading
' and a fourth heading line appear, and which boundary arrays fill the cells. TestDirection on
' looks(lookIndex) chooses between the Lo and Hi arrays. After the rows, a footer is written for
' marked looks. Layout settings are applied last, on both the table path and the error path.
Option Strict Off
Option Explicit On

Imports Pass2023.Enums

Partial Module BoundaryReport8
	''' <summary>
	''' Writes one table row per look, 1 to lookCount, from the per-look arrays stored on
	''' looks(lookIndex). Design settings and boundary names come from looks(0). Every per-look
	''' array read here needs an upper bound of at least lookCount. boundaryKind 0 to 3 picks the
	''' title and which boundary's columns are filled.
	''' </summary>
	Private Sub WriteBoundaryTable(ByRef boundaryKind As Integer, ByVal lookIndex As Integer, ByRef lookCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rowCount As Integer, ByRef errorCode As Integer, ByRef alpha As Double, ByRef spentFormat As String, ByRef boundaryFormat As String, ByRef infoFormat As String, ByRef nominalFormat As String, ByRef percentFormat As String, ByRef rowValues() As Object, ByRef rulers() As PanelObjects.RulerType, ByRef report As PanelObjects.HeType)
		
		' A nonzero errorCode replaces the whole table with a title and a notice.
		If errorCode = 0 Then
			' Works with rowCount to decide when headings are due, and is set to 1 on first entry
			' so headings are never written twice.
			Dim headerShown As Integer = 0
			' Four caption arrays, A to D, stacked top to bottom so that each of the seven columns
			' can carry a caption spread over several lines.
			Dim headerRowD() As String
			Dim headerRowC() As String
			Dim headerRowB() As String
			Dim headerRowA() As String
			
			Dim look As Integer
			' rowCount is ByRef, so after the loop the caller sees the number of rows appended,
			' which is lookCount when lookCount is at least 1.
			rowCount = 0
			' Writes into the caller's data: index 0 of the BE cumulative lower-spent array is
			' zeroed, while the rows below read indices 1 to lookCount only.
			looks(lookIndex).BE.LoSpentCum(0) = 0
			For look = 1 To lookCount
				' rowCount is 0 only before the first row is appended, and headerShown is set at
				' once. So the title, subheadings and column headings are written a single time.
				' If lookCount is below 1, neither headings nor rows are written.
				If rowCount = 0 Or headerShown = 0 Then
					headerShown = 1
					' A boundaryKind outside 0 to 3 matches no case, so no title is set and no
					' error is raised.
					Select Case boundaryKind
						Case 0
							ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943007), 0, report)
						Case 1
							ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943060), 0, report)
						Case 2
							ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943135), 0, report)
						Case 3
							ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943210), 0, report)
					End Select
					' The alpha subheading appears only for designs 4 to 9, and alpha is formatted
					' with spentFormat like the spent columns.
					If looks(0).GSDesign > 3 Then
						ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943313), 0, NumberFormatter.FormatValue(alpha, spentFormat), 0, report, 3)
					End If
					' Kind 3 writes two subheadings, BFE first and then BFH, and reuses the same
					' resource captions as kinds 1 and 2.
					Select Case boundaryKind
						Case 0
							ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943390), 0, looks(0).BFE.Name, 0, report, 3)
						Case 1
							ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943453), 0, looks(0).BFE.Name, 0, report, 3)
						Case 2
							ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943520), 0, looks(0).BFH.Name, 0, report, 3)
						Case 3
							ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943453), 0, looks(0).BFE.Name, 0, report, 3)
							ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943520), 0, looks(0).BFH.Name, 0, report, 3)
					End Select
					' Each array has thirteen entries, but only indexes 0 to 6 are passed to the
					' report, one per table column.
					headerRowA = New String() {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1942525), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1478074), "", "", "", "", "", ""}
					headerRowB = New String() {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1942546), StringTable.GetResourceString(124994), StringTable.GetResourceString(1894965), "", "", "", "", "", ""}
					headerRowC = New String() {StringTable.GetResourceString(281104), StringTable.GetResourceString(74411), StringTable.GetResourceString(1943587), StringTable.GetResourceString(1894965), StringTable.GetResourceString(1942613), StringTable.GetResourceString(1943587), StringTable.GetResourceString(124994), "", "", "", "", "", ""}
					headerRowD = New String() {StringTable.GetResourceString(74400), StringTable.GetResourceString(1942634), StringTable.GetResourceString(1943608), StringTable.GetResourceString(1943587), StringTable.GetResourceString(1943629), StringTable.GetResourceString(1943608), StringTable.GetResourceString(1943587), "", "", "", "", "", ""}
					' Heading line A is written only for designs 2, 3, 5, 6, 8 and 9, so designs
					' 1, 4 and 7 get three heading lines.
					Select Case looks(0).GSDesign
						Case 2, 3, 5, 6, 8, 9
							ArgumentBridge.InvokeLateCall(headerRowA(0), 0, headerRowA(1), 0, headerRowA(2), 0, headerRowA(3), 0, headerRowA(4), 0, headerRowA(5), 0, headerRowA(6), 0, report)
					End Select
					ArgumentBridge.InvokeLateCall(headerRowB(0), 0, headerRowB(1), 0, headerRowB(2), 0, headerRowB(3), 0, headerRowB(4), 0, headerRowB(5), 0, headerRowB(6), 0, report)
					ArgumentBridge.InvokeLateCall(headerRowC(0), 0, headerRowC(1), 0, headerRowC(2), 0, headerRowC(3), 0, headerRowC(4), 0, headerRowC(5), 0, headerRowC(6), 0, report)
					ArgumentBridge.InvokeLateCall(headerRowD(0), 0, headerRowD(1), 0, headerRowD(2), 0, headerRowD(3), 0, headerRowD(4), 0, headerRowD(5), 0, headerRowD(6), 0, report)
				End If
				' ReDim gives a fresh array each look, so a cell that the chosen case does not
				' assign goes out as Nothing rather than keeping the previous look's value; for
				' design 1, for example, each row holds only the look number.
				ReDim rowValues(10)
				rowValues(0) = look.ToString()
				' Looks past lookIndex get a marker appended to their number. The footer
				' written after the loop goes with this marker.
				If look > lookIndex Then
					rowValues(0) = rowValues(0) & StringTable.GetResourceString(1942701)
				End If
				' Designs 1, 2 and 3 fill no cell beyond the look number; design 3 tests
				' TestDirection, but both of its branches are empty.
				Select Case looks(0).GSDesign
					Case 1
					Case 2
					Case 3
						Select Case looks(lookIndex).BE.TestDirection
							Case 1
							Case 0
						End Select
					' Designs 4 and 7 fill cells only for boundaryKind 0: direction 1 reads the
					' BFE Lo arrays and direction 0 reads the Hi arrays; any other direction
					' leaves the row holding only the look number.
					Case 4, 7
						Select Case looks(lookIndex).BE.TestDirection
							Case 1
								Select Case boundaryKind
									Case 0
										rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
										rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFE.LoSpentInc(look), spentFormat)
										rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFE.LoSpentCum(look), spentFormat)
										rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BFE.NominalLevel(look), nominalFormat)
										rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BFE.LoSpentPctInc(look), percentFormat)
										rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BFE.LoSpentPctCum(look), percentFormat)
								End Select
							Case 0
								Select Case boundaryKind
									Case 0
										rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
										rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFE.HiSpentInc(look), spentFormat)
										rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFE.HiSpentCum(look), spentFormat)
										rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BFE.NominalLevel(look), nominalFormat)
										rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BFE.HiSpentPctInc(look), percentFormat)
										rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BFE.HiSpentPctCum(look), percentFormat)
								End Select
						End Select
					' Designs 5 and 8 ignore boundaryKind and direction and read the BFE totals,
					' which are halved when FuncID is 7: for example, TotSpentCum of 0.05 shows as
					' 0.025, while the percent columns are not halved.
					Case 5, 8
						rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
						If looks(lookIndex).BFE.FuncID = 7 Then
							rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentInc(look) / 2, spentFormat)
							rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentCum(look) / 2, spentFormat)
						Else
							rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentInc(look), spentFormat)
							rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentCum(look), spentFormat)
						End If
						rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BFE.NominalLevel(look), nominalFormat)
						rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctInc(look), percentFormat)
						rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctCum(look), percentFormat)
					' Designs 6 and 9 use kind 1 for BFE, kind 2 for BFH and kind 3 for the BFE
					' totals; kind 0 leaves the row holding only the look number.
					Case 6, 9
						Select Case looks(lookIndex).BE.TestDirection
							Case 1
								Select Case boundaryKind
									Case 1
										rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
										' This scaling is the reverse of designs 5 and 8: values
										' are shown as stored when FuncID is 7 and doubled
										' otherwise, so a LoSpentInc of 0.0125 shows as 0.025,
										' while the percent columns stay unscaled.
										If looks(lookIndex).BFE.FuncID = 7 Then
											rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFE.LoSpentInc(look), spentFormat)
											rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFE.LoSpentCum(look), spentFormat)
										Else
											rowValues(2) = NumberFormatter.FormatValue(2 * looks(lookIndex).BFE.LoSpentInc(look), spentFormat)
											rowValues(3) = NumberFormatter.FormatValue(2 * looks(lookIndex).BFE.LoSpentCum(look), spentFormat)
										End If
										rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BFE.NominalLevel(look), nominalFormat)
										rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BFE.LoSpentPctInc(look), percentFormat)
										rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BFE.LoSpentPctCum(look), percentFormat)
									Case 2
										rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
										If looks(lookIndex).BFH.FuncID = 7 Then
											rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFH.HiSpentInc(look), spentFormat)
											rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFH.HiSpentCum(look), spentFormat)
										Else
											rowValues(2) = NumberFormatter.FormatValue(2 * looks(lookIndex).BFH.HiSpentInc(look), spentFormat)
											rowValues(3) = NumberFormatter.FormatValue(2 * looks(lookIndex).BFH.HiSpentCum(look), spentFormat)
										End If
										rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BFH.NominalLevel(look), nominalFormat)
										rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BFH.HiSpentPctInc(look), percentFormat)
										rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BFH.HiSpentPctCum(look), percentFormat)
									Case 3
										rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
										rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentInc(look), spentFormat)
										rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentCum(look), spentFormat)
										' For kind 3 the nominal column holds a resource text on
										' look 1 only; look 2 and every later look get an empty
										' cell.
										Select Case look
											Case 1
												rowValues(4) = StringTable.GetResourceString(834185)
											Case 2
												rowValues(4) = ""
											Case Else
												rowValues(4) = ""
										End Select
										rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctInc(look), percentFormat)
										rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctCum(look), percentFormat)
								End Select
							' Direction 0 mirrors direction 1 with Lo and Hi swapped: kind 1 reads
							' the BFE Hi arrays and kind 2 reads the BFH Lo arrays, while kind 3
							' is unchanged.
							Case 0
								Select Case boundaryKind
									Case 1
										rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
										If looks(lookIndex).BFE.FuncID = 7 Then
											rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFE.HiSpentInc(look), spentFormat)
											rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFE.HiSpentCum(look), spentFormat)
										Else
											rowValues(2) = NumberFormatter.FormatValue(2 * looks(lookIndex).BFE.HiSpentInc(look), spentFormat)
											rowValues(3) = NumberFormatter.FormatValue(2 * looks(lookIndex).BFE.HiSpentCum(look), spentFormat)
										End If
										rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BFE.NominalLevel(look), nominalFormat)
										rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BFE.HiSpentPctInc(look), percentFormat)
										rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BFE.HiSpentPctCum(look), percentFormat)
									Case 2
										rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
										If looks(lookIndex).BFH.FuncID = 7 Then
											rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFH.LoSpentInc(look), spentFormat)
											rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFH.LoSpentCum(look), spentFormat)
										Else
											rowValues(2) = NumberFormatter.FormatValue(2 * looks(lookIndex).BFH.LoSpentInc(look), spentFormat)
											rowValues(3) = NumberFormatter.FormatValue(2 * looks(lookIndex).BFH.LoSpentCum(look), spentFormat)
										End If
										rowValues(4) = NumberFormatter.FormatValue(looks(lookIndex).BFH.NominalLevel(look), nominalFormat)
										rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BFH.LoSpentPctInc(look), percentFormat)
										rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BFH.LoSpentPctCum(look), percentFormat)
									Case 3
										rowValues(1) = NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), infoFormat)
										rowValues(2) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentInc(look), spentFormat)
										rowValues(3) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentCum(look), spentFormat)
										Select Case look
											Case 1
												rowValues(4) = StringTable.GetResourceString(834185)
											Case 2
												rowValues(4) = ""
											Case Else
												rowValues(4) = ""
										End Select
										rowValues(5) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctInc(look), percentFormat)
										rowValues(6) = NumberFormatter.FormatValue(looks(lookIndex).BFE.TotSpentPctCum(look), percentFormat)
								End Select
						End Select
				End Select
				' The count is raised before the append, which keeps the heading test false for
				' every later look.
				rowCount = rowCount + 1
				' Only cells 0 to 6 are sent; a blank last text argument is passed with each row.
				ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(1), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)
			Next look
			' The footer appears exactly when at least one row got the marker; for example,
			' lookIndex 2 with lookCount 4 marks looks 3 and 4 and writes the footer, while
			' lookIndex at or above lookCount writes neither.
			If lookIndex < lookCount Then
				ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1942706), 0, report, 0)
			End If
		Else
			' On this path rowCount is not reset, so the caller keeps whatever value it passed in;
			' a blank subheading comes before the notice text.
			ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109728), 0, report)
			ArgumentBridge.AddFirstSubheading("", 0, report, 3)
			ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943650), 0, report, 3)
		End If
		' Runs after either path, so the layout is applied only once all content has been added to
		' the report.
		ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, _Precision.Double, 1, 0.25, 0.5, 1, 0.5, 0.5, 0.5, 0.5, 0.25, 0.25, 0.25, 0.5, 0.5)
		
	End Sub
End Module
