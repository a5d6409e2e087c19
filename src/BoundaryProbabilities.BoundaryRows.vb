' Builds a per-stage table of boundary probabilities into a report. For each stage it turns stored
' z-value bounds into tail probabilities, formats them and appends one row with the stage's
' information proportion. The design code and the hypothesis flag always come from looks(0), while
' the bound arrays and information proportions come from looks(lookIndex), so both entries must be
' filled before the call. The design code picks both the column headings, written once before the
' first row, and which bound arrays fill each row, so the two Select Case blocks must stay in
' step. A nonzero error code replaces the table with a title and a message, and layout settings
' are applied last in either case.
Partial Module BoundaryProbabilities
	''' <summary>
	''' Writes into report and has side effects: rowCount ends as the number of stages looped over,
	''' cells holds the last row's array, the first cumulative spending slot is zeroed, and
	''' looks(0).AlternativeHypo may be set to 2. Most parameters are ByRef, but only rowCount,
	''' cells, looks and report are written. A bound exactly equal to plus or minus infiniteBound is
	''' shown through infinityFormat instead of as a probability.
	''' </summary>
	Private Sub WriteBoundaryReport(ByRef lookIndex As Integer _
		, ByRef rowCount As Integer _
		, ByRef lookCount As Integer _
		, ByRef errorCode As Integer _
		, ByRef looks() As DesignModel.LookType _
		, ByRef rulers() As PanelObjects.RulerType _
		, ByRef infiniteBound As Double _
		, ByRef infoFormat As String _
		, ByRef secondFormat As String _
		, ByRef thirdFormat As String _
		, ByRef propFormat As String _
		, ByRef probFormat As String _
		, ByRef infinityFormat As String _
		, ByRef cells() As Object _
		, ByRef report As PanelObjects.HeType)
		
		Dim prefix As String
		
		' Only a zero error code produces the table; any other value goes to the message branch
		' below.
		If errorCode = 0 Then
			' rowCount restarts at zero even if the caller passed a leftover count. If lookCount
			' is below 1 the loop never runs, and the report gets no title or headings, only the
			' final layout settings.
			rowCount = 0
			Dim headerShown As Integer = 0
			
			' Slot 0 of the cumulative spending array sits before stage 1, since stage indices
			' start at 1, and is pinned to zero here; nothing else in this method reads it.
			looks(lookIndex).BE.LoSpentCum(0) = 0.0#
			
			' Stage numbers index every bound array and InfoPropsAct directly, so those arrays
			' need entries 1 through lookCount.
			For stage As Integer = 1 To lookCount
				
				' True only on the first pass, because afterwards rowCount is at least 1 and
				' headerShown is 1. So the title and column headings are written once, ahead of
				' row 1.
				If rowCount = 0 Or headerShown = 0 Then
					headerShown = 1
					
					ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1941944), 0, report)
					' The maximum information is read from looks(lookIndex) at position lookIndex,
					' not from looks(0).
					ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, ValueFormatter.FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), infoFormat), 0, report, 3)
					ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, (looks(0)).AltHypoStr, 0, report, 3)
					' PrepareLook receives looks(0) and the report, placing its output between the
					' alternative-hypothesis line and the next subheading.
					DesignModel.PrepareLook(looks(0), report)
					ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941981), 0, report, 3)
					
					' Each design writes its column-heading lines here. The number of labels in
					' the last call must match the values appended per row below: three for design
					' 1, four for designs 2, 3, 4 and 7, and six for 5, 6, 8 and 9. Design codes
					' outside 1 to 9 write no headings and append no rows, yet rowCount still
					' counts each stage.
					Select Case (looks(0)).GSDesign
						Case 1
							ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74411), 0, report)
							ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1012407), 0, report)
							
						Case 2, 3
							' Design 2 sets the hypothesis flag to 2 on looks(0) itself, so the
							' change persists in the caller's array and steers the row block
							' below; design 3 keeps whatever flag was passed in.
							If (looks(0)).GSDesign = 2 Then _
								looks(0).AlternativeHypo = 2
							
							ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
							ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1012407), 0, report)
							
						Case 4
							ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
							ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, report)
							
						Case 5, 6
							If (looks(0)).GSDesign = 5 Then _
								looks(0).AlternativeHypo = 2
							
							' Designs 5 and 6 get an extra heading line, then a second line whose
							' labels depend on the hypothesis flag that may have just been forced.
							ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
							
							If (looks(0)).AlternativeHypo = 2 Then
								ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
							Else
								ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
							End If
							
							
							ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676 _
								), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, report)
							
						Case 7
							ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
							ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, report)
							
						Case 8, 9
							' Designs 8 and 9 repeat the heading layout of 5 and 6, with 8 forcing
							' the flag as 5 does.
							If (looks(0)).GSDesign = 8 Then _
								looks(0).AlternativeHypo = 2
							
							ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
							
							If (looks(0)).AlternativeHypo = 2 Then
								ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
							Else
								ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
							End If
							
							
							ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676 _
								), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, report)
							
					End Select
					
				End If
				
				' Counted before the design switch, so a stage counts even when no case appends a
				' row for it.
				rowCount += 1
				
				' A fresh 21-slot array each stage, so no value from the previous stage can leak
				' into a slot this stage leaves unset. Because cells is ByRef, the caller ends up
				' holding the last stage's array.
				ReDim cells(20)
				Dim boundZ As Double
				
				' Row contents mirror the heading switch above. Slot 0 is the stage number, slot 1
				' is never filled, and the information proportion goes in the last slot used.
				Select Case (looks(0)).GSDesign
					Case 1
						With looks(lookIndex)
							cells(0) = stage.ToString
							' With the flag at 2, the upper bound is shown as its upper-tail area,
							' 1 minus NormalCdf2(z); otherwise the lower bound is shown as
							' NormalCdf2(z). For example, if NormalCdf2(1.96) returns 0.975, an
							' upper bound of 1.96 shows 0.025.
							If (looks(0)).AlternativeHypo = 2 Then
								boundZ = .BE.HiBndZ(stage)
								' Exact equality with either sign of infiniteBound marks an
								' unbounded stage. The same -1.7E+308 value then goes through
								' infinityFormat for both signs, so no tail area is ever computed
								' from the bound itself.
								If boundZ = infiniteBound Or boundZ = -infiniteBound Then
									cells(2) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
								Else
									cells(2) = ValueFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(boundZ), probFormat)
								End If
							Else
								boundZ = .BE.LoBndZ(stage)
								If boundZ = infiniteBound Or boundZ = -infiniteBound Then
									cells(2) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
								Else
									cells(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
								End If
							End If
							
							
							cells(3) = prefix & ValueFormatter.FormatValue(.InfoPropsAct(stage), propFormat)
							
						End With
						' Design 1 rows carry three values: the stage, one bound probability and
						' the information proportion.
						ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, report, "", 0)
						
					Case 2, 3
						With looks(lookIndex)
							cells(0) = stage.ToString
							' Sets the same flag value the heading block set, so rows and headings
							' agree on the direction.
							If (looks(0)).GSDesign = 2 Then _
								looks(0).AlternativeHypo = 2
							
							' BH takes the tail opposite to BE. With the flag at 2, BE's upper
							' bound gives an upper-tail area and BH's lower bound a lower-tail
							' area; when the flag is not 2, BE's lower bound gives a lower-tail
							' area and BH's upper bound an upper-tail area.
							If (looks(0)).AlternativeHypo = 2 Then
								boundZ = .BE.HiBndZ(stage)
								If boundZ = infiniteBound Or boundZ = -infiniteBound Then
									cells(2) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
								Else
									cells(2) = ValueFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(boundZ), probFormat)
								End If
								boundZ = .BH.LoBndZ(stage)
								If boundZ = infiniteBound Or boundZ = -infiniteBound Then
									cells(3) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
								Else
									cells(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
								End If
								
							Else
								boundZ = .BE.LoBndZ(stage)
								If boundZ = infiniteBound Or boundZ = -infiniteBound Then
									cells(2) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
								Else
									cells(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
								End If
								boundZ = .BH.HiBndZ(stage)
								If boundZ = infiniteBound Or boundZ = -infiniteBound Then
									cells(3) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
								Else
									cells(3) = ValueFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(boundZ), probFormat)
								End If
							End If
							
							
							cells(4) = prefix & ValueFormatter.FormatValue(.InfoPropsAct(stage), propFormat)
							
						End With
						
						ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, report, "", 0)
						
					Case 4
						With looks(lookIndex)
							cells(0) = stage.ToString
							' BFE is paired the other way round from BE. With the flag at 2 its
							' lower bound is shown as 1 minus NormalCdf2(z), and otherwise its
							' upper bound is shown as the plain NormalCdf2(z).
							If (looks(0)).AlternativeHypo = 2 Then
								boundZ = .BE.HiBndZ(stage)
								If boundZ = infiniteBound Or boundZ = -infiniteBound Then
									cells(2) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
								Else
									cells(2) = ValueFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(boundZ), probFormat)
								End If
								boundZ = .BFE.LoBndZ(stage)
								If boundZ = infiniteBound Or boundZ = -infiniteBound Then
									cells(3) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
								Else
									cells(3) = ValueFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(boundZ), probFormat)
								End If
								
							Else
								boundZ = .BE.LoBndZ(stage)
								If boundZ = infiniteBound Or boundZ = -infiniteBound Then
									cells(2) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
								Else
									cells(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
								End If
								boundZ = .BFE.HiBndZ(stage)
								If boundZ = infiniteBound Or boundZ = -infiniteBound Then
									cells(3) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
								Else
									cells(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
								End If
							End If
							
							
							' Slot 4 holds the information proportion for this four-value design,
							' matching the heading order.
							cells(4) = prefix & ValueFormatter.FormatValue(.InfoPropsAct(stage), propFormat)
						End With
						ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, report, "", 0)
						
					' Designs 5 and 6 fill four bound probabilities, in slots 2, 3, 5 and 6, and
					' the information proportion in slot 7; slot 4 stays empty and is not
					' appended.
					Case 5, 6
						With looks(lookIndex)
							cells(0) = stage.ToString
							If (looks(0)).GSDesign = 5 Then _
								looks(0).AlternativeHypo = 2
							
							If (looks(0)).AlternativeHypo = 2 Then
								boundZ = .BE.HiBndZ(stage)
								If boundZ = infiniteBound Or boundZ = -infiniteBound Then
									cells(2) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
								Else
									cells(2) = ValueFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(boundZ), probFormat)
								End If
								boundZ = .BFE.LoBndZ(stage)
								If boundZ = infiniteBound Or boundZ = -infiniteBound Then
									cells(3) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
								Else
									cells(3) = ValueFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(boundZ), probFormat)
								End If
								' BH follows BE's opposite-tail pattern, while BFH, like BFE,
								' pairs a high bound with the plain NormalCdf2 value and a low
								' bound with 1 minus it.
								boundZ = .BH.LoBndZ(stage)
								If boundZ = infiniteBound Or boundZ = -infiniteBound Then
									cells(5) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
								Else
									cells(5) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
								End If
								boundZ = .BFH.HiBndZ(stage)
								If boundZ = infiniteBound Or boundZ = -infiniteBound Then
									cells(6) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
								Else
									cells(6) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
								End If
								
							Else
								boundZ = .BE.LoBndZ(stage)
								If boundZ = infiniteBound Or boundZ = -infiniteBound Then
									cells(2) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
								Else
									cells(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
								End If
								boundZ = .BFE.HiBndZ(stage)
								If boundZ = infiniteBound Or boundZ = -infiniteBound Then
									cells(3) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
								Else
									cells(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
								End If
								boundZ = .BH.HiBndZ(stage)
								If boundZ = infiniteBound Or boundZ = -infiniteBound Then
									cells(5) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
								Else
									cells(5) = ValueFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(boundZ), probFormat)
								End If
								boundZ = .BFH.LoBndZ(stage)
								If boundZ = infiniteBound Or boundZ = -infiniteBound Then
									cells(6) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
								Else
									cells(6) = ValueFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(boundZ), probFormat)
								End If
							End If
							
							cells(7) = prefix & ValueFormatter.FormatValue(.InfoPropsAct(stage), propFormat)
						End With
						' Six values go out per row, matching the six labels of the 5 and 6
						' heading line.
						ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(5), 0, cells(6), 0, cells(7), 0, report, "", 0)
						
					' Design 7 fills rows exactly as design 4 does, using BE and BFE only.
					Case 7
						With looks(lookIndex)
							cells(0) = stage.ToString
							If (looks(0)).AlternativeHypo = 2 Then
								boundZ = .BE.HiBndZ(stage)
								If boundZ = infiniteBound Or boundZ = -infiniteBound Then
									cells(2) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
								Else
									cells(2) = ValueFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(boundZ), probFormat)
								End If
								boundZ = .BFE.LoBndZ(stage)
								If boundZ = infiniteBound Or boundZ = -infiniteBound Then
									cells(3) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
								Else
									cells(3) = ValueFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(boundZ), probFormat)
								End If
								
							Else
								boundZ = .BE.LoBndZ(stage)
								If boundZ = infiniteBound Or boundZ = -infiniteBound Then
									cells(2) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
								Else
									cells(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
								End If
								boundZ = .BFE.HiBndZ(stage)
								If boundZ = infiniteBound Or boundZ = -infiniteBound Then
									cells(3) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
								Else
									cells(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
								End If
								
							End If
							
							cells(4) = prefix & ValueFormatter.FormatValue(.InfoPropsAct(stage), propFormat)
						End With
						ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, report, "", 0)
						
					' Designs 8 and 9 fill rows exactly as 5 and 6 do, including forcing the flag
					' for design 8.
					Case 8, 9
						With looks(lookIndex)
							cells(0) = stage.ToString
							If (looks(0)).GSDesign = 8 Then _
								looks(0).AlternativeHypo = 2
							
							If (looks(0)).AlternativeHypo = 2 Then
								boundZ = .BE.HiBndZ(stage)
								If boundZ = infiniteBound Or boundZ = -infiniteBound Then
									cells(2) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
								Else
									cells(2) = ValueFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(boundZ), probFormat)
								End If
								boundZ = .BFE.LoBndZ(stage)
								If boundZ = infiniteBound Or boundZ = -infiniteBound Then
									cells(3) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
								Else
									cells(3) = ValueFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(boundZ), probFormat)
								End If
								boundZ = .BH.LoBndZ(stage)
								If boundZ = infiniteBound Or boundZ = -infiniteBound Then
									cells(5) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
								Else
									cells(5) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
								End If
								boundZ = .BFH.HiBndZ(stage)
								If boundZ = infiniteBound Or boundZ = -infiniteBound Then
									cells(6) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
								Else
									cells(6) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
								End If
								
							Else
								boundZ = .BE.LoBndZ(stage)
								If boundZ = infiniteBound Or boundZ = -infiniteBound Then
									cells(2) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
								Else
									cells(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
								End If
								boundZ = .BFE.HiBndZ(stage)
								If boundZ = infiniteBound Or boundZ = -infiniteBound Then
									cells(3) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
								Else
									cells(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(boundZ), probFormat)
								End If
								boundZ = .BH.HiBndZ(stage)
								If boundZ = infiniteBound Or boundZ = -infiniteBound Then
									cells(5) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
								Else
									cells(5) = ValueFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(boundZ), probFormat)
								End If
								boundZ = .BFH.LoBndZ(stage)
								If boundZ = infiniteBound Or boundZ = -infiniteBound Then
									cells(6) = ValueFormatter.FormatValue(-1.7E+308, infinityFormat)
								Else
									cells(6) = ValueFormatter.FormatValue(1.0# - DistributionFunctions.NormalCdf2(boundZ), probFormat)
								End If
								
							End If
							
							cells(7) = prefix & ValueFormatter.FormatValue(.InfoPropsAct(stage), propFormat)
						End With
						ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(5), 0, cells(6), 0, cells(7), 0, report, "", 0)
						
				End Select
				
			Next stage
			
		Else
			' On error the title still appears, followed by a blank subheading and a message line,
			' with no stage rows. rowCount keeps the caller's value on this path.
			ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1941944), 0, report)
			ArgumentBridge.AddFirstSubheading("", 0, report, 3)
			ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1956041), 0, report, 3)
		End If
		' Runs on both branches, so the layout, precision and spacing settings are applied to the
		' report whether it holds the table or the error message.
		ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double], 1.0!, 0.25!, 0.5!, 1, 0.5!, 0.5!, 0.5!, 0.5!, 0.25!, 0.25!, 0.25!, 0.5!, 0.5!)
		
	End Sub
End Module
