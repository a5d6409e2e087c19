' Builds a single design summary report in the HeType passed as output. It sets a title, writes a
' heading pair and a panel-driven entry, then appends label/value rows. Which rows appear depends
' on looks(0).GSDesign, boundaryMode, the boundary Binding and NumSkipped fields, and whether
' stageIndex is the last stage. Layout settings are applied only after every row is in place. As a
' side effect, the routine zeroes counter and looks(stageIndex).BE.LoSpentCum(0), and the caller
' sees both changes because they are passed ByRef.
Imports Pass2023.Enums
Imports Microsoft
Imports System.Windows.Forms.VisualStyles.VisualStyleElement

Partial Module BoundaryProbabilityCalculator

	''' <summary>
	''' Design-level fields (GSDesign, NumStages, boundary names, means, hypothesis text) are always
	''' read from looks(0). Only the per-stage information values come from looks(stageIndex), so
	''' stageIndex must be a valid index into looks.
	''' </summary>
	Private Sub WriteDesignReport(ByRef reportMode As Integer, ByRef reportNumber As Integer, ByRef showOptional As Integer, ByRef optionalValue As Double, ByRef countValue As Integer, ByRef extraValue As Integer, ByRef thirdValue As Double, ByRef secondValue As Double, ByRef stageIndex As Integer, ByRef counter As Integer, ByRef looks() As LookType, ByRef hypoValue As Double, ByRef boundaryMode As Integer, ByRef hypoFormat As String, ByRef infoFormat As String, ByRef rulers() As RulerType, ByRef panelObjs() As PanelObjType, ByRef output As HeType)

		Dim headings() As String

		' Both resets reach the caller through ByRef. The write to LoSpentCum(0) needs
		' looks(stageIndex).BE.LoSpentCum to be allocated already, or it fails before any output
		' is written.
		counter = 0
		looks(stageIndex).BE.LoSpentCum(0) = 0

		' A reportMode of exactly 1 gives a fixed title; any other value uses a second prefix
		' followed by the report number, so reportNumber 3 yields that prefix text with "3"
		' appended.
		If (reportMode = 1) Then
			Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1940645), 0, output)
		Else
			Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1940682) + reportNumber.ToString, 0, output)
		End If

		' The two heading strings are sent as one pair in a single call, first text then second
		' text.
		headings = New String() {StringTable.GetResourceString(124842), StringTable.GetResourceString(281129)}
		Call ArgumentBridge.InvokeLateCall(headings(0), 0, headings(1), 0, output)
		Call ArgumentBridge.WriteComboEntry(panelObjs, output, "")

		Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940743), 0, looks(0).NumStages.ToString, 0, output, "", 0)

		' Each boundary (BE, BH, BFE, BFH) gets a skipped-looks row only when its NumSkipped is
		' above zero. The value comes from panelObjs 1058, 1059, 1060 and 1061 respectively,
		' always from Values2(0). Cases 1 and 2 produce identical output, and a GSDesign outside 1
		' to 9 adds no row here.
		Select Case looks(0).GSDesign
			Case 1
				If (looks(0).BE.NumSkipped > 0) Then
					Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panelObjs(1058).Values2(0), 0, output, "", 0)
				End If
			Case 2
				If (looks(0).BE.NumSkipped > 0) Then
					Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panelObjs(1058).Values2(0), 0, output, "", 0)
				End If
			' Cases 3 and 6 label BE with a different resource than cases 1, 2, 4 and 5, and case
			' 6 also uses its own labels for BFE and BFH, matching case 9.
			Case 3
				If (looks(0).BE.NumSkipped > 0) Then
					Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935431), 0, panelObjs(1058).Values2(0), 0, output, "", 0)
				End If
				If (looks(0).BH.NumSkipped > 0) Then
					Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935486), 0, panelObjs(1059).Values2(0), 0, output, "", 0)
				End If
			Case 4
				If (looks(0).BE.NumSkipped > 0) Then
					Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panelObjs(1058).Values2(0), 0, output, "", 0)
				End If
				If (looks(0).BFE.NumSkipped > 0) Then
					Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panelObjs(1060).Values2(0), 0, output, "", 0)
				End If
			Case 5
				If (looks(0).BE.NumSkipped > 0) Then
					Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panelObjs(1058).Values2(0), 0, output, "", 0)
				End If
				If (looks(0).BFE.NumSkipped > 0) Then
					Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panelObjs(1060).Values2(0), 0, output, "", 0)
				End If
			Case 6
				If (looks(0).BE.NumSkipped > 0) Then
					Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935431), 0, panelObjs(1058).Values2(0), 0, output, "", 0)
				End If
				If (looks(0).BH.NumSkipped > 0) Then
					Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935486), 0, panelObjs(1059).Values2(0), 0, output, "", 0)
				End If
				If (looks(0).BFE.NumSkipped > 0) Then
					Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935592), 0, panelObjs(1060).Values2(0), 0, output, "", 0)
				End If
				If (looks(0).BFH.NumSkipped > 0) Then
					Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935647), 0, panelObjs(1061).Values2(0), 0, output, "", 0)
				End If
			Case 7
				If (looks(0).BFE.NumSkipped > 0) Then
					Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panelObjs(1060).Values2(0), 0, output, "", 0)
				End If
			Case 8
				If (looks(0).BFE.NumSkipped > 0) Then
					Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panelObjs(1060).Values2(0), 0, output, "", 0)
				End If
			Case 9
				If (looks(0).BFE.NumSkipped > 0) Then
					Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935592), 0, panelObjs(1060).Values2(0), 0, output, "", 0)
				End If
				If (looks(0).BFH.NumSkipped > 0) Then
					Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935647), 0, panelObjs(1061).Values2(0), 0, output, "", 0)
				End If
		End Select

		' stageIndex is shown as plain integer text, so the displayed stage number is whatever
		' index the caller used into looks.
		Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940810), 0, stageIndex.ToString, 0, output, "", 0)
		Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935702), 0, looks(0).AltHypoStr, 0, output, "", 0)
		Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1946364), 0, looks(0).NIM, 0, output, "", 0)

		' With boundaryMode 0, one name row is written per boundary that GSDesign uses, following
		' the same case grouping as the skipped-looks block. Any nonzero mode replaces all of them
		' with one fixed label/value pair.
		If (boundaryMode = 0) Then
			Select Case looks(0).GSDesign
				Case 1
					Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, output, "", 0)
				Case 2
					Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, output, "", 0)
				Case 3
					Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935794), 0, looks(0).BE.Name, 0, output, "", 0)
					Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935867), 0, looks(0).BH.Name, 0, output, "", 0)
				Case 4
					Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, output, "", 0)
					Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, output, "", 0)
				Case 5
					Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, output, "", 0)
					Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, output, "", 0)
				Case 6
					Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935794), 0, looks(0).BE.Name, 0, output, "", 0)
					Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935985), 0, looks(0).BFE.Name, 0, output, "", 0)
					Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935867), 0, looks(0).BH.Name, 0, output, "", 0)
					Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1936056), 0, looks(0).BFH.Name, 0, output, "", 0)
				Case 7
					Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, output, "", 0)
				Case 8
					Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, output, "", 0)
				Case 9
					Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935985), 0, looks(0).BFE.Name, 0, output, "", 0)
					Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1936056), 0, looks(0).BFH.Name, 0, output, "", 0)
			End Select
		Else
			Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1936127), 0, StringTable.GetResourceString(1936172), 0, output, "", 0)
		End If

		' Cases 1 to 3 write no binding row. Cases 4, 5, 7 and 8 test only BFE.Binding: 0 selects
		' one text and any other value selects the other.
		Select Case looks(0).GSDesign
			Case 1

			Case 2

			Case 3

			Case 4, 7
				If (looks(0).BFE.Binding = 0) Then
					Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270393), 0, output, "", 0)
				Else
					Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270408), 0, output, "", 0)
				End If
			Case 5, 8
				If (looks(0).BFE.Binding = 0) Then
					Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270393), 0, output, "", 0)
				Else
					Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270408), 0, output, "", 0)
				End If
			Case 6, 9
				' When both flags are 0, one combined row uses the first text. Mixed flags give
				' two rows with separate labels, for example BFE 1 and BFH 0 gives the first row
				' the 270408 text and the second the 270393 text. Any other combination, including
				' values other than 0 and 1, falls to the combined row with the 270408 text.
				If (looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0) Then
					Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270393), 0, output, "", 0)
				ElseIf (looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1) Then
					Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940876), 0, StringTable.GetResourceString(270393), 0, output, "", 0)
					Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940919), 0, StringTable.GetResourceString(270408), 0, output, "", 0)
				ElseIf (looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0) Then
					Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940876), 0, StringTable.GetResourceString(270408), 0, output, "", 0)
					Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940919), 0, StringTable.GetResourceString(270393), 0, output, "", 0)
				Else
					Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270408), 0, output, "", 0)
				End If
		End Select

		' Only hypoValue is passed through FormatValue with a caller-supplied format; secondValue,
		' the two design means and countValue are passed unformatted.
		Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940962), 0, FormatValue(hypoValue, hypoFormat), 0, output, "", 0)
		Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940987), 0, secondValue, 0, output, "", 0)
		Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(86682), 0, looks(0).Mean1Design, 0, output, "", 0)
		Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1157486), 0, looks(0).Mean2Design, 0, output, "", 0)
		Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941252), 0, countValue, 0, output, "", 0)

		' The optional row appears only when showOptional is exactly 1; any other value omits it
		' without affecting the rows after it.
		If (showOptional = 1) Then
			Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941305), 0, optionalValue, 0, output, "", 0)
		End If

		Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941330), 0, thirdValue, 0, output, "", 0)

		' At the final stage (stageIndex equal to NumStages), two rows compare
		' InfoMaxVal(stageIndex) taken from looks(0) and from looks(stageIndex). Earlier stages
		' write only the looks(stageIndex) value, under a different label.
		If (stageIndex = looks(0).NumStages) Then
			Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941379), 0, FormatValue(looks(0).InfoMaxVal(stageIndex), infoFormat), 0, output, "", 0)
			Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941436), 0, FormatValue(looks(stageIndex).InfoMaxVal(stageIndex), infoFormat), 0, output, "", 0)
		Else
			Call ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941497), 0, FormatValue(looks(stageIndex).InfoMaxVal(stageIndex), infoFormat), 0, output, "", 0)
		End If

		' This flag is set before ApplyReportSettings and that call comes last, so the layout is
		' applied to the complete set of rows appended above.
		output.AutoReport.VariableDecimalsWithinColumns = True
		' Left layout, Minus1 decimal format, title kind 0 and double precision are fixed here.
		' The remaining Single arguments are constant fractions (1, 1/4, 1/2) rather than values
		' derived from the design.
		Call ArgumentBridge.ApplyReportSettings(output, MatrixPrinter.ReportLayout.Left, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, _Precision.[Double], 1.0!, 1.0! / 4, 1.0! / 2, 1, 1.0! / 2, 1.0! / 2, 1.0! / 2, 1.0! / 2, 1.0! / 4, 1.0! / 4, 1.0! / 4, 1.0! / 2, 1.0! / 2)

	End Sub

End Module
