''' <summary>
''' Computes the power of tests that compare two independent binomial proportions, either against a
''' single null value or against a pair of lower and upper null bounds. PopulateScenarioSingle or
''' PopulateScenarioDual first loads one scenario column of TempRow into P2 and PassP2, marks which
''' entries of PassP2.T are active and sets the critical values. CalculatePowerExact or
''' CalculatePowerExactDual then takes one of two paths. One uses a normal approximation for each
''' active test. The other enumerates every table of counts (ni, nj), gets each test's statistic for
''' it, and sums the binomial probabilities of the rejecting tables under the alternative and the
''' null. Per-test results go into PassP2.T, and the power and beta of the chosen test are copied to
''' P2, with -1.7E+308 serving throughout as the missing marker.
''' </summary>
Module PowerCalculator6

	''' <summary>
	''' Maps Alpha to the tail probability given to the inverse normal: Alpha for OneSidedRight, 1 -
	''' Alpha for OneSidedLeft and Alpha / 2 for any other setting, so Alpha = 0.05 yields 0.05,
	''' 0.95 or 0.025. Only ZCrit is set here; ComputeCriticalValues repeats this mapping and also
	''' sets TCrit.
	''' </summary>
	Public Sub ComputeZCritical(ByRef P2 As WinRatioTypes.P2Type)
		Dim P2Astk As Double
		Select Case P2.AltHypo
			Case Pass2023.Enums._AltHypo.OneSidedRight
				P2Astk = P2.Alpha
			Case Pass2023.Enums._AltHypo.OneSidedLeft
				P2Astk = 1 - P2.Alpha
			Case Else
				P2Astk = P2.Alpha / 2
		End Select
		P2.ZCrit = DistributionFunctions.InverseNormalNewtonRefined(P2Astk)
	End Sub

	''' <summary>
	''' Loads column ColNum of TempRow into P2 and prepares PassP2 for one power run against a
	''' single null value. Rows read are 1 (alternative parameter), 2 (P2), 3 (Alpha), 4 (Beta), 5
	''' (M), 6 (ratio passed to ComputeBounds) and 7 (null parameter), and rows 8 to 15 receive the
	''' derived forms, so row index 15 must exist. Both counters are reset to 0.
	''' </summary>
	Public Sub PopulateScenarioSingle(ByRef MainUnitCounter As Integer, ByRef SubUnitCounter As Integer, ByRef ColNum As Integer, ByRef ParmMagnitude As Double, ByRef ParmIncrement As Double, ByRef P2 As WinRatioTypes.P2Type, ByRef TempRow As Double(,), ByRef PassP2 As WinRatioTypes.PassP2Type)
		Dim ErrCode As Integer
		Dim i As Integer
		MainUnitCounter = 0
		SubUnitCounter = 0
		P2.AltHypo = PassP2.AltHypo
		' When SolveFor is 2, the alternative proportion is not read from row 1 but started from
		' P2. Search = 0 starts halfway between 0 and P2, otherwise halfway between P2 and 1, so
		' P2 = 0.4 gives 0.2 or 0.7, and the start is written back into row 1.
		If PassP2.SolveFor = 2 Then
			P2.P2 = TempRow(2, ColNum)
			' A missing null parameter defaults to P2 itself and is stored back into the row, so
			' later passes over the same column see the default.
			If TempRow(7, ColNum) = -1.7E+308 Then TempRow(7, ColNum) = P2.P2
			If PassP2.Search = 0 Then
				P2.P1H1.Value = P2.P2 / 2
			Else
				P2.P1H1.Value = (1 + P2.P2) / 2
			End If
			TempRow(1, ColNum) = P2.P1H1.Value
			' Mode 0 turns the null parameter in row 7, read according to ParmType, into the null
			' proportion P1H0.Value for the given P2.
			ProportionMath.TransformProportionPair(0, PassP2.ParmType, TempRow(7, ColNum), P2.P2, P2.P1H0.Value, ErrCode)
		Else
			P2.P2 = TempRow(2, ColNum)
			If TempRow(7, ColNum) = -1.7E+308 Then TempRow(7, ColNum) = P2.P2
			' Here both the alternative parameter in row 1 and the null parameter in row 7 are
			' turned into proportions.
			ProportionMath.TransformProportionPair(0, PassP2.ParmType, TempRow(1, ColNum), P2.P2, P2.P1H1.Value, ErrCode)
			ProportionMath.TransformProportionPair(0, PassP2.ParmType, TempRow(7, ColNum), P2.P2, P2.P1H0.Value, ErrCode)
		End If
		' The mode 2 calls run the other way: they derive the difference, ratio and odds-ratio
		' forms from P1H1.Value and P2, and these are then copied with the proportion into rows 8
		' to 11.
		ProportionMath.TransformProportionPair(2, 1, P2.P1H1.Difference, P2.P2, P2.P1H1.Value, ErrCode)
		ProportionMath.TransformProportionPair(2, 2, P2.P1H1.Ratio, P2.P2, P2.P1H1.Value, ErrCode)
		ProportionMath.TransformProportionPair(2, 3, P2.P1H1.OddsRatio, P2.P2, P2.P1H1.Value, ErrCode)
		TempRow(8, ColNum) = P2.P1H1.Value
		TempRow(9, ColNum) = P2.P1H1.Difference
		TempRow(10, ColNum) = P2.P1H1.Ratio
		TempRow(11, ColNum) = P2.P1H1.OddsRatio
		' For the null difference, ParmType -1 passes type -1 and every other type passes 1. This
		' switch reads P2.ParmType, while the test selection below reads PassP2.ParmType.
		Select Case P2.ParmType
			Case -1
				ProportionMath.TransformProportionPair(2, -1, P2.P1H0.Difference, P2.P2, P2.P1H0.Value, ErrCode)
			Case Else
				ProportionMath.TransformProportionPair(2, 1, P2.P1H0.Difference, P2.P2, P2.P1H0.Value, ErrCode)
		End Select
		ProportionMath.TransformProportionPair(2, 2, P2.P1H0.Ratio, P2.P2, P2.P1H0.Value, ErrCode)
		ProportionMath.TransformProportionPair(2, 3, P2.P1H0.OddsRatio, P2.P2, P2.P1H0.Value, ErrCode)
		TempRow(12, ColNum) = P2.P1H0.Value
		TempRow(13, ColNum) = P2.P1H0.Difference
		TempRow(14, ColNum) = P2.P1H0.Ratio
		TempRow(15, ColNum) = P2.P1H0.OddsRatio
		' With compare display on or ShowPlots of 2 or more, a whole set of tests is activated
		' according to ParmType: every index from 0 to NumTests for -1, 0 and 1; only 5, 6 and 7
		' for 2; and only 5 and 6 otherwise. Active entries start their sums at 0, and inactive
		' ones get the missing marker for ActAlpha and PowerTrial.
		If PassP2.ShowCompare Or PassP2.P.ShowPlots >= 2 Then
			Select Case PassP2.ParmType
				Case -1, 0, 1
					For i = 0 To PassP2.NumTests
						PassP2.T(i).Active = 1
						PassP2.T(i).ActAlpha = 0
						PassP2.T(i).PowerTrial = 0
					Next i
				Case 2
					For i = 0 To PassP2.NumTests
						Select Case i
							Case 5, 6, 7
								PassP2.T(i).Active = 1
								PassP2.T(i).ActAlpha = 0
								PassP2.T(i).PowerTrial = 0
							Case Else
								PassP2.T(i).Active = 0
								PassP2.T(i).ActAlpha = -1.7E+308
								PassP2.T(i).PowerTrial = -1.7E+308
						End Select
					Next i
				Case Else
					For i = 0 To PassP2.NumTests
						Select Case i
							Case 5, 6
								PassP2.T(i).Active = 1
								PassP2.T(i).ActAlpha = 0
								PassP2.T(i).PowerTrial = 0
							Case Else
								PassP2.T(i).Active = 0
								PassP2.T(i).ActAlpha = -1.7E+308
								PassP2.T(i).PowerTrial = -1.7E+308
						End Select
					Next i
			End Select
		Else
			' Otherwise only the entry at WhichTest is written, and all other entries keep
			' whatever Active flags they already had. For ParmType 2 and for any type outside -1
			' to 2, WhichTest 5, 6 or 7 is activated and any other choice is switched off.
			i = PassP2.WhichTest
			Select Case PassP2.ParmType
				Case -1, 0, 1
					PassP2.T(i).Active = 1
					PassP2.T(i).ActAlpha = 0
					PassP2.T(i).PowerTrial = 0
				Case 2
					Select Case PassP2.WhichTest
						Case 5, 6, 7
							PassP2.T(i).Active = 1
							PassP2.T(i).ActAlpha = 0
							PassP2.T(i).PowerTrial = 0
						Case Else
							PassP2.T(i).Active = 0
							PassP2.T(i).ActAlpha = -1.7E+308
							PassP2.T(i).PowerTrial = -1.7E+308
					End Select
				Case Else
					Select Case PassP2.WhichTest
						Case 5, 6, 7
							PassP2.T(i).Active = 1
							PassP2.T(i).ActAlpha = 0
							PassP2.T(i).PowerTrial = 0
						Case Else
							PassP2.T(i).Active = 0
							PassP2.T(i).ActAlpha = -1.7E+308
							PassP2.T(i).PowerTrial = -1.7E+308
					End Select
			End Select
		End If
		P2.Alpha = TempRow(3, ColNum)
		P2.Beta = TempRow(4, ColNum)
		P2.M = TempRow(5, ColNum)
		' An M below 1, including 0 or a negative value, is raised to 1.
		If P2.M < 1 Then P2.M = 1
		' NRatio is taken from row 6 only when UseR is 1, but row 6 is passed to ComputeBounds in
		' every case.
		If PassP2.UseR = 1 Then P2.NRatio = TempRow(6, ColNum)
		BoundsCalculator2.ComputeBounds(PassP2.CC, PassP2.CC1, PassP2.UseR, P2.M, P2.P1H1.Value, P2.P2, TempRow(6, ColNum), P2.N1, P2.N2, P2.M1, P2.M2)
		P2.Power = 1 - P2.Beta
		' This must follow ComputeBounds, because the t degrees of freedom are read from P2.N1 and
		' P2.N2, which ComputeBounds receives.
		ComputeCriticalValues(P2)
		ParmMagnitude = -1.7E+308
		ParmIncrement = -1.7E+308 ' must be missing for tolerances
	End Sub

	''' <summary>
	''' Sets ZCrit with the same tail mapping as ComputeZCritical, then sets TCrit from the Student
	''' t inverse at that same tail probability.
	''' </summary>
	Public Sub ComputeCriticalValues(ByRef P2 As WinRatioTypes.P2Type)
		Dim P2Astk As Double
		Select Case P2.AltHypo
			Case Pass2023.Enums._AltHypo.OneSidedRight
				P2Astk = P2.Alpha
			Case Pass2023.Enums._AltHypo.OneSidedLeft
				P2Astk = 1 - P2.Alpha
			Case Else
				P2Astk = P2.Alpha / 2
		End Select
		P2.ZCrit = DistributionFunctions.InverseNormalNewtonRefined(P2Astk)
		Dim DF As Double
		' The degrees of freedom are N1 + N2 - 2 truncated by Int and floored at 1. For example,
		' N1 = 10 and N2 = 12 give 20, while N1 = N2 = 1 give 0, which is raised to 1.
		DF = Int(P2.N1 + P2.N2 - 2)
		If DF < 1 Then DF = 1
		P2.TCrit = DistributionFunctions.InverseStudentTCdf(P2Astk, DF)
	End Sub

	''' <summary>
	''' Computes ZCalc for tests 1 to 7 on one observed table with X1 successes of n1 and X2
	''' successes of n2, each only if that test is active. The counts are placed in a
	''' ProbabilityState, and BrentSolver.NormalizeProbabilities fills the V values read below,
	''' using the zero-handling method and value from PassP2. Every statistic is signed so that a
	''' first-group proportion above the second gives a negative value.
	''' </summary>
	Public Sub ComputeZStatistics(ByRef X1 As Integer, ByRef X2 As Integer, ByRef n1 As Integer, ByRef n2 As Integer, ByRef P2 As WinRatioTypes.P2Type, ByRef PassP2 As WinRatioTypes.PassP2Type)
		Dim i As Integer
		Dim V As PanelObjects.ProbabilityState
		Dim Cell11, sm As Double
		V.N1 = n1
		V.N2 = n2
		V.N = n1 + n2
		V.X1 = X1
		V.X2 = X2
		V.Y1 = n1 - X1
		V.Y2 = n2 - X2
		V.Adjust = 0
		V.ZeroMethod = PassP2.ZeroMethod
		V.ZeroValue = PassP2.ZeroValue
		BrentSolver.NormalizeProbabilities(V)
		Dim PlMLE As Double = V.P1 - V.P2

		Dim i2Sided As Double
		Select Case P2.ParmType
			Case 0, 1
				i2Sided = 0
			Case Else
				i2Sided = 1
		End Select

		' Every entry starts at the missing marker, so index 0, and any test whose guard below
		' fails, keeps the marker.
		For i = 0 To PassP2.NumTests
			PassP2.T(i).ZCalc = -1.7E+308
		Next i

		Dim HW As Double
		If PassP2.T(1).Active Then
			' Test 1 scales the difference by the standard error from ComputeStandardError2 with
			' V.PBar for both groups, while test 2 uses V.P1 and V.P2. A zero standard error
			' leaves the marker in place.
			HW = PowerCalculator24.ComputeStandardError2(V.PBar, V.PBar, V.N1, V.N2, -1)
			If HW > 0 Then PassP2.T(1).ZCalc = -PlMLE / HW
		End If

		If PassP2.T(2).Active Then
			HW = PowerCalculator24.ComputeStandardError2(V.P1, V.P2, V.N1, V.N2, -1)
			If HW > 0 Then PassP2.T(2).ZCalc = -PlMLE / HW
		End If

		If PassP2.T(3).Active Then
			HW = PowerCalculator24.ComputeStandardError2(V.PBar, V.PBar, V.N1, V.N2, -1)
			If HW > 0 Then
				' This is a continuity correction: half of 1/N1 + 1/N2 is taken off the absolute
				' difference before the sign is restored. With N1 = N2 = 10, it removes 0.1.
				Dim CC = 1 / V.N1 + 1 / V.N2
				PassP2.T(3).ZCalc = (Math.Abs(-PlMLE) - 0.5 * CC) / HW * Math.Sign(-PlMLE)
			End If
		End If

		If PassP2.T(4).Active Then
			HW = PowerCalculator24.ComputeStandardError2(V.P1, V.P2, V.N1, V.N2, -1)
			If HW > 0 Then
				Dim CC = 1 / V.N1 + 1 / V.N2
				PassP2.T(4).ZCalc = (Math.Abs(-PlMLE) - 0.5 * CC) / HW * Math.Sign(-PlMLE)
			End If
		End If

		' Test 5 compares X1 with N1·M1/N, using the variance M1·N1·M2·N2 / (N²·(N − 1)). It
		' requires N above 1 so that N − 1 is never zero.
		If PassP2.T(5).Active Then
			If V.N > 1 Then
				Cell11 = V.N1 * V.M1 / V.N
				HW = Math.Sqrt(Math.Abs(V.M1 * V.N1 / V.N * V.M2 * V.N2 / V.N / (V.N - 1)))
				If HW > 0 Then PassP2.T(5).ZCalc = -(V.X1 - Cell11) / HW
			End If
		End If

		If PassP2.T(6).Active Then
			' Test 6 requires all four cells to be positive, because each cell enters a logarithm;
			' a table with any zero cell keeps the marker. The x·log x cell terms plus N·log N,
			' minus the M1, M2, N1 and N2 terms, are doubled, square-rooted and given the sign of
			' V.P2 - V.P1.
			If (V.X1 > 0) And (V.Y1 > 0) And (V.X2 > 0) And (V.Y2 > 0) Then
				PassP2.T(6).ZCalc = V.X1 * Math.Log(V.X1) + V.Y1 * Math.Log(V.Y1) + V.X2 * Math.Log(V.X2) + V.Y2 * Math.Log(V.Y2)
				PassP2.T(6).ZCalc += V.N * Math.Log(V.N) - V.M1 * Math.Log(V.M1) - V.M2 * Math.Log(V.M2) - V.N1 * Math.Log(V.N1) - V.N2 * Math.Log(V.N2)
				PassP2.T(6).ZCalc = Math.Sqrt(Math.Abs(PassP2.T(6).ZCalc * 2)) * Math.Sign(V.P2 - V.P1)
			End If
		End If

		If PassP2.T(7).Active Then
			Dim Ph1M, Ph2M, Ph1F, Ph2F As Double
			Ph1M = V.P1
			Ph2M = V.P2
			Ph1F = 1 - Ph1M
			Ph2F = 1 - Ph2M
			' Test 7 divides X1·(1 − V.P1) + X2·(1 − V.P2) by N1 + N2 − 2 and scales it by 1/N1 +
			' 1/N2. If there are fewer than 3 observations, or the standard error is zero, ZCalc
			' is set to 0 rather than left missing.
			If n1 + n2 >= 3 Then
				HW = V.X1 * Ph1F + V.X2 * Ph2F
				HW = HW / (V.N1 + V.N2 - 2)
				HW = HW * (1 / V.N1 + 1 / V.N2)
				HW = Math.Sqrt(Math.Abs(HW))
				sm = Ph1M - Ph2M
				If HW > 0 Then
					PassP2.T(7).ZCalc = -sm / HW
				Else
					PassP2.T(7).ZCalc = 0
				End If
			Else
				PassP2.T(7).ZCalc = 0
			End If
		End If
	End Sub

	''' <summary>
	''' Fills PowerTrial and BetaTrial for each active test against a single null, plus ActAlpha on
	''' the exact path, then copies the chosen test's values to P2. The approximate path is taken
	''' when either group size exceeds MaxNExactPower, or when ForceApprox or CalcApproxPower is
	''' set; otherwise every table is enumerated.
	''' </summary>
	Public Sub CalculatePowerExact(ByRef P2 As WinRatioTypes.P2Type, ByRef PassP2 As WinRatioTypes.PassP2Type, ByRef PanelFrm As Pass2023.PanelFrm)
		Dim P2Astk, Astk, Power1, Beta1, PlMLE, X1, Phi1MLEVar, Phi2MLEVar As Double
		Dim i, J, j2, ni, nj, Ka, n1i, n2i As Integer

		Dim n1 As Double = P2.N1
		Dim n2 As Double = P2.N2
		Dim Prop1H0, Prop2H0 As Double
		Dim CellA1, CellA2, CellB2 As Double
		Dim Notes As String
		Dim Fact1() As Double

		' THIS IS THE EXACT HAM and LECESSIE METHOD
		' Determine whether you should use Exact or Approximate Method
		If ((PassP2.MaxNExactPower < n1 Or PassP2.MaxNExactPower < n2) Or PassP2.ForceApprox) Or PassP2.CalcApproxPower Then
			' USE THE APPROXIMATE METHOD

			If (PassP2.CalcApproxPower = 0 And (PassP2.MaxNExactPower < n1 Or PassP2.MaxNExactPower < n2)) Then PassP2.ApproxUsedForExact = 1

			' ApproxUsedForExact was set just above only when an exact result was wanted but a
			' group size was too large. This tail mapping matches ComputeZCritical but reads
			' PassP2.AltHypo instead of P2.AltHypo.
			Select Case PassP2.AltHypo
				Case Pass2023.Enums._AltHypo.OneSidedRight
					P2Astk = P2.Alpha
				Case Pass2023.Enums._AltHypo.OneSidedLeft
					P2Astk = 1 - P2.Alpha
				Case Else
					P2Astk = P2.Alpha / 2
			End Select
			Dim SL As Double = DistributionFunctions.InverseNormalNewtonRefined(P2Astk) ' This is Zalpha/2

			Dim RSComp As Double

			' Astk is the continuity term, half of 1/n1 + 1/n2, so n1 = n2 = 20 gives 0.05. It
			' enters only for tests with RSComp = 1.
			Astk = (1 / n1 + 1 / n2) * 0.5

			' Only the magnitude of the critical value is kept, because each tail formula below
			' adds or subtracts it explicitly.
			SL = Math.Abs(SL)
			For J = 0 To PassP2.NumTests
				If PassP2.T(J).Active Then
					Dim tEst As Double
					Select Case J
						' Tests 0 and 4 take the null standard error at the size-weighted pooled
						' proportion X1. For example, n1 = 10, n2 = 30, P1H1 = 0.6 and P2 = 0.2
						' give X1 = (6 + 6) / 40 = 0.3. The alternative standard error uses
						' P1H1.Value and P2 separately.
						Case 0, 4
							X1 = (n2 * P2.P2 + n1 * P2.P1H1.Value) / (n1 + n2)
							tEst = -1
							Phi1MLEVar = PowerCalculator24.ComputeStandardError2(X1, X1, n1, n2, tEst)
							tEst = -1
							Phi2MLEVar = PowerCalculator24.ComputeStandardError2(P2.P1H1.Value, P2.P2, n1, n2, tEst)
							' The shift is the alternative difference minus the null difference,
							' so it is 0 when the alternative lies exactly on the null.
							PlMLE = P2.P1H1.Value - P2.P2 - P2.P1H0.Difference
							RSComp = 0
						' Tests 1 and 3 use the unpooled standard error for both the null and the
						' alternative.
						Case 1
							tEst = -1
							Phi1MLEVar = PowerCalculator24.ComputeStandardError2(P2.P1H1.Value, P2.P2, n1, n2, tEst)
							tEst = -1
							Phi2MLEVar = PowerCalculator24.ComputeStandardError2(P2.P1H1.Value, P2.P2, n1, n2, tEst)
							PlMLE = P2.P1H1.Value - P2.P2 - P2.P1H0.Difference
							RSComp = 0
						Case 2
							X1 = (n2 * P2.P2 + n1 * P2.P1H1.Value) / (n1 + n2)
							tEst = -1
							Phi1MLEVar = PowerCalculator24.ComputeStandardError2(X1, X1, n1, n2, tEst)
							tEst = -1
							Phi2MLEVar = PowerCalculator24.ComputeStandardError2(P2.P1H1.Value, P2.P2, n1, n2, tEst)
							PlMLE = P2.P1H1.Value - P2.P2 - P2.P1H0.Difference
							' RSComp = 1 turns on the continuity term Astk, and only tests 2 and 3
							' set it.
							RSComp = 1
						Case 3
							tEst = -1
							Phi1MLEVar = PowerCalculator24.ComputeStandardError2(P2.P1H1.Value, P2.P2, n1, n2, tEst)
							tEst = -1
							Phi2MLEVar = PowerCalculator24.ComputeStandardError2(P2.P1H1.Value, P2.P2, n1, n2, tEst)
							PlMLE = P2.P1H1.Value - P2.P2 - P2.P1H0.Difference
							RSComp = 1
						Case Else
							' Tests numbered 5 and above take restricted null proportions Prop1H0
							' and Prop2H0 from SolveOddsRatioBounds, using mode 0 for a
							' difference, 1 for a ratio and 2 for an odds ratio. The null standard
							' error is evaluated at those proportions.
							Select Case PassP2.ParmType
								Case -1, 0, 1
									PowerCalculator24.SolveOddsRatioBounds(0, n1, n2, P2.P1H1.Value, P2.P2, P2.P1H0.Difference, Prop1H0, Prop2H0)
									' Find the scores.
									Phi1MLEVar = PowerCalculator24.ComputeStandardError2(Prop1H0, Prop2H0, n1, n2, -1) ' -1 denotes the Score Test
									tEst = -1
									Phi2MLEVar = PowerCalculator24.ComputeStandardError2(P2.P1H1.Value, P2.P2, n1, n2, tEst)
									PlMLE = P2.P1H1.Value - P2.P2 - P2.P1H0.Difference
									RSComp = 0
								Case 2
									PowerCalculator24.SolveOddsRatioBounds(1, n1, n2, P2.P1H1.Value, P2.P2, P2.P1H0.Ratio, Prop1H0, Prop2H0)
									Phi1MLEVar = PowerCalculator24.ComputeStandardError2(Prop1H0, Prop2H0, n1, n2, P2.P1H0.Ratio)
									Phi2MLEVar = PowerCalculator24.ComputeStandardError2(P2.P1H1.Value, P2.P2, n1, n2, P2.P1H0.Ratio)
									' For a ratio, the shift is P1H1 − P2·Ratio, which is 0 when
									' P1H1 equals the null ratio times P2.
									PlMLE = P2.P1H1.Value - P2.P2 * P2.P1H0.Ratio
									RSComp = 0
								Case Else
									PowerCalculator24.SolveOddsRatioBounds(2, n1, n2, P2.P1H1.Value, P2.P2, P2.P1H0.OddsRatio, Prop1H0, Prop2H0)
									Phi1MLEVar = PowerCalculator24.ComputeLogOddsStdError(Prop1H0, Prop2H0, n1, n2)
									Phi2MLEVar = PowerCalculator24.ComputeLogOddsStdError(P2.P1H1.Value, P2.P2, n1, n2)
									' For an odds ratio, the shift sums each group's deviation
									' from its restricted proportion, divided by that proportion
									' times its complement. Both standard errors come from
									' ComputeLogOddsStdError.
									PlMLE = (P2.P1H1.Value - Prop1H0) / (Prop1H0 * (1 - Prop1H0)) - (P2.P2 - Prop2H0) / (Prop2H0 * (1 - Prop2H0))
									RSComp = 0
							End Select
							' The factor sqrt(N/(N − 1)) depends on WhichTest, not J, so when
							' WhichTest is 6 every active test from 5 up gets it. For n1 + n2 =
							' 20, the factor is about 1.026.
							If PassP2.WhichTest = 6 Then
								Phi1MLEVar = Phi1MLEVar * Math.Sqrt(Math.Abs((n1 + n2) / (n1 + n2 - 1)))
							End If
					End Select
					' The right-sided case takes the lower normal tail of (shift − RSComp·Astk −
					' SL·null SE) / alternative SE, and the left-sided case mirrors the signs. Any
					' other setting adds the lower tail of the first point to one minus the lower
					' tail of the mirrored point.
					Select Case PassP2.AltHypo
						Case Pass2023.Enums._AltHypo.OneSidedRight
							tEst = (PlMLE - RSComp * Astk - SL * Phi1MLEVar) / Phi2MLEVar
							Power1 = DistributionFunctions.NormalCdf2(tEst)
							Beta1 = 1 - Power1
						Case Pass2023.Enums._AltHypo.OneSidedLeft
							tEst = (PlMLE + RSComp * Astk + SL * Phi1MLEVar) / Phi2MLEVar
							Beta1 = DistributionFunctions.NormalCdf2(tEst)
							Power1 = 1 - Beta1
						Case Else
							tEst = (PlMLE - RSComp * Astk - SL * Phi1MLEVar) / Phi2MLEVar
							Dim P21 = DistributionFunctions.NormalCdf2(tEst) + 1
							Power1 = P21 - DistributionFunctions.NormalCdf2((PlMLE + RSComp * Astk + SL * Phi1MLEVar) / Phi2MLEVar)
							Beta1 = 1 - Power1
					End Select
					PassP2.T(J).BetaTrial = Beta1
					PassP2.T(J).PowerTrial = Power1
					' The normal approximation gives no actual size, so ActAlpha is marked
					' missing.
					PassP2.T(J).ActAlpha = -1.7E+308
				End If
			Next J
		Else
			' USE THE EXACT METHOD

			For J = 0 To PassP2.NumTests
				' Each active test starts its sums at 0 and takes a critical value: test 4 uses
				' the t value and every other test the normal value.
				With PassP2.T(J)
					If .Active Then
						.BetaTrial = 0
						.PowerTrial = 0
						.ActAlpha = 0
						If J = 4 Then
							.ZCrit = P2.TCrit
						Else
							.ZCrit = P2.ZCrit
						End If
					End If
				End With
			Next J

			' Fact1(i) holds log(i) for i from 1 to the larger group size. Index 0 is never read,
			' because the recurrences only use n − k + 1 and k for k from 1 to n.
			Ka = CInt(MathHelper.Max2(n1, n2))
			ReDim Fact1(Ka)
			For i = 1 To Ka
				Fact1(i) = Math.Log(i)
			Next i
			n1i = CInt(n1)
			n2i = CInt(n2)
			' Each log is finite only when the proportion lies strictly between 0 and 1. ln, L12
			' and L21 are the log odds of P2, the null proportion and the alternative proportion.
			Dim Fnn1 = Math.Log(P2.P2)
			Dim Fn11C = Math.Log(P2.P1H0.Value)
			Dim Fn11T = Math.Log(P2.P1H1.Value)
			Dim Fnn2 = Math.Log(1 - P2.P2)
			Dim Fn22T = Math.Log(1 - P2.P1H1.Value)
			Dim Fn22C = Math.Log(1 - P2.P1H0.Value)
			Dim ln = Fnn1 - Fnn2
			Dim L12 = Fn11C - Fn22C
			Dim L21 = Fn11T - Fn22T
			Notes = RtfFormatting.ExtractLines(PanelFrm.RichTextBox_Notes)
			' CellA2 and CellB2 are the log binomial probabilities of ni successes in n1i trials
			' under the null and the alternative. Each starts at n·log(1 − p) and steps by the log
			' odds plus log(n − k + 1) − log(k). For n = 2 and p = 0.5, this gives log 0.25, log
			' 0.5 and log 0.25.
			For ni = 0 To n1i
				' A progress line, prefixed by the notes captured before the loop, is sent at ni =
				' 0, 20, 40 and so on.
				If ni Mod 20 = 0 Then RtfFormatting.AppendText(PanelFrm.RichTextBox_Notes, Notes & "Calculating Power at n1=" & ni & " of " & n1i)
				If ni = 0 Then
					CellA2 = Fn22C * n1i
					CellB2 = Fn22T * n1i
				Else
					CellA2 = CellA2 + L12 + Fact1(n1i - ni + 1) - Fact1(ni)
					CellB2 = CellB2 + L21 + Fact1(n1i - ni + 1) - Fact1(ni)
				End If
				' CellA1 applies the same recurrence to nj successes in n2i trials at P2,
				' restarting for each ni.
				For nj = 0 To n2i
					If nj = 0 Then
						CellA1 = Fnn2 * n2i
					Else
						CellA1 = CellA1 + ln + Fact1(n2i - nj + 1) - Fact1(nj)
					End If
					' The loop below reads each test's ZCalc right after this call, so the call
					' must refresh the values for the current table (ni, nj).
					PowerCalculator24.ComputeZStatistics(ni, nj, n1i, n2i, P2, PassP2)
					' Test statistic has been calculated. Loop through the types of Tests, accumulate Alpha
					For J = 0 To PassP2.NumTests
						With PassP2.T(J)
							' A table adds nothing if its statistic is missing or its test is
							' inactive. It rejects when ZCalc is at or below ZCrit for
							' right-sided, at or above ZCrit for left-sided, and when |ZCalc| is
							' at least |ZCrit| otherwise.
							If (.ZCalc <> -1.7E+308) And .Active Then
								j2 = 0
								Select Case P2.AltHypo
									Case Pass2023.Enums._AltHypo.OneSidedRight
										If .ZCalc <= .ZCrit Then j2 = 1
									Case Pass2023.Enums._AltHypo.OneSidedLeft
										If .ZCalc >= .ZCrit Then j2 = 1
									Case Else
										If Math.Abs(.ZCalc) >= Math.Abs(.ZCrit) Then j2 = 1
								End Select
								If j2 = 1 Then
									' A rejecting table adds its joint probability under P2 and
									' the alternative to PowerTrial, and its joint probability
									' under P2 and the null to ActAlpha.
									Dim lbex = Math.Exp(CellA1 + CellA2)
									Dim lbev = Math.Exp(CellA1 + CellB2)
									.PowerTrial += lbev
									.ActAlpha += lbex
								End If
							End If
						End With
					Next J
				Next nj
			Next ni
			For J = 0 To PassP2.NumTests
				With PassP2.T(J)
					' Each active test keeps the sums gathered over every table visited.
					If .Active Then
						.BetaTrial = 1 - .PowerTrial
						' ActAlpha is capped at 1, but PowerTrial is not, and BetaTrial is simply
						' 1 minus that sum.
						If .ActAlpha > 1 Then .ActAlpha = 1
					Else
						' All three results of an inactive test are set to the missing marker.
						.BetaTrial = -1.7E+308
						.PowerTrial = -1.7E+308
						.ActAlpha = -1.7E+308
					End If
				End With
			Next J
		End If
		' On the exact path, an inactive WhichTest copies the missing marker. On the approximate
		' path, inactive entries are never written, so whatever values they held before are
		' copied.
		P2.PowerTrial = PassP2.T(PassP2.WhichTest).PowerTrial
		P2.BetaTrial = PassP2.T(PassP2.WhichTest).BetaTrial
	End Sub

	''' <summary>
	''' Unlike ComputeCriticalValues, this uses the full Alpha whatever AltHypo is and keeps only
	''' magnitudes, because the dual calculation tests each bound one-sidedly against |ZCrit|. The
	''' degrees of freedom follow the same rule: N1 + N2 − 2, truncated and floored at 1.
	''' </summary>
	Public Sub ComputeAbsCriticalValues(ByRef P2 As WinRatioTypes.P2Type)
		P2.ZCrit = Math.Abs(DistributionFunctions.InverseNormalNewtonRefined(P2.Alpha))
		Dim DF As Double
		DF = Int(P2.N1 + P2.N2 - 2)
		If DF < 1 Then DF = 1
		P2.TCrit = Math.Abs(DistributionFunctions.InverseStudentTCdf(P2.Alpha, DF))
	End Sub

	''' <summary>
	''' Works like ComputeZStatistics but against two nulls. For each active test from 0 to 7,
	''' ZCalcU measures the table against P1H0U and ZCalcL against P1H0L. Tests 0 to 4 subtract the
	''' null difference before scaling, while tests 5 to 7 pass the table to ProportionIntervals and
	''' negate the statistic it returns.
	''' </summary>
	Public Sub ComputeZStatisticsBounds(ByRef X1 As Integer, ByRef X2 As Integer, ByRef n1 As Integer, ByRef n2 As Integer, ByRef P2 As WinRatioTypes.P2Type, ByRef PassP2 As WinRatioTypes.PassP2Type)
		Dim TR As ModelTypes.ProbabilityResult
		Dim i As Integer
		Dim PlMLE, sm As Double
		Dim V As PanelObjects.ProbabilityState
		V.N1 = n1
		V.N2 = n2
		V.N = n1 + n2
		V.X1 = X1
		V.X2 = X2
		V.Y1 = n1 - X1
		V.Y2 = n2 - X2
		V.Adjust = 0
		V.ZeroMethod = PassP2.ZeroMethod
		V.ZeroValue = PassP2.ZeroValue
		BrentSolver.NormalizeProbabilities(V)
		PlMLE = V.P1 - V.P2

		' Both bounds start at the missing marker, and CalculatePowerExactDual skips any test for
		' which either bound is still missing.
		For i = 0 To PassP2.NumTests
			PassP2.T(i).ZCalcU = -1.7E+308
			PassP2.T(i).ZCalcL = -1.7E+308
		Next i

		Dim HW As Double
		If PassP2.T(0).Active Then
			' Unconstrained
			HW = Math.Sqrt(Math.Abs(V.PBar * (1 - V.PBar) * (1 / V.N1 + 1 / V.N2)))
			If HW > 0 Then
				PassP2.T(0).ZCalcU = -(PlMLE - P2.P1H0U.Difference) / HW
				PassP2.T(0).ZCalcL = -(PlMLE - P2.P1H0L.Difference) / HW
			End If
		End If
		If PassP2.T(1).Active Then
			' Constrained
			HW = Math.Sqrt(Math.Abs(V.P1 * (1 - V.P1) / V.N1 + V.P2 * (1 - V.P2) / V.N2))
			If HW > 0 Then
				PassP2.T(1).ZCalcU = -(PlMLE - P2.P1H0U.Difference) / HW
				PassP2.T(1).ZCalcL = -(PlMLE - P2.P1H0L.Difference) / HW
			End If
		End If

		If PassP2.T(2).Active Then
			' Unconstrained
			HW = Math.Sqrt(Math.Abs(V.PBar * (1 - V.PBar) * (1 / V.N1 + 1 / V.N2)))
			If HW > 0 Then
				' These are continuity-corrected forms of tests 0 and 1: half of 1/N1 + 1/N2 comes
				' off |null difference − observed difference| before the sign is restored.
				PassP2.T(2).ZCalcU = (Math.Abs(-PlMLE + P2.P1H0U.Difference) - 0.5 * (1 / V.N1 + 1 / V.N2)) / HW * Math.Sign(-PlMLE + P2.P1H0U.Difference)
				PassP2.T(2).ZCalcL = (Math.Abs(-PlMLE + P2.P1H0L.Difference) - 0.5 * (1 / V.N1 + 1 / V.N2)) / HW * Math.Sign(-PlMLE + P2.P1H0L.Difference)
			End If
		End If

		If PassP2.T(3).Active Then
			' Constrained
			HW = Math.Sqrt(Math.Abs(V.P1 * (1 - V.P1) / V.N1 + V.P2 * (1 - V.P2) / V.N2))
			If HW > 0 Then
				PassP2.T(3).ZCalcU = (Math.Abs(-PlMLE + P2.P1H0U.Difference) - 0.5 * (1 / V.N1 + 1 / V.N2)) / HW * Math.Sign(-PlMLE + P2.P1H0U.Difference)
				PassP2.T(3).ZCalcL = (Math.Abs(-PlMLE + P2.P1H0L.Difference) - 0.5 * (1 / V.N1 + 1 / V.N2)) / HW * Math.Sign(-PlMLE + P2.P1H0L.Difference)
			End If
		End If

		Dim Ph1M, Ph2M, Ph1F, Ph2F As Double
		If PassP2.T(4).Active Then
			Ph1M = V.P1
			Ph2M = V.P2
			Ph1F = 1 - Ph1M
			Ph2F = 1 - Ph2M
			' With fewer than 3 observations, only ZCalcU is set to 0 and ZCalcL keeps the marker,
			' so the dual loop skips test 4 for such a table.
			If n1 + n2 >= 3 Then
				HW = V.X1 * Ph1F + V.X2 * Ph2F
				HW = HW / (V.N1 + V.N2 - 2)
				HW = HW * (1 / V.N1 + 1 / V.N2)
				HW = Math.Sqrt(Math.Abs(HW))
				sm = Ph1M - Ph2M - P2.P1H0U.Difference
				If HW > 0 Then
					PassP2.T(4).ZCalcU = -sm / HW
				Else
					PassP2.T(4).ZCalcU = 0
				End If
				sm = Ph1M - Ph2M - P2.P1H0L.Difference
				If HW > 0 Then
					PassP2.T(4).ZCalcL = -sm / HW
				Else
					PassP2.T(4).ZCalcL = 0
				End If
			Else
				PassP2.T(4).ZCalcU = 0
			End If
		End If
		' Tests 5, 6 and 7 differ only in TR.Method, which is 0, 1 or 2. ParmType picks the
		' routine and the null field: -1, 0 and 1 use ComputeHypergeometricStatistic with
		' Difference0; 2 uses ComputeOddsRatioStatistic with Ratio0; any other type uses
		' ComputeRelativeRiskStatistic with OddsRatio0.
		If PassP2.T(5).Active Then
			TR.Method = 0
			TR.Table.X1 = V.X1
			TR.Table.Y1 = V.Y1
			TR.Table.X2 = V.X2
			TR.Table.Y2 = V.Y2
			Select Case P2.ParmType
				Case -1, 0, 1
					TR.Difference0 = P2.P1H0U.Difference
					ProportionIntervals.ComputeHypergeometricStatistic(TR)
				Case 2
					TR.Ratio0 = P2.P1H0U.Ratio
					ProportionIntervals.ComputeOddsRatioStatistic(TR)
				Case Else
					TR.OddsRatio0 = P2.P1H0U.OddsRatio
					ProportionIntervals.ComputeRelativeRiskStatistic(TR)
			End Select
			PassP2.T(5).ZCalcU = -TR.Statistic
			' The table counts are set again before the lower-bound call, so that call works from
			' the observed counts whatever the upper-bound call left in TR.
			TR.Table.X1 = V.X1
			TR.Table.Y1 = V.Y1
			TR.Table.X2 = V.X2
			TR.Table.Y2 = V.Y2
			Select Case P2.ParmType
				Case -1, 0, 1
					TR.Difference0 = P2.P1H0L.Difference
					ProportionIntervals.ComputeHypergeometricStatistic(TR)
				Case 2
					TR.Ratio0 = P2.P1H0L.Ratio
					ProportionIntervals.ComputeOddsRatioStatistic(TR)
				Case Else
					TR.OddsRatio0 = P2.P1H0L.OddsRatio
					ProportionIntervals.ComputeRelativeRiskStatistic(TR)
			End Select
			PassP2.T(5).ZCalcL = -TR.Statistic
		End If
		If PassP2.T(6).Active Then
			TR.Method = 1
			TR.Table.X1 = V.X1
			TR.Table.Y1 = V.Y1
			TR.Table.X2 = V.X2
			TR.Table.Y2 = V.Y2
			Select Case P2.ParmType
				Case -1, 0, 1
					TR.Difference0 = P2.P1H0U.Difference
					ProportionIntervals.ComputeHypergeometricStatistic(TR)
				Case 2
					TR.Ratio0 = P2.P1H0U.Ratio
					ProportionIntervals.ComputeOddsRatioStatistic(TR)
				Case Else
					TR.OddsRatio0 = P2.P1H0U.OddsRatio
					ProportionIntervals.ComputeRelativeRiskStatistic(TR)
			End Select
			PassP2.T(6).ZCalcU = -TR.Statistic
			TR.Table.X1 = V.X1
			TR.Table.Y1 = V.Y1
			TR.Table.X2 = V.X2
			TR.Table.Y2 = V.Y2
			Select Case P2.ParmType
				Case -1, 0, 1
					TR.Difference0 = P2.P1H0L.Difference
					ProportionIntervals.ComputeHypergeometricStatistic(TR)
				Case 2
					TR.Ratio0 = P2.P1H0L.Ratio
					ProportionIntervals.ComputeOddsRatioStatistic(TR)
				Case Else
					TR.OddsRatio0 = P2.P1H0L.OddsRatio
					ProportionIntervals.ComputeRelativeRiskStatistic(TR)
			End Select
			PassP2.T(6).ZCalcL = -TR.Statistic
		End If
		If PassP2.T(7).Active Then
			TR.Method = 2
			TR.Table.X1 = V.X1
			TR.Table.Y1 = V.Y1
			TR.Table.X2 = V.X2
			TR.Table.Y2 = V.Y2
			Select Case P2.ParmType
				Case -1, 0, 1
					TR.Difference0 = P2.P1H0U.Difference
					ProportionIntervals.ComputeHypergeometricStatistic(TR)
					PassP2.T(7).ZCalcU = -TR.Statistic
				Case 2
					TR.Ratio0 = P2.P1H0U.Ratio
					ProportionIntervals.ComputeOddsRatioStatistic(TR)
					PassP2.T(7).ZCalcU = -TR.Statistic
				' For types outside -1 to 2, test 7 gets the marker on both bounds, so it never
				' adds to power or size.
				Case Else
					TR.OddsRatio0 = P2.P1H0U.OddsRatio
					PassP2.T(7).ZCalcU = -1.7E+308
			End Select
			TR.Table.X1 = V.X1
			TR.Table.Y1 = V.Y1
			TR.Table.X2 = V.X2
			TR.Table.Y2 = V.Y2
			Select Case P2.ParmType
				Case -1, 0, 1
					TR.Difference0 = P2.P1H0L.Difference
					ProportionIntervals.ComputeHypergeometricStatistic(TR)
					PassP2.T(7).ZCalcL = -TR.Statistic
				Case 2
					TR.Ratio0 = P2.P1H0L.Ratio
					ProportionIntervals.ComputeOddsRatioStatistic(TR)
					PassP2.T(7).ZCalcL = -TR.Statistic
				Case Else
					TR.OddsRatio0 = P2.P1H0L.OddsRatio
					PassP2.T(7).ZCalcL = -1.7E+308
			End Select
		End If
	End Sub

	''' <summary>
	''' This is the dual-bound counterpart of CalculatePowerExact. Power is the chance, under P1H1,
	''' of rejecting both the lower null P1H0L and the upper null P1H0U, each one-sidedly at Alpha.
	''' The choice between approximate and exact, and the ApproxUsedForExact rule, are the same as
	''' in the single case.
	''' </summary>
	Public Sub CalculatePowerExactDual(ByRef P2 As WinRatioTypes.P2Type, ByRef PassP2 As WinRatioTypes.PassP2Type, ByRef PanelFrm As Pass2023.PanelFrm)
		Dim Beta2Astk, Power1, Beta1, X1 As Double
		Dim i, J, ni, nj, Ka, n1i, n2i As Integer

		Dim n1 As Double = P2.N1
		Dim n2 As Double = P2.N2
		Dim Prop1H0, Prop2H0, Prop1H0Old, Prop2H0Old As Double
		Dim CellA1, CellA2, CellB2, CellC2 As Double
		Dim Notes As String
		Dim Fact1() As Double

		'THIS IS THE EXACT HAM and LECESSIE METHOD
		' Determine whether you should use Exact or Approximate Method
		If ((PassP2.MaxNExactPower < n1 Or PassP2.MaxNExactPower < n2) Or PassP2.ForceApprox) Or PassP2.CalcApproxPower Then
			' USE THE APPROXIMATE METHOD
			If (PassP2.CalcApproxPower = 0 And (PassP2.MaxNExactPower < n1 Or PassP2.MaxNExactPower < n2)) Then PassP2.ApproxUsedForExact = 1

			Dim SLU, PlMLEU, Phi2MLEVarU, Phi1MLEVarU, Beta2AstkUZ As Double
			Dim SLL, PlMLEL, Phi2MLEVarL, Phi1MLEVarL, Beta2AstkLZ As Double

			' SLU becomes the positive magnitude at 1 − Alpha and SLL the negated magnitude at
			' Alpha, so the upper scaled point moves up and the lower point moves down.
			SLU = DistributionFunctions.InverseNormalNewtonRefined(1 - P2.Alpha)
			SLL = DistributionFunctions.InverseNormalNewtonRefined(P2.Alpha)

			Dim RSComp As Double
			' Beta2Astk is the continuity term, half of 1/n1 + 1/n2, and it enters only where
			' RSComp is 1, that is, tests 2 and 3.
			Beta2Astk = (1 / n1 + 1 / n2) * 0.5

			SLU = Math.Abs(SLU)
			SLL = -Math.Abs(SLL)

			For J = 0 To PassP2.NumTests
				If PassP2.T(J).Active Then
					Dim tEst As Double
					Select Case J
						' Tests 0 to 4 share one null and one alternative standard error across
						' both bounds. Only the shift differs between the bounds, through the
						' lower or upper null difference.
						Case 0, 4
							X1 = (n2 * P2.P2 + n1 * P2.P1H1.Value) / (n1 + n2)

							tEst = -1
							Phi1MLEVarU = PowerCalculator24.ComputeStandardError2(X1, X1, n1, n2, tEst)
							Phi1MLEVarL = Phi1MLEVarU

							tEst = -1
							Phi2MLEVarU = PowerCalculator24.ComputeStandardError2(P2.P1H1.Value, P2.P2, n1, n2, tEst)
							Phi2MLEVarL = Phi2MLEVarU

							PlMLEU = P2.P1H1.Value - P2.P2 - P2.P1H0U.Difference
							PlMLEL = P2.P1H1.Value - P2.P2 - P2.P1H0L.Difference

							RSComp = 0
						Case 1
							tEst = -1
							Phi1MLEVarU = PowerCalculator24.ComputeStandardError2(P2.P1H1.Value, P2.P2, n1, n2, tEst)
							Phi1MLEVarL = Phi1MLEVarU
							tEst = -1
							Phi2MLEVarU = PowerCalculator24.ComputeStandardError2(P2.P1H1.Value, P2.P2, n1, n2, tEst)
							Phi2MLEVarL = Phi2MLEVarU
							PlMLEU = P2.P1H1.Value - P2.P2 - P2.P1H0U.Difference
							PlMLEL = P2.P1H1.Value - P2.P2 - P2.P1H0L.Difference
							RSComp = 0
						Case 2
							X1 = (n2 * P2.P2 + n1 * P2.P1H1.Value) / (n1 + n2)
							tEst = -1
							Phi1MLEVarU = PowerCalculator24.ComputeStandardError2(X1, X1, n1, n2, tEst)
							Phi1MLEVarL = Phi1MLEVarU
							tEst = -1
							Phi2MLEVarU = PowerCalculator24.ComputeStandardError2(P2.P1H1.Value, P2.P2, n1, n2, tEst)
							Phi2MLEVarL = Phi2MLEVarU
							PlMLEU = P2.P1H1.Value - P2.P2 - P2.P1H0U.Difference
							PlMLEL = P2.P1H1.Value - P2.P2 - P2.P1H0L.Difference
							RSComp = 1
						Case 3
							tEst = -1
							Phi1MLEVarU = PowerCalculator24.ComputeStandardError2(P2.P1H1.Value, P2.P2, n1, n2, tEst)
							Phi1MLEVarL = Phi1MLEVarU
							tEst = -1
							Phi2MLEVarU = PowerCalculator24.ComputeStandardError2(P2.P1H1.Value, P2.P2, n1, n2, tEst)
							Phi2MLEVarL = Phi2MLEVarU
							PlMLEU = P2.P1H1.Value - P2.P2 - P2.P1H0U.Difference
							PlMLEL = P2.P1H1.Value - P2.P2 - P2.P1H0L.Difference
							RSComp = 1
						Case Else
							Select Case PassP2.ParmType
								Case -1, 0, 1
									' Tests from 5 up solve restricted proportions separately for
									' each bound: the upper into Prop1H0 and Prop2H0, and the
									' lower into Prop1H0Old and Prop2H0Old. This gives each bound
									' its own null standard error.
									PowerCalculator24.SolveOddsRatioBounds(0, n1, n2, P2.P1H1.Value, P2.P2, P2.P1H0U.Difference, Prop1H0, Prop2H0)
									' Find the scores.
									PowerCalculator24.SolveOddsRatioBounds(0, n1, n2, P2.P1H1.Value, P2.P2, P2.P1H0L.Difference, Prop1H0Old, Prop2H0Old)
									Phi1MLEVarU = PowerCalculator24.ComputeStandardError2(Prop1H0, Prop2H0, n1, n2, -1) ' -1 denotes the Score Test

									Phi1MLEVarL = PowerCalculator24.ComputeStandardError2(Prop1H0Old, Prop2H0Old, n1, n2, -1) ' -1 denotes the Score Test
									tEst = -1
									Phi2MLEVarU = PowerCalculator24.ComputeStandardError2(P2.P1H1.Value, P2.P2, n1, n2, tEst)
									Phi2MLEVarL = Phi2MLEVarU
									PlMLEU = P2.P1H1.Value - P2.P2 - P2.P1H0U.Difference
									PlMLEL = P2.P1H1.Value - P2.P2 - P2.P1H0L.Difference
									RSComp = 0
								Case 2
									PowerCalculator24.SolveOddsRatioBounds(1, n1, n2, P2.P1H1.Value, P2.P2, P2.P1H0U.Ratio, Prop1H0, Prop2H0)
									PowerCalculator24.SolveOddsRatioBounds(1, n1, n2, P2.P1H1.Value, P2.P2, P2.P1H0L.Ratio, Prop1H0Old, Prop2H0Old)
									Phi1MLEVarU = PowerCalculator24.ComputeStandardError2(Prop1H0, Prop2H0, n1, n2, P2.P1H0U.Ratio)
									Phi1MLEVarL = PowerCalculator24.ComputeStandardError2(Prop1H0Old, Prop2H0Old, n1, n2, P2.P1H0L.Ratio)
									Phi2MLEVarU = PowerCalculator24.ComputeStandardError2(P2.P1H1.Value, P2.P2, n1, n2, P2.P1H0U.Ratio)
									Phi2MLEVarL = PowerCalculator24.ComputeStandardError2(P2.P1H1.Value, P2.P2, n1, n2, P2.P1H0L.Ratio)
									PlMLEU = P2.P1H1.Value - P2.P2 * P2.P1H0U.Ratio
									PlMLEL = P2.P1H1.Value - P2.P2 * P2.P1H0L.Ratio
									RSComp = 0
								Case Else
									PowerCalculator24.SolveOddsRatioBounds(2, n1, n2, P2.P1H1.Value, P2.P2, P2.P1H0U.OddsRatio, Prop1H0, Prop2H0)
									PowerCalculator24.SolveOddsRatioBounds(2, n1, n2, P2.P1H1.Value, P2.P2, P2.P1H0L.OddsRatio, Prop1H0Old, Prop2H0Old)
									Phi1MLEVarU = PowerCalculator24.ComputeLogOddsStdError(Prop1H0, Prop2H0, n1, n2)
									Phi1MLEVarL = PowerCalculator24.ComputeLogOddsStdError(Prop1H0Old, Prop2H0Old, n1, n2)
									Phi2MLEVarU = PowerCalculator24.ComputeLogOddsStdError(P2.P1H1.Value, P2.P2, n1, n2)
									Phi2MLEVarL = PowerCalculator24.ComputeLogOddsStdError(P2.P1H1.Value, P2.P2, n1, n2)
									PlMLEU = (P2.P1H1.Value - Prop1H0) / (Prop1H0 * (1 - Prop1H0)) - (P2.P2 - Prop2H0) / (Prop2H0 * (1 - Prop2H0))
									PlMLEL = (P2.P1H1.Value - Prop1H0Old) / (Prop1H0Old * (1 - Prop1H0Old)) - (P2.P2 - Prop2H0Old) / (Prop2H0Old * (1 - Prop2H0Old))
									RSComp = 0
							End Select
							' As in the single case, WhichTest = 6 scales both null standard
							' errors by sqrt(N/(N − 1)).
							If PassP2.WhichTest = 6 Then
								Phi1MLEVarU = Phi1MLEVarU * Math.Sqrt(Math.Abs(((n1 + n2) / (n1 + n2 - 1))))
								Phi1MLEVarL = Phi1MLEVarL * Math.Sqrt(Math.Abs(((n1 + n2) / (n1 + n2 - 1))))
							End If
					End Select
					' Power is the normal probability between the two scaled points: the lower
					' tail at the L point minus the lower tail at the U point. A negative result
					' is clamped to 0, and a result above 1 is clamped to 1.
					Beta2AstkUZ = (PlMLEU + RSComp * Beta2Astk + SLU * Phi1MLEVarU) / Phi2MLEVarU
					Beta2AstkLZ = (PlMLEL - RSComp * Beta2Astk + SLL * Phi1MLEVarL) / Phi2MLEVarL

					Power1 = DistributionFunctions.NormalCdf2(Beta2AstkLZ) - DistributionFunctions.NormalCdf2(Beta2AstkUZ)
					If Power1 < 0 Then Power1 = 0
					If Power1 > 1 Then Power1 = 1

					Beta1 = 1 - Power1
					PassP2.T(J).BetaTrial = Beta1

					PassP2.T(J).PowerTrial = Power1
					PassP2.T(J).ActAlpha = -1.7E+308
				End If
			Next J
		Else
			' USE THE EXACT METHOD
			For J = 0 To PassP2.NumTests
				With PassP2.T(J)
					If .Active Then
						.BetaTrial = 0
						.PowerTrial = 0
						.ActAlpha = 0
						' ActAlphaL and ActAlphaU gather the sizes at the lower and upper null,
						' and ActAlpha becomes their maximum at the end.
						.ActAlphaL = 0
						.ActAlphaU = 0
						If J = 4 Then
							.ZCrit = P2.TCrit
						Else
							.ZCrit = P2.ZCrit
						End If

					End If
				End With
			Next J

			Ka = CInt(MathHelper.Max2(n1, n2))
			ReDim Fact1(Ka)
			For i = 1 To Ka
				Fact1(i) = Math.Log(i)
			Next i
			n1i = CInt(n1)
			n2i = CInt(n2)
			' Four binomial streams reuse the recurrence from CalculatePowerExact: CellA1 for
			' group 2 at P2, and CellA2, CellB2 and CellC2 for group 1 at the upper null, lower
			' null and alternative. The step names do not pair by letter: L12U holds the log odds
			' of P2, and L12L holds that of the alternative.
			Dim Fn2U = Math.Log(P2.P2)
			Dim Fn11U = Math.Log(P2.P1H0U.Value)
			Dim Fn11L = Math.Log(P2.P1H0L.Value)
			Dim Fn11T = Math.Log(P2.P1H1.Value)
			Dim Qn2U = Math.Log(1 - P2.P2)
			Dim Qn11T = Math.Log(1 - P2.P1H1.Value)
			Dim Qn11U = Math.Log(1 - P2.P1H0U.Value)
			Dim Qn11L = Math.Log(1 - P2.P1H0L.Value)
			Dim L12U = Fn2U - Qn2U
			Dim L21U = Fn11U - Qn11U
			Dim L21L = Fn11L - Qn11L
			Dim L12L = Fn11T - Qn11T
			Notes = RtfFormatting.ExtractLines(PanelFrm.RichTextBox_Notes)
			For ni = 0 To n1i
				If ni Mod 20 = 0 Then RtfFormatting.AppendText(PanelFrm.RichTextBox_Notes, Notes & "Calculating Power at n1=" & ni & " of " & n1i)
				If ni = 0 Then
					CellA2 = Qn11U * n1i
					CellB2 = Qn11L * n1i
					CellC2 = Qn11T * n1i
				Else
					CellA2 = CellA2 + L21U + Fact1(n1i - ni + 1) - Fact1(ni)
					CellB2 = CellB2 + L21L + Fact1(n1i - ni + 1) - Fact1(ni)
					CellC2 = CellC2 + L12L + Fact1(n1i - ni + 1) - Fact1(ni)
				End If
				For nj = 0 To n2i
					If nj = 0 Then
						CellA1 = Qn2U * n2i
					Else
						CellA1 = CellA1 + L12U + Fact1(n2i - nj + 1) - Fact1(nj)
					End If
					' This module's ComputeZStatisticsBounds is used here; it fills ZCalcU and
					' ZCalcL for the current table.
					ComputeZStatisticsBounds(ni, nj, n1i, n2i, P2, PassP2)

					For J = 0 To PassP2.NumTests
						With PassP2.T(J)
							' A table counts only if both bounds are present and the test is
							' active. It rejects the lower null when −ZCalcL ≥ |ZCrit|, adding its
							' lower-null probability to ActAlphaL. It rejects the upper null when
							' −ZCalcU ≤ −|ZCrit|, adding its upper-null probability to ActAlphaU.
							If ((.ZCalcL <> -1.7E+308) And (.ZCalcU <> -1.7E+308)) And .Active Then
								Dim j2Sided As Integer
								Dim j1Sided As Integer
								j2Sided = 0
								j1Sided = 0
								If -.ZCalcL >= Math.Abs(.ZCrit) Then
									j1Sided = 1
									.ActAlphaL += Math.Exp(CellA1 + CellB2)
								End If
								If -.ZCalcU <= -Math.Abs(.ZCrit) Then
									j2Sided = 1
									.ActAlphaU += Math.Exp(CellA1 + CellA2)
								End If
								' The And is bitwise on the 0/1 flags, so it gives 1 only when
								' both flags are 1. Only tables rejecting both nulls add their
								' alternative probability to PowerTrial.
								If (j2Sided And j1Sided) Then .PowerTrial += Math.Exp(CellA1 + CellC2)
							End If
						End With
					Next J
				Next nj
			Next ni
			For J = 0 To PassP2.NumTests
				With PassP2.T(J)
					If .Active Then
						.BetaTrial = 1 - .PowerTrial
						' The reported size is the larger of the two one-sided sizes, capped at 1.
						' PowerTrial is left uncapped.
						.ActAlpha = MathHelper.Max2(.ActAlphaL, .ActAlphaU)
						If .ActAlpha > 1 Then .ActAlpha = 1
					Else
						.BetaTrial = -1.7E+308
						.PowerTrial = -1.7E+308
						.ActAlpha = -1.7E+308
					End If
				End With
			Next J
		End If
		P2.PowerTrial = PassP2.T(PassP2.WhichTest).PowerTrial
		P2.BetaTrial = PassP2.T(PassP2.WhichTest).BetaTrial
	End Sub

	''' <summary>
	''' This is the dual-bound counterpart of PopulateScenarioSingle: row 7 holds the upper null
	''' parameter and row 23 the lower. Their derived forms go to rows 12 to 15 and 17 to 20, so row
	''' index 23 must exist.
	''' </summary>
	Public Sub PopulateScenarioDual(ByRef MainUnitCounter As Integer, ByRef SubUnitCounter As Integer, ByRef ColNum As Integer, ByRef ParmMagnitude As Double, ByRef ParmIncrement As Double, ByRef P2 As WinRatioTypes.P2Type, ByRef TempRow As Double(,), ByRef PassP2 As WinRatioTypes.PassP2Type)
		Dim ErrCode As Integer
		Dim i As Integer
		MainUnitCounter = 0
		SubUnitCounter = 0
		P2.AltHypo = PassP2.AltHypo
		' P2 is read from row 2 before the branch, because both branches need it.
		P2.P2 = TempRow(2, ColNum)
		If PassP2.SolveFor = 2 Then
			If TempRow(7, ColNum) = -1.7E+308 Then TempRow(7, ColNum) = P2.P2
			If PassP2.Search = 0 Then
				P2.P1H1.Value = P2.P2 / 2
			Else
				P2.P1H1.Value = (1 + P2.P2) / 2
			End If
			TempRow(1, ColNum) = P2.P1H1.Value
			ProportionMath.TransformProportionPair(0, PassP2.ParmType, TempRow(7, ColNum), P2.P2, P2.P1H0U.Value, ErrCode)
			' Unlike row 7, row 23 gets no default from P2 when it holds the missing marker.
			ProportionMath.TransformProportionPair(0, PassP2.ParmType, TempRow(23, ColNum), P2.P2, P2.P1H0L.Value, ErrCode)
		Else
			If TempRow(7, ColNum) = -1.7E+308 Then TempRow(7, ColNum) = P2.P2
			ProportionMath.TransformProportionPair(0, PassP2.ParmType, TempRow(1, ColNum), P2.P2, P2.P1H1.Value, ErrCode)
			ProportionMath.TransformProportionPair(0, PassP2.ParmType, TempRow(7, ColNum), P2.P2, P2.P1H0U.Value, ErrCode)
			ProportionMath.TransformProportionPair(0, PassP2.ParmType, TempRow(23, ColNum), P2.P2, P2.P1H0L.Value, ErrCode)
		End If
		ProportionMath.TransformProportionPair(2, 1, P2.P1H1.Difference, P2.P2, P2.P1H1.Value, ErrCode)
		ProportionMath.TransformProportionPair(2, 2, P2.P1H1.Ratio, P2.P2, P2.P1H1.Value, ErrCode)
		ProportionMath.TransformProportionPair(2, 3, P2.P1H1.OddsRatio, P2.P2, P2.P1H1.Value, ErrCode)
		TempRow(8, ColNum) = P2.P1H1.Value
		TempRow(9, ColNum) = P2.P1H1.Difference
		TempRow(10, ColNum) = P2.P1H1.Ratio
		TempRow(11, ColNum) = P2.P1H1.OddsRatio
		Select Case P2.ParmType
			Case -1
				ProportionMath.TransformProportionPair(2, -1, P2.P1H0U.Difference, P2.P2, P2.P1H0U.Value, ErrCode)
			Case Else
				ProportionMath.TransformProportionPair(2, 1, P2.P1H0U.Difference, P2.P2, P2.P1H0U.Value, ErrCode)
		End Select
		ProportionMath.TransformProportionPair(2, 2, P2.P1H0U.Ratio, P2.P2, P2.P1H0U.Value, ErrCode)
		ProportionMath.TransformProportionPair(2, 3, P2.P1H0U.OddsRatio, P2.P2, P2.P1H0U.Value, ErrCode)
		TempRow(12, ColNum) = P2.P1H0U.Value
		TempRow(13, ColNum) = P2.P1H0U.Difference
		TempRow(14, ColNum) = P2.P1H0U.Ratio
		TempRow(15, ColNum) = P2.P1H0U.OddsRatio
		Select Case P2.ParmType
			Case -1
				ProportionMath.TransformProportionPair(2, -1, P2.P1H0L.Difference, P2.P2, P2.P1H0L.Value, ErrCode)
			Case Else
				ProportionMath.TransformProportionPair(2, 1, P2.P1H0L.Difference, P2.P2, P2.P1H0L.Value, ErrCode)
		End Select
		ProportionMath.TransformProportionPair(2, 2, P2.P1H0L.Ratio, P2.P2, P2.P1H0L.Value, ErrCode)
		ProportionMath.TransformProportionPair(2, 3, P2.P1H0L.OddsRatio, P2.P2, P2.P1H0L.Value, ErrCode)
		TempRow(17, ColNum) = P2.P1H0L.Value
		TempRow(18, ColNum) = P2.P1H0L.Difference
		TempRow(19, ColNum) = P2.P1H0L.Ratio
		TempRow(20, ColNum) = P2.P1H0L.OddsRatio
		' Test activation follows exactly the rules of PopulateScenarioSingle.
		If PassP2.ShowCompare Or PassP2.P.ShowPlots >= 2 Then
			Select Case PassP2.ParmType
				Case -1, 0, 1
					For i = 0 To PassP2.NumTests
						PassP2.T(i).Active = 1
						PassP2.T(i).ActAlpha = 0
						PassP2.T(i).PowerTrial = 0
					Next i
				Case 2
					For i = 0 To PassP2.NumTests
						Select Case i
							Case 5, 6, 7
								PassP2.T(i).Active = 1
								PassP2.T(i).ActAlpha = 0
								PassP2.T(i).PowerTrial = 0
							Case Else
								PassP2.T(i).Active = 0
								PassP2.T(i).ActAlpha = -1.7E+308
								PassP2.T(i).PowerTrial = -1.7E+308
						End Select
					Next i
				Case Else
					For i = 0 To PassP2.NumTests
						Select Case i
							Case 5, 6
								PassP2.T(i).Active = 1
								PassP2.T(i).ActAlpha = 0
								PassP2.T(i).PowerTrial = 0
							Case Else
								PassP2.T(i).Active = 0
								PassP2.T(i).ActAlpha = -1.7E+308
								PassP2.T(i).PowerTrial = -1.7E+308
						End Select
					Next i
			End Select
		Else
			i = PassP2.WhichTest
			Select Case PassP2.ParmType
				Case -1, 0, 1
					PassP2.T(i).Active = 1
					PassP2.T(i).ActAlpha = 0
					PassP2.T(i).PowerTrial = 0
				Case 2
					Select Case PassP2.WhichTest
						Case 5, 6, 7
							PassP2.T(i).Active = 1
							PassP2.T(i).ActAlpha = 0
							PassP2.T(i).PowerTrial = 0
						Case Else
							PassP2.T(i).Active = 0
							PassP2.T(i).ActAlpha = -1.7E+308
							PassP2.T(i).PowerTrial = -1.7E+308
					End Select
				Case Else
					Select Case PassP2.WhichTest
						Case 5, 6, 7
							PassP2.T(i).Active = 1
							PassP2.T(i).ActAlpha = 0
							PassP2.T(i).PowerTrial = 0
						Case Else
							PassP2.T(i).Active = 0
							PassP2.T(i).ActAlpha = -1.7E+308
							PassP2.T(i).PowerTrial = -1.7E+308
					End Select
			End Select
		End If

		P2.Alpha = TempRow(3, ColNum)
		P2.Beta = TempRow(4, ColNum)
		P2.M = TempRow(5, ColNum)
		If P2.M < 1 Then P2.M = 1
		If PassP2.UseR = 1 Then P2.NRatio = TempRow(6, ColNum)
		BoundsCalculator2.ComputeBounds(PassP2.CC, PassP2.CC1, PassP2.UseR, P2.M, P2.P1H1.Value, P2.P2, TempRow(6, ColNum), P2.N1, P2.N2, P2.M1, P2.M2)
		P2.Power = 1 - P2.Beta
		' This uses ComputeAbsCriticalValues so that each bound is tested one-sidedly at the full
		' Alpha. Like the single case, it runs after ComputeBounds because the degrees of freedom
		' read P2.N1 and P2.N2.
		ComputeAbsCriticalValues(P2)
		ParmMagnitude = -1.7E+308
		ParmIncrement = -1.7E+308 ' must be missing for tolerances
	End Sub

End Module
