' Runs a Monte Carlo simulation of a two-group comparison from the current look onward, then
' builds, for every look, a row of formatted sample sizes, z thresholds and the simulated share of
' runs crossing each threshold. Each run draws one normal sample per group at the final-look size,
' and every later look reuses a prefix of those draws, so the z statistics of one run are nested
' across looks. The crossing counts become per-look shares, which feed the running total in
' totalSpent, the last-look share in finalSpent and the expected sizes expectedN1 and expectedN2.
' All of these return through ByRef arguments together with the results grid. looks(0).GSDesign
' chooses which thresholds are shown and counted, and countMode chooses between counting each look
' on its own and counting only a run's first crossing.
Partial Module BoundaryReport2
    ''' <summary>
    ''' looks(currentLook) supplies the planned sizes, the stored Z values and the threshold sets
    ''' BE, BH, BFE and BFH. looks(0) supplies design-wide settings: GSDesign, AlternativeHypo, the
    ''' Binding flags, NumDels and the Del entries. Designs 2, 5 and 8 write 2 into
    ''' looks(0).AlternativeHypo, and that change stays in the caller's array. expectedN1 and
    ''' expectedN2 are only added to, so their incoming values become part of the result. totalSpent
    ''' is reset here, and finalSpent is written only at the last look.
    ''' </summary>
    Private Sub ComputeStoppingBoundaries(ByRef underAlternative As Integer, ByRef currentLook As Integer, ByRef numLooks As Integer, _
     ByRef looks() As DesignModel.LookType, ByRef unusedOption As Integer, ByRef totalSpent As Double, ByRef finalSpent As Double, _
      ByRef expectedN1 As Double, ByRef expectedN2 As Double, ByRef numSims As Integer, ByRef panel As Pass2023.PanelFrm, _
       ByRef means As DesignModel.GSMeanType, ByRef countMode As Integer, ByRef boundScale As Double, _
       ByRef spentFormat As String, ByRef boundFormat As String, ByRef zFormat As String, ByRef nFormat As String, ByRef results(,) As Object, _
       ByRef rulers() As PanelObjects.RulerType, ByRef heSettings As PanelObjects.HeType)

        ' Per-run flags indexed 1 to numSims. A flag is 0 while the run is open and 1 once it has
        ' been counted at some look. In first-crossing mode a flagged run is skipped at every
        ' later look.
        Dim stopped() As Integer
        ' A second flag set, read only by designs 2 and 3. It lets a run be counted once against
        ' BE and once against BH, possibly at different looks.
        Dim harmStopped() As Integer
        Dim stdErr As Double
        Dim extraFlags1() As Integer
        Dim extraFlags2() As Integer
        ' Per-look crossing counters. Each is reset to 0 at the start of every look after
        ' currentLook and then divided by numSims to give a share.
        Dim effCount As Integer
        Dim harmCount As Integer
        Dim futEffCount As Integer
        Dim futHarmCount As Integer
        Dim crossed As Integer
        Dim idx1 As Integer
        Dim idx2 As Integer
        Dim reportDelta As Integer
        Dim deltaIndex As Integer
        Dim sim As Integer
        Dim obs1 As Integer
        Dim obs2 As Integer
        Dim stageOffset As Integer
        Dim spentAlpha As Object
        Dim simIndex As Integer
        Dim sumIdx1 As Integer
        Dim sumIdx2 As Integer
        Dim meanDiff As Double
        Dim maxN1 As Integer
        ' Group-1 size at the final look, rounded by MathHelper.RoundSampleSize. It sets the
        ' length of each simulated group-1 sample, so the rounded size of every earlier look must
        ' not exceed it, or the prefix sums below would index past the array.
        Dim n1Final As Integer = MathHelper.RoundSampleSize(looks(currentLook).N1(numLooks))
        Dim n1Stage As Integer
        Dim maxN2 As Integer
        Dim n2Final As Integer = MathHelper.RoundSampleSize(looks(currentLook).N2(numLooks))
        ' maxN1 and maxN2 come from the observed counts M1.N and M2.N. They size x1Values and
        ' x2Values, which hold observations in indexes 1 to maxN; index 0 is left at 0.
        maxN1 = CInt(looks(currentLook).M1.N)
        maxN2 = CInt(looks(currentLook).M2.N)
        Dim n2Stage As Integer
        Dim row() As Object
        Dim sd1 As Double
        Dim sd2 As Double
        ' Per-look shares indexed by look, 0 to numLooks. Entries for looks up to currentLook are
        ' never written, so they stay 0 and add nothing to totalSpent or to the expected sizes.
        Dim effProb(), harmProb(), futEffProb(), futHarmProb() As Double
        ' Simulated z statistics indexed by Del entry, then by look offset after currentLook, then
        ' by simulation number.
        Dim zStats(,,) As Double
        Dim variance As Double
        Dim mean1 As Double
        Dim x1Values(maxN1) As Double
        Dim sample1() As Double
        Dim mean2 As Double
        Dim x2Values(maxN2) As Double
        Dim sample2() As Double
        Dim zValue As Double
        Dim stage As Integer
        Dim prefix As String
        Dim col As Integer

        For idx1 = 1 To maxN1
            x1Values(idx1) = looks(currentLook).X1(idx1)
        Next
        For idx2 = 1 To maxN2
            x2Values(idx2) = looks(currentLook).X2(idx2)
        Next
        ' zStats gets one slot per Del entry (0 to looks(0).NumDels), per look offset (0 to
        ' numLooks - currentLook) and per run (0 to numSims). Offset 0 and run 0 stay empty
        ' because both loops start at 1. For example, currentLook 2 and numLooks 5 give offsets 1
        ' to 3, which stand for looks 3, 4 and 5.
        ReDim zStats(looks(0).NumDels, numLooks - currentLook, numSims)
        ' Only the slice for Del entry 1 is simulated, and reportDelta below reads that same
        ' slice. The M1 and M2 of looks(0).Del(1) supply the group centres for every run.
        deltaIndex = 1
        ' Each pass produces one complete run: two samples at final-look size, and from them the z
        ' statistic at every look after currentLook.
        For simIndex = 1 To numSims
            ' A progress line goes to the panel's notes box once every 1000 runs, so a numSims
            ' below 1000 writes no progress at all.
            If (simIndex Mod 1000 = 0) Then
                RtfFormatting.AppendText(panel.RichTextBox_Notes, "Completed " & simIndex.ToString & "/" & numSims.ToString & " Simulations")
            End If
            ' Both samples are reallocated for each run, with data in indexes 1 upward. No draw
            ' from the previous run can leak into this one.
            ReDim sample1(n1Final)
            ReDim sample2(n2Final)

            For obs1 = 1 To n1Final
                ' When underAlternative is 0, group 1 is centred on the Del entry's M2, the same
                ' centre as group 2, so both groups share a mean. Any other value centres group 1
                ' on M1. Each draw is NextNormal(1) scaled by Sigma1(0) and then shifted by that
                ' centre.
                If underAlternative = 0 Then
                    sample1(obs1) = MixtureSimulator.NextNormal(1) * means.Sigma1(0) + looks(0).Del(deltaIndex).M2
                Else
                    sample1(obs1) = MixtureSimulator.NextNormal(1) * means.Sigma1(0) + looks(0).Del(deltaIndex).M1
                End If
            Next
            ' Group 2 is always centred on M2 and scaled by Sigma2(0), whatever underAlternative
            ' is.
            For obs2 = 1 To n2Final
                sample2(obs2) = MixtureSimulator.NextNormal(1) * means.Sigma2(0) + looks(0).Del(deltaIndex).M2
            Next

            ' Walks the looks after currentLook. stageOffset 1 is look currentLook + 1, and the
            ' reporting loop later recovers the same offset as stage - currentLook when it reads
            ' zStats.
            For stageOffset = 1 To numLooks - currentLook

                ' Look sizes come from the planned N1 and N2 of the current look entry, rounded
                ' the same way as the final sizes so that the prefixes line up.
                n1Stage = MathHelper.RoundSampleSize(looks(currentLook).N1(currentLook + stageOffset))
                n2Stage = MathHelper.RoundSampleSize(looks(currentLook).N2(currentLook + stageOffset))

                ' The look mean uses only the first n1Stage draws of the run, so a later look
                ' extends the earlier data instead of drawing anew. This nesting is what ties the
                ' z values of one run together across looks.
                mean1 = 0
                For sumIdx1 = 1 To n1Stage
                    mean1 = mean1 + sample1(sumIdx1)
                Next
                mean1 = mean1 / n1Stage
                mean2 = 0
                For sumIdx2 = 1 To n2Stage
                    mean2 = mean2 + sample2(sumIdx2)
                Next
                mean2 = mean2 / n2Stage
                sd1 = means.Sigma1(0) ' scalar, SIGMA1
                sd2 = means.Sigma2(0) ' scalar, SIGMA2 (not sigma squared)
                meanDiff = mean1 - mean2
                If n1Stage > 0 And n2Stage > 0 Then
                    ' The variance of the mean difference uses the fixed standard deviations, not
                    ' the sample ones. With sd1 = sd2 = 2 and 50 per group, 4/50 + 4/50 = 0.16, so
                    ' stdErr is 0.4. The guard skips this update when either look size is 0.
                    variance = sd1 * sd1 / n1Stage + sd2 * sd2 / n2Stage
                    stdErr = System.Math.Sqrt(System.Math.Abs(variance))
                End If
                ' Continuing the example, a mean difference of 1.0 gives z = 1.0 / 0.4 = 2.5. The
                ' sign follows group 1 minus group 2, and the upward and downward threshold tests
                ' below depend on that sign.
                zValue = meanDiff / stdErr
                zStats(deltaIndex, stageOffset, simIndex) = zValue
            Next
        Next

        ' CONSTRUCT EMPIRICAL BOUNDARY FROM SIMULATIONS
        ' -------------------------------------------
        ' THIS PROCEDURE ANALYZES EACH STAGE AT A TIME
        '

        looks(currentLook).BE.LoSpentCum(0) = 0.0

        spentAlpha = MathHelper.LookRange(currentLook, numLooks - 1)

        crossed = 0
        ' Points the reporting loops at the Del slice that the simulation filled. It has to match
        ' deltaIndex, because every other slice of zStats holds only zeros.
        reportDelta = 1
        ' The flag arrays are built only when countMode is 0. The loops that read them run
        ' whenever countMode is not 1, so callers pass 0 or 1.
        If countMode = 0 Then
            ReDim stopped(numSims)
            ReDim harmStopped(numSims) ' numSims IS MAXIMUM NUMBER OF SIMULATIONS
            ReDim extraFlags1(numSims)
            ReDim extraFlags2(numSims)
        End If

        ' Fresh arrays, zero-filled and sized 0 to numLooks, so no share survives from an earlier
        ' call.
        ReDim effProb(numLooks)
        ReDim harmProb(numLooks)
        ReDim futEffProb(numLooks)
        ReDim futHarmProb(numLooks)

        ' totalSpent restarts at 0 and collects whichever per-look shares the design case counts
        ' toward it.
        totalSpent = 0.0
        ' results is rebuilt with rows 0 to numLooks and 21 columns. Row 0 is never filled,
        ' because looks are numbered from 1.
        ReDim results(numLooks, 20)
        For stage = 1 To numLooks
            ' A new row for each look, so columns a design does not use stay Nothing rather than
            ' carrying values over from the previous look.
            ReDim row(20)
            ' Rows for looks still ahead of currentLook get resource string 81221 placed in front
            ' of both sample sizes; looks already passed get no prefix.
            If stage > currentLook Then
                prefix = StringTable.GetResourceString(81221)
            Else
                prefix = ""
            End If
            ' Column layout: 0 is the look number, 1 and 2 are the N1 and N2 sizes, and 3 is the
            ' stored Z. Threshold and share pairs then occupy columns 4-5, 6-7, 8-9 and 10-11,
            ' depending on the design.
            row(0) = stage.ToString
            row(1) = prefix & NumberFormatter.FormatValue(looks(currentLook).N1(stage), nFormat)
            row(2) = prefix & NumberFormatter.FormatValue(looks(currentLook).N2(stage), nFormat)
            ' Column 3 is filled only for looks up to currentLook, and only when
            ' looks(currentLook).Z differs from -1.7E+308. The value shown is looks(stage).Z, and
            ' future looks get an empty string.
            If stage <= currentLook Then
                If looks(currentLook).Z <> -1.7E+308 Then row(3) = NumberFormatter.FormatValue(looks(stage).Z, zFormat)
            Else
                row(3) = ""
            End If
            ' Each design branch fills its own columns and shares. A GSDesign outside 1 to 9
            ' leaves only columns 0 to 3 set and adds nothing to totalSpent or to the expected
            ' sizes.
            Select Case looks(0).GSDesign
                Case 1
                    ' AlternativeHypo 2 tests upward, counting runs whose z exceeds BE.HiBndZ; any
                    ' other value tests downward against BE.LoBndZ. The shown threshold passes
                    ' through DesignModel.FormatBound with boundScale, while the counting compares
                    ' the raw HiBndZ.
                    If looks(0).AlternativeHypo = 2 Then
                        row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.HiBndZ(stage), boundScale), boundFormat)
                        ' Only looks after currentLook are counted, because zStats holds no
                        ' statistics for the current look or earlier ones.
                        If stage > currentLook Then
                            effCount = 0
                            ' countMode 1 counts every run whose z crosses at this look,
                            ' regardless of what it did at earlier looks. Shares from different
                            ' looks can therefore add up to more than 1.
                            If countMode = 1 Then
                                For sim = 1 To numSims
                                    If zStats(reportDelta, stage - currentLook, sim) > looks(currentLook).BE.HiBndZ(stage) Then
                                        effCount = effCount + 1
                                    End If
                                Next sim
                            Else
                                ' Otherwise only open runs are tested, and each crossing flags its
                                ' run. A run then counts at most once, at its first crossing, and
                                ' the shares over all looks add up to at most 1.
                                For sim = 1 To numSims
                                    If stopped(sim) = 0 Then
                                        If zStats(reportDelta, stage - currentLook, sim) > looks(currentLook).BE.HiBndZ(stage) Then
                                            effCount = effCount + 1
                                            stopped(sim) = 1
                                        End If
                                    End If
                                Next sim
                            End If
                            ' The share is taken over all runs, not over the runs still open. For
                            ' example, 250 crossings with numSims = 10000 give 0.025.
                            effProb(stage) = effCount / numSims
                        End If
                    Else
                        row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.LoBndZ(stage), boundScale), boundFormat)
                        If stage > currentLook Then
                            effCount = 0
                            If countMode = 1 Then
                                For sim = 1 To numSims
                                    If zStats(reportDelta, stage - currentLook, sim) < looks(currentLook).BE.LoBndZ(stage) Then
                                        effCount = effCount + 1
                                    End If
                                Next sim
                            Else
                                For sim = 1 To numSims
                                    If stopped(sim) = 0 Then
                                        If zStats(reportDelta, stage - currentLook, sim) < looks(currentLook).BE.LoBndZ(stage) Then
                                            effCount = effCount + 1
                                            stopped(sim) = 1
                                        End If
                                    End If
                                Next sim
                            End If
                            effProb(stage) = effCount / numSims
                        End If
                    End If
                    ' Column 5 holds the share as formatted by FormatSpending, which is also given
                    ' the look number and currentLook.
                    row(5) = FormatSpending(stage, currentLook, effProb(stage), spentFormat)
                    ' Each look adds its planned size weighted by the share stopping there. With
                    ' currentLook 0, suppose N1 is 50 at look 1 with share 0.1 and 100 at look 2
                    ' with share 0.3. The looks add 5 and 30, and the last-look step then adds 100
                    ' × (1 - 0.4) = 60, so expectedN1 grows by 95.
                    expectedN1 = expectedN1 + (looks(currentLook).N1(stage) * effProb(stage))
                    expectedN2 = expectedN2 + (looks(currentLook).N2(stage) * effProb(stage))

                    totalSpent = totalSpent + effProb(stage)
                    ' At the last look, finalSpent takes that look's share alone. The runs that
                    ' never crossed, weight 1 - totalSpent, are charged the full last-look size.
                    If stage = numLooks Then
                        ' CHECK FOR DIFFERENT ALPHA SPENDING BETWEEN SIMULATED AND TARGETED VERSIONS
                        ' Was modified on 11/8/07
                        finalSpent = effProb(stage)
                        expectedN1 = expectedN1 + looks(currentLook).N1(numLooks) * (1# - totalSpent)
                        expectedN2 = expectedN2 + looks(currentLook).N2(numLooks) * (1# - totalSpent)
                    End If
                ' Designs 2 and 3 pair BE with BH thresholds on opposite sides. Design 2 forces
                ' the upward direction by writing 2 into looks(0).AlternativeHypo, and that change
                ' persists after the call.
                Case 2, 3
                    If looks(0).GSDesign = 2 Then
                        looks(0).AlternativeHypo = 2
                    End If
                    If looks(0).AlternativeHypo = 2 Then

                        row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.HiBndZ(stage), boundScale), boundFormat)
                        ' Column 6 shows BH.LoBndZ, the threshold counted into harmCount, and
                        ' column 7 shows that count's share.
                        row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BH.LoBndZ(stage), boundScale), boundFormat)
                        If stage > currentLook Then
                            effCount = 0
                            harmCount = 0
                            ' In per-look mode the ElseIf makes the two counts exclusive within a
                            ' look: a z above BE.HiBndZ is never also tested against BH.LoBndZ.
                            If countMode = 1 Then
                                For sim = 1 To numSims
                                    If zStats(reportDelta, stage - currentLook, sim) > looks(currentLook).BE.HiBndZ(stage) Then
                                        effCount = effCount + 1
                                    ElseIf zStats(reportDelta, stage - currentLook, sim) < looks(currentLook).BH.LoBndZ(stage) Then
                                        harmCount = harmCount + 1
                                    End If
                                Next sim
                            Else
                                ' In first-crossing mode BE uses stopped and BH uses harmStopped,
                                ' so the two are tracked independently. A run flagged by BE at
                                ' look 3 can still add to harmCount at look 4.
                                For sim = 1 To numSims
                                    If stopped(sim) = 0 Then
                                        If zStats(reportDelta, stage - currentLook, sim) > looks(currentLook).BE.HiBndZ(stage) Then
                                            effCount = effCount + 1
                                            stopped(sim) = 1
                                        End If
                                    End If
                                    If harmStopped(sim) = 0 Then
                                        If zStats(reportDelta, stage - currentLook, sim) < looks(currentLook).BH.LoBndZ(stage) Then
                                            harmCount = harmCount + 1
                                            harmStopped(sim) = 1
                                        End If
                                    End If
                                Next sim
                            End If
                            effProb(stage) = effCount / numSims
                            harmProb(stage) = harmCount / numSims
                        End If
                        row(5) = FormatSpending(stage, currentLook, effProb(stage), spentFormat)
                        row(7) = FormatSpending(stage, currentLook, harmProb(stage), spentFormat)
                    Else
                        ' Downward form of designs 2 and 3. BE is tested with LoBndZ and BH with
                        ' HiBndZ, each comparison reversed from the branch above.
                        row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.LoBndZ(stage), boundScale), boundFormat)
                        row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BH.HiBndZ(stage), boundScale), boundFormat)
                        If stage > currentLook Then
                            effCount = 0
                            harmCount = 0
                            If countMode = 1 Then
                                For sim = 1 To numSims
                                    If zStats(reportDelta, stage - currentLook, sim) < looks(currentLook).BE.LoBndZ(stage) Then
                                        effCount = effCount + 1
                                    ElseIf zStats(reportDelta, stage - currentLook, sim) > looks(currentLook).BH.HiBndZ(stage) Then
                                        harmCount = harmCount + 1
                                    End If
                                Next sim
                            Else
                                For sim = 1 To numSims
                                    If stopped(sim) = 0 Then
                                        If zStats(reportDelta, stage - currentLook, sim) < looks(currentLook).BE.LoBndZ(stage) Then
                                            effCount = effCount + 1
                                            stopped(sim) = 1
                                        End If
                                    End If
                                    If harmStopped(sim) = 0 Then
                                        If zStats(reportDelta, stage - currentLook, sim) > looks(currentLook).BH.HiBndZ(stage) Then
                                            harmCount = harmCount + 1
                                            harmStopped(sim) = 1
                                        End If
                                    End If
                                Next sim
                            End If
                            effProb(stage) = effCount / numSims
                            harmProb(stage) = harmCount / numSims
                        End If
                        row(5) = FormatSpending(stage, currentLook, effProb(stage), spentFormat)
                        row(7) = FormatSpending(stage, currentLook, harmProb(stage), spentFormat)
                    End If
                    ' Both shares weight the look size here, and both count toward totalSpent.
                    ' With an eff share of 0.02 and a harm share of 0.01 at a look size of 100,
                    ' expectedN1 gains 3.
                    expectedN1 = expectedN1 + (looks(currentLook).N1(stage) * (effProb(stage) + harmProb(stage)))
                    expectedN2 = expectedN2 + (looks(currentLook).N2(stage) * (effProb(stage) + harmProb(stage)))

                    totalSpent = totalSpent + (effProb(stage) + harmProb(stage))
                    ' The last-look remainder again uses 1 - totalSpent, which here is net of both
                    ' kinds of share.
                    If stage = numLooks Then
                        ' CHECK FOR DIFFERENT ALPHA SPENDING BETWEEN SIMULATED AND TARGETED VERSIONS
                        ' Was modified on 11/8/07
                        finalSpent = effProb(stage) + harmProb(stage)
                        expectedN1 = expectedN1 + looks(currentLook).N1(numLooks) * (1# - totalSpent)
                        expectedN2 = expectedN2 + looks(currentLook).N2(numLooks) * (1# - totalSpent)
                    End If
                ' Design 4 pairs BE with BFE thresholds. The BFE.Binding flag of looks(0) decides
                ' whether a BFE crossing ends a run.
                Case 4
                    If looks(0).AlternativeHypo = 2 Then
                        row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.HiBndZ(stage), boundScale), boundFormat)
                        row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFE.LoBndZ(stage), boundScale), boundFormat)
                        If stage > currentLook Then
                            effCount = 0
                            futEffCount = 0
                            ' Per-look mode ignores Binding. The ElseIf counts a run for BFE only
                            ' when it did not exceed BE at this look.
                            If countMode = 1 Then
                                For sim = 1 To numSims
                                    If zStats(reportDelta, stage - currentLook, sim) > looks(currentLook).BE.HiBndZ(stage) Then
                                        effCount = effCount + 1
                                    ElseIf zStats(reportDelta, stage - currentLook, sim) < looks(currentLook).BFE.LoBndZ(stage) Then
                                        futEffCount = futEffCount + 1
                                    End If
                                Next sim
                            Else
                                For sim = 1 To numSims
                                    If stopped(sim) = 0 Then
                                        If zStats(reportDelta, stage - currentLook, sim) > looks(currentLook).BE.HiBndZ(stage) Then
                                            effCount = effCount + 1
                                            stopped(sim) = 1
                                        End If
                                    End If
                                    ' With Binding 0, a BFE crossing by an open run flags it, so
                                    ' it cannot count toward BE at a later look. BE is tested
                                    ' first at each look, so a run crossing both in one look is
                                    ' counted only for BE.
                                    If looks(0).BFE.Binding = 0 Then
                                        If stopped(sim) = 0 Then
                                            If zStats(reportDelta, stage - currentLook, sim) < looks(currentLook).BFE.LoBndZ(stage) Then
                                                futEffCount = futEffCount + 1
                                                stopped(sim) = 1
                                            End If
                                        End If
                                    Else
                                        ' With any other Binding, the BFE crossing is counted but
                                        ' the run stays open. BE can still count it later, and the
                                        ' same run may add to futEffCount at several looks.
                                        If zStats(reportDelta, stage - currentLook, sim) < looks(currentLook).BFE.LoBndZ(stage) Then
                                            futEffCount = futEffCount + 1
                                        End If
                                    End If
                                Next sim
                            End If
                            effProb(stage) = effCount / numSims
                            futEffProb(stage) = futEffCount / numSims
                        End If
                        row(5) = FormatSpending(stage, currentLook, effProb(stage), spentFormat)
                        row(7) = FormatSpending(stage, currentLook, futEffProb(stage), spentFormat)
                    Else
                        ' Downward form of design 4: BE.LoBndZ and BFE.HiBndZ trade places with
                        ' the thresholds used above.
                        row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.LoBndZ(stage), boundScale), boundFormat)
                        row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFE.HiBndZ(stage), boundScale), boundFormat)
                        If stage > currentLook Then
                            effCount = 0
                            futEffCount = 0
                            If countMode = 1 Then
                                For sim = 1 To numSims
                                    If zStats(reportDelta, stage - currentLook, sim) < looks(currentLook).BE.LoBndZ(stage) Then
                                        effCount = effCount + 1
                                    ElseIf zStats(reportDelta, stage - currentLook, sim) > looks(currentLook).BFE.HiBndZ(stage) Then
                                        futEffCount = futEffCount + 1
                                    End If
                                Next sim
                            Else
                                For sim = 1 To numSims
                                    If stopped(sim) = 0 Then
                                        If zStats(reportDelta, stage - currentLook, sim) < looks(currentLook).BE.LoBndZ(stage) Then
                                            effCount = effCount + 1
                                            stopped(sim) = 1
                                        End If
                                    End If
                                    If looks(0).BFE.Binding = 0 Then
                                        If stopped(sim) = 0 Then
                                            If zStats(reportDelta, stage - currentLook, sim) > looks(currentLook).BFE.HiBndZ(stage) Then
                                                futEffCount = futEffCount + 1
                                                stopped(sim) = 1
                                            End If
                                        End If
                                    Else
                                        If zStats(reportDelta, stage - currentLook, sim) > looks(currentLook).BFE.HiBndZ(stage) Then
                                            futEffCount = futEffCount + 1
                                        End If
                                    End If
                                Next sim
                            End If
                            effProb(stage) = effCount / numSims
                            futEffProb(stage) = futEffCount / numSims
                        End If
                        row(5) = FormatSpending(stage, currentLook, effProb(stage), spentFormat)
                        row(7) = FormatSpending(stage, currentLook, futEffProb(stage), spentFormat)
                    End If
                    ' Binding 0 charges each look for both shares, since both end a run. Otherwise
                    ' only BE crossings end a run, and the BFE share leaves the expected sizes
                    ' unchanged.
                    If looks(0).BFE.Binding = 0 Then
                        expectedN1 = expectedN1 + (looks(currentLook).N1(stage) * (effProb(stage) + futEffProb(stage)))
                        expectedN2 = expectedN2 + (looks(currentLook).N2(stage) * (effProb(stage) + futEffProb(stage)))
                    Else
                        expectedN1 = expectedN1 + (looks(currentLook).N1(stage) * (effProb(stage)))
                        expectedN2 = expectedN2 + (looks(currentLook).N2(stage) * (effProb(stage)))
                    End If
                    ' In designs 4 and 7, only the BE share counts toward totalSpent.
                    totalSpent = totalSpent + (effProb(stage))
                    If stage = numLooks Then
                        ' CHECK FOR DIFFERENT ALPHA SPENDING BETWEEN SIMULATED AND TARGETED VERSIONS
                        ' Was modified on 11/8/07
                        finalSpent = effProb(stage)
                        ' The leftover weight 1 - totalSpent is charged to the last look only when
                        ' Binding is nonzero. With Binding 0 the expected sizes hold only the
                        ' per-look terms.
                        If looks(0).BFE.Binding <> 0 Then
                            expectedN1 = expectedN1 + looks(currentLook).N1(numLooks) * (1# - totalSpent)
                            expectedN2 = expectedN2 + looks(currentLook).N2(numLooks) * (1# - totalSpent)
                        End If
                    End If

                ' Designs 5 and 6 use four thresholds: BE, BFE, BH and BFH. Design 5 forces
                ' AlternativeHypo to 2 in the caller's looks(0).
                Case 5, 6 ' set hypothesis directions appropriately
                    If looks(0).GSDesign = 5 Then
                        looks(0).AlternativeHypo = 2
                    End If
                    If looks(0).AlternativeHypo = 2 Then
                        row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.HiBndZ(stage), boundScale), boundFormat)
                        row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFE.LoBndZ(stage), boundScale), boundFormat)
                        ' Columns 8 and 10 show BH.LoBndZ and BFH.HiBndZ, and their shares go to
                        ' columns 9 and 11.
                        row(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BH.LoBndZ(stage), boundScale), boundFormat)
                        row(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFH.HiBndZ(stage), boundScale), boundFormat)
                        If stage > currentLook Then
                            effCount = 0
                            futEffCount = 0
                            harmCount = 0
                            futHarmCount = 0
                            ' In per-look mode the two pairs are judged separately, first BE
                            ' against BFE and then BH against BFH. Each pair is exclusive through
                            ' its ElseIf, but one run may count once in each pair.
                            If countMode = 1 Then
                                For sim = 1 To numSims
                                    If zStats(reportDelta, stage - currentLook, sim) > looks(currentLook).BE.HiBndZ(stage) Then
                                        effCount = effCount + 1
                                    ElseIf zStats(reportDelta, stage - currentLook, sim) < looks(currentLook).BFE.LoBndZ(stage) Then
                                        futEffCount = futEffCount + 1
                                    End If
                                    If zStats(reportDelta, stage - currentLook, sim) < looks(currentLook).BH.LoBndZ(stage) Then
                                        harmCount = harmCount + 1
                                    ElseIf zStats(reportDelta, stage - currentLook, sim) > looks(currentLook).BFH.HiBndZ(stage) Then
                                        futHarmCount = futHarmCount + 1
                                    End If
                                Next sim
                            Else
                                ' In first-crossing mode all four counts share the single stopped
                                ' flag. Tests run in the order BE, BH, then the BFE/BFH rules, so
                                ' a run that crosses BE is not tested for BH at the same look.
                                For sim = 1 To numSims
                                    If stopped(sim) = 0 Then
                                        If zStats(reportDelta, stage - currentLook, sim) > looks(currentLook).BE.HiBndZ(stage) Then
                                            effCount = effCount + 1
                                            stopped(sim) = 1
                                        End If
                                    End If
                                    ' Because the flag is shared, a run counted for BH here is
                                    ' also excluded from the BFE/BFH rules below and from every
                                    ' later look.
                                    If stopped(sim) = 0 Then
                                        If zStats(reportDelta, stage - currentLook, sim) < looks(currentLook).BH.LoBndZ(stage) Then
                                            harmCount = harmCount + 1
                                            stopped(sim) = 1
                                        End If
                                    End If
                                    ' Runs still open after the BE and BH tests face the BFE/BFH
                                    ' rules, chosen by the Binding pair of looks(0).
                                    If stopped(sim) = 0 Then
                                        ' Both Binding 0: a run adds to futEffCount and
                                        ' futHarmCount and is flagged only when its z lies below
                                        ' BFE.LoBndZ and above BFH.HiBndZ at once. With 0.5 and
                                        ' -0.5, a z of 0.1 counts and stops the run, while a z of
                                        ' 0.8 does neither.
                                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                            If zStats(reportDelta, stage - currentLook, sim) < looks(currentLook).BFE.LoBndZ(stage) And _
                                                 zStats(reportDelta, stage - currentLook, sim) > looks(currentLook).BFH.HiBndZ(stage) Then
                                                futEffCount = futEffCount + 1
                                                futHarmCount = futHarmCount + 1
                                                stopped(sim) = 1
                                            End If
                                        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                            ' BFE 0 and BFH 1: the band test still adds to
                                            ' futEffCount and flags the run. futHarmCount counts
                                            ' every open z above BFH.HiBndZ without flagging.
                                            If zStats(reportDelta, stage - currentLook, sim) < looks(currentLook).BFE.LoBndZ(stage) And _
                                                 zStats(reportDelta, stage - currentLook, sim) > looks(currentLook).BFH.HiBndZ(stage) Then
                                                futEffCount = futEffCount + 1
                                                stopped(sim) = 1
                                            End If
                                            If zStats(reportDelta, stage - currentLook, sim) > looks(currentLook).BFH.HiBndZ(stage) Then
                                                futHarmCount = futHarmCount + 1
                                            End If
                                        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                            ' BFE 1 and BFH 0: every open z below BFE.LoBndZ adds
                                            ' to futEffCount without flagging, and the band test
                                            ' adds to futHarmCount and flags.
                                            If zStats(reportDelta, stage - currentLook, sim) < looks(currentLook).BFE.LoBndZ(stage) Then
                                                futEffCount = futEffCount + 1
                                            End If
                                            If zStats(reportDelta, stage - currentLook, sim) < looks(currentLook).BFE.LoBndZ(stage) And _
                                                   zStats(reportDelta, stage - currentLook, sim) > looks(currentLook).BFH.HiBndZ(stage) Then
                                                futHarmCount = futHarmCount + 1
                                                stopped(sim) = 1
                                            End If
                                        Else
                                            ' Any other Binding pair counts each side on its own
                                            ' and flags nothing, so these runs stay open for BE
                                            ' and BH at later looks.
                                            If zStats(reportDelta, stage - currentLook, sim) < looks(currentLook).BFE.LoBndZ(stage) Then
                                                futEffCount = futEffCount + 1
                                            End If
                                            If zStats(reportDelta, stage - currentLook, sim) > looks(currentLook).BFH.HiBndZ(stage) Then
                                                futHarmCount = futHarmCount + 1
                                            End If
                                        End If
                                    End If
                                Next sim
                            End If
                            ' All four shares are taken over numSims, the full number of runs.
                            effProb(stage) = effCount / numSims
                            futEffProb(stage) = futEffCount / numSims
                            harmProb(stage) = harmCount / numSims
                            futHarmProb(stage) = futHarmCount / numSims
                        End If
                        row(5) = FormatSpending(stage, currentLook, effProb(stage), spentFormat)
                        row(7) = FormatSpending(stage, currentLook, futEffProb(stage), spentFormat)
                        row(9) = FormatSpending(stage, currentLook, harmProb(stage), spentFormat)
                        row(11) = FormatSpending(stage, currentLook, futHarmProb(stage), spentFormat)

                    Else
                        ' Downward form of designs 5 and 6: BE.LoBndZ, BFE.HiBndZ, BH.HiBndZ and
                        ' BFH.LoBndZ, each comparison reversed. The band here is a z above
                        ' BFE.HiBndZ and below BFH.LoBndZ.
                        row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.LoBndZ(stage), boundScale), boundFormat)
                        row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFE.HiBndZ(stage), boundScale), boundFormat)
                        row(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BH.HiBndZ(stage), boundScale), boundFormat)
                        row(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFH.LoBndZ(stage), boundScale), boundFormat)
                        If stage > currentLook Then
                            effCount = 0
                            futEffCount = 0
                            harmCount = 0
                            futHarmCount = 0
                            If countMode = 1 Then
                                For sim = 1 To numSims
                                    If zStats(reportDelta, stage - currentLook, sim) < looks(currentLook).BE.LoBndZ(stage) Then
                                        effCount = effCount + 1
                                    ElseIf zStats(reportDelta, stage - currentLook, sim) > looks(currentLook).BFE.HiBndZ(stage) Then
                                        futEffCount = futEffCount + 1
                                    End If
                                    If zStats(reportDelta, stage - currentLook, sim) > looks(currentLook).BH.HiBndZ(stage) Then
                                        harmCount = harmCount + 1
                                    ElseIf zStats(reportDelta, stage - currentLook, sim) < looks(currentLook).BFH.LoBndZ(stage) Then
                                        futHarmCount = futHarmCount + 1
                                    End If
                                Next sim
                            Else
                                For sim = 1 To numSims
                                    If stopped(sim) = 0 Then
                                        If zStats(reportDelta, stage - currentLook, sim) < looks(currentLook).BE.LoBndZ(stage) Then
                                            effCount = effCount + 1
                                            stopped(sim) = 1
                                        End If
                                    End If
                                    If stopped(sim) = 0 Then
                                        If zStats(reportDelta, stage - currentLook, sim) > looks(currentLook).BH.HiBndZ(stage) Then
                                            harmCount = harmCount + 1
                                            stopped(sim) = 1
                                        End If
                                    End If
                                    ' Same Binding-pair rules as the upward branch, mirrored. Only
                                    ' the band test flags in pairs 0/0, 0/1 and 1/0.
                                    If stopped(sim) = 0 Then
                                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                            If zStats(reportDelta, stage - currentLook, sim) > looks(currentLook).BFE.HiBndZ(stage) And _
                                                 zStats(reportDelta, stage - currentLook, sim) < looks(currentLook).BFH.LoBndZ(stage) Then
                                                futEffCount = futEffCount + 1
                                                futHarmCount = futHarmCount + 1
                                                stopped(sim) = 1
                                            End If
                                        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                            If zStats(reportDelta, stage - currentLook, sim) > looks(currentLook).BFE.HiBndZ(stage) And _
                                                  zStats(reportDelta, stage - currentLook, sim) < looks(currentLook).BFH.LoBndZ(stage) Then
                                                futEffCount = futEffCount + 1
                                                stopped(sim) = 1
                                            End If
                                            If zStats(reportDelta, stage - currentLook, sim) < looks(currentLook).BFH.LoBndZ(stage) Then
                                                futHarmCount = futHarmCount + 1
                                            End If
                                        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                            If zStats(reportDelta, stage - currentLook, sim) > looks(currentLook).BFE.HiBndZ(stage) Then
                                                futEffCount = futEffCount + 1
                                            End If
                                            If zStats(reportDelta, stage - currentLook, sim) > looks(currentLook).BFE.HiBndZ(stage) And _
                                                  zStats(reportDelta, stage - currentLook, sim) < looks(currentLook).BFH.LoBndZ(stage) Then
                                                futHarmCount = futHarmCount + 1
                                                stopped(sim) = 1
                                            End If
                                        Else ' BFE.Binding = 1 And BFH.Binding = 1
                                            If zStats(reportDelta, stage - currentLook, sim) > looks(currentLook).BFE.HiBndZ(stage) Then
                                                futEffCount = futEffCount + 1
                                            End If
                                            If zStats(reportDelta, stage - currentLook, sim) < looks(currentLook).BFH.LoBndZ(stage) Then
                                                futHarmCount = futHarmCount + 1
                                            End If
                                        End If
                                    End If
                                Next sim
                            End If
                            effProb(stage) = effCount / numSims
                            futEffProb(stage) = futEffCount / numSims
                            harmProb(stage) = harmCount / numSims
                            futHarmProb(stage) = futHarmCount / numSims
                        End If
                        row(5) = FormatSpending(stage, currentLook, effProb(stage), spentFormat)
                        row(7) = FormatSpending(stage, currentLook, futEffProb(stage), spentFormat)
                        row(9) = FormatSpending(stage, currentLook, harmProb(stage), spentFormat)
                        row(11) = FormatSpending(stage, currentLook, futHarmProb(stage), spentFormat)
                    End If
                    ' Binding pairs 0/0 and 0/1 charge the BE, BFE and BH shares, and pair 1/0
                    ' charges BE, BFH and BH. Any other pair charges only BE and BH. In each case
                    ' these are exactly the shares whose rule flags the run.
                    If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                        expectedN1 = expectedN1 + (looks(currentLook).N1(stage) * (effProb(stage)))
                        expectedN2 = expectedN2 + (looks(currentLook).N2(stage) * (effProb(stage)))
                        expectedN1 = expectedN1 + (looks(currentLook).N1(stage) * (futEffProb(stage)))
                        expectedN2 = expectedN2 + (looks(currentLook).N2(stage) * (futEffProb(stage)))
                        expectedN1 = expectedN1 + (looks(currentLook).N1(stage) * (harmProb(stage)))
                        expectedN2 = expectedN2 + (looks(currentLook).N2(stage) * (harmProb(stage)))
                    ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                        expectedN1 = expectedN1 + (looks(currentLook).N1(stage) * (effProb(stage)))
                        expectedN2 = expectedN2 + (looks(currentLook).N2(stage) * (effProb(stage)))
                        expectedN1 = expectedN1 + (looks(currentLook).N1(stage) * (futEffProb(stage)))
                        expectedN2 = expectedN2 + (looks(currentLook).N2(stage) * (futEffProb(stage)))
                        expectedN1 = expectedN1 + (looks(currentLook).N1(stage) * (harmProb(stage)))
                        expectedN2 = expectedN2 + (looks(currentLook).N2(stage) * (harmProb(stage)))
                    ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                        expectedN1 = expectedN1 + (looks(currentLook).N1(stage) * (effProb(stage)))
                        expectedN2 = expectedN2 + (looks(currentLook).N2(stage) * (effProb(stage)))
                        expectedN1 = expectedN1 + (looks(currentLook).N1(stage) * (futHarmProb(stage)))
                        expectedN2 = expectedN2 + (looks(currentLook).N2(stage) * (futHarmProb(stage)))
                        expectedN1 = expectedN1 + (looks(currentLook).N1(stage) * (harmProb(stage)))
                        expectedN2 = expectedN2 + (looks(currentLook).N2(stage) * (harmProb(stage)))
                    Else
                        expectedN1 = expectedN1 + (looks(currentLook).N1(stage) * (effProb(stage)))
                        expectedN2 = expectedN2 + (looks(currentLook).N2(stage) * (effProb(stage)))
                        expectedN1 = expectedN1 + (looks(currentLook).N1(stage) * (harmProb(stage)))
                        expectedN2 = expectedN2 + (looks(currentLook).N2(stage) * (harmProb(stage)))
                    End If
                    ' totalSpent collects only the BE and BH shares, whatever the Binding pair.
                    totalSpent = totalSpent + (effProb(stage) + harmProb(stage))
                    If stage = numLooks Then
                        ' CHECK FOR DIFFERENT ALPHA SPENDING BETWEEN SIMULATED AND TARGETED VERSIONS
                        ' Was modified on 11/8/07
                        finalSpent = effProb(stage) + harmProb(stage)
                        ' The leftover 1 - totalSpent is charged to the last look only in the
                        ' final Else, when the Binding pair matches none of the three listed
                        ' combinations. The first three branches are empty.
                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                        Else
                            expectedN1 = expectedN1 + looks(currentLook).N1(numLooks) * (1 - totalSpent)
                            expectedN2 = expectedN2 + looks(currentLook).N2(numLooks) * (1 - totalSpent)
                        End If
                    End If

                ' Design 7 matches design 4 line for line. It uses BE with BFE, lets BFE.Binding
                ' decide whether a BFE crossing ends a run, and applies the same expected-size and
                ' totalSpent rules.
                Case 7
                    If looks(0).AlternativeHypo = 2 Then
                        row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.HiBndZ(stage), boundScale), boundFormat)
                        row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFE.LoBndZ(stage), boundScale), boundFormat)
                        If stage > currentLook Then
                            effCount = 0
                            futEffCount = 0
                            If countMode = 1 Then
                                For sim = 1 To numSims
                                    If zStats(reportDelta, stage - currentLook, sim) > looks(currentLook).BE.HiBndZ(stage) Then
                                        effCount = effCount + 1
                                    ElseIf zStats(reportDelta, stage - currentLook, sim) < looks(currentLook).BFE.LoBndZ(stage) Then
                                        futEffCount = futEffCount + 1
                                    End If
                                Next sim
                            Else
                                For sim = 1 To numSims
                                    If stopped(sim) = 0 Then
                                        If zStats(reportDelta, stage - currentLook, sim) > looks(currentLook).BE.HiBndZ(stage) Then
                                            effCount = effCount + 1
                                            stopped(sim) = 1
                                        End If
                                    End If
                                    If looks(0).BFE.Binding = 0 Then
                                        If stopped(sim) = 0 Then
                                            If zStats(reportDelta, stage - currentLook, sim) < looks(currentLook).BFE.LoBndZ(stage) Then
                                                futEffCount = futEffCount + 1
                                                stopped(sim) = 1
                                            End If
                                        End If
                                    Else
                                        If zStats(reportDelta, stage - currentLook, sim) < looks(currentLook).BFE.LoBndZ(stage) Then
                                            futEffCount = futEffCount + 1
                                        End If
                                    End If
                                Next sim
                            End If
                            effProb(stage) = effCount / numSims
                            futEffProb(stage) = futEffCount / numSims
                        End If
                        row(5) = FormatSpending(stage, currentLook, effProb(stage), spentFormat)
                        row(7) = FormatSpending(stage, currentLook, futEffProb(stage), spentFormat)
                    Else
                        row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.LoBndZ(stage), boundScale), boundFormat)
                        row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFE.HiBndZ(stage), boundScale), boundFormat)
                        If stage > currentLook Then
                            effCount = 0
                            futEffCount = 0
                            If countMode = 1 Then
                                For sim = 1 To numSims
                                    If zStats(reportDelta, stage - currentLook, sim) < looks(currentLook).BE.LoBndZ(stage) Then
                                        effCount = effCount + 1
                                    ElseIf zStats(reportDelta, stage - currentLook, sim) > looks(currentLook).BFE.HiBndZ(stage) Then
                                        futEffCount = futEffCount + 1
                                    End If
                                Next sim
                            Else
                                For sim = 1 To numSims
                                    If stopped(sim) = 0 Then
                                        If zStats(reportDelta, stage - currentLook, sim) < looks(currentLook).BE.LoBndZ(stage) Then
                                            effCount = effCount + 1
                                            stopped(sim) = 1
                                        End If
                                    End If
                                    If looks(0).BFE.Binding = 0 Then
                                        If stopped(sim) = 0 Then
                                            If zStats(reportDelta, stage - currentLook, sim) > looks(currentLook).BFE.HiBndZ(stage) Then
                                                futEffCount = futEffCount + 1
                                                stopped(sim) = 1
                                            End If
                                        End If
                                    Else
                                        If zStats(reportDelta, stage - currentLook, sim) > looks(currentLook).BFE.HiBndZ(stage) Then
                                            futEffCount = futEffCount + 1
                                        End If
                                    End If
                                Next sim
                            End If
                            effProb(stage) = effCount / numSims
                            futEffProb(stage) = futEffCount / numSims
                        End If
                        row(5) = FormatSpending(stage, currentLook, effProb(stage), spentFormat)
                        row(7) = FormatSpending(stage, currentLook, futEffProb(stage), spentFormat)
                    End If

                    ' As in design 4, the BFE share is charged only when Binding 0 makes a BFE
                    ' crossing end the run.
                    If looks(0).BFE.Binding = 0 Then
                        expectedN1 = expectedN1 + (looks(currentLook).N1(stage) * (effProb(stage) + futEffProb(stage)))
                        expectedN2 = expectedN2 + (looks(currentLook).N2(stage) * (effProb(stage) + futEffProb(stage)))
                    Else
                        expectedN1 = expectedN1 + (looks(currentLook).N1(stage) * (effProb(stage)))
                        expectedN2 = expectedN2 + (looks(currentLook).N2(stage) * (effProb(stage)))
                    End If

                    totalSpent = totalSpent + (effProb(stage))
                    If stage = numLooks Then
                        ' CHECK FOR DIFFERENT ALPHA SPENDING BETWEEN SIMULATED AND TARGETED VERSIONS
                        ' Was modified on 11/8/07
                        finalSpent = effProb(stage)
                        ' The leftover weight reaches the last look only for a nonzero Binding, as
                        ' in design 4.
                        If looks(0).BFE.Binding <> 0 Then
                            expectedN1 = expectedN1 + looks(currentLook).N1(numLooks) * (1 - totalSpent)
                            expectedN2 = expectedN2 + looks(currentLook).N2(numLooks) * (1 - totalSpent)
                        End If
                    End If

                ' Designs 8 and 9 repeat the logic of designs 5 and 6 exactly, with design 8
                ' forcing AlternativeHypo to 2 in the caller's looks(0).
                Case 8, 9
                    If looks(0).GSDesign = 8 Then
                        looks(0).AlternativeHypo = 2
                    End If
                    If looks(0).AlternativeHypo = 2 Then
                        row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.HiBndZ(stage), boundScale), boundFormat)
                        row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFE.LoBndZ(stage), boundScale), boundFormat)
                        row(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BH.LoBndZ(stage), boundScale), boundFormat)
                        row(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFH.HiBndZ(stage), boundScale), boundFormat)
                        If stage > currentLook Then
                            effCount = 0
                            futEffCount = 0
                            harmCount = 0
                            futHarmCount = 0
                            If countMode = 1 Then
                                For sim = 1 To numSims
                                    If zStats(reportDelta, stage - currentLook, sim) > looks(currentLook).BE.HiBndZ(stage) Then
                                        effCount = effCount + 1
                                    ElseIf zStats(reportDelta, stage - currentLook, sim) < looks(currentLook).BFE.LoBndZ(stage) Then
                                        futEffCount = futEffCount + 1
                                    End If
                                    If zStats(reportDelta, stage - currentLook, sim) < looks(currentLook).BH.LoBndZ(stage) Then
                                        harmCount = harmCount + 1
                                    ElseIf zStats(reportDelta, stage - currentLook, sim) > looks(currentLook).BFH.HiBndZ(stage) Then
                                        futHarmCount = futHarmCount + 1
                                    End If
                                Next sim
                            Else
                                For sim = 1 To numSims
                                    If stopped(sim) = 0 Then
                                        If zStats(reportDelta, stage - currentLook, sim) > looks(currentLook).BE.HiBndZ(stage) Then
                                            effCount = effCount + 1
                                            stopped(sim) = 1
                                        End If
                                    End If
                                    If stopped(sim) = 0 Then
                                        If zStats(reportDelta, stage - currentLook, sim) < looks(currentLook).BH.LoBndZ(stage) Then
                                            harmCount = harmCount + 1
                                            stopped(sim) = 1
                                        End If
                                    End If
                                    ' Open runs meet the same four Binding-pair rules as in
                                    ' designs 5 and 6.
                                    If stopped(sim) = 0 Then
                                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                            If zStats(reportDelta, stage - currentLook, sim) < looks(currentLook).BFE.LoBndZ(stage) And _
                                                   zStats(reportDelta, stage - currentLook, sim) > looks(currentLook).BFH.HiBndZ(stage) Then
                                                futEffCount = futEffCount + 1
                                                futHarmCount = futHarmCount + 1
                                                stopped(sim) = 1
                                            End If
                                        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                            If zStats(reportDelta, stage - currentLook, sim) < looks(currentLook).BFE.LoBndZ(stage) And _
                                                   zStats(reportDelta, stage - currentLook, sim) > looks(currentLook).BFH.HiBndZ(stage) Then
                                                futEffCount = futEffCount + 1
                                                stopped(sim) = 1
                                            End If
                                            If zStats(reportDelta, stage - currentLook, sim) > looks(currentLook).BFH.HiBndZ(stage) Then
                                                futHarmCount = futHarmCount + 1
                                            End If
                                        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                            If zStats(reportDelta, stage - currentLook, sim) < looks(currentLook).BFE.LoBndZ(stage) Then
                                                futEffCount = futEffCount + 1
                                            End If
                                            If zStats(reportDelta, stage - currentLook, sim) < looks(currentLook).BFE.LoBndZ(stage) And _
                                                   zStats(reportDelta, stage - currentLook, sim) > looks(currentLook).BFH.HiBndZ(stage) Then
                                                futHarmCount = futHarmCount + 1
                                                stopped(sim) = 1
                                            End If
                                        Else ' BFE.Binding = 1 and BFH.Binding = 1
                                            If zStats(reportDelta, stage - currentLook, sim) < looks(currentLook).BFE.LoBndZ(stage) Then
                                                futEffCount = futEffCount + 1
                                            End If
                                            If zStats(reportDelta, stage - currentLook, sim) > looks(currentLook).BFH.HiBndZ(stage) Then
                                                futHarmCount = futHarmCount + 1
                                            End If
                                        End If
                                    End If
                                Next sim
                            End If
                            effProb(stage) = effCount / numSims
                            futEffProb(stage) = futEffCount / numSims
                            harmProb(stage) = harmCount / numSims
                            futHarmProb(stage) = futHarmCount / numSims
                        End If
                        row(5) = FormatSpending(stage, currentLook, effProb(stage), spentFormat)
                        row(7) = FormatSpending(stage, currentLook, futEffProb(stage), spentFormat)
                        row(9) = FormatSpending(stage, currentLook, harmProb(stage), spentFormat)
                        row(11) = FormatSpending(stage, currentLook, futHarmProb(stage), spentFormat)

                    Else
                        ' Downward form, identical to the downward branch of designs 5 and 6.
                        row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.LoBndZ(stage), boundScale), boundFormat)
                        row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFE.HiBndZ(stage), boundScale), boundFormat)
                        row(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BH.HiBndZ(stage), boundScale), boundFormat)
                        row(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFH.LoBndZ(stage), boundScale), boundFormat)
                        If stage > currentLook Then
                            effCount = 0
                            futEffCount = 0
                            harmCount = 0
                            futHarmCount = 0
                            If countMode = 1 Then
                                For sim = 1 To numSims
                                    If zStats(reportDelta, stage - currentLook, sim) < looks(currentLook).BE.LoBndZ(stage) Then
                                        effCount = effCount + 1
                                    ElseIf zStats(reportDelta, stage - currentLook, sim) > looks(currentLook).BFE.HiBndZ(stage) Then
                                        futEffCount = futEffCount + 1
                                    End If
                                    If zStats(reportDelta, stage - currentLook, sim) > looks(currentLook).BH.HiBndZ(stage) Then
                                        harmCount = harmCount + 1
                                    ElseIf zStats(reportDelta, stage - currentLook, sim) < looks(currentLook).BFH.LoBndZ(stage) Then
                                        futHarmCount = futHarmCount + 1
                                    End If
                                Next sim
                            Else
                                For sim = 1 To numSims
                                    If stopped(sim) = 0 Then
                                        If zStats(reportDelta, stage - currentLook, sim) < looks(currentLook).BE.LoBndZ(stage) Then
                                            effCount = effCount + 1
                                            stopped(sim) = 1
                                        End If
                                    End If
                                    If stopped(sim) = 0 Then
                                        If zStats(reportDelta, stage - currentLook, sim) > looks(currentLook).BH.HiBndZ(stage) Then
                                            harmCount = harmCount + 1
                                            stopped(sim) = 1
                                        End If
                                    End If
                                    If stopped(sim) = 0 Then
                                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                            If zStats(reportDelta, stage - currentLook, sim) > looks(currentLook).BFE.HiBndZ(stage) And _
                                                   zStats(reportDelta, stage - currentLook, sim) < looks(currentLook).BFH.LoBndZ(stage) Then
                                                futEffCount = futEffCount + 1
                                                futHarmCount = futHarmCount + 1
                                                stopped(sim) = 1
                                            End If
                                        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                            If zStats(reportDelta, stage - currentLook, sim) > looks(currentLook).BFE.HiBndZ(stage) And _
                                                    zStats(reportDelta, stage - currentLook, sim) < looks(currentLook).BFH.LoBndZ(stage) Then
                                                futEffCount = futEffCount + 1
                                                stopped(sim) = 1
                                            End If
                                            If zStats(reportDelta, stage - currentLook, sim) < looks(currentLook).BFH.LoBndZ(stage) Then
                                                futHarmCount = futHarmCount + 1
                                            End If
                                        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                            If zStats(reportDelta, stage - currentLook, sim) > looks(currentLook).BFE.HiBndZ(stage) Then
                                                futEffCount = futEffCount + 1
                                            End If
                                            If zStats(reportDelta, stage - currentLook, sim) > looks(currentLook).BFE.HiBndZ(stage) And _
                                                   zStats(reportDelta, stage - currentLook, sim) < looks(currentLook).BFH.LoBndZ(stage) Then
                                                futHarmCount = futHarmCount + 1
                                                stopped(sim) = 1
                                            End If
                                        Else ' BFE.Binding = 1 and BFH.Binding = 1
                                            If zStats(reportDelta, stage - currentLook, sim) > looks(currentLook).BFE.HiBndZ(stage) Then
                                                futEffCount = futEffCount + 1
                                            End If
                                            If zStats(reportDelta, stage - currentLook, sim) < looks(currentLook).BFH.LoBndZ(stage) Then
                                                futHarmCount = futHarmCount + 1
                                            End If
                                        End If
                                    End If
                                Next sim
                            End If
                            effProb(stage) = effCount / numSims
                            futEffProb(stage) = futEffCount / numSims
                            harmProb(stage) = harmCount / numSims
                            futHarmProb(stage) = futHarmCount / numSims
                        End If

                        row(5) = FormatSpending(stage, currentLook, effProb(stage), spentFormat)
                        row(7) = FormatSpending(stage, currentLook, futEffProb(stage), spentFormat)
                        row(9) = FormatSpending(stage, currentLook, harmProb(stage), spentFormat)
                        row(11) = FormatSpending(stage, currentLook, futHarmProb(stage), spentFormat)
                    End If
                    ' Same charging rule as designs 5 and 6: only the shares whose rule flags a
                    ' run add to the expected sizes.
                    If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                        expectedN1 = expectedN1 + (looks(currentLook).N1(stage) * (effProb(stage)))
                        expectedN2 = expectedN2 + (looks(currentLook).N2(stage) * (effProb(stage)))
                        expectedN1 = expectedN1 + (looks(currentLook).N1(stage) * (futEffProb(stage)))
                        expectedN2 = expectedN2 + (looks(currentLook).N2(stage) * (futEffProb(stage)))
                        expectedN1 = expectedN1 + (looks(currentLook).N1(stage) * (harmProb(stage)))
                        expectedN2 = expectedN2 + (looks(currentLook).N2(stage) * (harmProb(stage)))
                    ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                        expectedN1 = expectedN1 + (looks(currentLook).N1(stage) * (effProb(stage)))
                        expectedN2 = expectedN2 + (looks(currentLook).N2(stage) * (effProb(stage)))
                        expectedN1 = expectedN1 + (looks(currentLook).N1(stage) * (futEffProb(stage)))
                        expectedN2 = expectedN2 + (looks(currentLook).N2(stage) * (futEffProb(stage)))
                        expectedN1 = expectedN1 + (looks(currentLook).N1(stage) * (harmProb(stage)))
                        expectedN2 = expectedN2 + (looks(currentLook).N2(stage) * (harmProb(stage)))
                    ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                        expectedN1 = expectedN1 + (looks(currentLook).N1(stage) * (effProb(stage)))
                        expectedN2 = expectedN2 + (looks(currentLook).N2(stage) * (effProb(stage)))
                        expectedN1 = expectedN1 + (looks(currentLook).N1(stage) * (futHarmProb(stage)))
                        expectedN2 = expectedN2 + (looks(currentLook).N2(stage) * (futHarmProb(stage)))
                        expectedN1 = expectedN1 + (looks(currentLook).N1(stage) * (harmProb(stage)))
                        expectedN2 = expectedN2 + (looks(currentLook).N2(stage) * (harmProb(stage)))
                    Else
                        expectedN1 = expectedN1 + (looks(currentLook).N1(stage) * (effProb(stage)))
                        expectedN2 = expectedN2 + (looks(currentLook).N2(stage) * (effProb(stage)))
                        expectedN1 = expectedN1 + (looks(currentLook).N1(stage) * (harmProb(stage)))
                        expectedN2 = expectedN2 + (looks(currentLook).N2(stage) * (harmProb(stage)))
                    End If
                    totalSpent = totalSpent + (effProb(stage) + harmProb(stage))
                    If stage = numLooks Then ' FINAL STAGE
                        ' CHECK FOR DIFFERENT ALPHA SPENDING BETWEEN SIMULATED AND TARGETED VERSIONS
                        ' Was modified on 11/8/07
                        finalSpent = effProb(stage) + harmProb(stage)
                        ' As in designs 5 and 6, only the final Else charges the leftover weight
                        ' to the last look.
                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                        Else
                            expectedN1 = expectedN1 + looks(currentLook).N1(numLooks) * (1 - totalSpent)
                            expectedN2 = expectedN2 + looks(currentLook).N2(numLooks) * (1 - totalSpent)
                        End If
                    End If
            End Select
            ' Copies the finished row into results row stage, all 21 columns including any left as
            ' Nothing.
            For col = 0 To 20
                results(stage, col) = row(col)
            Next
        Next
    End Sub

End Module
