''' <summary>
''' Estimates, by Monte Carlo simulation, the power and the null rejection rate of up to six
''' one-sample tests for one sample size; the code labels them T-Test, ZCC, Binomial, Bootstrap, CS
''' and Con Int. InitializeTrial must run first. It reads one column of the design table into the
''' shared Sim1 record, derives critical values through ComputeAlphaLevels, pushes design values
''' into the four mixture specs with ApplyDesignValues, and replaces the table's two means with
''' mixture-based mean differences. SimulateTrials or SimulateTrialCounts then draws a sample from
''' the index 1 specs and one from the index 0 specs on each iteration. For each active test they
''' count non-rejections in BetaCnt and AlphaCnt, and turn those counts into rates in Sim1.H.
''' ComputeConfidenceLimit is a separate helper that returns a confidence-interval half width.
''' </summary>
Module PowerSimulator
    ''' <summary>
    ''' Prepares Sim1 for column Sim2 of Sim1L1A and resets the caller's Row and Sim counters to
    ''' zero. The rows of that column are read as follows: 1 and 2 are means, 4 is alpha, 5 is beta,
    ''' 6 is the sample size, 7 and 8 are extra parameter values and 9 is the correlation. Rows 1
    ''' and 2 are overwritten on exit with the computed mean differences. A second call on the same
    ''' column therefore reads those differences back rather than the values first entered.
    ''' </summary>
    Public Sub InitializeTrial(ByRef Row As Integer, ByRef Sim As Integer, ByRef Sim2 As Integer, ByRef Sim1 As PairwiseComparison.PASSM1SimType, ByRef Sim1L1A(,) As Double, ByRef SimL1B() As PairwiseComparison.SimDataType, ByRef T As WinRatioTypes.PassTSimType)
        Row = 0
        Sim = 0

        Sim1.Mean1 = Sim1L1A(1, Sim2)
        Sim1.Mean2 = Sim1L1A(2, Sim2)
        ' D0 is taken from the table means as read, before Mean1 and Mean2 are replaced further
        ' down by the mixture-based differences.
        Sim1.D0 = Sim1.Mean2 - Sim1.Mean1
        Sim1.Alpha = Sim1L1A(4, Sim2)
        Sim1.Beta = Sim1L1A(5, Sim2)
        Sim1.N1 = Sim1L1A(6, Sim2)
        ' A sample size below 1 is raised to 1, so ComputeAlphaLevels and the simulation loops
        ' never get zero or a negative count; for example, 0 becomes 1.
        If Sim1.N1 < 1 Then
            Sim1.N1 = 1
        End If
        ' ReDim clears X, so any slot whose flag test below fails stays 0. X is sized from
        ' T.Sim(1).P.LenParms, and it must cover every DType index that ApplyDesignValues later
        ' looks up in any of the four specs.
        ReDim Sim1.X(T.Sim(1).P.LenParms)
        ' Slot k of X is filled only when flag P(k) is nonzero in at least one of the four specs.
        ' Slots 1 to 3 come from table rows 1 to 3. For example, if only SimL1B(0).P.P(1) is
        ' nonzero, X(1) still receives row 1.
        If T.Sim(0).P.P(1) <> 0 Or T.Sim(1).P.P(1) <> 0 Or SimL1B(0).P.P(1) <> 0 Or SimL1B(1).P.P(1) <> 0 Then
            Sim1.X(1) = Sim1L1A(1, Sim2)
        End If
        If T.Sim(0).P.P(2) <> 0 Or T.Sim(1).P.P(2) <> 0 Or SimL1B(0).P.P(2) <> 0 Or SimL1B(1).P.P(2) <> 0 Then
            Sim1.X(2) = Sim1L1A(2, Sim2)
        End If
        If T.Sim(0).P.P(3) <> 0 Or T.Sim(1).P.P(3) <> 0 Or SimL1B(0).P.P(3) <> 0 Or SimL1B(1).P.P(3) <> 0 Then
            Sim1.X(3) = Sim1L1A(3, Sim2)
        End If
        ' Slots 4 and 5 skip rows 4 to 6, which hold alpha, beta and the sample size, and read
        ' rows 7 and 8 instead. If only slot 4 is flagged, X(4) gets row 7 and X(5) stays 0.
        If T.Sim(0).P.P(4) <> 0 Or T.Sim(1).P.P(4) <> 0 Or SimL1B(0).P.P(4) <> 0 Or SimL1B(1).P.P(4) <> 0 Then
            Sim1.X(4) = Sim1L1A(7, Sim2)
        End If
        If T.Sim(0).P.P(5) <> 0 Or T.Sim(1).P.P(5) <> 0 Or SimL1B(0).P.P(5) <> 0 Or SimL1B(1).P.P(5) <> 0 Then
            Sim1.X(5) = Sim1L1A(8, Sim2)
        End If
        ' Corr is copied from row 9 whatever the flags say.
        Sim1.Corr = Sim1L1A(9, Sim2)
        ' Power is the complement of the requested beta; for example, a beta of 0.2 gives 0.8.
        Sim1.Power = 1.0# - Sim1.Beta

        ' Derives the working alpha Alpha1, the t cut-off Xa and the chi-square limits CSLow and
        ' CSHi from alpha, the tail choice in T.AltHypo and N1. The simulation loops compare each
        ' test statistic with these values, so this call must come before either loop runs.
        ComputeAlphaLevels(Sim1.Alpha, Sim1.Alpha1, Sim1.N1, Sim1.Xa, Sim1.CSLow, Sim1.CSHi, T)

        ' Old1 and Old2 start at -1.7E+308, the same value that SimulateTrials stores for rates
        ' when no iteration ran.
        Sim1.Old1 = -1.7E+308
        Sim1.Old2 = -1.7E+308
        ' The values in X must be copied into all four specs before the means below are taken,
        ' because ComputeMixtureMean reads those specs. Each call also renormalises the component
        ' weights of its spec through NormalizeWeights.
        ApplyDesignValues(Sim1, SimL1B(0))                                 '***** Set constants in structure
        ApplyDesignValues(Sim1, SimL1B(1))
        ApplyDesignValues(Sim1, T.Sim(0))
        ApplyDesignValues(Sim1, T.Sim(1))

        Sim1.MeanA1 = MixtureSimulator.ComputeMixtureMean(T.Sim(1)) 'Obtain the mean
        Sim1.MeanB1 = MixtureSimulator.ComputeMixtureMean(SimL1B(1))
        Sim1.MeanA0 = MixtureSimulator.ComputeMixtureMean(T.Sim(0))
        Sim1.MeanB0 = MixtureSimulator.ComputeMixtureMean(SimL1B(0))

        ' Mean2 becomes the index 1 difference (T.Sim(1) minus SimL1B(1)) and Mean1 the index 0
        ' difference. For example, mixture means of 5 and 3 for the index 1 pair give Mean2 = 2.
        Sim1.Mean2 = Sim1.MeanA1 - Sim1.MeanB1
        Sim1.Mean1 = Sim1.MeanA0 - Sim1.MeanB0
        ' Writing the differences back to rows 1 and 2 means that later reads of this column see
        ' the mixture-based values instead of the entered means.
        Sim1L1A(1, Sim2) = Sim1.Mean1
        Sim1L1A(2, Sim2) = Sim1.Mean2

    End Sub
    ''' <summary>
    ''' Runs T.Sim(1).N simulated trials of size N1 on paired samples. Uni is built from T.Sim(1)
    ''' together with SimL1B(1), and Sim0 from T.Sim(0) together with SimL1B(0); Y0/XY0 and Y1/XY1
    ''' are passed through to ComputeMasterDifferences. For each active test, a non-rejection on Uni
    ''' adds to BetaCnt and a non-rejection on Sim0 adds to AlphaCnt. Sim1 must already hold Alpha,
    ''' Xa, CSLow, CSHi, N1 and Mean1 from InitializeTrial.
    ''' </summary>
    Public Sub SimulateTrials(ByRef Y0 As Double(), ByRef Y1 As Double(), ByRef XY0 As Double(), ByRef XY1 As Double(), ByRef Sim1 As PairwiseComparison.PASSM1SimType, ByRef T As WinRatioTypes.PassTSimType, ByRef SimL1B() As PairwiseComparison.SimDataType, ByRef PanelForm As Pass2023.PanelFrm)
        Dim Uni() As Double
        Dim Beta As Double
        Dim Crit As Double
        Dim Beta0 As Double
        Dim Beta1 As Double
        Dim BetaHi As Double
        ' BetaCnt and AlphaCnt hold one counter per test number and start at zero on every call,
        ' so results never accumulate across calls.
        Dim BetaCnt(T.NumTests - 1) As Integer
        Dim AlphaCnt(T.NumTests - 1) As Integer
        Dim Sim0() As Double
        Dim Sim1C As Double
        Dim Mean1 As Double
        Dim Alpha1 As Double
        Dim PV As Double
        Dim Prob As Double
        Dim N1 As Integer
        Dim W As WinRatioTypes.WilcoxonType

        ' The result arrays get one slot per test. Tests left inactive keep zero counts, so they
        ' report BetaTrial 0, PowerTrial 1 and AlphaTrial 1 whenever at least one iteration ran.
        ReDim Sim1.H.AlphaTrial(T.NumTests - 1)
        ReDim Sim1.H.BetaTrial(T.NumTests - 1)
        ReDim Sim1.H.PowerTrial(T.NumTests - 1)

        N1 = Sim1.N1
        ' Mean1, the index 0 mean difference set by InitializeTrial, is the hypothesised value
        ' passed to every test on both samples.
        Mean1 = Sim1.Mean1
        Sim1C = Mean1 - Sim1.Mean2
        ' NCnt is reset here and incremented once per iteration, so at the end it equals the
        ' number of iterations that ran; the final division is guarded on it.
        T.Sim(1).NCnt = 0
        For Sim = 1 To T.Sim(1).N
            ' Every 50th iteration writes a progress line to the notes box and calls
            ' HandleExpiredTrial; for example, with N = 120 this happens at iterations 50 and 100.
            If Sim Mod 50 = 0 Then
                RtfFormatting.AppendText(PanelForm.RichTextBox_Notes, "Iteration = " & Sim & " of " & T.Sim(1).N & "  for sample size = " & N1)
                DataFileUtils.HandleExpiredTrial()
            End If
            ' Two fresh samples are drawn on each iteration. Uni comes from the index 1 specs and
            ' feeds BetaCnt, and so the power estimate. Sim0 comes from the index 0 specs and
            ' feeds AlphaCnt.
            MixtureSimulator.ComputeMasterDifferences(N1, T.Sim(1), SimL1B(1), Y0, XY0, Uni)
            MixtureSimulator.ComputeMasterDifferences(N1, T.Sim(0), SimL1B(0), Y1, XY1, Sim0)
            T.Sim(1).NCnt = T.Sim(1).NCnt + 1
            ' Test numbers map to the cases 0 to 5 below. A number above 5 falls to Case Else,
            ' keeps zero counts and reports as an inactive test does.
            For Tst = 0 To T.NumTests - 1
                If T.TestActive(Tst) Then
                    Select Case Tst
                        Case 0 'T-Test
                            ' Mode 0 returns in Crit the statistic that is judged against the t
                            ' cut-off Xa.
                            PairwiseComparison.ComputeTestStatistic(0, N1, Mean1, Uni, Crit, Prob)
                            ' A non-rejection is counted as follows: for AltHypo 2 when Crit lies
                            ' above -abs(Xa), for AltHypo 1 when it lies below abs(Xa), and for
                            ' any other value when abs(Crit) is under abs(Xa). For example, with
                            ' Xa = 2.09 and Crit = -2.5, only AltHypo 1 counts it; cases 2 and the
                            ' two-sided case treat the sample as rejected.
                            Select Case T.AltHypo
                                Case 2
                                    If -System.Math.Abs(Sim1.Xa) < Crit Then
                                        BetaCnt(Tst) = BetaCnt(Tst) + 1
                                    End If
                                Case 1
                                    If System.Math.Abs(Sim1.Xa) > Crit Then
                                        BetaCnt(Tst) = BetaCnt(Tst) + 1
                                    End If
                                Case Else
                                    If System.Math.Abs(Crit) < System.Math.Abs(Sim1.Xa) Then
                                        BetaCnt(Tst) = BetaCnt(Tst) + 1
                                    End If
                            End Select
                            ' The same rule applied to Sim0 feeds AlphaCnt. The complement of that
                            ' count becomes the estimated share of samples rejected under the
                            ' index 0 specs.
                            PairwiseComparison.ComputeTestStatistic(0, N1, Mean1, Sim0, Crit, Prob)
                            Select Case T.AltHypo
                                Case 2
                                    If -System.Math.Abs(Sim1.Xa) < Crit Then
                                        AlphaCnt(Tst) = AlphaCnt(Tst) + 1
                                    End If
                                Case 1
                                    If System.Math.Abs(Sim1.Xa) > Crit Then
                                        AlphaCnt(Tst) = AlphaCnt(Tst) + 1
                                    End If
                                Case Else
                                    If System.Math.Abs(Crit) < System.Math.Abs(Sim1.Xa) Then
                                        AlphaCnt(Tst) = AlphaCnt(Tst) + 1
                                    End If
                            End Select
                        Case 1 'ZCC
                            ' W is reset before each call so nothing from the previous sample
                            ' carries over. HypoProb of 0.5 and the tail choice are then set again
                            ' for this call.
                            ProbabilityCalculator.ResetWilcoxon(W)
                            W.HypoProb = 0.5
                            W.AltHypo = T.AltHypo
                            ' Mode 0 fills W.ZccProb. The sample counts as not rejected when alpha
                            ' is below the p-value for the chosen tail: Lower for AltHypo 2, Upper
                            ' for 1, Both otherwise. For example, alpha 0.05 with Lower = 0.12
                            ' counts, while Lower = 0.03 does not.
                            ProbabilityCalculator.WilcoxonProbabilities(0, N1, Uni, Mean1, W)
                            Select Case T.AltHypo
                                Case 2
                                    If Sim1.Alpha < W.ZccProb.Lower Then 'Conf Interval for this statistic outside CS
                                        BetaCnt(Tst) = BetaCnt(Tst) + 1
                                    End If
                                Case 1
                                    If Sim1.Alpha < W.ZccProb.Upper Then
                                        BetaCnt(Tst) = BetaCnt(Tst) + 1
                                    End If
                                Case Else
                                    If Sim1.Alpha < W.ZccProb.Both Then
                                        BetaCnt(Tst) = BetaCnt(Tst) + 1
                                    End If

                            End Select
                            ProbabilityCalculator.ResetWilcoxon(W)
                            W.HypoProb = 0.5
                            W.AltHypo = T.AltHypo
                            ProbabilityCalculator.WilcoxonProbabilities(0, N1, Sim0, Mean1, W)
                            Select Case T.AltHypo
                                Case 2
                                    If Sim1.Alpha < W.ZccProb.Lower Then 'Conf Interval for this statistic outside CS
                                        AlphaCnt(Tst) = AlphaCnt(Tst) + 1
                                    End If
                                Case 1
                                    If Sim1.Alpha < W.ZccProb.Upper Then
                                        AlphaCnt(Tst) = AlphaCnt(Tst) + 1
                                    End If
                                Case Else
                                    If Sim1.Alpha < W.ZccProb.Both Then
                                        AlphaCnt(Tst) = AlphaCnt(Tst) + 1
                                    End If

                            End Select
                        Case 2 'Binomial
                            ProbabilityCalculator.ResetWilcoxon(W)
                            W.HypoProb = 0.5
                            W.AltHypo = T.AltHypo
                            ' Mode 1 fills W.BinomProb. Here AltHypo 2 reads Upper, AltHypo 1
                            ' reads Lower and any other value reads Both. The rule is the same:
                            ' alpha below the p-value means no rejection.
                            ProbabilityCalculator.WilcoxonProbabilities(1, N1, Uni, Mean1, W)
                            Select Case T.AltHypo
                                Case 2
                                    If Sim1.Alpha < W.BinomProb.Upper Then
                                        BetaCnt(Tst) = BetaCnt(Tst) + 1
                                    End If
                                Case 1
                                    If Sim1.Alpha < W.BinomProb.Lower Then
                                        BetaCnt(Tst) = BetaCnt(Tst) + 1
                                    End If
                                Case Else
                                    If Sim1.Alpha < W.BinomProb.Both Then
                                        BetaCnt(Tst) = BetaCnt(Tst) + 1
                                    End If

                            End Select
                            ProbabilityCalculator.ResetWilcoxon(W)
                            W.HypoProb = 0.5
                            W.AltHypo = T.AltHypo
                            ProbabilityCalculator.WilcoxonProbabilities(1, N1, Sim0, Mean1, W)
                            Select Case T.AltHypo
                                Case 2
                                    If Sim1.Alpha < W.BinomProb.Upper Then
                                        AlphaCnt(Tst) = AlphaCnt(Tst) + 1
                                    End If
                                Case 1
                                    If Sim1.Alpha < W.BinomProb.Lower Then
                                        AlphaCnt(Tst) = AlphaCnt(Tst) + 1
                                    End If
                                Case Else
                                    If Sim1.Alpha < W.BinomProb.Both Then
                                        AlphaCnt(Tst) = AlphaCnt(Tst) + 1
                                    End If

                            End Select

                        Case 3 'Bootstrap
                            ' The bootstrap p-value of Uni about Mean1 is compared with alpha, and
                            ' p above alpha counts as a non-rejection. T.Sim(1).NBS is passed for
                            ' both the Uni and the Sim0 call.
                            PairwiseComparison.BootstrapPValue(N1, T.Sim(1).NBS, T.AltHypo, Mean1, Uni, PV)
                            If Sim1.Alpha < PV Then
                                BetaCnt(Tst) = BetaCnt(Tst) + 1
                            End If
                            PairwiseComparison.BootstrapPValue(N1, T.Sim(1).NBS, T.AltHypo, Mean1, Sim0, PV)
                            If Sim1.Alpha < PV Then
                                AlphaCnt(Tst) = AlphaCnt(Tst) + 1
                            End If
                        Case 4 'CS
                            ' The mode 1 statistic is compared with the chi-square limits only
                            ' when Mean1 is positive. Otherwise both counters are bumped on every
                            ' iteration, because Mean1 is fixed for the run. This slot then
                            ' reports power 0 and AlphaTrial 0.
                            If Mean1 > 0 Then
                                PairwiseComparison.ComputeTestStatistic(1, N1, Mean1, Uni, Crit, Prob)
                                ' A non-rejection is counted as follows: for AltHypo 2 when Crit
                                ' is above CSLow, for AltHypo 1 when Crit is below CSLow (which
                                ' then holds the 1-alpha quantile), and for any other value when
                                ' Crit lies strictly between CSLow and CSHi.
                                Select Case T.AltHypo
                                    Case 2
                                        If Sim1.CSLow < Crit Then 'Conf Interval for this statistic outside CS
                                            BetaCnt(Tst) = BetaCnt(Tst) + 1
                                        End If
                                    Case 1
                                        If Sim1.CSLow > Crit Then
                                            BetaCnt(Tst) = BetaCnt(Tst) + 1
                                        End If
                                    Case Else
                                        If Sim1.CSLow < Crit And Crit < Sim1.CSHi Then
                                            BetaCnt(Tst) = BetaCnt(Tst) + 1
                                        End If

                                End Select
                                PairwiseComparison.ComputeTestStatistic(1, N1, Mean1, Sim0, Crit, Prob)
                                Select Case T.AltHypo
                                    Case 2
                                        If Sim1.CSLow < Crit Then 'Conf Interval for this statistic outside CS
                                            AlphaCnt(Tst) = AlphaCnt(Tst) + 1
                                        End If
                                    Case 1
                                        If Sim1.CSLow > Crit Then
                                            AlphaCnt(Tst) = AlphaCnt(Tst) + 1
                                        End If
                                    Case Else
                                        If Sim1.CSLow < Crit And Crit < Sim1.CSHi Then
                                            AlphaCnt(Tst) = AlphaCnt(Tst) + 1
                                        End If

                                End Select
                            Else
                                BetaCnt(Tst) = BetaCnt(Tst) + 1
                                AlphaCnt(Tst) = AlphaCnt(Tst) + 1
                            End If
                        Case 5 'Con Int
                            ' Mode 2 returns the statistic in Crit and a second value in Beta1.
                            ' Beta0 is that value times 2*N1; for example, N1 = 10 and Beta1 = 0.4
                            ' give Beta0 = 8.
                            PairwiseComparison.ComputeTestStatistic(2, N1, Mean1, Uni, Crit, Beta1)
                            Beta0 = (N1 + N1) * Beta1

                            ' The result of ComputeProbability mode 0 is used as a lower bound and
                            ' the result of mode 1 as an upper bound. The two-sided case gives
                            ' each bound half of alpha (0.05 becomes 0.025) and counts a
                            ' non-rejection only when Crit lies strictly between them.
                            Select Case T.AltHypo
                                Case 2
                                    Beta = PolynomialApproximator.ComputeProbability(0, Sim1.Alpha, Beta1, Beta0)
                                    If Beta < Crit Then
                                        BetaCnt(Tst) = BetaCnt(Tst) + 1
                                    End If

                                Case 1
                                    Beta = PolynomialApproximator.ComputeProbability(1, Sim1.Alpha, Beta1, Beta0)
                                    If Beta > Crit Then
                                        BetaCnt(Tst) = BetaCnt(Tst) + 1
                                    End If

                                Case Else
                                    Alpha1 = Sim1.Alpha / 2.0#
                                    Beta = PolynomialApproximator.ComputeProbability(0, Alpha1, Beta1, Beta0)
                                    Alpha1 = Sim1.Alpha / 2.0#
                                    BetaHi = PolynomialApproximator.ComputeProbability(1, Alpha1, Beta1, Beta0)
                                    If Beta < Crit And Crit < BetaHi Then
                                        BetaCnt(Tst) = BetaCnt(Tst) + 1
                                    End If

                            End Select
                            ' Beta1 and Beta0 are recomputed from Sim0 here, so the bounds for
                            ' AlphaCnt come from the null sample and are not reused from Uni.
                            PairwiseComparison.ComputeTestStatistic(2, N1, Mean1, Sim0, Crit, Beta1)

                            Beta0 = (N1 + N1) * Beta1

                            Select Case T.AltHypo
                                Case 2
                                    Beta = PolynomialApproximator.ComputeProbability(0, Sim1.Alpha, Beta1, Beta0)
                                    If Beta < Crit Then
                                        AlphaCnt(Tst) = AlphaCnt(Tst) + 1
                                    End If

                                Case 1
                                    Beta = PolynomialApproximator.ComputeProbability(1, Sim1.Alpha, Beta1, Beta0)
                                    If Beta > Crit Then
                                        AlphaCnt(Tst) = AlphaCnt(Tst) + 1
                                    End If

                                Case Else
                                    Alpha1 = Sim1.Alpha / 2.0#
                                    Beta = PolynomialApproximator.ComputeProbability(0, Alpha1, Beta1, Beta0)
                                    Alpha1 = Sim1.Alpha / 2.0#
                                    BetaHi = PolynomialApproximator.ComputeProbability(1, Alpha1, Beta1, Beta0)
                                    If Beta < Crit And Crit < BetaHi Then
                                        AlphaCnt(Tst) = AlphaCnt(Tst) + 1
                                    End If

                            End Select


                        Case Else
                    End Select
                End If
            Next Tst
        Next Sim

        ' NCnt is zero only when T.Sim(1).N is below 1, so the loop never ran. Every rate is then
        ' set to -1.7E+308 instead of being divided by zero.
        If T.Sim(1).NCnt > 0 Then
            For Tst = 0 To T.NumTests - 1
                ' For example, N = 1000 with BetaCnt 200 and AlphaCnt 950 gives BetaTrial 0.2,
                ' PowerTrial 0.8 and AlphaTrial 0.05, which is the share of Sim0 samples that were
                ' rejected.
                Sim1.H.BetaTrial(Tst) = BetaCnt(Tst) / T.Sim(1).NCnt
                Sim1.H.PowerTrial(Tst) = 1.0# - Sim1.H.BetaTrial(Tst)
                Sim1.H.AlphaTrial(Tst) = 1 - AlphaCnt(Tst) / T.Sim(1).NCnt
            Next Tst
        Else
            For Tst = 0 To T.NumTests - 1
                Sim1.H.BetaTrial(Tst) = -1.7E+308
                Sim1.H.PowerTrial(Tst) = -1.7E+308
                Sim1.H.AlphaTrial(Tst) = -1.7E+308
            Next Tst
        End If
    End Sub

    ''' <summary>
    ''' Turns alpha and the tail choice into the critical values used by the simulation loops. DP =
    ''' 2*DF is the chi-square degrees of freedom and DF-1 is the t degrees of freedom. AltHypo 2
    ''' uses alpha for the chi-square quantile and 1-alpha for the t probability. AltHypo 1 reverses
    ''' these. Any other value splits alpha in half for both chi-square limits and for t. CSHi is
    ''' written only in the two-sided branch; the other branches leave the caller's value as it was.
    ''' </summary>
    Public Sub ComputeAlphaLevels(ByRef Alpha As Double, ByRef Alpha1 As Double,
                                  ByRef DF As Double, ByRef Xa As Double, ByRef CSLo As Double,
                                  ByRef CSHi As Double, ByRef T As WinRatioTypes.PassTSimType)
        Dim DF1 As Double
        Dim DP As Double
        Dim XaT As Double

        ' For example, with DF 20, two-sided and alpha 0.05: DP is 40 and Alpha1 is 0.025. CSLo
        ' and CSHi are then requested at probabilities 0.025 and 0.975 with 40 degrees of freedom,
        ' and the t quantile at 0.025 with 19.
        DP = DF + DF
        Select Case T.AltHypo
            Case 2
                Alpha1 = 1.0# - Alpha
                CSLo = DistributionFunctions.ChiSquareQuantile(Alpha, DP)
            Case 1
                Alpha1 = Alpha
                CSLo = DistributionFunctions.ChiSquareQuantile(1.0# - Alpha, DP)
            Case Else
                Alpha1 = Alpha / 2.0#
                CSLo = DistributionFunctions.ChiSquareQuantile(Alpha1, DP)
                CSHi = DistributionFunctions.ChiSquareQuantile(1.0# - Alpha1, DP)
        End Select
        DF1 = DF - 1.0#
        XaT = DistributionFunctions.InverseStudentTCdf(Alpha1, DF1)
        ' Only the two-sided case takes the absolute value. Both loops in this module wrap Xa in
        ' Abs in every comparison, so its sign does not change their counts.
        Select Case T.AltHypo
            Case 2
                Xa = XaT
            Case 1
                Xa = XaT
            Case Else
                Xa = System.Math.Abs(XaT)
        End Select
    End Sub

    ''' <summary>
    ''' Uses the same counters and test rules as SimulateTrials, but each sample comes from
    ''' ComputeMeanData on a single spec: Uni from T.Sim(1) and Sim0 from T.Sim(0), with no SimL1B
    ''' pairing and no buffers. Progress is reported every 10th iteration. NCnt is not updated, and
    ''' the rates are divided by T.Sim(1).N directly.
    ''' </summary>
    Public Sub SimulateTrialCounts(ByRef Sim1 As PairwiseComparison.PASSM1SimType,
                                   ByRef T As WinRatioTypes.PassTSimType, ByRef PanelForm As Pass2023.PanelFrm)
        Dim Crit As Double
        Dim Beta As Double
        Dim Beta0 As Double
        Dim Beta1 As Double
        Dim BetaHi As Double
        Dim N1 As Integer
        Dim BetaCnt(T.NumTests - 1) As Integer
        Dim AlphaCnt(T.NumTests - 1) As Integer
        Dim Sim0() As Double
        Dim Sim1C As Double
        Dim Mean1 As Double
        Dim Alpha1 As Double
        Dim W As WinRatioTypes.WilcoxonType
        Dim PV As Double
        Dim Prob As Double
        Dim Uni() As Double

        N1 = Sim1.N1
        ReDim Sim1.H.AlphaTrial(T.NumTests - 1)
        ReDim Sim1.H.BetaTrial(T.NumTests - 1)
        ReDim Sim1.H.PowerTrial(T.NumTests - 1)
        Mean1 = Sim1.Mean1
        Sim1C = Mean1 - Sim1.Mean2

        For Sim = 1 To T.Sim(1).N
            If Sim Mod 10 = 0 Then
                RtfFormatting.AppendText(PanelForm.RichTextBox_Notes, "Iteration = " & Sim & " of " & T.Sim(1).N & "  for sample size = " & N1)
                DataFileUtils.HandleExpiredTrial()
            End If
            ' Uni feeds BetaCnt and Sim0 feeds AlphaCnt, exactly as the paired samples do in
            ' SimulateTrials.
            MixtureSimulator.ComputeMeanData(N1, T.Sim(1), Uni)
            MixtureSimulator.ComputeMeanData(N1, T.Sim(0), Sim0)

            For Tst = 0 To T.NumTests - 1
                If T.TestActive(Tst) Then
                    Select Case Tst
                        Case 0 'T-Test
                            ' The tail rules match the t-test slot of SimulateTrials, with Sim1.Xa
                            ' from ComputeAlphaLevels as the cut-off.
                            PairwiseComparison.ComputeTestStatistic(0, N1, Mean1, Uni, Crit, Prob)
                            Select Case T.AltHypo
                                Case 2
                                    If -System.Math.Abs(Sim1.Xa) < Crit Then
                                        BetaCnt(Tst) = BetaCnt(Tst) + 1
                                    End If
                                Case 1
                                    If System.Math.Abs(Sim1.Xa) > Crit Then
                                        BetaCnt(Tst) = BetaCnt(Tst) + 1
                                    End If
                                Case Else
                                    If System.Math.Abs(Crit) < System.Math.Abs(Sim1.Xa) Then
                                        BetaCnt(Tst) = BetaCnt(Tst) + 1
                                    End If
                            End Select
                            PairwiseComparison.ComputeTestStatistic(0, N1, Mean1, Sim0, Crit, Prob)
                            Select Case T.AltHypo
                                Case 2
                                    If -System.Math.Abs(Sim1.Xa) < Crit Then
                                        AlphaCnt(Tst) = AlphaCnt(Tst) + 1
                                    End If
                                Case 1
                                    If System.Math.Abs(Sim1.Xa) > Crit Then
                                        AlphaCnt(Tst) = AlphaCnt(Tst) + 1
                                    End If
                                Case Else
                                    If System.Math.Abs(Crit) < System.Math.Abs(Sim1.Xa) Then
                                        AlphaCnt(Tst) = AlphaCnt(Tst) + 1
                                    End If
                            End Select
                        Case 1 ' Wilcoxon ZCC
                            ProbabilityCalculator.ResetWilcoxon(W)
                            W.HypoProb = 0.5
                            W.AltHypo = T.AltHypo
                            ' Reads the ZccProb p-value for the chosen tail (Lower, Upper or Both)
                            ' and counts a non-rejection when alpha is below it.
                            ProbabilityCalculator.WilcoxonProbabilities(0, N1, Uni, Mean1, W)
                            Select Case T.AltHypo
                                Case 2
                                    If Sim1.Alpha < W.ZccProb.Lower Then 'Conf Interval for this statistic outside CS
                                        BetaCnt(Tst) = BetaCnt(Tst) + 1
                                    End If
                                Case 1
                                    If Sim1.Alpha < W.ZccProb.Upper Then
                                        BetaCnt(Tst) = BetaCnt(Tst) + 1
                                    End If
                                Case Else
                                    If Sim1.Alpha < W.ZccProb.Both Then
                                        BetaCnt(Tst) = BetaCnt(Tst) + 1
                                    End If
                            End Select
                            ProbabilityCalculator.ResetWilcoxon(W)
                            W.HypoProb = 0.5
                            W.AltHypo = T.AltHypo
                            ProbabilityCalculator.WilcoxonProbabilities(0, N1, Sim0, Mean1, W)
                            Select Case T.AltHypo
                                Case 2
                                    If Sim1.Alpha < W.ZccProb.Lower Then 'Conf Interval for this statistic outside CS
                                        AlphaCnt(Tst) = AlphaCnt(Tst) + 1
                                    End If
                                Case 1
                                    If Sim1.Alpha < W.ZccProb.Upper Then
                                        AlphaCnt(Tst) = AlphaCnt(Tst) + 1
                                    End If
                                Case Else
                                    If Sim1.Alpha < W.ZccProb.Both Then
                                        AlphaCnt(Tst) = AlphaCnt(Tst) + 1
                                    End If
                            End Select
                        Case 2 ' Wilcoxon bin approximation
                            ProbabilityCalculator.ResetWilcoxon(W)
                            W.HypoProb = 0.5
                            W.AltHypo = T.AltHypo
                            ' The binomial mode reads BinomProb, with Upper for AltHypo 2 and
                            ' Lower for AltHypo 1, mirroring SimulateTrials.
                            ProbabilityCalculator.WilcoxonProbabilities(1, N1, Uni, Mean1, W)
                            Select Case T.AltHypo
                                Case 2
                                    If Sim1.Alpha < W.BinomProb.Upper Then
                                        BetaCnt(Tst) = BetaCnt(Tst) + 1
                                    End If
                                Case 1
                                    If Sim1.Alpha < W.BinomProb.Lower Then
                                        BetaCnt(Tst) = BetaCnt(Tst) + 1
                                    End If
                                Case Else
                                    If Sim1.Alpha < W.BinomProb.Both Then
                                        BetaCnt(Tst) = BetaCnt(Tst) + 1
                                    End If
                            End Select
                            ProbabilityCalculator.ResetWilcoxon(W)
                            W.HypoProb = 0.5
                            W.AltHypo = T.AltHypo
                            ProbabilityCalculator.WilcoxonProbabilities(1, N1, Sim0, Mean1, W)
                            Select Case T.AltHypo
                                Case 2
                                    If Sim1.Alpha < W.BinomProb.Upper Then
                                        AlphaCnt(Tst) = AlphaCnt(Tst) + 1
                                    End If
                                Case 1
                                    If Sim1.Alpha < W.BinomProb.Lower Then
                                        AlphaCnt(Tst) = AlphaCnt(Tst) + 1
                                    End If
                                Case Else
                                    If Sim1.Alpha < W.BinomProb.Both Then
                                        AlphaCnt(Tst) = AlphaCnt(Tst) + 1
                                    End If
                            End Select
                        Case 3 'Bootstrap
                            ' Both bootstrap calls pass T.Sim(1).NBS, and a p-value above alpha
                            ' counts as a non-rejection.
                            PairwiseComparison.BootstrapPValue(N1, T.Sim(1).NBS, T.AltHypo, Mean1, Uni, PV)
                            If Sim1.Alpha < PV Then
                                BetaCnt(Tst) = BetaCnt(Tst) + 1
                            End If
                            PairwiseComparison.BootstrapPValue(N1, T.Sim(1).NBS, T.AltHypo, Mean1, Sim0, PV)
                            If Sim1.Alpha < PV Then
                                AlphaCnt(Tst) = AlphaCnt(Tst) + 1
                            End If
                        Case 4 'CS
                            ' A Mean1 of zero or less adds to both counters on every iteration,
                            ' which makes this slot report power 0 and AlphaTrial 0.
                            If Mean1 > 0 Then
                                PairwiseComparison.ComputeTestStatistic(1, N1, Mean1, Uni, Crit, Prob)
                                Select Case T.AltHypo
                                    Case 2
                                        If Sim1.CSLow < Crit Then 'Conf Interval for this statistic outside CS
                                            BetaCnt(Tst) = BetaCnt(Tst) + 1
                                        End If
                                    Case 1
                                        If Sim1.CSLow > Crit Then
                                            BetaCnt(Tst) = BetaCnt(Tst) + 1
                                        End If
                                    Case Else
                                        If Sim1.CSLow < Crit And Crit < Sim1.CSHi Then
                                            BetaCnt(Tst) = BetaCnt(Tst) + 1
                                        End If
                                End Select
                                PairwiseComparison.ComputeTestStatistic(1, N1, Mean1, Sim0, Crit, Prob)
                                Select Case T.AltHypo
                                    Case 2
                                        If Sim1.CSLow < Crit Then 'Conf Interval for this statistic outside CS
                                            AlphaCnt(Tst) = AlphaCnt(Tst) + 1
                                        End If
                                    Case 1
                                        If Sim1.CSLow > Crit Then
                                            AlphaCnt(Tst) = AlphaCnt(Tst) + 1
                                        End If
                                    Case Else
                                        If Sim1.CSLow < Crit And Crit < Sim1.CSHi Then
                                            AlphaCnt(Tst) = AlphaCnt(Tst) + 1
                                        End If
                                End Select
                            Else
                                BetaCnt(Tst) = BetaCnt(Tst) + 1
                                AlphaCnt(Tst) = AlphaCnt(Tst) + 1
                            End If
                        Case 5 'Con Int
                            ' Beta0 = 2*N1*Beta1 is rebuilt for each sample before the mode 0 and
                            ' mode 1 bounds are derived from it.
                            PairwiseComparison.ComputeTestStatistic(2, N1, Mean1, Uni, Crit, Beta1)
                            Beta0 = (N1 + N1) * Beta1

                            Select Case T.AltHypo
                                Case 2
                                    Beta = PolynomialApproximator.ComputeProbability(0, Sim1.Alpha, Beta1, Beta0)
                                    If Beta < Crit Then
                                        BetaCnt(Tst) = BetaCnt(Tst) + 1
                                    End If
                                Case 1
                                    Beta = PolynomialApproximator.ComputeProbability(1, Sim1.Alpha, Beta1, Beta0)
                                    If Beta > Crit Then
                                        BetaCnt(Tst) = BetaCnt(Tst) + 1
                                    End If
                                Case Else
                                    Alpha1 = Sim1.Alpha / 2.0#
                                    Beta = PolynomialApproximator.ComputeProbability(0, Alpha1, Beta1, Beta0)
                                    Alpha1 = Sim1.Alpha / 2.0#
                                    BetaHi = PolynomialApproximator.ComputeProbability(1, Alpha1, Beta1, Beta0)
                                    If Beta < Crit And Crit < BetaHi Then
                                        BetaCnt(Tst) = BetaCnt(Tst) + 1
                                    End If
                            End Select
                            PairwiseComparison.ComputeTestStatistic(2, N1, Mean1, Sim0, Crit, Beta1)

                            Beta0 = (N1 + N1) * Beta1

                            Select Case T.AltHypo
                                Case 2
                                    Beta = PolynomialApproximator.ComputeProbability(0, Sim1.Alpha, Beta1, Beta0)
                                    If Beta < Crit Then
                                        AlphaCnt(Tst) = AlphaCnt(Tst) + 1
                                    End If
                                Case 1
                                    Beta = PolynomialApproximator.ComputeProbability(1, Sim1.Alpha, Beta1, Beta0)
                                    If Beta > Crit Then
                                        AlphaCnt(Tst) = AlphaCnt(Tst) + 1
                                    End If
                                Case Else
                                    Alpha1 = Sim1.Alpha / 2.0#
                                    Beta = PolynomialApproximator.ComputeProbability(0, Alpha1, Beta1, Beta0)
                                    Alpha1 = Sim1.Alpha / 2.0#
                                    BetaHi = PolynomialApproximator.ComputeProbability(1, Alpha1, Beta1, Beta0)
                                    If Beta < Crit And Crit < BetaHi Then
                                        AlphaCnt(Tst) = AlphaCnt(Tst) + 1
                                    End If
                            End Select
                        Case Else
                    End Select
                End If

            Next Tst
        Next Sim
        ' For example, N = 500 with BetaCnt 100 and AlphaCnt 475 gives BetaTrial 0.2, PowerTrial
        ' 0.8 and AlphaTrial 0.05.
        For Tst = 0 To T.NumTests - 1
            Sim1.H.BetaTrial(Tst) = BetaCnt(Tst) / T.Sim(1).N
            Sim1.H.PowerTrial(Tst) = 1.0# - Sim1.H.BetaTrial(Tst)
            Sim1.H.AlphaTrial(Tst) = 1.0# - AlphaCnt(Tst) / T.Sim(1).N
        Next Tst
    End Sub

    ''' <summary>
    ''' Returns in T, which here is a Double output and not the settings record used elsewhere, the
    ''' half width Xa*SE/sqrt(DF) of a two-sided interval at level CI. CIReference 0 takes Xa from
    ''' the t distribution with DF-1 degrees of freedom, and any other value uses the normal
    ''' quantile. Both branches take SE from ScaledSqrtTerm on Diff, DF and the TDFCorrection
    ''' setting.
    ''' </summary>
    Public Sub ComputeConfidenceLimit(ByRef T As Double, ByRef CI As Double, ByRef DF As Double, ByRef Diff As Double, ByRef Input As PanelObjects.SettingsSetQ)
        'Description:	Calculate confidence interval
        Dim DF1 As Double
        Dim Alpha As Double
        Dim Xa As Double
        Dim SE As Double

        Select Case Input.CIReference
            Case 0
                DF1 = DF - 1
                SE = ProbabilityMath.ScaledSqrtTerm(Diff, DF, Input.TDFCorrection)
                ' The upper quantile probability for a two-sided level; for example, CI 0.95 gives
                ' 1 - 0.05/2 = 0.975.
                Alpha = 1.0# - (1.0# - CI) / 2.0#
                Xa = DistributionFunctions.InverseStudentTCdf(Alpha, DF1)
            Case Else
                SE = ProbabilityMath.ScaledSqrtTerm(Diff, DF, Input.TDFCorrection)
                Alpha = 1.0# - (1.0# - CI) / 2.0#
                Xa = DistributionFunctions.InverseNormalNewtonRefined(Alpha)
        End Select

        ' Dividing by sqrt(DF) scales the width by the count; for example, Xa*SE = 4 with DF 16
        ' gives a half width of 1.
        T = (Xa * SE) / System.Math.Sqrt(DF) 'CI Half Width
    End Sub

    ''' <summary>
    ''' Pushes design values from S1.X into one mixture spec. Each distribution parameter or
    ''' component weight whose DType is nonzero treats DType as an index into S1.X and takes that
    ''' value, while DType 0 keeps the stored value. For example, a parameter with DType 4 receives
    ''' S1.X(4), which InitializeTrial fills from table row 7. Every DType in use must lie within
    ''' the bounds of S1.X.
    ''' </summary>
    Public Sub ApplyDesignValues(ByRef S1 As PairwiseComparison.PASSM1SimType, ByRef Sim1 As PairwiseComparison.SimDataType)
        '*******************************************************************************
        '  Purpose: Set values for constant parameters in Sim distributions
        '*******************************************************************************
        Dim Pt As Integer
        ' Components, distributions and parameters are all walked from index 1 up to their stored
        ' counts.
        For Comp = 1 To Sim1.NComps
            For Dist = 1 To Sim1.Comp(Comp).NDist
                For Parm = 1 To Sim1.Comp(Comp).Dist(Dist).NParms
                    Pt = Sim1.Comp(Comp).Dist(Dist).Parms(Parm).DType
                    If Pt <> 0 Then
                        Sim1.Comp(Comp).Dist(Dist).Parms(Parm).D = S1.X(Pt)
                    End If
                Next Parm
            Next Dist
            ' Component weights use the same DType lookup as parameters, so a weight can also be
            ' driven by a design value.
            Pt = Sim1.Comp(Comp).Weight.DType
            If Pt <> 0 Then
                Sim1.Comp(Comp).Weight.D = S1.X(Pt)
            End If
        Next Comp

        ' Normalisation runs once, after every weight of the spec has been set, so it sees the
        ' final weight values.
        MixtureSimulator.NormalizeWeights(Sim1) 'Set weights
    End Sub
    ''' <summary>
    ''' Has the same body as ApplyDesignValues but takes an S1 of type PASSM1SimTypeb. The three
    ''' versions share the same mapping rule, so a change to one must be matched in the others.
    ''' </summary>
    Public Sub ApplyDesignValuesAlt(ByRef S1 As PairwiseComparison.PASSM1SimTypeb, ByRef Sim1 As PairwiseComparison.SimDataType)
        '*******************************************************************************
        '  Purpose: Set values for constant parameters in Sim distributions
        '*******************************************************************************
        Dim Pt As Integer
        For Comp = 1 To Sim1.NComps
            For Dist = 1 To Sim1.Comp(Comp).NDist
                For Parm = 1 To Sim1.Comp(Comp).Dist(Dist).NParms
                    Pt = Sim1.Comp(Comp).Dist(Dist).Parms(Parm).DType
                    If Pt <> 0 Then
                        Sim1.Comp(Comp).Dist(Dist).Parms(Parm).D = S1.X(Pt)
                    End If
                Next Parm
            Next Dist
            ' Weights follow the same lookup rule as parameters in this version.
            Pt = Sim1.Comp(Comp).Weight.DType
            If Pt <> 0 Then
                Sim1.Comp(Comp).Weight.D = S1.X(Pt)
            End If
        Next Comp

        MixtureSimulator.NormalizeWeights(Sim1) 'Set weights
    End Sub
    ''' <summary>
    ''' Has the same mapping rule again, for an S1 of type PASSM1SimTypec. DType 0 leaves a value
    ''' untouched, and any other DType indexes S1.X.
    ''' </summary>
    Public Sub ApplyDesignValuesTyped(ByRef S1 As PairwiseComparison.PASSM1SimTypec, ByRef Sim1 As PairwiseComparison.SimDataType)
        '*******************************************************************************
        '  Purpose: Set values for constant parameters in Sim distributions
        '*******************************************************************************
        Dim Pt As Integer
        For Comp = 1 To Sim1.NComps
            For Dist = 1 To Sim1.Comp(Comp).NDist
                For Parm = 1 To Sim1.Comp(Comp).Dist(Dist).NParms
                    Pt = Sim1.Comp(Comp).Dist(Dist).Parms(Parm).DType
                    If Pt <> 0 Then
                        Sim1.Comp(Comp).Dist(Dist).Parms(Parm).D = S1.X(Pt)
                    End If
                Next Parm
            Next Dist
            ' Weight lookup matches the two other versions of this routine.
            Pt = Sim1.Comp(Comp).Weight.DType
            If Pt <> 0 Then
                Sim1.Comp(Comp).Weight.D = S1.X(Pt)
            End If
        Next Comp

        ' As in the other versions, weights are normalised only after every component has been
        ' updated.
        MixtureSimulator.NormalizeWeights(Sim1) 'Set weights
    End Sub

End Module
