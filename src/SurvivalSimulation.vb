Module SurvivalSimulation
    Sub RunSimulation(ByRef group1Dist As WinRatioTypes.RandSurvivalType, ByRef group2AltDist As WinRatioTypes.RandSurvivalType, ByRef group2NullDist As WinRatioTypes.RandSurvivalType, ByRef simSetup As PairwiseComparison.PASSSurv2SimType, ByRef simSeq As WinRatioTypes.PassTSimSeqType, ByRef seqParms As WinRatioTypes.SequentialParmsType, ByRef alphaDivisor As Double, ByRef nullSummary() As WinRatioTypes.SurvivalSimSummary, ByRef altSummary() As WinRatioTypes.SurvivalSimSummary, ByRef panel As Pass2023.PanelFrm)

        Dim accrualTime, randomDraw, trialValue, followUpTime, mean1, mean2 As Double
        Dim look As Integer
        Dim negativeDirection As Boolean
        Dim optionFlag As Boolean = False
        Dim sim As Integer
        Dim loss1, loss2 As Double
        Dim sampleSize1, sampleSize2 As Integer
        Dim testCounts3(), testCounts4() As Integer
        Dim nMaster As Integer
        Dim testCounts1(simSeq.NumTests - 1) As Integer
        Dim testCounts2(simSeq.NumTests - 1) As Integer
        ReDim testCounts3(simSeq.NumTests - 1)
        ReDim testCounts4(simSeq.NumTests - 1)
        ' These per-test result arrays are reallocated on every run, which discards earlier
        ' results.
        simSetup.H.AlphaTrial = New Double(simSeq.NumTests - 1) {}
        simSetup.H.BetaTrial = New Double(simSeq.NumTests - 1) {}
        simSetup.H.PowerTrial = New Double(simSeq.NumTests - 1) {}
        sampleSize1 = CInt(simSetup.N1)
        sampleSize2 = CInt(simSetup.N2)
        Dim pExponent As Double = simSeq.pexponent
        Dim qExponent As Double = simSeq.qexponent
        mean1 = simSetup.Mean1
        mean2 = simSetup.Mean2
        loss1 = simSetup.Loss1
        loss2 = simSetup.Loss2
        accrualTime = simSetup.AccrualTime
        Dim nullTrialSummary, altTrialSummary As WinRatioTypes.forSurvivalSimSummary
        Dim totalTime As Double = simSetup.TotalTime
        followUpTime = totalTime - accrualTime
        simSeq.Sim(1).NCnt = 0
        nMaster = simSeq.Sim(1).NMaster
        ' Statistic matrices are indexed (look, simulation). Cells whose statistic comes back as
        ' the -1.7E+308 sentinel are never written and keep 0.
        Dim nullStats(seqParms.NumLooks, simSeq.Sim(0).N) As Double
        Dim altStats(seqParms.NumLooks, simSeq.Sim(0).N) As Double

        ReDim seqParms.TimeSubs(seqParms.NumLooks)
        Dim statValue As Double
        Dim group1NullTimes(), group1AltTimes(), group2NullTimes(), group2AltTimes() As WinRatioTypes.SurvivalType
        ' Interim looks fall at fixed fractions of total time; e.g. Props(1) = 0.5 with TotalTime
        ' 36 puts look 1 at 18. The final look is pinned to TotalTime exactly.
        For look = 1 To seqParms.NumLooks - 1
            seqParms.TimeSubs(look) = seqParms.Props(look) * totalTime
        Next
        seqParms.TimeSubs(seqParms.NumLooks) = simSetup.TotalTime
        ' The summaries hold running sums until the averaging pass below, so they must start at
        ' zero.
        For look = 1 To seqParms.NumLooks
            nullSummary(look).N1used = 0.0#
            nullSummary(look).N2used = 0.0#
            nullSummary(look).Events1 = 0.0#
            nullSummary(look).Events2 = 0.0#
            nullSummary(look).CumTime1 = 0.0#
            nullSummary(look).CumTime2 = 0.0#
            altSummary(look).N1used = 0.0#
            altSummary(look).N2used = 0.0#
            altSummary(look).Events1 = 0.0#
            altSummary(look).Events2 = 0.0#
            altSummary(look).CumTime1 = 0.0#
            altSummary(look).CumTime2 = 0.0#
        Next
        For sim = 1 To simSeq.Sim(1).N
            ' On every 50th simulation, a progress line is appended to the panel's notes and
            ' DataFileUtils.HandleExpiredTrial is called.
            If sim Mod 50 = 0 Then
                RtfFormatting.AppendText(panel.RichTextBox_Notes, StringTable.GetResourceString(2005450) & sim & StringTable.GetResourceString(71072) & simSeq.Sim(1).N & StringTable.GetResourceString(2005473) & sampleSize1 & StringTable.GetResourceString(117095) & sampleSize2)
                DataFileUtils.HandleExpiredTrial()
            End If
            ' Group 1 is drawn twice from the same distribution, so the null and alternative
            ' trials use independent samples. Group 2 switches between its null and alternative
            ' distributions.
            TrialSimulator.RandNonExponential(sampleSize1, group1Dist, group1NullTimes)
            TrialSimulator.RandNonExponential(sampleSize1, group1Dist, group1AltTimes)
            TrialSimulator.RandNonExponential(sampleSize2, group2NullDist, group2NullTimes)
            TrialSimulator.RandNonExponential(sampleSize2, group2AltDist, group2AltTimes)
            simSeq.Sim(1).NCnt = simSeq.Sim(1).NCnt + 1
            ' The same drawn times are reused at every look; only the analysis time
            ' seqParms.TimeSubs(look) changes.
            For look = 1 To seqParms.NumLooks

                TrialSimulator.SurvivalSimForOneTrial(accrualTime, totalTime, sampleSize1, sampleSize2, simSeq.TestType, seqParms.TimeSubs(look), trialValue, group1NullTimes, group2NullTimes, simSeq.AltHypo, statValue, nullTrialSummary, randomDraw, pExponent, qExponent)
                nullSummary(look).N1used = nullSummary(look).N1used + nullTrialSummary.N1used
                nullSummary(look).N2used = nullSummary(look).N2used + nullTrialSummary.N2used
                nullSummary(look).Events1 = nullSummary(look).Events1 + nullTrialSummary.Events1
                nullSummary(look).Events2 = nullSummary(look).Events2 + nullTrialSummary.Events2
                nullSummary(look).CumTime1 = nullSummary(look).CumTime1 + nullTrialSummary.CumTime1
                nullSummary(look).CumTime2 = nullSummary(look).CumTime2 + nullTrialSummary.CumTime2
                If statValue <> -1.7E+308 Then
                    nullStats(look, sim) = statValue
                End If
            Next

            For look = 1 To seqParms.NumLooks
                TrialSimulator.SurvivalSimForOneTrial(accrualTime, totalTime, sampleSize1, sampleSize2, simSeq.TestType, seqParms.TimeSubs(look), trialValue, group1AltTimes, group2AltTimes, simSeq.AltHypo, statValue, altTrialSummary, randomDraw, pExponent, qExponent)
                altSummary(look).N1used = altSummary(look).N1used + altTrialSummary.N1used
                altSummary(look).N2used = altSummary(look).N2used + altTrialSummary.N2used
                altSummary(look).Events1 = altSummary(look).Events1 + altTrialSummary.Events1
                altSummary(look).Events2 = altSummary(look).Events2 + altTrialSummary.Events2
                altSummary(look).CumTime1 = altSummary(look).CumTime1 + altTrialSummary.CumTime1
                altSummary(look).CumTime2 = altSummary(look).CumTime2 + altTrialSummary.CumTime2
                If statValue <> -1.7E+308 Then
                    altStats(look, sim) = statValue
                End If
            Next

        Next

        ' Dividing by the simulation count turns the sums into per-trial means; e.g. 4000 events
        ' over 200 simulations gives 20.
        For look = 1 To seqParms.NumLooks
            nullSummary(look).N1used = nullSummary(look).N1used / simSeq.Sim(1).N
            nullSummary(look).N2used = nullSummary(look).N2used / simSeq.Sim(1).N
            nullSummary(look).Events1 = nullSummary(look).Events1 / simSeq.Sim(1).N
            nullSummary(look).Events2 = nullSummary(look).Events2 / simSeq.Sim(1).N
            nullSummary(look).CumTime1 = nullSummary(look).CumTime1 / simSeq.Sim(1).N
            nullSummary(look).CumTime2 = nullSummary(look).CumTime2 / simSeq.Sim(1).N
            altSummary(look).N1used = altSummary(look).N1used / simSeq.Sim(1).N
            altSummary(look).N2used = altSummary(look).N2used / simSeq.Sim(1).N
            altSummary(look).Events1 = altSummary(look).Events1 / simSeq.Sim(1).N
            altSummary(look).Events2 = altSummary(look).Events2 / simSeq.Sim(1).N
            altSummary(look).CumTime1 = altSummary(look).CumTime1 / simSeq.Sim(1).N
            altSummary(look).CumTime2 = altSummary(look).CumTime2 / simSeq.Sim(1).N
        Next
        ' The sign of D0 sets the direction passed to the alpha and power calculations.
        If simSetup.D0 < 0.0# Then
            negativeDirection = True
        Else
            negativeDirection = False
        End If
        ' InitAlphaSpending must run first, because InitBoundaries reads the Alphab(1) value it
        ' sets.
        InitAlphaSpending(simSetup.Alpha, alphaDivisor, seqParms)
        InitBoundaries(simSeq, seqParms)
        SequentialBoundaryCalc.ComputeAlphaSpent2(nullStats, simSeq, seqParms, negativeDirection, optionFlag)
        SequentialBoundaryCalc.ComputePowerSpending(altStats, simSeq, seqParms, negativeDirection, optionFlag)
        ' Scans backward past sentinel entries and takes cumulative power from the last look that
        ' has a value.
        For look = seqParms.NumLooks To 1 Step -1
            If seqParms.PowerCum(look) <> -1.7E+308 Then
                simSetup.H.PowerTrial(simSeq.TestType) = seqParms.PowerCum(look)
                Exit For
            End If
        Next
        ' Beta is 1 - power, and the sentinel is carried through unchanged.
        If simSetup.H.PowerTrial(simSeq.TestType) = -1.7E+308 Then
            simSetup.H.BetaTrial(simSeq.TestType) = -1.7E+308
        Else
            simSetup.H.BetaTrial(simSeq.TestType) = 1.0# - simSetup.H.PowerTrial(simSeq.TestType)
        End If
        ' Cumulative alpha is taken the same way, from the last look whose value is not the
        ' sentinel.
        For look = seqParms.NumLooks To 1 Step -1
            If seqParms.AlphaSpentCum(look) <> -1.7E+308 Then
                simSetup.H.AlphaTrial(simSeq.TestType) = seqParms.AlphaSpentCum(look)
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Sets the first look's incremental and cumulative alpha to alpha/alphaDivisor, e.g. 0.05/2 =
    ''' 0.025. ReDim leaves each array with indices 0 and 1 and drops its previous contents.
    ''' </summary>
    Sub InitAlphaSpending(ByRef alpha As Double, ByRef alphaDivisor As Double, ByRef seqParms As WinRatioTypes.SequentialParmsType)
        Dim alphaPerLook As Double = alpha / alphaDivisor
        ReDim seqParms.AlphabCum(1)
        ReDim seqParms.Alphab(1)
        seqParms.AlphabCum(1) = alphaPerLook
        seqParms.Alphab(1) = alphaPerLook
    End Sub

    ''' <summary>
    ''' Resizes the boundary and power arrays to indices 0..NumLooks, which clears them, and fills
    ''' only Zb(1) from DistributionFunctions.InverseNormalNewtonRefined.
    ''' </summary>
    Sub InitBoundaries(ByRef simSeq As WinRatioTypes.PassTSimSeqType, ByRef seqParms As WinRatioTypes.SequentialParmsType)
        ReDim seqParms.Zb(seqParms.NumLooks)
        ReDim seqParms.ZbL(seqParms.NumLooks)
        ReDim seqParms.ZbU(seqParms.NumLooks)
        ReDim seqParms.ZbActualCL(seqParms.NumLooks)
        ReDim seqParms.PowerInc(seqParms.NumLooks)
        ' AltHypo 2 takes the quantile at Alphab(1), the lower tail. AltHypo 1 and any other value
        ' take it at 1 - Alphab(1), the upper tail.
        Select Case simSeq.AltHypo
            Case 1
                seqParms.Zb(1) = DistributionFunctions.InverseNormalNewtonRefined(1.0# - seqParms.Alphab(1))
            Case 2
                seqParms.Zb(1) = DistributionFunctions.InverseNormalNewtonRefined(seqParms.Alphab(1))
            Case Else
                seqParms.Zb(1) = DistributionFunctions.InverseNormalNewtonRefined(1.0# - seqParms.Alphab(1))
        End Select
    End Sub
End Module
