' Loads one column of a parameter grid into a detail record, expands per-set settings into a flat
' list of groups, and computes the power of comparing each group with group 1 on a log scale
' against lower and upper bounds. LoadDetail fills gc first, and the group-power routines then
' read its PSet, SD, DU, DL and Alpha along with the group sizes Ni and the per-set counts
' NGroups. ComputeGroupPowers and ComputeGroupPowersRepeat size PowerCalc and fill it for every
' group from 2 up. ComputeGroupPowerAt updates only entry JX, so PowerCalc must already be sized.
' gp.T(0) serves as scratch for each equivalence call, and ComputeProportionPower is a standalone
' normal-approximation power for two proportions.
Partial Module MultiGroupPower
    Private Sub LoadDetail(ByRef Iter As Integer, ByRef Nc As Integer, ByRef i As Integer, ByRef power As Double, ByRef PowerVal As Double, ByRef gc As WinRatioTypes.MCcntlPropDetailType, ByRef gr As Double(, ))

        ' The counters are reset, and both power outputs get the -1.7E+308 sentinel, which lies
        ' far below any real power value.
        Iter = 0
        Nc = 0

        power = -1.7E+308
        PowerVal = -1.7E+308

        ' gr is indexed (row, case), so each case is one column; rows 1 to 4 hold the scalar
        ' settings.
        gc.Power = gr(1, i)
        gc.Alpha = gr(2, i)
        gc.N = gr(3, i)
        gc.NBase = gr(4, i)

        ' PSet is resized to MaxSets, and only indexes 5 to MaxSets are copied, keeping each grid
        ' row's index; indexes 0 to 4 stay at zero.
        ReDim gc.PSet(gc.MaxSets)
        For m = 5 To gc.MaxSets
            gc.PSet(m) = gr(m, i)
        Next m

        ' SD, DU and DL always come from the fixed rows 16, 17 and 29, whatever MaxSets is.
        gc.SD = gr(16, i)
        gc.DU = gr(17, i)
        gc.DL = gr(29, i)

    End Sub
    Private Sub ComputeGroupPowers(ByRef gp As WinRatioTypes.MCcntlPropType, ByRef gc As WinRatioTypes.MCcntlPropDetailType)

        Dim i0 As Integer
        Dim i1 As Integer

        Dim s As Integer
        Dim ra As Double

        Dim t As Integer

        Dim xDiff As Double
        Dim ni As Double
        Dim d1 As Double
        Dim d2 As Double

        Dim JY As Integer
        Dim m As Double

        Dim n1 As Double
        Dim n2 As Double
        Dim sd As Double
        Dim p1 As Double
        Dim p2 As Double
        Dim z1 As Double
        Dim z2 As Double

        ' ComputeGroupSizes runs before Ni is summed, so N is the total over all NumGroups groups;
        ' for example, sizes 20, 20 and 25 give 65.
        LayoutBuilder5.ComputeGroupSizes(5, gc)
        gc.N = 0
        For i = 1 To gc.NumGroups
            gc.N = gc.N + gc.Ni(i)
        Next
        ' Index 0 is blank, and set s uses LabelVals(s - 4), so set 5 takes the first resource
        ' label.
        Dim LabelVals = New String() {
                    "",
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
                    StringTable.GetResourceString(276830)
                }
        i0 = 0
        ReDim gc.P(gc.NumGroups)
        ReDim gc.Gcnt(gc.NumGroups)
        ReDim gc.SetLab(gc.NumGroups)
        JY = -1
        ' Sets are flattened into consecutive group slots, with set s contributing NGroups(s)
        ' slots that each carry PSet(s). With NGroups(5)=1 and NGroups(6)=2, slot 1 gets PSet(5)
        ' and the first label, and slots 2 and 3 get PSet(6) with the second label plus the suffix
        ' 1 or 2. The total of NGroups must not exceed NumGroups, or P, Gcnt and SetLab go out of
        ' range.
        For s = 5 To gc.MaxSets
            JY = JY + 1
            ' MultipleTreatmentSets is only incremented here and never reset, so it counts on from
            ' whatever value gc already holds.
            If gc.NGroups(s) > 1 Then gc.MultipleTreatmentSets = gc.MultipleTreatmentSets + 1
            For i1 = 1 To gc.NGroups(s)
                i0 = i0 + 1
                gc.P(i0) = gc.PSet(s)
                gc.SetLab(i0) = LabelVals(JY + 1)
                If gc.NGroups(s) > 1 Then gc.SetLab(i0) = gc.SetLab(i0) & i1.ToString
                gc.Gcnt(i0) = gc.NGroups(s)
            Next
        Next

        ReDim gc.PowerCalc(gc.NumGroups)

        ' Option 0 keeps alpha as it is. Option 1 splits it over the NumGroups - 1 comparisons
        ' against group 1, so 0.05 with 5 groups gives 0.0125. Option 2 divides it by a given
        ' count, and any other option leaves gp.AdjAlpha unchanged.
        Select Case gp.BonferroniOption
            Case = 0
                gp.AdjAlpha = gc.Alpha
            Case = 1
                gp.AdjAlpha = gc.Alpha / (gc.NumGroups - 1)
            Case = 2
                gp.AdjAlpha = gc.Alpha / gp.BonferroniValue
        End Select

        gc.AdjAlpha = gp.AdjAlpha

        ' Group 1 is the reference, so PowerCalc(1) is never written here and keeps its ReDim
        ' default of zero.
        For t = 2 To gc.NumGroups
            ' n1 and n2 hold the groups' PSet values, while p1 and p2 hold their sizes. sd is the
            ' combined size minus 2, for example 20 + 20 - 2 = 38.
            n1 = gc.P(1)
            n2 = gc.P(t)
            p1 = gc.Ni(1)
            p2 = gc.Ni(t)
            sd = p1 + p2 - 2
            ' The bounds and the ratio are taken on the log scale, so DU, DL and both P values
            ' must be positive for finite results; equal P values give m = 0.
            d1 = Math.Log(gc.DU)
            d2 = Math.Log(gc.DL)
            ni = n2 / n1
            xDiff = 0
            m = Math.Log(ni)
            ' ra turns the coefficient of variation SD / P(1) into a log-scale deviation,
            ' sqrt(ln(cv^2 + 1)). SD 0.3 with P(1) 1 gives sqrt(ln 1.09), about 0.294.
            ra = gc.SD / n1
            ra = Math.Sqrt(Math.Log(ra * ra + 1))

            SampleSizeCalculations.CalculateCriticalValues(gc.AdjAlpha, p2, p1, sd, z1, z2)

            ' The lower log bound d2 is passed before the upper d1. The result lands in gp.T(0),
            ' which each pass overwrites, so it is copied into PowerCalc(t) straight after.
            SampleSizeCalculations.ComputeEquivalenceStatistic(1, _
                                                           gc.AdjAlpha, _
                                                           z1, _
                                                           z2, _
                                                           sd, _
                                                           xDiff, _
                                                           m, _
                                                           d2, _
                                                           d1, _
                                                           ra, _
                                                           p2, _
                                                           p1, _
                                                           gp.T(0).BetaTrial, _
                                                           gp.T(0).PowerTrial)
            gc.PowerCalc(t) = gp.T(0).PowerTrial
        Next t

    End Sub
    ''' <summary>
    ''' Performs the same steps as ComputeGroupPowers in the same order, so an edit to either
    ''' routine needs the same edit in the other to keep them in step.
    ''' </summary>
    Private Sub ComputeGroupPowersRepeat(ByRef gp As WinRatioTypes.MCcntlPropType, ByRef gc As WinRatioTypes.MCcntlPropDetailType)

        Dim i0 As Integer
        Dim i1 As Integer

        Dim s As Integer
        Dim ra As Double

        Dim t As Integer

        Dim xDiff As Double
        Dim ni As Double
        Dim d1 As Double
        Dim d2 As Double

        Dim JY As Integer
        Dim m As Double

        Dim n1 As Double
        Dim n2 As Double
        Dim sd As Double
        Dim p1 As Double
        Dim p2 As Double
        Dim z1 As Double
        Dim z2 As Double

        LayoutBuilder5.ComputeGroupSizes(5, gc)
        gc.N = 0
        For i = 1 To gc.NumGroups
            gc.N = gc.N + gc.Ni(i)
        Next
        Dim LabelVals = New String() {
                    "",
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
                    StringTable.GetResourceString(276830)
                }
        i0 = 0
        ReDim gc.P(gc.NumGroups)
        ReDim gc.Gcnt(gc.NumGroups)
        ReDim gc.SetLab(gc.NumGroups)
        JY = -1
        For s = 5 To gc.MaxSets
            JY = JY + 1
            If gc.NGroups(s) > 1 Then gc.MultipleTreatmentSets = gc.MultipleTreatmentSets + 1
            For i1 = 1 To gc.NGroups(s)
                i0 = i0 + 1
                gc.P(i0) = gc.PSet(s)
                gc.SetLab(i0) = LabelVals(JY + 1)
                If gc.NGroups(s) > 1 Then gc.SetLab(i0) = gc.SetLab(i0) & i1.ToString
                gc.Gcnt(i0) = gc.NGroups(s)
            Next
        Next

        ReDim gc.PowerCalc(gc.NumGroups)

        Select Case gp.BonferroniOption
            Case = 0
                gp.AdjAlpha = gc.Alpha
            Case = 1
                gp.AdjAlpha = gc.Alpha / (gc.NumGroups - 1)
            Case = 2
                gp.AdjAlpha = gc.Alpha / gp.BonferroniValue
        End Select

        gc.AdjAlpha = gp.AdjAlpha

        ' Each group t from 2 up is compared with group 1 exactly as in ComputeGroupPowers, with
        ' gp.T(0) reused as scratch.
        For t = 2 To gc.NumGroups
            n1 = gc.P(1)
            n2 = gc.P(t)
            p1 = gc.Ni(1)
            p2 = gc.Ni(t)
            sd = p1 + p2 - 2
            d1 = Math.Log(gc.DU)
            d2 = Math.Log(gc.DL)
            ni = n2 / n1
            xDiff = 0
            m = Math.Log(ni)
            ra = gc.SD / n1
            ra = Math.Sqrt(Math.Log(ra * ra + 1))

            SampleSizeCalculations.CalculateCriticalValues(gc.AdjAlpha, p2, p1, sd, z1, z2)

            SampleSizeCalculations.ComputeEquivalenceStatistic(1, _
                                                           gc.AdjAlpha, _
                                                           z1, _
                                                           z2, _
                                                           sd, _
                                                           xDiff, _
                                                           m, _
                                                           d2, _
                                                           d1, _
                                                           ra, _
                                                           p2, _
                                                           p1, _
                                                           gp.T(0).BetaTrial, _
                                                           gp.T(0).PowerTrial)
            gc.PowerCalc(t) = gp.T(0).PowerTrial
        Next t

    End Sub
    ''' <summary>
    ''' Computes a single comparison, group JX against group 1, and writes only PowerCalc(JX).
    ''' </summary>
    Private Sub ComputeGroupPowerAt(ByRef JX As Integer, ByRef gp As WinRatioTypes.MCcntlPropType, ByRef gc As WinRatioTypes.MCcntlPropDetailType)

        Dim power As Double

        Dim i0 As Integer
        Dim i3 As Integer

        Dim s As Integer
        Dim ra As Double

        Dim v As Double
        Dim mhigh As Double
        Dim xDiff As Double
        Dim ni As Double
        Dim d1 As Double
        Dim d2 As Double

        Dim JY As Integer
        Dim m As Double

        Dim n1 As Double
        Dim n2 As Double
        Dim sd As Double
        Dim p1 As Double
        Dim p2 As Double
        Dim z1 As Double
        Dim z2 As Double

        ' N counts only the two compared groups here. ComputeGroupSizes is not called, so Ni must
        ' already be set.
        gc.N = gc.Ni(1) + gc.Ni(JX)

        Dim LabelVals = New String() {
                    "",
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
                    StringTable.GetResourceString(276830)
                }
        i0 = 0
        ' P, Gcnt and SetLab are rebuilt in full, but PowerCalc is not resized, so it must already
        ' reach index JX, and its other entries are kept.
        ReDim gc.P(gc.NumGroups)
        ReDim gc.Gcnt(gc.NumGroups)
        ReDim gc.SetLab(gc.NumGroups)
        JY = -1
        For s = 5 To gc.MaxSets
            JY = JY + 1
            If gc.NGroups(s) > 1 Then gc.MultipleTreatmentSets = gc.MultipleTreatmentSets + 1
            For i3 = 1 To gc.NGroups(s)
                i0 = i0 + 1
                gc.P(i0) = gc.PSet(s)
                gc.SetLab(i0) = LabelVals(JY + 1)
                ' Every slot of a multi-group set gets the suffix JX, unlike the per-slot counter
                ' that ComputeGroupPowers uses.
                If gc.NGroups(s) > 1 Then gc.SetLab(i0) = gc.SetLab(i0) & JX.ToString
                gc.Gcnt(i0) = gc.NGroups(s)
            Next
        Next

        Select Case gp.BonferroniOption
            Case = 0
                gp.AdjAlpha = gc.Alpha
            Case = 1
                gp.AdjAlpha = gc.Alpha / (gc.NumGroups - 1)
            Case = 2
                gp.AdjAlpha = gc.Alpha / gp.BonferroniValue
        End Select

        gc.AdjAlpha = gp.AdjAlpha
        ' mhigh splits the adjusted alpha across Sides, so 0.05 over 2 sides gives 0.025, and v is
        ' the InverseNormalNewtonRefined value at that point.
        mhigh = gp.AdjAlpha / gc.Sides
        v = DistributionFunctions.InverseNormalNewtonRefined(mhigh)

        ' power starts from alpha for option 1, from its complement for option 2 and from the
        ' per-side alpha for option 3; any other option leaves it at zero.
        Select Case gp.AltHypo
            Case = 1
                power = gc.AdjAlpha
            Case = 2
                power = 1 - gc.AdjAlpha
            Case = 3
                power = gc.AdjAlpha / gc.Sides
        End Select

        ' The same pairing as in the loops applies: n1 and n2 hold PSet values, and p1 and p2 hold
        ' the sizes of groups 1 and JX.
        n1 = gc.P(1)
        n2 = gc.P(JX)
        p1 = gc.Ni(1)
        p2 = gc.Ni(JX)
        sd = p1 + p2 - 2
        d1 = Math.Log(gc.DU)
        d2 = Math.Log(gc.DL)
        ni = n2 / n1
        xDiff = 0
        m = Math.Log(ni)
        ra = gc.SD / n1
        ra = Math.Sqrt(Math.Log(ra * ra + 1))

        SampleSizeCalculations.CalculateCriticalValues(gc.AdjAlpha, p2, p1, sd, z1, z2)

        SampleSizeCalculations.ComputeEquivalenceStatistic(1, _
                                                           gc.AdjAlpha, _
                                                           z1, _
                                                           z2, _
                                                           sd, _
                                                           xDiff, _
                                                           m, _
                                                           d2, _
                                                           d1, _
                                                           ra, _
                                                           p2, _
                                                           p1, _
                                                           gp.T(0).BetaTrial, _
                                                           gp.T(0).PowerTrial)

        ' Only slot JX changes, so the powers of the other groups from an earlier full pass
        ' remain.
        gc.PowerCalc(JX) = gp.T(0).PowerTrial

    End Sub
    ''' <summary>
    ''' Computes a normal-approximation power for two proportions, with alpha split over the sides
    ''' and the K - 1 comparisons, and returns the result through p.
    ''' </summary>
    Private Sub ComputeProportionPower(ByVal p1 As Double, _
                                                  ByVal p2 As Double, _
                                                  ByVal alpha As Double, _
                                                  ByVal n1 As Double, _
                                                  ByVal n2 As Double, _
                                                  ByVal sides As Double, _
                                                  ByVal K As Integer, _
                                                  ByRef p As Double)
        Dim d As Double
        Dim sd As Double
        Dim za As Double

        ' With alpha 0.05, two sides and K = 3, the quantile is taken at 0.05 / 4 = 0.0125.
        za = DistributionFunctions.InverseNormalNewtonRefined(alpha / (sides * (K - 1)))

        ' p keeps the -1.7E+308 sentinel unless both sizes are at least 1, both proportions lie
        ' strictly between 0 and 1, and the standard error is positive.
        p = -1.7E+308
        If (n1 >= 1) And (n2 >= 1) Then
            If (0 < p1 And p1 < 1) AndAlso (0 < p2 And p2 < 1) Then
                ' Uses the unpooled standard error. For example, p1 0.3 and p2 0.5 with 100 each
                ' give sqrt(0.0021 + 0.0025), about 0.0678, and a standardised difference near
                ' 2.95 before za is added.
                sd = p1 * (1 - p1) / n1 + p2 * (1 - p2) / n2
                sd = Math.Sqrt(Math.Abs(sd))
                If sd > 0 Then
                    ' The absolute difference gives the same result whichever proportion is
                    ' larger.
                    d = Math.Abs(p1 - p2) / sd + za
                    p = DistributionFunctions.NormalCdf2(d)
                End If
            End If
        End If
    End Sub

End Module
