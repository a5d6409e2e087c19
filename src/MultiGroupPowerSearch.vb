' Turns parameter sets into per-group proportions and computes the approximate normal power of
' comparing each group with group 1 against the lower and upper margins DL and DU.
' LoadDetailFromMatrix first fills the detail record from one matrix column.
' ComputePowerForGroups, ComputePowerWithExactLimit and ComputeGroupPower then expand PSet into
' per-group P, SetLab and Gcnt, adjust alpha, and write results into detail.PowerCalc, which uses
' -1.7e+308 as a "not computed" sentinel. The two loop methods cover groups 2 to NumGroups and
' also overwrite props.T(props.WhichTest) on each pass, while ComputeGroupPower handles only one
' group index.
Option Strict Off
Option Explicit On
Partial Module MultiGroupPowerSearch


	
	''' <summary>
	''' Reads one column of the matrix by fixed row positions: rows 1 to 4 hold Power, Alpha, N and
	''' NBase, row 16 holds DU, row 29 holds DL, and rows 5 to MaxSets hold the per-set proportions.
	''' The ByRef counters and values are reset so the caller starts from a clean state.
	''' </summary>
	Private Sub LoadDetailFromMatrix(ByRef counterA As Integer, ByRef counterB As Integer, ByRef column As Integer, ByRef valueA As Double, ByRef valueB As Double, ByRef detail As WinRatioTypes.MCcntlPropDetailType, ByRef matrix(,) As Double)
		Dim StartSet As Integer

		counterA = 0
		counterB = 0
		' -1.7e+308 is the sentinel this module uses for "no value yet".
		valueA = - 1.7e+308
		valueB = - 1.7e+308

		detail.Power = matrix(1, column)
		detail.Alpha = matrix(2, column)
		detail.N = matrix(3, column)
		detail.NBase = matrix(4, column)
		detail.DU = matrix(16, column)
		detail.DL = matrix(29, column)

		' ReDim without Preserve discards any earlier PSet, so slots 0 to 4 stay at zero and only
		' indices 5 to MaxSets are meaningful, matching the matrix rows.
		ReDim detail.PSet(detail.MaxSets)
		For StartSet = 5 To detail.MaxSets
			detail.PSet(StartSet) = matrix(StartSet, column)
		Next StartSet



	End Sub

		
	

	''' <summary>
	''' Computes power for every group 2 to NumGroups against group 1, but only when the approximate
	''' method is forced or requested; otherwise each entry gets the sentinel.
	''' </summary>
	Private Sub ComputePowerForGroups(ByRef props As WinRatioTypes.MCcntlPropType, ByRef detail As WinRatioTypes.MCcntlPropDetailType)
		
		' This calculates the Power
		Dim CC As Integer
		Dim HoldOurLab() As String
		Dim SetCount As Integer
		Dim LCV As Integer
		Dim GrCV As Integer
		Dim StartSet As Integer
		
		Dim b_arsin As Double
		Dim wr As Double
		Dim zf As Double
		Dim iwr As Double
		Dim alq As Double
		
		Dim DU As Double
		Dim DL As Double
		Dim P1_DBL As Double
		Dim P2_DBL As Double
		Dim N1 As Double
		Dim N2 As Double
		Dim SigP2 As Double
		Dim Zp2 As Double
		
		Dim Mcgrp2 As Double
		Dim Mcgrpl2 As Double
		Dim Mcgrpu2 As Double
		Dim Mgrp2 As Double
		Dim Mgrpl2 As Double
		Dim POW As Double
		Dim mccf As Double
		Dim dum1Z2 As Double
		Dim dum2Z2 As Double

		Dim dum2Z3 As Double
		Dim dum3Z2 As Double
		Dim dum3Z3 As Double
		Dim dum4Z2 As Double
		Dim dum4Z3 As Double
		Dim sp2zu As Double

		CC = 5
		' Must run before the N total below, because that total and later N1 and N2 read
		' detail.Ni, which this call is expected to fill.
		LayoutBuilder5.ComputeGroupSizes(CC, detail)

		detail.N = 0
		For LCV = 1 To detail.NumGroups
			detail.N = detail.N + detail.Ni(LCV)
		Next LCV


		' Label index k names the k-th set, so set 5 uses index 1; with only 12 slots, more than
		' 11 sets would run past the array.
		ReDim HoldOurLab(11)
		HoldOurLab(0) = ""
		HoldOurLab(1) = StringTable.GetResourceString(1453580)
		HoldOurLab(2) = StringTable.GetResourceString(3505)
		HoldOurLab(3) = StringTable.GetResourceString(3485)
		HoldOurLab(4) = StringTable.GetResourceString(3465)
		HoldOurLab(5) = StringTable.GetResourceString(3428)
		HoldOurLab(6) = StringTable.GetResourceString(264510)
		HoldOurLab(7) = StringTable.GetResourceString(124839)
		HoldOurLab(8) = StringTable.GetResourceString(124833)
		HoldOurLab(9) = StringTable.GetResourceString(276827)
		HoldOurLab(10) = StringTable.GetResourceString(271094)
		HoldOurLab(11) = StringTable.GetResourceString(276830)
		
		GrCV = 0
		
		' These arrays are indexed by flattened group number 1 to NumGroups, so the sum of
		' NGroups(5..MaxSets) must not exceed NumGroups.
		ReDim detail.P(detail.NumGroups)
		ReDim detail.Gcnt(detail.NumGroups)
		ReDim detail.SetLab(detail.NumGroups)
		SetCount = -1
		For StartSet = 5 To detail.MaxSets
			SetCount = SetCount + 1
			' MultipleTreatmentSets is only incremented, never reset here, so it keeps counting
			' across repeated calls on the same detail.
			If detail.NGroups(StartSet) > 1 Then
				detail.MultipleTreatmentSets = detail.MultipleTreatmentSets + 1
			End If
			' A set with NGroups = 3 adds three consecutive groups, all with the same proportion,
			' labelled with the set's label plus 1, 2 and 3. A set with a count of zero adds no
			' group but still uses up a label slot.
			For LCV = 1 To detail.NGroups(StartSet)
				
				GrCV = GrCV + 1
				detail.P(GrCV) = detail.PSet(StartSet)
				detail.SetLab(GrCV) = HoldOurLab(SetCount + 1)
				If detail.NGroups(StartSet) > 1 Then detail.SetLab(GrCV) = detail.SetLab(GrCV) & LCV.ToString
				detail.Gcnt(GrCV) = detail.NGroups(StartSet)
			Next LCV
		Next StartSet
		' Clearing PowerCalc leaves index 1 at zero, since group 1 is the reference and is never
		' computed.
		ReDim detail.PowerCalc(detail.NumGroups)
		
		' Any BonferroniOption other than 0 to 2 leaves props.AdjAlpha at its previous value.
		Select Case props.BonferroniOption
			Case 0 ' Do nothing
				props.AdjAlpha = detail.Alpha
			Case 1 ' Calc Bonferroni
				' Divides by the number of comparisons with group 1; for example, Alpha 0.05 with
				' 3 groups gives 0.025. One group would divide by zero.
				props.AdjAlpha = detail.Alpha / (detail.NumGroups - 1)
			Case 2 ' Use value entered
				props.AdjAlpha = detail.Alpha / props.BonferroniValue
		End Select
		
		detail.AdjAlpha = props.AdjAlpha
		
		zf = DistributionFunctions.InverseNormalNewtonRefined(props.AdjAlpha)

		wr = DistributionFunctions.InverseNormalNewtonRefined(props.AdjAlpha)
		wr = Math.Abs(wr)
		' Each pass compares group LCV (N2, P2_DBL) with reference group 1 (N1, P1_DBL).
		For LCV = 2 To detail.NumGroups
			
			P1_DBL = detail.P(1)
			P2_DBL = detail.P(LCV)
			DU = detail.DU
			DL = detail.DL
			N1 = detail.Ni(1)
			N2 = detail.Ni(LCV)
			' Half the sum of reciprocal sizes is the continuity correction term. It only affects
			' the result when mccf is 1. For example, N1 = N2 = 50 gives 0.02.
			SigP2 = (1 / N2 + 1 / N1) / 2

			Zp2 = 1 - props.AdjAlpha

	' iwr is forced positive and alq negative, so the two critical values sit on opposite sides of
	' zero whatever sign convention the inverse function returns.
	iwr = DistributionFunctions.InverseNormalNewtonRefined(Zp2)
	alq = DistributionFunctions.InverseNormalNewtonRefined(props.AdjAlpha)
	SigP2 = (1 / N2 + 1 / N1) / 2
	iwr = Math.Abs(iwr)
	alq = -Math.Abs(alq)
			' Only the approximate path exists in this method; ApproxUsedForExact is set whenever
			' it runs.
			If props.ForceApprox Or props.CalcApproxPower Then
				props.ApproxUsedForExact = 1
			Select Case props.WhichTest
				Case 0
					
					' Tests 0 and 2 evaluate the error for the null bound at the size-weighted
					' pooled proportion. For example, N1 = 40 with P 0.2 and N2 = 60 with P 0.3
					' gives 0.26.
					Mgrp2 = (N1 * P1_DBL + N2 * P2_DBL) / (N2 + N1)
					Mcgrp2 = PowerCalculator24.ComputeStandardError2(Mgrp2, Mgrp2, N2, N1, -1)
					Mcgrpu2 = Mcgrp2
					Mcgrpl2 = PowerCalculator24.ComputeStandardError2(P2_DBL, P1_DBL, N2, N1, -1)
					Mgrpl2 = Mcgrpl2
					dum1Z2 = P2_DBL - P1_DBL - DU
					sp2zu = P2_DBL - P1_DBL - DL
					mccf = 0
				' Tests 1 and 3 use the unpooled two-group error for both bounds; 2 and 3 differ
				' from 0 and 1 only by setting mccf to 1.
				Case 1
					
					Mcgrp2 = PowerCalculator24.ComputeStandardError2(P2_DBL, P1_DBL, N2, N1, -1)
					Mcgrpu2 = Mcgrp2
					Mcgrpl2 = PowerCalculator24.ComputeStandardError2(P2_DBL, P1_DBL, N2, N1, -1)
					Mgrpl2 = Mcgrpl2
					dum1Z2 = P2_DBL - P1_DBL - DU
					sp2zu = P2_DBL - P1_DBL - DL
					mccf = 0
				Case 2
					
					Mgrp2 = (N1 * P1_DBL + N2 * P2_DBL) / (N2 + N1)
					Mcgrp2 = PowerCalculator24.ComputeStandardError2(Mgrp2, Mgrp2, N2, N1, -1)
					Mcgrpu2 = Mcgrp2
					Mcgrpl2 = PowerCalculator24.ComputeStandardError2(P2_DBL, P1_DBL, N2, N1, -1)
					Mgrpl2 = Mcgrpl2
					dum1Z2 = P2_DBL - P1_DBL - DU
					sp2zu = P2_DBL - P1_DBL - DL
					mccf = 1
				' Ends with the same standard errors and differences as test 1, with the
				' continuity correction turned on.
				Case 3
					Mcgrpu2 = PowerCalculator24.ComputeStandardError2(P2_DBL, P1_DBL, N2, N1, -1)
					Mcgrpl2 = PowerCalculator24.ComputeStandardError2(P2_DBL, P1_DBL, N2, N1, -1)
					dum1Z2 = P2_DBL - P1_DBL - DU
					mccf = 1
					Mcgrp2 = PowerCalculator24.ComputeStandardError2(P2_DBL, P1_DBL, N2, N1, -1)
					Mcgrpu2 = Mcgrp2
					Mcgrpl2 = PowerCalculator24.ComputeStandardError2(P2_DBL, P1_DBL, N2, N1, -1)
					Mgrpl2 = Mcgrpl2
					dum1Z2 = P2_DBL - P1_DBL - DU
					sp2zu = P2_DBL - P1_DBL - DL
					mccf = 1
				' Any other test first solves, for each margin DU and DL, a proportion pair from
				' SolveOddsRatioBounds, and evaluates the null errors at those pairs, so the upper
				' and lower bounds can have different errors.
				Case Else
					CC = 0
					Call PowerCalculator24.SolveOddsRatioBounds(CC, N2, N1, P2_DBL, P1_DBL, DU, dum4Z3, dum3Z3)
					CC = 0
					Call PowerCalculator24.SolveOddsRatioBounds(CC, N2, N1, P2_DBL, P1_DBL, DL, dum4Z2, dum3Z2)
					Mcgrp2 = PowerCalculator24.ComputeStandardError2(dum4Z3, dum3Z3, N2, N1, -1)
					Mcgrpu2 = PowerCalculator24.ComputeStandardError2(dum4Z2, dum3Z2, N2, N1, -1)
					Mcgrpl2 = PowerCalculator24.ComputeStandardError2(P2_DBL, P1_DBL, N2, N1, -1)
					Mgrpl2 = Mcgrpl2
					dum1Z2 = P2_DBL - P1_DBL - DU
					sp2zu = P2_DBL - P1_DBL - DL
					mccf = 0
					If props.WhichTest = 6 Then
						' Test 6 inflates both null errors by sqrt(n/(n-1)) on the total size. For
						' example, 50 + 50 gives sqrt(100/99), about 1.005.
						Mcgrp2 = Mcgrp2 * Math.Sqrt(Math.Abs((N2 + N1) / (N2 + N1 - 1)))
						Mcgrpu2 = Mcgrpu2 * Math.Sqrt(Math.Abs((N2 + N1) / (N2 + N1 - 1)))
					End If
			End Select
		' Standardised distance to the upper and lower rejection limits. If all four errors equal
		' 0.1, the difference is 0, DU is 0.2, DL is -0.2, iwr is 1.645 and mccf is 0, this gives
		' -0.355 and 0.355, and power is about 0.639 - 0.361 = 0.277.
		dum2Z3 = (dum1Z2 + mccf * SigP2 + iwr * Mcgrp2) / Mcgrpl2
			dum2Z2 = (sp2zu - mccf * SigP2 + alq * Mcgrpu2) / Mgrpl2
			' The difference goes negative when the limits cross, such as with narrow margins or
			' small groups, so it is clamped into 0 to 1 below.
			POW = CDbl(DistributionFunctions.NormalCdf2(dum2Z2)) - CDbl(DistributionFunctions.NormalCdf2(dum2Z3))
			If POW < 0.0# Then
				POW = 0.0
			Else
				If POW > 1.0# Then
					POW = 1.0
				End If
			End If
			
			b_arsin = 1.0 - POW
			
			
			' props.T(WhichTest) is overwritten on each comparison, so after the loop it holds
			' only the last group's power, beta = 1 - power, and a sentinel ActAlpha.
			props.T(props.WhichTest).PowerTrial = POW
			props.T(props.WhichTest).BetaTrial = b_arsin
			
			props.T(props.WhichTest).ActAlpha = -1.7e+308
			detail.PowerCalc(LCV) = props.T(props.WhichTest).PowerTrial
		Else
			' Without the approximate flags no power is computed here, and the sentinel marks the
			' entry as missing.
			detail.PowerCalc(LCV) = -1.7e+308
		End If
		Next LCV
		

	End Sub
	
	''' <summary>
	''' Same expansion and approximate formula as ComputePowerForGroups, but the approximation also
	''' runs whenever either group is larger than MaxNExactPower.
	''' </summary>
	Private Sub ComputePowerWithExactLimit(ByRef props As WinRatioTypes.MCcntlPropType, ByRef detail As WinRatioTypes.MCcntlPropDetailType)
		
		' This calculates the Power
		Dim CC As Integer
		Dim HoldOurLab() As String
		Dim SetCount As Integer
		Dim LCV As Integer
		Dim GrCV As Integer
		Dim StartSet As Integer

		Dim b_arsin As Double
		Dim wr As Double
		Dim zf As Double
		Dim iwr As Double
		Dim alq As Double
		
		Dim DU As Double
		Dim DL As Double
		Dim P1_DBL As Double
		Dim P2_DBL As Double
		Dim N1 As Double
		Dim N2 As Double
		Dim SigP2 As Double
		Dim Zp2 As Double
		
		Dim Mcgrp2 As Double
		Dim Mcgrpl2 As Double
		Dim Mcgrpu2 As Double
		Dim Mgrp2 As Double
		Dim Mgrpl2 As Double
		Dim POW As Double
		Dim mccf As Double
		Dim dum1Z2 As Double
		Dim dum2Z2 As Double

		Dim dum2Z3 As Double
		Dim dum3Z2 As Double
		Dim dum3Z3 As Double
		Dim dum4Z2 As Double
		Dim dum4Z3 As Double
		Dim sp2zu As Double

		CC = 5
		LayoutBuilder5.ComputeGroupSizes(CC, detail)

		detail.N = 0
		For LCV = 1 To detail.NumGroups
			detail.N = detail.N + detail.Ni(LCV)
		Next LCV


		ReDim HoldOurLab(11)
		HoldOurLab(0) = ""
		HoldOurLab(1) = StringTable.GetResourceString(1453580)
		HoldOurLab(2) = StringTable.GetResourceString(3505)
		HoldOurLab(3) = StringTable.GetResourceString(3485)
		HoldOurLab(4) = StringTable.GetResourceString(3465)
		HoldOurLab(5) = StringTable.GetResourceString(3428)
		HoldOurLab(6) = StringTable.GetResourceString(264510)
		HoldOurLab(7) = StringTable.GetResourceString(124839)
		HoldOurLab(8) = StringTable.GetResourceString(124833)
		HoldOurLab(9) = StringTable.GetResourceString(276827)
		HoldOurLab(10) = StringTable.GetResourceString(271094)
		HoldOurLab(11) = StringTable.GetResourceString(276830)
		
		GrCV = 0
		
		ReDim detail.P(detail.NumGroups)
		ReDim detail.Gcnt(detail.NumGroups)
		ReDim detail.SetLab(detail.NumGroups)
		SetCount = -1
		For StartSet = 5 To detail.MaxSets
			SetCount = SetCount + 1
			If detail.NGroups(StartSet) > 1 Then
				detail.MultipleTreatmentSets = detail.MultipleTreatmentSets + 1
			End If
			For LCV = 1 To detail.NGroups(StartSet)
				
				GrCV = GrCV + 1
				detail.P(GrCV) = detail.PSet(StartSet)
				detail.SetLab(GrCV) = HoldOurLab(SetCount + 1)
				If detail.NGroups(StartSet) > 1 Then detail.SetLab(GrCV) = detail.SetLab(GrCV) & LCV.ToString
				detail.Gcnt(GrCV) = detail.NGroups(StartSet)
			Next LCV
		Next StartSet
		ReDim detail.PowerCalc(detail.NumGroups)
		
		Select Case props.BonferroniOption
			Case 0 ' Do nothing
				props.AdjAlpha = detail.Alpha
			Case 1 ' Calc Bonferroni
				props.AdjAlpha = detail.Alpha / (detail.NumGroups - 1)
			Case 2 ' Use value entered
				props.AdjAlpha = detail.Alpha / props.BonferroniValue
		End Select
		
		detail.AdjAlpha = props.AdjAlpha
		
		zf = DistributionFunctions.InverseNormalNewtonRefined(props.AdjAlpha)

		wr = DistributionFunctions.InverseNormalNewtonRefined(props.AdjAlpha)
		wr = Math.Abs(wr)
		For LCV = 2 To detail.NumGroups
			
			P1_DBL = detail.P(1)
			P2_DBL = detail.P(LCV)
			DU = detail.DU
			DL = detail.DL
			N1 = detail.Ni(1)
			N2 = detail.Ni(LCV)
			SigP2 = (1 / N2 + 1 / N1) / 2

			Zp2 = 1 - props.AdjAlpha

	iwr = DistributionFunctions.InverseNormalNewtonRefined(Zp2)
	alq = DistributionFunctions.InverseNormalNewtonRefined(props.AdjAlpha)
	SigP2 = (1 / N2 + 1 / N1) / 2
	iwr = Math.Abs(iwr)
	alq = -Math.Abs(alq)
			' For example, with MaxNExactPower 200, N1 = 150 and N2 = 250, this comparison uses
			' the approximation because N2 is over the limit.
			If props.MaxNExactPower < N2 Or props.MaxNExactPower < N1 Or props.ForceApprox Or props.CalcApproxPower Then
				' The flag records that the size limit forced the approximation, and is set only
				' when approximate power was not requested; forcing alone does not set it in this
				' method.
				If (props.CalcApproxPower = 0) And (props.MaxNExactPower < N2 Or props.MaxNExactPower < N1) Then
					props.ApproxUsedForExact = 1
				End If
			Select Case props.WhichTest
				Case 0
					
					Mgrp2 = (N1 * P1_DBL + N2 * P2_DBL) / (N2 + N1)
					Mcgrp2 = PowerCalculator24.ComputeStandardError2(Mgrp2, Mgrp2, N2, N1, -1)
					Mcgrpu2 = Mcgrp2
					Mcgrpl2 = PowerCalculator24.ComputeStandardError2(P2_DBL, P1_DBL, N2, N1, -1)
					Mgrpl2 = Mcgrpl2
					dum1Z2 = P2_DBL - P1_DBL - DU
					sp2zu = P2_DBL - P1_DBL - DL
					mccf = 0
				Case 1
					
					Mcgrp2 = PowerCalculator24.ComputeStandardError2(P2_DBL, P1_DBL, N2, N1, -1)
					Mcgrpu2 = Mcgrp2
					Mcgrpl2 = PowerCalculator24.ComputeStandardError2(P2_DBL, P1_DBL, N2, N1, -1)
					Mgrpl2 = Mcgrpl2
					dum1Z2 = P2_DBL - P1_DBL - DU
					sp2zu = P2_DBL - P1_DBL - DL
					mccf = 0
				Case 2
					
					Mgrp2 = (N1 * P1_DBL + N2 * P2_DBL) / (N2 + N1)
					Mcgrp2 = PowerCalculator24.ComputeStandardError2(Mgrp2, Mgrp2, N2, N1, -1)
					Mcgrpu2 = Mcgrp2
					Mcgrpl2 = PowerCalculator24.ComputeStandardError2(P2_DBL, P1_DBL, N2, N1, -1)
					Mgrpl2 = Mcgrpl2
					dum1Z2 = P2_DBL - P1_DBL - DU
					sp2zu = P2_DBL - P1_DBL - DL
					mccf = 1
				Case 3
					Mcgrpu2 = PowerCalculator24.ComputeStandardError2(P2_DBL, P1_DBL, N2, N1, -1)
					Mcgrpl2 = PowerCalculator24.ComputeStandardError2(P2_DBL, P1_DBL, N2, N1, -1)
					dum1Z2 = P2_DBL - P1_DBL - DU
					mccf = 1
					Mcgrp2 = PowerCalculator24.ComputeStandardError2(P2_DBL, P1_DBL, N2, N1, -1)
					Mcgrpu2 = Mcgrp2
					Mcgrpl2 = PowerCalculator24.ComputeStandardError2(P2_DBL, P1_DBL, N2, N1, -1)
					Mgrpl2 = Mcgrpl2
					dum1Z2 = P2_DBL - P1_DBL - DU
					sp2zu = P2_DBL - P1_DBL - DL
					mccf = 1
				Case Else
					CC = 0
					Call PowerCalculator24.SolveOddsRatioBounds(CC, N2, N1, P2_DBL, P1_DBL, DU, dum4Z3, dum3Z3)
					CC = 0
					Call PowerCalculator24.SolveOddsRatioBounds(CC, N2, N1, P2_DBL, P1_DBL, DL, dum4Z2, dum3Z2)
					Mcgrp2 = PowerCalculator24.ComputeStandardError2(dum4Z3, dum3Z3, N2, N1, -1)
					Mcgrpu2 = PowerCalculator24.ComputeStandardError2(dum4Z2, dum3Z2, N2, N1, -1)
					Mcgrpl2 = PowerCalculator24.ComputeStandardError2(P2_DBL, P1_DBL, N2, N1, -1)
					Mgrpl2 = Mcgrpl2
					dum1Z2 = P2_DBL - P1_DBL - DU
					sp2zu = P2_DBL - P1_DBL - DL
					mccf = 0
					If props.WhichTest = 6 Then
						Mcgrp2 = Mcgrp2 * Math.Sqrt(Math.Abs((N2 + N1) / (N2 + N1 - 1)))
						Mcgrpu2 = Mcgrpu2 * Math.Sqrt(Math.Abs((N2 + N1) / (N2 + N1 - 1)))
					End If
			End Select
			dum2Z3 = (dum1Z2 + mccf * SigP2 + iwr * Mcgrp2) / Mcgrpl2
			dum2Z2 = (sp2zu - mccf * SigP2 + alq * Mcgrpu2) / Mgrpl2
			POW = CDbl(DistributionFunctions.NormalCdf2(dum2Z2)) - CDbl(DistributionFunctions.NormalCdf2(dum2Z3))
			If POW < 0.0# Then
				POW = 0.0
			Else
				If POW > 1.0# Then
					POW = 1.0
				End If
			End If
			
			b_arsin = 1.0 - POW
			
			
			props.T(props.WhichTest).PowerTrial = POW
			props.T(props.WhichTest).BetaTrial = b_arsin
			
			props.T(props.WhichTest).ActAlpha = -1.7e+308
			detail.PowerCalc(LCV) = props.T(props.WhichTest).PowerTrial
		Else
			' Both groups within the size limit and no approximation requested, so the entry is
			' left as the sentinel.
			detail.PowerCalc(LCV) = -1.7e+308
		End If
		Next LCV
		

	End Sub
	
	''' <summary>
	''' Computes power for the single comparison of groupIndex against group 1, using the same
	''' formula as the loop methods.
	''' </summary>
	Private Sub ComputeGroupPower(ByRef groupIndex As Integer, ByRef props As WinRatioTypes.MCcntlPropType, ByRef detail As WinRatioTypes.MCcntlPropDetailType)
		
		' This calculates the Power
		Dim CC As Integer
		Dim HoldOurLab() As String
		Dim SetCount As Integer
		Dim LCV As Integer
		Dim GrCV As Integer
		Dim StartSet As Integer
		
		Dim iwr As Double
		Dim alq As Double
		
		Dim DU As Double
		Dim DL As Double
		Dim P1_DBL As Double
		Dim P2_DBL As Double
		Dim N1 As Double
		Dim N2 As Double
		Dim SigP2 As Double
		Dim Zp2 As Double
		
		Dim Mcgrp2 As Double
		Dim Mcgrpl2 As Double
		Dim Mcgrpu2 As Double
		Dim Mgrp2 As Double
		Dim Mgrpl2 As Double
		Dim POW As Double
		Dim mccf As Double
		Dim dum1Z2 As Double
		Dim dum2Z2 As Double

		Dim dum2Z3 As Double
		Dim dum3Z2 As Double
		Dim dum3Z3 As Double
		Dim dum4Z2 As Double
		Dim dum4Z3 As Double
		Dim sp2zu As Double
		
		Dim x As Double
		
		' Unlike the loop methods, N becomes the size of this pair only, and ComputeGroupSizes is
		' not called, so Ni must already be filled.
		detail.N = detail.Ni(1) + detail.Ni(groupIndex)
		

		
		ReDim HoldOurLab(11)
		HoldOurLab(0) = ""
		HoldOurLab(1) = StringTable.GetResourceString(1453580)
		HoldOurLab(2) = StringTable.GetResourceString(3505)
		HoldOurLab(3) = StringTable.GetResourceString(3485)
		HoldOurLab(4) = StringTable.GetResourceString(3465)
		HoldOurLab(5) = StringTable.GetResourceString(3428)
		HoldOurLab(6) = StringTable.GetResourceString(264510)
		HoldOurLab(7) = StringTable.GetResourceString(124839)
		HoldOurLab(8) = StringTable.GetResourceString(124833)
		HoldOurLab(9) = StringTable.GetResourceString(276827)
		HoldOurLab(10) = StringTable.GetResourceString(271094)
		HoldOurLab(11) = StringTable.GetResourceString(276830)
		
		GrCV = 0
		
		' PowerCalc is not re-dimensioned here, so the caller must have sized it to at least
		' groupIndex.
		ReDim detail.P(detail.NumGroups)
		ReDim detail.Gcnt(detail.NumGroups)
		ReDim detail.SetLab(detail.NumGroups)
		SetCount = -1
		For StartSet = 5 To detail.MaxSets
			SetCount = SetCount + 1
			If detail.NGroups(StartSet) > 1 Then
				detail.MultipleTreatmentSets = detail.MultipleTreatmentSets + 1
			End If
			For LCV = 1 To detail.NGroups(StartSet)
				
				GrCV = GrCV + 1
				detail.P(GrCV) = detail.PSet(StartSet)
				detail.SetLab(GrCV) = HoldOurLab(SetCount + 1)
				' The suffix added here is groupIndex, so every group of a multi-group set gets
				' the same suffix in this call.
				If detail.NGroups(StartSet) > 1 Then detail.SetLab(GrCV) = detail.SetLab(GrCV) & groupIndex.ToString
				detail.Gcnt(GrCV) = detail.NGroups(StartSet)
			Next LCV
		Next StartSet
		
		' groupIndex must lie in 2 to NumGroups for the P and Ni lookups below to name a real
		' comparison.
		Select Case props.BonferroniOption
			Case 0 ' Do nothing
				props.AdjAlpha = detail.Alpha
			Case 1 ' Calc Bonferroni
				props.AdjAlpha = detail.Alpha / (detail.NumGroups - 1)
			Case 2 ' Use value entered
				props.AdjAlpha = detail.Alpha / props.BonferroniValue
		End Select
		
		detail.AdjAlpha = props.AdjAlpha
		P1_DBL = detail.P(1)
		P2_DBL = detail.P(groupIndex)
		DL = detail.DL
		DU = detail.DU
		N1 = detail.Ni(1)
		N2 = detail.Ni(groupIndex)
		
		SigP2 = (1 / N2 + 1 / N1) / 2
		
		Zp2 = 1 - detail.AdjAlpha

	iwr = DistributionFunctions.InverseNormalNewtonRefined(Zp2)
	alq = DistributionFunctions.InverseNormalNewtonRefined(detail.AdjAlpha)
	SigP2 = (1 / N2 + 1 / N1) / 2
	iwr = Math.Abs(iwr)
	alq = -Math.Abs(alq)
		' Starting from the sentinel means any path that skips the calculation leaves PowerCalc
		' marked as missing.
		POW = - 1.7e+308
		x = - 1.7e+308
			
		' Unlike ComputePowerWithExactLimit, group size is not checked; only the two approximation
		' flags select this path.
		If props.ForceApprox Or props.CalcApproxPower Then
			props.ApproxUsedForExact = 1
			Select Case props.WhichTest
				Case 0
					
					Mgrp2 = (N1 * P1_DBL + N2 * P2_DBL) / (N2 + N1)
					Mcgrp2 = PowerCalculator24.ComputeStandardError2(Mgrp2, Mgrp2, N2, N1, -1)
					Mcgrpu2 = Mcgrp2
					Mcgrpl2 = PowerCalculator24.ComputeStandardError2(P2_DBL, P1_DBL, N2, N1, -1)
					Mgrpl2 = Mcgrpl2
					dum1Z2 = P2_DBL - P1_DBL - DU
					sp2zu = P2_DBL - P1_DBL - DL
					mccf = 0
				Case 1
					
					Mcgrp2 = PowerCalculator24.ComputeStandardError2(P2_DBL, P1_DBL, N2, N1, -1)
					Mcgrpu2 = Mcgrp2
					Mcgrpl2 = PowerCalculator24.ComputeStandardError2(P2_DBL, P1_DBL, N2, N1, -1)
					Mgrpl2 = Mcgrpl2
					dum1Z2 = P2_DBL - P1_DBL - DU
					sp2zu = P2_DBL - P1_DBL - DL
					mccf = 0
				Case 2
					
					Mgrp2 = (N1 * P1_DBL + N2 * P2_DBL) / (N2 + N1)
					Mcgrp2 = PowerCalculator24.ComputeStandardError2(Mgrp2, Mgrp2, N2, N1, -1)
					Mcgrpu2 = Mcgrp2
					Mcgrpl2 = PowerCalculator24.ComputeStandardError2(P2_DBL, P1_DBL, N2, N1, -1)
					Mgrpl2 = Mcgrpl2
					dum1Z2 = P2_DBL - P1_DBL - DU
					sp2zu = P2_DBL - P1_DBL - DL
					mccf = 1
				Case 3
					Mcgrpu2 = PowerCalculator24.ComputeStandardError2(P2_DBL, P1_DBL, N2, N1, -1)
					Mcgrpl2 = PowerCalculator24.ComputeStandardError2(P2_DBL, P1_DBL, N2, N1, -1)
					dum1Z2 = P2_DBL - P1_DBL - DU
					mccf = 1
					Mcgrp2 = PowerCalculator24.ComputeStandardError2(P2_DBL, P1_DBL, N2, N1, -1)
					Mcgrpu2 = Mcgrp2
					Mcgrpl2 = PowerCalculator24.ComputeStandardError2(P2_DBL, P1_DBL, N2, N1, -1)
					Mgrpl2 = Mcgrpl2
					dum1Z2 = P2_DBL - P1_DBL - DU
					sp2zu = P2_DBL - P1_DBL - DL
					mccf = 1
				Case Else
					CC = 0
					Call PowerCalculator24.SolveOddsRatioBounds(CC, N2, N1, P2_DBL, P1_DBL, DU, dum4Z3, dum3Z3)
					CC = 0
					Call PowerCalculator24.SolveOddsRatioBounds(CC, N2, N1, P2_DBL, P1_DBL, DL, dum4Z2, dum3Z2)
					Mcgrp2 = PowerCalculator24.ComputeStandardError2(dum4Z3, dum3Z3, N2, N1, -1)
					Mcgrpu2 = PowerCalculator24.ComputeStandardError2(dum4Z2, dum3Z2, N2, N1, -1)
					Mcgrpl2 = PowerCalculator24.ComputeStandardError2(P2_DBL, P1_DBL, N2, N1, -1)
					Mgrpl2 = Mcgrpl2
					dum1Z2 = P2_DBL - P1_DBL - DU
					sp2zu = P2_DBL - P1_DBL - DL
					mccf = 0
					If props.WhichTest = 6 Then
						Mcgrp2 = Mcgrp2 * Math.Sqrt(Math.Abs((N2 + N1) / (N2 + N1 - 1)))
						Mcgrpu2 = Mcgrpu2 * Math.Sqrt(Math.Abs((N2 + N1) / (N2 + N1 - 1)))
					End If
			End Select
		dum2Z3 = (dum1Z2 + mccf * SigP2 + iwr * Mcgrp2) / Mcgrpl2
			dum2Z2 = (sp2zu - mccf * SigP2 + alq * Mcgrpu2) / Mgrpl2
			
			POW = CDbl(DistributionFunctions.NormalCdf2(dum2Z2)) - CDbl(DistributionFunctions.NormalCdf2(dum2Z3))
			If POW < 0.0# Then
				POW = 0.0
			Else
				If POW > 1.0# Then
					POW = 1.0
				End If
			End If
			x = 1 - POW

			' Only PowerCalc is written; props.T is left untouched in this method.
			detail.PowerCalc(groupIndex) = POW
		Else
			POW = - 1.7e+308 
			detail.PowerCalc(groupIndex) = POW
			
		End If
	End Sub

	
	
End Module
