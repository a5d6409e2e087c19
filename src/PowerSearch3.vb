' Turns one column of a results matrix into an MCcntlPropDetailType and computes approximate power
' for comparing group 1 against other groups. LoadDetailFromMatrix fills the detail record from
' fixed matrix rows. ComputeGroupPower and ComputeGroupPowerBasic run the same steps: they expand
' sets 5..MaxSets into individual groups, fix the adjusted alpha, then score group 1 against every
' later group. ComputePairPower scores group 1 against one chosen group only. All three write
' AdjAlpha, ApproxUsedForExact and PowerCalc entries back into the shared records, and a
' comparison that does not take the approximate path gets -1.7E+308 instead of a power.
Option Strict Off
Option Explicit On
Partial Module PowerSearch3

	''' <summary>
	''' Reads one column of results by fixed row: rows 1 to 4 give Power, Alpha, N and NBase, row 16
	''' gives DU, row 29 gives DL, and rows 5 through MaxSets give the per-set values. The two
	''' counters are reset to zero and both bounds to -1.7E+308 on every call.
	''' </summary>
	Private Sub LoadDetailFromMatrix(ByRef iterationCount As Integer, ByRef stepCount As Integer, ByRef column As Integer, ByRef lowerValue As Double, ByRef upperValue As Double, ByRef detail As WinRatioTypes.MCcntlPropDetailType, ByRef results(,) As Double)
		iterationCount = 0
		stepCount = 0
		lowerValue = -1.7E+308
		upperValue = -1.7E+308
		detail.Power = results(1, column)
		detail.Alpha = results(2, column)
		detail.N = results(3, column)
		detail.NBase = results(4, column)
		detail.DU = results(16, column)
		detail.DL = results(29, column)
		' ReDim discards any earlier PSet and sizes it 0..MaxSets. Slots 0 to 4 stay zero, which
		' matches the power methods, whose set loops also start at 5.
		ReDim detail.PSet(detail.MaxSets)
		For i As Integer = 5 To detail.MaxSets
			detail.PSet(i) = results(i, column)
		Next i
	End Sub

	''' <summary>
	''' Scores group 1 against each group 2..NumGroups and stores the result in PowerCalc(g).
	''' PowerCalc(1) keeps the zero left by ReDim, and both records are updated in place.
	''' </summary>
	Private Sub ComputeGroupPower(ByRef control As WinRatioTypes.MCcntlPropType, ByRef detail As WinRatioTypes.MCcntlPropDetailType)
		Dim groupIndex, setIndex, groupNo, setNo, memberNo As Integer
		Dim setLabels() As String
		Dim zAlpha, zLower, zUpper, avgInvN, shift, oneMinusAlpha As Double
		Dim n1, n2, p1, p2, deltaL, deltaU As Double
		Dim seLower, seUpper, seNullLower, seNullUpper As Double
		Dim zU, zL, diffLower, diffUpper, beta, power As Double
		Dim pL1, pL2, pU1, pU2 As Double

		' After this call Ni(1..NumGroups) is read as the group sizes and summed into N, so the
		' call must come before the sum.
		Call LayoutBuilder5.ComputeGroupSizes(5, detail)

		detail.N = 0
		For groupNo = 1 To detail.NumGroups
			detail.N = detail.N + detail.Ni(groupNo)
		Next groupNo

		' Index 0 is a placeholder: set s takes labels(s - 4), so set 5 uses labels(1) and set 15
		' would use labels(11), the last entry.
		Dim labels() As String = {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), _
						  StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}
		setLabels = labels

		' Sets are expanded in order, and each set s contributes NGroups(s) consecutive groups
		' that share probability PSet(s). For example, NGroups(5)=1 and NGroups(6)=2 give group 1
		' from set 5 and groups 2 and 3 from set 6, labelled labels(2) with 1 and 2 appended. The
		' NGroups total must not exceed NumGroups, since P, Gcnt and SetLab are sized to it.
		groupIndex = 0
		ReDim detail.P(detail.NumGroups)
		ReDim detail.Gcnt(detail.NumGroups)
		ReDim detail.SetLab(detail.NumGroups)
		setIndex = -1
		For setNo = 5 To detail.MaxSets
			setIndex = setIndex + 1

			If detail.NGroups(setNo) > 1 Then
				' This is incremented and never reset here, so it counts multi-group sets across
				' every call made on the same detail record.
				detail.MultipleTreatmentSets = detail.MultipleTreatmentSets + 1
			End If

			For memberNo = 1 To detail.NGroups(setNo)
				groupIndex = groupIndex + 1
				detail.P(groupIndex) = detail.PSet(setNo)
				detail.SetLab(groupIndex) = setLabels(setIndex + 1)
				If detail.NGroups(setNo) > 1 Then
					detail.SetLab(groupIndex) = detail.SetLab(groupIndex) + memberNo.ToString()
				End If
				detail.Gcnt(groupIndex) = detail.NGroups(setNo)
			Next memberNo
		Next setNo

		ReDim detail.PowerCalc(detail.NumGroups)

		' Option 1 spreads alpha over the NumGroups - 1 comparisons; for example, alpha 0.05 with
		' 3 groups gives 0.025. Option 2 divides by BonferroniValue. Any other option leaves
		' AdjAlpha as it was on entry.
		Select Case control.BonferroniOption
			Case 0
				control.AdjAlpha = detail.Alpha
			Case 1
				control.AdjAlpha = detail.Alpha / (detail.NumGroups - 1)
			Case 2
				control.AdjAlpha = (detail.Alpha / control.BonferroniValue)
		End Select

		detail.AdjAlpha = control.AdjAlpha

		zAlpha = DistributionFunctions.InverseNormalNewtonRefined(control.AdjAlpha)
		zAlpha = System.Math.Abs(zAlpha)

		For groupNo = 2 To detail.NumGroups

			p1 = detail.P(1)
			p2 = detail.P(groupNo)
			deltaU = detail.DU
			deltaL = detail.DL

			n1 = detail.Ni(1)
			n2 = detail.Ni(groupNo)
			avgInvN = ((1.0# / n2) + (1.0# / n1)) * 0.5

			oneMinusAlpha = 1.0# - control.AdjAlpha
			zUpper = DistributionFunctions.InverseNormalNewtonRefined(oneMinusAlpha)
			zLower = DistributionFunctions.InverseNormalNewtonRefined(control.AdjAlpha)
			avgInvN = ((1.0# / n2) + (1.0# / n1)) * 0.5

			' The two critical values are forced to opposite signs, zUpper positive and zLower
			' negative, whichever sign InverseNormalNewtonRefined returns.
			zUpper = System.Math.Abs(zUpper)
			zLower = -System.Math.Abs(zLower)

			' The approximate path runs when either group exceeds MaxNExactPower or when
			' ForceApprox or CalcApproxPower is set; with Option Strict Off the numeric flags join
			' the Or directly. ApproxUsedForExact marks that size alone forced it: for example,
			' MaxNExactPower 200 with n1 = 250 and CalcApproxPower 0 sets it to 1.
			If control.MaxNExactPower < n2 Or control.MaxNExactPower < n1 Or control.ForceApprox Or control.CalcApproxPower Then
				If control.CalcApproxPower = 0 And (control.MaxNExactPower < n2 Or control.MaxNExactPower < n1) Then
					control.ApproxUsedForExact = 1
				End If
				' Each bound, DU then DL, yields its own pair of probabilities, which feed the
				' standard error at that bound. The null errors instead use p2 and p1 with the
				' same bound.
				Call PowerCalculator24.SolveOddsRatioBounds(1, n2, n1, p2, p1, deltaU, pU1, pU2)
				Call PowerCalculator24.SolveOddsRatioBounds(1, n2, n1, p2, p1, deltaL, pL1, pL2)
				seUpper = PowerCalculator24.ComputeStandardError2(pU1, pU2, n2, n1, deltaU)
				seLower = PowerCalculator24.ComputeStandardError2(pL1, pL2, n2, n1, deltaL)
				seNullUpper = PowerCalculator24.ComputeStandardError2(p2, p1, n2, n1, deltaU)
				seNullLower = PowerCalculator24.ComputeStandardError2(p2, p1, n2, n1, deltaL)
				' Each distance is p2 - p1 * delta; for example, p1 0.4, p2 0.5 and DU 1.5 give
				' 0.5 - 0.6 = -0.1.
				diffUpper = p2 - (p1) * (deltaU)
				diffLower = p2 - (p1) * (deltaL)
				shift = 0.0#
				' For test 6 both bound errors are scaled by sqrt(N/(N-1)) with N = n1 + n2; for
				' n1 = n2 = 50 that is sqrt(100/99), about 1.005.
				If control.WhichTest = 6 Then
					seUpper = (seUpper) * System.Math.Sqrt(System.Math.Abs((n2 + n1) / (n2 + n1 - 1)))
					seLower = (seLower) * System.Math.Sqrt(System.Math.Abs((n2 + n1) / (n2 + n1 - 1)))
				End If

				' shift is zero here, so zU reduces to (diffUpper + zUpper*seUpper)/seNullUpper,
				' and zL takes the same form with zLower and the DL terms.
				zU = (diffUpper + (shift) * avgInvN + (zUpper) * (seUpper)) / seNullUpper
				zL = (diffLower - (shift) * avgInvN + (zLower) * (seLower)) / seNullLower

				' Power is the NormalCdf2 value at zL minus that at zU. It is then clamped so a
				' negative difference becomes 0 and anything above 1 becomes 1.
				power = DistributionFunctions.NormalCdf2(zL) - DistributionFunctions.NormalCdf2(zU)

				If power < 0 Then
					power = 0
				End If
				If power > 1 Then
					power = 1
				End If
				beta = 1 - power
				' T(WhichTest) is overwritten on every pass, so after the loop it holds the last
				' group's power and beta, and ActAlpha holds -1.7E+308.
				control.T(control.WhichTest).PowerTrial = power
				control.T(control.WhichTest).BetaTrial = beta
				control.T(control.WhichTest).ActAlpha = -1.7E+308

				detail.PowerCalc(groupNo) = control.T(control.WhichTest).PowerTrial
			Else
				' A comparison that skips the approximate path gets -1.7E+308 in PowerCalc instead
				' of a power.
				detail.PowerCalc(groupNo) = -1.7E+308
			End If
		Next groupNo
	End Sub

	''' <summary>
	''' Runs the same steps as ComputeGroupPower on the same records and so gives the same results
	''' for the same input.
	''' </summary>
	Private Sub ComputeGroupPowerBasic(ByRef control As WinRatioTypes.MCcntlPropType, ByRef detail As WinRatioTypes.MCcntlPropDetailType)
		Dim groupIndex, setIndex, groupNo, setNo, memberNo As Integer
		Dim setLabels() As String
		Dim zAlpha, zLower, zUpper, avgInvN, shift, oneMinusAlpha As Double
		Dim n1, n2, p1, p2, deltaL, deltaU As Double
		Dim seLower, seUpper, seNullLower, seNullUpper As Double
		Dim zU, zL, diffLower, diffUpper, beta, power As Double
		Dim pL1, pL2, pU1, pU2 As Double

		Call LayoutBuilder5.ComputeGroupSizes(5, detail)

		detail.N = 0
		For groupNo = 1 To detail.NumGroups
			detail.N = detail.N + detail.Ni(groupNo)
		Next groupNo

		Dim labels() As String = {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), _
						  StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}
		setLabels = labels

		groupIndex = 0
		ReDim detail.P(detail.NumGroups)
		ReDim detail.Gcnt(detail.NumGroups)
		ReDim detail.SetLab(detail.NumGroups)
		setIndex = -1
		For setNo = 5 To detail.MaxSets
			setIndex = setIndex + 1

			If detail.NGroups(setNo) > 1 Then
				detail.MultipleTreatmentSets = detail.MultipleTreatmentSets + 1
			End If

			For memberNo = 1 To detail.NGroups(setNo)
				groupIndex = groupIndex + 1
				detail.P(groupIndex) = detail.PSet(setNo)
				detail.SetLab(groupIndex) = setLabels(setIndex + 1)
				If detail.NGroups(setNo) > 1 Then
					detail.SetLab(groupIndex) = detail.SetLab(groupIndex) + memberNo.ToString()
				End If
				detail.Gcnt(groupIndex) = detail.NGroups(setNo)
			Next memberNo
		Next setNo

		ReDim detail.PowerCalc(detail.NumGroups)

		Select Case control.BonferroniOption
			Case 0
				control.AdjAlpha = detail.Alpha
			Case 1
				control.AdjAlpha = detail.Alpha / (detail.NumGroups - 1)
			Case 2
				control.AdjAlpha = (detail.Alpha / control.BonferroniValue)
		End Select

		detail.AdjAlpha = control.AdjAlpha

		zAlpha = DistributionFunctions.InverseNormalNewtonRefined(control.AdjAlpha)
		zAlpha = System.Math.Abs(zAlpha)

		For groupNo = 2 To detail.NumGroups

			p1 = detail.P(1)
			p2 = detail.P(groupNo)
			deltaU = detail.DU
			deltaL = detail.DL

			n1 = detail.Ni(1)
			n2 = detail.Ni(groupNo)
			avgInvN = ((1.0# / n2) + (1.0# / n1)) * 0.5

			oneMinusAlpha = 1.0# - control.AdjAlpha
			zUpper = DistributionFunctions.InverseNormalNewtonRefined(oneMinusAlpha)
			zLower = DistributionFunctions.InverseNormalNewtonRefined(control.AdjAlpha)
			avgInvN = ((1.0# / n2) + (1.0# / n1)) * 0.5

			zUpper = System.Math.Abs(zUpper)
			zLower = -System.Math.Abs(zLower)

			If control.MaxNExactPower < n2 Or control.MaxNExactPower < n1 Or control.ForceApprox Or control.CalcApproxPower Then
				If control.CalcApproxPower = 0 And (control.MaxNExactPower < n2 Or control.MaxNExactPower < n1) Then
					control.ApproxUsedForExact = 1
				End If
				Call PowerCalculator24.SolveOddsRatioBounds(1, n2, n1, p2, p1, deltaU, pU1, pU2)
				Call PowerCalculator24.SolveOddsRatioBounds(1, n2, n1, p2, p1, deltaL, pL1, pL2)
				seUpper = PowerCalculator24.ComputeStandardError2(pU1, pU2, n2, n1, deltaU)
				seLower = PowerCalculator24.ComputeStandardError2(pL1, pL2, n2, n1, deltaL)
				seNullUpper = PowerCalculator24.ComputeStandardError2(p2, p1, n2, n1, deltaU)
				seNullLower = PowerCalculator24.ComputeStandardError2(p2, p1, n2, n1, deltaL)
				diffUpper = p2 - (p1) * (deltaU)
				diffLower = p2 - (p1) * (deltaL)
				shift = 0.0#
				If control.WhichTest = 6 Then
					seUpper = (seUpper) * System.Math.Sqrt(System.Math.Abs((n2 + n1) / (n2 + n1 - 1)))
					seLower = (seLower) * System.Math.Sqrt(System.Math.Abs((n2 + n1) / (n2 + n1 - 1)))
				End If

				zU = (diffUpper + (shift) * avgInvN + (zUpper) * (seUpper)) / seNullUpper
				zL = (diffLower - (shift) * avgInvN + (zLower) * (seLower)) / seNullLower

				power = DistributionFunctions.NormalCdf2(zL) - DistributionFunctions.NormalCdf2(zU)

				If power < 0 Then
					power = 0
				End If
				If power > 1 Then
					power = 1
				End If
				beta = 1 - power
				control.T(control.WhichTest).PowerTrial = power
				control.T(control.WhichTest).BetaTrial = beta
				control.T(control.WhichTest).ActAlpha = -1.7E+308

				detail.PowerCalc(groupNo) = control.T(control.WhichTest).PowerTrial
			Else
				detail.PowerCalc(groupNo) = -1.7E+308
			End If
		Next groupNo
	End Sub

	''' <summary>
	''' Scores only group 1 against group pairIndex and sets N to the sum of those two sizes. It
	''' neither calls ComputeGroupSizes nor resizes PowerCalc, so Ni and PowerCalc must already
	''' cover pairIndex.
	''' </summary>
	Private Sub ComputePairPower(ByRef pairIndex As Integer, ByRef control As WinRatioTypes.MCcntlPropType, ByRef detail As WinRatioTypes.MCcntlPropDetailType)
		Dim groupIndex, setIndex, setNo, memberNo As Integer
		Dim setLabels() As String
		Dim unusedValue, avgInvN, shift, power, oneMinusAlpha As Double
		Dim n1, n2, p1, p2, deltaL, deltaU As Double
		Dim zUpper, zLower As Double
		Dim seUpper, seLower, seNullUpper, seNullLower As Double
		Dim diffUpper, diffLower, zU, zL As Double
		Dim pL1, pL2, pU1, pU2 As Double

		detail.N = detail.Ni(1) + detail.Ni(pairIndex)
		Dim labels() As String = {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), _
						  StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}
		setLabels = labels

		groupIndex = 0
		ReDim detail.P(detail.NumGroups)
		ReDim detail.Gcnt(detail.NumGroups)
		ReDim detail.SetLab(detail.NumGroups)
		setIndex = -1
		For setNo = 5 To detail.MaxSets
			setIndex = setIndex + 1
			If detail.NGroups(setNo) > 1 Then
				detail.MultipleTreatmentSets = detail.MultipleTreatmentSets + 1
			End If
			For memberNo = 1 To detail.NGroups(setNo)
				groupIndex = groupIndex + 1
				detail.P(groupIndex) = detail.PSet(setNo)
				detail.SetLab(groupIndex) = setLabels(setIndex + 1)
				If detail.NGroups(setNo) > 1 Then
					detail.SetLab(groupIndex) = detail.SetLab(groupIndex) + memberNo.ToString()
				End If
				detail.Gcnt(groupIndex) = detail.NGroups(setNo)
			Next memberNo
		Next setNo

		Select Case control.BonferroniOption
			Case 0
				control.AdjAlpha = detail.Alpha
			Case 1
				control.AdjAlpha = detail.Alpha / (detail.NumGroups - 1)
			Case 2
				control.AdjAlpha = (detail.Alpha / control.BonferroniValue)
		End Select

		detail.AdjAlpha = control.AdjAlpha

		' The critical values use detail.AdjAlpha, which was just copied from control.AdjAlpha, so
		' they match what the group loops would use.
		oneMinusAlpha = 1 - detail.AdjAlpha
		zUpper = DistributionFunctions.InverseNormalNewtonRefined(oneMinusAlpha)
		zLower = DistributionFunctions.InverseNormalNewtonRefined(detail.AdjAlpha)

		zUpper = System.Math.Abs(zUpper)
		zLower = -System.Math.Abs(zLower)

		p1 = detail.P(1)
		p2 = detail.P(pairIndex)
		deltaL = detail.DL
		deltaU = detail.DU

		n1 = detail.Ni(1)
		n2 = detail.Ni(pairIndex)
		avgInvN = ((1 / n2) + (1 / n1)) * 0.5

		' Both values start at -1.7E+308, the same value the else branch stores when no power is
		' computed.
		power = -1.7E+308
		unusedValue = -1.7E+308
		If control.MaxNExactPower < n2 Or control.MaxNExactPower < n1 Or control.ForceApprox Or control.CalcApproxPower Then
			If control.CalcApproxPower = 0 And (control.MaxNExactPower < n2 Or control.MaxNExactPower < n1) Then
				control.ApproxUsedForExact = 1
			End If
			Call PowerCalculator24.SolveOddsRatioBounds(1, n2, n1, p2, p1, deltaU, pU1, pU2)
			Call PowerCalculator24.SolveOddsRatioBounds(1, n2, n1, p2, p1, deltaL, pL1, pL2)
			seUpper = PowerCalculator24.ComputeStandardError2(pU1, pU2, n2, n1, deltaU)
			seLower = PowerCalculator24.ComputeStandardError2(pL1, pL2, n2, n1, deltaL)
			seNullUpper = PowerCalculator24.ComputeStandardError2(p2, p1, n2, n1, deltaU)
			seNullLower = PowerCalculator24.ComputeStandardError2(p2, p1, n2, n1, deltaL)
			diffUpper = p2 - (p1) * (deltaU)
			diffLower = p2 - (p1) * (deltaL)
			shift = 0
			If control.WhichTest = 6 Then
				seUpper = (seUpper) * System.Math.Sqrt(System.Math.Abs((n2 + n1) / (n2 + n1 - 1)))
				seLower = (seLower) * System.Math.Sqrt(System.Math.Abs((n2 + n1) / (n2 + n1 - 1)))
			End If

			zU = (diffUpper + (shift) * avgInvN + (zUpper) * (seUpper)) / seNullUpper

			zL = (diffLower - (shift) * avgInvN + (zLower) * (seLower)) / seNullLower

			' The difference is stored as computed: this method applies no 0..1 clamp and leaves
			' control.T untouched.
			power = DistributionFunctions.NormalCdf2(zL) - DistributionFunctions.NormalCdf2(zU)
			detail.PowerCalc(pairIndex) = power
		Else
			power = -1.7E+308
			detail.PowerCalc(pairIndex) = power
		End If
	End Sub
End Module
