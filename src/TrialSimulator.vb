Imports Pass2023

Module TrialSimulator

    ''' <summary>
    ''' Runs PassTSim.Sim(1).N simulated trials for a plain comparison of Sim.Mean1 with Sim.Mean2,
    ''' and stores cumulative power, beta and alpha for PassTSim.TestType in Sim.H. Sim must already
    ''' hold N1, N2, Mean1, Mean2, D0 and Alpha, as set by LoadSimParms or LoadSimParmsByKind.
    ''' SeqParms must hold NumLooks, Props and the spending settings read by SequentialBoundaryCalc.
    ''' SeqParms.N1Subs and N2Subs are rewritten here, and PassTSim.Sim(1).NCnt counts finished
    ''' trials.
    ''' </summary>
    Public Sub RunSequentialSimulation(ByRef StageTime As Double(), ByRef NDiv As Double(),
                    ByRef TrueN1 As Double(), ByRef TrueN2 As Double(),
                    ByRef Sim As PairwiseComparison.PASSM1SimType,
                    ByRef PassTSim As WinRatioTypes.PassTSimSeqType,
                    ByRef SeqParms As WinRatioTypes.SequentialParmsType,
                    ByRef SpendTime As Double, ByRef ErrType As Integer, ByRef cellCorrection As Double, ByRef Testform As PanelFrm)

        Dim mean1Exceeds As Boolean

        Dim isFisher As Boolean
        isFisher = False

        ' isFisher is True only for TestType 6, the FisherExactTest path, and it is passed to every
        ' boundary step.
        If PassTSim.TestType = 6 Then
            isFisher = True
        End If

        Dim N1Trial As Integer
        Dim N2Trial As Integer

        ' The three result arrays are recreated on each call, so they start at zero and only the
        ' slot at index PassTSim.TestType is filled at the end; TestType must therefore be below
        ' NumTests.
        Sim.H.AlphaTrial = New Double(PassTSim.NumTests - 1) {}
        Sim.H.BetaTrial = New Double(PassTSim.NumTests - 1) {}
        Sim.H.PowerTrial = New Double(PassTSim.NumTests - 1) {}

        ' CInt rounds the Double sizes to the nearest integer; the LoadSimParms routines clamp
        ' both sizes to at least 1 before this point, so each group has at least one outcome.
        N1Trial = CInt(Sim.N1)
        N2Trial = CInt(Sim.N2)
        Dim Mean1 As Double = Sim.Mean1
        Dim Mean2 As Double = Sim.Mean2

        ' NCnt is reset here and raised once per simulated trial, so after the loop it equals the
        ' number of trials run.
        PassTSim.Sim(1).NCnt = 0

        Dim PowerForm As Double(,)
        ' The row index is the look number (1 to NumLooks) and the column index is the simulation
        ' number; row 0 and column 0 stay unused. Cells start at 0, and a cell keeps 0 when the
        ' statistic for that look and trial was the sentinel, so unusable results reach the
        ' boundary routines as zeros.
        PowerForm = New Double(SeqParms.NumLooks, PassTSim.Sim(0).N) {}
        Dim AlphaSpentForm As Double(,)
        AlphaSpentForm = New Double(SeqParms.NumLooks, PassTSim.Sim(0).N) {}

        ' N1Subs and N2Subs hold the cumulative group sizes at each look, indexed 1 to NumLooks;
        ' ReDim discards whatever they held before.
        ReDim SeqParms.N1Subs(SeqParms.NumLooks)
        ReDim SeqParms.N2Subs(SeqParms.NumLooks)
        Dim statistic As Double
        Dim Succ1Null As Integer(), Succ1Alt As Integer(), Succ2Null As Integer(), Succ2Alt As Integer()
        ' Interim looks take the fraction Props(j2) of the full size through MathHelper.ToInt. For
        ' N1Trial of 100 and Props of 0.25 and 0.5 with three looks, looks 1 and 2 start from 100
        ' × 0.25 = 25 and 100 × 0.5 = 50 before conversion.
        For j2 = 1 To SeqParms.NumLooks - 1
            SeqParms.N1Subs(j2) = MathHelper.ToInt(N1Trial * SeqParms.Props(j2))
            SeqParms.N2Subs(j2) = MathHelper.ToInt(N2Trial * SeqParms.Props(j2))
        Next
        ' The last look always uses the full sizes, whatever Props(NumLooks) holds, so the final
        ' analysis covers every drawn outcome.
        SeqParms.N1Subs(SeqParms.NumLooks) = N1Trial
        SeqParms.N2Subs(SeqParms.NumLooks) = N2Trial

        ' Each pass draws fresh outcome vectors and fills one column of both statistic tables.
        For SimNum = 1 To PassTSim.Sim(1).N
            ' On every 100th trial, a progress line is appended to the notes box and
            ' DataFileUtils.HandleExpiredTrial is called. The line is built from resource strings,
            ' the trial number, the total and both group sizes.
            If SimNum Mod 100 = 0 Then
                Call RtfFormatting.AppendText(Testform.RichTextBox_Notes, StringTable.GetResourceString(2005450) & SimNum & StringTable.GetResourceString(71072) & PassTSim.Sim(1).N & StringTable.GetResourceString(2005473) & N1Trial & StringTable.GetResourceString(117095) & N2Trial)
                Call DataFileUtils.HandleExpiredTrial()
            End If

            ' Four vectors are drawn. In the first set both groups use rate Mean2; in the second
            ' set group 1 uses Mean1 and group 2 uses Mean2. The statistic routine reads entries 1
            ' to N of each vector, so each must reach its group size.
            Call MixtureSimulator.SampleBernoulliVector(N1Trial, Mean2, Succ1Null)
            Call MixtureSimulator.SampleBernoulliVector(N1Trial, Mean1, Succ1Alt)
            Call MixtureSimulator.SampleBernoulliVector(N2Trial, Mean2, Succ2Null)
            Call MixtureSimulator.SampleBernoulliVector(N2Trial, Mean2, Succ2Alt)

            ' Counted before the looks are analysed, so a trial whose statistics are all sentinels
            ' still counts.
            PassTSim.Sim(1).NCnt = PassTSim.Sim(1).NCnt + 1

            ' Every look reads the same vectors. Look j uses the first N1Subs(j) and N2Subs(j)
            ' outcomes, so each later look contains all the data of the earlier ones, as in an
            ' accumulating trial.
            For j3 = 1 To SeqParms.NumLooks
                Call ComputeTestStatistic(PassTSim.TestType, SeqParms.N1Subs(j3), SeqParms.N2Subs(j3), Succ1Null, Succ2Null, PassTSim.AltHypo, statistic, ErrType, cellCorrection)
                ' statistic is ByRef and is not reset between looks. When ComputeTestStatistic
                ' leaves it untouched (TestType outside 0 to 6, or TestType 4 with NTot of 1 or
                ' less), the value left by the previous call is compared and stored.
                If statistic <> -1.7E+308 Then PowerForm(j3, SimNum) = statistic
            Next
            ' The same per-look pass over the second sample set, where group 1 was drawn at Mean1;
            ' its statistics go to AlphaSpentForm rather than PowerForm.
            For j3 = 1 To SeqParms.NumLooks
                Call ComputeTestStatistic(PassTSim.TestType, SeqParms.N1Subs(j3), SeqParms.N2Subs(j3), Succ1Alt, Succ2Alt, PassTSim.AltHypo, statistic, ErrType, cellCorrection)
                If statistic <> -1.7E+308 Then AlphaSpentForm(j3, SimNum) = statistic
            Next
        Next

        ' mean1Exceeds is True when Mean1 exceeds Mean2, since D0 = Mean2 - Mean1.
        If Sim.D0 < 0 Then mean1Exceeds = True Else mean1Exceeds = False

        ' When SolveFor is 10, spending and boundary construction are skipped and only summary
        ' routines run on SeqParms as it stands. Otherwise, spending values are built first: from
        ' SpendTime through ComputeAlphaSpending when SimpleOrCustom is 0, or through
        ' ComputeAlphaFromPercents otherwise.
        If PassTSim.SolveFor <> 10 Then
            ' FutFlag 0 builds only the alpha side. Spending is computed into SeqParms before
            ' ComputeAlphaBoundaries, ComputeAlphaSpent2 and ComputePowerSpending run, and all
            ' three receive that same SeqParms.
            If SeqParms.FutFlag = 0 Then

                If SeqParms.SimpleOrCustom = 0 Then
                    Call SequentialBoundaryCalc.ComputeAlphaSpending(Sim.Alpha, SpendTime, SeqParms)
                Else
                    Call SequentialBoundaryCalc.ComputeAlphaFromPercents(Sim.Alpha, SpendTime, SeqParms)
                End If

                Call SequentialBoundaryCalc.ComputeAlphaBoundaries(PowerForm, PassTSim, SeqParms, mean1Exceeds, isFisher)
                Call SequentialBoundaryCalc.ComputeAlphaSpent2(PowerForm, PassTSim, SeqParms, mean1Exceeds, isFisher)
                Call SequentialBoundaryCalc.ComputePowerSpending(AlphaSpentForm, PassTSim, SeqParms, mean1Exceeds, isFisher)
            Else
                ' A nonzero FutFlag adds a futility side after the same spending step. Both
                ' futility paths end with ComputePowerCumulative on AlphaSpentForm and
                ' ComputeAlphaSpent on PowerForm.
                If SeqParms.SimpleOrCustom = 0 Then
                    Call SequentialBoundaryCalc.ComputeAlphaSpending(Sim.Alpha, SpendTime, SeqParms)
                Else
                    Call SequentialBoundaryCalc.ComputeAlphaFromPercents(Sim.Alpha, SpendTime, SeqParms)
                End If
                ' TypeOfFutBoundary 0 builds the alpha boundaries from PowerForm and the beta
                ' boundaries from AlphaSpentForm in two separate calls; any other value builds
                ' both in one call.
                If SeqParms.TypeOfFutBoundary = 0 Then
                    Call SequentialBoundaryCalc.ComputeAlphaBoundaries(PowerForm, PassTSim, SeqParms, mean1Exceeds, isFisher)
                    Call SequentialBoundaryCalc.ComputeBetaBoundaries(AlphaSpentForm, PassTSim, SeqParms, Testform, mean1Exceeds, isFisher)
                    Call SequentialBoundaryCalc.ComputePowerCumulative(AlphaSpentForm, PassTSim, SeqParms, mean1Exceeds, isFisher)
                    Call SequentialBoundaryCalc.ComputeAlphaSpent(PowerForm, PassTSim, SeqParms, mean1Exceeds, isFisher)
                Else
                    ' ComputeBoundariesBothSides receives both statistic tables and Testform
                    ' together, in place of the separate alpha and beta steps of the branch above.
                    Call SequentialBoundaryCalc.ComputeBoundariesBothSides(PowerForm, AlphaSpentForm, PassTSim, SeqParms, Testform, mean1Exceeds, isFisher)
                    Call SequentialBoundaryCalc.ComputePowerCumulative(AlphaSpentForm, PassTSim, SeqParms, mean1Exceeds, isFisher)
                    Call SequentialBoundaryCalc.ComputeAlphaSpent(PowerForm, PassTSim, SeqParms, mean1Exceeds, isFisher)
                End If
            End If
        Else
            ' With SolveFor 10, the same two summary pairs as above are chosen by FutFlag, with no
            ' spending or boundary step before them.
            If SeqParms.FutFlag = 0 Then
                Call SequentialBoundaryCalc.ComputeAlphaSpent2(PowerForm, PassTSim, SeqParms, mean1Exceeds, isFisher)
                Call SequentialBoundaryCalc.ComputePowerSpending(AlphaSpentForm, PassTSim, SeqParms, mean1Exceeds, isFisher)
            Else
                Call SequentialBoundaryCalc.ComputePowerCumulative(AlphaSpentForm, PassTSim, SeqParms, mean1Exceeds, isFisher)
                Call SequentialBoundaryCalc.ComputeAlphaSpent(PowerForm, PassTSim, SeqParms, mean1Exceeds, isFisher)
            End If
        End If

        ' The scan runs backward from the last look and takes the first PowerCum entry that is not
        ' the sentinel, so a valid final-look value wins. If every entry is the sentinel,
        ' PowerTrial keeps the 0 from its fresh array.
        For j4 = SeqParms.NumLooks To 1 Step -1
            If SeqParms.PowerCum(j4) <> -1.7E+308 Then
                Sim.H.PowerTrial(PassTSim.TestType) = SeqParms.PowerCum(j4)
                Exit For
            End If
        Next
        ' Beta is 1 minus power, except that a sentinel power gives a sentinel beta; a final
        ' PowerCum of 0.8 gives BetaTrial 0.2.
        If Sim.H.PowerTrial(PassTSim.TestType) = -1.7E+308 Then
            Sim.H.BetaTrial(PassTSim.TestType) = -1.7E+308
        Else
            Sim.H.BetaTrial(PassTSim.TestType) = 1.0# - Sim.H.PowerTrial(PassTSim.TestType)
        End If
        ' AlphaTrial is chosen the same way from AlphaSpentCum, starting at the last look and
        ' taking the first valid value.
        For j4 = SeqParms.NumLooks To 1 Step -1
            If SeqParms.AlphaSpentCum(j4) <> -1.7E+308 Then
                Sim.H.AlphaTrial(PassTSim.TestType) = SeqParms.AlphaSpentCum(j4)
                Exit For
            End If
        Next

    End Sub


    ''' <summary>
    ''' Computes one statistic from the first N1 outcomes of Succ1 and the first N2 of Succ2,
    ''' reading from index 1. TestType 0 is the pooled z, 1 the unpooled z, 2 and 3 the same
    ''' with a continuity term, 4 is built on the expected Success11 given the margins, 5 is a
    ''' cross-product form, and 6 uses FisherExactTest. Any other TestType leaves statistic as it was
    ''' passed in.
    ''' </summary>
    Public Sub ComputeTestStatistic(ByRef TestType As Integer, ByRef N1 As Integer, ByRef N2 As Integer, ByRef Succ1 As Integer(), ByRef Succ2 As Integer(),
                                ByRef AltHypo As Integer, ByRef statistic As Double, ByRef ErrType As Integer, ByRef cellCorrection As Double)

        ' The four cell counts are Doubles so that cellCorrection can add fractions. Success11 and
        ' Success12 are group 1's nonzero and zero outcomes; Success21 and Success22 are the same
        ' for group 2.
        Dim Success11 As Double = 0.0#
        Dim Success12 As Double = 0.0#
        Dim Success21 As Double = 0.0#
        Dim Success22 As Double = 0.0#


        ' Any nonzero entry counts as a success. Index 0 is never read, so Succ1 must hold entries
        ' 1 to N1.
        For j1 = 1 To N1
            If Succ1(j1) = 0 Then Success12 = Success12 + 1.0# Else Success11 = Success11 + 1.0#
        Next

        For j1 = 1 To N2
            If Succ2(j1) = 0 Then Success22 = Success22 + 1.0# Else Success21 = Success21 + 1.0#
        Next

        ' ErrType 1 replaces only empty cells with cellCorrection, and ErrType 2 adds it to
        ' every cell; any other value keeps the raw counts. For cells 0, 10, 3, 7 and a value
        ' of 0.5, type 1 gives 0.5, 10, 3, 7 and type 2 gives 0.5, 10.5, 3.5, 7.5.
        Select Case ErrType
            Case 1
                If Success11 = 0.0# Then Success11 = cellCorrection
                If Success12 = 0.0# Then Success12 = cellCorrection
                If Success21 = 0.0# Then Success21 = cellCorrection
                If Success22 = 0.0# Then Success22 = cellCorrection
            Case 2
                Success11 = Success11 + cellCorrection
                Success12 = Success12 + cellCorrection
                Success21 = Success21 + cellCorrection
                Success22 = Success22 + cellCorrection
        End Select

        Dim N11 As Double
        Dim N22 As Double
        Dim NTot As Double
        Dim R1 As Double
        Dim C1 As Double
        Dim TotP As Double
        Dim VarP As Double
        Dim P1 As Double
        Dim P2 As Double
        Dim DiffVar As Double
        Dim Cont As Double
        Dim TotAvg As Double
        Dim d1 As Double
        Dim d2 As Double

        ' N11 and N22 are the corrected group totals, R1 the corrected success total and C1 the
        ' corrected failure total. After ErrType 2, each group total grows by 2 × cellCorrection
        ' and NTot by 4 × cellCorrection.
        N11 = Success11 + Success12
        N22 = Success21 + Success22
        NTot = N11 + N22
        R1 = Success11 + Success21
        C1 = Success12 + Success22

        ' TotP, VarP, P1, P2, DiffVar and Cont are computed before any size check. A zero group
        ' total gives NaN or infinity in Double arithmetic rather than an exception, and the size
        ' guards in cases 0 to 3 and 5 keep those values out of the result.
        TotP = (Success11 + Success21) / (N11 + N22)
        ' VarP is the standard error of P1 − P2 under the common rate TotP. For 30 of 50 against
        ' 20 of 50, TotP is 0.5 and VarP is √(0.25/50 + 0.25/50) = 0.1.
        VarP = Math.Sqrt(TotP * (1.0# - TotP) / N11 + TotP * (1.0# - TotP) / N22)

        P1 = Success11 / N11
        P2 = Success21 / N22
        ' DiffVar uses each group's own rate instead; in the same example it is √(0.24/50 +
        ' 0.24/50) ≈ 0.098.
        DiffVar = Math.Sqrt(P1 * (1.0# - P1) / N11 + P2 * (1.0# - P2) / N22)
        ' Cont is half the sum of the reciprocal group sizes: 0.5 × (1/50 + 1/50) = 0.02 for two
        ' groups of 50.
        Cont = 0.5 * (1.0# / N11 + 1.0# / N22)

        Select Case TestType

            Case 0
                ' Fewer than three outcomes in total, or a group below one, gives the sentinel. A
                ' zero standard error, which occurs when all outcomes are alike, gives it too.
                If N11 + N22 < 3.0# Or N11 < 1.0# Or N22 < 1.0# Then
                    statistic = -1.7E+308
                Else
                    If VarP > 0.0# Then
                        ' For the example above this is (0.6 − 0.4) / 0.1 = 2.0.
                        statistic = (P1 - P2) / VarP
                    Else
                        statistic = -1.7E+308
                    End If
                End If
            Case 1
                If N11 + N22 < 3.0# Or N11 < 1.0# Or N22 < 1.0# Then
                    statistic = -1.7E+308
                Else
                    If DiffVar > 0.0# Then
                        ' The same difference over the unpooled error: 0.2 / 0.098 ≈ 2.04.
                        statistic = (P1 - P2) / DiffVar
                    Else
                        statistic = -1.7E+308
                    End If
                End If
            Case 2
                If N11 + N22 < 3.0# Or N11 < 1.0# Or N22 < 1.0# Then
                    statistic = -1.7E+308
                Else
                    If VarP > 0.0# Then
                        ' AltHypo 1 subtracts Cont and AltHypo 2 adds it; any other value moves
                        ' the difference toward zero by Cont. With the example, AltHypo 1 gives
                        ' (0.2 − 0.02) / 0.1 = 1.8.
                        Select Case AltHypo
                            Case 1
                                statistic = (P1 - P2 - Cont) / VarP
                            Case 2
                                statistic = (P1 - P2 + Cont) / VarP
                            ' A difference of exactly zero takes the subtracting branch, giving
                            ' −Cont / VarP.
                            Case Else
                                If P1 - P2 < 0.0# Then
                                    statistic = (P1 - P2 + Cont) / VarP
                                Else
                                    statistic = (P1 - P2 - Cont) / VarP
                                End If
                        End Select
                    Else
                        statistic = -1.7E+308
                    End If
                End If
            Case 3
                If N11 + N22 < 3.0# Or N11 < 1.0# Or N22 < 1.0# Then
                    statistic = -1.7E+308
                Else
                    If DiffVar > 0.0# Then
                        ' The same continuity rule as TestType 2, divided by the unpooled error
                        ' instead.
                        Select Case AltHypo
                            Case 1
                                statistic = (P1 - P2 - Cont) / DiffVar
                            Case 2
                                statistic = (P1 - P2 + Cont) / DiffVar
                            Case Else
                                If P1 - P2 < 0.0# Then
                                    statistic = (P1 - P2 + Cont) / DiffVar
                                Else
                                    statistic = (P1 - P2 - Cont) / DiffVar
                                End If
                        End Select
                    Else
                        statistic = -1.7E+308
                    End If
                End If
            Case 4
                ' TestType 4 compares Success11 with its expected value under fixed margins. The
                ' expectation and variance use the integer arguments N1 and N2, the raw numbers of
                ' outcomes read, while R1, C1 and NTot include any cellCorrection. None of the
                ' size guards of the other cases apply here.
                TotAvg = N1 * R1 / NTot
                ' With NTot of 1 or less nothing is assigned, so statistic keeps the value passed
                ' in.
                If NTot > 1.0# Then
                    ' d1 is N1·N2·R1·C1 / (NTot²·(NTot − 1)). For 30 of 50 against 20 of 50,
                    ' TotAvg is 50 × 50 / 100 = 25 and d1 is 25 × 25 / 99 ≈ 6.31.
                    d1 = R1 * N1 / NTot * (C1 * N2 / NTot) / (NTot - 1.0#)
                    ' Math.Abs before the root keeps a negative d1 from turning into NaN.
                    d2 = Math.Sqrt(Math.Abs(d1))
                    If d2 > 0.0# Then
                        ' The example gives (30 − 25) / √6.31 ≈ 1.99.
                        statistic = (Success11 - TotAvg) / d2
                    Else
                        statistic = -1.7E+308
                    End If
                End If
            Case 5
                If N11 + N22 < 3.0# Or N11 < 1.0# Or N22 < 1.0# Then
                    statistic = -1.7E+308
                Else
                    ' This product is the denominator under the root below. It is zero only when
                    ' each group's outcomes are all alike, and then the result is the sentinel.
                    If NTot * (N22 * Success11 * Success12 + N11 * Success21 * Success22) > 0.0# Then
                        ' Worked through for cells 30, 20, 20, 30: the cross difference is 900 −
                        ' 400 = 500, the root is √(98 / (100 × 60000)) ≈ 0.00404, and the
                        ' statistic is about 2.02.
                        statistic = (Success11 * Success22 - Success21 * Success12) *
                            Math.Sqrt((NTot - 2.0#) / (NTot * (N22 * Success11 * Success12 + N11 * Success21 * Success22)))
                    Else
                        statistic = -1.7E+308
                    End If
                End If

            Case 6
                ' The four corrected cells go to FisherExactTest.ComputeFisherExact as Alpha,
                ' Beta, Gamma and Delta, in the order Success11, Success12, Success21, Success22.
                Dim fisherCells As FisherTypes.Parameters = New FisherTypes.Parameters()
                fisherCells.Alpha = Success11
                fisherCells.Beta = Success12
                fisherCells.Gamma = Success21
                fisherCells.Delta = Success22
                Call FisherExactTest.ComputeFisherExact(fisherCells)
                ' No size guard precedes this case, so small or empty tables are passed to the
                ' Fisher routine as they are; only Mode 1 produces the sentinel here.
                If fisherCells.Mode = 1 Then
                    statistic = -1.7E+308
                Else
                    Select Case AltHypo
                        Case 1
                            statistic = fisherCells.Eta
                        Case 2
                            statistic = fisherCells.Zeta
                        Case Else
                            statistic = fisherCells.Theta
                    End Select
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Fills Sim for column Index of Values. Rows 1 and 2 define the two group rates, rows 4 and 5
    ''' give Alpha and Beta, rows 6 and 9 give the sizes, and rows 3, 7 and 8 give optional extra
    ''' parameters. ProcNum selects how row 1 combines with row 2 into Mean1. The routine ends by
    ''' setting Sim.Power and calling ComputeCriticalValue, so that call sees every field set above.
    ''' </summary>
    Public Sub LoadSimParms(ByVal ProcNum As Integer, ByRef StageTime As Double(), ByRef NDiv As Double(), ByRef TrueN1 As Double(), ByRef TrueN2 As Double(),
                            ByRef Counter1 As Integer, ByRef Counter2 As Integer, ByRef Index As Integer,
                            ByRef Sim As PairwiseComparison.PASSM1SimType, ByRef Values As Double(,),
                            ByRef PassTSim As WinRatioTypes.PassTSimSeqType, ByRef Testform As PanelFrm)
        ' Both counters are zeroed for the caller; nothing else in this routine reads them.
        Counter1 = 0
        Counter2 = 0
        ' ProcNum 46 takes row 1 as Mean1 directly, 47 adds it to Mean2, 48 multiplies it by
        ' Mean2, and any other value treats it as an odds ratio applied to Mean2.
        Select Case ProcNum
            Case 46
                Sim.Mean1 = Values(1, Index)
            Case 47
                Sim.Mean1 = Values(1, Index) + Values(2, Index)
            Case 48
                Sim.Mean1 = Values(1, Index) * Values(2, Index)
            Case Else
                ' This solves p1 / (1 − p1) = Values(1) × p2 / (1 − p2) for p1. With an odds ratio
                ' of 2 and Mean2 of 0.2, Mean1 is 0.4 / (0.8 + 0.4) ≈ 0.333, whose odds of 0.5 are
                ' twice 0.25.
                Sim.Mean1 = Values(1, Index) * Values(2, Index) / (1.0# - Values(2, Index) + Values(1, Index) * Values(2, Index))
        End Select
        Sim.Mean2 = Values(2, Index)
        ' D0 is negative exactly when Mean1 exceeds Mean2; the Run routines use that sign to set
        ' mean1Exceeds.
        Sim.D0 = Sim.Mean2 - Sim.Mean1
        Sim.Alpha = Values(4, Index)
        Sim.Beta = Values(5, Index)
        ' UseR 0 takes rows 6 and 9 as the two sizes. UseR 1 multiplies N1 by row 9 to get N2.
        ' UseR 2 treats row 6 as the total and row 9 as the percentage in group 1. Any other UseR
        ' leaves N1 as it was and only clamps N2.
        Select Case PassTSim.UseR
            Case 0
                Sim.N1 = MathHelper.AbsValue(Values(6, Index))
                If Sim.N1 < 1.0# Then Sim.N1 = 1.0#
                Sim.N2 = MathHelper.AbsValue(Values(9, Index))
            Case 1
                Sim.N1 = MathHelper.AbsValue(Values(6, Index))
                If Sim.N1 < 1.0# Then Sim.N1 = 1.0#
                Sim.N2 = Math.Abs(MathHelper.AbsValue(Sim.N1 * Values(9, Index)))
            Case 2
                ' For a total of 200 and 30 percent, N1 starts from 200 × 30 / 100 = 60 and N2 is
                ' 200 − 60 = 140; each is then raised to at least 1.
                Sim.N1 = Math.Abs(MathHelper.AbsValue(MathHelper.AbsValue(Values(6, Index)) * Values(9, Index) / 100.0#))
                If Sim.N1 < 1.0# Then Sim.N1 = 1.0#
                Sim.N2 = Math.Abs(Values(6, Index) - Sim.N1)
        End Select
        ' This clamp applies for every UseR, so CInt in the Run routines always yields a group 2
        ' size of at least 1.
        If Sim.N2 < 1.0# Then Sim.N2 = 1.0#
        ' X gets LenParms + 1 fresh zeros, and entry k is written only when flag k is set, so
        ' LenParms must be at least k for every flag k in use.
        Sim.X = New Double(PassTSim.Sim(1).P.LenParms) {}
        ' A parameter slot is filled when its flag P(k) is nonzero in any of the four Sim and Sim2
        ' entries; the Or of the four flags is nonzero exactly when at least one of them is.
        If (PassTSim.Sim(0).P.P(1) Or PassTSim.Sim(1).P.P(1) Or PassTSim.Sim2(0).P.P(1) Or PassTSim.Sim2(1).P.P(1)) <> 0 Then Sim.X(1) = Values(1, Index)
        If (PassTSim.Sim(0).P.P(2) Or PassTSim.Sim(1).P.P(2) Or PassTSim.Sim2(0).P.P(2) Or PassTSim.Sim2(1).P.P(2)) <> 0 Then Sim.X(2) = Values(2, Index)
        If (PassTSim.Sim(0).P.P(3) Or PassTSim.Sim(1).P.P(3) Or PassTSim.Sim2(0).P.P(3) Or PassTSim.Sim2(1).P.P(3)) <> 0 Then Sim.X(3) = Values(3, Index)
        ' Slots 4 and 5 read rows 7 and 8, since rows 4 and 5 already supply Alpha and Beta.
        If (PassTSim.Sim(0).P.P(4) Or PassTSim.Sim(1).P.P(4) Or PassTSim.Sim2(0).P.P(4) Or PassTSim.Sim2(1).P.P(4)) <> 0 Then Sim.X(4) = Values(7, Index)
        If (PassTSim.Sim(0).P.P(5) Or PassTSim.Sim(1).P.P(5) Or PassTSim.Sim2(0).P.P(5) Or PassTSim.Sim2(1).P.P(5)) <> 0 Then Sim.X(5) = Values(8, Index)
        ' Power is derived from Beta before ComputeCriticalValue, which receives the whole Sim.
        Sim.Power = 1.0# - Sim.Beta
        Call SequentialBoundaryCalc.ComputeCriticalValue(Sim, PassTSim)
        ' Old1 and Old2 are reset to the sentinel on every load, after the critical value has been
        ' computed.
        Sim.Old1 = -1.7E+308
        Sim.Old2 = -1.7E+308
    End Sub

    ''' <summary>
    ''' Loads Sim the same way as LoadSimParms, but Mean1 is chosen by PassTSim.ParmType. Prop, Diff
    ''' and Ratio mirror ProcNum 46, 47 and 48, and OR uses the odds form. The Select has no default
    ''' branch, so any other ParmType keeps the Mean1 already in Sim, while Mean2, D0 and the other
    ''' fields are still refreshed.
    ''' </summary>
    Public Sub LoadSimParmsByKind(ByRef StageTime As Double(), ByRef NDiv As Double(), ByRef TrueN1 As Double(), ByRef TrueN2 As Double(),
                            ByRef Counter1 As Integer, ByRef Counter2 As Integer, ByRef Index As Integer,
                            ByRef Sim As PairwiseComparison.PASSM1SimType, ByRef Values As Double(,),
                            ByRef PassTSim As WinRatioTypes.PassTSimSeqType, ByRef Testform As PanelFrm)
        Counter1 = 0
        Counter2 = 0
        Select Case PassTSim.ParmType
            Case Pass2023.Enums._ParmType.Prop
                Sim.Mean1 = Values(1, Index)
            Case Pass2023.Enums._ParmType.Diff
                Sim.Mean1 = Values(1, Index) + Values(2, Index)
            Case Pass2023.Enums._ParmType.Ratio
                Sim.Mean1 = Values(1, Index) * Values(2, Index)
            Case Pass2023.Enums._ParmType.[OR]
                Sim.Mean1 = Values(1, Index) * Values(2, Index) / (1.0# - Values(2, Index) + Values(1, Index) * Values(2, Index))
        End Select
        Sim.Mean2 = Values(2, Index)
        Sim.D0 = Sim.Mean2 - Sim.Mean1
        Sim.Alpha = Values(4, Index)
        Sim.Beta = Values(5, Index)
        Select Case PassTSim.UseR
            Case 0
                Sim.N1 = MathHelper.AbsValue(Values(6, Index))
                If Sim.N1 < 1.0# Then Sim.N1 = 1.0#
                Sim.N2 = MathHelper.AbsValue(Values(9, Index))
            Case 1
                Sim.N1 = MathHelper.AbsValue(Values(6, Index))
                If Sim.N1 < 1.0# Then Sim.N1 = 1.0#
                Sim.N2 = Math.Abs(MathHelper.AbsValue(Sim.N1 * Values(9, Index)))
            Case 2
                Sim.N1 = Math.Abs(MathHelper.AbsValue(MathHelper.AbsValue(Values(6, Index)) * Values(9, Index) / 100.0#))
                If Sim.N1 < 1.0# Then Sim.N1 = 1.0#
                Sim.N2 = Math.Abs(Values(6, Index) - Sim.N1)
        End Select
        If Sim.N2 < 1.0# Then Sim.N2 = 1.0#
        Sim.X = New Double(PassTSim.Sim(1).P.LenParms) {}
        If (PassTSim.Sim(0).P.P(1) Or PassTSim.Sim(1).P.P(1) Or PassTSim.Sim2(0).P.P(1) Or PassTSim.Sim2(1).P.P(1)) <> 0 Then Sim.X(1) = Values(1, Index)
        If (PassTSim.Sim(0).P.P(2) Or PassTSim.Sim(1).P.P(2) Or PassTSim.Sim2(0).P.P(2) Or PassTSim.Sim2(1).P.P(2)) <> 0 Then Sim.X(2) = Values(2, Index)
        If (PassTSim.Sim(0).P.P(3) Or PassTSim.Sim(1).P.P(3) Or PassTSim.Sim2(0).P.P(3) Or PassTSim.Sim2(1).P.P(3)) <> 0 Then Sim.X(3) = Values(3, Index)
        If (PassTSim.Sim(0).P.P(4) Or PassTSim.Sim(1).P.P(4) Or PassTSim.Sim2(0).P.P(4) Or PassTSim.Sim2(1).P.P(4)) <> 0 Then Sim.X(4) = Values(7, Index)
        If (PassTSim.Sim(0).P.P(5) Or PassTSim.Sim(1).P.P(5) Or PassTSim.Sim2(0).P.P(5) Or PassTSim.Sim2(1).P.P(5)) <> 0 Then Sim.X(5) = Values(8, Index)
        Sim.Power = 1.0# - Sim.Beta
        Call SequentialBoundaryCalc.ComputeCriticalValue(Sim, PassTSim)
        Sim.Old1 = -1.7E+308
        Sim.Old2 = -1.7E+308
    End Sub

    ''' <summary>
    ''' Loads Sim like LoadSimParms and also reads the margin Sim.NIM from row 10, which
    ''' RunTestSimulation passes to the boundary statistics. The ProcNum pairs 50/54, 51/55 and
    ''' 52/56 select the direct, additive and multiplicative forms of Mean1; every other ProcNum
    ''' uses the odds form.
    ''' </summary>
    Public Sub LoadSimParmsForTest(ByVal ProcNum As Integer, ByRef StageTime As Double(), ByRef NDiv As Double(), ByRef TrueN1 As Double(), ByRef TrueN2 As Double(),
                            ByRef Counter1 As Integer, ByRef Counter2 As Integer, ByRef Index As Integer,
                            ByRef Sim As PairwiseComparison.PASSM1SimType, ByRef Values As Double(,),
                            ByRef PassTSim As WinRatioTypes.PassTSimSeqType, ByRef Testform As PanelFrm)
        Counter1 = 0
        Counter2 = 0
        Select Case ProcNum
            Case 50, 54
                Sim.Mean1 = Values(1, Index)
            Case 51, 55
                Sim.Mean1 = Values(1, Index) + Values(2, Index)
            Case 52, 56
                Sim.Mean1 = Values(1, Index) * Values(2, Index)
            Case Else
                Sim.Mean1 = Values(1, Index) * Values(2, Index) / (1.0# - Values(2, Index) + Values(1, Index) * Values(2, Index))
        End Select
        Sim.Mean2 = Values(2, Index)
        Sim.D0 = Sim.Mean2 - Sim.Mean1
        Sim.Alpha = Values(4, Index)
        Sim.Beta = Values(5, Index)
        Sim.NIM = Values(10, Index)
        ' N1 first takes row 6 as it stands. Each UseR branch then replaces it, so this raw value
        ' survives only when UseR is outside 0 to 2.
        Sim.N1 = Values(6, Index)
        Select Case PassTSim.UseR
            Case 0
                Sim.N1 = MathHelper.AbsValue(Values(6, Index))
                If Sim.N1 < 1.0# Then Sim.N1 = 1.0#
                Sim.N2 = MathHelper.AbsValue(Values(9, Index))
            Case 1
                Sim.N1 = MathHelper.AbsValue(Values(6, Index))
                If Sim.N1 < 1.0# Then Sim.N1 = 1.0#
                Sim.N2 = Math.Abs(MathHelper.AbsValue(Sim.N1 * Values(9, Index)))
            Case 2
                Sim.N1 = Math.Abs(MathHelper.AbsValue(MathHelper.AbsValue(Values(6, Index)) * Values(9, Index) / 100.0#))
                If Sim.N1 < 1.0# Then Sim.N1 = 1.0#
                Sim.N2 = Math.Abs(Values(6, Index) - Sim.N1)
        End Select
        If Sim.N2 < 1.0# Then Sim.N2 = 1.0#
        Sim.X = New Double(PassTSim.Sim(1).P.LenParms) {}
        If (PassTSim.Sim(0).P.P(1) Or PassTSim.Sim(1).P.P(1) Or PassTSim.Sim2(0).P.P(1) Or PassTSim.Sim2(1).P.P(1)) <> 0 Then Sim.X(1) = Values(1, Index)
        If (PassTSim.Sim(0).P.P(2) Or PassTSim.Sim(1).P.P(2) Or PassTSim.Sim2(0).P.P(2) Or PassTSim.Sim2(1).P.P(2)) <> 0 Then Sim.X(2) = Values(2, Index)
        If (PassTSim.Sim(0).P.P(3) Or PassTSim.Sim(1).P.P(3) Or PassTSim.Sim2(0).P.P(3) Or PassTSim.Sim2(1).P.P(3)) <> 0 Then Sim.X(3) = Values(3, Index)
        If (PassTSim.Sim(0).P.P(4) Or PassTSim.Sim(1).P.P(4) Or PassTSim.Sim2(0).P.P(4) Or PassTSim.Sim2(1).P.P(4)) <> 0 Then Sim.X(4) = Values(7, Index)
        If (PassTSim.Sim(0).P.P(5) Or PassTSim.Sim(1).P.P(5) Or PassTSim.Sim2(0).P.P(5) Or PassTSim.Sim2(1).P.P(5)) <> 0 Then Sim.X(5) = Values(8, Index)
        Sim.Power = 1.0# - Sim.Beta
        Call SequentialBoundaryCalc.ComputeCriticalValue(Sim, PassTSim)
        Sim.Old1 = -1.7E+308
        Sim.Old2 = -1.7E+308
    End Sub

    ''' <summary>
    ''' A test loader keyed by ParmType instead of ProcNum, with the same NIM read and size rules as
    ''' LoadSimParmsForTest. A ParmType outside the four cases keeps the earlier Mean1.
    ''' </summary>
    Public Sub LoadSimParmsForTestByKind(ByRef StageTime As Double(), ByRef NDiv As Double(), ByRef TrueN1 As Double(), ByRef TrueN2 As Double(),
                            ByRef Counter1 As Integer, ByRef Counter2 As Integer, ByRef Index As Integer,
                            ByRef Sim As PairwiseComparison.PASSM1SimType, ByRef Values As Double(,),
                            ByRef PassTSim As WinRatioTypes.PassTSimSeqType, ByRef Testform As PanelFrm)
        Counter1 = 0
        Counter2 = 0
        Select Case PassTSim.ParmType
            Case Pass2023.Enums._ParmType.Prop
                Sim.Mean1 = Values(1, Index)
            Case Pass2023.Enums._ParmType.Diff
                Sim.Mean1 = Values(1, Index) + Values(2, Index)
            Case Pass2023.Enums._ParmType.Ratio
                Sim.Mean1 = Values(1, Index) * Values(2, Index)
            Case Pass2023.Enums._ParmType.[OR]
                Sim.Mean1 = Values(1, Index) * Values(2, Index) / (1.0# - Values(2, Index) + Values(1, Index) * Values(2, Index))
        End Select
        Sim.Mean2 = Values(2, Index)
        Sim.D0 = Sim.Mean2 - Sim.Mean1
        Sim.Alpha = Values(4, Index)
        Sim.Beta = Values(5, Index)
        Sim.NIM = Values(10, Index)
        Sim.N1 = Values(6, Index)
        Select Case PassTSim.UseR
            Case 0
                Sim.N1 = MathHelper.AbsValue(Values(6, Index))
                If Sim.N1 < 1.0# Then Sim.N1 = 1.0#
                Sim.N2 = MathHelper.AbsValue(Values(9, Index))
            Case 1
                Sim.N1 = MathHelper.AbsValue(Values(6, Index))
                If Sim.N1 < 1.0# Then Sim.N1 = 1.0#
                Sim.N2 = Math.Abs(MathHelper.AbsValue(Sim.N1 * Values(9, Index)))
            Case 2
                Sim.N1 = Math.Abs(MathHelper.AbsValue(MathHelper.AbsValue(Values(6, Index)) * Values(9, Index) / 100.0#))
                If Sim.N1 < 1.0# Then Sim.N1 = 1.0#
                Sim.N2 = Math.Abs(Values(6, Index) - Sim.N1)
        End Select
        If Sim.N2 < 1.0# Then Sim.N2 = 1.0#
        Sim.X = New Double(PassTSim.Sim(1).P.LenParms) {}
        If (PassTSim.Sim(0).P.P(1) Or PassTSim.Sim(1).P.P(1) Or PassTSim.Sim2(0).P.P(1) Or PassTSim.Sim2(1).P.P(1)) <> 0 Then Sim.X(1) = Values(1, Index)
        If (PassTSim.Sim(0).P.P(2) Or PassTSim.Sim(1).P.P(2) Or PassTSim.Sim2(0).P.P(2) Or PassTSim.Sim2(1).P.P(2)) <> 0 Then Sim.X(2) = Values(2, Index)
        If (PassTSim.Sim(0).P.P(3) Or PassTSim.Sim(1).P.P(3) Or PassTSim.Sim2(0).P.P(3) Or PassTSim.Sim2(1).P.P(3)) <> 0 Then Sim.X(3) = Values(3, Index)
        If (PassTSim.Sim(0).P.P(4) Or PassTSim.Sim(1).P.P(4) Or PassTSim.Sim2(0).P.P(4) Or PassTSim.Sim2(1).P.P(4)) <> 0 Then Sim.X(4) = Values(7, Index)
        If (PassTSim.Sim(0).P.P(5) Or PassTSim.Sim(1).P.P(5) Or PassTSim.Sim2(0).P.P(5) Or PassTSim.Sim2(1).P.P(5)) <> 0 Then Sim.X(5) = Values(8, Index)
        Sim.Power = 1.0# - Sim.Beta
        Call SequentialBoundaryCalc.ComputeCriticalValue(Sim, PassTSim)
        Sim.Old1 = -1.7E+308
        Sim.Old2 = -1.7E+308
    End Sub

    ''' <summary>
    ''' Works like RunSequentialSimulation, but tests against the margin Tau2 taken from Sim.NIM.
    ''' Group 1 of the first sample set is drawn at the margin rate BoundMean instead of Mean2. Each
    ''' look uses ComputeDiffBoundary, ComputeRatioBoundary or ComputeOddsBoundary, chosen by
    ''' ProcNum. Sim must come from LoadSimParmsForTest so that NIM is set. Progress is reported
    ''' every 50 trials, and the boundary-skipping value of SolveFor is 11.
    ''' </summary>
    Public Sub RunTestSimulation(ByVal ProcNum As Integer, ByRef StageTime As Double(), ByRef NDiv As Double(),
                    ByRef TrueN1 As Double(), ByRef TrueN2 As Double(),
                    ByRef Sim As PairwiseComparison.PASSM1SimType,
                    ByRef PassTSim As WinRatioTypes.PassTSimSeqType,
                    ByRef SeqParms As WinRatioTypes.SequentialParmsType,
                    ByRef SpendTime As Double, ByRef ErrType As Integer, ByRef cellCorrection As Double, ByRef Testform As PanelFrm)

        Dim mean1Exceeds As Boolean

        ' isFisher stays False here for every TestType, unlike RunSequentialSimulation.
        Dim isFisher As Boolean
        isFisher = False

        Dim N1Trial As Integer
        Dim N2Trial As Integer
        Dim Tau2 As Double

        Sim.H.AlphaTrial = New Double(PassTSim.NumTests - 1) {}
        Sim.H.BetaTrial = New Double(PassTSim.NumTests - 1) {}
        Sim.H.PowerTrial = New Double(PassTSim.NumTests - 1) {}

        N1Trial = CInt(Sim.N1)
        N2Trial = CInt(Sim.N2)
        ' Tau2 is both the margin that shapes BoundMean and the NIM argument of every boundary
        ' statistic.
        Tau2 = Sim.NIM
        Dim Mean1 As Double = Sim.Mean1
        Dim Mean2 As Double = Sim.Mean2

        PassTSim.Sim(1).NCnt = 0

        Dim PowerForm As Double(,)
        PowerForm = New Double(SeqParms.NumLooks, PassTSim.Sim(0).N) {}
        Dim AlphaSpentForm As Double(,)
        AlphaSpentForm = New Double(SeqParms.NumLooks, PassTSim.Sim(0).N) {}

        ReDim SeqParms.N1Subs(SeqParms.NumLooks)
        ReDim SeqParms.N2Subs(SeqParms.NumLooks)
        Dim statistic As Double
        Dim Succ1Null As Integer(), Succ1Alt As Integer(), Succ2Null As Integer(), Succ2Alt As Integer()
        For j2 = 1 To SeqParms.NumLooks - 1
            SeqParms.N1Subs(j2) = MathHelper.ToInt(N1Trial * SeqParms.Props(j2))
            SeqParms.N2Subs(j2) = MathHelper.ToInt(N2Trial * SeqParms.Props(j2))
        Next
        SeqParms.N1Subs(SeqParms.NumLooks) = N1Trial
        SeqParms.N2Subs(SeqParms.NumLooks) = N2Trial

        Dim BoundMean As Double
        For SimNum = 1 To PassTSim.Sim(1).N
            If SimNum Mod 50 = 0 Then
                Call RtfFormatting.AppendText(Testform.RichTextBox_Notes, StringTable.GetResourceString(2005450) & SimNum & StringTable.GetResourceString(71072) & PassTSim.Sim(1).N & StringTable.GetResourceString(2005473) & N1Trial & StringTable.GetResourceString(117095) & N2Trial)
                Call DataFileUtils.HandleExpiredTrial()
            End If

            ' BoundMean is the group 1 rate that lies exactly on the margin: Mean2 + Tau2 for the
            ' additive ProcNum values and Mean2 × Tau2 for 52 and 56. For Mean2 0.3, a Tau2 of
            ' −0.1 gives an additive rate of 0.2, and a Tau2 of 1.5 gives a multiplicative rate of
            ' 0.45.
            Select Case ProcNum
                Case 50, 51, 54, 55
                    BoundMean = Mean2 + Tau2
                    Call MixtureSimulator.SampleBernoulliVector(N1Trial, BoundMean, Succ1Null)
                Case 52, 56
                    BoundMean = Mean2 * Tau2
                    Call MixtureSimulator.SampleBernoulliVector(N1Trial, BoundMean, Succ1Null)
                Case Else
                    ' The odds form: with Tau2 2 and Mean2 0.2, BoundMean is 0.4 / (0.8 + 0.4) ≈
                    ' 0.333, whose odds are twice those of Mean2.
                    BoundMean = Tau2 * Mean2 / (1.0# - Mean2 + Tau2 * Mean2)
                    Call MixtureSimulator.SampleBernoulliVector(N1Trial, BoundMean, Succ1Null)
            End Select
            ' The second set still draws group 1 at Mean1, and both sets draw group 2 at Mean2, so
            ' only Succ1Null depends on the margin.
            Call MixtureSimulator.SampleBernoulliVector(N1Trial, Mean1, Succ1Alt)
            Call MixtureSimulator.SampleBernoulliVector(N2Trial, Mean2, Succ2Null)
            Call MixtureSimulator.SampleBernoulliVector(N2Trial, Mean2, Succ2Alt)

            PassTSim.Sim(1).NCnt = PassTSim.Sim(1).NCnt + 1

            ' The ProcNum grouping matches the one used for BoundMean, so each statistic tests the
            ' same margin scale the data were drawn on.
            For j3 = 1 To SeqParms.NumLooks

                Select Case ProcNum
                    Case 50, 51, 54, 55
                        Call ComputeDiffBoundary(PassTSim.TestType, SeqParms.N1Subs(j3), SeqParms.N2Subs(j3), Succ1Null, Succ2Null, PassTSim.AltHypo, statistic, ErrType, cellCorrection, Tau2)
                    Case 52, 56
                        Call ComputeRatioBoundary(PassTSim.TestType, SeqParms.N1Subs(j3), SeqParms.N2Subs(j3), Succ1Null, Succ2Null, PassTSim.AltHypo, statistic, ErrType, cellCorrection, Tau2)
                    Case Else
                        Call ComputeOddsBoundary(PassTSim.TestType, SeqParms.N1Subs(j3), SeqParms.N2Subs(j3), Succ1Null, Succ2Null, PassTSim.AltHypo, statistic, ErrType, cellCorrection, Tau2)
                End Select

                ' A sentinel leaves the cell at 0. ComputeRatioBoundary and ComputeOddsBoundary
                ' preset the sentinel, so an unsupported TestType gives 0 cells with them.
                ' ComputeDiffBoundary instead leaves statistic unchanged for TestType above 7.
                If statistic <> -1.7E+308 Then PowerForm(j3, SimNum) = statistic
            Next
            For j3 = 1 To SeqParms.NumLooks

                Select Case ProcNum
                    Case 50, 51, 54, 55
                        Call ComputeDiffBoundary(PassTSim.TestType, SeqParms.N1Subs(j3), SeqParms.N2Subs(j3), Succ1Alt, Succ2Alt, PassTSim.AltHypo, statistic, ErrType, cellCorrection, Tau2)
                    Case 52, 56
                        Call ComputeRatioBoundary(PassTSim.TestType, SeqParms.N1Subs(j3), SeqParms.N2Subs(j3), Succ1Alt, Succ2Alt, PassTSim.AltHypo, statistic, ErrType, cellCorrection, Tau2)
                    Case Else
                        Call ComputeOddsBoundary(PassTSim.TestType, SeqParms.N1Subs(j3), SeqParms.N2Subs(j3), Succ1Alt, Succ2Alt, PassTSim.AltHypo, statistic, ErrType, cellCorrection, Tau2)
                End Select
                If statistic <> -1.7E+308 Then AlphaSpentForm(j3, SimNum) = statistic
            Next
        Next

        ' mean1Exceeds follows the sign of D0 set by the loader and does not depend on the margin
        ' Tau2.
        If Sim.D0 < 0 Then mean1Exceeds = True Else mean1Exceeds = False


        ' The boundary-skipping case here is SolveFor 11; otherwise the chain of
        ' SequentialBoundaryCalc calls is the same as in RunSequentialSimulation.
        If PassTSim.SolveFor <> 11 Then
            If SeqParms.FutFlag = 0 Then

                If SeqParms.SimpleOrCustom = 0 Then
                    Call SequentialBoundaryCalc.ComputeAlphaSpending(Sim.Alpha, SpendTime, SeqParms)
                Else
                    Call SequentialBoundaryCalc.ComputeAlphaFromPercents(Sim.Alpha, SpendTime, SeqParms)
                End If

                Call SequentialBoundaryCalc.ComputeAlphaBoundaries(PowerForm, PassTSim, SeqParms, mean1Exceeds, isFisher)
                Call SequentialBoundaryCalc.ComputeAlphaSpent2(PowerForm, PassTSim, SeqParms, mean1Exceeds, isFisher)
                Call SequentialBoundaryCalc.ComputePowerSpending(AlphaSpentForm, PassTSim, SeqParms, mean1Exceeds, isFisher)
            Else
                If SeqParms.SimpleOrCustom = 0 Then
                    Call SequentialBoundaryCalc.ComputeAlphaSpending(Sim.Alpha, SpendTime, SeqParms)
                Else
                    Call SequentialBoundaryCalc.ComputeAlphaFromPercents(Sim.Alpha, SpendTime, SeqParms)
                End If
                If SeqParms.TypeOfFutBoundary = 0 Then
                    Call SequentialBoundaryCalc.ComputeAlphaBoundaries(PowerForm, PassTSim, SeqParms, mean1Exceeds, isFisher)
                    Call SequentialBoundaryCalc.ComputeBetaBoundaries(AlphaSpentForm, PassTSim, SeqParms, Testform, mean1Exceeds, isFisher)
                    Call SequentialBoundaryCalc.ComputePowerCumulative(AlphaSpentForm, PassTSim, SeqParms, mean1Exceeds, isFisher)
                    Call SequentialBoundaryCalc.ComputeAlphaSpent(PowerForm, PassTSim, SeqParms, mean1Exceeds, isFisher)
                Else
                    Call SequentialBoundaryCalc.ComputeBoundariesBothSides(PowerForm, AlphaSpentForm, PassTSim, SeqParms, Testform, mean1Exceeds, isFisher)
                    Call SequentialBoundaryCalc.ComputePowerCumulative(AlphaSpentForm, PassTSim, SeqParms, mean1Exceeds, isFisher)
                    Call SequentialBoundaryCalc.ComputeAlphaSpent(PowerForm, PassTSim, SeqParms, mean1Exceeds, isFisher)
                End If
            End If
        Else
            If SeqParms.FutFlag = 0 Then
                Call SequentialBoundaryCalc.ComputeAlphaSpent2(PowerForm, PassTSim, SeqParms, mean1Exceeds, isFisher)
                Call SequentialBoundaryCalc.ComputePowerSpending(AlphaSpentForm, PassTSim, SeqParms, mean1Exceeds, isFisher)
            Else
                Call SequentialBoundaryCalc.ComputePowerCumulative(AlphaSpentForm, PassTSim, SeqParms, mean1Exceeds, isFisher)
                Call SequentialBoundaryCalc.ComputeAlphaSpent(PowerForm, PassTSim, SeqParms, mean1Exceeds, isFisher)
            End If
        End If

        ' Power, beta and alpha are read back the same way, each from the last look that is not
        ' the sentinel.
        For j4 = SeqParms.NumLooks To 1 Step -1
            If SeqParms.PowerCum(j4) <> -1.7E+308 Then
                Sim.H.PowerTrial(PassTSim.TestType) = SeqParms.PowerCum(j4)
                Exit For
            End If
        Next
        If Sim.H.PowerTrial(PassTSim.TestType) = -1.7E+308 Then
            Sim.H.BetaTrial(PassTSim.TestType) = -1.7E+308
        Else
            Sim.H.BetaTrial(PassTSim.TestType) = 1.0# - Sim.H.PowerTrial(PassTSim.TestType)
        End If
        For j4 = SeqParms.NumLooks To 1 Step -1
            If SeqParms.AlphaSpentCum(j4) <> -1.7E+308 Then
                Sim.H.AlphaTrial(PassTSim.TestType) = SeqParms.AlphaSpentCum(j4)
                Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' The ParmType-driven counterpart of RunTestSimulation. Prop and Diff both use the additive
    ''' margin and ComputeDiffBoundary, Ratio uses the multiplicative margin, and OR uses the odds
    ''' form. It expects Sim from LoadSimParmsForTestByKind and uses SolveFor 11 for the
    ''' boundary-skipping path.
    ''' </summary>
    Public Sub RunSimulationByKind(ByRef StageTime As Double(), ByRef NDiv As Double(),
                    ByRef TrueN1 As Double(), ByRef TrueN2 As Double(),
                    ByRef Sim As PairwiseComparison.PASSM1SimType,
                    ByRef PassTSim As WinRatioTypes.PassTSimSeqType,
                    ByRef SeqParms As WinRatioTypes.SequentialParmsType,
                    ByRef SpendTime As Double, ByRef ErrType As Integer, ByRef cellCorrection As Double, ByRef Testform As PanelFrm)

        Dim mean1Exceeds As Boolean

        Dim isFisher As Boolean
        isFisher = False

        Dim N1Trial As Integer
        Dim N2Trial As Integer
        Dim Tau2 As Double

        Sim.H.AlphaTrial = New Double(PassTSim.NumTests - 1) {}
        Sim.H.BetaTrial = New Double(PassTSim.NumTests - 1) {}
        Sim.H.PowerTrial = New Double(PassTSim.NumTests - 1) {}

        N1Trial = CInt(Sim.N1)
        N2Trial = CInt(Sim.N2)
        Tau2 = Sim.NIM
        Dim Mean1 As Double = Sim.Mean1
        Dim Mean2 As Double = Sim.Mean2

        PassTSim.Sim(1).NCnt = 0

        Dim PowerForm As Double(,)
        PowerForm = New Double(SeqParms.NumLooks, PassTSim.Sim(0).N) {}
        Dim AlphaSpentForm As Double(,)
        AlphaSpentForm = New Double(SeqParms.NumLooks, PassTSim.Sim(0).N) {}

        ReDim SeqParms.N1Subs(SeqParms.NumLooks)
        ReDim SeqParms.N2Subs(SeqParms.NumLooks)
        Dim statistic As Double
        Dim Succ1Null As Integer(), Succ1Alt As Integer(), Succ2Null As Integer(), Succ2Alt As Integer()
        For j2 = 1 To SeqParms.NumLooks - 1
            SeqParms.N1Subs(j2) = MathHelper.ToInt(N1Trial * SeqParms.Props(j2))
            SeqParms.N2Subs(j2) = MathHelper.ToInt(N2Trial * SeqParms.Props(j2))
        Next
        SeqParms.N1Subs(SeqParms.NumLooks) = N1Trial
        SeqParms.N2Subs(SeqParms.NumLooks) = N2Trial

        Dim BoundMean As Double
        For SimNum = 1 To PassTSim.Sim(1).N
            If SimNum Mod 50 = 0 Then
                Call RtfFormatting.AppendText(Testform.RichTextBox_Notes, StringTable.GetResourceString(2005450) & SimNum & StringTable.GetResourceString(71072) & PassTSim.Sim(1).N & StringTable.GetResourceString(2005473) & N1Trial & StringTable.GetResourceString(117095) & N2Trial)
                Call DataFileUtils.HandleExpiredTrial()
            End If

            ' There is no default branch, so for a ParmType outside these four neither BoundMean
            ' nor Succ1Null is refreshed in this pass.
            Select Case PassTSim.ParmType
                Case Pass2023.Enums._ParmType.Prop, Pass2023.Enums._ParmType.Diff
                    BoundMean = Mean2 + Tau2
                    Call MixtureSimulator.SampleBernoulliVector(N1Trial, BoundMean, Succ1Null)
                Case Pass2023.Enums._ParmType.Ratio
                    BoundMean = Mean2 * Tau2
                    Call MixtureSimulator.SampleBernoulliVector(N1Trial, BoundMean, Succ1Null)
                Case Pass2023.Enums._ParmType.[OR]
                    BoundMean = Tau2 * Mean2 / (1.0# - Mean2 + Tau2 * Mean2)
                    Call MixtureSimulator.SampleBernoulliVector(N1Trial, BoundMean, Succ1Null)
            End Select
            Call MixtureSimulator.SampleBernoulliVector(N1Trial, Mean1, Succ1Alt)
            Call MixtureSimulator.SampleBernoulliVector(N2Trial, Mean2, Succ2Null)
            Call MixtureSimulator.SampleBernoulliVector(N2Trial, Mean2, Succ2Alt)

            PassTSim.Sim(1).NCnt = PassTSim.Sim(1).NCnt + 1

            For j3 = 1 To SeqParms.NumLooks

                ' The same ParmType grouping picks the boundary statistic. With no default branch,
                ' statistic keeps its previous value for any other ParmType.
                Select Case PassTSim.ParmType
                    Case Pass2023.Enums._ParmType.Prop, Pass2023.Enums._ParmType.Diff
                        Call ComputeDiffBoundary(PassTSim.TestType, SeqParms.N1Subs(j3), SeqParms.N2Subs(j3), Succ1Null, Succ2Null, PassTSim.AltHypo, statistic, ErrType, cellCorrection, Tau2)
                    Case Pass2023.Enums._ParmType.Ratio
                        Call ComputeRatioBoundary(PassTSim.TestType, SeqParms.N1Subs(j3), SeqParms.N2Subs(j3), Succ1Null, Succ2Null, PassTSim.AltHypo, statistic, ErrType, cellCorrection, Tau2)
                    Case Pass2023.Enums._ParmType.[OR]
                        Call ComputeOddsBoundary(PassTSim.TestType, SeqParms.N1Subs(j3), SeqParms.N2Subs(j3), Succ1Null, Succ2Null, PassTSim.AltHypo, statistic, ErrType, cellCorrection, Tau2)
                End Select

                If statistic <> -1.7E+308 Then PowerForm(j3, SimNum) = statistic
            Next
            For j3 = 1 To SeqParms.NumLooks

                Select Case PassTSim.ParmType
                    Case Pass2023.Enums._ParmType.Prop, Pass2023.Enums._ParmType.Diff
                        Call ComputeDiffBoundary(PassTSim.TestType, SeqParms.N1Subs(j3), SeqParms.N2Subs(j3), Succ1Alt, Succ2Alt, PassTSim.AltHypo, statistic, ErrType, cellCorrection, Tau2)
                    Case Pass2023.Enums._ParmType.Ratio
                        Call ComputeRatioBoundary(PassTSim.TestType, SeqParms.N1Subs(j3), SeqParms.N2Subs(j3), Succ1Alt, Succ2Alt, PassTSim.AltHypo, statistic, ErrType, cellCorrection, Tau2)
                    Case Pass2023.Enums._ParmType.[OR]
                        Call ComputeOddsBoundary(PassTSim.TestType, SeqParms.N1Subs(j3), SeqParms.N2Subs(j3), Succ1Alt, Succ2Alt, PassTSim.AltHypo, statistic, ErrType, cellCorrection, Tau2)
                End Select
                If statistic <> -1.7E+308 Then AlphaSpentForm(j3, SimNum) = statistic
            Next
        Next

        If Sim.D0 < 0 Then mean1Exceeds = True Else mean1Exceeds = False


        If PassTSim.SolveFor <> 11 Then
            If SeqParms.FutFlag = 0 Then

                If SeqParms.SimpleOrCustom = 0 Then
                    Call SequentialBoundaryCalc.ComputeAlphaSpending(Sim.Alpha, SpendTime, SeqParms)
                Else
                    Call SequentialBoundaryCalc.ComputeAlphaFromPercents(Sim.Alpha, SpendTime, SeqParms)
                End If

                Call SequentialBoundaryCalc.ComputeAlphaBoundaries(PowerForm, PassTSim, SeqParms, mean1Exceeds, isFisher)
                Call SequentialBoundaryCalc.ComputeAlphaSpent2(PowerForm, PassTSim, SeqParms, mean1Exceeds, isFisher)
                Call SequentialBoundaryCalc.ComputePowerSpending(AlphaSpentForm, PassTSim, SeqParms, mean1Exceeds, isFisher)
            Else
                If SeqParms.SimpleOrCustom = 0 Then
                    Call SequentialBoundaryCalc.ComputeAlphaSpending(Sim.Alpha, SpendTime, SeqParms)
                Else
                    Call SequentialBoundaryCalc.ComputeAlphaFromPercents(Sim.Alpha, SpendTime, SeqParms)
                End If
                If SeqParms.TypeOfFutBoundary = 0 Then
                    Call SequentialBoundaryCalc.ComputeAlphaBoundaries(PowerForm, PassTSim, SeqParms, mean1Exceeds, isFisher)
                    Call SequentialBoundaryCalc.ComputeBetaBoundaries(AlphaSpentForm, PassTSim, SeqParms, Testform, mean1Exceeds, isFisher)
                    Call SequentialBoundaryCalc.ComputePowerCumulative(AlphaSpentForm, PassTSim, SeqParms, mean1Exceeds, isFisher)
                    Call SequentialBoundaryCalc.ComputeAlphaSpent(PowerForm, PassTSim, SeqParms, mean1Exceeds, isFisher)
                Else
                    Call SequentialBoundaryCalc.ComputeBoundariesBothSides(PowerForm, AlphaSpentForm, PassTSim, SeqParms, Testform, mean1Exceeds, isFisher)
                    Call SequentialBoundaryCalc.ComputePowerCumulative(AlphaSpentForm, PassTSim, SeqParms, mean1Exceeds, isFisher)
                    Call SequentialBoundaryCalc.ComputeAlphaSpent(PowerForm, PassTSim, SeqParms, mean1Exceeds, isFisher)
                End If
            End If
        Else
            If SeqParms.FutFlag = 0 Then
                Call SequentialBoundaryCalc.ComputeAlphaSpent2(PowerForm, PassTSim, SeqParms, mean1Exceeds, isFisher)
                Call SequentialBoundaryCalc.ComputePowerSpending(AlphaSpentForm, PassTSim, SeqParms, mean1Exceeds, isFisher)
            Else
                Call SequentialBoundaryCalc.ComputePowerCumulative(AlphaSpentForm, PassTSim, SeqParms, mean1Exceeds, isFisher)
                Call SequentialBoundaryCalc.ComputeAlphaSpent(PowerForm, PassTSim, SeqParms, mean1Exceeds, isFisher)
            End If
        End If

        For j4 = SeqParms.NumLooks To 1 Step -1
            If SeqParms.PowerCum(j4) <> -1.7E+308 Then
                Sim.H.PowerTrial(PassTSim.TestType) = SeqParms.PowerCum(j4)
                Exit For
            End If
        Next
        If Sim.H.PowerTrial(PassTSim.TestType) = -1.7E+308 Then
            Sim.H.BetaTrial(PassTSim.TestType) = -1.7E+308
        Else
            Sim.H.BetaTrial(PassTSim.TestType) = 1.0# - Sim.H.PowerTrial(PassTSim.TestType)
        End If
        For j4 = SeqParms.NumLooks To 1 Step -1
            If SeqParms.AlphaSpentCum(j4) <> -1.7E+308 Then
                Sim.H.AlphaTrial(PassTSim.TestType) = SeqParms.AlphaSpentCum(j4)
                Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' Tests P1 - P2 against NIM on the first N1 and N2 outcomes. TestType 0 uses the pooled
    ''' SE, 1 the unpooled SE, 2 and 3 the same with Cont, 4 the cross-product form, and 5 to 7
    ''' score forms around restricted estimates. Other TestType values leave statistic unchanged.
    ''' </summary>
    Public Sub ComputeDiffBoundary(ByRef TestType As Integer, ByRef N1 As Integer, ByRef N2 As Integer, ByRef Succ1 As Integer(), ByRef Succ2 As Integer(),
                                ByRef AltHypo As Integer, ByRef statistic As Double, ByRef ErrType As Integer, ByRef cellCorrection As Double,
                                ByVal NIM As Double)
        Dim Root1 As Double, Root2 As Double

        Dim Success11 As Double = 0.0#
        Dim Success12 As Double = 0.0#
        Dim Success21 As Double = 0.0#
        Dim Success22 As Double = 0.0#


        For j1 = 1 To N1
            If Succ1(j1) = 0 Then Success12 = Success12 + 1.0# Else Success11 = Success11 + 1.0#
        Next

        For j1 = 1 To N2
            If Succ2(j1) = 0 Then Success22 = Success22 + 1.0# Else Success21 = Success21 + 1.0#
        Next

        ' Cell corrections follow the same ErrType rules as ComputeTestStatistic, so the margin
        ' statistics see the same corrected tables.
        Select Case ErrType
            Case 1
                If Success11 = 0.0# Then Success11 = cellCorrection
                If Success12 = 0.0# Then Success12 = cellCorrection
                If Success21 = 0.0# Then Success21 = cellCorrection
                If Success22 = 0.0# Then Success22 = cellCorrection
            Case 2
                Success11 = Success11 + cellCorrection
                Success12 = Success12 + cellCorrection
                Success21 = Success21 + cellCorrection
                Success22 = Success22 + cellCorrection
        End Select

        Dim N11 As Double
        Dim N22 As Double
        Dim NTot As Double
        Dim R1 As Double
        Dim TotP As Double
        Dim VarP As Double
        Dim P1 As Double
        Dim P2 As Double
        Dim DiffVar As Double
        Dim Cont As Double

        ' N11, N22, NTot and R1 include any correction. P1 and P2 are the corrected group rates
        ' that every case compares with NIM.
        N11 = Success11 + Success12
        N22 = Success21 + Success22
        NTot = N11 + N22
        R1 = Success11 + Success21

        TotP = (Success11 + Success21) / (N11 + N22)
        VarP = Math.Sqrt(TotP * (1.0# - TotP) / N11 + TotP * (1.0# - TotP) / N22)
        P1 = Success11 / N11
        P2 = Success21 / N22
        DiffVar = Math.Sqrt(P1 * (1.0# - P1) / N11 + P2 * (1.0# - P2) / N22)
        Cont = 0.5 * (1.0# / N11 + 1.0# / N22)

        Select Case TestType

            Case 0
                If N11 + N22 < 3.0# Or N11 < 1.0# Or N22 < 1.0# Then
                    statistic = -1.7E+308
                Else
                    If VarP > 0.0# Then
                        ' The pooled error is used around the observed difference shifted by NIM.
                        ' For 30 of 50 against 20 of 50 and NIM −0.1, this is (0.2 + 0.1) / 0.1 =
                        ' 3.0.
                        statistic = (P1 - P2 - NIM) / VarP
                    Else
                        statistic = -1.7E+308
                    End If
                End If

            Case 1
                If N11 + N22 < 3.0# Or N11 < 1.0# Or N22 < 1.0# Then
                    statistic = -1.7E+308
                Else
                    If DiffVar > 0.0# Then
                        statistic = (P1 - P2 - NIM) / DiffVar
                    Else
                        statistic = -1.7E+308
                    End If
                End If

            Case 2
                If N11 + N22 < 3.0# Or N11 < 1.0# Or N22 < 1.0# Then
                    statistic = -1.7E+308
                Else
                    If VarP > 0.0# Then
                        ' Unlike ComputeTestStatistic, only AltHypo 1 subtracts Cont; every other
                        ' AltHypo adds it. With the example and NIM −0.1, AltHypo 1 gives (0.3 −
                        ' 0.02) / 0.1 = 2.8.
                        If AltHypo = 1 Then
                            statistic = (P1 - P2 - NIM - Cont) / VarP
                        Else
                            statistic = (P1 - P2 - NIM + Cont) / VarP
                        End If
                    Else
                        statistic = -1.7E+308
                    End If
                End If

            Case 3
                If N11 + N22 < 3.0# Or N11 < 1.0# Or N22 < 1.0# Then
                    statistic = -1.7E+308
                Else
                    If DiffVar > 0.0# Then
                        If AltHypo = 1 Then
                            statistic = (P1 - P2 - NIM - Cont) / DiffVar
                        Else
                            statistic = (P1 - P2 - NIM + Cont) / DiffVar
                        End If
                    Else
                        statistic = -1.7E+308
                    End If
                End If

            Case 4
                If N11 + N22 < 3.0# Or N11 < 1.0# Or N22 < 1.0# Then
                    statistic = -1.7E+308
                Else
                    If NTot * (N22 * Success11 * Success12 + N11 * Success21 * Success22) > 0.0# Then
                        ' (Success11·Success22 − Success21·Success12) / (N11·N22) equals P1 − P2.
                        ' So this scales P1 − P2 − NIM by N11·N22 and by the same root as TestType
                        ' 5 of ComputeTestStatistic, and with NIM 0 the two agree.
                        statistic = ((Success11 * Success22 - Success21 * Success12) / (N11 * N22) - NIM) * (N11 * N22) *
                            Math.Sqrt((NTot - 2.0#) / (NTot * (N22 * Success11 * Success12 + N11 * Success21 * Success22)))
                    Else
                        statistic = -1.7E+308
                    End If
                End If

            Case 5, 6, 7 ' Score tests with and without correction, and skewness-corrected test
                ' Restricted estimates under H0: P1 - P2 = NIM
                Dim Target As Double = NIM
                ' P2Tilde is a root of L*x^3 + CoefB*x^2 + CoefC*x + CoefD = 0, found with the
                ' cosine form of the cubic rather than by iteration. P1Tilde is then P2Tilde +
                ' Target. With one outcome or fewer in total the cubic is not set up and statistic
                ' is the sentinel.
                If NTot > 1.0# Then
                    ' The cubic's coefficients come from the corrected table and the margin. L3 is
                    ' 3·NTot, and CoefB / L3 is the shift that is removed from the root at the
                    ' end.
                    Dim L As Double = NTot
                    Dim L3 As Double = L + L + L
                    Dim CoefB As Double = (NTot + N22) * Target - R1 - NTot
                    Dim CoefC As Double = (N22 * Target - NTot - Success21 - Success21) * Target + R1
                    Dim CoefD As Double = Target * (1.0# - Target) * Success21
                    ' Qv first holds b/(3L) so that Rv can start as its cube. Qv is then replaced
                    ' by the square root of |(b/(3L))² − c/(3L)|, and Rv becomes (b/(3L))³ −
                    ' b·c/(6L²) + d/(2L).
                    Dim Qv As Double = CoefB / L3
                    Dim Rv As Double = Qv * Qv * Qv
                    Qv = Qv * Qv - CoefC / L3
                    Qv = Math.Sqrt(Math.Abs(Qv))
                    Rv = Rv - CoefC * CoefB / 6.0# / L / L + CoefD / (L + L)
                    ' Giving Qv the sign of Rv keeps Rv / Qv³ non-negative, so the argument passed
                    ' to ArcCos is never negative.
                    If Rv < 0.0# Then Qv = -Qv
                    Dim Angle As Double
                    ' A zero Qv would divide by zero in the ratio, so that case passes 0 to ArcCos
                    ' instead.
                    If Qv <> 0.0# Then
                        Angle = (1.0# / 3.0#) * (3.14159265358979 + MathHelper.ArcCos(Rv / Qv / Qv / Qv))
                    Else
                        Angle = (1.0# / 3.0#) * (3.14159265358979 + MathHelper.ArcCos(0.0#))
                    End If
                    ' The root is 2·Qv·cos(Angle) minus the shift CoefB / L3, clamped to [0, 1].
                    ' P1Tilde is clamped the same way after adding the margin, so both stay valid
                    ' rates even when the margin pushes past a bound.
                    Dim P2Tilde As Double = 2.0# * Qv * Math.Cos(Angle) - CoefB / L3
                    If P2Tilde > 1.0# Then P2Tilde = 1.0#
                    If P2Tilde < 0.0# Then P2Tilde = 0.0#
                    Dim P1Tilde As Double = P2Tilde + Target
                    If P1Tilde > 1.0# Then P1Tilde = 1.0#
                    If P1Tilde < 0.0# Then P1Tilde = 0.0#
                    ' Var1 and Var2 are binomial variances at the restricted rates, not at the
                    ' observed P1 and P2.
                    Dim Var1 As Double = P1Tilde * (1.0# - P1Tilde) / N11
                    Dim Var2 As Double = P2Tilde * (1.0# - P2Tilde) / N22
                    Dim SE As Double

                    Select Case TestType
                        Case 5
                            ' A zero standard error is replaced by 1, so the statistic then equals
                            ' the raw shifted difference rather than the sentinel.
                            SE = Math.Sqrt(Math.Abs(Var1 + Var2))
                            If SE <= 0.0# Then SE = 1.0#
                            statistic = (P1 - P2 - Target) / SE
                        Case 6
                            ' TestType 6 multiplies the variance sum by NTot / (NTot − 1). For
                            ' NTot 100 that factor is 100/99, which makes the statistic about 0.5
                            ' percent smaller.
                            SE = Math.Sqrt(Math.Abs(Var1 + Var2) * (NTot / (NTot - 1.0#)))
                            If SE <= 0.0# Then SE = 1.0#
                            statistic = (P1 - P2 - Target) / SE
                        Case 7
                            SE = Math.Sqrt(Math.Abs(Var1 + Var2))
                            If SE <= 0.0# Then SE = 1.0#
                            Dim ZStat As Double = (P1 - P2 - Target) / SE
                            If Math.Abs(Var1 + Var2) > 0.0# Then
                                ' SE is reused here as (Var1 + Var2)^−1.5, or as 0 when the sum is
                                ' 0, so a zero variance makes Skew zero.
                                SE = Math.Abs(Var1 + Var2) ^ (-1.5)
                            Else
                                SE = 0.0#
                            End If
                            ' Each group contributes (1 − 2p)·Var / n at its restricted rate p,
                            ' with opposite signs, so Skew vanishes when both restricted rates are
                            ' 0.5.
                            Dim Skew As Double = Var1 * (1.0# - 2.0# * P1Tilde) / N11 - Var2 * (1.0# - 2.0# * P2Tilde) / N22
                            Skew = SE * Skew / 6.0#
                            ' The corrected statistic z solves −Skew·z² − z + (ZStat + Skew) = 0.
                            ' Of the two roots, the one closer to ZStat is kept, and ties go to
                            ' Root2.
                            Call ProportionIntervals.SolveQuadratic(-Skew, -1.0#, ZStat + Skew, Root1, Root2)
                            If Math.Abs(Root1 - ZStat) < Math.Abs(Root2 - ZStat) Then
                                statistic = Root1
                            Else
                                statistic = Root2
                            End If
                    End Select
                Else
                    statistic = -1.7E+308
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Tests P1 against NIM × P2 on the first N1 and N2 outcomes, using rates restricted to lie on
    ''' that ratio. TestType 0 is the plain form, 1 scales the variance by NTot / (NTot − 1), and 2
    ''' adds a skewness correction. The statistic is preset to the sentinel, which is returned for a
    ''' sentinel NIM, no usable root, NTot of 1 or less, or any other TestType.
    ''' </summary>
    Public Sub ComputeRatioBoundary(ByRef TestType As Integer, ByRef N1 As Integer, ByRef N2 As Integer, ByRef Succ1 As Integer(), ByRef Succ2 As Integer(),
                                ByRef AltHypo As Integer, ByRef statistic As Double, ByRef ErrType As Integer, ByRef cellCorrection As Double,
                                ByVal NIM As Double)
        Dim Root1 As Double, Root2 As Double, Edge1 As Double, Edge2 As Double

        Dim Success11 As Double = 0.0#
        Dim Success12 As Double = 0.0#
        Dim Success21 As Double = 0.0#
        Dim Success22 As Double = 0.0#


        For j1 = 1 To N1
            If Succ1(j1) = 0 Then Success12 = Success12 + 1.0# Else Success11 = Success11 + 1.0#
        Next

        For j1 = 1 To N2
            If Succ2(j1) = 0 Then Success22 = Success22 + 1.0# Else Success21 = Success21 + 1.0#
        Next

        Select Case ErrType
            Case 1
                If Success11 = 0.0# Then Success11 = cellCorrection
                If Success12 = 0.0# Then Success12 = cellCorrection
                If Success21 = 0.0# Then Success21 = cellCorrection
                If Success22 = 0.0# Then Success22 = cellCorrection
            Case 2
                Success11 = Success11 + cellCorrection
                Success12 = Success12 + cellCorrection
                Success21 = Success21 + cellCorrection
                Success22 = Success22 + cellCorrection
        End Select

        Dim N11 As Double
        Dim N22 As Double
        Dim NTot As Double
        Dim R1 As Double
        Dim P1 As Double
        Dim P2 As Double

        N11 = Success11 + Success12
        N22 = Success21 + Success22
        NTot = N11 + N22
        R1 = Success11 + Success21
        P1 = Success11 / N11
        P2 = Success21 / N22

        statistic = -1.7E+308
        If NIM <> -1.7E+308 Then
            ' Restricted estimates under H0: P1 / P2 = NIM
            Dim QA As Double = NTot * NIM
            ' Root1 of NTot·NIM·x² − ((Success21 + N11)·NIM + Success11 + N22)·x + R1 = 0 is taken
            ' as the restricted group 2 rate. For NIM 1 and 30 of 50 against 20 of 50, the
            ' equation is 100x² − 150x + 50 = 0, with roots 0.5, the pooled rate, and 1.
            Dim QB As Double = -((Success21 + N11) * NIM + Success11 + N22)
            Dim QC As Double = R1
            Call ProportionIntervals.SolveQuadratic(QA, QB, QC, Root1, Root2)
            ' A sentinel Root1 from SolveQuadratic means no root was returned, and the statistic
            ' stays the sentinel.
            If Root1 <> -1.7E+308 Then
                If Root1 < 0.0# Then Root1 = 0.0#
                If Root1 > 1.0# Then Root1 = 1.0#
                ' The group 1 rate is NIM times the group 2 rate, and each is clamped to [0, 1]
                ' after the product.
                Dim P1Tilde As Double = NIM * Root1
                If P1Tilde < 0.0# Then P1Tilde = 0.0#
                If P1Tilde > 1.0# Then P1Tilde = 1.0#
                ' Var1 + NIM²·Var2 is the variance of P1 − NIM·P2 at the restricted rates.
                Dim Var1 As Double = P1Tilde * (1.0# - P1Tilde) / N11
                Dim Var2 As Double = Root1 * (1.0# - Root1) / N22
                Dim Ratio As Double = NIM
                ' NTot above 1 is required for all three variants, since TestType 1 divides by
                ' NTot − 1.
                If NTot > 1.0# Then
                    Dim SE As Double
                    Select Case TestType
                        Case 0
                            SE = Math.Sqrt(Math.Abs(Var1 + Ratio * Ratio * Var2))
                            If SE <= 0.0# Then SE = 1.0#
                            ' For the example, with both restricted rates at 0.5, SE is √(0.005 +
                            ' 0.005) = 0.1 and the statistic is (0.6 − 0.4) / 0.1 = 2.0.
                            statistic = (P1 - P2 * NIM) / SE
                        Case 1
                            ' The same as TestType 0, with the variance scaled by NTot / (NTot −
                            ' 1) before the root.
                            SE = Math.Sqrt(Math.Abs(Var1 + Ratio * Ratio * Var2) * (NTot / (NTot - 1.0#)))
                            If SE <= 0.0# Then SE = 1.0#
                            statistic = (P1 - P2 * NIM) / SE
                        Case 2
                            SE = Math.Sqrt(Math.Abs(Var1 + Ratio * Ratio * Var2))
                            If SE <= 0.0# Then SE = 1.0#
                            Dim ZStat As Double = (P1 - P2 * NIM) / SE
                            Dim Q1 As Double = 1.0# - P1Tilde
                            Dim Q2 As Double = 1.0# - Root1
                            ' The skewness term divides by each restricted rate and its
                            ' complement, so it is used only when both lie strictly inside (0, 1);
                            ' otherwise the uncorrected ZStat is returned.
                            If Q1 > 0.0# And Q2 > 0.0# And P1Tilde > 0.0# And Root1 > 0.0# Then
                                Dim VarSum As Double = Q1 / P1Tilde / N11 + Q2 / Root1 / N22
                                ' Each group's term is Q(Q − p)/(n·p)², so the skewness vanishes
                                ' when both restricted rates are 0.5. The difference of the two
                                ' terms is then scaled by VarSum^−1.5 / 6.
                                Dim Skew As Double = Q1 * (Q1 - P1Tilde) / (N11 * P1Tilde) ^ 2
                                Skew = Skew - Q2 * (Q2 - Root1) / (N22 * Root1) ^ 2
                                Skew = Skew / 6.0# * VarSum ^ (-1.5)
                                ' As in ComputeDiffBoundary, the corrected value is the root of
                                ' −Skew·z² − z + ZStat + Skew = 0 that lies nearest ZStat.
                                Call ProportionIntervals.SolveQuadratic(-Skew, -1.0#, ZStat + Skew, Edge1, Edge2)
                                If Math.Abs(Edge1 - ZStat) < Math.Abs(Edge2 - ZStat) Then
                                    statistic = Edge1
                                Else
                                    statistic = Edge2
                                End If
                            Else
                                statistic = ZStat
                            End If
                    End Select
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Computes the same ratio-restricted statistic as ComputeRatioBoundary for a table given
    ''' directly in Prob.Counts. The margin comes from Prob.RatioBound and the variant from
    ''' Prob.TestType, and the restricted rates are also stored in Prob.P1Hat and Prob.P2Hat. No
    ''' ErrType correction is applied, and the fallback value of Prob.Statistic is 0, not the
    ''' sentinel.
    ''' </summary>
    Public Sub ComputeExactDiffBoundary(ByRef Prob As ModelTypes.ProbabilityResult)
        Dim P1 As Double, Root1 As Double, Root2 As Double, P2 As Double, Edge1 As Double, Edge2 As Double
        Dim Success11 As Double, Success12 As Double, Success21 As Double, Success22 As Double
        Dim QA As Double, QB As Double, QC As Double
        Dim Skew As Double

        ' Iota and Kappa are group 1's successes and failures; Lambda and Mu are the same for
        ' group 2.
        Success11 = Prob.Counts.Iota
        Success21 = Prob.Counts.Lambda
        Success12 = Prob.Counts.Kappa
        Success22 = Prob.Counts.Mu
        Dim R1 As Double = Success11 + Success21
        Dim NTot As Double
        Dim N11 As Double = Success11 + Success12
        Dim N22 As Double = Success21 + Success22
        NTot = N11 + N22
        ' P1 and P2 stay 0 for an empty group instead of dividing by zero; Var1 and Var2 below
        ' still divide by N11 and N22.
        If N11 > 0.0# Then P1 = Success11 / N11
        If N22 > 0.0# Then P2 = Success21 / N22

        Prob.Statistic = 0.0#
        If Prob.RatioBound <> -1.7E+308 Then
            QA = NTot * Prob.RatioBound
            QB = -((Success21 + N11) * Prob.RatioBound + Success11 + N22)
            QC = R1
            Call ProportionIntervals.SolveQuadratic(QA, QB, QC, Root1, Root2)
            If Root1 <> -1.7E+308 Then
                If Root1 < 0.0# Then Root1 = 0.0#
                If Root1 > 1.0# Then Root1 = 1.0#
                Dim P1Tilde As Double = Prob.RatioBound * Root1
                If P1Tilde < 0.0# Then P1Tilde = 0.0#
                If P1Tilde > 1.0# Then P1Tilde = 1.0#
                ' The restricted rates are written to Prob before the NTot and TestType checks, so
                ' they are set even when no statistic is computed.
                Prob.P2Hat = Root1
                Prob.P1Hat = P1Tilde
                Dim Q1 As Double, Q2 As Double, Ratio As Double, VarSum As Double, SE As Double
                Dim Var1 As Double = Prob.P1Hat * (1.0# - Prob.P1Hat) / N11
                Dim Var2 As Double = Prob.P2Hat * (1.0# - Prob.P2Hat) / N22
                Ratio = Prob.RatioBound
                If NTot > 1.0# Then
                    Select Case Prob.TestType
                        Case 0
                            SE = Math.Sqrt(Math.Abs(Var1 + Ratio * Ratio * Var2))
                            If SE <= 0.0# Then SE = 1.0#
                            Prob.Statistic = (P1 - P2 * Prob.RatioBound) / SE
                        Case 1
                            SE = Math.Sqrt(Math.Abs(Var1 + Ratio * Ratio * Var2) * (NTot / (NTot - 1.0#)))
                            If SE <= 0.0# Then SE = 1.0#
                            Prob.Statistic = (P1 - P2 * Prob.RatioBound) / SE
                        Case 2
                            SE = Math.Sqrt(Math.Abs(Var1 + Ratio * Ratio * Var2))
                            If SE <= 0.0# Then SE = 1.0#
                            Dim ZStat As Double = (P1 - P2 * Prob.RatioBound) / SE
                            Q1 = 1.0# - P1Tilde
                            Q2 = 1.0# - Root1
                            If Q1 > 0.0# And Q2 > 0.0# And P1Tilde > 0.0# And Root1 > 0.0# Then
                                VarSum = Q1 / P1Tilde / N11 + Q2 / Root1 / N22
                                Skew = Q1 * (Q1 - P1Tilde) / (N11 * P1Tilde) ^ 2
                                Skew = Skew - Q2 * (Q2 - Root1) / (N22 * Root1) ^ 2
                                Skew = Skew / 6.0# * VarSum ^ (-1.5)
                                Call ProportionIntervals.SolveQuadratic(-Skew, -1.0#, ZStat + Skew, Edge1, Edge2)
                                If Math.Abs(Edge1 - ZStat) < Math.Abs(Edge2 - ZStat) Then
                                    Prob.Statistic = Edge1
                                Else
                                    Prob.Statistic = Edge2
                                End If
                            Else
                                Prob.Statistic = ZStat
                            End If
                    End Select
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Tests the odds ratio of group 1 to group 2 against NIM on the first N1 and N2 outcomes, with
    ''' a score statistic built from rates restricted to that odds ratio. TestType 0 uses the plain
    ''' variance, and 1 scales it by NTot / (NTot − 1). The sentinel is kept for NIM of 0 or less,
    ''' an unusable restricted rate, a zero error, or any other TestType.
    ''' </summary>
    Public Sub ComputeOddsBoundary(ByRef TestType As Integer, ByRef N1 As Integer, ByRef N2 As Integer, ByRef Succ1 As Integer(), ByRef Succ2 As Integer(),
                                ByRef AltHypo As Integer, ByRef statistic As Double, ByRef ErrType As Integer, ByRef cellCorrection As Double,
                                ByVal NIM As Double)
        Dim Root1 As Double, Root2 As Double

        Dim Success11 As Double = 0.0#
        Dim Success12 As Double = 0.0#
        Dim Success21 As Double = 0.0#
        Dim Success22 As Double = 0.0#


        For j1 = 1 To N1
            If Succ1(j1) = 0 Then Success12 = Success12 + 1.0# Else Success11 = Success11 + 1.0#
        Next

        For j1 = 1 To N2
            If Succ2(j1) = 0 Then Success22 = Success22 + 1.0# Else Success21 = Success21 + 1.0#
        Next

        Select Case ErrType
            Case 1
                If Success11 = 0.0# Then Success11 = cellCorrection
                If Success12 = 0.0# Then Success12 = cellCorrection
                If Success21 = 0.0# Then Success21 = cellCorrection
                If Success22 = 0.0# Then Success22 = cellCorrection
            Case 2
                Success11 = Success11 + cellCorrection
                Success12 = Success12 + cellCorrection
                Success21 = Success21 + cellCorrection
                Success22 = Success22 + cellCorrection
        End Select

        Dim N11 As Double
        Dim N22 As Double
        Dim NTot As Double
        Dim R1 As Double
        Dim P1 As Double
        Dim P2 As Double
        Dim P1Tilde As Double

        N11 = Success11 + Success12
        N22 = Success21 + Success22
        NTot = N11 + N22
        R1 = Success11 + Success21
        P1 = Success11 / N11
        P2 = Success21 / N22

        statistic = -1.7E+308
        If NIM > 0.0# Then
            ' Restricted estimates under H0: odds ratio = NIM
            Dim QA As Double = N22 * (NIM - 1.0#)
            ' QA = N22·(NIM − 1), QB = N11·NIM + N22 − R1·(NIM − 1) and QC = −R1. For NIM 1 the
            ' equation reduces to NTot·x − R1 = 0, so for 30 of 50 against 20 of 50 the root is
            ' the pooled rate 0.5.
            Dim QB As Double = N11 * NIM + N22 - R1 * (NIM - 1.0#)
            Dim QC As Double = -R1
            Call ProportionIntervals.SolveQuadratic(QA, QB, QC, Root1, Root2)
            ' Root2, not Root1, of QA*x^2 + QB*x + QC = 0 is the restricted group 2
            ' proportion, or the single root Root1 when QA is 0 (NIM of 1). Clamping it to
            ' [1e-10, 1 - 1e-10] keeps PQ1 and PQ2 above zero.
            If QA = 0.0# Then Root2 = Root1
            ' A sentinel Root2 from SolveQuadratic leaves P1Tilde as the sentinel, which fails the
            ' positivity test below and keeps the statistic at the sentinel.
            If Root2 = -1.7E+308 Then
                P1Tilde = -1.7E+308
            Else
                If Root2 < 0.0000000001 Then Root2 = 0.0000000001
                If Root2 > 0.9999999999 Then Root2 = 0.9999999999
                ' P1Tilde = NIM·p2 / (1 + p2·(NIM − 1)) is the rate whose odds are NIM times those
                ' of p2; p2 of 0.5 with NIM 1 gives 0.5. A zero denominator marks P1Tilde with the
                ' sentinel instead.
                P1Tilde = 1.0# + Root2 * (NIM - 1.0#)
                If P1Tilde <> 0.0# Then
                    P1Tilde = Root2 * NIM / P1Tilde
                    If P1Tilde > 0.9999999999 Then P1Tilde = 0.9999999999
                    If P1Tilde < 0.0000000001 Then P1Tilde = 0.0000000001
                Else
                    P1Tilde = -1.7E+308
                End If
            End If
            If P1Tilde > 0.0# And Root2 > 0.0# Then
                Dim Q1 As Double = 1.0# - P1Tilde
                Dim Q2 As Double = 1.0# - Root2
                Dim PQ1 As Double = P1Tilde * Q1
                Dim PQ2 As Double = Root2 * Q2
                Dim SE As Double
                If PQ1 > 0.0# And PQ2 > 0.0# Then
                    Select Case TestType
                        Case 0
                            ' The score is ((P1 − P1Tilde)/PQ1 − (P2 − Root2)/PQ2) / √(1/(PQ1·N11)
                            ' + 1/(PQ2·N22)). In the NIM 1 example, PQ1 = PQ2 = 0.25, the
                            ' numerator is 0.4 + 0.4 = 0.8 and the error is √(0.08 + 0.08) = 0.4,
                            ' giving 2.0, the same as the pooled z.
                            SE = 1.0# / (PQ1 * N11) + 1.0# / (PQ2 * N22)
                            SE = Math.Sqrt(Math.Abs(SE))
                            If SE > 0.0# Then
                                statistic = (P1 - P1Tilde) / PQ1 - (P2 - Root2) / PQ2
                                statistic = statistic / SE
                            End If
                        Case 1
                            SE = 1.0# / (PQ1 * N11) + 1.0# / (PQ2 * N22)
                            ' TestType 1 multiplies the variance by NTot / (NTot − 1) before
                            ' taking the root.
                            SE = SE * NTot / (NTot - 1.0#)
                            SE = Math.Sqrt(Math.Abs(SE))
                            If SE > 0.0# Then
                                statistic = (P1 - P1Tilde) / PQ1 - (P2 - Root2) / PQ2
                                statistic = statistic / SE
                            End If
                    End Select
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' The odds-ratio counterpart of ComputeOddsBoundary for a table in Prob.Counts. The margin is
    ''' Prob.IotaLimit, the variant is Prob.TestType, and the restricted rates go to Prob.P2Hat and
    ''' Prob.P1Hat. Prob.Statistic is preset to 0 and keeps it for an IotaLimit of 0 or less, an
    ''' unusable root, a zero error, or a TestType other than 0 or 1.
    ''' </summary>
    Public Sub ComputeExactRatioBoundary(ByRef Prob As ModelTypes.ProbabilityResult)
        Dim P1 As Double, Root2 As Double, Root1 As Double, P2 As Double
        Dim Success11 As Double, Success12 As Double, Success21 As Double, Success22 As Double
        Dim QA As Double, QB As Double, QC As Double

        Success11 = Prob.Counts.Iota
        Success21 = Prob.Counts.Lambda
        Success12 = Prob.Counts.Kappa
        Success22 = Prob.Counts.Mu
        Dim R1 As Double = Success11 + Success21
        Dim NTot As Double
        Dim N11 As Double = Success11 + Success12
        Dim N22 As Double = Success21 + Success22
        NTot = N11 + N22
        If N11 > 0.0# Then P1 = Success11 / N11
        If N22 > 0.0# Then P2 = Success21 / N22

        Prob.Statistic = 0.0#
        ' The quadratic and the clamping to [1e-10, 1 − 1e-10] match ComputeOddsBoundary, with
        ' IotaLimit in place of NIM; Root2 is used as the restricted group 2 rate.
        If Prob.IotaLimit > 0.0# Then
            QA = N22 * (Prob.IotaLimit - 1.0#)
            QB = N11 * Prob.IotaLimit + N22 - R1 * (Prob.IotaLimit - 1.0#)
            QC = -R1
            Call ProportionIntervals.SolveQuadratic(QA, QB, QC, Root1, Root2)
            Dim P1Tilde As Double
            If Root2 = -1.7E+308 Then
                P1Tilde = -1.7E+308
            Else
                If Root2 < 0.0000000001 Then Root2 = 0.0000000001
                If Root2 > 0.9999999999 Then Root2 = 0.9999999999
                P1Tilde = 1.0# + Root2 * (Prob.IotaLimit - 1.0#)
                If P1Tilde <> 0.0# Then
                    P1Tilde = Root2 * Prob.IotaLimit / P1Tilde
                    If P1Tilde > 0.9999999999 Then P1Tilde = 0.9999999999
                    If P1Tilde < 0.0000000001 Then P1Tilde = 0.0000000001
                Else
                    P1Tilde = -1.7E+308
                End If
            End If
            If P1Tilde > 0.0# And Root2 > 0.0# Then
                ' P1Hat and P2Hat are stored once both restricted rates are positive, before the
                ' TestType and error checks.
                Prob.P2Hat = Root2
                Prob.P1Hat = P1Tilde
                Dim Q1 As Double = 1.0# - P1Tilde
                Dim Q2 As Double = 1.0# - Root2
                Dim SE As Double
                Dim PQ1 As Double = P1Tilde * Q1
                Dim PQ2 As Double = Root2 * Q2
                If PQ1 > 0.0# And PQ2 > 0.0# Then
                    Select Case Prob.TestType
                        Case 0
                            SE = 1.0# / (PQ1 * N11) + 1.0# / (PQ2 * N22)
                            SE = Math.Sqrt(Math.Abs(SE))
                            If SE > 0.0# Then
                                Prob.Statistic = (P1 - P1Tilde) / PQ1 - (P2 - Root2) / PQ2
                                Prob.Statistic = Prob.Statistic / SE
                            End If
                        Case 1
                            SE = 1.0# / (PQ1 * N11) + 1.0# / (PQ2 * N22)
                            SE = SE * NTot / (NTot - 1.0#)
                            SE = Math.Sqrt(Math.Abs(SE))
                            If SE > 0.0# Then
                                Prob.Statistic = (P1 - P1Tilde) / PQ1 - (P2 - Root2) / PQ2
                                Prob.Statistic = Prob.Statistic / SE
                            End If
                    End Select
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The difference counterpart for a table in Prob.Counts. Rates are restricted to P1 − P2 =
    ''' Prob.Epsilon by the same cubic as ComputeDiffBoundary and stored in Prob.P1Hat and
    ''' Prob.P2Hat. TestType 5, 6 or 7 gives the plain, the NTot/(NTot − 1) scaled or the
    ''' skewness-corrected score. Other TestType values leave Prob.Statistic as it was on entry, and
    ''' NTot of 1 or less sets it to 0.
    ''' </summary>
    Public Sub ComputeExactPropBoundary(ByRef Prob As ModelTypes.ProbabilityResult)
        Dim Root1 As Double, Root2 As Double
        Dim Success11 As Double, Success21 As Double, Success12 As Double, Success22 As Double
        Dim Skew As Double

        Success11 = Prob.Counts.Iota
        Success21 = Prob.Counts.Lambda
        Success12 = Prob.Counts.Kappa
        Success22 = Prob.Counts.Mu
        Dim CoefD As Double, CoefC As Double, CoefB As Double, L As Double, L3 As Double
        Dim R1 As Double = Success11 + Success21
        Dim NTot As Double
        Dim N11 As Double = Success11 + Success12
        Dim N22 As Double = Success21 + Success22
        NTot = N11 + N22
        Dim P1Tilde As Double
        ' P1 and P2 are divided without a size check, so an empty group gives NaN or infinity
        ' here.
        Dim P1 As Double = Success11 / N11
        Dim P2Tilde As Double
        Dim P2 As Double = Success21 / N22

        ' The cell counts were already copied into Double locals, so normalizing Prob.Counts here
        ' does not change the counts used below.
        If Prob.Counts.Normalized = 0 Then
            Call BrentSolver.NormalizeProbabilities(Prob.Counts)
        End If

        If NTot > 1.0# Then
            ' Restricted estimates under H0: P1 - P2 = Epsilon
            L = NTot
            ' The coefficients and the trigonometric root follow ComputeDiffBoundary term by term,
            ' with Prob.Epsilon as the margin.
            L3 = L + L + L
            CoefB = (NTot + N22) * Prob.Epsilon - R1 - NTot
            CoefC = (N22 * Prob.Epsilon - NTot - Success21 - Success21) * Prob.Epsilon + R1
            CoefD = Prob.Epsilon * (1.0# - Prob.Epsilon) * Success21
            Dim Qv As Double = CoefB / L3
            Dim Rv As Double = Qv * Qv * Qv
            Qv = Qv * Qv - CoefC / L3
            Qv = Math.Sqrt(Math.Abs(Qv))
            Rv = Rv - CoefC * CoefB / 6.0# / L / L + CoefD / (L + L)
            If Rv < 0.0# Then Qv = -Qv
            Dim SE As Double, Var1 As Double, Var2 As Double, ZStat As Double
            Dim Angle As Double
            If Qv <> 0.0# Then
                Angle = (1.0# / 3.0#) * (3.14159265358979 + MathHelper.ArcCos(Rv / Qv / Qv / Qv))
            Else
                Angle = (1.0# / 3.0#) * (3.14159265358979 + MathHelper.ArcCos(0.0#))
            End If
            P2Tilde = 2.0# * Qv * Math.Cos(Angle) - CoefB / L3
            If P2Tilde > 1.0# Then P2Tilde = 1.0#
            If P2Tilde < 0.0# Then P2Tilde = 0.0#
            P1Tilde = P2Tilde + Prob.Epsilon
            If P1Tilde > 1.0# Then P1Tilde = 1.0#
            If P1Tilde < 0.0# Then P1Tilde = 0.0#
            ' Unlike the simulated version, the clamped restricted rates are returned in Prob for
            ' the caller.
            Prob.P2Hat = P2Tilde
            Prob.P1Hat = P1Tilde
            Var1 = Prob.P1Hat * (1.0# - Prob.P1Hat) / N11
            Var2 = Prob.P2Hat * (1.0# - Prob.P2Hat) / N22
            Select Case Prob.TestType
                Case 5
                    SE = Math.Sqrt(Math.Abs(Var1 + Var2))
                    If SE <= 0.0# Then SE = 1.0#
                    Prob.Statistic = (P1 - P2 - Prob.Epsilon) / SE
                Case 6
                    SE = Math.Sqrt(Math.Abs(Var1 + Var2) * (NTot / (NTot - 1.0#)))
                    If SE <= 0.0# Then SE = 1.0#
                    Prob.Statistic = (P1 - P2 - Prob.Epsilon) / SE
                Case 7
                    SE = Math.Sqrt(Math.Abs(Var1 + Var2))
                    If SE <= 0.0# Then SE = 1.0#
                    ZStat = (P1 - P2 - Prob.Epsilon) / SE
                    If Math.Abs(Var1 + Var2) > 0.0# Then
                        SE = Math.Abs(Var1 + Var2) ^ (-1.5)
                    Else
                        SE = 0.0#
                    End If
                    Skew = Var1 * (1.0# - 2.0# * P1Tilde) / N11 - Var2 * (1.0# - 2.0# * P2Tilde) / N22
                    Skew = SE * Skew / 6.0#
                    ' The closer of the two quadratic roots to ZStat is kept, with ties going to
                    ' Root2, as in ComputeDiffBoundary.
                    Call ProportionIntervals.SolveQuadratic(-Skew, -1.0#, ZStat + Skew, Root1, Root2)
                    If Math.Abs(Root1 - ZStat) < Math.Abs(Root2 - ZStat) Then
                        Prob.Statistic = Root1
                    Else
                        Prob.Statistic = Root2
                    End If
            End Select
        Else
            ' With one outcome or none in total there is no restricted estimate, so the statistic
            ' is 0 and P1Hat and P2Hat keep their previous values.
            Prob.Statistic = 0.0#
        End If
    End Sub

End Module
