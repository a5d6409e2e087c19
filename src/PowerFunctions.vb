' Turns one column of an input matrix into a detail record, then computes power for comparing each
' treatment group against group 1 from the group proportions, standard deviations and sizes.
' LoadDetailFromMatrix fills Power, Alpha, N, NBase, PSet, SD and NIM. The group routines spread
' each proportion set over its groups, set the adjusted alpha, and pass each pair through
' TestParameterSetup.ComputeSplitRange and then ComputeBoundsRaw. ComputeGroupPowers and
' ComputeGroupPowersCopy loop over every group from 2 on. ComputeGroupPowerAt does one group LR
' and needs Ni and PowerCalc already set. ComputeTwoProportionPower is a standalone
' normal-approximation power for two proportions.
Partial Module PowerFunctions
    Private Sub LoadDetailFromMatrix(ByRef LR As Integer, ByRef R As Integer, ByRef I As Integer, ByRef Start As Double, ByRef LastPwr As Double, ByRef Crow As WinRatioTypes.MCcntlPropDetailType, ByRef D(,) As Double)
        'Transfer an input row into subscripted variables
        LR = 0
        R = 0
        Start = -1.7E+308 : LastPwr = -1.7E+308
        Crow.Power = D(1, I)
        Crow.Alpha = D(2, I)
        Crow.N = D(3, I)
        Crow.NBase = D(4, I)
        ' The array runs 0..MaxSets so that PSet(j) uses the same index as matrix row j; slots 0
        ' to 4 stay zero.
        Crow.PSet = New Double(Crow.MaxSets) {} 'Proportions
        For j = 5 To Crow.MaxSets
            Crow.PSet(j) = D(j, I)
        Next
        Crow.SD = D(16, I)
        Crow.NIM = D(17, I) 'Non inferiority margin
    End Sub

    Private Sub ComputeGroupPowers(ByRef Cc As WinRatioTypes.MCcntlPropType, ByRef Crow As WinRatioTypes.MCcntlPropDetailType)
        Dim Z_OneSided As Double
        Dim K1 As Integer, K2 As Integer
        Dim con As Double
        Dim J As Integer
        Dim L1 As Integer 'Lev 1 counter
        Dim L2 As Integer 'Lev 2 counter
        Dim DF As Double
        Dim View As Integer
        Dim N1 As Double
        Dim T As Double
        Dim NTmp As Double
        Dim N2 As Double
        Dim P0 As Double
        Dim SP As Double
        Dim SDev1 As Double
        Dim SDev2 As Double
        Dim SP_ttest As Double
        Dim dTSupA As Double
        Dim dPhi As Double
        Dim deltaT As Double
        Dim dProbLow As Double
        Dim dProbHigh As Double
        Dim dBetaT As Double

        ' Runs before the loops below, which read Crow.NumGroups and Crow.Ni.
        LayoutBuilder5.ComputeGroupSizes(5, Crow)

        'Add multiple groups
        Crow.N = 0
        For J = 1 To Crow.NumGroups
            Crow.N = Crow.N + Crow.Ni(J)
        Next J

        'Group names
        Dim grpNames() As String = {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), _
           StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}

        K1 = 0
        ReDim Crow.P(Crow.NumGroups)
        ReDim Crow.SDi(Crow.NumGroups)
        ReDim Crow.Gcnt(Crow.NumGroups)
        ReDim Crow.SetLab(Crow.NumGroups)
        K2 = -1
        ' Flattens sets into groups. Set L1 adds NGroups(L1) consecutive groups, and each gets
        ' that set's proportion and scaled SD. For example, NGroups(5)=1 and NGroups(6)=2 give
        ' group 1 from set 5 and groups 2 and 3 from set 6. Group 1 is the reference that every
        ' later group is compared with.
        For L1 = 5 To Crow.MaxSets
            K2 = K2 + 1
            'Count number of groups with multiple treatments
            If Crow.NGroups(L1) > 1 Then Crow.MultipleTreatmentSets = Crow.MultipleTreatmentSets + 1
            For L2 = 1 To Crow.NGroups(L1)
                K1 = K1 + 1
                Crow.P(K1) = Crow.PSet(L1)
                Crow.SDi(K1) = Crow.SDset(L1) * Crow.SD

                ' K2+1 equals L1-4, so set 5 uses grpNames(1). grpNames holds 12 entries, so this
                ' index stays in range only while MaxSets is at most 15. Groups from one
                ' multi-group set get suffixes, for example label&"1" and label&"2".
                Crow.SetLab(K1) = grpNames(K2 + 1)
                If Crow.NGroups(L1) > 1 Then Crow.SetLab(K1) = Crow.SetLab(K1) & L2.ToString

                Crow.Gcnt(K1) = Crow.NGroups(L1)
            Next L2
        Next L1

        ReDim Crow.PowerCalc(Crow.NumGroups)

        ' Option 1 divides alpha over NumGroups-1 comparisons with group 1, so 0.05 with 4 groups
        ' gives about 0.0167. Option 2 divides by a supplied count. Any other value leaves
        ' Cc.AdjAlpha as it was.
        Select Case Cc.BonferroniOption
            Case 0
                Cc.AdjAlpha = Crow.Alpha
            Case 1
                Cc.AdjAlpha = Crow.Alpha / (Crow.NumGroups - 1)
            Case 2
                Cc.AdjAlpha = Crow.Alpha / Cc.BonferroniValue
        End Select
        Crow.AdjAlpha = Cc.AdjAlpha

        'Compute power for each test
        For View = 2 To Crow.NumGroups

            'Set input values
            P0 = Crow.P(1)
            SP = Crow.P(View)
            SDev1 = Crow.SDi(1)
            SDev2 = Crow.SDi(View)

            N1 = Crow.Ni(1)
            N2 = Crow.Ni(View)

            DF = N1 + N2 - 2.0#

            NTmp = Crow.NIM

            ' Unpooled standard error of the difference in means. With SD 10 in both groups and 50
            ' per group, it is sqrt(100/50+100/50)=2.
            SP_ttest = Math.Sqrt(SDev1 * SDev1 / N1 + SDev2 * SDev2 / N2)

            ' Fills Z_OneSided, dTSupA, deltaT and dPhi for this pair from the adjusted alpha.
            ' ComputeBoundsRaw reads these next, so this call must come first.
            TestParameterSetup.ComputeSplitRange(Crow.AdjAlpha, Z_OneSided, N2, N1, DF, dTSupA, deltaT, dPhi, SDev2, SDev1, SP_ttest, Cc.AltHypo, 0, 0)

            'Non inferiority t statistic for current line
            T = (NTmp - (SP - P0)) / SP_ttest

            dBetaT = SP - P0
            ' Writes its result into Cc.T(0), which serves as shared scratch space and is
            ' overwritten on every pass of the loop.
            TestParameterSetup.ComputeBoundsRaw(4, NTmp, dBetaT, DF, N2, N1, T, SDev2, SDev1, con, dTSupA, deltaT, dPhi, SP_ttest, Cc.T(0).BetaTrial, Cc.T(0).PowerTrial, dProbLow, dProbHigh, Cc.AltHypo, 0)

            Cc.T(0).ActAlpha = -1.7E+308

            'Add power values to variable array
            Crow.PowerCalc(View) = Cc.T(0).PowerTrial
        Next View

    End Sub

    ''' <summary>
    ''' Runs the same steps as ComputeGroupPowers, including the group-size call, the flattening,
    ''' the alpha adjustment and the per-group power loop.
    ''' </summary>
    Private Sub ComputeGroupPowersCopy(ByRef Cc As WinRatioTypes.MCcntlPropType, ByRef Crow As WinRatioTypes.MCcntlPropDetailType)
        Dim Z_OneSided As Double
        Dim K1 As Integer, K2 As Integer
        Dim con As Double
        Dim J As Integer
        Dim L1 As Integer 'Lev 1 counter
        Dim L2 As Integer 'Lev 2 counter
        Dim DF As Double
        Dim View As Integer
        Dim N1 As Double
        Dim T As Double
        Dim NTmp As Double
        Dim N2 As Double
        Dim P0 As Double
        Dim SP As Double
        Dim SDev1 As Double
        Dim SDev2 As Double
        Dim SP_ttest As Double
        Dim dTSupA As Double
        Dim dPhi As Double
        Dim deltaT As Double
        Dim dProbLow As Double
        Dim dProbHigh As Double
        Dim dBetaT As Double

        LayoutBuilder5.ComputeGroupSizes(5, Crow)

        'Add multiple groups
        Crow.N = 0
        For J = 1 To Crow.NumGroups
            Crow.N = Crow.N + Crow.Ni(J)
        Next J

        'Group names
        Dim grpNames() As String = {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), _
           StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}

        K1 = 0
        ReDim Crow.P(Crow.NumGroups)
        ReDim Crow.SDi(Crow.NumGroups)
        ReDim Crow.Gcnt(Crow.NumGroups)
        ReDim Crow.SetLab(Crow.NumGroups)
        K2 = -1
        For L1 = 5 To Crow.MaxSets
            K2 = K2 + 1
            'Count number of groups with multiple treatments
            If Crow.NGroups(L1) > 1 Then Crow.MultipleTreatmentSets = Crow.MultipleTreatmentSets + 1
            For L2 = 1 To Crow.NGroups(L1)
                K1 = K1 + 1
                Crow.P(K1) = Crow.PSet(L1)
                Crow.SDi(K1) = Crow.SDset(L1) * Crow.SD

                Crow.SetLab(K1) = grpNames(K2 + 1)
                If Crow.NGroups(L1) > 1 Then Crow.SetLab(K1) = Crow.SetLab(K1) & L2.ToString

                Crow.Gcnt(K1) = Crow.NGroups(L1)
            Next L2
        Next L1

        ReDim Crow.PowerCalc(Crow.NumGroups)

        Select Case Cc.BonferroniOption
            Case 0
                Cc.AdjAlpha = Crow.Alpha
            Case 1
                Cc.AdjAlpha = Crow.Alpha / (Crow.NumGroups - 1)
            Case 2
                Cc.AdjAlpha = Crow.Alpha / Cc.BonferroniValue
        End Select
        Crow.AdjAlpha = Cc.AdjAlpha

        'Compute power for each test
        For View = 2 To Crow.NumGroups

            'Set input values
            P0 = Crow.P(1)
            SP = Crow.P(View)
            SDev1 = Crow.SDi(1)
            SDev2 = Crow.SDi(View)

            N1 = Crow.Ni(1)
            N2 = Crow.Ni(View)

            DF = N1 + N2 - 2.0#

            NTmp = Crow.NIM

            SP_ttest = Math.Sqrt(SDev1 * SDev1 / N1 + SDev2 * SDev2 / N2)

            TestParameterSetup.ComputeSplitRange(Crow.AdjAlpha, Z_OneSided, N2, N1, DF, dTSupA, deltaT, dPhi, SDev2, SDev1, SP_ttest, Cc.AltHypo, 0, 0)

            'Non inferiority t statistic for current line
            T = (NTmp - (SP - P0)) / SP_ttest

            dBetaT = SP - P0
            TestParameterSetup.ComputeBoundsRaw(4, NTmp, dBetaT, DF, N2, N1, T, SDev2, SDev1, con, dTSupA, deltaT, dPhi, SP_ttest, Cc.T(0).BetaTrial, Cc.T(0).PowerTrial, dProbLow, dProbHigh, Cc.AltHypo, 0)

            Cc.T(0).ActAlpha = -1.7E+308

            'Add power values to variable array
            Crow.PowerCalc(View) = Cc.T(0).PowerTrial
        Next View

    End Sub

    Private Sub ComputeGroupPowerAt(ByRef LR As Integer, ByRef Cc As WinRatioTypes.MCcntlPropType, ByRef Crow As WinRatioTypes.MCcntlPropDetailType)
        'Go back to the original base event rate, sample size, etc. for each group
        Crow.N = Crow.Ni(1) + Crow.Ni(LR)

        Dim Z_OneSided As Double
        Dim DF As Double
        Dim K1 As Integer, K2 As Integer
        Dim N1 As Double
        Dim T As Double
        Dim NTmp As Double
        Dim N2 As Double
        Dim P0 As Double
        Dim SP As Double
        Dim SDev1 As Double
        Dim SDev2 As Double
        Dim SP_ttest As Double
        Dim dTSupA As Double
        Dim dPhi As Double
        Dim deltaT As Double
        Dim con As Double
        Dim dProbLow As Double
        Dim dProbHigh As Double
        Dim L1 As Integer 'Lev 1 counter
        Dim L2 As Integer 'Lev 2 counter
        Dim dBetaT As Double

        'Group names
        Dim grpNames() As String = {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), _
           StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}

        K1 = 0
        ' PowerCalc is not resized here, so it must already have an index LR.
        ReDim Crow.P(Crow.NumGroups)
        ReDim Crow.Gcnt(Crow.NumGroups)
        ReDim Crow.SetLab(Crow.NumGroups)
        ReDim Crow.SDi(Crow.NumGroups)
        K2 = -1
        For L1 = 5 To Crow.MaxSets
            K2 = K2 + 1
            'Count number of groups with multiple treatments
            If Crow.NGroups(L1) > 1 Then Crow.MultipleTreatmentSets = Crow.MultipleTreatmentSets + 1
            For L2 = 1 To Crow.NGroups(L1)
                K1 = K1 + 1
                Crow.P(K1) = Crow.PSet(L1)
                Crow.SDi(K1) = Crow.SDset(L1) * Crow.SD

                Crow.SetLab(K1) = grpNames(K2 + 1)
                ' The suffix is LR, so every group of a multi-group set gets the same number,
                ' unlike the L2 counter used in ComputeGroupPowers.
                If Crow.NGroups(L1) > 1 Then Crow.SetLab(K1) = Crow.SetLab(K1) & LR.ToString

                Crow.Gcnt(K1) = Crow.NGroups(L1)
            Next L2
        Next L1

        Select Case Cc.BonferroniOption
            Case 0
                Cc.AdjAlpha = Crow.Alpha
            Case 1
                Cc.AdjAlpha = Crow.Alpha / (Crow.NumGroups - 1)
            Case 2
                Cc.AdjAlpha = Crow.Alpha / Cc.BonferroniValue
        End Select
        Crow.AdjAlpha = Cc.AdjAlpha

        'Set input values
        P0 = Crow.P(1)
        SP = Crow.P(LR)
        SDev1 = Crow.SDi(1)
        SDev2 = Crow.SDi(LR)

        N1 = Crow.Ni(1)
        N2 = Crow.Ni(LR)

        DF = N1 + N2 - 2.0#

        NTmp = Crow.NIM

        SP_ttest = Math.Sqrt(SDev1 * SDev1 / N1 + SDev2 * SDev2 / N2)

        TestParameterSetup.ComputeSplitRange(Crow.AdjAlpha, Z_OneSided, N2, N1, DF, dTSupA, deltaT, dPhi, SDev2, SDev1, SP_ttest, Cc.AltHypo, 0, 0)

        'Non inferiority t statistic for current line
        T = (NTmp - (SP - P0)) / SP_ttest

        dBetaT = SP - P0
        TestParameterSetup.ComputeBoundsRaw(4, NTmp, dBetaT, DF, N2, N1, T, SDev2, SDev1, con, dTSupA, deltaT, dPhi, SP_ttest, Cc.T(0).BetaTrial, Cc.T(0).PowerTrial, dProbLow, dProbHigh, Cc.AltHypo, 0)

        'Add power values to variable array
        Crow.PowerCalc(LR) = Cc.T(0).PowerTrial

    End Sub

    ''' <summary>
    ''' PE and PC are the two sample sizes. PB is split over S*(B-1) before being converted by
    ''' InverseNormalNewtonRefined.
    ''' </summary>
    Private Sub ComputeTwoProportionPower(ByVal P1 As Double, ByVal S2 As Double, ByVal PB As Double, ByVal PE As Double, ByVal PC As Double, ByVal S As Double, ByVal B As Integer, ByRef V1 As Double)
        Dim SqrtN As Double
        Dim SPT1 As Double
        Dim SP1 As Double
        Dim dNCP As Double

        ' B-1 is the number of comparisons, so B=3 with S=2 and PB 0.05 gives 0.05/4=0.0125.
        SqrtN = PB / (S * (B - 1))
        SPT1 = DistributionFunctions.InverseNormalNewtonRefined(SqrtN)
        ' V1 keeps this value unless both sizes are at least 1 and both proportions lie strictly
        ' between 0 and 1.
        V1 = -1.7E+308
        If PE >= 1.0# And PC >= 1.0# Then
            If 0.0# < P1 AndAlso P1 < 1.0# AndAlso 0.0# < S2 AndAlso S2 < 1.0# Then
                ' Variance of the difference of two proportions. P1 0.3 and S2 0.2 with 100 in
                ' each group give 0.0021+0.0016=0.0037, so SP1 is about 0.0608.
                SP1 = P1 * (1.0# - P1) / PE + S2 * (1.0# - S2) / PC
                SP1 = Math.Sqrt(Math.Abs(SP1))
                If SP1 > 0.0# Then
                    ' Continuing the example, 0.1/0.0608 is about 1.64, which is added to SPT1
                    ' before NormalCdf2 gives the power.
                    dNCP = Math.Abs(P1 - S2) / SP1 + SPT1
                    V1 = DistributionFunctions.NormalCdf2(dNCP)
                End If
            End If
        End If
    End Sub

End Module
