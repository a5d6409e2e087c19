' Writes one simulation results table into the output report. It adds a header block built from
' the first look's design, a pair of column-heading rows chosen by that look's GSDesign, one data
' line per results row, and then a footer. The header block is written only on the first pass
' through the row loop. Every label comes from StringTable resources joined to values taken from
' looks, meanSettings and the count and measure arguments. GSDesign decides both the heading
' layout and which results columns each row carries, and the routine ends by applying a fixed set
' of layout settings to output.
Partial Module BoundaryReport5
	''' <summary>
	''' rowsWritten is reset here and handed back as the number of data lines added: rowCount when
	''' rowCount is at least 1, otherwise 0. The looks array is shared with the caller, so any
	''' change this routine makes to looks(0).AlternativeHypo is still there after it returns.
	''' </summary>
	Private Sub WriteSequentialReport(ByRef testKind As Integer, ByRef lookIndex As Integer, ByRef rowCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rowsWritten As Integer, ByRef extraValue1 As Double, ByRef extraValue2 As Double, ByRef footerValue1 As Double, ByRef footerValue2 As Double, ByRef countValue As Integer, ByRef measureValue As Double, ByRef measureFlag As Boolean, ByRef panel As Pass2023.PanelFrm, ByRef meanSettings As DesignModel.GSMeanType, ByRef outputMode As Integer, ByRef extraValue3 As Double, ByRef text1 As String, ByRef text2 As String, ByRef text3 As String, ByRef text4 As String, ByRef results(,) As Object, ByRef rulers() As PanelObjects.RulerType, ByRef output As PanelObjects.HeType)
		' Fixed at 1, so every Del value in the header comes from the same entry.
		Dim deltaIndex As Integer = 1
		Dim headerWritten As Integer = 0
		rowsWritten = 0
		For row As Integer = 1 To rowCount
			' Both counters start at 0, so the header is written only on row 1. After that
			' headerWritten is 1 and rowsWritten is at least 1. If rowCount is below 1 the loop
			' never runs, and the report gets the footer and settings but no header.
			If rowsWritten = 0 Or headerWritten = 0 Then
				headerWritten = 1
				' When testKind is 0, the title depends on whether AlternativeHypo is exactly 1;
				' every other value falls through to the second title.
				If testKind = 0 Then
					Select Case looks(0).AlternativeHypo
						Case 1
							ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1948017), 0, output)
						Case Else
							ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1948106), 0, output)
					End Select
				Else
					' For any other testKind, the title ends with the Delta of looks(lookIndex),
					' while all the other header lines read looks(0). For example, a Delta of 0.5
					' appends "0.5" as CStr renders it.
					ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1944032) & CStr(looks(lookIndex).Del(deltaIndex).Delta), 0, output)
				End If
				' countValue is formatted through NumberFormatter with a second argument of 0
				' before it is shown.
				ArgumentBridge.AddFirstSubheading(CObj(StringTable.GetResourceString(1109407)), 0, CObj(NumberFormatter.FormatValue(countValue, 0)), 0, output, 3)
				ArgumentBridge.AddFirstSubheading(CObj(RandomSource.FormatMeasure(measureValue, measureFlag, StringTable.GetResourceString(102516))), 2, output, 3)
				' PrepareLook runs on looks(0) before WriteLookSettings writes that look's
				' settings for the given outputMode.
				DesignModel.PrepareLook(looks(0), output)
				DesignModel.WriteLookSettings(outputMode, looks(0), output)
				ArgumentBridge.AddFirstSubheading(CObj(StringTable.GetResourceString(878214)), 0, CObj(looks(0).AltHypoStr), 0, output, 3)
				ArgumentBridge.AddFirstSubheading(CObj(StringTable.GetResourceString(1948193)), 0, CObj(looks(0).NIM), 0, output, 3)
				If testKind = 0 Then
					Select Case looks(0).AlternativeHypo
						Case 1
							' The second text joins M2, M2 again, NIM and a computed result. For
							' AlternativeHypo 1 the result is M2 minus NIM, so M2 = 10 and NIM = 2
							' end with "8".
							ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(921225), 0, CStr(looks(0).Del(deltaIndex).M2) & StringTable.GetResourceString(1948242) & CStr(looks(0).Del(deltaIndex).M2) & StringTable.GetResourceString(1767) & CStr(looks(0).NIM) & StringTable.GetResourceString(248742) & CStr(looks(0).Del(deltaIndex).M2 - looks(0).NIM), 0, output, 3)
						Case Else
							' For any other AlternativeHypo the result is M2 plus NIM, so M2 = 10
							' and NIM = 2 end with "12".
							ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(921225), 0, CStr(looks(0).Del(deltaIndex).M2) & StringTable.GetResourceString(1948263) & CStr(looks(0).Del(deltaIndex).M2) & StringTable.GetResourceString(1946683) & CStr(looks(0).NIM) & StringTable.GetResourceString(248742) & CStr(looks(0).Del(deltaIndex).M2 + looks(0).NIM), 0, output, 3)
					End Select
					ArgumentBridge.AddFirstSubheading(CObj(StringTable.GetResourceString(910529)), 0, CObj(looks(0).Del(deltaIndex).M2), 0, output, 3)
					Select Case looks(0).AlternativeHypo
						Case 1
							' Shows the negated NIM after its label, so NIM 2 appears as "-2". The
							' branch below shows NIM unchanged.
							ArgumentBridge.AddFirstSubheading(CObj(StringTable.GetResourceString(920682)), 0, CObj(StringTable.GetResourceString(1948284) & CStr(-looks(0).NIM)), 0, output, 3)
						Case Else
							ArgumentBridge.AddFirstSubheading(CObj(StringTable.GetResourceString(920682)), 0, CObj(StringTable.GetResourceString(1948301) & CStr(looks(0).NIM)), 0, output, 3)
					End Select
				Else
					' When testKind is not 0, M1, M2 and Delta are shown as plain values with no
					' derived arithmetic.
					ArgumentBridge.AddFirstSubheading(CObj(StringTable.GetResourceString(921225)), 0, CObj(looks(0).Del(deltaIndex).M1), 0, output, 3)
					ArgumentBridge.AddFirstSubheading(CObj(StringTable.GetResourceString(910529)), 0, CObj(looks(0).Del(deltaIndex).M2), 0, output, 3)
					ArgumentBridge.AddFirstSubheading(CObj(StringTable.GetResourceString(920682)), 0, CObj(looks(0).Del(deltaIndex).Delta), 0, output, 3)
				End If
				' Only element 0 of each Sigma array is reported.
				ArgumentBridge.AddFirstSubheading(CObj(StringTable.GetResourceString(910580)), 0, CObj(meanSettings.Sigma1(0)), 0, output, 3)
				ArgumentBridge.AddFirstSubheading(CObj(StringTable.GetResourceString(910610)), 0, CObj(meanSettings.Sigma2(0)), 0, output, 3)
				' Each design writes two heading rows whose cell count matches the values its data
				' rows carry: five for design 1; seven for designs 2, 3, 4 and 7; eleven for
				' designs 5, 6, 8 and 9. A GSDesign outside 1 to 9 gets no heading rows.
				Select Case looks(0).GSDesign
					Case 1
						ArgumentBridge.InvokeLateCall(CObj(""), 0, CObj(""), 0, CObj(""), 0, CObj(StringTable.GetResourceString(33828)), 0, CObj(StringTable.GetResourceString(1585809)), 0, output)
						ArgumentBridge.InvokeLateCall(CObj(StringTable.GetResourceString(74400)), 0, CObj(StringTable.GetResourceString(247324)), 0, CObj(StringTable.GetResourceString(247329)), 0, CObj(StringTable.GetResourceString(1585809)), 0, CObj(StringTable.GetResourceString(1221231)), 0, output)
					Case 2, 3
						' This assignment comes after the title and the comparison lines have
						' already used the caller's AlternativeHypo. Only later reads, including
						' those in the caller, see the value 2.
						If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2
						ArgumentBridge.InvokeLateCall(CObj(""), 0, CObj(""), 0, CObj(""), 0, CObj(StringTable.GetResourceString(1965760)), 0, CObj(StringTable.GetResourceString(1965801)), 0, output)
						ArgumentBridge.InvokeLateCall(CObj(StringTable.GetResourceString(74400)), 0, CObj(StringTable.GetResourceString(247324)), 0, CObj(StringTable.GetResourceString(247329)), 0, CObj(StringTable.GetResourceString(1585809)), 0, CObj(StringTable.GetResourceString(1221231)), 0, CObj(StringTable.GetResourceString(1585809)), 0, CObj(StringTable.GetResourceString(1221231)), 0, output)
					Case 4
						ArgumentBridge.InvokeLateCall(CObj(""), 0, CObj(""), 0, CObj(""), 0, CObj(StringTable.GetResourceString(1965842)), 0, CObj(StringTable.GetResourceString(1965879)), 0, output)
						ArgumentBridge.InvokeLateCall(CObj(StringTable.GetResourceString(74400)), 0, CObj(StringTable.GetResourceString(247324)), 0, CObj(StringTable.GetResourceString(247329)), 0, CObj(StringTable.GetResourceString(1585809)), 0, CObj(StringTable.GetResourceString(1221231)), 0, CObj(StringTable.GetResourceString(1585809)), 0, CObj(StringTable.GetResourceString(1221231)), 0, output)
					Case 5, 6
						' Design 5 forces AlternativeHypo to 2, so it always takes the first
						' heading below. Design 6 keeps the value it came in with.
						If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2
						' Only the exact value 2 selects this heading; any other value takes the
						' Else branch.
						If looks(0).AlternativeHypo = 2 Then
							ArgumentBridge.InvokeLateCall(CObj(""), 0, CObj(""), 0, CObj(""), 0, CObj(StringTable.GetResourceString(1965916)), 0, CObj(""), 0, CObj(""), 0, CObj(""), 0, CObj(StringTable.GetResourceString(1965957)), 0, output)
						Else
							ArgumentBridge.InvokeLateCall(CObj(""), 0, CObj(""), 0, CObj(""), 0, CObj(StringTable.GetResourceString(1966000)), 0, CObj(""), 0, CObj(""), 0, CObj(""), 0, CObj(StringTable.GetResourceString(1966041)), 0, output)
						End If
						' The upper heading row places a label over every second cell after the
						' leading three blanks, spanning the eleven data columns.
						ArgumentBridge.InvokeLateCall(CObj(""), 0, CObj(""), 0, CObj(""), 0, CObj(StringTable.GetResourceString(1965760)), 0, CObj(""), 0, CObj(StringTable.GetResourceString(1966084)), 0, CObj(""), 0, CObj(StringTable.GetResourceString(1966125)), 0, CObj(""), 0, CObj(StringTable.GetResourceString(1966166)), 0, output)
						ArgumentBridge.InvokeLateCall(CObj(StringTable.GetResourceString(74400)), 0, CObj(StringTable.GetResourceString(247324)), 0, CObj(StringTable.GetResourceString(247329)), 0, CObj(StringTable.GetResourceString(1944818)), 0, CObj(StringTable.GetResourceString(247186)), 0, CObj(StringTable.GetResourceString(1944818)), 0, CObj(StringTable.GetResourceString(247186)), 0, CObj(StringTable.GetResourceString(1944818)), 0, CObj(StringTable.GetResourceString(247186)), 0, CObj(StringTable.GetResourceString(1944818)), 0, CObj(StringTable.GetResourceString(247186)), 0, output)
					Case 7
						ArgumentBridge.InvokeLateCall(CObj(""), 0, CObj(""), 0, CObj(""), 0, CObj(StringTable.GetResourceString(1965842)), 0, CObj(StringTable.GetResourceString(1965879)), 0, output)
						ArgumentBridge.InvokeLateCall(CObj(StringTable.GetResourceString(74400)), 0, CObj(StringTable.GetResourceString(247324)), 0, CObj(StringTable.GetResourceString(247329)), 0, CObj(StringTable.GetResourceString(1585809)), 0, CObj(StringTable.GetResourceString(1221231)), 0, CObj(StringTable.GetResourceString(1585809)), 0, CObj(StringTable.GetResourceString(1221231)), 0, output)
					Case 8, 9
						' Same forcing as in designs 5 and 6: design 8 is set to 2, and design 9
						' keeps the incoming value.
						If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2
						If looks(0).AlternativeHypo = 2 Then
							ArgumentBridge.InvokeLateCall(CObj(""), 0, CObj(""), 0, CObj(""), 0, CObj(StringTable.GetResourceString(1965916)), 0, CObj(""), 0, CObj(""), 0, CObj(""), 0, CObj(StringTable.GetResourceString(1965957)), 0, output)
						Else
							ArgumentBridge.InvokeLateCall(CObj(""), 0, CObj(""), 0, CObj(""), 0, CObj(StringTable.GetResourceString(1966000)), 0, CObj(""), 0, CObj(""), 0, CObj(""), 0, CObj(StringTable.GetResourceString(1966041)), 0, output)
						End If
						ArgumentBridge.InvokeLateCall(CObj(""), 0, CObj(""), 0, CObj(""), 0, CObj(StringTable.GetResourceString(1965760)), 0, CObj(""), 0, CObj(StringTable.GetResourceString(1966084)), 0, CObj(""), 0, CObj(StringTable.GetResourceString(1966125)), 0, CObj(""), 0, CObj(StringTable.GetResourceString(1966166)), 0, output)
						ArgumentBridge.InvokeLateCall(CObj(StringTable.GetResourceString(74400)), 0, CObj(StringTable.GetResourceString(247324)), 0, CObj(StringTable.GetResourceString(247329)), 0, CObj(StringTable.GetResourceString(1944818)), 0, CObj(StringTable.GetResourceString(247186)), 0, CObj(StringTable.GetResourceString(1944818)), 0, CObj(StringTable.GetResourceString(247186)), 0, CObj(StringTable.GetResourceString(1944818)), 0, CObj(StringTable.GetResourceString(247186)), 0, CObj(StringTable.GetResourceString(1944818)), 0, CObj(StringTable.GetResourceString(247186)), 0, output)
				End Select
			End If
			' Counted before the design check, so a GSDesign outside 1 to 9 still adds to
			' rowsWritten even though no line is written.
			rowsWritten = rowsWritten + 1
			' Column 3 of results is never written in any design. Reads start at row 1, so results
			' needs rows 1 to rowCount, plus columns up to 5, 7 or 11 depending on the design.
			Select Case looks(0).GSDesign
				Case 1
					' Design 1 writes five values: columns 0, 1, 2, 4 and 5.
					ArgumentBridge.AppendNumberedValues(results(row, 0), 0, results(row, 1), 0, results(row, 2), 0, results(row, 4), 0, results(row, 5), 0, output, "", 0)
				Case 2, 3
					ArgumentBridge.AppendNumberedValues(results(row, 0), 0, results(row, 1), 0, results(row, 2), 0, results(row, 4), 0, results(row, 5), 0, results(row, 6), 0, results(row, 7), 0, output, "", 0)
				Case 4
					ArgumentBridge.AppendNumberedValues(results(row, 0), 0, results(row, 1), 0, results(row, 2), 0, results(row, 4), 0, results(row, 5), 0, results(row, 6), 0, results(row, 7), 0, output, "", 0)
				Case 5, 6
					' The eleven-column designs go through InvokeLateBound instead of
					' AppendNumberedValues. They write columns 0 to 2 and 4 to 11.
					ArgumentBridge.InvokeLateBound(results(row, 0), 0, results(row, 1), 0, results(row, 2), 0, results(row, 4), 0, results(row, 5), 0, results(row, 6), 0, results(row, 7), 0, results(row, 8), 0, results(row, 9), 0, results(row, 10), 0, results(row, 11), 0, output, "", 0)
				Case 7
					ArgumentBridge.AppendNumberedValues(results(row, 0), 0, results(row, 1), 0, results(row, 2), 0, results(row, 4), 0, results(row, 5), 0, results(row, 6), 0, results(row, 7), 0, output, "", 0)
				Case 8, 9
					ArgumentBridge.InvokeLateBound(results(row, 0), 0, results(row, 1), 0, results(row, 2), 0, results(row, 4), 0, results(row, 5), 0, results(row, 6), 0, results(row, 7), 0, results(row, 8), 0, results(row, 9), 0, results(row, 10), 0, results(row, 11), 0, output, "", 0)
			End Select
		Next row
		' This footer line is written even when no rows were output.
		ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1944825), 0, output, 0)
		' outputMode 1 gives two fixed text lines. Any other mode shows footerValue1 and
		' footerValue2 as CStr renders them.
		If outputMode = 1 Then
			ArgumentBridge.WriteFirstFooter("", 0, output, 0)
			ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1970148), 0, output, 0)
			ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1970320), 0, output, 0)
		Else
			ArgumentBridge.WriteFirstFooter("", 0, output, 0)
			ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1970492) & CStr(footerValue1), 0, output, 0)
			ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1970517) & CStr(footerValue2), 0, output, 0)
		End If
		' Applied once, after every header, row and footer line has been added.
		ArgumentBridge.ApplyReportSettings(output, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double], 1, 0.25, 0.5, 1, 0.5, 0.5, 0.5, 0.5, 0.25, 0.25, 0.25, 0.5, 0.5)
	End Sub
End Module
