' Turns the boundary results stored in an array of looks into a formatted table on report, with
' one row per look, by passing strings through ArgumentBridge calls. On the first pass a title,
' subheadings and two lines of column labels are written. After that, each pass turns the z
' boundaries of looks(lookIndex) into tail probabilities with DistributionFunctions.NormalCdf2 and
' formats them with NumberFormatter. looks(0).GSDesign chooses both the column labels and which
' boundary sets (BE, BH, BFE, BFH) fill a row. looks(0).AlternativeHypo chooses whether upper or
' lower bounds are read from each set. The layout settings on report are applied once, after the
' loop.
Imports Pass2023.Enums

Partial Module BoundaryReportModule

	''' <summary>
	''' Writes one report row for each look from 1 to lookCount for the analysis at index lookIndex. A header
	''' block comes before the first row, and layout settings are applied after the last. Design
	''' type and hypothesis direction are read from looks(0), while boundaries and information
	''' fractions come from looks(lookIndex). Every boundary array and InfoPropsAct must have an
	''' upper bound of at least lookCount. looks is changed here: LoSpentCum(0) is zeroed and, for
	''' designs 2, 5 and 8, AlternativeHypo is set to 2. On return rowCount equals lookCount, and when lookCount is below 1
	''' no header or rows are written.
	''' </summary>
	Private Sub WriteBoundaryReport(ByRef lookIndex As Integer, ByRef rowCount As Integer, ByRef lookCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rulers() As PanelObjects.RulerType, ByRef infiniteBound As Double, ByRef maxInfoFormat As String, ByRef spareFormat1 As String, ByRef spareFormat2 As String, ByRef infoFormat As String, ByRef probFormat As String, ByRef infinityFormat As String, ByRef rowValues() As Object, ByRef report As PanelObjects.HeType)

		Dim prefix As String
		Dim headerWritten As Integer
		Dim l As Integer
		' Holds the z bound for the column being built. It is reloaded before every column, so no
		' value carries from one column or look to the next.
		Dim BndZ As Double

		' rowCount and headerWritten both start at zero so the header block runs on the first pass only. After that
		' pass headerWritten is 1 and rowCount counts rows, so neither is zero again.
		rowCount = 0
		headerWritten = 0
		' This reset happens before the loop, so it takes effect even when lookCount is below 1
		' and no rows are written.
		looks(lookIndex).BE.LoSpentCum(0) = 0

		' With lookCount = 3 the header is written on pass 1 only, and passes 1 to 3 each add one
		' row, leaving rowCount at 3.
		For l = 1 To lookCount
			If rowCount = 0 Or headerWritten = 0 Then
				headerWritten = 1
				' The title and the subheadings below are written for any GSDesign value,
				' including values outside 1 to 9 that get no column labels.
				Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1941944), 0, report)
				' Both the looks entry and the InfoMaxVal element are picked with lookIndex, and
				' the value is formatted with maxInfoFormat.
				Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, NumberFormatter.FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), maxInfoFormat), 0, report, 3)
				Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, report, 3)
				' PrepareLook receives looks(0), the same entry whose GSDesign and AlternativeHypo
				' drive the column choices below.
				Call DesignModel.PrepareLook(looks(0), report)
				Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941981), 0, report, 3)
				' Each design writes two label lines so that the second line lines up with the row
				' columns. Design 1 has three columns; designs 2, 3, 4 and 7 have four; designs 5,
				' 6, 8 and 9 have six.
				Select Case looks(0).GSDesign
					Case Is = 1
						Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74411), 0, report)
						Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1012407), 0, report)
					Case Is = 2, 3
						' AlternativeHypo is forced here, before any row is built, so the first
						' pass already reads upper bounds for design 2. The row loop sets it again
						' on every pass.
						If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2
						Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
						Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1012407), 0, report)
					Case Is = 4
						Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
						Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, report)
					Case Is = 5, 6
						If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2
						Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
						' This test reads AlternativeHypo after the forcing on the line above, so
						' design 5 always takes the first label line and design 6 takes whichever
						' value looks(0) holds.
						If looks(0).AlternativeHypo = 2 Then
							Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
						Else
							Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
						End If
						Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, report)
					Case Is = 7
						Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
						Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, report)
					Case Is = 8, 9
						If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2
						Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
						If looks(0).AlternativeHypo = 2 Then
							Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
						Else
							Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
						End If
						Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, report)
				End Select
			End If
			' rowCount goes up even for a GSDesign outside 1 to 9, where the Select below appends
			' nothing. rowCount therefore ends at lookCount whatever the design.
			rowCount = rowCount + 1

			' ReDim without Preserve gives the caller a fresh 21-slot array on every look, with
			' all slots Nothing. Only slots 0, 2, 3 and, by design, 4 to 7 are filled, so no value
			' from the previous row survives.
			ReDim rowValues(20)
			' Every branch reads boundaries and InfoPropsAct at index l from looks(lookIndex), but
			' takes the design and the direction from looks(0).
			Select Case looks(0).GSDesign
				Case Is = 1
					With looks(lookIndex)
						rowValues(0) = l.ToString
						' AlternativeHypo 2 reports the upper boundary as the upper tail, 1 -
						' NormalCdf2(z). Any other value reports the lower boundary as
						' NormalCdf2(z).
						If looks(0).AlternativeHypo = 2 Then
							BndZ = .BE.HiBndZ(l)
							' A bound equal to plus or minus infiniteBound is treated as absent at this
							' look. In that case -1.7E+308 is formatted through infinityFormat instead of a
							' probability through probFormat. Every column below follows the same rule.
							If BndZ = infiniteBound Or BndZ = -infiniteBound Then
								rowValues(2) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
							Else
								rowValues(2) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(BndZ), probFormat)
							End If
						Else
							BndZ = .BE.LoBndZ(l)
							If BndZ = infiniteBound Or BndZ = -infiniteBound Then
								rowValues(2) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
							Else
								rowValues(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BndZ), probFormat)
							End If
						End If
						rowValues(3) = prefix & NumberFormatter.FormatValue(.InfoPropsAct(l), infoFormat)
					End With
					' Slot 1 is never filled, so design 1 sends only the look number, one
					' probability and the information column.
					Call ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, report, "", 0)

				Case Is = 2, 3
					With looks(lookIndex)
						rowValues(0) = l.ToString
						' Design 2 is forced to upper-bound reading before the direction test.
						' Design 3 keeps the direction looks(0) carries.
						If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2
						' The two sets are read in opposite directions. With AlternativeHypo 2, BE
						' gives its upper bound and BH gives its lower bound; otherwise BE gives
						' its lower bound and BH its upper.
						If looks(0).AlternativeHypo = 2 Then
							BndZ = .BE.HiBndZ(l)
							If BndZ = infiniteBound Or BndZ = -infiniteBound Then
								rowValues(2) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
							Else
								rowValues(2) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(BndZ), probFormat)
							End If
							' The BH lower bound is turned into NormalCdf2(z) directly, not its
							' complement. This matches how BE lower bounds are handled.
							BndZ = .BH.LoBndZ(l)
							If BndZ = infiniteBound Or BndZ = -infiniteBound Then
								rowValues(3) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
							Else
								rowValues(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BndZ), probFormat)
							End If
						Else
							BndZ = .BE.LoBndZ(l)
							If BndZ = infiniteBound Or BndZ = -infiniteBound Then
								rowValues(2) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
							Else
								rowValues(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BndZ), probFormat)
							End If
							BndZ = .BH.HiBndZ(l)
							If BndZ = infiniteBound Or BndZ = -infiniteBound Then
								rowValues(3) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
							Else
								rowValues(3) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(BndZ), probFormat)
							End If
						End If
						rowValues(4) = prefix & NumberFormatter.FormatValue(.InfoPropsAct(l), infoFormat)
					End With
					Call ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, report, "", 0)

				' Design 4 pairs BE with BFE and takes no design-driven change to AlternativeHypo.
				Case Is = 4
					With looks(lookIndex)
						rowValues(0) = l.ToString
						If looks(0).AlternativeHypo = 2 Then
							BndZ = .BE.HiBndZ(l)
							If BndZ = infiniteBound Or BndZ = -infiniteBound Then
								rowValues(2) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
							Else
								rowValues(2) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(BndZ), probFormat)
							End If
							' Under AlternativeHypo 2 the BFE lower bound is shown as 1 -
							' NormalCdf2(z), the same tail used for the BE upper bound above. This
							' differs from how BH lower bounds are treated in designs 2 and 3.
							BndZ = .BFE.LoBndZ(l)
							If BndZ = infiniteBound Or BndZ = -infiniteBound Then
								rowValues(3) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
							Else
								rowValues(3) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(BndZ), probFormat)
							End If
						Else
							BndZ = .BE.LoBndZ(l)
							If BndZ = infiniteBound Or BndZ = -infiniteBound Then
								rowValues(2) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
							Else
								rowValues(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BndZ), probFormat)
							End If
							' On the other side the BFE upper bound is shown as NormalCdf2(z),
							' matching the tail of the BE lower bound in this branch.
							BndZ = .BFE.HiBndZ(l)
							If BndZ = infiniteBound Or BndZ = -infiniteBound Then
								rowValues(3) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
							Else
								rowValues(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BndZ), probFormat)
							End If
						End If
						rowValues(4) = prefix & NumberFormatter.FormatValue(.InfoPropsAct(l), infoFormat)
					End With
					Call ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, report, "", 0)

				' Designs 5 and 6 fill four probability columns: BE and BFE in slots 2 and 3, then
				' BH and BFH in slots 5 and 6. The information fraction goes in slot 7.
				Case Is = 5, 6
					With looks(lookIndex)
						rowValues(0) = l.ToString
						If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2
						If looks(0).AlternativeHypo = 2 Then
							BndZ = .BE.HiBndZ(l)
							If BndZ = infiniteBound Or BndZ = -infiniteBound Then
								rowValues(2) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
							Else
								rowValues(2) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(BndZ), probFormat)
							End If
							BndZ = .BFE.LoBndZ(l)
							If BndZ = infiniteBound Or BndZ = -infiniteBound Then
								rowValues(3) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
							Else
								rowValues(3) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(BndZ), probFormat)
							End If
							' BH and BFH use the tail opposite to BE and BFE within the same
							' branch. For example, with AlternativeHypo 2, BH lower and BFH upper
							' both come out as NormalCdf2(z).
							BndZ = .BH.LoBndZ(l)
							If BndZ = infiniteBound Or BndZ = -infiniteBound Then
								rowValues(5) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
							Else
								rowValues(5) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BndZ), probFormat)
							End If
							BndZ = .BFH.HiBndZ(l)
							If BndZ = infiniteBound Or BndZ = -infiniteBound Then
								rowValues(6) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
							Else
								rowValues(6) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BndZ), probFormat)
							End If
						Else
							BndZ = .BE.LoBndZ(l)
							If BndZ = infiniteBound Or BndZ = -infiniteBound Then
								rowValues(2) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
							Else
								rowValues(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BndZ), probFormat)
							End If
							BndZ = .BFE.HiBndZ(l)
							If BndZ = infiniteBound Or BndZ = -infiniteBound Then
								rowValues(3) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
							Else
								rowValues(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BndZ), probFormat)
							End If
							BndZ = .BH.HiBndZ(l)
							If BndZ = infiniteBound Or BndZ = -infiniteBound Then
								rowValues(5) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
							Else
								rowValues(5) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(BndZ), probFormat)
							End If
							BndZ = .BFH.LoBndZ(l)
							If BndZ = infiniteBound Or BndZ = -infiniteBound Then
								rowValues(6) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
							Else
								rowValues(6) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(BndZ), probFormat)
							End If
						End If
						rowValues(7) = prefix & NumberFormatter.FormatValue(.InfoPropsAct(l), infoFormat)
					End With
					' Slot 4 is skipped, so the six values sent are the look number, four
					' probabilities and the information fraction, matching the six labels written
					' for these designs.
					Call ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(5), 0, rowValues(6), 0, rowValues(7), 0, report, "", 0)

				' Design 7 builds its row exactly as design 4 does, from BE and BFE, with the same
				' tails and slots.
				Case Is = 7
					With looks(lookIndex)
						rowValues(0) = l.ToString
						If looks(0).AlternativeHypo = 2 Then
							BndZ = .BE.HiBndZ(l)
							If BndZ = infiniteBound Or BndZ = -infiniteBound Then
								rowValues(2) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
							Else
								rowValues(2) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(BndZ), probFormat)
							End If
							BndZ = .BFE.LoBndZ(l)
							If BndZ = infiniteBound Or BndZ = -infiniteBound Then
								rowValues(3) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
							Else
								rowValues(3) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(BndZ), probFormat)
							End If
						Else
							BndZ = .BE.LoBndZ(l)
							If BndZ = infiniteBound Or BndZ = -infiniteBound Then
								rowValues(2) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
							Else
								rowValues(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BndZ), probFormat)
							End If
							BndZ = .BFE.HiBndZ(l)
							If BndZ = infiniteBound Or BndZ = -infiniteBound Then
								rowValues(3) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
							Else
								rowValues(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BndZ), probFormat)
							End If
						End If
						rowValues(4) = prefix & NumberFormatter.FormatValue(.InfoPropsAct(l), infoFormat)
					End With
					Call ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, report, "", 0)

				' Designs 8 and 9 repeat designs 5 and 6 column for column; only the design that
				' forces AlternativeHypo to 2 is different.
				Case Is = 8, 9
					With looks(lookIndex)
						rowValues(0) = l.ToString
						If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2
						If looks(0).AlternativeHypo = 2 Then
							BndZ = .BE.HiBndZ(l)
							If BndZ = infiniteBound Or BndZ = -infiniteBound Then
								rowValues(2) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
							Else
								rowValues(2) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(BndZ), probFormat)
							End If
							BndZ = .BFE.LoBndZ(l)
							If BndZ = infiniteBound Or BndZ = -infiniteBound Then
								rowValues(3) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
							Else
								rowValues(3) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(BndZ), probFormat)
							End If
							BndZ = .BH.LoBndZ(l)
							If BndZ = infiniteBound Or BndZ = -infiniteBound Then
								rowValues(5) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
							Else
								rowValues(5) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BndZ), probFormat)
							End If
							BndZ = .BFH.HiBndZ(l)
							If BndZ = infiniteBound Or BndZ = -infiniteBound Then
								rowValues(6) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
							Else
								rowValues(6) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BndZ), probFormat)
							End If
						Else
							BndZ = .BE.LoBndZ(l)
							If BndZ = infiniteBound Or BndZ = -infiniteBound Then
								rowValues(2) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
							Else
								rowValues(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BndZ), probFormat)
							End If
							BndZ = .BFE.HiBndZ(l)
							If BndZ = infiniteBound Or BndZ = -infiniteBound Then
								rowValues(3) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
							Else
								rowValues(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BndZ), probFormat)
							End If
							BndZ = .BH.HiBndZ(l)
							If BndZ = infiniteBound Or BndZ = -infiniteBound Then
								rowValues(5) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
							Else
								rowValues(5) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(BndZ), probFormat)
							End If
							BndZ = .BFH.LoBndZ(l)
							If BndZ = infiniteBound Or BndZ = -infiniteBound Then
								rowValues(6) = NumberFormatter.FormatValue(-1.7E+308, infinityFormat)
							Else
								rowValues(6) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(BndZ), probFormat)
							End If
						End If
						' prefix is joined to the formatted InfoPropsAct(l) in every branch, so
						' all designs show the information column the same way.
						rowValues(7) = prefix & NumberFormatter.FormatValue(.InfoPropsAct(l), infoFormat)
					End With
					Call ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(5), 0, rowValues(6), 0, rowValues(7), 0, report, "", 0)
			End Select
		Next

		' This runs after the loop even when lookCount is below 1, so report gets its layout
		' settings even when no header or rows were written.
		Call ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, _Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
	End Sub

End Module
