' Builds the simulation results section of a design report by writing into the caller's report
' object through ArgumentBridge, with its text taken from StringTable by numeric key.
' WriteDesignReport first writes a header block of title, subheadings and column headings from
' looks(0), then one row of table values per look, then a footer, and applies the layout last.
' Both the column headings and the row values depend on looks(0).GSDesign, so the two Select
' blocks must stay matched. looks(0) is shared with the caller by reference, and some designs
' overwrite its AlternativeHypo.
Partial Friend Module DesignReport


	''' <summary>
	''' Writes one results section: a header block once, then one row per look from 1 to lookCount, then
	''' a footer and the layout. subs1 and the rows of table are read at indexes 1 to lookCount, so both
	''' must reach index lookCount. rowCount is reset here and returns to the caller as the number of rows
	''' written.
	''' </summary>
	Private Sub WriteDesignReport(ByRef designMode As Integer, ByRef calcIndex As Integer, ByRef lookCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rowCount As Integer, ByRef Beta As Double, ByRef DeltaC As Double, ByRef Alpha As Double, ByRef DeltaV As Double, ByRef numSims As Integer, ByRef seed As Double, ByRef seedFlag As Boolean, ByRef panel As Pass2023.PanelFrm, ByRef meanType As DesignModel.GSMeanType, ByRef Noutput As Integer, ByRef nmean As Double, ByRef stopcase As Integer, ByRef alphaadj As Double, ByRef alphain As Double, ByRef body As String, ByRef body2 As String, ByRef body3 As String, ByRef body4 As String, ByRef table As Object(,), ByRef subs1() As Integer, ByRef ra() As PanelObjects.RulerType, ByRef report As PanelObjects.HeType)
		' Accumulates the per-look grouping text; it starts as Nothing, which VB concatenation
		' treats as empty, and is filled only once because the header block runs only once.
		Dim grpbdy As String
		' Stays 1 throughout, so every Del(count) read below is Del(1).
		Dim count As Integer = 1
		Dim headerDone As Integer = 0
		rowCount = 0
		' scenario is the row index into table. If lookCount is 0 or less the loop never runs, so
		' no header and no rows are written, yet the footer and layout below still are.
		For scenario = 1 To lookCount
			' rowCount and headerDone are both 0 only on the first pass, so the title, subheadings and column
			' headings are written once, above the first row.
			If rowCount = 0 Or headerDone = 0 Then
				headerDone = 1
				' In mode 0 the title depends only on whether AlternativeHypo is 1; any other
				' value gets the second title.
				If designMode = 0 Then
					If looks(0).AlternativeHypo = 1 Then
						ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1948017), 0, report)
					Else
						ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1948106), 0, report)
					End If
				Else
					' Outside mode 0 the title carries the Delta of the selected calculation. The
					' lines below always read looks(0), and count stays 1, so only Del(1) is
					' ever shown.
					ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1944032) & looks(calcIndex).Del(count).Delta, 0, report)
				End If
				' The simulation count goes in as the first subheading after the title, formatted
				' with setting 0.
				ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1109407), 0, ValueFormatter.FormatValue(numSims, 0), 0, report, 3)
				ArgumentBridge.AddFirstSubheading(RandomIndex.FormatFlagged(seed, seedFlag, StringTable.GetResourceString(102516)), 2, report, 3)

				' Sums subs1 over looks 1 to lookCount; the grouping lines are written only if
				' that sum is positive, so all-zero entries give no grouping section.
				Dim groupingstatement As Integer
				For l = 1 To lookCount
					groupingstatement = groupingstatement + subs1(l)
				Next
				If groupingstatement > 0 Then
					ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1944095), 0, StringTable.GetResourceString(1944118), 0, report, 3)
					For l = 1 To lookCount
						' Builds one string of look number and subs1 value per look, with the
						' separator only between entries; for lookCount 2 it reads text, "1",
						' text, subs1(1), separator, text, "2", text, subs1(2).
						grpbdy += StringTable.GetResourceString(1890380) & l.ToString & StringTable.GetResourceString(260274) & subs1(l)
						If l < lookCount Then
							grpbdy += StringTable.GetResourceString(74466)
						End If
					Next
					ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1944298), 0, grpbdy, 0, report, 3)
				End If

				' Both calls run on looks(0) and report before the lines below read looks(0)'s
				' fields and add their subheadings, so they must stay ahead of them.
				DesignModel.PrepareLook(looks(0), report)
				DesignModel.GetAlphaRtop(Noutput, looks(0), report)

				ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, looks(0).AltHypoStr, 0, report, 3)
				ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1948193), 0, looks(0).NIM, 0, report, 3)
				Dim hypoText As String
				' The hypothesis text is the same fixed string for every design and mode.
				hypoText = StringTable.GetResourceString(1944362)
				ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1944337), 0, hypoText, 0, report, 3)

                ' Mode 0 writes the means as a margin expression built from M2 and NIM; other
                ' modes write M1, M2 and Delta as they stand.
                If designMode = 0 Then
                    If looks(0).AlternativeHypo = 1 Then
                        ' Because & binds more loosely than -, the final term is M2 - NIM computed
                        ' before joining; with M2 10 and NIM 2 the line ends in 8.
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1051011), 0, looks(0).Del(count).M2 & StringTable.GetResourceString(1948242) & looks(0).Del(count).M2 & StringTable.GetResourceString(1767) & looks(0).NIM & StringTable.GetResourceString(248742) & looks(0).Del(count).M2 - looks(0).NIM, 0, report, 3)
                    Else
                        ' Here the final term is M2 + NIM, so M2 10 and NIM 2 end the line in 12.
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1051011), 0, looks(0).Del(count).M2 & StringTable.GetResourceString(1948263) & looks(0).Del(count).M2 & StringTable.GetResourceString(1946683) & looks(0).NIM & StringTable.GetResourceString(248742) & looks(0).Del(count).M2 + looks(0).NIM, 0, report, 3)
                    End If
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1165949), 0, looks(0).Del(count).M2, 0, report, 3)
                    If looks(0).AlternativeHypo = 1 Then
                        ' With AlternativeHypo 1 the margin is shown as the negated NIM; with any
                        ' other value as NIM itself.
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(920682), 0, StringTable.GetResourceString(1948284) & -looks(0).NIM, 0, report, 3)
                    Else
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(920682), 0, StringTable.GetResourceString(1948301) & looks(0).NIM, 0, report, 3)
                    End If
                Else
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1051011), 0, looks(0).Del(count).M1, 0, report, 3)
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1165949), 0, looks(0).Del(count).M2, 0, report, 3)
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(920682), 0, looks(0).Del(count).Delta, 0, report, 3)
                End If
                ' Each case writes two heading rows. The second row's heading count must match the
                ' number of values the same case writes per row below: 4 for one-sided efficacy, 6
                ' for the futility and one-sided harm designs, and 10 for the harm-aversion pairs.
                Select Case looks(0).GSDesign
                    Case GSDesignType.OneSided_Efficacy
                        ArgumentBridge.InvokeLateCall("", 0, "", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(1585809), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0,
                                    report)
                    Case GSDesignType.OneSided_Futility, GSDesignType.TwoSided_Efficacy_Futility
                        ' This forces AlternativeHypo to 2 in the caller's looks(0). The title
                        ' and the mean lines above have already used the earlier value. Only later
                        ' reads see the new value.
                        If looks(0).GSDesign = GSDesignType.OneSided_Futility Then looks(0).AlternativeHypo = 2
                        ArgumentBridge.InvokeLateCall("", 0, "", 0, StringTable.GetResourceString(1944369), 0, StringTable.GetResourceString(1944410), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0,
                                    report)
                    Case GSDesignType.TwoSided_Futility
                        ArgumentBridge.InvokeLateCall("", 0, "", 0, StringTable.GetResourceString(1944451), 0, StringTable.GetResourceString(1944488), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0,
                                    report)
                    ' For FutilityHarmAversion, AlternativeHypo is forced to 2, so only the first
                    ' heading branch can follow. TwoSided_Harm_Aversion keeps the caller's value,
                    ' and any value other than 2 takes the second heading.
                    Case GSDesignType.FutilityHarmAversion, GSDesignType.TwoSided_Harm_Aversion
                        If looks(0).GSDesign = GSDesignType.FutilityHarmAversion Then looks(0).AlternativeHypo = 2
                        If looks(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, "", 0, StringTable.GetResourceString(1944525), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(1944566), 0, report)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, "", 0, StringTable.GetResourceString(1944609), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(1944650), 0, report)
                        End If
                        ' This middle heading row spaces its labels with empty strings so they
                        ' line up over pairs of the ten value columns written in the row.
                        ArgumentBridge.InvokeLateCall("", 0, "", 0, StringTable.GetResourceString(1944369), 0, "", 0, StringTable.GetResourceString(1944693), 0, "", 0, StringTable.GetResourceString(1944734), 0, "", 0, StringTable.GetResourceString(1944775), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0,
                                    StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, report)
                    Case GSDesignType.OneSided_Harm_Aversion
                        ArgumentBridge.InvokeLateCall("", 0, "", 0, StringTable.GetResourceString(1944451), 0, StringTable.GetResourceString(1944488), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0,
                                    report)
                    ' Handled like the harm-aversion case above, with IUT_OneSided_Harm_Aversion
                    ' being the design that forces AlternativeHypo to 2.
                    Case GSDesignType.IUT_OneSided_Harm_Aversion, GSDesignType.IUT_TwoSided_Harm_Aversion
                        If looks(0).GSDesign = GSDesignType.IUT_OneSided_Harm_Aversion Then looks(0).AlternativeHypo = 2
                        If looks(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, "", 0, StringTable.GetResourceString(1944525), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(1944566), 0, report)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, "", 0, StringTable.GetResourceString(1944609), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(1944650), 0, report)
                        End If
                        ArgumentBridge.InvokeLateCall("", 0, "", 0, StringTable.GetResourceString(1944369), 0, "", 0, StringTable.GetResourceString(1944693), 0, "", 0, StringTable.GetResourceString(1944734), 0, "", 0, StringTable.GetResourceString(1944775), 0, report)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0,
                                    StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, report)
                End Select
            End If
			' Incremented on every pass, even when GSDesign matches no case and no row is written,
			' so rowCount ends equal to lookCount whenever lookCount is at least 1.
			rowCount += 1
			' Uses the same case grouping as the heading Select. A GSDesign value matching none of
			' these cases gets neither headings nor rows.
			Select Case looks(0).GSDesign
				' This design reads table up to column 5; the futility designs need columns up to
				' 7, and the harm-aversion designs need columns up to 11 for each scenario row.
				Case GSDesignType.OneSided_Efficacy
					' Columns 2 and 3 of table are never printed in any design. Each row reads
					' only columns 0, 1 and 4 onward.
					ArgumentBridge.AppendNumberedValues(table(scenario, 0), 0, table(scenario, 1), 0, table(scenario, 4), 0, table(scenario, 5), 0, report, "", 0)
				Case GSDesignType.OneSided_Futility, GSDesignType.TwoSided_Efficacy_Futility
					ArgumentBridge.AppendNumberedValues(table(scenario, 0), 0, table(scenario, 1), 0, table(scenario, 4), 0, table(scenario, 5), 0, table(scenario, 6), 0, table(scenario, 7), 0,
								report, "", 0)
				Case GSDesignType.TwoSided_Futility
					ArgumentBridge.AppendNumberedValues(table(scenario, 0), 0, table(scenario, 1), 0, table(scenario, 4), 0, table(scenario, 5), 0, table(scenario, 6), 0, table(scenario, 7), 0,
								report, "", 0)
				Case GSDesignType.FutilityHarmAversion, GSDesignType.TwoSided_Harm_Aversion
					' The ten-value harm-aversion rows go through InvokeLateBound rather than
					' AppendNumberedValues.
					ArgumentBridge.InvokeLateBound(table(scenario, 0), 0, table(scenario, 1), 0, table(scenario, 4), 0, table(scenario, 5), 0, table(scenario, 6), 0, table(scenario, 7), 0,
								table(scenario, 8), 0, table(scenario, 9), 0, table(scenario, 10), 0, table(scenario, 11), 0, report, "", 0)
				Case GSDesignType.OneSided_Harm_Aversion
					ArgumentBridge.AppendNumberedValues(table(scenario, 0), 0, table(scenario, 1), 0, table(scenario, 4), 0, table(scenario, 5), 0, table(scenario, 6), 0, table(scenario, 7), 0,
								report, "", 0)
				Case GSDesignType.IUT_OneSided_Harm_Aversion, GSDesignType.IUT_TwoSided_Harm_Aversion
					ArgumentBridge.InvokeLateBound(table(scenario, 0), 0, table(scenario, 1), 0, table(scenario, 4), 0, table(scenario, 5), 0, table(scenario, 6), 0, table(scenario, 7), 0,
								table(scenario, 8), 0, table(scenario, 9), 0, table(scenario, 10), 0, table(scenario, 11), 0, report, "", 0)
			End Select
		Next
		' Written once after the loop, below the last row, and also when no rows were written.
		ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1944825), 0, report, 0)
		' The layout is applied last, after the footer, so it covers everything written into
		' report above.
		ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
	End Sub
End Module
