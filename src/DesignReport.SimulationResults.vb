Partial Friend Module DesignReport


	''' <summary>
	''' Writes one results section: a header block once, then one row per look from 1 to looks, then
	''' a footer and the layout. subs1 and the rows of args1 are read at indexes 1 to looks, so both
	''' must reach index looks. Opt is reset here and returns to the caller as the number of rows
	''' written.
	''' </summary>
	Private Sub WriteDesignReport(ByRef designMode As Integer, ByRef calcIndex As Integer, ByRef looks As Integer, ByRef ShortCalc() As DesignModel.LookType, ByRef Opt As Integer, ByRef Beta As Double, ByRef DeltaC As Double, ByRef Alpha As Double, ByRef DeltaV As Double, ByRef subjects As Integer, ByRef qin As Double, ByRef error2 As Boolean, ByRef panel As Pass2023.PanelFrm, ByRef meanType As DesignModel.GSMeanType, ByRef Noutput As Integer, ByRef nmean As Double, ByRef stopcase As Integer, ByRef alphaadj As Double, ByRef alphain As Double, ByRef body As String, ByRef body2 As String, ByRef body3 As String, ByRef body4 As String, ByRef args1 As Object(,), ByRef subs1() As Integer, ByRef ra() As PanelObjects.RulerType, ByRef heIndex As PanelObjects.HeType)
		Dim grpbdy As String
		Dim count As Integer = 1
		Dim out As Integer = 0
		Opt = 0
		For scenario = 1 To looks
			' Opt and out are both 0 only on the first pass, so the title, subheadings and column
			' headings are written once, above the first row.
			If Opt = 0 Or out = 0 Then
				out = 1
				If designMode = 0 Then
					If ShortCalc(0).AlternativeHypo = 1 Then
						ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1948017), 0, heIndex)
					Else
						ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1948106), 0, heIndex)
					End If
				Else
					' Outside mode 0 the title carries the Delta of the selected calculation. The
					' lines below always read ShortCalc(0), and count stays 1, so only Del(1) is
					' ever shown.
					ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1944032) & ShortCalc(calcIndex).Del(count).Delta, 0, heIndex)
				End If
				ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1109407), 0, ValueFormatter.FormatValue(subjects, 0), 0, heIndex, 3)
				ArgumentBridge.AddFirstSubheading(RandomIndex.FormatFlagged(qin, error2, StringTable.GetResourceString(102516)), 2, heIndex, 3)

				Dim groupingstatement As Integer
				For l = 1 To looks
					groupingstatement = groupingstatement + subs1(l)
				Next
				' The allocation line is written only when the look group sizes sum to more than
				' zero. For sizes 0, 0, 0 it is left out.
				If groupingstatement > 0 Then
					ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1944095), 0, StringTable.GetResourceString(1944118), 0, heIndex, 3)
					For l = 1 To looks
						grpbdy += StringTable.GetResourceString(1890380) & l.ToString & StringTable.GetResourceString(260274) & subs1(l)
						If l < looks Then
							' The separator goes between entries only, so no separator follows the
							' last look.
							grpbdy += StringTable.GetResourceString(74466)
						End If
					Next
					ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1944298), 0, grpbdy, 0, heIndex, 3)
				End If

				' These run once, before AltHypoStr and NIM are read below, and not again for
				' later looks.
				DesignModel.PrepareLook(ShortCalc(0), heIndex)
				DesignModel.GetAlphaRtop(Noutput, ShortCalc(0), heIndex)

				ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, ShortCalc(0).AltHypoStr, 0, heIndex, 3)
				ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1948193), 0, ShortCalc(0).NIM, 0, heIndex, 3)
				Dim hypoText As String
				hypoText = StringTable.GetResourceString(1944362)
				ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1944337), 0, hypoText, 0, heIndex, 3)

                If designMode = 0 Then
                    If ShortCalc(0).AlternativeHypo = 1 Then
                        ' The arithmetic binds tighter than &, so the last term is the number M2 -
                        ' NIM and not text. For example, M2 = 10 and NIM = 2 give 8. The other
                        ' branch gives M2 + NIM = 12.
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1051011), 0, ShortCalc(0).Del(count).M2 & StringTable.GetResourceString(1948242) & ShortCalc(0).Del(count).M2 & StringTable.GetResourceString(1767) & ShortCalc(0).NIM & StringTable.GetResourceString(248742) & ShortCalc(0).Del(count).M2 - ShortCalc(0).NIM, 0, heIndex, 3)
                    Else
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1051011), 0, ShortCalc(0).Del(count).M2 & StringTable.GetResourceString(1948263) & ShortCalc(0).Del(count).M2 & StringTable.GetResourceString(1946683) & ShortCalc(0).NIM & StringTable.GetResourceString(248742) & ShortCalc(0).Del(count).M2 + ShortCalc(0).NIM, 0, heIndex, 3)
                    End If
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1165949), 0, ShortCalc(0).Del(count).M2, 0, heIndex, 3)
                    If ShortCalc(0).AlternativeHypo = 1 Then
                        ' The margin is printed negated when AlternativeHypo is 1, and as it is
                        ' otherwise.
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(920682), 0, StringTable.GetResourceString(1948284) & -ShortCalc(0).NIM, 0, heIndex, 3)
                    Else
                        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(920682), 0, StringTable.GetResourceString(1948301) & ShortCalc(0).NIM, 0, heIndex, 3)
                    End If
                Else
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1051011), 0, ShortCalc(0).Del(count).M1, 0, heIndex, 3)
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1165949), 0, ShortCalc(0).Del(count).M2, 0, heIndex, 3)
                    ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(920682), 0, ShortCalc(0).Del(count).Delta, 0, heIndex, 3)
                End If
                ' Each case writes its own heading rows. Their column count must match the values
                ' written per row in the second Select below: 4 for efficacy only, 6 for the
                ' futility and one-sided harm designs, 10 for the harm-aversion pairs.
                Select Case ShortCalc(0).GSDesign
                    Case GSDesignType.OneSided_Efficacy
                        ArgumentBridge.InvokeLateCall("", 0, "", 0, StringTable.GetResourceString(33828), 0, StringTable.GetResourceString(1585809), 0, heIndex)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0,
                                    heIndex)
                    Case GSDesignType.OneSided_Futility, GSDesignType.TwoSided_Efficacy_Futility
                        ' This forces AlternativeHypo to 2 in the caller's ShortCalc(0). The title
                        ' and the mean lines above have already used the earlier value. Only later
                        ' reads see the new value.
                        If ShortCalc(0).GSDesign = GSDesignType.OneSided_Futility Then ShortCalc(0).AlternativeHypo = 2
                        ArgumentBridge.InvokeLateCall("", 0, "", 0, StringTable.GetResourceString(1944369), 0, StringTable.GetResourceString(1944410), 0, heIndex)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0,
                                    heIndex)
                    Case GSDesignType.TwoSided_Futility
                        ArgumentBridge.InvokeLateCall("", 0, "", 0, StringTable.GetResourceString(1944451), 0, StringTable.GetResourceString(1944488), 0, heIndex)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0,
                                    heIndex)
                    ' Harm-aversion designs get three heading rows instead of two. The first row
                    ' is chosen by AlternativeHypo after the forced value is applied.
                    Case GSDesignType.FutilityHarmAversion, GSDesignType.TwoSided_Harm_Aversion
                        If ShortCalc(0).GSDesign = GSDesignType.FutilityHarmAversion Then ShortCalc(0).AlternativeHypo = 2
                        If ShortCalc(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, "", 0, StringTable.GetResourceString(1944525), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(1944566), 0, heIndex)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, "", 0, StringTable.GetResourceString(1944609), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(1944650), 0, heIndex)
                        End If
                        ArgumentBridge.InvokeLateCall("", 0, "", 0, StringTable.GetResourceString(1944369), 0, "", 0, StringTable.GetResourceString(1944693), 0, "", 0, StringTable.GetResourceString(1944734), 0, "", 0, StringTable.GetResourceString(1944775), 0, heIndex)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0,
                                    StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, heIndex)
                    Case GSDesignType.OneSided_Harm_Aversion
                        ArgumentBridge.InvokeLateCall("", 0, "", 0, StringTable.GetResourceString(1944451), 0, StringTable.GetResourceString(1944488), 0, heIndex)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0, StringTable.GetResourceString(1585809), 0, StringTable.GetResourceString(1221231), 0,
                                    heIndex)
                    Case GSDesignType.IUT_OneSided_Harm_Aversion, GSDesignType.IUT_TwoSided_Harm_Aversion
                        If ShortCalc(0).GSDesign = GSDesignType.IUT_OneSided_Harm_Aversion Then ShortCalc(0).AlternativeHypo = 2
                        If ShortCalc(0).AlternativeHypo = 2 Then
                            ArgumentBridge.InvokeLateCall("", 0, "", 0, StringTable.GetResourceString(1944525), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(1944566), 0, heIndex)
                        Else
                            ArgumentBridge.InvokeLateCall("", 0, "", 0, StringTable.GetResourceString(1944609), 0, "", 0, "", 0, "", 0, StringTable.GetResourceString(1944650), 0, heIndex)
                        End If
                        ArgumentBridge.InvokeLateCall("", 0, "", 0, StringTable.GetResourceString(1944369), 0, "", 0, StringTable.GetResourceString(1944693), 0, "", 0, StringTable.GetResourceString(1944734), 0, "", 0, StringTable.GetResourceString(1944775), 0, heIndex)
                        ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(74384), 0, StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0,
                                    StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, StringTable.GetResourceString(1944818), 0, StringTable.GetResourceString(247186), 0, heIndex)
                End Select
            End If
			Opt += 1
			' This runs for every look, including the first, so the first row follows the headings
			' written above. If GSDesign matches no case, no headings or rows are written, but the
			' footer still is.
			Select Case ShortCalc(0).GSDesign
				Case GSDesignType.OneSided_Efficacy
					' Columns 2 and 3 of args1 are never printed in any design. Each row reads
					' only columns 0, 1 and 4 onward.
					ArgumentBridge.AppendNumberedValues(args1(scenario, 0), 0, args1(scenario, 1), 0, args1(scenario, 4), 0, args1(scenario, 5), 0, heIndex, "", 0)
				Case GSDesignType.OneSided_Futility, GSDesignType.TwoSided_Efficacy_Futility
					ArgumentBridge.AppendNumberedValues(args1(scenario, 0), 0, args1(scenario, 1), 0, args1(scenario, 4), 0, args1(scenario, 5), 0, args1(scenario, 6), 0, args1(scenario, 7), 0,
								heIndex, "", 0)
				Case GSDesignType.TwoSided_Futility
					ArgumentBridge.AppendNumberedValues(args1(scenario, 0), 0, args1(scenario, 1), 0, args1(scenario, 4), 0, args1(scenario, 5), 0, args1(scenario, 6), 0, args1(scenario, 7), 0,
								heIndex, "", 0)
				Case GSDesignType.FutilityHarmAversion, GSDesignType.TwoSided_Harm_Aversion
					' The ten-value rows go through InvokeLateBound, and the shorter rows through
					' AppendNumberedValues.
					ArgumentBridge.InvokeLateBound(args1(scenario, 0), 0, args1(scenario, 1), 0, args1(scenario, 4), 0, args1(scenario, 5), 0, args1(scenario, 6), 0, args1(scenario, 7), 0,
								args1(scenario, 8), 0, args1(scenario, 9), 0, args1(scenario, 10), 0, args1(scenario, 11), 0, heIndex, "", 0)
				Case GSDesignType.OneSided_Harm_Aversion
					ArgumentBridge.AppendNumberedValues(args1(scenario, 0), 0, args1(scenario, 1), 0, args1(scenario, 4), 0, args1(scenario, 5), 0, args1(scenario, 6), 0, args1(scenario, 7), 0,
								heIndex, "", 0)
				Case GSDesignType.IUT_OneSided_Harm_Aversion, GSDesignType.IUT_TwoSided_Harm_Aversion
					ArgumentBridge.InvokeLateBound(args1(scenario, 0), 0, args1(scenario, 1), 0, args1(scenario, 4), 0, args1(scenario, 5), 0, args1(scenario, 6), 0, args1(scenario, 7), 0,
								args1(scenario, 8), 0, args1(scenario, 9), 0, args1(scenario, 10), 0, args1(scenario, 11), 0, heIndex, "", 0)
			End Select
		Next
		ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1944825), 0, heIndex, 0)
		' The layout is applied last, after the footer, so it covers everything written into
		' heIndex above.
		ArgumentBridge.ApplyReportSettings(heIndex, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)
	End Sub
End Module
