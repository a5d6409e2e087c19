' Runs a Monte Carlo check of a two-group mean comparison across the remaining looks of a
' group-sequential design, then fills a per-look report table. RunSimulation first draws one
' full-size normal sample per group for each simulated data set. It reuses the leading
' observations of that sample at every later look and stores a difference-over-standard-error
' statistic per look in a three-dimensional array. It then walks looks 1 to totalLooks and
' compares the stored statistics with the boundaries chosen by GSDesign and AlternativeHypo. The
' crossing counts become probabilities, which feed the table cells, the expected sample sizes and
' the cumulative stopping probability returned through ByRef outputs. The looks entries must hold
' sizes, boundaries and df for every look up to totalLooks, because they are indexed without
' checks.
Partial Module BoundaryReport8
	''' <summary>
	''' A hypothesis of 0 simulates group 1 shifted by NIM from group 2, and any other value
	''' simulates group 1 at Del(1).M1. A tallyMode of 1 counts each look's crossings independently,
	''' and tallyMode 0 removes a data set once it stops. expectedN1 and expectedN2 are added to,
	''' not reset, so the caller supplies their starting values. Rows 1 to totalLooks of table
	''' receive the report, and looks(0).AlternativeHypo may be overwritten for GSDesign 2, 5 and 8.
	''' </summary>
	Private Sub RunSimulation(ByRef hypothesis As Integer, ByRef currentLook As Integer, ByRef totalLooks As Integer, ByRef looks() As DesignModel.LookType, ByRef designFlag As Integer, ByRef cumulativeStop As Double, ByRef finalStop As Double, ByRef expectedN1 As Double, ByRef expectedN2 As Double, ByRef simulations As Integer, ByRef panel As Pass2023.PanelFrm, ByRef means As DesignModel.GSMeanType, ByRef tallyMode As Integer, ByRef boundParam As Double, ByRef boundType As Integer, ByRef probFormat As String, ByRef boundFormat As String, ByRef zFormat As String, ByRef nFormat As String, ByRef table(,) As Object, ByRef rulers() As PanelObjects.RulerType, ByRef heading As PanelObjects.HeType)

		' In sequential tallying (tallyMode 0) an entry set to 1 means that data set has already
		' stopped and is skipped at later looks. stopFlags2 plays the same role for the harm
		' boundary in GSDesign 2 and 3 only.
		Dim stopFlags() As Integer
		Dim stopFlags2() As Integer
		Dim stopFlags3() As Integer
		Dim stopFlags4() As Integer
		Dim stdErr As Double
		Dim hits1 As Integer
		Dim hits2 As Integer
		Dim hits3 As Integer
		Dim hits4 As Integer
		Dim dev As Double
		Dim dev2 As Double
		Dim idx1 As Integer
		Dim idx2 As Integer
		Dim tallyDel As Integer
		Dim simDel As Integer
		Dim simIdx As Integer
		Dim obsIdx1 As Integer
		Dim obsIdx2 As Integer
		Dim lookOffset As Integer
		Dim lookInfo As Object
		Dim dataSet As Integer
		Dim sumIdx1 As Integer
		Dim sumIdx2 As Integer
		Dim diff As Double
		Dim testDiff As Double

		' Samples are generated at the final-look size so that each earlier look can take a
		' leading slice of the same data. For example, N1 = 49.6 at the last look gives 50 draws
		' for group 1, assuming MathHelper.RoundToInteger rounds to nearest.
		Dim n1Final As Integer = MathHelper.RoundToInteger(looks(currentLook).N1(totalLooks))
		Dim n1 As Integer
		Dim n2 As Integer
		Dim n2Final As Integer = MathHelper.RoundToInteger(looks(currentLook).N2(totalLooks))

		Dim m1Count As Integer = CInt(looks(currentLook).M1.N)
		Dim m2Count As Integer = CInt(looks(currentLook).M2.N)

		Dim row() As Object
		Dim probEff() As Double
		Dim probHarm() As Double
		Dim probFutEff() As Double
		Dim probFutHarm() As Double
		Dim stats(,,) As Double
		Dim sd1 As Double
		Dim sd2 As Double
		Dim ss1 As Double
		Dim ss2 As Double
		Dim sumSq As Double
		Dim var1 As Double
		Dim var2 As Double
		Dim varDiff As Double
		Dim mean1 As Double
		' Both arrays are indexed from 1 to the observed count, leaving slot 0 empty, like the
		' simulated samples below.
		Dim x1Values(m1Count) As Double
		Dim sample1() As Double
		Dim mean2 As Double
		Dim x2Values(m2Count) As Double
		Dim sample2() As Double
		Dim stat As Double
		Dim look As Integer
		Dim prefix As String
		Dim col As Integer

		For idx1 = 1 To m1Count
			x1Values(idx1) = looks(currentLook).X1(idx1)
		Next idx1
		For idx2 = 1 To m2Count
			x2Values(idx2) = looks(currentLook).X2(idx2)
		Next idx2
		' The dimensions are delta scenario, look offset (1 to totalLooks - currentLook) and data
		' set (1 to simulations), with every index 0 slot left unused. For example, totalLooks 5,
		' currentLook 2 and 10000 simulations fill offsets 1 to 3 for 10000 data sets.
		ReDim stats(looks(0).NumDels, totalLooks - currentLook, simulations)
		' Only scenario 1 of Del is simulated. tallyDel is set to the same value below, so the
		' tally reads exactly the slice written here.
		simDel = 1
		For dataSet = 1 To simulations
			' Appends a progress line to the notes box after every 1000 data sets, showing the
			' count done and the total.
			If dataSet Mod 1000 = 0 Then
				RtfFormatting.AppendText(panel.RichTextBox_Notes, StringTable.GetResourceString(1943926) & dataSet.ToString() & StringTable.GetResourceString(71072) & simulations.ToString() & StringTable.GetResourceString(39297))
			End If
			' Fresh arrays per data set, indexed from 1, so no values carry over between data
			' sets.
			ReDim sample1(n1Final)
			ReDim sample2(n2Final)
			For obsIdx1 = 1 To n1Final
				' Under hypothesis 0, group 1's mean is placed so that testDiff below averages
				' zero. For example, with M2 = 10 and NIM = 2 under AlternativeHypo 1, group 1
				' centres on 12 and testDiff centres on 12 - 10 - 2 = 0. Otherwise it centres on
				' 8, and testDiff on 8 - 10 + 2 = 0.
				If hypothesis = 0 Then
					Select Case looks(0).AlternativeHypo
						Case 1
							' Each draw is MixtureSimulator.NextNormal(1) scaled by Sigma1(0) and
							' then shifted by the chosen centre.
							sample1(obsIdx1) = MixtureSimulator.NextNormal(1) * means.Sigma1(0) + looks(0).Del(simDel).M2 + looks(0).NIM
						Case Else
							sample1(obsIdx1) = MixtureSimulator.NextNormal(1) * means.Sigma1(0) + looks(0).Del(simDel).M2 - looks(0).NIM
					End Select
				Else
					' Under any nonzero hypothesis, group 1 centres on the scenario's M1 with the
					' same spread Sigma1(0).
					sample1(obsIdx1) = MixtureSimulator.NextNormal(1) * means.Sigma1(0) + looks(0).Del(simDel).M1
				End If
			Next obsIdx1
			' Group 2 always centres on Del(simDel).M2 with spread Sigma2(0), whichever hypothesis
			' is simulated.
			For obsIdx2 = 1 To n2Final
				sample2(obsIdx2) = MixtureSimulator.NextNormal(1) * means.Sigma2(0) + looks(0).Del(simDel).M2
			Next obsIdx2
			' Each later look uses the first n1 and n2 observations of this data set's samples, so
			' one data set's statistics are built on nested, growing data. N1 and N2 at every
			' later look must not exceed n1Final and n2Final, or the summing loops read past the
			' sample arrays.
			For lookOffset = 1 To totalLooks - currentLook
				n1 = MathHelper.RoundToInteger(looks(currentLook).N1(currentLook + lookOffset))
				n2 = MathHelper.RoundToInteger(looks(currentLook).N2(currentLook + lookOffset))
				mean1 = 0.0#
				For sumIdx1 = 1 To n1
					mean1 += sample1(sumIdx1)
				Next sumIdx1
				' The mean is the plain sum over n1. A zero n1 gives a non-finite Double here, and
				' the standard error step below is then skipped by its n1 > 0 guard.
				mean1 /= n1
				sumSq = 0.0#
				' A second pass over the same slice squares the deviations that
				' MathHelper.SafeDifference returns for each observation and the negated mean. The
				' sum becomes ss1.
				For sumIdx1 = 1 To n1
					dev = MathHelper.SafeDifference(sample1(sumIdx1), -mean1)
					dev2 = dev
					sumSq += dev * dev2
				Next sumIdx1
				ss1 = sumSq
				' Sample variance with n1 - 1 in the denominator. The variance formulas below use
				' var1 or ss1 only when n1 >= 2, so the n1 = 1 case of this line feeds nothing.
				var1 = sumSq / (n1 - 1.0#)
				sd1 = Math.Sqrt(var1)
				mean2 = 0.0#
				For sumIdx2 = 1 To n2
					mean2 += sample2(sumIdx2)
				Next sumIdx2
				mean2 /= n2
				sumSq = 0.0#
				' Same two-pass sum of squared deviations for group 2, giving ss2 and var2.
				For sumIdx2 = 1 To n2
					dev = MathHelper.SafeDifference(sample2(sumIdx2), -mean2)
					dev2 = dev
					sumSq += dev * dev2
				Next sumIdx2
				ss2 = sumSq
				var2 = sumSq / (n2 - 1.0#)
				sd2 = Math.Sqrt(var2)
				diff = mean1 - mean2
				' The shift by NIM matches the null generation above: AlternativeHypo 1 subtracts
				' NIM and every other value adds it. Under hypothesis 0, testDiff therefore
				' centres on zero.
				Select Case looks(0).AlternativeHypo
					Case 1
						testDiff = mean1 - mean2 - looks(0).NIM
					Case Else
						testDiff = mean1 - mean2 + looks(0).NIM
				End Select
				' The standard error is rebuilt only when both slices are non-empty. Otherwise
				' stdErr keeps its value from the previous look offset, or 0 before any
				' assignment.
				If n1 > 0 And n2 > 0 Then
					varDiff = 0.0#
					' tType 0 uses the unpooled variance var1/n1 + var2/n2, adding each term only
					' for a group with at least 2 observations. For example, n1 = 5, var1 = 4, n2
					' = 20 and var2 = 9 give 0.8 + 0.45 = 1.25, so stdErr is about 1.118.
					If means.tType = 0 Then
						If n1 >= 2 Then
							varDiff = ss1 / (n1 - 1.0#) / n1
						End If
						If n2 >= 2 Then
							varDiff += ss2 / (n2 - 1.0#) / n2
						End If
						' The update is skipped only while stdErr holds the -1.7E+308 marker
						' value. The values assigned here are square roots, never that marker.
						If stdErr <> -1.7E+308 Then
							stdErr = Math.Sqrt(varDiff)
						End If
					Else
						' Any other tType pools the two variances with weights n - 1 and scales
						' the result by 1/n1 + 1/n2, and only when both groups have at least 2
						' observations. With the same inputs as the unpooled example, the pooled
						' variance is (16 + 171) / 23 ≈ 8.13, and 8.13 × 0.25 ≈ 2.03, so stdErr is
						' about 1.43. With equal sizes the two formulas agree.
						If n1 >= 2 And n2 >= 2 Then
							varDiff = ((n1 - 1.0#) * var1 + (n2 - 1.0#) * var2) / (n1 + n2 - 2)
							varDiff *= 1.0# / n1 + 1.0# / n2
						End If
						If stdErr <> -1.7E+308 Then
							stdErr = Math.Sqrt(varDiff)
						End If
					End If
				End If
				' One statistic per data set and look offset is stored, and the tallying pass
				' below compares it with boundaries.
				stat = testDiff / stdErr
				stats(simDel, lookOffset, dataSet) = stat
			Next lookOffset
		Next dataSet
		' Sets the starting cumulative spent value of the current look's efficacy boundary to 0.
		' The write lands in the caller's looks data.
		looks(currentLook).BE.LoSpentCum(0) = 0.0#
		lookInfo = MathHelper.GetLookInfo(currentLook, totalLooks - 1)
		' Must equal simDel, because stats holds values only in the delta slice that the
		' simulation loop filled.
		tallyDel = 1

		' The sequential tally branches below (every tallyMode other than 1) read and write these
		' arrays, so they are allocated only for mode 0, one entry per data set, indexed from 1.
		If tallyMode = 0 Then
			ReDim stopFlags(simulations)
			ReDim stopFlags2(simulations)
			ReDim stopFlags3(simulations)
			ReDim stopFlags4(simulations)
		End If

		' Indexed by look. Entries for looks up to currentLook are never set and stay 0, so those
		' looks add nothing to the expected sizes or to cumulativeStop.
		ReDim probEff(totalLooks)
		ReDim probHarm(totalLooks)
		ReDim probFutEff(totalLooks)
		ReDim probFutHarm(totalLooks)
		' Only cumulativeStop is reset here. expectedN1 and expectedN2 keep accumulating onto the
		' caller's values.
		cumulativeStop = 0.0#
		' Row 0 and any cell a design does not fill stay Nothing. Columns 0 to 3 hold look, sizes
		' and Z, and columns 4 to 11 hold boundary and probability pairs, depending on GSDesign.
		ReDim table(totalLooks, 20)
		For look = 1 To totalLooks
			ReDim row(20)
			With looks(currentLook)
				' Future looks get a resource-string prefix on their sizes, and completed looks
				' get none.
				If look > currentLook Then
					prefix = StringTable.GetResourceString(81221)
				Else
					prefix = ""
				End If
				row(0) = look.ToString()
				row(1) = prefix & NumberFormatter.FormatValue(.N1(look), nFormat)
				row(2) = prefix & NumberFormatter.FormatValue(.N2(look), nFormat)
				' For completed looks the observed Z of that look is shown. The marker check reads
				' the current look's Z, not the Z of the look being printed. Future looks get an
				' empty Z cell.
				If look <= currentLook Then
					If .Z <> -1.7E+308 Then
						row(3) = NumberFormatter.FormatValue(looks(look).Z, zFormat)
					End If
				Else
					row(3) = ""
				End If
			End With
			' GSDesign selects the boundary set. 1 uses efficacy only, 2 and 3 add harm, 4 and 7
			' add efficacy futility, and 5, 6, 8 and 9 use efficacy, efficacy futility, harm and
			' harm futility. Values outside 1 to 9 fill only columns 0 to 3.
			Select Case looks(0).GSDesign
				Case 1
					With looks(currentLook)
						' AlternativeHypo 2 tests upward, so crossing means a statistic above the
						' upper efficacy bound. Every other value tests downward against the lower
						' bound.
						If looks(0).AlternativeHypo = 2 Then
							' The displayed bound goes through DesignModel.FormatBound before
							' ComputeBoundedValue. The comparisons below pass the raw bound
							' straight to ComputeBoundedValue with the same df, boundParam and
							' boundType.
							row(4) = NumberFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BE.HiBndZ(look), boundParam), .df(look), boundParam, boundType), boundFormat)
							' Only looks after currentLook have simulated statistics. Their offset
							' into stats is look - currentLook, so the first future look reads
							' offset 1.
							If look > currentLook Then
								hits1 = 0
								' Mode 1 counts every data set that crosses at this look,
								' regardless of earlier looks, which gives per-look crossing
								' probabilities.
								If tallyMode = 1 Then
									For simIdx = 1 To simulations
										If stats(tallyDel, look - currentLook, simIdx) > ComputeBoundedValue(.BE.HiBndZ(look), .df(look), boundParam, boundType) Then hits1 += 1
									Next simIdx
								Else
									' Sequential mode counts only data sets not yet stopped and
									' then marks them, so probEff gives the probability of first
									' stopping at this look.
									For simIdx = 1 To simulations
										If stopFlags(simIdx) = 0 Then
											If stats(tallyDel, look - currentLook, simIdx) > ComputeBoundedValue(.BE.HiBndZ(look), .df(look), boundParam, boundType) Then
												hits1 += 1
												stopFlags(simIdx) = 1
											End If
										End If
									Next simIdx
								End If
								' The count is divided by all simulations, not by the data sets
								' still running. For example, 250 crossings out of 10000 data sets
								' give 0.025.
								probEff(look) = hits1 / simulations
							End If
						Else
							row(4) = NumberFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BE.LoBndZ(look), boundParam), .df(look), boundParam, boundType), boundFormat)
							If look > currentLook Then
								hits1 = 0
								If tallyMode = 1 Then
									For simIdx = 1 To simulations
										If stats(tallyDel, look - currentLook, simIdx) < ComputeBoundedValue(.BE.LoBndZ(look), .df(look), boundParam, boundType) Then hits1 += 1
									Next simIdx
								Else
									For simIdx = 1 To simulations
										If stopFlags(simIdx) = 0 Then
											If stats(tallyDel, look - currentLook, simIdx) < ComputeBoundedValue(.BE.LoBndZ(look), .df(look), boundParam, boundType) Then
												hits1 += 1
												stopFlags(simIdx) = 1
											End If
										End If
									Next simIdx
								End If
								probEff(look) = hits1 / simulations
							End If
						End If
						row(5) = FormatStopProbability(look, currentLook, probEff(look), probFormat)
						' Each look adds its size weighted by its stopping probability. At the
						' last look the remainder 1 - cumulativeStop is charged at the final size.
						' For example, with sizes 50, 100 and 150, currentLook 1, probEff(2) = 0.2
						' and probEff(3) = 0.3, expectedN1 grows by 20 + 45 + 150 × 0.5 = 140.
						expectedN1 = expectedN1 + .N1(look) * probEff(look)
						expectedN2 = expectedN2 + .N2(look) * probEff(look)
						cumulativeStop = cumulativeStop + probEff(look)
						' The last look's own probability is also reported as finalStop.
						If look = totalLooks Then
							finalStop = probEff(look)
							expectedN1 = expectedN1 + looks(currentLook).N1(totalLooks) * (1.0# - cumulativeStop)
							expectedN2 = expectedN2 + looks(currentLook).N2(totalLooks) * (1.0# - cumulativeStop)
						End If
					End With

				Case 2, 3
					With looks(currentLook)
						' GSDesign 2 forces the upward direction and writes AlternativeHypo into
						' looks(0), so the change remains after this method returns. GSDesign 3
						' keeps the direction the caller set.
						If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2
						If looks(0).AlternativeHypo = 2 Then
							row(4) = NumberFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BE.HiBndZ(look), boundParam), .df(look), boundParam, boundType), boundFormat)
							' In the upward direction harm is tested against the lower harm bound,
							' the opposite side from efficacy.
							row(6) = NumberFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BH.LoBndZ(look), boundParam), .df(look), boundParam, boundType), boundFormat)
							If look > currentLook Then
								hits1 = 0
								hits2 = 0
								' In mode 1 the ElseIf lets a data set count for efficacy or harm
								' at a given look, never both.
								If tallyMode = 1 Then
									For simIdx = 1 To simulations
										If stats(tallyDel, look - currentLook, simIdx) > ComputeBoundedValue(.BE.HiBndZ(look), .df(look), boundParam, boundType) Then
											hits1 += 1
										ElseIf stats(tallyDel, look - currentLook, simIdx) < ComputeBoundedValue(.BH.LoBndZ(look), .df(look), boundParam, boundType) Then
											hits2 += 1
										End If
									Next simIdx
								Else
									' In mode 0 efficacy and harm keep separate flag arrays, so a
									' data set already stopped for efficacy can still be counted
									' crossing harm at a later look, and the reverse.
									For simIdx = 1 To simulations
										If stopFlags(simIdx) = 0 Then
											If stats(tallyDel, look - currentLook, simIdx) > ComputeBoundedValue(.BE.HiBndZ(look), .df(look), boundParam, boundType) Then
												hits1 += 1
												stopFlags(simIdx) = 1
											End If
										End If
										If stopFlags2(simIdx) = 0 Then
											If stats(tallyDel, look - currentLook, simIdx) < ComputeBoundedValue(.BH.LoBndZ(look), .df(look), boundParam, boundType) Then
												hits2 += 1
												stopFlags2(simIdx) = 1
											End If
										End If
									Next simIdx
								End If
								probEff(look) = hits1 / simulations
								probHarm(look) = hits2 / simulations
							End If
							row(5) = FormatStopProbability(look, currentLook, probEff(look), probFormat)
							row(7) = FormatStopProbability(look, currentLook, probHarm(look), probFormat)
						Else
							' The downward direction swaps the sides: efficacy below the lower
							' bound, and harm above the upper harm bound.
							row(4) = NumberFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BE.LoBndZ(look), boundParam), .df(look), boundParam, boundType), boundFormat)
							row(6) = NumberFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BH.HiBndZ(look), boundParam), .df(look), boundParam, boundType), boundFormat)
							If look > currentLook Then
								hits1 = 0
								hits2 = 0
								If tallyMode = 1 Then
									For simIdx = 1 To simulations
										If stats(tallyDel, look - currentLook, simIdx) < ComputeBoundedValue(.BE.LoBndZ(look), .df(look), boundParam, boundType) Then
											hits1 += 1
										ElseIf stats(tallyDel, look - currentLook, simIdx) > ComputeBoundedValue(.BH.HiBndZ(look), .df(look), boundParam, boundType) Then
											hits2 += 1
										End If
									Next simIdx
								Else
									For simIdx = 1 To simulations
										If stopFlags(simIdx) = 0 Then
											If stats(tallyDel, look - currentLook, simIdx) < ComputeBoundedValue(.BE.LoBndZ(look), .df(look), boundParam, boundType) Then
												hits1 += 1
												stopFlags(simIdx) = 1
											End If
										End If
										If stopFlags2(simIdx) = 0 Then
											If stats(tallyDel, look - currentLook, simIdx) > ComputeBoundedValue(.BH.HiBndZ(look), .df(look), boundParam, boundType) Then
												hits2 += 1
												stopFlags2(simIdx) = 1
											End If
										End If
									Next simIdx
								End If
								probEff(look) = hits1 / simulations
								probHarm(look) = hits2 / simulations
							End If
							row(5) = FormatStopProbability(look, currentLook, probEff(look), probFormat)
							row(7) = FormatStopProbability(look, currentLook, probHarm(look), probFormat)
						End If
						' Efficacy and harm probabilities both count as stopping, both for the
						' expected sizes and for cumulativeStop.
						expectedN1 = expectedN1 + .N1(look) * (probEff(look) + probHarm(look))
						expectedN2 = expectedN2 + .N2(look) * (probEff(look) + probHarm(look))
						cumulativeStop = cumulativeStop + (probEff(look) + probHarm(look))
						If look = totalLooks Then
							finalStop = probEff(look) + probHarm(look)
							expectedN1 = expectedN1 + looks(currentLook).N1(totalLooks) * (1.0# - cumulativeStop)
							expectedN2 = expectedN2 + looks(currentLook).N2(totalLooks) * (1.0# - cumulativeStop)
						End If
					End With

				Case 4
					With looks(currentLook)
						' GSDesign 4 pairs efficacy with efficacy futility. In the upward
						' direction futility is crossed below its lower bound.
						If looks(0).AlternativeHypo = 2 Then
							row(4) = NumberFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BE.HiBndZ(look), boundParam), .df(look), boundParam, boundType), boundFormat)
							row(6) = NumberFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BFE.LoBndZ(look), boundParam), .df(look), boundParam, boundType), boundFormat)
							If look > currentLook Then
								hits1 = 0
								hits3 = 0
								' In mode 1 the ElseIf gives efficacy priority, so a data set
								' counts for at most one of the two at each look.
								If tallyMode = 1 Then
									For simIdx = 1 To simulations
										If stats(tallyDel, look - currentLook, simIdx) > ComputeBoundedValue(.BE.HiBndZ(look), .df(look), boundParam, boundType) Then
											hits1 += 1
										ElseIf stats(tallyDel, look - currentLook, simIdx) < ComputeBoundedValue(.BFE.LoBndZ(look), .df(look), boundParam, boundType) Then
											hits3 += 1
										End If
									Next simIdx
								Else
									For simIdx = 1 To simulations
										If stopFlags(simIdx) = 0 Then
											If stats(tallyDel, look - currentLook, simIdx) > ComputeBoundedValue(.BE.HiBndZ(look), .df(look), boundParam, boundType) Then
												hits1 += 1
												stopFlags(simIdx) = 1
											End If
										End If
										' A BFE.Binding of 0 makes a futility crossing stop the
										' data set through the shared stopFlags. Any other value
										' counts futility crossings without stopping, so those
										' data sets can still reach efficacy later.
										If looks(0).BFE.Binding = 0 Then
											If stopFlags(simIdx) = 0 Then
												If stats(tallyDel, look - currentLook, simIdx) < ComputeBoundedValue(.BFE.LoBndZ(look), .df(look), boundParam, boundType) Then
													hits3 += 1
													stopFlags(simIdx) = 1
												End If
											End If
										Else
											If stats(tallyDel, look - currentLook, simIdx) < ComputeBoundedValue(.BFE.LoBndZ(look), .df(look), boundParam, boundType) Then hits3 += 1
										End If
									Next simIdx
								End If
								probEff(look) = hits1 / simulations
								probFutEff(look) = hits3 / simulations
							End If
							row(5) = FormatStopProbability(look, currentLook, probEff(look), probFormat)
							row(7) = FormatStopProbability(look, currentLook, probFutEff(look), probFormat)
						Else
							' The downward direction tests efficacy below its lower bound and
							' futility above its upper bound, with the same binding handling.
							row(4) = NumberFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BE.LoBndZ(look), boundParam), .df(look), boundParam, boundType), boundFormat)
							row(6) = NumberFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BFE.HiBndZ(look), boundParam), .df(look), boundParam, boundType), boundFormat)
							If look > currentLook Then
								hits1 = 0
								hits3 = 0
								If tallyMode = 1 Then
									For simIdx = 1 To simulations
										If stats(tallyDel, look - currentLook, simIdx) < ComputeBoundedValue(.BE.LoBndZ(look), .df(look), boundParam, boundType) Then
											hits1 += 1
										ElseIf stats(tallyDel, look - currentLook, simIdx) > ComputeBoundedValue(.BFE.HiBndZ(look), .df(look), boundParam, boundType) Then
											hits3 += 1
										End If
									Next simIdx
								Else
									For simIdx = 1 To simulations
										If stopFlags(simIdx) = 0 Then
											If stats(tallyDel, look - currentLook, simIdx) < ComputeBoundedValue(.BE.LoBndZ(look), .df(look), boundParam, boundType) Then
												hits1 += 1
												stopFlags(simIdx) = 1
											End If
										End If
										If looks(0).BFE.Binding = 0 Then
											If stopFlags(simIdx) = 0 Then
												If stats(tallyDel, look - currentLook, simIdx) > ComputeBoundedValue(.BFE.HiBndZ(look), .df(look), boundParam, boundType) Then
													hits3 += 1
													stopFlags(simIdx) = 1
												End If
											End If
										Else
											If stats(tallyDel, look - currentLook, simIdx) > ComputeBoundedValue(.BFE.HiBndZ(look), .df(look), boundParam, boundType) Then hits3 += 1
										End If
									Next simIdx
								End If
								probEff(look) = hits1 / simulations
								probFutEff(look) = hits3 / simulations
							End If
							row(5) = FormatStopProbability(look, currentLook, probEff(look), probFormat)
							row(7) = FormatStopProbability(look, currentLook, probFutEff(look), probFormat)
						End If
						' With Binding 0 futility stops count toward the expected sizes. Otherwise
						' only efficacy does, and the remainder is charged at the final size
						' below. cumulativeStop and finalStop always hold efficacy alone.
						If looks(0).BFE.Binding = 0 Then
							expectedN1 = expectedN1 + .N1(look) * (probEff(look) + probFutEff(look))
							expectedN2 = expectedN2 + .N2(look) * (probEff(look) + probFutEff(look))
						Else
							expectedN1 = expectedN1 + .N1(look) * probEff(look)
							expectedN2 = expectedN2 + .N2(look) * probEff(look)
						End If
						cumulativeStop = cumulativeStop + probEff(look)
						If look = totalLooks Then
							finalStop = probEff(look)
							' With Binding 0 no remainder term is added at the last look. The
							' expected sizes then sum only the efficacy and futility stops.
							If looks(0).BFE.Binding <> 0 Then
								expectedN1 = expectedN1 + looks(currentLook).N1(totalLooks) * (1.0# - cumulativeStop)
								expectedN2 = expectedN2 + looks(currentLook).N2(totalLooks) * (1.0# - cumulativeStop)
							End If
						End If
					End With

				Case 5, 6
					With looks(currentLook)
						' GSDesign 5 forces the upward direction the same way GSDesign 2 does.
						' GSDesign 6 keeps the caller's direction.
						If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2
						If looks(0).AlternativeHypo = 2 Then
							row(4) = NumberFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BE.HiBndZ(look), boundParam), .df(look), boundParam, boundType), boundFormat)
							row(6) = NumberFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BFE.LoBndZ(look), boundParam), .df(look), boundParam, boundType), boundFormat)
							' Columns 8 to 11 hold the harm bound and its probability, then the
							' harm-futility bound and its probability. In the upward direction
							' harm is below its lower bound and harm futility above its upper
							' bound.
							row(8) = NumberFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BH.LoBndZ(look), boundParam), .df(look), boundParam, boundType), boundFormat)
							row(10) = NumberFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BFH.HiBndZ(look), boundParam), .df(look), boundParam, boundType), boundFormat)
							If look > currentLook Then
								hits1 = 0
								hits3 = 0
								hits2 = 0
								hits4 = 0
								' Mode 1 runs two independent ElseIf pairs, efficacy-or-futility
								' and harm-or-harm-futility, so one data set can count in one
								' member of each pair at the same look.
								If tallyMode = 1 Then
									For simIdx = 1 To simulations
										If stats(tallyDel, look - currentLook, simIdx) > ComputeBoundedValue(.BE.HiBndZ(look), .df(look), boundParam, boundType) Then
											hits1 += 1
										ElseIf stats(tallyDel, look - currentLook, simIdx) < ComputeBoundedValue(.BFE.LoBndZ(look), .df(look), boundParam, boundType) Then
											hits3 += 1
										End If
										If stats(tallyDel, look - currentLook, simIdx) < ComputeBoundedValue(.BH.LoBndZ(look), .df(look), boundParam, boundType) Then
											hits2 += 1
										ElseIf stats(tallyDel, look - currentLook, simIdx) > ComputeBoundedValue(.BFH.HiBndZ(look), .df(look), boundParam, boundType) Then
											hits4 += 1
										End If
									Next simIdx
								Else
									' Mode 0 shares a single stopFlags array. Efficacy is tested
									' first, then harm only if efficacy did not just stop the data
									' set, then futility only for data sets still running.
									For simIdx = 1 To simulations
										If stopFlags(simIdx) = 0 Then
											If stats(tallyDel, look - currentLook, simIdx) > ComputeBoundedValue(.BE.HiBndZ(look), .df(look), boundParam, boundType) Then
												hits1 += 1
												stopFlags(simIdx) = 1
											End If
										End If
										If stopFlags(simIdx) = 0 Then
											If stats(tallyDel, look - currentLook, simIdx) < ComputeBoundedValue(.BH.LoBndZ(look), .df(look), boundParam, boundType) Then
												hits2 += 1
												stopFlags(simIdx) = 1
											End If
										End If
										If stopFlags(simIdx) = 0 Then
											' With both bindings 0 a data set stops only when it
											' lies inside both futility regions at once, below the
											' BFE bound and above the BFH bound. It then counts in
											' hits3 and hits4.
											If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
												If stats(tallyDel, look - currentLook, simIdx) < ComputeBoundedValue(.BFE.LoBndZ(look), .df(look), boundParam, boundType) And stats(tallyDel, look - currentLook, simIdx) > ComputeBoundedValue(.BFH.HiBndZ(look), .df(look), boundParam, boundType) Then
													hits3 += 1
													hits4 += 1
													stopFlags(simIdx) = 1
												End If
											ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
												If stats(tallyDel, look - currentLook, simIdx) < ComputeBoundedValue(.BFE.LoBndZ(look), .df(look), boundParam, boundType) And stats(tallyDel, look - currentLook, simIdx) > ComputeBoundedValue(.BFH.HiBndZ(look), .df(look), boundParam, boundType) Then
													hits3 += 1
													stopFlags(simIdx) = 1
												End If
												If stats(tallyDel, look - currentLook, simIdx) > ComputeBoundedValue(.BFH.HiBndZ(look), .df(look), boundParam, boundType) Then hits4 += 1
											ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
												If stats(tallyDel, look - currentLook, simIdx) < ComputeBoundedValue(.BFE.LoBndZ(look), .df(look), boundParam, boundType) Then hits3 += 1
												If stats(tallyDel, look - currentLook, simIdx) < ComputeBoundedValue(.BFE.LoBndZ(look), .df(look), boundParam, boundType) And stats(tallyDel, look - currentLook, simIdx) > ComputeBoundedValue(.BFH.HiBndZ(look), .df(look), boundParam, boundType) Then
													hits4 += 1
													stopFlags(simIdx) = 1
												End If
											Else
												' Any other binding pair, including values other
												' than 0 and 1, counts both futility crossings and
												' stops nothing.
												If stats(tallyDel, look - currentLook, simIdx) < ComputeBoundedValue(.BFE.LoBndZ(look), .df(look), boundParam, boundType) Then hits3 += 1
												If stats(tallyDel, look - currentLook, simIdx) > ComputeBoundedValue(.BFH.HiBndZ(look), .df(look), boundParam, boundType) Then hits4 += 1
											End If
										End If
									Next simIdx
								End If
								probEff(look) = hits1 / simulations
								probFutEff(look) = hits3 / simulations
								probHarm(look) = hits2 / simulations
								probFutHarm(look) = hits4 / simulations
							End If
							row(5) = FormatStopProbability(look, currentLook, probEff(look), probFormat)
							row(7) = FormatStopProbability(look, currentLook, probFutEff(look), probFormat)
							row(9) = FormatStopProbability(look, currentLook, probHarm(look), probFormat)
							row(11) = FormatStopProbability(look, currentLook, probFutHarm(look), probFormat)
						Else
							' The downward direction mirrors the upward branch with every
							' comparison side reversed: efficacy below, efficacy futility above,
							' harm above and harm futility below.
							row(4) = NumberFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BE.LoBndZ(look), boundParam), .df(look), boundParam, boundType), boundFormat)
							row(6) = NumberFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BFE.HiBndZ(look), boundParam), .df(look), boundParam, boundType), boundFormat)
							row(8) = NumberFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BH.HiBndZ(look), boundParam), .df(look), boundParam, boundType), boundFormat)
							row(10) = NumberFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BFH.LoBndZ(look), boundParam), .df(look), boundParam, boundType), boundFormat)
							If look > currentLook Then
								hits1 = 0
								hits3 = 0
								hits2 = 0
								hits4 = 0
								If tallyMode = 1 Then
									For simIdx = 1 To simulations
										If stats(tallyDel, look - currentLook, simIdx) < ComputeBoundedValue(.BE.LoBndZ(look), .df(look), boundParam, boundType) Then
											hits1 += 1
										ElseIf stats(tallyDel, look - currentLook, simIdx) > ComputeBoundedValue(.BFE.HiBndZ(look), .df(look), boundParam, boundType) Then
											hits3 += 1
										End If
										If stats(tallyDel, look - currentLook, simIdx) > ComputeBoundedValue(.BH.HiBndZ(look), .df(look), boundParam, boundType) Then
											hits2 += 1
										ElseIf stats(tallyDel, look - currentLook, simIdx) < ComputeBoundedValue(.BFH.LoBndZ(look), .df(look), boundParam, boundType) Then
											hits4 += 1
										End If
									Next simIdx
								Else
									For simIdx = 1 To simulations
										If stopFlags(simIdx) = 0 Then
											If stats(tallyDel, look - currentLook, simIdx) < ComputeBoundedValue(.BE.LoBndZ(look), .df(look), boundParam, boundType) Then
												hits1 += 1
												stopFlags(simIdx) = 1
											End If
										End If
										If stopFlags(simIdx) = 0 Then
											If stats(tallyDel, look - currentLook, simIdx) > ComputeBoundedValue(.BH.HiBndZ(look), .df(look), boundParam, boundType) Then
												hits2 += 1
												stopFlags(simIdx) = 1
											End If
										End If
										If stopFlags(simIdx) = 0 Then
											' With both bindings 0 a data set stops only when it
											' is above the BFE bound and below the BFH bound
											' together, and it counts in both futility tallies.
											If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
												If stats(tallyDel, look - currentLook, simIdx) > ComputeBoundedValue(.BFE.HiBndZ(look), .df(look), boundParam, boundType) And stats(tallyDel, look - currentLook, simIdx) < ComputeBoundedValue(.BFH.LoBndZ(look), .df(look), boundParam, boundType) Then
													hits3 += 1
													hits4 += 1
													stopFlags(simIdx) = 1
												End If
											ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
												If stats(tallyDel, look - currentLook, simIdx) > ComputeBoundedValue(.BFE.HiBndZ(look), .df(look), boundParam, boundType) And stats(tallyDel, look - currentLook, simIdx) < ComputeBoundedValue(.BFH.LoBndZ(look), .df(look), boundParam, boundType) Then
													hits3 += 1
													stopFlags(simIdx) = 1
												End If
												If stats(tallyDel, look - currentLook, simIdx) < ComputeBoundedValue(.BFH.LoBndZ(look), .df(look), boundParam, boundType) Then hits4 += 1
											ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
												If stats(tallyDel, look - currentLook, simIdx) > ComputeBoundedValue(.BFE.HiBndZ(look), .df(look), boundParam, boundType) Then hits3 += 1
												If stats(tallyDel, look - currentLook, simIdx) > ComputeBoundedValue(.BFE.HiBndZ(look), .df(look), boundParam, boundType) And stats(tallyDel, look - currentLook, simIdx) < ComputeBoundedValue(.BFH.LoBndZ(look), .df(look), boundParam, boundType) Then
													hits4 += 1
													stopFlags(simIdx) = 1
												End If
											Else
												If stats(tallyDel, look - currentLook, simIdx) > ComputeBoundedValue(.BFE.HiBndZ(look), .df(look), boundParam, boundType) Then hits3 += 1
												If stats(tallyDel, look - currentLook, simIdx) < ComputeBoundedValue(.BFH.LoBndZ(look), .df(look), boundParam, boundType) Then hits4 += 1
											End If
										End If
									Next simIdx
								End If
								probEff(look) = hits1 / simulations
								probFutEff(look) = hits3 / simulations
								probHarm(look) = hits2 / simulations
								probFutHarm(look) = hits4 / simulations
							End If
							row(5) = FormatStopProbability(look, currentLook, probEff(look), probFormat)
							row(7) = FormatStopProbability(look, currentLook, probFutEff(look), probFormat)
							row(9) = FormatStopProbability(look, currentLook, probHarm(look), probFormat)
							row(11) = FormatStopProbability(look, currentLook, probFutHarm(look), probFormat)
						End If
						' Which futility probability joins the expected sizes depends on the
						' binding pair. Pairs (0,0) and (0,1) add efficacy futility, (1,0) adds
						' harm futility, and any other pair adds neither. Efficacy and harm always
						' count.
						If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
							expectedN1 = expectedN1 + .N1(look) * probEff(look)
							expectedN2 = expectedN2 + .N2(look) * probEff(look)
							expectedN1 = expectedN1 + .N1(look) * probFutEff(look)
							expectedN2 = expectedN2 + .N2(look) * probFutEff(look)
							expectedN1 = expectedN1 + .N1(look) * probHarm(look)
							expectedN2 = expectedN2 + .N2(look) * probHarm(look)
						ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
							expectedN1 = expectedN1 + .N1(look) * probEff(look)
							expectedN2 = expectedN2 + .N2(look) * probEff(look)
							expectedN1 = expectedN1 + .N1(look) * probFutEff(look)
							expectedN2 = expectedN2 + .N2(look) * probFutEff(look)
							expectedN1 = expectedN1 + .N1(look) * probHarm(look)
							expectedN2 = expectedN2 + .N2(look) * probHarm(look)
						ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
							expectedN1 = expectedN1 + .N1(look) * probEff(look)
							expectedN2 = expectedN2 + .N2(look) * probEff(look)
							expectedN1 = expectedN1 + .N1(look) * probFutHarm(look)
							expectedN2 = expectedN2 + .N2(look) * probFutHarm(look)
							expectedN1 = expectedN1 + .N1(look) * probHarm(look)
							expectedN2 = expectedN2 + .N2(look) * probHarm(look)
						Else
							expectedN1 = expectedN1 + .N1(look) * probEff(look)
							expectedN2 = expectedN2 + .N2(look) * probEff(look)
							expectedN1 = expectedN1 + .N1(look) * probHarm(look)
							expectedN2 = expectedN2 + .N2(look) * probHarm(look)
						End If
						' cumulativeStop and finalStop count only efficacy and harm stops, not
						' futility.
						cumulativeStop = cumulativeStop + (probEff(look) + probHarm(look))
						If look = totalLooks Then
							finalStop = probEff(look) + probHarm(look)
							' Only the final Else, any pair other than (0,0), (0,1) and (1,0),
							' charges the remainder at the final size. The empty branches
							' deliberately add nothing.
							If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
							ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
							ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
							Else
								expectedN1 = expectedN1 + looks(currentLook).N1(totalLooks) * (1.0# - cumulativeStop)
								expectedN2 = expectedN2 + looks(currentLook).N2(totalLooks) * (1.0# - cumulativeStop)
							End If
						End If
					End With

				' GSDesign 7 repeats the GSDesign 4 logic, efficacy plus efficacy futility with
				' the same binding rules, and never forces the direction.
				Case 7
					With looks(currentLook)
						If looks(0).AlternativeHypo = 2 Then
							row(4) = NumberFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BE.HiBndZ(look), boundParam), .df(look), boundParam, boundType), boundFormat)
							row(6) = NumberFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BFE.LoBndZ(look), boundParam), .df(look), boundParam, boundType), boundFormat)
							If look > currentLook Then
								hits1 = 0
								hits3 = 0
								If tallyMode = 1 Then
									For simIdx = 1 To simulations
										If stats(tallyDel, look - currentLook, simIdx) > ComputeBoundedValue(.BE.HiBndZ(look), .df(look), boundParam, boundType) Then
											hits1 += 1
										ElseIf stats(tallyDel, look - currentLook, simIdx) < ComputeBoundedValue(.BFE.LoBndZ(look), .df(look), boundParam, boundType) Then
											hits3 += 1
										End If
									Next simIdx
								Else
									For simIdx = 1 To simulations
										If stopFlags(simIdx) = 0 Then
											If stats(tallyDel, look - currentLook, simIdx) > ComputeBoundedValue(.BE.HiBndZ(look), .df(look), boundParam, boundType) Then
												hits1 += 1
												stopFlags(simIdx) = 1
											End If
										End If
										If looks(0).BFE.Binding = 0 Then
											If stopFlags(simIdx) = 0 Then
												If stats(tallyDel, look - currentLook, simIdx) < ComputeBoundedValue(.BFE.LoBndZ(look), .df(look), boundParam, boundType) Then
													hits3 += 1
													stopFlags(simIdx) = 1
												End If
											End If
										Else
											If stats(tallyDel, look - currentLook, simIdx) < ComputeBoundedValue(.BFE.LoBndZ(look), .df(look), boundParam, boundType) Then hits3 += 1
										End If
									Next simIdx
								End If
								probEff(look) = hits1 / simulations
								probFutEff(look) = hits3 / simulations
							End If
							row(5) = FormatStopProbability(look, currentLook, probEff(look), probFormat)
							row(7) = FormatStopProbability(look, currentLook, probFutEff(look), probFormat)
						Else
							row(4) = NumberFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BE.LoBndZ(look), boundParam), .df(look), boundParam, boundType), boundFormat)
							row(6) = NumberFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BFE.HiBndZ(look), boundParam), .df(look), boundParam, boundType), boundFormat)
							If look > currentLook Then
								hits1 = 0
								hits3 = 0
								If tallyMode = 1 Then
									For simIdx = 1 To simulations
										If stats(tallyDel, look - currentLook, simIdx) < ComputeBoundedValue(.BE.LoBndZ(look), .df(look), boundParam, boundType) Then
											hits1 += 1
										ElseIf stats(tallyDel, look - currentLook, simIdx) > ComputeBoundedValue(.BFE.HiBndZ(look), .df(look), boundParam, boundType) Then
											hits3 += 1
										End If
									Next simIdx
								Else
									For simIdx = 1 To simulations
										If stopFlags(simIdx) = 0 Then
											If stats(tallyDel, look - currentLook, simIdx) < ComputeBoundedValue(.BE.LoBndZ(look), .df(look), boundParam, boundType) Then
												hits1 += 1
												stopFlags(simIdx) = 1
											End If
										End If
										If looks(0).BFE.Binding = 0 Then
											If stopFlags(simIdx) = 0 Then
												If stats(tallyDel, look - currentLook, simIdx) > ComputeBoundedValue(.BFE.HiBndZ(look), .df(look), boundParam, boundType) Then
													hits3 += 1
													stopFlags(simIdx) = 1
												End If
											End If
										Else
											If stats(tallyDel, look - currentLook, simIdx) > ComputeBoundedValue(.BFE.HiBndZ(look), .df(look), boundParam, boundType) Then hits3 += 1
										End If
									Next simIdx
								End If
								probEff(look) = hits1 / simulations
								probFutEff(look) = hits3 / simulations
							End If
							row(5) = FormatStopProbability(look, currentLook, probEff(look), probFormat)
							row(7) = FormatStopProbability(look, currentLook, probFutEff(look), probFormat)
						End If
						' As in GSDesign 4, binding 0 adds futility stops to the expected sizes
						' and omits the final remainder, and any other value adds only efficacy
						' plus the remainder.
						If looks(0).BFE.Binding = 0 Then
							expectedN1 = expectedN1 + .N1(look) * (probEff(look) + probFutEff(look))
							expectedN2 = expectedN2 + .N2(look) * (probEff(look) + probFutEff(look))
						Else
							expectedN1 = expectedN1 + .N1(look) * probEff(look)
							expectedN2 = expectedN2 + .N2(look) * probEff(look)
						End If
						cumulativeStop = cumulativeStop + probEff(look)
						If look = totalLooks Then
							finalStop = probEff(look)
							If looks(0).BFE.Binding <> 0 Then
								expectedN1 = expectedN1 + looks(currentLook).N1(totalLooks) * (1.0# - cumulativeStop)
								expectedN2 = expectedN2 + looks(currentLook).N2(totalLooks) * (1.0# - cumulativeStop)
							End If
						End If
					End With

				Case 8, 9
					With looks(currentLook)
						' GSDesign 8 forces the upward direction, and GSDesign 9 keeps the
						' caller's. Both then follow the four-boundary rules of GSDesign 5 and 6.
						If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2
						If looks(0).AlternativeHypo = 2 Then
							row(4) = NumberFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BE.HiBndZ(look), boundParam), .df(look), boundParam, boundType), boundFormat)
							row(6) = NumberFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BFE.LoBndZ(look), boundParam), .df(look), boundParam, boundType), boundFormat)
							row(8) = NumberFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BH.LoBndZ(look), boundParam), .df(look), boundParam, boundType), boundFormat)
							row(10) = NumberFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BFH.HiBndZ(look), boundParam), .df(look), boundParam, boundType), boundFormat)
							If look > currentLook Then
								hits1 = 0
								hits3 = 0
								hits2 = 0
								hits4 = 0
								If tallyMode = 1 Then
									For simIdx = 1 To simulations
										If stats(tallyDel, look - currentLook, simIdx) > ComputeBoundedValue(.BE.HiBndZ(look), .df(look), boundParam, boundType) Then
											hits1 += 1
										ElseIf stats(tallyDel, look - currentLook, simIdx) < ComputeBoundedValue(.BFE.LoBndZ(look), .df(look), boundParam, boundType) Then
											hits3 += 1
										End If
										If stats(tallyDel, look - currentLook, simIdx) < ComputeBoundedValue(.BH.LoBndZ(look), .df(look), boundParam, boundType) Then
											hits2 += 1
										ElseIf stats(tallyDel, look - currentLook, simIdx) > ComputeBoundedValue(.BFH.HiBndZ(look), .df(look), boundParam, boundType) Then
											hits4 += 1
										End If
									Next simIdx
								Else
									' Mode 0 order again: efficacy, then harm, then the
									' binding-dependent futility block, all sharing stopFlags, so
									' each data set stops at most once across all looks.
									For simIdx = 1 To simulations
										If stopFlags(simIdx) = 0 Then
											If stats(tallyDel, look - currentLook, simIdx) > ComputeBoundedValue(.BE.HiBndZ(look), .df(look), boundParam, boundType) Then
												hits1 += 1
												stopFlags(simIdx) = 1
											End If
										End If
										If stopFlags(simIdx) = 0 Then
											If stats(tallyDel, look - currentLook, simIdx) < ComputeBoundedValue(.BH.LoBndZ(look), .df(look), boundParam, boundType) Then
												hits2 += 1
												stopFlags(simIdx) = 1
											End If
										End If
										If stopFlags(simIdx) = 0 Then
											If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
												If stats(tallyDel, look - currentLook, simIdx) < ComputeBoundedValue(.BFE.LoBndZ(look), .df(look), boundParam, boundType) And stats(tallyDel, look - currentLook, simIdx) > ComputeBoundedValue(.BFH.HiBndZ(look), .df(look), boundParam, boundType) Then
													hits3 += 1
													hits4 += 1
													stopFlags(simIdx) = 1
												End If
											ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
												If stats(tallyDel, look - currentLook, simIdx) < ComputeBoundedValue(.BFE.LoBndZ(look), .df(look), boundParam, boundType) And stats(tallyDel, look - currentLook, simIdx) > ComputeBoundedValue(.BFH.HiBndZ(look), .df(look), boundParam, boundType) Then
													hits3 += 1
													stopFlags(simIdx) = 1
												End If
												If stats(tallyDel, look - currentLook, simIdx) > ComputeBoundedValue(.BFH.HiBndZ(look), .df(look), boundParam, boundType) Then hits4 += 1
											ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
												If stats(tallyDel, look - currentLook, simIdx) < ComputeBoundedValue(.BFE.LoBndZ(look), .df(look), boundParam, boundType) Then hits3 += 1
												If stats(tallyDel, look - currentLook, simIdx) < ComputeBoundedValue(.BFE.LoBndZ(look), .df(look), boundParam, boundType) And stats(tallyDel, look - currentLook, simIdx) > ComputeBoundedValue(.BFH.HiBndZ(look), .df(look), boundParam, boundType) Then
													hits4 += 1
													stopFlags(simIdx) = 1
												End If
											Else
												If stats(tallyDel, look - currentLook, simIdx) < ComputeBoundedValue(.BFE.LoBndZ(look), .df(look), boundParam, boundType) Then hits3 += 1
												If stats(tallyDel, look - currentLook, simIdx) > ComputeBoundedValue(.BFH.HiBndZ(look), .df(look), boundParam, boundType) Then hits4 += 1
											End If
										End If
									Next simIdx
								End If
								probEff(look) = hits1 / simulations
								probFutEff(look) = hits3 / simulations
								probHarm(look) = hits2 / simulations
								probFutHarm(look) = hits4 / simulations
							End If
							row(5) = FormatStopProbability(look, currentLook, probEff(look), probFormat)
							row(7) = FormatStopProbability(look, currentLook, probFutEff(look), probFormat)
							row(9) = FormatStopProbability(look, currentLook, probHarm(look), probFormat)
							row(11) = FormatStopProbability(look, currentLook, probFutHarm(look), probFormat)
						Else
							row(4) = NumberFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BE.LoBndZ(look), boundParam), .df(look), boundParam, boundType), boundFormat)
							row(6) = NumberFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BFE.HiBndZ(look), boundParam), .df(look), boundParam, boundType), boundFormat)
							row(8) = NumberFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BH.HiBndZ(look), boundParam), .df(look), boundParam, boundType), boundFormat)
							row(10) = NumberFormatter.FormatValue(ComputeBoundedValue(DesignModel.FormatBound(.BFH.LoBndZ(look), boundParam), .df(look), boundParam, boundType), boundFormat)
							If look > currentLook Then
								hits1 = 0
								hits3 = 0
								hits2 = 0
								hits4 = 0
								If tallyMode = 1 Then
									For simIdx = 1 To simulations
										If stats(tallyDel, look - currentLook, simIdx) < ComputeBoundedValue(.BE.LoBndZ(look), .df(look), boundParam, boundType) Then
											hits1 += 1
										ElseIf stats(tallyDel, look - currentLook, simIdx) > ComputeBoundedValue(.BFE.HiBndZ(look), .df(look), boundParam, boundType) Then
											hits3 += 1
										End If
										If stats(tallyDel, look - currentLook, simIdx) > ComputeBoundedValue(.BH.HiBndZ(look), .df(look), boundParam, boundType) Then
											hits2 += 1
										ElseIf stats(tallyDel, look - currentLook, simIdx) < ComputeBoundedValue(.BFH.LoBndZ(look), .df(look), boundParam, boundType) Then
											hits4 += 1
										End If
									Next simIdx
								Else
									For simIdx = 1 To simulations
										If stopFlags(simIdx) = 0 Then
											If stats(tallyDel, look - currentLook, simIdx) < ComputeBoundedValue(.BE.LoBndZ(look), .df(look), boundParam, boundType) Then
												hits1 += 1
												stopFlags(simIdx) = 1
											End If
										End If
										If stopFlags(simIdx) = 0 Then
											If stats(tallyDel, look - currentLook, simIdx) > ComputeBoundedValue(.BH.HiBndZ(look), .df(look), boundParam, boundType) Then
												hits2 += 1
												stopFlags(simIdx) = 1
											End If
										End If
										If stopFlags(simIdx) = 0 Then
											If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
												If stats(tallyDel, look - currentLook, simIdx) > ComputeBoundedValue(.BFE.HiBndZ(look), .df(look), boundParam, boundType) And stats(tallyDel, look - currentLook, simIdx) < ComputeBoundedValue(.BFH.LoBndZ(look), .df(look), boundParam, boundType) Then
													hits3 += 1
													hits4 += 1
													stopFlags(simIdx) = 1
												End If
											ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
												If stats(tallyDel, look - currentLook, simIdx) > ComputeBoundedValue(.BFE.HiBndZ(look), .df(look), boundParam, boundType) And stats(tallyDel, look - currentLook, simIdx) < ComputeBoundedValue(.BFH.LoBndZ(look), .df(look), boundParam, boundType) Then
													hits3 += 1
													stopFlags(simIdx) = 1
												End If
												If stats(tallyDel, look - currentLook, simIdx) < ComputeBoundedValue(.BFH.LoBndZ(look), .df(look), boundParam, boundType) Then hits4 += 1
											ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
												If stats(tallyDel, look - currentLook, simIdx) > ComputeBoundedValue(.BFE.HiBndZ(look), .df(look), boundParam, boundType) Then hits3 += 1
												If stats(tallyDel, look - currentLook, simIdx) > ComputeBoundedValue(.BFE.HiBndZ(look), .df(look), boundParam, boundType) And stats(tallyDel, look - currentLook, simIdx) < ComputeBoundedValue(.BFH.LoBndZ(look), .df(look), boundParam, boundType) Then
													hits4 += 1
													stopFlags(simIdx) = 1
												End If
											Else
												If stats(tallyDel, look - currentLook, simIdx) > ComputeBoundedValue(.BFE.HiBndZ(look), .df(look), boundParam, boundType) Then hits3 += 1
												If stats(tallyDel, look - currentLook, simIdx) < ComputeBoundedValue(.BFH.LoBndZ(look), .df(look), boundParam, boundType) Then hits4 += 1
											End If
										End If
									Next simIdx
								End If
								probEff(look) = hits1 / simulations
								probFutEff(look) = hits3 / simulations
								probHarm(look) = hits2 / simulations
								probFutHarm(look) = hits4 / simulations
							End If
							row(5) = FormatStopProbability(look, currentLook, probEff(look), probFormat)
							row(7) = FormatStopProbability(look, currentLook, probFutEff(look), probFormat)
							row(9) = FormatStopProbability(look, currentLook, probHarm(look), probFormat)
							row(11) = FormatStopProbability(look, currentLook, probFutHarm(look), probFormat)
						End If
						' Same expected-size weighting as GSDesign 5 and 6, chosen by the binding
						' pair.
						If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
							expectedN1 = expectedN1 + .N1(look) * probEff(look)
							expectedN2 = expectedN2 + .N2(look) * probEff(look)
							expectedN1 = expectedN1 + .N1(look) * probFutEff(look)
							expectedN2 = expectedN2 + .N2(look) * probFutEff(look)
							expectedN1 = expectedN1 + .N1(look) * probHarm(look)
							expectedN2 = expectedN2 + .N2(look) * probHarm(look)
						ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
							expectedN1 = expectedN1 + .N1(look) * probEff(look)
							expectedN2 = expectedN2 + .N2(look) * probEff(look)
							expectedN1 = expectedN1 + .N1(look) * probFutEff(look)
							expectedN2 = expectedN2 + .N2(look) * probFutEff(look)
							expectedN1 = expectedN1 + .N1(look) * probHarm(look)
							expectedN2 = expectedN2 + .N2(look) * probHarm(look)
						ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
							expectedN1 = expectedN1 + .N1(look) * probEff(look)
							expectedN2 = expectedN2 + .N2(look) * probEff(look)
							expectedN1 = expectedN1 + .N1(look) * probFutHarm(look)
							expectedN2 = expectedN2 + .N2(look) * probFutHarm(look)
							expectedN1 = expectedN1 + .N1(look) * probHarm(look)
							expectedN2 = expectedN2 + .N2(look) * probHarm(look)
						Else
							expectedN1 = expectedN1 + .N1(look) * probEff(look)
							expectedN2 = expectedN2 + .N2(look) * probEff(look)
							expectedN1 = expectedN1 + .N1(look) * probHarm(look)
							expectedN2 = expectedN2 + .N2(look) * probHarm(look)
						End If
						cumulativeStop = cumulativeStop + (probEff(look) + probHarm(look))
						If look = totalLooks Then
							finalStop = probEff(look) + probHarm(look)
							' Exit Select leaves the whole GSDesign Select, which skips the
							' remainder term for these three binding pairs. The row copy after End
							' Select still runs.
							If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
								Exit Select
							ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
								Exit Select
							ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
								Exit Select
							End If
							' Reached only when neither binding pair matched above, and charges
							' the unstopped share at the final-look sizes.
							expectedN1 = expectedN1 + looks(currentLook).N1(totalLooks) * (1.0# - cumulativeStop)
							expectedN2 = expectedN2 + looks(currentLook).N2(totalLooks) * (1.0# - cumulativeStop)
						End If
					End With
			End Select
			' Copies all 21 cells into the look's table row, including cells the chosen design
			' left as Nothing.
			For col = 0 To 20
				table(look, col) = row(col)
			Next col
		Next look
	End Sub
End Module
