Imports Pass2023.Enums

Partial Module BoundaryReportModule

	''' <summary>
	''' Writes one report row for each look from 1 to k for the analysis at index Analytns. A header
	''' block comes before the first row, and layout settings are applied after the last. Design
	''' type and hypothesis direction are read from DesignAry(0), while boundaries and information
	''' fractions come from DesignAry(Analytns). Every boundary array and InfoPropsAct must have an
	''' upper bound of at least k. DesignAry is changed here: LoSpentCum(0) is zeroed and, for
	''' designs 2, 5 and 8, AlternativeHypo is set to 2. On return j equals k, and when k is below 1
	''' no header or rows are written.
	''' </summary>
	Private Sub WriteBoundaryReport(ByRef Analytns As Integer, ByRef j As Integer, ByRef k As Integer, ByRef DesignAry() As DesignModel.LookType, ByRef GSRuler() As PanelObjects.RulerType, ByRef MaxSS As Double, ByRef OutStr As String, ByRef OutChr1 As String, ByRef OutChr2 As String, ByRef OutChr3 As String, ByRef NAStr As String, ByRef FStr As String, ByRef ArraySS() As Object, ByRef Cap As PanelObjects.HeType)

		Dim SymbolStr As String
		Dim i As Integer
		Dim l As Integer
		Dim BndZ As Double

		' j and i both start at zero so the header block runs on the first pass only. After that
		' pass i is 1 and j counts rows, so neither is zero again.
		j = 0
		i = 0
		' Look 0 is the starting point of the cumulative spend, so its entry is reset to zero
		' before any look is reported.
		DesignAry(Analytns).BE.LoSpentCum(0) = 0

		For l = 1 To k
			If j = 0 Or i = 0 Then
				i = 1
				Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1941944), 0, Cap)
				Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, NumberFormatter.FormatValue(DesignAry(Analytns).InfoMaxVal(Analytns), OutStr), 0, Cap, 3)
				Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, DesignAry(0).AltHypoStr, 0, Cap, 3)
				Call DesignModel.PrepareLook(DesignAry(0), Cap)
				Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941981), 0, Cap, 3)
				' The second header line must list as many labels as the row for the same design
				' passes to AppendNumberedValues. That is three for design 1, four for designs 2,
				' 3, 4 and 7, and six for designs 5, 6, 8 and 9. Adding a column means changing
				' both places.
				Select Case DesignAry(0).GSDesign
					Case Is = 1
						Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74411), 0, Cap)
						Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1012407), 0, Cap)
					Case Is = 2, 3
						' Designs 2, 5 and 8 always use AlternativeHypo 2, overriding the value
						' the caller set. The row code below repeats this so its branch matches
						' the header.
						If DesignAry(0).GSDesign = 2 Then DesignAry(0).AlternativeHypo = 2
						Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, Cap)
						Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1012407), 0, Cap)
					Case Is = 4
						Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, Cap)
						Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, Cap)
					Case Is = 5, 6
						If DesignAry(0).GSDesign = 5 Then DesignAry(0).AlternativeHypo = 2
						Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, Cap)
						' The labels on the first header line depend on the direction, so they are
						' chosen only after the override above.
						If DesignAry(0).AlternativeHypo = 2 Then
							Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, Cap)
						Else
							Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, Cap)
						End If
						Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, Cap)
					Case Is = 7
						Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, Cap)
						Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, Cap)
					Case Is = 8, 9
						If DesignAry(0).GSDesign = 8 Then DesignAry(0).AlternativeHypo = 2
						Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, Cap)
						If DesignAry(0).AlternativeHypo = 2 Then
							Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, Cap)
						Else
							Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, Cap)
						End If
						Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, Cap)
				End Select
			End If
			j = j + 1

			' ReDim discards the previous row's values, so a slot not filled for this row cannot
			' carry over. Slot 1, and slot 4 in the six-column designs, stay empty and are not
			' passed on.
			ReDim ArraySS(20)
			Select Case DesignAry(0).GSDesign
				Case Is = 1
					With DesignAry(Analytns)
						ArraySS(0) = l.ToString
						' With AlternativeHypo 2, BE's upper bound is reported as 1 minus the
						' normal CDF at the bound, so z = 1.96 gives about 0.025. Otherwise the
						' CDF value at BE's lower bound is reported, so z = -1.96 also gives about
						' 0.025.
						If DesignAry(0).AlternativeHypo = 2 Then
							BndZ = .BE.HiBndZ(l)
							' A bound equal to plus or minus MaxSS is treated as absent at this
							' look. In that case -1.7E+308 is formatted through FStr instead of a
							' probability through NAStr. Every column below follows the same rule.
							If BndZ = MaxSS Or BndZ = -MaxSS Then
								ArraySS(2) = NumberFormatter.FormatValue(-1.7E+308, FStr)
							Else
								ArraySS(2) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(BndZ), NAStr)
							End If
						Else
							BndZ = .BE.LoBndZ(l)
							If BndZ = MaxSS Or BndZ = -MaxSS Then
								ArraySS(2) = NumberFormatter.FormatValue(-1.7E+308, FStr)
							Else
								ArraySS(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BndZ), NAStr)
							End If
						End If
						ArraySS(3) = SymbolStr & NumberFormatter.FormatValue(.InfoPropsAct(l), OutChr3)
					End With
					Call ArgumentBridge.AppendNumberedValues(ArraySS(0), 0, ArraySS(2), 0, ArraySS(3), 0, Cap, "", 0)

				' The second probability column comes from BH, taken from the bound on the side
				' opposite to the one used for BE.
				Case Is = 2, 3
					With DesignAry(Analytns)
						ArraySS(0) = l.ToString
						If DesignAry(0).GSDesign = 2 Then DesignAry(0).AlternativeHypo = 2
						If DesignAry(0).AlternativeHypo = 2 Then
							BndZ = .BE.HiBndZ(l)
							If BndZ = MaxSS Or BndZ = -MaxSS Then
								ArraySS(2) = NumberFormatter.FormatValue(-1.7E+308, FStr)
							Else
								ArraySS(2) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(BndZ), NAStr)
							End If
							BndZ = .BH.LoBndZ(l)
							If BndZ = MaxSS Or BndZ = -MaxSS Then
								ArraySS(3) = NumberFormatter.FormatValue(-1.7E+308, FStr)
							Else
								ArraySS(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BndZ), NAStr)
							End If
						Else
							BndZ = .BE.LoBndZ(l)
							If BndZ = MaxSS Or BndZ = -MaxSS Then
								ArraySS(2) = NumberFormatter.FormatValue(-1.7E+308, FStr)
							Else
								ArraySS(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BndZ), NAStr)
							End If
							BndZ = .BH.HiBndZ(l)
							If BndZ = MaxSS Or BndZ = -MaxSS Then
								ArraySS(3) = NumberFormatter.FormatValue(-1.7E+308, FStr)
							Else
								ArraySS(3) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(BndZ), NAStr)
							End If
						End If
						ArraySS(4) = SymbolStr & NumberFormatter.FormatValue(.InfoPropsAct(l), OutChr3)
					End With
					Call ArgumentBridge.AppendNumberedValues(ArraySS(0), 0, ArraySS(2), 0, ArraySS(3), 0, ArraySS(4), 0, Cap, "", 0)

				' Here the second column comes from BFE instead of BH, again taken from the side
				' opposite to BE.
				Case Is = 4
					With DesignAry(Analytns)
						ArraySS(0) = l.ToString
						If DesignAry(0).AlternativeHypo = 2 Then
							BndZ = .BE.HiBndZ(l)
							If BndZ = MaxSS Or BndZ = -MaxSS Then
								ArraySS(2) = NumberFormatter.FormatValue(-1.7E+308, FStr)
							Else
								ArraySS(2) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(BndZ), NAStr)
							End If
							BndZ = .BFE.LoBndZ(l)
							If BndZ = MaxSS Or BndZ = -MaxSS Then
								ArraySS(3) = NumberFormatter.FormatValue(-1.7E+308, FStr)
							Else
								ArraySS(3) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(BndZ), NAStr)
							End If
						Else
							BndZ = .BE.LoBndZ(l)
							If BndZ = MaxSS Or BndZ = -MaxSS Then
								ArraySS(2) = NumberFormatter.FormatValue(-1.7E+308, FStr)
							Else
								ArraySS(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BndZ), NAStr)
							End If
							BndZ = .BFE.HiBndZ(l)
							If BndZ = MaxSS Or BndZ = -MaxSS Then
								ArraySS(3) = NumberFormatter.FormatValue(-1.7E+308, FStr)
							Else
								ArraySS(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BndZ), NAStr)
							End If
						End If
						ArraySS(4) = SymbolStr & NumberFormatter.FormatValue(.InfoPropsAct(l), OutChr3)
					End With
					Call ArgumentBridge.AppendNumberedValues(ArraySS(0), 0, ArraySS(2), 0, ArraySS(3), 0, ArraySS(4), 0, Cap, "", 0)

				' There are four probability columns: BE and BFE as in design 4, then BH and BFH.
				' BH takes the side opposite to BE, and BFH the side opposite to BFE.
				Case Is = 5, 6
					With DesignAry(Analytns)
						ArraySS(0) = l.ToString
						If DesignAry(0).GSDesign = 5 Then DesignAry(0).AlternativeHypo = 2
						If DesignAry(0).AlternativeHypo = 2 Then
							BndZ = .BE.HiBndZ(l)
							If BndZ = MaxSS Or BndZ = -MaxSS Then
								ArraySS(2) = NumberFormatter.FormatValue(-1.7E+308, FStr)
							Else
								ArraySS(2) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(BndZ), NAStr)
							End If
							BndZ = .BFE.LoBndZ(l)
							If BndZ = MaxSS Or BndZ = -MaxSS Then
								ArraySS(3) = NumberFormatter.FormatValue(-1.7E+308, FStr)
							Else
								ArraySS(3) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(BndZ), NAStr)
							End If
							BndZ = .BH.LoBndZ(l)
							If BndZ = MaxSS Or BndZ = -MaxSS Then
								ArraySS(5) = NumberFormatter.FormatValue(-1.7E+308, FStr)
							Else
								ArraySS(5) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BndZ), NAStr)
							End If
							BndZ = .BFH.HiBndZ(l)
							If BndZ = MaxSS Or BndZ = -MaxSS Then
								ArraySS(6) = NumberFormatter.FormatValue(-1.7E+308, FStr)
							Else
								ArraySS(6) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BndZ), NAStr)
							End If
						Else
							BndZ = .BE.LoBndZ(l)
							If BndZ = MaxSS Or BndZ = -MaxSS Then
								ArraySS(2) = NumberFormatter.FormatValue(-1.7E+308, FStr)
							Else
								ArraySS(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BndZ), NAStr)
							End If
							BndZ = .BFE.HiBndZ(l)
							If BndZ = MaxSS Or BndZ = -MaxSS Then
								ArraySS(3) = NumberFormatter.FormatValue(-1.7E+308, FStr)
							Else
								ArraySS(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BndZ), NAStr)
							End If
							BndZ = .BH.HiBndZ(l)
							If BndZ = MaxSS Or BndZ = -MaxSS Then
								ArraySS(5) = NumberFormatter.FormatValue(-1.7E+308, FStr)
							Else
								ArraySS(5) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(BndZ), NAStr)
							End If
							BndZ = .BFH.LoBndZ(l)
							If BndZ = MaxSS Or BndZ = -MaxSS Then
								ArraySS(6) = NumberFormatter.FormatValue(-1.7E+308, FStr)
							Else
								ArraySS(6) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(BndZ), NAStr)
							End If
						End If
						ArraySS(7) = SymbolStr & NumberFormatter.FormatValue(.InfoPropsAct(l), OutChr3)
					End With
					Call ArgumentBridge.AppendNumberedValues(ArraySS(0), 0, ArraySS(2), 0, ArraySS(3), 0, ArraySS(5), 0, ArraySS(6), 0, ArraySS(7), 0, Cap, "", 0)

				' Design 7 produces the same header and columns as design 4.
				Case Is = 7
					With DesignAry(Analytns)
						ArraySS(0) = l.ToString
						If DesignAry(0).AlternativeHypo = 2 Then
							BndZ = .BE.HiBndZ(l)
							If BndZ = MaxSS Or BndZ = -MaxSS Then
								ArraySS(2) = NumberFormatter.FormatValue(-1.7E+308, FStr)
							Else
								ArraySS(2) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(BndZ), NAStr)
							End If
							BndZ = .BFE.LoBndZ(l)
							If BndZ = MaxSS Or BndZ = -MaxSS Then
								ArraySS(3) = NumberFormatter.FormatValue(-1.7E+308, FStr)
							Else
								ArraySS(3) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(BndZ), NAStr)
							End If
						Else
							BndZ = .BE.LoBndZ(l)
							If BndZ = MaxSS Or BndZ = -MaxSS Then
								ArraySS(2) = NumberFormatter.FormatValue(-1.7E+308, FStr)
							Else
								ArraySS(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BndZ), NAStr)
							End If
							BndZ = .BFE.HiBndZ(l)
							If BndZ = MaxSS Or BndZ = -MaxSS Then
								ArraySS(3) = NumberFormatter.FormatValue(-1.7E+308, FStr)
							Else
								ArraySS(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BndZ), NAStr)
							End If
						End If
						ArraySS(4) = SymbolStr & NumberFormatter.FormatValue(.InfoPropsAct(l), OutChr3)
					End With
					Call ArgumentBridge.AppendNumberedValues(ArraySS(0), 0, ArraySS(2), 0, ArraySS(3), 0, ArraySS(4), 0, Cap, "", 0)

				' Designs 8 and 9 produce the same header and columns as designs 5 and 6,
				' including the forced AlternativeHypo 2 for design 8.
				Case Is = 8, 9
					With DesignAry(Analytns)
						ArraySS(0) = l.ToString
						If DesignAry(0).GSDesign = 8 Then DesignAry(0).AlternativeHypo = 2
						If DesignAry(0).AlternativeHypo = 2 Then
							BndZ = .BE.HiBndZ(l)
							If BndZ = MaxSS Or BndZ = -MaxSS Then
								ArraySS(2) = NumberFormatter.FormatValue(-1.7E+308, FStr)
							Else
								ArraySS(2) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(BndZ), NAStr)
							End If
							BndZ = .BFE.LoBndZ(l)
							If BndZ = MaxSS Or BndZ = -MaxSS Then
								ArraySS(3) = NumberFormatter.FormatValue(-1.7E+308, FStr)
							Else
								ArraySS(3) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(BndZ), NAStr)
							End If
							BndZ = .BH.LoBndZ(l)
							If BndZ = MaxSS Or BndZ = -MaxSS Then
								ArraySS(5) = NumberFormatter.FormatValue(-1.7E+308, FStr)
							Else
								ArraySS(5) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BndZ), NAStr)
							End If
							BndZ = .BFH.HiBndZ(l)
							If BndZ = MaxSS Or BndZ = -MaxSS Then
								ArraySS(6) = NumberFormatter.FormatValue(-1.7E+308, FStr)
							Else
								ArraySS(6) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BndZ), NAStr)
							End If
						Else
							BndZ = .BE.LoBndZ(l)
							If BndZ = MaxSS Or BndZ = -MaxSS Then
								ArraySS(2) = NumberFormatter.FormatValue(-1.7E+308, FStr)
							Else
								ArraySS(2) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BndZ), NAStr)
							End If
							BndZ = .BFE.HiBndZ(l)
							If BndZ = MaxSS Or BndZ = -MaxSS Then
								ArraySS(3) = NumberFormatter.FormatValue(-1.7E+308, FStr)
							Else
								ArraySS(3) = NumberFormatter.FormatValue(DistributionFunctions.NormalCdf2(BndZ), NAStr)
							End If
							BndZ = .BH.HiBndZ(l)
							If BndZ = MaxSS Or BndZ = -MaxSS Then
								ArraySS(5) = NumberFormatter.FormatValue(-1.7E+308, FStr)
							Else
								ArraySS(5) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(BndZ), NAStr)
							End If
							BndZ = .BFH.LoBndZ(l)
							If BndZ = MaxSS Or BndZ = -MaxSS Then
								ArraySS(6) = NumberFormatter.FormatValue(-1.7E+308, FStr)
							Else
								ArraySS(6) = NumberFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(BndZ), NAStr)
							End If
						End If
						ArraySS(7) = SymbolStr & NumberFormatter.FormatValue(.InfoPropsAct(l), OutChr3)
					End With
					Call ArgumentBridge.AppendNumberedValues(ArraySS(0), 0, ArraySS(2), 0, ArraySS(3), 0, ArraySS(5), 0, ArraySS(6), 0, ArraySS(7), 0, Cap, "", 0)
			End Select
		Next

		' Layout and number settings are applied once, after every row has been appended.
		Call ArgumentBridge.ApplyReportSettings(Cap, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, _Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
	End Sub

End Module
