' Computes the power of comparing each treatment group's proportion with the control group's
' proportion (group 1), allowing for a cluster design effect and a multiplicity-adjusted alpha.
' LoadSetupValues copies one column of a setup matrix into the shared details record.
' ComputeDetailPower expands the per-set values into per-group arrays and fills PowerCalc for
' every group against the control. ComputeGroupPowerAt repeats that expansion for a single group
' index and adds an optional correction term and a two-sided case. It writes into PowerCalc
' without allocating it, so that array must already be sized, for example by an earlier
' ComputeDetailPower call. Both power routines leave their last trial power and beta in
' props.T(WhichTest).
Imports System.Math

Partial Module PowerCalculator5

    ''' <summary>
    ''' Copies one column of setup into details: row 1 is power, 2 is alpha, 3 is both KTot and N, 4
    ''' is KBase (also NBase), 16 is M, 17 is ICC, 18 is Delta, and rows 5 to MaxSets are per-set
    ''' proportions. setup needs at least 18 rows and MaxSets rows, and column is only read.
    ''' </summary>
    Private Sub LoadSetupValues( _
        ByRef index As Integer, _
        ByRef flag As Integer, _
        ByRef column As Integer, _
        ByRef lowerBound As Double, _
        ByRef upperBound As Double, _
        ByRef details As WinRatioTypes.MCcntlPropDetailType, _
        ByRef setup(,) As Double)

        index = 0
        flag = 0
        ' -1.7E+308 is close to the most negative Double, so both bounds start below any real
        ' value they might be compared with.
        lowerBound = -1.7E+308
        upperBound = -1.7E+308
        With details
            .Power = setup(1, column)
            .Alpha = setup(2, column)
            .KTot = setup(3, column)
            .N = setup(3, column)
            .KBase = setup(4, column)
            .NBase = .KBase
            .Delta = setup(18, column)
            .M = setup(16, column)
            .ICC = setup(17, column)

            ' The ReDim clears PSet, so entries 0 to 4 stay zero and only 5 to MaxSets come from
            ' the matrix. This is why the set loops below start at 5.
            ReDim .PSet(.MaxSets)
            For i As Integer = 5 To .MaxSets
                .PSet(i) = setup(i, column)
            Next

        End With
    End Sub

    ''' <summary>
    ''' Compares each group J from 2 to NumGroups with group 1 and stores the result in
    ''' PowerCalc(J). PowerCalc(1) stays zero after the ReDim. Group sizes are recomputed first, and
    ''' Ki is then copied from the resulting Ni.
    ''' </summary>
    Private Sub ComputeDetailPower( _
        ByRef props As WinRatioTypes.MCcntlPropType, _
        ByRef details As WinRatioTypes.MCcntlPropDetailType)

        Dim i As Integer, j As Integer, k As Integer, e As Integer
        Dim b As Double, P1 As Double, p2 As Double, TrueDiff As Double, VT As Double, _
        ICC As Double, Nsum As Double, Ni As Double, Nj As Double, RVif As Double, Alpha2 As Double, _
        Delta2 As Double, NumGroups As Integer, StdErr As Double, ZValue As Double, Stderr1 As Double, Zvalue1 As Double
        Dim K1 As Double, K2 As Double

        details.NBase = details.KBase
        LayoutBuilder5.ComputeGroupSizes(5, details)
        details.KTot = 0.0#

        ReDim details.Ki(details.NumGroups)
        ' KTot is rebuilt as the sum of the group sizes, replacing the row 3 value. For example,
        ' Ni of 40, 30 and 30 gives a KTot of 100.
        For i = 1 To details.NumGroups 'save K as KTot/3 is N1,N2,N3 are each N/3
            details.Ki(i) = details.Ni(i)
            details.KTot = details.KTot + details.Ki(i)
        Next i

        'get label for set
        Dim t(11) As String
        ' Set c+1 takes label t(c+1), so set 5 gets t(1). With 11 labels, a MaxSets above 15 would
        ' index past this table.
        t(0) = ""
        t(1) = StringTable.GetResourceString(1453580)
        t(2) = StringTable.GetResourceString(3505)
        t(3) = StringTable.GetResourceString(3485)
        t(4) = StringTable.GetResourceString(3465)
        t(5) = StringTable.GetResourceString(3428)
        t(6) = StringTable.GetResourceString(264510)
        t(7) = StringTable.GetResourceString(124839)
        t(8) = StringTable.GetResourceString(124833)
        t(9) = StringTable.GetResourceString(276827)
        t(10) = StringTable.GetResourceString(271094)
        t(11) = StringTable.GetResourceString(276830)

        e = 0 'for P(e) and Ni(e)
        ReDim details.P(details.NumGroups)
        ReDim details.Mi(details.NumGroups)
        ReDim details.NSi(details.NumGroups)
        ReDim details.Gcnt(details.NumGroups)
        ReDim details.SetLab(details.NumGroups)
        ' c counts sets from 0 while i counts from 5. e counts groups across all sets, so the sum
        ' of NGroups(5..MaxSets) must not exceed NumGroups, or P, Mi, NSi, Gcnt and SetLab
        ' overflow.
        Dim c As Integer = -1
        details.NSi(0) = 0.0#
        For i = 5 To details.MaxSets
            c = c + 1
            If details.NGroups(i) > 1 Then details.MultipleTreatmentSets = details.MultipleTreatmentSets + 1
            For j = 1 To details.NGroups(i)
                e = e + 1
                details.P(e) = details.PSet(i) 'allows PSet(1) to be used as control prop
                details.Mi(e) = details.MSet(i)
                ' An MSet value of -1 means the set uses the common cluster size M.
                If details.Mi(e) = -1 Then details.Mi(e) = details.M
                ' NSi is the raw observation count, clusters times cluster size: Ki 20 and Mi 5
                ' give 100. NSi(0) accumulates the total over all groups.
                details.NSi(e) = details.Mi(e) * details.Ki(e) 'allow for interaction of design effect(cluster or multiple obs) with sample size
                details.NSi(0) += details.NSi(e)
                details.SetLab(e) = t(c + 1)
                If details.NGroups(i) > 1 Then details.SetLab(e) = details.SetLab(e) + j.ToString()
                details.Gcnt(e) = details.NGroups(i)
            Next j
        Next i

        'adjust alpha for multiplicity
        ReDim details.PowerCalc(details.NumGroups)
        ' Option 1 divides alpha by the number of comparisons with the control: alpha 0.05 with 3
        ' groups gives 0.025. Option 2 divides by a user value. Any other option leaves AdjAlpha
        ' as props already held it.
        Select Case props.BonferroniOption
            Case 0
                props.AdjAlpha = details.Alpha
            Case 1
                props.AdjAlpha = details.Alpha / (details.NumGroups - 1)
            Case 2
                props.AdjAlpha = details.Alpha / props.BonferroniValue
        End Select
        details.AdjAlpha = props.AdjAlpha
        Select Case props.AltHypo
            Case 1
                b = details.AdjAlpha '               ----get Zvalue to be used in power calculation----
            Case 2
                b = 1 - details.AdjAlpha
            Case 3
                b = details.AdjAlpha / details.Sides
        End Select
        ' Abs makes the tail direction irrelevant, since symmetric quantiles such as b = 0.05 and
        ' b = 0.95 give the same magnitude. AltHypo 3 with Sides 2 halves alpha first.
        ZValue = DistributionFunctions.InverseNormalNewtonRefined(b)
        ZValue = Abs(ZValue)
        ' Group 1 is always the control, and each J is compared only with it, never with another
        ' treatment group.
        For J = 2 To details.NumGroups '                                  initial comparison is set 1 to set 2(j=2) 

            P1 = details.P(1)
            p2 = details.P(J)
            Delta2 = details.Delta
            ' The design effect 1 + (m - 1) * ICC uses group J's cluster size for group J, and the
            ' control's own cluster size for the control. For example, m = 5 and
            ' ICC = 0.1 give 1.4, and 140 observations count as 100.
            ICC = (1 + (details.Mi(J) - 1) * details.ICC)
            ' Dividing raw counts by the design effect gives effective sizes. A cluster size of 1
            ' leaves the count unchanged whatever the ICC is.
            Ni = details.NSi(1) / (1 + (details.Mi(1) - 1) * details.ICC)
            Nj = details.NSi(J) / ICC
            VT = 0.5 * (1 / Nj + 1 / Ni)
            Select Case props.WhichTest
                Case 0
                    ' The pooled proportion is weighted by effective size: Ni = Nj = 100 with P1
                    ' 0.3 and p2 0.5 gives 0.4. StdErr uses it as the null spread, while Stderr1
                    ' uses the two separate proportions.
                    K1 = (Ni * P1 + Nj * p2) / (Nj + Ni)
                    K2 = K1
                    StdErr = PowerCalculator24.ComputeStandardError2(K2, K2, Nj, Ni, -1.0#)
                    Stderr1 = PowerCalculator24.ComputeStandardError2(p2, P1, Nj, Ni, -1.0#)
                    ' Subtracting Delta moves the hypothesis boundary. With Delta 0 this is a
                    ' plain difference.
                    TrueDiff = p2 - P1 - Delta2
                    Alpha2 = 0.0#
                Case 1
                    StdErr = PowerCalculator24.ComputeStandardError2(p2, P1, Nj, Ni, -1.0#)
                    Stderr1 = PowerCalculator24.ComputeStandardError2(p2, P1, Nj, Ni, -1.0#)
                    TrueDiff = p2 - P1 - Delta2
                    Alpha2 = 0.0#
                Case Else
                    ' For any other test code, SolveOddsRatioBounds fills K1 and K2 by reference,
                    ' and these replace the pooled value in the null standard error.
                    PowerCalculator24.SolveOddsRatioBounds(0, Nj, Ni, p2, P1, Delta2, K1, K2)
                    StdErr = PowerCalculator24.ComputeStandardError2(K1, K2, Nj, Ni, -1.0#)
                    Stderr1 = PowerCalculator24.ComputeStandardError2(p2, P1, Nj, Ni, -1.0#)
                    TrueDiff = p2 - P1 - Delta2
                    Alpha2 = 0.0#
            End Select

            Select Case props.AltHypo
                Case 1
                    With props.T(props.WhichTest) '             ----Compute Trial Power----
                        ' The argument is (TrueDiff - Z*StdErr)/Stderr1. For example, TrueDiff
                        ' 0.2, Z*StdErr 0.1 and Stderr1 0.05 give 2. AltHypo 3 matches neither
                        ' case, so PowerCalc(J) then receives the PowerTrial that props.T already
                        ' held.
                        .PowerTrial = DistributionFunctions.NormalCdf2((TrueDiff - ZValue * StdErr) / Stderr1)
                        props.T(props.WhichTest).BetaTrial = 1 - props.T(props.WhichTest).PowerTrial
                    End With
                Case 2
                    With props.T(props.WhichTest) '              ----Compute Trial Power----
                        ' Here beta is computed first and power is its complement. A negative
                        ' TrueDiff lowers the argument and so raises power.
                        .BetaTrial = DistributionFunctions.NormalCdf2((TrueDiff + ZValue * StdErr) / Stderr1)
                        props.T(props.WhichTest).PowerTrial = 1 - props.T(props.WhichTest).BetaTrial
                    End With
            End Select

            'power calc for all setup 
            details.PowerCalc(J) = _
            props.T(props.WhichTest).PowerTrial
        Next J

    End Sub

    ''' <summary>
    ''' Rebuilds the per-group arrays as ComputeDetailPower does, but without recomputing group
    ''' sizes, then computes power for group index against group 1 only. PowerCalc is not resized
    ''' here, so it must already hold an index entry. An index of 1 would compare the control with
    ''' itself, giving a TrueDiff of -Delta.
    ''' </summary>
    Private Sub ComputeGroupPowerAt( _
        ByRef index As Integer, _
        ByRef props As WinRatioTypes.MCcntlPropType, _
        ByRef details As WinRatioTypes.MCcntlPropDetailType)

        Dim Alpha1 As Double, Stdev As Double, Stdev1 As Double, numsets As Integer, P1 As Double, p2 As Double
        Dim Pooled As Double, ICC As Double, Nsum As Double, Ni As Double, Nj As Double, RV As Double, RV2 As Double
        Dim RVInterface As Double, NumGroups As Integer, Npts As Integer, Alpha2 As Double
        Dim i As Integer, e As Integer, j As Integer, Delta2 As Double, K As Integer
        Dim b As Double, b1 As Double, IN5 As Integer, ZValue As Double, TermPassed As Byte
        Dim YMin As Double, YMax As Double, K1 As Double, K2 As Double, TrueDiff As Double
        Dim StdErr As Double, Stderr1 As Double

        details.KTot = 0.0#
        ReDim details.Ki(details.NumGroups)
        For i = 1 To details.NumGroups 'save K as KTot/3 is N1,N2,N3 are each N/3
            details.Ki(i) = details.Ni(i)
            details.KTot = details.KTot + details.Ki(i)
        Next i

        'get label for set
        Dim t(11) As String
        t(0) = ""
        t(1) = StringTable.GetResourceString(1453580)
        t(2) = StringTable.GetResourceString(3505)
        t(3) = StringTable.GetResourceString(3485)
        t(4) = StringTable.GetResourceString(3465)
        t(5) = StringTable.GetResourceString(3428)
        t(6) = StringTable.GetResourceString(264510)
        t(7) = StringTable.GetResourceString(124839)
        t(8) = StringTable.GetResourceString(124833)
        t(9) = StringTable.GetResourceString(276827)
        t(10) = StringTable.GetResourceString(271094)
        t(11) = StringTable.GetResourceString(276830)

        e = 0 'for P(e) and Ni(e)
        ReDim details.P(details.NumGroups)
        ReDim details.Mi(details.NumGroups)
        ReDim details.NSi(details.NumGroups)
        ReDim details.Gcnt(details.NumGroups)
        ReDim details.SetLab(details.NumGroups)
        Dim c As Integer = -1
        details.NSi(0) = 0.0#
        For i = 5 To details.MaxSets
            c = c + 1
            If details.NGroups(i) > 1 Then details.MultipleTreatmentSets = details.MultipleTreatmentSets + 1
            For j = 1 To details.NGroups(i)
                e = e + 1
                details.P(e) = details.PSet(i) 'allows PSet(1) to be used as control prop
                details.Mi(e) = details.MSet(i)
                If details.Mi(e) = -1 Then details.Mi(e) = details.M
                details.NSi(e) = details.Mi(e) * details.Ki(e) 'allow for interaction of design effect(cluster or multiple obs) with sample size
                details.NSi(0) += details.NSi(e)
                details.SetLab(e) = t(c + 1)
                If details.NGroups(i) > 1 Then details.SetLab(e) = details.SetLab(e) + index.ToString()
                details.Gcnt(e) = details.NGroups(i)
            Next j
        Next i

        'adjust alpha for multiplicity
        Select Case props.BonferroniOption
            Case 0
                props.AdjAlpha = details.Alpha
            Case 1
                props.AdjAlpha = details.Alpha / (details.NumGroups - 1)
            Case 2
                props.AdjAlpha = details.Alpha / props.BonferroniValue
        End Select
        details.AdjAlpha = props.AdjAlpha
        Select Case props.AltHypo
            Case 1
                b = details.AdjAlpha '               ----get Zvalue to be used in power calculation----
            Case 2
                b = 1 - details.AdjAlpha
            Case 3
                b = details.AdjAlpha / details.Sides
        End Select
        ZValue = DistributionFunctions.InverseNormalNewtonRefined(b)
        ZValue = Abs(ZValue)

        '                               ----for 1 and 2 tail test(altynative Hypo=1,2)----
        P1 = details.P(1)
        p2 = details.P(index)
        Delta2 = details.Delta
        ' As in ComputeDetailPower, Mi(index) sets the design effect that deflates group index,
        ' and Mi(1) the one that deflates the control.
        ICC = (1 + (details.Mi(index) - 1) * details.ICC)
        Ni = details.NSi(1) / (1 + (details.Mi(1) - 1) * details.ICC)
        Nj = details.NSi(index) / ICC
        ' Pooled is 0.5*(1/Nj + 1/Ni), which is 0.01 for Ni = Nj = 100. It only enters the z
        ' arguments when Alpha2 is 1.
        Pooled = 0.5 * (1 / Nj + 1 / Ni)

        Select Case props.WhichTest
            Case 0
                ' Variance under H0 (pooled)
                K1 = (Ni * P1 + Nj * p2) / (Nj + Ni)
                K2 = K1
                StdErr = PowerCalculator24.ComputeStandardError2(K2, K2, Nj, Ni, -1.0#)
                ' Variance under H1
                Stderr1 = PowerCalculator24.ComputeStandardError2(p2, P1, Nj, Ni, -1.0#)
                TrueDiff = p2 - P1 - Delta2
                Alpha2 = 0.0#
            Case 1
                ' Variance under H1
                StdErr = PowerCalculator24.ComputeStandardError2(p2, P1, Nj, Ni, -1.0#)
                Stderr1 = PowerCalculator24.ComputeStandardError2(p2, P1, Nj, Ni, -1.0#)
                TrueDiff = p2 - P1 - Delta2
                Alpha2 = 0.0#
            Case 2
                ' Variance under H0 (pooled)
                K1 = (Ni * P1 + Nj * p2) / (Nj + Ni)
                K2 = K1
                StdErr = PowerCalculator24.ComputeStandardError2(K2, K2, Nj, Ni, -1.0#)
                ' Variance under H1
                Stderr1 = PowerCalculator24.ComputeStandardError2(p2, P1, Nj, Ni, -1.0#)
                TrueDiff = p2 - P1 - Delta2
                ' Alpha2 works as a switch. Tests 2 and 3 set it to 1 to add the Pooled shift,
                ' while every other test leaves it 0, which matches ComputeDetailPower's formulas.
                Alpha2 = 1.0#
            Case 3
                ' Variance under H1
                StdErr = PowerCalculator24.ComputeStandardError2(p2, P1, Nj, Ni, -1.0#)
                Stderr1 = PowerCalculator24.ComputeStandardError2(p2, P1, Nj, Ni, -1.0#)
                TrueDiff = p2 - P1 - Delta2
                Alpha2 = 1.0#
            Case Else
                PowerCalculator24.SolveOddsRatioBounds(0, Nj, Ni, p2, P1, Delta2, K1, K2)
                StdErr = PowerCalculator24.ComputeStandardError2(K1, K2, Nj, Ni, -1.0#)
                ' Variance under H1
                Stderr1 = PowerCalculator24.ComputeStandardError2(p2, P1, Nj, Ni, -1.0#)
                TrueDiff = p2 - P1 - Delta2
                Alpha2 = 0.0#
        End Select

        Dim ztrial1, ztrial2 As Double

        Select Case props.AltHypo
            Case 1
                With props.T(props.WhichTest)         '             ----Compute Trial Power----
                    ' Subtracting Pooled lowers the argument, so the corrected tests report less
                    ' power. With the earlier numbers and Pooled 0.01, the argument is (0.2 - 0.01
                    ' - 0.1)/0.05 = 1.8 instead of 2.
                    ztrial1 = (TrueDiff - Alpha2 * Pooled - ZValue * StdErr) / Stderr1
                    .PowerTrial = DistributionFunctions.NormalCdf2(ztrial1)
                    props.T(props.WhichTest).BetaTrial = 1 - props.T(props.WhichTest).PowerTrial
                End With
            Case 2
                With props.T(props.WhichTest)          '             ----Compute Trial Power----
                    ztrial2 = (TrueDiff + Alpha2 * Pooled + ZValue * StdErr) / Stderr1
                    .BetaTrial = DistributionFunctions.NormalCdf2(ztrial2)
                    props.T(props.WhichTest).PowerTrial = 1 - props.T(props.WhichTest).BetaTrial
                End With
            ' Any AltHypo other than 1 or 2, including 3, adds both tails: the lower-tail area
            ' from ztrial1 plus one minus the value at ztrial2. In that case ZValue came from
            ' AdjAlpha divided by Sides.
            Case Else
                With props.T(props.WhichTest)         '             ----Compute Trial Power----
                    ztrial1 = (TrueDiff - Alpha2 * Pooled - ZValue * StdErr) / Stderr1
                    ztrial2 = (TrueDiff + Alpha2 * Pooled + ZValue * StdErr) / Stderr1
                    .PowerTrial = DistributionFunctions.NormalCdf2(ztrial1) + 1.0 - DistributionFunctions.NormalCdf2(ztrial2)
                    props.T(props.WhichTest).BetaTrial = 1 - props.T(props.WhichTest).PowerTrial
                End With
        End Select
        'power calc for all setup 
        details.PowerCalc(index) = props.T(props.WhichTest).PowerTrial
    End Sub

End Module
