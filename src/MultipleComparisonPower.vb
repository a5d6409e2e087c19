' Computes normal-approximation power for comparing treatment groups with group 1 in a multi-group
' test of proportions against a null ratio R0. LoadDetail copies one column of a parameter matrix
' into the detail record. The group routines then expand per-set proportions into per-group
' arrays, adjust alpha for multiple comparisons, derive a critical z and fill PowerCalc.
' ComputeGroupPowers and ComputeGroupPowersAlt run the same steps over every group and record
' trial power in CP.T. ComputePairPower handles one group index and expects ST.Ni and ST.PowerCalc
' to be set up already. Comparisons outside the approximation get the marker -1.7E+308.
Partial Module MultipleComparisonPower
	
	
	''' <summary>
	''' Sets CalcOpt and J to 0 and TT and BT to the -1.7E+308 marker, then reads column GI of DD.
	''' Rows 1 to 4 give power, alpha, N and NBase, row 16 gives R0, and rows 5 through MaxSets give
	''' the per-set proportions.
	''' </summary>
	Private Sub LoadDetail(ByRef CalcOpt As Integer, ByRef J As Integer, ByRef GI As Integer, ByRef TT As Double, ByRef BT As Double, ByRef ST As WinRatioTypes.MCcntlPropDetailType, ByRef DD(,) As Double)
		
		Dim I As Integer

		CalcOpt = 0
		J = 0
		TT = -1.7E+308
		BT = -1.7E+308
		ST.Power = DD(1, GI)
		ST.Alpha = DD(2, GI)
		ST.N = DD(3, GI)
		ST.NBase = DD(4, GI)
		ST.R0 = DD(16, GI)
		
		' ReDim without Preserve discards earlier PSet values, and indices below 5 stay at their
		' default. MaxSets must be set before this call.
		ReDim ST.PSet(ST.MaxSets)
		For I = 5 To ST.MaxSets
			ST.PSet(I) = DD(I, GI)
		Next I
		
	End Sub
	
	''' <summary>
	''' Computes the power of comparing each group G from 2 to NumGroups with group 1 and stores it
	''' in PowerCalc(G); PowerCalc(1) is never assigned here.
	''' </summary>
	Private Sub ComputeGroupPowers(ByRef CP As WinRatioTypes.MCcntlPropType, ByRef ST As WinRatioTypes.MCcntlPropDetailType)
		
		Dim AlphaTail As Double
		Dim LabIdx, SetIdx As Integer
		Dim ZCrit, ZTwo As Double
		Dim J, K, M, G, WT As Integer
		Dim HalfN, Corr, N1, N2, P1, P2, R0, SE0, SE1, Diff, P2Null, P1Null As Double

		' ComputeGroupSizes fills ST.Ni, and N is then rebuilt as their total.
		Call LayoutBuilder5.ComputeGroupSizes(5, ST) 'Compute sum of N sample
		ST.N = 0
		For J = 1 To ST.NumGroups
			ST.N = ST.N + ST.Ni(J)
		Next J

		' NS(k) labels the k-th set, so the set at PSet index 5 is labelled NS(1), index 6 is
		' labelled NS(2), and so on.
		Dim NS(11) As String

		NS(0) = ""
		NS(1) = StringTable.GetResourceString(1453580)
		NS(2) = StringTable.GetResourceString(3505)
		NS(3) = StringTable.GetResourceString(3485)
		NS(4) = StringTable.GetResourceString(3465)
		NS(5) = StringTable.GetResourceString(3428)
		NS(6) = StringTable.GetResourceString(264510)
		NS(7) = StringTable.GetResourceString(124839)
		NS(8) = StringTable.GetResourceString(124833)
		NS(9) = StringTable.GetResourceString(276827)
		NS(10) = StringTable.GetResourceString(271094)
		NS(11) = StringTable.GetResourceString(276830)

		LabIdx = 0
		ReDim ST.P(ST.NumGroups)
		ReDim ST.Gcnt(ST.NumGroups)
		ReDim ST.SetLab(ST.NumGroups)
		SetIdx = -1

		' Flattens sets into groups. A set K with NGroups(K) = 3 adds three consecutive groups
		' that share PSet(K), labelled with the set label plus 1, 2 and 3, each with Gcnt 3. The
		' total of NGroups must not exceed NumGroups, because P holds only that many groups.
		For K = 5 To ST.MaxSets

			SetIdx = SetIdx + 1

			If ST.NGroups(K) > 1 Then

				' Adds to the existing count rather than starting from zero.
				ST.MultipleTreatmentSets = ST.MultipleTreatmentSets + 1

			End If

			For M = 1 To ST.NGroups(K)

				LabIdx = LabIdx + 1
				ST.P(LabIdx) = ST.PSet(K)
				ST.SetLab(LabIdx) = NS(SetIdx + 1)

				If ST.NGroups(K) > 1 Then

					ST.SetLab(LabIdx) = ST.SetLab(LabIdx) & M

				End If

				ST.Gcnt(LabIdx) = ST.NGroups(K)

			Next M

		Next K

		ReDim ST.PowerCalc(ST.NumGroups)

		' Option 1 divides alpha by the number of comparisons with group 1, so 0.05 with 5 groups
		' gives 0.0125. Option 2 divides by a caller-supplied count. Any other option leaves
		' CP.AdjAlpha unchanged.
		Select Case CP.BonferroniOption

			Case 0

				CP.AdjAlpha = ST.Alpha

			Case 1

				CP.AdjAlpha = ST.Alpha / (ST.NumGroups - 1)

			Case 2

				CP.AdjAlpha = ST.Alpha / CP.BonferroniValue

		End Select

		ST.AdjAlpha = CP.AdjAlpha

		ZTwo = DistributionFunctions.InverseNormalNewtonRefined(CP.AdjAlpha / ST.Sides)

		' AltHypo 1 and 2 are one-sided and give the same critical value after Abs, for example
		' 1.645 for 0.05. Case 3 splits alpha over ST.Sides, giving 1.96 for 0.05 with two sides.
		' An unmatched AltHypo leaves AlphaTail at 0.
		Select Case CP.AltHypo

			Case 1

				AlphaTail = ST.AdjAlpha

			Case 2

				AlphaTail = 1 - ST.AdjAlpha

			Case 3

				AlphaTail = ST.AdjAlpha / ST.Sides

		End Select

		ZCrit = DistributionFunctions.InverseNormalNewtonRefined(AlphaTail)
		ZCrit = System.Math.Abs(ZCrit)

		For G = 2 To ST.NumGroups

			P1 = ST.P(1)

			P2 = ST.P(G)

			R0 = ST.R0

			N1 = ST.Ni(1)

			N2 = ST.Ni(G)

			' Corr is always 0 below, so this term drops out of every power formula.
			HalfN = (1 / N2 + 1 / N1) * 0.5

			' The normal approximation runs when either group is larger than MaxNExactPower, or
			' when ForceApprox or CalcApproxPower is nonzero; otherwise only the marker is stored.
			If (CP.MaxNExactPower < N2 Or CP.MaxNExactPower < N1) Or CP.ForceApprox Or CP.CalcApproxPower Then 'Normal Approx

				' Flags that the approximation was used because of sample size, not because it was
				' requested.
				If CP.CalcApproxPower = 0 And (CP.MaxNExactPower < N2 Or CP.MaxNExactPower < N1) Then

					CP.ApproxUsedForExact = 1

				End If

				WT = CP.WhichTest

				' Obtains the proportions P2Null and P1Null, which feed the standard error under
				' the null; SE1 uses the actual proportions instead.
				Call PowerCalculator24.SolveOddsRatioBounds(1, N2, N1, P2, P1, R0, P2Null, P1Null)

				SE0 = PowerCalculator24.ComputeStandardError2(P2Null, P1Null, N2, N1, R0)

				SE1 = PowerCalculator24.ComputeStandardError2(P2, P1, N2, N1, R0)

				' Distance of P2 from R0 times P1; it is zero when the groups satisfy the null
				' ratio exactly.
				Diff = P2 - P1 * R0

				Corr = 0

				If CP.WhichTest = 6 Then

					' Test 6 inflates the null standard error by the square root of N/(N-1) over
					' the combined size, about 1.005 for two groups of 50.
					SE0 = SE0 * System.Math.Sqrt(System.Math.Abs((N2 + N1) / (N2 + N1 - 1)))

				End If

				' Case 1 gives the upper-tail power and case 2 the lower-tail power, computed
				' through its beta. The default adds both tails.
				Select Case CP.AltHypo

					Case 1

						CP.T(CP.WhichTest).PowerTrial = DistributionFunctions.NormalCdf2((Diff - Corr * HalfN - ZCrit * SE0) / SE1)
						CP.T(CP.WhichTest).BetaTrial = 1 - CP.T(CP.WhichTest).PowerTrial

					Case 2

						CP.T(CP.WhichTest).BetaTrial = DistributionFunctions.NormalCdf2((Diff + Corr * HalfN + ZCrit * SE0) / SE1)
						CP.T(CP.WhichTest).PowerTrial = 1 - CP.T(CP.WhichTest).BetaTrial

					Case Else

						CP.T(CP.WhichTest).PowerTrial = DistributionFunctions.NormalCdf2((Diff - Corr * HalfN - ZCrit * SE0) / SE1) + 1 - DistributionFunctions.NormalCdf2((Diff + Corr * HalfN + ZCrit * SE0) / SE1)
						CP.T(CP.WhichTest).BetaTrial = 1 - CP.T(CP.WhichTest).PowerTrial

				End Select

				' The approximation produces no actual alpha, so the marker is stored instead.
				CP.T(CP.WhichTest).ActAlpha = -1.7E+308

				ST.PowerCalc(G) = CP.T(CP.WhichTest).PowerTrial

			Else

				ST.PowerCalc(G) = -1.7E+308

			End If

		Next G

	End Sub
	
	
	''' <summary>
	''' Performs the same steps as ComputeGroupPowers, filling P, SetLab, Gcnt and PowerCalc for
	''' groups 2 to NumGroups and recording trial power and beta in CP.T for the current test.
	''' </summary>
	Private Sub ComputeGroupPowersAlt(ByRef CP As WinRatioTypes.MCcntlPropType, ByRef ST As WinRatioTypes.MCcntlPropDetailType)

		Dim AlphaTail As Double
		Dim LabIdx, SetIdx As Integer
		Dim ZCrit, ZTwo As Double
		Dim J, K, M, G, WT As Integer
		Dim HalfN, Corr, N1, N2, P1, P2, R0, SE0, SE1, Diff, P2Null, P1Null As Double

		Dim NS(11) As String

		Call LayoutBuilder5.ComputeGroupSizes(5, ST) 'Compute sum of N sample
		ST.N = 0
		For J = 1 To ST.NumGroups
			ST.N = ST.N + ST.Ni(J)
		Next J

		NS(0) = ""
		NS(1) = StringTable.GetResourceString(1453580)
		NS(2) = StringTable.GetResourceString(3505)
		NS(3) = StringTable.GetResourceString(3485)
		NS(4) = StringTable.GetResourceString(3465)
		NS(5) = StringTable.GetResourceString(3428)
		NS(6) = StringTable.GetResourceString(264510)
		NS(7) = StringTable.GetResourceString(124839)
		NS(8) = StringTable.GetResourceString(124833)
		NS(9) = StringTable.GetResourceString(276827)
		NS(10) = StringTable.GetResourceString(271094)
		NS(11) = StringTable.GetResourceString(276830)

		LabIdx = 0
		ReDim ST.P(ST.NumGroups)
		ReDim ST.Gcnt(ST.NumGroups)
		ReDim ST.SetLab(ST.NumGroups)
		SetIdx = -1

		' Uses the same set-to-group expansion as ComputeGroupPowers, and MultipleTreatmentSets
		' again accumulates.
		For K = 5 To ST.MaxSets

			SetIdx = SetIdx + 1

			If ST.NGroups(K) > 1 Then

				ST.MultipleTreatmentSets = ST.MultipleTreatmentSets + 1

			End If

			For M = 1 To ST.NGroups(K)

				LabIdx = LabIdx + 1
				ST.P(LabIdx) = ST.PSet(K)
				ST.SetLab(LabIdx) = NS(SetIdx + 1)

				If ST.NGroups(K) > 1 Then

					ST.SetLab(LabIdx) = ST.SetLab(LabIdx) & M

				End If

				ST.Gcnt(LabIdx) = ST.NGroups(K)

			Next M

		Next K

		ReDim ST.PowerCalc(ST.NumGroups)

		Select Case CP.BonferroniOption

			Case 0

				CP.AdjAlpha = ST.Alpha

			Case 1

				CP.AdjAlpha = ST.Alpha / (ST.NumGroups - 1)

			Case 2

				CP.AdjAlpha = ST.Alpha / CP.BonferroniValue

		End Select

		ST.AdjAlpha = CP.AdjAlpha

		ZTwo = DistributionFunctions.InverseNormalNewtonRefined(CP.AdjAlpha / ST.Sides)

		Select Case CP.AltHypo

			Case 1

				AlphaTail = ST.AdjAlpha

			Case 2

				AlphaTail = 1 - ST.AdjAlpha

			Case 3

				AlphaTail = ST.AdjAlpha / ST.Sides

		End Select

		ZCrit = DistributionFunctions.InverseNormalNewtonRefined(AlphaTail)
		ZCrit = System.Math.Abs(ZCrit)

		For G = 2 To ST.NumGroups

			P1 = ST.P(1)

			P2 = ST.P(G)

			R0 = ST.R0

			N1 = ST.Ni(1)

			N2 = ST.Ni(G)

			HalfN = (1 / N2 + 1 / N1) * 0.5

			' Applies the same condition for the normal approximation; groups outside it receive
			' the marker.
			If (CP.MaxNExactPower < N2 Or CP.MaxNExactPower < N1) Or CP.ForceApprox Or CP.CalcApproxPower Then

				If CP.CalcApproxPower = 0 And (CP.MaxNExactPower < N2 Or CP.MaxNExactPower < N1) Then

					CP.ApproxUsedForExact = 1

				End If

				WT = CP.WhichTest

				Call PowerCalculator24.SolveOddsRatioBounds(1, N2, N1, P2, P1, R0, P2Null, P1Null)

				SE0 = PowerCalculator24.ComputeStandardError2(P2Null, P1Null, N2, N1, R0)

				SE1 = PowerCalculator24.ComputeStandardError2(P2, P1, N2, N1, R0)

				Diff = P2 - P1 * R0

				Corr = 0

				' Applies the finite-sample inflation of the null standard error for test 6.
				If CP.WhichTest = 6 Then

					SE0 = SE0 * System.Math.Sqrt(System.Math.Abs((N2 + N1) / (N2 + N1 - 1)))

				End If

				Select Case CP.AltHypo

					Case 1

						CP.T(CP.WhichTest).PowerTrial = DistributionFunctions.NormalCdf2((Diff - Corr * HalfN - ZCrit * SE0) / SE1)
						CP.T(CP.WhichTest).BetaTrial = 1 - CP.T(CP.WhichTest).PowerTrial

					Case 2

						CP.T(CP.WhichTest).BetaTrial = DistributionFunctions.NormalCdf2((Diff + Corr * HalfN + ZCrit * SE0) / SE1)
						CP.T(CP.WhichTest).PowerTrial = 1 - CP.T(CP.WhichTest).BetaTrial

					Case Else

						CP.T(CP.WhichTest).PowerTrial = DistributionFunctions.NormalCdf2((Diff - Corr * HalfN - ZCrit * SE0) / SE1) + 1 - DistributionFunctions.NormalCdf2((Diff + Corr * HalfN + ZCrit * SE0) / SE1)
						CP.T(CP.WhichTest).BetaTrial = 1 - CP.T(CP.WhichTest).PowerTrial

				End Select

				CP.T(CP.WhichTest).ActAlpha = -1.7E+308

				ST.PowerCalc(G) = CP.T(CP.WhichTest).PowerTrial

			Else

				ST.PowerCalc(G) = -1.7E+308

			End If

		Next G

	End Sub
	
	
	''' <summary>
	''' Computes power for one comparison, group GCnt against group 1, and stores it only in
	''' ST.PowerCalc(GCnt), leaving CP.T untouched. ST.Ni must already be filled and PowerCalc
	''' already sized, since neither is set up here.
	''' </summary>
	Private Sub ComputePairPower(ByRef GCnt As Integer, ByRef CP As WinRatioTypes.MCcntlPropType, ByRef ST As WinRatioTypes.MCcntlPropDetailType)

		' N covers only the two compared groups, so sizes 40 and 60 give 100.
		ST.N = ST.Ni(1) + ST.Ni(GCnt)

		Dim AlphaTail, BetaV, HalfN, Corr As Double
		Dim LabIdx, SetIdx As Integer
		Dim N1, N2, P1, P2, R0, Pow, SE0, SE1, ZCrit, Diff, ZTwo As Double
		Dim K, M, WT As Integer
		Dim P2Null, P1Null As Double

		Dim NS(11) As String

		NS(0) = ""
		NS(1) = StringTable.GetResourceString(1453580)
		NS(2) = StringTable.GetResourceString(3505)
		NS(3) = StringTable.GetResourceString(3485)
		NS(4) = StringTable.GetResourceString(3465)
		NS(5) = StringTable.GetResourceString(3428)
		NS(6) = StringTable.GetResourceString(264510)
		NS(7) = StringTable.GetResourceString(124839)
		NS(8) = StringTable.GetResourceString(124833)
		NS(9) = StringTable.GetResourceString(276827)
		NS(10) = StringTable.GetResourceString(271094)
		NS(11) = StringTable.GetResourceString(276830)

		LabIdx = 0
		' Rebuilds P, Gcnt and SetLab so that P(GCnt) is current. The parameter GCnt is a group
		' index, separate from the ST.Gcnt array.
		ReDim ST.P(ST.NumGroups)
		ReDim ST.Gcnt(ST.NumGroups)
		ReDim ST.SetLab(ST.NumGroups)
		SetIdx = -1

		For K = 5 To ST.MaxSets

			SetIdx = SetIdx + 1

			If ST.NGroups(K) > 1 Then

				ST.MultipleTreatmentSets = ST.MultipleTreatmentSets + 1

			End If

			For M = 1 To ST.NGroups(K)

				LabIdx = LabIdx + 1
				ST.P(LabIdx) = ST.PSet(K)
				ST.SetLab(LabIdx) = NS(SetIdx + 1)

				If ST.NGroups(K) > 1 Then

					ST.SetLab(LabIdx) = ST.SetLab(LabIdx) & M

				End If

				ST.Gcnt(LabIdx) = ST.NGroups(K)

			Next M

		Next K

		' The adjustment still uses NumGroups - 1 comparisons, although only one pair is evaluated
		' here.
		Select Case CP.BonferroniOption

			Case 0

				CP.AdjAlpha = ST.Alpha

			Case 1

				CP.AdjAlpha = ST.Alpha / (ST.NumGroups - 1)

			Case 2

				CP.AdjAlpha = ST.Alpha / CP.BonferroniValue

		End Select

		ST.AdjAlpha = CP.AdjAlpha

		ZTwo = DistributionFunctions.InverseNormalNewtonRefined(CP.AdjAlpha / ST.Sides)

		Select Case CP.AltHypo

			Case 1

				AlphaTail = ST.AdjAlpha

			Case 2

				AlphaTail = 1 - ST.AdjAlpha

			Case 3

				AlphaTail = ST.AdjAlpha / ST.Sides

		End Select

		ZCrit = DistributionFunctions.InverseNormalNewtonRefined(AlphaTail)
		ZCrit = System.Math.Abs(ZCrit)

		P1 = ST.P(1)

		P2 = ST.P(GCnt)

		R0 = ST.R0

		N1 = ST.Ni(1)

		N2 = ST.Ni(GCnt)

		HalfN = (1 / N2 + 1 / N1) * 0.5

		' Holds the "not computed" marker until a branch assigns a value.
		Pow = -1.7E+308
		BetaV = -1.7E+308

		If (CP.MaxNExactPower < N2 Or CP.MaxNExactPower < N1) Or CP.ForceApprox Or CP.CalcApproxPower Then

			If CP.CalcApproxPower = 0 And (CP.MaxNExactPower < N2 Or CP.MaxNExactPower < N1) Then

				CP.ApproxUsedForExact = 1

			End If

			WT = CP.WhichTest

			Call PowerCalculator24.SolveOddsRatioBounds(1, N2, N1, P2, P1, R0, P2Null, P1Null)

			SE0 = PowerCalculator24.ComputeStandardError2(P2Null, P1Null, N2, N1, R0)

			SE1 = PowerCalculator24.ComputeStandardError2(P2, P1, N2, N1, R0)

			Diff = P2 - P1 * R0

			Corr = 0

			If CP.WhichTest = 6 Then

				SE0 = SE0 * System.Math.Sqrt(System.Math.Abs((N2 + N1) / (N2 + N1 - 1)))

			End If

			Select Case CP.AltHypo

				Case 1

					Pow = DistributionFunctions.NormalCdf2((Diff - Corr * HalfN - ZCrit * SE0) / SE1)

				Case 2

					' Lower-tail power is written directly as the complement of the upper-bound
					' probability.
					Pow = 1 - DistributionFunctions.NormalCdf2((Diff + Corr * HalfN + ZCrit * SE0) / SE1)

				Case Else

					Pow = DistributionFunctions.NormalCdf2((Diff - Corr * HalfN - ZCrit * SE0) / SE1) + 1 - DistributionFunctions.NormalCdf2((Diff + Corr * HalfN + ZCrit * SE0) / SE1)

			End Select

			ST.PowerCalc(GCnt) = Pow

		Else

			' Outside the approximation no power is computed, so the marker is stored.
			Pow = -1.7E+308
			ST.PowerCalc(GCnt) = Pow

		End If

	End Sub
End Module
