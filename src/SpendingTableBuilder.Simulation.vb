' Runs a Monte Carlo simulation of a group-sequential survival design and builds a per-look table
' of bounds, estimated crossing rates and expected sample sizes from it. The method first draws
' fixedn replicate samples of entry, survival and censoring times. It computes one test statistic
' for each look after LoW and stores it in PrevInbounds. It then walks every look from 1 to LoBI,
' formats the bounds held in AnalysisDesigns(LoW), counts how many replicates cross each bound,
' and accumulates ExpSpent, ExpSpent2, cumDiv and cumDiv2. Results reach the caller through the
' ByRef arguments TblCol, NIneligible, ExpS and those totals; tnm chooses between counting every
' crossing at each look and counting only the first stop of each replicate.
Option Strict Off
Option Explicit On
Partial Module SpendingTableBuilder
	
	''' <summary>
	''' LoW is the last look already analysed and LoBI the final look. Simulated columns 1..LoBI-LoW
	''' map to looks LoW+1..LoBI. AnalysisDesigns(0) supplies design-wide settings (GSDesign,
	''' AlternativeHypo, Binding flags, Del, NIM), while AnalysisDesigns(LoW) supplies the bounds
	''' and per-look sizes. ExpSpent and ExpSpent2 are added to and never reset here, so the caller
	''' must zero them first if a fresh total is wanted. cumDiv, by contrast, is reset below.
	''' </summary>
	Private Sub BuildBoundaryTable(ByRef DefinedTest As Integer, ByRef LoW As Integer, ByRef LoBI As Integer, ByRef AnalysisDesigns() As DesignModel.LookType, ByRef curranalw As Integer, ByRef cumDiv As Double, ByRef cumDiv2 As Double, ByRef ExpSpent As Double, ByRef ExpSpent2 As Double, ByRef fixedn As Integer, ByRef FrmInfTbl As Pass2023.PanelFrm, ByRef Mean2Design As DesignModel.GSMeanType, ByRef AccrualEnd As Double, ByRef AccrualStart As Double, ByRef CensorRate1 As Double, ByRef CensorRate2 As Double, ByRef Means() As Double, ByRef tnm As Integer, ByRef tval As Double, ByRef seqCount As Integer, ByRef zp As Double, ByRef cip As Double, ByRef probStr As String, ByRef ckStr As String, ByRef zStr As String, ByRef cdigStr As String, ByRef TblCol(,) As Object, ByRef NIneligible() As Integer, ByRef ExpS() As Double, ByRef ExpZ2() As Double, ByRef Rulers() As PanelObjects.RulerType, ByRef heInfo As PanelObjects.HeType)
		Dim m1ct() As Integer
		Dim m2ct() As Integer
		Dim ExpStemp As Double
		Dim i1ct() As Integer
		Dim i2ct() As Integer
		Dim ctE As Integer
		Dim ctH As Integer
		Dim ctFE As Integer
		Dim ctFH As Integer
		Dim cumct As Integer
		Dim n As Integer
		Dim m2 As Integer
		Dim scenario As Integer
		Dim m1 As Integer
		Dim seqLower As Integer
		Dim cumcolumn As Integer
		Dim lookRange As Object
		Dim k As Integer
		Dim censT As Double
		Dim m As Integer
		Dim seqm As Integer
		Dim seqTtest As Integer
		Dim seqUpper As Integer
		Dim ProbE() As Double
		Dim ProbH() As Double
		Dim ProbFE() As Double
		Dim ProbFH() As Double
		Dim PrevInbounds(,,) As Double
		Dim survT As Double
		Dim NisSample() As WinRatioTypes.SurvivalHazardType
		Dim TSample() As WinRatioTypes.SurvivalHazardType
		Dim ExpZ2Ttest As Double
		Dim i As Integer
		Dim Prevc As String
		Dim col As Integer
		Dim mdiff As Double
		' The replicate sample size is the group-1 size planned for the final look, passed through
		' MathHelper.CeilInt, so every look's statistic is drawn from one sample of this size.
		seqm = MathHelper.CeilInt(AnalysisDesigns(LoW).N1(LoBI))
		seqUpper = MathHelper.CeilInt(AnalysisDesigns(LoW).N2(LoBI))
		' m and seqTtest are the record counts of the LoW design's M1 and M2 groups and size the
		' two survival arrays below.
		m = CInt(AnalysisDesigns(LoW).M1.N)
		seqTtest = CInt(AnalysisDesigns(LoW).M2.N)
		' Index 0 is left unused because the copy loop starts at 1.
		Dim M1Surv(m) As WinRatioTypes.SurvivalHazardType
		Dim M2Surv(seqTtest) As WinRatioTypes.SurvivalHazardType
		For n = 1 To m
			M1Surv(n) = AnalysisDesigns(LoW).X1Surv(n)
		Next n
		' The first index is the scenario (only scenario 1 is written, and m2 = 1 is read later),
		' the second is the simulated look column and the third is the replicate. ReDim fills it
		' with zeros, and index 0 of the last two dimensions is never written.
		ReDim PrevInbounds(AnalysisDesigns(0).NumDels, LoBI - LoW, fixedn)
		' ReDim clears the three caller arrays, so the ineligible counts and the ExpS sums start
		' from zero on each call.
		ReDim NIneligible(LoBI - LoW)
		ReDim ExpS(LoBI - LoW)
		ReDim ExpZ2(LoBI - LoW)
		' Only the first scenario is simulated, and its Del entry supplies the event parameters
		' used below.
		scenario = 1 'scenario 1
		For k = 1 To fixedn
			' A progress note is written every 1000 replicates, at k = 1000, 2000 and so on; when
			' fixedn is below 1000, none is written.
			If (k Mod 1000) = 0 Then
				With FrmInfTbl
					RtfFormatting.AppendText(.RichTextBox_Notes, StringTable.GetResourceString(1943926) & k.ToString & StringTable.GetResourceString(71072) & fixedn.ToString & StringTable.GetResourceString(39297))
				End With
			End If
			' New arrays are made for each replicate, so no times carry over from the previous
			' one.
			ReDim NisSample(seqm)
			ReDim TSample(seqUpper)
			'I need to create a random mult-sample for NIS and the TTest.
			For seqLower = 1 To seqm
				' DefinedTest = 0 draws survival from the group-2 parameter shifted by NIM and
				' censors with CensorRate2. Any other value uses Del(scenario).M1 and CensorRate1.
				If DefinedTest = 0 Then
					NisSample(seqLower).StartTime = DesignModel.RandomStartTime(AccrualStart, AccrualEnd)
					' AlternativeHypo 1 adds NIM to the group-2 parameter and any other value
					' subtracts it. For example, M2 = 0.5 and NIM = 0.1 give 0.6 or 0.4 as the
					' RandomExponential argument.
					Select Case AnalysisDesigns(0).AlternativeHypo
						Case 1
							mdiff = AnalysisDesigns(0).Del(scenario).M2 + AnalysisDesigns(0).NIM
							survT = DesignModel.RandomExponential(mdiff)
						Case Else
							mdiff = AnalysisDesigns(0).Del(scenario).M2 - AnalysisDesigns(0).NIM
							survT = DesignModel.RandomExponential(mdiff)
					End Select
					censT = DesignModel.RandomExponential(CensorRate2)
					' A subject is an observed event when its survival time comes before its
					' censoring time, or when the censoring draw equals -1.7E+308. Otherwise it is
					' censored at censT, and a tie (survT = censT) also counts as censored.
					If censT = -1.7E+308 Or survT < censT Then
						NisSample(seqLower).SurvTime = survT
						NisSample(seqLower).Event1Censor0 = 1
					Else
						NisSample(seqLower).SurvTime = censT
						NisSample(seqLower).Event1Censor0 = 0
					End If
				Else
					' The group-1 branch uses the same entry-time draw as the other branch.
					NisSample(seqLower).StartTime = DesignModel.RandomStartTime(AccrualStart, AccrualEnd)
					survT = DesignModel.RandomExponential(AnalysisDesigns(0).Del(scenario).M1)
					censT = DesignModel.RandomExponential(CensorRate1)
					' This applies the same event/censor rule as the DefinedTest = 0 branch, here
					' with the group-1 draws.
					If censT = -1.7E+308 Or survT < censT Then
						NisSample(seqLower).SurvTime = survT
						NisSample(seqLower).Event1Censor0 = 1
					Else
						NisSample(seqLower).SurvTime = censT
						NisSample(seqLower).Event1Censor0 = 0
					End If
				End If
			Next seqLower
			' Each simulated look gets its own statistic from the same replicate sample, with the
			' column number passed so TestStatistic can select that look. ExpStemp, as it stands
			' after each call, is summed into ExpS.
			For cumcolumn = 1 To LoBI - LoW
				ExpZ2Ttest = CDbl(DesignModel.TestStatistic(seqm, AnalysisDesigns(0).NIM, NisSample, cumcolumn, Means, AnalysisDesigns(0).AlternativeHypo, ExpStemp, AnalysisDesigns(0).Mean2Design))
				' A statistic equal to -1.7E+308 is tallied as ineligible for that look. It is
				' stored as 0, so the crossing counts later compare it like an ordinary zero.
				If ExpZ2Ttest = -1.7E+308 Then
					NIneligible(cumcolumn) += 1
					ExpZ2Ttest = 0
				End If
				' The scenario row written here (1) is the same row that m2 = 1 reads when
				' counting crossings.
				PrevInbounds(scenario, cumcolumn, k) = ExpZ2Ttest
				ExpS(cumcolumn) = ExpS(cumcolumn) + ExpStemp
			Next cumcolumn
		Next k
		'average ExpS because I want After Iteration loop (not iteration-dependent)
		For cumcolumn = 1 To LoBI - LoW
			' Each look's sum is divided by all fixedn replicates, including ineligible ones,
			' because ExpStemp is added regardless. For example, a sum of 250 over fixedn = 100
			' gives 2.5.
			ExpS(cumcolumn) = ExpS(cumcolumn) / fixedn
		Next cumcolumn
		' Cumulative spending for the LoW design starts at zero at index 0.
		AnalysisDesigns(LoW).BE.LoSpentCum(0) = 0
		lookRange = MathHelper.LookRange(LoW, LoBI - 1)
		cumct = 0
		' m2 selects scenario row 1 of PrevInbounds for every count below.
		m2 = 1
		' These flag arrays mark replicates already counted as stopped, one 1-based entry per
		' replicate, all zero after ReDim. Only the first-crossing counting paths, taken when tnm
		' is not 1, read them.
		If (tnm = 0) Then
			ReDim m1ct(fixedn)
			ReDim m2ct(fixedn)
			ReDim i1ct(fixedn)
			ReDim i2ct(fixedn)
		End If
		' There is one rate slot per look, 1..LoBI. Looks up to LoW keep 0 because counting runs
		' only for i > LoW.
		ReDim ProbE(LoBI)
		ReDim ProbH(LoBI)
		ReDim ProbFE(LoBI)
		ReDim ProbFH(LoBI)
		' cumDiv sums the stopping rates over the looks. It is reset here, whereas ExpSpent and
		' ExpSpent2 keep their incoming values.
		cumDiv = 0
		' The table has one row per look (row 0 unused) and 21 columns: 0 is the look, 1-2 the
		' sizes, 3 the observed Z, and from 4 onward pairs of a bound and its crossing rate.
		ReDim TblCol(LoBI, 20)
		For i = 1 To LoBI
			' A new row buffer is made for each look, so cells the chosen design does not set stay
			' Nothing instead of holding the previous look's text.
			Dim TblColc(20) As Object
			' Looks after LoW, which come from simulation rather than observed data, get a prefix
			' string on their sizes.
			If i > LoW Then
				Prevc = StringTable.GetResourceString(81221)
			Else
				Prevc = ""
			End If
			TblColc(0) = i.ToString
			TblColc(1) = Prevc & NumberFormatter.FormatValue(AnalysisDesigns(LoW).N1(i), cdigStr)
			TblColc(2) = Prevc & NumberFormatter.FormatValue(AnalysisDesigns(LoW).N2(i), cdigStr)
			' Observed Z is shown for looks 1..LoW, taken from each look's own design entry, but
			' only when the LoW entry's Z differs from -1.7E+308; otherwise the cell stays
			' Nothing. Later looks get an empty string.
			If i <= LoW Then
				If AnalysisDesigns(LoW).Z <> -1.7E+308 Then
					TblColc(3) = NumberFormatter.FormatValue(AnalysisDesigns(i).Z, zStr)
				End If
			Else
				TblColc(3) = ""
			End If
			' GSDesign picks which bound sets are shown and counted: 1 uses BE only; 2-3 use BE
			' and BH; 4 and 7 use BE and BFE; 5-6 and 8-9 use all four. Any other value leaves
			' columns 4 onward unset and adds nothing to the totals.
			Select Case AnalysisDesigns(0).GSDesign
				Case 1
					' With AlternativeHypo 2, a replicate crosses when its statistic is above
					' BE.HiBndZ. Any other value uses BE.LoBndZ and crosses below it.
					If AnalysisDesigns(0).AlternativeHypo = 2 Then
						TblColc(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(AnalysisDesigns(LoW).BE.HiBndZ(i), tval), ckStr)
						' PrevInbounds column i - LoW holds look i; for example, LoW = 2 and i = 3
						' read column 1.
						If i > LoW Then
							ctE = 0
							' tnm = 1 counts every replicate beyond the bound at this look, even
							' if it crossed earlier, which gives a per-look marginal rate.
							' Otherwise m1ct records replicates already counted, so each one
							' counts only at its first crossing and the per-look rates add up to
							' an overall stopping rate.
							If (tnm = 1) Then
								For m1 = 1 To fixedn
									If PrevInbounds(m2, i - LoW, m1) > AnalysisDesigns(LoW).BE.HiBndZ(i) Then
										ctE += 1
									End If
								Next m1
							Else
								For m1 = 1 To fixedn
									If m1ct(m1) = 0 Then
										If PrevInbounds(m2, i - LoW, m1) > AnalysisDesigns(LoW).BE.HiBndZ(i) Then
											ctE += 1
											m1ct(m1) = 1
										End If
									End If
								Next m1
							End If
							' The rate is a fraction of all replicates, not of those still
							' running. For example, 37 first crossings out of fixedn = 1000 give
							' 0.037.
							ProbE(i) = ctE / fixedn
						End If
					Else
						TblColc(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(AnalysisDesigns(LoW).BE.LoBndZ(i), tval), ckStr)
						If i > LoW Then
							ctE = 0
							If (tnm = 1) Then
								For m1 = 1 To fixedn
									If PrevInbounds(m2, i - LoW, m1) < AnalysisDesigns(LoW).BE.LoBndZ(i) Then
										ctE += 1
									End If
								Next m1
							Else
								For m1 = 1 To fixedn
									If m1ct(m1) = 0 Then
										If PrevInbounds(m2, i - LoW, m1) < AnalysisDesigns(LoW).BE.LoBndZ(i) Then
											ctE += 1
											m1ct(m1) = 1
										End If
									End If
								Next m1
							End If
							ProbE(i) = ctE / fixedn
						End If
					End If
					TblColc(5) = FormatCrossProb(i, LoW, ProbE(i), probStr)
					' Expected size adds each look's planned size weighted by the chance of
					' stopping at that look.
					ExpSpent = ExpSpent + AnalysisDesigns(LoW).N1(i) * ProbE(i)
					ExpSpent2 = ExpSpent2 + AnalysisDesigns(LoW).N2(i) * ProbE(i)
					cumDiv = cumDiv + ProbE(i)
					' At the final look, cumDiv2 keeps that look's rate alone, and replicates that
					' never stopped (1 - cumDiv) are charged the final size. For example, N1 = 100
					' and 200 at looks 1 and 2 with ProbE 0.1 and 0.3 give 10 + 60 + 200 × 0.6 =
					' 190.
					If i = LoBI Then
						cumDiv2 = ProbE(i)
						ExpSpent = ExpSpent + AnalysisDesigns(LoW).N1(LoBI) * (1 - cumDiv)
						ExpSpent2 = ExpSpent2 + AnalysisDesigns(LoW).N2(LoBI) * (1 - cumDiv)
					End If
				Case 2, 3
					' GSDesign 2 forces AlternativeHypo to 2 by writing into AnalysisDesigns(0),
					' which changes the caller's array, so every later look takes this same
					' branch.
					If AnalysisDesigns(0).GSDesign = 2 Then
						AnalysisDesigns(0).AlternativeHypo = 2
					End If
					If AnalysisDesigns(0).AlternativeHypo = 2 Then
						TblColc(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(AnalysisDesigns(LoW).BE.HiBndZ(i), tval), ckStr)
						TblColc(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(AnalysisDesigns(LoW).BH.LoBndZ(i), tval), ckStr)
						If i > LoW Then
							ctE = 0
							ctH = 0
							' With tnm = 1, the ElseIf puts each replicate in at most one of the
							' two counts per look. Otherwise m1ct tracks BE crossings and m2ct
							' tracks BH crossings separately, so a replicate counted for one bound
							' can still be counted once for the other at a later look.
							If (tnm = 1) Then
								For m1 = 1 To fixedn
									If PrevInbounds(m2, i - LoW, m1) > AnalysisDesigns(LoW).BE.HiBndZ(i) Then
										ctE += 1
									ElseIf PrevInbounds(m2, i - LoW, m1) < AnalysisDesigns(LoW).BH.LoBndZ(i) Then
										ctH += 1
									End If
								Next m1
							Else
								For m1 = 1 To fixedn
									If m1ct(m1) = 0 Then
										If PrevInbounds(m2, i - LoW, m1) > AnalysisDesigns(LoW).BE.HiBndZ(i) Then
											ctE += 1
											m1ct(m1) = 1
										End If
									End If
									If (m2ct(m1) = 0) Then
										If PrevInbounds(m2, i - LoW, m1) < AnalysisDesigns(LoW).BH.LoBndZ(i) Then
											ctH += 1
											m2ct(m1) = 1
										End If
									End If
								Next m1
							End If
							ProbE(i) = ctE / fixedn
							ProbH(i) = ctH / fixedn
						End If
						TblColc(5) = FormatCrossProb(i, LoW, ProbE(i), probStr)
						TblColc(7) = FormatCrossProb(i, LoW, ProbH(i), probStr)
					Else
						' For other AlternativeHypo values the directions are reversed: BE is
						' crossed below its lower bound and BH above its upper bound.
						TblColc(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(AnalysisDesigns(LoW).BE.LoBndZ(i), tval), ckStr)
						TblColc(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(AnalysisDesigns(LoW).BH.HiBndZ(i), tval), ckStr)
						If i > LoW Then
							ctE = 0
							ctH = 0
							If (tnm = 1) Then
								For m1 = 1 To fixedn
									If PrevInbounds(m2, i - LoW, m1) < AnalysisDesigns(LoW).BE.LoBndZ(i) Then
										ctE += 1
									ElseIf PrevInbounds(m2, i - LoW, m1) > AnalysisDesigns(LoW).BH.HiBndZ(i) Then
										ctH += 1
									End If
								Next m1
							Else
								For m1 = 1 To fixedn
									If m1ct(m1) = 0 Then
										If PrevInbounds(m2, i - LoW, m1) < AnalysisDesigns(LoW).BE.LoBndZ(i) Then
											ctE += 1
											m1ct(m1) = 1
										End If
									End If
									If m2ct(m1) = 0 Then
										If PrevInbounds(m2, i - LoW, m1) > AnalysisDesigns(LoW).BH.HiBndZ(i) Then
											ctH += 1
											m2ct(m1) = 1
										End If
									End If
								Next m1
							End If
							ProbE(i) = ctE / fixedn
							ProbH(i) = ctH / fixedn
						End If
						TblColc(5) = FormatCrossProb(i, LoW, ProbE(i), probStr)
						TblColc(7) = FormatCrossProb(i, LoW, ProbH(i), probStr)
					End If
					' Both bounds stop the trial here, so both rates weight the look size and feed
					' cumDiv.
					ExpSpent = ExpSpent + AnalysisDesigns(LoW).N1(i) * (ProbE(i) + ProbH(i))
					ExpSpent2 = ExpSpent2 + AnalysisDesigns(LoW).N2(i) * (ProbE(i) + ProbH(i))
					cumDiv = cumDiv + (ProbE(i) + ProbH(i))
					If i = LoBI Then
						cumDiv2 = ProbE(i) + ProbH(i)
						ExpSpent = ExpSpent + AnalysisDesigns(LoW).N1(LoBI) * (1 - cumDiv)
						ExpSpent2 = ExpSpent2 + AnalysisDesigns(LoW).N2(LoBI) * (1 - cumDiv)
					End If
				Case 4
					If AnalysisDesigns(0).AlternativeHypo = 2 Then
						TblColc(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(AnalysisDesigns(LoW).BE.HiBndZ(i), tval), ckStr)
						TblColc(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(AnalysisDesigns(LoW).BFE.LoBndZ(i), tval), ckStr)
						If i > LoW Then
							ctE = 0
							ctFE = 0
							If (tnm = 1) Then
								For m1 = 1 To fixedn
									If PrevInbounds(m2, i - LoW, m1) > AnalysisDesigns(LoW).BE.HiBndZ(i) Then
										ctE += 1
									ElseIf PrevInbounds(m2, i - LoW, m1) < AnalysisDesigns(LoW).BFE.LoBndZ(i) Then
										ctFE += 1
									End If
								Next m1
							Else
								For m1 = 1 To fixedn
									If m1ct(m1) = 0 Then
										If PrevInbounds(m2, i - LoW, m1) > AnalysisDesigns(LoW).BE.HiBndZ(i) Then
											ctE += 1
											m1ct(m1) = 1
										End If
									End If
									' With Binding = 0, a BFE crossing also sets m1ct, so it ends
									' the replicate like an efficacy stop, and only unflagged
									' replicates are checked. With any other Binding, BFE
									' crossings are counted at every look without checking or
									' setting m1ct, so the replicate keeps running toward BE.
									If AnalysisDesigns(0).BFE.Binding = 0 Then
										If m1ct(m1) = 0 Then
											If PrevInbounds(m2, i - LoW, m1) < AnalysisDesigns(LoW).BFE.LoBndZ(i) Then
												ctFE += 1
												m1ct(m1) = 1
											End If
										End If
									Else
										If PrevInbounds(m2, i - LoW, m1) < AnalysisDesigns(LoW).BFE.LoBndZ(i) Then
											ctFE += 1
										End If
									End If
								Next m1
							End If
							ProbE(i) = ctE / fixedn
							ProbFE(i) = ctFE / fixedn
						End If
						TblColc(5) = FormatCrossProb(i, LoW, ProbE(i), probStr)
						TblColc(7) = FormatCrossProb(i, LoW, ProbFE(i), probStr)
					Else
						' For other AlternativeHypo values the directions are reversed: BE is
						' crossed below its lower bound and BFE above its upper bound.
						TblColc(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(AnalysisDesigns(LoW).BE.LoBndZ(i), tval), ckStr)
						TblColc(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(AnalysisDesigns(LoW).BFE.HiBndZ(i), tval), ckStr)
						If i > LoW Then
							ctE = 0
							ctFE = 0
							If (tnm = 1) Then
								For m1 = 1 To fixedn
									If PrevInbounds(m2, i - LoW, m1) < AnalysisDesigns(LoW).BE.LoBndZ(i) Then
										ctE += 1
									ElseIf PrevInbounds(m2, i - LoW, m1) > AnalysisDesigns(LoW).BFE.HiBndZ(i) Then
										ctFE += 1
									End If
								Next m1
							Else
								For m1 = 1 To fixedn
									If (m1ct(m1) = 0) Then
										If PrevInbounds(m2, i - LoW, m1) < AnalysisDesigns(LoW).BE.LoBndZ(i) Then
											ctE += 1
											m1ct(m1) = 1
										End If
									End If
									If AnalysisDesigns(0).BFE.Binding = 0 Then
										If m1ct(m1) = 0 Then
											If PrevInbounds(m2, i - LoW, m1) > AnalysisDesigns(LoW).BFE.HiBndZ(i) Then
												ctFE += 1
												m1ct(m1) = 1
											End If
										End If
									Else
										If PrevInbounds(m2, i - LoW, m1) > AnalysisDesigns(LoW).BFE.HiBndZ(i) Then
											ctFE += 1
										End If
									End If
								Next m1
							End If
							ProbE(i) = ctE / fixedn
							ProbFE(i) = ctFE / fixedn
						End If
						TblColc(5) = FormatCrossProb(i, LoW, ProbE(i), probStr)
						TblColc(7) = FormatCrossProb(i, LoW, ProbFE(i), probStr)
					End If
					' BFE crossings count toward expected size only when Binding = 0. cumDiv sums
					' ProbE alone in both cases.
					If AnalysisDesigns(0).BFE.Binding = 0 Then
						ExpSpent = ExpSpent + AnalysisDesigns(LoW).N1(i) * (ProbE(i) + ProbFE(i))
						ExpSpent2 = ExpSpent2 + AnalysisDesigns(LoW).N2(i) * (ProbE(i) + ProbFE(i))
					Else
						ExpSpent = ExpSpent + AnalysisDesigns(LoW).N1(i) * ProbE(i)
						ExpSpent2 = ExpSpent2 + AnalysisDesigns(LoW).N2(i) * ProbE(i)
					End If
					cumDiv = cumDiv + ProbE(i)
					' The final-size charge for replicates that never stopped is added only when
					' Binding is nonzero.
					If i = LoBI Then
						cumDiv2 = ProbE(i)
						If AnalysisDesigns(0).BFE.Binding <> 0 Then
							ExpSpent = ExpSpent + AnalysisDesigns(LoW).N1(LoBI) * (1 - cumDiv)
							ExpSpent2 = ExpSpent2 + AnalysisDesigns(LoW).N2(LoBI) * (1 - cumDiv)
						End If
					End If
				Case 5, 6
					' GSDesign 5 forces AlternativeHypo to 2 in the caller's array, just as
					' designs 2 and 8 do.
					If AnalysisDesigns(0).GSDesign = 5 Then
						AnalysisDesigns(0).AlternativeHypo = 2
					End If
					If AnalysisDesigns(0).AlternativeHypo = 2 Then
						' The four bounds fill columns 4, 6, 8 and 10, and their crossing rates go
						' in 5, 7, 9 and 11.
						TblColc(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(AnalysisDesigns(LoW).BE.HiBndZ(i), tval), ckStr)
						TblColc(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(AnalysisDesigns(LoW).BFE.LoBndZ(i), tval), ckStr)
						TblColc(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(AnalysisDesigns(LoW).BH.LoBndZ(i), tval), ckStr)
						TblColc(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(AnalysisDesigns(LoW).BFH.HiBndZ(i), tval), ckStr)
						If i > LoW Then
							ctE = 0
							ctFE = 0
							ctH = 0
							ctFH = 0
							' tnm = 1 counts two independent pairs per look: BE against BFE, and
							' BH against BFH. Within each pair the ElseIf makes the two counts
							' exclusive.
							If (tnm = 1) Then
								For m1 = 1 To fixedn
									If PrevInbounds(m2, i - LoW, m1) > AnalysisDesigns(LoW).BE.HiBndZ(i) Then
										ctE += 1
									ElseIf PrevInbounds(m2, i - LoW, m1) < AnalysisDesigns(LoW).BFE.LoBndZ(i) Then
										ctFE += 1
									End If
									If PrevInbounds(m2, i - LoW, m1) < AnalysisDesigns(LoW).BH.LoBndZ(i) Then
										ctH += 1
									ElseIf PrevInbounds(m2, i - LoW, m1) > AnalysisDesigns(LoW).BFH.HiBndZ(i) Then
										ctFH += 1
									End If
								Next m1
							Else
								For m1 = 1 To fixedn
									' Here one flag array serves all four bounds, checked in the
									' order BE, BH, then the BFE/BFH pair. A replicate stopped by
									' an earlier check is skipped by the later ones.
									If m1ct(m1) = 0 Then
										If PrevInbounds(m2, i - LoW, m1) > AnalysisDesigns(LoW).BE.HiBndZ(i) Then
											ctE += 1
											m1ct(m1) = 1
										End If
									End If
									If m1ct(m1) = 0 Then
										If PrevInbounds(m2, i - LoW, m1) < AnalysisDesigns(LoW).BH.LoBndZ(i) Then
											ctH += 1
											m1ct(m1) = 1
										End If
									End If
									If m1ct(m1) = 0 Then
										' With both bindings 0, a replicate counts for both BFE
										' and BFH, and stops, only when it is below BFE.LoBndZ and
										' above BFH.HiBndZ at once. For example, with 0.5 and -0.5
										' as those bounds, a statistic of 0.1 counts for both and
										' 0.8 for neither.
										If (AnalysisDesigns(0).BFE.Binding = 0 And AnalysisDesigns(0).BFH.Binding = 0) Then
											If PrevInbounds(m2, i - LoW, m1) < AnalysisDesigns(LoW).BFE.LoBndZ(i) And PrevInbounds(m2, i - LoW, m1) > AnalysisDesigns(LoW).BFH.HiBndZ(i) Then
												ctFE += 1
												ctFH += 1
												m1ct(m1) = 1
											End If
										ElseIf (AnalysisDesigns(0).BFE.Binding = 0 And AnalysisDesigns(0).BFH.Binding = 1) Then
											If PrevInbounds(m2, i - LoW, m1) < AnalysisDesigns(LoW).BFE.LoBndZ(i) And PrevInbounds(m2, i - LoW, m1) > AnalysisDesigns(LoW).BFH.HiBndZ(i) Then
												ctFE += 1
												m1ct(m1) = 1
											End If
											If PrevInbounds(m2, i - LoW, m1) > AnalysisDesigns(LoW).BFH.HiBndZ(i) Then
												ctFH += 1
											End If
										ElseIf (AnalysisDesigns(0).BFE.Binding = 1 And AnalysisDesigns(0).BFH.Binding = 0) Then
											If PrevInbounds(m2, i - LoW, m1) < AnalysisDesigns(LoW).BFE.LoBndZ(i) Then
												ctFE += 1
											End If
											If PrevInbounds(m2, i - LoW, m1) < AnalysisDesigns(LoW).BFE.LoBndZ(i) And PrevInbounds(m2, i - LoW, m1) > AnalysisDesigns(LoW).BFH.HiBndZ(i) Then
												ctFH += 1
												m1ct(m1) = 1
											End If
										Else
											If PrevInbounds(m2, i - LoW, m1) < AnalysisDesigns(LoW).BFE.LoBndZ(i) Then
												ctFE += 1
											End If
											If PrevInbounds(m2, i - LoW, m1) > AnalysisDesigns(LoW).BFH.HiBndZ(i) Then
												ctFH += 1
											End If
										End If
									End If
								Next m1
							End If
							ProbE(i) = ctE / fixedn
							ProbFE(i) = ctFE / fixedn
							ProbH(i) = ctH / fixedn
							ProbFH(i) = ctFH / fixedn
						End If
						TblColc(5) = FormatCrossProb(i, LoW, ProbE(i), probStr)
						TblColc(7) = FormatCrossProb(i, LoW, ProbFE(i), probStr)
						TblColc(9) = FormatCrossProb(i, LoW, ProbH(i), probStr)
						TblColc(11) = FormatCrossProb(i, LoW, ProbFH(i), probStr)
					Else
						' For other AlternativeHypo values each bound uses the opposite side: BE
						' and BFH their lower bounds, BFE and BH their upper bounds.
						TblColc(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(AnalysisDesigns(LoW).BE.LoBndZ(i), tval), ckStr)
						TblColc(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(AnalysisDesigns(LoW).BFE.HiBndZ(i), tval), ckStr)
						TblColc(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(AnalysisDesigns(LoW).BH.HiBndZ(i), tval), ckStr)
						TblColc(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(AnalysisDesigns(LoW).BFH.LoBndZ(i), tval), ckStr)
						If i > LoW Then
							ctE = 0
							ctFE = 0
							ctH = 0
							ctFH = 0
							If (tnm = 1) Then
								For m1 = 1 To fixedn
									If PrevInbounds(m2, i - LoW, m1) < AnalysisDesigns(LoW).BE.LoBndZ(i) Then
										ctE += 1
									ElseIf PrevInbounds(m2, i - LoW, m1) > AnalysisDesigns(LoW).BFE.HiBndZ(i) Then
										ctFE += 1
									End If
									If PrevInbounds(m2, i - LoW, m1) > AnalysisDesigns(LoW).BH.HiBndZ(i) Then
										ctH += 1
									ElseIf PrevInbounds(m2, i - LoW, m1) < AnalysisDesigns(LoW).BFH.LoBndZ(i) Then
										ctFH += 1
									End If
								Next m1
							Else
								For m1 = 1 To fixedn
									If m1ct(m1) = 0 Then
										If PrevInbounds(m2, i - LoW, m1) < AnalysisDesigns(LoW).BE.LoBndZ(i) Then
											ctE += 1
											m1ct(m1) = 1
										End If
									End If
									If (m1ct(m1) = 0) Then
										If PrevInbounds(m2, i - LoW, m1) > AnalysisDesigns(LoW).BH.HiBndZ(i) Then
											ctH += 1
											m1ct(m1) = 1
										End If
									End If
									' In this direction the joint BFE/BFH region lies above
									' BFE.HiBndZ and below BFH.LoBndZ.
									If m1ct(m1) = 0 Then
										If (AnalysisDesigns(0).BFE.Binding = 0 And AnalysisDesigns(0).BFH.Binding = 0) Then
											If PrevInbounds(m2, i - LoW, m1) > AnalysisDesigns(LoW).BFE.HiBndZ(i) And PrevInbounds(m2, i - LoW, m1) < AnalysisDesigns(LoW).BFH.LoBndZ(i) Then
												ctFE += 1
												ctFH += 1
												m1ct(m1) = 1
											End If 'if above falls through, then m1 is not necessarily accounted for.
										ElseIf (AnalysisDesigns(0).BFE.Binding = 0 And AnalysisDesigns(0).BFH.Binding = 1) Then
											If PrevInbounds(m2, i - LoW, m1) > AnalysisDesigns(LoW).BFE.HiBndZ(i) And PrevInbounds(m2, i - LoW, m1) < AnalysisDesigns(LoW).BFH.LoBndZ(i) Then
												ctFE += 1
												m1ct(m1) = 1
											End If
											If PrevInbounds(m2, i - LoW, m1) < AnalysisDesigns(LoW).BFH.LoBndZ(i) Then
												ctFH += 1
											End If
										ElseIf (AnalysisDesigns(0).BFE.Binding = 1 And AnalysisDesigns(0).BFH.Binding = 0) Then
											If PrevInbounds(m2, i - LoW, m1) > AnalysisDesigns(LoW).BFE.HiBndZ(i) Then
												ctFE += 1
											End If
											If PrevInbounds(m2, i - LoW, m1) > AnalysisDesigns(LoW).BFE.HiBndZ(i) And PrevInbounds(m2, i - LoW, m1) < AnalysisDesigns(LoW).BFH.LoBndZ(i) Then
												ctFH += 1
												m1ct(m1) = 1
											End If
										Else
											If PrevInbounds(m2, i - LoW, m1) > AnalysisDesigns(LoW).BFE.HiBndZ(i) Then
												ctFE += 1
											End If
											If PrevInbounds(m2, i - LoW, m1) < AnalysisDesigns(LoW).BFH.LoBndZ(i) Then
												ctFH += 1
											End If
										End If
									End If
								Next m1
							End If
							ProbE(i) = ctE / fixedn
							ProbFE(i) = ctFE / fixedn
							ProbH(i) = ctH / fixedn
							ProbFH(i) = ctFH / fixedn
						End If
						TblColc(5) = FormatCrossProb(i, LoW, ProbE(i), probStr)
						TblColc(7) = FormatCrossProb(i, LoW, ProbFE(i), probStr)
						TblColc(9) = FormatCrossProb(i, LoW, ProbH(i), probStr)
						TblColc(11) = FormatCrossProb(i, LoW, ProbFH(i), probStr)
					End If
					' Expected size weights each look by ProbE, ProbH and the rate of whichever of
					' BFE/BFH stops replicates in the chosen branch. Both bindings 0, or BFE 0
					' with BFH 1, use ProbFE; with both 0, ctFE and ctFH rise together, so adding
					' ProbFE once covers the joint stops. BFE 1 with BFH 0 uses ProbFH, and any
					' other combination uses neither.
					If (AnalysisDesigns(0).BFE.Binding = 0 And AnalysisDesigns(0).BFH.Binding = 0) Then
						ExpSpent = ExpSpent + AnalysisDesigns(LoW).N1(i) * ProbE(i)
						ExpSpent2 = ExpSpent2 + AnalysisDesigns(LoW).N2(i) * ProbE(i)
						ExpSpent = ExpSpent + AnalysisDesigns(LoW).N1(i) * ProbFE(i)
						ExpSpent2 = ExpSpent2 + AnalysisDesigns(LoW).N2(i) * ProbFE(i)
						ExpSpent = ExpSpent + AnalysisDesigns(LoW).N1(i) * ProbH(i)
						ExpSpent2 = ExpSpent2 + AnalysisDesigns(LoW).N2(i) * ProbH(i)
					Else
						If (AnalysisDesigns(0).BFE.Binding = 0 And AnalysisDesigns(0).BFH.Binding = 1) Then
							ExpSpent = ExpSpent + AnalysisDesigns(LoW).N1(i) * ProbE(i)
							ExpSpent2 = ExpSpent2 + AnalysisDesigns(LoW).N2(i) * ProbE(i)
							ExpSpent = ExpSpent + AnalysisDesigns(LoW).N1(i) * ProbFE(i)
							ExpSpent2 = ExpSpent2 + AnalysisDesigns(LoW).N2(i) * ProbFE(i)
							ExpSpent = ExpSpent + AnalysisDesigns(LoW).N1(i) * ProbH(i)
							ExpSpent2 = ExpSpent2 + AnalysisDesigns(LoW).N2(i) * ProbH(i)
						Else
							If (AnalysisDesigns(0).BFE.Binding = 1 And AnalysisDesigns(0).BFH.Binding = 0) Then
								ExpSpent = ExpSpent + AnalysisDesigns(LoW).N1(i) * ProbE(i)
								ExpSpent2 = ExpSpent2 + AnalysisDesigns(LoW).N2(i) * ProbE(i)
								ExpSpent = ExpSpent + AnalysisDesigns(LoW).N1(i) * ProbFH(i)
								ExpSpent2 = ExpSpent2 + AnalysisDesigns(LoW).N2(i) * ProbFH(i)
								ExpSpent = ExpSpent + AnalysisDesigns(LoW).N1(i) * ProbH(i)
								ExpSpent2 = ExpSpent2 + AnalysisDesigns(LoW).N2(i) * ProbH(i)
							Else
								ExpSpent = ExpSpent + AnalysisDesigns(LoW).N1(i) * ProbE(i)
								ExpSpent2 = ExpSpent2 + AnalysisDesigns(LoW).N2(i) * ProbE(i)
								ExpSpent = ExpSpent + AnalysisDesigns(LoW).N1(i) * ProbH(i)
								ExpSpent2 = ExpSpent2 + AnalysisDesigns(LoW).N2(i) * ProbH(i)
							End If
						End If
					End If
					' cumDiv sums only ProbE and ProbH. The final-size charge is added only in the
					' last branch below, when none of the three named Binding combinations holds.
					cumDiv = cumDiv + (ProbE(i) + ProbH(i))
					If i = LoBI Then
						cumDiv2 = ProbE(i) + ProbH(i)
						If (AnalysisDesigns(0).BFE.Binding = 0 And AnalysisDesigns(0).BFH.Binding = 0) Then
						ElseIf (AnalysisDesigns(0).BFE.Binding = 0 And AnalysisDesigns(0).BFH.Binding = 1) Then
						ElseIf (AnalysisDesigns(0).BFE.Binding = 1 And AnalysisDesigns(0).BFH.Binding = 0) Then
						Else
							ExpSpent = ExpSpent + AnalysisDesigns(LoW).N1(LoBI) * (1 - cumDiv)
							ExpSpent2 = ExpSpent2 + AnalysisDesigns(LoW).N2(LoBI) * (1 - cumDiv)
						End If
					End If
				Case 7
					' Counting, table columns and expected-size rules here are the same as for
					' GSDesign 4.
					If AnalysisDesigns(0).AlternativeHypo = 2 Then
						TblColc(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(AnalysisDesigns(LoW).BE.HiBndZ(i), tval), ckStr)
						TblColc(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(AnalysisDesigns(LoW).BFE.LoBndZ(i), tval), ckStr)
						If i > LoW Then
							ctE = 0
							ctFE = 0
							If (tnm = 1) Then
								For m1 = 1 To fixedn
									If PrevInbounds(m2, i - LoW, m1) > AnalysisDesigns(LoW).BE.HiBndZ(i) Then
										ctE += 1
									ElseIf PrevInbounds(m2, i - LoW, m1) < AnalysisDesigns(LoW).BFE.LoBndZ(i) Then
										ctFE += 1
									End If
								Next m1
							Else
								For m1 = 1 To fixedn
									If m1ct(m1) = 0 Then
										If PrevInbounds(m2, i - LoW, m1) > AnalysisDesigns(LoW).BE.HiBndZ(i) Then
											ctE += 1
											m1ct(m1) = 1
										End If
									End If
									If AnalysisDesigns(0).BFE.Binding = 0 Then
										If m1ct(m1) = 0 Then
											If PrevInbounds(m2, i - LoW, m1) < AnalysisDesigns(LoW).BFE.LoBndZ(i) Then
												ctFE += 1
												m1ct(m1) = 1
											End If
										End If
									Else
										If PrevInbounds(m2, i - LoW, m1) < AnalysisDesigns(LoW).BFE.LoBndZ(i) Then
											ctFE += 1
										End If
									End If
								Next m1
							End If
							ProbE(i) = ctE / fixedn
							ProbFE(i) = ctFE / fixedn
						End If
						TblColc(5) = FormatCrossProb(i, LoW, ProbE(i), probStr)
						TblColc(7) = FormatCrossProb(i, LoW, ProbFE(i), probStr)
					Else
						TblColc(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(AnalysisDesigns(LoW).BE.LoBndZ(i), tval), ckStr)
						TblColc(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(AnalysisDesigns(LoW).BFE.HiBndZ(i), tval), ckStr)
						If i > LoW Then
							ctE = 0
							ctFE = 0
							If (tnm = 1) Then
								For m1 = 1 To fixedn
									If PrevInbounds(m2, i - LoW, m1) < AnalysisDesigns(LoW).BE.LoBndZ(i) Then
										ctE += 1
									ElseIf PrevInbounds(m2, i - LoW, m1) > AnalysisDesigns(LoW).BFE.HiBndZ(i) Then
										ctFE += 1
									End If
								Next m1
							Else
								For m1 = 1 To fixedn
									If m1ct(m1) = 0 Then
										If PrevInbounds(m2, i - LoW, m1) < AnalysisDesigns(LoW).BE.LoBndZ(i) Then
											ctE += 1
											m1ct(m1) = 1
										End If
									End If
									If AnalysisDesigns(0).BFE.Binding = 0 Then
										If m1ct(m1) = 0 Then
											If PrevInbounds(m2, i - LoW, m1) > AnalysisDesigns(LoW).BFE.HiBndZ(i) Then
												ctFE += 1
												m1ct(m1) = 1
											End If
										End If
									Else
										If PrevInbounds(m2, i - LoW, m1) > AnalysisDesigns(LoW).BFE.HiBndZ(i) Then
											ctFE += 1
										End If
									End If
								Next m1
							End If
							ProbE(i) = ctE / fixedn
							ProbFE(i) = ctFE / fixedn
						End If
						TblColc(5) = FormatCrossProb(i, LoW, ProbE(i), probStr)
						TblColc(7) = FormatCrossProb(i, LoW, ProbFE(i), probStr)
					End If
					If AnalysisDesigns(0).BFE.Binding = 0 Then
						ExpSpent = ExpSpent + AnalysisDesigns(LoW).N1(i) * (ProbE(i) + ProbFE(i))
						ExpSpent2 = ExpSpent2 + AnalysisDesigns(LoW).N2(i) * (ProbE(i) + ProbFE(i))
					Else
						ExpSpent = ExpSpent + AnalysisDesigns(LoW).N1(i) * ProbE(i)
						ExpSpent2 = ExpSpent2 + AnalysisDesigns(LoW).N2(i) * ProbE(i)
					End If
					cumDiv = cumDiv + ProbE(i)
					If i = LoBI Then
						cumDiv2 = ProbE(i)
						If AnalysisDesigns(0).BFE.Binding <> 0 Then
							ExpSpent = ExpSpent + AnalysisDesigns(LoW).N1(LoBI) * (1 - cumDiv)
							ExpSpent2 = ExpSpent2 + AnalysisDesigns(LoW).N2(LoBI) * (1 - cumDiv)
						End If
					End If
				Case 8, 9
					' GSDesign 8 forces AlternativeHypo to 2. Counting, flagging and expected-size
					' rules below are the same as for designs 5 and 6.
					If AnalysisDesigns(0).GSDesign = 8 Then
						AnalysisDesigns(0).AlternativeHypo = 2
					End If
					If AnalysisDesigns(0).AlternativeHypo = 2 Then
						TblColc(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(AnalysisDesigns(LoW).BE.HiBndZ(i), tval), ckStr)
						TblColc(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(AnalysisDesigns(LoW).BFE.LoBndZ(i), tval), ckStr)
						TblColc(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(AnalysisDesigns(LoW).BH.LoBndZ(i), tval), ckStr)
						TblColc(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(AnalysisDesigns(LoW).BFH.HiBndZ(i), tval), ckStr)
						If i > LoW Then
							ctE = 0
							ctFE = 0
							ctH = 0
							ctFH = 0
							If (tnm = 1) Then
								For m1 = 1 To fixedn
									If PrevInbounds(m2, i - LoW, m1) > AnalysisDesigns(LoW).BE.HiBndZ(i) Then
										ctE += 1
									ElseIf PrevInbounds(m2, i - LoW, m1) < AnalysisDesigns(LoW).BFE.LoBndZ(i) Then
										ctFE += 1
									End If
									If PrevInbounds(m2, i - LoW, m1) < AnalysisDesigns(LoW).BH.LoBndZ(i) Then
										ctH += 1
									ElseIf PrevInbounds(m2, i - LoW, m1) > AnalysisDesigns(LoW).BFH.HiBndZ(i) Then
										ctFH += 1
									End If
								Next m1
							Else
								For m1 = 1 To fixedn
									If m1ct(m1) = 0 Then
										If PrevInbounds(m2, i - LoW, m1) > AnalysisDesigns(LoW).BE.HiBndZ(i) Then
											ctE += 1
											m1ct(m1) = 1
										End If
									End If
									If m1ct(m1) = 0 Then
										If PrevInbounds(m2, i - LoW, m1) < AnalysisDesigns(LoW).BH.LoBndZ(i) Then
											ctH += 1
											m1ct(m1) = 1
										End If
									End If
									If m1ct(m1) = 0 Then
										' These are the same four Binding combinations as in
										' designs 5-6, with the joint region below BFE.LoBndZ and
										' above BFH.HiBndZ.
										If (AnalysisDesigns(0).BFE.Binding = 0 And AnalysisDesigns(0).BFH.Binding = 0) Then
											If PrevInbounds(m2, i - LoW, m1) < AnalysisDesigns(LoW).BFE.LoBndZ(i) And PrevInbounds(m2, i - LoW, m1) > AnalysisDesigns(LoW).BFH.HiBndZ(i) Then
												ctFE += 1
												ctFH += 1
												m1ct(m1) = 1
											End If
										ElseIf (AnalysisDesigns(0).BFE.Binding = 0 And AnalysisDesigns(0).BFH.Binding = 1) Then
											If PrevInbounds(m2, i - LoW, m1) < AnalysisDesigns(LoW).BFE.LoBndZ(i) And PrevInbounds(m2, i - LoW, m1) > AnalysisDesigns(LoW).BFH.HiBndZ(i) Then
												ctFE += 1
												m1ct(m1) = 1
											End If
											If PrevInbounds(m2, i - LoW, m1) > AnalysisDesigns(LoW).BFH.HiBndZ(i) Then
												ctFH += 1
											End If
										ElseIf (AnalysisDesigns(0).BFE.Binding = 1 And AnalysisDesigns(0).BFH.Binding = 0) Then
											If PrevInbounds(m2, i - LoW, m1) < AnalysisDesigns(LoW).BFE.LoBndZ(i) Then
												ctFE += 1
											End If
											If PrevInbounds(m2, i - LoW, m1) < AnalysisDesigns(LoW).BFE.LoBndZ(i) And PrevInbounds(m2, i - LoW, m1) > AnalysisDesigns(LoW).BFH.HiBndZ(i) Then
												ctFH += 1
												m1ct(m1) = 1
											End If
										Else
											If PrevInbounds(m2, i - LoW, m1) < AnalysisDesigns(LoW).BFE.LoBndZ(i) Then
												ctFE += 1
											End If
											If PrevInbounds(m2, i - LoW, m1) > AnalysisDesigns(LoW).BFH.HiBndZ(i) Then
												ctFH += 1
											End If
										End If
									End If
								Next m1
							End If
							ProbE(i) = ctE / fixedn
							ProbFE(i) = ctFE / fixedn
							ProbH(i) = ctH / fixedn
							ProbFH(i) = ctFH / fixedn
						End If
						TblColc(5) = FormatCrossProb(i, LoW, ProbE(i), probStr)
						TblColc(7) = FormatCrossProb(i, LoW, ProbFE(i), probStr)
						TblColc(9) = FormatCrossProb(i, LoW, ProbH(i), probStr)
						TblColc(11) = FormatCrossProb(i, LoW, ProbFH(i), probStr)
					Else
						TblColc(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(AnalysisDesigns(LoW).BE.LoBndZ(i), tval), ckStr)
						TblColc(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(AnalysisDesigns(LoW).BFE.HiBndZ(i), tval), ckStr)
						TblColc(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(AnalysisDesigns(LoW).BH.HiBndZ(i), tval), ckStr)
						TblColc(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(AnalysisDesigns(LoW).BFH.LoBndZ(i), tval), ckStr)
						If i > LoW Then
							ctE = 0
							ctFE = 0
							ctH = 0
							ctFH = 0
							If (tnm = 1) Then
								For m1 = 1 To fixedn
									If PrevInbounds(m2, i - LoW, m1) < AnalysisDesigns(LoW).BE.LoBndZ(i) Then
										ctE += 1
									ElseIf PrevInbounds(m2, i - LoW, m1) > AnalysisDesigns(LoW).BFE.HiBndZ(i) Then
										ctFE += 1
									End If
									If PrevInbounds(m2, i - LoW, m1) > AnalysisDesigns(LoW).BH.HiBndZ(i) Then
										ctH += 1
									ElseIf PrevInbounds(m2, i - LoW, m1) < AnalysisDesigns(LoW).BFH.LoBndZ(i) Then
										ctFH += 1
									End If
								Next m1
							Else
								For m1 = 1 To fixedn
									If m1ct(m1) = 0 Then
										If PrevInbounds(m2, i - LoW, m1) < AnalysisDesigns(LoW).BE.LoBndZ(i) Then
											ctE += 1
											m1ct(m1) = 1
										End If
									End If
									If (m1ct(m1) = 0) Then
										If PrevInbounds(m2, i - LoW, m1) > AnalysisDesigns(LoW).BH.HiBndZ(i) Then
											ctH += 1
											m1ct(m1) = 1
										End If
									End If
									If m1ct(m1) = 0 Then
										If (AnalysisDesigns(0).BFE.Binding = 0 And AnalysisDesigns(0).BFH.Binding = 0) Then
											If PrevInbounds(m2, i - LoW, m1) > AnalysisDesigns(LoW).BFE.HiBndZ(i) And PrevInbounds(m2, i - LoW, m1) < AnalysisDesigns(LoW).BFH.LoBndZ(i) Then
												ctFE += 1
												ctFH += 1
												m1ct(m1) = 1
											End If 'if above falls through, then m1 is not necessarily accounted for.
										ElseIf (AnalysisDesigns(0).BFE.Binding = 0 And AnalysisDesigns(0).BFH.Binding = 1) Then
											If PrevInbounds(m2, i - LoW, m1) > AnalysisDesigns(LoW).BFE.HiBndZ(i) And PrevInbounds(m2, i - LoW, m1) < AnalysisDesigns(LoW).BFH.LoBndZ(i) Then
												ctFE += 1
												m1ct(m1) = 1
											End If
											If PrevInbounds(m2, i - LoW, m1) < AnalysisDesigns(LoW).BFH.LoBndZ(i) Then
												ctFH += 1
											End If
										ElseIf (AnalysisDesigns(0).BFE.Binding = 1 And AnalysisDesigns(0).BFH.Binding = 0) Then
											If PrevInbounds(m2, i - LoW, m1) > AnalysisDesigns(LoW).BFE.HiBndZ(i) Then
												ctFE += 1
											End If
											If PrevInbounds(m2, i - LoW, m1) > AnalysisDesigns(LoW).BFE.HiBndZ(i) And PrevInbounds(m2, i - LoW, m1) < AnalysisDesigns(LoW).BFH.LoBndZ(i) Then
												ctFH += 1
												m1ct(m1) = 1
											End If
										Else
											If PrevInbounds(m2, i - LoW, m1) > AnalysisDesigns(LoW).BFE.HiBndZ(i) Then
												ctFE += 1
											End If
											If PrevInbounds(m2, i - LoW, m1) < AnalysisDesigns(LoW).BFH.LoBndZ(i) Then
												ctFH += 1
											End If
										End If
									End If
								Next m1
							End If
							ProbE(i) = ctE / fixedn
							ProbFE(i) = ctFE / fixedn
							ProbH(i) = ctH / fixedn
							ProbFH(i) = ctFH / fixedn
						End If
						TblColc(5) = FormatCrossProb(i, LoW, ProbE(i), probStr)
						TblColc(7) = FormatCrossProb(i, LoW, ProbFE(i), probStr)
						TblColc(9) = FormatCrossProb(i, LoW, ProbH(i), probStr)
						TblColc(11) = FormatCrossProb(i, LoW, ProbFH(i), probStr)
					End If
					' Expected-size weights follow the same Binding combinations as designs 5-6.
					If (AnalysisDesigns(0).BFE.Binding = 0 And AnalysisDesigns(0).BFH.Binding = 0) Then
						ExpSpent = ExpSpent + AnalysisDesigns(LoW).N1(i) * ProbE(i)
						ExpSpent2 = ExpSpent2 + AnalysisDesigns(LoW).N2(i) * ProbE(i)
						ExpSpent = ExpSpent + AnalysisDesigns(LoW).N1(i) * ProbFE(i)
						ExpSpent2 = ExpSpent2 + AnalysisDesigns(LoW).N2(i) * ProbFE(i)
						ExpSpent = ExpSpent + AnalysisDesigns(LoW).N1(i) * ProbH(i)
						ExpSpent2 = ExpSpent2 + AnalysisDesigns(LoW).N2(i) * ProbH(i)
					Else
						If (AnalysisDesigns(0).BFE.Binding = 0 And AnalysisDesigns(0).BFH.Binding = 1) Then
							ExpSpent = ExpSpent + AnalysisDesigns(LoW).N1(i) * ProbE(i)
							ExpSpent2 = ExpSpent2 + AnalysisDesigns(LoW).N2(i) * ProbE(i)
							ExpSpent = ExpSpent + AnalysisDesigns(LoW).N1(i) * ProbFE(i)
							ExpSpent2 = ExpSpent2 + AnalysisDesigns(LoW).N2(i) * ProbFE(i)
							ExpSpent = ExpSpent + AnalysisDesigns(LoW).N1(i) * ProbH(i)
							ExpSpent2 = ExpSpent2 + AnalysisDesigns(LoW).N2(i) * ProbH(i)
						Else
							If (AnalysisDesigns(0).BFE.Binding = 1 And AnalysisDesigns(0).BFH.Binding = 0) Then
								ExpSpent = ExpSpent + AnalysisDesigns(LoW).N1(i) * ProbE(i)
								ExpSpent2 = ExpSpent2 + AnalysisDesigns(LoW).N2(i) * ProbE(i)
								ExpSpent = ExpSpent + AnalysisDesigns(LoW).N1(i) * ProbFH(i)
								ExpSpent2 = ExpSpent2 + AnalysisDesigns(LoW).N2(i) * ProbFH(i)
								ExpSpent = ExpSpent + AnalysisDesigns(LoW).N1(i) * ProbH(i)
								ExpSpent2 = ExpSpent2 + AnalysisDesigns(LoW).N2(i) * ProbH(i)
							Else
								ExpSpent = ExpSpent + AnalysisDesigns(LoW).N1(i) * ProbE(i)
								ExpSpent2 = ExpSpent2 + AnalysisDesigns(LoW).N2(i) * ProbE(i)
								ExpSpent = ExpSpent + AnalysisDesigns(LoW).N1(i) * ProbH(i)
								ExpSpent2 = ExpSpent2 + AnalysisDesigns(LoW).N2(i) * ProbH(i)
							End If
						End If
					End If
					' cumDiv again sums ProbE and ProbH only, and the final-size charge applies
					' only when none of the named Binding combinations holds.
					cumDiv = cumDiv + (ProbE(i) + ProbH(i))
					If i = LoBI Then
						cumDiv2 = ProbE(i) + ProbH(i)
						If (AnalysisDesigns(0).BFE.Binding = 0 And AnalysisDesigns(0).BFH.Binding = 0) Then
						ElseIf (AnalysisDesigns(0).BFE.Binding = 0 And AnalysisDesigns(0).BFH.Binding = 1) Then
						ElseIf (AnalysisDesigns(0).BFE.Binding = 1 And AnalysisDesigns(0).BFH.Binding = 0) Then
						Else
							ExpSpent = ExpSpent + AnalysisDesigns(LoW).N1(LoBI) * (1 - cumDiv)
							ExpSpent2 = ExpSpent2 + AnalysisDesigns(LoW).N2(LoBI) * (1 - cumDiv)
						End If
					End If
			End Select
			' The 21 cells are copied into row i of the caller's table, including cells left
			' Nothing.
			For col = 0 To 20
				TblCol(i, col) = TblColc(col)
			Next col
		Next i
	End Sub
End Module
