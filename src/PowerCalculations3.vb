' Computes statistical power for comparing treatment groups against group 1, mostly under a
' log-normal ratio model that uses Student and noncentral t distributions, plus a
' normal-approximation power for two proportions. LoadDetailFromTable fills a detail record from
' one column of a numeric table. ComputeGroupPowers, its variant and ComputePairPower then expand
' per-set means into per-group arrays, adjust alpha and call CalculateTwoGroupPower for each group
' paired with group 1. Each result passes through prop.T(0).PowerTrial into detail.PowerCalc, and
' -1.7E+308 marks a power that could not be computed.
Partial Module PowerCalculations3
    ''' <summary>
    ''' Reads a single column of the table by fixed row positions. Rows 1 to 4 go to Power, Alpha, N
    ''' and NBase, rows 5 to MaxSets go to PSet, and rows 16 and 17 go to SD and R0, so the table
    ''' needs at least max(MaxSets, 17) rows.
    ''' </summary>
    Private Sub LoadDetailFromTable(ByRef countA As Integer, ByRef countB As Integer, ByRef column As Integer, ByRef valueA As Double, ByRef valueB As Double, ByRef detail As WinRatioTypes.MCcntlPropDetailType, ByRef table As Double(,))

        ' The two counters start at zero and the two values start at -1.7E+308, whatever the
        ' caller passed in.
        countA = 0 : countB = 0 : valueA = -1.7E+308 : valueB = -1.7E+308
        detail.Power = table(1, column) : detail.Alpha = table(2, column) : detail.N = table(3, column) : detail.NBase = table(4, column)
        ' PSet is resized to 0..MaxSets and row i is stored at PSet(i), so set numbers match row
        ' numbers and PSet(0) to PSet(4) stay zero.
        ReDim detail.PSet(detail.MaxSets)
        For i = 5 To detail.MaxSets : detail.PSet(i) = table(i, column) : Next i
        detail.SD = table(16, column) : detail.R0 = table(17, column)
    End Sub
    ''' <summary>
    ''' Lays out every group set by set, adjusts alpha, and stores in PowerCalc(m) the power of each
    ''' group m from 2 upward compared with group 1.
    ''' </summary>
    Private Sub ComputeGroupPowers(ByRef prop As WinRatioTypes.MCcntlPropType, ByRef detail As WinRatioTypes.MCcntlPropDetailType)

        Dim groupIndex As Integer
        LayoutBuilder5.ComputeGroupSizes(5, detail)

        ' N is recomputed here as the sum of Ni(1..NumGroups), so any earlier value in detail.N is
        ' discarded.
        detail.N = 0

        For g = 1 To detail.NumGroups
            detail.N += detail.Ni(g)
        Next g

        Dim setLabels As String()
        ReDim setLabels(11)

        ' Set 5 takes label 1, set 6 takes label 2, and so on, so set indices 5 to 15 map onto
        ' labels 1 to 11.
        setLabels(0) = ""
        setLabels(1) = StringTable.GetResourceString(1453580)
        setLabels(2) = StringTable.GetResourceString(3505)
        setLabels(3) = StringTable.GetResourceString(3485)
        setLabels(4) = StringTable.GetResourceString(3465)
        setLabels(5) = StringTable.GetResourceString(3428)

        setLabels(6) = StringTable.GetResourceString(264510)
        setLabels(7) = StringTable.GetResourceString(124839)
        setLabels(8) = StringTable.GetResourceString(124833)
        setLabels(9) = StringTable.GetResourceString(276827)
        setLabels(10) = StringTable.GetResourceString(271094)
        setLabels(11) = StringTable.GetResourceString(276830)

        groupIndex = 0
        ' Groups are numbered in order across the sets, and each group copies the mean, label and
        ' group count of its set.
        ReDim detail.P(detail.NumGroups), detail.Gcnt(detail.NumGroups), detail.SetLab(detail.NumGroups)

        Dim labelIndex As Integer = -1
        For setIndex = 5 To detail.MaxSets

            labelIndex += 1
            ' MultipleTreatmentSets is never reset in this method, so each call adds to the
            ' existing count.
            If detail.NGroups(setIndex) > 1 Then detail.MultipleTreatmentSets += 1

            ' Example: with NGroups(5)=1 and NGroups(6)=2, group 1 gets label 1, and groups 2 and
            ' 3 get label 2 with "1" and "2" appended and Gcnt 2.
            For j = 1 To detail.NGroups(setIndex)
                groupIndex += 1
                detail.P(groupIndex) = detail.PSet(setIndex)
                detail.SetLab(groupIndex) = setLabels(labelIndex + 1)
                If detail.NGroups(setIndex) > 1 Then detail.SetLab(groupIndex) += j.ToString()
                detail.Gcnt(groupIndex) = detail.NGroups(setIndex)

            Next j
        Next setIndex

        ReDim detail.PowerCalc(detail.NumGroups)

        ' Option 1 splits alpha over the NumGroups-1 comparisons with group 1, so alpha 0.05 with
        ' 5 groups gives 0.0125. Any other option value leaves prop.AdjAlpha unchanged.
        Select Case prop.BonferroniOption
            Case 0
                prop.AdjAlpha = detail.Alpha
            Case 1
                prop.AdjAlpha = detail.Alpha / (detail.NumGroups - 1)
            Case 2
                prop.AdjAlpha = detail.Alpha / prop.BonferroniValue
        End Select

        detail.AdjAlpha = prop.AdjAlpha

        Dim n1, n2, df, ratio1, cv, p1, p2, ratio0 As Double

        ' Group 1 is the reference for every comparison, so PowerCalc(1) keeps its default of zero
        ' after the ReDim.
        For m = 2 To detail.NumGroups
            p1 = detail.P(1) : p2 = detail.P(m) : n1 = detail.Ni(1) : n2 = detail.Ni(m)

            df = n1 + n2 - 2
            ratio0 = detail.R0
            ratio1 = p2 / p1
            ' Example: p1=10, p2=12 and SD=3 give ratio1=1.2 and cv=0.3.
            cv = detail.SD / p1

            ' The group m size goes in as nA and the reference size as nB. The result comes back
            ' through prop.T(0).PowerTrial, which acts as scratch storage.
            CalculateTwoGroupPower(prop.AltHypo, detail.AdjAlpha, ratio0, ratio1, cv, n2, n1, prop.T(0).PowerTrial)

            prop.T(0).ActAlpha = -1.7E+308
            detail.PowerCalc(m) = prop.T(0).PowerTrial
        Next m
    End Sub
    ''' <summary>
    ''' Follows the same steps with the same results as ComputeGroupPowers.
    ''' </summary>
    Private Sub ComputeGroupPowersVariant(ByRef prop As WinRatioTypes.MCcntlPropType, ByRef detail As WinRatioTypes.MCcntlPropDetailType)

        Dim groupIndex As Integer
        LayoutBuilder5.ComputeGroupSizes(5, detail)

        detail.N = 0
        For g = 1 To detail.NumGroups
            detail.N += detail.Ni(g)
        Next g

        Dim setLabels As String()
        ReDim setLabels(11)

        setLabels(0) = ""
        setLabels(1) = StringTable.GetResourceString(1453580)
        setLabels(2) = StringTable.GetResourceString(3505)
        setLabels(3) = StringTable.GetResourceString(3485)
        setLabels(4) = StringTable.GetResourceString(3465)
        setLabels(5) = StringTable.GetResourceString(3428)

        setLabels(6) = StringTable.GetResourceString(264510)
        setLabels(7) = StringTable.GetResourceString(124839)
        setLabels(8) = StringTable.GetResourceString(124833)
        setLabels(9) = StringTable.GetResourceString(276827)
        setLabels(10) = StringTable.GetResourceString(271094)
        setLabels(11) = StringTable.GetResourceString(276830)

        groupIndex = 0
        ReDim detail.P(detail.NumGroups), detail.Gcnt(detail.NumGroups), detail.SetLab(detail.NumGroups)

        Dim labelIndex As Integer = -1
        For setIndex = 5 To detail.MaxSets

            labelIndex += 1
            If detail.NGroups(setIndex) > 1 Then detail.MultipleTreatmentSets += 1

            For j = 1 To detail.NGroups(setIndex)
                groupIndex += 1
                detail.P(groupIndex) = detail.PSet(setIndex)
                detail.SetLab(groupIndex) = setLabels(labelIndex + 1)
                If detail.NGroups(setIndex) > 1 Then detail.SetLab(groupIndex) += j.ToString()
                detail.Gcnt(groupIndex) = detail.NGroups(setIndex)

            Next j
        Next setIndex

        ReDim detail.PowerCalc(detail.NumGroups)

        Select Case prop.BonferroniOption
            Case 0
                prop.AdjAlpha = detail.Alpha
            Case 1
                prop.AdjAlpha = detail.Alpha / (detail.NumGroups - 1)
            Case 2
                prop.AdjAlpha = detail.Alpha / prop.BonferroniValue
        End Select

        detail.AdjAlpha = prop.AdjAlpha

        Dim n1, n2, df, ratio1, cv, p1, p2, ratio0 As Double

        For m = 2 To detail.NumGroups
            p1 = detail.P(1) : p2 = detail.P(m) : n1 = detail.Ni(1) : n2 = detail.Ni(m)

            df = n1 + n2 - 2
            ratio0 = detail.R0
            ratio1 = p2 / p1
            cv = detail.SD / p1

            CalculateTwoGroupPower(prop.AltHypo, detail.AdjAlpha, ratio0, ratio1, cv, n2, n1, prop.T(0).PowerTrial)

            prop.T(0).ActAlpha = -1.7E+308
            detail.PowerCalc(m) = prop.T(0).PowerTrial
        Next m
    End Sub
    ''' <summary>
    ''' Computes power for a ratio test on the log scale. The log-normal sigma comes from cv, the t
    ''' critical value uses df=nA+nB-2, and power is read from the noncentral t distribution with
    ''' noncentrality delta.
    ''' </summary>
    Private Sub CalculateTwoGroupPower(ByRef altHypo As Integer, ByRef alpha As Double, ByRef ratio0 As Double, ByRef ratio1 As Double, ByRef cv As Double, ByRef nA As Double, ByRef nB As Double, ByRef power As Double)

        ' The sizes must both be positive with a total above 2. For example, nA=nB=1 fails this
        ' check and yields -1.7E+308.
        If nA > 0 And nB > 0 And (nA + nB > 2) Then

            ' altHypo 1 uses the upper quantile 1-alpha, altHypo 2 uses the lower quantile alpha,
            ' and any other value is two-tailed with alpha/2.
            Dim prob As Double : Select Case altHypo
                Case 1
                    prob = 1 - alpha
                Case 2
                    prob = alpha
                Case Else
                    prob = alpha / 2
            End Select

            Dim df, logR0, logR1, delta, lowerArea, upperArea As Double
            ' Example: cv=0.3 gives sigma=sqrt(ln 1.09)≈0.2936. With nA=nB=10,
            ' se≈0.2936*0.4472≈0.1313.
            Dim sigma As Double = Math.Sqrt(Math.Log(cv * cv + 1))
            Dim se As Double = sigma * Math.Sqrt(1 / nA + 1 / nB)

            ' A non-positive ratio has no logarithm, so -9 is used as its log.
            If ratio0 > 0 Then : logR0 = Math.Log(ratio0) : Else : logR0 = -9 : End If
            If ratio1 > 0 Then : logR1 = Math.Log(ratio1) : Else : logR1 = -9 : End If
            ' Equal logs would make delta zero, so logR1 is shifted by 1e-10 times twice sigma.
            If logR0 - logR1 = 0 Then : logR1 = logR0 + 0.0000000001 * (sigma + sigma) : End If

            df = nA + nB - 2
            Dim critValue, upperCrit, lowerCrit As Double
            Dim tQuantile As Double = DistributionFunctions.InverseStudentTCdf(prob, df)
            ' Example: R0=1 and R1=1.2 give delta=(0-0.1823)/0.1313≈-1.389.
            delta = (logR0 - logR1) / se

            Dim tValue As Double
            Select Case altHypo
                Case 1

                    critValue = tQuantile * se
                    ' Algebraically, tValue works out to tQuantile, because critValue/se equals
                    ' tQuantile and the subtracted and added delta terms cancel.
                    tValue = (critValue - (logR0 - logR1)) / se + delta
                    power = 1 - DistributionFunctions.NoncentralTCdf2(tValue, df, delta)

                Case 2

                    critValue = tQuantile * se
                    tValue = (critValue - (logR0 - logR1)) / se + delta
                    power = DistributionFunctions.NoncentralTCdf2(tValue, df, delta)

                Case Else

                    'two-tail test

                    upperCrit = tQuantile * se
                    lowerCrit = -tQuantile * se
                    ' For small alpha the alpha/2 quantile is usually negative, so the bounds come
                    ' out reversed and are swapped into order.
                    If lowerCrit > upperCrit Then : MathHelper.Swap(lowerCrit, upperCrit) : End If
                    Dim tLower As Double
                    Dim tUpper As Double = (upperCrit - (logR0 - logR1)) / se + delta
                    tLower = (lowerCrit - (logR0 - logR1)) / se + delta
                    If tUpper < tLower Then : MathHelper.Swap(tUpper, tLower) : End If
                    lowerArea = DistributionFunctions.NoncentralTCdf2(tLower, df, delta)
                    ' ** lowerArea is the area to one side of low crit val **
                    upperArea = DistributionFunctions.NoncentralTCdf2(tUpper, df, delta)
                    ' Power is one minus the noncentral t probability between the two bounds,
                    ' which is the chance of landing in either rejection tail.
                    power = 1 - (upperArea - lowerArea)

            End Select
        Else
            power = -1.7E+308
        End If

    End Sub
    ''' <summary>
    ''' Returns the critical value(s) on the log scale for the chosen alternative, using the same
    ''' quantile rules as CalculateTwoGroupPower.
    ''' </summary>
    Private Sub ComputeCriticalBounds(ByRef altHypo As Integer, ByRef alpha As Double, ByRef cv As Double, ByRef nA As Double, ByRef nB As Double, ByRef df As Double, ByRef critValue As Double, ByRef lowerCrit As Double, ByRef upperCrit As Double)

        Dim prob As Double

        Select Case altHypo
            Case 1
                prob = 1 - alpha
            Case 2
                prob = alpha
            Case Else
                prob = alpha / 2
        End Select

        Dim sigma As Double = Math.Sqrt(Math.Log(cv * cv + 1))
        Dim se, tQuantile As Double
        If nA > 0 And nB > 0 And (nA + nB > 2) Then
            se = sigma * Math.Sqrt(1 / nA + 1 / nB)
            df = nA + nB - 2
            ' ** use Student's t **
            tQuantile = DistributionFunctions.InverseStudentTCdf(prob, df)
        Else
            ' With invalid sizes, 5 degrees of freedom and se=sigma are used instead, and the df
            ' argument is left as the caller passed it.
            Dim defaultDf As Double = 5
            tQuantile = DistributionFunctions.InverseStudentTCdf(prob, defaultDf)
            se = sigma
        End If

        ' One-sided cases set only critValue, and the two-tailed case sets only lowerCrit and
        ' upperCrit. The outputs that are not set keep their incoming values.
        Select Case altHypo
            Case 1, 2
                critValue = tQuantile * se
            Case Else
                upperCrit = tQuantile * se
                lowerCrit = -tQuantile * se
                If lowerCrit > upperCrit Then
                    MathHelper.Swap(lowerCrit, upperCrit)
                End If
        End Select

    End Sub
    ''' <summary>
    ''' Computes power for one group compared with group 1. Unlike ComputeGroupPowers it does not
    ''' call ComputeGroupSizes or resize PowerCalc, so Ni, NumGroups and a PowerCalc with at least
    ''' groupNo+1 elements must already be in place.
    ''' </summary>
    Private Sub ComputePairPower(ByRef groupNo As Integer, ByRef prop As WinRatioTypes.MCcntlPropType, ByRef detail As WinRatioTypes.MCcntlPropDetailType)

        ' Here N holds only the combined size of the two compared groups.
        detail.N = detail.Ni(1) + detail.Ni(groupNo)
        Dim cv, df As Double

        Dim setLabels As String()
        ReDim setLabels(11)

        setLabels(0) = ""
        setLabels(1) = StringTable.GetResourceString(1453580)
        setLabels(2) = StringTable.GetResourceString(3505)
        setLabels(3) = StringTable.GetResourceString(3485)
        setLabels(4) = StringTable.GetResourceString(3465)
        setLabels(5) = StringTable.GetResourceString(3428)

        setLabels(6) = StringTable.GetResourceString(264510)
        setLabels(7) = StringTable.GetResourceString(124839)
        setLabels(8) = StringTable.GetResourceString(124833)
        setLabels(9) = StringTable.GetResourceString(276827)
        setLabels(10) = StringTable.GetResourceString(271094)
        setLabels(11) = StringTable.GetResourceString(276830)

        Dim groupIndex As Integer = 0
        ReDim detail.P(detail.NumGroups), detail.Gcnt(detail.NumGroups), detail.SetLab(detail.NumGroups)

        Dim labelIndex As Integer = -1
        For setIndex = 5 To detail.MaxSets

            labelIndex += 1
            If detail.NGroups(setIndex) > 1 Then detail.MultipleTreatmentSets += 1

            For j = 1 To detail.NGroups(setIndex)
                groupIndex += 1
                detail.P(groupIndex) = detail.PSet(setIndex)
                detail.SetLab(groupIndex) = setLabels(labelIndex + 1)
                If detail.NGroups(setIndex) > 1 Then detail.SetLab(groupIndex) += j.ToString()
                detail.Gcnt(groupIndex) = detail.NGroups(setIndex)

            Next j
        Next setIndex

        ' Uses the same alpha adjustment as ComputeGroupPowers, so option 1 still divides by
        ' NumGroups-1 even though only one pair is tested.
        Select Case prop.BonferroniOption
            Case 0
                prop.AdjAlpha = detail.Alpha
            Case 1
                prop.AdjAlpha = detail.Alpha / (detail.NumGroups - 1)
            Case 2
                prop.AdjAlpha = detail.Alpha / prop.BonferroniValue
        End Select

        detail.AdjAlpha = prop.AdjAlpha

        Dim n1, n2, p1, p2, ratio0, ratio1 As Double

        p1 = detail.P(1)
        p2 = detail.P(groupNo)
        n1 = detail.Ni(1)
        n2 = detail.Ni(groupNo)
        df = n1 + n2 - 2
        ratio0 = detail.R0
        ratio1 = p2 / p1
        cv = detail.SD / p1

        CalculateTwoGroupPower(prop.AltHypo, detail.AdjAlpha, ratio0, ratio1, cv, n2, n1, prop.T(0).PowerTrial)

        prop.T(0).ActAlpha = -1.7E+308
        detail.PowerCalc(groupNo) = prop.T(0).PowerTrial

        prop.T(0).ActAlpha = -1.7E+308
        detail.PowerCalc(groupNo) = prop.T(0).PowerTrial
    End Sub
    ''' <summary>
    ''' Computes a normal-approximation power for the difference of two proportions, splitting alpha
    ''' across the sides and the numGroups-1 comparisons.
    ''' </summary>
    Private Sub ComputeProportionPower(ByVal p1 As Double, ByVal p2 As Double, ByVal alpha As Double, ByVal n1 As Double, ByVal n2 As Double, ByVal sides As Double, ByVal numGroups As Integer, ByRef power As Double)

        Dim zAlpha As Double, se As Double, zValue As Double
        ' Example: alpha 0.05, sides 2 and numGroups 3 give adjAlpha=0.05/4=0.0125.
        Dim adjAlpha As Double = alpha / (sides * (numGroups - 1))
        zAlpha = DistributionFunctions.InverseNormalNewtonRefined(adjAlpha)

        power = -1.7E+308
        ' Power stays at -1.7E+308 unless both sizes are at least 1, both proportions lie strictly
        ' between 0 and 1, and se is positive.
        If n1 >= 1 And n2 >= 1 Then
            If 0 < p1 AndAlso p1 < 1 AndAlso 0 < p2 AndAlso p2 < 1 Then
                ' Uses the unpooled variance. Example: p1=0.5, p2=0.3, n1=n2=50 give
                ' 0.005+0.0042=0.0092, so se≈0.0959.
                se = p1 * (1 - p1) / n1 + p2 * (1 - p2) / n2
                se = Math.Sqrt(Math.Abs(se))
                If se > 0 Then
                    ' The direction of the difference is dropped by Abs, so swapping p1 and p2
                    ' gives the same power.
                    zValue = Math.Abs(p1 - p2) / se + zAlpha
                    power = DistributionFunctions.NormalCdf2(zValue)
                End If
            End If
        End If
    End Sub
End Module
