' Fills a per-configuration detail record from one column of a parameter matrix and computes the
' power of two-sample comparisons of treatment groups against group 1. The group-power routines
' expand sets 5 through MaxSets into consecutive groups, each with a proportion, a scaled standard
' deviation and a label. They then adjust alpha by the chosen Bonferroni option and hand the
' standard errors and degrees of freedom to TestParameterSetup's range and bound routines. Each
' result is read back from M.T(0).PowerTrial, so that record serves as shared scratch space across
' comparisons. ComputeTestPowerValue gives a separate normal-approximation power for two
' proportions.
Option Strict Off
Option Explicit On
Partial Module PowerCalculations
	
	''' <summary>
	''' Reads column N of w by fixed row: 1 power, 2 alpha, 3 sample size, 4 base size, 5 through
	''' MaxSets the per-set values, 16 the common SD. T1 and k are zeroed and T2 and S2 are set to
	''' -1.7e+308 before the caller uses them.
	''' </summary>
	Private Sub LoadDetailFromMatrix(ByRef T1 As Integer, ByRef k As Integer, ByRef N As Integer, ByRef T2 As Double, ByRef S2 As Double, ByRef McD As WinRatioTypes.MCcntlPropDetailType, ByRef w As Double(,))
		Dim I As Integer
		T1 = 0
		k = 0
		With McD
			T2 = -1.7e+308
			S2 = -1.7e+308
			.Power = w(1, N)
			.Alpha = w(2, N)
			.N = w(3, N)
			.NBase = w(4, N)
			' ReDim discards any earlier PSet contents, and entries 0 to 4 stay at zero because
			' set values start at row 5.
			ReDim .PSet(.MaxSets)
			For I = 5 To .MaxSets
				.PSet(I) = w(I, N)
			Next I
			.SD = w(16, N)
		End With
	End Sub
	
	''' <summary>
	''' Computes power for every group against group 1. ComputeGroupSizes must fill Ni first,
	''' because both the total N and each standard error are built from it.
	''' </summary>
	Private Sub ComputeGroupPower(ByRef M As WinRatioTypes.MCcntlPropType, ByRef T As WinRatioTypes.MCcntlPropDetailType)
		Dim delta As Double
		Dim df As Double
		Dim ngp As Integer
		Dim Labels() As String
		Dim i, K As Integer
		Dim q As Double
		Dim Nstart As Integer
		Dim n As Integer
		Dim Nigp As Double
		Dim Nkgp As Double
		Dim sdi1 As Double
		Dim sdik As Double
		Dim si11 As Double
		Dim Ni1 As Double
		Dim Nik As Double
		Dim cf As Double
		Dim critd As Double
		Dim critu As Double
		Dim beta As Double
		Dim BetaHi As Double
		Dim alphaCalc As Double
		With T
			'---- Compute Total Sample Size
			LayoutBuilder5.ComputeGroupSizes(5, T)
			' N is rebuilt from scratch as the sum of Ni(1..NumGroups); for example, sizes 40, 40
			' and 30 give 110.
			.N = 0
			For i = 1 To .NumGroups
				.N = .N + .Ni(i)
			Next i

			ReDim .P(.NumGroups)
			ReDim .SDi(.NumGroups)
			ReDim .Gcnt(.NumGroups)
			ReDim .SetLab(.NumGroups)
			' The mapping Labels(ngp+1) sends set 5 to Labels(1), set 6 to Labels(2) and so on up
			' to set 15 at Labels(11), so Labels(0) is never picked by it.
			ReDim Labels(11)
			Labels(0) = ""
			Labels(1) = StringTable.GetResourceString(1453580)
			Labels(2) = StringTable.GetResourceString(3505)
			Labels(3) = StringTable.GetResourceString(3485)
			Labels(4) = StringTable.GetResourceString(3465)
			Labels(5) = StringTable.GetResourceString(3428)
			Labels(6) = StringTable.GetResourceString(264510)
			Labels(7) = StringTable.GetResourceString(124839)
			Labels(8) = StringTable.GetResourceString(124833)
			Labels(9) = StringTable.GetResourceString(276827)
			Labels(10) = StringTable.GetResourceString(271094)
			Labels(11) = StringTable.GetResourceString(276830)

			ngp = -1
			Nstart = 0
			' Each set i adds NGroups(i) consecutive group slots starting at index 1. With
			' NGroups(5)=1 and NGroups(6)=2, slot 1 comes from set 5, and slots 2 and 3 come from
			' set 6, labelled with set 6's label plus 1 and 2.
			For i = 5 To .MaxSets
				ngp = ngp + 1
				If (.NGroups(i) > 1) Then
					' MultipleTreatmentSets is only incremented here, never reset, so the count
					' adds to whatever value T held on entry.
					.MultipleTreatmentSets = .MultipleTreatmentSets + 1
				End If
				For K = 1 To .NGroups(i)
					Nstart = Nstart + 1
					.P(Nstart) = .PSet(i)
					' Each group's SD is its set's relative factor times the common SD.
					.SDi(Nstart) = .SDset(i) * .SD
					.SetLab(Nstart) = Labels(ngp + 1)
					If (.NGroups(i) > 1) Then
						.SetLab(Nstart) = .SetLab(Nstart) & K.ToString
					End If
					.Gcnt(Nstart) = .NGroups(i)
				Next K
			Next i

			'---- Compute power
			ReDim .PowerCalc(.NumGroups)
			' With the Alpha option, the level is split over the NumGroups-1 comparisons with
			' group 1; for example, 0.05 with 4 groups gives about 0.0167. Any option not listed
			' leaves M.AdjAlpha at its previous value.
			Select Case M.BonferroniOption
				Case WinRatioTypes.BonferroniOptions.None
					M.AdjAlpha = .Alpha
				Case WinRatioTypes.BonferroniOptions.Alpha
					M.AdjAlpha = .Alpha / (.NumGroups - 1)
				Case WinRatioTypes.BonferroniOptions.SetValue
					M.AdjAlpha = .Alpha / M.BonferroniValue
			End Select
			.AdjAlpha = M.AdjAlpha
			' PowerCalc(1) is never written because group 1 is the reference, and index n holds
			' the power of group n against it.
			For n = 2 To .NumGroups
				Nigp = .P(1)
				Nkgp = .P(n)
				sdi1 = .SDi(1)
				sdik = .SDi(n)
				Ni1 = .Ni(1)
				Nik = .Ni(n)
				df = Ni1 + Nik - 2
				' si11 is the standard error of the difference between the two group values; for
				' example, SDs of 0.5 with 50 per group give sqrt(0.005+0.005), about 0.1.
				si11 = Math.Sqrt(sdi1 * sdi1 / Ni1 + sdik * sdik / Nik)
				TestParameterSetup.ComputeSplitRange(.AdjAlpha, delta, Nik, Ni1, df, cf, critd, critu, sdik, sdi1, si11, M.AltHypo, 0, 0)
				' q standardizes the difference by that error, so values 0.3 and 0.5 with si11 of
				' 0.1 give q = 2.
				q = (Nkgp - Nigp) / si11
				' The power comes back through M.T(0), so it is copied into PowerCalc before the
				' next pass overwrites it.
				TestParameterSetup.ComputeBoundsRaw(0, Nkgp, Nigp, df, Nik, Ni1, q, sdik, sdi1, BetaHi, cf, critd, critu, si11, M.T(0).BetaTrial, M.T(0).PowerTrial, beta, alphaCalc, M.AltHypo, 0)
				M.T(0).ActAlpha = -1.7e+308
				.PowerCalc(n) = M.T(0).PowerTrial
			Next n
		End With
	End Sub
	
	''' <summary>
	''' Runs the same steps as ComputeGroupPower on the same inputs, giving power for every group
	''' against group 1.
	''' </summary>
	Private Sub ComputeGroupPowerVariant(ByRef M As WinRatioTypes.MCcntlPropType, ByRef T As WinRatioTypes.MCcntlPropDetailType)
		Dim delta As Double
		Dim df As Double
		Dim ngp As Integer
		Dim Labels() As String
		Dim i, K As Integer
		Dim q As Double
		Dim Nstart As Integer
		Dim n As Integer
		Dim Nigp As Double
		Dim Nkgp As Double
		Dim sdi1 As Double
		Dim sdik As Double
		Dim si11 As Double
		Dim Ni1 As Double
		Dim Nik As Double
		Dim cf As Double
		Dim critd As Double
		Dim critu As Double
		Dim beta As Double
		Dim BetaHi As Double
		Dim alphaCalc As Double
		With T
			'---- Compute Total Sample Size
			LayoutBuilder5.ComputeGroupSizes(5, T)
			.N = 0
			For i = 1 To .NumGroups
				.N = .N + .Ni(i)
			Next i

			ReDim .P(.NumGroups)
			ReDim .SDi(.NumGroups)
			ReDim .Gcnt(.NumGroups)
			ReDim .SetLab(.NumGroups)
			ReDim Labels(11)
			Labels(0) = ""
			Labels(1) = StringTable.GetResourceString(1453580)
			Labels(2) = StringTable.GetResourceString(3505)
			Labels(3) = StringTable.GetResourceString(3485)
			Labels(4) = StringTable.GetResourceString(3465)
			Labels(5) = StringTable.GetResourceString(3428)
			Labels(6) = StringTable.GetResourceString(264510)
			Labels(7) = StringTable.GetResourceString(124839)
			Labels(8) = StringTable.GetResourceString(124833)
			Labels(9) = StringTable.GetResourceString(276827)
			Labels(10) = StringTable.GetResourceString(271094)
			Labels(11) = StringTable.GetResourceString(276830)

			ngp = -1
			Nstart = 0
			For i = 5 To .MaxSets
				ngp = ngp + 1
				If (.NGroups(i) > 1) Then
					.MultipleTreatmentSets = .MultipleTreatmentSets + 1
				End If
				For K = 1 To .NGroups(i)
					Nstart = Nstart + 1
					.P(Nstart) = .PSet(i)
					.SDi(Nstart) = .SDset(i) * .SD
					.SetLab(Nstart) = Labels(ngp + 1)
					If (.NGroups(i) > 1) Then
						.SetLab(Nstart) = .SetLab(Nstart) & K.ToString
					End If
					.Gcnt(Nstart) = .NGroups(i)
				Next K
			Next i

			'---- Compute power
			ReDim .PowerCalc(.NumGroups)
			Select Case M.BonferroniOption
				Case WinRatioTypes.BonferroniOptions.None
					M.AdjAlpha = .Alpha
				Case WinRatioTypes.BonferroniOptions.Alpha
					M.AdjAlpha = .Alpha / (.NumGroups - 1)
				Case WinRatioTypes.BonferroniOptions.SetValue
					M.AdjAlpha = .Alpha / M.BonferroniValue
			End Select
			.AdjAlpha = M.AdjAlpha
			For n = 2 To .NumGroups
				Nigp = .P(1)
				Nkgp = .P(n)
				sdi1 = .SDi(1)
				sdik = .SDi(n)
				Ni1 = .Ni(1)
				Nik = .Ni(n)
				df = Ni1 + Nik - 2
				si11 = Math.Sqrt(sdi1 * sdi1 / Ni1 + sdik * sdik / Nik)
				TestParameterSetup.ComputeSplitRange(.AdjAlpha, delta, Nik, Ni1, df, cf, critd, critu, sdik, sdi1, si11, M.AltHypo, 0, 0)
				q = (Nkgp - Nigp) / si11
				TestParameterSetup.ComputeBoundsRaw(0, Nkgp, Nigp, df, Nik, Ni1, q, sdik, sdi1, BetaHi, cf, critd, critu, si11, M.T(0).BetaTrial, M.T(0).PowerTrial, beta, alphaCalc, M.AltHypo, 0)
				M.T(0).ActAlpha = -1.7e+308
				.PowerCalc(n) = M.T(0).PowerTrial
			Next n
		End With
	End Sub
	
	''' <summary>
	''' Computes power for the single comparison of group k with group 1. It neither calls
	''' ComputeGroupSizes nor resizes PowerCalc, so Ni must already hold the sizes and PowerCalc
	''' must already reach index k.
	''' </summary>
	Private Sub ComputePairwisePower(ByRef k As Integer, ByRef M As WinRatioTypes.MCcntlPropType, ByRef T As WinRatioTypes.MCcntlPropDetailType)
		Dim delta As Double
		Dim df As Double
		Dim ngp As Integer
		Dim Labels() As String
		Dim i, j As Integer
		Dim q As Double
		Dim Nstart As Integer
		Dim Nigp As Double
		Dim Nkgp As Double
		Dim sdi1 As Double
		Dim sdik As Double
		Dim si11 As Double
		Dim Ni1 As Double
		Dim Nik As Double
		Dim cf As Double
		Dim critd As Double
		Dim critu As Double
		Dim beta As Double
		Dim BetaHi As Double
		Dim alphaCalc As Double
		With T
			'---- Compute Total Sample Size 
			.N = .Ni(1) + .Ni(k)

			'---- Compute Labels for Group
			ReDim .P(.NumGroups)
			ReDim .Gcnt(.NumGroups)
			ReDim .SetLab(.NumGroups)
			ReDim .SDi(.NumGroups)
			ReDim Labels(11)
			Labels(0) = ""
			Labels(1) = StringTable.GetResourceString(1453580)
			Labels(2) = StringTable.GetResourceString(3505)
			Labels(3) = StringTable.GetResourceString(3485)
			Labels(4) = StringTable.GetResourceString(3465)
			Labels(5) = StringTable.GetResourceString(3428)
			Labels(6) = StringTable.GetResourceString(264510)
			Labels(7) = StringTable.GetResourceString(124839)
			Labels(8) = StringTable.GetResourceString(124833)
			Labels(9) = StringTable.GetResourceString(276827)
			Labels(10) = StringTable.GetResourceString(271094)
			Labels(11) = StringTable.GetResourceString(276830)
			ngp = -1
			Nstart = 0
			For i = 5 To .MaxSets
				ngp = ngp + 1
				If (.NGroups(i) > 1) Then
					.MultipleTreatmentSets = .MultipleTreatmentSets + 1
				End If
				For j = 1 To .NGroups(i)
					Nstart = Nstart + 1
					.P(Nstart) = .PSet(i)
					.SDi(Nstart) = .SDset(i) * .SD
					.SetLab(Nstart) = Labels(ngp + 1)
					If (.NGroups(i) > 1) Then
						.SetLab(Nstart) = .SetLab(Nstart) & j.ToString
					End If
					.Gcnt(Nstart) = .NGroups(i)
				Next j
			Next i

			'----- Compute Power
			Select Case M.BonferroniOption
				Case WinRatioTypes.BonferroniOptions.None
					M.AdjAlpha = .Alpha
				Case WinRatioTypes.BonferroniOptions.Alpha
					M.AdjAlpha = .Alpha / (.NumGroups - 1)
				Case WinRatioTypes.BonferroniOptions.SetValue
					M.AdjAlpha = .Alpha / M.BonferroniValue
			End Select
			.AdjAlpha = M.AdjAlpha
			' All groups are expanded above, but only slots 1 and k feed the calculation.
			Nigp = .P(1)
			Nkgp = .P(k)
			sdi1 = .SDi(1)
			sdik = .SDi(k)
			Ni1 = .Ni(1)
			Nik = .Ni(k)
			df = Ni1 + Nik - 2
			si11 = Math.Sqrt(sdi1 * sdi1 / Ni1 + sdik * sdik / Nik)
			TestParameterSetup.ComputeSplitRange(.AdjAlpha, delta, Nik, Ni1, df, cf, critd, critu, sdik, sdi1, si11, M.AltHypo, 0, 0)
			q = (Nkgp - Nigp) / si11
			TestParameterSetup.ComputeBoundsRaw(0, Nkgp, Nigp, df, Nik, Ni1, q, sdik, sdi1, BetaHi, cf, critd, critu, si11, M.T(0).BetaTrial, M.T(0).PowerTrial, beta, alphaCalc, M.AltHypo, 0)
			' Unlike the all-group routines, this routine leaves M.T(0).ActAlpha as it stood after
			' ComputeBoundsRaw.
			.PowerCalc(k) = M.T(0).PowerTrial
		End With
	End Sub
	
	''' <summary>
	''' Approximates power for comparing two proportions P1 and P2 with a normal test. Power stays
	''' at -1.7e+308 unless both sizes are at least 1, both proportions lie strictly between 0 and
	''' 1, and the combined error is positive.
	''' </summary>
	Private Sub ComputeTestPowerValue(ByVal P1 As Double, ByVal P2 As Double, ByVal delta As Double, ByVal Ni1 As Double, ByVal Nik As Double, ByVal Alpha As Double, ByVal AltHypo As Integer, ByRef Power As Double)

		'---- Compute Vars for Function.  Compute Standardized Difference
		Dim F1, F2, si11 As Double
		Dim cf As Double
		' cf scales delta by alpha and the hypothesis code before it is turned into the normal
		' quantile F1.
		cf = delta / (Alpha * (AltHypo - 1))
		F1 = DistributionFunctions.InverseNormalNewtonRefined(cf)
		Power = -1.7e+308

		'---- Compute Power if PVal1 is known
		If (Ni1 >= 1 And Nik >= 1) Then
			If (0 < P1 AndAlso P1 < 1) AndAlso (0 < P2 AndAlso P2 < 1) Then
				' F2 becomes the standard error of P1-P2. P1=0.3 and P2=0.5 with 100 per group
				' give sqrt(0.0021+0.0025), about 0.068, so the standardized difference before F1
				' is added is about 2.95.
				F2 = P1 * (1 - P1) / Ni1 + P2 * (1 - P2) / Nik
				F2 = Math.Sqrt(Math.Abs(F2))
				If (F2 > 0) Then
					si11 = Math.Abs(P1 - P2) / F2 + F1
					' Power is the normal CDF of the standardized difference shifted by F1.
					Power = DistributionFunctions.NormalCdf2(si11)
				End If
			End If
		End If
	End Sub
End Module
