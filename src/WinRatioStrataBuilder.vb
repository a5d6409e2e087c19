' Builds the per-stratum inputs of a stratified win ratio test, computes the test's power from
' them, and searches for a sample size. InitializeStrataState loads one grid column into the
' detail structure, sizes the strata, splits each stratum between the two groups through
' Apportion, and derives win and loss probabilities. Apportion does largest-remainder rounding and
' then hands the result to BalanceAllocation. ComputePowerTrial turns the per-stratum vectors into
' a pooled win ratio, a variance and a power. SolveSampleSize runs its search on a clone of the
' detail structure: each trial calls NextBisectionValue, refills and splits the strata, and calls
' ComputePowerTrial, and the clone is copied back at the end. Strata use indices 1 onward, slot 0
' of the count vectors holds totals or pooled values, and -1.7E+308 marks a value not yet
' computed.
Partial Module WinRatioStrataBuilder


    '*****************************************************************
    '**** Power as a Function of Sample Size & Logic Subroutines *****
    '*****************************************************************

#Region "Subroutines - WinRatioProp"

    ''' <summary>
    ''' Loads column ct of Grid into WinRSt and fills every per-stratum vector for that column. Rows
    ''' 1 to 7 are read in turn as power, alpha, total N, per-stratum size, percent in group 1, tie
    ''' probability and a multiplier. WinRSt.NumStrata and SetId must already be set, because the
    ''' vectors are sized from the first and the per-set lookups index by the second. The counters
    ''' and previous-value trackers are reset to the sentinel so each column starts fresh.
    ''' </summary>
    Private Sub InitializeStrataState(ByRef ss As Integer, ByRef ns As Integer, ByRef ct As Integer, _
                                      ByRef PreviousPower As Double, ByRef PreviousAllocN1 As Double, _
                                      ByRef WinRToT As WinRatioTypes.WinRatioStrataType, _
                                      ByRef WinRSt As WinRatioTypes.WinRatioStrataDetailType, _
                                      ByRef Grid As Double(,))
        ' Set up strata sizes and win/loss probabilities for one column of the grid
        '    ss = strata counter
        '    ns = sample size counter
        '    ct = column (counter)

        ' Initialize
        ss = 0 : ns = 0 : PreviousPower = -1.7E+308 : PreviousAllocN1 = -1.7E+308

        ' Copy design and distributional parameters for this iteration
        WinRSt.Power = Grid(1, ct)
        WinRSt.Alpha = Grid(2, ct)
        WinRSt.N = Grid(3, ct)
        WinRSt.NhK = Grid(4, ct)
        WinRSt.Ptie = Grid(6, ct)
        WinRSt.PctN1 = Grid(5, ct)
        WinRSt.KpKw = Grid(7, ct)

        ' Copy summary data that is not iterated
        WinRSt.AltHypo = WinRToT.AltHypo
        ' Each vector gets slots 0 to NumStrata, and slot 0 is later used for totals. ReDim
        ' without Preserve clears any values left from an earlier column.
        ReDim WinRSt.SetLab(WinRSt.NumStrata), _
            WinRSt.vNh(WinRSt.NumStrata), WinRSt.vN1(WinRSt.NumStrata), _
            WinRSt.vN2(WinRSt.NumStrata), WinRSt.vWR(WinRSt.NumStrata), WinRSt.vPW(WinRSt.NumStrata), _
            WinRSt.vPL(WinRSt.NumStrata), WinRSt.vSA(WinRSt.NumStrata), WinRSt.vSC(WinRSt.NumStrata), _
            WinRSt.vWt(WinRSt.NumStrata)

        ' Assign strata sizes (Nh)
        Select Case WinRToT.SolveFor
            Case SolveForEnum.Power

                ' When solving for power, InAllocP chooses the source of the stratum sizes: the
                ' fixed NhK for every stratum, per-set sizes from sNh, total N split evenly, or
                ' total N split in proportion to per-set scales.
                Select Case WinRSt.InAllocP
                    Case 0
                        ' Strata with equal sample size
                        ReDim WinRSt.Nh(WinRSt.NumStrata)
                        For s As Integer = 1 To WinRSt.NumStrata
                            WinRSt.vNh(s) = WinRSt.NhK
                        Next s
                    Case 1
                        ' Sujective: Assign the strata sizes (Nh) from WinRToT.sNh
                        For s As Integer = 1 To WinRSt.NumStrata
                            WinRSt.vNh(s) = WinRToT.sNh(CInt(WinRSt.SetId(s)))
                        Next s
                    ' With every scale at 1, Apportion splits N as evenly as whole numbers allow.
                    ' For N = 10 over three strata the sizes are 4, 3, 3, because the spare unit
                    ' goes to the lowest index on a tie.
                    Case 2
                        ' Calculate Nh based on total N, set up Scale
                        For s As Integer = 1 To WinRSt.NumStrata
                            WinRSt.vSA(s) = 1
                        Next s
                        Apportion(WinRSt.NumStrata, WinRSt.N, WinRSt.vSA, WinRSt.vNh)
                    Case 3
                        ' Calculate Nh based on total N, set up Scale from WinRToT.SA
                        For s As Integer = 1 To WinRSt.NumStrata
                            WinRSt.vSA(s) = WinRToT.sSA(CInt(WinRSt.SetId(s)))
                        Next s
                        Apportion(WinRSt.NumStrata, WinRSt.N, WinRSt.vSA, WinRSt.vNh)
                End Select

                ' Assign n1j and n2j from the strata sizes (Nh)
                Dim PctScaleK As Double() = {0.0#, WinRSt.PctN1, 100.0# - WinRSt.PctN1}
                Dim NsSplitK(2) As Double
                For s As Integer = 1 To WinRSt.NumStrata
                    Apportion(2, WinRSt.vNh(s), PctScaleK, NsSplitK)

                    WinRSt.vN1(s) = NsSplitK(1)
                    WinRSt.vN2(s) = NsSplitK(2)
                Next s

            ' When solving for sample size only the relative scales are set here; SolveSampleSize
            ' produces the stratum sizes on each trial.
            Case SolveForEnum.SampleSize
                Select Case WinRSt.InAllocN

                    Case 0
                        ' Strata with equal sample size
                        For s As Integer = 1 To WinRSt.NumStrata
                            WinRSt.vSA(s) = 1
                        Next s

                    Case 1
                        ' Sujective: Assign the strata scale from WinRToT.sSA
                        For s As Integer = 1 To WinRSt.NumStrata
                            WinRSt.vSA(s) = WinRToT.sSA(CInt(WinRSt.SetId(s)))
                        Next s

                End Select
        End Select

        ' Assign Pw and Pl
        Dim SetLabs As String() = {"", StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), _
                                   StringTable.GetResourceString(3465), StringTable.GetResourceString(3428), _
                                   StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), _
                                   StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), _
                                   StringTable.GetResourceString(271094), StringTable.GetResourceString(276830), _
                                   StringTable.GetResourceString(276833)}
        Dim nw As Integer = 0
        For s As Integer = 1 To WinRSt.NumStrata

            ' Set up for labels
            Dim wwSetId As Integer = CInt(WinRSt.SetId(s))
            WinRSt.vSC(s) = WinRToT.sSC(wwSetId)
            WinRSt.SetLab(s) = SetLabs(wwSetId)
            ' A set whose sSC value exceeds 1 gets a numeric suffix on each of its strata. nw
            ' restarts at the set's first stratum, so three strata of one set are labelled 1, 2
            ' and 3.
            If WinRToT.sSC(wwSetId) > 1 Then
                If WinRSt.FirstStrataInSet(wwSetId) = s Then nw = 0
                nw += 1
                WinRSt.SetLab(s) &= nw.ToString
            End If

            ' Assign Pw & Pl and compute win ratios implicitly
            Select Case WinRToT.InWR
                ' Win probabilities are input here. The loss probability is whatever remains after
                ' ties and wins, and the win ratio is set to 0 when that loss probability is
                ' exactly 0. With Ptie = 0.2 and Pw = 0.5, Pl = 0.3 and the ratio is about 1.667.
                Case 1 ' Input power alternatives
                    Select Case WinRToT.KPwinFlag
                        Case 0
                            WinRSt.vPW(s) = WinRToT.sPW(wwSetId)
                        ' With the flag set, the per-set value is multiplied by KpKw, the column's
                        ' row 7 value, so each grid column can scale the input.
                        Case 1
                            WinRSt.vPW(s) = WinRToT.sPW(wwSetId) * WinRSt.KpKw
                    End Select
                    WinRSt.vPL(s) = 1.0# - WinRSt.Ptie - WinRSt.vPW(s)
                    If WinRSt.vPL(s) <> 0.0# Then WinRSt.vWR(s) = WinRSt.vPW(s) / WinRSt.vPL(s) Else WinRSt.vWR(s) = 0
                ' Win ratios are input here. Solving Pw = WR·Pl together with Pw + Pl = 1 − Ptie
                ' gives Pl = (1 − Ptie)/(1 + WR). With Ptie = 0.2 and WR = 1.5, Pl = 0.32 and Pw =
                ' 0.48, and their ratio is 1.5 again.
                Case 0 ' Input win ratios
                    Select Case WinRToT.KWRFlag
                        Case 0
                            WinRSt.vWR(s) = WinRToT.sWR(wwSetId)
                        Case 1
                            WinRSt.vWR(s) = WinRToT.sWR(wwSetId) * WinRSt.KpKw
                    End Select
                    WinRSt.vPL(s) = (1.0# - WinRSt.Ptie) / (1.0# + WinRSt.vWR(s))
                    WinRSt.vPW(s) = 1.0# - WinRSt.Ptie - WinRSt.vPL(s)
            End Select

            ' Get weights or set to 1
            Select Case WinRToT.InWts
                ' Weights are 1 unless per-set weights are requested, and they enter every
                ' weighted sum in ComputePowerTrial.
                Case 0
                    WinRSt.vWt(s) = 1.0#
                Case 1
                    WinRSt.vWt(s) = WinRToT.sWt(wwSetId)
            End Select

        Next s

    End Sub

    ''' <summary>
    ''' Splits Total into whole-number parts proportional to Scale(1..NumGroups), writes them to
    ''' Alloc(1..NumGroups) and writes their sum to Alloc(0). Alloc is reallocated, so the caller's
    ''' array is replaced. With one group the whole Total goes to slot 1 and slot 0 stays 0. With
    ''' fewer than one group, Alloc is left as passed in.
    ''' </summary>
    Private Sub Apportion(ByVal NumGroups As Integer, ByVal Total As Double, _
                          ByRef Scale As Double(), ByRef Alloc As Double())
        ' Split Total into whole numbers proportional to Scale (largest remainder)
        If NumGroups < 1 Then Return
        If NumGroups = 1 Then
            ReDim Alloc(1)
            Alloc(1) = Total
            Return
        End If

        Dim Exact As Double()
        Dim Leftover As Integer
        Dim Fraction As Double()
        Dim SumFloor As Double, SumExact As Double
        Dim SumScale As Double = 0.0#
        Dim Remainder As Double
        Dim MaxIndex As Integer
        Dim MaxRemainder As Double, Diff As Double

        For g As Integer = 1 To NumGroups
            SumScale += Scale(g)
        Next g
        ' A zero scale sum would make every fraction divide by zero, so every part is returned as
        ' 0.
        If SumScale = 0.0# Then
            ReDim Alloc(NumGroups)
            Return
        End If

        ReDim Fraction(NumGroups)
        For g As Integer = 1 To NumGroups
            Fraction(g) = Scale(g) / SumScale
        Next g

        ReDim Exact(NumGroups)
        ReDim Alloc(NumGroups)
        SumExact = 0.0#
        SumFloor = 0.0#
        ' Every part is first rounded down, so for a whole-number Total the floors never add up to
        ' more than Total.
        For g As Integer = 1 To NumGroups
            Exact(g) = Total * Fraction(g)
            Alloc(g) = Math.Floor(Exact(g))
            Remainder = Exact(g) - Alloc(g)
            SumExact += Exact(g)
            SumFloor += Alloc(g)
        Next g

        ' Hand out the remaining units to the largest remainders
        Leftover = CInt(Total - SumFloor)
        For extra As Integer = 1 To Leftover
            ' The start value is below zero, so a group can still be picked after earlier
            ' increments have pushed every gap negative. If no group is picked, group 1 takes the
            ' unit.
            MaxRemainder = -NumGroups
            MaxIndex = 0
            For g As Integer = 1 To NumGroups
                Diff = Exact(g) - Alloc(g)
                If Diff > MaxRemainder Then
                    MaxRemainder = Diff
                    MaxIndex = g
                End If
            Next g
            If MaxIndex > 0 Then
                Alloc(MaxIndex) += 1.0#
            Else
                Alloc(1) += 1.0#
            End If
        Next extra

        Alloc(0) = 0.0#
        For g As Integer = 1 To NumGroups
            Alloc(0) += Alloc(g)
        Next g

        ' The rebalancing only moves units between groups, so the total already in Alloc(0) does
        ' not change.
        BalanceAllocation(NumGroups, Alloc, Scale)

    End Sub

    ''' <summary>
    ''' Adjusts rounded parts in two passes, moving one unit at a time so the sum is preserved, and
    ''' recomputes Alloc(0) at the end. Used counts how often each group has given or received in a
    ''' pass. Only groups with the lowest count are eligible, which spreads the moves instead of
    ''' draining one group.
    ''' </summary>
    Private Sub BalanceAllocation(ByVal NumGroups As Integer, ByRef Alloc As Double(), ByRef Scale As Double())
        ' Move units into empty groups and toward the scale limits
        Dim Used(NumGroups) As Integer
        Dim Donor As Integer
        Dim DonorSize As Double
        Dim MinUsed As Integer
        Dim Excess As Integer

        ' In the first pass, each empty group takes one unit from the largest group that holds
        ' more than one unit and has the lowest Used count, so no donor is emptied. Continuing 2,
        ' 0, 0: group 2 takes from group 1, giving 1, 1, 0. Group 3 then finds no donor, because
        ' the only group still at the lowest count is itself.
        For g As Integer = 1 To NumGroups
            If Alloc(g) = 0.0# Then
                MinUsed = 1000
                For j As Integer = 1 To NumGroups
                    If Used(j) < MinUsed Then MinUsed = Used(j)
                Next j
                Donor = 0
                DonorSize = 0.0#
                For k As Integer = 1 To NumGroups
                    If k <> g AndAlso Alloc(k) > DonorSize And Alloc(k) > 1.0# AndAlso Used(k) = MinUsed Then
                        Donor = k
                        DonorSize = Alloc(k)
                    End If
                Next k
                If Donor > 0 Then
                    Alloc(g) += 1.0#
                    Alloc(Donor) -= 1.0#
                    Used(Donor) += 1
                    Used(g) += 1
                End If
            End If
        Next g

        ' In the second pass, Scale acts as a cap. Each group above its scale value passes its
        ' excess, one unit per step, to the first other group with the lowest Used count that
        ' stays within its own scale after taking a unit. Units with no such receiver stay put.
        ' For scales 1, 1, 1 and parts 4, 3, 3, no group has room, so nothing moves.
        ReDim Used(NumGroups)
        For m As Integer = 1 To NumGroups
            If Alloc(m) > Scale(m) Then
                ' CInt rounds the excess to a whole number of units.
                Excess = CInt(Alloc(m) - Scale(m))
                For o As Integer = 1 To Excess
                    For r As Integer = 1 To NumGroups
                        If r <> m Then
                            MinUsed = 1000
                            For y As Integer = 1 To NumGroups
                                If MinUsed > Used(y) Then MinUsed = Used(y)
                            Next y
                            If Used(r) = MinUsed AndAlso Scale(r) >= Alloc(r) + 1.0# Then
                                Alloc(r) += 1.0#
                                Alloc(m) -= 1.0#
                                Used(r) += 1
                                Exit For
                            End If
                        End If
                    Next r
                Next o
            End If
        Next m

        Alloc(0) = 0.0#
        For g As Integer = 1 To NumGroups
            Alloc(0) += Alloc(g)
        Next g

    End Sub

    ''' <summary>
    ''' Reads one numeric entry from each of ten panel slots into Powers(1..10). Slots that are
    ''' inactive, or that parse to nothing, keep -1.7E+308. Active and PanelIndex are read at
    ''' indices 1 to 10, and PanelIndex maps each slot to its panel in Panels. When NumPanels is 0,
    ''' the sentinels are returned and ErrMsg is left untouched.
    ''' </summary>
    Private Sub ComputeStrataPowers(ByVal NumPanels As Integer, ByRef Panels As PanelObjects.PanelObjType(), _
                                    ByVal PanelIndex As Integer(), ByVal LowerBound As Double, ByVal UpperBound As Double, _
                                    ByRef Active As Integer(), ByRef Powers As Double(), ByRef ErrMsg As String)
        ' Read the power entered in each of up to 10 panels
        ReDim Powers(10)
        Dim Values As Double() = Nothing
        For k As Integer = 1 To 10
            Powers(k) = -1.7E+308
        Next k
        If NumPanels = 0 Then Return

        ErrMsg = ""
        Dim Count As Integer
        For n As Integer = 1 To 10
            Count = 0
            If Active(n) > 0 Then
                Dim Entry As String = UCase(Trim(CStr(Panels(PanelIndex(n)).Values2(0))))
                ' Only the first parsed value is kept when the entry holds a sequence, and Values
                ' is reused across slots.
                Count = FormLauncher.ParseSequence(Entry, LowerBound, UpperBound, Values, 10, 20, ErrMsg, "", True, 0)
                ' The first parse error stops the loop, so later slots keep their sentinel and
                ' ErrMsg carries the message.
                If ErrMsg > "" Then Exit For
                If Count > 0 Then Powers(n) = Values(1)
            Else
                Powers(n) = -1.7E+308
            End If
        Next n

    End Sub

    ''' <summary>
    ''' Computes power from the stratum vectors already in WinRSt and writes it to PowerTrial. It
    ''' also writes the slot 0 totals, total N, the pooled win ratio in vWR(0), and a count of
    ''' out-of-range probabilities in BoundaryCheck. PowerTrial stays -1.7E+308 whenever a check
    ''' below fails.
    ''' </summary>
    Private Sub ComputePowerTrial(ByRef WinRToT As WinRatioTypes.WinRatioStrataType, _
                                  ByRef WinRSt As WinRatioTypes.WinRatioStrataDetailType)
        ' Compute the power of the win ratio test for the current strata

        ' Find the critical percentile of the standard normal distribution
        Dim DistNormPercentile As Double = 0.0
        ' The critical value is the upper 1 − alpha quantile for a right-sided test, the negative
        ' alpha quantile for a left-sided test, and the 1 − alpha/2 quantile for a two-sided test.
        ' At alpha = 0.05 these are about 1.645, −1.645 and 1.96.
        Select Case WinRSt.AltHypo
            Case AltHypoEnum.GT
                DistNormPercentile = DistributionFunctions.InverseNormalNewtonRefined(1.0 - WinRSt.Alpha)
            Case AltHypoEnum.LT
                DistNormPercentile = DistributionFunctions.InverseNormalNewtonRefined(WinRSt.Alpha)
            Case AltHypoEnum.NE
                DistNormPercentile = DistributionFunctions.InverseNormalNewtonRefined(1.0 - WinRSt.Alpha / 2.0)
        End Select

        ' Initialize
        WinRSt.vNh(0) = 0.0#
        WinRSt.vN1(0) = 0.0#
        WinRSt.vN2(0) = 0.0#
        Dim PwA As Double = 0.0#
        Dim PlA As Double = 0.0#
        Dim Term3 As Double = 0.0#
        Dim PiA2 As Double = 0.0#
        WinRSt.BoundaryCheck = 0

        ' Accumulate terms to compute power
        For ss As Integer = 1 To WinRSt.NumStrata
            If WinRSt.vPL(ss) <= 0.0 Or WinRSt.vPL(ss) >= 1.0 Then
                WinRSt.BoundaryCheck += 1
            End If
            If WinRSt.vPW(ss) <= 0.0 Or WinRSt.vPW(ss) >= 1.0 Then
                WinRSt.BoundaryCheck += 1
            End If
            WinRSt.vN1(0) += WinRSt.vN1(ss)
            WinRSt.vN2(0) += WinRSt.vN2(ss)
            WinRSt.vNh(0) += WinRSt.vNh(ss)
            PwA += WinRSt.vWt(ss) * WinRSt.vNh(ss) * WinRSt.vPW(ss)
            PlA += WinRSt.vWt(ss) * WinRSt.vNh(ss) * WinRSt.vPL(ss)
            Term3 += WinRSt.vWt(ss) * WinRSt.vWt(ss) * WinRSt.vNh(ss) * WinRSt.vNh(ss) * WinRSt.vNh(ss)
            PiA2 += WinRSt.vWt(ss) * WinRSt.vNh(ss) * WinRSt.vNh(ss)
        Next ss
        WinRSt.N = WinRSt.vNh(0)

        ' Accumulate thetas to use for variance & power
        Dim Th As Double = -1.7E+308
        ' Nplus is the overall fraction in group 1, and Th = 4(1 + Ptie) / (3·p(1 − p)(1 − Ptie)).
        ' With p = 0.5 and no ties, Th = 4 / 0.75 ≈ 5.333. Denom is positive only when both arms
        ' have subjects and Ptie is below 1. A zero total makes Nplus non-finite, so the test
        ' below fails.
        Dim Nplus As Double = WinRSt.vN1(0) / WinRSt.vNh(0)
        Dim Numer As Double = 4.0# * (1.0# + WinRSt.Ptie)
        Dim Denom As Double = 3.0# * Nplus * (1.0# - Nplus) * (1.0# - WinRSt.Ptie)
        WinRSt.PowerTrial = -1.7E+308
        WinRSt.vWR(0) = -1.7E+308

        ' Compute power
        If WinRSt.BoundaryCheck = 0 AndAlso PiA2 * PiA2 > 0.0 And Denom > 0.0 Then
            Th = Numer / Denom
            Dim VarB As Double = -1.7E+308
            ' VarB = Σw²n³ / (Σwn²)². For one stratum with weight 1 this is 1/n, so n = 100 gives
            ' 0.01 and VarPhi ≈ 5.333 × 0.01 ≈ 0.0533.
            VarB = Term3 / PiA2 / PiA2
            Dim VarPhi As Double
            If Th > 0.0 And VarB > 0.0 Then
                VarPhi = Th * VarB
                If PlA > 0.0 Then
                    ' The pooled ratio is the weighted win count over the weighted loss count, and
                    ' it must be positive for its logarithm to exist.
                    WinRSt.vWR(0) = PwA / PlA
                    If WinRSt.vWR(0) > 0.0 Then
                        Dim LNwr As Double = Math.Log(WinRSt.vWR(0))
                        ' Continuing the example with a ratio of 1.5: ln 1.5 ≈ 0.405 and √0.0533 ≈
                        ' 0.231, so z ≈ 1.756. A right-sided test at alpha 0.025 (critical value
                        ' 1.96) then gives power 1 − Φ(0.204) ≈ 0.42.
                        Dim zStat As Double = LNwr / Math.Sqrt(VarPhi)
                        Select Case WinRSt.AltHypo
                            Case AltHypoEnum.GT ' Power for right sided H1
                                WinRSt.PowerTrial = 1.0# - DistributionFunctions.NormalCdf2(DistNormPercentile - zStat)
                            Case AltHypoEnum.LT ' Power for left sided H1
                                ' The critical value is negative here, so power is the chance the
                                ' statistic falls below it.
                                WinRSt.PowerTrial = DistributionFunctions.NormalCdf2(DistNormPercentile - zStat)
                            Case AltHypoEnum.NE ' Power for two sided H1
                                ' Two-sided power is 1 minus the probability of landing between
                                ' the two critical points. The swap keeps the smaller bound first,
                                ' so the difference of the two CDF values is not negative.
                                Dim PPercentile As Double = -DistNormPercentile - zStat
                                Dim QPercentile As Double = DistNormPercentile - zStat
                                If QPercentile < PPercentile Then MathHelper.Swap(QPercentile, PPercentile)
                                Dim DF1 As Double = DistributionFunctions.NormalCdf2(PPercentile)
                                Dim DF2 As Double = DistributionFunctions.NormalCdf2(QPercentile)
                                Dim TotalBeta As Double = DF2 - DF1
                                WinRSt.PowerTrial = 1.0# - TotalBeta
                        End Select
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Searches over sample size on a clone of WinRSt and copies the clone back over WinRSt at the
    ''' end. Each trial's power goes to PowerSearchStep.UpdateBoundsFromParms together with w2.Power
    ''' and TargetValue. InAllocN picks the search variable: either the common per-stratum size NhK,
    ''' or the total N spread over strata by the scales vSA that InitializeStrataState fills. Any
    ''' other InAllocN value runs no search.
    ''' </summary>
    Private Sub SolveSampleSize(ByRef TargetValue As Double, _
                                ByRef WinRToT As WinRatioTypes.WinRatioStrataType, _
                                ByRef WinRSt As WinRatioTypes.WinRatioStrataDetailType, _
                                ByRef f1 As Pass2023.PanelFrm)
        ' Solve for sample size given power for win ratio

        WinRSt.NumStrata = WinRToT.NumStrata

        Dim LoopIndex As Integer = 0
        ReDim WinRSt.Nh(WinRSt.NumStrata), WinRSt.N1(WinRSt.NumStrata), WinRSt.N2(WinRSt.NumStrata)

        ' Temporary strata information structures
        Dim w2 As WinRatioTypes.WinRatioStrataDetailType = DirectCast(WinRSt.Clone, WinRatioTypes.WinRatioStrataDetailType)
        Dim wrspParmsE As WinRatioTypes.MALoopParmsType
        Dim wrspParmsP As WinRatioTypes.MALoopParmsType

        ' Optimize
        Select Case w2.InAllocN

            ' For equal sizes, every stratum gets the trial NhK, split between the arms by PctN1,
            ' and NhK is the value reported to the bound update. InAllocP is set to 0 to match
            ' this allocation.
            Case 0 ' Strata with equal sample size
                FormLauncher.ClampSampleSize(TargetValue)
                For ss As Integer = 1 To w2.NumStrata : w2.vSA(ss) = 1 : Next ss
                w2.InAllocP = 0
                With wrspParmsE
                    .InitDefaults()
                    .LogicType = 2
                    Do 'iterate number subjects in each strata

                        ' Call logic subroutine to get subject(s) for iteration
                        NextBisectionValue(0, .iter, .Lower, .Upper, w2.NumStrata, w2.NhK)
                        For ss As Integer = 1 To w2.NumStrata : w2.Nh(ss) = w2.NhK : w2.vNh(ss) = w2.NhK : Next ss
                        Dim scaleK As Double() = {0.0, w2.PctN1, 100.0 - w2.PctN1}
                        Dim NsSplitK(2) As Double
                        For ss As Integer = 1 To w2.NumStrata
                            Apportion(2, w2.vNh(ss), scaleK, NsSplitK)
                            w2.vN1(ss) = NsSplitK(1)
                            w2.vN2(ss) = NsSplitK(2)
                        Next ss

                        ' Get results
                        ComputePowerTrial(WinRToT, w2)

                        ' Load values for finding function zero
                        .MinPower = w2.PowerTrial
                        .ParmDbl = w2.NhK
                        PowerSearchStep.UpdateBoundsFromParms(w2.Power, wrspParmsE, TargetValue, f1)
                    Loop Until .Lower = .Upper Or .Finish
                End With

            ' For scaled sizes, the trial is a total N, starting at 200 times the number of
            ' strata. Apportion spreads it over the strata by vSA, and each stratum is then split
            ' by PctN1. InAllocP = 3 matches the branch of InitializeStrataState that apportions N
            ' by scale.
            Case 1 ' Strata proportional to subjective scale

                FormLauncher.ClampSampleSize(TargetValue)
                w2.InAllocP = 3 'Allocate to strata using Nh
                With wrspParmsP
                    .InitDefaults()
                    .LogicType = 2
                    Do 'iterate number subjects in each strata
                        ' Call logic subroutine to get subject(s) for iteration
                        NextBisectionValue(1, .iter, .Lower, .Upper, w2.NumStrata, w2.N)

                        ' Put N in to the strata
                        Apportion(w2.NumStrata, w2.N, w2.vSA, w2.vNh)
                        ' Nh mirrors vNh so that both hold the trial's stratum sizes.
                        For ss As Integer = 1 To w2.NumStrata : w2.Nh(ss) = w2.vNh(ss) : Next ss

                        ' Split each stratum between the two groups
                        Dim scaleK As Double() = {0.0#, w2.PctN1, 100.0# - w2.PctN1}
                        Dim NsSplitK(2) As Double
                        For ss As Integer = 1 To w2.NumStrata
                            Apportion(2, w2.vNh(ss), scaleK, NsSplitK)
                            w2.vN1(ss) = NsSplitK(1)
                            w2.vN2(ss) = NsSplitK(2)
                        Next ss

                        ' Get results
                        ComputePowerTrial(WinRToT, w2)

                        ' Load values for finding function zero
                        .MinPower = w2.PowerTrial
                        .ParmDbl = w2.N
                        PowerSearchStep.UpdateBoundsFromParms(w2.Power, wrspParmsP, TargetValue, f1)
                    Loop Until .Lower = .Upper Or .Finish
                End With

        End Select

        ' Pass the results back to the structure passed in
        WinRSt = DirectCast(w2.Clone, WinRatioTypes.WinRatioStrataDetailType)

    End Sub

    ''' <summary>
    ''' Returns the smallest of Values(2..NumStrata), but never more than 1, because the minimum
    ''' starts there. Element 1 is skipped, and with fewer than two strata the result is 1.
    ''' </summary>
    Private Sub FindMinimumStratum(ByRef Values As Double(), ByRef NumStrata As Integer, ByRef MinValue As Double)
        ' Smallest value from the second stratum on, capped at 1
        MinValue = 1.0#
        For e As Integer = 2 To NumStrata
            If Values(e) < MinValue Then MinValue = Values(e)
        Next e
    End Sub

    ''' <summary>
    ''' Writes the next whole-number trial to Value and increments Iter. The first call ignores the
    ''' bounds and starts at 500 (Mode 0) or 200 × Factor (Mode 1). After that, bounds within 1 of
    ''' each other set Lower to Upper and the trial becomes Upper truncated, which ends the callers'
    ''' loops. Wide ranges are probed just above Lower: 0.05% of the range above 9000, 1% above
    ''' 1010, 10% above 110, and the midpoint otherwise. Bounds 100–20100 give 110, 40–540 give 90,
    ''' and 40–100 give 70.
    ''' </summary>
    Private Sub NextBisectionValue(ByRef Mode As Integer, ByRef Iter As Integer, ByRef Lower As Double, _
                                   ByRef Upper As Double, ByRef Factor As Double, ByRef Value As Double)
        ' Choose the next trial value for the sample size search
        Iter += 1
        Dim Range As Double
        Select Case Iter
            Case 1
                Select Case Mode
                    Case 0
                        Value = 500.0#
                    Case 1
                        Value = 200.0# * Factor
                End Select
            Case Else
                Range = Upper - Lower
                If Range <= 1.0# Then
                    Lower = Upper
                    Range = 0.0#
                End If
                If Range > 9000.0# Then
                    Value = Fix(Lower + Range * 0.0005)
                ElseIf Range > 1010.0# Then
                    Value = Fix(Lower + Range * 0.01)
                ElseIf Range > 110.0# Then
                    Value = Fix(Lower + Range * 0.1)
                Else
                    Value = Fix((Lower + Upper) / 2.0#)
                End If
        End Select
    End Sub

#End Region

    Private Enum ToggleSetting As Integer
        Off = 0
        [On] = 1
    End Enum

    Private Enum ModeSwitch As Integer
        Off = 0
        Alternate = 1
    End Enum

    Private Enum FlagState As Integer
        Absent = 0
        Present = 1
    End Enum

    ''' <summary>
    ''' Members carry explicit values, so listing Stage13 before Stage12 changes no number, and 19
    ''' to 22 have no member.
    ''' </summary>
    Private Enum LabelKeys As Integer
        Stage0 = 0
        Stage1 = 1
        Stage2 = 2
        Stage3 = 3
        Stage4 = 4
        Stage5 = 5
        Stage6 = 6
        Stage7 = 7
        Stage8 = 8
        Stage9 = 9
        Stage10 = 10
        Stage11 = 11
        Stage13 = 13
        Stage12 = 12
        Stage14 = 14
        Stage15 = 15
        Stage16 = 16
        Stage17 = 17
        Stage18 = 18
        Stage23 = 23
        Stage24 = 24
    End Enum

    Private Enum ActivationState As Integer
        Inactive = 0
        Active = 1
    End Enum

    Private Enum SearchResult As Integer
        Invalid = -1
        Unset = 0
        Found = 1
        Bounded = 2
        Complete = 3
    End Enum

End Module
