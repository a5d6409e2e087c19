Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Pass2023.Enums
Partial Module BoundaryReport2
	
	Private Sub WriteBoundaryTable(ByRef i As Integer, ByRef Restart As Integer, ByRef NSL As Integer, ByRef IsRand() As DesignModel.LookType, ByRef ThisRule() As PanelObjects.RulerType, ByRef Sgn As Double, ByRef Label1 As String, ByRef Label2 As String, ByRef Label3 As String, ByRef PartOut As String, ByRef AllPartsAct() As Object, ByRef WhichOut As PanelObjects.HeType)

'Put in report the detail for each stage reflecting current ProbVals
		Restart = 0
		Dim v As String
		Dim HeaderDone As Integer = 0
		Dim k As Integer
		' Stage 0 of this cumulative series on IsRand(i) is set to zero on every call, whatever it
		' held before. The caller sees this change.
		IsRand(i).BE.LoSpentCum(0) = 0
		v = ""
		For k = 1 To NSL

			' Restart is zeroed above and HeaderDone is set here, so the header is written only on
			' stage 1. If NSL is below 1, the loop never runs, no header or rows appear, and
			' Restart stays 0.
			If Restart = 0 Or HeaderDone = 0 Then
				HeaderDone = 1
				ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1941536), 0, WhichOut)
				ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, ValueFormatter.FormatValue(IsRand(i).InfoMaxVal(i), Label1), 0, WhichOut, 3)
				ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, IsRand(0).AltHypoStr, 0, WhichOut, 3)
				DesignModel.PrepareLook(IsRand(0), WhichOut)
				' Design type and direction always come from IsRand(0), while every printed value
				' comes from IsRand(i). The number of headings written here must match the values
				' each row case appends: three for design 1, four for designs 2, 3, 4 and 7, and
				' six for designs 5, 6, 8 and 9.
				Select Case IsRand(0).GSDesign

					Case 1
						ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74411), 0, WhichOut)
						ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1012407), 0, WhichOut)

					Case 2, 3

						' Designs 2, 5 and 8 force AlternativeHypo to 2 on IsRand(0) itself. The
						' change outlasts this call, so the caller sees the new direction.
						If IsRand(0).GSDesign = 2 Then IsRand(0).AlternativeHypo = 2
						ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, WhichOut)
						ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1012407), 0, WhichOut)

					Case 4
						ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, WhichOut)
						ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, WhichOut)

					Case 5, 6
						If IsRand(0).GSDesign = 5 Then IsRand(0).AlternativeHypo = 2
						ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, WhichOut)
						If IsRand(0).AlternativeHypo = 2 Then
							ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, WhichOut)
						Else
							ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, WhichOut)
						End If
						ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, WhichOut)

					Case 7
						ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, WhichOut)
						ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, WhichOut)

					Case 8, 9
						If IsRand(0).GSDesign = 8 Then IsRand(0).AlternativeHypo = 2
						ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, WhichOut)
						If IsRand(0).AlternativeHypo = 2 Then
							ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, WhichOut)
						Else
							ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, WhichOut)
						End If
						ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, WhichOut)

				End Select

			End If


			' Restart is ByRef, so after the loop the caller holds the number of stage rows
			' written, which equals NSL.
			Restart = Restart + 1

			' Reallocating on every stage resets all 21 slots to Nothing, so no value from the
			' previous stage can carry into this row. Slot 1 is never filled or passed on.
			ReDim AllPartsAct(20)

			Select Case IsRand(0).GSDesign


				Case 1
					AllPartsAct(0) = k.ToString()
					If IsRand(0).AlternativeHypo = 2 Then
						AllPartsAct(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(IsRand(i).BE.HiBndZ(k), Sgn), Label3)
					Else
						AllPartsAct(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(IsRand(i).BE.LoBndZ(k), Sgn), Label3)
					End If
					AllPartsAct(3) = v & ValueFormatter.FormatValue(IsRand(i).InfoPropsAct(k), PartOut)
					' Each element is wrapped in parentheses, which passes a copy. The callee
					' therefore cannot write back into AllPartsAct, even through a ByRef
					' parameter.
					ArgumentBridge.AppendNumberedValues((AllPartsAct(0)), 0, (AllPartsAct(2)), 0, (AllPartsAct(3)), 0, WhichOut, "", 0)


				Case 2, 3
					AllPartsAct(0) = k.ToString()
					' The rows set this again on every stage, so they use the direction the header
					' chose even though the header is written only once.
					If IsRand(0).GSDesign = 2 Then IsRand(0).AlternativeHypo = 2
					' With AlternativeHypo 2, the first bound column reads HiBndZ and the second
					' reads LoBndZ. Otherwise the two sides swap.
					If IsRand(0).AlternativeHypo = 2 Then
						AllPartsAct(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(IsRand(i).BE.HiBndZ(k), Sgn), Label3)
						AllPartsAct(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(IsRand(i).BH.LoBndZ(k), Sgn), Label3)
					Else
						AllPartsAct(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(IsRand(i).BE.LoBndZ(k), Sgn), Label3)
						AllPartsAct(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(IsRand(i).BH.HiBndZ(k), Sgn), Label3)
					End If
					AllPartsAct(4) = v & ValueFormatter.FormatValue(IsRand(i).InfoPropsAct(k), PartOut)
					ArgumentBridge.AppendNumberedValues((AllPartsAct(0)), 0, (AllPartsAct(2)), 0, (AllPartsAct(3)), 0, (AllPartsAct(4)), 0, WhichOut, "", 0)


				Case 4
					AllPartsAct(0) = k.ToString()
					If IsRand(0).AlternativeHypo = 2 Then
						AllPartsAct(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(IsRand(i).BE.HiBndZ(k), Sgn), Label3)
						AllPartsAct(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(IsRand(i).BFE.LoBndZ(k), Sgn), Label3)
					Else
						AllPartsAct(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(IsRand(i).BE.LoBndZ(k), Sgn), Label3)
						AllPartsAct(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(IsRand(i).BFE.HiBndZ(k), Sgn), Label3)
					End If
					AllPartsAct(4) = v & ValueFormatter.FormatValue(IsRand(i).InfoPropsAct(k), PartOut)
					ArgumentBridge.AppendNumberedValues((AllPartsAct(0)), 0, (AllPartsAct(2)), 0, (AllPartsAct(3)), 0, (AllPartsAct(4)), 0, WhichOut, "", 0)


				Case 5, 6
					AllPartsAct(0) = k.ToString()
					If IsRand(0).GSDesign = 5 Then IsRand(0).AlternativeHypo = 2
					If IsRand(0).AlternativeHypo = 2 Then
						AllPartsAct(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(IsRand(i).BE.HiBndZ(k), Sgn), Label3)
						AllPartsAct(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(IsRand(i).BFE.LoBndZ(k), Sgn), Label3)
						AllPartsAct(4) = ValueFormatter.FormatValue(DesignModel.FormatBound(IsRand(i).BH.LoBndZ(k), Sgn), Label3)
						AllPartsAct(5) = ValueFormatter.FormatValue(DesignModel.FormatBound(IsRand(i).BFH.HiBndZ(k), Sgn), Label3)
					Else
						AllPartsAct(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(IsRand(i).BE.LoBndZ(k), Sgn), Label3)
						AllPartsAct(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(IsRand(i).BFE.HiBndZ(k), Sgn), Label3)
						AllPartsAct(4) = ValueFormatter.FormatValue(DesignModel.FormatBound(IsRand(i).BH.HiBndZ(k), Sgn), Label3)
						AllPartsAct(5) = ValueFormatter.FormatValue(DesignModel.FormatBound(IsRand(i).BFH.LoBndZ(k), Sgn), Label3)
					End If
					AllPartsAct(6) = v & ValueFormatter.FormatValue(IsRand(i).InfoPropsAct(k), PartOut)
					ArgumentBridge.AppendNumberedValues((AllPartsAct(0)), 0, (AllPartsAct(2)), 0, (AllPartsAct(3)), 0, (AllPartsAct(4)), 0, (AllPartsAct(5)), 0, (AllPartsAct(6)), 0, WhichOut, "", 0)


				Case 7
					AllPartsAct(0) = k.ToString()
					If IsRand(0).AlternativeHypo = 2 Then
						AllPartsAct(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(IsRand(i).BE.HiBndZ(k), Sgn), Label3)
						AllPartsAct(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(IsRand(i).BFE.LoBndZ(k), Sgn), Label3)
					Else
						AllPartsAct(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(IsRand(i).BE.LoBndZ(k), Sgn), Label3)
						AllPartsAct(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(IsRand(i).BFE.HiBndZ(k), Sgn), Label3)
					End If
					AllPartsAct(4) = v & ValueFormatter.FormatValue(IsRand(i).InfoPropsAct(k), PartOut)
					ArgumentBridge.AppendNumberedValues((AllPartsAct(0)), 0, (AllPartsAct(2)), 0, (AllPartsAct(3)), 0, (AllPartsAct(4)), 0, WhichOut, "", 0)

				' This case matches cases 5 and 6 line for line, and case 7 matches case 4. A
				' column change in one must be copied to its twin, in both the header and the row
				' blocks.
				Case 8, 9

					AllPartsAct(0) = k.ToString()
					If IsRand(0).GSDesign = 8 Then IsRand(0).AlternativeHypo = 2
					If IsRand(0).AlternativeHypo = 2 Then
						AllPartsAct(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(IsRand(i).BE.HiBndZ(k), Sgn), Label3)
						AllPartsAct(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(IsRand(i).BFE.LoBndZ(k), Sgn), Label3)
						AllPartsAct(4) = ValueFormatter.FormatValue(DesignModel.FormatBound(IsRand(i).BH.LoBndZ(k), Sgn), Label3)
						AllPartsAct(5) = ValueFormatter.FormatValue(DesignModel.FormatBound(IsRand(i).BFH.HiBndZ(k), Sgn), Label3)
					Else
						AllPartsAct(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(IsRand(i).BE.LoBndZ(k), Sgn), Label3)
						AllPartsAct(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(IsRand(i).BFE.HiBndZ(k), Sgn), Label3)
						AllPartsAct(4) = ValueFormatter.FormatValue(DesignModel.FormatBound(IsRand(i).BH.HiBndZ(k), Sgn), Label3)
						AllPartsAct(5) = ValueFormatter.FormatValue(DesignModel.FormatBound(IsRand(i).BFH.LoBndZ(k), Sgn), Label3)
					End If
					AllPartsAct(6) = v & ValueFormatter.FormatValue(IsRand(i).InfoPropsAct(k), PartOut)
					ArgumentBridge.AppendNumberedValues((AllPartsAct(0)), 0, (AllPartsAct(2)), 0, (AllPartsAct(3)), 0, (AllPartsAct(4)), 0, (AllPartsAct(5)), 0, (AllPartsAct(6)), 0, WhichOut, "", 0)

			End Select

		Next

		' Layout settings are applied once, after the last row, so they cover the whole table.
		' They are applied even when no rows were written.
		ArgumentBridge.ApplyReportSettings(WhichOut, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1, 0.25, 0.5, 1, 0.5, 0.5, 0.5, 0.5, 0.25, 0.25, 0.25, 0.5, 0.5)

	End Sub
End Module
