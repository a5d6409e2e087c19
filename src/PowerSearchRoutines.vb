' Computes approximate power for Monte Carlo proportion designs in which group 1 is compared with
' each other group. LoadGroupParameters copies one row of a parameter table into the detail record
' MCT. The power routines expand each proportion set into individual groups with labels, adjust
' alpha by the Bonferroni option, and get a critical z value. For each comparison they compute
' normal-approximation power from log-odds standard errors and store it in MCT.PowerCalc. A large
' negative marker is left where no approximate power is computed. The single-group routine
' evaluates just one chosen group against group 1 and needs MCT.Ni and MCT.PowerCalc to be filled
' and sized beforehand.
Partial Module PowerSearchRoutines

#Region "Monte Carlo Test Dataset 2-Proportion"
    ''' <summary>
    ''' Events that set default values in Monte Carlo 2-Independent Proportions procedures
    ''' </summary>
    Private Sub LoadGroupParameters(ByRef ColLim1 As Integer, ByRef ColLim2 As Integer, ByRef trow As Integer, ByRef ncol As Double, ByRef zvalue As Double, ByRef MCT As WinRatioTypes.MCcntlPropDetailType, ByRef XYArr(,) As Double)
        ' Reads row trow of XYArr by fixed column positions: columns 1 to 4 hold power, alpha,
        ' total N and base N, column 16 holds R0, and columns 5 through MaxSets hold the
        ' proportion of each set. Column limits are reset to zero, and ncol and zvalue get the
        ' large negative marker so callers can tell they are unset.
        Dim J As Integer
        ColLim1 = 0 : ColLim2 = 0
        ncol = -1.7E+308
        zvalue = -1.7E+308

        MCT.Power = XYArr(1, trow)
        MCT.Alpha = XYArr(2, trow)
        MCT.N = XYArr(3, trow)
        MCT.NBase = XYArr(4, trow)
        MCT.R0 = XYArr(16, trow)

        ' PSet is rebuilt with MaxSets+1 slots, but only indices 5 to MaxSets are filled. Slots 0
        ' to 4 stay zero, which matches the later loops that also start at 5.
        ReDim MCT.PSet(MCT.MaxSets)
        For J = 5 To MCT.MaxSets
            MCT.PSet(J) = XYArr(J, trow)
        Next
    End Sub

    ''' <summary>
    ''' Events that initialize Monte Carlo Two-Independent Proportion Test With Predetermined Sample Size
    ''' </summary>
    Private Sub ComputeGroupPower(ByRef MCC As WinRatioTypes.MCcntlPropType, ByRef MCT As WinRatioTypes.MCcntlPropDetailType)
        Dim Value1 As Double, Value2 As Double, zalpha As Double, Power1 As Double, gset As Integer, grpset() As String, Sj As Integer
        Dim Si As Integer, Sj2 As Integer, gcnt0 As Double, c2 As Double, RGcnt As Integer, RatioVar As Integer, Ri As Double
        Dim Prop2 As Double, BonB As Double, Z1W As Double, Rj As Integer, Sjg As Integer
        Dim Prop10 As Double, Prop20 As Double, Prop1Var As Double, Prop2Var As Double, DiffNum As Double, PropDiff0 As Double

        ' The size sum and the loops below read MCT.Ni, MCT.NumGroups and MCT.NGroups as they
        ' stand after this call.
        Call LayoutBuilder5.ComputeGroupSizes(5, MCT)

        'get the effect size and calculate power for each comparison
        MCT.N = 0.0
        ' N is recomputed as the sum of the group sizes, replacing any total loaded from the
        ' table.
        For Si = 1 To MCT.NumGroups
            MCT.N = MCT.N + MCT.Ni(Si)
        Next
        'set up group label names to be used when no control function is used
        grpset = {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}
        ' gset is the running group index across all sets, so groups are numbered 1..NumGroups in
        ' set order. The sum of NGroups(5..MaxSets) must not exceed NumGroups, or P, Gcnt and
        ' SetLab go out of range.
        gset = 0
        ReDim MCT.P(MCT.NumGroups)
        ReDim MCT.Gcnt(MCT.NumGroups)
        ReDim MCT.SetLab(MCT.NumGroups)

        Sj2 = -1
        ' Each set column Rj expands into NGroups(Rj) groups that share its proportion. Sj2+1
        ' equals Rj-4, so set 5 takes label grpset(1), and any set with groups must keep Rj at or
        ' below 15, the last label index. Example: NGroups(5)=1 and NGroups(6)=2 give group 1 with
        ' PSet(5) and label grpset(1), and groups 2 and 3 with PSet(6) and labels grpset(2)
        ' followed by "1" and "2". MultipleTreatmentSets is added to, not reset, so it counts on
        ' from its incoming value.
        For Rj = 5 To MCT.MaxSets
            Sj2 = Sj2 + 1
            If MCT.NGroups(Rj) > 1 Then MCT.MultipleTreatmentSets = MCT.MultipleTreatmentSets + 1
            For Sjg = 1 To MCT.NGroups(Rj)
                gset = gset + 1
                MCT.P(gset) = MCT.PSet(Rj)
                MCT.SetLab(gset) = grpset(Sj2 + 1)
                If MCT.NGroups(Rj) > 1 Then
                    MCT.SetLab(gset) = MCT.SetLab(gset) & Sjg.ToString
                End If
                MCT.Gcnt(gset) = MCT.NGroups(Rj)
            Next
        Next
        ReDim MCT.PowerCalc(MCT.NumGroups)
        ' Option 1 divides by the number of comparisons against group 1. For example, alpha 0.05
        ' with 5 groups gives 0.05/4 = 0.0125. Any option other than 0, 1 or 2 leaves MCC.AdjAlpha
        ' as it was.
        Select Case MCC.BonferroniOption
            Case 0  'change alpha
                MCC.AdjAlpha = MCT.Alpha
            Case 1  'change alpha according to number of groups
                MCC.AdjAlpha = MCT.Alpha / (MCT.NumGroups - 1)
            Case 2  'change alpha according to specified Bonferroni number in MCC
                MCC.AdjAlpha = MCT.Alpha / MCC.BonferroniValue
        End Select
        MCT.AdjAlpha = MCC.AdjAlpha

        BonB = MCC.AdjAlpha / MCT.Sides

        zalpha = DistributionFunctions.InverseNormalNewtonRefined(BonB)
        ' The probability passed to the inverse normal depends on the alternative: 1 uses
        ' AdjAlpha, 2 uses its complement, and 3 splits AdjAlpha over Sides. Because the absolute
        ' value is taken next, cases 1 and 2 give the same critical value for a symmetric normal
        ' quantile, for example about 1.645 at 0.05. Case 3 with two sides uses 0.025, giving
        ' about 1.96. An AltHypo outside 1 to 3 leaves Power1 at zero.
        Select Case MCC.AltHypo
            Case 1
                Power1 = MCT.AdjAlpha
            Case 2
                Power1 = 1.0 - MCT.AdjAlpha
            Case 3
                Power1 = MCT.AdjAlpha / MCT.Sides
        End Select
        Z1W = DistributionFunctions.InverseNormalNewtonRefined(Power1)
        Z1W = Math.Abs(Z1W)
        ' Group 1 is the reference (Prop2, size gcnt0), and each later group Sj supplies Value1
        ' and size c2. PowerCalc(1) is never written here.
        For Sj = 2 To MCT.NumGroups
            Prop2 = MCT.P(1)
            Value1 = MCT.P(Sj)
            Value2 = MCT.R0

            RGcnt = 0
            gcnt0 = MCT.Ni(1)
            c2 = MCT.Ni(Sj)

            ' Ri is the mean of the reciprocal sizes, for example sizes 50 and 100 give
            ' (0.02+0.01)/2 = 0.015. It only enters multiplied by PropDiff0, which is zero, so it
            ' does not change the result.
            Ri = (1.0 / c2 + 1.0 / gcnt0) / 2.0
            ' The approximation runs when either group exceeds the exact-power size limit, or when
            ' it is forced or requested. Otherwise this comparison gets the marker value.
            If MCC.MaxNExactPower < c2 Or MCC.MaxNExactPower < gcnt0 Or MCC.ForceApprox Or MCC.CalcApproxPower Then

                ' The flag is raised only when size alone forced the approximation. ForceApprox by
                ' itself does not set it.
                If MCC.CalcApproxPower = 0 And (MCC.MaxNExactPower < c2 Or MCC.MaxNExactPower < gcnt0) Then MCC.ApproxUsedForExact = 1 'if no approximate power was requested but it was used due to number of subjects in the group being too large

                RatioVar = MCC.WhichTest
                ' Prop10 and Prop20 are the outputs of this call, derived from both sizes, both
                ' proportions and R0. They serve as the null-hypothesis proportions for the
                ' treatment and reference groups.
                Call PowerCalculator24.SolveOddsRatioBounds(2, c2, gcnt0, Value1, Prop2, Value2, Prop10, Prop20)

                ' Prop2Var is the standard error at the null proportions and scales the critical
                ' value. Prop1Var is the standard error at the assumed true proportions and serves
                ' as the divisor.
                Prop2Var = PowerCalculator24.ComputeLogOddsStdError(Prop10, Prop20, c2, gcnt0)
                Prop1Var = PowerCalculator24.ComputeLogOddsStdError(Value1, Prop2, c2, gcnt0)
                ' DiffNum is zero when both groups sit exactly at their null proportions. A null
                ' proportion of 0 or 1 would make its denominator zero.
                DiffNum = (Value1 - Prop10) / (Prop10 * (1.0 - Prop10)) - (Prop2 - Prop20) / (Prop20 * (1.0 - Prop20))
                PropDiff0 = 0.0

                'For Chisquared    Statistic Variance = sqrt(Var(P1(k+1))+ Var(PO(k))) * sqrt((N[n1+n2] /  N[n1+n2-1]))
                'For Normal        Statistic Variance = sqrt(Var(P1(k+1))+ Var(PO(k)))
                If MCC.WhichTest = 6 Then Prop2Var = Prop2Var * Math.Sqrt(Math.Abs((c2 + gcnt0) / (c2 + gcnt0 - 1)))

                ' Case 1 measures power in the upper tail. Case 2 computes beta first and takes
                ' power as its complement. Any other value adds both tails. Each pass overwrites
                ' MCC.T(WhichTest), so after the loop it holds the last comparison, while
                ' PowerCalc keeps one value per group.
                Select Case MCC.AltHypo
                    Case 1
                        MCC.T(MCC.WhichTest).PowerTrial = DistributionFunctions.NormalCdf2((DiffNum - PropDiff0 * Ri - Z1W * Prop2Var) / Prop1Var)
                        MCC.T(MCC.WhichTest).BetaTrial = 1.0 - MCC.T(MCC.WhichTest).PowerTrial
                    Case 2
                        MCC.T(MCC.WhichTest).BetaTrial = DistributionFunctions.NormalCdf2((DiffNum + PropDiff0 * Ri + Z1W * Prop2Var) / Prop1Var)
                        MCC.T(MCC.WhichTest).PowerTrial = 1.0 - MCC.T(MCC.WhichTest).BetaTrial
                    Case Else
                        MCC.T(MCC.WhichTest).PowerTrial = DistributionFunctions.NormalCdf2((DiffNum - PropDiff0 * Ri - Z1W * Prop2Var) / Prop1Var) + 1.0 - DistributionFunctions.NormalCdf2((DiffNum + PropDiff0 * Ri + Z1W * Prop2Var) / Prop1Var)
                        MCC.T(MCC.WhichTest).BetaTrial = 1.0 - MCC.T(MCC.WhichTest).PowerTrial
                End Select
                ' No actual alpha comes from the approximation, so it is marked unset.
                MCC.T(MCC.WhichTest).ActAlpha = -1.7E+308
                MCT.PowerCalc(Sj) = MCC.T(MCC.WhichTest).PowerTrial
            Else
                MCT.PowerCalc(Sj) = -1.7E+308
            End If
        Next
    End Sub

    ''' <summary>
    ''' Events that computes the statistics and the approximate power value for Monte Carlo Two-Independent Proportions With Predetermined Sample Size
    ''' </summary>
    Private Sub ComputeGroupPowerAlt(ByRef MCC As WinRatioTypes.MCcntlPropType, ByRef MCT As WinRatioTypes.MCcntlPropDetailType)
        Dim Value1 As Double, Value2 As Double, zalpha As Double, Power1 As Double, grpset() As String, gset As Integer, Sjg As Integer
        Dim Sj As Integer, Si As Integer, Sj2 As Integer, gcnt0 As Double, c2 As Double, RGcnt As Integer
        Dim RatioVar As Integer, Prop2 As Double, BonB As Double, Z1W As Double, Rj As Integer
        Dim Ri As Double
        Dim Prop10 As Double, Prop20 As Double, Prop1Var As Double, Prop2Var As Double, DiffNum As Double, PropDiff0 As Double

        ' Same flow as ComputeGroupPower: group sizes, set expansion, alpha adjustment, then one
        ' approximate power per group against group 1.
        Call LayoutBuilder5.ComputeGroupSizes(5, MCT)

        'get the effect size and calculate power for each comparison
        MCT.N = 0.0
        For Si = 1 To MCT.NumGroups
            MCT.N = MCT.N + MCT.Ni(Si)
        Next
        'set up group label names to be used when no control function is used
        grpset = {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}
        gset = 0
        'Set P[], SetLab[] and Gcnt()
        ReDim MCT.P(MCT.NumGroups)
        ReDim MCT.Gcnt(MCT.NumGroups)
        ReDim MCT.SetLab(MCT.NumGroups)
        Sj2 = -1
        ' Set columns start at 5 to match PSet as filled by LoadGroupParameters. Label index Sj2+1
        ' walks grpset from position 1.
        For Rj = 5 To MCT.MaxSets
            Sj2 = Sj2 + 1
            If MCT.NGroups(Rj) > 1 Then MCT.MultipleTreatmentSets = MCT.MultipleTreatmentSets + 1
            For Sjg = 1 To MCT.NGroups(Rj)  'Go Through Each Active Group Set
                gset = gset + 1
                MCT.P(gset) = MCT.PSet(Rj)
                MCT.SetLab(gset) = grpset(Sj2 + 1)
                If MCT.NGroups(Rj) > 1 Then
                    MCT.SetLab(gset) = MCT.SetLab(gset) & Sjg.ToString
                End If
                MCT.Gcnt(gset) = MCT.NGroups(Rj)
            Next
        Next
        ReDim MCT.PowerCalc(MCT.NumGroups)
        Select Case MCC.BonferroniOption
            Case 0  'change alpha
                MCC.AdjAlpha = MCT.Alpha
            Case 1  'change alpha according to number of groups
                ' With a single group this divides by zero, so option 1 needs at least two groups.
                MCC.AdjAlpha = MCT.Alpha / (MCT.NumGroups - 1)
            Case 2  'change alpha according to specified Bonferroni number in MCC
                MCC.AdjAlpha = MCT.Alpha / MCC.BonferroniValue
        End Select
        MCT.AdjAlpha = MCC.AdjAlpha

        BonB = MCC.AdjAlpha / MCT.Sides
        zalpha = DistributionFunctions.InverseNormalNewtonRefined(BonB)
        Select Case MCC.AltHypo
            Case 1
                Power1 = MCT.AdjAlpha
            Case 2
                Power1 = 1.0 - MCT.AdjAlpha
            Case 3
                Power1 = MCT.AdjAlpha / MCT.Sides
        End Select
        ' Z1W is always non-negative, so the tail formulas below add or subtract it explicitly.
        Z1W = DistributionFunctions.InverseNormalNewtonRefined(Power1)
        Z1W = Math.Abs(Z1W)
        For Sj = 2 To MCT.NumGroups
            Prop2 = MCT.P(1)
            Value1 = MCT.P(Sj)
            Value2 = MCT.R0

            RGcnt = 0
            gcnt0 = MCT.Ni(1)
            c2 = MCT.Ni(Sj)

            Ri = (1.0 / c2 + 1.0 / gcnt0) / 2.0
            '----------- Normal Approximation Block -----------------------------
            If MCC.MaxNExactPower < c2 Or MCC.MaxNExactPower < gcnt0 Or MCC.ForceApprox Or MCC.CalcApproxPower Then

                If MCC.CalcApproxPower = 0 And (MCC.MaxNExactPower < c2 Or MCC.MaxNExactPower < gcnt0) Then MCC.ApproxUsedForExact = 1 'if no approximate power was requested but it was used due to number of subjects in the group being too large

                RatioVar = MCC.WhichTest

                ' The argument 2 and the order of sizes and proportions must stay as in the other
                ' routines, because Prop10 and Prop20 are assigned positionally.
                Call PowerCalculator24.SolveOddsRatioBounds(2, c2, gcnt0, Value1, Prop2, Value2, Prop10, Prop20)

                Prop2Var = PowerCalculator24.ComputeLogOddsStdError(Prop10, Prop20, c2, gcnt0)
                Prop1Var = PowerCalculator24.ComputeLogOddsStdError(Value1, Prop2, c2, gcnt0)
                DiffNum = (Value1 - Prop10) / (Prop10 * (1.0 - Prop10)) - (Prop2 - Prop20) / (Prop20 * (1.0 - Prop20))
                PropDiff0 = 0.0

                'For Chisquared    Statistic Variance = sqrt(Var(P1(k+1))+ Var(PO(k))) * sqrt((N[n1+n2] /  N[n1+n2-1]))
                'For Normal        Statistic Variance = sqrt(Var(P1(k+1))+ Var(PO(k)))
                If MCC.WhichTest = 6 Then Prop2Var = Prop2Var * Math.Sqrt(Math.Abs((c2 + gcnt0) / (c2 + gcnt0 - 1)))

                Select Case MCC.AltHypo
                    Case 1
                        ' Power uses the standard normal CDF of the shift minus the critical value
                        ' times the null standard error, scaled by the alternative standard error.
                        MCC.T(MCC.WhichTest).PowerTrial = DistributionFunctions.NormalCdf2((DiffNum - PropDiff0 * Ri - Z1W * Prop2Var) / Prop1Var)
                        MCC.T(MCC.WhichTest).BetaTrial = 1.0 - MCC.T(MCC.WhichTest).PowerTrial
                    Case 2
                        MCC.T(MCC.WhichTest).BetaTrial = DistributionFunctions.NormalCdf2((DiffNum + PropDiff0 * Ri + Z1W * Prop2Var) / Prop1Var)
                        MCC.T(MCC.WhichTest).PowerTrial = 1.0 - MCC.T(MCC.WhichTest).BetaTrial
                    Case Else
                        MCC.T(MCC.WhichTest).PowerTrial = DistributionFunctions.NormalCdf2((DiffNum - PropDiff0 * Ri - Z1W * Prop2Var) / Prop1Var) + 1.0 - DistributionFunctions.NormalCdf2((DiffNum + PropDiff0 * Ri + Z1W * Prop2Var) / Prop1Var)
                        MCC.T(MCC.WhichTest).BetaTrial = 1.0 - MCC.T(MCC.WhichTest).PowerTrial
                End Select
                MCC.T(MCC.WhichTest).ActAlpha = -1.7E+308
                MCT.PowerCalc(Sj) = MCC.T(MCC.WhichTest).PowerTrial
            Else
                ' Comparisons not approximated keep the marker, so later code can tell them from a
                ' real power of zero.
                MCT.PowerCalc(Sj) = -1.7E+308
            End If
        Next
    End Sub

    ''' <summary>
    ''' Events that computes the statistics and the approximate power value for Monte Carlo 2-Dependent Proportions With Predetermined Sample Size
    ''' </summary>
    Private Sub ComputeSingleGroupPower(ByRef Ng0 As Integer, ByRef MCC As WinRatioTypes.MCcntlPropType, ByRef MCT As WinRatioTypes.MCcntlPropDetailType)
        Dim Value1 As Double, Value2 As Double, zalpha As Double, Power1 As Double, i As Integer, Prop2 As Double, Ratio As Double, BonB As Double
        Dim Z1W As Double, Zpow As Double, Power2 As Double, grpset() As String, gset As Integer, RatioVar As Integer
        Dim gcnt0 As Double, c2 As Double, Rj As Integer, Sjg As Integer, Sj2 As Integer
        Dim Prop10 As Double, Prop20 As Double, Prop1Var As Double, Prop2Var As Double, DiffNum As Double, PropDiff0 As Double

        ' Only group 1 and group Ng0 count toward N here. Unlike the multi-group routines, sizes
        ' are taken from MCT.Ni as already set, with no call to size the groups.
        MCT.N = MCT.Ni(1) + MCT.Ni(Ng0) 'get total N for this one group combination
        'set up group label names to be used when no control function is used
        grpset = {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}
        gset = 0
        'Set P[], SetLab[] and Gcnt()
        ReDim MCT.P(MCT.NumGroups)
        ReDim MCT.Gcnt(MCT.NumGroups)
        ReDim MCT.SetLab(MCT.NumGroups)
        Sj2 = -1
        ' The expansion still fills P, Gcnt and SetLab for all groups, so labels stay consistent
        ' with the other routines even though only one comparison is made.
        For Rj = 5 To MCT.MaxSets
            Sj2 = Sj2 + 1
            If MCT.NGroups(Rj) > 1 Then MCT.MultipleTreatmentSets = MCT.MultipleTreatmentSets + 1
            For Sjg = 1 To MCT.NGroups(Rj)
                gset = gset + 1
                MCT.P(gset) = MCT.PSet(Rj)
                MCT.SetLab(gset) = grpset(Sj2 + 1)
                If MCT.NGroups(Rj) > 1 Then
                    MCT.SetLab(gset) = MCT.SetLab(gset) & Sjg.ToString
                End If
                MCT.Gcnt(gset) = MCT.NGroups(Rj)
            Next
        Next

        Select Case MCC.BonferroniOption
            Case 0  'change alpha
                MCC.AdjAlpha = MCT.Alpha
            Case 1  'change alpha according to number of groups
                ' The Bonferroni divisor still uses all groups, so a single comparison is tested
                ' at the same adjusted alpha as in the full multi-group run.
                MCC.AdjAlpha = MCT.Alpha / (MCT.NumGroups - 1)
            Case 2  'change alpha according to specified Bonferroni number in MCC
                MCC.AdjAlpha = MCT.Alpha / MCC.BonferroniValue
        End Select
        MCT.AdjAlpha = MCC.AdjAlpha
        BonB = MCC.AdjAlpha / MCT.Sides
        zalpha = DistributionFunctions.InverseNormalNewtonRefined(BonB)
        Select Case MCC.AltHypo
            Case 1
                Power1 = MCT.AdjAlpha
            Case 2
                Power1 = 1.0 - MCT.AdjAlpha
            Case 3
                Power1 = MCT.AdjAlpha / MCT.Sides
        End Select
        Z1W = DistributionFunctions.InverseNormalNewtonRefined(Power1)
        Z1W = Math.Abs(Z1W)

        Prop2 = MCT.P(1)
        Value1 = MCT.P(Ng0)
        Value2 = MCT.R0

        gcnt0 = MCT.Ni(1)
        c2 = MCT.Ni(Ng0)

        ' Ratio plays the role of Ri and likewise has no effect while PropDiff0 is zero.
        Ratio = (1.0 / c2 + 1.0 / gcnt0) / 2.0
        ' Zpow and Power2 start at the marker, so the stored value stays the marker unless the
        ' approximation runs.
        Zpow = -1.7E+308
        Power2 = -1.7E+308

        If MCC.MaxNExactPower < c2 Or MCC.MaxNExactPower < gcnt0 Or MCC.ForceApprox Or MCC.CalcApproxPower Then
            If MCC.CalcApproxPower = 0 And (MCC.MaxNExactPower < c2 Or MCC.MaxNExactPower < gcnt0) Then MCC.ApproxUsedForExact = 1 'if no approximate power was requested but it was used due to number of subjects in the group being too large

            RatioVar = MCC.WhichTest

            Call PowerCalculator24.SolveOddsRatioBounds(2, c2, gcnt0, Value1, Prop2, Value2, Prop10, Prop20)

            Prop2Var = PowerCalculator24.ComputeLogOddsStdError(Prop10, Prop20, c2, gcnt0)
            Prop1Var = PowerCalculator24.ComputeLogOddsStdError(Value1, Prop2, c2, gcnt0)
            DiffNum = (Value1 - Prop10) / (Prop10 * (1.0 - Prop10)) - (Prop2 - Prop20) / (Prop20 * (1.0 - Prop20))
            PropDiff0 = 0.0

            'For Chisquared    Statistic Variance = sqrt(Var(P1(k+1))+ Var(PO(k))) * sqrt((N[n1+n2] /  N[n1+n2-1]))
            'For Normal        Statistic Variance = sqrt(Var(P1(k+1))+ Var(PO(k)))
            If MCC.WhichTest = 6 Then Prop2Var = Prop2Var * Math.Sqrt(Math.Abs((c2 + gcnt0) / (c2 + gcnt0 - 1)))
            Select Case MCC.AltHypo
                Case 1
                    ' Unlike the other routines, this one writes nothing into MCC.T. Case 2
                    ' returns the upper-tail complement directly as power.
                    Zpow = DistributionFunctions.NormalCdf2((DiffNum - PropDiff0 * Ratio - Z1W * Prop2Var) / Prop1Var)
                Case 2
                    Zpow = 1.0 - DistributionFunctions.NormalCdf2((DiffNum + PropDiff0 * Ratio + Z1W * Prop2Var) / Prop1Var)
                Case Else
                    Zpow = DistributionFunctions.NormalCdf2((DiffNum - PropDiff0 * Ratio - Z1W * Prop2Var) / Prop1Var) + 1.0 - DistributionFunctions.NormalCdf2((DiffNum + PropDiff0 * Ratio + Z1W * Prop2Var) / Prop1Var)
            End Select
            ' MCT.PowerCalc is not resized here, so it must already have an index Ng0 from an
            ' earlier call.
            MCT.PowerCalc(Ng0) = Zpow
        Else
            Zpow = -1.7E+308
            MCT.PowerCalc(Ng0) = Zpow
        End If
    End Sub
#End Region

End Module
