' Builds a report table of boundary values for each look, shown as one-sided tail probabilities.
' On the first pass it writes a title, subheadings and column captions chosen by
' looks(0).GSDesign. Then, for each look, it converts z-scale bounds from looks(designIndex) with
' NormalCdf2 and appends one numbered row ending with the information proportion. The caller's
' looks array is changed in place: the first LoSpentCum entry is zeroed, and designs 2, 5 and 8
' force looks(0).AlternativeHypo to 2. Layout settings are applied once, after every row.
Partial Module BoundaryReport2
#Region "Methods"


			''' <summary>
			''' The design number and the hypothesis flag come from looks(0), but every bound and
			''' information array is read from looks(designIndex). Both entries must therefore be
			''' populated, and each array indexed here must reach lookCount. rowCount comes back as
			''' the number of looks counted, which is lookCount whenever lookCount is at least 1.
			''' </summary>
			Private Sub WriteSequentialBoundsReport(ByRef designIndex As Integer, ByRef rowCount As Integer, ByRef lookCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rulers() As PanelObjects.RulerType, ByRef infinityZ As Double, ByRef maxInfoFormat As String, ByRef extraFormat1 As String, ByRef extraFormat2 As String, ByRef infoFormat As String, ByRef probFormat As String, ByRef infiniteFormat As String, ByRef cells() As Object, ByRef report As PanelObjects.HeType)
				Dim valuePrefix As String
				' Any value the caller passed in is discarded, and the zero makes the header test
				' below fire on the first look.
				rowCount = 0
				' Together with rowCount this acts as a once-only flag: both become nonzero after
				' the first pass, so the Or condition holds only for iinf = 1.
				Dim headerWritten As Integer = 0
				' This write is made before any rows are read and persists after the call because
				' looks is passed ByRef.
				looks(designIndex).BE.LoSpentCum(0) = 0.0#
				' It stays empty throughout, so every information cell is just the formatted
				' number.
				valuePrefix = ""
				' If lookCount is below 1 the body never runs: no title, subheadings or captions
				' are written, rowCount stays 0, and only the final settings call touches report.
				For iinf = 1 To lookCount
					If rowCount = 0 Or headerWritten = 0 Then
						headerWritten = 1
						ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1941944), 0, report)
						' InfoMaxVal is indexed by designIndex on the designIndex look and
						' formatted with maxInfoFormat.
						ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, ValueFormatter.FormatValue(looks(designIndex).InfoMaxVal(designIndex), maxInfoFormat), 0, report, 3)
						ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, report, 3)
						' PrepareLook runs between the subheadings and the column captions, so
						' whatever it adds to report lands in that position.
						DesignModel.PrepareLook(looks(0), report)
						ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941981), 0, report, 3)
						' Each header branch emits as many captions per line as the matching data
						' branch emits cells: three for design 1, four for designs 2, 3, 4 and 7,
						' and six for designs 5, 6, 8 and 9, where two extra header lines come
						' first. A GSDesign outside 1 to 9 gets no column captions.
						Select Case looks(0).GSDesign
							Case 1
								ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(74411), 0, report)
								ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1012407), 0, report)
							Case 2, 3
								' Design 2 forces AlternativeHypo to 2 before any row is written,
								' while design 3 keeps the caller's setting. The same override is
								' repeated on every row, so captions and data agree.
								If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2
								ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
								ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1941655), 0, StringTable.GetResourceString(1941676), 0, StringTable.GetResourceString(1012407), 0, report)
							Case 4
								ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941614), 0, "", 0, StringTable.GetResourceString(74411), 0, report)
								ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(33872), 0, StringTable.GetResourceString(1012407), 0, report)
							Case 5, 6
								If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2
								ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(1941697), 0, report)
								' The second header line is chosen by AlternativeHypo, the same
								' flag that makes the rows swap between Hi and Lo arrays.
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
					' The count is taken before the Select, so a look whose design has no data
					' branch still increments rowCount.
					rowCount += 1
					' Reallocating gives a fresh 21-element array of Nothing for each look, so no
					' value carries over from the previous row. Index 1 is never filled, and index
					' 4 is unused in the six-value designs.
					ReDim cells(20)
					Select Case looks(0).GSDesign
						Case 1
							cells(0) = CStr(iinf)
							' With AlternativeHypo = 2 the upper bound is shown as the upper tail,
							' 1 - NormalCdf2(z); otherwise the lower bound is shown as
							' NormalCdf2(z). If NormalCdf2 is the standard normal distribution
							' function, a HiBndZ of 1.96 prints about 0.025, and a LoBndZ of -1.96
							' prints the same.
							If looks(0).AlternativeHypo = 2 Then
								Select Case looks(designIndex).BE.HiBndZ(iinf)
									' A bound exactly equal to plus or minus infinityZ skips the
									' probability conversion, and -1.7E+308 is formatted with
									' infiniteFormat instead. The match is exact equality, so a
									' bound merely close to infinityZ is still converted.
									Case infinityZ, -infinityZ
										cells(2) = ValueFormatter.FormatValue(-1.7E+308, infiniteFormat)
									Case Else
										cells(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(looks(designIndex).BE.HiBndZ(iinf)), probFormat)
								End Select
							Else
								Select Case looks(designIndex).BE.LoBndZ(iinf)
									Case infinityZ, -infinityZ
										cells(2) = ValueFormatter.FormatValue(-1.7E+308, infiniteFormat)
									Case Else
										cells(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(looks(designIndex).BE.LoBndZ(iinf)), probFormat)
								End Select
							End If
							' valuePrefix is prepended to the formatted InfoPropsAct entry for
							' this look.
							cells(3) = valuePrefix & ValueFormatter.FormatValue(looks(designIndex).InfoPropsAct(iinf), infoFormat)
							' Only the filled cells are passed, in column order, so the unused
							' index 1 never reaches the report.
							ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, report, "", 0)
						Case 2, 3
							cells(0) = CStr(iinf)
							' This repeats the header's override on every row, so for design 2 the
							' Else branch below is never taken.
							If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2
							If looks(0).AlternativeHypo = 2 Then
								Select Case looks(designIndex).BE.HiBndZ(iinf)
									Case infinityZ, -infinityZ
										cells(2) = ValueFormatter.FormatValue(-1.7E+308, infiniteFormat)
									Case Else
										cells(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(looks(designIndex).BE.HiBndZ(iinf)), probFormat)
								End Select
								' Designs 2 and 3 pair BE with BH in opposite directions. With the
								' flag at 2, BE's upper bound becomes an upper tail and BH's lower
								' bound a lower tail; otherwise BE's lower bound becomes a lower
								' tail and BH's upper bound an upper tail.
								Select Case looks(designIndex).BH.LoBndZ(iinf)
									Case infinityZ, -infinityZ
										cells(3) = ValueFormatter.FormatValue(-1.7E+308, infiniteFormat)
									Case Else
										cells(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(looks(designIndex).BH.LoBndZ(iinf)), probFormat)
								End Select
							Else
								Select Case looks(designIndex).BE.LoBndZ(iinf)
									Case infinityZ, -infinityZ
										cells(2) = ValueFormatter.FormatValue(-1.7E+308, infiniteFormat)
									Case Else
										cells(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(looks(designIndex).BE.LoBndZ(iinf)), probFormat)
								End Select
								Select Case looks(designIndex).BH.HiBndZ(iinf)
									Case infinityZ, -infinityZ
										cells(3) = ValueFormatter.FormatValue(-1.7E+308, infiniteFormat)
									Case Else
										cells(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(looks(designIndex).BH.HiBndZ(iinf)), probFormat)
								End Select
							End If
							cells(4) = valuePrefix & ValueFormatter.FormatValue(looks(designIndex).InfoPropsAct(iinf), infoFormat)
							ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, report, "", 0)
						' Design 4 forces no override, so the caller's AlternativeHypo alone
						' decides the branch.
						Case 4
							cells(0) = CStr(iinf)
							If looks(0).AlternativeHypo = 2 Then
								Select Case looks(designIndex).BE.HiBndZ(iinf)
									Case infinityZ, -infinityZ
										cells(2) = ValueFormatter.FormatValue(-1.7E+308, infiniteFormat)
									Case Else
										cells(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(looks(designIndex).BE.HiBndZ(iinf)), probFormat)
								End Select
								' Here BFE's lower bound uses the upper-tail form, 1 - NormalCdf2,
								' whereas BH's lower bound in designs 2 and 3 uses NormalCdf2
								' directly. With the same distribution function, z = -1.0 gives
								' about 0.84 here rather than 0.16.
								Select Case looks(designIndex).BFE.LoBndZ(iinf)
									Case infinityZ, -infinityZ
										cells(3) = ValueFormatter.FormatValue(-1.7E+308, infiniteFormat)
									Case Else
										cells(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(looks(designIndex).BFE.LoBndZ(iinf)), probFormat)
								End Select
							Else
								Select Case looks(designIndex).BE.LoBndZ(iinf)
									Case infinityZ, -infinityZ
										cells(2) = ValueFormatter.FormatValue(-1.7E+308, infiniteFormat)
									Case Else
										cells(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(looks(designIndex).BE.LoBndZ(iinf)), probFormat)
								End Select
								' In this path the BE lower bound and the BFE upper bound are both
								' shown as NormalCdf2(z), with no subtraction.
								Select Case looks(designIndex).BFE.HiBndZ(iinf)
									Case infinityZ, -infinityZ
										cells(3) = ValueFormatter.FormatValue(-1.7E+308, infiniteFormat)
									Case Else
										cells(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(looks(designIndex).BFE.HiBndZ(iinf)), probFormat)
								End Select
							End If
							cells(4) = valuePrefix & ValueFormatter.FormatValue(looks(designIndex).InfoPropsAct(iinf), infoFormat)
							ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, report, "", 0)
						' Designs 5 and 6 put all four bound sets in one row: cells 2 and 3 from
						' BE and BFE, cells 5 and 6 from BH and BFH. Index 4 is left empty, and
						' design 5 forces the flag to 2 as the header did.
						Case 5, 6
							cells(0) = CStr(iinf)
							If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2
							If looks(0).AlternativeHypo = 2 Then
								Select Case looks(designIndex).BE.HiBndZ(iinf)
									Case infinityZ, -infinityZ
										cells(2) = ValueFormatter.FormatValue(-1.7E+308, infiniteFormat)
									Case Else
										cells(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(looks(designIndex).BE.HiBndZ(iinf)), probFormat)
								End Select
								Select Case looks(designIndex).BFE.LoBndZ(iinf)
									Case infinityZ, -infinityZ
										cells(3) = ValueFormatter.FormatValue(-1.7E+308, infiniteFormat)
									Case Else
										cells(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(looks(designIndex).BFE.LoBndZ(iinf)), probFormat)
								End Select
								' In the flag-2 path, BH's lower and BFH's upper bounds are both
								' shown as NormalCdf2(z), while BE and BFE above use 1 -
								' NormalCdf2. The Else path swaps both the array and the tail form
								' for each of these four cells.
								Select Case looks(designIndex).BH.LoBndZ(iinf)
									Case infinityZ, -infinityZ
										cells(5) = ValueFormatter.FormatValue(-1.7E+308, infiniteFormat)
									Case Else
										cells(5) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(looks(designIndex).BH.LoBndZ(iinf)), probFormat)
								End Select
								Select Case looks(designIndex).BFH.HiBndZ(iinf)
									Case infinityZ, -infinityZ
										cells(6) = ValueFormatter.FormatValue(-1.7E+308, infiniteFormat)
									Case Else
										cells(6) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(looks(designIndex).BFH.HiBndZ(iinf)), probFormat)
								End Select
							Else
								Select Case looks(designIndex).BE.LoBndZ(iinf)
									Case infinityZ, -infinityZ
										cells(2) = ValueFormatter.FormatValue(-1.7E+308, infiniteFormat)
									Case Else
										cells(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(looks(designIndex).BE.LoBndZ(iinf)), probFormat)
								End Select
								Select Case looks(designIndex).BFE.HiBndZ(iinf)
									Case infinityZ, -infinityZ
										cells(3) = ValueFormatter.FormatValue(-1.7E+308, infiniteFormat)
									Case Else
										cells(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(looks(designIndex).BFE.HiBndZ(iinf)), probFormat)
								End Select
								Select Case looks(designIndex).BH.HiBndZ(iinf)
									Case infinityZ, -infinityZ
										cells(5) = ValueFormatter.FormatValue(-1.7E+308, infiniteFormat)
									Case Else
										cells(5) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(looks(designIndex).BH.HiBndZ(iinf)), probFormat)
								End Select
								Select Case looks(designIndex).BFH.LoBndZ(iinf)
									Case infinityZ, -infinityZ
										cells(6) = ValueFormatter.FormatValue(-1.7E+308, infiniteFormat)
									Case Else
										cells(6) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(looks(designIndex).BFH.LoBndZ(iinf)), probFormat)
								End Select
							End If
							' For six-value designs the information value goes in index 7, after
							' the four probability cells.
							cells(7) = valuePrefix & ValueFormatter.FormatValue(looks(designIndex).InfoPropsAct(iinf), infoFormat)
							ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(5), 0, cells(6), 0, cells(7), 0, report, "", 0)
						' Design 7 fills its row exactly like design 4, with the same arrays, tail
						' forms and cell positions, and its header captions are identical to
						' design 4's.
						Case 7
							cells(0) = CStr(iinf)
							If looks(0).AlternativeHypo = 2 Then
								Select Case looks(designIndex).BE.HiBndZ(iinf)
									Case infinityZ, -infinityZ
										cells(2) = ValueFormatter.FormatValue(-1.7E+308, infiniteFormat)
									Case Else
										cells(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(looks(designIndex).BE.HiBndZ(iinf)), probFormat)
								End Select
								Select Case looks(designIndex).BFE.LoBndZ(iinf)
									Case infinityZ, -infinityZ
										cells(3) = ValueFormatter.FormatValue(-1.7E+308, infiniteFormat)
									Case Else
										cells(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(looks(designIndex).BFE.LoBndZ(iinf)), probFormat)
								End Select
							Else
								Select Case looks(designIndex).BE.LoBndZ(iinf)
									Case infinityZ, -infinityZ
										cells(2) = ValueFormatter.FormatValue(-1.7E+308, infiniteFormat)
									Case Else
										cells(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(looks(designIndex).BE.LoBndZ(iinf)), probFormat)
								End Select
								Select Case looks(designIndex).BFE.HiBndZ(iinf)
									Case infinityZ, -infinityZ
										cells(3) = ValueFormatter.FormatValue(-1.7E+308, infiniteFormat)
									Case Else
										cells(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(looks(designIndex).BFE.HiBndZ(iinf)), probFormat)
								End Select
							End If
							cells(4) = valuePrefix & ValueFormatter.FormatValue(looks(designIndex).InfoPropsAct(iinf), infoFormat)
							ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(4), 0, report, "", 0)
						' Designs 8 and 9 repeat the row logic of designs 5 and 6, with design 8
						' forcing the flag to 2 as design 5 does. Their header captions are
						' identical as well.
						Case 8, 9
							cells(0) = CStr(iinf)
							If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2
							If looks(0).AlternativeHypo = 2 Then
								Select Case looks(designIndex).BE.HiBndZ(iinf)
									Case infinityZ, -infinityZ
										cells(2) = ValueFormatter.FormatValue(-1.7E+308, infiniteFormat)
									Case Else
										cells(2) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(looks(designIndex).BE.HiBndZ(iinf)), probFormat)
								End Select
								Select Case looks(designIndex).BFE.LoBndZ(iinf)
									Case infinityZ, -infinityZ
										cells(3) = ValueFormatter.FormatValue(-1.7E+308, infiniteFormat)
									Case Else
										cells(3) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(looks(designIndex).BFE.LoBndZ(iinf)), probFormat)
								End Select
								Select Case looks(designIndex).BH.LoBndZ(iinf)
									Case infinityZ, -infinityZ
										cells(5) = ValueFormatter.FormatValue(-1.7E+308, infiniteFormat)
									Case Else
										cells(5) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(looks(designIndex).BH.LoBndZ(iinf)), probFormat)
								End Select
								Select Case looks(designIndex).BFH.HiBndZ(iinf)
									Case infinityZ, -infinityZ
										cells(6) = ValueFormatter.FormatValue(-1.7E+308, infiniteFormat)
									Case Else
										cells(6) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(looks(designIndex).BFH.HiBndZ(iinf)), probFormat)
								End Select
							Else
								Select Case looks(designIndex).BE.LoBndZ(iinf)
									Case infinityZ, -infinityZ
										cells(2) = ValueFormatter.FormatValue(-1.7E+308, infiniteFormat)
									Case Else
										cells(2) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(looks(designIndex).BE.LoBndZ(iinf)), probFormat)
								End Select
								Select Case looks(designIndex).BFE.HiBndZ(iinf)
									Case infinityZ, -infinityZ
										cells(3) = ValueFormatter.FormatValue(-1.7E+308, infiniteFormat)
									Case Else
										cells(3) = ValueFormatter.FormatValue(DistributionFunctions.NormalCdf2(looks(designIndex).BFE.HiBndZ(iinf)), probFormat)
								End Select
								Select Case looks(designIndex).BH.HiBndZ(iinf)
									Case infinityZ, -infinityZ
										cells(5) = ValueFormatter.FormatValue(-1.7E+308, infiniteFormat)
									Case Else
										cells(5) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(looks(designIndex).BH.HiBndZ(iinf)), probFormat)
								End Select
								Select Case looks(designIndex).BFH.LoBndZ(iinf)
									Case infinityZ, -infinityZ
										cells(6) = ValueFormatter.FormatValue(-1.7E+308, infiniteFormat)
									Case Else
										cells(6) = ValueFormatter.FormatValue(1 - DistributionFunctions.NormalCdf2(looks(designIndex).BFH.LoBndZ(iinf)), probFormat)
								End Select
							End If
							cells(7) = valuePrefix & ValueFormatter.FormatValue(looks(designIndex).InfoPropsAct(iinf), infoFormat)
							ArgumentBridge.AppendNumberedValues(cells(0), 0, cells(2), 0, cells(3), 0, cells(5), 0, cells(6), 0, cells(7), 0, report, "", 0)
					End Select
				Next
				' Called after the loop, so it covers the whole report, including the case where
				' no rows were written. The layout, format kind, precision and numeric arguments
				' are fixed here rather than taken from the parameters.
				ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1, 0.25, 0.5, 1, 0.5, 0.5, 0.5, 0.5, 0.25, 0.25, 0.25, 0.5, 0.5)
			End Sub

#End Region
End Module
