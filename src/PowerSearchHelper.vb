' Loads per-design settings from a numeric table into a detail record, expands the treatment sets
' into individual groups, and computes power for comparing group 1 against other groups.
' ReadDetailColumn fills Power, Alpha, N, NBase, PSet, SD and NIM. The power routines then read
' PSet, SD, NIM and the group sizes from that record, derive P, SetLab, Gcnt and AdjAlpha, and
' write each power into PowerCalc. Every trial result also passes through a.T(0), which is
' overwritten on each call or loop pass. ComputeProportionTestPower is a separate
' normal-approximation power for two proportions.
Partial Module PowerSearchHelper
    ''' <summary>
    ''' Copies one column of the table into detail by fixed row positions. Rows 1 to 4 are scalars,
    ''' rows 5 to MaxSets are the per-set values, and rows 16 and 17 are SD and NIM. The four
    ''' leading ByRef outputs are only reset here; -1.7E+308 is the routine's "no value" marker.
    ''' </summary>
    Private Sub ReadDetailColumn(ByRef firstIndex As Integer, ByRef secondIndex As Integer, ByRef column As Integer, ByRef firstValue As Double, ByRef secondValue As Double, ByRef detail As WinRatioTypes.MCcntlPropDetailType, ByRef table As Double(,))
        Dim i As Integer
        firstIndex = 0
        secondIndex = 0
        firstValue = -1.7E+308
        secondValue = -1.7E+308
        detail.Power = table(1, column)
        detail.Alpha = table(2, column)
        detail.N = table(3, column)
        detail.NBase = table(4, column)
        ' ReDim discards any earlier PSet contents. Slots 0 to 4 stay zero because the copy loop
        ' starts at row 5, so set i is always addressed by its table row number.
        ReDim detail.PSet(detail.MaxSets)
        For i = 5 To detail.MaxSets
            detail.PSet(i) = table(i, column)
        Next i
        detail.SD = table(16, column)
        detail.NIM = table(17, column)
    End Sub

    ''' <summary>
    ''' Builds the group layout, applies the chosen Bonferroni adjustment, then computes a one-sided
    ''' t-based power for group 1 versus each group j from 2 to NumGroups, storing it in
    ''' PowerCalc(j). PowerCalc(1) is left at zero.
    ''' </summary>
    Private Sub CalculateGroupPowers(ByRef a As WinRatioTypes.MCcntlPropType, ByRef b As WinRatioTypes.MCcntlPropDetailType)
        Dim i, j, cnt, k, m As Integer
        Dim labels() As String
        Dim nset, s1, s2, t, ncp, asd, n1, n2, temp, adsd, tc, tcrit, pwr, denom, scale As Double
        Dim savedN1, savedN2, savedT, savedNim, savedTemp, savedAsd, savedAdsd As Double
        m = 5
        LayoutBuilder5.ComputeGroupSizes(m, b)
        ' Total N is the sum of the per-group sizes Ni(1..NumGroups) set by ComputeGroupSizes.
        b.N = 0.0#
        For i = 1 To b.NumGroups
            b.N = b.N + b.Ni(i)
        Next i
        ' Slot 0 is blank so that label index k+1 equals i-4, meaning set 5 takes the first
        ' resource string. Up to 11 sets can be labelled.
        Dim labels1() As String =
            {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505),
             StringTable.GetResourceString(3485), StringTable.GetResourceString(3465),
             StringTable.GetResourceString(3428), StringTable.GetResourceString(264510),
             StringTable.GetResourceString(124839), StringTable.GetResourceString(124833),
             StringTable.GetResourceString(276827), StringTable.GetResourceString(271094),
             StringTable.GetResourceString(276830)}
        labels = labels1
        cnt = 0
        ReDim b.P(b.NumGroups)
        ReDim b.Gcnt(b.NumGroups)
        ReDim b.SetLab(b.NumGroups)
        ' Each set i expands into NGroups(i) consecutive groups that share PSet(i). For example,
        ' NGroups(5)=1 and NGroups(6)=2 give group 1 with the first label, and groups 2 and 3 with
        ' the second label plus "1" and "2". The running cnt must not exceed NumGroups, the size
        ' of the arrays above.
        k = -1
        For i = 5 To b.MaxSets
            k = k + 1
            ' MultipleTreatmentSets is only incremented here, never reset, so repeated calls on
            ' the same record keep adding to it.
            If b.NGroups(i) > 1 Then b.MultipleTreatmentSets = b.MultipleTreatmentSets + 1
            For j = 1 To b.NGroups(i)
                cnt = cnt + 1
                b.P(cnt) = b.PSet(i)
                b.SetLab(cnt) = labels(k + 1)
                If b.NGroups(i) > 1 Then b.SetLab(cnt) = b.SetLab(cnt) & j.ToString
                b.Gcnt(cnt) = b.NGroups(i)
            Next j
        Next i
        ReDim b.PowerCalc(b.NumGroups)
        ' Option 1 divides by the number of comparisons against group 1. For example, alpha 0.05
        ' with 5 groups gives 0.05/4 = 0.0125. Any other option value leaves a.AdjAlpha at
        ' whatever it held before.
        Select Case a.BonferroniOption
            Case 0
                a.AdjAlpha = b.Alpha
            Case 1
                a.AdjAlpha = b.Alpha / (b.NumGroups - 1)
            Case 2
                a.AdjAlpha = b.Alpha / a.BonferroniValue
        End Select
        b.AdjAlpha = a.AdjAlpha
        'Solve for Power
        For j = 2 To b.NumGroups
            ' The effect is the ratio t = P(j)/P(1), tested against the margin NIM. SD is scaled
            ' by P(1) so that it is on the same ratio scale.
            s1 = b.P(1)
            s2 = b.P(j)
            n1 = b.Ni(1)
            n2 = b.Ni(j)
            nset = n1 + n2 - 2
            temp = 1.0#
            adsd = n2 / n1
            asd = b.SD / b.P(1)
            t = s2 / s1
            tc = b.NIM
            'Switch to SMALLER power analysis if necessary
            If a.AltHypo = 1 Then
                ' For the smaller-than alternative, the ratios are inverted so that the same
                ' upper-tail formula applies. Because temp is 1, asd becomes SD/P(1) divided by
                ' the original ratio.
                MathHelper.SwitchSmall(n2, n1)
                savedN2 = n2
                savedN1 = n1
                savedT = t
                savedNim = b.NIM
                savedTemp = temp
                savedAsd = asd
                savedAdsd = adsd
                t = 1 / t
                tc = 1 / tc
                temp = 1 / temp
                adsd = 1 / adsd
                asd = savedAsd * savedTemp / savedT
            End If
            'find t critical value
            pwr = (1 - b.AdjAlpha)
            ' The critical value uses the full AdjAlpha in one tail with n1+n2-2 degrees of
            ' freedom.
            tcrit = DistributionFunctions.InverseStudentTCdf(pwr, nset)
            'find delta and effect size
            ncp = (t - tc) / asd
            ' Noncentrality is (t - tc)/asd times sqrt(n1/(temp²/adsd + tc²)). For example, t=1.2,
            ' tc=1, asd=0.5 and n1=n2=20 give adsd=1, denom=2, a scale of sqrt(10)=3.162, and
            ' ncp=0.4×3.162≈1.265.
            denom = temp * temp / adsd + tc * tc
            scale = Math.Sqrt(Math.Abs(n1 / denom))
            ncp = ncp * scale
            ' Power is the probability that the noncentral t exceeds tcrit. The a.T(0) fields end
            ' up holding only the last comparison, while PowerCalc keeps each one.
            a.T(0).PowerTrial = 1 - DistributionFunctions.NoncentralTCdf2(tcrit, nset, ncp)
            a.T(0).BetaTrial = 1 - a.T(0).PowerTrial
            a.T(0).ActAlpha = -1.7E+308
            b.PowerCalc(j) = a.T(0).PowerTrial
        Next j
    End Sub

    ''' <summary>
    ''' Repeats CalculateGroupPowers step for step, with the same layout, Bonferroni adjustment and
    ''' power formula, writing PowerCalc(2..NumGroups).
    ''' </summary>
    Private Sub CalculateGroupPowersAlternate(ByRef a As WinRatioTypes.MCcntlPropType, ByRef b As WinRatioTypes.MCcntlPropDetailType)
        Dim i, j, cnt, k, m As Integer
        Dim labels() As String
        Dim nset, s1, s2, t, ncp, asd, n1, n2, temp, adsd, tc, tcrit, pwr, denom, scale As Double
        Dim savedN1, savedN2, savedT, savedNim, savedTemp, savedAsd, savedAdsd As Double
        m = 5
        LayoutBuilder5.ComputeGroupSizes(m, b)
        b.N = 0.0#
        For i = 1 To b.NumGroups
            b.N = b.N + b.Ni(i)
        Next i
        Dim labels1() As String =
            {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505),
             StringTable.GetResourceString(3485), StringTable.GetResourceString(3465),
             StringTable.GetResourceString(3428), StringTable.GetResourceString(264510),
             StringTable.GetResourceString(124839), StringTable.GetResourceString(124833),
             StringTable.GetResourceString(276827), StringTable.GetResourceString(271094),
             StringTable.GetResourceString(276830)}
        labels = labels1
        cnt = 0
        ReDim b.P(b.NumGroups)
        ReDim b.Gcnt(b.NumGroups)
        ReDim b.SetLab(b.NumGroups)
        k = -1
        For i = 5 To b.MaxSets
            k = k + 1
            If b.NGroups(i) > 1 Then b.MultipleTreatmentSets = b.MultipleTreatmentSets + 1
            For j = 1 To b.NGroups(i)
                cnt = cnt + 1
                b.P(cnt) = b.PSet(i)
                b.SetLab(cnt) = labels(k + 1)
                If b.NGroups(i) > 1 Then b.SetLab(cnt) = b.SetLab(cnt) & j.ToString
                b.Gcnt(cnt) = b.NGroups(i)
            Next j
        Next i
        ReDim b.PowerCalc(b.NumGroups)
        Select Case a.BonferroniOption
            Case 0
                a.AdjAlpha = b.Alpha
            Case 1
                a.AdjAlpha = b.Alpha / (b.NumGroups - 1)
            Case 2
                a.AdjAlpha = b.Alpha / a.BonferroniValue
        End Select
        b.AdjAlpha = a.AdjAlpha
        'Solve for Power
        For j = 2 To b.NumGroups
            s1 = b.P(1)
            s2 = b.P(j)
            n1 = b.Ni(1)
            n2 = b.Ni(j)
            nset = n1 + n2 - 2
            temp = 1.0#
            adsd = n2 / n1
            asd = b.SD / b.P(1)
            t = s2 / s1
            tc = b.NIM
            'Switch to SMALLER power analysis if necessary
            If a.AltHypo = 1 Then
                MathHelper.SwitchSmall(n2, n1)
                savedN2 = n2
                savedN1 = n1
                savedT = t
                savedNim = b.NIM
                savedTemp = temp
                savedAsd = asd
                savedAdsd = adsd
                t = 1 / t
                tc = 1 / tc
                temp = 1 / temp
                adsd = 1 / adsd
                asd = savedAsd * savedTemp / savedT
            End If
            'find t critical value
            pwr = (1 - b.AdjAlpha)
            tcrit = DistributionFunctions.InverseStudentTCdf(pwr, nset)
            'find delta and effect size
            ncp = (t - tc) / asd
            denom = temp * temp / adsd + tc * tc
            scale = Math.Sqrt(Math.Abs(n1 / denom))
            ncp = ncp * scale
            a.T(0).PowerTrial = 1 - DistributionFunctions.NoncentralTCdf2(tcrit, nset, ncp)
            a.T(0).BetaTrial = 1 - a.T(0).PowerTrial
            a.T(0).ActAlpha = -1.7E+308
            b.PowerCalc(j) = a.T(0).PowerTrial
        Next j
    End Sub

    ''' <summary>
    ''' Computes power for the single comparison of group 1 against group nset. It fills
    ''' PowerCalc(nset) without resizing it, so PowerCalc must already hold at least nset+1 entries.
    ''' </summary>
    Private Sub CalculatePairPower(ByRef nset As Integer, ByRef a As WinRatioTypes.MCcntlPropType, ByRef b As WinRatioTypes.MCcntlPropDetailType)
        ' Here N is only the pair's combined size, not the total over all groups.
        b.N = b.Ni(1) + b.Ni(nset)
        Dim sideAlpha, adsd, nset1, denom As Double
        Dim cnt As Integer
        Dim labels() As String
        Dim k As Integer
        Dim temp, ncp, n1, n2, s1, s2, t, scale, tcrit, tc, zcrit As Double
        Dim i, j As Integer
        Dim savedAsd, savedAdsd, savedTemp, savedN1, savedN2, savedT, savedNim As Double
        Dim alpha As Double
        'make labels, put numbers in groups
        Dim labels1() As String =
            {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505),
             StringTable.GetResourceString(3485), StringTable.GetResourceString(3465),
             StringTable.GetResourceString(3428), StringTable.GetResourceString(264510),
             StringTable.GetResourceString(124839), StringTable.GetResourceString(124833),
             StringTable.GetResourceString(276827), StringTable.GetResourceString(271094),
             StringTable.GetResourceString(276830)}
        labels = labels1
        cnt = 0
        ReDim b.P(b.NumGroups)
        ReDim b.Gcnt(b.NumGroups)
        ReDim b.SetLab(b.NumGroups)
        k = -1
        For i = 5 To b.MaxSets
            k = k + 1
            If b.NGroups(i) > 1 Then b.MultipleTreatmentSets = b.MultipleTreatmentSets + 1
            For j = 1 To b.NGroups(i)
                cnt = cnt + 1
                b.P(cnt) = b.PSet(i)
                b.SetLab(cnt) = labels(k + 1)
                ' The suffix is nset rather than the group's position within its set, so every
                ' group in a multi-group set gets the same number appended.
                If b.NGroups(i) > 1 Then b.SetLab(cnt) = b.SetLab(cnt) & nset.ToString
                b.Gcnt(cnt) = b.NGroups(i)
            Next j
        Next i
        Select Case a.BonferroniOption
            Case 0
                a.AdjAlpha = b.Alpha
            Case 1
                a.AdjAlpha = b.Alpha / (b.NumGroups - 1)
            Case 2
                a.AdjAlpha = b.Alpha / a.BonferroniValue
        End Select
        b.AdjAlpha = a.AdjAlpha
        'Find alpha
        alpha = a.AdjAlpha / b.Sides
        zcrit = DistributionFunctions.InverseNormalNewtonRefined(alpha)
        Select Case a.AltHypo
            Case 1 : sideAlpha = b.AdjAlpha
            Case 2 : sideAlpha = 1 - b.AdjAlpha
            Case 3 : sideAlpha = b.AdjAlpha / b.Sides
        End Select
        'Solve for Power, get t-ratio etc
        'set up standard deviation effects
        s1 = b.P(1)
        ' The remaining steps match the per-group loop in CalculateGroupPowers, but they apply
        ' only to group nset.
        s2 = b.P(nset)
        n1 = b.Ni(1)
        n2 = b.Ni(nset)
        nset1 = n1 + n2 - 2
        temp = 1.0#
        adsd = n2 / n1
        Dim asd As Double = b.SD / b.P(1)
        t = s2 / s1
        tc = b.NIM
        'Switch to a SMALLER power analysis if necessary
        If a.AltHypo = 1 Then
            MathHelper.SwitchSmall(n2, n1)
            savedN2 = n2
            savedN1 = n1
            savedT = t
            savedNim = b.NIM
            savedTemp = temp
            savedAsd = asd
            savedAdsd = adsd
            t = 1.0# / t
            tc = 1.0# / tc
            temp = 1.0# / temp
            adsd = 1.0# / adsd
            asd = savedAsd * savedTemp / savedT
        End If
        'find t critical value
        alpha = 1 - b.AdjAlpha
        ' alpha is reused here as the upper-tail probability 1 - AdjAlpha for the one-sided
        ' critical t.
        tcrit = DistributionFunctions.InverseStudentTCdf(alpha, nset1)
        'find delta and effect size
        ncp = (t - tc) / asd
        denom = temp * temp / adsd + tc * tc
        scale = Math.Sqrt(Math.Abs(n1 / denom))
        ncp = ncp * scale
        a.T(0).PowerTrial = 1 - DistributionFunctions.NoncentralTCdf2(tcrit, nset1, ncp)
        a.T(0).BetaTrial = 1 - a.T(0).PowerTrial
        a.T(0).ActAlpha = -1.7E+308
        b.PowerCalc(nset) = a.T(0).PowerTrial
    End Sub
    '-----------------------------------------------------------------------------
    Private Sub ComputeProportionTestPower(ByVal p0 As Double, ByVal p1 As Double, ByVal ES As Double, ByVal N0 As Double, ByVal N1 As Double, ByVal fd As Double, ByVal Df As Integer, ByRef POW As Double)
        Dim z2, temp, zsum As Double
        ' ES is split over fd times (Df - 1) before it is converted to a normal quantile. A Df of
        ' 1 makes the divisor zero, which under Double arithmetic yields infinity or NaN rather
        ' than an exception.
        Dim denes As Double = ES / (fd * (Df - 1))
        z2 = DistributionFunctions.InverseNormalNewtonRefined(denes)
        ' POW keeps this marker unless both sizes are at least 1, both proportions lie strictly
        ' between 0 and 1, and the standard error is positive.
        POW = -1.7E+308
        If N0 >= 1 And N1 >= 1 Then
            If 0 < p0 AndAlso p0 < 1 AndAlso 0 < p1 AndAlso p1 < 1 Then
                ' This is the unpooled standard error of p0 - p1. For example, p0=0.5, p1=0.6 and
                ' N0=N1=100 give 0.0025 + 0.0024 = 0.0049, whose square root is 0.07.
                temp = p0 * (1 - p0) / N0 + p1 * (1 - p1) / N1
                temp = Math.Sqrt(Math.Abs(temp))
                If temp > 0 Then
                    ' Continuing that example, the absolute difference 0.1/0.07 ≈ 1.429 is added
                    ' to z2, and the normal CDF of the sum is the power.
                    zsum = Math.Abs(p0 - p1) / temp + z2
                    POW = DistributionFunctions.NormalCdf2(zsum)
                End If
            End If
        End If
    End Sub
End Module
