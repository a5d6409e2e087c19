' Builds a report table of per-look boundary values and writes it into the report object passed
' in. A header block is written once, before the first row: a title, two subheadings, then column
' headings that depend on the design. Each look from 1 to lookCount then adds one row, whose cells
' come from the bound arrays of looks(lookIndex) after scaling and formatting. The design code and
' hypothesis flag on looks(0) choose which bound arrays and columns appear, and the layout call
' runs only after all rows are in place.
Option Strict Off
Option Explicit On

Partial Module BoundaryTableWriter
	
	''' <summary>
	''' Every parameter is ByRef, so the caller sees rowCount, rowValues and any fields changed on
	''' looks after return. rowCount ends equal to lookCount when lookCount is at least 1, and 0
	''' otherwise.
	''' </summary>
	Private Sub WriteBoundaryReport(ByRef lookIndex As Integer, ByRef rowCount As Integer, ByRef lookCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rulers() As PanelObjects.RulerType, ByRef scaleFactor As Double, ByRef maxValueFormat As String, ByRef otherFormat As String, ByRef boundFormat As String, ByRef proportionFormat As String, ByRef rowValues() As Object, ByRef report As PanelObjects.HeType)
		
		Dim prefix As String
		Dim headerDone As Integer
		
		rowCount = 0
		headerDone = 0
		' Clears the first cumulative entry of looks(lookIndex).BE.LoSpentCum before any row is
		' written; nothing in the loop below reads it.
		looks(lookIndex).BE.LoSpentCum(0) = 0.0#
		' prefix stays empty throughout, so in every case the proportion cell is only the
		' formatted InfoPropsAct value.
		prefix = ""
		
		' Looks are numbered from 1. If lookCount is below 1 the body never runs, leaving no
		' header and no rows, but the layout settings at the end still apply.
		For look = 1 To lookCount
			
			' On the first pass both counters are 0. headerDone becomes 1 and rowCount 1 before
			' the second pass, so the header block runs exactly once per call.
			If rowCount = 0 Or headerDone = 0 Then
				
				headerDone = 1
				ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1941536), 0, report)
				
				' The maximum value is read from InfoMaxVal at index lookIndex, not at a look
				' number. This subheading takes its value from looks(lookIndex), while the next
				' one reads looks(0).
				ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, NumberFormatter.FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), maxValueFormat), 0, report, 3)
				ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, report, 3)
				
				DesignModel.PrepareLook(looks(0), report)
				
				' Each header branch writes as many column headings as its row branch adds cells:
				' three for design 1, four for 2, 3, 4 and 7, and six for 5, 6, 8 and 9. A design
				' code outside 1 to 9 gets no column headings and no rows, though rowCount still
				' grows.
				Select Case looks(0).GSDesign
					Case 1
						ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74411), 0, report)
						ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1012407), 0, report)
					Case 2, 3
						' Setting AlternativeHypo to 2 here changes looks(0) for the caller too.
						' Because it happens before the first row, the row branch sees the same
						' value.
						If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2
						ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
						ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1012407), 0, report)
					Case 4
						ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
						ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, report)
					Case 5, 6
						If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2
						ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
						' The hypothesis flag chooses between two pairs of headings. It must agree
						' with the row branch below, which uses the same test to pick upper or
						' lower bound arrays.
						If looks(0).AlternativeHypo = 2 Then
							ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
						Else
							ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
						End If
						ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, report)
					Case 7
						ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
						ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, report)
					Case 8, 9
						If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2
						ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
						If looks(0).AlternativeHypo = 2 Then
							ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941738), 0, "", 0, StringTable.GetResourceString(1941779), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
						Else
							ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941820), 0, "", 0, StringTable.GetResourceString(1941861), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
						End If
						ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941902), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1941923), 0, StringTable.GetResourceString(1012407), 0, report)
				End Select
				
			End If
			
			' rowCount counts loop passes, including passes for an unmatched design code that
			' append nothing.
			rowCount = 1 + rowCount
			
			' A fresh 21-slot array each pass means no cell from the previous row carries over.
			' Slot 1 is never filled, and after return the caller's rowValues holds the last row.
			ReDim rowValues(20)
			
			Select Case looks(0).GSDesign
				
				Case 1
					
					rowValues(0) = look.ToString
					' When AlternativeHypo is 2 the upper bound array is shown, otherwise the
					' lower one. Each value first goes through FormatBound with scaleFactor, then
					' is formatted with boundFormat.
					If looks(0).AlternativeHypo = 2 Then
						rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(look), scaleFactor), boundFormat)
					Else
						rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(look), scaleFactor), boundFormat)
					End If
					' InfoPropsAct and the bound arrays are indexed by look number, so each must
					' cover indices 1 through lookCount.
					rowValues(3) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), proportionFormat)
					
					ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, report, "", 0)
					
				Case 2, 3
					
					rowValues(0) = look.ToString
					If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2
					
					' The second bound column always takes the side opposite to BE. For example,
					' design 2 at look 3 forces the flag to 2, giving cells "3", BE.HiBndZ(3),
					' BH.LoBndZ(3) and InfoPropsAct(3), each scaled and formatted.
					If looks(0).AlternativeHypo = 2 Then
						rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(look), scaleFactor), boundFormat)
						rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.LoBndZ(look), scaleFactor), boundFormat)
					Else
						rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(look), scaleFactor), boundFormat)
						rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.HiBndZ(look), scaleFactor), boundFormat)
					End If
					rowValues(4) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), proportionFormat)
					
					ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, report, "", 0)
					
					
				' Designs 4 and 7 fill the same four cells in the same way, pairing BE with the
				' opposite side of BFE.
				Case 4
					rowValues(0) = look.ToString
					If looks(0).AlternativeHypo = 2 Then
						rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(look), scaleFactor), boundFormat)
						rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(look), scaleFactor), boundFormat)
					Else
						rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(look), scaleFactor), boundFormat)
						rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(look), scaleFactor), boundFormat)
					End If
					rowValues(4) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), proportionFormat)
					
					ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, report, "", 0)
					
				Case 5, 6
					
					rowValues(0) = look.ToString
					If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2
					
					' Six cells are filled: BE and BFE on opposite sides, then BH and BFH on
					' opposite sides, with BH on the same side as BFE. With the flag at 2 that
					' gives upper, lower, lower, upper; otherwise lower, upper, upper, lower.
					If looks(0).AlternativeHypo = 2 Then
						
						rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(look), scaleFactor), boundFormat)
						rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(look), scaleFactor), boundFormat)
						
						rowValues(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.LoBndZ(look), scaleFactor), boundFormat)
						rowValues(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.HiBndZ(look), scaleFactor), boundFormat)
					Else
						
						rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(look), scaleFactor), boundFormat)
						rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(look), scaleFactor), boundFormat)
						
						rowValues(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.HiBndZ(look), scaleFactor), boundFormat)
						rowValues(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.LoBndZ(look), scaleFactor), boundFormat)
						
					End If
					
					rowValues(6) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), proportionFormat)
					
					ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)
					
				Case 7
					
					rowValues(0) = look.ToString
					If looks(0).AlternativeHypo = 2 Then
						
						rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(look), scaleFactor), boundFormat)
						rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(look), scaleFactor), boundFormat)
						
					Else
						
						rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(look), scaleFactor), boundFormat)
						rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(look), scaleFactor), boundFormat)
						
					End If
					
					rowValues(4) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), proportionFormat)
					
					ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, report, "", 0)
					
					
				' Uses the same six-cell layout as designs 5 and 6, with design 8 forcing the flag
				' to 2 just as design 5 does.
				Case 8, 9
					
					rowValues(0) = look.ToString
					
					If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2
					
					If looks(0).AlternativeHypo = 2 Then
						
						rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(look), scaleFactor), boundFormat)
						rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(look), scaleFactor), boundFormat)
						
						rowValues(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.LoBndZ(look), scaleFactor), boundFormat)
						rowValues(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.HiBndZ(look), scaleFactor), boundFormat)
					Else
						
						rowValues(2) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(look), scaleFactor), boundFormat)
						rowValues(3) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(look), scaleFactor), boundFormat)
						
						rowValues(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.HiBndZ(look), scaleFactor), boundFormat)
						rowValues(5) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.LoBndZ(look), scaleFactor), boundFormat)
						
					End If
					
					rowValues(6) = prefix & NumberFormatter.FormatValue(looks(lookIndex).InfoPropsAct(look), proportionFormat)
					ArgumentBridge.AppendNumberedValues(rowValues(0), 0, rowValues(2), 0, rowValues(3), 0, rowValues(4), 0, rowValues(5), 0, rowValues(6), 0, report, "", 0)
					
			End Select
			
		Next 
		
		' Runs once after the loop, so the layout settings cover the header and every appended
		' row. It also runs when no rows were written.
		ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1, 0.25!, 0.5!, 1, 0.5!, 0.5!, 0.5!, 0.5!, 0.25!, 0.25!, 0.25!, 0.5!, 0.5!)
		
	End Sub
	
End Module
