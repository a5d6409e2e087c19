' Finds group sample sizes for groups spread over several sets, by a search chosen from five
' strategies and selected by Nsearch. RunPowerSearchAlt first flattens the per-set settings into
' per-group arrays. It then works on a clone of the details record: in each pass NextSampleSize
' picks a trial size, CalcGroupPower or CalcPairPower computes powers, FindMinPower or a direct
' read supplies the loop's MinPower, and PowerSearchStep.UpdateBoundsFromParms takes the result. A
' search loop ends when its Lower and Upper bounds meet or its Finish flag is set. Group labels
' are then rebuilt, and the clone is copied back into details.
Imports Pass2023

Partial Module GroupPowerCalculator

#Region "MultipleSet Functions"

	''' <summary>
	''' All arguments are ByRef, and details is both input and output: it supplies the set settings,
	''' Nsearch and NBase, and is replaced wholesale at the end. If Nsearch is outside 0 to 4, no
	''' search runs, but the labels are still rebuilt.
	''' </summary>
	Private Sub RunPowerSearchAlt(ByRef ALPHA1 As Double, ByRef props As WinRatioTypes.MCcntlPropType, ByRef details As WinRatioTypes.MCcntlPropDetailType, ByRef panel As PanelFrm)
		Dim ALoop As WinRatioTypes.MALoopParmsType
		Dim Sidak1Loop As WinRatioTypes.MALoopParmsType
		Dim ClusterLoop As WinRatioTypes.MALoopParmsType
		Dim BonfLoop() As WinRatioTypes.MALoopParmsType
		Dim YekLoop As WinRatioTypes.MALoopParmsType
		Dim BckLoop() As WinRatioTypes.MALoopParmsType
		Dim MCMeritpf As WinRatioTypes.MCcntlPropDetailType
		Dim ncnt As Integer
		Dim ngroup As Integer
		Dim MinPwr As Double
		' NumGroups is reset, then summed over sets from index 5 upward, and sets with zero or
		' negative counts add nothing. For example, NGroups(5)=1 and NGroups(6)=3 give NumGroups
		' 4.
		details.NumGroups = 0
		Dim ncurrcnt As Integer
		Const SFIRSTSET As Integer = 5
		For ncurrcnt = SFIRSTSET To details.MaxSets
			If details.NGroups(ncurrcnt) >= 1 Then
				details.NumGroups = details.NumGroups + details.NGroups(ncurrcnt)
			End If
		Next

		Dim grpcnt As Integer
		grpcnt = 0 'We will sequentially count up through all groups
		' These arrays get NumGroups+1 slots: index 0 is unused and groups occupy 1 to NumGroups.
		ReDim details.P(details.NumGroups) 'Storage for proportions (used in all methods)
		ReDim details.ARatio(details.NumGroups) 'Storage for weights (used in all methods)
		ReDim details.Gcnt(details.NumGroups) 'Sets indicator (used in all methods)
		ReDim details.SetLab(details.NumGroups) 'Sets label (used in output)
		Dim SetCounter As Integer
		SetCounter = -1
		Dim setcnt As Integer
		Dim grpcntSet As Integer
		' Each group copies its set's proportion and multiplier. With the example above, group 1
		' is labelled "0", and groups 2 to 4 take set 6's values and the label "1". Gcnt is
		' written only on a set's first group, so the other groups keep the 0 left by ReDim.
		For setcnt = SFIRSTSET To details.MaxSets
			SetCounter += 1
			' MultipleTreatmentSets is added to, not reset, so it counts on from whatever value
			' details carried in.
			If details.NGroups(setcnt) > 1 Then details.MultipleTreatmentSets = details.MultipleTreatmentSets + 1
			For grpcntSet = 1 To details.NGroups(setcnt)
				grpcnt = grpcnt + 1
				details.P(grpcnt) = details.PSet(setcnt)
				details.ARatio(grpcnt) = details.MultSet(setcnt)
				details.SetLab(grpcnt) = SetCounter.ToString
				If grpcntSet = 1 Then
					details.Gcnt(grpcnt) = details.NGroups(setcnt)
				End If
			Next
		Next
		ReDim details.Ni(details.NumGroups)
		ReDim details.Nc(details.NumGroups)
		' Every search step below changes only the clone, and details is left as it was until the
		' final copy.
		MCMeritpf = details.Clone
		Select Case MCMeritpf.Nsearch
			Case 0
				FormLauncher.ClampSampleSize(ALPHA1)
				' All ratios are set to 1 so every group gets the same weight, and NBase is the
				' only quantity the search varies.
				For ncnt = 1 To MCMeritpf.NumGroups 'This is binary search. Keep the ratio constant
					MCMeritpf.ARatio(ncnt) = 1.0
				Next

				ReDim MCMeritpf.PowerCalc(MCMeritpf.NumGroups)
				MCMeritpf.InputPower = 0
				ALoop.InitDefaults()
				Do
					NextSampleSize(ALoop.iter, ALoop.Lower, ALoop.Upper, MCMeritpf.NBase)
					CalcGroupPower(props, MCMeritpf)
					FindMinPower(MCMeritpf.PowerCalc, MCMeritpf.NumGroups, ALoop.MinPower)
					ALoop.ParmDbl = MCMeritpf.NBase
					PowerSearchStep.UpdateBoundsFromParms(MCMeritpf.Power, ALoop, ALPHA1, panel)
				Loop Until ALoop.Lower = ALoop.Upper Or ALoop.Finish
			Case 1 'Maximize the minimum group power (binary search again)
				FormLauncher.ClampSampleSize(ALPHA1)
				ReDim MCMeritpf.PowerCalc(MCMeritpf.NumGroups)
				MCMeritpf.InputPower = -1 'We have not found the proper search variable yet
				Sidak1Loop.InitDefaults()
				Dim MaxMinGT As Double
				Dim NTIn As Integer
				MaxMinGT = 0
				Do
					' The trial size lands in MaxMinGT while group 1 stays at the current NBase,
					' which this loop never changes. So N = NBase + (NumGroups-1)*MaxMinGT, e.g.
					' NBase 50, 3 groups and a first trial of 1000 give N 2050.
					NextSampleSize(Sidak1Loop.iter, Sidak1Loop.Lower, Sidak1Loop.Upper, MaxMinGT) 'Solve for total N
					For NTIn = 1 To MCMeritpf.NumGroups
						If NTIn = 1 Then 'Must solve for N1
							MCMeritpf.Nc(1) = MCMeritpf.NBase
							MCMeritpf.Ni(1) = MCMeritpf.NBase
							MCMeritpf.N = MCMeritpf.NBase
						Else 'Solve for this input total group
							MCMeritpf.Nc(NTIn) = MCMeritpf.NBase
							MCMeritpf.Ni(NTIn) = MaxMinGT
							MCMeritpf.N = MCMeritpf.N + MCMeritpf.Ni(NTIn)
						End If
					Next
					CalcGroupPower(props, MCMeritpf)
					FindMinPower(MCMeritpf.PowerCalc, MCMeritpf.NumGroups, Sidak1Loop.MinPower)
					Sidak1Loop.ParmDbl = MaxMinGT
					PowerSearchStep.UpdateBoundsFromParms(MCMeritpf.Power, Sidak1Loop, ALPHA1, panel)
				Loop Until Sidak1Loop.Lower = Sidak1Loop.Upper Or Sidak1Loop.Finish
			Case 2 'Maximize max power
				FormLauncher.ClampSampleSize(ALPHA1)
				ReDim MCMeritpf.PowerCalc(MCMeritpf.NumGroups)
				MCMeritpf.InputPower = 1
				ClusterLoop.InitDefaults()
				Do
					NextSampleSize(ClusterLoop.iter, ClusterLoop.Lower, ClusterLoop.Upper, MCMeritpf.NBase)
					MCMeritpf.N = 0
					' Every group's Nc is copied from group 1's value, and each Ni is NBase times
					' that group's ratio passed through AbsValue, with N as their sum.
					For ncnt = 1 To MCMeritpf.NumGroups
						MCMeritpf.Nc(ncnt) = MCMeritpf.Nc(1)
						MCMeritpf.Ni(ncnt) = MathHelper.AbsValue(MCMeritpf.NBase * MCMeritpf.ARatio(ncnt))
						MCMeritpf.N = MCMeritpf.N + MCMeritpf.Ni(ncnt)
					Next
					CalcGroupPower(props, MCMeritpf)
					FindMinPower(MCMeritpf.PowerCalc, MCMeritpf.NumGroups, ClusterLoop.MinPower)
					ClusterLoop.ParmDbl = MCMeritpf.NBase
					PowerSearchStep.UpdateBoundsFromParms(MCMeritpf.Power, ClusterLoop, ALPHA1, panel)
				Loop Until ClusterLoop.Lower = ClusterLoop.Upper Or ClusterLoop.Finish
			Case 3 'Search only for minimum sample size to achieve base power
				FormLauncher.ClampSampleSize(ALPHA1)
				ReDim MCMeritpf.PowerCalc(MCMeritpf.NumGroups)
				MCMeritpf.InputPower = -1 'We have not found the proper search variable yet
				ReDim BonfLoop(MCMeritpf.NumGroups)
				For ngroup = 1 To MCMeritpf.NumGroups
					BonfLoop(ngroup).InitDefaults()
				Next

				ReDim MCMeritpf.PowerCalc(MCMeritpf.NumGroups)
				' Groups 2 onward are each searched with their own loop record, and the power from
				' CalcPairPower for that group serves as the loop's MinPower. N is reset to NBase
				' only while ngroup is 2; for later groups each pass adds its trial on top of the
				' previous total.
				For ngroup = 2 To MCMeritpf.NumGroups 'Find smallest N including group one
					Do
						If ngroup = 2 Then
							MCMeritpf.Nc(1) = MCMeritpf.NBase
							MCMeritpf.Ni(1) = MCMeritpf.NBase
							MCMeritpf.N = MCMeritpf.NBase
						End If
						NextSampleSize(BonfLoop(ngroup).iter, BonfLoop(ngroup).Lower, BonfLoop(ngroup).Upper, BonfLoop(ngroup).TrialNt)
						MCMeritpf.Nc(ngroup) = MCMeritpf.NBase
						MCMeritpf.Ni(ngroup) = BonfLoop(ngroup).TrialNt
						MCMeritpf.N = MCMeritpf.N + MCMeritpf.Ni(ngroup)
						CalcPairPower(ngroup, props, MCMeritpf)
						BonfLoop(ngroup).MinPower = MCMeritpf.PowerCalc(ngroup)
						BonfLoop(ngroup).ParmDbl = BonfLoop(ngroup).TrialNt
						PowerSearchStep.UpdateBoundsFromParms(MCMeritpf.Power, BonfLoop(ngroup), ALPHA1, panel)
					Loop Until BonfLoop(ngroup).Lower = BonfLoop(ngroup).Upper Or BonfLoop(ngroup).Finish
				Next
				' MinPwr ends as the smallest pair power over groups 2 onward, and it stays 1 when
				' there are fewer than two groups.
				MinPwr = 1 'Min power should be no greater than 1 anyway
				For ncnt = 2 To MCMeritpf.NumGroups
					If MCMeritpf.PowerCalc(ncnt) < MinPwr Then MinPwr = MCMeritpf.PowerCalc(ncnt)
				Next
			Case 4
				FormLauncher.ClampSampleSize(ALPHA1)
				ReDim MCMeritpf.PowerCalc(MCMeritpf.NumGroups)
				MCMeritpf.InputPower = 1
				YekLoop.InitDefaults()
				Do
					NextSampleSize(YekLoop.iter, YekLoop.Lower, YekLoop.Upper, MCMeritpf.NBase)
					MCMeritpf.N = 0
					For ncnt = 1 To MCMeritpf.NumGroups
						MCMeritpf.Nc(ncnt) = MCMeritpf.Nc(1)
						MCMeritpf.Ni(ncnt) = MathHelper.AbsValue(MCMeritpf.NBase * MCMeritpf.ARatio(ncnt))
						MCMeritpf.N = MCMeritpf.N + MCMeritpf.Ni(ncnt)
					Next
					CalcGroupPower(props, MCMeritpf)
					FindMinPower(MCMeritpf.PowerCalc, MCMeritpf.NumGroups, YekLoop.MinPower)
					YekLoop.ParmDbl = MCMeritpf.NBase
					PowerSearchStep.UpdateBoundsFromParms(MCMeritpf.Power, YekLoop, ALPHA1, panel)
				Loop Until YekLoop.Lower = YekLoop.Upper Or YekLoop.Finish
				Dim AdjBase As Double
				AdjBase = MCMeritpf.NBase
				'Now use the BCK approach to find a better solution
				FormLauncher.ClampSampleSize(ALPHA1)
				ReDim MCMeritpf.PowerCalc(MCMeritpf.NumGroups)
				MCMeritpf.InputPower = -1 'We have not found the proper search variable yet
				ReDim BckLoop(MCMeritpf.NumGroups)
				For ncnt = 1 To MCMeritpf.NumGroups
					BckLoop(ncnt).InitDefaults()
				Next

				ReDim MCMeritpf.PowerCalc(MCMeritpf.NumGroups)
				' Second stage: group 1 is sized as the NBase left by the first stage times
				' ARatio(1). N is rebuilt from Nc(1) on every pass, so it equals Nc(1) plus the
				' current group's trial.
				For ngroup = 2 To MCMeritpf.NumGroups
					Do
						MCMeritpf.Nc(1) = MCMeritpf.NBase * MCMeritpf.ARatio(1)
						MCMeritpf.Ni(1) = MCMeritpf.Nc(1)
						MCMeritpf.N = MCMeritpf.Nc(1)
						NextSampleSize(BckLoop(ngroup).iter, BckLoop(ngroup).Lower, BckLoop(ngroup).Upper, BckLoop(ngroup).TrialNt)
						MCMeritpf.Nc(ngroup) = MCMeritpf.Nc(1)
						MCMeritpf.Ni(ngroup) = BckLoop(ngroup).TrialNt
						MCMeritpf.N = MCMeritpf.N + MCMeritpf.Ni(ngroup)
						CalcPairPower(ngroup, props, MCMeritpf)
						BckLoop(ngroup).MinPower = MCMeritpf.PowerCalc(ngroup)
						BckLoop(ngroup).ParmDbl = BckLoop(ngroup).TrialNt
						PowerSearchStep.UpdateBoundsFromParms(MCMeritpf.Power, BckLoop(ngroup), ALPHA1, panel)
					Loop Until BckLoop(ngroup).Lower = BckLoop(ngroup).Upper Or BckLoop(ngroup).Finish
				Next
				MinPwr = 1 'Min power should be no greater than 1 anyway
				For ncnt = 2 To MCMeritpf.NumGroups
					If MCMeritpf.PowerCalc(ncnt) < MinPwr Then MinPwr = MCMeritpf.PowerCalc(ncnt)
				Next
		End Select
		Dim grpcntMCProps As Integer
		' Index 0 is blank because the lookup uses SetCounter+1, which runs from 1 to MaxSets-4,
		' so these eleven labels cover sets 5 through 15.
		Dim SetNames() As String = {"",
			StringTable.GetResourceString(1453580),
			StringTable.GetResourceString(3505),
			StringTable.GetResourceString(3485),
			StringTable.GetResourceString(3465),
			StringTable.GetResourceString(3428),
			StringTable.GetResourceString(264510),
			StringTable.GetResourceString(124839),
			StringTable.GetResourceString(124833),
			StringTable.GetResourceString(276827),
			StringTable.GetResourceString(271094),
			StringTable.GetResourceString(276830)}
		Dim ncntTot As Integer
		ncntTot = 0
		' In this rebuild every group gets Gcnt, not only the first group of a set. A set with
		' more than one group has the group number appended to its name, e.g. a three-group set
		' yields its name followed by 1, 2 and 3.
		ReDim MCMeritpf.P(MCMeritpf.NumGroups)
		ReDim MCMeritpf.Gcnt(MCMeritpf.NumGroups)
		ReDim MCMeritpf.SetLab(MCMeritpf.NumGroups)
		SetCounter = -1
		For setcnt = SFIRSTSET To MCMeritpf.MaxSets
			SetCounter += 1
			If MCMeritpf.NGroups(setcnt) > 1 Then MCMeritpf.MultipleTreatmentSets = MCMeritpf.MultipleTreatmentSets + 1
			For grpcntMCProps = 1 To MCMeritpf.NGroups(setcnt)
				ncntTot = ncntTot + 1
				MCMeritpf.P(ncntTot) = MCMeritpf.PSet(setcnt)
				MCMeritpf.SetLab(ncntTot) = SetNames(SetCounter + 1)
				If MCMeritpf.NGroups(setcnt) > 1 Then
					MCMeritpf.SetLab(ncntTot) += grpcntMCProps.ToString
				End If
				MCMeritpf.Gcnt(ncntTot) = MCMeritpf.NGroups(setcnt)
			Next
		Next
		details = MCMeritpf.Clone
	End Sub
	''' <summary>
	''' Scans indices 2 to count only, starting from 1.0, so index 1 never counts and a count below
	''' 2 leaves minPower at 1.0.
	''' </summary>
	Private Sub FindMinPower(ByRef powers As Double(), ByRef count As Integer, ByRef minPower As Double)
		'Find the minimum power
		minPower = 1.0
		Dim ncnt As Integer
		For ncnt = 2 To count
			If powers(ncnt) < minPower Then minPower = powers(ncnt)
		Next

	End Sub
	''' <summary>
	''' Advances the iteration counter and writes the next trial size into trial. The first call
	''' always proposes 1000, and later calls step upward from lower by a fraction that shrinks as
	''' the bracket narrows.
	''' </summary>
	Private Sub NextSampleSize(ByRef iter As Integer, ByRef lower As Double, ByRef upper As Double, ByRef trial As Double)
		iter += 1
		Dim area As Double
		Select Case iter
			Case 1 'This is our first iteration
				trial = 1000
			Case Else
				area = upper - lower
				' A bracket of width 1 or less is collapsed onto upper. The midpoint branch then
				' returns upper itself, and the caller's Lower = Upper test ends the loop.
				If area <= 1 Then 'The case of 2 values bracketing root
					lower = upper
					area = 0.0
				End If
				' Fix truncates. For example, lower 0 and upper 20000 give trial 10; lower 100 and
				' upper 1100 give 200 (10%); lower 10 and upper 60 give the midpoint 35.
				If area > 9000 Then
					trial = Fix(lower + area * 0.0005)
				ElseIf area > 1010 Then
					trial = Fix(lower + area * 0.01)
				ElseIf area > 110 Then
					trial = Fix(lower + area * 0.1)
				Else
					trial = Fix((lower + upper) / 2) 'Bisection in this case
				End If
		End Select
	End Sub

	''' <summary>
	''' Each member's value equals its numeric suffix, from 0 to 28.
	''' </summary>
	Private Enum StatusCode As Integer
		Level0 = 0
		Level1 = 1
		Level2 = 2
		Level3 = 3
		Level4 = 4
		Level5 = 5
		Level6 = 6
		Level7 = 7
		Level8 = 8
		Level9 = 9
		Level10 = 10
		Level11 = 11
		Level12 = 12
		Level13 = 13
		Level14 = 14
		Level15 = 15
		Level16 = 16
		Level17 = 17
		Level18 = 18
		Level19 = 19
		Level20 = 20
		Level21 = 21
		Level22 = 22
		Level23 = 23
		Level24 = 24
		Level25 = 25
		Level26 = 26
		Level27 = 27
		Level28 = 28
	End Enum

#End Region

End Module
