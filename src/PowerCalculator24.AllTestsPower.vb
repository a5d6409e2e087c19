' Sets up two-proportion power inputs from one table column, then computes power and beta for a
' family of tests, either by a normal approximation or by enumerating every pair of binomial
' outcomes. InitFromTableBasicAlt fills the shared parameter record and writes derived values back
' to the table before ComputeZCritical runs. ComputePowerAllTests then reads that record and
' accumulates PowerTrial, BetaTrial and ActAlpha for each active entry of the T array. It copies
' the selected test's figures back onto the record. In the enumeration path, ComputeZStatistics
' supplies each test's ZCalc per outcome, and two-sided test 0 goes through ComputeOverallPower,
' which combines ComputeExactConditional over every margin total. SolveOddsRatioBounds is a
' separate solver whose two outputs are clamped to [0,1].
Partial Module PowerCalculator24
	''' <summary>
	''' Reads rows 1–7, 16–18, 21 and 22 of the column and writes rows 1, 7, 8–10, 12–14 and 16
	''' back. Both result values leave as the unset marker, so callers must fill them later.
	''' </summary>
	Public Sub InitFromTableBasicAlt(ByRef errorFlag As Integer, ByRef warningFlag As Integer, ByRef column As Integer, ByRef resultValue1 As Double, ByRef resultValue2 As Double, ByRef params As WinRatioTypes.P2Type, ByRef table As Double(,), ByRef passParams As WinRatioTypes.PassP2Type)
		errorFlag = 0
		warningFlag = 0
		params.AltHypo = passParams.AltHypo

		Dim Sz As Integer
		Dim adjustFlag As Integer
		Dim OptionFlag As Integer

		Select Case passParams.SolveFor

			' When solving for the group-1 proportion, P1H1 is not read from row 1; it gets a
			' starting point instead. Search 0 takes the midpoint of 0 and P2, and any other value
			' takes the midpoint of P2 and 1. With P2 = 0.4 these give 0.2 and 0.7, and the start
			' is stored in row 1.
			Case 2
				' When the unset marker is in table(7, column), the null proportion for group 1 defaults to
				' P2.
				params.P2 = table(2, column)

				If table(7, column) = -1.7e+308 Then
					table(7, column) = params.P2
				End If

				If passParams.Search = 0 Then
					params.P1H1.Value = params.P2 / 2
				Else
					params.P1H1.Value = (1 + params.P2) / 2
				End If

				table(1, column) = params.P1H1.Value
				OptionFlag = 0
				' Option 0 takes the row value, read according to ParmType, together with P2 and
				' fills the H0 proportion.
				ProportionMath.TransformProportionPair(OptionFlag, passParams.ParmType, table(7, column), params.P2, params.P1H0.Value, adjustFlag)
			Case Else
				params.P2 = table(2, column)

				If table(7, column) = -1.7e+308 Then
					table(7, column) = params.P2
				End If

				OptionFlag = 0
				' Both the H1 value in row 1 and the H0 value in row 7 go through the same
				' conversion against P2.
				ProportionMath.TransformProportionPair(OptionFlag, passParams.ParmType, table(1, column), params.P2, params.P1H1.Value, adjustFlag)
				OptionFlag = 0
				ProportionMath.TransformProportionPair(OptionFlag, passParams.ParmType, table(7, column), params.P2, params.P1H0.Value, adjustFlag)
		End Select

		' Option 2 with kinds 1 and 2 derives the difference and ratio forms from each Value. Rows
		' 8–10 get the H1 triple and rows 12–14 the H0 triple.
		ProportionMath.TransformProportionPair(2, 1, params.P1H1.Difference, params.P2, params.P1H1.Value, adjustFlag)
		ProportionMath.TransformProportionPair(2, 2, params.P1H1.Ratio, params.P2, params.P1H1.Value, adjustFlag)
		table(8, column) = params.P1H1.Value
		table(9, column) = params.P1H1.Difference
		table(10, column) = params.P1H1.Ratio
		ProportionMath.TransformProportionPair(2, 1, params.P1H0.Difference, params.P2, params.P1H0.Value, adjustFlag)
		ProportionMath.TransformProportionPair(2, 2, params.P1H0.Ratio, params.P2, params.P1H0.Value, adjustFlag)
		table(12, column) = params.P1H0.Value
		table(13, column) = params.P1H0.Difference
		table(14, column) = params.P1H0.Ratio
		params.Alpha = table(3, column)
		params.Beta = table(4, column)
		' The ICC is taken as an absolute value and capped at 0.9999999, so the value stored back
		' in row 16 lies in [0, 1).
		params.ICC = Math.Abs(table(16, column))

		If params.ICC >= 1 Then
			params.ICC = .9999999
		End If

		table(16, column) = params.ICC
		PowerCalculator24.ComputeSampleSizeFactorsWithDenominator(table(5, column), -1, table(6, column), -1, params.ICC, params.K1, params.MM1, params.N1, params.M1)
		' The parentheses around rows 21 and 22 pass copies to the ByRef parameters, so the call
		' cannot change those table cells. The group-1 call passes -1 in those positions instead.
		PowerCalculator24.ComputeSampleSizeFactorsWithDenominator(table(17, column), (table(21, column)), table(18, column), (table(22, column)), params.ICC, params.K2, params.MM2, params.N2, params.M2)
		params.Power = 1 - params.Beta
		Sz = passParams.WhichTest
		' Marks the chosen test active and zeroes its accumulators, so ComputePowerAllTests starts
		' from a clean sum.
		passParams.T(passParams.WhichTest).Active = 1
		passParams.T(passParams.WhichTest).ActAlpha = 0
		passParams.T(passParams.WhichTest).PowerTrial = 0
		PowerCalculator6.ComputeZCritical(params)
		resultValue1 = -1.7e+308
		resultValue2 = -1.7e+308
	End Sub
	
	''' <summary>
	''' Returns sqrt(P1(1-P1)/N1 + c·P2(1-P2)/N2), where c is ICC² when ICC &gt; 0 and 1 otherwise.
	''' A group with N ≤ 0 or a proportion at 0 or 1 contributes 0. Example: P1 = 0.5, P2 = 0.3, N =
	''' 100 each, ICC = -1 gives sqrt(0.0025 + 0.0021) ≈ 0.0678.
	''' </summary>
	Public Function ComputeStandardError2(ByRef P1 As Double, ByRef P2 As Double, ByRef N1 As Double, ByRef N2 As Double, ByRef ICC As Double) As Double
		Dim Result As Double
		Dim MyVar1 As Double
		Dim MyVar2 As Double

		If N1 > 0 And P1 < 1 And P1 > 0 Then
			MyVar1 = P1 * (1 - P1) / N1
		Else
			MyVar1 = 0
		End If

		If N2 > 0 And P2 < 1 And P2 > 0 Then
			MyVar2 = P2 * (1 - P2) / N2
		Else
			MyVar2 = 0
		End If

		If ICC > 0 Then
			Result = Math.Sqrt(Math.Abs(MyVar1 + ICC * ICC * MyVar2))
		Else
			Result = Math.Sqrt(Math.Abs(MyVar1 + MyVar2))
		End If

		ComputeStandardError2 = Result
	End Function
	
	''' <summary>
	''' Returns sqrt(1/(N1·P1·Q1) + 1/(N2·P2·Q2)), with Q = 1 - P. It returns 0 when either group
	''' has zero variance. Example: N = 100 and P = 0.5 in both groups gives sqrt(0.04 + 0.04) ≈
	''' 0.283.
	''' </summary>
	Public Function ComputeLogOddsStdError(ByRef P1 As Double, ByRef P2 As Double, ByRef N1 As Double, ByRef N2 As Double) As Double
		Dim Result As Double
		Dim MyVar1 As Double
		Dim MyVar2 As Double

		If N1 > 0 And P1 < 1 And P1 > 0 Then
			MyVar1 = N1 * P1 * (1 - P1)
		Else
			MyVar1 = 0
		End If

		If N2 > 0 And P2 < 1 And P2 > 0 Then
			MyVar2 = N2 * P2 * (1 - P2)
		Else
			MyVar2 = 0
		End If

		If MyVar1 > 0 And MyVar2 > 0 Then
			Result = Math.Sqrt(1 / MyVar1 + 1 / MyVar2)
		Else
			Result = 0
		End If

		ComputeLogOddsStdError = Result
	End Function
	
	''' <summary>
	''' Drops keys equal to the unset marker, orders the rest with IndexSort, and merges runs of
	''' equal S1 keys by summing their S2 and S3 values. Merging only catches ties that sit next to
	''' each other in that order. Example: keys {3, 1, 3} with S2 {a, b, c} give two entries, and
	''' key 3 carries a + c. Outputs are 1-based with nSort entries.
	''' </summary>
	Public Sub CollapseTiedValues(ByRef n As Integer, ByRef S1 As Double(), ByRef S2 As Double(), ByRef S3 As Double(), ByRef nSort As Integer, ByRef S1Sort As Double(), ByRef S2Sort As Double(), ByRef S3Sort As Double())

		If n < 1 Then
			nSort = 0
			Return
		End If
        Dim j As Integer
        Dim lastKey As Double
        Dim i As Integer = 0
        ' The work arrays are sized n + 1 so the input's 1-based indexing carries over; index 0 is
        ' never used.
        Dim TempArray(n) As Double
        Dim SourceIndex(n) As Integer
		Dim Index As Integer

		For Index = 1 To n
			If S1(Index) <> -1.7e+308 Then

				i = i + 1
				TempArray(i) = S1(Index)
				SourceIndex(i) = Index
			End If
		Next

		' When every key is the unset marker, the output arrays are left as they came in.
		If i = 0 Then
			nSort = 0
			Return
		End If

		Dim Order() As Integer
		ArrayHelpers.IndexSort(i, TempArray, Order)
		ReDim S1Sort(i)
		ReDim S2Sort(i)
		ReDim S3Sort(i)
		j = Order(1)
		lastKey = TempArray(j)
		nSort = 1
		S1Sort(nSort) = TempArray(j)
		S2Sort(nSort) = S2(SourceIndex(j))
		S3Sort(nSort) = S3(SourceIndex(j))
		Dim V As Double

		For Index = 2 To i
			j = Order(Index)
			V = TempArray(j)

			If V <> lastKey Then
				nSort = nSort + 1
				lastKey = V
				S1Sort(nSort) = V
				S2Sort(nSort) = S2(SourceIndex(j))
				S3Sort(nSort) = S3(SourceIndex(j))
			Else
				S2Sort(nSort) = S2Sort(nSort) + S2(SourceIndex(j))
				S3Sort(nSort) = S3Sort(nSort) + S3(SourceIndex(j))
			End If
		Next

		' Trims the outputs to the merged count so their upper bound equals nSort.
		If nSort > 0 Then
			ReDim Preserve S1Sort(nSort)
			ReDim Preserve S2Sort(nSort)
			ReDim Preserve S3Sort(nSort)
		End If

		Erase TempArray
		Erase Order
	End Sub
	
	Public Sub ComputePowerAllTests(ByRef p2 As WinRatioTypes.P2Type, ByRef p2C As WinRatioTypes.PassP2Type, ByRef PanelForm As Pass2023.PanelFrm)
		Dim P2CT As WinRatioTypes.PassP2CType
		Dim Alph As Double
		Dim Beta As Double
		Dim NCNT As Integer
		Dim MCNT1 As Integer
		Dim D1 As Double
		Dim DD1 As Double
		Dim D2 As Double
		Dim DD3 As Double
		Dim DELTA0 As Double
		Dim DoneAlpha As Double
		Dim IntPow As Double
		Dim Delta As Double

		Dim DonePower As Double
		Dim k1 As Integer
		Dim jj As Integer
		Dim jV As Integer
		Dim Ln0 As Integer
		Dim LnS As Integer
		Dim i1 As Double
		Dim i2 As Double
		Dim ValIn As Double
		Dim Add12 As Double
		Dim D12 As Double
		Dim Exa1 As Double
		Dim i11 As Double
		Dim i21 As Double
		Dim P0 As Double
		Dim DA As Double
		Dim Ny As Integer
		Dim Nx As Integer
		Dim n1 As Double
		Dim n2 As Double
		Dim sVar1 As Double
		Dim sVar2 As Double
		Dim sVar3 As Double
		Dim AlphaProb As Double
		Dim FExact As Integer
		n1 = p2.N1
		n2 = p2.N2

		' The approximation is used when either group exceeds MaxNExactPower or when a flag forces
		' it. ApproxUsedForExact records the case where exact power was wanted but the sample
		' sizes were too large.
		If p2C.MaxNExactPower < n1 Or p2C.MaxNExactPower < n2 Or p2C.ForceApprox <> 0 Or p2C.CalcApproxPower <> 0 Then

			If p2C.CalcApproxPower = 0 And (p2C.MaxNExactPower < n1 Or p2C.MaxNExactPower < n2) Then
				p2C.ApproxUsedForExact = 1
			End If

			' Right-sided tests use alpha, left-sided tests use 1 - alpha, and two-sided tests use
			' alpha/2. Delta is then made positive, so both one-sided cases share one magnitude.
			Select Case p2C.AltHypo

				Case Pass2023.Enums._AltHypo.OneSidedRight
					Alph = p2.Alpha

				Case Pass2023.Enums._AltHypo.OneSidedLeft
					Alph = 1 - p2.Alpha

				Case Else
					Alph = p2.Alpha / 2
			End Select

			Delta = DistributionFunctions.InverseNormalNewtonRefined(Alph)
			' ValIn is the continuity correction (1/n1 + 1/n2)/2, applied only when Add12 = 1.
			' With n1 = n2 = 50 it is 0.02.
			ValIn = 1 / n1 + 1 / n2
			ValIn = ValIn * 0.5
			Delta = Math.Abs(Delta)

			For k1 = 0 To p2C.NumTests

				If p2C.T(k1).Active <> 0 Then

					' Tests 0, 1, 3, 5, 6 and 7 use the pooled proportion P0 for the null SE, and
					' tests 2 and 4 use the unpooled SE. Tests 0, 3 and 4 add the continuity
					' correction, and test 5 scales both SEs by sqrt(N/(N-1)). Example: n1 = n2 =
					' 100 with P1 = 0.5 and P2 = 0.3 gives P0 = 0.4.
					Select Case k1
						Case 1, 6, 7
							P0 = (n2 * p2.P2 + n1 * p2.P1H1.Value) / (n1 + n2)
							sVar1 = ComputeStandardError2(P0, P0, n1, n2, -1)
							sVar2 = ComputeStandardError2(p2.P1H1.Value, p2.P2, n1, n2, -1)
							DA = p2.P1H1.Value - p2.P2
							Add12 = 0
						Case 2
							sVar1 = ComputeStandardError2(p2.P1H1.Value, p2.P2, n1, n2, -1)
							sVar2 = ComputeStandardError2(p2.P1H1.Value, p2.P2, n1, n2, -1)
							DA = p2.P1H1.Value - p2.P2
							Add12 = 0
						Case 0, 3
							P0 = (n2 * p2.P2 + n1 * p2.P1H1.Value) / (n1 + n2)
							sVar1 = ComputeStandardError2(P0, P0, n1, n2, -1)
							sVar2 = ComputeStandardError2(p2.P1H1.Value, p2.P2, n1, n2, -1)
							DA = p2.P1H1.Value - p2.P2
							Add12 = 1
						Case 4
							sVar1 = ComputeStandardError2(p2.P1H1.Value, p2.P2, n1, n2, -1)
							sVar2 = ComputeStandardError2(p2.P1H1.Value, p2.P2, n1, n2, -1)
							DA = p2.P1H1.Value - p2.P2
							Add12 = 1
						Case 5
							P0 = (n2 * p2.P2 + n1 * p2.P1H1.Value) / (n1 + n2)
							sVar1 = ComputeStandardError2(P0, P0, n1, n2, -1)
							sVar1 = sVar1 * Math.Sqrt((n1 + n2) / (n1 + n2 - 1))
							sVar2 = ComputeStandardError2(p2.P1H1.Value, p2.P2, n1, n2, -1)
							sVar2 = sVar2 * Math.Sqrt((n1 + n2) / (n1 + n2 - 1))
							DA = p2.P1H1.Value - p2.P2
							Add12 = 0
						Case Else
							Add12 = 0
					End Select

					' Power is Φ((DA - cc - z·s0)/s1) for the right side, with mirrored signs for
					' the left side, and the sum of both tails for two-sided tests. Example: DA =
					' 0.2, s0 = 0.0693, s1 = 0.0678, z = 1.96 gives Φ(0.947) ≈ 0.83, and the other
					' tail is near 0.
					Select Case p2C.AltHypo

						Case Pass2023.Enums._AltHypo.OneSidedRight
							i1 = (DA - Add12 * ValIn - Delta * sVar1) / sVar2
							i2 = DistributionFunctions.NormalCdf2(i1)
							Beta = 1 - i2

						Case Pass2023.Enums._AltHypo.OneSidedLeft
							i1 = (DA + Add12 * ValIn + Delta * sVar1) / sVar2
							Beta = DistributionFunctions.NormalCdf2(i1)
							i2 = 1 - Beta

						Case Else
							i1 = (DA - Add12 * ValIn - Delta * sVar1) / sVar2
							i11 = DistributionFunctions.NormalCdf2(i1) + 1
							i1 = (DA + Add12 * ValIn + Delta * sVar1) / sVar2
							i21 = DistributionFunctions.NormalCdf2(i1)
							i2 = i11 - i21
							Beta = 1 - i2
					End Select

					p2C.T(k1).BetaTrial = Beta
					p2C.T(k1).PowerTrial = i2
					' The approximation produces no attained alpha, so ActAlpha gets the unset
					' marker.
					p2C.T(k1).ActAlpha = -1.7e+308
				End If
			Next
		Else

			' Test 0 is scored separately. One-sided cases use ComputeExactPValue, with the groups
			' swapped for the left side. The two-sided case runs ComputeOverallPower with ID 1,
			' which orders outcomes by Pearson chi-square.
			If p2C.T(0).Active <> 0 Then

				Select Case p2.AltHypo
					Case Pass2023.Enums._AltHypo.OneSidedRight
						Nx = CInt(n1)
						Ny = CInt(n2)
						ExactTestMath.ComputeExactPValue(Nx, Ny, p2.P1H1.Value, p2.P2, p2.Alpha, p2C.T(0).PowerTrial)
						p2C.T(0).BetaTrial = 1 - p2C.T(0).PowerTrial
						p2C.T(0).ActAlpha = -1.7e+308
					Case Pass2023.Enums._AltHypo.OneSidedLeft
						Ny = CInt(n1)
						Nx = CInt(n2)
						ExactTestMath.ComputeExactPValue(Nx, Ny, p2.P2, p2.P1H1.Value, p2.Alpha, p2C.T(0).PowerTrial)
						p2C.T(0).BetaTrial = 1 - p2C.T(0).PowerTrial
						p2C.T(0).ActAlpha = -1.7e+308
					Case Else
						P2CT.N1 = n1
						P2CT.N2 = n2
						P2CT.P1 = p2.P1H1.Value
						P2CT.P2 = p2.P2
						P2CT.TargetAlpha = p2.Alpha
						P2CT.ID = 1
						ComputeOverallPower(P2CT)
						p2C.T(0).BetaTrial = 1 - P2CT.Power
						p2C.T(0).PowerTrial = P2CT.Power
						p2C.T(0).ActAlpha = P2CT.ActAlpha
						p2C.T(0).ZCrit = -1.7e+308
				End Select
			Else
				p2C.T(0).PowerTrial = -1.7e+308
				p2C.T(0).BetaTrial = -1.7e+308
				p2C.T(0).ActAlpha = -1.7e+308
			End If

			' Resets the accumulators before enumeration. Test 7 is compared against the t
			' critical value and every other test against the z critical value.
			For k1 = 1 To p2C.NumTests

				If p2C.T(k1).Active <> 0 Then
					p2C.T(k1).BetaTrial = 0
					p2C.T(k1).PowerTrial = 0
					p2C.T(k1).ActAlpha = 0

					If k1 = 7 Then
						p2C.T(k1).ZCrit = p2.TCrit
					Else
						p2C.T(k1).ZCrit = p2.ZCrit
					End If
				End If
			Next

			' logTable holds log(j) for j up to the larger group size, so each
			' binomial-coefficient step is a table lookup.
			FExact = CInt(MathHelper.Max2(n1, n2))
			Dim logTable(FExact) As Double

			For jV = 1 To FExact
				logTable(jV) = Math.Log(jV)
			Next   'jV

			Ln0 = CInt(n1)
			LnS = CInt(n2)
			' DD3, DD1 and D2 are the log-odds of P2, P1H0 and P1H1, and the others are log(1-p)
			' terms. All three proportions must lie strictly inside (0,1), or Math.Log returns
			' infinities.
			sVar1 = Math.Log(p2.P2)
			sVar2 = Math.Log(p2.P1H0.Value)
			sVar3 = Math.Log(p2.P1H1.Value)
			D12 = Math.Log(1 - p2.P2)
			D1 = Math.Log(1 - p2.P1H1.Value)
			DELTA0 = Math.Log(1 - p2.P1H0.Value)
			DD3 = sVar1 - D12
			DD1 = sVar2 - DELTA0
			D2 = sVar3 - D1

			' DoneAlpha and DonePower are the log-probabilities of MCNT1 group-1 successes under
			' H0 and H1, and IntPow is the log-probability of NCNT group-2 successes under P2. A
			' progress note is appended every 20 outer steps.
			For MCNT1 = 0 To Ln0

				If MCNT1 Mod 20 = 0 Then
					RtfFormatting.AppendText(PanelForm.RichTextBox_Notes, StringTable.GetResourceString(2642446) & CStr(MCNT1) & StringTable.GetResourceString(152935) & CStr(Ln0))
				End If

				' Log binomial probabilities are built step by step. Going from k-1 to k adds
				' log(p/(1-p)) + log(n-k+1) - log(k), because C(n,k)/C(n,k-1) = (n-k+1)/k. Example
				' with n=3 and k=1: this adds log 3, giving C(3,1)=3. logTable holds log(j), not
				' log(j!).
				If MCNT1 = 0 Then
					DoneAlpha = DELTA0 * Ln0
					DonePower = D1 * Ln0
				Else
					DoneAlpha = DoneAlpha + DD1 + logTable(Ln0 - MCNT1 + 1) - logTable(MCNT1)
					DonePower = DonePower + D2 + logTable(Ln0 - MCNT1 + 1) - logTable(MCNT1)
				End If

				For NCNT = 0 To LnS

					If NCNT = 0 Then
						IntPow = D12 * LnS
					Else
						IntPow = IntPow + DD3 + logTable(LnS - NCNT + 1) - logTable(NCNT)
					End If

					' ComputeZStatistics fills each test's ZCalc for the outcome (MCNT1, NCNT). A
					' test is skipped for this outcome when its ZCalc stays at the unset marker.
					PowerCalculator6.ComputeZStatistics(MCNT1, NCNT, Ln0, LnS, p2, p2C)
					For k1 = 0 To p2C.NumTests

						If p2C.T(k1).ZCalc <> -1.7e+308 And p2C.T(k1).Active <> 0 Then
							jj = 0

							' Rejection is ZCalc ≤ ZCrit on the right, ZCalc ≥ ZCrit on the left,
							' and |ZCalc| ≥ |ZCrit| for two-sided tests. A rejected outcome adds
							' its joint probability under H1 to PowerTrial and its probability
							' under H0 to ActAlpha.
							Select Case p2.AltHypo

								Case Pass2023.Enums._AltHypo.OneSidedRight
									If p2C.T(k1).ZCalc <= p2C.T(k1).ZCrit Then
										jj = 1
									End If

								Case Pass2023.Enums._AltHypo.OneSidedLeft
									If p2C.T(k1).ZCalc >= p2C.T(k1).ZCrit Then
										jj = 1
									End If
								Case Else
									If Math.Abs(p2C.T(k1).ZCalc) >= Math.Abs(p2C.T(k1).ZCrit) Then
										jj = 1
									End If
							End Select

							If jj = 1 Then
								AlphaProb = Math.Exp(IntPow + DoneAlpha)
								Exa1 = Math.Exp(IntPow + DonePower)
								p2C.T(k1).PowerTrial = p2C.T(k1).PowerTrial + Exa1
								p2C.T(k1).ActAlpha = p2C.T(k1).ActAlpha + AlphaProb
							End If
						End If
					Next
				Next
			Next

			' Beta is the complement of the accumulated power, and ActAlpha is capped at 1 to
			' absorb summation overshoot.
			For k1 = 1 To p2C.NumTests

				If p2C.T(k1).Active <> 0 Then
					p2C.T(k1).BetaTrial = 1 - p2C.T(k1).PowerTrial

					If p2C.T(k1).ActAlpha > 1 Then
						p2C.T(k1).ActAlpha = 1
					End If
				End If
			Next
		End If

		' Only the selected test's results are copied onto the parameter record.
		p2.PowerTrial = p2C.T(p2C.WhichTest).PowerTrial
		p2.BetaTrial = p2C.T(p2C.WhichTest).BetaTrial
	End Sub
	
	Public Sub ComputeCriticalValues(ByRef p2 As WinRatioTypes.P2Type)
		Dim Alph As Double

		Select Case p2.AltHypo
   
			Case Pass2023.Enums._AltHypo.OneSidedRight
				Alph = p2.Alpha

			Case Pass2023.Enums._AltHypo.OneSidedLeft
				Alph = 1 - p2.Alpha

			Case Else
				Alph = p2.Alpha / 2
		End Select

		p2.ZCrit = DistributionFunctions.InverseNormalNewtonRefined(Alph)
        ' The degrees of freedom are the integer part of N1 + N2 - 2, raised to at least 1. For
        ' example, N1 = N2 = 10 gives 18.
        Dim DF As Double = Int(p2.N1 + p2.N2 - 2)

        If DF < 1 Then
			DF = 1
		End If

		p2.TCrit = DistributionFunctions.InverseStudentTCdf(Alph, DF)
	End Sub
	
	''' <summary>
	''' Returns LogCombination(N1, X) + LogCombination(N2, Y) - LogCombination(N1+N2, X+Y). For N1 =
	''' N2 = 2 and X = Y = 1, the combinations are 2·2/6, giving log(2/3).
	''' </summary>
	Public Function ComputeLogProbabilityTerm(ByRef X As Double, ByRef Y As Double, ByRef N1 As Double, ByRef N2 As Double) As Double
		Dim Risk As Double
		Dim XYSum As Double
		Dim Nsum As Double

		Nsum = N1 + N2
		XYSum = X + Y
		Dim logn1 As Double = BrentSolver.LogCombination(N1, X)
		Dim logn2 As Double = BrentSolver.LogCombination(N2, Y)
		Dim lognsum As Double = BrentSolver.LogCombination(Nsum, XYSum)
		Risk = logn1 + logn2 - lognsum
		ComputeLogProbabilityTerm = Risk
	End Function
	
	''' <summary>
	''' For each total M from 0 to N, the conditional power is weighted by Pm, and the conditional
	''' alpha by PMAlpha. ComputeExactConditional overwrites ActAlpha on every pass, so the weighted
	''' alpha is kept in B and written back only at the end.
	''' </summary>
	Public Sub ComputeOverallPower(ByRef p2 As WinRatioTypes.PassP2CType)
		Dim MValue As Double
		p2.N = p2.N1 + p2.N2
		p2.Power = 0
		p2.ActAlpha = 0
		Dim B As Double = 0

		For MValue = 0 To p2.N
			p2.M = MValue
			ComputeExactConditional(p2)
			p2.Power = p2.Power + p2.CondPower * p2.Pm
			B = B + p2.ActAlpha * p2.PMAlpha
		Next

		p2.ActAlpha = B
	End Sub
	
	''' <summary>
	''' For a fixed success total M, enumerates group-1 counts x from 0 to min(N1, M) and keeps
	''' those with M - x ≤ N2. ProbX holds the null conditional probability. ExactArray and Pm use
	''' P1 and P2, while PMAlpha uses P2 for both groups.
	''' </summary>
	Public Sub ComputeExactConditional(ByRef p2 As WinRatioTypes.PassP2CType)
		Dim Risk As Double()
		Dim ProbX As Double()
		Dim ExactArray As Double()
		Dim n2 As Double
		Dim jz As Integer
		Dim LastRisk As Integer
		Dim m2 As Double
		Dim OrderS As Integer
		Dim N3 As Integer
		Dim RiskSort As Double()
		Dim ProbXSort As Double()
		Dim sSum As Double = 0
		Dim m1 As Double
		Dim c1i As Double
		Dim c2i As Double
		Dim e1 As Double
		Dim e2 As Double
		Dim e3 As Double
		Dim e4 As Double
		Dim sVar1 As Double
		Dim sVar2 As Double
		Dim sVar3 As Double
		Dim sVar4 As Double
		Dim Exact As Integer
		Dim x As Double
		Dim nz As Double
		n2 = p2.N1 + p2.N2
		m2 = n2 - p2.M
		N3 = CInt(MathHelper.Min2(p2.N1, p2.M)) + 1
		ReDim Risk(N3)
		ReDim ProbX(N3)
		ReDim ExactArray(N3)
		p2.Pm = 0
		p2.PMAlpha = 0
		jz = 0

		For Exact = 1 To N3
			x = Exact - 1
			m1 = p2.M - x

			If m1 <= p2.N2 Then

				jz = jz + 1
				c1i = p2.N1 - x
				c2i = p2.N2 - m1
				nz = ComputeLogProbabilityTerm(x, m1, p2.N1, p2.N2)
				ProbX(jz) = Math.Exp(nz)
				sSum = sSum + ProbX(jz)
				ExactArray(jz) = DistributionFunctions.BivariateIntegerDensity(x, m1, p2.N1, p2.N2, p2.P1, p2.P2)
				p2.Pm = p2.Pm + ExactArray(jz)
				p2.PMAlpha = p2.PMAlpha + DistributionFunctions.BivariateIntegerDensity(x, m1, p2.N1, p2.N2, p2.P2, p2.P2)

				' ID 0 orders outcomes by -log probability, ID 1 by Pearson chi-square, and any
				' other ID by the likelihood-ratio G². Example for ID 1 with N1 = N2 = 2 and M =
				' 2: every expected count is 1, x = 1 scores 0, and x = 0 scores 4.
				Select Case p2.ID
					Case 0
						Risk(jz) = -nz
					Case 1
						e1 = p2.M * p2.N1 / n2
						e2 = p2.M * p2.N2 / n2
						e3 = m2 * p2.N1 / n2
						e4 = m2 * p2.N2 / n2

						If e1 > 0 Then
							sVar1 = (x - e1) * (x - e1) / e1
						Else
							sVar1 = 0
						End If

						If e2 > 0 Then
							sVar2 = (m1 - e2) * (m1 - e2) / e2
						Else
							sVar2 = 0
						End If

						If e3 > 0 Then
							sVar3 = (c1i - e3) * (c1i - e3) / e3
						Else
							sVar3 = 0
						End If

						If e4 > 0 Then
							sVar4 = (c2i - e4) * (c2i - e4) / e4
						Else
							sVar4 = 0
						End If

						Risk(jz) = sVar1 + sVar2 + sVar3 + sVar4
					Case Else
						e1 = p2.M / n2 * p2.N1
						e2 = p2.M / n2 * p2.N2
						e3 = m2 / n2 * p2.N1
						e4 = m2 / n2 * p2.N2

						If x > 0 Then
							sVar1 = x * Math.Log(x / e1)
						Else
							sVar1 = 0
						End If

						If m1 > 0 Then
							sVar2 = m1 * Math.Log(m1 / e2)
						Else
							sVar2 = 0
						End If

						If c1i > 0 Then
							sVar3 = c1i * Math.Log(c1i / e3)
						Else
							sVar3 = 0
						End If

						If c2i > 0 Then
							sVar4 = c2i * Math.Log(c2i / e4)
						Else
							sVar4 = 0
						End If

						Risk(jz) = 2 * (sVar1 + sVar2 + sVar3 + sVar4)
				End Select
			End If
		Next

		LastRisk = jz
		Dim RiskKeySort As Double()

		' Argument positions matter here. RiskSort receives the merged null probabilities (ProbX),
		' and ProbXSort receives the merged alternative probabilities (ExactArray).
		CollapseTiedValues(LastRisk, Risk, ProbX, ExactArray, OrderS, RiskKeySort, RiskSort, ProbXSort)
		p2.ActAlpha = 0
		p2.CondPower = 0

		' Tail sums run from the last entry back, so entry j holds the total over entries j
		' through OrderS.
		For jz = OrderS - 1 To 1 Step -1
			RiskSort(jz) = RiskSort(jz) + RiskSort(jz + 1)
			ProbXSort(jz) = ProbXSort(jz) + ProbXSort(jz + 1)
		Next    'JZ

		If ProbXSort(1) > 0 Then

			' The loop runs from the top down on purpose: ProbXSort(1), the divisor, must be
			' divided last. This turns the tails into power conditional on M.
			For jz = OrderS To 1 Step -1
				ProbXSort(jz) = ProbXSort(jz) / ProbXSort(1)
			Next    'JZ
		End If

		' Picks the first tail whose null mass is within TargetAlpha. If none qualifies, ActAlpha
		' and CondPower stay 0.
		For jz = 1 To OrderS

			If RiskSort(jz) <= p2.TargetAlpha Then
				p2.ActAlpha = RiskSort(jz)
				p2.CondPower = ProbXSort(jz)
				Exit For
			End If
		Next
	End Sub
	
	Public Sub SolveOddsRatioBounds(ByRef effectKind As Integer, ByRef N As Double, ByRef M As Double, ByRef X As Double, ByRef Y As Double, ByRef B As Double, ByRef Hi As Double, ByRef Lo As Double)
		Dim A As Double
		Dim QQ As Double
		Dim P1 As Double
		Dim Q As Double
		Dim R As Double
		Dim CalcError As Integer
		Dim C2 As Double
		Dim F1 As Double
		Dim Disc As Double
		Dim Rad As Double
		' Kind 0 keeps Hi - Lo = B, kind 1 keeps Hi/Lo = B, and any other kind ties the two
		' through Hi = Lo·B/(1 + Lo(B-1)).
		Select Case effectKind
			Case 0
				C2 = M / N
				A = 1 + C2
				P1 = -(1 + C2 + X + C2 * Y + B * (C2 + 2))
				Q = B * B + B * (2 * X + C2 + 1) + X + C2 * Y
				R = -X * B * (1 + B)
				CalcError = 0

				If A = 0 Then
					CalcError = 1
				Else
					' Solves A·h³ + P1·h² + Q·h + R = 0 with the trigonometric form: shift by QQ,
					' take Rad with Disc's sign, then h = 2·Rad·cos((π + acos(Disc/Rad³))/3) - QQ.
					QQ = P1 / (3 * A)
                    Disc = QQ * QQ * QQ - P1 * Q / (6 * A * A) + R / (2 * A)

                    Rad = Math.Sign(Disc) * Math.Sqrt(Math.Abs(QQ * QQ - Q / (3 * A)))
					Q = Rad * Rad * Rad

					If Q = 0 Then
						CalcError = 1
					Else
						R = 0.3333333333333333

						F1 = 3.14159265358979

                        Dim arg As Double = Disc / Q
						Q = R * (F1 + MathHelper.ArcCos(arg))
                        Hi = 2 * Rad * Math.Cos(Q) - QQ
                        Lo = Hi - B
                    End If
                End If

                ' The fallback centres on the N/M-weighted mean of X and Y. Example: X = 0.2, Y =
                ' 0.4, N = M, B = 0.1 gives Hi = 0.25 and Lo = 0.15.
                If CalcError = 1 Then
					R = (N * X + M * Y) / (N + M)
                    If X < Y Then
                        Hi = R - B / 2
                    Else
                        Hi = R + B / 2

                    End If

					Lo = Hi - B
				End If

				Exit Select
			Case 1
				C2 = M / N
				A = 1 + C2
				P1 = B * (1 + C2 * Y) + C2 + X
                P1 = -P1

				Q = B * (X + Y * C2)

				CalcError = 0

				If A = 0 Then
					CalcError = 1
				Else
                    ' Takes the root (-P1 - √QQ)/(2A). A negative discriminant switches to the
                    ' weighted-mean fallback.
                    QQ = P1 * P1 - 4 * A * Q
                    If QQ >= 0 Then
                        Hi = (-P1 - Math.Sqrt(QQ)) / (2 * A)
                        Lo = Hi / B
                    Else
                        CalcError = 1
                    End If
                End If

                If CalcError = 1 Then
					Hi = (N * X + M * Y) / (N + M)
					Lo = Hi / B
				End If

				Exit Select
			Case Else
                A = M * (B - 1)
                Q = N * X + M * Y
                P1 = N * B + M - Q * (B - 1)
                Q = -Q
                CalcError = 0

                ' B = 1 makes A = 0, so Lo becomes the weighted mean and Hi equals Lo.
                If A = 0 Then
                    CalcError = 1
                Else
                    QQ = P1 * P1 - 4 * A * Q
                    If QQ >= 0 Then
                        Lo = (-P1 + Math.Sqrt(QQ)) / (2 * A)
                        Hi = (Lo * B) / (1 + Lo * (B - 1))
                    Else
                        CalcError = 1
                    End If
                End If

                If CalcError = 1 Then
                    Lo = (N * X + M * Y) / (N + M)
                    Hi = (Lo * B) / (1 + Lo * (B - 1))
                End If

				Exit Select
		End Select

		' Both outputs are clamped to [0,1] whichever branch produced them.
		If Hi < 0 Then
			Hi = 0
		End If

		If Hi > 1 Then
			Hi = 1
		End If

		If Lo < 0 Then
			Lo = 0
		End If

		If Lo > 1 Then
			Lo = 1
		End If
    End Sub
	
End Module
