' Runs a Monte Carlo power study for comparing several groups under a null and an alternative
' configuration. PrepareSimulationGroups must run first: it turns one column of design values into
' per-group sample sizes, critical values and mixture means, and fills resampling pools when
' master data exist. RunSimulationTrials then draws samples per trial and applies each active test
' to both configurations. It turns acceptance counts into empirical beta, power and alpha per
' test. The two routines share state through sim, design, the group arrays and the data0/data1
' pools, using 1-based group and item indices throughout.
Partial Module SimulationRunner
    Public Sub PrepareSimulationGroups(ByRef data0 As Double(,), ByRef data1 As Double(,), ByRef counter1 As Integer,
                                       ByRef counter2 As Integer, ByRef column As Integer,
                                       ByRef sim As PairwiseComparison.PASSM1SimType, ByRef designValues As Double(,),
                                       ByRef design As WinRatioTypes.Pass1WaySimType, ByRef groups0 As PairwiseComparison.SimDataType(), ByRef groups1 As PairwiseComparison.SimDataType(),
                                       ByRef panel As Pass2023.PanelFrm)

        Dim groupIndex As Integer
        Dim itemIndex As Integer
        Dim masterCount As Integer
        Dim values As Double()

        'Initialize
        counter1 = 0
        ' Both counters are only reset to zero here; nothing else in this routine reads or changes
        ' them.
        counter2 = 0

        'Set up the observed data balanced simulation
        ReDim sim.X(groups0(1).P.LenParms)
        ' Slot 0 of Mn0, Mn1 and N holds the overall value (weighted mean or total), and slots
        ' 1..NGroups hold one group each.
        ReDim sim.Mn0(design.NGroups)
        ReDim sim.Mn1(design.NGroups)
        ReDim sim.N(design.NGroups)

        ' Rows 4 and 5 of the chosen design column hold alpha and beta, and row 6 holds the total
        ' sample size scale.
        sim.Alpha = designValues(4, column)
        sim.Beta = designValues(5, column)
        If design.PUsed(1) = 1 Then sim.X(1) = designValues(1, column)
        If design.PUsed(2) = 1 Then sim.X(2) = designValues(2, column)
        If design.PUsed(3) = 1 Then sim.X(3) = designValues(3, column)
        ' Parameters 4 to 6 come from rows 7 to 9, not 4 to 6, because rows 4 to 6 of the column
        ' are used above and below.
        If design.PUsed(4) = 1 Then sim.X(4) = designValues(7, column)
        If design.PUsed(5) = 1 Then sim.X(5) = designValues(8, column)
        If design.PUsed(6) = 1 Then sim.X(6) = designValues(9, column)

        ' assign sample sizes to transformed design
        sim.MaxN = 0
        For groupIndex = 1 To design.NGroups
            ' Negating, truncating with Int and taking the absolute value rounds the scaled size
            ' up. For example, 10 × 0.25 = 2.5 gives Int(-2.5) = -3, so the group gets 3 subjects.
            sim.N(groupIndex) = Math.Abs(Int(-designValues(6, column) * design.Ri(groupIndex)))
            ' Every group gets at least one subject, even when its ratio is zero.
            If sim.N(groupIndex) < 1 Then sim.N(groupIndex) = 1
            ' N(0) becomes the total subject count, used for the F bound and the weighted means
            ' below.
            sim.N(0) = sim.N(0) + sim.N(groupIndex)
            ' MaxN is the largest group, and RunSimulationTrials uses it to size its per-trial
            ' sample arrays.
            If sim.MaxN < sim.N(groupIndex) Then sim.MaxN = sim.N(groupIndex)
        Next groupIndex

        ' Assign Power and desired alpha to the statistical conclusion
        sim.Power = 1 - sim.Beta

        ' Both critical values are computed once here and reused for every trial: CS0 by tests 0
        ' and 3, and FRatio0 by tests 1 and 2.
        Call SimulationMath.ComputeCriticalValue(sim.Alpha, CDbl(design.NGroups), sim.CS0, 0)
        Call PowerSimulator2.ComputeFRatioBound(sim.Alpha, CDbl(design.NGroups), sim.N(0), sim.FRatio0, design.CFlag)

        ' setup number of subjects in each simulated group
        sim.Old1 = -1.7E+308
        sim.Old2 = -1.7E+308
        For groupIndex = 1 To design.NGroups
            ' The design parameters are applied to each null and alternative group first, and the
            ' mixture means are then taken from those groups.
            Call PowerSimulator.ApplyDesignValues(sim, groups0(groupIndex))
            Call PowerSimulator.ApplyDesignValues(sim, groups1(groupIndex))
            sim.Mn0(groupIndex) = MixtureSimulator.ComputeMixtureMean(groups0(groupIndex))
            sim.Mn1(groupIndex) = MixtureSimulator.ComputeMixtureMean(groups1(groupIndex))
            groups0(groupIndex).Ni = CInt(sim.N(groupIndex))
            groups1(groupIndex).Ni = CInt(sim.N(groupIndex))
            ' Means are weighted by group size before division by N(0). For example, sizes 3 and 5
            ' with means 1 and 2 give (3 + 10) / 8 = 1.625.
            sim.Mn0(0) = sim.Mn0(0) + sim.N(groupIndex) * sim.Mn0(groupIndex)
            sim.Mn1(0) = sim.Mn1(0) + sim.N(groupIndex) * sim.Mn1(groupIndex)
        Next groupIndex

        ' This guard avoids dividing by a zero total.
        If sim.N(0) > 0 Then
            sim.Mn0(0) = sim.Mn0(0) / sim.N(0)
            sim.Mn1(0) = sim.Mn1(0) / sim.N(0)
        End If

        ' Check if file has data
        masterCount = groups0(1).NMaster
        ' A positive master count switches to resampling mode: each group gets a fixed pool of
        ' masterCount values, which RunSimulationTrials later samples from with replacement.
        If masterCount > 0 Then
            ReDim data0(design.NGroups, masterCount)
            For groupIndex = 1 To design.NGroups
                RtfFormatting.AppendText(panel.RichTextBox_Notes, StringTable.GetResourceString(2416277) & groupIndex)
                DataFileUtils.HandleExpiredTrial()
                ' AdjustMeanToTarget fills values with masterCount items for this null group, and
                ' they are copied into row groupIndex of the pool.
                Call MixtureSimulator.AdjustMeanToTarget(masterCount, groups0(groupIndex), values)
                For itemIndex = 1 To masterCount
                    data0(groupIndex, itemIndex) = values(itemIndex)
                Next itemIndex
            Next groupIndex

            ReDim data1(design.NGroups, masterCount)
            For groupIndex = 1 To design.NGroups
                RtfFormatting.AppendText(panel.RichTextBox_Notes, StringTable.GetResourceString(2416302) & groupIndex)
                DataFileUtils.HandleExpiredTrial()
                ' The same pool building is repeated for the alternative groups into data1, so the
                ' two configurations keep separate pools.
                Call MixtureSimulator.AdjustMeanToTarget(masterCount, groups1(groupIndex), values)
                For itemIndex = 1 To masterCount
                    data1(groupIndex, itemIndex) = values(itemIndex)
                Next itemIndex
            Next groupIndex
        End If

    End Sub

    Public Sub RunSimulationTrials(ByRef data0 As Double(,), ByRef data1 As Double(,),
                                   ByRef sim As PairwiseComparison.PASSM1SimType, ByRef design As WinRatioTypes.Pass1WaySimType,
                                   ByRef groups0 As PairwiseComparison.SimDataType(), ByRef groups1 As PairwiseComparison.SimDataType(), ByRef panel As Pass2023.PanelFrm)

        Dim trial As Integer
        Dim itemIndex As Integer
        Dim sampleSize As Integer
        Dim groupIndex As Integer
        Dim value As Double
        Dim masterCount As Integer
        Dim pick As Integer
        Dim trialCount As Integer

        ' Four counters per test hold valid and accepted statistics under the alternative (data1)
        ' and the null (data0), indexed 0..NumTests-1.
        Dim altAccept_Count(design.NumTests - 1) As Integer
        Dim nullAccept_Count(design.NumTests - 1) As Integer
        Dim altValid_Count(design.NumTests - 1) As Integer
        Dim nullValid_Count(design.NumTests - 1) As Integer

        ReDim sim.H.AlphaTrial(design.NumTests - 1)
        ReDim sim.H.BetaTrial(design.NumTests - 1)
        ReDim sim.H.PowerTrial(design.NumTests - 1)

        ' Setup Simulation loop
        groups0(1).NCnt = 0
        ' masterCount decides, on every trial, whether samples are simulated fresh (zero) or
        ' resampled from the pools built by PrepareSimulationGroups.
        masterCount = groups0(1).NMaster

        Dim groupText As String
        Dim cs0 As Double
        Dim fratio0 As Double
        Dim welchStat As Double
        Dim cs0Alt As Double
        Dim testIndex As Integer
        Dim vobs As Double
        Dim values As Double()

        'To initiate mean and SD to 0
        Dim sampleData0(design.NGroups, CInt(sim.MaxN)) As Double
        ' Each row holds one group's current sample in columns 1..N(group). The arrays are reused
        ' each trial, and the test routines receive sim.N to know how many columns count.
        Dim sampleData1(design.NGroups, CInt(sim.MaxN)) As Double
        ' The running totals across trials are cleared before the loop, since they are accumulated
        ' in place.
        For groupIndex = 1 To design.NGroups
            With groups0(groupIndex)
                .MeanT = 0
                .SumT = 0
                .CntT = 0
                .SST = 0
            End With
            With groups1(groupIndex)
                .MeanT = 0
                .SumT = 0
                .CntT = 0
                .SST = 0
            End With
        Next groupIndex
        ' The trial count comes from groups0(1).N, not from design.
        For trial = 1 To groups0(1).N
            ' Progress with the per-group sizes is written to the notes panel every 50 trials.
            If (trial Mod 50) = 0 Then
                groupText = ""
                For groupIndex = 1 To design.NGroups
                    groupText = groupText & StringTable.GetResourceString(2387151) & groupIndex & StringTable.GetResourceString(114738) & sim.N(groupIndex)
                Next groupIndex
                RtfFormatting.AppendText(panel.RichTextBox_Notes, StringTable.GetResourceString(2005450) & trial & StringTable.GetResourceString(71072) & groups0(1).N & StringTable.GetResourceString(830184) & groupText)
                DataFileUtils.HandleExpiredTrial()
            End If

            'read or simulate data
            If masterCount = 0 Then
                For groupIndex = 1 To design.NGroups
                    sampleSize = CInt(sim.N(groupIndex))

                    ' ComputeMeanData returns sampleSize fresh values for this null group.
                    Call MixtureSimulator.ComputeMeanData(sampleSize, groups0(groupIndex), values)
                    With groups0(groupIndex)
                        .MeanData = 0
                        .SDData = 0
                        For itemIndex = 1 To sampleSize
                            value = values(itemIndex)
                            sampleData0(groupIndex, itemIndex) = value
                            ' MeanData and SDData are used as a running sum and a sum of squares
                            ' here, not yet as a mean or SD.
                            .MeanData = .MeanData + value
                            .SDData = .SDData + value * value
                        Next itemIndex
                    End With
                    Call MixtureSimulator.ComputeMeanData(sampleSize, groups1(groupIndex), values)
                    With groups1(groupIndex)
                        .MeanData = 0
                        .SDData = 0
                        For itemIndex = 1 To sampleSize
                            value = values(itemIndex)
                            sampleData1(groupIndex, itemIndex) = value
                            .MeanData = .MeanData + value
                            .SDData = .SDData + value * value
                        Next itemIndex
                    End With
                Next groupIndex
            Else

                ' Read Resampled data
                For groupIndex = 1 To design.NGroups
                    sampleSize = CInt(sim.N(groupIndex))
                    With groups0(groupIndex)
                        .MeanData = 0
                        .SDData = 0
                        For itemIndex = 1 To sampleSize
                            ' Items are drawn uniformly from 1..masterCount with replacement, so
                            ' one pool value can appear several times in a sample.
                            pick = RandomSource.RandomInteger(1, masterCount)
                            value = data0(groupIndex, pick)
                            sampleData0(groupIndex, itemIndex) = value
                            .MeanData = .MeanData + value
                            .SDData = .SDData + value * value
                        Next itemIndex
                    End With
                    With groups1(groupIndex)
                        .MeanData = 0
                        .SDData = 0
                        For itemIndex = 1 To sampleSize
                            pick = RandomSource.RandomInteger(1, masterCount)
                            value = data1(groupIndex, pick)
                            sampleData1(groupIndex, itemIndex) = value
                            .MeanData = .MeanData + value
                            .SDData = .SDData + value * value
                        Next itemIndex
                    End With
                Next groupIndex
            End If

            For groupIndex = 1 To design.NGroups
                With groups0(groupIndex)
                    ' SumT, CntT and SST collect the sum, count and sum of squares over all trials
                    ' for ComputeGroupStats. MeanT collects each trial's sample mean (sum / N).
                    .SumT = .SumT + .MeanData
                    .CntT = .CntT + sim.N(groupIndex)
                    .SST = .SST + .SDData
                    vobs = .MeanData / CDbl(sim.N(groupIndex))
                    .MeanT = .MeanT + vobs
                End With
                With groups1(groupIndex)
                    .SumT = .SumT + .MeanData
                    .CntT = .CntT + sim.N(groupIndex)
                    .SST = .SST + .SDData
                    vobs = .MeanData / CDbl(sim.N(groupIndex))
                    .MeanT = .MeanT + vobs
                End With
            Next groupIndex
            ' NCnt counts completed trials, and it is the divisor for the averages after the loop.
            groups0(1).NCnt = groups0(1).NCnt + 1

            ' Given a resample and CS0, reject or not ?
            For testIndex = 0 To design.NumTests - 1
                ' Inactive tests are skipped, so their counters stay zero and their results end as
                ' the sentinel.
                If design.TestActive(testIndex) = 0 Then
                Else
                    Select Case testIndex

                        Case 0
                            ' For each test, the alternative sample is scored first and then the
                            ' null sample. A sentinel statistic is left out of both the valid and
                            ' the accepted counts, and a statistic below its critical value counts
                            ' as acceptance.
                            Call ProbabilityCalculator.ComputeCS0Statistic(design.NGroups, sampleData1, sim.N, cs0)
                            If cs0 <> -1.7E+308 Then
                                altValid_Count(testIndex) += 1
                                If cs0 < sim.CS0 Then altAccept_Count(testIndex) += 1
                            End If

                            Call ProbabilityCalculator.ComputeCS0Statistic(design.NGroups, sampleData0, sim.N, cs0)
                            If cs0 <> -1.7E+308 Then
                                nullValid_Count(testIndex) += 1
                                If cs0 < sim.CS0 Then nullAccept_Count(testIndex) += 1
                            End If

                        ' Compute the F statistic (fratio0)
                        Case 1

                            Call ProbabilityCalculator.ComputeFRatioStatistic(design.NGroups, sampleData1, sim.N, fratio0)
                            If fratio0 <> -1.7E+308 Then
                                altValid_Count(testIndex) += 1
                                If fratio0 < sim.FRatio0 Then
                                    altAccept_Count(testIndex) += 1
                                End If
                            End If

                            Call ProbabilityCalculator.ComputeFRatioStatistic(design.NGroups, sampleData0, sim.N, fratio0)
                            If fratio0 <> -1.7E+308 Then
                                nullValid_Count(testIndex) += 1
                                If fratio0 < sim.FRatio0 Then nullAccept_Count(testIndex) += 1
                            End If
                        Case 2

                            ' The Welch statistic is checked against the same FRatio0 bound as the
                            ' F test.
                            Call ProbabilityCalculator.ComputeWelchStatistic(design.NGroups, sampleData1, sim.N, welchStat)
                            If welchStat <> -1.7E+308 Then
                                altValid_Count(testIndex) += 1
                                If welchStat < sim.FRatio0 Then altAccept_Count(testIndex) += 1
                            End If

                            Call ProbabilityCalculator.ComputeWelchStatistic(design.NGroups, sampleData0, sim.N, welchStat)
                            If welchStat <> -1.7E+308 Then
                                nullValid_Count(testIndex) += 1
                                If welchStat < sim.FRatio0 Then
                                    nullAccept_Count(testIndex) += 1
                                End If
                            End If
                        Case 3

                            ' Test 3 uses the alternative CS0 statistic but the same CS0 critical
                            ' value as test 0.
                            Call ProbabilityCalculator.ComputeCS0StatisticAlt(design.NGroups, sampleData1, sim.N, cs0Alt)
                            If cs0Alt <> -1.7E+308 Then
                                altValid_Count(testIndex) += 1
                                If cs0Alt < sim.CS0 Then altAccept_Count(testIndex) += 1
                            End If

                            Call ProbabilityCalculator.ComputeCS0StatisticAlt(design.NGroups, sampleData0, sim.N, cs0Alt)
                            If cs0Alt <> -1.7E+308 Then
                                nullValid_Count(testIndex) += 1
                                If cs0Alt < sim.CS0 Then nullAccept_Count(testIndex) += 1
                            End If
                    End Select
                End If
            Next testIndex
        Next trial

        ' With no completed trials, for example when groups0(1).N is below 1, every result is set
        ' to the sentinel in the Else branch.
        If groups0(1).NCnt > 0 Then

            'Calculate means over simulations
            groups0(0).NCnt = groups0(1).NCnt
            trialCount = groups0(1).NCnt
            For groupIndex = 1 To design.NGroups
                groups0(groupIndex).NCnt = trialCount
                groups1(groupIndex).NCnt = trialCount
                ' MeanT becomes the average of the per-trial sample means.
                groups0(groupIndex).MeanT = groups0(groupIndex).MeanT / CDbl(trialCount)
                groups1(groupIndex).MeanT = groups1(groupIndex).MeanT / CDbl(trialCount)
            Next groupIndex

            'Calculate Standard errors over simulations
            Call PowerSimulator2.ComputeGroupStats(design.NGroups, groups0)
            Call PowerSimulator2.ComputeGroupStats(design.NGroups, groups1)
            Call PowerSimulator2.ComputeGroupSpread(design.NGroups, groups0)
            Call PowerSimulator2.ComputeGroupSpread(design.NGroups, groups1)
            For testIndex = 0 To design.NumTests - 1

                If altValid_Count(testIndex) > 0 Then
                    ' Beta is the share of valid alternative trials that failed to reject, and
                    ' power is its complement. For example, 200 acceptances out of 1000 valid
                    ' trials give beta 0.2 and power 0.8.
                    sim.H.BetaTrial(testIndex) = altAccept_Count(testIndex) / altValid_Count(testIndex)
                    sim.H.PowerTrial(testIndex) = 1 - sim.H.BetaTrial(testIndex)
                Else
                    ' With no valid alternative statistic, beta and power are undefined and marked
                    ' with the sentinel.
                    sim.H.BetaTrial(testIndex) = -1.7E+308
                    sim.H.PowerTrial(testIndex) = -1.7E+308
                End If
                If nullValid_Count(testIndex) > 0 Then
                    ' Alpha is the share of valid null trials that rejected. For example, 950
                    ' acceptances out of 1000 give 0.05.
                    sim.H.AlphaTrial(testIndex) = 1 - nullAccept_Count(testIndex) / nullValid_Count(testIndex)
                Else
                    sim.H.AlphaTrial(testIndex) = -1.7E+308
                End If
            Next testIndex
        Else
            For testIndex = 0 To design.NumTests - 1
                sim.H.BetaTrial(testIndex) = -1.7E+308
                sim.H.PowerTrial(testIndex) = -1.7E+308
                sim.H.AlphaTrial(testIndex) = -1.7E+308
            Next testIndex
        End If
    End Sub

End Module
