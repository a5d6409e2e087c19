' Computes power for comparing each group against group 1 on a ratio scale with a noncentral t
' distribution, plus a normal-approximation power for two proportions. LoadDetailValues unpacks
' one trial column of a parameter matrix into a detail record. The ComputeTrialPower routines then
' size the groups, spread per-set values into per-group arrays P, SetLab and Gcnt, derive an
' adjusted alpha, and write each group's power into PowerCalc. Prop.T(0) is a shared scratch slot
' that every evaluation overwrites, so after a loop it holds only the last group's result.
Partial Module PowerCalculator8
	''' <summary>
	''' Reads column Trial of Param, where rows are fixed fields: 1 to 4 scalars, 5 to MaxSets
	''' per-set values, 16 SD and 17 NIM. The ByRef counters and Alpha/Beta are reset so the caller
	''' starts each trial from a known state.
	''' </summary>
	Private Sub LoadDetailValues(ByRef i As Integer, ByRef r As Integer, ByRef Trial As Integer, ByRef Alpha As Double, ByRef Beta As Double, ByRef Pwr As WinRatioTypes.MCcntlPropDetailType, ByRef Param As Double(,))
		i = 0
		r = 0
		' -1.7E+308 serves throughout as a "not computed" sentinel, near the most negative Double.
		Alpha = -1.7E+308
		Beta = -1.7E+308

		With Pwr
			.Power = Param(1, Trial)
			.Alpha = Param(2, Trial)
			.N = Param(3, Trial)
			.NBase = Param(4, Trial)
			' PSet is sized 0..MaxSets so it can be indexed by the same row number as Param;
			' entries 0 to 4 stay zero.
			.PSet = New Double(.MaxSets) {}
			For j = 5 To .MaxSets
				.PSet(j) = Param(j, Trial)
			Next j
			.SD = Param(16, Trial)
			.NIM = Param(17, Trial)
		End With

	End Sub
	''' <summary>
	''' Computes power for every group from 2 to NumGroups against group 1 and stores it in
	''' PropDetail.PowerCalc; Prop.AdjAlpha and Prop.T(0) are also overwritten.
	''' </summary>
	Private Sub ComputeTrialPower(ByRef Prop As WinRatioTypes.MCcntlPropType, ByRef PropDetail As WinRatioTypes.MCcntlPropDetailType)
        Dim SetLabel As String()
        Dim Idx As Integer, G As Integer, [Set] As Integer, Group As Integer
        Dim SizeOption As Integer = 5
        ' Option 5 is passed to the group-size routine; the Ni values read just below are those
        ' present after this call.
        LayoutBuilder5.ComputeGroupSizes(SizeOption, PropDetail)
        PropDetail.N = 0
        For Group = 1 To PropDetail.NumGroups
            PropDetail.N += PropDetail.Ni(Group)
        Next
        ' Index 0 is an empty placeholder so that set 5 (G = 0) maps to label 1. The table has 11
        ' real labels, covering sets 5 through 15.
        SetLabel = New String() {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}
        Idx = 0
        ' P, Gcnt and SetLab are indexed 1..NumGroups, so the total of NGroups over all sets must
        ' not exceed NumGroups.
        ReDim PropDetail.P(PropDetail.NumGroups)
        ReDim PropDetail.Gcnt(PropDetail.NumGroups)
        ReDim PropDetail.SetLab(PropDetail.NumGroups)
        G = -1
        ' Flattens sets into groups: a set with NGroups = 3 adds three consecutive groups with the
        ' same PSet value, labelled with suffixes 1, 2, 3. Gcnt records 3 on each of them.
        For [Set] = 5 To PropDetail.MaxSets
            G = G + 1
            ' Counts sets that contribute more than one group; the counter is only incremented
            ' here and is not cleared by this method.
            If PropDetail.NGroups([Set]) > 1 Then PropDetail.MultipleTreatmentSets += 1
            For Group = 1 To PropDetail.NGroups([Set])
                Idx = Idx + 1
                PropDetail.P(Idx) = PropDetail.PSet([Set])
                PropDetail.SetLab(Idx) = SetLabel(G + 1)
                If PropDetail.NGroups([Set]) > 1 Then
                    PropDetail.SetLab(Idx) += Group.ToString
                End If
                PropDetail.Gcnt(Idx) = PropDetail.NGroups([Set])
            Next
        Next
        ReDim PropDetail.PowerCalc(PropDetail.NumGroups)
        ' Option 1 splits alpha over the NumGroups - 1 comparisons with group 1: alpha 0.05 with 4
        ' groups gives 0.05 / 3 ≈ 0.0167. Any option other than 0, 1 or 2 leaves Prop.AdjAlpha at
        ' its previous value.
        Select Case Prop.BonferroniOption
            Case 0 : Prop.AdjAlpha = PropDetail.Alpha
            Case 1 : Prop.AdjAlpha = PropDetail.Alpha / (PropDetail.NumGroups - 1)
            Case 2 : Prop.AdjAlpha = PropDetail.Alpha / Prop.BonferroniValue
        End Select
        PropDetail.AdjAlpha = Prop.AdjAlpha
        ' Group 1 is the reference, so the loop starts at 2 and PowerCalc(1) stays 0.
        For Group = 2 To PropDetail.NumGroups
            Dim P1S As Double
            Dim P2S As Double
            Dim nj As Double
            Dim LamdaStar As Double
            Dim Ratio As Double
            Dim Tcrit As Double
            Dim delta As Double
            Dim S0 As Double
            Dim S As Double
            Dim nOriginal As Double
            Dim njOriginal As Double
            Dim n0 As Double
            Dim Den As Double
            Dim SigmaStar As Double
            Dim Neq As Double
            Dim Dsq As Double
            Dim NIM As Double
            Dim OldS As Double
            Dim OldNIM As Double
            Dim OldLamdaStar As Double
            Dim OldS0 As Double
            Dim OldRatio As Double
            P1S = PropDetail.P(1)
            P2S = PropDetail.P(Group)
            nOriginal = PropDetail.Ni(1)
            njOriginal = PropDetail.Ni(Group)
            ' Degrees of freedom for a pooled two-sample t statistic: 20 + 20 - 2 = 38.
            Neq = nOriginal + njOriginal - 2
            LamdaStar = 1.0
            Ratio = njOriginal / nOriginal
            ' S0 is the SD expressed relative to group 1's value, and S is the ratio of the
            ' group's value to group 1's. With P1 = 0.5, P2 = 0.6 and SD = 0.2, S0 = 0.4 and S =
            ' 1.2.
            S0 = PropDetail.SD / PropDetail.P(1)
            S = P2S / P1S
            NIM = PropDetail.NIM
            ' For AltHypo = 1 the comparison is turned around: sample sizes are swapped and S,
            ' NIM, LamdaStar and Ratio are inverted. S0 is rescaled by 1/OldS, so in the example S
            ' becomes 0.833 and S0 becomes 0.4 / 1.2 ≈ 0.333.
            If Prop.AltHypo = 1 Then
                MathHelper.Swap(njOriginal, nOriginal)
                nj = njOriginal
                n0 = nOriginal
                OldS = S
                OldNIM = PropDetail.NIM
                OldLamdaStar = LamdaStar
                OldS0 = S0
                OldRatio = Ratio
                S = 1 / S
                NIM = 1 / NIM
                LamdaStar = 1 / LamdaStar
                Ratio = 1 / Ratio
                S0 = OldS0 * OldLamdaStar / OldS
            End If
            Den = 1 - PropDetail.AdjAlpha
            ' One-sided critical value at 1 - AdjAlpha; the full adjusted alpha sits in one tail.
            Tcrit = DistributionFunctions.InverseStudentTCdf(Den, Neq)
            ' Noncentrality is the standardized distance of S from NIM, scaled by sqrt(n / Dsq).
            ' With S = 1.2, NIM = 1, S0 = 0.4, Ratio = 1 and n = 20: delta = 0.5, Dsq = 2,
            ' SigmaStar = sqrt(10) ≈ 3.162, so the final delta ≈ 1.581.
            delta = (S - NIM) / S0
            Dsq = LamdaStar * LamdaStar / Ratio + NIM * NIM
            ' After the swap above, nOriginal holds the compared group's size rather than group
            ' 1's.
            SigmaStar = Math.Sqrt(Math.Abs(nOriginal / Dsq))
            delta *= SigmaStar
            With Prop.T(0)
                ' Power is the noncentral t probability of exceeding Tcrit; BetaTrial is its
                ' complement. ActAlpha is set to the sentinel because no actual alpha is computed
                ' here.
                .PowerTrial = 1.0 - DistributionFunctions.NoncentralTCdf2(Tcrit, Neq, delta)
                Prop.T(0).BetaTrial = 1.0 - Prop.T(0).PowerTrial
                Prop.T(0).ActAlpha = -1.7E+308
            End With
            PropDetail.PowerCalc(Group) = Prop.T(0).PowerTrial
        Next
	End Sub
	''' <summary>
	''' Runs exactly the same steps as ComputeTrialPower, with identical inputs, outputs and side
	''' effects on Prop and PropDetail.
	''' </summary>
	Private Sub ComputeTrialPowerRepeat(ByRef Prop As WinRatioTypes.MCcntlPropType, ByRef PropDetail As WinRatioTypes.MCcntlPropDetailType)
        Dim SetLabel As String()
        Dim Idx As Integer, G As Integer, [Set] As Integer, Group As Integer
        Dim SizeOption As Integer = 5
        LayoutBuilder5.ComputeGroupSizes(SizeOption, PropDetail)
        PropDetail.N = 0
        For Group = 1 To PropDetail.NumGroups
            PropDetail.N += PropDetail.Ni(Group)
        Next
        SetLabel = New String() {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}
        Idx = 0
        ReDim PropDetail.P(PropDetail.NumGroups)
        ReDim PropDetail.Gcnt(PropDetail.NumGroups)
        ReDim PropDetail.SetLab(PropDetail.NumGroups)
        G = -1
        For [Set] = 5 To PropDetail.MaxSets
            G = G + 1
            If PropDetail.NGroups([Set]) > 1 Then PropDetail.MultipleTreatmentSets += 1
            For Group = 1 To PropDetail.NGroups([Set])
                Idx = Idx + 1
                PropDetail.P(Idx) = PropDetail.PSet([Set])
                PropDetail.SetLab(Idx) = SetLabel(G + 1)
                If PropDetail.NGroups([Set]) > 1 Then
                    PropDetail.SetLab(Idx) += Group.ToString
                End If
                PropDetail.Gcnt(Idx) = PropDetail.NGroups([Set])
            Next
        Next
        ReDim PropDetail.PowerCalc(PropDetail.NumGroups)
        Select Case Prop.BonferroniOption
            Case 0 : Prop.AdjAlpha = PropDetail.Alpha
            Case 1 : Prop.AdjAlpha = PropDetail.Alpha / (PropDetail.NumGroups - 1)
            Case 2 : Prop.AdjAlpha = PropDetail.Alpha / Prop.BonferroniValue
        End Select
        PropDetail.AdjAlpha = Prop.AdjAlpha
        For Group = 2 To PropDetail.NumGroups
            Dim P1S As Double
            Dim P2S As Double
            Dim nj As Double
            Dim LamdaStar As Double
            Dim Ratio As Double
            Dim Tcrit As Double
            Dim delta As Double
            Dim S0 As Double
            Dim S As Double
            Dim nOriginal As Double
            Dim njOriginal As Double
            Dim n0 As Double
            Dim Den As Double
            Dim SigmaStar As Double
            Dim Neq As Double
            Dim Dsq As Double
            Dim NIM As Double
            Dim OldS As Double
            Dim OldNIM As Double
            Dim OldLamdaStar As Double
            Dim OldS0 As Double
            Dim OldRatio As Double
            P1S = PropDetail.P(1)
            P2S = PropDetail.P(Group)
            nOriginal = PropDetail.Ni(1)
            njOriginal = PropDetail.Ni(Group)
            Neq = nOriginal + njOriginal - 2
            LamdaStar = 1.0
            Ratio = njOriginal / nOriginal
            S0 = PropDetail.SD / PropDetail.P(1)
            S = P2S / P1S
            NIM = PropDetail.NIM
            If Prop.AltHypo = 1 Then
                MathHelper.Swap(njOriginal, nOriginal)
                nj = njOriginal
                n0 = nOriginal
                OldS = S
                OldNIM = PropDetail.NIM
                OldLamdaStar = LamdaStar
                OldS0 = S0
                OldRatio = Ratio
                S = 1 / S
                NIM = 1 / NIM
                LamdaStar = 1 / LamdaStar
                Ratio = 1 / Ratio
                S0 = OldS0 * OldLamdaStar / OldS
            End If
            Den = 1 - PropDetail.AdjAlpha
            Tcrit = DistributionFunctions.InverseStudentTCdf(Den, Neq)
            delta = (S - NIM) / S0
            Dsq = LamdaStar * LamdaStar / Ratio + NIM * NIM
            SigmaStar = Math.Sqrt(Math.Abs(nOriginal / Dsq))
            delta *= SigmaStar
            With Prop.T(0)
                .PowerTrial = 1.0 - DistributionFunctions.NoncentralTCdf2(Tcrit, Neq, delta)
                Prop.T(0).BetaTrial = 1.0 - Prop.T(0).PowerTrial
                Prop.T(0).ActAlpha = -1.7E+308
            End With
            PropDetail.PowerCalc(Group) = Prop.T(0).PowerTrial
        Next
	End Sub
	''' <summary>
	''' Computes power for a single Group against group 1. Unlike the loop versions, it does not
	''' resize PowerCalc, so PowerCalc must already hold at least Group + 1 entries. N becomes the
	''' size of only the two compared groups.
	''' </summary>
	Private Sub ComputeTrialPowerForGroup(ByRef Group As Integer, ByRef Prop As WinRatioTypes.MCcntlPropType, ByRef PropDetail As WinRatioTypes.MCcntlPropDetailType)
        PropDetail.N = PropDetail.Ni(1) + PropDetail.Ni(Group)
        Dim AlphaLevel As Double
        Dim SetLabel As String()
        Dim Idx As Integer, G As Integer, [Set] As Integer, Member As Integer
        Dim P1S As Double
        Dim P2S As Double
        Dim nj As Double
        Dim LamdaStar As Double
        Dim Ratio As Double
        Dim Tcrit As Double
        Dim delta As Double
        Dim S0 As Double
        Dim S As Double
        Dim nOriginal As Double
        Dim njOriginal As Double
        Dim n0 As Double
        Dim Den As Double
        Dim Zalpha As Double
        Dim SigmaStar As Double
        Dim Neq As Double
        Dim Dsq As Double
        Dim NIM As Double
        Dim OldS As Double
        Dim OldNIM As Double
        Dim OldLamdaStar As Double
        Dim OldS0 As Double
        Dim OldRatio As Double
        SetLabel = New String() {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}
        Idx = 0
        ' P, Gcnt and SetLab are rebuilt from PSet on every call, so the Group index refers to the
        ' same flattened order as in ComputeTrialPower.
        ReDim PropDetail.P(PropDetail.NumGroups)
        ReDim PropDetail.Gcnt(PropDetail.NumGroups)
        ReDim PropDetail.SetLab(PropDetail.NumGroups)
        G = -1
        For [Set] = 5 To PropDetail.MaxSets
            G = G + 1
            If PropDetail.NGroups([Set]) > 1 Then PropDetail.MultipleTreatmentSets += 1
            For Member = 1 To PropDetail.NGroups([Set])
                Idx = Idx + 1
                PropDetail.P(Idx) = PropDetail.PSet([Set])
                PropDetail.SetLab(Idx) = SetLabel(G + 1)
                If PropDetail.NGroups([Set]) > 1 Then
                    PropDetail.SetLab(Idx) += Member.ToString
                End If
                PropDetail.Gcnt(Idx) = PropDetail.NGroups([Set])
            Next
        Next
        Select Case Prop.BonferroniOption
            Case 0 : Prop.AdjAlpha = PropDetail.Alpha
            Case 1 : Prop.AdjAlpha = PropDetail.Alpha / (PropDetail.NumGroups - 1)
            Case 2 : Prop.AdjAlpha = PropDetail.Alpha / Prop.BonferroniValue
        End Select
        PropDetail.AdjAlpha = Prop.AdjAlpha
        Den = Prop.AdjAlpha / PropDetail.Sides
        Zalpha = DistributionFunctions.InverseNormalNewtonRefined(Den)
        Select Case Prop.AltHypo
            Case 1 : AlphaLevel = PropDetail.AdjAlpha
            Case 2 : AlphaLevel = 1 - PropDetail.AdjAlpha
            Case 3 : AlphaLevel = PropDetail.AdjAlpha / PropDetail.Sides
        End Select
        P1S = PropDetail.P(1)
        P2S = PropDetail.P(Group)
        nOriginal = PropDetail.Ni(1)
        njOriginal = PropDetail.Ni(Group)
        Neq = nOriginal + njOriginal - 2
        LamdaStar = 1.0
        Ratio = njOriginal / nOriginal
        S0 = PropDetail.SD / PropDetail.P(1)
        S = P2S / P1S
        NIM = PropDetail.NIM
        If Prop.AltHypo = 1 Then
            MathHelper.Swap(njOriginal, nOriginal)
            nj = njOriginal
            n0 = nOriginal
            OldS = S
            OldNIM = PropDetail.NIM
            OldLamdaStar = LamdaStar
            OldS0 = S0
            OldRatio = Ratio
            S = 1 / S
            NIM = 1 / NIM
            LamdaStar = 1 / LamdaStar
            Ratio = 1 / Ratio
            S0 = OldS0 * OldLamdaStar / OldS
        End If
        ' Den is reused here for the t quantile's probability; the earlier value divided by Sides
        ' only fed Zalpha.
        Den = 1 - PropDetail.AdjAlpha
        Tcrit = DistributionFunctions.InverseStudentTCdf(Den, Neq)
        delta = (S - NIM) / S0
        Dsq = LamdaStar * LamdaStar / Ratio + NIM * NIM
        SigmaStar = Math.Sqrt(Math.Abs(nOriginal / Dsq))
        delta *= SigmaStar
        With Prop.T(0)
            .PowerTrial = 1.0 - DistributionFunctions.NoncentralTCdf2(Tcrit, Neq, delta)
            Prop.T(0).BetaTrial = 1.0 - Prop.T(0).PowerTrial
            Prop.T(0).ActAlpha = -1.7E+308
        End With
        ' Only this group's slot of PowerCalc is written; the other entries keep whatever they
        ' held before.
        PropDetail.PowerCalc(Group) = Prop.T(0).PowerTrial
	End Sub
	''' <summary>
	''' Normal-approximation power for the difference of two proportions. Alpha is split over Sides
	''' and over NumGroups - 1 comparisons. Power stays at the sentinel when either N is below 1,
	''' either P is outside the open interval (0, 1), or the standard error is zero.
	''' </summary>
	Private Sub ComputeTwoProportionPower(ByVal P1 As Double, ByVal P2 As Double, ByVal Alpha As Double, ByVal N1 As Double, ByVal N2 As Double, ByVal Sides As Double, ByVal NumGroups As Integer, ByRef Power As Double)
        Dim Zalpha As Double, SE As Double, Z As Double
        ' With Alpha = 0.05, Sides = 2 and NumGroups = 2, AdjAlpha = 0.025.
        Dim AdjAlpha As Double = Alpha / (Sides * (NumGroups - 1))
        ' Zalpha is added rather than subtracted below, so a lower-tail quantile (about -1.96 for
        ' 0.025) lowers Z.
        Zalpha = DistributionFunctions.InverseNormalNewtonRefined(AdjAlpha)
        Power = -1.7E+308
        If N1 >= 1 And N2 >= 1 Then
            If 0 < P1 AndAlso P1 < 1 AndAlso 0 < P2 AndAlso P2 < 1 Then
                ' Unpooled variance of P1 - P2. For P1 = 0.5, P2 = 0.3 and N1 = N2 = 50, it is
                ' 0.005 + 0.0042 = 0.0092, so SE ≈ 0.0959.
                SE = P1 * (1 - P1) / N1 + P2 * (1 - P2) / N2
                SE = Math.Sqrt(Math.Abs(SE))
                If SE > 0 Then
                    ' The absolute difference makes the result the same whichever proportion is
                    ' larger. In the example, Z ≈ 0.2 / 0.0959 - 1.96 ≈ 0.125, which gives power
                    ' near 0.55.
                    Z = Math.Abs(P1 - P2) / SE + Zalpha
                    Power = DistributionFunctions.NormalCdf2(Z)
                End If
            End If
        End If
	End Sub
End Module
