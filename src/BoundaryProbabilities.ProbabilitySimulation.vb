' Estimates by simulation how likely a group-sequential trial is to cross each stopping boundary
' at the looks after the current one, and builds a table with one row per look. The first pass
' draws numSims sets of normal group 1 observations and computes a z statistic at each future
' look's cumulative sample size, storing them in zStats. The second pass chooses boundary columns
' from looks(0).GSDesign and looks(0).AlternativeHypo, counts the simulations beyond each
' boundary, and turns the counts into proportions. Those proportions produce the report rows,
' cumStop, lastStop and the expected sample sizes, all returned through ByRef arguments. The
' second pass only reads zStats, so the simulation pass must finish first.
Imports System.Math

Partial Module BoundaryProbabilities

''' <summary>
''' Results come back through ByRef arguments. report receives rows 1 to numLooks with 21 columns
''' each, and cumStop and lastStop receive summed stopping proportions. expectedN1 and expectedN2
''' are only added to, never reset, so the caller sets their starting value. looks(0) can be changed
''' too, because some designs overwrite its AlternativeHypo.
''' </summary>
Private Sub ComputeBoundaryProbabilities(ByRef hypothesis As Integer, ByRef currentLook As Integer, ByRef numLooks As Integer, ByRef looks() As DesignModel.LookType, ByRef mode As Integer, ByRef cumStop As Double, ByRef lastStop As Double, _
ByRef expectedN1 As Double, ByRef expectedN2 As Double, ByRef numSims As Integer, ByRef panel As Pass2023.PanelFrm, ByRef meanInfo As DesignModel.GSMeanType, ByRef independent As Integer, ByRef scale As Double, ByRef testType As Integer, ByRef probFormat As String, ByRef _
boundFormat As String, ByRef zFormat As String, ByRef nFormat As String, ByRef report(,) As Object, ByRef rulers() As PanelObjects.RulerType, ByRef header As PanelObjects.HeType)

		Dim stopped() As Integer
		Dim stoppedOther() As Integer
		Dim extraFlags1() As Integer
		Dim extraFlags2() As Integer
		Dim effCount As Integer
		Dim harmCount As Integer
		Dim futEffCount As Integer
		Dim futHarmCount As Integer
		Dim counter As Integer
		Dim diff1 As Double
		Dim diff2 As Double
		Dim idx As Integer
		Dim hypoRow As Integer
		Dim delIndex As Integer
		Dim sim As Integer
		Dim obs As Integer
		Dim lookOffset As Integer
		Dim lookRange As Object
		Dim simRun As Integer
		Dim obsIndex As Integer
		Dim meanDiff As Double
		Dim effect As Double
		Dim n1Design As Integer
		Dim n1Final As Integer
		Dim nAtLook As Integer
		Dim n2Design As Integer
		Dim n2Final As Integer
		Dim row() As Object
		Dim probEff() As Double
		Dim probHarm() As Double
		Dim probFutEff() As Double
		Dim probFutHarm() As Double
		Dim zStats(,,) As Double
		Dim sd As Double
		Dim sumSqCopy As Double
		Dim sumSq As Double
		Dim variance As Double
		Dim mean As Double
		Dim stdErr As Double
		Dim group1Data() As Double
		Dim sample1() As Double
		Dim group2Data() As Double
		Dim sample2() As Double
		Dim zValue As Double
		Dim look As Integer
		Dim marker As String
		Dim col As Integer
		Dim notesPanel As Pass2023.PanelFrm
		Dim notesBox As RichTextBox


		' sample1 is sized to the final look's group 1 count. The mean loop reads sample1 up to N1
		' at each future look, so no future look may have a larger N1 than the final look, or the
		' index runs past the array.
		n1Final = MathHelper.ToWholeNumber(looks(currentLook).N1(numLooks))
		n2Final = MathHelper.ToWholeNumber(looks(currentLook).N2(numLooks))

		n1Design = Round(looks(currentLook).M1.N)
		n2Design = Round(looks(currentLook).M2.N)


		ReDim group1Data(n1Design)

		ReDim group2Data(n2Design)

		For idx = 1 To n1Design
			group1Data(idx) = looks(currentLook).X1(idx)
		Next idx

		' The dimensions are (delta row, look offset after currentLook, simulation). Index 0 of
		' each dimension is never written. Only delta row 1 is filled, because delIndex stays 1.
		ReDim zStats(looks(0).NumDels, numLooks - currentLook, numSims)

		' The reporting pass reads row hypoRow, which is also 1. Both passes must use the same
		' delta row, or the counts will read zeros.
		delIndex = 1
		For simRun = 1 To numSims
			' Progress text is appended on every 1000th simulation. For example, numSims = 2500
			' writes at runs 1000 and 2000 and not at the end.
			If simRun Mod 1000 = 0 Then
				notesPanel = panel
				notesBox = notesPanel.RichTextBox_Notes
				' Update the RichTextbox to let the user know what is happening
				RtfFormatting.AppendText(notesBox, StringTable.GetResourceString(1943926) & simRun.ToString & StringTable.GetResourceString(71072) & numSims.ToString & StringTable.GetResourceString(39297))
				notesPanel.RichTextBox_Notes = notesBox
			End If

			' ReDim on each run gives a fresh zero-filled array. Observations are 1-based, so
			' element 0 stays unused.
			ReDim sample1(n1Final)

			ReDim sample2(n2Final)

			For obs = 1 To n1Final
				' When hypothesis is 0, the draws are centred on Mean2Design shifted by NIM:
				' AlternativeHypo 1 subtracts NIM and any other value adds it. The effect formula
				' below shifts back by the same NIM, so the expected effect is zero. Any other
				' hypothesis centres on Del(delIndex).M1. Each value is a NextNormal(1) draw
				' scaled by Sigma1(0) plus the centre.
				If hypothesis = 0 Then
					Select Case looks(0).AlternativeHypo
						Case 1
							sample1(obs) = MixtureSimulator.NextNormal(1) * meanInfo.Sigma1(0) + looks(0).Mean2Design - looks(0).NIM
						Case Else
							sample1(obs) = MixtureSimulator.NextNormal(1) * meanInfo.Sigma1(0) + looks(0).Mean2Design + looks(0).NIM
					End Select
				Else
					sample1(obs) = MixtureSimulator.NextNormal(1) * meanInfo.Sigma1(0) + looks(0).Del(delIndex).M1
				End If
			Next obs

			' Offset k stands for look currentLook + k. Every look reuses the same sample1 draws
			' over a longer prefix, so one run's statistics at successive looks come from nested
			' samples and are correlated.
			For lookOffset = 1 To numLooks - currentLook
				nAtLook = MathHelper.ToWholeNumber(looks(currentLook).N1(currentLook + lookOffset))
				mean = 0
				' The mean covers only the first nAtLook observations, which are the ones
				' available at this look.
				For obsIndex = 1 To nAtLook
					mean += sample1(obsIndex)
				Next obsIndex
				mean /= nAtLook
				' The squared SafeDifference results are summed into sumSq and then divided by
				' nAtLook - 1 to give the variance.
				sumSq = 0
				For obsIndex = 1 To nAtLook
					diff1 = MathHelper.SafeDifference(sample1(obsIndex), -mean)
					diff2 = diff1
					sumSq += diff1 * diff2
				Next obsIndex
				sumSqCopy = sumSq
				variance = sumSq / (nAtLook - 1)
				sd = Sqrt(variance)
				' Worked example: mean 5.2, Mean2Design 5 and NIM 0.5 give meanDiff 0.2.
				' AlternativeHypo 1 then gives effect 0.7, and any other value gives -0.3.
				meanDiff = mean - looks(0).Mean2Design
				Select Case looks(0).AlternativeHypo
					Case 1
						effect = meanDiff + looks(0).NIM
					Case Else
						effect = meanDiff - looks(0).NIM
				End Select
				' stdErr is only recomputed when at least one observation is present at this look.
				If nAtLook >= 1 Then
					stdErr = sd / Sqrt(nAtLook)
				End If
				' Continuing the example: sd 1 and nAtLook 25 give stdErr 0.2, so effect 0.7
				' yields z = 3.5.
				zValue = effect / stdErr
				zStats(delIndex, lookOffset, simRun) = zValue
			Next lookOffset
		Next simRun

		' The current look's cumulative lower spending at index 0 is set to zero before the table
		' is built.
		looks(currentLook).BE.LoSpentCum(0) = 0
		lookRange = MathHelper.BuildRange(currentLook, numLooks - 1)
		counter = 0
		hypoRow = 1
		' The per-simulation flags are only needed in sequential mode. There, stopped marks a run
		' that already crossed a stopping boundary at an earlier look, so that run is not counted
		' again.
		If independent = 0 Then
			ReDim stopped(numSims)
			ReDim stoppedOther(numSims)
			ReDim extraFlags1(numSims)
			ReDim extraFlags2(numSims)
		End If
		' The arrays start at zero. Entries for looks up to currentLook are never filled, so those
		' looks add nothing to cumStop or the expected sizes.
		ReDim probEff(numLooks)
		ReDim probHarm(numLooks)
		ReDim probFutEff(numLooks)
		ReDim probFutHarm(numLooks)

		' cumStop is reset here, but expectedN1 and expectedN2 are not.
		cumStop = 0

		' The loop below fills rows 1 to numLooks; row 0 is left empty.
		ReDim report(numLooks, 20)

		For look = 1 To numLooks
			' A new row is made for each look, so columns a case does not set stay Nothing. These
			' are columns 12 to 20 for every design, and columns 8 to 11 for designs 1 to 4 and 7.
			ReDim row(20)

			' Sample sizes of looks after the current one get a resource-string prefix, which
			' marks them apart from looks already reached.
			If look > currentLook Then
				marker = StringTable.GetResourceString(81221)
			Else
				marker = ""
			End If


			row(0) = look.ToString
			row(1) = marker & NumberFormatter.FormatValue(looks(currentLook).N1(look), nFormat)
			row(2) = marker & NumberFormatter.FormatValue(looks(currentLook).N2(look), nFormat)
			' For looks up to the current one, column 3 shows that look's Z, but only when the
			' current look's Z is not -1.7E+308. Later looks get an empty string.
			If look <= currentLook Then
				If looks(currentLook).Z <> -1.7E+308 Then row(3) = NumberFormatter.FormatValue(looks(look).Z, zFormat)
			Else
				row(3) = ""
			End If

			' Column layout: 4 and 5 hold the efficacy bound and its probability, and 6 and 7 hold
			' the second boundary and its probability. For designs with four boundaries, 8 and 9
			' hold harm and 10 and 11 hold futility for harm. Probabilities are computed only for
			' looks after currentLook.
			Select Case looks(0).GSDesign
				' A single efficacy boundary is used, so only probEff is filled.
				Case 1 'Pocock style.
					With looks(currentLook)
						' AlternativeHypo 2 uses the upper efficacy bound and counts z above it;
						' any other value uses the lower bound and counts z below it. The
						' displayed bound passes through FormatBound first, while the comparisons
						' pass the raw bound to SolveBounded.
						If looks(0).AlternativeHypo = 2 Then
							row(4) = NumberFormatter.FormatValue(SolveBounded(DesignModel.FormatBound(.BE.HiBndZ(look), scale), .df(look), scale, testType), boundFormat)
							If look > currentLook Then
								effCount = 0
								' With independent = 1, each look counts every run beyond the
								' bound, whatever happened at earlier looks. Otherwise only a
								' run's first crossing is counted, and stopped keeps it out of
								' later looks.
								If independent = 1 Then
									For sim = 1 To numSims
										If zStats(hypoRow, look - currentLook, sim) > SolveBounded(.BE.HiBndZ(look), .df(look), scale, testType) Then effCount = effCount + 1
									Next sim
								Else
									For sim = 1 To numSims
										If stopped(sim) = 0 Then
											If zStats(hypoRow, look - currentLook, sim) > SolveBounded(.BE.HiBndZ(look), .df(look), scale, testType) Then effCount = effCount + 1 : stopped(sim) = 1
										End If
									Next sim
								End If
								' Worked example: 250 crossings out of 10000 runs gives 0.025.
								probEff(look) = effCount / numSims
							End If
						Else
							row(4) = NumberFormatter.FormatValue(SolveBounded(DesignModel.FormatBound(.BE.LoBndZ(look), scale), .df(look), scale, testType), boundFormat)
							If look > currentLook Then
								effCount = 0
								If independent = 1 Then
									For sim = 1 To numSims
										If zStats(hypoRow, look - currentLook, sim) < SolveBounded(.BE.LoBndZ(look), .df(look), scale, testType) Then effCount = effCount + 1
									Next sim
								Else
									For sim = 1 To numSims
										If stopped(sim) = 0 Then
											If zStats(hypoRow, look - currentLook, sim) < SolveBounded(.BE.LoBndZ(look), .df(look), scale, testType) Then effCount = effCount + 1 : stopped(sim) = 1
										End If
									Next sim
								End If
								probEff(look) = effCount / numSims
							End If
						End If
						row(5) = FormatProbability(look, currentLook, probEff(look), probFormat)
						' Each look adds its sample sizes weighted by the chance of stopping
						' there.
						expectedN1 += .N1(look) * probEff(look)
						expectedN2 += .N2(look) * probEff(look)

						cumStop += probEff(look)

						' At the last look, the probability of never stopping is charged at the
						' final sample size. Example: stops of 0.3 at N1 = 50 and 0.4 at N1 = 100
						' add 15 + 40, then 100 × (1 - 0.7) = 30, for 85 in total.
						If look = numLooks Then
							lastStop = probEff(look)
							expectedN1 += looks(currentLook).N1(numLooks) * (1 - cumStop)
							expectedN2 += looks(currentLook).N2(numLooks) * (1 - cumStop)
						End If
					End With

				' These designs have an efficacy boundary and a harm boundary. GSDesign 2
				' overwrites looks(0).AlternativeHypo with 2, and the change stays for later looks
				' and for the caller.
				Case 2, 3 'One-sided O'Brien-Fleming/Pocock/Wang-Tsiatis style.
					With looks(currentLook)
						If looks(0).GSDesign = 2 Then
							'One-sided O'Brien-Fleming style or Pocock.
							looks(0).AlternativeHypo = 2
						End If
						If looks(0).AlternativeHypo = 2 Then
							row(4) = NumberFormatter.FormatValue(SolveBounded(DesignModel.FormatBound(.BE.HiBndZ(look), scale), .df(look), scale, testType), boundFormat)
							row(6) = NumberFormatter.FormatValue(SolveBounded(DesignModel.FormatBound(.BH.LoBndZ(look), scale), .df(look), scale, testType), boundFormat)
							If look > currentLook Then
								effCount = 0
								harmCount = 0
								' The ElseIf means a run counts as efficacy or harm at a given
								' look, never both.
								If independent = 1 Then
									For sim = 1 To numSims
										If zStats(hypoRow, look - currentLook, sim) > SolveBounded(.BE.HiBndZ(look), .df(look), scale, testType) Then
											effCount = effCount + 1
										ElseIf zStats(hypoRow, look - currentLook, sim) < SolveBounded(.BH.LoBndZ(look), .df(look), scale, testType) Then
											harmCount = harmCount + 1
										End If
									Next sim
								Else
									' Efficacy and harm keep separate flags. A run that already
									' crossed one boundary can still be counted crossing the other
									' at a later look.
									For sim = 1 To numSims
										If stopped(sim) = 0 Then
											If zStats(hypoRow, look - currentLook, sim) > SolveBounded(.BE.HiBndZ(look), .df(look), scale, testType) Then effCount = effCount + 1 : stopped(sim) = 1
										End If
										If stoppedOther(sim) = 0 Then
											If zStats(hypoRow, look - currentLook, sim) < SolveBounded(.BH.LoBndZ(look), .df(look), scale, testType) Then harmCount = harmCount + 1 : stoppedOther(sim) = 1
										End If
									Next sim
								End If
								probEff(look) = effCount / numSims
								probHarm(look) = harmCount / numSims
							End If
						Else
							row(4) = NumberFormatter.FormatValue(SolveBounded(DesignModel.FormatBound(.BE.LoBndZ(look), scale), .df(look), scale, testType), boundFormat)
							row(6) = NumberFormatter.FormatValue(SolveBounded(DesignModel.FormatBound(.BH.HiBndZ(look), scale), .df(look), scale, testType), boundFormat)
							If look > currentLook Then
								effCount = 0
								harmCount = 0
								If independent = 1 Then
									For sim = 1 To numSims
										If zStats(hypoRow, look - currentLook, sim) < SolveBounded(.BE.LoBndZ(look), .df(look), scale, testType) Then
											effCount = effCount + 1
										ElseIf zStats(hypoRow, look - currentLook, sim) > SolveBounded(.BH.HiBndZ(look), .df(look), scale, testType) Then
											harmCount = harmCount + 1
										End If
									Next sim
								Else
									For sim = 1 To numSims
										If stopped(sim) = 0 Then
											If zStats(hypoRow, look - currentLook, sim) < SolveBounded(.BE.LoBndZ(look), .df(look), scale, testType) Then effCount = effCount + 1 : stopped(sim) = 1
										End If
										If stoppedOther(sim) = 0 Then
											If zStats(hypoRow, look - currentLook, sim) > SolveBounded(.BH.HiBndZ(look), .df(look), scale, testType) Then harmCount = harmCount + 1 : stoppedOther(sim) = 1
										End If
									Next sim
								End If
								probEff(look) = effCount / numSims
								probHarm(look) = harmCount / numSims
							End If
						End If
						row(5) = FormatProbability(look, currentLook, probEff(look), probFormat)
						row(7) = FormatProbability(look, currentLook, probHarm(look), probFormat)

						' Crossings of either boundary count as stops, both for the expected sizes
						' and for cumStop.
						expectedN1 += .N1(look) * (probEff(look) + probHarm(look))
						expectedN2 += .N2(look) * (probEff(look) + probHarm(look))
						cumStop += (probEff(look) + probHarm(look))
						If look = numLooks Then
							lastStop = (probEff(look) + probHarm(look))
							expectedN1 += looks(currentLook).N1(numLooks) * (1 - cumStop)
							expectedN2 += looks(currentLook).N2(numLooks) * (1 - cumStop)
						End If
					End With

				' These designs have an efficacy boundary and a futility-for-efficacy boundary.
				' The futility probability goes in column 7.
				Case 4 'Three-sided TwoStageGSDesign.
					With looks(currentLook)
						If looks(0).AlternativeHypo = 2 Then
							row(4) = NumberFormatter.FormatValue(SolveBounded(DesignModel.FormatBound(.BE.HiBndZ(look), scale), .df(look), scale, testType), boundFormat)
							row(6) = NumberFormatter.FormatValue(SolveBounded(DesignModel.FormatBound(.BFE.LoBndZ(look), scale), .df(look), scale, testType), boundFormat)

							If look > currentLook Then
								effCount = 0
								futEffCount = 0
								If independent = 1 Then
									For sim = 1 To numSims
										If zStats(hypoRow, look - currentLook, sim) > SolveBounded(.BE.HiBndZ(look), .df(look), scale, testType) Then
											effCount = effCount + 1
										ElseIf zStats(hypoRow, look - currentLook, sim) < SolveBounded(.BFE.LoBndZ(look), .df(look), scale, testType) Then
											futEffCount = futEffCount + 1
										End If
									Next sim
								Else
									For sim = 1 To numSims
										If stopped(sim) = 0 Then
											If zStats(hypoRow, look - currentLook, sim) > SolveBounded(.BE.HiBndZ(look), .df(look), scale, testType) Then effCount = effCount + 1 : stopped(sim) = 1
										End If
										' With BFE.Binding 0, a futility crossing stops the run,
										' so it cannot later count as efficacy. Otherwise futility
										' is counted at every look it is crossed and the run
										' carries on.
										If looks(0).BFE.Binding = 0 Then
											If stopped(sim) = 0 Then
												If zStats(hypoRow, look - currentLook, sim) < SolveBounded(.BFE.LoBndZ(look), .df(look), scale, testType) Then futEffCount = futEffCount + 1 : stopped(sim) = 1
											End If
										Else
											If zStats(hypoRow, look - currentLook, sim) < SolveBounded(.BFE.LoBndZ(look), .df(look), scale, testType) Then futEffCount = futEffCount + 1
										End If
									Next sim
								End If
								probEff(look) = effCount / numSims
								probFutEff(look) = futEffCount / numSims
							End If
						Else
							row(4) = NumberFormatter.FormatValue(SolveBounded(DesignModel.FormatBound(.BE.LoBndZ(look), scale), .df(look), scale, testType), boundFormat)
							row(6) = NumberFormatter.FormatValue(SolveBounded(DesignModel.FormatBound(.BFE.HiBndZ(look), scale), .df(look), scale, testType), boundFormat)

							If look > currentLook Then
								effCount = 0
								futEffCount = 0
								If independent = 1 Then
									For sim = 1 To numSims
										If zStats(hypoRow, look - currentLook, sim) < SolveBounded(.BE.LoBndZ(look), .df(look), scale, testType) Then
											effCount = effCount + 1
										ElseIf zStats(hypoRow, look - currentLook, sim) > SolveBounded(.BFE.HiBndZ(look), .df(look), scale, testType) Then
											futEffCount = futEffCount + 1
										End If
									Next sim
								Else
									For sim = 1 To numSims
										If stopped(sim) = 0 Then
											If zStats(hypoRow, look - currentLook, sim) < SolveBounded(.BE.LoBndZ(look), .df(look), scale, testType) Then effCount = effCount + 1 : stopped(sim) = 1
										End If
										If looks(0).BFE.Binding = 0 Then
											If stopped(sim) = 0 Then
												If zStats(hypoRow, look - currentLook, sim) > SolveBounded(.BFE.HiBndZ(look), .df(look), scale, testType) Then futEffCount = futEffCount + 1 : stopped(sim) = 1
											End If
										Else
											If zStats(hypoRow, look - currentLook, sim) > SolveBounded(.BFE.HiBndZ(look), .df(look), scale, testType) Then futEffCount = futEffCount + 1
										End If
									Next sim
								End If
								probEff(look) = effCount / numSims
								probFutEff(look) = futEffCount / numSims
							End If
						End If
						row(5) = FormatProbability(look, currentLook, probEff(look), probFormat)
						row(7) = FormatProbability(look, currentLook, probFutEff(look), probFormat)

						' Futility crossings add to the expected sizes only when BFE.Binding is 0,
						' the case where they stop the run.
						If looks(0).BFE.Binding = 0 Then
							expectedN1 += .N1(look) * (probEff(look) + probFutEff(look))
							expectedN2 += .N2(look) * (probEff(look) + probFutEff(look))
						Else
							expectedN1 += .N1(look) * probEff(look)
							expectedN2 += .N2(look) * probEff(look)
						End If

						' cumStop and lastStop take only efficacy crossings, whatever the binding
						' setting.
						cumStop += (probEff(look))

						If look = numLooks Then
							lastStop = (probEff(look))
							' The final-look charge for runs that never stopped is only added when
							' BFE.Binding is nonzero.
							If looks(0).BFE.Binding <> 0 Then
								expectedN1 += looks(currentLook).N1(numLooks) * (1 - cumStop)
								expectedN2 += looks(currentLook).N2(numLooks) * (1 - cumStop)
							End If
						End If
					End With

				' These designs have four boundaries: efficacy, futility for efficacy, harm and
				' futility for harm. GSDesign 5 overwrites looks(0).AlternativeHypo with 2, which
				' the caller also sees.
				Case 5, 6 'Two-sided O'Brien-Fleming/Pocock style or Wang-Tsiatis style.
					With looks(currentLook)
						If looks(0).GSDesign = 5 Then
							'Two-sided O'Brien-Fleming style or Pocock.
							looks(0).AlternativeHypo = 2
						End If
						If looks(0).AlternativeHypo = 2 Then
							row(4) = NumberFormatter.FormatValue(SolveBounded(DesignModel.FormatBound(.BE.HiBndZ(look), scale), .df(look), scale, testType), boundFormat)
							row(6) = NumberFormatter.FormatValue(SolveBounded(DesignModel.FormatBound(.BFE.LoBndZ(look), scale), .df(look), scale, testType), boundFormat)
							row(8) = NumberFormatter.FormatValue(SolveBounded(DesignModel.FormatBound(.BH.LoBndZ(look), scale), .df(look), scale, testType), boundFormat)
							row(10) = NumberFormatter.FormatValue(SolveBounded(DesignModel.FormatBound(.BFH.HiBndZ(look), scale), .df(look), scale, testType), boundFormat)
							If look > currentLook Then
								effCount = 0
								futEffCount = 0
								harmCount = 0
								futHarmCount = 0
								' Independent mode forms two separate pairs: efficacy versus
								' futility for efficacy, and harm versus futility for harm. The
								' ElseIf keeps each pair exclusive, but a run may count in both
								' pairs.
								If independent = 1 Then
									For sim = 1 To numSims
										If zStats(hypoRow, look - currentLook, sim) > SolveBounded(.BE.HiBndZ(look), .df(look), scale, testType) Then
											effCount = effCount + 1
										ElseIf zStats(hypoRow, look - currentLook, sim) < SolveBounded(.BFE.LoBndZ(look), .df(look), scale, testType) Then
											futEffCount = futEffCount + 1
										End If
										If zStats(hypoRow, look - currentLook, sim) < SolveBounded(.BH.LoBndZ(look), .df(look), scale, testType) Then
											harmCount = harmCount + 1
										ElseIf zStats(hypoRow, look - currentLook, sim) > SolveBounded(.BFH.HiBndZ(look), .df(look), scale, testType) Then
											futHarmCount = futHarmCount + 1
										End If
									Next sim
								Else
									' Checks run in a fixed order: efficacy, then harm, then
									' futility. A run stopped by efficacy at this look is not
									' tested for harm or futility.
									For sim = 1 To numSims
										If stopped(sim) = 0 Then
											If zStats(hypoRow, look - currentLook, sim) > SolveBounded(.BE.HiBndZ(look), .df(look), scale, testType) Then effCount = effCount + 1 : stopped(sim) = 1
										End If
										If stopped(sim) = 0 Then
											If zStats(hypoRow, look - currentLook, sim) < SolveBounded(.BH.LoBndZ(look), .df(look), scale, testType) Then harmCount = harmCount + 1 : stopped(sim) = 1
										End If
										If stopped(sim) = 0 Then
											' Both flags 0: a run stops for futility only when z
											' is between the bounds (below BFE and above BFH), and
											' both futility counts rise. Flags 0 and 1: that same
											' band stops it, but futility for harm is counted
											' whenever z is above BFH, without stopping. Flags 1
											' and 0: the reverse. Any other pair: both are counted
											' and nothing stops.
											If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
												If zStats(hypoRow, look - currentLook, sim) < SolveBounded(.BFE.LoBndZ(look), .df(look), scale, testType) And zStats(hypoRow, look - currentLook, sim) > SolveBounded(.BFH.HiBndZ(look), .df(look), scale, testType) Then futEffCount = futEffCount + 1 : futHarmCount = futHarmCount + 1 : stopped(sim) = 1
											ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
												If zStats(hypoRow, look - currentLook, sim) < SolveBounded(.BFE.LoBndZ(look), .df(look), scale, testType) And zStats(hypoRow, look - currentLook, sim) > SolveBounded(.BFH.HiBndZ(look), .df(look), scale, testType) Then futEffCount = futEffCount + 1 : stopped(sim) = 1
												If zStats(hypoRow, look - currentLook, sim) > SolveBounded(.BFH.HiBndZ(look), .df(look), scale, testType) Then futHarmCount = futHarmCount + 1
											ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
												If zStats(hypoRow, look - currentLook, sim) < SolveBounded(.BFE.LoBndZ(look), .df(look), scale, testType) Then futEffCount = futEffCount + 1
												If zStats(hypoRow, look - currentLook, sim) < SolveBounded(.BFE.LoBndZ(look), .df(look), scale, testType) And zStats(hypoRow, look - currentLook, sim) > SolveBounded(.BFH.HiBndZ(look), .df(look), scale, testType) Then futHarmCount = futHarmCount + 1 : stopped(sim) = 1
											Else
												If zStats(hypoRow, look - currentLook, sim) < SolveBounded(.BFE.LoBndZ(look), .df(look), scale, testType) Then futEffCount = futEffCount + 1
												If zStats(hypoRow, look - currentLook, sim) > SolveBounded(.BFH.HiBndZ(look), .df(look), scale, testType) Then futHarmCount = futHarmCount + 1
											End If
										End If
									Next sim
								End If
								probEff(look) = effCount / numSims
								probFutEff(look) = futEffCount / numSims
								probHarm(look) = harmCount / numSims
								probFutHarm(look) = futHarmCount / numSims
							End If
						Else
							' This is the mirror for AlternativeHypo other than 2. Every boundary
							' switches side, so each comparison is reversed.
							row(4) = NumberFormatter.FormatValue(SolveBounded(DesignModel.FormatBound(.BE.LoBndZ(look), scale), .df(look), scale, testType), boundFormat)
							row(6) = NumberFormatter.FormatValue(SolveBounded(DesignModel.FormatBound(.BFE.HiBndZ(look), scale), .df(look), scale, testType), boundFormat)
							row(8) = NumberFormatter.FormatValue(SolveBounded(DesignModel.FormatBound(.BH.HiBndZ(look), scale), .df(look), scale, testType), boundFormat)
							row(10) = NumberFormatter.FormatValue(SolveBounded(DesignModel.FormatBound(.BFH.LoBndZ(look), scale), .df(look), scale, testType), boundFormat)
							If look > currentLook Then
								effCount = 0
								futEffCount = 0
								harmCount = 0
								futHarmCount = 0
								If independent = 1 Then
									For sim = 1 To numSims
										If zStats(hypoRow, look - currentLook, sim) < SolveBounded(.BE.LoBndZ(look), .df(look), scale, testType) Then
											effCount = effCount + 1
										ElseIf zStats(hypoRow, look - currentLook, sim) > SolveBounded(.BFE.HiBndZ(look), .df(look), scale, testType) Then
											futEffCount = futEffCount + 1
										End If
										If zStats(hypoRow, look - currentLook, sim) > SolveBounded(.BH.HiBndZ(look), .df(look), scale, testType) Then
											harmCount = harmCount + 1
										ElseIf zStats(hypoRow, look - currentLook, sim) < SolveBounded(.BFH.LoBndZ(look), .df(look), scale, testType) Then
											futHarmCount = futHarmCount + 1
										End If
									Next sim
								Else
									For sim = 1 To numSims
										If stopped(sim) = 0 Then
											If zStats(hypoRow, look - currentLook, sim) < SolveBounded(.BE.LoBndZ(look), .df(look), scale, testType) Then effCount = effCount + 1 : stopped(sim) = 1
										End If
										If stopped(sim) = 0 Then
											If zStats(hypoRow, look - currentLook, sim) > SolveBounded(.BH.HiBndZ(look), .df(look), scale, testType) Then harmCount = harmCount + 1 : stopped(sim) = 1
										End If
										If stopped(sim) = 0 Then
											If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
												If zStats(hypoRow, look - currentLook, sim) > SolveBounded(.BFE.HiBndZ(look), .df(look), scale, testType) And zStats(hypoRow, look - currentLook, sim) < SolveBounded(.BFH.LoBndZ(look), .df(look), scale, testType) Then futEffCount = futEffCount + 1 : futHarmCount = futHarmCount + 1 : stopped(sim) = 1
											ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
												If zStats(hypoRow, look - currentLook, sim) > SolveBounded(.BFE.HiBndZ(look), .df(look), scale, testType) And zStats(hypoRow, look - currentLook, sim) < SolveBounded(.BFH.LoBndZ(look), .df(look), scale, testType) Then futEffCount = futEffCount + 1 : stopped(sim) = 1
												If zStats(hypoRow, look - currentLook, sim) < SolveBounded(.BFH.LoBndZ(look), .df(look), scale, testType) Then futHarmCount = futHarmCount + 1
											ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
												If zStats(hypoRow, look - currentLook, sim) > SolveBounded(.BFE.HiBndZ(look), .df(look), scale, testType) Then futEffCount = futEffCount + 1
												If zStats(hypoRow, look - currentLook, sim) > SolveBounded(.BFE.HiBndZ(look), .df(look), scale, testType) And zStats(hypoRow, look - currentLook, sim) < SolveBounded(.BFH.LoBndZ(look), .df(look), scale, testType) Then futHarmCount = futHarmCount + 1 : stopped(sim) = 1
											Else
												If zStats(hypoRow, look - currentLook, sim) > SolveBounded(.BFE.HiBndZ(look), .df(look), scale, testType) Then futEffCount = futEffCount + 1
												If zStats(hypoRow, look - currentLook, sim) < SolveBounded(.BFH.LoBndZ(look), .df(look), scale, testType) Then futHarmCount = futHarmCount + 1
											End If
										End If
									Next sim
								End If
								probEff(look) = effCount / numSims
								probFutEff(look) = futEffCount / numSims
								probHarm(look) = harmCount / numSims
								probFutHarm(look) = futHarmCount / numSims
							End If
						End If
						row(5) = FormatProbability(look, currentLook, probEff(look), probFormat)
						row(7) = FormatProbability(look, currentLook, probFutEff(look), probFormat)
						row(9) = FormatProbability(look, currentLook, probHarm(look), probFormat)
						row(11) = FormatProbability(look, currentLook, probFutHarm(look), probFormat)

						' Every binding combination adds efficacy and harm stops. Flag pairs 0/0
						' and 0/1 also add futility for efficacy, and pair 1/0 adds futility for
						' harm.
						If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
							expectedN1 += .N1(look) * probEff(look)
							expectedN2 += .N2(look) * probEff(look)
							expectedN1 += .N1(look) * probFutEff(look)
							expectedN2 += .N2(look) * probFutEff(look)
							expectedN1 += .N1(look) * probHarm(look)
							expectedN2 += .N2(look) * probHarm(look)
						ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
							expectedN1 += .N1(look) * probEff(look)
							expectedN2 += .N2(look) * probEff(look)

							expectedN1 += .N1(look) * probFutEff(look)
							expectedN2 += .N2(look) * probFutEff(look)

							expectedN1 += .N1(look) * probHarm(look)
							expectedN2 += .N2(look) * probHarm(look)
						ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
							expectedN1 += .N1(look) * probEff(look)
							expectedN2 += .N2(look) * probEff(look)
							expectedN1 += .N1(look) * probFutHarm(look)
							expectedN2 += .N2(look) * probFutHarm(look)
							expectedN1 += .N1(look) * probHarm(look)
							expectedN2 += .N2(look) * probHarm(look)
						Else
							expectedN1 += .N1(look) * probEff(look)
							expectedN2 += .N2(look) * probEff(look)

							expectedN1 += .N1(look) * probHarm(look)
							expectedN2 += .N2(look) * probHarm(look)
						End If
						' cumStop and lastStop take efficacy and harm only, not futility counts.
						cumStop += (probEff(look) + probHarm(look))
						If look = numLooks Then
							lastStop = (probEff(look) + probHarm(look))
							' Only the last branch, for flag pairs other than 0/0, 0/1 and 1/0,
							' charges the runs that never stopped to the final sample size; the
							' first three branches add nothing.
							If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
							ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
							ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
							Else
								REM We need to adjust the sample size for the exact amount of time
								REM spent under the alternative and null (on the last look).
								expectedN1 += looks(currentLook).N1(numLooks) * (1 - cumStop)
								expectedN2 += looks(currentLook).N2(numLooks) * (1 - cumStop)
							End If
						End If
					End With

				' The logic is the same as design 4: efficacy plus one futility boundary, with
				' BFE.Binding deciding whether futility stops a run.
				Case 7 'Three-sided Simple Futility Rule.
					With looks(currentLook)
						If looks(0).AlternativeHypo = 2 Then
							row(4) = NumberFormatter.FormatValue(SolveBounded(DesignModel.FormatBound(.BE.HiBndZ(look), scale), .df(look), scale, testType), boundFormat)
							row(6) = NumberFormatter.FormatValue(SolveBounded(DesignModel.FormatBound(.BFE.LoBndZ(look), scale), .df(look), scale, testType), boundFormat)

							If look > currentLook Then
								effCount = 0
								futEffCount = 0
								If independent = 1 Then
									For sim = 1 To numSims
										If zStats(hypoRow, look - currentLook, sim) > SolveBounded(.BE.HiBndZ(look), .df(look), scale, testType) Then
											effCount = effCount + 1
										ElseIf zStats(hypoRow, look - currentLook, sim) < SolveBounded(.BFE.LoBndZ(look), .df(look), scale, testType) Then
											futEffCount = futEffCount + 1
										End If
									Next sim
								Else
									For sim = 1 To numSims
										If stopped(sim) = 0 Then
											If zStats(hypoRow, look - currentLook, sim) > SolveBounded(.BE.HiBndZ(look), .df(look), scale, testType) Then effCount = effCount + 1 : stopped(sim) = 1
										End If
										If looks(0).BFE.Binding = 0 Then
											If stopped(sim) = 0 Then
												If zStats(hypoRow, look - currentLook, sim) < SolveBounded(.BFE.LoBndZ(look), .df(look), scale, testType) Then futEffCount = futEffCount + 1 : stopped(sim) = 1
											End If
										Else
											If zStats(hypoRow, look - currentLook, sim) < SolveBounded(.BFE.LoBndZ(look), .df(look), scale, testType) Then futEffCount = futEffCount + 1
										End If
									Next sim
								End If
								probEff(look) = effCount / numSims
								probFutEff(look) = futEffCount / numSims
							End If
						Else
							row(4) = NumberFormatter.FormatValue(SolveBounded(DesignModel.FormatBound(.BE.LoBndZ(look), scale), .df(look), scale, testType), boundFormat)
							row(6) = NumberFormatter.FormatValue(SolveBounded(DesignModel.FormatBound(.BFE.HiBndZ(look), scale), .df(look), scale, testType), boundFormat)

							If look > currentLook Then
								effCount = 0
								futEffCount = 0
								If independent = 1 Then
									For sim = 1 To numSims
										If zStats(hypoRow, look - currentLook, sim) < SolveBounded(.BE.LoBndZ(look), .df(look), scale, testType) Then
											effCount = effCount + 1
										ElseIf zStats(hypoRow, look - currentLook, sim) > SolveBounded(.BFE.HiBndZ(look), .df(look), scale, testType) Then
											futEffCount = futEffCount + 1
										End If
									Next sim
								Else
									For sim = 1 To numSims
										If stopped(sim) = 0 Then
											If zStats(hypoRow, look - currentLook, sim) < SolveBounded(.BE.LoBndZ(look), .df(look), scale, testType) Then effCount = effCount + 1 : stopped(sim) = 1
										End If
										If looks(0).BFE.Binding = 0 Then
											If stopped(sim) = 0 Then
												If zStats(hypoRow, look - currentLook, sim) > SolveBounded(.BFE.HiBndZ(look), .df(look), scale, testType) Then futEffCount = futEffCount + 1 : stopped(sim) = 1
											End If
										Else
											If zStats(hypoRow, look - currentLook, sim) > SolveBounded(.BFE.HiBndZ(look), .df(look), scale, testType) Then futEffCount = futEffCount + 1
										End If
									Next sim
								End If
								probEff(look) = effCount / numSims
								probFutEff(look) = futEffCount / numSims
							End If
						End If
						row(5) = FormatProbability(look, currentLook, probEff(look), probFormat)
						row(7) = FormatProbability(look, currentLook, probFutEff(look), probFormat)

						If looks(0).BFE.Binding = 0 Then
							expectedN1 += .N1(look) * (probEff(look) + probFutEff(look))
							expectedN2 += .N2(look) * (probEff(look) + probFutEff(look))
						Else
							expectedN1 += .N1(look) * probEff(look)
							expectedN2 += .N2(look) * probEff(look)
						End If
						cumStop += (probEff(look))
						If look = numLooks Then
							lastStop = (probEff(look))
							If looks(0).BFE.Binding <> 0 Then
								REM We need to adjust the sample size for the exact amount of time
								REM spent under the alternative and null (on the last look).
								expectedN1 += looks(currentLook).N1(numLooks) * (1 - cumStop)
								expectedN2 += looks(currentLook).N2(numLooks) * (1 - cumStop)
							End If
						End If
					End With

				' The logic is the same as designs 5 and 6, with four boundaries and the same
				' binding rules. GSDesign 8 overwrites looks(0).AlternativeHypo with 2.
				Case 8, 9 'Two-sided O'Brien-Fleming style.
					With looks(currentLook)
						If looks(0).GSDesign = 8 Then
							'O'Brien-Fleming style.
							looks(0).AlternativeHypo = 2
						End If
						If looks(0).AlternativeHypo = 2 Then
							row(4) = NumberFormatter.FormatValue(SolveBounded(DesignModel.FormatBound(.BE.HiBndZ(look), scale), .df(look), scale, testType), boundFormat)
							row(6) = NumberFormatter.FormatValue(SolveBounded(DesignModel.FormatBound(.BFE.LoBndZ(look), scale), .df(look), scale, testType), boundFormat)
							row(8) = NumberFormatter.FormatValue(SolveBounded(DesignModel.FormatBound(.BH.LoBndZ(look), scale), .df(look), scale, testType), boundFormat)
							row(10) = NumberFormatter.FormatValue(SolveBounded(DesignModel.FormatBound(.BFH.HiBndZ(look), scale), .df(look), scale, testType), boundFormat)
							If look > currentLook Then
								effCount = 0
								futEffCount = 0
								harmCount = 0
								futHarmCount = 0
								If independent = 1 Then
									For sim = 1 To numSims
										If zStats(hypoRow, look - currentLook, sim) > SolveBounded(.BE.HiBndZ(look), .df(look), scale, testType) Then
											effCount = effCount + 1
										ElseIf zStats(hypoRow, look - currentLook, sim) < SolveBounded(.BFE.LoBndZ(look), .df(look), scale, testType) Then
											futEffCount = futEffCount + 1
										End If
										If zStats(hypoRow, look - currentLook, sim) < SolveBounded(.BH.LoBndZ(look), .df(look), scale, testType) Then
											harmCount = harmCount + 1
										ElseIf zStats(hypoRow, look - currentLook, sim) > SolveBounded(.BFH.HiBndZ(look), .df(look), scale, testType) Then
											futHarmCount = futHarmCount + 1
										End If
									Next sim
								Else
									For sim = 1 To numSims
										If stopped(sim) = 0 Then
											If zStats(hypoRow, look - currentLook, sim) > SolveBounded(.BE.HiBndZ(look), .df(look), scale, testType) Then effCount = effCount + 1 : stopped(sim) = 1
										End If
										If stopped(sim) = 0 Then
											If zStats(hypoRow, look - currentLook, sim) < SolveBounded(.BH.LoBndZ(look), .df(look), scale, testType) Then harmCount = harmCount + 1 : stopped(sim) = 1
										End If
										If stopped(sim) = 0 Then
											If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
												If zStats(hypoRow, look - currentLook, sim) < SolveBounded(.BFE.LoBndZ(look), .df(look), scale, testType) And zStats(hypoRow, look - currentLook, sim) > SolveBounded(.BFH.HiBndZ(look), .df(look), scale, testType) Then futEffCount = futEffCount + 1 : futHarmCount = futHarmCount + 1 : stopped(sim) = 1
											ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
												If zStats(hypoRow, look - currentLook, sim) < SolveBounded(.BFE.LoBndZ(look), .df(look), scale, testType) And zStats(hypoRow, look - currentLook, sim) > SolveBounded(.BFH.HiBndZ(look), .df(look), scale, testType) Then futEffCount = futEffCount + 1 : stopped(sim) = 1
												If zStats(hypoRow, look - currentLook, sim) > SolveBounded(.BFH.HiBndZ(look), .df(look), scale, testType) Then futHarmCount = futHarmCount + 1
											ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
												If zStats(hypoRow, look - currentLook, sim) < SolveBounded(.BFE.LoBndZ(look), .df(look), scale, testType) Then futEffCount = futEffCount + 1
												If zStats(hypoRow, look - currentLook, sim) < SolveBounded(.BFE.LoBndZ(look), .df(look), scale, testType) And zStats(hypoRow, look - currentLook, sim) > SolveBounded(.BFH.HiBndZ(look), .df(look), scale, testType) Then futHarmCount = futHarmCount + 1 : stopped(sim) = 1
											Else
												If zStats(hypoRow, look - currentLook, sim) < SolveBounded(.BFE.LoBndZ(look), .df(look), scale, testType) Then futEffCount = futEffCount + 1
												If zStats(hypoRow, look - currentLook, sim) > SolveBounded(.BFH.HiBndZ(look), .df(look), scale, testType) Then futHarmCount = futHarmCount + 1
											End If
										End If
									Next sim
								End If
								probEff(look) = effCount / numSims
								probFutEff(look) = futEffCount / numSims
								probHarm(look) = harmCount / numSims
								probFutHarm(look) = futHarmCount / numSims
							End If
						Else
							row(4) = NumberFormatter.FormatValue(SolveBounded(DesignModel.FormatBound(.BE.LoBndZ(look), scale), .df(look), scale, testType), boundFormat)
							row(6) = NumberFormatter.FormatValue(SolveBounded(DesignModel.FormatBound(.BFE.HiBndZ(look), scale), .df(look), scale, testType), boundFormat)
							row(8) = NumberFormatter.FormatValue(SolveBounded(DesignModel.FormatBound(.BH.HiBndZ(look), scale), .df(look), scale, testType), boundFormat)
							row(10) = NumberFormatter.FormatValue(SolveBounded(DesignModel.FormatBound(.BFH.LoBndZ(look), scale), .df(look), scale, testType), boundFormat)
							If look > currentLook Then
								effCount = 0
								futEffCount = 0
								harmCount = 0
								futHarmCount = 0
								If independent = 1 Then
									For sim = 1 To numSims
										If zStats(hypoRow, look - currentLook, sim) < SolveBounded(.BE.LoBndZ(look), .df(look), scale, testType) Then
											effCount = effCount + 1
										ElseIf zStats(hypoRow, look - currentLook, sim) > SolveBounded(.BFE.HiBndZ(look), .df(look), scale, testType) Then
											futEffCount = futEffCount + 1
										End If
										If zStats(hypoRow, look - currentLook, sim) > SolveBounded(.BH.HiBndZ(look), .df(look), scale, testType) Then
											harmCount = harmCount + 1
										ElseIf zStats(hypoRow, look - currentLook, sim) < SolveBounded(.BFH.LoBndZ(look), .df(look), scale, testType) Then
											futHarmCount = futHarmCount + 1
										End If
									Next sim
								Else
									For sim = 1 To numSims
										If stopped(sim) = 0 Then
											If zStats(hypoRow, look - currentLook, sim) < SolveBounded(.BE.LoBndZ(look), .df(look), scale, testType) Then effCount = effCount + 1 : stopped(sim) = 1
										End If
										If stopped(sim) = 0 Then
											If zStats(hypoRow, look - currentLook, sim) > SolveBounded(.BH.HiBndZ(look), .df(look), scale, testType) Then harmCount = harmCount + 1 : stopped(sim) = 1
										End If
										If stopped(sim) = 0 Then
											If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
												If zStats(hypoRow, look - currentLook, sim) > SolveBounded(.BFE.HiBndZ(look), .df(look), scale, testType) And zStats(hypoRow, look - currentLook, sim) < SolveBounded(.BFH.LoBndZ(look), .df(look), scale, testType) Then futEffCount = futEffCount + 1 : futHarmCount = futHarmCount + 1 : stopped(sim) = 1
											ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
												If zStats(hypoRow, look - currentLook, sim) > SolveBounded(.BFE.HiBndZ(look), .df(look), scale, testType) And zStats(hypoRow, look - currentLook, sim) < SolveBounded(.BFH.LoBndZ(look), .df(look), scale, testType) Then futEffCount = futEffCount + 1 : stopped(sim) = 1
												If zStats(hypoRow, look - currentLook, sim) < SolveBounded(.BFH.LoBndZ(look), .df(look), scale, testType) Then futHarmCount = futHarmCount + 1
											ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
												If zStats(hypoRow, look - currentLook, sim) > SolveBounded(.BFE.HiBndZ(look), .df(look), scale, testType) Then futEffCount = futEffCount + 1
												If zStats(hypoRow, look - currentLook, sim) > SolveBounded(.BFE.HiBndZ(look), .df(look), scale, testType) And zStats(hypoRow, look - currentLook, sim) < SolveBounded(.BFH.LoBndZ(look), .df(look), scale, testType) Then futHarmCount = futHarmCount + 1 : stopped(sim) = 1
											Else
												If zStats(hypoRow, look - currentLook, sim) > SolveBounded(.BFE.HiBndZ(look), .df(look), scale, testType) Then futEffCount = futEffCount + 1
												If zStats(hypoRow, look - currentLook, sim) < SolveBounded(.BFH.LoBndZ(look), .df(look), scale, testType) Then futHarmCount = futHarmCount + 1
											End If
										End If
									Next sim
								End If
								probEff(look) = effCount / numSims
								probFutEff(look) = futEffCount / numSims
								probHarm(look) = harmCount / numSims
								probFutHarm(look) = futHarmCount / numSims
							End If
						End If
						row(5) = FormatProbability(look, currentLook, probEff(look), probFormat)
						row(7) = FormatProbability(look, currentLook, probFutEff(look), probFormat)
						row(9) = FormatProbability(look, currentLook, probHarm(look), probFormat)
						row(11) = FormatProbability(look, currentLook, probFutHarm(look), probFormat)

						If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
							expectedN1 += .N1(look) * probEff(look)
							expectedN2 += .N2(look) * probEff(look)
							expectedN1 += .N1(look) * probFutEff(look)
							expectedN2 += .N2(look) * probFutEff(look)
							expectedN1 += .N1(look) * probHarm(look)
							expectedN2 += .N2(look) * probHarm(look)
						ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
							expectedN1 += .N1(look) * probEff(look)
							expectedN2 += .N2(look) * probEff(look)

							expectedN1 += .N1(look) * probFutEff(look)
							expectedN2 += .N2(look) * probFutEff(look)

							expectedN1 += .N1(look) * probHarm(look)
							expectedN2 += .N2(look) * probHarm(look)
						ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
							expectedN1 += .N1(look) * probEff(look)
							expectedN2 += .N2(look) * probEff(look)
							expectedN1 += .N1(look) * probFutHarm(look)
							expectedN2 += .N2(look) * probFutHarm(look)
							expectedN1 += .N1(look) * probHarm(look)
							expectedN2 += .N2(look) * probHarm(look)
						Else
							expectedN1 += .N1(look) * probEff(look)
							expectedN2 += .N2(look) * probEff(look)
							expectedN1 += .N1(look) * probHarm(look)
							expectedN2 += .N2(look) * probHarm(look)
						End If

						cumStop += (probEff(look) + probHarm(look))

						If look = numLooks Then
							lastStop = (probEff(look) + probHarm(look))
							If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then

							ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
							ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
							Else

								REM We need to adjust the sample size for the exact amount of time
								REM spent under the alternative and null (on the last look).
								expectedN1 += looks(currentLook).N1(numLooks) * (1 - cumStop)
								expectedN2 += looks(currentLook).N2(numLooks) * (1 - cumStop)
							End If
						End If
					End With
			End Select

			' Every one of the 21 columns is copied, so unset columns reach the report as Nothing.
			For col = 0 To 20
				report(look, col) = row(col)
			Next col
		Next look
	End Sub

End Module
