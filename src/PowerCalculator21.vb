' Computes power and error rates for tests on four-cell (2x2) dichotomous tables and for
' stratified designs, and loads the panel inputs those calculations need. LoadPanelSettings fills
' a ScenarioInput, LoadScenarioRow turns one ParmDisp column of it into an ExactTestState, and
' SetCellProbabilities derives the four cell probabilities from whichever parameter Sides
' selected. EvaluateEquivalence then runs a root solver over a packed parameter array and may call
' RecalculateProbabilities. That routine enumerates every table through ComputeExactProbability
' and ComputeConfidenceBounds when the sample size is at most SampleCount, and uses a normal
' approximation otherwise. Separately, LoadStrata expands grouped stratum rows into one StrataType
' per stratum, and ComputeStratifiedPower turns those strata and the odds ratios (defaulted by
' InitializeTrial) into a power.
Imports Microsoft.VisualBasic.CompilerServices

Module PowerCalculator21
	'********************************************************************
	'*	ComputeStratifiedPower
	'* PURPOSE:
	'*	Compute Power for a Stratified Study with dichotomous data
	'********************************************************************
	Public Sub ComputeStratifiedPower(ByRef Equiv As DesignCalculations.PASSEquivRType, ByRef ST() As WinRatioTypes.StrataType)

		Dim A, C, D As Double
		Dim I, K As Integer
		Dim CF As Double
		Dim P00, P10, P11 As Double
		Dim VarH1, VarH0, Psum As Double
		Dim Sum2 As Double
		Dim S0, S1, S2 As Double

		' The stratum count is read from element 1 only. LoadStrata writes the same NStrata into
		' every element and fills ST from index 1, so K is also the last valid index.
		K = ST(1).NStrata

		' CC equal to 1 adds 0.5 to each z numerator below; any other value adds nothing.
		If Equiv.CC = 1 Then
			CF = 0.5
		Else
			CF = 0
		End If

		'Initialize
		P00 = Equiv.M
		Equiv.N = 0
		Equiv.N1 = 0
		Equiv.N2 = 0
		Sum2 = 0
		VarH0 = 0
		VarH1 = 0
		For I = 1 To K
			' Converts an odds ratio into a probability whose odds are OR0 times the odds of P2.
			' Example: P2 = 0.5 and OR0 = 2 give 1/(0.5+1) = 0.667, whose odds are 2.
			P10 = Equiv.OR0 * ST(I).P2
			ST(I).P10 = P10 / (1 - ST(I).P2 + P10)
			P11 = Equiv.OR1 * ST(I).P2
			ST(I).P11 = P11 / (1 - ST(I).P2 + P11)
			' Group sizes are M times the stratum's allocation values and are not rounded.
			' Example: M = 100, R1 = 1 and R2 = 2 give N1 = 100, N2 = 200, N = 300 and W = 66.7.
			ST(I).N1 = Equiv.M * ST(I).R1
			ST(I).N2 = Equiv.M * ST(I).R2
			ST(I).N = ST(I).N1 + ST(I).N2
			ST(I).W = (ST(I).N1 * ST(I).N2) / ST(I).N

			Equiv.N = Equiv.N + ST(I).N
			Equiv.N1 = Equiv.N1 + ST(I).N1
			Equiv.N2 = Equiv.N2 + ST(I).N2
		Next I

		' With OR0 = 1 the null variance uses one pooled probability per stratum; otherwise it
		' uses the separate probabilities P10 and P2.
		If Equiv.OR0 = 1 Then
			For I = 1 To K
				ST(I).Tj = ST(I).N / Equiv.N
				ST(I).Sj = ST(I).N1 / ST(I).N
				' P2 cancels here, so each stratum adds Tj*Sj*(1-Sj)*(P11-P10), the weighted gap
				' between the two group-1 probabilities.
				Sum2 = Sum2 + ST(I).Tj * ST(I).Sj * (1 - ST(I).Sj) * (ST(I).P11 - ST(I).P2 - (ST(I).P10 - ST(I).P2))
				S0 = ST(I).P2 * (1 - ST(I).P2)
				S2 = ST(I).P11 * (1 - ST(I).P11)
				Psum = ST(I).Sj * ST(I).P11 + (1 - ST(I).Sj) * ST(I).P2
				VarH0 = VarH0 + ST(I).Tj * ST(I).Sj * (1 - ST(I).Sj) * Psum * (1 - Psum)
				VarH1 = VarH1 + ST(I).Tj * ST(I).Sj * (1 - ST(I).Sj) * ((1 - ST(I).Sj) * S2 + ST(I).Sj * S0)
			Next I
		Else
			For I = 1 To K
				ST(I).Tj = ST(I).N / Equiv.N
				ST(I).Sj = ST(I).N1 / ST(I).N
				Psum = ST(I).Sj * ST(I).P11 + (1 - ST(I).Sj) * ST(I).P2
				Sum2 = Sum2 + ST(I).Tj * ST(I).Sj * (1 - ST(I).Sj) * (ST(I).P11 - ST(I).P2 - (ST(I).P10 - ST(I).P2))
				S0 = ST(I).P2 * (1 - ST(I).P2)
				S2 = ST(I).P11 * (1 - ST(I).P11)
				S1 = ST(I).P10 * (1 - ST(I).P10)
				VarH0 = VarH0 + ST(I).Tj * ST(I).Sj * (1 - ST(I).Sj) * ((1 - ST(I).Sj) * S1 + ST(I).Sj * S0)
				VarH1 = VarH1 + ST(I).Tj * ST(I).Sj * (1 - ST(I).Sj) * ((1 - ST(I).Sj) * S2 + ST(I).Sj * S0)
			Next I

		End If
		' Scaling by total N turns the fraction-weighted sums into totals. The variances are then
		' square-rooted with Abs, so a negative sum does not yield NaN, and from here on they hold
		' standard deviations.
		Sum2 = Sum2 * Equiv.N
		VarH0 = VarH0 * Equiv.N
		VarH1 = VarH1 * Equiv.N
		VarH0 = Math.Sqrt(Math.Abs(VarH0))
		VarH1 = Math.Sqrt(Math.Abs(VarH1))
		Dim Za, Zbu As Double

		' AltHypo 1 and 2 are the one-sided cases, using quantiles at Alpha and 1 - Alpha; any
		' other value is two-sided with Alpha split in half. In that case C + D - 1 is stored as
		' BetaTrial.
		If Equiv.AltHypo = 1 Then
			A = Equiv.Alpha
			Za = DistributionFunctions.InverseNormalNewtonRefined(A)
			Equiv.BetaTrial = DistributionFunctions.NormalCdf2((-Za * VarH0 + Sum2 + CF) / VarH1)
		ElseIf Equiv.AltHypo = 2 Then
			A = 1 - Equiv.Alpha
			Za = DistributionFunctions.InverseNormalNewtonRefined(A)
			Equiv.BetaTrial = DistributionFunctions.NormalCdf2((Za * VarH0 - Sum2 + CF) / VarH1)
		Else
			A = Equiv.Alpha / 2
			Za = DistributionFunctions.InverseNormalNewtonRefined(A)
			Zbu = DistributionFunctions.InverseNormalNewtonRefined(1 - A)
			C = DistributionFunctions.NormalCdf2((-Za * VarH0 + Sum2 + CF) / VarH1)
			D = DistributionFunctions.NormalCdf2((Zbu * VarH0 - Sum2 + CF) / VarH1)
			Equiv.BetaTrial = C + D - 1
		End If

		Equiv.PowerTrial = 1.0 - Equiv.BetaTrial

	End Sub

	'*********************************************************************
	'* InitializeTrial
	'*	Initializes values of the study variables for all iterations
	'*********************************************************************
	Public Sub InitializeTrial(ByRef R As DesignCalculations.PASSEquivRType,
	  ByRef R0 As DesignCalculations.PASSEquivRType,
	  ByRef ParmDisp(,) As Double)

		'Initializations
		R.Finish = 0
		' Old1 and Old2 start at -1.7E+308, so any later value compares as larger.
		R.iter = 0
		R.Old1 = -1.7E+308
		R.Old2 = -1.7E+308
		' Non-positive inputs get defaults. Equal odds ratios are pushed 10% apart (OR0 = OR1 = 2
		' makes OR1 = 2.2), so the null and alternative always differ.
		If R.Alpha <= 0 Then R.Alpha = 0.05
		If R.OR0 <= 0 Then R.OR0 = 1.0
		If R.OR1 <= 0 Then R.OR1 = 1.1
		If R.OR1 = R.OR0 Then R.OR1 = R.OR0 * 1.1
		R.BetaTrial = R.Beta
		R.Power = 1.0 - R.Beta

		' R0 keeps the defaulted inputs, and column R.J of ParmDisp records them: rows 1-5 are
		' OR0, OR1, Alpha, Beta and M.
		R0 = R

		' Initialize parameter display matrix
		ParmDisp(1, R.J) = R0.OR0
		ParmDisp(2, R.J) = R0.OR1
		ParmDisp(3, R.J) = R0.Alpha
		ParmDisp(4, R.J) = R0.Beta
		ParmDisp(5, R.J) = R0.M
	End Sub

	'**********************************************************************
	'* ComputeExactProbability
	'*	Sums the multinomial probabilities of all outcomes that fall in
	'*	the rejection region
	'**********************************************************************
	Public Sub ComputeExactProbability(ByRef TestType As Integer,
	  ByRef Sides As Integer,
	  ByRef P1 As Double,
	  ByRef P2 As Double,
	  ByRef P3 As Double,
	  ByRef P4 As Double,
	  ByRef N As Double,
	  ByRef Margin As Double,
	  ByRef Alpha As Double,
	  ByRef Power As Double,
	  ByRef Beta As Double,
	  ByRef F1 As Pass2023.PanelFrm)

		Dim LogP1, LogP2, LogP3, LogP4, LogTerm As Double
		' N is converted with CInt, which rounds it, and ExtendLogFactorialTable runs once with
		' that total before any LogFactorial lookup.
		Dim NTot As Integer = CInt(N)
		BrentSolver.ExtendLogFactorialTable(NTot)
		' Each probability is logged once, so each outcome's multinomial term becomes a sum
		' instead of a product of powers.
		LogP4 = Math.Log(P4)
		LogP3 = Math.Log(P3)
		LogP2 = Math.Log(P2)
		LogP1 = Math.Log(P1)
		Dim N1, N2, N3, N4, Rest1, Rest2, Reject As Integer
		' ZCrit is the magnitude of the Alpha quantile, so both the positive and the negative
		' thresholds below use one value.
		Dim ZCrit As Double = Math.Abs(DistributionFunctions.InverseNormalNewtonRefined(Alpha))
		Power = 0
		Dim B1, B2 As Double

		' Enumerates every split N1+N2+N3+N4 = NTot. There are (NTot+1)(NTot+2)(NTot+3)/6 of them,
		' for example 286 for NTot = 10, so the cost grows with the cube of NTot.
		For N4 = 0 To NTot
			Rest1 = NTot - N4
			If N4 Mod 2 = 0 Then
				RtfFormatting.AppendText(F1.RichTextBox_Notes, StringTable.GetResourceString(1894871) & CStr(NTot) & StringTable.GetResourceString(2451756) & CStr(N4))
			End If
			For N2 = 0 To Rest1
				Rest2 = Rest1 - N2
				For N3 = 0 To Rest2
					N1 = Rest2 - N3
					' When the total or the margin is zero, ComputeConfidenceBounds leaves B1 and
					' B2 as they were from the previous table.
					ComputeConfidenceBounds(TestType, Sides, N1, N2, N3, N4, Margin, B1, B2)
					Reject = 0
					' One-sided: TestType 0 counts the table when B1 is below ZCrit, and other
					' types count it when B1 is above it. Two-sided: whichever of B1 or B2 is
					' positive must reach ZCrit while the other is at or below -ZCrit.
					If Sides = 1 Then
						If TestType = 0 Then
							If B1 < ZCrit Then Reject = 1
						ElseIf B1 > ZCrit Then
							Reject = 1
						End If
					ElseIf B1 > 0 Then
						If B1 >= ZCrit And B2 <= -ZCrit Then Reject = 1
					ElseIf B2 >= ZCrit And B1 <= -ZCrit Then
						Reject = 1
					End If
					If Reject = 1 Then
						' Log multinomial probability: log NTot! minus each log Ni!, plus Ni*log
						' Pi. Exponentiating only here keeps the factorials from overflowing.
						LogTerm = Globals.LogFactorial(NTot) - Globals.LogFactorial(N4) - Globals.LogFactorial(N3) - Globals.LogFactorial(N2) - Globals.LogFactorial(N1)
						LogTerm = LogTerm + LogP4 * N4 + LogP3 * N3 + LogP2 * N2 + LogP1 * N1
						Power = Power + Math.Exp(LogTerm)
					End If
				Next N3
			Next N2
		Next N4

		' Only one-sided TestType 0 treats the summed mass as power; every other combination
		' treats it as beta and reports its complement as power.
		If TestType = 0 Then
			If Sides = 1 Then
				Beta = 1 - Power
			Else
				Beta = Power
				Power = 1 - Power
			End If
		Else
			Beta = Power
			Power = 1 - Power
		End If
	End Sub

	'**********************************************************************
	'* ComputeConfidenceBounds
	'*	Computes the test statistics for the bounds of one table outcome
	'**********************************************************************
	Public Sub ComputeConfidenceBounds(ByRef TestType As Integer,
	  ByRef Sides As Integer,
	  ByRef N00 As Integer,
	  ByRef N01 As Integer,
	  ByRef N10 As Integer,
	  ByRef N11 As Integer,
	  ByRef V As Double,
	  ByRef B1 As Double,
	  ByRef B2 As Double)

		Dim A0, A1, A2, Y2, RT, DN1, DN2 As Double
		Dim K2 As Integer
		Dim D As Double = N00 + N01 + N10 + N11
		Dim K00, K01, K11, Q, T2 As Double
		Dim A3, A4, A5, Y3, Temp, T1, T1b, Y1, Y1b, V1, V2 As Double

		' An empty table or a zero margin V returns at once without touching B1 or B2.
		If D = 0 Or V = 0 Then
			Dim PValue As Double = 0
			Exit Sub
		End If

		'Initial conditions for algorithm that compares exact tests
		K2 = N01 + N10
		' Tables without discordant pairs get the sentinels 100 and -100.
		If N10 = 0 And N01 = 0 Then
			B1 = 100.0
			B2 = -100.0
			Exit Sub
		End If
		' Once N01 is 0, N10 = K2 holds automatically, so this branch means only N10 pairs are
		' present: two-sided gives 0 and 0, one-sided gives 100 and -100.
		If N01 = 0 And N10 = K2 Then
			If Sides = 2 Then
				B1 = 0
				B2 = 0
			Else
				B1 = 100.0
				B2 = -100.0
			End If
			Exit Sub
		End If
		If N10 = 0 And N01 = K2 Then
			B1 = 0.0
			B2 = 0.0
			Exit Sub
		End If

		' RT is 1/V, DN1 its square and DN2 = V squared; the ratio branch uses V for one bound and
		' RT for the other.
		RT = 1.0 / V
		DN1 = RT * RT
		DN2 = V * V
		' Example: N00 = 5, N01 = 2, N10 = 3 and N11 = 0 give D = 10, K11 = 0.3, K01 = 0.2, and
		' margins Q = 0.3 and T2 = 0.2.
		K00 = N00 / D
		K11 = N10 / D
		K01 = N01 / D
		Q = (N10 + N11) / D
		T2 = (N01 + N11) / D
		' TestType 0 tests the difference K11 - K01 against V. In the example, Temp = 0.1, and the
		' B1 numerator is 0.2 for V = 0.1.
		If TestType = 0 Then
			Temp = K11 - K01
			A1 = -Temp * (1.0 - V) - 2.0 * (K01 + V)
			A0 = -Temp * (1.0 + V) - 2.0 * (K01 - V)
			Y2 = V * (1.0 + V) * K01
			A2 = -V * (1.0 - V) * K01
			' T1 and Y1 are the larger roots of 2x^2 + A1x + Y2 and 2x^2 + A0x + A2. Abs is taken
			' of each discriminant, so a negative one still yields a real value.
			T1 = (-A1 + Math.Sqrt(Math.Abs(A1 * A1 - 8.0 * Y2))) / 4.0
			T1b = T1 - V
			Y1 = (-A0 + Math.Sqrt(Math.Abs(A0 * A0 - 8.0 * A2))) / 4.0
			Y1b = Y1 + V
			V1 = (T1 + T1b - DN2) / D
			V2 = (Y1 + Y1b - DN2) / D
			' A non-positive variance gives a statistic of 0; B2 is computed only for Sides = 2
			' and is otherwise -1.7E+308.
			If V1 > 0.0 Then
				B1 = (Temp + V) / Math.Sqrt(V1)
			Else
				B1 = 0.0
			End If
			If Sides = 2 Then
				If V2 > 0.0 Then
					B2 = (Temp - V) / Math.Sqrt(V2)
				Else
					B2 = 0.0
				End If
			Else
				B2 = -1.7E+308
			End If
		Else
			' Ratio test: B1 = sqrt(D)*(Q - V*T2) over the square root of V*(A3 + A4), with A3
			' from a quadratic in DN2.
			A3 = -Q + DN2 * (T2 + K11 + K11) + Math.Sqrt(Math.Abs((Q - DN2 * T2) ^ 2 + 4.0 * DN2 * K11 * K01))
			A3 = A3 / (2.0 * V * (V + 1.0))
			A4 = V * A3 - (V - 1.0) * (1.0 - K00)
			B1 = Math.Sqrt(Math.Abs(V * (A3 + A4)))
			If B1 > 0.0 Then
				B1 = Math.Sqrt(D) * (Q - V * T2) / B1
			Else
				B1 = -1.7E+308
			End If
			If Sides = 2 Then
				' The second bound repeats this with RT = 1/V in place of V; a zero denominator
				' sets either statistic to -1.7E+308.
				Y3 = -Q + DN1 * (T2 + K11 + K11) + Math.Sqrt(Math.Abs((Q - DN1 * T2) ^ 2 + 4.0 * DN1 * K11 * K01))
				Y3 = Y3 / (2.0 * RT * (RT + 1.0))
				A5 = RT * Y3 - (RT - 1.0) * (1.0 - K00)
				B2 = Math.Sqrt(Math.Abs(RT * (Y3 + A5)))
				If B2 > 0.0 Then
					B2 = Math.Sqrt(D) * (Q - RT * T2) / B2
				Else
					B2 = -1.7E+308
				End If
			Else
				B2 = -1.7E+308
			End If
		End If
	End Sub

	'********************************************************************
	'* EvaluateEquivalence
	'*	Solves for the sample size and recomputes the probabilities
	'********************************************************************
	Public Sub EvaluateEquivalence(ByRef State As PowerSimulationCalculator.ExactTestState,
	  ByRef Scenario As PowerSimulationCalculator.ScenarioInput,
	  ByRef F1 As Pass2023.PanelFrm)

		' Slots 1-23 are filled and slot 0 is unused. Slots 3 and 4 carry Variance and Total for
		' TestCount 0, and Offset and Ratio otherwise, matching the pair LoadScenarioRow filled.
		Dim Parms(23) As Double
		Parms(1) = State.Alpha
		Parms(2) = State.Beta
		If State.TestCount = 0 Then
			Parms(3) = State.Variance
			Parms(4) = State.Total
		Else
			Parms(3) = State.Offset
			Parms(4) = State.Ratio
		End If
		Parms(5) = State.TestCount
		Parms(6) = State.Sigma
		Parms(7) = State.Iterations
		Parms(8) = State.LowerBound
		Parms(9) = State.UpperBound
		Parms(10) = State.Midpoint
		Parms(11) = State.Residual
		Parms(12) = State.Statistic
		Parms(13) = State.Threshold
		Parms(14) = State.Critical
		Parms(15) = State.Weight
		Parms(16) = State.Mass
		Parms(17) = State.Shift
		Parms(18) = State.Scale
		Parms(19) = State.Flag
		Parms(20) = State.Energy
		Parms(21) = State.Gain
		Parms(22) = State.Power
		Parms(23) = State.SampleCount

		' The root is stored in Sigma, which RecalculateProbabilities uses as the sample size.
		' Slot 22 is then read back, so whatever the solver left there replaces State.Power.
		State.Sigma = BrentSolver.BrentRootWithContext(21, 1, 3.0, Globals.MaxIterations2, 1.0, Parms, Scenario.Precision, F1)
		State.Power = Parms(22)
		' If that value exceeds Beta, Sigma grows by one, and the recomputation overwrites Power
		' and Mass.
		If Parms(22) > State.Beta Then
			State.Sigma = State.Sigma + 1
			RecalculateProbabilities(State, F1)
		End If
	End Sub

	'********************************************************************
	'* RecalculateProbabilities
	'*	Exact computation for small samples, normal approximation otherwise
	'********************************************************************
	Public Sub RecalculateProbabilities(ByRef S As PowerSimulationCalculator.ExactTestState,
	  ByRef F1 As Pass2023.PanelFrm)

		' Sizes up to SampleCount use exact enumeration with UpperBound, Midpoint, Residual and
		' Statistic as P1-P4 and Total or Ratio as the margin. These calls write Power and Mass
		' directly and skip the assignments at the end.
		If S.Sigma <= S.SampleCount Then
			If S.TestCount = 0 Then
				ComputeExactProbability(S.TestCount, S.Flag, S.UpperBound, S.Midpoint, S.Residual, S.Statistic, S.Sigma, S.Total, S.Alpha, S.Power, S.Mass, F1)
				Exit Sub
			End If
			ComputeExactProbability(S.TestCount, S.Flag, S.UpperBound, S.Midpoint, S.Residual, S.Statistic, S.Sigma, S.Ratio, S.Alpha, S.Power, S.Mass, F1)
			Exit Sub
		End If

		Dim A1, A0, Y2, A2, Zl, Zu, Diff, Q, Den, T1, Y1, SE, VarH0, VarH1 As Double
		' Uses the same roots as the TestType 0 branch of ComputeConfidenceBounds, with Variance
		' as the difference, Total as the margin and Midpoint as K01.
		If S.TestCount = 0 Then
			A1 = -S.Variance * (1.0 - S.Total) - 2.0 * (S.Midpoint + S.Total)
			A0 = -S.Variance * (1.0 + S.Total) - 2.0 * (S.Midpoint - S.Total)
			Y2 = S.Total * (1.0 + S.Total) * S.Midpoint
			A2 = -S.Total * (1.0 - S.Total) * S.Midpoint
			T1 = (-A1 + Math.Sqrt(Math.Abs(A1 * A1 - 8.0 * Y2))) / 4.0
			Y1 = (-A0 + Math.Sqrt(Math.Abs(A0 * A0 - 8.0 * A2))) / 4.0
			' SdLow and SdHigh fall back to 1 when their denominator is not positive.
			Dim SdLow As Double = T1 + T1 - S.Total - S.Total * S.Total
			If SdLow > 0.0 Then
				SdLow = Math.Sqrt(Math.Abs((S.Midpoint + S.Midpoint + S.Variance - S.Variance * S.Variance) / SdLow))
			Else
				SdLow = 1.0
			End If
			Dim SdHigh As Double = Y1 + Y1 + S.Total - S.Total * S.Total
			If SdHigh > 0.0 Then
				SdHigh = Math.Sqrt(Math.Abs((S.Midpoint + S.Midpoint + S.Variance - S.Variance * S.Variance) / SdHigh))
			Else
				SdHigh = 1.0
			End If
			' Energy, the 1 - Alpha quantile from LoadScenarioRow, shifts both standardized
			' margins.
			SE = Math.Sqrt(Math.Abs(S.Midpoint + S.Residual - S.Variance * S.Variance) / S.Sigma)
			Zu = (S.Total - S.Variance) / SE - S.Energy / SdHigh
			Zl = (-S.Total - S.Variance) / SE + S.Energy / SdLow
			' Mean is the mass outside [Zl, Zu]: Zu = 1 and Zl = -1 give 1 - 0.683 = 0.317. An
			' empty interval gives 1. MaxN is Phi(Zl), and becomes 1 once Variance <= -Total.
			If Zu - Zl > 0.0 Then
				S.Mean = 1.0 - (DistributionFunctions.NormalCdf2(Zu) - DistributionFunctions.NormalCdf2(Zl))
			Else
				S.Mean = 1.0
			End If
			If S.Variance > -S.Total Then
				S.MaxN = DistributionFunctions.NormalCdf2(Zl)
			Else
				S.MaxN = 1.0
			End If
		Else
			' Den falls back to Residual when 2*Ratio*(1+Ratio) is not positive. Both variances
			' are divided by Sigma, so the Diff term in Zu grows with the square root of the
			' sample size.
			Den = 2.0 * S.Ratio * (1.0 + S.Ratio)
			If Den > 0.0 Then
				A2 = Math.Sqrt(Math.Abs((S.Scale - S.Ratio * S.Ratio * S.Shift) ^ 2 + 4.0 * S.Ratio * S.Ratio * S.Residual * S.Midpoint))
				Den = (-S.Scale + S.Ratio * S.Ratio * (S.Shift + S.Residual + S.Residual) + A2) / Den
			Else
				Den = S.Residual
			End If
			Q = S.Ratio * Den - (S.Ratio - 1.0) * (1.0 - S.UpperBound)
			VarH1 = ((S.Offset + S.Ratio * S.Ratio) * S.Shift - 2.0 * S.Ratio * S.Statistic - (S.Offset - S.Ratio) * (S.Offset - S.Ratio) * S.Shift * S.Shift) / S.Sigma
			Diff = (S.Offset - S.Ratio) * S.Shift
			VarH0 = S.Ratio * (Den + Q) / S.Sigma
			Zu = (S.Energy * Math.Sqrt(Math.Abs(VarH0)) - Diff) / Math.Sqrt(Math.Abs(VarH1))
			S.MaxN = DistributionFunctions.NormalCdf2(Zu)
			' Doubles MaxN with a cap of 1: MaxN = 0.3 gives 0.6, and 0.7 gives 1.
			If S.MaxN <= 0.5 Then
				S.Mean = S.MaxN + S.MaxN
			Else
				S.Mean = 1.0
			End If
		End If
		' Flag 1 reports MaxN as power, any other Flag reports Mean; Mass is the complement.
		If S.Flag = 1 Then
			S.Power = S.MaxN
		Else
			S.Power = S.Mean
		End If
		S.Mass = 1.0 - S.Power
	End Sub

	'********************************************************************
	'* SetCellProbabilities
	'*	Derives the cell probabilities from the given parameters
	'********************************************************************
	Public Sub SetCellProbabilities(ByRef S As PowerSimulationCalculator.ExactTestState)

		' Iterations comes from Rase.Sides. Every case keeps the four cells summing to 1, with
		' Midpoint + Statistic = Shift and Residual + Statistic = Scale. Example for case 0: Shift
		' 0.5, Scale 0.4 and Statistic 0.2 give Midpoint 0.3, Residual 0.2 and UpperBound 0.3.
		Select Case S.Iterations
			Case 0
				S.Midpoint = S.Shift - S.Statistic
				S.Residual = S.Scale - S.Statistic
				S.UpperBound = 1 - S.Statistic - S.Midpoint - S.Residual
			Case 1
				S.Midpoint = 1 - S.Scale - S.UpperBound
				S.Residual = 1 - S.Shift - S.UpperBound
				S.Statistic = 1 - S.UpperBound - S.Midpoint - S.Residual
			Case 2
				S.Statistic = S.Shift - S.Midpoint
				S.Residual = S.Scale - S.Statistic
				S.UpperBound = 1 - S.Statistic - S.Midpoint - S.Residual
			Case 3
				S.Statistic = S.Scale - S.Residual
				S.Midpoint = S.Shift - S.Statistic
				S.UpperBound = 1 - S.Statistic - S.Midpoint - S.Residual
			Case 4
				' Case 4 takes Threshold as UpperBound + Statistic, and case 5 takes Critical as
				' Midpoint + Residual.
				S.Midpoint = (1 - S.Threshold - S.Scale + S.Shift) / 2
				S.Residual = 1 - S.Midpoint - S.Threshold
				S.Statistic = S.Shift - S.Midpoint
				S.UpperBound = S.Threshold - S.Statistic
			Case 5
				S.Residual = (S.Critical + S.Scale - S.Shift) / 2
				S.Midpoint = S.Critical - S.Residual
				S.Statistic = S.Shift - S.Midpoint
				S.UpperBound = 1 - S.Statistic - S.Critical
			Case 6
				S.Statistic = S.Weight * S.Shift
				S.Midpoint = S.Shift - S.Statistic
				S.Residual = S.Scale - S.Statistic
				S.UpperBound = 1 - S.Statistic - S.Midpoint - S.Residual
			Case 7
				If Not SampleSizeReport2.IsFeasiblePair(S.Scale, S.Shift, S.Margin) Then S.GroupCount = 4
				' The joint cell is Scale*Shift plus Margin times the square root of the four-way
				' variance product, so Margin = 0 gives the product of the margins. A pair that
				' fails IsFeasiblePair is flagged but still computed.
				S.Statistic = S.Margin * Math.Sqrt(S.Scale * S.Shift * (1 - S.Scale) * (1 - S.Shift)) +
				 S.Scale * S.Shift
				S.Midpoint = S.Shift - S.Statistic
				S.Residual = S.Scale - S.Statistic
				S.UpperBound = 1 - S.Statistic - S.Midpoint - S.Residual
		End Select

		' Values within Tolerance2 of zero snap to 0 before the range check; any cell still
		' outside [0, 1] sets GroupCount to 4.
		If Math.Abs(S.UpperBound) < Globals.Tolerance2 Then S.UpperBound = 0
		If Math.Abs(S.Statistic) < Globals.Tolerance2 Then S.Statistic = 0
		If Math.Abs(S.Midpoint) < Globals.Tolerance2 Then S.Midpoint = 0
		If Math.Abs(S.Residual) < Globals.Tolerance2 Then S.Residual = 0

		If S.UpperBound < 0 Or S.UpperBound > 1 Then S.GroupCount = 4
		If S.Statistic < 0 Or S.Statistic > 1 Then S.GroupCount = 4
		If S.Midpoint < 0 Or S.Midpoint > 1 Then S.GroupCount = 4
		If S.Residual < 0 Or S.Residual > 1 Then S.GroupCount = 4
	End Sub

	'********************************************************************
	'* LoadStrata
	'* PURPOSE:
	'*	Get variables from work array V and put them in ST type
	'********************************************************************
	Public Sub LoadStrata(ByRef NStrata As Integer,
	  ByRef I As Integer,
	  ByRef ST() As WinRatioTypes.StrataType,
	  ByRef V() As PanelObjects.PanelObjType)

		NStrata = 0
		Dim STemp As String
		Dim STemp2 As String
		Dim R1, R2, P2, Conum, Denom As Double
		Dim NStr As Integer
		Dim J, M, K, K1, NP, Z, Q, SizeFlag As Integer

		' V holds groups of four consecutive entries from index I: Z, R1, the R2 entry and P2.
		' Both passes walk them with K1 in the same order.
		K1 = I - 1
		' SizeFlag, from V(312) through a Math member named in the string table, selects 5 groups
		' when it is 0 and 15 otherwise.
		SizeFlag = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {V(312).Values2(0)}, Nothing, Nothing, Nothing))
		NP = 15
		If SizeFlag = 0 Then NP = 5

		' This pass only counts strata. A non-numeric R2 counts as R1 here and later becomes R1
		' times a positive factor, so both passes accept the same groups and Q ends at exactly
		' NStrata.
		For J = 1 To NP
			K1 = K1 + 1
			Z = Math.Abs(CInt(V(K1).Values2(0)))
			K1 = K1 + 1
			R1 = Math.Abs(CDbl(V(K1).Values2(0)))
			'Get denominator
			K1 = K1 + 1
			If IsNumeric(V(K1).Values2(0)) And InStr(Trim(CStr(NewLateBinding.LateGet(Nothing, GetType(Strings), StringTable.GetResourceString(172836), New Object() {V(K1).Values2(0)}, Nothing, Nothing, Nothing))), StringTable.GetResourceString(922085)) <= 0 Then
				R2 = Math.Abs(CDbl(V(K1).Values2(0)))
			Else
				R2 = R1
			End If

			'Get p2
			K1 = K1 + 1
			P2 = Math.Abs(CDbl(V(K1).Values2(0)))
			If Z > 0 And R1 > 0 And R2 > 0 And P2 > 0 Then NStrata = NStrata + Z
		Next J

		' With no qualifying group, ST is left as passed in; otherwise it is used from index 1.
		If NStrata = 0 Then Exit Sub 'no strata requested
		ReDim ST(NStrata)
		K1 = I - 1
		Q = 0
		STemp = StringTable.GetResourceString(247314)
		NStr = 0

		For J = 1 To NP
			K1 = K1 + 1
			Z = Math.Abs(CInt(V(K1).Values2(0)))
			K1 = K1 + 1
			R1 = Math.Abs(CDbl(V(K1).Values2(0)))
			K1 = K1 + 1

			'Get denominator
			If IsNumeric(V(K1).Values2(0)) And InStr(Trim(CStr(NewLateBinding.LateGet(Nothing, GetType(Strings), StringTable.GetResourceString(172836), New Object() {V(K1).Values2(0)}, Nothing, Nothing, Nothing))), StringTable.GetResourceString(922085)) <= 0 Then
				R2 = Math.Abs(CDbl(V(K1).Values2(0)))
			Else
				'Handle fraction
				STemp2 = Trim(CStr(NewLateBinding.LateGet(Nothing, GetType(Strings), StringTable.GetResourceString(172836), New Object() {V(K1).Values2(0)}, Nothing, Nothing, Nothing)))
				If Len(STemp2) = 0 Then STemp2 = STemp
				K = InStr(STemp2, STemp)

				Select Case K
					Case 0
						If IsNumeric(STemp2) Then
							Conum = MathHelper.ReadDouble(STemp2)
							R2 = Math.Abs(Conum)
							If R2 <= 0 Then R2 = 1
						Else
							R2 = 1
						End If
					Case 1
						R2 = 1
					Case Else
						STemp2 = Left(STemp2, K - 1)
						If IsNumeric(STemp2) Then
							Conum = MathHelper.ReadDouble(STemp2)
							Denom = Math.Abs(Conum)
							If Denom = 0 Then Denom = 1
							R2 = Denom
						Else
							R2 = 1
						End If
				End Select

				If R2 <= 0 Then R2 = 1

				R2 = R1 * R2
			End If

			'Get p2
			K1 = K1 + 1
			P2 = Math.Abs(CDbl(V(K1).Values2(0)))
			If P2 >= 1 Then P2 = 0.5

			If Z > 0 And R1 > 0 And R2 > 0 And P2 > 0 Then
				NStr = NStr + 1

				' Each group expands into Z identical strata, with First set on the first one. Z
				' values of 2 and 3 give ST(1..2) in Grp 1 and ST(3..5) in Grp 2.
				For M = 1 To Z
					Q = Q + 1

					If M = 1 Then
						ST(Q).First = 1
					Else
						ST(Q).First = 0
					End If

					ST(Q).R1 = R1
					ST(Q).R2 = R2
					ST(Q).P2 = P2
					ST(Q).NStrata = NStrata
					ST(Q).Grp = NStr
					ST(Q).MStrata = Z
				Next M
			End If

		Next J
	End Sub

	'******************************************************************
	'* LoadScenarioRow
	'*	Initializes the study values from one column of the parameter table
	'******************************************************************
	Public Sub LoadScenarioRow(ByRef Coad1 As Integer,
	  ByRef KK As Integer,
	  ByRef J As Integer,
	  ByRef R0 As PowerSimulationCalculator.ExactTestState,
	  ByRef ParmDisp(,) As Double,
	  ByRef Rase As PowerSimulationCalculator.ScenarioInput)

		Coad1 = 0
		KK = 0
		' SampleCount is the exact-versus-approximate cutoff, Iterations selects the
		' SetCellProbabilities case, TestCount 0 means difference and otherwise ratio, and Flag 1
		' selects MaxN as power.
		R0.SampleCount = Rase.Rows
		R0.Iterations = Rase.Sides
		R0.TestCount = Rase.Columns
		R0.Flag = Rase.Orientation
		R0.Shift = ParmDisp(1, J)
		R0.GroupCount = 0

		' Scale is Shift + Variance or Shift * Offset; Shift 0.4 and Offset 1.5 give 0.6.
		If Rase.Columns = 0 Then
			R0.Total = ParmDisp(2, J)
			R0.Variance = ParmDisp(3, J)
			R0.Scale = R0.Shift + R0.Variance

			' GroupCount codes: 1 when Flag is 1 and Variance <= -Total; 2 for other Flags when
			' |Variance| >= Total; 3 for Ratio >= 1. SetCellProbabilities adds code 4.
			If R0.Flag = 1 Then
				If R0.Variance <= -R0.Total Then R0.GroupCount = 1
			ElseIf Math.Abs(R0.Variance) >= R0.Total Then
				R0.GroupCount = 2
			End If
		Else
			R0.Ratio = ParmDisp(2, J)
			R0.Offset = ParmDisp(3, J)
			R0.Scale = R0.Shift * R0.Offset

			If R0.Ratio >= 1 Then R0.GroupCount = 3
		End If

		R0.Sigma = ParmDisp(4, J)
		' Row 5 always goes to LowerBound, and also to the one field for Sides that the matching
		' SetCellProbabilities case reads.
		R0.LowerBound = ParmDisp(5, J)

		Select Case Rase.Sides
			Case 0
				R0.Statistic = ParmDisp(5, J)
			Case 1
				R0.UpperBound = ParmDisp(5, J)
			Case 2
				R0.Midpoint = ParmDisp(5, J)
			Case 3
				R0.Residual = ParmDisp(5, J)
			Case 4
				R0.Threshold = ParmDisp(5, J)
			Case 5
				R0.Critical = ParmDisp(5, J)
			Case 6
				R0.Weight = ParmDisp(5, J)
			Case 7
				R0.Margin = ParmDisp(5, J)
		End Select

		R0.Alpha = ParmDisp(6, J)
		' Gain is skipped when Border is 7, and a Beta of -1.7E+308 carries through to Mass.
		R0.Energy = DistributionFunctions.InverseNormalNewtonRefined(1 - R0.Alpha)
		R0.Beta = ParmDisp(7, J)
		If Rase.Border <> 7 Then
			R0.Gain = DistributionFunctions.InverseNormalNewtonRefined(1 - R0.Beta)
		End If
		If R0.Beta = -1.7E+308 Then
			R0.Mass = -1.7E+308
		Else
			R0.Mass = 1 - R0.Beta
		End If
	End Sub

	'******************************************************************
	'* LoadPanelSettings
	'*	Reads the report and plot options from the panel objects
	'******************************************************************
	Public Sub LoadPanelSettings(ByRef PanelId As Integer,
	  ByRef V() As PanelObjects.PanelObjType,
	  ByRef D As PowerSimulationCalculator.ScenarioInput)

		If V(1).Values2(0) = 0 Then
			D.Border = 4
		Else
			D.Border = 7
		End If

		' Panels 235-238 set Columns (later TestCount) and Orientation (later Flag); other ids
		' leave both unchanged.
		Select Case PanelId
			Case 235
				D.Columns = 0
				D.Orientation = 1
				D.YAxisLabel = UCase(Trim(CStr(V(4).Values2(0))))
				D.XAxisLabel = UCase(Trim(CStr(V(5).Values2(0))))
			Case 236
				D.Columns = 1
				D.Orientation = 1
				D.Units = UCase(Trim(CStr(V(6).Values2(0))))
				D.Legend = UCase(Trim(CStr(V(7).Values2(0))))
			Case 237
				D.Columns = 0
				D.Orientation = 2
				D.YAxisLabel = UCase(Trim(CStr(V(4).Values2(0))))
				D.XAxisLabel = UCase(Trim(CStr(V(5).Values2(0))))
			Case 238
				D.Columns = 1
				D.Orientation = 2
				D.Units = UCase(Trim(CStr(V(6).Values2(0))))
				D.Legend = UCase(Trim(CStr(V(7).Values2(0))))
		End Select

		D.Caption = UCase(Trim(CStr(V(2).Values2(0))))
		D.ReportTitle = UCase(Trim(CStr(V(9).Values2(0))))
		D.Subtitle = UCase(Trim(CStr(V(142).Values2(0))))
		D.FileName = UCase(Trim(CStr(V(164).Values2(0))))
		' TargetName is read from V(162), then set again by Sides, so Sides 7 takes it from
		' V(200).
		D.Sides = CInt(V(161).Values2(0))
		D.TargetName = UCase(Trim(CStr(V(162).Values2(0))))

		Dim E As Integer
		Select Case D.Sides
			Case 7
				D.TargetName = UCase(Trim(CStr(V(200).Values2(0))))
			Case Else
				D.TargetName = UCase(Trim(CStr(V(162).Values2(0))))
		End Select

		D.LabelPosition = CInt(V(23).Values2(0))
		D.SymbolSize = CInt(V(24).Values2(0))
		D.Shading = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {V(11).Values2(0)}, Nothing, Nothing, Nothing))
		D.Decimals = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {V(47).Values2(0)}, Nothing, Nothing, Nothing))
		D.PlotType.ShowPlots = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {V(12).Values2(0)}, Nothing, Nothing, Nothing))
		D.PlotType.Show3VarPlots = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {V(50).Values2(0)}, Nothing, Nothing, Nothing))
		D.PlotType.Show4VarPlots = CInt(NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {V(51).Values2(0)}, Nothing, Nothing, Nothing))
		D.MarginLeft = CInt(V(20).Values2(0))
		D.MarginRight = CInt(V(40).Values2(0))
		D.LineWeight = CInt(V(22).Values2(0))
		D.FontSize = CInt(V(143).Values2(0))
		D.TickCount = CInt(V(21).Values2(0))
		D.GridLines = CInt(V(41).Values2(0))
		D.MarginTop = CInt(V(42).Values2(0))
		D.MarginBottom = CInt(V(43).Values2(0))
		FormLauncher.ClampSampleSize(D.Precision)
		D.ChartWidth = CInt(V(30).Values2(0))

		' Rows, the largest size handled exactly, comes from V(163) and is at least 1 only when
		' ChartWidth is 0; otherwise it is 1.
		If D.ChartWidth = 0 Then
			D.Rows = CInt(MathHelper.ToDoubleValue(V(163).Values2(0)))
			If D.Rows <= 0 Then D.Rows = 1
		Else
			D.Rows = 1
		End If

		D.Notes = Trim(CStr(V(13).Values2(0)))

		' Padding is 5000 for one string-table value and the absolute integer otherwise, then 0
		' whenever the V(28) value maps to 0.
		If V(46).Values2(0) = StringTable.GetResourceString(246387) Then
			D.Padding = 5000
		Else
			D.Padding = Math.Abs(CInt(V(46).Values2(0)))
		End If

		If NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {V(28).Values2(0)}, Nothing, Nothing, Nothing) = 0 Then
			D.Padding = 0
		End If

		' Labels 0-10 come from V(150)-V(160). Ratio panels take labels 2 and 3 from 9 and 10, and
		' label 7 is re-read from V(158).
		ReDim D.Labels(11)
		For E = 0 To 10
			D.Labels(E) = CStr(V(150 + E).Values2(0))
		Next E

		If D.Columns = 1 Then
			D.Labels(2) = D.Labels(9)
			D.Labels(3) = D.Labels(10)
		End If
		D.Labels(7) = CStr(V(158).Values2(0))

		' ColumnWidths is written up to index 7, and the swap below reads Labels(NumParameters +
		' 1), so NumParameters must lie between 7 and 10.
		ReDim D.ColumnWidths(D.PlotType.NumParameters)
		D.ColumnWidths(1) = D.MarginTop
		D.ColumnWidths(2) = D.MarginBottom
		D.ColumnWidths(3) = D.MarginBottom
		D.ColumnWidths(4) = 0
		D.ColumnWidths(5) = D.MarginTop
		D.ColumnWidths(6) = D.GridLines
		D.ColumnWidths(7) = D.TickCount
		D.PlotType.PowerId = 7

		If NewLateBinding.LateGet(Nothing, GetType(Math), StringTable.GetResourceString(245132), New Object() {V(D.Chart.PowerDisplay).Values2(0)}, Nothing, Nothing, Nothing) = 1 Then
			D.Labels(D.PlotType.PowerId) = D.Labels(D.PlotType.NumParameters + 1)
		End If

		' Sides 0-7 match the SetCellProbabilities cases; SourceName replaces Labels(5) when that
		' label equals a fixed string.
		Select Case D.Sides
			Case 0
				D.SourceName = StringTable.GetResourceString(1127948)
			Case 1
				D.SourceName = StringTable.GetResourceString(2451771)
			Case 2
				D.SourceName = StringTable.GetResourceString(1164542)
			Case 3
				D.SourceName = StringTable.GetResourceString(1164526)
			Case 4
				D.SourceName = StringTable.GetResourceString(2451778)
			Case 5
				D.SourceName = StringTable.GetResourceString(2451793)
			Case 6
				D.SourceName = StringTable.GetResourceString(2451808)
			Case 7
				D.SourceName = StringTable.GetResourceString(921222)
		End Select

		If UCase(D.Labels(5)) = StringTable.GetResourceString(2451821) Then
			D.Labels(5) = D.SourceName
		End If

		' Columns 0 gets one header and footer pair, and every other value gets another.
		Select Case D.Columns
			Case 0
				D.HeaderText = StringTable.GetResourceString(126301)
				D.FooterText = StringTable.GetResourceString(3428)
			Case Else
				D.HeaderText = StringTable.GetResourceString(126275)
				D.FooterText = StringTable.GetResourceString(247314)
		End Select
	End Sub

End Module
