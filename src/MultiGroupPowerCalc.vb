' Computes the power of a test of proportions in which each group from 2 up is compared with group
' 1, for a design whose groups may consist of clusters. One column of a parameter matrix is
' unpacked into the detail record. The power routines then expand the per-set parameters into
' per-group arrays of proportion, cluster size, subject count and label, and derive an adjusted
' alpha and a critical z. They shrink each group's subject count by a design effect and turn
' standard errors into power. ComputeGroupPower sizes PowerCalc and fills it for every group from
' 2 up, while ComputeGroupPowerAt recomputes one group and relies on Ni and PowerCalc already
' being set up.
Partial Module MultiGroupPowerCalc

	''' <summary>
	''' Reads a single column of detailedInput by fixed row positions: rows 1 to 4 hold power,
	''' alpha, total and base counts, rows 5 to MaxSets hold per-set proportions, and rows 16 and 17
	''' hold M and ICC. The two counts and two maxima are only reset here, and -1.7e308 is close to
	''' the lowest Double, so any real value compared against it is larger.
	''' </summary>
	Private Sub LoadDetailFromMatrix(ByRef firstCount As Integer, ByRef secondCount As Integer, ByRef column As Integer, ByRef firstMax As Double, ByRef secondMax As Double, ByRef detail As WinRatioTypes.MCcntlPropDetailType, ByRef detailedInput(,) As Double)
		firstCount = 0
		secondCount = 0
		firstMax = - 1.7e+308
		secondMax = - 1.7e+308
		detail.Power = detailedInput(1, column)
		detail.Alpha = detailedInput(2, column)
		detail.KTot = detailedInput(3, column)
		' KTot and N take the same row 3 value.
		detail.N = detailedInput(3, column)
		detail.KBase = detailedInput(4, column)
		detail.NBase = detail.KBase
		' PSet has slots 0 to MaxSets, but only 5 upward are filled, so each set's index equals
		' its matrix row and slots 0 to 4 stay zero.
		detail.PSet = New Double(detail.MaxSets) {}
		For i As Integer = 5 To detail.MaxSets
			detail.PSet(i) = detailedInput(i, column)
		Next i
		detail.M = detailedInput(16, column)
		detail.ICC = detailedInput(17, column)
	End Sub

	Private Sub ComputeGroupPower(ByRef test As WinRatioTypes.MCcntlPropType, ByRef detail As WinRatioTypes.MCcntlPropDetailType)

		Dim alphaTail As Double
		Dim groupCounter As Integer
		Dim setCounter As Integer
		Dim grp As Integer
		Dim i As Integer
		Dim nullSE As Double
		Dim altSE As Double
		Dim diff As Double
		Dim continuity As Double

		detail.NBase = detail.KBase

		' Ki is copied from detail.Ni only after this call, so the call has to come before that
		' loop.
		Call LayoutBuilder5.ComputeGroupSizes(5, detail)

		detail.KTot = 0
		' Per-group arrays use indices 1 to NumGroups, and slot 0 is unused except in NSi, where
		' it holds the total subject count.
		ReDim detail.Ki(detail.NumGroups)
		For grp = 1 To detail.NumGroups
			detail.Ki(grp) = detail.Ni(grp)
			detail.KTot = detail.KTot + detail.Ki(grp)
		Next grp

		Dim TempSetLab As String() = {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}
		groupCounter = 0
		ReDim detail.P(detail.NumGroups)
		ReDim detail.Mi(detail.NumGroups)
		ReDim detail.NSi(detail.NumGroups)
		ReDim detail.Gcnt(detail.NumGroups)
		ReDim detail.SetLab(detail.NumGroups)
		setCounter = - 1
		detail.NSi(0) = 0
		' Flattens the sets into groups in order, and every group of a set shares that set's
		' proportion and cluster size. For example, NGroups(5) = 1 and NGroups(6) = 2 give group 1
		' from set 5 and groups 2 and 3 from set 6. The NGroups values must not sum to more than
		' NumGroups, or groupCounter runs past the arrays sized above.
		For SetNum As Integer = 5 To detail.MaxSets
			setCounter = setCounter + 1
			If detail.NGroups(SetNum) > 1 Then
				detail.MultipleTreatmentSets = detail.MultipleTreatmentSets + 1
			End If
			For Cntr As Integer = 1 To detail.NGroups(SetNum)
				groupCounter = groupCounter + 1
				detail.P(groupCounter) = detail.PSet(SetNum)
				detail.Mi(groupCounter) = detail.MSet(SetNum)
				' An MSet value of -1 means the set has no cluster size of its own and takes the
				' common M.
				If detail.Mi(groupCounter) = - 1.0# Then
					detail.Mi(groupCounter) = detail.M
				End If
				' Subjects are cluster size times cluster count: for example, Mi = 20 and Ki = 10
				' give NSi = 200.
				detail.NSi(groupCounter) = detail.Mi(groupCounter) * detail.Ki(groupCounter)
				detail.NSi(0) = detail.NSi(0) + detail.NSi(groupCounter)
				' setCounter + 1 maps set 5 to label entry 1 and set 6 to entry 2, so the 12
				' entries cover sets 5 to 15. Groups of a multi-group set get a suffix, so set 6's
				' two groups are labelled with "1" and "2" appended.
				detail.SetLab(groupCounter) = TempSetLab(setCounter + 1)
				If detail.NGroups(SetNum) > 1 Then
					detail.SetLab(groupCounter) = detail.SetLab(groupCounter) & Cntr.ToString
				End If
				detail.Gcnt(groupCounter) = detail.NGroups(SetNum)
			Next Cntr
		Next SetNum

		ReDim detail.PowerCalc(detail.NumGroups)

		' BonGroups divides by the number of comparisons against group 1: for example, 0.05 with 4
		' groups gives about 0.0167. If no option matches, AdjAlpha keeps whatever value test
		' already held.
		If test.BonferroniOption = WinRatioTypes.BonCuts.BonNone Then
			test.AdjAlpha = detail.Alpha
		ElseIf test.BonferroniOption = WinRatioTypes.BonCuts.BonGroups Then
			test.AdjAlpha = detail.Alpha / (detail.NumGroups - 1)
		ElseIf test.BonferroniOption = WinRatioTypes.BonCuts.BonMore Then
			test.AdjAlpha = detail.Alpha / test.BonferroniValue
		End If
		detail.AdjAlpha = test.AdjAlpha

		' The one-sided cases use the whole adjusted alpha, while the two-sided case splits it by
		' Sides.
		If (test.AltHypo = WinRatioTypes.AltHypoCodes.GreaterThanHypo) Then
			alphaTail = detail.AdjAlpha
		ElseIf (test.AltHypo = WinRatioTypes.AltHypoCodes.LessThanHypo) Then
			alphaTail = 1.0# - detail.AdjAlpha
		ElseIf (test.AltHypo = WinRatioTypes.AltHypoCodes.NotEqualHypo) Then
			alphaTail = detail.AdjAlpha / detail.Sides
		End If
		Dim Z As Double = DistributionFunctions.InverseNormalNewtonRefined(alphaTail)
		' Abs makes Z positive whichever tail alphaTail lies in, so 1 - alpha and alpha lead to
		' the same critical magnitude, and the direction is restored through the signs in the z
		' bounds below.
		Z = Math.Abs(Z)

		' Group 1 is the reference and never gets a PowerCalc value of its own.
		For i = 2 To detail.NumGroups
			'( *** Begin Loop Through Group Specific Parameters *** )
			Dim TempP1 As Double = detail.P(1)
			Dim TempP As Double = detail.P(i)
			' Design effect 1 + (m - 1) * ICC shrinks both groups to effective sizes. For example,
			' m = 20 and ICC = 0.05 give 1.95, so 200 subjects count as about 102.6. The control
			' count is divided by its own design effect, built from Mi(1).
			Dim TDEF As Double = 1.0# + (detail.Mi(i) - 1.0#) * detail.ICC
			Dim TempN1 As Double = detail.NSi(1) / (1.0# + (detail.Mi(1) - 1.0#) * detail.ICC)
			Dim TempN As Double = detail.NSi(i) / TDEF

			' continuity is set to 0 in both test branches, so TempC never changes the z bounds.
			Dim TempC As Double = 0.5 * (1.0# / TempN + 1.0# / TempN1)

			If test.WhichTest = WinRatioTypes.Prop1TestCodes.TwoSample Then
				' The proportions are weighted by effective sizes: for example, n1 = 100 with p1 =
				' 0.3 and n = 100 with p = 0.5 give 0.4. The null SE uses this pooled value on
				' both sides, while the alternative SE uses each group's own proportion.
				Dim pooled As Double = (TempN1 * TempP1 + TempN * TempP) / (TempN + TempN1)
				nullSE = PowerCalculator24.ComputeStandardError2(pooled, pooled, TempN, TempN1, -1.0#)
				altSE = PowerCalculator24.ComputeStandardError2(TempP, TempP1, TempN, TempN1, -1.0#)
				diff = TempP - TempP1
				continuity = 0.0#
			ElseIf test.WhichTest = WinRatioTypes.Prop1TestCodes.PairedSample Then
				' For paired samples, the null and alternative standard errors are computed
				' identically.
				nullSE = PowerCalculator24.ComputeStandardError2(TempP, TempP1, TempN, TempN1, -1.0#)
				altSE = PowerCalculator24.ComputeStandardError2(TempP, TempP1, TempN, TempN1, -1.0#)
				diff = TempP - TempP1
				continuity = 0.0#
			End If

			' For example, diff = 0.2, Z = 1.645, nullSE = 0.07 and altSE = 0.069 give zLower =
			' (0.2 - 0.115) / 0.069, about 1.23, and NormalCdf2 of that is the power.
			If test.AltHypo = WinRatioTypes.AltHypoCodes.GreaterThanHypo Then
				Dim zLower As Double = (diff - continuity * TempC - Z * nullSE) / altSE
				test.T(test.WhichTest).PowerTrial = DistributionFunctions.NormalCdf2(zLower)
				test.T(test.WhichTest).BetaTrial = 1.0# - test.T(test.WhichTest).PowerTrial
			ElseIf test.AltHypo = WinRatioTypes.AltHypoCodes.LessThanHypo Then
				' For a lower-tail alternative, the CDF at the upper bound is taken as beta, and
				' power is its complement.
				Dim zUpper As Double = (diff + continuity * TempC + Z * nullSE) / altSE
				test.T(test.WhichTest).BetaTrial = DistributionFunctions.NormalCdf2(zUpper)
				test.T(test.WhichTest).PowerTrial = 1.0# - test.T(test.WhichTest).BetaTrial
			Else
				' Two-sided power adds both rejection regions, NormalCdf2(zLower) + (1 -
				' NormalCdf2(zUpper)), with the + 1 folded into lowerPart.
				Dim zLower As Double = (diff - continuity * TempC - Z * nullSE) / altSE
				Dim lowerPart As Double = DistributionFunctions.NormalCdf2(zLower) + 1.0#
				Dim zUpper As Double = (diff + continuity * TempC + Z * nullSE) / altSE
				test.T(test.WhichTest).PowerTrial = lowerPart - DistributionFunctions.NormalCdf2(zUpper)
				test.T(test.WhichTest).BetaTrial = 1.0# - test.T(test.WhichTest).PowerTrial
			End If

			' T(WhichTest) is overwritten on every pass and ends up holding the last group's
			' result, so per-group results live only in PowerCalc.
			detail.PowerCalc(i) = test.T(test.WhichTest).PowerTrial
		Next
		'( ***** End Of Sample Size Specific Group Calculations ***** )
	End Sub

	''' <summary>
	''' Repeats the per-group setup and power formula for targetGroup alone. It does not call
	''' ComputeGroupSizes, reset NBase or ReDim PowerCalc, so Ni must be filled and PowerCalc must
	''' reach targetGroup beforehand. A targetGroup of 1 compares group 1 with itself, giving diff =
	''' 0.
	''' </summary>
	Private Sub ComputeGroupPowerAt(ByRef targetGroup As Integer, ByRef test As WinRatioTypes.MCcntlPropType, ByRef detail As WinRatioTypes.MCcntlPropDetailType)

		Dim alpha As Double
		Dim Z As Double
		Dim Sampl As Integer
		Dim Group As Integer
		Dim groupCounter As Integer
		Dim setCounter As Integer
		Dim Setnum As Integer
		Dim TDEF As Double
		Dim TempN1 As Double
		Dim TempN As Double
		Dim TempC As Double
		Dim TempP1 As Double
		Dim TempP As Double
		Dim nullSE As Double
		Dim altSE As Double
		Dim diff As Double
		Dim continuity As Double

		detail.KTot = 0

		ReDim detail.Ki(detail.NumGroups)
		For Group = 1 To detail.NumGroups
			detail.Ki(Group) = detail.Ni(Group)
			detail.KTot = detail.KTot + detail.Ki(Group)
		Next Group

		Dim TempSetLab As String() = {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}
		groupCounter = 0
		ReDim detail.P(detail.NumGroups)
		ReDim detail.Mi(detail.NumGroups)
		ReDim detail.NSi(detail.NumGroups)
		ReDim detail.Gcnt(detail.NumGroups)
		ReDim detail.SetLab(detail.NumGroups)
		setCounter = - 1
		detail.NSi(0) = 0
		' The same set-to-group flattening as in ComputeGroupPower, with the same rule that the
		' NGroups values may not sum to more than NumGroups.
		For Setnum = 5 To detail.MaxSets
			setCounter = setCounter + 1
			If detail.NGroups(Setnum) > 1 Then
				detail.MultipleTreatmentSets = detail.MultipleTreatmentSets + 1
			End If
			For Sampl = 1 To detail.NGroups(Setnum)
				groupCounter = groupCounter + 1
				detail.P(groupCounter) = detail.PSet(Setnum)
				detail.Mi(groupCounter) = detail.MSet(Setnum)
				If detail.Mi(groupCounter) = - 1.0# Then
					detail.Mi(groupCounter) = detail.M
				End If
				detail.NSi(groupCounter) = detail.Mi(groupCounter) * detail.Ki(groupCounter)
				detail.NSi(0) = detail.NSi(0) + detail.NSi(groupCounter)
				detail.SetLab(groupCounter) = TempSetLab(setCounter + 1)
				If detail.NGroups(Setnum) > 1 Then
					detail.SetLab(groupCounter) = detail.SetLab(groupCounter) & Sampl.ToString
				End If
				detail.Gcnt(groupCounter) = detail.NGroups(Setnum)
			Next Sampl
		Next Setnum

		If test.BonferroniOption = WinRatioTypes.BonCuts.BonNone Then
			test.AdjAlpha = detail.Alpha
		ElseIf test.BonferroniOption = WinRatioTypes.BonCuts.BonGroups Then
			test.AdjAlpha = detail.Alpha / (detail.NumGroups - 1)
		ElseIf test.BonferroniOption = WinRatioTypes.BonCuts.BonMore Then
			test.AdjAlpha = detail.Alpha / test.BonferroniValue
		End If
		detail.AdjAlpha = test.AdjAlpha

		If (test.AltHypo = WinRatioTypes.AltHypoCodes.GreaterThanHypo) Then
			alpha = detail.AdjAlpha
		ElseIf (test.AltHypo = WinRatioTypes.AltHypoCodes.LessThanHypo) Then
			alpha = 1.0# - detail.AdjAlpha
		ElseIf (test.AltHypo = WinRatioTypes.AltHypoCodes.NotEqualHypo) Then
			alpha = detail.AdjAlpha / detail.Sides
		End If
		' As in ComputeGroupPower, Abs leaves only the critical magnitude.
		Z = DistributionFunctions.InverseNormalNewtonRefined(alpha)
		Z = Math.Abs(Z)

		TempP1 = detail.P(1)
		TempP = detail.P(targetGroup)

		' The design effect is applied as in ComputeGroupPower, with the reference group using its
		' own Mi(1).
		TDEF = 1.0# + (detail.Mi(targetGroup) - 1.0#) * detail.ICC
		TempN1 = detail.NSi(1) / (1.0# + (detail.Mi(1) - 1.0#) * detail.ICC)
		TempN = detail.NSi(targetGroup) / TDEF

		TempC = 0.5 * (1.0# / TempN + 1.0# / TempN1)

		If test.WhichTest = WinRatioTypes.Prop1TestCodes.TwoSample Then
			Dim pooled As Double = (TempN1 * TempP1 + TempN * TempP) / (TempN + TempN1)
			nullSE = PowerCalculator24.ComputeStandardError2(pooled, pooled, TempN, TempN1, -1.0#)
			altSE = PowerCalculator24.ComputeStandardError2(TempP, TempP1, TempN, TempN1, -1.0#)
			diff = TempP - TempP1
			continuity = 0.0#
		ElseIf test.WhichTest = WinRatioTypes.Prop1TestCodes.PairedSample Then
			nullSE = PowerCalculator24.ComputeStandardError2(TempP, TempP1, TempN, TempN1, -1.0#)
			altSE = PowerCalculator24.ComputeStandardError2(TempP, TempP1, TempN, TempN1, -1.0#)
			diff = TempP - TempP1
			continuity = 0.0#
		End If

		If test.AltHypo = WinRatioTypes.AltHypoCodes.GreaterThanHypo Then
			Dim zLower As Double = (diff - continuity * TempC - Z * nullSE) / altSE
			test.T(test.WhichTest).PowerTrial = DistributionFunctions.NormalCdf2(zLower)
			test.T(test.WhichTest).BetaTrial = 1.0# - test.T(test.WhichTest).PowerTrial
		ElseIf test.AltHypo = WinRatioTypes.AltHypoCodes.LessThanHypo Then
			Dim zUpper As Double = (diff + continuity * TempC + Z * nullSE) / altSE
			test.T(test.WhichTest).BetaTrial = DistributionFunctions.NormalCdf2(zUpper)
			test.T(test.WhichTest).PowerTrial = 1.0# - test.T(test.WhichTest).BetaTrial
		Else
			Dim zLower As Double = (diff - continuity * TempC - Z * nullSE) / altSE
			Dim lowerPart As Double = DistributionFunctions.NormalCdf2(zLower) + 1.0#
			Dim zUpper As Double = (diff + continuity * TempC + Z * nullSE) / altSE
			test.T(test.WhichTest).PowerTrial = lowerPart - DistributionFunctions.NormalCdf2(zUpper)
			test.T(test.WhichTest).BetaTrial = 1.0# - test.T(test.WhichTest).PowerTrial
		End If

		' Only the targetGroup slot changes, and the other groups keep their earlier results.
		detail.PowerCalc(targetGroup) = test.T(test.WhichTest).PowerTrial
	End Sub
End Module
