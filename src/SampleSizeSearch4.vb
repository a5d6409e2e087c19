' Searches for group sample sizes that reach a target power when each treatment group is compared
' with group 1 by a Cox-model hazard-ratio test, and computes that power for given sizes.
' SearchSampleSize expands the parameter sets into per-group arrays and then works on a clone of
' the detail record. On each pass it asks AdvanceSampleSize for a trial size and fills the group
' sizes. It computes powers through ComputeGroupPowers or ComputeSinglePower and passes the
' smallest power, or a single group's power, to PowerSearchStep.UpdateBoundsFromParms, which
' narrows the bounds. Both power routines build set labels, adjust alpha for multiple comparisons
' and fill a CoxRegType record that CalculateCoxPower completes with the power. When the bounds
' meet or Finish is set, the clone is relabelled and copied back into the caller's record.
Imports System.Math
Imports Pass2023
Imports GroupSequential.WinRatioTypes

Partial Module SampleSizeSearch4
    ''' <summary>
    ''' Resets the caller's search counters and loads one design, column TrialSS of R, into
    ''' cntlDetail. Rows 1 to 4 give power, alpha, total size and base size, row 17 the margin later
    ''' used as HR0, rows 5 to MaxSets the per-set values, and row 16 a fallback event probability.
    ''' </summary>
    Private Sub LoadDesignRow(ByRef iter As Integer, ByRef MinNi As Integer, ByRef TrialSS As Integer, ByRef Minpi As Double, ByRef MinPower As Double, ByRef cntlDetail As MCcntlPropDetailType, ByRef R As Double(,))

        iter = 0
        MinNi = 0                          '   Minimum sample size
        ' -1.7E+308 marks the minimum proportion and power as not yet found.
        Minpi = -1.7E+308                  '   Proportion achieving minimum sample size
        MinPower = -1.7E+308               '   Power achieved by minimum sample size

        cntlDetail.Power = R(1, TrialSS)
        cntlDetail.Alpha = R(2, TrialSS) : cntlDetail.N = R(3, TrialSS)
        cntlDetail.NBase = R(4, TrialSS) : cntlDetail.NIM = R(17, TrialSS)

        ' ReDim discards the old PSet values, so sets from 5 on are refilled from R and entries
        ' below 5 read zero.
        ReDim cntlDetail.PSet(cntlDetail.MaxSets)

        For i As Integer = 5 To cntlDetail.MaxSets
            cntlDetail.PSet(i) = R(i, TrialSS)

            ' Only negative PevSet entries take the row 16 value, so event probabilities already
            ' set are kept; PevSet is not resized here and must already reach index MaxSets.
            If cntlDetail.PevSet(i) < 0 Then cntlDetail.PevSet(i) = R(16, TrialSS)
        Next
    End Sub

    ''' <summary>
    ''' Expands the sets into groups, applies the alpha adjustment and computes the power of every
    ''' group from 2 on against group 1, storing it in PowerCalc. Group sizes come from
    ''' LayoutBuilder5.ComputeGroupSizes; N is then rebuilt as their sum.
    ''' </summary>
    Private Sub ComputeGroupPowers(ByRef cntl As MCcntlPropType, ByRef cntlDetail As MCcntlPropDetailType)

        Dim i As Integer, j As Integer, grpNum As Integer, iset As Integer, SetName As String()
        Dim Trial As CoxRegType

        ' assign groups
        Call LayoutBuilder5.ComputeGroupSizes(5, cntlDetail)

        cntlDetail.N = 0
        For grpNum = 1 To cntlDetail.NumGroups
            cntlDetail.N += cntlDetail.Ni(grpNum)
        Next grpNum


        ' Index 0 is empty because iset starts at -1 and is raised before use, so set i takes
        ' SetName(i - 4), the first set taking SetName(1).
        SetName = {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465),
         StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), StringTable.GetResourceString(124839),
         StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}

        grpNum = 0
        ' The arrays are used from index 1; grpNum runs up to the sum of NGroups over the sets, so
        ' NumGroups must be at least that sum.
        ReDim cntlDetail.P(cntlDetail.NumGroups) : ReDim cntlDetail.Pevi(cntlDetail.NumGroups) : ReDim cntlDetail.Gcnt(cntlDetail.NumGroups) : ReDim cntlDetail.SetLab(cntlDetail.NumGroups)
        iset = -1
        For i = 5 To cntlDetail.MaxSets
            iset += 1

            ' Counts sets that expand to more than one group; this routine only adds to the count.
            If cntlDetail.NGroups(i) > 1 Then cntlDetail.MultipleTreatmentSets += 1
            For j = 1 To cntlDetail.NGroups(i)
                grpNum += 1

                cntlDetail.P(grpNum) = cntlDetail.PSet(i)
                cntlDetail.Pevi(grpNum) = cntlDetail.PevSet(i)

                cntlDetail.SetLab(grpNum) = SetName(iset + 1)
                ' A set with three groups gives labels ending in 1, 2 and 3, while a single-group
                ' set keeps the bare name.
                If cntlDetail.NGroups(i) > 1 Then cntlDetail.SetLab(grpNum) &= j.ToString

                cntlDetail.Gcnt(grpNum) = cntlDetail.NGroups(i)
            Next j
        Next i

        ' ReDim zeroes PowerCalc, and group 1, the reference, keeps 0 because the loop below
        ' starts at 2.
        ReDim cntlDetail.PowerCalc(cntlDetail.NumGroups)             ' Power Grouip 2
        ' adjust alpha for multiple comparison corrections
        Select Case cntl.BonferroniOption
            ' Calculate Adjusted Alpha level and set value within procedure for use in other modules.
            Case 0 : cntl.AdjAlpha = cntlDetail.Alpha      ' No Adjustment
            ' Example: alpha 0.05 with 4 groups gives 0.05 / 3, about 0.0167.
            Case 1 : cntl.AdjAlpha = cntlDetail.Alpha / (cntlDetail.NumGroups - 1)    ' Adjusts for Post-hoc testing.
            Case 2 : cntl.AdjAlpha = cntlDetail.Alpha / cntl.BonferroniValue    ' Adjusts for k user specified comparisons
        End Select
        ' A BonferroniOption other than 0, 1 or 2 leaves cntl.AdjAlpha at its previous value,
        ' which is copied here.
        cntlDetail.AdjAlpha = cntl.AdjAlpha


        ' Trial is reused across passes, but every input field is reassigned before each call, so
        ' nothing carries over between groups.
        For i = 2 To cntlDetail.NumGroups
            ' Set up Cox regression data for Power Calculations
            Trial.AltHypo = cntlDetail.AltHypo
            Trial.Alpha = cntlDetail.AdjAlpha : Trial.HR = cntlDetail.P(i) : Trial.HR0 = cntlDetail.NIM
            Trial.N1 = cntlDetail.Ni(1) : Trial.N2 = cntlDetail.Ni(i)
            Trial.d1 = cntlDetail.Pevi(1) : Trial.d2 = cntlDetail.Pevi(i)

            ' Calculate power
            CalculateCoxPower(Trial)

            ' Overwritten on each pass, so cntl.T(0) ends with the power of the last group.
            cntl.T(0).PowerTrial = Trial.PowerTrial
            cntlDetail.PowerCalc(i) = Trial.PowerTrial
        Next i

    End Sub

    ''' <summary>
    ''' Computes power for group N2 against group 1 only, using the Ni values the caller has already
    ''' set. PowerCalc is not resized here, so the caller must size it; only entry N2 is written,
    ''' and the per-group searches collect the other groups' powers across passes.
    ''' </summary>
    Private Sub ComputeSinglePower(ByRef N2 As Integer, ByRef cntl As MCcntlPropType, ByRef cntlDetail As MCcntlPropDetailType)

        Dim i As Integer, j As Integer, grpNum As Integer, iset As Integer, SetName As String()
        Dim Trial As CoxRegType

        ' N counts only the two compared groups.
        cntlDetail.N = cntlDetail.Ni(1) + cntlDetail.Ni(N2)
        grpNum = 0

        ReDim cntlDetail.P(cntlDetail.NumGroups) : ReDim cntlDetail.Gcnt(cntlDetail.NumGroups) : ReDim cntlDetail.SetLab(cntlDetail.NumGroups)
        ReDim cntlDetail.SDi(cntlDetail.NumGroups) : ReDim cntlDetail.Pevi(cntlDetail.NumGroups)
        SetName = {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465),
         StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), StringTable.GetResourceString(124839),
         StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}
        iset = -1

        For i = 5 To cntlDetail.MaxSets
            iset += 1

            If cntlDetail.NGroups(i) > 1 Then cntlDetail.MultipleTreatmentSets += 1
            For j = 1 To cntlDetail.NGroups(i)
                grpNum += 1
                cntlDetail.P(grpNum) = cntlDetail.PSet(i)
                cntlDetail.Pevi(grpNum) = cntlDetail.PevSet(i)
                cntlDetail.SetLab(grpNum) = SetName(iset + 1)

                If cntlDetail.NGroups(i) > 1 Then cntlDetail.SetLab(grpNum) &= N2.ToString

                cntlDetail.Gcnt(grpNum) = cntlDetail.NGroups(i)
            Next j
        Next i

        ' adjust alpha for multiple comparison corrections
        Select Case cntl.BonferroniOption
            ' Calculate Adjusted Alpha level and set value within procedure for use in other modules.
            Case 0 : cntl.AdjAlpha = cntlDetail.Alpha      ' No Adjustment
            Case 1 : cntl.AdjAlpha = cntlDetail.Alpha / (cntlDetail.NumGroups - 1)    ' Adjusts for Post-hoc testing.
            Case 2 : cntl.AdjAlpha = cntlDetail.Alpha / cntl.BonferroniValue    ' Adjusts for k user specified comparisons
        End Select
        cntlDetail.AdjAlpha = cntl.AdjAlpha
        ' Set up Cox regression data for Power Calculations

        Trial.AltHypo = cntlDetail.AltHypo
        Trial.Alpha = cntlDetail.AdjAlpha : Trial.HR = cntlDetail.P(N2) : Trial.HR0 = cntlDetail.NIM
        Trial.N1 = cntlDetail.Ni(1) : Trial.N2 = cntlDetail.Ni(N2)
        Trial.d1 = cntlDetail.Pevi(1) : Trial.d2 = cntlDetail.Pevi(N2)

        ' Calculate power
        CalculateCoxPower(Trial)

        cntlDetail.PowerCalc(N2) = Trial.PowerTrial
    End Sub

    ''' <summary>
    ''' Fills Trial with the critical value, the allocation fractions, the event counts and a power
    ''' clamped to the range 0 to 1, plus its complement BetaTrial. The power adds two normal tail
    ''' terms around the margin Deltac and subtracts 1.
    ''' </summary>
    Private Sub CalculateCoxPower(ByRef Trial As CoxRegType)   'HR as hazard ratio, HR0=Non-inferiority Margin

        Dim Deltac As Double, SD As Double, PowerLow As Double, PowerHigh As Double

        ' One-sided critical value; alpha 0.05 gives about 1.645.
        Trial.ZAlpha = DistributionFunctions.InverseNormalNewtonRefined(1 - Trial.Alpha)
        Trial.N = Trial.N1 + Trial.N2
        ' Allocation fractions: N1 = 300 and N2 = 100 give P1 = 0.75 and P2 = 0.25.
        Trial.P1 = Trial.N1 / Trial.N : Trial.P2 = 1 - Trial.P1
        ' Event probability pooled across both arms, weighted by allocation.
        Trial.d = Trial.P1 * Trial.d1 + Trial.P2 * Trial.d2
        ' Expected event counts are stored on Trial; the power formula below uses d times N
        ' instead.
        Trial.Events1 = Trial.d1 * Trial.N1 : Trial.Events2 = Trial.d2 * Trial.N2
        Trial.Events = Trial.Events1 + Trial.Events2

        ' A hazard ratio of zero or less cannot go through Log, so B is set to 1 instead.
        If Trial.HR > 0 Then Trial.B = Log(Trial.HR) Else Trial.B = 1


        ' Deltac is always positive: HR0 above 1 gives Log(HR0), HR0 between 0 and 1 gives
        ' -Log(HR0) (0.8 gives about 0.223), and HR0 equal to 1 or not positive falls back to
        ' Log(1.2), about 0.182.
        If Trial.HR0 > 1 Then
            Deltac = Log(Trial.HR0)      ' non-inferiority 
        ElseIf Trial.HR0 = 1 Or Trial.HR0 <= 0 Then
            Deltac = Log(1.2)
        Else
            Deltac = -Log(Trial.HR0)
        End If

        ' Square root of P1·P2·d·N; Abs keeps Sqrt from a negative argument, so SD is non-negative
        ' unless the product is NaN.
        SD = Math.Sqrt(Math.Abs(Trial.P1 * Trial.P2 * Trial.d * Trial.N))
        ' This test fails only when SD is NaN, and that case reports zero power.
        If SD >= 0 Then
            ' Example: HR = 1 gives B = 0; HR0 = 1 gives Deltac ≈ 0.182; N1 = N2 = 500 with d =
            ' 0.5 gives SD ≈ 11.18. Both terms are then about 0.393 and Φ(0.393) ≈ 0.653, so power
            ' ≈ 0.306.
            PowerLow = (Deltac - Trial.B) * SD - Trial.ZAlpha
            PowerHigh = (Deltac + Trial.B) * SD - Trial.ZAlpha
            Trial.PowerTrial = DistributionFunctions.NormalCdf2(PowerLow) + DistributionFunctions.NormalCdf2(PowerHigh) - 1
            ' The two tail terms minus 1 go below zero when both are small; with N1 = N2 = 100 the
            ' example above gives -0.536, which is clamped to 0.
            If Trial.PowerTrial < 0 Then Trial.PowerTrial = 0
            If Trial.PowerTrial > 1 Then Trial.PowerTrial = 1
            Trial.BetaTrial = 1 - Trial.PowerTrial
        Else
            Trial.BetaTrial = 1
            Trial.PowerTrial = 0
        End If

    End Sub

    ''' <summary>
    ''' Normal-approximation power for two proportions, with the error rate PooledP split over Terms
    ''' × (NumGroups - 1). LTMtrialPower keeps the sentinel -1.7E+308 when a size is below 1, a
    ''' proportion is not strictly between 0 and 1, or the standard error is zero.
    ''' </summary>
    Private Sub CalculateTwoProportionPower(ByVal Phat1 As Double, ByVal Phat2 As Double, ByVal PooledP As Double, ByVal N1 As Double, ByVal N2 As Double, ByVal Terms As Double, ByVal NumGroups As Integer, ByRef LTMtrialPower As Double)
        Dim FZr As Double, LTM As Double, Difference As Double

        ' PooledP = 0.05, Terms = 1 and NumGroups = 2 give the lower quantile, about -1.645.
        FZr = DistributionFunctions.InverseNormalNewtonRefined(PooledP / ((Terms) * (NumGroups - 1)))

        LTMtrialPower = -1.7E+308
        If N1 >= 1 And N2 >= 1 Then
            If 0 < Phat1 AndAlso Phat1 < 1 AndAlso 0 < Phat2 AndAlso Phat2 < 1 Then
                ' Unpooled variance of the difference, one binomial term per arm.
                LTM = Phat1 * (1 - Phat1) / N1 + Phat2 * (1 - Phat2) / N2
                LTM = Sqrt(Abs(LTM))

                If LTM > 0 Then
                    ' Example: p1 = 0.5, p2 = 0.3 and 100 per arm give SE ≈ 0.0678, so 0.2 /
                    ' 0.0678 ≈ 2.949, minus 1.645 is 1.304, and Φ(1.304) ≈ 0.904.
                    Difference = Abs(Phat1 - Phat2) / LTM + FZr
                    LTMtrialPower = DistributionFunctions.NormalCdf2(Difference)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs the sample-size search chosen by Nsearch on a clone of cntlDetail, then relabels the
    ''' clone's groups and copies it back. cntlDetail is left unchanged until that final copy.
    ''' </summary>
    Private Sub SearchSampleSize(ByRef power As Double, ByRef Trial As MCcntlPropType, ByRef cntlDetail As MCcntlPropDetailType, ByRef frmSumStatMC As PanelFrm)

        ' NumGroups is rebuilt as the total of NGroups over the sets, so the arrays below match
        ' the expansion loop.
        cntlDetail.NumGroups = 0
        For j As Integer = 5 To cntlDetail.MaxSets
            If cntlDetail.NGroups(j) >= 1 Then cntlDetail.NumGroups += cntlDetail.NGroups(j)
        Next j
        Dim grpNum As Integer = 0, iset As Integer
        ReDim cntlDetail.P(cntlDetail.NumGroups) : ReDim cntlDetail.ARatio(cntlDetail.NumGroups) : ReDim cntlDetail.Gcnt(cntlDetail.NumGroups) : ReDim cntlDetail.SetLab(cntlDetail.NumGroups) : ReDim cntlDetail.Pevi(cntlDetail.NumGroups)
        iset = -1


        For i As Integer = 5 To cntlDetail.MaxSets
            iset += 1

            If cntlDetail.NGroups(i) > 1 Then cntlDetail.MultipleTreatmentSets += 1
            For j As Integer = 1 To cntlDetail.NGroups(i)
                grpNum += 1

                ' ARatio takes the set's multiplier; SetLab holds only the set index as text until
                ' the groups are relabelled after the search.
                cntlDetail.P(grpNum) = cntlDetail.PSet(i) : cntlDetail.Pevi(grpNum) = cntlDetail.PevSet(i)
                cntlDetail.ARatio(grpNum) = cntlDetail.MultSet(i)
                cntlDetail.SetLab(grpNum) = iset.ToString
                ' Only the first group of each set gets Gcnt here; the others stay 0 until the
                ' relabelling pass.
                If j = 1 Then cntlDetail.Gcnt(grpNum) = cntlDetail.NGroups(i)
            Next j
        Next i
        ' Ni and Nc are zeroed before cloning, so every search starts from empty group sizes.
        ReDim cntlDetail.Ni(cntlDetail.NumGroups) : ReDim cntlDetail.Nc(cntlDetail.NumGroups) : Dim cntlDetailNextRun As MCcntlPropDetailType = CType(cntlDetail.Clone(), MCcntlPropDetailType)        ' used during optimze ss procedure

        Select Case cntlDetailNextRun.Nsearch
            Case 0      ' Sample size given power calculations
                Call FormLauncher.ClampSampleSize(power)
                ' Equal allocation: every group's multiplier is forced to 1.
                For i = 1 To cntlDetailNextRun.NumGroups     ' Set all multipliers to 1
                    cntlDetailNextRun.ARatio(i) = 1
                Next
                ReDim cntlDetailNextRun.PowerCalc(cntlDetailNextRun.NumGroups) : cntlDetailNextRun.InputPower = 0
                Dim MRoot As MALoopParmsType
                MRoot.InitDefaults()
                ' Each pass, AdvanceSampleSize proposes NBase and the powers are recomputed. The
                ' weakest treatment group's power then goes to UpdateBoundsFromParms, which moves
                ' Lower and Upper or sets Finish.
                Do
                    AdvanceSampleSize(MRoot.iter, MRoot.Lower, MRoot.Upper, cntlDetailNextRun.NBase)
                    Call ComputeGroupPowers(Trial, cntlDetailNextRun)
                    Call FindMinimumPower(cntlDetailNextRun.PowerCalc, cntlDetailNextRun.NumGroups, MRoot.MinPower)

                    MRoot.ParmDbl = cntlDetailNextRun.NBase
                    Call PowerSearchStep.UpdateBoundsFromParms(cntlDetailNextRun.Power, MRoot, power, frmSumStatMC)   ' set values and check for convergence.

                Loop Until (MRoot.Lower = MRoot.Upper Or MRoot.Finish)

            Case 1      '   power given sample size

                Call FormLauncher.ClampSampleSize(power)

                ReDim cntlDetailNextRun.PowerCalc(cntlDetailNextRun.NumGroups) : cntlDetailNextRun.InputPower = -1
                Dim NRoot As MALoopParmsType
                NRoot.InitDefaults() : Dim SS As Double = 0
                Do
                    AdvanceSampleSize(NRoot.iter, NRoot.Lower, NRoot.Upper, SS)

                    ' Group 1 gets NBase and every other group the trial size SS; for example
                    ' NBase 100, SS 150 and 3 groups give N = 400.
                    For i = 1 To cntlDetailNextRun.NumGroups
                        If i = 1 Then
                            cntlDetailNextRun.Nc(1) = cntlDetailNextRun.NBase : cntlDetailNextRun.Ni(1) = cntlDetailNextRun.NBase : cntlDetailNextRun.N = cntlDetailNextRun.NBase
                        Else
                            cntlDetailNextRun.Nc(i) = cntlDetailNextRun.NBase : cntlDetailNextRun.Ni(i) = SS : cntlDetailNextRun.N += cntlDetailNextRun.Ni(i)
                        End If
                    Next
                    Call ComputeGroupPowers(Trial, cntlDetailNextRun)
                    Call FindMinimumPower(cntlDetailNextRun.PowerCalc, cntlDetailNextRun.NumGroups, NRoot.MinPower)
                    NRoot.ParmDbl = SS
                    Call PowerSearchStep.UpdateBoundsFromParms(cntlDetailNextRun.Power, NRoot, power, frmSumStatMC)   ' set values and check for convergence.

                Loop Until (NRoot.Lower = NRoot.Upper Or NRoot.Finish)

            Case 2      '   optimize groups sample sizes to achieve targeted total sample size.
                Call FormLauncher.ClampSampleSize(power)

                ReDim cntlDetailNextRun.PowerCalc(cntlDetailNextRun.NumGroups) : cntlDetailNextRun.InputPower = 1
                Dim ProportionRoot As MALoopParmsType
                ProportionRoot.InitDefaults()
                Do
                    AdvanceSampleSize(ProportionRoot.iter, ProportionRoot.Lower, ProportionRoot.Upper, cntlDetailNextRun.NBase) : cntlDetailNextRun.N = 0
                    ' Group sizes scale with NBase: NBase 200 with ARatio 1.5 gives Ni = 300, and
                    ' AbsValue keeps sizes non-negative.
                    For i = 1 To cntlDetailNextRun.NumGroups : cntlDetailNextRun.Nc(i) = cntlDetailNextRun.Nc(1) : cntlDetailNextRun.Ni(i) = MathHelper.AbsValue(cntlDetailNextRun.NBase * cntlDetailNextRun.ARatio(i)) : cntlDetailNextRun.N += cntlDetailNextRun.Ni(i) : Next
                    Call ComputeGroupPowers(Trial, cntlDetailNextRun)
                    Call FindMinimumPower(cntlDetailNextRun.PowerCalc, cntlDetailNextRun.NumGroups, ProportionRoot.MinPower)
                    ProportionRoot.ParmDbl = cntlDetailNextRun.NBase
                    Call PowerSearchStep.UpdateBoundsFromParms(cntlDetailNextRun.Power, ProportionRoot, power, frmSumStatMC)   ' set values and check for convergence.

                Loop Until (ProportionRoot.Lower = ProportionRoot.Upper Or ProportionRoot.Finish)

            Case 3      '   fixed sample size for all groups except the group of interest
                Call FormLauncher.ClampSampleSize(power)

                ReDim cntlDetailNextRun.PowerCalc(cntlDetailNextRun.NumGroups) : cntlDetailNextRun.InputPower = -1
                ' Each group from 2 on gets its own bounds and counter, so each group's size is
                ' searched independently.
                Dim LoopParms(cntlDetailNextRun.NumGroups) As MALoopParmsType
                For i As Integer = 1 To cntlDetailNextRun.NumGroups
                    LoopParms(i).InitDefaults()
                Next
                ReDim cntlDetailNextRun.PowerCalc(cntlDetailNextRun.NumGroups)
                For GroupNum As Integer = 2 To cntlDetailNextRun.NumGroups
                    Do
                        ' Group 1 and the running total N are reset only while group 2 is
                        ' searched.
                        If GroupNum = 2 Then cntlDetailNextRun.Nc(1) = cntlDetailNextRun.NBase : cntlDetailNextRun.Ni(1) = cntlDetailNextRun.NBase : cntlDetailNextRun.N = cntlDetailNextRun.NBase
                        AdvanceSampleSize(LoopParms(GroupNum).iter, LoopParms(GroupNum).Lower, LoopParms(GroupNum).Upper, LoopParms(GroupNum).TrialNt)
                        cntlDetailNextRun.Nc(GroupNum) = cntlDetailNextRun.NBase : cntlDetailNextRun.Ni(GroupNum) = LoopParms(GroupNum).TrialNt : cntlDetailNextRun.N += cntlDetailNextRun.Ni(GroupNum)

                        Call ComputeSinglePower(GroupNum, Trial, cntlDetailNextRun)

                        ' Here the search for a group is driven by that group's own power, not by
                        ' the minimum over all groups.
                        LoopParms(GroupNum).MinPower = cntlDetailNextRun.PowerCalc(GroupNum)
                        LoopParms(GroupNum).ParmDbl = LoopParms(GroupNum).TrialNt
                        Call PowerSearchStep.UpdateBoundsFromParms(cntlDetailNextRun.Power, LoopParms(GroupNum), power, frmSumStatMC)   ' set values and check for convergence.

                    Loop Until (LoopParms(GroupNum).Lower = LoopParms(GroupNum).Upper Or LoopParms(GroupNum).Finish)
                Next
                ' Smallest power reached across groups 2 onward after their separate searches.
                Dim MinPower As Double = 1
                For GroupNum As Integer = 2 To cntlDetailNextRun.NumGroups
                    If cntlDetailNextRun.PowerCalc(GroupNum) < MinPower Then MinPower = cntlDetailNextRun.PowerCalc(GroupNum)
                Next

            Case 4      '   fixed proportional sample size for group of interest
                Call FormLauncher.ClampSampleSize(power)

                ReDim cntlDetailNextRun.PowerCalc(cntlDetailNextRun.NumGroups) : cntlDetailNextRun.InputPower = 1
                Dim ProportionRoot As MALoopParmsType
                ProportionRoot.InitDefaults()

                Do
                    AdvanceSampleSize(ProportionRoot.iter, ProportionRoot.Lower, ProportionRoot.Upper, cntlDetailNextRun.NBase) : cntlDetailNextRun.N = 0
                    For i = 1 To cntlDetailNextRun.NumGroups : cntlDetailNextRun.Nc(i) = cntlDetailNextRun.Nc(1) : cntlDetailNextRun.Ni(i) = MathHelper.AbsValue(cntlDetailNextRun.NBase * cntlDetailNextRun.ARatio(i)) : cntlDetailNextRun.N += cntlDetailNextRun.Ni(i) : Next
                    Call ComputeGroupPowers(Trial, cntlDetailNextRun)
                    Call FindMinimumPower(cntlDetailNextRun.PowerCalc, cntlDetailNextRun.NumGroups, ProportionRoot.MinPower)
                    ProportionRoot.ParmDbl = cntlDetailNextRun.NBase
                    Call PowerSearchStep.UpdateBoundsFromParms(cntlDetailNextRun.Power, ProportionRoot, power, frmSumStatMC)   ' set values and check for convergence.

                Loop Until (ProportionRoot.Lower = ProportionRoot.Upper Or ProportionRoot.Finish)
                Dim ReSetNBase As Double = cntlDetailNextRun.NBase

                ' Second stage: NBase stays as the proportional search left it while each group's
                ' size is searched separately.
                Call FormLauncher.ClampSampleSize(power)
                ReDim cntlDetailNextRun.PowerCalc(cntlDetailNextRun.NumGroups) : cntlDetailNextRun.InputPower = -1
                Dim LoopParms(cntlDetailNextRun.NumGroups) As MALoopParmsType
                For i As Integer = 1 To cntlDetailNextRun.NumGroups
                    LoopParms(i).InitDefaults()
                Next
                ReDim cntlDetailNextRun.PowerCalc(cntlDetailNextRun.NumGroups)
                For GroupNum As Integer = 2 To cntlDetailNextRun.NumGroups
                    Do
                        ' Group 1 is fixed at NBase × ARatio(1) from the first stage on every
                        ' pass.
                        cntlDetailNextRun.Nc(1) = cntlDetailNextRun.NBase * cntlDetailNextRun.ARatio(1) : cntlDetailNextRun.Ni(1) = cntlDetailNextRun.Nc(1) : cntlDetailNextRun.N = cntlDetailNextRun.Nc(1)
                        AdvanceSampleSize(LoopParms(GroupNum).iter, LoopParms(GroupNum).Lower, LoopParms(GroupNum).Upper, LoopParms(GroupNum).TrialNt)
                        cntlDetailNextRun.Nc(GroupNum) = cntlDetailNextRun.Nc(1) : cntlDetailNextRun.Ni(GroupNum) = LoopParms(GroupNum).TrialNt : cntlDetailNextRun.N += cntlDetailNextRun.Ni(GroupNum)
                        Call ComputeSinglePower(GroupNum, Trial, cntlDetailNextRun)

                        LoopParms(GroupNum).MinPower = cntlDetailNextRun.PowerCalc(GroupNum)
                        LoopParms(GroupNum).ParmDbl = LoopParms(GroupNum).TrialNt
                        Call PowerSearchStep.UpdateBoundsFromParms(cntlDetailNextRun.Power, LoopParms(GroupNum), power, frmSumStatMC)   ' set values and check for convergence.

                    Loop Until (LoopParms(GroupNum).Lower = LoopParms(GroupNum).Upper Or LoopParms(GroupNum).Finish)
                Next
                Dim MinPower As Double = 1
                For GroupNum As Integer = 2 To cntlDetailNextRun.NumGroups
                    If cntlDetailNextRun.PowerCalc(GroupNum) < MinPower Then MinPower = cntlDetailNextRun.PowerCalc(GroupNum)
                Next

        End Select

        ' Relabels the clone with set names, as ComputeGroupPowers does, replacing the numeric
        ' labels set before the search.
        Dim SetName As String() = {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465),
         StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), StringTable.GetResourceString(124839),
         StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}

        grpNum = 0

        ReDim cntlDetailNextRun.P(cntlDetailNextRun.NumGroups) : ReDim cntlDetailNextRun.Gcnt(cntlDetailNextRun.NumGroups) : ReDim cntlDetailNextRun.SetLab(cntlDetailNextRun.NumGroups)
        ReDim cntlDetailNextRun.Pevi(cntlDetailNextRun.NumGroups)

        iset = -1

        For i = 5 To cntlDetailNextRun.MaxSets
            iset += 1

            If cntlDetailNextRun.NGroups(i) > 1 Then cntlDetailNextRun.MultipleTreatmentSets += 1

            For j As Integer = 1 To cntlDetailNextRun.NGroups(i)
                grpNum += 1

                cntlDetailNextRun.P(grpNum) = cntlDetailNextRun.PSet(i)
                ' Only positive PevSet values are copied; other groups keep the 0 left by ReDim.
                If cntlDetailNextRun.PevSet(i) > 0 Then cntlDetailNextRun.Pevi(grpNum) = cntlDetailNextRun.PevSet(i)

                cntlDetailNextRun.SetLab(grpNum) = SetName(iset + 1)
                If cntlDetailNextRun.NGroups(i) > 1 Then cntlDetailNextRun.SetLab(grpNum) &= j.ToString

                cntlDetailNextRun.Gcnt(grpNum) = cntlDetailNextRun.NGroups(i)
            Next j
        Next i

        ' The result is copied back from the clone into the caller's record.
        cntlDetail = CType(cntlDetailNextRun.Clone(), MCcntlPropDetailType)

    End Sub

    ''' <summary>
    ''' Returns the smallest power over groups 2 to NumGroups, starting from 1; group 1 is the
    ''' reference and is skipped. PowerCalc values of 0.85 and 0.78 give 0.78, and fewer than 2
    ''' groups give 1.
    ''' </summary>
    Private Sub FindMinimumPower(ByRef PowerCalc As Double(), ByRef NumGroups As Integer, ByRef MinPower As Double)
        MinPower = 1
        For i As Integer = 2 To NumGroups
            If PowerCalc(i) < MinPower Then MinPower = PowerCalc(i)
        Next
    End Sub

    ''' <summary>
    ''' Proposes the next trial size X inside the current bounds, taking steps from Lower while the
    ''' gap is wide and bisecting once it is small.
    ''' </summary>
    Private Sub AdvanceSampleSize(ByRef iter As Integer, ByRef Lower As Double, ByRef Upper As Double, ByRef X As Double)
        iter += 1

        Select Case iter
            ' The first call returns 1000 whatever the bounds are.
            Case 1 : X = 1000
            Case Else
                Dim increment As Double
                increment = Upper - Lower
                ' Once the gap is 1 or less, Lower is moved to Upper. Because Lower is ByRef, the
                ' caller's Lower = Upper test then ends its loop after this pass.
                If increment <= 1 Then Lower = Upper : increment = 0 '	  If increment is 1 lower bound should be set to last nmin
                ' Examples: Lower 0 and Upper 20000 give 10; Lower 500 and Upper 2000 give 515;
                ' Lower 100 and Upper 300 give 120. Fix truncates toward zero.
                If increment > 9000 Then
                    X = Fix(Lower + increment * 0.0005)
                ElseIf increment > 1010 Then
                    X = Fix(Lower + increment * 0.01)
                ElseIf increment > 110 Then
                    X = Fix(Lower + increment * 0.1)
                Else
                    ' Bisection: Lower 40 and Upper 90 give 65. After the collapse above, this
                    ' returns Fix(Upper).
                    X = Fix((Lower + Upper) / 2)
                End If
        End Select
    End Sub

End Module
