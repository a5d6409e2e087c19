' Computes the statistical power of comparing each group with group 1: for means through a
' standard-error based test, and for two proportions through a normal approximation.
' LoadDetailParameters unpacks one column of a parameter matrix into the report object. The mean
' routines then call LayoutBuilder5.ComputeGroupSizes, spread per-set values over individual
' groups, apply the Bonferroni option to alpha, and call the TestParameterSetup helpers, reading
' each result back from PropType.T(0).PowerTrial. ComputeGroupPower does this for a single group
' and writes into a PowerCalc array it does not allocate, so that array must already have a slot
' at the group's index.
Partial Module PowerCalculations5
    Private Sub LoadDetailParameters(ByRef b1 As Integer, ByRef b2 As Integer, ByRef j As Integer, ByRef D1 As Double, ByRef D2 As Double, ByRef ReportDetail As WinRatioTypes.MCcntlPropDetailType, ByRef PropDetail(,) As Double)
        'Loads the parameters stored in column j of PropDetail into ReportDetail.
        '  INPUT  VARIABLES:
        '         j                  column of PropDetail
        '         ReportDetail       object-variable for reporting
        '         PropDetail(,)      container for power, alpha, n and effect sizes
        Dim I As Integer
        ' The ByRef outputs are reset before loading; the doubles get -1.7E+308, close to the
        ' lowest Double, the same value ComputeProportionTestPower leaves in e when it cannot
        ' compute a power.
        b1 = 0
        b2 = 0
        D1 = -1.7E+308
        D2 = -1.7E+308
        ' Column j is laid out by fixed rows: 1 power, 2 alpha, 3 N, 4 NBase, 5 through MaxSets
        ' one value per set, 16 SD and 17 NIM.
        ReportDetail.Power = PropDetail(1, j)
        ReportDetail.Alpha = PropDetail(2, j)
        ReportDetail.N = PropDetail(3, j)
        ReportDetail.NBase = PropDetail(4, j)
        ' The upper bound MaxSets gives MaxSets+1 slots, so PSet(k) lines up with PropDetail row
        ' k; slots 0 to 4 stay 0.
        ReportDetail.PSet = New Double(ReportDetail.MaxSets) {}
        For I = 5 To ReportDetail.MaxSets
            ReportDetail.PSet(I) = PropDetail(I, j)
        Next I
        ReportDetail.SD = PropDetail(16, j)
        ReportDetail.NIM = PropDetail(17, j)
    End Sub

    Private Sub ComputePairwisePower(ByRef PropType As WinRatioTypes.MCcntlPropType, ByRef ReportDetail As WinRatioTypes.MCcntlPropDetailType)
        'Calculates the power of each group compared with group 1.
        '  INPUT  VARIABLES:
        '         PropType           object-variable that contains the input parameters
        '         ReportDetail       object-variable for reporting
        '         NumGroups          total number of groups
        '         Ni                 number of subjects per group
        '         PowerCalc          power of each comparison
        Dim TempMean As Double
        Dim TempSD As Double
        Dim TempP As Double
        Dim DegOfFree As Double
        Dim I As Integer
        Dim T As Double
        Dim Temp As Double
        Dim TempLow As Double
        Dim TempUpp As Double
        Dim k As Integer
        Dim REALN As Double
        Dim muhO As Double
        Dim Alow As Double
        Dim M1 As Double
        Dim sd1 As Double
        Dim invnormmark As Double
        Dim n2 As Double
        Dim SE As Double
        Dim Z As Double
        ' Ni and NumGroups are read straight after this call, so it must leave them filled. N
        ' becomes the total over all groups, e.g. Ni = 10, 12, 12 gives N = 34.
        Call LayoutBuilder5.ComputeGroupSizes(5, ReportDetail)
        ReportDetail.N = 0
        For I = 1 To ReportDetail.NumGroups
            ReportDetail.N = ReportDetail.N + ReportDetail.Ni(I)
        Next I
        ' Index 0 is empty and set k takes label slab2(k-4), through SL+1, so set 5 gets the first
        ' label and only 11 sets have one.
        Dim slab2 As String() = {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}
        Dim l As Integer
        Dim i1 As Integer
        Dim i2 As Integer
        Dim SL As Integer
        l = 0
        ' These arrays have NumGroups+1 slots and are used from index 1, one slot per group.
        ReportDetail.P = New Double(ReportDetail.NumGroups) {}
        ReportDetail.SDi = New Double(ReportDetail.NumGroups) {}
        ReportDetail.Gcnt = New Integer(ReportDetail.NumGroups) {}
        ReportDetail.SetLab = New String(ReportDetail.NumGroups) {}
        SL = -1
        ' Sets are flattened into consecutive groups, and every group of set k shares its mean
        ' PSet(k) and its SD SDset(k)*SD. With NGroups(5)=1 and NGroups(6)=2, group 1 comes from
        ' set 5, and groups 2 and 3 come from set 6 with labels ending in 1 and 2. The NGroups
        ' total must not exceed NumGroups.
        For k = 5 To ReportDetail.MaxSets
            SL = SL + 1
            If ReportDetail.NGroups(k) > 1 Then
                ' Counts sets that hold more than one group; the field is only added to here and
                ' is never reset.
                ReportDetail.MultipleTreatmentSets = ReportDetail.MultipleTreatmentSets + 1
            End If
            For i1 = 1 To ReportDetail.NGroups(k)
                l = l + 1
                ReportDetail.P(l) = ReportDetail.PSet(k)
                ReportDetail.SDi(l) = ReportDetail.SDset(k) * ReportDetail.SD
                ReportDetail.SetLab(l) = slab2(SL + 1)
                If ReportDetail.NGroups(k) > 1 Then
                    ReportDetail.SetLab(l) = ReportDetail.SetLab(l) + i1.ToString
                End If
                ReportDetail.Gcnt(l) = ReportDetail.NGroups(k)
            Next i1
        Next k
        ReportDetail.PowerCalc = New Double(ReportDetail.NumGroups) {}
        ' Option 0 keeps alpha, 1 divides it by the number of comparisons with group 1, and 2
        ' divides it by a user value. With alpha 0.05 and 4 groups, option 1 gives 0.05/3, about
        ' 0.0167. Any other option leaves AdjAlpha as it was.
        Select Case PropType.BonferroniOption
            Case 0
                PropType.AdjAlpha = ReportDetail.Alpha
            Case 1
                PropType.AdjAlpha = ReportDetail.Alpha / (ReportDetail.NumGroups - 1)
            Case 2
                PropType.AdjAlpha = ReportDetail.Alpha / PropType.BonferroniValue
        End Select
        ReportDetail.AdjAlpha = PropType.AdjAlpha
        ' Group 1 is the reference, so PowerCalc(0) and PowerCalc(1) stay 0.
        For i2 = 2 To ReportDetail.NumGroups
            M1 = ReportDetail.P(1) 'pset 1
            muhO = ReportDetail.P(i2) 'pset 2
            sd1 = ReportDetail.SDi(1) 'sdset(1)*SD
            invnormmark = ReportDetail.SDi(i2) 'sdset(i2)*SD
            n2 = ReportDetail.Ni(1)
            REALN = ReportDetail.Ni(i2)
            ' The degrees of freedom are those of a two-sample test, n1+n2-2.
            DegOfFree = n2 + REALN - 2
            Alow = ReportDetail.NIM
            'mean-comparison
            SE = Math.Sqrt(sd1 * sd1 / n2 + invnormmark * invnormmark / REALN) 'adjsampse
            ' This call takes the adjusted alpha, the sample sizes, the SDs, SE and the hypothesis
            ' direction. TempMean, TempSD and TempP then go on to ComputeBoundsRaw.
            Call TestParameterSetup.ComputeSplitRange(ReportDetail.AdjAlpha, T, REALN, n2, DegOfFree, TempMean, TempSD, TempP, invnormmark, sd1, SE, PropType.AltHypo, 0, 0)
            ' The margin NIM is measured against the difference of group means in SE units: NIM 2,
            ' means 50 and 53 and SE 3 give Z = (2-3)/3, about -0.33.
            Z = (Alow - (muhO - M1)) / SE
            'power
            Call TestParameterSetup.ComputeBoundsRaw(4, Alow, muhO - M1, DegOfFree, REALN, n2, Z, invnormmark, sd1, Temp, TempMean, TempSD, TempP, SE, PropType.T(0).BetaTrial, PropType.T(0).PowerTrial, TempLow, TempUpp, PropType.AltHypo, 0)
            ' The actual-alpha field goes back to the -1.7E+308 marker after every comparison.
            PropType.T(0).ActAlpha = -1.7E+308
            ReportDetail.PowerCalc(i2) = PropType.T(0).PowerTrial

        Next i2

    End Sub

    Private Sub ComputePairwisePowerLegacy(ByRef PropType As WinRatioTypes.MCcntlPropType, ByRef ReportDetail As WinRatioTypes.MCcntlPropDetailType)
        'Calculates the power of each group compared with group 1.
        '  INPUT  VARIABLES:
        '         PropType           object-variable that contains the input parameters
        '         ReportDetail       object-variable for reporting
        '         NumGroups          total number of groups
        '         Ni                 number of subjects per group
        '         PowerCalc          power of each comparison
        Dim TempMean As Double
        Dim TempSD As Double
        Dim TempP As Double
        Dim DegOfFree As Double
        Dim I As Integer
        Dim T As Double
        Dim Temp As Double
        Dim TempLow As Double
        Dim TempUpp As Double
        Dim k As Integer
        Dim REALN As Double
        Dim muhO As Double
        Dim Alow As Double
        Dim M1 As Double
        Dim sd1 As Double
        Dim invnormmark As Double
        Dim n2 As Double
        Dim SE As Double
        Dim Z As Double
        ' The same steps as ComputePairwisePower, one for one, including the group flattening, the
        ' alpha adjustment and the per-group power loop.
        Call LayoutBuilder5.ComputeGroupSizes(5, ReportDetail)
        ReportDetail.N = 0
        For I = 1 To ReportDetail.NumGroups
            ReportDetail.N = ReportDetail.N + ReportDetail.Ni(I)
        Next I
        Dim slab2 As String() = {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}
        Dim l As Integer
        Dim i1 As Integer
        Dim i2 As Integer
        Dim SL As Integer
        l = 0
        ReportDetail.P = New Double(ReportDetail.NumGroups) {}
        ReportDetail.SDi = New Double(ReportDetail.NumGroups) {}
        ReportDetail.Gcnt = New Integer(ReportDetail.NumGroups) {}
        ReportDetail.SetLab = New String(ReportDetail.NumGroups) {}
        SL = -1
        For k = 5 To ReportDetail.MaxSets
            SL = SL + 1
            If ReportDetail.NGroups(k) > 1 Then
                ReportDetail.MultipleTreatmentSets = ReportDetail.MultipleTreatmentSets + 1
            End If
            For i1 = 1 To ReportDetail.NGroups(k)
                l = l + 1
                ReportDetail.P(l) = ReportDetail.PSet(k)
                ReportDetail.SDi(l) = ReportDetail.SDset(k) * ReportDetail.SD
                ReportDetail.SetLab(l) = slab2(SL + 1)
                If ReportDetail.NGroups(k) > 1 Then
                    ReportDetail.SetLab(l) = ReportDetail.SetLab(l) + i1.ToString
                End If
                ReportDetail.Gcnt(l) = ReportDetail.NGroups(k)
            Next i1
        Next k
        ReportDetail.PowerCalc = New Double(ReportDetail.NumGroups) {}
        Select Case PropType.BonferroniOption
            Case 0
                PropType.AdjAlpha = ReportDetail.Alpha
            Case 1
                PropType.AdjAlpha = ReportDetail.Alpha / (ReportDetail.NumGroups - 1)
            Case 2
                PropType.AdjAlpha = ReportDetail.Alpha / PropType.BonferroniValue
        End Select
        ReportDetail.AdjAlpha = PropType.AdjAlpha
        ' As in ComputePairwisePower, only groups 2 and up are compared with group 1, and the
        ' result is taken from PropType.T(0) after each ComputeBoundsRaw call.
        For i2 = 2 To ReportDetail.NumGroups
            M1 = ReportDetail.P(1)
            muhO = ReportDetail.P(i2)
            sd1 = ReportDetail.SDi(1)
            invnormmark = ReportDetail.SDi(i2)
            n2 = ReportDetail.Ni(1)
            REALN = ReportDetail.Ni(i2)
            DegOfFree = n2 + REALN - 2
            Alow = ReportDetail.NIM
            'mean-comparison
            SE = Math.Sqrt(sd1 * sd1 / n2 + invnormmark * invnormmark / REALN) 'adjsampse
            Call TestParameterSetup.ComputeSplitRange(ReportDetail.AdjAlpha, T, REALN, n2, DegOfFree, TempMean, TempSD, TempP, invnormmark, sd1, SE, PropType.AltHypo, 0, 0)
            Z = (Alow - (muhO - M1)) / SE
            'power
            Call TestParameterSetup.ComputeBoundsRaw(4, Alow, muhO - M1, DegOfFree, REALN, n2, Z, invnormmark, sd1, Temp, TempMean, TempSD, TempP, SE, PropType.T(0).BetaTrial, PropType.T(0).PowerTrial, TempLow, TempUpp, PropType.AltHypo, 0)
            PropType.T(0).ActAlpha = -1.7E+308
            ReportDetail.PowerCalc(i2) = PropType.T(0).PowerTrial
        Next i2
    End Sub

    Private Sub ComputeGroupPower(ByRef PropGroup As Integer, ByRef PropType As WinRatioTypes.MCcntlPropType, ByRef ReportDetail As WinRatioTypes.MCcntlPropDetailType)
        'Sets powercalc of PropGroup equal to the power of its comparison with group 1.
        '  INPUT  VARIABLES:
        '         PropGroup        defines the current group to be compared to group 1
        '         PropType         object-variable that contains the input parameters
        '         PowerCalc        actual power calculated
        '         Ni               group n
        '         NumGroups        total number of groups
        '         ReportDetail     object-variable container for reporting
        ReportDetail.N = ReportDetail.Ni(1) + ReportDetail.Ni(PropGroup)
        Dim T As Double
        Dim HIGHDF As Double
        Dim REALN As Double

        Dim muhO As Double
        Dim n1 As Double

        Dim Alow As Double

        Dim P1 As Double

        Dim sd1 As Double
        Dim invnormmark As Double

        Dim SE As Double
        Dim Z As Double

        Dim TempM As Double
        Dim TempSD As Double
        Dim TempP As Double
        Dim Temp As Double
        Dim TempLow As Double
        Dim TempUpp As Double

        'setting up the measure in ReportDetail
        Dim slab2 As String() = {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}
        Dim l As Integer
        Dim k As Integer
        Dim j As Integer
        Dim SL As Integer
        l = 0
        ' P, Gcnt, SetLab and SDi are rebuilt on every call, but PowerCalc is not, so earlier
        ' results in its other slots survive.
        ReportDetail.P = New Double(ReportDetail.NumGroups) {}
        ReportDetail.Gcnt = New Integer(ReportDetail.NumGroups) {}
        ReportDetail.SetLab = New String(ReportDetail.NumGroups) {}
        ReportDetail.SDi = New Double(ReportDetail.NumGroups) {}
        SL = -1
        For j = 5 To ReportDetail.MaxSets
            SL = SL + 1
            If ReportDetail.NGroups(j) > 1 Then
                ReportDetail.MultipleTreatmentSets = ReportDetail.MultipleTreatmentSets + 1
            End If
            For k = 1 To ReportDetail.NGroups(j)
                l = l + 1
                ReportDetail.P(l) = ReportDetail.PSet(j)
                ReportDetail.SDi(l) = ReportDetail.SDset(j) * ReportDetail.SD
                ReportDetail.SetLab(l) = slab2(SL + 1)
                If ReportDetail.NGroups(j) > 1 Then
                    ReportDetail.SetLab(l) = ReportDetail.SetLab(l) + k.ToString
                End If
                ReportDetail.Gcnt(l) = ReportDetail.NGroups(j)
            Next k
        Next j

        ' The same Bonferroni rules as the loop versions, using all NumGroups even though only one
        ' comparison is made here.
        Select Case PropType.BonferroniOption
            Case 0 : PropType.AdjAlpha = ReportDetail.Alpha
            Case 1 : PropType.AdjAlpha = ReportDetail.Alpha / (ReportDetail.NumGroups - 1)
            Case 2 : PropType.AdjAlpha = ReportDetail.Alpha / PropType.BonferroniValue
        End Select

        ReportDetail.AdjAlpha = PropType.AdjAlpha
        ' PropGroup should be from 2 to NumGroups; with PropGroup 1 the difference of means is 0.
        P1 = ReportDetail.P(1) 'pset 1
        muhO = ReportDetail.P(PropGroup) 'pset 2
        sd1 = ReportDetail.SDi(1) 'sdset(1)*SD
        invnormmark = ReportDetail.SDi(PropGroup) 'sdset(i2)*SD

        n1 = ReportDetail.Ni(1)
        REALN = ReportDetail.Ni(PropGroup)
        HIGHDF = n1 + REALN - 2
        Alow = ReportDetail.NIM

        'mean-comparison
        SE = Math.Sqrt(sd1 * sd1 / n1 + invnormmark * invnormmark / REALN) 'adjsampse
        Call TestParameterSetup.ComputeSplitRange(ReportDetail.AdjAlpha, T, REALN, n1, HIGHDF, TempM, TempSD, TempP, invnormmark, sd1, SE, PropType.AltHypo, 0, 0)
        Z = (Alow - (muhO - P1)) / SE
        'power
        Call TestParameterSetup.ComputeBoundsRaw(4, Alow, muhO - P1, HIGHDF, REALN, n1, Z, invnormmark, sd1, Temp, TempM, TempSD, TempP, SE, PropType.T(0).BetaTrial, PropType.T(0).PowerTrial, TempLow, TempUpp, PropType.AltHypo, 0)

        ' Only this group's slot is written. PropType.T(0).ActAlpha is not reset here, unlike in
        ' the loop versions.
        ReportDetail.PowerCalc(PropGroup) = PropType.T(0).PowerTrial
    End Sub

    Private Sub ComputeProportionTestPower(ByVal a1 As Double, ByVal a2 As Double, ByVal alpha As Double, ByVal n1 As Double, ByVal n2 As Double, ByVal sides As Double, ByVal ngroups As Integer, ByRef e As Double)
        'This sub computes the power of the comparison of two proportions.
        '  INPUT  VARIABLES:
        '         a1       proportion of cases for group 1
        '         a2       proportion of cases for group 2
        '         alpha    significance level
        '         n1       n of group 1
        '         n2       n of group 2
        '         sides    divisor of alpha per comparison
        '         ngroups  total number of groups
        '         e        computed power
        Dim quantmark, m, z As Double
        ' Alpha is split over sides and over the ngroups-1 comparisons with group 1: 0.05 with 2
        ' sides and 2 groups gives 0.025.
        Dim adjalpha As Double = alpha / (sides * (ngroups - 1))
        ' For adjalpha below 0.5 a standard inverse normal is negative, about -1.96 at 0.025, so
        ' adding it in z subtracts the critical value.
        quantmark = DistributionFunctions.InverseNormalNewtonRefined(adjalpha)
        ' This value stays in e when the sample sizes or the proportions fail the checks below.
        e = -1.7E+308
        ' Each group needs at least one subject.
        If n1 >= 1 And n2 >= 1 Then
            ' Proportions of exactly 0 or 1 are rejected, since they give a zero variance term.
            If 0 < a1 AndAlso a1 < 1 AndAlso 0 < a2 AndAlso a2 < 1 Then
                ' The variance of the difference is unpooled: a1=0.3 and a2=0.5 with 50 per group
                ' give 0.0042+0.005 = 0.0092, and the square root is about 0.096.
                m = a1 * (1 - a1) / n1 + a2 * (1 - a2) / n2
                m = Math.Sqrt(Math.Abs(m))
                ' Guards the division below against a zero standard error.
                If m > 0 Then
                    ' Abs makes the direction of the difference irrelevant. In the example, z =
                    ' 0.2/0.096 - 1.96, about 0.125, and e is the normal probability below that,
                    ' about 0.55.
                    z = Math.Abs(a1 - a2) / m + quantmark
                    e = DistributionFunctions.NormalCdf2(z)
                End If
            End If
        End If
    End Sub

End Module
