' Builds a tabular design report into the passed report object in three stages: a header written
' once before the first row, one data row per row of the results grid, and a footer followed by
' fixed layout settings. The header's title and subheadings depend on testType and on the first
' look's AlternativeHypo. looks(0).GSDesign picks both the column-header rows and how many result
' columns each data row carries, so those two Select blocks must be changed together. For some
' designs, writing the header also overwrites looks(0).AlternativeHypo in the caller's array.
Partial Module BoundaryReport8

	''' <summary>
	''' Reads rows 1 through rowCount of results, so results needs at least rowCount + 1 rows and,
	''' for designs 5, 6, 8 and 9, twelve columns. Row 0 is never read. rowCounter is reset here and
	''' ends equal to rowCount.
	''' </summary>
	Private Sub WriteDesignReport(ByRef testType As Integer, ByRef lookIndex As Integer, ByRef rowCount As Integer, ByRef looks As DesignModel.LookType(), ByRef rowCounter As Integer, ByRef value1 As Double, ByRef value2 As Double, ByRef footerValue1 As Double, ByRef footerValue2 As Double, ByRef lookCount As Integer, ByRef alpha As Double, ByRef alphaFlag As Boolean,
										   ByRef panel As Pass2023.PanelFrm, ByRef meanSettings As DesignModel.GSMeanType, ByRef reportMode As Integer, ByRef value3 As Double, ByRef text1 As String, ByRef text2 As String, ByRef text3 As String, ByRef text4 As String, ByRef results As Object(,),
										   ByRef rulers() As PanelObjects.RulerType, ByRef report As PanelObjects.HeType)
		' Never changes, so every Del lookup below reads Del(1).
		Dim deltaIndex As Integer = 1
		Dim headerWritten As Integer = 0

		rowCounter = 0
		For row As Integer = 1 To rowCount


			' Both counters are zero only on the first pass, so the header is written once, just
			' before row 1. With a rowCount of 0 the loop body never runs and only the footer is
			' written.
			If rowCounter = 0 Or headerWritten = 0 Then
				headerWritten = 1
				If testType = 0 Then
					Select Case looks(0).AlternativeHypo


						Case 1
							ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1946421), 0, report)
						Case Else
							ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1946510), 0, report)

					End Select


				Else

					' Non-zero testType titles the report with the Delta of the look at lookIndex,
					' while every other header value comes from looks(0).
					ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1944032) + CStr(looks(lookIndex).Del(deltaIndex).Delta), 0, report)

				End If


				' lookCount is formatted with zero decimal places.
				ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1109407), 0, NumberFormatter.FormatValue(lookCount, 0), 0, report, 3)
				ArgumentBridge.AddFirstSubheading(RandomSource.FormatAlpha(alpha, alphaFlag, StringTable.GetResourceString(102516)), 2, report, 3)
				DesignModel.PrepareLook(looks(0), report)
				DesignModel.AddLookOptions(reportMode, looks(0), report)
				ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, report, 3)
				ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1946601), 0, looks(0).NIM, 0, report, 3)

				If testType = 0 Then
					Select Case looks(0).AlternativeHypo


						Case 1
							' Shows the M2 value, the NIM and the derived bound. Example: with M2
							' = 10 and NIM = 2 this branch shows 12, and the branch below shows 10
							' - 2 = 8.
							ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(921225), 0, CStr(looks(0).Del(deltaIndex).M2) + StringTable.GetResourceString(1946660) + CStr(looks(0).Del(deltaIndex).M2) + StringTable.GetResourceString(1946683) + CStr(looks(0).NIM) + StringTable.GetResourceString(248742) + CStr(looks(0).Del(deltaIndex).M2 + looks(0).NIM), 0, report, 3)
						Case Else
							ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(921225), 0, CStr(looks(0).Del(deltaIndex).M2) + StringTable.GetResourceString(1946690) + CStr(looks(0).Del(deltaIndex).M2) + StringTable.GetResourceString(1767) + CStr(looks(0).NIM) + StringTable.GetResourceString(248742) + CStr(looks(0).Del(deltaIndex).M2 - looks(0).NIM), 0, report, 3)
					End Select


					ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(910529), 0, looks(0).Del(deltaIndex).M2, 0, report, 3)
					Select Case looks(0).AlternativeHypo


						Case 1
							' NIM is shown as is for AlternativeHypo 1 and negated otherwise, so
							' NIM = 2 appears as -2 in the other branch, matching the subtraction
							' above.
							ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(920682), 0, StringTable.GetResourceString(1946713) & CStr(looks(0).NIM), 0, report, 3)
						Case Else
							ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(920682), 0, StringTable.GetResourceString(1946730) + CStr(-looks(0).NIM), 0, report, 3)
					End Select
				Else
					' For other test types, the stored M1, M2 and Delta are shown directly rather
					' than derived from NIM.
					ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(921225), 0, looks(0).Del(deltaIndex).M1, 0, report, 3)
					ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(910529), 0, looks(0).Del(deltaIndex).M2, 0, report, 3)
					ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(920682), 0, looks(0).Del(deltaIndex).Delta, 0, report, 3)
				End If

				' Only the first entries of Sigma1 and Sigma2 are reported.
				ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(910580), 0, meanSettings.Sigma1(0), 0, report, 3)
				ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(910610), 0, meanSettings.Sigma2(0), 0, report, 3)


				' Writes the column-header rows. Design 1 gets five columns, designs 2, 3, 4 and 7
				' get seven, and designs 5, 6, 8 and 9 get eleven, matching the value counts of
				' the data rows written below. A GSDesign outside 1 to 9 writes no column headers.
				Select Case looks(0).GSDesign

					Case 1
						ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(1585809), 0, report)
						ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0, report)
					Case 2, 3
						' Design 2 forces AlternativeHypo to 2 on the caller's first look, while
						' design 3 keeps its own value; the change outlives this call.
						If (looks(0).GSDesign = 2) Then looks(0).AlternativeHypo = 2
						ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(1965760), 0, StringTable.GetResourceString(1965801), 0, report)
						ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0, report)

					Case 4
						ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(1965842), 0, StringTable.GetResourceString(1965879), 0, report)
						ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0, report)

					Case 5, 6
						' Because design 5 is forced to AlternativeHypo 2 before the test below,
						' only design 6 can reach the Else header line.
						If (looks(0).GSDesign = 5) Then looks(0).AlternativeHypo = 2
						If looks(0).AlternativeHypo = 2 Then
							ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(1965916), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(1965957), 0, report)
						Else
							ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(1966000), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(1966041), 0, report)
						End If
						ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(1965760), 0, "", 0, StringTable.GetResourceString(1966084), 0, "", 0, StringTable.GetResourceString(1966125), 0, "", 0, StringTable.GetResourceString(1966166), 0, report)
						ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, report)

					Case 7
						ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(1965842), 0, StringTable.GetResourceString(1965879), 0, report)
						ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0, report)

					Case 8, 9
						' Same rule as designs 5 and 6: design 8 is forced to AlternativeHypo 2,
						' and design 9 keeps its own value for the choice below.
						If (looks(0).GSDesign = 8) Then looks(0).AlternativeHypo = 2
						If looks(0).AlternativeHypo = 2 Then
							ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(1965916), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(1965957), 0, report)
						Else
							ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(1966000), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(1966041), 0, report)
						End If
						ArgumentBridge.InvokeLateCall("", 0, "", 0, "", 0, StringTable.GetResourceString(1965760), 0, "", 0, StringTable.GetResourceString(1966084), 0, "", 0, StringTable.GetResourceString(1966125), 0, "", 0, StringTable.GetResourceString(1966166), 0, report)
						ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, report)

				End Select


			End If


			' Counts the rows written, which also keeps the header condition false after the first
			' row.
			rowCounter += 1

			' Every branch passes columns 0, 1 and 2, then continues from column 4, so column 3 of
			' results is never written. A GSDesign outside 1 to 9 writes no data row, but
			' rowCounter has already been increased.
			Select Case looks(0).GSDesign

				Case 1
					ArgumentBridge.AppendNumberedValues(results(row, 0), 0, results(row, 1), 0, results(row, 2), 0, results(row, 4), 0, results(row, 5), 0, report, "", 0)
				Case 2, 3
					ArgumentBridge.AppendNumberedValues(results(row, 0), 0, results(row, 1), 0, results(row, 2), 0, results(row, 4), 0, results(row, 5), 0, results(row, 6), 0, results(row, 7), 0, report, "", 0)
				Case 4
					ArgumentBridge.AppendNumberedValues(results(row, 0), 0, results(row, 1), 0, results(row, 2), 0, results(row, 4), 0, results(row, 5), 0, results(row, 6), 0, results(row, 7), 0, report, "", 0)
				Case 5, 6
					' The eleven-value rows are written through InvokeLateBound rather than
					' AppendNumberedValues.
					ArgumentBridge.InvokeLateBound(results(row, 0), 0, results(row, 1), 0, results(row, 2), 0, results(row, 4), 0, results(row, 5), 0, results(row, 6), 0, results(row, 7), 0, results(row, 8), 0, results(row, 9), 0, results(row, 10), 0, results(row, 11), 0, report, "", 0)
				Case 7
					ArgumentBridge.AppendNumberedValues(results(row, 0), 0, results(row, 1), 0, results(row, 2), 0, results(row, 4), 0, results(row, 5), 0, results(row, 6), 0, results(row, 7), 0, report, "", 0)
				Case 8, 9
					ArgumentBridge.InvokeLateBound(results(row, 0), 0, results(row, 1), 0, results(row, 2), 0, results(row, 4), 0, results(row, 5), 0, results(row, 6), 0, results(row, 7), 0, results(row, 8), 0, results(row, 9), 0, results(row, 10), 0, results(row, 11), 0, report, "", 0)

			End Select

		Next

		' The footer follows the last data row and is written even when no rows were output.
		ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1944825), 0, report, 0)
		' reportMode 1 ends with a blank line and two fixed lines. Any other mode adds a blank
		' line, then appends footerValue1 and footerValue2, converted with CStr, to their labels.
		If reportMode = 1 Then
			ArgumentBridge.WriteFirstFooter("", 0, report, 0)
			ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1970148), 0, report, 0)
			ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1970320), 0, report, 0)
		Else

			ArgumentBridge.WriteFirstFooter("", 0, report, 0)
			ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1970492) + CStr(footerValue1), 0, report, 0)
			ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1970517) + CStr(footerValue2), 0, report, 0)
		End If


		' Layout settings are applied last, after all header, row and footer content has been
		' added to report.
		ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1, 0.25, 0.5, 1, 0.5, 0.5, 0.5, 0.5, 0.25, 0.25, 0.25, 0.5, 0.5)



	End Sub


End Module
