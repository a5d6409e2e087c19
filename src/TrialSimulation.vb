''' <summary>
''' Monte Carlo estimation of power, beta and alpha for two-sample comparisons, one design point at
''' a time. A setup routine reads one column of SimX into SimA: sample sizes, alpha, distribution
''' parameters, critical values, mixture means, and in SetupTrialParameters a pair of bounds. It
''' then hands the design values to the four distributions Sim(0), Sim(1), Sim2(0) and Sim2(1), and
''' when NMaster is positive it builds four sample pools. A run routine then draws a Sim(1) pair and
''' a Sim(0) pair for each replicate, scores every active test numbered 0 to 4, and turns the
''' tallies into the SimA.H arrays. Setup must come before its run routine, which reads the sizes,
''' critical values and pools that setup leaves behind. The value -1.7E+308 flags a statistic or
''' rate that could not be computed, and such a statistic is kept out of every tally.
''' </summary>
Module TrialSimulation
    ''' <summary>
    ''' Runs MannWhitneyZTest twice on the same samples: once with shift D1 and ITS 1, giving the
    ''' lower continuity-corrected z in TstOutLower, and once with D2 and ITS 2, giving the upper
    ''' one in TstOutUpper. Either output can be the -1.7E+308 sentinel independently of the other.
    ''' </summary>
    Public Sub RunMannWhitneyPair(ByRef N1 As Integer, ByRef N2 As Integer, ByRef D1 As Double, ByRef D2 As Double, ByRef Xdata As Double(), ByRef Ydata As Double(), ByRef TstOutLower As Double, ByRef TstOutUpper As Double)
        MannWhitneyZTest(N1, N2, D1, Xdata, Ydata, 1, TstOutLower)
        MannWhitneyZTest(N1, N2, D2, Xdata, Ydata, 2, TstOutUpper)
    End Sub
    ''' <summary>
    ''' Fills the fixed critical values that RunSimulations compares against: Xa for N1 + N2 - 2
    ''' degrees of freedom, Xg when test 2 is active, and Za when test 4 is active. Alpha1 is Alpha
    ''' unchanged, so any one- or two-sided split must already be in Alpha. SimA.N1, N2 and Alpha
    ''' must be set before this call.
    ''' </summary>
    Public Sub SetCriticalValues(ByRef SimA As PairwiseComparison.PASSM1SimType, ByRef Tst As WinRatioTypes.PassTSimType)
        Dim xdf As Double = SimA.N1 + SimA.N2 - 2
        SimA.Alpha1 = SimA.Alpha
        SimA.Xa = DistributionFunctions.InverseStudentTCdf(SimA.Alpha1, xdf)
        If Tst.TestActive(2) Then
            ' The trim count per side follows the rule in ComputeTestStatistic case 2, with at
            ' least one value per tail, so xdf equals the H1 + H2 - 2 that case reports. Example:
            ' N1 = N2 = 20 with Trim 0.1 gives NA = NB = 2 and xdf = 38 - 8 = 30.
            Dim NA As Integer = Int(Tst.Trim_Renamed * SimA.N1)
            If NA < 1 Then NA = 1
            Dim NB As Integer = Int(Tst.Trim_Renamed * SimA.N2)
            If NB < 1 Then NB = 1
            xdf = SimA.N1 + SimA.N2 - 2 - 2 * (NA + NB)
            ' Heavy trimming or tiny samples can push xdf below 1; Xg then reuses the untrimmed Xa
            ' and does not ask for a t quantile with no degrees of freedom.
            If xdf >= 1 Then
                SimA.Xg = DistributionFunctions.InverseStudentTCdf(SimA.Alpha1, xdf)
            Else
                SimA.Xg = SimA.Xa
            End If
        End If
        If Tst.TestActive(4) Then SimA.Za = DistributionFunctions.InverseNormalNewtonRefined(SimA.Alpha1)
    End Sub
    ''' <summary>
    ''' Monte Carlo loop for the two-bound case. Each replicate builds a Sim(1)/Sim2(1) pair (Sa,
    ''' Sb) and a Sim(0)/Sim2(0) pair (Sa1, Sb1). For every active test it counts a rejection only
    ''' when both statistics from ComputeEquivalenceStatistics clear the critical value. Rates from
    ''' the first pair go to PowerTrial and BetaTrial, and rates from the second go to AlphaTrial.
    ''' </summary>
    Public Sub RunSimulations(ByRef X1MB As Double(), ByRef X2MB As Double(), ByRef X1B As Double(), ByRef X2B As Double(), ByRef SimA As PairwiseComparison.PASSM1SimType, ByRef Tst As WinRatioTypes.PassTSimType, ByRef frm As Pass2023.PanelFrm)
        Dim i, n1, n2, NumCrit As Integer
        Dim Ta, Ta_alt, dd, Tcrit As Double
        Dim Sa(), Sb(), Sa1(), Sb1() As Double
        ' Per-test tallies indexed 0..NumTests-1. Counts and Na hold the rejections and usable
        ' replicates for the Sim(1) pair, and TrialCount and nb hold the same for the Sim(0) pair.
        ' A failed statistic drops the replicate from that one test's rate only.
        Dim Counts(Tst.NumTests - 1) As Integer
        Dim TrialCount(Tst.NumTests - 1) As Integer
        Dim Na(Tst.NumTests - 1) As Integer
        Dim nb(Tst.NumTests - 1) As Integer

        ' ReDim without Preserve discards results from any earlier run, so every slot is rewritten
        ' at the end of this Sub.
        ReDim SimA.H.AlphaTrial(Tst.NumTests - 1)
        ReDim SimA.H.BetaTrial(Tst.NumTests - 1)
        ReDim SimA.H.PowerTrial(Tst.NumTests - 1)

        n1 = SimA.N1
        n2 = SimA.N2
        ' NCnt stays 0 when Sim(1).N is zero or negative, which sends every result to the sentinel
        ' branch at the end.
        Tst.Sim(1).NCnt = 0
        NumCrit = Tst.Sim(1).NMaster
        For Reps As Integer = 1 To Tst.Sim(1).N
            ' The note carries the replicate number, the total Sim(1).N and both sample sizes.
            ' HandleExpiredTrial runs on the same 50-replicate schedule, so a run shorter than 50
            ' replicates never reaches it.
            If Reps Mod 50 = 0 Then
                With frm
                    RtfFormatting.AppendText(.RichTextBox_Notes, StringTable.GetResourceString(2005450) & Reps & StringTable.GetResourceString(71072) & Tst.Sim(1).N & StringTable.GetResourceString(2005473) & n1 & StringTable.GetResourceString(117095) & n2)
                    Call DataFileUtils.HandleExpiredTrial()
                End With
            End If

            ' With NMaster = 0, each replicate draws fresh samples from the four distributions.
            ' Otherwise the samples come from the pools X1MB, X1B, X2MB and X2B, which the setup
            ' routines pass to AdjustMeanToTarget. In both branches group 1 has n1 values and
            ' group 2 has n2, and the Sim(1)/Sim2(1) samples feed the power tallies.
            If NumCrit = 0 Then
                Call MixtureSimulator.ComputeMeanData(n1, Tst.Sim(1), Sa)
                Call MixtureSimulator.ComputeMeanData(n1, Tst.Sim(0), Sa1)
                Call MixtureSimulator.ComputeMeanData(n2, Tst.Sim2(1), Sb)
                Call MixtureSimulator.ComputeMeanData(n2, Tst.Sim2(0), Sb1)
            Else
                Call MixtureSimulator.ReorderByIndex(NumCrit, n1, X1MB, Sa)
                Call MixtureSimulator.ReorderByIndex(NumCrit, n1, X1B, Sa1)
                Call MixtureSimulator.ReorderByIndex(NumCrit, n2, X2MB, Sb)
                Call MixtureSimulator.ReorderByIndex(NumCrit, n2, X2B, Sb1)
            End If

            ' Bumped once per replicate before any test runs, so NCnt counts replicates, not
            ' usable statistics.
            Tst.Sim(1).NCnt += 1
            ' Each active test runs the same pair of calls, first on the Sim(1) samples and then
            ' on the Sim(0) samples. Ta, Ta_alt and dd are overwritten by every call.
            For k As Integer = 0 To Tst.NumTests - 1
                If Tst.TestActive(k) Then
                    Select Case k
                        Case 0
                            ' Test 0 compares both statistics with the fixed Xa. A replicate
                            ' counts as a rejection only when Ta exceeds |Xa| and Ta_alt is below
                            ' -|Xa|. With |Xa| = 1.7, Ta = 2.1 and Ta_alt = -1.9 reject, while
                            ' Ta_alt = -1.2 does not. dd is not checked for this test.
                            Call TrialStatisticCalculator.ComputeEquivalenceStatistics(0, n1, n2, SimA.EqLower, SimA.EqUpper, Sa, Sb, Tst.AltHypo, Ta, Ta_alt, Tst.Trim_Renamed, dd)
                            If Ta <> -1.7E+308 And Ta_alt <> -1.7E+308 Then
                                Na(k) += 1
                                If Ta > System.Math.Abs(SimA.Xa) And -Ta_alt > System.Math.Abs(SimA.Xa) Then Counts(k) += 1
                            End If

                            Call TrialStatisticCalculator.ComputeEquivalenceStatistics(0, n1, n2, SimA.EqLower, SimA.EqUpper, Sa1, Sb1, Tst.AltHypo, Ta, Ta_alt, Tst.Trim_Renamed, dd)
                            If Ta <> -1.7E+308 And Ta_alt <> -1.7E+308 Then
                                nb(k) += 1
                                If Ta > System.Math.Abs(SimA.Xa) And -Ta_alt > System.Math.Abs(SimA.Xa) Then TrialCount(k) += 1
                            End If
                        Case 1
                            ' Test 1 reports its own degrees of freedom dd per replicate, so the
                            ' critical value is recomputed from dd each time instead of being read
                            ' from SimA. Replicates with dd below 1 are left out of both numerator
                            ' and denominator.
                            Call TrialStatisticCalculator.ComputeEquivalenceStatistics(1, n1, n2, SimA.EqLower, SimA.EqUpper, Sa, Sb, Tst.AltHypo, Ta, Ta_alt, Tst.Trim_Renamed, dd)
                            If Ta <> -1.7E+308 And Ta_alt <> -1.7E+308 And dd >= 1 Then
                                Na(k) += 1
                                Tcrit = DistributionFunctions.InverseStudentTCdf(SimA.Alpha1, dd)
                                If Ta > System.Math.Abs(Tcrit) And -Ta_alt > System.Math.Abs(Tcrit) Then Counts(k) += 1
                            End If
                            Call TrialStatisticCalculator.ComputeEquivalenceStatistics(1, n1, n2, SimA.EqLower, SimA.EqUpper, Sa1, Sb1, Tst.AltHypo, Ta, Ta_alt, Tst.Trim_Renamed, dd)
                            If Ta <> -1.7E+308 And Ta_alt <> -1.7E+308 And dd >= 1 Then
                                nb(k) += 1
                                Tcrit = DistributionFunctions.InverseStudentTCdf(SimA.Alpha1, dd)
                                If Ta > System.Math.Abs(Tcrit) And -Ta_alt > System.Math.Abs(Tcrit) Then TrialCount(k) += 1
                            End If

                        Case 2
                            ' Test 2 uses the precomputed Xg, whose degrees of freedom depend only
                            ' on N1, N2 and Trim, but it still drops replicates whose reported dd
                            ' is below 1.
                            Call TrialStatisticCalculator.ComputeEquivalenceStatistics(2, n1, n2, SimA.EqLower, SimA.EqUpper, Sa, Sb, Tst.AltHypo, Ta, Ta_alt, Tst.Trim_Renamed, dd)
                            If Ta <> -1.7E+308 And Ta_alt <> -1.7E+308 And dd >= 1 Then
                                Na(k) += 1
                                If Ta > System.Math.Abs(SimA.Xg) And -Ta_alt > System.Math.Abs(SimA.Xg) Then Counts(k) += 1
                            End If
                            Call TrialStatisticCalculator.ComputeEquivalenceStatistics(2, n1, n2, SimA.EqLower, SimA.EqUpper, Sa1, Sb1, Tst.AltHypo, Ta, Ta_alt, Tst.Trim_Renamed, dd)
                            If Ta <> -1.7E+308 And Ta_alt <> -1.7E+308 And dd >= 1 Then
                                nb(k) += 1
                                If Ta > System.Math.Abs(SimA.Xg) And -Ta_alt > System.Math.Abs(SimA.Xg) Then TrialCount(k) += 1
                            End If

                        Case 3
                            ' Test 3 follows test 1: the critical value comes from this
                            ' replicate's dd.
                            Call TrialStatisticCalculator.ComputeEquivalenceStatistics(3, n1, n2, SimA.EqLower, SimA.EqUpper, Sa, Sb, Tst.AltHypo, Ta, Ta_alt, Tst.Trim_Renamed, dd)
                            If Ta <> -1.7E+308 And Ta_alt <> -1.7E+308 And dd >= 1 Then
                                Na(k) += 1
                                Tcrit = DistributionFunctions.InverseStudentTCdf(SimA.Alpha1, dd)
                                If Ta > System.Math.Abs(Tcrit) And -Ta_alt > System.Math.Abs(Tcrit) Then Counts(k) += 1
                            End If
                            Call TrialStatisticCalculator.ComputeEquivalenceStatistics(3, n1, n2, SimA.EqLower, SimA.EqUpper, Sa1, Sb1, Tst.AltHypo, Ta, Ta_alt, Tst.Trim_Renamed, dd)
                            If Ta <> -1.7E+308 And Ta_alt <> -1.7E+308 And dd >= 1 Then
                                nb(k) += 1
                                Tcrit = DistributionFunctions.InverseStudentTCdf(SimA.Alpha1, dd)
                                If Ta > System.Math.Abs(Tcrit) And -Ta_alt > System.Math.Abs(Tcrit) Then TrialCount(k) += 1
                            End If

                        Case 4
                            ' Test 4 uses the normal quantile Za and, like test 0, ignores dd.
                            Call TrialStatisticCalculator.ComputeEquivalenceStatistics(4, n1, n2, SimA.EqLower, SimA.EqUpper, Sa, Sb, Tst.AltHypo, Ta, Ta_alt, Tst.Trim_Renamed, dd)
                            If Ta <> -1.7E+308 And Ta_alt <> -1.7E+308 Then
                                Na(k) += 1
                                If Ta > System.Math.Abs(SimA.Za) And -Ta_alt > System.Math.Abs(SimA.Za) Then Counts(k) += 1
                            End If
                            Call TrialStatisticCalculator.ComputeEquivalenceStatistics(4, n1, n2, SimA.EqLower, SimA.EqUpper, Sa1, Sb1, Tst.AltHypo, Ta, Ta_alt, Tst.Trim_Renamed, dd)
                            If Ta <> -1.7E+308 And Ta_alt <> -1.7E+308 Then
                                nb(k) += 1
                                If Ta > System.Math.Abs(SimA.Za) And -Ta_alt > System.Math.Abs(SimA.Za) Then TrialCount(k) += 1
                            End If
                    End Select
                End If
            Next
        Next

        ' Rates are taken over usable replicates, not over Sim(1).N. Example: 850 rejections in
        ' 1000 usable Sim(1) replicates give PowerTrial 0.85 and BetaTrial 0.15, and 48 in 1000
        ' for the Sim(0) pair give AlphaTrial 0.048. A test with no usable replicate, including an
        ' inactive test, gets -1.7E+308.
        If Tst.Sim(1).NCnt > 0 Then
            For i = 0 To Tst.NumTests - 1
                If Na(i) > 0 Then
                    SimA.H.PowerTrial(i) = CDbl(Counts(i)) / CDbl(Na(i))
                    SimA.H.BetaTrial(i) = 1 - SimA.H.PowerTrial(i)
                Else
                    SimA.H.BetaTrial(i) = -1.7E+308
                    SimA.H.PowerTrial(i) = -1.7E+308
                End If

                If nb(i) > 0 Then
                    SimA.H.AlphaTrial(i) = CDbl(TrialCount(i)) / CDbl(nb(i))
                Else
                    SimA.H.AlphaTrial(i) = -1.7E+308
                End If
            Next
        Else
            ' No replicate ran, so every rate, for active and inactive tests alike, is marked
            ' unavailable.
            For i = 0 To Tst.NumTests - 1
                SimA.H.BetaTrial(i) = -1.7E+308
                SimA.H.PowerTrial(i) = -1.7E+308
                SimA.H.AlphaTrial(i) = -1.7E+308
            Next
        End If
    End Sub
    ''' <summary>
    ''' Loads one design point, column uix10 of SimX, into SimA and prepares everything
    ''' RunSimulations reads: sizes, alpha, parameters, critical values, mixture means, bounds and,
    ''' when NMaster &gt; 0, the four pools. Rows 1 and 2 are means, 4 alpha, 5 beta, 6 and 9 the
    ''' size inputs, and 3, 7 and 8 further parameters. NC1 and NC2 are only reset to 0 here.
    ''' </summary>
    Public Sub SetupTrialParameters(ByRef X1MB As Double(), ByRef X2MB As Double(), ByRef X1B As Double(), ByRef X2B As Double(), ByRef NC1 As Integer, ByRef NC2 As Integer, ByRef uix10 As Integer, ByRef SimA As PairwiseComparison.PASSM1SimType, ByRef SimX(,) As Double, ByRef Tst As WinRatioTypes.PassTSimType, ByRef frm As Pass2023.PanelFrm)
        NC1 = 0
        NC2 = 0

        SimA.Mean1 = SimX(1, uix10)
        SimA.Mean2 = SimX(2, uix10)
        ' Mean1, Mean2 and D0 from rows 1 and 2 are provisional. Mean1 and Mean2 are replaced
        ' further down by differences of mixture means, while D0 keeps this value.
        SimA.D0 = SimA.Mean2 - SimA.Mean1
        SimA.Alpha = SimX(4, uix10)
        SimA.Beta = SimX(5, uix10)

        ' UseR selects how rows 6 and 9 give the sizes. 0 reads N1 and N2 directly. 1 treats row 9
        ' as the ratio N2/N1, so N1 = 30 with ratio 1.5 gives N2 = 45. 2 treats row 6 as the total
        ' and row 9 as group 1's percentage, so a total of 100 at 40 gives N1 = 40 and N2 = 60.
        ' Any other UseR leaves N1 as it was.
        Select Case Tst.UseR
            Case 0
                SimA.N1 = MathHelper.AbsValue(SimX(6, uix10))
                If SimA.N1 < 1 Then SimA.N1 = 1
                SimA.N2 = MathHelper.AbsValue(SimX(9, uix10))
            Case 1
                SimA.N1 = MathHelper.AbsValue(SimX(6, uix10))
                If SimA.N1 < 1 Then SimA.N1 = 1
                SimA.N2 = System.Math.Abs(MathHelper.AbsValue(SimA.N1 * SimX(9, uix10)))
            Case 2
                SimA.N1 = System.Math.Abs(MathHelper.AbsValue(MathHelper.AbsValue(SimX(6, uix10)) * SimX(9, uix10) / 100))
                If SimA.N1 < 1 Then SimA.N1 = 1
                ' Abs keeps N2 non-negative if N1 exceeds the total, and the clamp after the
                ' Select lifts a zero N2 to 1.
                SimA.N2 = System.Math.Abs(SimX(6, uix10) - SimA.N1)
        End Select
        If SimA.N2 < 1 Then SimA.N2 = 1

        ' ReDim resets every parameter slot to 0, so a slot that none of the four distributions
        ' flags holds 0, not a value from an earlier design point.
        ReDim SimA.X(Tst.Sim(1).P.LenParms)
        ' A slot is filled when any of Sim(0), Sim(1), Sim2(0) or Sim2(1) flags it in P.P. The row
        ' mapping is not one-to-one: slots 4 and 5 take rows 7 and 8.
        If (Tst.Sim(0).P.P(1) Or Tst.Sim(1).P.P(1) Or Tst.Sim2(0).P.P(1) Or Tst.Sim2(1).P.P(1)) Then SimA.X(1) = SimX(1, uix10)
        If (Tst.Sim(0).P.P(2) Or Tst.Sim(1).P.P(2) Or Tst.Sim2(0).P.P(2) Or Tst.Sim2(1).P.P(2)) Then SimA.X(2) = SimX(2, uix10)
        If (Tst.Sim(0).P.P(3) Or Tst.Sim(1).P.P(3) Or Tst.Sim2(0).P.P(3) Or Tst.Sim2(1).P.P(3)) Then SimA.X(3) = SimX(3, uix10)
        If (Tst.Sim(0).P.P(4) Or Tst.Sim(1).P.P(4) Or Tst.Sim2(0).P.P(4) Or Tst.Sim2(1).P.P(4)) Then SimA.X(4) = SimX(7, uix10)
        If (Tst.Sim(0).P.P(5) Or Tst.Sim(1).P.P(5) Or Tst.Sim2(0).P.P(5) Or Tst.Sim2(1).P.P(5)) Then SimA.X(5) = SimX(8, uix10)

        SimA.Power = 1 - SimA.Beta
        ' The critical values need N1, N2 and Alpha, so this call must stay after the size block.
        Call SetCriticalValues(SimA, Tst)
        SimA.Old1 = -1.7E+308
        SimA.Old2 = -1.7E+308
        Call PowerSimulator.ApplyDesignValues(SimA, Tst.Sim2(0))
        Call PowerSimulator.ApplyDesignValues(SimA, Tst.Sim2(1))
        Call PowerSimulator.ApplyDesignValues(SimA, Tst.Sim(0))
        Call PowerSimulator.ApplyDesignValues(SimA, Tst.Sim(1))
        ' The means are taken only after all four distributions have passed through
        ' ApplyDesignValues. Mean1 becomes the Sim(0) difference and Mean2 the Sim(1) difference,
        ' each group 1 minus group 2; for example MeanA0 = 12 and MeanB0 = 10 give Mean1 = 2.
        SimA.MeanA0 = MixtureSimulator.ComputeMixtureMean(Tst.Sim(0))
        SimA.MeanB0 = MixtureSimulator.ComputeMixtureMean(Tst.Sim2(0))
        SimA.MeanA1 = MixtureSimulator.ComputeMixtureMean(Tst.Sim(1))
        SimA.MeanB1 = MixtureSimulator.ComputeMixtureMean(Tst.Sim2(1))
        SimA.Mean2 = SimA.MeanA1 - SimA.MeanB1
        SimA.Mean1 = SimA.MeanA0 - SimA.MeanB0
        ' EqLower restarts from EqLowerHold on each call, so bounds from an earlier design point
        ' do not carry over. One bound is always Mean1. The other has the opposite sign, with the
        ' magnitude of EqLowerHold, or of Mean1 when EqLowerHold is the sentinel. Mean1 = 2 with
        ' the sentinel gives (-2, 2); Mean1 = 2 with EqLowerHold = -0.5 gives (-0.5, 2); Mean1 =
        ' -1.5 with EqLowerHold = -3 gives (-1.5, 3).
        SimA.EqLower = SimA.EqLowerHold
        If SimA.Mean1 < 0 Then
            SimA.EqUpper = SimA.EqLower
            SimA.EqLower = SimA.Mean1
            If SimA.EqUpper <> -1.7E+308 Then SimA.EqUpper = System.Math.Abs(SimA.EqUpper) Else SimA.EqUpper = System.Math.Abs(SimA.EqLower)
        Else
            SimA.EqUpper = SimA.Mean1
            If SimA.EqLower <> -1.7E+308 Then SimA.EqLower = -System.Math.Abs(SimA.EqLower) Else SimA.EqLower = -System.Math.Abs(SimA.EqUpper)
        End If

        ' With NMaster > 0 the four pools are built here, each step preceded by a progress note
        ' and HandleExpiredTrial. RunSimulations reads these arrays through ReorderByIndex, so the
        ' pairing here must match the pairing there: Sim(0) with X1B, Sim(1) with X1MB, Sim2(0)
        ' with X2B and Sim2(1) with X2MB.
        Dim NumCrit As Integer = Tst.Sim(1).NMaster
        If NumCrit > 0 Then
            With frm
                RtfFormatting.AppendText(.RichTextBox_Notes, StringTable.GetResourceString(2005496))
                Call DataFileUtils.HandleExpiredTrial()
            End With

            Call MixtureSimulator.AdjustMeanToTarget(NumCrit, Tst.Sim(0), X1B)
            With frm
                RtfFormatting.AppendText(.RichTextBox_Notes, StringTable.GetResourceString(2005525))
                Call DataFileUtils.HandleExpiredTrial()
            End With
            Call MixtureSimulator.AdjustMeanToTarget(NumCrit, Tst.Sim(1), X1MB)
            With frm
                RtfFormatting.AppendText(.RichTextBox_Notes, StringTable.GetResourceString(2005554))
                Call DataFileUtils.HandleExpiredTrial()
            End With
            Call MixtureSimulator.AdjustMeanToTarget(NumCrit, Tst.Sim2(0), X2B)
            With frm
                RtfFormatting.AppendText(.RichTextBox_Notes, StringTable.GetResourceString(2005583))
                Call DataFileUtils.HandleExpiredTrial()
            End With
            Call MixtureSimulator.AdjustMeanToTarget(NumCrit, Tst.Sim2(1), X2MB)

        End If
    End Sub
    ''' <summary>
    ''' Two-sample statistic chosen by testType: 0 pooled t, 1 Welch t, 2 trimmed pooled, 3 trimmed
    ''' Welch, 4 Mann–Whitney z. Data are 1-based, and d is subtracted from the difference of
    ''' centres. Any failure returns -1.7E+308, which callers leave out of both numerator and
    ''' denominator. Only cases 1–3 write DFOut; in cases 0 and 4 it keeps the caller's earlier
    ''' value.
    ''' </summary>
    Public Sub ComputeTestStatistic(ByRef testType As Integer, ByRef N1 As Integer, ByRef N2 As Integer, ByRef d As Double, ByRef Xdata() As Double, ByRef Ydata() As Double, ByRef ITS As Integer, ByRef TstOut As Double, ByRef Trim As Double, ByRef DFOut As Double)
        Select Case testType
            Case 0
                Dim SumSquaresX As Double
                Dim SumSquaresY As Double
                Dim SumX As Double
                Dim SumY As Double
                Dim MeanX As Double
                Dim MeanY As Double
                Dim Pooled As Double
                Dim t As Double
                ' The guard keeps the pooled degrees of freedom N1 + N2 - 2 at 1 or more. Exit
                ' Select ends the Sub, since nothing follows the Select.
                If N1 + N2 < 3 Or N1 < 1 Or N2 < 1 Then
                    TstOut = -1.7E+308
                    Exit Select
                End If
                SumX = 0.0#
                SumSquaresX = 0.0#
                For i As Integer = 1 To N1
                    SumX += Xdata(i)
                Next
                MeanX = SumX / CDbl(N1)
                For i As Integer = 1 To N1
                    t = Xdata(i) - MeanX
                    SumSquaresX += t * t
                Next i
                SumY = 0.0#
                SumSquaresY = 0.0#
                For i As Integer = 1 To N2
                    SumY += Ydata(i)
                Next i
                MeanY = SumY / CDbl(N2)
                For i As Integer = 1 To N2
                    t = Ydata(i) - MeanY
                    SumSquaresY += t * t
                Next i
                ' Pooled ends as the standard error sqrt((SSx + SSy)/(N1 + N2 - 2) * (1/N1 +
                ' 1/N2)). Example: X = 1, 2, 3 and Y = 2, 4 give SS 2 and 2, so the variance is
                ' 4/3. Times 5/6 that is 10/9, giving an SE of about 1.054, and with d = 0 the
                ' statistic is -1/1.054, about -0.949.
                Pooled = SumSquaresX + SumSquaresY
                Pooled /= CDbl(N1 + N2 - 2)
                Pooled *= 1 / CDbl(N1) + 1 / CDbl(N2)
                Pooled = System.Math.Sqrt(System.Math.Abs(Pooled))
                ' A zero SE, for instance when every value in both samples is equal, yields the
                ' sentinel rather than a division by zero.
                If Pooled > 0 Then
                    TstOut = MeanX - MeanY - d
                    TstOut = TstOut / Pooled
                Else : TstOut = -1.7E+308
                End If
            Case 1
                Dim SumSquaresX As Double
                Dim SumSquaresY As Double
                Dim SumX As Double
                Dim SumY As Double
                Dim MeanX As Double
                Dim MeanY As Double
                Dim VarX As Double
                Dim VarY As Double
                Dim Pooled As Double
                Dim t As Double
                If N1 + N2 < 3 Or N1 < 1 Or N2 < 1 Then
                    TstOut = -1.7E+308
                    Exit Select
                End If
                SumX = 0.0#
                SumSquaresX = 0.0#
                For i As Integer = 1 To N1
                    SumX += Xdata(i)
                Next
                MeanX = SumX / CDbl(N1)
                For i As Integer = 1 To N1
                    t = Xdata(i) - MeanX
                    SumSquaresX += t * t
                Next i
                SumY = 0.0#
                SumSquaresY = 0.0#
                For i As Integer = 1 To N2
                    SumY += Ydata(i)
                Next i
                MeanY = SumY / CDbl(N2)
                For i As Integer = 1 To N2
                    t = Ydata(i) - MeanY
                    SumSquaresY += t * t
                Next i
                ' Each sample variance is divided by its group size. SumSquaresX and SumSquaresY
                ' are reused to hold these Var/N terms, and the root of their sum is the unpooled
                ' SE.
                VarX = SumSquaresX / CDbl(N1 - 1)
                VarY = SumSquaresY / CDbl(N2 - 1)
                SumSquaresX = VarX / CDbl(N1)
                SumSquaresY = VarY / CDbl(N2)
                Pooled = System.Math.Sqrt(SumSquaresX + SumSquaresY)
                ' DFOut is the Welch–Satterthwaite value (a + b)^2 / (a^2/(N1-1) + b^2/(N2-1)),
                ' where a and b are the Var/N terms. Example: VarX 4 with N1 = 5 and VarY 9 with
                ' N2 = 10 give a = 0.8 and b = 0.9, so DFOut = 2.89 / (0.16 + 0.09) = 11.56.
                ' Callers feed this non-integer value to the t quantile and drop replicates where
                ' it is below 1.
                DFOut = System.Math.Pow(SumSquaresX + SumSquaresY, 2)
                DFOut /= SumSquaresX * SumSquaresX / CDbl(N1 - 1) + SumSquaresY * SumSquaresY / CDbl(N2 - 1)
                If Pooled > 0 Then
                    TstOut = MeanX - MeanY - d
                    TstOut = TstOut / Pooled
                Else : TstOut = -1.7E+308
                End If
            Case 2
                Dim Pooled As Double

                If N1 + N2 < 3 Or N1 < 1 Or N2 < 1 Then
                    TstOut = -1.7E+308
                    Exit Select
                End If
                ' br flags a group with fewer than two values left after trimming. The loop stops
                ' at that group, and the whole statistic becomes the sentinel.
                Dim br As Integer = 0
                Dim W(2) As WinRatioTypes.WinsorType
                W(1).N = N1
                W(2).N = N2

                For jk As Integer = 1 To 2
                    With W(jk)
                        ' G values are trimmed from each tail, at least one even when Trim * N
                        ' truncates to 0, and H = N - 2G values remain. j and k are the sorted
                        ' positions of the lowest and highest kept value. Example: N = 10 with
                        ' Trim 0.2 gives G = 2, H = 6, j = 3 and k = 8.
                        .G = Int(Trim * .N)
                        If .G < 1 Then .G = 1
                        Dim j As Integer = .G + 1
                        Dim k As Integer = .N - .G
                        .H = .N - .G - .G
                        If .H < 2 Then
                            br = 1
                            Exit For
                        Else
                            ' The group is copied into a fresh array, so the sort reorders only
                            ' this copy, never Xdata or Ydata.
                            Dim groupValues(.N) As Double
                            For i As Integer = 1 To .N
                                If jk = 1 Then
                                    groupValues(i) = Xdata(i)
                                Else
                                    groupValues(i) = Ydata(i)

                                End If

                            Next
                            ' The indices below assume groupValues(1..N) is sorted ascending. Slot 0 is
                            ' unused.
                            Call ArrayHelpers.SortValues(.N, groupValues)
                            .SumT = 0
                            For i As Integer = .G + 1 To k
                                .SumT += groupValues(i)
                            Next
                            ' The trimmed mean divides by H, the number of kept values, not by N.
                            .TMean = .SumT / .H
                            ' Winsorizing replaces the G lowest values by groupValues(j) and the G
                            ' highest by groupValues(k). Each boundary value therefore appears G+1 = j
                            ' times, and the winsorized sum is SumT plus G extra copies of each
                            ' boundary value.
                            .SumW = .SumT + .G * (groupValues(j) + groupValues(k))
                            .WMean = .SumW / .N
                            ' The winsorized sum of squares weights each boundary value by its j =
                            ' G + 1 copies and adds positions G + 2 to k - 1 once. Together these
                            ' cover all N winsorized values: 2(G + 1) + (N - 2G - 2) = N.
                            .Ss = j * (groupValues(j) - .WMean) * (groupValues(j) - .WMean)
                            .Ss += j * (groupValues(k) - .WMean) * (groupValues(k) - .WMean)
                            For i As Integer = .G + 2 To k - 1
                                .Ss += (groupValues(i) - .WMean) * (groupValues(i) - .WMean)
                            Next
                        End If
                    End With
                Next
                If br = 0 Then
                    ' The degrees of freedom are H1 + H2 - 2, the same count SetCriticalValues
                    ' uses for Xg. The SE pools the winsorized sums of squares but scales by the
                    ' kept counts H, and the numerator uses the trimmed means. Two groups of 10 at
                    ' Trim 0.2 give DFOut = 10.
                    DFOut = CDbl(W(1).H + W(2).H) - 2
                    Pooled = (W(1).Ss + W(2).Ss) / DFOut
                    Pooled *= 1 / W(1).H + 1 / W(2).H
                    Pooled = System.Math.Sqrt(System.Math.Abs(Pooled))
                    If Pooled > 0 Then
                        TstOut = W(1).TMean - W(2).TMean - d
                        TstOut = TstOut / Pooled
                    Else : TstOut = -1.7E+308
                    End If
                Else : TstOut = -1.7E+308
                End If

            Case 3
                Dim SumX As Double
                Dim SumY As Double
                Dim VarX As Double
                Dim VarY As Double
                Dim Pooled As Double

                If N1 + N2 < 3 Or N1 < 1 Or N2 < 1 Then
                    TstOut = -1.7E+308
                    Exit Select
                End If
                Dim br As Integer = 0
                Dim W(2) As WinRatioTypes.WinsorType
                W(1).N = N1
                W(2).N = N2

                For jk As Integer = 1 To 2
                    With W(jk)
                        .G = Int(Trim * .N)
                        If .G < 1 Then .G = 1
                        Dim j As Integer = .G + 1
                        Dim k As Integer = .N - .G
                        .H = .N - .G - .G
                        If .H < 2 Then
                            br = 1
                            Exit For
                        Else
                            Dim groupValues(.N) As Double
                            For i As Integer = 1 To .N
                                If jk = 1 Then
                                    groupValues(i) = Xdata(i)
                                Else
                                    groupValues(i) = Ydata(i)

                                End If

                            Next
                            ' Trimming and winsorizing repeat case 2; only the standard error and
                            ' the degrees of freedom differ.
                            Call ArrayHelpers.SortValues(.N, groupValues)
                            .SumT = 0
                            For i As Integer = .G + 1 To k
                                .SumT += groupValues(i)
                            Next
                            .TMean = .SumT / .H
                            .SumW = .SumT + .G * (groupValues(j) + groupValues(k))
                            .WMean = .SumW / .N
                            .Ss = j * (groupValues(j) - .WMean) * (groupValues(j) - .WMean)
                            .Ss += j * (groupValues(k) - .WMean) * (groupValues(k) - .WMean)
                            For i As Integer = .G + 2 To k - 1
                                .Ss += (groupValues(i) - .WMean) * (groupValues(i) - .WMean)
                            Next

                        End If
                    End With
                Next

                If br = 0 Then
                    Pooled = (W(1).Ss + W(2).Ss) / DFOut
                    Pooled *= 1 / W(1).H + 1 / W(2).H
                    ' This is the Welch form on trimmed data: each group's winsorized variance
                    ' Ss/(H - 1) is divided by H, and the degrees of freedom use H - 1 where case
                    ' 1 uses N - 1. Since H >= 2 was required, H - 1 is never 0.
                    SumX = W(1).Ss / (W(1).H - 1)
                    SumY = W(2).Ss / (W(2).H - 1)
                    VarX = SumX / W(1).H
                    VarY = SumY / W(2).H
                    Pooled = System.Math.Sqrt(VarX + VarY)
                    DFOut = System.Math.Pow(VarX + VarY, 2)
                    DFOut /= VarX * VarX / (W(1).H - 1) + VarY * VarY / (W(2).H - 1)
                    If Pooled > 0 Then
                        TstOut = W(1).TMean - W(2).TMean - d
                        TstOut = TstOut / Pooled
                    Else : TstOut = -1.7E+308
                    End If
                Else : TstOut = -1.7E+308
                End If

            Case 4
                ' ITS is used only here. It selects the continuity-corrected z that
                ' MannWhitneyZTest returns: 1 lower, 2 upper, and any other value the two-sided
                ' one.
                Call MannWhitneyZTest(N1, N2, d, Xdata, Ydata, ITS, TstOut)
        End Select
    End Sub
    ''' <summary>
    ''' Monte Carlo loop for single-statistic tests. Each active test gets one ComputeTestStatistic
    ''' value per sample pair, with d = SimA.Mean1, and the loop counts non-rejections. On the
    ''' Sim(1) pair these give BetaTrial directly and PowerTrial as its complement; on the Sim(0)
    ''' pair AlphaTrial is one minus the non-rejection share. Critical values are SimA.Xa for test
    ''' 0, the per-replicate dd for tests 1 to 3, and InverseNormalNewtonRefined for test 4.
    ''' </summary>
    Public Sub RunSimulationsWithCounts(ByRef X1MB As Double(), ByRef X2MB As Double(), ByRef X1B As Double(), ByRef X2B As Double(), ByRef SimA As PairwiseComparison.PASSM1SimType, ByRef Tst As WinRatioTypes.PassTSimType, ByRef frm As Pass2023.PanelFrm)
        Dim dd, Ta_alt, Tcrit As Double
        Dim Sa(), Sb(), Sa1(), Sb1() As Double

        Dim i, n1, n2, NumCrit As Integer
        Dim RCount(Tst.NumTests - 1) As Integer
        Dim TCount(Tst.NumTests - 1) As Integer
        Dim TrialCount(Tst.NumTests - 1) As Integer
        Dim NCount(Tst.NumTests - 1) As Integer
        Dim Mean1Incr As Double

        ReDim SimA.H.AlphaTrial(Tst.NumTests - 1)
        ReDim SimA.H.BetaTrial(Tst.NumTests - 1)
        ReDim SimA.H.PowerTrial(Tst.NumTests - 1)

        n1 = SimA.N1
        n2 = SimA.N2
        ' Read once, so the shift d is the same for every replicate and every test. Both setup
        ' routines leave Mean1 as MeanA0 - MeanB0.
        Mean1Incr = SimA.Mean1
        Tst.Sim(1).NCnt = 0
        NumCrit = Tst.Sim(1).NMaster
        For Reps As Integer = 1 To Tst.Sim(1).N
            If Reps Mod 50 = 0 Then
                With frm
                    RtfFormatting.AppendText(.RichTextBox_Notes, StringTable.GetResourceString(2005450) & Reps & StringTable.GetResourceString(71072) & Tst.Sim(1).N & StringTable.GetResourceString(2005473) & n1 & StringTable.GetResourceString(117095) & n2)
                    Call DataFileUtils.HandleExpiredTrial()
                End With
            End If

            If NumCrit = 0 Then
                Call MixtureSimulator.ComputeMeanData(n1, Tst.Sim(1), Sa)
                Call MixtureSimulator.ComputeMeanData(n1, Tst.Sim(0), Sa1)
                Call MixtureSimulator.ComputeMeanData(n2, Tst.Sim2(1), Sb)
                Call MixtureSimulator.ComputeMeanData(n2, Tst.Sim2(0), Sb1)
            Else
                Call MixtureSimulator.ReorderByIndex(NumCrit, n1, X1MB, Sa)
                Call MixtureSimulator.ReorderByIndex(NumCrit, n1, X1B, Sa1)
                Call MixtureSimulator.ReorderByIndex(NumCrit, n2, X2MB, Sb)
                Call MixtureSimulator.ReorderByIndex(NumCrit, n2, X2B, Sb1)
            End If

            ' Counts replicates, not usable statistics, so it only decides between the two result
            ' branches at the end.
            Tst.Sim(1).NCnt += 1
            For k As Integer = 0 To Tst.NumTests - 1
                If Tst.TestActive(k) Then
                    Select Case k
                        Case 0
                            ' Tst.AltHypo is passed as the ITS argument, which
                            ' ComputeTestStatistic uses only for test 4.
                            Call ComputeTestStatistic(0, n1, n2, Mean1Incr, Sa, Sb, Tst.AltHypo, Ta_alt, Tst.Trim_Renamed, dd)

                            If Ta_alt <> -1.7E+308 Then
                                NCount(k) += 1
                                ' Each case is the acceptance region for one alternative. 2
                                ' accepts a statistic above -|Xa|, 1 a statistic below |Xa|, and
                                ' any other value accepts when |statistic| < |Xa|. Two-sided with
                                ' |Xa| = 2.0, -1.5 counts as a non-rejection and -2.3 does not. A
                                ' value exactly on the boundary counts as a rejection.
                                Select Case Tst.AltHypo
                                    Case 2
                                        If -System.Math.Abs(SimA.Xa) < Ta_alt Then TrialCount(k) += 1
                                    Case 1
                                        If System.Math.Abs(SimA.Xa) > Ta_alt Then TrialCount(k) += 1
                                    Case Else
                                        If System.Math.Abs(Ta_alt) < System.Math.Abs(SimA.Xa) Then TrialCount(k) += 1
                                End Select
                            End If

                            ' The same statistic on the Sim(0) pair fills TCount and RCount, which
                            ' later give AlphaTrial.
                            Call ComputeTestStatistic(0, n1, n2, Mean1Incr, Sa1, Sb1, Tst.AltHypo, Ta_alt, Tst.Trim_Renamed, dd)

                            If Ta_alt <> -1.7E+308 Then
                                TCount(k) += 1
                                Select Case Tst.AltHypo
                                    Case 2
                                        If -System.Math.Abs(SimA.Xa) < Ta_alt Then RCount(k) += 1
                                    Case 1
                                        If System.Math.Abs(SimA.Xa) > Ta_alt Then RCount(k) += 1
                                    Case Else
                                        If System.Math.Abs(Ta_alt) < System.Math.Abs(SimA.Xa) Then RCount(k) += 1
                                End Select
                            End If

                        Case 1
                            ' Test 1 takes its critical value from this replicate's dd, and
                            ' replicates with dd below 1 are left out of both the count and the
                            ' denominator.
                            Call ComputeTestStatistic(1, n1, n2, Mean1Incr, Sa, Sb, Tst.AltHypo, Ta_alt, Tst.Trim_Renamed, dd)
                            If Ta_alt <> -1.7E+308 And dd >= 1 Then
                                NCount(k) += 1
                                Tcrit = DistributionFunctions.InverseStudentTCdf(SimA.Alpha1, dd)
                                Select Case Tst.AltHypo
                                    Case 2
                                        If -System.Math.Abs(Tcrit) < Ta_alt Then TrialCount(k) += 1
                                    Case 1
                                        If System.Math.Abs(Tcrit) > Ta_alt Then TrialCount(k) += 1
                                    Case Else
                                        If System.Math.Abs(Tcrit) > System.Math.Abs(Ta_alt) Then TrialCount(k) += 1
                                End Select
                            End If

                            Call ComputeTestStatistic(1, n1, n2, Mean1Incr, Sa1, Sb1, Tst.AltHypo, Ta_alt, Tst.Trim_Renamed, dd)

                            If Ta_alt <> -1.7E+308 And dd >= 1 Then
                                TCount(k) += 1
                                Tcrit = DistributionFunctions.InverseStudentTCdf(SimA.Alpha1, dd)
                                Select Case Tst.AltHypo
                                    Case 2
                                        If -System.Math.Abs(Tcrit) < Ta_alt Then RCount(k) += 1
                                    Case 1
                                        If System.Math.Abs(Tcrit) > Ta_alt Then RCount(k) += 1
                                    Case Else
                                        If System.Math.Abs(Tcrit) > System.Math.Abs(Ta_alt) Then RCount(k) += 1
                                End Select
                            End If

                        Case 2
                            ' Unlike in RunSimulations, test 2 here computes its critical value
                            ' from the reported dd on each replicate and does not use SimA.Xg.
                            Call ComputeTestStatistic(2, n1, n2, Mean1Incr, Sa, Sb, Tst.AltHypo, Ta_alt, Tst.Trim_Renamed, dd)
                            If Ta_alt <> -1.7E+308 And dd >= 1 Then
                                NCount(k) += 1
                                Tcrit = DistributionFunctions.InverseStudentTCdf(SimA.Alpha1, dd)
                                Select Case Tst.AltHypo
                                    Case 2
                                        If -System.Math.Abs(Tcrit) < Ta_alt Then TrialCount(k) += 1
                                    Case 1
                                        If System.Math.Abs(Tcrit) > Ta_alt Then TrialCount(k) += 1
                                    Case Else
                                        If System.Math.Abs(Tcrit) > System.Math.Abs(Ta_alt) Then TrialCount(k) += 1
                                End Select
                            End If

                            Call ComputeTestStatistic(2, n1, n2, Mean1Incr, Sa1, Sb1, Tst.AltHypo, Ta_alt, Tst.Trim_Renamed, dd)

                            If Ta_alt <> -1.7E+308 And dd >= 1 Then
                                TCount(k) += 1
                                Tcrit = DistributionFunctions.InverseStudentTCdf(SimA.Alpha1, dd)
                                Select Case Tst.AltHypo
                                    Case 2
                                        If -System.Math.Abs(Tcrit) < Ta_alt Then RCount(k) += 1
                                    Case 1
                                        If System.Math.Abs(Tcrit) > Ta_alt Then RCount(k) += 1
                                    Case Else
                                        If System.Math.Abs(Tcrit) > System.Math.Abs(Ta_alt) Then RCount(k) += 1
                                End Select
                            End If

                        Case 3
                            Call ComputeTestStatistic(3, n1, n2, Mean1Incr, Sa, Sb, Tst.AltHypo, Ta_alt, Tst.Trim_Renamed, dd)
                            If Ta_alt <> -1.7E+308 And dd >= 1 Then
                                NCount(k) += 1
                                Tcrit = DistributionFunctions.InverseStudentTCdf(SimA.Alpha1, dd)
                                Select Case Tst.AltHypo
                                    Case 2
                                        If -System.Math.Abs(Tcrit) < Ta_alt Then TrialCount(k) += 1
                                    Case 1
                                        If System.Math.Abs(Tcrit) > Ta_alt Then TrialCount(k) += 1
                                    Case Else
                                        If System.Math.Abs(Tcrit) > System.Math.Abs(Ta_alt) Then TrialCount(k) += 1
                                End Select
                            End If

                            Call ComputeTestStatistic(3, n1, n2, Mean1Incr, Sa1, Sb1, Tst.AltHypo, Ta_alt, Tst.Trim_Renamed, dd)

                            If Ta_alt <> -1.7E+308 And dd >= 1 Then
                                TCount(k) += 1
                                Tcrit = DistributionFunctions.InverseStudentTCdf(SimA.Alpha1, dd)
                                Select Case Tst.AltHypo
                                    Case 2
                                        If -System.Math.Abs(Tcrit) < Ta_alt Then RCount(k) += 1
                                    Case 1
                                        If System.Math.Abs(Tcrit) > Ta_alt Then RCount(k) += 1
                                    Case Else
                                        If System.Math.Abs(Tcrit) > System.Math.Abs(Ta_alt) Then RCount(k) += 1
                                End Select
                            End If

                        Case 4
                            Call ComputeTestStatistic(4, n1, n2, Mean1Incr, Sa, Sb, Tst.AltHypo, Ta_alt, Tst.Trim_Renamed, dd)
                            If Ta_alt <> -1.7E+308 Then
                                NCount(k) += 1
                                ' The normal quantile depends only on Alpha1, so this yields the
                                ' same value on every call. dd is not checked, because the z
                                ' statistic carries no degrees of freedom.
                                Tcrit = DistributionFunctions.InverseNormalNewtonRefined(SimA.Alpha1)
                                Select Case Tst.AltHypo
                                    Case 2
                                        If -System.Math.Abs(Tcrit) < Ta_alt Then TrialCount(k) += 1
                                    Case 1
                                        If System.Math.Abs(Tcrit) > Ta_alt Then TrialCount(k) += 1
                                    Case Else
                                        If System.Math.Abs(Tcrit) > System.Math.Abs(Ta_alt) Then TrialCount(k) += 1
                                End Select
                            End If

                            Call ComputeTestStatistic(4, n1, n2, Mean1Incr, Sa1, Sb1, Tst.AltHypo, Ta_alt, Tst.Trim_Renamed, dd)

                            If Ta_alt <> -1.7E+308 Then
                                TCount(k) += 1
                                Tcrit = DistributionFunctions.InverseNormalNewtonRefined(SimA.Alpha1)
                                Select Case Tst.AltHypo
                                    Case 2
                                        If -System.Math.Abs(Tcrit) < Ta_alt Then RCount(k) += 1
                                    Case 1
                                        If System.Math.Abs(Tcrit) > Ta_alt Then RCount(k) += 1
                                    Case Else
                                        If System.Math.Abs(Tcrit) > System.Math.Abs(Ta_alt) Then RCount(k) += 1
                                End Select
                            End If

                    End Select
                End If
            Next
        Next

        ' BetaTrial is the non-rejection share of usable Sim(1) replicates, and AlphaTrial is one
        ' minus the same share for Sim(0). Example: 180 non-rejections in 1000 give beta 0.18 and
        ' power 0.82, and 955 in 1000 give alpha 0.045. Tests with no usable replicate, active or
        ' not, get the sentinel.
        If Tst.Sim(1).NCnt > 0 Then

            For i = 0 To Tst.NumTests - 1
                If NCount(i) > 0 Then
                    SimA.H.BetaTrial(i) = CDbl(TrialCount(i)) / CDbl(NCount(i))
                    SimA.H.PowerTrial(i) = 1 - SimA.H.BetaTrial(i)
                Else
                    SimA.H.BetaTrial(i) = -1.7E+308
                    SimA.H.PowerTrial(i) = -1.7E+308
                End If

                If TCount(i) > 0 Then
                    SimA.H.AlphaTrial(i) = 1 - CDbl(RCount(i)) / CDbl(TCount(i))
                Else
                    SimA.H.AlphaTrial(i) = -1.7E+308
                End If

            Next

        Else
            For i = 0 To Tst.NumTests - 1
                SimA.H.BetaTrial(i) = -1.7E+308
                SimA.H.PowerTrial(i) = -1.7E+308
                SimA.H.AlphaTrial(i) = -1.7E+308
            Next
        End If
    End Sub
    ''' <summary>
    ''' Splits Alpha by AltHypo before asking for the t quantile on N1 + N2 - 2 degrees of freedom:
    ''' 2 uses 1 - Alpha, 1 uses Alpha, and any other value Alpha/2, so 0.05 becomes 0.025. The
    ''' one-sided cases keep the signed quantile in Xa, while the two-sided case stores its
    ''' magnitude. Xg and Za are left untouched, unlike in SetCriticalValues.
    ''' </summary>
    Public Sub SetAlphaAndCritical(ByRef SimA As PairwiseComparison.PASSM1SimType, ByRef Tst As WinRatioTypes.PassTSimType)
        Dim xdf As Double = SimA.N1 + SimA.N2 - 2
        Select Case Tst.AltHypo
            Case 2 : SimA.Alpha1 = 1 - SimA.Alpha
            Case 1 : SimA.Alpha1 = SimA.Alpha
            Case Else : SimA.Alpha1 = SimA.Alpha / 2
        End Select
        Dim t As Double = DistributionFunctions.InverseStudentTCdf(SimA.Alpha1, xdf)
        Select Case Tst.AltHypo
            Case 1, 2 : SimA.Xa = t
            Case Else : SimA.Xa = System.Math.Abs(t)
        End Select
    End Sub
    ''' <summary>
    ''' Rank-sum z test with a tie correction and a 0.5 continuity correction. Both samples are
    ''' pooled with the smaller one placed first (group 1 when sizes are equal), Y values pass
    ''' through SafeDifference with d, and tied values get mid-ranks. The smaller group's rank sum W
    ''' is then compared with its null mean n(N + 1)/2. Returns the sentinel when the total is under
    ''' three, a group is empty, or the spread is 0.
    ''' </summary>
    Public Sub MannWhitneyZTest(ByRef N1 As Integer, ByRef N2 As Integer, ByRef d As Double, ByRef Xdata() As Double, ByRef Ydata() As Double, ByRef ITS As Integer, ByRef TstOut As Double)
        Dim Mann As WinRatioTypes.MannWhitneytype
        Dim tieSum, TieMember As Double
        ReDim Mann.N(2), Mann.VarName(2), Mann.U(2), Mann.Wnmean(2), Mann.SumRanks(2)
        If N1 + N2 < 3 Or N1 < 1 Or N2 < 1 Then
            TstOut = -1.7E+308
            Exit Sub
        End If
        Dim k, i, n, TotalN, Z1, Z2 As Integer
        Dim R As Double

        TotalN = N1 + N2
        ' Z1 is the smaller group and Z2 the other. Z1's values fill Xin(1..N(Z1)), so the later
        ' sum over Xrank(1..N(Z1)) picks exactly that group's ranks.
        If N1 <= N2 Then
            Mann.G1 = 1
            Mann.G2 = 2
        Else
            Mann.G1 = 2
            Mann.G2 = 1
        End If
        Z1 = Mann.G1
        Z2 = Mann.G2
        Mann.N(1) = N1
        Mann.N(2) = N2
        Dim Xrank() As Object
        Dim Xin(TotalN) As Double
        Dim Xinrank(TotalN) As Integer
        For i = 1 To Mann.N(Z1)
            ' d is applied only to Y values, whichever group is placed first.
            If Z1 = 1 Then Xin(i) = Xdata(i) Else Xin(i) = MathHelper.SafeDifference(Ydata(i), d)
        Next
        n = Mann.N(Z1)
        For i = 1 To Mann.N(Z2)
            n += 1
            If Z1 = 2 Then
                Xin(n) = Xdata(i)
            Else : Xin(n) = MathHelper.SafeDifference(Ydata(i), d)
            End If
        Next
        ' The ranking loop reads Xin(Xinrank(i)) as the i-th value in ascending order, so Xinrank
        ' must list indices of Xin from smallest to largest.
        ArrayHelpers.SortWithIndex(TotalN, Xin, Xinrank)
        ReDim Xrank(TotalN)

        ' R starts one below the smallest value, so the first element always opens a new run.
        ' Equal sorted values form runs, and when a run closes each member receives the average of
        ' the run's ranks. Example: sorted 3, 5, 5, 7 get ranks 1, 2.5, 2.5 and 4, with one tie
        ' set and Multiplicity 2 * (4 - 1) = 6.
        R = Xin(Xinrank(1)) - 1
        Mann.Multiplicity = 0.0#
        Mann.NumTieSets = 0.0#
        For i = 1 To TotalN
            k = Xinrank(i)
            Xrank(k) = i

            If Xin(k) = R Then
                TieMember += 1
                tieSum += i
                ' A run still open at the last element is closed here. Its members sit at
                ' positions i down to i - TieMember + 1, hence n runs from 0, whereas the Else
                ' branch closes a run that ended at i - 1.
                If i = TotalN Then
                    If TieMember > 1 Then
                        tieSum = tieSum / TieMember
                        For n = 0 To TieMember - 1
                            Xrank(Xinrank(i - n)) = tieSum
                        Next

                        Mann.NumTieSets += 1
                        Mann.Multiplicity += TieMember * (TieMember * TieMember - 1)
                    End If
                End If

            Else
                If TieMember > 1 Then
                    tieSum = tieSum / TieMember
                    For n = 1 To TieMember
                        Xrank(Xinrank(i - n)) = tieSum
                    Next
                    Mann.Multiplicity += TieMember * (TieMember * TieMember - 1)
                    Mann.NumTieSets += 1
                End If
                ' A new run starts with the current element as its only member and its rank i as
                ' the running sum.
                TieMember = 1
                R = Xin(k)
                tieSum = i
            End If
        Next
        Mann.SumRanks(Z1) = 0.0#
        For i = 1 To Mann.N(Z1)
            Mann.SumRanks(Z1) += Xrank(i)
        Next i

        Array.Clear(Xrank, 0, Xrank.Length)
        ' Z2's rank sum follows from the total of all ranks, 1 + 2 + ... + N = N(N + 1)/2.
        Mann.SumRanks(Z2) = TotalN * (TotalN + 1.0#) / 2.0# - Mann.SumRanks(Z1)
        Mann.U(Z1) = Mann.SumRanks(Z1) - (Mann.N(Z1) / 2.0#) * (Mann.N(Z1) + 1)
        Mann.U(Z2) = Mann.SumRanks(Z2) - (Mann.N(Z2) / 2.0#) * (Mann.N(Z2) + 1)
        TotalN = Mann.N(Z1) + Mann.N(Z2)
        Mann.Wnmean(Z1) = Mann.N(Z1) * (TotalN + 1.0#) / 2.0#
        Mann.Wnmean(Z2) = Mann.N(Z2) * (TotalN + 1.0#) / 2.0#
        ' The variance of W is n1 n2 (N + 1)/12 minus the tie term n1 n2 Σ(t³ - t) / (12 N (N -
        ' 1)), with Multiplicity holding Σ t(t² - 1). Example: n1 = 3 and n2 = 4 without ties give
        ' 3 * 4 * 8 / 12 = 8, so wnsigma is about 2.83.
        Mann.wnsigma = Mann.Wnmean(Z1) * Mann.N(Z2) / 6.0#
        Mann.wnsigma = System.Math.Sqrt(System.Math.Abs(Mann.wnsigma - Mann.N(Z1) * Mann.N(Z2) * Mann.Multiplicity / 12.0# / TotalN / (TotalN - 1.0#)))
        ' wnsigma reaches 0 when the tie term cancels the variance, as it does when every value is
        ' tied; the sentinel is returned then.
        If (Mann.wnsigma > 0.0#) Then
            Mann.Z = (Mann.SumRanks(Z1) - Mann.Wnmean(Z1)) / Mann.wnsigma
            If Z1 = 1 Then

                ' The deviation is taken from group 1's side, so its sign flips when Z1 is group
                ' 2. This keeps Lower and Upper meaning group 1 versus group 2 even when group 2
                ' is the smaller sample.
                Mann.zcc.Lower = (Mann.SumRanks(Z1) - Mann.Wnmean(Z1) + 0.5) / Mann.wnsigma
                Mann.zcc.Upper = (Mann.SumRanks(Z1) - Mann.Wnmean(Z1) - 0.5) / Mann.wnsigma
            Else
                Mann.zcc.Lower = (Mann.Wnmean(Z1) - Mann.SumRanks(Z1) + 0.5) / Mann.wnsigma

                Mann.zcc.Upper = (Mann.Wnmean(Z1) - Mann.SumRanks(Z1) - 0.5) / Mann.wnsigma
            End If
            ' The two-sided value shrinks |W - E| by 0.5 and then takes the magnitude, so it is
            ' never negative. Example: W - E = -3 with wnsigma 2 gives |(-3 + 0.5)/2| = 1.25.
            Mann.zcc.Both = (-System.Math.Abs(Mann.SumRanks(Z1) - Mann.Wnmean(Z1)) + 0.5) / Mann.wnsigma
            Mann.zcc.Both = System.Math.Abs(Mann.zcc.Both)
            Select Case ITS
                ' ITS 2 returns the value corrected by -0.5, ITS 1 the value corrected by +0.5,
                ' and any other ITS the two-sided magnitude.
                Case 2 : TstOut = Mann.zcc.Upper
                Case 1 : TstOut = Mann.zcc.Lower
                Case Else : TstOut = Mann.zcc.Both
            End Select
        Else
            TstOut = -1.7E+308
        End If
    End Sub
    ''' <summary>
    ''' Uses the same ranking, tie correction and variance as MannWhitneyZTest; only the two-sided
    ''' output differs. That output keeps the sign of W - E, taken from the smaller group's side,
    ''' and moves it 0.5 toward zero. With wnsigma 2, W - E = -3 gives -1.25, +3 gives 1.25, and 0
    ''' gives -0.25.
    ''' </summary>
    Public Sub MannWhitneyZTestBoth(ByRef N1 As Integer, ByRef N2 As Integer, ByRef d As Double, ByRef Xdata() As Double, ByRef Ydata() As Double, ByRef ITS As Integer, ByRef TstOut As Double)
        Dim Mann As WinRatioTypes.MannWhitneytype
        Dim tieSum, TieMember As Double
        ReDim Mann.N(2), Mann.VarName(2), Mann.U(2), Mann.Wnmean(2), Mann.SumRanks(2)
        If N1 + N2 < 3 Or N1 < 1 Or N2 < 1 Then
            TstOut = -1.7E+308
            Exit Sub
        End If
        Dim k, i, n, TotalN, Z1, Z2 As Integer
        Dim R As Double

        TotalN = N1 + N2
        If N1 <= N2 Then
            Mann.G1 = 1
            Mann.G2 = 2
        Else
            Mann.G1 = 2
            Mann.G2 = 1
        End If
        Z1 = Mann.G1
        Z2 = Mann.G2
        Mann.N(1) = N1
        Mann.N(2) = N2
        Dim Xrank() As Object
        Dim Xin(TotalN) As Double
        Dim Xinrank(TotalN) As Integer
        For i = 1 To Mann.N(Z1)
            If Z1 = 1 Then Xin(i) = Xdata(i) Else Xin(i) = MathHelper.SafeDifference(Ydata(i), d)
        Next
        n = Mann.N(Z1)
        For i = 1 To Mann.N(Z2)
            n += 1
            If Z1 = 2 Then
                Xin(n) = Xdata(i)
            Else : Xin(n) = MathHelper.SafeDifference(Ydata(i), d)
            End If
        Next
        ArrayHelpers.SortWithIndex(TotalN, Xin, Xinrank)
        ReDim Xrank(TotalN)

        ' Runs of equal sorted values receive the mean of their ranks, and each run adds t(t² - 1)
        ' to Multiplicity, exactly as in MannWhitneyZTest.
        R = Xin(Xinrank(1)) - 1
        Mann.Multiplicity = 0.0#
        Mann.NumTieSets = 0.0#
        For i = 1 To TotalN
            k = Xinrank(i)
            Xrank(k) = i

            If Xin(k) = R Then
                TieMember += 1
                tieSum += i
                If i = TotalN Then
                    If TieMember > 1 Then
                        tieSum = tieSum / TieMember
                        For n = 0 To TieMember - 1
                            Xrank(Xinrank(i - n)) = tieSum
                        Next

                        Mann.NumTieSets += 1
                        Mann.Multiplicity += TieMember * (TieMember * TieMember - 1)
                    End If
                End If

            Else
                If TieMember > 1 Then
                    tieSum = tieSum / TieMember
                    For n = 1 To TieMember
                        Xrank(Xinrank(i - n)) = tieSum
                    Next
                    Mann.Multiplicity += TieMember * (TieMember * TieMember - 1)
                    Mann.NumTieSets += 1
                End If
                TieMember = 1
                R = Xin(k)
                tieSum = i
            End If
        Next
        Mann.SumRanks(Z1) = 0.0#
        For i = 1 To Mann.N(Z1)
            Mann.SumRanks(Z1) += Xrank(i)
        Next i

        Array.Clear(Xrank, 0, Xrank.Length)
        Mann.SumRanks(Z2) = TotalN * (TotalN + 1.0#) / 2.0# - Mann.SumRanks(Z1)
        Mann.U(Z1) = Mann.SumRanks(Z1) - (Mann.N(Z1) / 2.0#) * (Mann.N(Z1) + 1)
        Mann.U(Z2) = Mann.SumRanks(Z2) - (Mann.N(Z2) / 2.0#) * (Mann.N(Z2) + 1)
        TotalN = Mann.N(Z1) + Mann.N(Z2)
        Mann.Wnmean(Z1) = Mann.N(Z1) * (TotalN + 1.0#) / 2.0#
        Mann.Wnmean(Z2) = Mann.N(Z2) * (TotalN + 1.0#) / 2.0#
        Mann.wnsigma = Mann.Wnmean(Z1) * Mann.N(Z2) / 6.0#
        Mann.wnsigma = System.Math.Sqrt(System.Math.Abs(Mann.wnsigma - Mann.N(Z1) * Mann.N(Z2) * Mann.Multiplicity / 12.0# / TotalN / (TotalN - 1.0#)))
        If (Mann.wnsigma > 0.0#) Then
            Mann.Z = (Mann.SumRanks(Z1) - Mann.Wnmean(Z1)) / Mann.wnsigma
            If Z1 = 1 Then

                Mann.zcc.Lower = (Mann.SumRanks(Z1) - Mann.Wnmean(Z1) + 0.5) / Mann.wnsigma
                Mann.zcc.Upper = (Mann.SumRanks(Z1) - Mann.Wnmean(Z1) - 0.5) / Mann.wnsigma
            Else
                Mann.zcc.Lower = (Mann.Wnmean(Z1) - Mann.SumRanks(Z1) + 0.5) / Mann.wnsigma


                Mann.zcc.Upper = (Mann.Wnmean(Z1) - Mann.SumRanks(Z1) - 0.5) / Mann.wnsigma
            End If
            ' Unlike Lower and Upper, this value is not flipped when Z1 is group 2, so its sign
            ' always refers to the smaller group's rank sum.
            If (Mann.SumRanks(Z1) - Mann.Wnmean(Z1) < 0) Then
                Mann.zcc.Both = (Mann.SumRanks(Z1) - Mann.Wnmean(Z1) + 0.5) / Mann.wnsigma
            Else : Mann.zcc.Both = (Mann.SumRanks(Z1) - Mann.Wnmean(Z1) - 0.5) / Mann.wnsigma
            End If

            Select Case ITS
                Case 2 : TstOut = Mann.zcc.Upper
                Case 1 : TstOut = Mann.zcc.Lower
                Case Else : TstOut = Mann.zcc.Both
            End Select
        Else
            TstOut = -1.7E+308
        End If
    End Sub
    ''' <summary>
    ''' Prepares a design point for RunSimulationsWithCounts. Sizes, alpha and beta come from the
    ''' same rows and UseR rules as in SetupTrialParameters. Mean1 and Mean2 come only from mixture
    ''' means, the critical value comes from SetAlphaAndCritical, and no bounds are derived.
    ''' Parameter slots depend on SimType.
    ''' </summary>
    Public Sub SetupExtendedTrialParameters(ByRef X1MB As Double(), ByRef X2MB As Double(), ByRef X1B As Double(), ByRef X2B As Double(), ByRef NC1 As Integer, ByRef NC2 As Integer, ByRef uix10 As Integer, ByRef SimA As PairwiseComparison.PASSM1SimType, ByRef SimX(,) As Double, ByRef Tst As WinRatioTypes.PassTSimType, ByRef frm As Pass2023.PanelFrm)
        NC1 = 0
        NC2 = 0

        SimA.Alpha = SimX(4, uix10)
        SimA.Beta = SimX(5, uix10)

        Select Case Tst.UseR
            Case 0
                SimA.N1 = MathHelper.AbsValue(SimX(6, uix10))
                If SimA.N1 < 1 Then SimA.N1 = 1
                SimA.N2 = MathHelper.AbsValue(SimX(9, uix10))
            Case 1
                SimA.N1 = MathHelper.AbsValue(SimX(6, uix10))
                If SimA.N1 < 1 Then SimA.N1 = 1
                SimA.N2 = System.Math.Abs(MathHelper.AbsValue(SimA.N1 * SimX(9, uix10)))
            Case 2
                SimA.N1 = System.Math.Abs(MathHelper.AbsValue(MathHelper.AbsValue(SimX(6, uix10)) * SimX(9, uix10) / 100))
                If SimA.N1 < 1 Then SimA.N1 = 1
                SimA.N2 = System.Math.Abs(SimX(6, uix10) - SimA.N1)
        End Select
        If SimA.N2 < 1 Then SimA.N2 = 1

        ReDim SimA.X(Tst.Sim(1).P.LenParms)
        ' With SimType 1, slots 1 and 2 hold row 1 or row 2 plus row 3, so row 1 = 4 with row 3 =
        ' 0.5 gives 4.5, while slot 3 still receives row 3 alone.
        If Tst.SimType = 1 Then
            If (Tst.Sim(0).P.P(1) Or Tst.Sim(1).P.P(1) Or Tst.Sim2(0).P.P(1) Or Tst.Sim2(1).P.P(1)) Then SimA.X(1) = SimX(1, uix10) + SimX(3, uix10)
            If (Tst.Sim(0).P.P(2) Or Tst.Sim(1).P.P(2) Or Tst.Sim2(0).P.P(2) Or Tst.Sim2(1).P.P(2)) Then SimA.X(2) = SimX(2, uix10) + SimX(3, uix10)
        Else
            If (Tst.Sim(0).P.P(1) Or Tst.Sim(1).P.P(1) Or Tst.Sim2(0).P.P(1) Or Tst.Sim2(1).P.P(1)) Then SimA.X(1) = SimX(1, uix10)
            If (Tst.Sim(0).P.P(2) Or Tst.Sim(1).P.P(2) Or Tst.Sim2(0).P.P(2) Or Tst.Sim2(1).P.P(2)) Then SimA.X(2) = SimX(2, uix10)
        End If
        If (Tst.Sim(0).P.P(3) Or Tst.Sim(1).P.P(3) Or Tst.Sim2(0).P.P(3) Or Tst.Sim2(1).P.P(3)) Then SimA.X(3) = SimX(3, uix10)
        If (Tst.Sim(0).P.P(4) Or Tst.Sim(1).P.P(4) Or Tst.Sim2(0).P.P(4) Or Tst.Sim2(1).P.P(4)) Then SimA.X(4) = SimX(7, uix10)
        If (Tst.Sim(0).P.P(5) Or Tst.Sim(1).P.P(5) Or Tst.Sim2(0).P.P(5) Or Tst.Sim2(1).P.P(5)) Then SimA.X(5) = SimX(8, uix10)
        ' Slots 6 and 7, from rows 10 and 11, are filled only when SimType is not 2. Otherwise
        ' they keep the 0 left by the ReDim.
        If Tst.SimType <> 2 Then
            If (Tst.Sim(0).P.P(6) Or Tst.Sim(1).P.P(6) Or Tst.Sim2(0).P.P(6) Or Tst.Sim2(1).P.P(6)) Then SimA.X(6) = SimX(10, uix10)
            If (Tst.Sim(0).P.P(7) Or Tst.Sim(1).P.P(7) Or Tst.Sim2(0).P.P(7) Or Tst.Sim2(1).P.P(7)) Then SimA.X(7) = SimX(11, uix10)
        End If
        SimA.Power = 1 - SimA.Beta
        ' SetAlphaAndCritical reads N1, N2, Alpha and AltHypo, so it must follow the size block.
        ' It sets only Alpha1 and Xa.
        Call SetAlphaAndCritical(SimA, Tst)
        SimA.Old1 = -1.7E+308
        SimA.Old2 = -1.7E+308
        Call PowerSimulator.ApplyDesignValues(SimA, Tst.Sim2(0))
        Call PowerSimulator.ApplyDesignValues(SimA, Tst.Sim2(1))
        Call PowerSimulator.ApplyDesignValues(SimA, Tst.Sim(0))
        Call PowerSimulator.ApplyDesignValues(SimA, Tst.Sim(1))
        SimA.MeanA0 = MixtureSimulator.ComputeMixtureMean(Tst.Sim(0))
        SimA.MeanB0 = MixtureSimulator.ComputeMixtureMean(Tst.Sim2(0))
        SimA.MeanA1 = MixtureSimulator.ComputeMixtureMean(Tst.Sim(1))
        SimA.MeanB1 = MixtureSimulator.ComputeMixtureMean(Tst.Sim2(1))
        SimA.Mean2 = SimA.MeanA1 - SimA.MeanB1
        ' This Sim(0) difference, MeanA0 - MeanB0, is the d that RunSimulationsWithCounts
        ' subtracts in every statistic.
        SimA.Mean1 = SimA.MeanA0 - SimA.MeanB0

        Dim NumCrit As Integer = Tst.Sim(1).NMaster
        ' Pool building matches SetupTrialParameters, with the same array–distribution pairing and
        ' the same progress notes between steps.
        If NumCrit > 0 Then
            With frm
                RtfFormatting.AppendText(.RichTextBox_Notes, StringTable.GetResourceString(2005496))
                Call DataFileUtils.HandleExpiredTrial()
            End With

            Call MixtureSimulator.AdjustMeanToTarget(NumCrit, Tst.Sim(0), X1B)
            With frm
                RtfFormatting.AppendText(.RichTextBox_Notes, StringTable.GetResourceString(2005525))
                Call DataFileUtils.HandleExpiredTrial()
            End With
            Call MixtureSimulator.AdjustMeanToTarget(NumCrit, Tst.Sim(1), X1MB)
            With frm
                RtfFormatting.AppendText(.RichTextBox_Notes, StringTable.GetResourceString(2005554))
                Call DataFileUtils.HandleExpiredTrial()
            End With
            Call MixtureSimulator.AdjustMeanToTarget(NumCrit, Tst.Sim2(0), X2B)
            With frm
                RtfFormatting.AppendText(.RichTextBox_Notes, StringTable.GetResourceString(2005583))
                Call DataFileUtils.HandleExpiredTrial()
            End With
            Call MixtureSimulator.AdjustMeanToTarget(NumCrit, Tst.Sim2(1), X2MB)

        End If
    End Sub
End Module
