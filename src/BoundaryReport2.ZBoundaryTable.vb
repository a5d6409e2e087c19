' Writes a stage-by-stage boundary table into a report. It writes one header block on the first
' stage, then one row per stage k from 1 to lookCount. Both the header layout and the row columns
' are chosen by looks(0).GSDesign, while every printed number is read from looks(lookIndex). Each
' bound goes through DesignModel.FormatBound with infiniteZ and then ValueFormatter.FormatValue
' with zFormat; the last column is InfoPropsAct(k) formatted with propFormat. Layout settings are
' applied to the report once all rows are in, and looks, rowCount and rowValues are changed in
' place for the caller.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Pass2023.Enums
Partial Module BoundaryReport2
	
	''' <summary>
	''' Every argument is ByRef, so the caller's looks, rowValues and rowCount reflect the writes
	''' made here. lookIndex selects the look whose BE, BH, BFE, BFH, InfoPropsAct and InfoMaxVal
	''' entries are printed, and infiniteZ is passed with every bound to DesignModel.FormatBound.
	''' </summary>
	Private Sub WriteBoundaryTable(ByRef lookIndex As Integer, ByRef rowCount As Integer, ByRef lookCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rulers() As PanelObjects.RulerType, ByRef infiniteZ As Double, ByRef infoFormat As String, ByRef unusedFormat As String, ByRef zFormat As String, ByRef propFormat As String, ByRef rowValues() As Object, ByRef report As PanelObjects.HeType)

'Put in report the detail for each stage reflecting current ProbVals
		rowCount = 0
		Dim prefix As String
		Dim HeaderDone As Integer = 0
		Dim k As Integer
		' Stage 0 of this cumulative series on looks(lookIndex) is set to zero on every call, whatever it
		' held before. The caller sees this change.
		looks(lookIndex).BE.LoSpentCum(0) = 0
		' prefix is put in front of every last-column value. It is set only here, so the last cell
		' holds just the formatted InfoPropsAct(k).
		prefix = ""
		For k = 1 To lookCount

			' rowCount is zeroed above and HeaderDone is set here, so the header is written only on
			' stage 1. If lookCount is below 1, the loop never runs, no header or rows appear, and
			' rowCount stays 0.
			If rowCount = 0 Or HeaderDone = 0 Then
				HeaderDone = 1
				' The title and both subheadings are written once, ahead of the design-specific
				' column headings. The first subheading shows InfoMaxVal(lookIndex) formatted with
				' infoFormat; the second shows the text from looks(0).AltHypoStr.
				ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1941536), 0, report)
				ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, ValueFormatter.FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), infoFormat), 0, report, 3)
				ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, report, 3)
				' PrepareLook runs before GSDesign and AlternativeHypo are read below, so the
				' Select sees any change it makes to looks(0).
				DesignModel.PrepareLook(looks(0), report)
				' Design type and direction always come from looks(0), while every printed value
				' comes from looks(lookIndex). The number of headings written here must match the values
				' each row case appends: three for design 1, four for designs 2, 3, 4 and 7, and
				' six for designs 5, 6, 8 and 9.
				Select Case looks(0).GSDesign

					Case 1
						' Design 1 writes two heading lines of three cells each, one per value
						' that its rows append.
						ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74411), 0, report)
						ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1012407), 0, report)

					Case 2, 3

						' Designs 2, 5 and 8 force AlternativeHypo to 2 on looks(0) itself. The
						' change outlasts this call, so the caller sees the new direction.
						If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2
						ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
						ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1012407), 0, report)

					Case 4
						ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
						ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, report)

					Case 5, 6
						If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2
						' Designs 5, 6, 8 and 9 write an extra two-cell heading line first. The
						' labels on the next line depend on AlternativeHypo, and design 5 was just
						' forced to 2, so it always takes the first label set.
						ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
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


			' rowCount is ByRef, so after the loop the caller holds the number of stage rows
			' written, which equals lookCount.
			rowCount = rowCount + 1

			' The array is reallocated as 21 empty slots (0 to 20) on every stage, so no value
			' carries over from the previous row. Because rowValues is ByRef, the caller ends up
			' holding the last stage's array. Slot 1 is never filled or passed.
			ReDim rowValues(20)

			' This row Select repeats the design choice made for the header. A GSDesign outside 1
			' to 9 matches no case here or above, so no column headings and no row values are
			' written, but rowCount still counts every stage.
			Select Case looks(0).GSDesign


				Case 1
					rowValues(0) = k.ToString()
					' AlternativeHypo = 2 takes the upper bound and any other value takes the
					' lower one. For example, at k = 2 with AlternativeHypo 1, the row is "2", the
					' formatted BE.LoBndZ(2), then InfoPropsAct(2).
					If looks(0).AlternativeHypo = 2 Then
						rowValues(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(k), infiniteZ), zFormat)
					Else
						rowValues(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(k), infiniteZ), zFormat)
					End If
					rowValues(3) = prefix & ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(k), propFormat)
					' Each element is wrapped in parentheses, which passes a copy. The callee
					' therefore cannot write back into rowValues, even through a ByRef
					' parameter.
					ArgumentBridge.AppendNumberedValues((rowValues(0)), 0, (rowValues(2)), 0, (rowValues(3)), 0, report, "", 0)


				Case 2, 3
					rowValues(0) = k.ToString()
					' Forcing again on every stage keeps design 2 rows on the AlternativeHypo = 2
					' branch, matching the labels its header used.
					If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2
					If looks(0).AlternativeHypo = 2 Then
						rowValues(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(k), infiniteZ), zFormat)
						' The two bound columns always take opposite sides. With AlternativeHypo 2
						' they are BE upper and BH lower; otherwise they are BE lower and BH
						' upper. For example, design 3 with AlternativeHypo 2 at k = 3 prints "3",
						' BE.HiBndZ(3), BH.LoBndZ(3), InfoPropsAct(3).
						rowValues(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.LoBndZ(k), infiniteZ), zFormat)
					Else
						rowValues(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(k), infiniteZ), zFormat)
						rowValues(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.HiBndZ(k), infiniteZ), zFormat)
					End If
					rowValues(4) = prefix & ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(k), propFormat)
					ArgumentBridge.AppendNumberedValues((rowValues(0)), 0, (rowValues(2)), 0, (rowValues(3)), 0, (rowValues(4)), 0, report, "", 0)


				Case 4
					rowValues(0) = k.ToString()
					If looks(0).AlternativeHypo = 2 Then
						rowValues(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(k), infiniteZ), zFormat)
						' Design 4, like design 7, pairs BE with BFE instead of BH, using the same
						' opposite-side rule.
						rowValues(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(k), infiniteZ), zFormat)
					Else
						rowValues(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(k), infiniteZ), zFormat)
						rowValues(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(k), infiniteZ), zFormat)
					End If
					rowValues(4) = prefix & ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(k), propFormat)
					ArgumentBridge.AppendNumberedValues((rowValues(0)), 0, (rowValues(2)), 0, (rowValues(3)), 0, (rowValues(4)), 0, report, "", 0)


				Case 5, 6
					rowValues(0) = k.ToString()
					If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2
					If looks(0).AlternativeHypo = 2 Then
						' The four bound columns alternate sides. With AlternativeHypo 2 they are
						' BE upper, BFE lower, BH lower and BFH upper. The other direction flips
						' each one. Together with stage and proportion, the row has six cells,
						' matching the six headings.
						rowValues(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(k), infiniteZ), zFormat)
						rowValues(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(k), infiniteZ), zFormat)
						rowValues(4) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.LoBndZ(k), infiniteZ), zFormat)
						rowValues(5) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.HiBndZ(k), infiniteZ), zFormat)
					Else
						rowValues(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(k), infiniteZ), zFormat)
						rowValues(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(k), infiniteZ), zFormat)
						rowValues(4) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.HiBndZ(k), infiniteZ), zFormat)
						rowValues(5) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.LoBndZ(k), infiniteZ), zFormat)
					End If
					rowValues(6) = prefix & ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(k), propFormat)
					ArgumentBridge.AppendNumberedValues((rowValues(0)), 0, (rowValues(2)), 0, (rowValues(3)), 0, (rowValues(4)), 0, (rowValues(5)), 0, (rowValues(6)), 0, report, "", 0)


				Case 7
					rowValues(0) = k.ToString()
					If looks(0).AlternativeHypo = 2 Then
						rowValues(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(k), infiniteZ), zFormat)
						rowValues(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(k), infiniteZ), zFormat)
					Else
						rowValues(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(k), infiniteZ), zFormat)
						rowValues(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(k), infiniteZ), zFormat)
					End If
					rowValues(4) = prefix & ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(k), propFormat)
					ArgumentBridge.AppendNumberedValues((rowValues(0)), 0, (rowValues(2)), 0, (rowValues(3)), 0, (rowValues(4)), 0, report, "", 0)

				Case 8, 9

					rowValues(0) = k.ToString()
					' Designs 8 and 9 fill the same six cells from the same sources as designs 5
					' and 6, and design 8 is forced to AlternativeHypo 2 just as design 5 is.
					If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2
					If looks(0).AlternativeHypo = 2 Then
						rowValues(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.HiBndZ(k), infiniteZ), zFormat)
						rowValues(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.LoBndZ(k), infiniteZ), zFormat)
						rowValues(4) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.LoBndZ(k), infiniteZ), zFormat)
						rowValues(5) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.HiBndZ(k), infiniteZ), zFormat)
					Else
						rowValues(2) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BE.LoBndZ(k), infiniteZ), zFormat)
						rowValues(3) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFE.HiBndZ(k), infiniteZ), zFormat)
						rowValues(4) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BH.HiBndZ(k), infiniteZ), zFormat)
						rowValues(5) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(lookIndex).BFH.LoBndZ(k), infiniteZ), zFormat)
					End If
					rowValues(6) = prefix & ValueFormatter.FormatValue(looks(lookIndex).InfoPropsAct(k), propFormat)
					ArgumentBridge.AppendNumberedValues((rowValues(0)), 0, (rowValues(2)), 0, (rowValues(3)), 0, (rowValues(4)), 0, (rowValues(5)), 0, (rowValues(6)), 0, report, "", 0)

			End Select

		Next

		' The settings are applied once, after the loop. They are applied even when lookCount is
		' below 1, so a report with no rows still receives this layout.
		ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1, 0.25, 0.5, 1, 0.5, 0.5, 0.5, 0.5, 0.25, 0.25, 0.25, 0.5, 0.5)

	End Sub
End Module
