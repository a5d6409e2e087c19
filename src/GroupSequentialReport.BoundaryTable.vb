' Writes a group sequential boundary table into the report through ArgumentBridge, driven by the
' design code in LookType(0).GSDesign and the boundaries stored on LookType(nLook). On the first
' pass of the look loop it writes the title, the subheadings and the column-header lines for that
' design. After that, each look from 1 to nGSBH_Look becomes one row. In each row the z boundaries
' are turned into tail probabilities with NormalCdf2, and the info values are formatted.
' ApplyReportSettings runs once at the end. Header lines and row cells are picked by the same
' GSDesign groups, so they must be changed together.
Partial Module GroupSequentialReport


	Private Sub WriteBoundaryReport(ByRef nLook As Integer, ByRef nAddInfo As Integer, ByRef nGSBH_Look As Integer, ByRef LookHiBndZ() As Double, ByRef LookType() As DesignModel.LookType, ByRef RulerType() As PanelObjects.RulerType, ByRef dUBnd As Double, ByRef sHiBndZ As String, ByRef sLoBndZ As String, ByRef sInfo As String, ByRef sActSampleSize As String, ByRef sNxtBnd As String, ByRef sBndPow As String, ByRef sBndCumReject As String, ByRef sRepTxt() As Object, ByRef HeType As PanelObjects.HeType)


		Dim sssig As String

		' nAddInfo is passed ByRef and is reset here. It rises by one on every pass of the loop,
		' whether or not GSDesign matches a case. On return it equals nGSBH_Look when that is at
		' least 1, and 0 otherwise. It also feeds the header test below.
		nAddInfo = 0

		Dim nHdr As Integer = 0

		' This is written on LookType(nLook), not LookType(0), before any row is built. Nothing
		' else in this routine reads LoSpentCum.
		LookType(nLook).BE.LoSpentCum(0) = 0

		Dim dBnd As Double

		' Every array indexed by nII must reach index nGSBH_Look: HiBndZ/LoBndZ of each boundary
		' set, InfoPropsActTime, InfoPropsAct and LookHiBndZ. With a count of 0 or less, no header
		' and no row are written, but the settings call after the loop still runs.
		For nII = 1 To nGSBH_Look

			If nAddInfo = 0 Or nHdr = 0 Then
				nHdr = 1
				ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1941944), 0, HeType)
				' The maximum info value is read from LookType(nLook) at index nLook. It is shaped
				' with the sHiBndZ format string, not an info format.
				ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, ValueFormatter.FormatValue(LookType(nLook).InfoMaxVal(nLook), sHiBndZ), 0, HeType, 3)
				ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, LookType(0).AltHypoStr, 0, HeType, 3)
				DesignModel.PrepareLook(LookType(0), HeType)
				ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941981), 0, HeType, 3)

				' The column-header lines depend on the design code. A GSDesign outside 1 to 9
				' writes the title and subheadings but no column headers, and the row Select below
				' then writes no cells either.
				Select Case LookType(0).GSDesign
					Case 1
						ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, HeType)
						ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, HeType)

					Case 2, 3
						' Designs 2, 5 and 8 overwrite AlternativeHypo on the caller's
						' LookType(0). The change lasts after this routine returns. Every later
						' test of AlternativeHypo in this routine, header and rows alike, sees the
						' forced value 2.
						If LookType(0).GSDesign = 2 Then LookType(0).AlternativeHypo = 2
						ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, HeType)
						ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, HeType)
					Case 4
						ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, HeType)
						ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, HeType)
					Case 5, 6
						If LookType(0).GSDesign = 5 Then LookType(0).AlternativeHypo = 2
						ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, HeType)
						If LookType(0).AlternativeHypo = 2 Then
							ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, HeType)
						Else
							ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, HeType)
						End If
						ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, HeType)
					Case 7
						ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, HeType)
						ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, HeType)
					Case 8, 9
						If LookType(0).GSDesign = 8 Then LookType(0).AlternativeHypo = 2
						ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, HeType)
						If LookType(0).AlternativeHypo = 2 Then
							ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, HeType)
						Else
							ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74457), 0, "", 0, StringTable.GetResourceString(74411), 0, HeType)
						End If
						ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74457), 0, StringTable.GetResourceString(1012407), 0, HeType)
				End Select
			End If

			nAddInfo = nAddInfo + 1

			' ReDim without Preserve rebuilds sRepTxt with 21 empty slots on every row, so no cell
			' from the previous look can leak into this one. Because sRepTxt is ByRef, the caller
			' gets the last row's slots back.
			ReDim sRepTxt(20)
			' The row layout uses the same GSDesign grouping as the header block. Adding a design
			' means adding a matching case in both places.
			Select Case LookType(0).GSDesign

				Case 1
					With LookType(nLook)
						sRepTxt(0) = nII.ToString()
						' Design 1 has one probability column. With AlternativeHypo = 2 it uses
						' the upper boundary as 1 - NormalCdf2(z). Otherwise it uses the lower
						' boundary as NormalCdf2(z).
						If LookType(0).AlternativeHypo = 2 Then
							dBnd = .BE.HiBndZ(nII)
							' A boundary exactly equal to dUBnd or its negative gets no
							' probability. Instead -1.7E+308 is formatted with sBndCumReject. For
							' example, with dUBnd = 8, both 8 and -8 take this path, while 7.99
							' goes through NormalCdf2. The test is exact floating equality, so the
							' stored boundary must be set to the very same value.
							If dBnd = dUBnd Or dBnd = -dUBnd Then
								sRepTxt(2) = ValueFormatter.FormatValue(-1.7E+308, sBndCumReject)
							Else
								sRepTxt(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(dBnd), sBndPow)
							End If
						Else
							dBnd = .BE.LoBndZ(nII)
							If dBnd = dUBnd Or dBnd = -dUBnd Then
								sRepTxt(2) = ValueFormatter.FormatValue(-1.7E+308, sBndCumReject)
							Else
								sRepTxt(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(dBnd), sBndPow)
							End If
						End If
						sRepTxt(3) = sssig & ValueFormatter.FormatValue(.InfoPropsActTime(nII), sActSampleSize)
						sRepTxt(4) = sssig & ValueFormatter.FormatValue(LookHiBndZ(nII), sNxtBnd)
						sRepTxt(5) = sssig & ValueFormatter.FormatValue(.InfoPropsAct(nII), sActSampleSize)

						' Slot 1 is never filled, so five cells are passed: look number,
						' probability, and three info values. This count has to match the design-1
						' header lines.
						ArgumentBridge.AppendNumberedValues(sRepTxt(0), 0, sRepTxt(2), 0, sRepTxt(3), 0, sRepTxt(4), 0, sRepTxt(5), 0, HeType, "", 0)
					End With

				Case 2, 3
					With LookType(nLook)
						sRepTxt(0) = nII.ToString()

						' The forcing is repeated on each row. After the first time it changes
						' nothing, but it keeps the branch correct even if the header block had
						' not run.
						If LookType(0).GSDesign = 2 Then LookType(0).AlternativeHypo = 2
						' Designs 2/3 put the BE and BH boundaries on opposite sides. With
						' AlternativeHypo = 2, BE uses its upper bound (1 - NormalCdf2) and BH
						' uses its lower bound (NormalCdf2). The other branch swaps both sides and
						' both tail forms.
						If LookType(0).AlternativeHypo = 2 Then
							dBnd = .BE.HiBndZ(nII)
							If dBnd = dUBnd Or dBnd = -dUBnd Then
								sRepTxt(2) = ValueFormatter.FormatValue(-1.7E+308, sBndCumReject)
							Else
								sRepTxt(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(dBnd), sBndPow)
							End If
							dBnd = .BH.LoBndZ(nII)
							If dBnd = dUBnd Or dBnd = -dUBnd Then
								sRepTxt(3) = ValueFormatter.FormatValue(-1.7E+308, sBndCumReject)
							Else
								sRepTxt(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(dBnd), sBndPow)
							End If
						Else
							dBnd = .BE.LoBndZ(nII)
							If dBnd = dUBnd Or dBnd = -dUBnd Then
								sRepTxt(2) = ValueFormatter.FormatValue(-1.7E+308, sBndCumReject)
							Else
								sRepTxt(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(dBnd), sBndPow)
							End If
							dBnd = .BH.HiBndZ(nII)
							If dBnd = dUBnd Or dBnd = -dUBnd Then
								sRepTxt(3) = ValueFormatter.FormatValue(-1.7E+308, sBndCumReject)
							Else
								sRepTxt(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(dBnd), sBndPow)
							End If
						End If
						sRepTxt(4) = sssig & ValueFormatter.FormatValue(.InfoPropsActTime(nII), sActSampleSize)
						sRepTxt(5) = sssig & ValueFormatter.FormatValue(LookHiBndZ(nII), sNxtBnd)
						sRepTxt(6) = sssig & ValueFormatter.FormatValue(.InfoPropsAct(nII), sActSampleSize)

						' Six cells are sent: look number, two probabilities and three info
						' values. Slot 1 is still unused.
						ArgumentBridge.AppendNumberedValues(sRepTxt(0), 0, sRepTxt(2), 0, sRepTxt(3), 0, sRepTxt(4), 0, sRepTxt(5), 0, sRepTxt(6), 0, HeType, "", 0)
					End With

				Case 4
					With LookType(nLook)
						sRepTxt(0) = nII.ToString()
						' Designs 4 and 7 pair BE with BFE. In the upper branch, BFE.LoBndZ also
						' uses 1 - NormalCdf2. In the lower branch, BFE.HiBndZ uses NormalCdf2. So
						' the BFE column always takes the same tail form as the BE column beside
						' it.
						If LookType(0).AlternativeHypo = 2 Then
							dBnd = .BE.HiBndZ(nII)
							If dBnd = dUBnd Or dBnd = -dUBnd Then
								sRepTxt(2) = ValueFormatter.FormatValue(-1.7E+308, sBndCumReject)
							Else
								sRepTxt(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(dBnd), sBndPow)
							End If
							dBnd = .BFE.LoBndZ(nII)
							If dBnd = dUBnd Or dBnd = -dUBnd Then
								sRepTxt(3) = ValueFormatter.FormatValue(-1.7E+308, sBndCumReject)
							Else
								sRepTxt(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(dBnd), sBndPow)
							End If
						Else
							dBnd = .BE.LoBndZ(nII)
							If dBnd = dUBnd Or dBnd = -dUBnd Then
								sRepTxt(2) = ValueFormatter.FormatValue(-1.7E+308, sBndCumReject)
							Else
								sRepTxt(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(dBnd), sBndPow)
							End If
							dBnd = .BFE.HiBndZ(nII)
							If dBnd = dUBnd Or dBnd = -dUBnd Then
								sRepTxt(3) = ValueFormatter.FormatValue(-1.7E+308, sBndCumReject)
							Else
								sRepTxt(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(dBnd), sBndPow)
							End If
						End If
						sRepTxt(4) = sssig & ValueFormatter.FormatValue(.InfoPropsActTime(nII), sActSampleSize)
						sRepTxt(5) = sssig & ValueFormatter.FormatValue(LookHiBndZ(nII), sNxtBnd)
						sRepTxt(6) = sssig & ValueFormatter.FormatValue(.InfoPropsAct(nII), sActSampleSize)

						ArgumentBridge.AppendNumberedValues(sRepTxt(0), 0, sRepTxt(2), 0, sRepTxt(3), 0, sRepTxt(4), 0, sRepTxt(5), 0, sRepTxt(6), 0, HeType, "", 0)
					End With

				' Designs 5/6 carry four probability columns: BE, BFE, BH and BFH. The BE/BFE pair
				' follows the design-4 rules. The BH/BFH pair takes the opposite side and the
				' opposite tail form.
				Case 5, 6
					With LookType(nLook)
						sRepTxt(0) = nII.ToString()
						If LookType(0).GSDesign = 5 Then LookType(0).AlternativeHypo = 2
						If LookType(0).AlternativeHypo = 2 Then
							dBnd = .BE.HiBndZ(nII)
							If dBnd = dUBnd Or dBnd = -dUBnd Then
								sRepTxt(2) = ValueFormatter.FormatValue(-1.7E+308, sBndCumReject)
							Else
								sRepTxt(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(dBnd), sBndPow)
							End If
							dBnd = .BFE.LoBndZ(nII)
							If dBnd = dUBnd Or dBnd = -dUBnd Then
								sRepTxt(3) = ValueFormatter.FormatValue(-1.7E+308, sBndCumReject)
							Else
								sRepTxt(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(dBnd), sBndPow)
							End If
							dBnd = .BH.LoBndZ(nII)
							If dBnd = dUBnd Or dBnd = -dUBnd Then
								sRepTxt(5) = ValueFormatter.FormatValue(-1.7E+308, sBndCumReject)
							Else
								sRepTxt(5) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(dBnd), sBndPow)
							End If
							dBnd = .BFH.HiBndZ(nII)
							If dBnd = dUBnd Or dBnd = -dUBnd Then
								sRepTxt(6) = ValueFormatter.FormatValue(-1.7E+308, sBndCumReject)
							Else
								sRepTxt(6) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(dBnd), sBndPow)
							End If
						Else
							dBnd = .BE.LoBndZ(nII)
							If dBnd = dUBnd Or dBnd = -dUBnd Then
								sRepTxt(2) = ValueFormatter.FormatValue(-1.7E+308, sBndCumReject)
							Else
								sRepTxt(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(dBnd), sBndPow)
							End If
							dBnd = .BFE.HiBndZ(nII)
							If dBnd = dUBnd Or dBnd = -dUBnd Then
								sRepTxt(3) = ValueFormatter.FormatValue(-1.7E+308, sBndCumReject)
							Else
								sRepTxt(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(dBnd), sBndPow)
							End If
							dBnd = .BH.HiBndZ(nII)
							If dBnd = dUBnd Or dBnd = -dUBnd Then
								sRepTxt(5) = ValueFormatter.FormatValue(-1.7E+308, sBndCumReject)
							Else
								sRepTxt(5) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(dBnd), sBndPow)
							End If
							dBnd = .BFH.LoBndZ(nII)
							If dBnd = dUBnd Or dBnd = -dUBnd Then
								sRepTxt(6) = ValueFormatter.FormatValue(-1.7E+308, sBndCumReject)
							Else
								sRepTxt(6) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(dBnd), sBndPow)
							End If
						End If
						' Slot 4 is skipped here. The probabilities fill 2, 3, 5 and 6, and the
						' three info values move up to slots 7 to 9.
						sRepTxt(7) = sssig & ValueFormatter.FormatValue(.InfoPropsActTime(nII), sActSampleSize)
						sRepTxt(8) = sssig & ValueFormatter.FormatValue(LookHiBndZ(nII), sNxtBnd)
						sRepTxt(9) = sssig & ValueFormatter.FormatValue(.InfoPropsAct(nII), sActSampleSize)

						' Nine cells are sent in slot order 0, 2, 3, 5, 6, 7, 8, 9. Leaving out 1
						' and 4 keeps the unfilled slots out of the row.
						ArgumentBridge.AppendNumberedValues(sRepTxt(0), 0, sRepTxt(2), 0, sRepTxt(3), 0, sRepTxt(5), 0, sRepTxt(6), 0, sRepTxt(7), 0, sRepTxt(8), 0, sRepTxt(9), 0, HeType, "", 0)
					End With

				' Design 7 builds its row exactly as design 4 does, so both cases need the same
				' edits.
				Case 7
					With LookType(nLook)
						sRepTxt(0) = nII.ToString()
						If LookType(0).AlternativeHypo = 2 Then
							dBnd = .BE.HiBndZ(nII)
							If dBnd = dUBnd Or dBnd = -dUBnd Then
								sRepTxt(2) = ValueFormatter.FormatValue(-1.7E+308, sBndCumReject)
							Else
								sRepTxt(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(dBnd), sBndPow)
							End If
							dBnd = .BFE.LoBndZ(nII)
							If dBnd = dUBnd Or dBnd = -dUBnd Then
								sRepTxt(3) = ValueFormatter.FormatValue(-1.7E+308, sBndCumReject)
							Else
								sRepTxt(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(dBnd), sBndPow)
							End If
						Else
							dBnd = .BE.LoBndZ(nII)
							If dBnd = dUBnd Or dBnd = -dUBnd Then
								sRepTxt(2) = ValueFormatter.FormatValue(-1.7E+308, sBndCumReject)
							Else
								sRepTxt(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(dBnd), sBndPow)
							End If
							dBnd = .BFE.HiBndZ(nII)
							If dBnd = dUBnd Or dBnd = -dUBnd Then
								sRepTxt(3) = ValueFormatter.FormatValue(-1.7E+308, sBndCumReject)
							Else
								sRepTxt(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(dBnd), sBndPow)
							End If
						End If
						sRepTxt(4) = sssig & ValueFormatter.FormatValue(.InfoPropsActTime(nII), sActSampleSize)
						sRepTxt(5) = sssig & ValueFormatter.FormatValue(LookHiBndZ(nII), sNxtBnd)
						sRepTxt(6) = sssig & ValueFormatter.FormatValue(.InfoPropsAct(nII), sActSampleSize)

						ArgumentBridge.AppendNumberedValues(sRepTxt(0), 0, sRepTxt(2), 0, sRepTxt(3), 0, sRepTxt(4), 0, sRepTxt(5), 0, sRepTxt(6), 0, HeType, "", 0)
					End With

				' Designs 8/9 repeat the design 5/6 row, including the forcing for design 8.
				' Changes to one pair must be copied to the other.
				Case 8, 9
					With LookType(nLook)
						sRepTxt(0) = nII.ToString()
						If LookType(0).GSDesign = 8 Then LookType(0).AlternativeHypo = 2
						If LookType(0).AlternativeHypo = 2 Then
							dBnd = .BE.HiBndZ(nII)
							If dBnd = dUBnd Or dBnd = -dUBnd Then
								sRepTxt(2) = ValueFormatter.FormatValue(-1.7E+308, sBndCumReject)
							Else
								sRepTxt(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(dBnd), sBndPow)
							End If
							dBnd = .BFE.LoBndZ(nII)
							If dBnd = dUBnd Or dBnd = -dUBnd Then
								sRepTxt(3) = ValueFormatter.FormatValue(-1.7E+308, sBndCumReject)
							Else
								sRepTxt(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(dBnd), sBndPow)
							End If
							dBnd = .BH.LoBndZ(nII)
							If dBnd = dUBnd Or dBnd = -dUBnd Then
								sRepTxt(5) = ValueFormatter.FormatValue(-1.7E+308, sBndCumReject)
							Else
								sRepTxt(5) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(dBnd), sBndPow)
							End If
							dBnd = .BFH.HiBndZ(nII)
							If dBnd = dUBnd Or dBnd = -dUBnd Then
								sRepTxt(6) = ValueFormatter.FormatValue(-1.7E+308, sBndCumReject)
							Else
								sRepTxt(6) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(dBnd), sBndPow)
							End If
						Else
							dBnd = .BE.LoBndZ(nII)
							If dBnd = dUBnd Or dBnd = -dUBnd Then
								sRepTxt(2) = ValueFormatter.FormatValue(-1.7E+308, sBndCumReject)
							Else
								sRepTxt(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(dBnd), sBndPow)
							End If
							dBnd = .BFE.HiBndZ(nII)
							If dBnd = dUBnd Or dBnd = -dUBnd Then
								sRepTxt(3) = ValueFormatter.FormatValue(-1.7E+308, sBndCumReject)
							Else
								sRepTxt(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(dBnd), sBndPow)
							End If
							dBnd = .BH.HiBndZ(nII)
							If dBnd = dUBnd Or dBnd = -dUBnd Then
								sRepTxt(5) = ValueFormatter.FormatValue(-1.7E+308, sBndCumReject)
							Else
								sRepTxt(5) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(dBnd), sBndPow)
							End If
							dBnd = .BFH.LoBndZ(nII)
							If dBnd = dUBnd Or dBnd = -dUBnd Then
								sRepTxt(6) = ValueFormatter.FormatValue(-1.7E+308, sBndCumReject)
							Else
								sRepTxt(6) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(dBnd), sBndPow)
							End If
						End If
						sRepTxt(7) = sssig & ValueFormatter.FormatValue(.InfoPropsActTime(nII), sActSampleSize)
						sRepTxt(8) = sssig & ValueFormatter.FormatValue(LookHiBndZ(nII), sNxtBnd)
						' InfoPropsAct and InfoPropsActTime share the sActSampleSize format.
						' LookHiBndZ for the look is shaped with sNxtBnd.
						sRepTxt(9) = sssig & ValueFormatter.FormatValue(.InfoPropsAct(nII), sActSampleSize)

						' This row has the same nine cells as the design 5/6 row. It must match
						' the header lines written for designs 8/9.
						ArgumentBridge.AppendNumberedValues(sRepTxt(0), 0, sRepTxt(2), 0, sRepTxt(3), 0, sRepTxt(5), 0, sRepTxt(6), 0, sRepTxt(7), 0, sRepTxt(8), 0, sRepTxt(9), 0, HeType, "", 0)
					End With
			End Select
		Next

		' This is called once, after every row has been added, and it runs even when the loop
		' wrote nothing. All the layout and size arguments are fixed here rather than taken from
		' the caller.
		ArgumentBridge.ApplyReportSettings(HeType, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
	End Sub

End Module
