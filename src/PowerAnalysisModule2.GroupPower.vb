Partial Module PowerAnalysisModule2

    ''' <summary>
    ''' Power of every treatment group (2..NumGroups) against the control, group 1, into
    ''' PowerCalc after the group sizes are laid out from the search values.
    ''' </summary>
    Private Sub CalculatePowerAllGroups(ByRef props As WinRatioTypes.MCcntlPropType, ByRef detail As WinRatioTypes.MCcntlPropDetailType)
        Dim g As Integer
        LayoutBuilder5.ComputeGroupSizes(5, detail)
        detail.N = 0.0#
        For g = 1 To detail.NumGroups
            detail.N += detail.Ni(g)
        Next
        ReDim detail.PowerCalc(detail.NumGroups)
        AdjustAlpha(props, detail)
        For g = 2 To detail.NumGroups
            detail.PowerCalc(g) = PairPower(g, props, detail)
        Next
    End Sub

    ''' <summary>Power of treatment group g against the control only; PowerCalc must reach g.</summary>
    Private Sub CalculatePowerForGroup(ByRef g As Integer, ByRef props As WinRatioTypes.MCcntlPropType, ByRef detail As WinRatioTypes.MCcntlPropDetailType)
        detail.N = detail.Ni(1) + detail.Ni(g)
        AdjustAlpha(props, detail)
        detail.PowerCalc(g) = PairPower(g, props, detail)
    End Sub

    ''' <summary>Bonferroni option 0 keeps alpha, 1 divides by the comparisons with the control, 2 by the count given.</summary>
    Private Sub AdjustAlpha(ByRef props As WinRatioTypes.MCcntlPropType, ByRef detail As WinRatioTypes.MCcntlPropDetailType)
        Select Case props.BonferroniOption
            Case 0 : props.AdjAlpha = detail.Alpha
            Case 1 : props.AdjAlpha = detail.Alpha / (detail.NumGroups - 1)
            Case 2 : props.AdjAlpha = detail.Alpha / props.BonferroniValue
        End Select
        detail.AdjAlpha = props.AdjAlpha
    End Sub

    ''' <summary>
    ''' z test of P(g) - P(1) against the margin NIM with the unpooled variance; AltHypo 1 is
    ''' upper-tailed, 2 lower-tailed, any other value two-sided.
    ''' </summary>
    Private Function PairPower(ByVal g As Integer, ByRef props As WinRatioTypes.MCcntlPropType, ByRef detail As WinRatioTypes.MCcntlPropDetailType) As Double
        Dim p1 As Double = detail.P(1), p2 As Double = detail.P(g), n1 As Double = detail.Ni(1), n2 As Double = detail.Ni(g)
        Dim se, shift, z, power, q As Double
        If n1 <= 0 Or n2 <= 0 Then Return 0
        se = Math.Sqrt(Math.Abs(p1 * (1.0# - p1) / n1 + p2 * (1.0# - p2) / n2))
        If se <= 0 Then Return 0
        shift = (p2 - p1 - detail.NIM) / se
        If props.AltHypo = 1 Or props.AltHypo = 2 Then q = 1.0# - detail.AdjAlpha Else q = 1.0# - detail.AdjAlpha / 2.0#
        z = DistributionFunctions.InverseNormalNewtonRefined(q)
        Select Case props.AltHypo
            Case 1 : power = DistributionFunctions.NormalCdf2(shift - z)
            Case 2 : power = DistributionFunctions.NormalCdf2(-shift - z)
            Case Else : power = DistributionFunctions.NormalCdf2(shift - z) + DistributionFunctions.NormalCdf2(-shift - z)
        End Select
        props.T(0).PowerTrial = power
        props.T(0).BetaTrial = 1.0# - power
        Return power
    End Function

End Module
