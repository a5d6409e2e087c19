' Computes normal-approximation power for comparing each treatment group's proportion against the
' control group (group 1), for several two-proportion test variants. LoadDetailFromMatrix unpacks
' one column of a parameter matrix into the detail record. The compute routines then expand the
' proportion sets into per-group arrays, adjust alpha for multiplicity, derive a critical z, and
' write each comparison's power into detail.PowerCalc, or -1.7E+308 when the approximation is not
' selected. Both records are passed ByRef and mutated in place. detail.PSet, MaxSets and NGroups
' must be filled before computing, and ComputePowerForGroup also needs Ni, NumGroups and a sized
' PowerCalc already in place.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Math

Partial Module PowerCalculator9
    ''' <summary>
    ''' Reads one scenario from a column of a row-indexed matrix: rows 1–4 and 16 are scalar
    ''' settings, and rows 5 through MaxSets are per-set proportions; detail.MaxSets must already be
    ''' set.
    ''' </summary>
    Private Sub LoadDetailFromMatrix(ByRef status1 As Integer, ByRef status2 As Integer, ByRef column As Integer, ByRef result1 As Double, ByRef result2 As Double, ByRef detail As WinRatioTypes.MCcntlPropDetailType, ByRef matrix As Double(,))
        Dim i As Integer

        ' Both status outputs are cleared and both result outputs start at the -1.7E+308 sentinel,
        ' so callers see an empty result until something fills them.
        status1 = 0
        status2 = 0
        result1 = -1.7E+308
        result2 = -1.7E+308

        ' Matrix rows are 1-based here, so the matrix must have at least 16 rows and a valid
        ' column index.
        detail.Power = matrix(1, column)
        detail.Alpha = matrix(2, column)
        detail.N = matrix(3, column)
        detail.NBase = matrix(4, column)
        detail.Delta = matrix(16, column)

        ' ReDim without Preserve discards any earlier PSet contents, and slots 0–4 stay zero
        ' because proportions start at row 5.
        ReDim detail.PSet(detail.MaxSets)

        For i = 5 To detail.MaxSets
            detail.PSet(i) = matrix(i, column)
        Next i
    End Sub
    ''' <summary>
    ''' Recomputes group sizes, flattens the proportion sets into one group list, and for every
    ''' treatment group from 2 to NumGroups stores its approximate power against group 1 in
    ''' detail.PowerCalc.
    ''' </summary>
    Private Sub ComputeGroupPower(ByRef props As WinRatioTypes.MCcntlPropType, ByRef detail As WinRatioTypes.MCcntlPropDetailType)
        Dim tailAlpha, zAlpha, correction, continuityFactor, zAdj As Double
        Dim groupCount, setNo, labelIndex, memberNo, groupNo, treatment As Integer
        Dim nControl, nTreatment, pooledP As Double
        Dim pControl, pTreatment, seNull, seAlt, boundLower, boundUpper, delta, diff As Double
        Dim labels() As String

        ' Called before the sum below, so Ni and NumGroups must come from this call for the total
        ' to match.
        Call LayoutBuilder5.ComputeGroupSizes(5, detail)

        ' Reset first so the total is the sum of the current group sizes only; for example, Ni =
        ' 40, 60, 60 gives N = 160.
        detail.N = 0.0#

        For groupNo = 1 To detail.NumGroups
            detail.N = detail.N + detail.Ni(groupNo)
        Next groupNo

        ' These arrays are rebuilt at NumGroups + 1 slots with index 0 unused, so the sum of
        ' NGroups over sets 5..MaxSets must not exceed NumGroups.
        ReDim detail.P(detail.NumGroups)
        ReDim detail.Gcnt(detail.NumGroups)
        ReDim detail.SetLab(detail.NumGroups)

        ' Element 0 is a placeholder; set number s takes labels(s - 4), so set 5 uses element 1
        ' and set 15 uses element 11, which is the last one.
        labels = New String() {"", _
            StringTable.GetResourceString(1453580), _
            StringTable.GetResourceString(3505), _
            StringTable.GetResourceString(3485), _
            StringTable.GetResourceString(3465), _
            StringTable.GetResourceString(3428), _
            StringTable.GetResourceString(264510), _
            StringTable.GetResourceString(124839), _
            StringTable.GetResourceString(124833), _
            StringTable.GetResourceString(276827), _
            StringTable.GetResourceString(271094), _
            StringTable.GetResourceString(276830)}

        ' labelIndex starts at -1 so the first increment makes it 0 for set 5, keeping labelIndex
        ' equal to setNo - 5.
        groupCount = 0
        labelIndex = -1

        For setNo = 5 To detail.MaxSets
            labelIndex = labelIndex + 1
            ' MultipleTreatmentSets is only incremented here, never reset, so it counts across
            ' every call made on the same detail record.
            If (detail.NGroups(setNo) > 1) Then
                detail.MultipleTreatmentSets = detail.MultipleTreatmentSets + 1
            End If
            ' Each set expands into NGroups(setNo) consecutive groups that share the set's
            ' proportion. With NGroups(5) = 1 and NGroups(6) = 2, group 1 gets PSet(5), and groups
            ' 2 and 3 get PSet(6) with labels suffixed "1" and "2".
            For memberNo = 1 To detail.NGroups(setNo)
                groupCount = groupCount + 1
                detail.P(groupCount) = detail.PSet(setNo)
                detail.SetLab(groupCount) = labels(labelIndex + 1)
                ' Only sets with more than one member get a numeric suffix, so single-member sets
                ' keep the bare label.
                If (detail.NGroups(setNo) > 1) Then
                    detail.SetLab(groupCount) = detail.SetLab(groupCount) + memberNo.ToString
                End If
                detail.Gcnt(groupCount) = detail.NGroups(setNo)
            Next memberNo
        Next setNo

        ' Group 1 is the control and the loop below starts at 2, so PowerCalc(1) stays 0 after
        ' this ReDim.
        ReDim detail.PowerCalc(detail.NumGroups)

        ' 0 keeps alpha, 1 splits it over the NumGroups - 1 comparisons with control, and 2
        ' divides by a supplied count. With alpha 0.05 and 5 groups, option 1 gives 0.0125; any
        ' other option leaves props.AdjAlpha as it was.
        Select Case props.BonferroniOption
            Case 0
                props.AdjAlpha = detail.Alpha
            Case 1
                props.AdjAlpha = detail.Alpha / (detail.NumGroups - 1)
            Case 2
                props.AdjAlpha = detail.Alpha / props.BonferroniValue
        End Select

        detail.AdjAlpha = props.AdjAlpha

        zAdj = DistributionFunctions.InverseNormalNewtonRefined(props.AdjAlpha / detail.Sides)

        ' Options 1 and 2 give complementary probabilities whose quantiles differ only in sign,
        ' and option 3 splits alpha across Sides. With AdjAlpha 0.05 and Sides 2, tailAlpha is
        ' 0.025.
        Select Case props.AltHypo
            Case 1
                tailAlpha = detail.AdjAlpha
            Case 2
                tailAlpha = 1.0# - detail.AdjAlpha
            Case 3
                tailAlpha = detail.AdjAlpha / detail.Sides
        End Select

        ' Taking the absolute value makes zAlpha a positive critical distance regardless of which
        ' tail tailAlpha describes. For a standard normal inverse, 0.025 gives about 1.96 and 0.05
        ' about 1.645.
        zAlpha = DistributionFunctions.InverseNormalNewtonRefined(tailAlpha)
        zAlpha = Math.Abs(zAlpha)

        ' Each treatment is compared only with group 1, never with other treatments.
        For treatment = 2 To detail.NumGroups
            pControl = detail.P(1)
            pTreatment = detail.P(treatment)
            delta = detail.Delta
            nControl = detail.Ni(1)
            nTreatment = detail.Ni(treatment)
            ' The continuity term is half the sum of reciprocal sizes; with nT = nC = 50 it is 0.5
            ' * (0.02 + 0.02) = 0.02. It only takes effect for tests 2 and 3, where
            ' continuityFactor is 1.
            correction = 0.5 * (1.0# / nTreatment + 1.0# / nControl)
            ' The approximation runs when either arm exceeds the exact-power size limit, or when
            ' either flag is nonzero. With Option Strict Off these flags are combined by Or, so
            ' any nonzero value selects this branch.
            If (props.MaxNExactPower < nTreatment Or props.MaxNExactPower < nControl) Or props.ForceApprox Or props.CalcApproxPower Then
                ' The flag records that the approximation replaced an exact calculation because of
                ' sample size rather than because approximate power was requested.
                If props.CalcApproxPower = 0 And (props.MaxNExactPower < nTreatment Or props.MaxNExactPower < nControl) Then
                    props.ApproxUsedForExact = 1
                End If
                ' seNull is the standard error assumed under the null, and seAlt is the one under
                ' the actual proportions. The tests differ in pooling and continuity correction,
                ' and diff is always the observed difference beyond the margin delta.
                Select Case props.WhichTest
                    ' The pooled proportion weights each arm by its size. With nC = 40, pC = 0.3,
                    ' nT = 60 and pT = 0.5, it is (12 + 30) / 100 = 0.42, and this value is used
                    ' for both arms of the null standard error.
                    Case 0
                        pooledP = (nControl * pControl + nTreatment * pTreatment) / (nTreatment + nControl)
                        seNull = PowerCalculator24.ComputeStandardError2(pooledP, pooledP, nTreatment, nControl, -1.0#)
                        seAlt = PowerCalculator24.ComputeStandardError2(pTreatment, pControl, nTreatment, nControl, -1.0#)
                        diff = pTreatment - pControl - delta
                        continuityFactor = 0.0#
                    ' Test 1 uses the unpooled standard error under both hypotheses, so seNull
                    ' equals seAlt.
                    Case 1
                        seNull = PowerCalculator24.ComputeStandardError2(pTreatment, pControl, nTreatment, nControl, -1.0#)
                        seAlt = PowerCalculator24.ComputeStandardError2(pTreatment, pControl, nTreatment, nControl, -1.0#)
                        diff = pTreatment - pControl - delta
                        continuityFactor = 0.0#
                    ' Tests 2 and 3 repeat tests 0 and 1 but set continuityFactor to 1, which
                    ' shrinks the effective difference by the correction term.
                    Case 2
                        pooledP = (nControl * pControl + nTreatment * pTreatment) / (nTreatment + nControl)
                        seNull = PowerCalculator24.ComputeStandardError2(pooledP, pooledP, nTreatment, nControl, -1.0#)
                        seAlt = PowerCalculator24.ComputeStandardError2(pTreatment, pControl, nTreatment, nControl, -1.0#)
                        diff = pTreatment - pControl - delta
                        continuityFactor = 1.0#
                    Case 3
                        seNull = PowerCalculator24.ComputeStandardError2(pTreatment, pControl, nTreatment, nControl, -1.0#)
                        seAlt = PowerCalculator24.ComputeStandardError2(pTreatment, pControl, nTreatment, nControl, -1.0#)
                        diff = pTreatment - pControl - delta
                        continuityFactor = 1.0#
                    Case Else
                        ' For test 4 and above, the two null proportions come from
                        ' SolveOddsRatioBounds, which is given delta and the observed proportions,
                        ' instead of from pooling.
                        PowerCalculator24.SolveOddsRatioBounds(0, nTreatment, nControl, pTreatment, pControl, delta, boundLower, boundUpper)
                        seNull = PowerCalculator24.ComputeStandardError2(boundLower, boundUpper, nTreatment, nControl, -1.0#)
                        seAlt = PowerCalculator24.ComputeStandardError2(pTreatment, pControl, nTreatment, nControl, -1.0#)
                        diff = pTreatment - pControl - delta
                        continuityFactor = 0.0#
                        ' Test 6 scales the null standard error by sqrt(N / (N - 1)) over both
                        ' arms; with 100 subjects the factor is sqrt(100 / 99), about 1.005.
                        If props.WhichTest = 6 Then
                            seNull = seNull * Math.Sqrt(Math.Abs(((nTreatment + nControl) / (nTreatment + nControl - 1))))
                        End If
                End Select
                ' Option 1 is the upper tail. With diff 0.1, seNull and seAlt 0.05, zAlpha 1.645
                ' and no correction, the argument is (0.1 - 0.08225) / 0.05 = 0.355, giving power
                ' of about 0.64. Option 2 mirrors this in the lower tail, and any other value adds
                ' both tails.
                Select Case props.AltHypo
                    Case 1
                        ' props.T(WhichTest) is overwritten for each treatment, so after the loop
                        ' it holds the last comparison only; per-group results live in PowerCalc.
                        With props.T(props.WhichTest)
                            .PowerTrial = DistributionFunctions.NormalCdf2((diff - continuityFactor * correction - zAlpha * seNull) / seAlt)
                        End With
                        props.T(props.WhichTest).BetaTrial = 1.0# - props.T(props.WhichTest).PowerTrial
                    ' Here the beta term is the normal probability of the upper-shifted statistic,
                    ' and power is its complement, which measures the lower tail.
                    Case 2
                        With props.T(props.WhichTest)
                            .BetaTrial = DistributionFunctions.NormalCdf2((diff + continuityFactor * correction + zAlpha * seNull) / seAlt)
                        End With
                        props.T(props.WhichTest).PowerTrial = 1.0# - props.T(props.WhichTest).BetaTrial
                    Case Else
                        With props.T(props.WhichTest)
                            .PowerTrial = DistributionFunctions.NormalCdf2((diff - continuityFactor * correction - zAlpha * seNull) / seAlt) + 1.0# - DistributionFunctions.NormalCdf2((diff + continuityFactor * correction + zAlpha * seNull) / seAlt)
                        End With
                        props.T(props.WhichTest).BetaTrial = 1.0# - props.T(props.WhichTest).PowerTrial
                End Select
                ' The sentinel marks that no actual alpha comes out of the normal approximation.
                props.T(props.WhichTest).ActAlpha = -1.7E+308
                detail.PowerCalc(treatment) = props.T(props.WhichTest).PowerTrial
            Else
                ' The sentinel marks that power for this pair is not computed here; it is left for
                ' the exact path.
                detail.PowerCalc(treatment) = -1.7E+308
            End If
        Next treatment
    End Sub
    ''' <summary>
    ''' Follows the same steps as ComputeGroupPower, including re-deriving group sizes, rebuilding
    ''' the arrays and accumulating MultipleTreatmentSets, and writes the same fields.
    ''' </summary>
    Private Sub ComputeGroupPowerSecond(ByRef props As WinRatioTypes.MCcntlPropType, ByRef detail As WinRatioTypes.MCcntlPropDetailType)
        Dim tailAlpha, zAlpha, correction, continuityFactor, zAdj As Double
        Dim groupCount, setNo, labelIndex, memberNo, groupNo, treatment As Integer
        Dim nControl, nTreatment, pooledP As Double
        Dim pControl, pTreatment, seNull, seAlt, boundLower, boundUpper, delta, diff As Double
        Dim labels() As String

        Call LayoutBuilder5.ComputeGroupSizes(5, detail)

        detail.N = 0.0#

        For groupNo = 1 To detail.NumGroups
            detail.N = detail.N + detail.Ni(groupNo)
        Next groupNo

        ReDim detail.P(detail.NumGroups)
        ReDim detail.Gcnt(detail.NumGroups)
        ReDim detail.SetLab(detail.NumGroups)

        labels = New String() {"", _
            StringTable.GetResourceString(1453580), _
            StringTable.GetResourceString(3505), _
            StringTable.GetResourceString(3485), _
            StringTable.GetResourceString(3465), _
            StringTable.GetResourceString(3428), _
            StringTable.GetResourceString(264510), _
            StringTable.GetResourceString(124839), _
            StringTable.GetResourceString(124833), _
            StringTable.GetResourceString(276827), _
            StringTable.GetResourceString(271094), _
            StringTable.GetResourceString(276830)}

        groupCount = 0
        labelIndex = -1

        For setNo = 5 To detail.MaxSets
            labelIndex = labelIndex + 1
            If (detail.NGroups(setNo) > 1) Then
                detail.MultipleTreatmentSets = detail.MultipleTreatmentSets + 1
            End If
            For memberNo = 1 To detail.NGroups(setNo)
                groupCount = groupCount + 1
                detail.P(groupCount) = detail.PSet(setNo)
                detail.SetLab(groupCount) = labels(labelIndex + 1)
                If (detail.NGroups(setNo) > 1) Then
                    detail.SetLab(groupCount) = detail.SetLab(groupCount) + memberNo.ToString
                End If
                detail.Gcnt(groupCount) = detail.NGroups(setNo)
            Next memberNo
        Next setNo

        ReDim detail.PowerCalc(detail.NumGroups)

        Select Case props.BonferroniOption
            Case 0
                props.AdjAlpha = detail.Alpha
            Case 1
                ' If NumGroups is 1 this divides by zero, giving an infinite or undefined adjusted
                ' alpha; with 3 groups, alpha 0.05 becomes 0.025.
                props.AdjAlpha = detail.Alpha / (detail.NumGroups - 1)
            Case 2
                props.AdjAlpha = detail.Alpha / props.BonferroniValue
        End Select

        detail.AdjAlpha = props.AdjAlpha

        zAdj = DistributionFunctions.InverseNormalNewtonRefined(props.AdjAlpha / detail.Sides)

        Select Case props.AltHypo
            Case 1
                tailAlpha = detail.AdjAlpha
            Case 2
                tailAlpha = 1.0# - detail.AdjAlpha
            Case 3
                tailAlpha = detail.AdjAlpha / detail.Sides
        End Select

        zAlpha = DistributionFunctions.InverseNormalNewtonRefined(tailAlpha)
        zAlpha = Math.Abs(zAlpha)

        For treatment = 2 To detail.NumGroups
            pControl = detail.P(1)
            pTreatment = detail.P(treatment)
            delta = detail.Delta
            nControl = detail.Ni(1)
            nTreatment = detail.Ni(treatment)
            correction = 0.5 * (1.0# / nTreatment + 1.0# / nControl)
            ' The same approximation gate as above: a size limit of 100 with arms of 80 and 120
            ' takes this branch even with both flags at zero.
            If (props.MaxNExactPower < nTreatment Or props.MaxNExactPower < nControl) Or props.ForceApprox Or props.CalcApproxPower Then
                If props.CalcApproxPower = 0 And (props.MaxNExactPower < nTreatment Or props.MaxNExactPower < nControl) Then
                    props.ApproxUsedForExact = 1
                End If
                Select Case props.WhichTest
                    Case 0
                        pooledP = (nControl * pControl + nTreatment * pTreatment) / (nTreatment + nControl)
                        seNull = PowerCalculator24.ComputeStandardError2(pooledP, pooledP, nTreatment, nControl, -1.0#)
                        seAlt = PowerCalculator24.ComputeStandardError2(pTreatment, pControl, nTreatment, nControl, -1.0#)
                        diff = pTreatment - pControl - delta
                        continuityFactor = 0.0#
                    Case 1
                        seNull = PowerCalculator24.ComputeStandardError2(pTreatment, pControl, nTreatment, nControl, -1.0#)
                        seAlt = PowerCalculator24.ComputeStandardError2(pTreatment, pControl, nTreatment, nControl, -1.0#)
                        diff = pTreatment - pControl - delta
                        continuityFactor = 0.0#
                    Case 2
                        pooledP = (nControl * pControl + nTreatment * pTreatment) / (nTreatment + nControl)
                        seNull = PowerCalculator24.ComputeStandardError2(pooledP, pooledP, nTreatment, nControl, -1.0#)
                        seAlt = PowerCalculator24.ComputeStandardError2(pTreatment, pControl, nTreatment, nControl, -1.0#)
                        diff = pTreatment - pControl - delta
                        continuityFactor = 1.0#
                    Case 3
                        seNull = PowerCalculator24.ComputeStandardError2(pTreatment, pControl, nTreatment, nControl, -1.0#)
                        seAlt = PowerCalculator24.ComputeStandardError2(pTreatment, pControl, nTreatment, nControl, -1.0#)
                        diff = pTreatment - pControl - delta
                        continuityFactor = 1.0#
                    Case Else
                        PowerCalculator24.SolveOddsRatioBounds(0, nTreatment, nControl, pTreatment, pControl, delta, boundLower, boundUpper)
                        seNull = PowerCalculator24.ComputeStandardError2(boundLower, boundUpper, nTreatment, nControl, -1.0#)
                        seAlt = PowerCalculator24.ComputeStandardError2(pTreatment, pControl, nTreatment, nControl, -1.0#)
                        diff = pTreatment - pControl - delta
                        continuityFactor = 0.0#
                        If props.WhichTest = 6 Then
                            seNull = seNull * Math.Sqrt(Math.Abs(((nTreatment + nControl) / (nTreatment + nControl - 1))))
                        End If
                End Select
                ' Each comparison writes both PowerTrial and BetaTrial so they always sum to 1.
                Select Case props.AltHypo
                    Case 1
                        With props.T(props.WhichTest)
                            .PowerTrial = DistributionFunctions.NormalCdf2((diff - continuityFactor * correction - zAlpha * seNull) / seAlt)
                        End With
                        props.T(props.WhichTest).BetaTrial = 1.0# - props.T(props.WhichTest).PowerTrial
                    Case 2
                        With props.T(props.WhichTest)
                            .BetaTrial = DistributionFunctions.NormalCdf2((diff + continuityFactor * correction + zAlpha * seNull) / seAlt)
                        End With
                        props.T(props.WhichTest).PowerTrial = 1.0# - props.T(props.WhichTest).BetaTrial
                    Case Else
                        With props.T(props.WhichTest)
                            .PowerTrial = DistributionFunctions.NormalCdf2((diff - continuityFactor * correction - zAlpha * seNull) / seAlt) + 1.0# - DistributionFunctions.NormalCdf2((diff + continuityFactor * correction + zAlpha * seNull) / seAlt)
                        End With
                        props.T(props.WhichTest).BetaTrial = 1.0# - props.T(props.WhichTest).PowerTrial
                End Select
                props.T(props.WhichTest).ActAlpha = -1.7E+308
                detail.PowerCalc(treatment) = props.T(props.WhichTest).PowerTrial
            Else
                detail.PowerCalc(treatment) = -1.7E+308
            End If
        Next treatment
    End Sub
    ''' <summary>
    ''' Computes approximate power for the single comparison of group groupIndex against group 1. It
    ''' does not call ComputeGroupSizes or ReDim PowerCalc, so Ni, NumGroups and PowerCalc must
    ''' already be valid, for example from an earlier ComputeGroupPower call.
    ''' </summary>
    Private Sub ComputePowerForGroup(ByRef groupIndex As Integer, ByRef props As WinRatioTypes.MCcntlPropType, ByRef detail As WinRatioTypes.MCcntlPropDetailType)
        Dim tailAlpha, delta, correction, continuityFactor As Double
        Dim groupCount, labelIndex, setNo, memberNo As Integer
        Dim pControl, nControl, pTreatment, nTreatment, power, zAlpha, diff As Double
        Dim zAdj As Double
        Dim pooledP, seNull, seAlt, boundLower, boundUpper As Double
        Dim labels() As String

        ' N here is the total of the compared pair only, not of all groups; Ni(1) = 40 and Ni(3) =
        ' 60 give 100.
        detail.N = detail.Ni(1) + detail.Ni(groupIndex)

        labels = New String() {"", _
            StringTable.GetResourceString(1453580), _
            StringTable.GetResourceString(3505), _
            StringTable.GetResourceString(3485), _
            StringTable.GetResourceString(3465), _
            StringTable.GetResourceString(3428), _
            StringTable.GetResourceString(264510), _
            StringTable.GetResourceString(124839), _
            StringTable.GetResourceString(124833), _
            StringTable.GetResourceString(276827), _
            StringTable.GetResourceString(271094), _
            StringTable.GetResourceString(276830)}

        groupCount = 0
        labelIndex = -1

        ' P, Gcnt and SetLab are rebuilt from PSet on each call, which also clears any values the
        ' caller had placed in them.
        ReDim detail.P(detail.NumGroups)
        ReDim detail.Gcnt(detail.NumGroups)
        ReDim detail.SetLab(detail.NumGroups)

        For setNo = 5 To detail.MaxSets
            labelIndex = labelIndex + 1
            If (detail.NGroups(setNo) > 1) Then
                detail.MultipleTreatmentSets = detail.MultipleTreatmentSets + 1
            End If
            For memberNo = 1 To detail.NGroups(setNo)
                groupCount = groupCount + 1
                detail.P(groupCount) = detail.PSet(setNo)
                detail.SetLab(groupCount) = labels(labelIndex + 1)
                If (detail.NGroups(setNo) > 1) Then
                    detail.SetLab(groupCount) = detail.SetLab(groupCount) + groupIndex.ToString
                End If
                detail.Gcnt(groupCount) = detail.NGroups(setNo)
            Next memberNo
        Next setNo

        ' Multiplicity still uses the full NumGroups even though only one pair is evaluated, so
        ' the adjusted alpha matches the all-groups routines.
        Select Case props.BonferroniOption
            Case 0
                props.AdjAlpha = detail.Alpha
            Case 1
                props.AdjAlpha = detail.Alpha / (detail.NumGroups - 1)
            Case 2
                props.AdjAlpha = detail.Alpha / props.BonferroniValue
        End Select

        detail.AdjAlpha = props.AdjAlpha

        zAdj = DistributionFunctions.InverseNormalNewtonRefined(props.AdjAlpha / detail.Sides)

        Select Case props.AltHypo
            Case 1
                tailAlpha = detail.AdjAlpha
            Case 2
                tailAlpha = 1.0# - detail.AdjAlpha
            Case 3
                tailAlpha = detail.AdjAlpha / detail.Sides
        End Select

        zAlpha = DistributionFunctions.InverseNormalNewtonRefined(tailAlpha)
        zAlpha = Math.Abs(zAlpha)
        ' groupIndex must be between 2 and NumGroups for these lookups and the PowerCalc write to
        ' stay in range and to mean a treatment rather than the control.
        pControl = detail.P(1)
        pTreatment = detail.P(groupIndex)
        delta = detail.Delta
        nControl = detail.Ni(1)
        nTreatment = detail.Ni(groupIndex)
        correction = 0.5 * (1.0# / nTreatment + 1.0# / nControl)
        ' power starts at the sentinel, so any path that skips the calculation still stores
        ' -1.7E+308.
        power = -1.7E+308
        ' The same gating as the all-groups routines, and the flag is set on the shared props
        ' record.
        If (props.MaxNExactPower < nTreatment Or props.MaxNExactPower < nControl) Or props.ForceApprox Or props.CalcApproxPower Then
            If props.CalcApproxPower = 0 And (props.MaxNExactPower < nTreatment Or props.MaxNExactPower < nControl) Then
                props.ApproxUsedForExact = 1
            End If
            Select Case props.WhichTest
                Case 0
                    pooledP = (nControl * pControl + nTreatment * pTreatment) / (nTreatment + nControl)
                    seNull = PowerCalculator24.ComputeStandardError2(pooledP, pooledP, nTreatment, nControl, -1.0#)
                    seAlt = PowerCalculator24.ComputeStandardError2(pTreatment, pControl, nTreatment, nControl, -1.0#)
                    diff = pTreatment - pControl - delta
                    continuityFactor = 0.0#
                Case 1
                    seNull = PowerCalculator24.ComputeStandardError2(pTreatment, pControl, nTreatment, nControl, -1.0#)
                    seAlt = PowerCalculator24.ComputeStandardError2(pTreatment, pControl, nTreatment, nControl, -1.0#)
                    diff = pTreatment - pControl - delta
                    continuityFactor = 0.0#
                Case 2
                    pooledP = (nControl * pControl + nTreatment * pTreatment) / (nTreatment + nControl)
                    seNull = PowerCalculator24.ComputeStandardError2(pooledP, pooledP, nTreatment, nControl, -1.0#)
                    seAlt = PowerCalculator24.ComputeStandardError2(pTreatment, pControl, nTreatment, nControl, -1.0#)
                    diff = pTreatment - pControl - delta
                    continuityFactor = 1.0#
                Case 3
                    seNull = PowerCalculator24.ComputeStandardError2(pTreatment, pControl, nTreatment, nControl, -1.0#)
                    seAlt = PowerCalculator24.ComputeStandardError2(pTreatment, pControl, nTreatment, nControl, -1.0#)
                    diff = pTreatment - pControl - delta
                    continuityFactor = 1.0#
                Case Else
                    PowerCalculator24.SolveOddsRatioBounds(0, nTreatment, nControl, pTreatment, pControl, delta, boundLower, boundUpper)
                    seNull = PowerCalculator24.ComputeStandardError2(boundLower, boundUpper, nTreatment, nControl, -1.0#)
                    seAlt = PowerCalculator24.ComputeStandardError2(pTreatment, pControl, nTreatment, nControl, -1.0#)
                    diff = pTreatment - pControl - delta
                    continuityFactor = 0.0#
                    If props.WhichTest = 6 Then
                        seNull = seNull * Math.Sqrt(Math.Abs(((nTreatment + nControl) / (nTreatment + nControl - 1))))
                    End If
            End Select
            ' Unlike the other routines, power is kept in a local variable and props.T is not
            ' touched, so trial fields and ActAlpha keep their earlier values.
            Select Case props.AltHypo
                Case 1
                    power = DistributionFunctions.NormalCdf2((diff - continuityFactor * correction - zAlpha * seNull) / seAlt)
                Case 2
                    ' The lower-tail power is the complement of the shifted normal probability,
                    ' which equals 1 - BetaTrial in the loop versions.
                    power = 1.0# - DistributionFunctions.NormalCdf2((diff + continuityFactor * correction + zAlpha * seNull) / seAlt)
                Case Else
                    power = DistributionFunctions.NormalCdf2((diff - continuityFactor * correction - zAlpha * seNull) / seAlt) + 1.0# - DistributionFunctions.NormalCdf2((diff + continuityFactor * correction + zAlpha * seNull) / seAlt)
            End Select
            ' Only the slot for groupIndex is written, and the other PowerCalc entries keep their
            ' earlier values.
            detail.PowerCalc(groupIndex) = power
        Else
            power = -1.7E+308
            detail.PowerCalc(groupIndex) = power
        End If
    End Sub
End Module
