Partial Module PowerCalculations2
    ''' <summary>
    ''' Copies one column of simTable (column simIndex is one simulation) into detail. Rows 1 to 4
    ''' hold power, alpha, N and NBase, rows 5 to MaxSets hold the response proportion of each
    ''' treatment set, and row 16 holds R0. The two counters and two results are reset so each
    ''' simulation starts from scratch.
    ''' </summary>
    Private Sub LoadSimulationSettings(ByRef counter1 As Integer, ByRef counter2 As Integer, ByRef simIndex As Integer, ByRef result1 As Double, _
    ByRef result2 As Double, ByRef detail As WinRatioTypes.MCcntlPropDetailType, ByRef simTable As Double(,))
        '****** simIndex is the simulation
        counter1 = 0
        counter2 = 0
        ' Results start at -1.7E+308, close to the most negative Double, the same marker the power
        ' routines below use for a value that has not been computed.
        result1 = -1.7E+308
        result2 = -1.7E+308
        detail.Power = simTable(1, simIndex)
        detail.Alpha = simTable(2, simIndex)
        detail.N = simTable(3, simIndex)
        detail.NBase = simTable(4, simIndex)
        detail.R0 = simTable(16, simIndex)
        ' PSet is sized 0..MaxSets, but only entries 5 and up are filled from the table. Entries 0
        ' to 4 stay zero, so set indexes line up with table rows.
        ReDim detail.PSet(detail.MaxSets)
        For i = 5 To detail.MaxSets
            detail.PSet(i) = simTable(i, simIndex)
        Next
    End Sub
    ''' <summary>
    ''' Expands the treatment sets into numbered groups and picks the adjusted critical value. It
    ''' then stores in PowerCalc(j) the approximate power of each group j from 2 up against group 1,
    ''' the control. Entries that are not computed, including PowerCalc(1), hold -1.7E+308 or zero.
    ''' </summary>
    Private Sub ComputeGroupPower(ByRef settings As WinRatioTypes.MCcntlPropType, ByRef detail As WinRatioTypes.MCcntlPropDetailType)
        '********* N is total number of patients in system **********
        Dim Pow As Double
        ' detail.Ni is read right after this call, so the group sizes must be in place once it
        ' returns.
        Call LayoutBuilder5.ComputeGroupSizes(5, detail)
        detail.N = 0
        For i = 1 To detail.NumGroups
            detail.N = detail.N + detail.Ni(i)
        Next
        '********* Set values of power or sets of P's *********
        Dim qSetLab() As String = {"",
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
                                   StringTable.GetResourceString(276830)}
        ' Groups are numbered in set order, so group 1 is the first group of set 5 and becomes the
        ' control (p1) below. The NGroups counts of all sets together must not exceed NumGroups,
        ' since P, Gcnt and SetLab are sized to it.
        Dim iQgroup As Integer = 0
        ReDim detail.P(detail.NumGroups)
        ReDim detail.Gcnt(detail.NumGroups)
        ReDim detail.SetLab(detail.NumGroups)
        Dim g As Integer = -1
        ' Set j takes label qSetLab(j-4), so the label table covers sets 5 to 15. For example,
        ' with NGroups(5)=1 and NGroups(6)=2, group 1 comes from set 5, and groups 2 and 3 share
        ' PSet(6) with the set-6 label plus the suffixes 1 and 2.
        For j = 5 To detail.MaxSets
            g = g + 1 'used to pick up set labels above
            If detail.NGroups(j) > 1 Then
                ' This counter is only ever added to here and is not cleared, so it keeps growing
                ' if the method runs more than once on the same detail.
                detail.MultipleTreatmentSets = detail.MultipleTreatmentSets + 1
            End If
            For k = 1 To detail.NGroups(j)
                iQgroup = iQgroup + 1
                detail.P(iQgroup) = detail.PSet(j)
                detail.SetLab(iQgroup) = qSetLab(g + 1)
                If detail.NGroups(j) > 1 Then
                    detail.SetLab(iQgroup) = detail.SetLab(iQgroup) + k.ToString
                End If
                detail.Gcnt(iQgroup) = detail.NGroups(j)
            Next
        Next
        ReDim detail.PowerCalc(detail.NumGroups)
        '******************************************************
        Select Case settings.BonferroniOption
            Case 0
                settings.AdjAlpha = detail.Alpha
            Case 1
                settings.AdjAlpha = detail.Alpha / (detail.NumGroups - 1)
            Case 2
                settings.AdjAlpha = detail.Alpha / settings.BonferroniValue
        End Select
        detail.AdjAlpha = settings.AdjAlpha
        Dim U As Double = DistributionFunctions.InverseNormalNewtonRefined(settings.AdjAlpha / detail.Sides)
        ' Pow is the tail probability for the critical value. Options 1 and 2 use one tail of
        ' AdjAlpha, and option 3 splits it across Sides, so 0.05 with two sides gives 0.025.
        Select Case settings.AltHypo
            Case 1
                Pow = detail.AdjAlpha
            Case 2
                Pow = 1 - detail.AdjAlpha
            Case 3
                Pow = detail.AdjAlpha / detail.Sides
        End Select
        Dim Za As Double = DistributionFunctions.InverseNormalNewtonRefined(Pow)
        ' The absolute value makes the critical value the same whether Pow is a lower or an upper
        ' tail. For a standard normal inverse, 0.05 and 0.95 both give about 1.645.
        Dim Za2 As Double = Math.Abs(Za)
        For j = 2 To detail.NumGroups
            Dim p1 As Double = detail.P(1)
            Dim p2 As Double = detail.P(j)
            Dim r0 As Double = detail.R0
            Dim n1 As Double = detail.Ni(1)
            Dim n2 As Double = detail.Ni(j)
            ' Averages the reciprocal group sizes, e.g. n1=100 and n2=50 give (0.02+0.01)/2 =
            ' 0.015. Delta is 0 below, so Mean does not change the result.
            Dim Mean As Double = (1 / n2 + 1 / n1) / 2
            ' The normal approximation runs when either group exceeds MaxNExactPower or when
            ' ForceApprox or CalcApproxPower is non-zero. In every other case the group's entry
            ' gets the -1.7E+308 marker.
            If settings.MaxNExactPower < n2 Or settings.MaxNExactPower < n1 Or settings.ForceApprox Or settings.CalcApproxPower Then
                ' Flags that the approximation stood in for exact power only because of group
                ' size, not because it was requested.
                If settings.CalcApproxPower = 0 And (settings.MaxNExactPower < n2 Or settings.MaxNExactPower < n1) Then
                    settings.ApproxUsedForExact = 1
                End If
                Dim WhichTestTmp As Int32 = settings.WhichTest
                Dim Q1 As Double
                Dim Q2 As Double
                Call PowerCalculator24.SolveOddsRatioBounds(1, n2, n1, p2, p1, r0, Q1, Q2)
                ' Two standard errors are computed: one from the proportions returned by
                ' SolveOddsRatioBounds, which scales the critical value, and one from the assumed
                ' proportions, which is the denominator of the z statistic.
                Dim Q1Var As Double = PowerCalculator24.ComputeStandardError2(Q1, Q2, n2, n1, r0)
                Dim Q2Var As Double = PowerCalculator24.ComputeStandardError2(p2, p1, n2, n1, r0)
                ' The difference from the null ratio, e.g. p1=0.3, p2=0.5, r0=1 gives 0.2.
                Dim Q3 As Double = p2 - (p1 * r0)
                Dim Delta As Double = 0
                If settings.WhichTest = 6 Then
                    ' For test 6 the first standard error is scaled by sqrt(N/(N-1)) over the two
                    ' groups, e.g. n1=n2=50 gives sqrt(100/99), about 1.005.
                    Q1Var = Q1Var * System.Math.Sqrt(Math.Abs((n2 + n1) / (n2 + n1 - 1)))
                End If
                ' With Q3=0.2, both errors 0.1 and Za2=1.645, option 1 gives NormalCdf2(0.355),
                ' about 0.64. Option 2 uses the opposite tail, and the two-sided case adds both
                ' tails. For example, with Za2=1.96 the result is about 0.516 + 0.00004.
                Select Case settings.AltHypo
                    Case 1
                        settings.T(settings.WhichTest).PowerTrial = DistributionFunctions.NormalCdf2((Q3 - (Delta * Mean) - (Za2 * Q1Var)) / Q2Var)
                        settings.T(settings.WhichTest).BetaTrial = 1 - settings.T(settings.WhichTest).PowerTrial
                    Case 2
                        settings.T(settings.WhichTest).BetaTrial = DistributionFunctions.NormalCdf2((Q3 + (Delta * Mean) + (Za2 * Q1Var)) / Q2Var)
                        settings.T(settings.WhichTest).PowerTrial = 1 - settings.T(settings.WhichTest).BetaTrial
                    Case Else
                        settings.T(settings.WhichTest).PowerTrial = DistributionFunctions.NormalCdf2((Q3 - (Delta * Mean) - (Za2 * Q1Var)) / Q2Var) + 1 - _
                        DistributionFunctions.NormalCdf2((Q3 + (Delta * Mean) + (Za2 * Q1Var)) / Q2Var)
                        settings.T(settings.WhichTest).BetaTrial = 1 - settings.T(settings.WhichTest).PowerTrial
                End Select
                ' settings.T(WhichTest) is overwritten for every group, so PowerCalc(j) is where
                ' each group's power is kept.
                settings.T(settings.WhichTest).ActAlpha = -1.7E+308
                detail.PowerCalc(j) = settings.T(settings.WhichTest).PowerTrial
            Else
                detail.PowerCalc(j) = -1.7E+308
            End If
        Next
    End Sub
    ''' <summary>
    ''' Runs the same steps as ComputeGroupPower and gives the same results in detail.PowerCalc and
    ''' settings.
    ''' </summary>
    Private Sub ComputeGroupPowers2(ByRef settings As WinRatioTypes.MCcntlPropType, ByRef detail As WinRatioTypes.MCcntlPropDetailType)
        '********* N is total number of patients in system **********
        Dim Pow As Double
        Call LayoutBuilder5.ComputeGroupSizes(5, detail)
        detail.N = 0
        For i = 1 To detail.NumGroups
            detail.N = detail.N + detail.Ni(i)
        Next
        '********* Set values of power or sets of P's *********
        Dim qSetLab() As String = {"",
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
                                   StringTable.GetResourceString(276830)}
        Dim iQgroup As Integer = 0
        ReDim detail.P(detail.NumGroups)
        ReDim detail.Gcnt(detail.NumGroups)
        ReDim detail.SetLab(detail.NumGroups)
        Dim g As Integer = -1
        For j = 5 To detail.MaxSets
            g = g + 1 'used to pick up set labels above
            If detail.NGroups(j) > 1 Then
                detail.MultipleTreatmentSets = detail.MultipleTreatmentSets + 1
            End If
            For k = 1 To detail.NGroups(j)
                iQgroup = iQgroup + 1
                detail.P(iQgroup) = detail.PSet(j)
                detail.SetLab(iQgroup) = qSetLab(g + 1)
                If detail.NGroups(j) > 1 Then
                    detail.SetLab(iQgroup) = detail.SetLab(iQgroup) + k.ToString
                End If
                detail.Gcnt(iQgroup) = detail.NGroups(j)
            Next
        Next
        ReDim detail.PowerCalc(detail.NumGroups)
        '******************************************************
        Select Case settings.BonferroniOption
            Case 0
                settings.AdjAlpha = detail.Alpha
            Case 1
                ' As above, option 1 divides by NumGroups-1, the number of comparisons against
                ' group 1.
                settings.AdjAlpha = detail.Alpha / (detail.NumGroups - 1)
            Case 2
                settings.AdjAlpha = detail.Alpha / settings.BonferroniValue
        End Select
        detail.AdjAlpha = settings.AdjAlpha
        Dim U As Double = DistributionFunctions.InverseNormalNewtonRefined(settings.AdjAlpha / detail.Sides)
        Select Case settings.AltHypo
            Case 1
                Pow = detail.AdjAlpha
            Case 2
                Pow = 1 - detail.AdjAlpha
            Case 3
                Pow = detail.AdjAlpha / detail.Sides
        End Select
        Dim Za As Double = DistributionFunctions.InverseNormalNewtonRefined(Pow)
        Dim Za2 As Double = Math.Abs(Za)
        For j = 2 To detail.NumGroups
            Dim p1 As Double = detail.P(1)
            Dim p2 As Double = detail.P(j)
            ' Group 1 is always the control, and each later group j is compared with it.
            Dim r0 As Double = detail.R0
            Dim n1 As Double = detail.Ni(1)
            Dim n2 As Double = detail.Ni(j)
            Dim Mean As Double = (1 / n2 + 1 / n1) / 2
            If settings.MaxNExactPower < n2 Or settings.MaxNExactPower < n1 Or settings.ForceApprox Or settings.CalcApproxPower Then
                If settings.CalcApproxPower = 0 And (settings.MaxNExactPower < n2 Or settings.MaxNExactPower < n1) Then
                    settings.ApproxUsedForExact = 1
                End If
                Dim WhichTestTmp As Int32 = settings.WhichTest
                Dim Q1 As Double
                Dim Q2 As Double
                Call PowerCalculator24.SolveOddsRatioBounds(1, n2, n1, p2, p1, r0, Q1, Q2)
                Dim Q1Var As Double = PowerCalculator24.ComputeStandardError2(Q1, Q2, n2, n1, r0)
                Dim Q2Var As Double = PowerCalculator24.ComputeStandardError2(p2, p1, n2, n1, r0)
                Dim Q3 As Double = p2 - (p1 * r0)
                Dim Delta As Double = 0
                If settings.WhichTest = 6 Then
                    Q1Var = Q1Var * System.Math.Sqrt(Math.Abs((n2 + n1) / (n2 + n1 - 1)))
                End If
                Select Case settings.AltHypo
                    Case 1
                        settings.T(settings.WhichTest).PowerTrial = DistributionFunctions.NormalCdf2((Q3 - (Delta * Mean) - (Za2 * Q1Var)) / Q2Var)
                        settings.T(settings.WhichTest).BetaTrial = 1 - settings.T(settings.WhichTest).PowerTrial
                    Case 2
                        settings.T(settings.WhichTest).BetaTrial = DistributionFunctions.NormalCdf2((Q3 + (Delta * Mean) + (Za2 * Q1Var)) / Q2Var)
                        settings.T(settings.WhichTest).PowerTrial = 1 - settings.T(settings.WhichTest).BetaTrial
                    Case Else
                        settings.T(settings.WhichTest).PowerTrial = DistributionFunctions.NormalCdf2((Q3 - (Delta * Mean) - (Za2 * Q1Var)) / Q2Var) + 1 - _
                        DistributionFunctions.NormalCdf2((Q3 + (Delta * Mean) + (Za2 * Q1Var)) / Q2Var)
                        settings.T(settings.WhichTest).BetaTrial = 1 - settings.T(settings.WhichTest).PowerTrial
                End Select
                settings.T(settings.WhichTest).ActAlpha = -1.7E+308
                ' Only the last group's power is left in settings.T(WhichTest) once the loop ends.
                detail.PowerCalc(j) = settings.T(settings.WhichTest).PowerTrial
            Else
                detail.PowerCalc(j) = -1.7E+308
            End If
        Next
    End Sub
    ''' <summary>
    ''' Computes the approximate power of one group, groupIndex, against group 1. It does not call
    ''' ComputeGroupSizes or ReDim PowerCalc, so Ni and PowerCalc must already be sized to cover
    ''' groupIndex. Unlike the methods above, it does not write to settings.T.
    ''' </summary>
    Private Sub ComputePairPower(ByRef groupIndex As Integer, ByRef settings As WinRatioTypes.MCcntlPropType, ByRef detail As WinRatioTypes.MCcntlPropDetailType)
        '********* N is total number of patients in system **********
        detail.N = detail.Ni(1) + detail.Ni(groupIndex)
        '********* Set values of power or sets of P's *********
        Dim qSetLab() As String = {"",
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
                                   StringTable.GetResourceString(276830)}
        Dim iQgroup As Integer = 0
        ReDim detail.P(detail.NumGroups)
        ReDim detail.Gcnt(detail.NumGroups)
        ReDim detail.SetLab(detail.NumGroups)
        Dim g As Integer = -1
        For j = 5 To detail.MaxSets
            g = g + 1 'used to pick up set labels above
            If detail.NGroups(j) > 1 Then
                detail.MultipleTreatmentSets = detail.MultipleTreatmentSets + 1
            End If
            For k = 1 To detail.NGroups(j)
                iQgroup = iQgroup + 1
                detail.P(iQgroup) = detail.PSet(j)
                detail.SetLab(iQgroup) = qSetLab(g + 1)
                If detail.NGroups(j) > 1 Then
                    ' Every group of a multi-group set gets groupIndex as its suffix, not its
                    ' position k within the set.
                    detail.SetLab(iQgroup) = detail.SetLab(iQgroup) + groupIndex.ToString
                End If
                detail.Gcnt(iQgroup) = detail.NGroups(j)
            Next
        Next
        '******************************************************
        Dim Pow As Double
        Select Case settings.BonferroniOption
            Case 0
                settings.AdjAlpha = detail.Alpha
            Case 1
                settings.AdjAlpha = detail.Alpha / (detail.NumGroups - 1)
            Case 2
                settings.AdjAlpha = detail.Alpha / settings.BonferroniValue
        End Select
        detail.AdjAlpha = settings.AdjAlpha
        Dim U As Double = DistributionFunctions.InverseNormalNewtonRefined(settings.AdjAlpha / detail.Sides)
        Select Case settings.AltHypo
            Case 1
                Pow = detail.AdjAlpha
            Case 2
                Pow = 1 - detail.AdjAlpha
            Case 3
                Pow = detail.AdjAlpha / detail.Sides
        End Select
        Dim Za As Double = DistributionFunctions.InverseNormalNewtonRefined(Pow)
        Dim Za2 As Double = Math.Abs(Za)
        Dim p1 As Double = detail.P(1)
        Dim p2 As Double = detail.P(groupIndex)
        Dim r0 As Double = detail.R0
        Dim n1 As Double = detail.Ni(1)
        Dim n2 As Double = detail.Ni(groupIndex)
        Dim Mean As Double = (1 / n2 + 1 / n1) / 2
        Dim Pow1 As Double = -1.7E+308
        Dim Pow2 As Double = -1.7E+308
        ' Same rule as above: the approximation runs only for large groups or when it is
        ' requested, and otherwise PowerCalc(groupIndex) gets -1.7E+308.
        If settings.MaxNExactPower < n2 Or settings.MaxNExactPower < n1 Or settings.ForceApprox Or settings.CalcApproxPower Then
            If settings.CalcApproxPower = 0 And (settings.MaxNExactPower < n2 Or settings.MaxNExactPower < n1) Then
                settings.ApproxUsedForExact = 1
            End If
            Dim WhichTestTmp As Int32 = settings.WhichTest
            Dim Q1 As Double
            Dim Q2 As Double
            Call PowerCalculator24.SolveOddsRatioBounds(1, n2, n1, p2, p1, r0, Q1, Q2)
            Dim Q1Var As Double = PowerCalculator24.ComputeStandardError2(Q1, Q2, n2, n1, r0)
            Dim Q2Var As Double = PowerCalculator24.ComputeStandardError2(p2, p1, n2, n1, r0)
            Dim Q3 As Double = p2 - (p1 * r0)
            Dim Delta As Double = 0
            If settings.WhichTest = 6 Then
                Q1Var = Q1Var * System.Math.Sqrt(Math.Abs((n2 + n1) / (n2 + n1 - 1)))
            End If
            ' Gives the same tail formulas as ComputeGroupPower, but only the power is kept and
            ' no beta is stored.
            Select Case settings.AltHypo
                Case 1
                    Pow1 = DistributionFunctions.NormalCdf2((Q3 - (Delta * Mean) - (Q1Var * Za2)) / Q2Var)
                Case 2
                    Pow1 = 1 - DistributionFunctions.NormalCdf2((Q3 + (Delta * Mean) + (Q1Var * Za2)) / Q2Var)
                Case Else
                    Pow1 = DistributionFunctions.NormalCdf2((Q3 - (Delta * Mean) - (Q1Var * Za2)) / Q2Var) + 1 - DistributionFunctions.NormalCdf2((Q3 + (Delta * Mean) + (Q1Var * Za2)) / Q2Var)
            End Select
            detail.PowerCalc(groupIndex) = Pow1
        Else
            Pow1 = -1.7E+308
            detail.PowerCalc(groupIndex) = Pow1
        End If
    End Sub
End Module
