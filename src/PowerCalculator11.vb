' Computes normal-approximation power for comparing each group with group 1 from log ratios (the
' HR fields), and searches for sample sizes that reach a target power. LoadDetailFromData loads
' one column of a data array into a detail record. ComputeSetPowers and ComputeGroupPower expand
' the per-set values (rows 5 to MaxSets) into per-group arrays, adjust alpha and call
' CalculateCoxPower for each comparison. SearchSampleSize runs a guess-and-narrow loop on a clone
' of the record: NextGuess proposes a value, a power routine fills PowerCalc, and the minimum or
' single power goes to PowerSearchStep.UpdateBoundsFromParms until Lower meets Upper or Finish is
' set. Group arrays start at index 1, and group 1 is the reference in every comparison.
Option Strict Off
Option Explicit On
Partial Module PowerCalculator11

	''' <summary>
	''' Copies column Cc of DataArray into the detail record. Rows 1 to 4 give Power, Alpha, N and
	''' NBase, row 17 gives NIM, and rows 5 through MaxSets give the per-set values. MC_Row and IRow
	''' are reset to 0, and trial and power start at -1.7e+308, the bottom of the Double range.
	''' </summary>
	Private Sub LoadDetailFromData(ByRef MC_Row As Integer, ByRef IRow As Integer, ByRef Cc As Integer, ByRef trial As Double, ByRef power As Double, ByRef kMCcntlPropDetail As WinRatioTypes.MCcntlPropDetailType, ByRef DataArray(,) As Double)
		Dim i As Integer

		MC_Row = 0
		IRow = 0
		trial = - 1.7e+308
		power = - 1.7e+308
		kMCcntlPropDetail.Power = DataArray(1, Cc)
		kMCcntlPropDetail.Alpha = DataArray(2, Cc)
		kMCcntlPropDetail.N = DataArray(3, Cc)
		kMCcntlPropDetail.NBase = DataArray(4, Cc)
		kMCcntlPropDetail.NIM = DataArray(17, Cc)
		' PSet is sized to MaxSets so it can be indexed by data row number directly; entries 0 to
		' 4 stay zero.
		ReDim kMCcntlPropDetail.PSet(kMCcntlPropDetail.MaxSets)
		For i = 5 To kMCcntlPropDetail.MaxSets
			kMCcntlPropDetail.PSet(i) = DataArray(i, Cc)
			' Only negative PevSet entries are replaced, using row 16 of the same column, so
			' non-negative values already present are kept.
			If kMCcntlPropDetail.PevSet(i) < 0 Then
				kMCcntlPropDetail.PevSet(i) = DataArray(16, Cc)
			End If
		Next i
	End Sub
	''' <summary>
	''' Builds per-group arrays from the per-set data, then fills PowerCalc(i) for every group i
	''' from 2 to NumGroups by comparing it with group 1. PowerCalc(1) is left at zero.
	''' </summary>
	Private Sub ComputeSetPowers(ByRef kMCcntlProp As WinRatioTypes.MCcntlPropType, ByRef kMCcntlPropDetail As WinRatioTypes.MCcntlPropDetailType)
		Dim Set_Num, i, Iter As Integer
		Dim kCoxRegType As WinRatioTypes.CoxRegType
        ' N is rebuilt just below as the sum of Ni(1..NumGroups), so it reflects whatever sizes
        ' this call leaves in Ni.
        LayoutBuilder5.ComputeGroupSizes(5, kMCcntlPropDetail)
		kMCcntlPropDetail.N = 0
		For Group As Integer = 1 To kMCcntlPropDetail.NumGroups
			kMCcntlPropDetail.N = kMCcntlPropDetail.N + kMCcntlPropDetail.Ni(Group)
		Next Group


        ' Entry 0 is empty and names are looked up by Set_Num + 1, so the set at data row Iter
        ' gets entry Iter - 4. The 12-entry array therefore covers MaxSets up to 15.
        Dim xTempSetNames() As String = {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}
		Dim x As Integer = 0
		ReDim kMCcntlPropDetail.P(kMCcntlPropDetail.NumGroups)
		ReDim kMCcntlPropDetail.Pevi(kMCcntlPropDetail.NumGroups)
		ReDim kMCcntlPropDetail.Gcnt(kMCcntlPropDetail.NumGroups)
		ReDim kMCcntlPropDetail.SetLab(kMCcntlPropDetail.NumGroups)
		' Flattens sets into consecutive groups through the running index x. For example,
		' NGroups(5)=1 and NGroups(6)=2 give group 1 from set 5 and groups 2 and 3 from set 6,
		' labelled with the second name plus "1" and "2". The NGroups total must not exceed
		' NumGroups, because the arrays above are sized to NumGroups.
		Set_Num = -1
		For Iter = 5 To kMCcntlPropDetail.MaxSets
			Set_Num = Set_Num + 1
			If kMCcntlPropDetail.NGroups(Iter) > 1 Then
				' MultipleTreatmentSets is only incremented here, never reset, so each call adds
				' to whatever count the record already holds.
				kMCcntlPropDetail.MultipleTreatmentSets = kMCcntlPropDetail.MultipleTreatmentSets + 1
			End If
			For i = 1 To kMCcntlPropDetail.NGroups(Iter)
				x = x + 1
				kMCcntlPropDetail.P(x) = kMCcntlPropDetail.PSet(Iter)
				kMCcntlPropDetail.Pevi(x) = kMCcntlPropDetail.PevSet(Iter)
				kMCcntlPropDetail.SetLab(x) = xTempSetNames(Set_Num + 1)
				If kMCcntlPropDetail.NGroups(Iter) > 1 Then
                    kMCcntlPropDetail.SetLab(x) += i.ToString
				End If
				kMCcntlPropDetail.Gcnt(x) = kMCcntlPropDetail.NGroups(Iter)
			Next i
		Next Iter
		ReDim kMCcntlPropDetail.PowerCalc(kMCcntlPropDetail.NumGroups)
		' Option 0 keeps alpha. Option 1 divides it by the number of comparisons with group 1; for
		' example, 0.05 with 5 groups gives 0.0125. Option 2 divides by BonferroniValue. Any other
		' option leaves the existing AdjAlpha unchanged.
		Select Case kMCcntlProp.BonferroniOption
			Case 0
				kMCcntlProp.AdjAlpha = kMCcntlPropDetail.Alpha
			Case 1
				kMCcntlProp.AdjAlpha = kMCcntlPropDetail.Alpha / (kMCcntlPropDetail.NumGroups - 1)
			Case 2
				kMCcntlProp.AdjAlpha = kMCcntlPropDetail.Alpha / kMCcntlProp.BonferroniValue
		End Select
		kMCcntlPropDetail.AdjAlpha = kMCcntlProp.AdjAlpha
		' Each comparison uses P(i) as the ratio and Pevi as event proportions for group 1 and
		' group i. Group 1's own P is never used as a ratio.
		For i = 2 To kMCcntlPropDetail.NumGroups
			kCoxRegType.AltHypo = kMCcntlPropDetail.AltHypo
			kCoxRegType.Alpha = kMCcntlPropDetail.AdjAlpha
			kCoxRegType.HR = kMCcntlPropDetail.P(i)
			kCoxRegType.HR0 = kMCcntlPropDetail.NIM
			kCoxRegType.N1 = kMCcntlPropDetail.Ni(1)
			kCoxRegType.N2 = kMCcntlPropDetail.Ni(i)
			kCoxRegType.d1 = kMCcntlPropDetail.Pevi(1)
			kCoxRegType.d2 = kMCcntlPropDetail.Pevi(i)
			CalculateCoxPower(kCoxRegType)
			' T(0).PowerTrial is overwritten on every pass, so it ends holding the power of the
			' last group.
			kMCcntlProp.T(0).PowerTrial = kCoxRegType.PowerTrial
			kMCcntlPropDetail.PowerCalc(i) = kCoxRegType.PowerTrial
		Next i
    End Sub
	''' <summary>
	''' Computes power for the single comparison of group CntGroup against group 1, with N set to
	''' the two-group total. PowerCalc is not resized here, so the caller must have sized it to at
	''' least CntGroup.
	''' </summary>
	Private Sub ComputeGroupPower(ByRef CntGroup As Integer, ByRef kMCcntlProp As WinRatioTypes.MCcntlPropType, ByRef kMCcntlPropDetail As WinRatioTypes.MCcntlPropDetailType)
		Dim Set_Num, i, Iter As Integer
		Dim kCoxRegType As WinRatioTypes.CoxRegType
        kMCcntlPropDetail.N = kMCcntlPropDetail.Ni(1) + kMCcntlPropDetail.Ni(CntGroup)


        Dim xTempSetNames() As String = {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}
		Dim x As Integer = 0
		ReDim kMCcntlPropDetail.P(kMCcntlPropDetail.NumGroups)
		ReDim kMCcntlPropDetail.Gcnt(kMCcntlPropDetail.NumGroups)
		ReDim kMCcntlPropDetail.SetLab(kMCcntlPropDetail.NumGroups)
		ReDim kMCcntlPropDetail.SDi(kMCcntlPropDetail.NumGroups)
		ReDim kMCcntlPropDetail.Pevi(kMCcntlPropDetail.NumGroups)
		Set_Num = -1
		For Iter = 5 To kMCcntlPropDetail.MaxSets
			Set_Num = Set_Num + 1
			If kMCcntlPropDetail.NGroups(Iter) > 1 Then
				kMCcntlPropDetail.MultipleTreatmentSets = kMCcntlPropDetail.MultipleTreatmentSets + 1
			End If
			For i = 1 To kMCcntlPropDetail.NGroups(Iter)
				x = x + 1
				kMCcntlPropDetail.P(x) = kMCcntlPropDetail.PSet(Iter)
				kMCcntlPropDetail.Pevi(x) = kMCcntlPropDetail.PevSet(Iter)
				kMCcntlPropDetail.SetLab(x) = xTempSetNames(Set_Num + 1)
				If kMCcntlPropDetail.NGroups(Iter) > 1 Then
					' The suffix is CntGroup, not the position within the set, so every group of a
					' multi-group set gets the same label here.
					kMCcntlPropDetail.SetLab(x) = kMCcntlPropDetail.SetLab(x) & CntGroup.ToString
				End If
				kMCcntlPropDetail.Gcnt(x) = kMCcntlPropDetail.NGroups(Iter)
			Next i
		Next Iter
		Select Case kMCcntlProp.BonferroniOption
			Case 0
				kMCcntlProp.AdjAlpha = kMCcntlPropDetail.Alpha
			Case 1
				kMCcntlProp.AdjAlpha = kMCcntlPropDetail.Alpha / (kMCcntlPropDetail.NumGroups - 1)
			Case 2
				kMCcntlProp.AdjAlpha = kMCcntlPropDetail.Alpha / kMCcntlProp.BonferroniValue
		End Select
		kMCcntlPropDetail.AdjAlpha = kMCcntlProp.AdjAlpha
		kCoxRegType.AltHypo = kMCcntlPropDetail.AltHypo
		kCoxRegType.Alpha = kMCcntlPropDetail.AdjAlpha
		kCoxRegType.HR = kMCcntlPropDetail.P(CntGroup)
		kCoxRegType.HR0 = kMCcntlPropDetail.NIM
		kCoxRegType.N1 = kMCcntlPropDetail.Ni(1)
		kCoxRegType.N2 = kMCcntlPropDetail.Ni(CntGroup)
		kCoxRegType.d1 = kMCcntlPropDetail.Pevi(1)
		kCoxRegType.d2 = kMCcntlPropDetail.Pevi(CntGroup)
		CalculateCoxPower(kCoxRegType)
		kMCcntlPropDetail.PowerCalc(CntGroup) = kCoxRegType.PowerTrial
    End Sub
	''' <summary>
	''' Derives allocation fractions, the pooled event proportion and event counts from N1, N2, d1
	''' and d2, then sets PowerTrial and BetaTrial. Example: N1=100, N2=300, d1=0.4 and d2=0.6 give
	''' P1=0.25, d=0.55 and Events=40+180=220.
	''' </summary>
	Private Sub CalculateCoxPower(ByRef kCoxRegType As WinRatioTypes.CoxRegType)
		Dim dHR0, dTemp As Double
		Dim Temp1 As Double
		kCoxRegType.N = kCoxRegType.N1 + kCoxRegType.N2
		kCoxRegType.P1 = kCoxRegType.N1 / kCoxRegType.N
		kCoxRegType.P2 = 1 - kCoxRegType.P1
		kCoxRegType.d = kCoxRegType.P1 * kCoxRegType.d1 + kCoxRegType.P2 * kCoxRegType.d2
		kCoxRegType.Events1 = kCoxRegType.d1 * kCoxRegType.N1
		kCoxRegType.Events2 = kCoxRegType.d2 * kCoxRegType.N2
		kCoxRegType.Events = kCoxRegType.Events1 + kCoxRegType.Events2
		' A non-positive HR has no logarithm, so B falls back to 1.
		If kCoxRegType.HR > 0 Then
			kCoxRegType.B = System.Math.Log(kCoxRegType.HR)
		Else
			kCoxRegType.B = 1
		End If
		' For AltHypo 1 the margin is kept non-negative: HR0 above 1 gives log(HR0), HR0 in (0,1)
		' is mirrored as -log(HR0) (0.8 gives about 0.223), and 1 or non-positive gives log(1.2).
		' For AltHypo 2, 1 or non-positive gives log(0.8), any HR0 above 1 gives log(1.2), and HR0
		' in (0,1) gives log(HR0). Other AltHypo values leave dHR0 at 0.
		Select Case kCoxRegType.AltHypo
			Case 1
				If kCoxRegType.HR0 > 1 Then
					dHR0 = System.Math.Log(kCoxRegType.HR0)
				ElseIf kCoxRegType.HR0 = 1 Or kCoxRegType.HR0 <= 0 Then
					dHR0 = System.Math.Log(1.2)
				Else
					dHR0 = - System.Math.Log(kCoxRegType.HR0)
				End If
			Case 2
				If kCoxRegType.HR0 = 1 Or kCoxRegType.HR0 <= 0 Then
					dHR0 = System.Math.Log(0.8)
				ElseIf kCoxRegType.HR0 > 1 Then
					dHR0 = System.Math.Log(1.2)
				Else
					dHR0 = System.Math.Log(kCoxRegType.HR0)
				End If
		End Select
		' This is the square root of P1*P2*d*N. Abs keeps Sqrt from receiving a negative argument.
		dTemp = System.Math.Sqrt(System.Math.Abs(kCoxRegType.P1 * kCoxRegType.P2 * kCoxRegType.d * kCoxRegType.N))
		If dTemp >= 0 Then
			Select Case kCoxRegType.AltHypo
				Case 1
					' Assuming InverseNormalNewtonRefined gives the standard normal quantile and
					' NormalCdf2 the normal CDF, here is a worked case. HR=0.7 (B about -0.357)
					' with HR0=1 (dHR0=ln 1.2, about 0.182) gives a difference of 0.539. With
					' P1=P2=0.5, d=0.5 and N=400, dTemp is sqrt(50), about 7.07. With alpha 0.025
					' and z about 1.96, Temp1 is about 1.85 and power about 0.968.
					kCoxRegType.ZAlpha = DistributionFunctions.InverseNormalNewtonRefined(1 - kCoxRegType.Alpha)
					Temp1 = (dHR0 - kCoxRegType.B) * dTemp - kCoxRegType.ZAlpha
					kCoxRegType.PowerTrial = DistributionFunctions.NormalCdf2(Temp1)
				Case 2
					' AltHypo 2 uses the lower-tail quantile (negative for alpha below 0.5) and
					' flips the sign of the effect term, mirroring case 1.
					kCoxRegType.ZAlpha = DistributionFunctions.InverseNormalNewtonRefined(kCoxRegType.Alpha)
					Temp1 = - (dHR0 - kCoxRegType.B) * dTemp + kCoxRegType.ZAlpha
					kCoxRegType.PowerTrial = DistributionFunctions.NormalCdf2(Temp1)
			End Select
			' Clamping keeps PowerTrial within [0,1], so BetaTrial is its complement in the same
			' range.
			If kCoxRegType.PowerTrial < 0 Then
				kCoxRegType.PowerTrial = 0
			End If
			If kCoxRegType.PowerTrial > 1 Then
				kCoxRegType.PowerTrial = 1
			End If
			kCoxRegType.BetaTrial = 1 - kCoxRegType.PowerTrial
		Else
			kCoxRegType.BetaTrial = 1
			kCoxRegType.PowerTrial = 0
		End If
    End Sub
	''' <summary>
	''' Normal approximation for the difference of two proportions HR1 and HR2. Power keeps the
	''' -1.7e+308 start value unless both sizes are at least 1, both proportions lie strictly
	''' between 0 and 1, and the standard error is positive. Example: 0.3 and 0.5 with 100 per group
	''' give an SE of about 0.068, so the difference over SE is about 2.95 before ZAlpha is added.
	''' </summary>
	Private Sub TwoProportionPower(ByVal HR1 As Double, ByVal HR2 As Double, ByVal d As Double, ByVal N1 As Double, ByVal N2 As Double, ByVal Alpha As Double, ByVal AltHypo As Integer, ByRef Power As Double)
		Dim Temp, Temp1, ZAlpha As Double

		Temp1 = d / (Alpha * (AltHypo - 1))
		ZAlpha = DistributionFunctions.InverseNormalNewtonRefined(Temp1)
		Power = -1.7e+308
		If N1 >= 1 And N2 >= 1 Then
			If 0 < HR1 AndAlso HR1 < 1 AndAlso 0 < HR2 AndAlso HR2 < 1 Then
				Temp1 = HR1 * (1 - HR1) / N1 + HR2 * (1 - HR2) / N2
				Temp1 = System.Math.Sqrt(System.Math.Abs(Temp1))
				If Temp1 > 0 Then
					Temp = System.Math.Abs(HR1 - HR2) / Temp1 + ZAlpha
					Power = DistributionFunctions.NormalCdf2(Temp)
				End If
			End If
		End If
	End Sub
	Private Sub SearchSampleSize(ByRef BaseNt As Double, ByRef kMCcntlProp As WinRatioTypes.MCcntlPropType, ByRef kMCcntlPropDetail As WinRatioTypes.MCcntlPropDetailType, ByRef kPanel As Pass2023.PanelFrm)
		Dim Set_Num, Iter, Group, Z As Integer
		Dim FSearch As WinRatioTypes.MCcntlPropDetailType
		Dim kMALoop As WinRatioTypes.MALoopParmsType
		Dim i As Integer
		Dim kMALoopTemp() As WinRatioTypes.MALoopParmsType
        ' NumGroups is recounted as the total of NGroups over all sets, so the arrays below match
        ' the flattening loop exactly.
        kMCcntlPropDetail.NumGroups = 0
        For i = 5 To kMCcntlPropDetail.MaxSets
            If kMCcntlPropDetail.NGroups(i) >= 1 Then kMCcntlPropDetail.NumGroups += kMCcntlPropDetail.NGroups(i)
        Next i
		Dim x As Integer = 0
		ReDim kMCcntlPropDetail.P(kMCcntlPropDetail.NumGroups)
		ReDim kMCcntlPropDetail.ARatio(kMCcntlPropDetail.NumGroups)
		ReDim kMCcntlPropDetail.Gcnt(kMCcntlPropDetail.NumGroups)
		ReDim kMCcntlPropDetail.SetLab(kMCcntlPropDetail.NumGroups)
		ReDim kMCcntlPropDetail.Pevi(kMCcntlPropDetail.NumGroups)
		Set_Num = -1
		For Iter = 5 To kMCcntlPropDetail.MaxSets
			Set_Num = Set_Num + 1
			If kMCcntlPropDetail.NGroups(Iter) > 1 Then kMCcntlPropDetail.MultipleTreatmentSets = kMCcntlPropDetail.MultipleTreatmentSets + 1
			For Group = 1 To kMCcntlPropDetail.NGroups(Iter)
				x = x + 1
				kMCcntlPropDetail.P(x) = kMCcntlPropDetail.PSet(Iter)
				kMCcntlPropDetail.Pevi(x) = kMCcntlPropDetail.PevSet(Iter)
				kMCcntlPropDetail.ARatio(x) = kMCcntlPropDetail.MultSet(Iter)
				' Labels are temporarily the zero-based set number as text ("0" for row 5). Gcnt
				' is set only on the first group of each set, and both are rebuilt after the
				' search.
				kMCcntlPropDetail.SetLab(x) = Set_Num.ToString
				If Group = 1 Then kMCcntlPropDetail.Gcnt(x) = kMCcntlPropDetail.NGroups(Iter)
			Next Group
		Next Iter
		' Ni and Nc start at zero; each search mode fills them inside its loop.
		ReDim kMCcntlPropDetail.Ni(kMCcntlPropDetail.NumGroups)
		ReDim kMCcntlPropDetail.Nc(kMCcntlPropDetail.NumGroups)
		' The search changes only FSearch; kMCcntlPropDetail is replaced from it at the end of the
		' method.
		FSearch = kMCcntlPropDetail.Clone
		Select Case FSearch.Nsearch
			' Mode 0 sets every allocation ratio to 1 and searches NBase. Group sizes come from
			' ComputeSetPowers, and the smallest power over groups 2 and up drives the bounds.
			Case 0
                FormLauncher.ClampSampleSize(BaseNt)
                For i = 1 To FSearch.NumGroups
					FSearch.ARatio(i) = 1
				Next i
				ReDim FSearch.PowerCalc(FSearch.NumGroups)
				FSearch.InputPower = 0
                kMALoop.InitDefaults()
				Do
                    NextGuess(kMALoop.iter, kMALoop.Lower, kMALoop.Upper, FSearch.NBase)

					ComputeSetPowers(kMCcntlProp, FSearch)
                    FindMinPower(FSearch.PowerCalc, FSearch.NumGroups, kMALoop.MinPower)
					kMALoop.ParmDbl = FSearch.NBase
                    ' The loop depends on UpdateBoundsFromParms to move Lower and Upper or set
                    ' Finish. It stops once the bounds meet or Finish is true.
                    PowerSearchStep.UpdateBoundsFromParms(FSearch.Power, kMALoop, BaseNt, kPanel)
                Loop Until (kMALoop.Lower = kMALoop.Upper) Or kMALoop.Finish
			' Mode 1 holds group 1 at NBase and searches one shared size, dHR, used for every
			' other group.
			Case 1
                FormLauncher.ClampSampleSize(BaseNt)
				ReDim FSearch.PowerCalc(FSearch.NumGroups)
				FSearch.InputPower = -1
                kMALoop.InitDefaults()
				Dim dHR As Double = 0
				Do
                    NextGuess(kMALoop.iter, kMALoop.Lower, kMALoop.Upper, dHR)
					For Group = 1 To FSearch.NumGroups
						If Group = 1 Then
							FSearch.Nc(1) = FSearch.NBase
							FSearch.Ni(1) = FSearch.NBase
							FSearch.N = FSearch.NBase
						Else
							FSearch.Nc(Group) = FSearch.NBase
							FSearch.Ni(Group) = dHR
							FSearch.N = FSearch.N + FSearch.Ni(Group)
						End If
					Next Group

					ComputeSetPowers(kMCcntlProp, FSearch)

                    FindMinPower(FSearch.PowerCalc, FSearch.NumGroups, kMALoop.MinPower)
					kMALoop.ParmDbl = dHR
                    PowerSearchStep.UpdateBoundsFromParms(FSearch.Power, kMALoop, BaseNt, kPanel)
                Loop Until (kMALoop.Lower = kMALoop.Upper) Or kMALoop.Finish
            ' Mode 2 searches NBase and sizes each group as |NBase * ARatio(Group)|; for example,
            ' NBase 200 with ARatio 1.5 gives 300. Nc for every group copies Nc(1).
            Case 2
                FormLauncher.ClampSampleSize(BaseNt)
				ReDim FSearch.PowerCalc(FSearch.NumGroups)
				FSearch.InputPower = 1
                kMALoop.InitDefaults()

                Do

                    NextGuess(kMALoop.iter, kMALoop.Lower, kMALoop.Upper, FSearch.NBase)
					FSearch.N = 0
					For Group = 1 To FSearch.NumGroups
                        FSearch.Nc(Group) = FSearch.Nc(1)
                        FSearch.Ni(Group) = MathHelper.AbsValue(FSearch.NBase * FSearch.ARatio(Group))
						FSearch.N = FSearch.N + FSearch.Ni(Group)
					Next Group

					ComputeSetPowers(kMCcntlProp, FSearch)

                    FindMinPower(FSearch.PowerCalc, FSearch.NumGroups, kMALoop.MinPower)
					kMALoop.ParmDbl = FSearch.NBase
                    PowerSearchStep.UpdateBoundsFromParms(FSearch.Power, kMALoop, BaseNt, kPanel)
                Loop Until (kMALoop.Lower = kMALoop.Upper) Or kMALoop.Finish
			' Mode 3 runs a separate search for each group Z from 2 up, with its own loop state in
			' kMALoopTemp(Z), driven by that group's power alone.
			Case 3
                FormLauncher.ClampSampleSize(BaseNt)
				ReDim FSearch.PowerCalc(FSearch.NumGroups)
				FSearch.InputPower = -1
				ReDim kMALoopTemp(FSearch.NumGroups)
                For i = 1 To FSearch.NumGroups
                    kMALoopTemp(i).InitDefaults()
				Next i
				ReDim FSearch.PowerCalc(FSearch.NumGroups)
				For Z = 2 To FSearch.NumGroups
					Do
						If Z = 2 Then
							FSearch.Nc(1) = FSearch.NBase
							FSearch.Ni(1) = FSearch.NBase
							FSearch.N = FSearch.NBase
						End If
						NextGuess(kMALoopTemp(Z).iter, kMALoopTemp(Z).Lower, kMALoopTemp(Z).Upper, kMALoopTemp(Z).TrialNt)
						FSearch.Nc(Z) = FSearch.NBase
						FSearch.Ni(Z) = kMALoopTemp(Z).TrialNt
						' This running N is replaced at once by ComputeGroupPower with
						' Ni(1)+Ni(Z), so its accumulation across passes does not reach the power
						' result.
						FSearch.N = FSearch.N + FSearch.Ni(Z)

						ComputeGroupPower(Z, kMCcntlProp, FSearch)

						kMALoopTemp(Z).MinPower = FSearch.PowerCalc(Z)
						kMALoopTemp(Z).ParmDbl = kMALoopTemp(Z).TrialNt
						PowerSearchStep.UpdateBoundsFromParms(FSearch.Power, kMALoopTemp(Z), BaseNt, kPanel)
					Loop Until (kMALoopTemp(Z).Lower = kMALoopTemp(Z).Upper) Or kMALoopTemp(Z).Finish
                Next Z

                ' Takes the smallest per-group power reached after all the group searches.
                Dim SmallPowerLev As Double = 1
                For i = 2 To FSearch.NumGroups

                If FSearch.PowerCalc(i) < SmallPowerLev Then SmallPowerLev = FSearch.PowerCalc(i)
                Next i
            ' Mode 4 first searches a common NBase as in mode 2 and keeps it in NSmall. It then
            ' runs per-group searches as in mode 3, with group 1 fixed at NBase * ARatio(1) on
            ' every pass.
            Case 4

                FormLauncher.ClampSampleSize(BaseNt)

                ReDim FSearch.PowerCalc(FSearch.NumGroups)
                FSearch.InputPower = 1

                kMALoop.InitDefaults()

                Do
                NextGuess(kMALoop.iter, kMALoop.Lower, kMALoop.Upper, FSearch.NBase)
                FSearch.N = 0
                For i = 1 To FSearch.NumGroups

                    FSearch.Nc(i) = FSearch.Nc(1)
                    FSearch.Ni(i) = MathHelper.AbsValue(FSearch.NBase * FSearch.ARatio(i))
                    FSearch.N += FSearch.Ni(i)
                Next i

                    ComputeSetPowers(kMCcntlProp, FSearch)

                    FindMinPower(FSearch.PowerCalc, FSearch.NumGroups, kMALoop.MinPower)
                    kMALoop.ParmDbl = FSearch.NBase
                PowerSearchStep.UpdateBoundsFromParms(FSearch.Power, kMALoop, BaseNt, kPanel)
                Loop Until (kMALoop.Lower = kMALoop.Upper) Or kMALoop.Finish

                        Dim NSmall As Double = FSearch.NBase

                        FormLauncher.ClampSampleSize(BaseNt)
                ReDim FSearch.PowerCalc(FSearch.NumGroups)
                FSearch.InputPower = -1

                ReDim kMALoopTemp(FSearch.NumGroups)

                For i = 1 To FSearch.NumGroups

                    kMALoopTemp(i).InitDefaults()
                Next i

                ReDim FSearch.PowerCalc(FSearch.NumGroups)

                For Z = 2 To FSearch.NumGroups
                    Do
                        FSearch.Nc(1) = FSearch.NBase * FSearch.ARatio(1)
                        FSearch.Ni(1) = FSearch.Nc(1)
                        FSearch.N = FSearch.Nc(1)

                        NextGuess(kMALoopTemp(Z).iter, kMALoopTemp(Z).Lower, kMALoopTemp(Z).Upper, kMALoopTemp(Z).TrialNt)
                        FSearch.Nc(Z) = FSearch.Nc(1)
                        FSearch.Ni(Z) = kMALoopTemp(Z).TrialNt
                        FSearch.N += FSearch.Ni(Z)

                        ComputeGroupPower(Z, kMCcntlProp, FSearch)

                        kMALoopTemp(Z).MinPower = FSearch.PowerCalc(Z)
                        kMALoopTemp(Z).ParmDbl = kMALoopTemp(Z).TrialNt
                        PowerSearchStep.UpdateBoundsFromParms(FSearch.Power, kMALoopTemp(Z), BaseNt, kPanel)
                    Loop Until (kMALoopTemp(Z).Lower = kMALoopTemp(Z).Upper) Or kMALoopTemp(Z).Finish
                Next Z

                Dim SmallerPowerLev As Double = 1

                For i = 2 To FSearch.NumGroups

                    If FSearch.PowerCalc(i) < SmallerPowerLev Then SmallerPowerLev = FSearch.PowerCalc(i)
                Next i

        End Select


        ' After the search, group arrays and display labels are rebuilt from the set data. Pevi is
        ' copied only where PevSet is positive; otherwise it stays 0 from the ReDim.
        Dim xTempSetNames() As String = {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}
        x = 0
        ReDim FSearch.P(FSearch.NumGroups)
        ReDim FSearch.Gcnt(FSearch.NumGroups)
        ReDim FSearch.SetLab(FSearch.NumGroups)
        ReDim FSearch.Pevi(FSearch.NumGroups)
        Set_Num = -1
        For Iter = 5 To FSearch.MaxSets
            Set_Num = Set_Num + 1
            If FSearch.NGroups(Iter) > 1 Then
                FSearch.MultipleTreatmentSets = FSearch.MultipleTreatmentSets + 1
            End If
            For i = 1 To FSearch.NGroups(Iter)
                x = x + 1
                FSearch.P(x) = FSearch.PSet(Iter)
                If FSearch.PevSet(Iter) > 0 Then
                    FSearch.Pevi(x) = FSearch.PevSet(Iter)
                End If
                FSearch.SetLab(x) = xTempSetNames(Set_Num + 1)
                If FSearch.NGroups(Iter) > 1 Then
                    FSearch.SetLab(x) = FSearch.SetLab(x) & i.ToString
                End If
                FSearch.Gcnt(x) = FSearch.NGroups(Iter)
            Next i
        Next Iter
        ' Publishes the searched record, including the found sizes and PowerCalc, back to the
        ' caller.
        kMCcntlPropDetail = FSearch.Clone
    End Sub
	''' <summary>
	''' Returns the lowest power among groups 2 to NumGroups, skipping the reference group 1. With
	''' fewer than two groups, MinPow stays 1.
	''' </summary>
	Private Sub FindMinPower(ByRef PowerTemp() As Double, ByRef NumGroups As Integer, ByRef MinPow As Double)
		Dim Group As Integer
        MinPow = 1
        For Group = 2 To NumGroups
            If PowerTemp(Group) < MinPow Then MinPow = PowerTemp(Group)
        Next Group
    End Sub
    ''' <summary>
    ''' The first call returns 1000. Later calls step up from Lower by a share of the gap that
    ''' shrinks as the gap narrows: 0.05% above 9000, 1% above 1010, 10% above 110, otherwise the
    ''' midpoint. Fix truncates each result toward zero. Examples: 0 to 20000 gives 10, and 1000 to
    ''' 1500 gives 1050.
    ''' </summary>
    Private Sub NextGuess(ByRef iter As Integer, ByRef Lower As Double, ByRef Upper As Double, ByRef BestGuess As Double)
        Dim diff As Double
        iter = iter + 1
        Select Case iter
            Case 1
                BestGuess = 1000
            Case Else
                diff = Upper - Lower
                ' When the gap is 1 or less, Lower is moved up to Upper and the guess becomes
                ' Upper. For example, 10 and 11 give 11, and the equal bounds then end the
                ' caller's loop.
                If diff <= 1 Then
                    Lower = Upper
                    diff = 0
                End If
                If diff > 9000 Then
                    BestGuess = Fix(Lower + diff * 0.0005)
                    Exit Sub
                End If
                If diff > 1010 Then
                    BestGuess = Fix(Lower + diff * 0.01)
                    Exit Sub
                End If
                If diff > 110 Then
                    BestGuess = Fix(Lower + diff * 0.1)
                    Exit Sub
                End If
                BestGuess = Fix((Lower + Upper) / 2)
        End Select
    End Sub

End Module
