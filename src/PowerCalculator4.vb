' Computes Cox-regression power for each treatment group against group 1 and searches for the
' sample sizes that reach a target power. Treatment sets occupy indices 5 through MaxSets, and
' each set expands into NGroups consecutive groups that share its hazard ratio, event proportion
' and label. SearchSampleSize works on a clone of the detail record. NextSampleSizeStep proposes a
' trial size, CalculateGroupPowers or CalculateSinglePower fills PowerCalc through
' CalculateCoxPower, and PowerSearchStep.UpdateBoundsFromParms receives the loop record until its
' bounds meet or Finish is set. Only after the search is the clone copied back into the caller's
' record.
Partial Module PowerCalculator4

    ''' <summary>
    ''' Fills a detail record from one column of a results matrix and resets the search state passed
    ''' in. Rows 1 to 4 give Power, Alpha, N and NBase, row 17 gives NIM, rows 5 to MaxSets give the
    ''' per-set values, and row 16 is the fallback event proportion.
    ''' </summary>
    Private Sub LoadDetailFromMatrix(ByRef iter As Integer, ByRef finish As Integer, ByRef column As Integer, ByRef lower As Double, ByRef upper As Double, ByRef detail As WinRatioTypes.MCcntlPropDetailType, ByRef matrix As Double(,))
        iter = 0
        finish = 0
        ' Both bounds start near the most negative Double, the same starting value
        ' CalculateTwoProportionPower gives power before it has a result.
        lower = -1.7E+308
        upper = -1.7E+308
        detail.Power = matrix(1, column)
        detail.Alpha = matrix(2, column)
        detail.N = matrix(3, column)
        detail.NBase = matrix(4, column)
        detail.NIM = matrix(17, column)
        ' ReDim discards earlier PSet contents, and slots below 5 stay zero because only
        ' treatment-set rows are copied; e.g. MaxSets = 8 copies rows 5 to 8 into PSet(5) to
        ' PSet(8).
        ReDim detail.PSet(detail.MaxSets)
        Dim i As Integer
        For i = 5 To detail.MaxSets
            detail.PSet(i) = matrix(i, column)
            ' Only a negative event proportion is replaced by row 16, so values of zero or more
            ' already in PevSet are kept.
            If detail.PevSet(i) < 0.0 Then
                detail.PevSet(i) = matrix(16, column)
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Expands treatment sets into groups, applies the chosen multiplicity adjustment to alpha, and
    ''' fills PowerCalc(2) through PowerCalc(NumGroups) with each group's power against group 1.
    ''' </summary>
    Private Sub CalculateGroupPowers(ByRef prop As WinRatioTypes.MCcntlPropType, ByRef detail As WinRatioTypes.MCcntlPropDetailType)
        Dim groupIndex As Integer
        Dim labels() As String
        Dim setNum As Integer
        Dim g As Integer
        Dim setIndex As Integer
        Dim i As Integer
        Dim j As Integer
        Dim cox As WinRatioTypes.CoxRegType

        ' Group sizes are set first and N is then re-derived as the sum of Ni(1) to Ni(NumGroups),
        ' so any N the caller wrote is replaced.
        LayoutBuilder5.ComputeGroupSizes(5, detail)
        detail.N = 0.0
        For g = 1 To detail.NumGroups
            detail.N = detail.N + detail.Ni(g)
        Next g

        ' Slot 0 is unused; setNum starts at -1, so the first set (index 5) takes labels(1), the
        ' second labels(2), and so on.
        labels = {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}
        groupIndex = 0
        ' ReDim clears these arrays, so every group's values come only from the expansion below.
        ReDim detail.P(detail.NumGroups)
        ReDim detail.Pevi(detail.NumGroups)
        ReDim detail.Gcnt(detail.NumGroups)
        ReDim detail.SetLab(detail.NumGroups)
        setNum = -1
        For setIndex = 5 To detail.MaxSets
            setNum = setNum + 1
            If detail.NGroups(setIndex) > 1 Then
                detail.MultipleTreatmentSets = detail.MultipleTreatmentSets + 1
            End If
            For i = 1 To detail.NGroups(setIndex)
                ' groupIndex runs on across sets, so with NGroups(5) = 1 and NGroups(6) = 2,
                ' groups 1, 2 and 3 come from sets 5, 6 and 6.
                groupIndex = groupIndex + 1
                detail.P(groupIndex) = detail.PSet(setIndex)
                detail.Pevi(groupIndex) = detail.PevSet(setIndex)
                detail.SetLab(groupIndex) = labels(setNum + 1)
                ' Members of a set with more than one group get their position as a suffix, e.g.
                ' the set's label followed by 1 and 2; single-group sets keep the bare label.
                If detail.NGroups(setIndex) > 1 Then
                    detail.SetLab(groupIndex) &= i.ToString()
                End If
                detail.Gcnt(groupIndex) = detail.NGroups(setIndex)
            Next i
        Next setIndex

        ReDim detail.PowerCalc(detail.NumGroups)
        ' Option 0 keeps alpha, option 1 divides by the number of comparisons with group 1, and
        ' option 2 divides by a user value; e.g. alpha 0.05 with 3 groups gives 0.025 under option
        ' 1, and BonferroniValue 4 gives 0.0125 under option 2. Any other option leaves
        ' prop.AdjAlpha as it was.
        Select Case prop.BonferroniOption
            Case 0
                prop.AdjAlpha = detail.Alpha
            Case 1
                prop.AdjAlpha = detail.Alpha / (detail.NumGroups - 1)
            Case 2
                prop.AdjAlpha = detail.Alpha / prop.BonferroniValue
        End Select
        detail.AdjAlpha = prop.AdjAlpha

        ' Group 1 is the reference arm in every comparison, so the loop starts at 2 and
        ' PowerCalc(1) is never written here.
        For j = 2 To detail.NumGroups
            cox.AltHypo = detail.AltHypo
            cox.Alpha = detail.AdjAlpha
            cox.HR = detail.P(j)
            cox.HR0 = detail.NIM
            cox.N1 = detail.Ni(1)
            cox.N2 = detail.Ni(j)
            cox.d1 = detail.Pevi(1)
            cox.d2 = detail.Pevi(j)
            CalculateCoxPower(cox)
            ' Overwritten on each pass, so prop.T(0) ends holding the power of the last group.
            prop.T(0).PowerTrial = cox.PowerTrial
            detail.PowerCalc(j) = cox.PowerTrial
        Next j
    End Sub

    ''' <summary>
    ''' Computes the power of one group against group 1 from the Ni values the caller has already
    ''' set, without resizing any group. PowerCalc is not resized here, so the caller must have
    ''' sized it to include group.
    ''' </summary>
    Private Sub CalculateSinglePower(ByRef group As Integer, ByRef prop As WinRatioTypes.MCcntlPropType, ByRef detail As WinRatioTypes.MCcntlPropDetailType)
        ' N covers only the two arms being compared, e.g. Ni(1) = 100 and Ni(group) = 150 give N =
        ' 250.
        detail.N = detail.Ni(1) + detail.Ni(group)
        Dim groupIndex As Integer
        Dim labels() As String
        Dim setNum As Integer
        Dim cox As WinRatioTypes.CoxRegType
        Dim setIndex As Integer
        Dim i As Integer

        labels = {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}
        groupIndex = 0
        ReDim detail.P(detail.NumGroups)
        ReDim detail.Gcnt(detail.NumGroups)
        ReDim detail.SetLab(detail.NumGroups)
        ReDim detail.SDi(detail.NumGroups)
        ReDim detail.Pevi(detail.NumGroups)
        setNum = -1
        For setIndex = 5 To detail.MaxSets
            setNum = setNum + 1
            If detail.NGroups(setIndex) > 1 Then
                detail.MultipleTreatmentSets = detail.MultipleTreatmentSets + 1
            End If
            For i = 1 To detail.NGroups(setIndex)
                groupIndex = groupIndex + 1
                detail.P(groupIndex) = detail.PSet(setIndex)
                detail.Pevi(groupIndex) = detail.PevSet(setIndex)
                detail.SetLab(groupIndex) = labels(setNum + 1)
                If detail.NGroups(setIndex) > 1 Then
                    detail.SetLab(groupIndex) &= group.ToString()
                End If
                detail.Gcnt(groupIndex) = detail.NGroups(setIndex)
            Next i
        Next setIndex

        ' Uses the same alpha adjustment as CalculateGroupPowers, so both routines test at the
        ' same level.
        Select Case prop.BonferroniOption
            Case 0
                prop.AdjAlpha = detail.Alpha
            Case 1
                prop.AdjAlpha = detail.Alpha / (detail.NumGroups - 1)
            Case 2
                prop.AdjAlpha = detail.Alpha / prop.BonferroniValue
        End Select
        detail.AdjAlpha = prop.AdjAlpha

        cox.AltHypo = detail.AltHypo
        cox.Alpha = detail.AdjAlpha
        cox.HR = detail.P(group)
        cox.HR0 = detail.NIM
        cox.N1 = detail.Ni(1)
        cox.N2 = detail.Ni(group)
        cox.d1 = detail.Pevi(1)
        cox.d2 = detail.Pevi(group)
        CalculateCoxPower(cox)
        detail.PowerCalc(group) = cox.PowerTrial
    End Sub

    ''' <summary>
    ''' Computes one-sided power for a two-arm Cox comparison from arm sizes, event proportions and
    ''' hazard ratios, writing every intermediate value back into the record.
    ''' </summary>
    Private Sub CalculateCoxPower(ByRef cox As WinRatioTypes.CoxRegType)
        cox.N = cox.N1 + cox.N2
        ' P1 and P2 are allocation fractions and d is their weighted event proportion; e.g. N1 =
        ' N2 = 100, d1 = 0.3 and d2 = 0.4 give P1 = 0.5, d = 0.35 and 30 and 40 expected events.
        cox.P1 = cox.N1 / cox.N
        cox.P2 = 1.0 - cox.P1
        cox.d = cox.P1 * cox.d1 + cox.P2 * cox.d2
        cox.Events1 = cox.d1 * cox.N1
        cox.Events2 = cox.d2 * cox.N2
        cox.Events = cox.Events1 + cox.Events2
        ' A hazard ratio of zero or less has no logarithm, so B falls back to 1.0 instead.
        If cox.HR > 0.0 Then
            cox.B = Math.Log(cox.HR)
        Else
            cox.B = 1.0
        End If

        Dim logHR0 As Double
        ' For AltHypo 1 the boundary comes out positive: ln HR0 above 1, -ln HR0 below 1 (HR0 =
        ' 0.8 gives about 0.223), and ln 1.2 when HR0 is 1 or not positive. For AltHypo 2, ln 0.8
        ' replaces an HR0 of 1 or less than zero, ln 1.2 replaces any HR0 above 1, and values
        ' between 0 and 1 are used as given.
        Select Case cox.AltHypo
            Case 1
                If cox.HR0 > 1.0 Then
                    logHR0 = Math.Log(cox.HR0)
                ElseIf cox.HR0 = 1.0 Or cox.HR0 <= 0.0 Then
                    logHR0 = Math.Log(1.2)
                Else
                    logHR0 = -Math.Log(cox.HR0)
                End If
            Case 2
                If cox.HR0 = 1.0 Or cox.HR0 <= 0.0 Then
                    logHR0 = Math.Log(0.8)
                ElseIf cox.HR0 > 1.0 Then
                    logHR0 = Math.Log(1.2)
                Else
                    logHR0 = Math.Log(cox.HR0)
                End If
        End Select

        ' The scale is the square root of P1·P2·d·N and grows with the expected number of events;
        ' with the example above it is sqrt(0.25 × 0.35 × 200) = sqrt(17.5), about 4.18.
        Dim scale As Double = Math.Sqrt(Math.Abs(cox.P1 * cox.P2 * cox.d * cox.N))
        If scale >= 0.0 Then
            Dim z As Double
            ' The two cases mirror each other: case 1 passes 1 - Alpha to the inverse routine and
            ' subtracts the result, while case 2 passes Alpha, adds it and reverses the sign of
            ' the effect. With HR = 0.7 and AltHypo 2 at HR0 = 1, logHR0 - B is about -0.223 +
            ' 0.357 = 0.134, so z is ZAlpha minus about 0.56. Any other AltHypo leaves PowerTrial
            ' as it was before the clamp.
            Select Case cox.AltHypo
                Case 1
                    cox.ZAlpha = DistributionFunctions.InverseNormalNewtonRefined(1.0 - cox.Alpha)
                    z = (logHR0 - cox.B) * scale - cox.ZAlpha
                    cox.PowerTrial = DistributionFunctions.NormalCdf2(z)
                Case 2
                    cox.ZAlpha = DistributionFunctions.InverseNormalNewtonRefined(cox.Alpha)
                    z = -(logHR0 - cox.B) * scale + cox.ZAlpha
                    cox.PowerTrial = DistributionFunctions.NormalCdf2(z)
            End Select
            ' Clamping keeps PowerTrial within 0 to 1 before BetaTrial is derived from it.
            If cox.PowerTrial < 0.0 Then
                cox.PowerTrial = 0.0
            End If
            If cox.PowerTrial > 1.0 Then
                cox.PowerTrial = 1.0
            End If
            cox.BetaTrial = 1.0 - cox.PowerTrial
        Else
            cox.BetaTrial = 1.0
            cox.PowerTrial = 0.0
        End If
    End Sub

    ''' <summary>
    ''' Gives the normal-approximation power for comparing two proportions, with alpha split over
    ''' sides and over the numGroups - 1 comparisons. power keeps its starting value when either
    ''' size is below 1, when either proportion lies outside the open interval from 0 to 1, or when
    ''' the standard error is zero.
    ''' </summary>
    Private Sub CalculateTwoProportionPower(ByVal p1 As Double, ByVal p2 As Double, ByVal alpha As Double, ByVal n1 As Double, ByVal n2 As Double, ByVal sides As Double, ByVal numGroups As Integer, ByRef power As Double)
        Dim zAlpha As Double
        Dim stdErr As Double
        Dim z As Double

        ' E.g. alpha 0.05, sides 2 and numGroups 3 pass 0.0125.
        zAlpha = DistributionFunctions.InverseNormalNewtonRefined(alpha / (sides * (numGroups - 1)))
        power = -1.7E+308
        If n1 >= 1.0 And n2 >= 1.0 Then
            If 0.0 < p1 AndAlso p1 < 1.0 AndAlso 0.0 < p2 AndAlso p2 < 1.0 Then
                ' Uses the unpooled variance of the difference; p1 = 0.3, p2 = 0.5 and n1 = n2 =
                ' 100 give 0.0021 + 0.0025 = 0.0046, a standard error near 0.068 and |p1 - p2| /
                ' stdErr near 2.95.
                stdErr = p1 * (1.0 - p1) / n1 + p2 * (1.0 - p2) / n2
                stdErr = Math.Sqrt(Math.Abs(stdErr))
                If stdErr > 0.0 Then
                    z = Math.Abs(p1 - p2) / stdErr + zAlpha
                    power = DistributionFunctions.NormalCdf2(z)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Searches for the sample size that meets targetPower under the mode in Nsearch, working on a
    ''' copy of detail and copying the result back only at the end. Modes 0, 2 and 4 vary NBase,
    ''' mode 1 varies one size shared by all non-reference groups, and modes 3 and 4 run a separate
    ''' search for each group after the first.
    ''' </summary>
    Private Sub SearchSampleSize(ByRef targetPower As Double, ByRef prop As WinRatioTypes.MCcntlPropType, ByRef detail As WinRatioTypes.MCcntlPropDetailType, ByRef panel As Pass2023.PanelFrm)
        Dim loopN As WinRatioTypes.MALoopParmsType
        Dim loopAlloc As WinRatioTypes.MALoopParmsType
        Dim loopRatio As WinRatioTypes.MALoopParmsType
        Dim loopBase As WinRatioTypes.MALoopParmsType
        Dim work As WinRatioTypes.MCcntlPropDetailType
        Dim groupIndex As Integer
        Dim setNum As Integer
        Dim i As Integer, j As Integer, k As Integer
        Dim labels() As String
        Dim trialN As Double
        Dim groupLoops() As WinRatioTypes.MALoopParmsType
        Dim allocLoops() As WinRatioTypes.MALoopParmsType
        Dim minPower As Double
        Dim minAllocPower As Double
        Dim baseN As Double
        Dim group As Integer

        ' NumGroups is rebuilt from the sets, and sets with zero or negative NGroups add nothing;
        ' e.g. NGroups of 1, 2 and 0 give three groups.
        detail.NumGroups = 0
        For i = 5 To detail.MaxSets
            If detail.NGroups(i) >= 1 Then
                detail.NumGroups = detail.NumGroups + detail.NGroups(i)
            End If
        Next i

        groupIndex = 0
        ReDim detail.P(detail.NumGroups)
        ReDim detail.ARatio(detail.NumGroups)
        ReDim detail.Gcnt(detail.NumGroups)
        ReDim detail.SetLab(detail.NumGroups)
        ReDim detail.Pevi(detail.NumGroups)
        setNum = -1
        For j = 5 To detail.MaxSets
            setNum = setNum + 1
            If detail.NGroups(j) > 1 Then
                detail.MultipleTreatmentSets = detail.MultipleTreatmentSets + 1
            End If
            For k = 1 To detail.NGroups(j)
                groupIndex = groupIndex + 1
                detail.P(groupIndex) = detail.PSet(j)
                detail.Pevi(groupIndex) = detail.PevSet(j)
                ' ARatio takes the set's multiplier, so groups from one set share the same
                ' allocation ratio.
                detail.ARatio(groupIndex) = detail.MultSet(j)
                ' At this stage labels are only set numbers counted from 0; the block after the
                ' search replaces them with text labels.
                detail.SetLab(groupIndex) = setNum.ToString()
                ' Gcnt is set only for the first group of each set, and the other slots stay zero
                ' from the ReDim until the rebuild after the search.
                If k = 1 Then
                    detail.Gcnt(groupIndex) = detail.NGroups(j)
                End If
            Next k
        Next j
        ' Ni and Nc are cleared to zero for every group, so each mode must assign sizes before
        ' powers are computed.
        ReDim detail.Ni(detail.NumGroups)
        ReDim detail.Nc(detail.NumGroups)

        ' The search runs on a clone, so the caller's detail is untouched until the final copy
        ' back.
        work = CType(detail.Clone(), WinRatioTypes.MCcntlPropDetailType)

        Select Case work.Nsearch
            Case 0
                FormLauncher.ClampSampleSize(targetPower)
                ' Mode 0 forces equal allocation by setting every ratio to 1 and searches NBase,
                ' leaving the group sizes to CalculateGroupPowers.
                For group = 1 To work.NumGroups
                    work.ARatio(group) = 1.0
                Next group
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = 0
                loopN.InitDefaults()
                ' Each pass proposes a size, recomputes all powers, records the weakest comparison
                ' in MinPower and lets UpdateBoundsFromParms adjust Lower, Upper and Finish; the
                ' loop ends when the bounds meet or Finish is set.
                Do
                    NextSampleSizeStep(loopN.iter, loopN.Lower, loopN.Upper, work.NBase)
                    CalculateGroupPowers(prop, work)
                    FindMinimumPower(work.PowerCalc, work.NumGroups, loopN.MinPower)
                    loopN.ParmDbl = work.NBase
                    PowerSearchStep.UpdateBoundsFromParms(work.Power, loopN, targetPower, panel)
                Loop Until loopN.Lower = loopN.Upper Or loopN.Finish

            Case 1
                FormLauncher.ClampSampleSize(targetPower)
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = -1
                loopAlloc.InitDefaults()
                trialN = 0.0
                Do
                    NextSampleSizeStep(loopAlloc.iter, loopAlloc.Lower, loopAlloc.Upper, trialN)
                    ' Group 1 stays at NBase while every other group gets trialN; e.g. NBase 100,
                    ' trialN 150 and three groups give N = 400 before CalculateGroupPowers
                    ' re-derives N.
                    For group = 1 To work.NumGroups
                        If group = 1 Then
                            work.Nc(1) = work.NBase
                            work.Ni(1) = work.NBase
                            work.N = work.NBase
                        Else
                            work.Nc(group) = work.NBase
                            work.Ni(group) = trialN
                            work.N = work.N + work.Ni(group)
                        End If
                    Next group
                    CalculateGroupPowers(prop, work)
                    FindMinimumPower(work.PowerCalc, work.NumGroups, loopAlloc.MinPower)
                    loopAlloc.ParmDbl = trialN
                    PowerSearchStep.UpdateBoundsFromParms(work.Power, loopAlloc, targetPower, panel)
                Loop Until loopAlloc.Lower = loopAlloc.Upper Or loopAlloc.Finish

            Case 2
                FormLauncher.ClampSampleSize(targetPower)
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = 1
                loopRatio.InitDefaults()
                Do
                    NextSampleSizeStep(loopRatio.iter, loopRatio.Lower, loopRatio.Upper, work.NBase)
                    work.N = 0.0
                    ' Each group is NBase scaled by its ratio and taken as an absolute value; e.g.
                    ' NBase 200 with ratios 1 and 1.5 gives 200 and 300, so N = 500. Nc is copied
                    ' from group 1 for every group.
                    For group = 1 To work.NumGroups
                        work.Nc(group) = work.Nc(1)
                        work.Ni(group) = MathHelper.AbsValue(work.NBase * work.ARatio(group))
                        work.N = work.N + work.Ni(group)
                    Next group
                    CalculateGroupPowers(prop, work)
                    FindMinimumPower(work.PowerCalc, work.NumGroups, loopRatio.MinPower)
                    loopRatio.ParmDbl = work.NBase
                    PowerSearchStep.UpdateBoundsFromParms(work.Power, loopRatio, targetPower, panel)
                Loop Until loopRatio.Lower = loopRatio.Upper Or loopRatio.Finish

            Case 3
                FormLauncher.ClampSampleSize(targetPower)
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = -1
                ' Each group has its own loop record, so its iteration count and bounds are
                ' independent of the other groups' searches.
                ReDim groupLoops(work.NumGroups)
                For group = 1 To work.NumGroups
                    groupLoops(group).InitDefaults()
                Next group
                ReDim work.PowerCalc(work.NumGroups)
                For group = 2 To work.NumGroups
                    Do
                        ' Group 1 and N are reset only during the search for group 2, so later
                        ' groups add onto the N left by earlier passes, although
                        ' CalculateSinglePower resets N to the two compared arms.
                        If group = 2 Then
                            work.Nc(1) = work.NBase
                            work.Ni(1) = work.NBase
                            work.N = work.NBase
                        End If
                        NextSampleSizeStep(groupLoops(group).iter, groupLoops(group).Lower, groupLoops(group).Upper, groupLoops(group).TrialNt)
                        work.Nc(group) = work.NBase
                        work.Ni(group) = groupLoops(group).TrialNt
                        work.N = work.N + work.Ni(group)
                        ' Only this group's comparison is evaluated, so its power alone drives its
                        ' search.
                        CalculateSinglePower(group, prop, work)
                        groupLoops(group).MinPower = work.PowerCalc(group)
                        groupLoops(group).ParmDbl = groupLoops(group).TrialNt
                        PowerSearchStep.UpdateBoundsFromParms(work.Power, groupLoops(group), targetPower, panel)
                    Loop Until groupLoops(group).Lower = groupLoops(group).Upper Or groupLoops(group).Finish
                Next group
                ' Starting from 1.0, the loop keeps the lowest power found among groups 2 onward.
                minPower = 1.0
                For group = 2 To work.NumGroups
                    If work.PowerCalc(group) < minPower Then
                        minPower = work.PowerCalc(group)
                    End If
                Next group

            ' Mode 4 runs in two phases: first the ratio-based NBase search as in mode 2, then a
            ' per-group search as in mode 3 with group 1 fixed at NBase times its ratio.
            Case 4
                FormLauncher.ClampSampleSize(targetPower)
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = 1
                loopBase.InitDefaults()
                Do
                    NextSampleSizeStep(loopBase.iter, loopBase.Lower, loopBase.Upper, work.NBase)
                    work.N = 0.0
                    For group = 1 To work.NumGroups
                        work.Nc(group) = work.Nc(1)
                        work.Ni(group) = MathHelper.AbsValue(work.NBase * work.ARatio(group))
                        work.N = work.N + work.Ni(group)
                    Next group
                    CalculateGroupPowers(prop, work)
                    FindMinimumPower(work.PowerCalc, work.NumGroups, loopBase.MinPower)
                    loopBase.ParmDbl = work.NBase
                    PowerSearchStep.UpdateBoundsFromParms(work.Power, loopBase, targetPower, panel)
                Loop Until loopBase.Lower = loopBase.Upper Or loopBase.Finish
                ' baseN keeps the NBase found by the first phase before the per-group searches
                ' begin.
                baseN = work.NBase

                FormLauncher.ClampSampleSize(targetPower)
                ReDim work.PowerCalc(work.NumGroups)
                work.InputPower = -1
                ReDim allocLoops(work.NumGroups)
                For group = 1 To work.NumGroups
                    allocLoops(group).InitDefaults()
                Next group
                ReDim work.PowerCalc(work.NumGroups)
                For group = 2 To work.NumGroups
                    Do
                        ' Group 1 and N are reset on every pass, so each group's trial starts from
                        ' N equal to group 1's size.
                        work.Nc(1) = work.NBase * work.ARatio(1)
                        work.Ni(1) = work.Nc(1)
                        work.N = work.Nc(1)
                        NextSampleSizeStep(allocLoops(group).iter, allocLoops(group).Lower, allocLoops(group).Upper, allocLoops(group).TrialNt)
                        work.Nc(group) = work.Nc(1)
                        work.Ni(group) = allocLoops(group).TrialNt
                        work.N = work.N + work.Ni(group)
                        CalculateSinglePower(group, prop, work)
                        allocLoops(group).MinPower = work.PowerCalc(group)
                        allocLoops(group).ParmDbl = allocLoops(group).TrialNt
                        PowerSearchStep.UpdateBoundsFromParms(work.Power, allocLoops(group), targetPower, panel)
                    Loop Until allocLoops(group).Lower = allocLoops(group).Upper Or allocLoops(group).Finish
                Next group
                minAllocPower = 1.0
                For group = 2 To work.NumGroups
                    If work.PowerCalc(group) < minAllocPower Then
                        minAllocPower = work.PowerCalc(group)
                    End If
                Next group
        End Select

        '*****Rebuild the group labels for the output
        labels = {"", StringTable.GetResourceString(1453580), StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), StringTable.GetResourceString(271094), StringTable.GetResourceString(276830)}
        groupIndex = 0
        ReDim work.P(work.NumGroups)
        ReDim work.Gcnt(work.NumGroups)
        ReDim work.SetLab(work.NumGroups)
        ReDim work.Pevi(work.NumGroups)
        setNum = -1
        For j = 5 To work.MaxSets
            setNum = setNum + 1
            If work.NGroups(j) > 1 Then
                work.MultipleTreatmentSets = work.MultipleTreatmentSets + 1
            End If
            For k = 1 To work.NGroups(j)
                groupIndex = groupIndex + 1
                work.P(groupIndex) = work.PSet(j)
                ' Pevi was cleared by the ReDim above, so a set whose PevSet is zero or negative
                ' leaves its groups at 0 instead of copying that value.
                If work.PevSet(j) > 0.0 Then
                    work.Pevi(groupIndex) = work.PevSet(j)
                End If
                work.SetLab(groupIndex) = labels(setNum + 1)
                If work.NGroups(j) > 1 Then
                    work.SetLab(groupIndex) &= k.ToString()
                End If
                work.Gcnt(groupIndex) = work.NGroups(j)
            Next k
        Next j

        ' The clone is copied back, so the sizes, powers and rebuilt labels from the search
        ' replace the caller's record.
        detail = CType(work.Clone(), WinRatioTypes.MCcntlPropDetailType)
    End Sub

    ''' <summary>
    ''' Returns the lowest power among groups 2 to numGroups, skipping reference group 1; with fewer
    ''' than two groups the result stays 1.0.
    ''' </summary>
    Private Sub FindMinimumPower(ByRef powers As Double(), ByRef numGroups As Integer, ByRef minPower As Double)
        minPower = 1.0
        Dim group As Integer
        For group = 2 To numGroups
            If powers(group) < minPower Then
                minPower = powers(group)
            End If
        Next group
    End Sub

    ''' <summary>
    ''' Proposes the next trial size from the current bounds. When iter becomes 1 the trial is 1000;
    ''' later calls step only a small fraction of the way up from lower while the interval is wide,
    ''' and halve it only once it is 110 or less.
    ''' </summary>
    Private Sub NextSampleSizeStep(ByRef iter As Integer, ByRef lower As Double, ByRef upper As Double, ByRef trialN As Double)
        iter = iter + 1
        Dim stepSize As Double
        ' E.g. lower 1000 and upper 20000 give a step of 19000 and a trial of Fix(1000 + 9.5) =
        ' 1009; lower 0 and upper 5000 give 50; lower 100 and upper 600 give 150; lower 100 and
        ' upper 150 give 125.
        Select Case iter
            Case 1
                trialN = 1000.0
            Case Else
                stepSize = upper - lower
                ' Once the interval is 1 or less, lower is raised to upper and the trial becomes
                ' Fix(upper), which lets the caller's Lower = Upper test end the search unless the
                ' bound update changes the bounds.
                If stepSize <= 1.0 Then
                    lower = upper
                    stepSize = 0.0
                End If
                If stepSize > 9000.0 Then
                    trialN = Fix(lower + stepSize * 0.0005)
                ElseIf stepSize > 1010.0 Then
                    trialN = Fix(lower + stepSize * 0.01)
                ElseIf stepSize > 110.0 Then
                    trialN = Fix(lower + stepSize * 0.1)
                Else
                    trialN = Fix((lower + upper) / 2.0)
                End If
        End Select
    End Sub

End Module
