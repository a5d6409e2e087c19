' Computes statistical power for comparing treatment groups with a control group, where each
' treatment's proportion is taken as a ratio to the control's and tested against a null ratio R0,
' plus a normal-approximation power for two proportions. LoadDetails copies one design column of a
' matrix into a detail record, and the power routines read its Alpha, PSet, SD and R0. They expand
' the set proportions into per-group values and labels, adjust alpha by the Bonferroni option, and
' turn a critical t value and a noncentrality into power through NoncentralTCdf2. The ctrl and
' detail records are shared and passed ByRef: results land in ctrl.T(0), ctrl.AdjAlpha and
' detail.PowerCalc, while detail.MultipleTreatmentSets accumulates across calls.
' ComputePowerForGroup relies on group sizes and a PowerCalc array already held in detail.
Option Explicit On

Partial Module PowerCalculations4

    ''' <summary>
    ''' Resets the two counters to 0 and the two results to -1.7E+308, then copies one column of
    ''' data into detail; nothing here reads count1, count2, result1 or result2 again.
    ''' </summary>
    Private Sub LoadDetails(ByRef count1 As Integer, ByRef count2 As Integer, ByRef column As Integer, ByRef result1 As Double, ByRef result2 As Double, ByRef detail As WinRatioTypes.MCcntlPropDetailType, ByRef data(,) As Double)
        count1 = 0
        count2 = 0
        result1 = -1.7E+308
        result2 = -1.7E+308
        ' Column column of data holds one design. Rows 1 to 4 are power, alpha, N and NBase, rows 5 to
        ' MaxSets are the set proportions, and rows 16 and 17 are SD and R0. data must therefore
        ' reach row 17.
        detail.Power = data(1, column)
        detail.Alpha = data(2, column)
        detail.N = data(3, column)
        detail.NBase = data(4, column)
        ' PSet keeps data's row numbering, so PSet(0) to PSet(4) stay zero and the set values start
        ' at index 5.
        ReDim detail.PSet(detail.MaxSets)
        Dim i As Integer
        For i = 5 To detail.MaxSets
            detail.PSet(i) = data(i, column)
        Next
        detail.SD = data(16, column)
        detail.R0 = data(17, column)
    End Sub

    ''' <summary>
    ''' Computes the power of comparing each treatment group with control group 1 and stores one
    ''' value per treatment in detail.PowerCalc.
    ''' </summary>
    Private Sub ComputePowerForPair(ByRef ctrl As WinRatioTypes.MCcntlPropType, ByRef detail As WinRatioTypes.MCcntlPropDetailType)
        LayoutBuilder5.ComputeGroupSizes(5, detail)
        ' N is rebuilt as the total of Ni over groups 1 to NumGroups, replacing the design N read
        ' by LoadDetails; for example, group sizes 20, 20 and 25 give 65.
        detail.N = 0
        Dim group As Integer
        For group = 1 To detail.NumGroups
            detail.N = detail.N + detail.Ni(group)
        Next
        Dim I As Integer
        ' The index used below, y2 + 1, equals y - 4 and starts at 1, so the blank SetText(0) is
        ' never chosen; the 11 labelled entries cover sets 5 to 15, and a MaxSets above 15 would
        ' index past the array.
        Dim SetText() As String = {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505),
             StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), StringTable.GetResourceString(3428),
             StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833),
             StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}
        I = 0
        ' These arrays run from 1 to NumGroups, so the sum of NGroups over sets 5 to MaxSets must
        ' not exceed NumGroups or P(I) runs past the end.
        ReDim detail.P(detail.NumGroups), detail.Gcnt(detail.NumGroups), detail.SetLab(detail.NumGroups)
        Dim y2 As Integer = -1
        Dim y As Integer
        For y = 5 To detail.MaxSets
            y2 = y2 + 1
            ' MultipleTreatmentSets is not reset here, so each call adds to the value detail already
            ' holds.
            If detail.NGroups(y) > 1 Then detail.MultipleTreatmentSets = detail.MultipleTreatmentSets + 1
            ' Each set y expands into NGroups(y) consecutive groups sharing PSet(y); for example,
            ' NGroups(5) = 1 and NGroups(6) = 2 give groups 1, 2 and 3, labelled SetText(1), then
            ' SetText(2) with suffixes 1 and 2. A set with NGroups 0 adds no group.
            For group = 1 To detail.NGroups(y)
                I = I + 1
                detail.P(I) = detail.PSet(y)
                detail.SetLab(I) = SetText(y2 + 1)
                If detail.NGroups(y) > 1 Then detail.SetLab(I) = detail.SetLab(I) & group.ToString
                detail.Gcnt(I) = detail.NGroups(y)
            Next group
        Next y
        ' ReDim clears every PowerCalc entry, so values from an earlier design do not survive.
        ReDim detail.PowerCalc(detail.NumGroups)

        Select Case ctrl.BonferroniOption
            Case 0
                ctrl.AdjAlpha = detail.Alpha
            Case 1
                ' Option 1 divides alpha by the number of treatment-versus-control comparisons.
                ' Example: alpha 0.05 with 5 groups gives 0.0125. With a single group the divisor
                ' is zero, and Double division yields Infinity. Any option other than 0, 1 or 2
                ' leaves AdjAlpha at whatever value ctrl already carried.
                ctrl.AdjAlpha = detail.Alpha / (detail.NumGroups - 1)
            Case 2
                ctrl.AdjAlpha = detail.Alpha / ctrl.BonferroniValue
        End Select
        detail.AdjAlpha = ctrl.AdjAlpha

        Dim alpha_prime, t As Double
        ' AltHypo 1 uses the adjusted alpha, 2 uses its complement and 3 splits it over Sides; any
        ' other value leaves alpha_prime at 0. Example: AdjAlpha 0.05 with Sides 2 under option 3
        ' gives 0.025.
        Select Case ctrl.AltHypo
            Case 1
                alpha_prime = detail.AdjAlpha
            Case 2
                alpha_prime = 1.0# - detail.AdjAlpha
            Case 3
                alpha_prime = detail.AdjAlpha / detail.Sides
        End Select
        Dim group2 As Integer
        Dim y1, y3 As Double
        Dim n1, n2, var1, var2, df, theta1, theta2, phi, SSq As Double
        Dim se, oneminusAlphanoverK As Double
        ' Group 1 is the control, and each treatment group2 is compared by the ratio of its
        ' proportion to the control's, with df = n1 + n2 - 2.
        For group2 = 2 To detail.NumGroups
            y1 = detail.P(1)
            y3 = detail.P(group2)
            n1 = detail.Ni(1)
            n2 = detail.Ni(group2)
            df = n1 + n2 - 2
            theta2 = detail.R0
            theta1 = y3 / y1
            t = DistributionFunctions.InverseStudentTCdf(alpha_prime, df)
            oneminusAlphanoverK = 1.0#
            se = detail.SD / y1
            SSq = n2 / n1
            ' The noncentrality starts as (ratio - R0) / (SD / P(1)), and each branch scales it by
            ' Sqrt(n1 / (n1/n2 + R0^2)). Example: P(1) = 10, P(group2) = 12, R0 = 1, SD = 2 and n1
            ' = n2 = 20 give (1.2 - 1) / 0.2 = 1, var1 = 2 and var2 = Sqrt(10), so phi is about
            ' 3.16 with df 38.
            phi = (theta1 - theta2) / se
            Select Case ctrl.AltHypo
                Case 2
                    Dim tt As Double = DistributionFunctions.InverseStudentTCdf(alpha_prime, df)
                    var1 = 1.0# / SSq + theta2 * theta2
                    var2 = System.Math.Sqrt(System.Math.Abs(n1 / var1))
                    phi = phi * var2
                    ' Under AltHypo 2 the power is one minus NoncentralTCdf2 at the critical
                    ' value.
                    ctrl.T(0).PowerTrial = 1.0# - DistributionFunctions.NoncentralTCdf2(tt, df, phi)
                    ctrl.T(0).BetaTrial = 1.0# - ctrl.T(0).PowerTrial
                Case 1
                    Dim tt As Double = DistributionFunctions.InverseStudentTCdf(alpha_prime, df)
                    var1 = 1.0# / SSq + theta2 * theta2
                    var2 = System.Math.Sqrt(System.Math.Abs(n1 / var1))
                    phi = phi * var2
                    ' Under AltHypo 1 the power is NoncentralTCdf2 at the critical value, taken
                    ' directly.
                    ctrl.T(0).PowerTrial = DistributionFunctions.NoncentralTCdf2(tt, df, phi)
                    ctrl.T(0).BetaTrial = 1.0# - ctrl.T(0).PowerTrial
                Case Else
                    Dim tt As Double = DistributionFunctions.InverseStudentTCdf(alpha_prime, df)
                    Dim ttl As Double = -tt
                    ' The swap leaves ttl as the larger and tt as the smaller of the two symmetric
                    ' critical values, whatever sign InverseStudentTCdf returned; power is then
                    ' one minus the NoncentralTCdf2 difference between them.
                    If ttl < tt Then MathHelper.Swap(ttl, tt)
                    var1 = 1.0# / SSq + theta2 * theta2
                    var2 = System.Math.Sqrt(System.Math.Abs(n1 / var1))
                    phi = phi * var2
                    Dim x1 As Double = DistributionFunctions.NoncentralTCdf2(tt, df, phi)
                    Dim x2 As Double = DistributionFunctions.NoncentralTCdf2(ttl, df, phi)
                    ctrl.T(0).PowerTrial = 1.0# - (x2 - x1)
                    ctrl.T(0).BetaTrial = 1.0# - ctrl.T(0).PowerTrial
            End Select
            ctrl.T(0).ActAlpha = -1.7E+308
            ' ctrl.T(0) is overwritten for every treatment group. After the loop it holds only the
            ' last group's result, and PowerCalc keeps all of them. PowerCalc(1) is never set,
            ' because group 1 is the control.
            detail.PowerCalc(group2) = ctrl.T(0).PowerTrial
        Next group2
    End Sub

    ''' <summary>
    ''' Runs the same steps as ComputePowerForPair, statement for statement, on the same ctrl and
    ''' detail fields, so both give the same results for the same inputs.
    ''' </summary>
    Private Sub ComputePowerForPairAlt(ByRef ctrl As WinRatioTypes.MCcntlPropType, ByRef detail As WinRatioTypes.MCcntlPropDetailType)
        LayoutBuilder5.ComputeGroupSizes(5, detail)
        detail.N = 0
        Dim group As Integer
        For group = 1 To detail.NumGroups
            detail.N = detail.N + detail.Ni(group)
        Next
        Dim I As Integer
        Dim SetText() As String = {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505),
             StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), StringTable.GetResourceString(3428),
             StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833),
             StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}
        I = 0
        ReDim detail.P(detail.NumGroups), detail.Gcnt(detail.NumGroups), detail.SetLab(detail.NumGroups)
        Dim y2 As Integer = -1
        Dim y As Integer
        For y = 5 To detail.MaxSets
            y2 = y2 + 1
            ' As in ComputePowerForPair, MultipleTreatmentSets grows on each call rather than
            ' being reset.
            If detail.NGroups(y) > 1 Then detail.MultipleTreatmentSets = detail.MultipleTreatmentSets + 1
            For group = 1 To detail.NGroups(y)
                I = I + 1
                detail.P(I) = detail.PSet(y)
                detail.SetLab(I) = SetText(y2 + 1)
                If detail.NGroups(y) > 1 Then detail.SetLab(I) = detail.SetLab(I) & group.ToString
                detail.Gcnt(I) = detail.NGroups(y)
            Next group
        Next y
        ReDim detail.PowerCalc(detail.NumGroups)

        Select Case ctrl.BonferroniOption
            Case 0
                ctrl.AdjAlpha = detail.Alpha
            Case 1
                ctrl.AdjAlpha = detail.Alpha / (detail.NumGroups - 1)
            Case 2
                ctrl.AdjAlpha = detail.Alpha / ctrl.BonferroniValue
        End Select
        detail.AdjAlpha = ctrl.AdjAlpha

        Dim alpha_prime, t As Double
        Select Case ctrl.AltHypo
            Case 1
                alpha_prime = detail.AdjAlpha
            Case 2
                alpha_prime = 1.0# - detail.AdjAlpha
            Case 3
                alpha_prime = detail.AdjAlpha / detail.Sides
        End Select
        Dim group2 As Integer
        Dim y1, y3 As Double
        Dim n1, n2, var1, var2, df, theta1, theta2, phi, SSq As Double
        Dim se, oneminusAlphanoverK As Double
        For group2 = 2 To detail.NumGroups
            y1 = detail.P(1)
            y3 = detail.P(group2)
            n1 = detail.Ni(1)
            n2 = detail.Ni(group2)
            df = n1 + n2 - 2
            theta2 = detail.R0
            theta1 = y3 / y1
            t = DistributionFunctions.InverseStudentTCdf(alpha_prime, df)
            oneminusAlphanoverK = 1.0#
            se = detail.SD / y1
            SSq = n2 / n1
            phi = (theta1 - theta2) / se
            Select Case ctrl.AltHypo
                Case 2
                    Dim tt As Double = DistributionFunctions.InverseStudentTCdf(alpha_prime, df)
                    var1 = 1.0# / SSq + theta2 * theta2
                    var2 = System.Math.Sqrt(System.Math.Abs(n1 / var1))
                    phi = phi * var2
                    ctrl.T(0).PowerTrial = 1.0# - DistributionFunctions.NoncentralTCdf2(tt, df, phi)
                    ctrl.T(0).BetaTrial = 1.0# - ctrl.T(0).PowerTrial
                Case 1
                    Dim tt As Double = DistributionFunctions.InverseStudentTCdf(alpha_prime, df)
                    var1 = 1.0# / SSq + theta2 * theta2
                    var2 = System.Math.Sqrt(System.Math.Abs(n1 / var1))
                    phi = phi * var2
                    ctrl.T(0).PowerTrial = DistributionFunctions.NoncentralTCdf2(tt, df, phi)
                    ctrl.T(0).BetaTrial = 1.0# - ctrl.T(0).PowerTrial
                Case Else
                    Dim tt As Double = DistributionFunctions.InverseStudentTCdf(alpha_prime, df)
                    Dim ttl As Double = -tt
                    If ttl < tt Then MathHelper.Swap(ttl, tt)
                    var1 = 1.0# / SSq + theta2 * theta2
                    var2 = System.Math.Sqrt(System.Math.Abs(n1 / var1))
                    phi = phi * var2
                    Dim x1 As Double = DistributionFunctions.NoncentralTCdf2(tt, df, phi)
                    Dim x2 As Double = DistributionFunctions.NoncentralTCdf2(ttl, df, phi)
                    ctrl.T(0).PowerTrial = 1.0# - (x2 - x1)
                    ctrl.T(0).BetaTrial = 1.0# - ctrl.T(0).PowerTrial
            End Select
            ctrl.T(0).ActAlpha = -1.7E+308
            detail.PowerCalc(group2) = ctrl.T(0).PowerTrial
        Next group2
    End Sub

    ''' <summary>
    ''' Computes the power for control group 1 against the single group groupIndex, using the same
    ''' noncentral t formula as ComputePowerForPair. It neither calls ComputeGroupSizes nor ReDims
    ''' PowerCalc, so Ni, NumGroups, NGroups and a PowerCalc array reaching groupIndex must already
    ''' be in detail.
    ''' </summary>
    Private Sub ComputePowerForGroup(ByRef groupIndex As Integer, ByRef ctrl As WinRatioTypes.MCcntlPropType, ByRef detail As WinRatioTypes.MCcntlPropDetailType)
        ' N counts only the control and group groupIndex, not all groups.
        detail.N = detail.Ni(1) + detail.Ni(groupIndex)
        Dim I As Integer
        Dim SetText() As String = {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505),
             StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), StringTable.GetResourceString(3428),
             StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833),
             StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}
        I = 0
        ReDim detail.P(detail.NumGroups), detail.Gcnt(detail.NumGroups), detail.SetLab(detail.NumGroups)
        Dim y1 As Integer = -1
        Dim y2 As Integer
        Dim group As Integer
        For y2 = 5 To detail.MaxSets
            y1 = y1 + 1
            If detail.NGroups(y2) > 1 Then detail.MultipleTreatmentSets = detail.MultipleTreatmentSets + 1
            For group = 1 To detail.NGroups(y2)
                I = I + 1
                detail.P(I) = detail.PSet(y2)
                detail.SetLab(I) = SetText(y1 + 1)
                ' Unlike the pair routines, the suffix here is groupIndex, not the position within
                ' the set, so every group of a multi-group set gets the same suffix.
                If detail.NGroups(y2) > 1 Then detail.SetLab(I) = detail.SetLab(I) & groupIndex.ToString
                detail.Gcnt(I) = detail.NGroups(y2)
            Next group
        Next y2

        Select Case ctrl.BonferroniOption
            Case 0
                ctrl.AdjAlpha = detail.Alpha
            Case 1
                ctrl.AdjAlpha = detail.Alpha / (detail.NumGroups - 1)
            Case 2
                ctrl.AdjAlpha = detail.Alpha / ctrl.BonferroniValue
        End Select
        detail.AdjAlpha = ctrl.AdjAlpha

        Dim zstar As Double = ctrl.AdjAlpha / detail.Sides
        Dim z As Double = DistributionFunctions.InverseNormalNewtonRefined(zstar)
        Dim alpha_prime As Double
        Select Case ctrl.AltHypo
            Case 1
                alpha_prime = detail.AdjAlpha
            Case 2
                alpha_prime = 1.0# - detail.AdjAlpha
            Case 3
                alpha_prime = detail.AdjAlpha / detail.Sides
        End Select
        Dim theta1 As Double = detail.P(1)
        Dim theta2 As Double = detail.P(groupIndex)
        Dim n1 As Double = detail.Ni(1)
        Dim n As Double = detail.Ni(groupIndex)
        Dim df As Double = n1 + n - 2.0#
        Dim theta0 As Double = detail.R0
        Dim zz As Double = theta2 / theta1
        Dim t0 As Double = DistributionFunctions.InverseStudentTCdf(alpha_prime, df)
        Dim oneminusAlphanoverK As Double = 1.0#
        Dim se As Double = detail.SD / theta1
        Dim SSq As Double = n / n1
        ' phi0 is the ratio P(groupIndex) / P(1) minus R0, divided by SD / P(1), and each branch
        ' then scales it exactly as in ComputePowerForPair.
        Dim phi0 As Double = (zz - theta0) / se
        Select Case ctrl.AltHypo
            Case 2
                Dim t As Double = DistributionFunctions.InverseStudentTCdf(alpha_prime, df)
                Dim var1 As Double = 1.0# / SSq + theta0 * theta0
                Dim var2 As Double = System.Math.Sqrt(System.Math.Abs(n1 / var1))
                phi0 = phi0 * var2
                ctrl.T(0).PowerTrial = 1.0# - DistributionFunctions.NoncentralTCdf2(t, df, phi0)
                ctrl.T(0).BetaTrial = 1.0# - ctrl.T(0).PowerTrial
            Case 1
                Dim t As Double = DistributionFunctions.InverseStudentTCdf(alpha_prime, df)
                Dim var1 As Double = 1.0# / SSq + theta0 * theta0
                Dim var2 As Double = System.Math.Sqrt(System.Math.Abs(n1 / var1))
                phi0 = phi0 * var2
                ctrl.T(0).PowerTrial = DistributionFunctions.NoncentralTCdf2(t, df, phi0)
                ctrl.T(0).BetaTrial = 1.0# - ctrl.T(0).PowerTrial
            Case Else
                Dim t As Double = DistributionFunctions.InverseStudentTCdf(alpha_prime, df)
                Dim tl As Double = -t
                ' As in the pair routines, t ends as the smaller and tl as the larger critical
                ' value.
                If tl < t Then MathHelper.Swap(tl, t)
                Dim var1 As Double = 1.0# / SSq + theta0 * theta0
                Dim var2 As Double = System.Math.Sqrt(System.Math.Abs(n1 / var1))
                phi0 = phi0 * var2
                Dim x1 As Double = DistributionFunctions.NoncentralTCdf2(t, df, phi0)
                Dim x2 As Double = DistributionFunctions.NoncentralTCdf2(tl, df, phi0)
                ctrl.T(0).PowerTrial = 1.0# - (x2 - x1)
                ctrl.T(0).BetaTrial = 1.0# - ctrl.T(0).PowerTrial
        End Select
        ctrl.T(0).ActAlpha = -1.7E+308
        ' Only PowerCalc(groupIndex) is written; every other entry keeps what it held.
        detail.PowerCalc(groupIndex) = ctrl.T(0).PowerTrial
    End Sub


    ''' <summary>
    ''' Computes a normal-approximation power for the difference of two proportions and returns it
    ''' through correlatepower.
    ''' </summary>
    Private Sub ComputeProportionPower(ByVal p1 As Double, ByVal p2 As Double, ByVal delta As Double, ByVal n1 As Double, ByVal n2 As Double, ByVal omega As Double, ByVal K As Integer, ByRef correlatepower As Double)
        Dim zstar, se As Double

        ' Alpha is shared over omega times K - 1 comparisons, so K = 1 or omega = 0 makes the
        ' divisor zero. Example: delta 0.05, omega 1 and K 3 give 0.025. zstar is computed before
        ' any input check.
        Dim theta As Double = delta / (omega * (K - 1))
        zstar = DistributionFunctions.InverseNormalNewtonRefined(theta)

        ' correlatepower stays -1.7E+308 when either sample size is below 1, either proportion
        ' lies outside the open interval 0 to 1, or se is not positive.
        correlatepower = -1.7E+308
        If Not (n1 >= 1 And n2 >= 1) Then Return
        If 0 < p1 AndAlso p1 < 1 AndAlso 0 < p2 AndAlso p2 < 1 Then
            ' Unpooled standard error. Example: p1 0.5, p2 0.3 and n1 = n2 = 50 give Sqrt(0.005 +
            ' 0.0042), about 0.0959, so Zr is about 2.085 + zstar.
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
