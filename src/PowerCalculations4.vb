Option Explicit On

Partial Module PowerCalculations4

    Private Sub LoadDetails(ByRef a As Integer, ByRef b As Integer, ByRef d As Integer, ByRef e As Double, ByRef f As Double, ByRef g As WinRatioTypes.MCcntlPropDetailType, ByRef h(,) As Double)
        a = 0
        b = 0
        e = -1.7E+308
        f = -1.7E+308
        ' Column d of h holds one design. Rows 1 to 4 are power, alpha, N and NBase, rows 5 to
        ' MaxSets are the set proportions, and rows 16 and 17 are SD and R0. h must therefore
        ' reach row 17.
        g.Power = h(1, d)
        g.Alpha = h(2, d)
        g.N = h(3, d)
        g.NBase = h(4, d)
        ' PSet keeps h's row numbering, so PSet(0) to PSet(4) stay zero and the set values start
        ' at index 5.
        ReDim g.PSet(g.MaxSets)
        Dim i As Integer
        For i = 5 To g.MaxSets
            g.PSet(i) = h(i, d)
        Next
        g.SD = h(16, d)
        g.R0 = h(17, d)
    End Sub

    Private Sub ComputePowerForPair(ByRef a As WinRatioTypes.MCcntlPropType, ByRef b As WinRatioTypes.MCcntlPropDetailType)
        LayoutBuilder5.ComputeGroupSizes(5, b)
        b.N = 0
        Dim group As Integer
        For group = 1 To b.NumGroups
            b.N = b.N + b.Ni(group)
        Next
        Dim I As Integer
        Dim SetText() As String = {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505),
             StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), StringTable.GetResourceString(3428),
             StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833),
             StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}
        I = 0
        ReDim b.P(b.NumGroups), b.Gcnt(b.NumGroups), b.SetLab(b.NumGroups)
        Dim y2 As Integer = -1
        Dim y As Integer
        ' Set y takes label SetText(y - 4), so MaxSets above 15 would index past the 12-entry
        ' SetText array. The total of NGroups(5..MaxSets) must not exceed NumGroups, or P and
        ' SetLab overflow. Group 1 is the first group of the first non-empty set and serves as the
        ' control.
        For y = 5 To b.MaxSets
            y2 = y2 + 1
            ' MultipleTreatmentSets is not reset here, so each call adds to the value b already
            ' holds.
            If b.NGroups(y) > 1 Then b.MultipleTreatmentSets = b.MultipleTreatmentSets + 1
            For group = 1 To b.NGroups(y)
                I = I + 1
                b.P(I) = b.PSet(y)
                b.SetLab(I) = SetText(y2 + 1)
                ' A numeric suffix is added only when a set holds more than one group.
                If b.NGroups(y) > 1 Then b.SetLab(I) = b.SetLab(I) & group.ToString
                b.Gcnt(I) = b.NGroups(y)
            Next group
        Next y
        ReDim b.PowerCalc(b.NumGroups)

        Select Case a.BonferroniOption
            Case 0
                a.AdjAlpha = b.Alpha
            Case 1
                ' Option 1 divides alpha by the number of treatment-versus-control comparisons.
                ' Example: alpha 0.05 with 5 groups gives 0.0125. With a single group the divisor
                ' is zero, and Double division yields Infinity. Any option other than 0, 1 or 2
                ' leaves AdjAlpha at whatever value a already carried.
                a.AdjAlpha = b.Alpha / (b.NumGroups - 1)
            Case 2
                a.AdjAlpha = b.Alpha / a.BonferroniValue
        End Select
        b.AdjAlpha = a.AdjAlpha

        Dim alpha_prime, t As Double
        Select Case a.AltHypo
            Case 1
                alpha_prime = b.AdjAlpha
            Case 2
                alpha_prime = 1.0# - b.AdjAlpha
            Case 3
                alpha_prime = b.AdjAlpha / b.Sides
        End Select
        Dim group2 As Integer
        Dim y1, y3 As Double
        Dim n1, n2, var1, var2, df, theta1, theta2, phi, SSq As Double
        Dim se, oneminusAlphanoverK As Double
        For group2 = 2 To b.NumGroups
            y1 = b.P(1)
            y3 = b.P(group2)
            n1 = b.Ni(1)
            n2 = b.Ni(group2)
            df = n1 + n2 - 2
            theta2 = b.R0
            theta1 = y3 / y1
            t = DistributionFunctions.InverseStudentTCdf(alpha_prime, df)
            oneminusAlphanoverK = 1.0#
            se = b.SD / y1
            SSq = n2 / n1
            ' phi is the noncentrality. Example: control mean 50, treatment mean 60, R0 1, SD 10,
            ' n1 = n2 = 20 gives theta1 1.2, se 0.2, phi 1.0, then var1 = 20/20 + 1 = 2, so phi
            ' becomes 1.0 * Sqrt(20 / 2) = 3.16 with df 38.
            phi = (theta1 - theta2) / se
            Select Case a.AltHypo
                Case 2
                    Dim tt As Double = DistributionFunctions.InverseStudentTCdf(alpha_prime, df)
                    var1 = 1.0# / SSq + theta2 * theta2
                    var2 = System.Math.Sqrt(System.Math.Abs(n1 / var1))
                    phi = phi * var2
                    ' AltHypo 2 uses the upper quantile, so power is the upper-tail area past tt.
                    a.T(0).PowerTrial = 1.0# - DistributionFunctions.NoncentralTCdf2(tt, df, phi)
                    a.T(0).BetaTrial = 1.0# - a.T(0).PowerTrial
                Case 1
                    Dim tt As Double = DistributionFunctions.InverseStudentTCdf(alpha_prime, df)
                    var1 = 1.0# / SSq + theta2 * theta2
                    var2 = System.Math.Sqrt(System.Math.Abs(n1 / var1))
                    phi = phi * var2
                    ' AltHypo 1 uses the lower quantile, so power is the lower-tail area below tt.
                    a.T(0).PowerTrial = DistributionFunctions.NoncentralTCdf2(tt, df, phi)
                    a.T(0).BetaTrial = 1.0# - a.T(0).PowerTrial
                Case Else
                    Dim tt As Double = DistributionFunctions.InverseStudentTCdf(alpha_prime, df)
                    Dim ttl As Double = -tt
                    ' After the swap tt is the lower critical value and ttl the upper one,
                    ' whatever the sign InverseStudentTCdf returns. Power is then the mass outside
                    ' (tt, ttl).
                    If ttl < tt Then MathHelper.Swap(ttl, tt)
                    var1 = 1.0# / SSq + theta2 * theta2
                    var2 = System.Math.Sqrt(System.Math.Abs(n1 / var1))
                    phi = phi * var2
                    Dim x1 As Double = DistributionFunctions.NoncentralTCdf2(tt, df, phi)
                    Dim x2 As Double = DistributionFunctions.NoncentralTCdf2(ttl, df, phi)
                    ' x2 - x1 is the probability of landing between the two critical values, so
                    ' one minus it is the two-sided rejection chance.
                    a.T(0).PowerTrial = 1.0# - (x2 - x1)
                    a.T(0).BetaTrial = 1.0# - a.T(0).PowerTrial
            End Select
            a.T(0).ActAlpha = -1.7E+308
            ' a.T(0) is overwritten for every treatment group. After the loop it holds only the
            ' last group's result, and PowerCalc keeps all of them. PowerCalc(1) is never set,
            ' because group 1 is the control.
            b.PowerCalc(group2) = a.T(0).PowerTrial
        Next group2
    End Sub

    ''' <summary>
    ''' Repeats ComputePowerForPair step for step, so any change to one must be mirrored in the
    ''' other.
    ''' </summary>
    Private Sub ComputePowerForPairAlt(ByRef a As WinRatioTypes.MCcntlPropType, ByRef b As WinRatioTypes.MCcntlPropDetailType)
        LayoutBuilder5.ComputeGroupSizes(5, b)
        b.N = 0
        Dim group As Integer
        For group = 1 To b.NumGroups
            b.N = b.N + b.Ni(group)
        Next
        Dim I As Integer
        Dim SetText() As String = {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505),
             StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), StringTable.GetResourceString(3428),
             StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833),
             StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}
        I = 0
        ReDim b.P(b.NumGroups), b.Gcnt(b.NumGroups), b.SetLab(b.NumGroups)
        Dim y2 As Integer = -1
        Dim y As Integer
        For y = 5 To b.MaxSets
            y2 = y2 + 1
            If b.NGroups(y) > 1 Then b.MultipleTreatmentSets = b.MultipleTreatmentSets + 1
            For group = 1 To b.NGroups(y)
                I = I + 1
                b.P(I) = b.PSet(y)
                b.SetLab(I) = SetText(y2 + 1)
                If b.NGroups(y) > 1 Then b.SetLab(I) = b.SetLab(I) & group.ToString
                b.Gcnt(I) = b.NGroups(y)
            Next group
        Next y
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

        Dim alpha_prime, t As Double
        Select Case a.AltHypo
            Case 1
                alpha_prime = b.AdjAlpha
            Case 2
                alpha_prime = 1.0# - b.AdjAlpha
            Case 3
                alpha_prime = b.AdjAlpha / b.Sides
        End Select
        Dim group2 As Integer
        Dim y1, y3 As Double
        Dim n1, n2, var1, var2, df, theta1, theta2, phi, SSq As Double
        Dim se, oneminusAlphanoverK As Double
        For group2 = 2 To b.NumGroups
            y1 = b.P(1)
            y3 = b.P(group2)
            n1 = b.Ni(1)
            n2 = b.Ni(group2)
            df = n1 + n2 - 2
            theta2 = b.R0
            theta1 = y3 / y1
            t = DistributionFunctions.InverseStudentTCdf(alpha_prime, df)
            oneminusAlphanoverK = 1.0#
            se = b.SD / y1
            SSq = n2 / n1
            phi = (theta1 - theta2) / se
            Select Case a.AltHypo
                Case 2
                    Dim tt As Double = DistributionFunctions.InverseStudentTCdf(alpha_prime, df)
                    var1 = 1.0# / SSq + theta2 * theta2
                    var2 = System.Math.Sqrt(System.Math.Abs(n1 / var1))
                    phi = phi * var2
                    a.T(0).PowerTrial = 1.0# - DistributionFunctions.NoncentralTCdf2(tt, df, phi)
                    a.T(0).BetaTrial = 1.0# - a.T(0).PowerTrial
                Case 1
                    Dim tt As Double = DistributionFunctions.InverseStudentTCdf(alpha_prime, df)
                    var1 = 1.0# / SSq + theta2 * theta2
                    var2 = System.Math.Sqrt(System.Math.Abs(n1 / var1))
                    phi = phi * var2
                    a.T(0).PowerTrial = DistributionFunctions.NoncentralTCdf2(tt, df, phi)
                    a.T(0).BetaTrial = 1.0# - a.T(0).PowerTrial
                Case Else
                    Dim tt As Double = DistributionFunctions.InverseStudentTCdf(alpha_prime, df)
                    Dim ttl As Double = -tt
                    If ttl < tt Then MathHelper.Swap(ttl, tt)
                    var1 = 1.0# / SSq + theta2 * theta2
                    var2 = System.Math.Sqrt(System.Math.Abs(n1 / var1))
                    phi = phi * var2
                    Dim x1 As Double = DistributionFunctions.NoncentralTCdf2(tt, df, phi)
                    Dim x2 As Double = DistributionFunctions.NoncentralTCdf2(ttl, df, phi)
                    a.T(0).PowerTrial = 1.0# - (x2 - x1)
                    a.T(0).BetaTrial = 1.0# - a.T(0).PowerTrial
            End Select
            a.T(0).ActAlpha = -1.7E+308
            b.PowerCalc(group2) = a.T(0).PowerTrial
        Next group2
    End Sub

    Private Sub ComputePowerForGroup(ByRef y As Integer, ByRef a As WinRatioTypes.MCcntlPropType, ByRef b As WinRatioTypes.MCcntlPropDetailType)
        ' N counts only the control and group y, not all groups.
        b.N = b.Ni(1) + b.Ni(y)
        Dim I As Integer
        Dim SetText() As String = {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505),
             StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), StringTable.GetResourceString(3428),
             StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833),
             StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}
        I = 0
        ReDim b.P(b.NumGroups), b.Gcnt(b.NumGroups), b.SetLab(b.NumGroups)
        Dim y1 As Integer = -1
        Dim y2 As Integer
        Dim group As Integer
        For y2 = 5 To b.MaxSets
            y1 = y1 + 1
            If b.NGroups(y2) > 1 Then b.MultipleTreatmentSets = b.MultipleTreatmentSets + 1
            For group = 1 To b.NGroups(y2)
                I = I + 1
                b.P(I) = b.PSet(y2)
                b.SetLab(I) = SetText(y1 + 1)
                If b.NGroups(y2) > 1 Then b.SetLab(I) = b.SetLab(I) & y.ToString
                b.Gcnt(I) = b.NGroups(y2)
            Next group
        Next y2

        Select Case a.BonferroniOption
            Case 0
                a.AdjAlpha = b.Alpha
            Case 1
                a.AdjAlpha = b.Alpha / (b.NumGroups - 1)
            Case 2
                a.AdjAlpha = b.Alpha / a.BonferroniValue
        End Select
        b.AdjAlpha = a.AdjAlpha

        Dim zstar As Double = a.AdjAlpha / b.Sides
        Dim z As Double = DistributionFunctions.InverseNormalNewtonRefined(zstar)
        Dim alpha_prime As Double
        Select Case a.AltHypo
            Case 1
                alpha_prime = b.AdjAlpha
            Case 2
                alpha_prime = 1.0# - b.AdjAlpha
            Case 3
                alpha_prime = b.AdjAlpha / b.Sides
        End Select
        Dim theta1 As Double = b.P(1)
        Dim theta2 As Double = b.P(y)
        Dim n1 As Double = b.Ni(1)
        Dim n As Double = b.Ni(y)
        Dim df As Double = n1 + n - 2.0#
        Dim theta0 As Double = b.R0
        Dim zz As Double = theta2 / theta1
        Dim t0 As Double = DistributionFunctions.InverseStudentTCdf(alpha_prime, df)
        Dim oneminusAlphanoverK As Double = 1.0#
        Dim se As Double = b.SD / theta1
        Dim SSq As Double = n / n1
        Dim phi0 As Double = (zz - theta0) / se
        Select Case a.AltHypo
            Case 2
                Dim t As Double = DistributionFunctions.InverseStudentTCdf(alpha_prime, df)
                Dim var1 As Double = 1.0# / SSq + theta0 * theta0
                Dim var2 As Double = System.Math.Sqrt(System.Math.Abs(n1 / var1))
                phi0 = phi0 * var2
                a.T(0).PowerTrial = 1.0# - DistributionFunctions.NoncentralTCdf2(t, df, phi0)
                a.T(0).BetaTrial = 1.0# - a.T(0).PowerTrial
            Case 1
                Dim t As Double = DistributionFunctions.InverseStudentTCdf(alpha_prime, df)
                Dim var1 As Double = 1.0# / SSq + theta0 * theta0
                Dim var2 As Double = System.Math.Sqrt(System.Math.Abs(n1 / var1))
                phi0 = phi0 * var2
                a.T(0).PowerTrial = DistributionFunctions.NoncentralTCdf2(t, df, phi0)
                a.T(0).BetaTrial = 1.0# - a.T(0).PowerTrial
            Case Else
                Dim t As Double = DistributionFunctions.InverseStudentTCdf(alpha_prime, df)
                Dim tl As Double = -t
                If tl < t Then MathHelper.Swap(tl, t)
                Dim var1 As Double = 1.0# / SSq + theta0 * theta0
                Dim var2 As Double = System.Math.Sqrt(System.Math.Abs(n1 / var1))
                phi0 = phi0 * var2
                Dim x1 As Double = DistributionFunctions.NoncentralTCdf2(t, df, phi0)
                Dim x2 As Double = DistributionFunctions.NoncentralTCdf2(tl, df, phi0)
                a.T(0).PowerTrial = 1.0# - (x2 - x1)
                a.T(0).BetaTrial = 1.0# - a.T(0).PowerTrial
        End Select
        a.T(0).ActAlpha = -1.7E+308
        ' PowerCalc is not resized here, so it must already have an index y from an earlier call.
        b.PowerCalc(y) = a.T(0).PowerTrial
    End Sub


    Private Sub ComputeProportionPower(ByVal p1 As Double, ByVal p2 As Double, ByVal delta As Double, ByVal n1 As Double, ByVal n2 As Double, ByVal omega As Double, ByVal K As Integer, ByRef correlatepower As Double)
        Dim zstar, se As Double

        ' Example: delta 0.05, omega 1 and K 3 give theta 0.025. K = 1 divides by zero, which
        ' yields Infinity, or NaN when delta is also zero.
        Dim theta As Double = delta / (omega * (K - 1))
        zstar = DistributionFunctions.InverseNormalNewtonRefined(theta)

        ' This value is set before the guards. It is what the caller sees when either sample is
        ' under 1 or either proportion lies at or outside 0 or 1.
        correlatepower = -1.7E+308
        If Not (n1 >= 1 And n2 >= 1) Then Return
        If 0 < p1 AndAlso p1 < 1 AndAlso 0 < p2 AndAlso p2 < 1 Then
            ' Unpooled variance of the difference. Example: p1 0.5, p2 0.3 and 100 per group give
            ' 0.0025 + 0.0021 = 0.0046, so se is about 0.0678 and |p1 - p2| / se is about 2.95.
            se = p1 * (1.0# - p1) / n1 + p2 * (1.0# - p2) / n2
            se = System.Math.Sqrt(System.Math.Abs(se))
        Else
            Return
        End If
        If se > 0 Then
            'test statistic
            Dim Zr As Double = System.Math.Abs(p1 - p2) / se + zstar
            correlatepower = DistributionFunctions.NormalCdf2(Zr) 'the power
        End If
    End Sub

End Module
