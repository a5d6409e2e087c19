Partial Module GroupSequentialReport
    ''' <summary>
    ''' Runs numSims simulated trials from the current look onward and fills reportRows with the
    ''' bounds and per-look stopping probabilities. Only looks after currentLook are simulated;
    ''' earlier looks keep zero probabilities. cumStopProb, failCounts and both meanResult arrays
    ''' are reset here, but expectedN1 and expectedN2 are only added to, so the caller sets their
    ''' starting values.
    ''' </summary>
    Private Sub ComputeGroupSequentialBoundaries(ByRef hypothesisIndex As Integer, ByRef currentLook As Integer, ByRef numLooks As Integer, ByRef looks As DesignModel.LookType(), ByRef designFlag As Integer, ByRef cumStopProb As Double, ByRef finalStopProb As Double, ByRef expectedN1 As Double, ByRef expectedN2 As Double, ByRef numSims As Integer, ByRef panel As Pass2023.PanelFrm, ByRef meanInfo As DesignModel.GSMeanType, ByRef accrualParam2 As Double, ByRef accrualParam1 As Double, ByRef dropoutHazard1 As Double, ByRef dropoutHazard2 As Double, ByRef lookTimes As Double(), ByRef countMode As Integer, ByRef boundScale As Double, ByRef extraInt As Integer, ByRef extraValue1 As Double, ByRef extraValue2 As Double, ByRef probFormat As String, ByRef boundFormat As String, ByRef zFormat As String, ByRef nFormat As String, ByRef reportRows As Object(,), ByRef failCounts As Integer(), ByRef meanResult1 As Double(), ByRef meanResult2 As Double(), ByRef rulers As PanelObjects.RulerType(), ByRef heading As PanelObjects.HeType)
        ' Per-run stop marks for the sequential count, indexed by simulation number. 0 means the
        ' run is still open and 1 means it has stopped. The marks persist across the look loop, so
        ' a run stopped at one look is skipped at every later look. Designs 1, 4, 5, 6, 7, 8 and 9
        ' use this one array for every stop they record. Designs 2 and 3 use it for BE alone.
        Dim stopFlags As Integer()
        ' Separate stop marks used only by GSDesign 2 and 3 for the BH bound. A BH crossing
        ' therefore does not close the run for BE, and a BE crossing does not close it for BH.
        Dim stopFlagsH As Integer()
        Dim spareFlags1 As Integer()
        Dim spareFlags2 As Integer()
        ' Crossing counters for BE, BH, BFH and BFE. Each one is reset to 0 at the start of every
        ' look after currentLook and then divided by numSims to give that look's probability, so
        ' no count carries from one look into the next.
        Dim countE As Integer
        Dim countH As Integer
        Dim countFH As Integer
        Dim countFE As Integer
        Dim spareCount As Integer
        ' Handed to ComputeLookStatistic at every stage and added into that stage's running sum
        ' right after the call. Whatever they hold after each call enters meanResult1 and
        ' meanResult2, including stages whose statistic failed.
        Dim result1 As Double
        Dim result2 As Double
        Dim idx1 As Integer
        Dim idx2 As Integer
        ' The effect index used when reading stats in every counting loop. It has to match effect,
        ' the index used when writing stats, or the loops would read slots that were never filled
        ' and are still 0.
        Dim reportEffect As Integer
        Dim effect As Integer
        Dim sim As Integer
        Dim subject1 As Integer
        Dim subject2 As Integer
        Dim stage As Integer
        Dim lookRange As Object
        Dim simNo As Integer
        ' One subject's dropout draw, compared with eventTime to decide whether the subject is
        ' kept as an event or as censored.
        Dim censorTime As Double
        Dim hazardCount1 As Integer
        Dim sampleSize1 As Integer
        ' The simulated arm sizes are the final-look sizes of the current look's plan, rounded up.
        ' Every stage's statistic is computed from the same sampled subjects and differs only by
        ' the stage index passed.
        sampleSize1 = MathHelper.RoundUp(looks(currentLook).N1(numLooks))
        Dim hazardCount2 As Integer
        Dim sampleSize2 As Integer
        sampleSize2 = MathHelper.RoundUp(looks(currentLook).N2(numLooks))
        Dim row As Object()
        ' If M1.N is fractional, CInt rounds it to the nearest integer with ties to even, so 2.5
        ' becomes 2 and 3.5 becomes 4. The result bounds the copy loop for arm 1's survival
        ' entries.
        hazardCount1 = CInt(looks(currentLook).M1.N)
        hazardCount2 = CInt(looks(currentLook).M2.N)
        Dim probE As Double()
        Dim probH As Double()
        Dim probFE As Double()
        Dim probFH As Double()
        Dim stats As Double(,,)
        Dim eventTime As Double
        ' Sized hazardCount1 + 1 so that entries 1 to hazardCount1 can be filled from X1Surv with
        ' index 0 left unused. With a count of 0 the array has one slot and the copy loop does not
        ' run.
        Dim hazards1 As WinRatioTypes.SurvivalHazardType() = New WinRatioTypes.SurvivalHazardType(hazardCount1 + 1 - 1) {}
        Dim subjects1 As WinRatioTypes.SurvivalHazardType()
        Dim hazards2 As WinRatioTypes.SurvivalHazardType() = New WinRatioTypes.SurvivalHazardType(hazardCount2 + 1 - 1) {}
        ' Copies the current look's arm 1 survival entries one at a time. X1Surv has to be
        ' indexable up to hazardCount1, or the copy raises IndexOutOfRangeException.
        For idx1 = 1 To hazardCount1
            hazards1(idx1) = looks(currentLook).X1Surv(idx1)
        Next
        ' The same copy for arm 2, bounded by the count taken from M2.N.
        For idx2 = 1 To hazardCount2
            hazards2(idx2) = looks(currentLook).X2Surv(idx2)
        Next
        Dim subjects2 As WinRatioTypes.SurvivalHazardType()
        ' stats is indexed by (effect, stage, simulation). Stage k holds look currentLook + k, so
        ' a look is read back at look - currentLook. Every upper bound is inclusive and index 0 is
        ' unused along each dimension.
        stats = New Double(looks(0).NumDels + 1 - 1, numLooks - currentLook + 1 - 1, numSims + 1 - 1) {}
        ' failCounts is replaced by a new array here, and because it is ByRef the caller now holds
        ' the new one. Example: numLooks 5 and currentLook 2 give indices 0 to 3, with stages 1 to
        ' 3 standing for looks 3 to 5.
        failCounts = New Integer(numLooks - currentLook + 1 - 1) {}
        ' The two mean arrays are rebuilt at the same size, summed over all runs in the simulation
        ' loop and divided afterwards. Index 0 stays 0.
        meanResult1 = New Double(numLooks - currentLook + 1 - 1) {}
        meanResult2 = New Double(numLooks - currentLook + 1 - 1) {}
        ' effect stays 1 and reportEffect is also 1. Only index 1 of the first dimension of stats
        ' is written or read; the other slots sized by NumDels stay 0.
        effect = 1
        ' Holds one stage's statistic for the current run. It is replaced by 0 when
        ' ComputeLookStatistic returns the sentinel, before being stored.
        Dim stat As Double
        Dim hazard As Double
        ' Each pass is one simulated trial. Both arms are drawn afresh, then the statistic for
        ' every remaining stage is stored under this run's number, which is the index the counting
        ' loops later read as sim.
        For simNo = 1 To numSims
            ' A progress note is appended every 1000 runs; its text pieces come from the string
            ' table.
            If (simNo Mod 1000) = 0 Then
                ' With numSims under 1000 no progress note is written. The note shows the current
                ' run number and numSims between string-table pieces.
                RtfFormatting.AppendText(panel.RichTextBox_Notes, StringTable.GetResourceString(1943926) & simNo.ToString & StringTable.GetResourceString(71072) & numSims.ToString & StringTable.GetResourceString(39297))
            End If
            ' Arrays are reallocated for each run so no subject data carries over; index 0 is
            ' unused.
            subjects1 = New WinRatioTypes.SurvivalHazardType(sampleSize1 + 1 - 1) {}
            ' Arm 2 gets its own array of sampleSize2 + 1 slots, so the two arms can differ in
            ' size. Each array is read only from index 1.
            subjects2 = New WinRatioTypes.SurvivalHazardType(sampleSize2 + 1 - 1) {}
            ' Arm 1 subjects are drawn one at a time. Each gets a start time, an event time and a
            ' dropout time, and keeps the earlier of the last two.
            For subject1 = 1 To sampleSize1
                ' With hypothesisIndex 0, arm 1 uses the arm 2 rate shifted by NIM: lowered when
                ' AlternativeHypo is 1 and raised otherwise. In every other case arm 1 uses its
                ' own rate M1.
                If hypothesisIndex = 0 Then
                    subjects1(subject1).StartTime = DesignModel.RandomUniform(accrualParam1, accrualParam2)
                    ' Example: Del(1).M2 = 0.10 and NIM = 0.02 give a rate of 0.08 when
                    ' AlternativeHypo is 1, and 0.12 for any other value, 0 and 2 included.
                    Select Case looks(0).AlternativeHypo
                        Case 1
                            hazard = looks(0).Del(effect).M2 - looks(0).NIM
                            eventTime = DesignModel.RandomExponential(hazard)
                        Case Else
                            hazard = looks(0).Del(effect).M2 + looks(0).NIM
                            eventTime = DesignModel.RandomExponential(hazard)
                    End Select

                    ' In this branch arm 1 draws its dropout at dropoutHazard2, the arm 2 rate.
                    ' The branch below draws arm 1's dropout at dropoutHazard1.
                    censorTime = DesignModel.RandomExponential(dropoutHazard2)

                    ' The earlier of event time and dropout time is observed, and a tie goes to
                    ' censoring. When the dropout draw is -1.7E+308, the event time is taken as an
                    ' event without comparison.
                    If (censorTime = -1.7E+308 Or eventTime < censorTime) Then
                        ' Example: eventTime 3.2 and censorTime 5.0 store 3.2 with Event1Censor0 =
                        ' 1. eventTime 5.0 and censorTime 4.1 store 4.1 with Event1Censor0 = 0.
                        subjects1(subject1).SurvTime = eventTime
                        subjects1(subject1).Event1Censor0 = 1
                    Else
                        subjects1(subject1).SurvTime = censorTime
                        subjects1(subject1).Event1Censor0 = 0
                    End If
                Else
                    ' Outside hypothesisIndex 0, arm 1 draws its event at Del(effect).M1 with no
                    ' NIM shift and drops out at dropoutHazard1, just as arm 2 uses its own rates.
                    subjects1(subject1).StartTime = DesignModel.RandomUniform(accrualParam1, accrualParam2)
                    eventTime = DesignModel.RandomExponential(looks(0).Del(effect).M1)
                    censorTime = DesignModel.RandomExponential(dropoutHazard1)
                    If (censorTime = -1.7E+308 Or eventTime < censorTime) Then
                        subjects1(subject1).SurvTime = eventTime
                        subjects1(subject1).Event1Censor0 = 1
                    Else
                        subjects1(subject1).SurvTime = censorTime
                        subjects1(subject1).Event1Censor0 = 0
                    End If
                End If
            Next

            ' Arm 2 is drawn the same way under every hypothesisIndex, at Del(effect).M2 and
            ' dropoutHazard2. Only arm 1 changes between hypotheses.
            For subject2 = 1 To sampleSize2
                subjects2(subject2).StartTime = DesignModel.RandomUniform(accrualParam1, accrualParam2)
                eventTime = DesignModel.RandomExponential(looks(0).Del(effect).M2)
                censorTime = DesignModel.RandomExponential(dropoutHazard2)

                ' Same rule as arm 1: the earlier draw wins, a tie counts as censored, and a
                ' sentinel dropout draw makes the subject an event at eventTime.
                If (censorTime = -1.7E+308 Or eventTime < censorTime) Then
                    subjects2(subject2).SurvTime = eventTime
                    subjects2(subject2).Event1Censor0 = 1
                Else
                    subjects2(subject2).SurvTime = censorTime
                    subjects2(subject2).Event1Censor0 = 0
                End If
            Next

            ' Example: currentLook 1 and numLooks 4 run stages 1 to 3 for looks 2 to 4. With
            ' currentLook equal to numLooks this loop does not run, stats stays all 0, and the
            ' mean loop below only divides zeros.
            For stage = 1 To numLooks - currentLook
                ' The whole lookTimes array and the stage number are passed, with the same subject
                ' arrays at every stage. NIM and AlternativeHypo are read from looks(0) here. That
                ' happens before the look loop below can overwrite AlternativeHypo, so these
                ' statistics use the value the caller passed in.
                stat = DesignModel.ComputeLookStatistic(sampleSize1, sampleSize2, looks(0).NIM, subjects1, subjects2, stage, lookTimes, looks(0).AlternativeHypo, result1, result2)
                ' A statistic of -1.7E+308 is tallied in failCounts for its stage and replaced by
                ' 0. That 0 is then compared against the bounds like any other value.
                If stat = -1.7E+308 Then
                    failCounts(stage) += 1
                    stat = 0
                End If
                ' Stored under effect 1 and this run's number. The counting loops read it back at
                ' look - currentLook, which equals stage here.
                stats(effect, stage, simNo) = stat
                ' result1 and result2 are summed even when the statistic failed, and the means
                ' below divide by all numSims runs.
                meanResult1(stage) += result1
                meanResult2(stage) += result2
            Next
        Next
        ' Example: result1 summing to 4500 over 10000 runs gives meanResult1(stage) = 0.45. A
        ' failed stage's result still counts in that sum.
        For stage = 1 To numLooks - currentLook
            ' With numSims 0 this divides 0 by 0 in Double and yields NaN, as do the probabilities
            ' below.
            meanResult1(stage) = meanResult1(stage) / numSims
            meanResult2(stage) = meanResult2(stage) / numSims
        Next

        ' Index 0 of the cumulative spent array is set to 0 before the looks are processed.
        looks(currentLook).BE.LoSpentCum(0) = 0
        lookRange = MathHelper.MakeLookRange(currentLook, numLooks - 1)
        spareCount = 0
        ' Set to 1 again here so the counting loops read the same effect slice that the simulation
        ' loop wrote.
        reportEffect = 1
        ' The sequential branches read these flag arrays whenever countMode is not 1, and they are
        ' allocated only for countMode 0, so countMode must be 0 or 1.
        If countMode = 0 Then
            ' New Integer arrays start at 0, so every run is open when the first look after
            ' currentLook is counted. Only stopFlags and stopFlagsH are read by the counting
            ' branches.
            stopFlags = New Integer(numSims + 1 - 1) {}
            stopFlagsH = New Integer(numSims + 1 - 1) {}
            spareFlags1 = New Integer(numSims + 1 - 1) {}
            spareFlags2 = New Integer(numSims + 1 - 1) {}
        End If
        ' These arrays are indexed by look from 1 to numLooks. Entries for looks up to currentLook
        ' stay 0, so they add nothing to the expected sizes or to cumStopProb.
        probE = New Double(numLooks + 1 - 1) {}
        probH = New Double(numLooks + 1 - 1) {}
        probFE = New Double(numLooks + 1 - 1) {}
        ' probFH is written only by designs 5, 6, 8 and 9. For every other design it stays 0.
        probFH = New Double(numLooks + 1 - 1) {}
        ' cumStopProb is ByRef and restarts at 0 on every call, so it holds only the probabilities
        ' summed in this call. expectedN1 and expectedN2, in contrast, keep whatever the caller
        ' put in.
        cumStopProb = 0
        ' One row per look with 21 columns; row 0 is left empty.
        reportRows = New Object(numLooks + 1 - 1, 21 - 1) {}

        ' Every look gets a row, so bounds for looks already passed are still shown. Only looks
        ' after currentLook are counted, and earlier looks add their zero probabilities to the
        ' sums.
        For look As Integer = 1 To numLooks
            ' A new row is made for each look, so no cell from the previous look carries over.
            ' Cells this look's design leaves unset stay Nothing.
            row = New Object(21 - 1) {}
            ' Inside this With block, N1, N2, Z and the bounds BE, BH, BFE and BFH come from the
            ' current look's plan. GSDesign, AlternativeHypo, NIM and both Binding values are read
            ' from looks(0).
            With looks(currentLook)
                Dim prefix As String
                ' Looks after the current one get a string-table prefix before their planned
                ' sizes.
                If look > currentLook Then
                    prefix = StringTable.GetResourceString(81221)
                Else
                    prefix = ""
                End If
                ' Columns 0 to 2 hold the look number and that look's planned arm sizes, formatted
                ' with nFormat.
                row(0) = look.ToString
                ' The prefix is empty for looks up to currentLook, so only later looks carry the
                ' extra text in front of the number.
                row(1) = prefix & NumberFormatter.FormatValue(.N1(look), nFormat)
                row(2) = prefix & NumberFormatter.FormatValue(.N2(look), nFormat)


                ' The observed Z appears only for looks already reached, and only when the current
                ' look's Z is not -1.7E+308. Otherwise the cell is left unset.
                If look <= currentLook Then
                    If .Z <> -1.7E+308 Then
                        ' The condition tests .Z, the current look's value, but the cell shows
                        ' looks(look).Z, the value stored on the row's own look.
                        row(3) = NumberFormatter.FormatValue(looks(look).Z, zFormat)
                    End If
                Else
                    ' Looks not yet reached get an empty string. A reached look whose current Z is
                    ' the sentinel leaves the cell as Nothing instead.
                    row(3) = ""
                End If

                ' GSDesign selects the boundaries tested: 1 uses BE only, 2 and 3 use BE and BH, 4
                ' and 7 use BE and BFE, and 5, 6, 8 and 9 use all four.
                Select Case looks(0).GSDesign
                    Case 1
                        ' With AlternativeHypo 2, BE is crossed above HiBndZ and the opposing
                        ' bound is crossed below its LoBndZ. Any other value mirrors both
                        ' directions.
                        If looks(0).AlternativeHypo = 2 Then
                            ' The shown bound passes through FormatBound with boundScale, but the
                            ' counting below compares the unscaled HiBndZ, so column 4 and the
                            ' tested value can differ.
                            row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(look), boundScale), boundFormat)
                            ' For looks up to currentLook nothing is counted, and probE(look)
                            ' keeps the 0 it got at allocation.
                            If look > currentLook Then
                                countE = 0

                                ' With countMode 1 each look is counted on its own. A run that
                                ' crosses at several looks counts at each of them, so the per-look
                                ' probabilities are marginal and their sum, like cumStopProb, is
                                ' not bounded by 1. The sequential branch counts a run only at its
                                ' first crossing.
                                If countMode = 1 Then
                                    For sim = 1 To numSims
                                        ' The test is strict: with HiBndZ(look) = 2.0, a statistic
                                        ' of exactly 2.0 does not count. Failed statistics were
                                        ' stored as 0, so they count only if 0 lies beyond the
                                        ' bound.
                                        If stats(reportEffect, look - currentLook, sim) > .BE.HiBndZ(look) Then countE += 1
                                    Next
                                Else
                                    For sim = 1 To numSims
                                        ' Runs marked 1 were counted at an earlier look and are
                                        ' skipped. A run crossing here is marked so that every
                                        ' later look skips it too.
                                        If stopFlags(sim) = 0 Then
                                            If stats(reportEffect, look - currentLook, sim) > .BE.HiBndZ(look) Then
                                                countE += 1
                                                stopFlags(sim) = 1
                                            End If
                                        End If
                                    Next
                                End If
                                ' Example: 230 crossings in 10000 runs give probE(look) = 0.023.
                                probE(look) = countE / numSims
                            End If
                        Else
                            ' Any AlternativeHypo other than 2, including 0 and 1, shows LoBndZ
                            ' and counts statistics strictly below it.
                            row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(look), boundScale), boundFormat)
                            If look > currentLook Then
                                countE = 0
                                If countMode = 1 Then
                                    For sim = 1 To numSims
                                        If stats(reportEffect, look - currentLook, sim) < .BE.LoBndZ(look) Then countE += 1
                                    Next
                                Else
                                    For sim = 1 To numSims
                                        ' The same first-crossing rule as above, with the test
                                        ' reversed to statistics below LoBndZ.
                                        If stopFlags(sim) = 0 Then
                                            If stats(reportEffect, look - currentLook, sim) < .BE.LoBndZ(look) Then
                                                countE += 1
                                                stopFlags(sim) = 1
                                            End If
                                        End If
                                    Next
                                End If
                                probE(look) = countE / numSims
                            End If
                        End If
                        ' Column 5 is filled for every look, including those up to currentLook
                        ' where probE is 0. FormatStageProbability receives look and currentLook
                        ' along with the value.
                        row(5) = FormatStageProbability(look, currentLook, probE(look), probFormat)
                        ' Example: N1(look) = 150 and probE(look) = 0.02 add 3 to expectedN1.
                        ' Earlier looks add 0 because their probE is 0.
                        expectedN1 += .N1(look) * probE(look)
                        expectedN2 += .N2(look) * probE(look)
                        cumStopProb += probE(look)
                        ' At the last look the runs that never crossed are assigned the final
                        ' size, as a share of 1 - cumStopProb. Example: stopping probabilities
                        ' summing to 0.45 with N1(numLooks) = 300 add 165. finalStopProb keeps
                        ' only the last look's own probability.
                        If look = numLooks Then
                            finalStopProb = probE(look)

                            ' When cumStopProb exceeds 1, as countMode 1 allows, 1 - cumStopProb
                            ' is negative and this term lowers the expected sizes. Example: 1.2
                            ' with N1(numLooks) = 200 subtracts 40.
                            expectedN1 += looks(currentLook).N1(numLooks) * (1 - cumStopProb)
                            expectedN2 += looks(currentLook).N2(numLooks) * (1 - cumStopProb)
                        End If

                    Case 2, 3
                        ' This writes into looks(0), so designs 2, 5 and 8 leave AlternativeHypo
                        ' at 2 for the rest of this loop and for the caller.
                        If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2
                        ' AlternativeHypo 2 tests BE above its HiBndZ and BH below its LoBndZ. Any
                        ' other value runs the mirrored branch.
                        If looks(0).AlternativeHypo = 2 Then
                            row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(look), boundScale), boundFormat)
                            ' For designs 2 and 3, columns 4 and 6 show the BE and BH bounds and
                            ' columns 5 and 7 their probabilities.
                            row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.LoBndZ(look), boundScale), boundFormat)
                            If look > currentLook Then
                                countE = 0
                                countH = 0
                                If countMode = 1 Then
                                    ' ElseIf makes the two outcomes exclusive within one look, so
                                    ' a run is never counted for both at the same look.
                                    For sim = 1 To numSims
                                        If stats(reportEffect, look - currentLook, sim) > .BE.HiBndZ(look) Then
                                            countE += 1
                                        ElseIf stats(reportEffect, look - currentLook, sim) < .BH.LoBndZ(look) Then
                                            ' Example: with BE.HiBndZ 2.0 and BH.LoBndZ -2.0, a
                                            ' statistic of 2.5 counts only for BE, -2.5 only for
                                            ' BH, and 0.4 for neither.
                                            countH += 1
                                        End If
                                    Next
                                Else
                                    For sim = 1 To numSims
                                        ' BE and BH use separate flag arrays. A run already
                                        ' stopped by BE can still be counted for BH at a later
                                        ' look, and the reverse.
                                        If stopFlags(sim) = 0 Then
                                            If stats(reportEffect, look - currentLook, sim) > .BE.HiBndZ(look) Then
                                                countE += 1
                                                stopFlags(sim) = 1
                                            End If
                                        End If
                                        ' Because BH has its own flags, one run can add to countE
                                        ' at one look and to countH at another. Both then add to
                                        ' cumStopProb.
                                        If stopFlagsH(sim) = 0 Then
                                            If stats(reportEffect, look - currentLook, sim) < .BH.LoBndZ(look) Then
                                                countH += 1
                                                stopFlagsH(sim) = 1
                                            End If
                                        End If
                                    Next
                                End If
                                ' Example: countE 150 and countH 900 in 10000 runs give probE
                                ' 0.015 and probH 0.09.
                                probE(look) = (countE) / numSims
                                probH(look) = (countH) / numSims
                            End If
                            row(5) = FormatStageProbability(look, currentLook, probE(look), probFormat)
                            row(7) = FormatStageProbability(look, currentLook, probH(look), probFormat)
                        Else
                            ' This mirrors the branch above: BE is crossed below LoBndZ and BH
                            ' above HiBndZ.
                            row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(look), boundScale), boundFormat)
                            row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.HiBndZ(look), boundScale), boundFormat)
                            If look > currentLook Then
                                countE = 0
                                countH = 0
                                If countMode = 1 Then
                                    For sim = 1 To numSims
                                        If stats(reportEffect, look - currentLook, sim) < .BE.LoBndZ(look) Then
                                            countE += 1
                                        ElseIf stats(reportEffect, look - currentLook, sim) > .BH.HiBndZ(look) Then
                                            countH += 1
                                        End If
                                    Next
                                Else
                                    For sim = 1 To numSims
                                        If stopFlags(sim) = 0 Then
                                            If stats(reportEffect, look - currentLook, sim) < .BE.LoBndZ(look) Then
                                                countE += 1
                                                stopFlags(sim) = 1
                                            End If
                                        End If
                                        If stopFlagsH(sim) = 0 Then
                                            If stats(reportEffect, look - currentLook, sim) > .BH.HiBndZ(look) Then
                                                countH += 1
                                                stopFlagsH(sim) = 1
                                            End If
                                        End If
                                    Next
                                End If
                                probE(look) = (countE) / numSims
                                probH(look) = (countH) / numSims
                            End If
                            row(5) = FormatStageProbability(look, currentLook, probE(look), probFormat)
                            row(7) = FormatStageProbability(look, currentLook, probH(look), probFormat)
                        End If

                        ' Both BE and BH stops end a run, so both weight the look's size and both
                        ' enter cumStopProb.
                        expectedN1 += .N1(look) * (probE(look) + probH(look))
                        expectedN2 += .N2(look) * (probE(look) + probH(look))
                        ' Example: probE 0.015 and probH 0.09 raise cumStopProb by 0.105 at this
                        ' look.
                        cumStopProb += probE(look) + probH(look)
                        If look = numLooks Then
                            ' finalStopProb holds the BE and BH probabilities of the last look
                            ' together.
                            finalStopProb = probE(look) + probH(look)

                            ' The remainder uses cumStopProb summed over BE and BH. Example: 0.3
                            ' with N1(numLooks) = 400 adds 280.
                            expectedN1 += looks(currentLook).N1(numLooks) * (1 - cumStopProb)
                            expectedN2 += looks(currentLook).N2(numLooks) * (1 - cumStopProb)
                        End If

                    ' Unlike designs 2, 5 and 8, GSDesign 4 pairs BE with BFE and leaves
                    ' AlternativeHypo as the caller set it.
                    Case 4
                        If looks(0).AlternativeHypo = 2 Then
                            row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(look), boundScale), boundFormat)
                            ' Column 6 shows BFE's LoBndZ here, the bound on the opposite side
                            ' from BE, and column 7 its probability.
                            row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.LoBndZ(look), boundScale), boundFormat)
                            If look > currentLook Then
                                countE = 0
                                countFE = 0
                                If countMode = 1 Then
                                    For sim = 1 To numSims
                                        ' countMode 1 ignores Binding. A statistic above BE counts
                                        ' for BE only and one below BFE counts for BFE only,
                                        ' whether or not BFE binds.
                                        If stats(reportEffect, look - currentLook, sim) > .BE.HiBndZ(look) Then
                                            countE += 1
                                        ElseIf stats(reportEffect, look - currentLook, sim) < .BFE.LoBndZ(look) Then
                                            countFE += 1
                                        End If
                                    Next
                                Else
                                    For sim = 1 To numSims
                                        ' BE is checked before BFE, so under Binding 0 a run
                                        ' reaches the futility check only if BE left it open at
                                        ' this and every earlier look.
                                        If stopFlags(sim) = 0 Then
                                            If stats(reportEffect, look - currentLook, sim) > .BE.HiBndZ(look) Then
                                                countE += 1
                                                stopFlags(sim) = 1
                                            End If
                                        End If
                                        ' With Binding 0 a BFE crossing stops the run like a BE
                                        ' crossing. With any other value the crossing is counted,
                                        ' but the run stays open and can still cross BE at a later
                                        ' look.
                                        If looks(0).BFE.Binding = 0 Then
                                            If stopFlags(sim) = 0 Then
                                                If stats(reportEffect, look - currentLook, sim) < .BFE.LoBndZ(look) Then
                                                    countFE += 1
                                                    stopFlags(sim) = 1
                                                End If
                                            End If
                                        Else
                                            ' With no stopFlags check, this branch also counts
                                            ' runs already stopped by BE at an earlier look. It
                                            ' counts the same run again at each later look where
                                            ' it lies below BFE.
                                            If stats(reportEffect, look - currentLook, sim) < .BFE.LoBndZ(look) Then
                                                countFE += 1
                                            End If
                                        End If
                                    Next
                                End If
                                probE(look) = (countE) / numSims
                                ' Example: countFE 2500 in 10000 runs gives probFE(look) = 0.25.
                                probFE(look) = (countFE) / numSims
                            End If
                            ' Column 7 holds the BFE probability in both directions of
                            ' AlternativeHypo.
                            row(5) = FormatStageProbability(look, currentLook, probE(look), probFormat)
                            row(7) = FormatStageProbability(look, currentLook, probFE(look), probFormat)
                        Else
                            ' This mirrors the branch above: BE is crossed below LoBndZ and BFE
                            ' above HiBndZ, under the same binding rule.
                            row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(look), boundScale), boundFormat)
                            row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.HiBndZ(look), boundScale), boundFormat)
                            If look > currentLook Then
                                countE = 0
                                countFE = 0
                                If countMode = 1 Then
                                    For sim = 1 To numSims
                                        If stats(reportEffect, look - currentLook, sim) < .BE.LoBndZ(look) Then
                                            countE += 1
                                        ElseIf stats(reportEffect, look - currentLook, sim) > .BFE.HiBndZ(look) Then
                                            countFE += 1
                                        End If
                                    Next
                                Else
                                    For sim = 1 To numSims
                                        If stopFlags(sim) = 0 Then
                                            If stats(reportEffect, look - currentLook, sim) < .BE.LoBndZ(look) Then
                                                countE += 1
                                                stopFlags(sim) = 1
                                            End If
                                        End If
                                        ' The same Binding split as the upper branch: only Binding
                                        ' 0 lets a BFE crossing close the run.
                                        If looks(0).BFE.Binding = 0 Then
                                            If stopFlags(sim) = 0 Then
                                                If stats(reportEffect, look - currentLook, sim) > .BFE.HiBndZ(look) Then
                                                    countFE += 1
                                                    stopFlags(sim) = 1
                                                End If
                                            End If
                                        Else
                                            If stats(reportEffect, look - currentLook, sim) > .BFE.HiBndZ(look) Then
                                                countFE += 1
                                            End If
                                        End If
                                    Next
                                End If
                                probE(look) = (countE) / numSims
                                probFE(look) = (countFE) / numSims
                            End If
                            row(5) = FormatStageProbability(look, currentLook, probE(look), probFormat)
                            row(7) = FormatStageProbability(look, currentLook, probFE(look), probFormat)
                        End If

                        ' Each look adds its size weighted by the probability of stopping there.
                        ' BFE stops runs only when Binding is 0, so only then does probFE
                        ' contribute. Example: N1(look) = 120, probE = 0.10 and probFE = 0.25 add
                        ' 42 with Binding 0 and 12 otherwise.
                        If looks(0).BFE.Binding = 0 Then
                            expectedN1 += .N1(look) * (probE(look) + probFE(look))
                            expectedN2 += .N2(look) * (probE(look) + probFE(look))
                        Else
                            expectedN1 += .N1(look) * (probE(look))
                            expectedN2 += .N2(look) * (probE(look))


                        End If
                        ' Only probE enters cumStopProb. With Binding 0 the final-look remainder
                        ' is skipped, so the expected size is made of the per-look terms only.
                        cumStopProb += probE(look)
                        If look = numLooks Then
                            ' finalStopProb keeps only probE here, even when a binding BFE stopped
                            ' runs at the last look.
                            finalStopProb = probE(look)
                            ' Runs that never stopped take the final-look size. Example:
                            ' cumStopProb = 0.6 and N1(numLooks) = 200 add 80.
                            If looks(0).BFE.Binding <> 0 Then
                                expectedN1 += looks(currentLook).N1(numLooks) * (1 - cumStopProb)
                                expectedN2 += looks(currentLook).N2(numLooks) * (1 - cumStopProb)
                            End If

                        End If

                    ' GSDesign 5 sets AlternativeHypo to 2 in looks(0) before the test, as
                    ' GSDesign 2 does. GSDesign 6 keeps the caller's value.
                    Case 5, 6
                        If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2
                        If looks(0).AlternativeHypo = 2 Then
                            row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(look), boundScale), boundFormat)
                            row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.LoBndZ(look), boundScale), boundFormat)
                            ' Columns 8 and 10 show the BH and BFH bounds, and columns 9 and 11
                            ' will hold their probabilities.
                            row(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.LoBndZ(look), boundScale), boundFormat)
                            row(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFH.HiBndZ(look), boundScale), boundFormat)
                            If look > currentLook Then
                                countE = 0
                                countFE = 0
                                countH = 0
                                countFH = 0
                                ' countMode 1 again ignores both Binding values and counts every
                                ' crossing at this look on its own.
                                If countMode = 1 Then
                                    For sim = 1 To numSims

                                        ' These are two independent pairs, BE against BFE and BH
                                        ' against BFH. Within one look a run can count once in
                                        ' each pair.
                                        If stats(reportEffect, look - currentLook, sim) > .BE.HiBndZ(look) Then
                                            countE += 1
                                        ElseIf stats(reportEffect, look - currentLook, sim) < .BFE.LoBndZ(look) Then
                                            countFE += 1
                                        End If
                                        ' Example: with BE.HiBndZ 2.0, BFE.LoBndZ 0.5, BH.LoBndZ
                                        ' -2.0 and BFH.HiBndZ -0.5, a statistic of 0.0 counts for
                                        ' BFE and for BFH in the same look.
                                        If stats(reportEffect, look - currentLook, sim) < .BH.LoBndZ(look) Then
                                            countH += 1
                                        ElseIf stats(reportEffect, look - currentLook, sim) > .BFH.HiBndZ(look) Then
                                            countFH += 1
                                        End If


                                    Next
                                Else
                                    For sim = 1 To numSims
                                        ' Order matters. A run is tested for BE, then BH, then
                                        ' futility, and its first stop ends all checks for this
                                        ' look and every later look.
                                        If stopFlags(sim) = 0 Then
                                            If stats(reportEffect, look - currentLook, sim) > .BE.HiBndZ(look) Then
                                                countE += 1
                                                stopFlags(sim) = 1
                                            End If
                                        End If
                                        ' BH is tested only on runs BE left open, so a run already
                                        ' stopped for BE at this look adds nothing to countH.
                                        If stopFlags(sim) = 0 Then
                                            If stats(reportEffect, look - currentLook, sim) < .BH.LoBndZ(look) Then
                                                countH += 1
                                                stopFlags(sim) = 1
                                            End If
                                        End If
                                        If stopFlags(sim) = 0 Then
                                            ' With both Binding values 0, a run stops for futility
                                            ' only when it lies below BFE and above BFH at the
                                            ' same look. That joint crossing counts in both probFE
                                            ' and probFH.
                                            If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                                ' Example: BFE.LoBndZ 0.5 and BFH.HiBndZ -0.5 give a
                                                ' joint region between -0.5 and 0.5. A statistic of
                                                ' 0.1 counts for both and stops, while 1.0 counts
                                                ' for neither and stays open.
                                                If stats(reportEffect, look - currentLook, sim) < .BFE.LoBndZ(look) And stats(reportEffect, look - currentLook, sim) > .BFH.HiBndZ(look) Then
                                                    countFE += 1
                                                    countFH += 1
                                                    stopFlags(sim) = 1
                                                End If
                                            ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                                If stats(reportEffect, look - currentLook, sim) < .BFE.LoBndZ(look) And stats(reportEffect, look - currentLook, sim) > .BFH.HiBndZ(look) Then
                                                    countFE += 1
                                                    stopFlags(sim) = 1
                                                End If
                                                If stats(reportEffect, look - currentLook, sim) > .BFH.HiBndZ(look) Then
                                                    countFH += 1
                                                End If
                                            ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                                If stats(reportEffect, look - currentLook, sim) < .BFE.LoBndZ(look) Then
                                                    countFE += 1
                                                End If
                                                If stats(reportEffect, look - currentLook, sim) < .BFE.LoBndZ(look) And stats(reportEffect, look - currentLook, sim) > .BFH.HiBndZ(look) Then
                                                    countFH += 1
                                                    stopFlags(sim) = 1
                                                End If
                                            Else
                                                If stats(reportEffect, look - currentLook, sim) < .BFE.LoBndZ(look) Then
                                                    countFE += 1
                                                End If
                                                If stats(reportEffect, look - currentLook, sim) > .BFH.HiBndZ(look) Then
                                                    countFH += 1
                                                End If

                                            End If
                                        End If
                                    Next
                                End If
                                ' All four probabilities use numSims as the divisor. Runs stopped
                                ' at earlier looks still count in the denominator.
                                probE(look) = (countE) / numSims
                                probFE(look) = (countFE) / numSims
                                probH(look) = (countH) / numSims
                                probFH(look) = (countFH) / numSims
                            End If
                            ' The column order is 5 for BE, 7 for BFE, 9 for BH and 11 for BFH.
                            row(5) = FormatStageProbability(look, currentLook, probE(look), probFormat)
                            row(7) = FormatStageProbability(look, currentLook, probFE(look), probFormat)
                            row(9) = FormatStageProbability(look, currentLook, probH(look), probFormat)
                            row(11) = FormatStageProbability(look, currentLook, probFH(look), probFormat)
                        Else
                            ' This mirrors the branch above with every direction swapped. The
                            ' joint futility crossing is now above BFE and below BFH.
                            row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(look), boundScale), boundFormat)
                            row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.HiBndZ(look), boundScale), boundFormat)
                            row(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.HiBndZ(look), boundScale), boundFormat)
                            row(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFH.LoBndZ(look), boundScale), boundFormat)
                            If look > currentLook Then
                                countE = 0
                                countFE = 0
                                countH = 0
                                countFH = 0
                                ' The mirrored marginal count: BE below LoBndZ against BFE above
                                ' HiBndZ, and BH above HiBndZ against BFH below LoBndZ, each pair
                                ' exclusive through ElseIf.
                                If countMode = 1 Then
                                    For sim = 1 To numSims
                                        If stats(reportEffect, look - currentLook, sim) < .BE.LoBndZ(look) Then
                                            countE += 1
                                        ElseIf stats(reportEffect, look - currentLook, sim) > .BFE.HiBndZ(look) Then
                                            countFE += 1
                                        End If
                                        If stats(reportEffect, look - currentLook, sim) > .BH.HiBndZ(look) Then
                                            countH += 1
                                        ElseIf stats(reportEffect, look - currentLook, sim) < .BFH.LoBndZ(look) Then
                                            countFH += 1
                                        End If
                                    Next
                                Else
                                    ' Same order as the upper-sided loop: BE, then BH, then
                                    ' futility, each check skipped once the run is marked.
                                    For sim = 1 To numSims
                                        If stopFlags(sim) = 0 Then
                                            If stats(reportEffect, look - currentLook, sim) < .BE.LoBndZ(look) Then
                                                countE += 1
                                                stopFlags(sim) = 1
                                            End If
                                        End If
                                        If stopFlags(sim) = 0 Then
                                            If stats(reportEffect, look - currentLook, sim) > .BH.HiBndZ(look) Then
                                                countH += 1
                                                stopFlags(sim) = 1
                                            End If
                                        End If
                                        If stopFlags(sim) = 0 Then
                                            ' Same binding rules as the upper-sided branch, with
                                            ' the joint futility region between BFE.HiBndZ and
                                            ' BFH.LoBndZ.
                                            If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                                If stats(reportEffect, look - currentLook, sim) > .BFE.HiBndZ(look) And stats(reportEffect, look - currentLook, sim) < .BFH.LoBndZ(look) Then
                                                    countFE += 1
                                                    countFH += 1
                                                    stopFlags(sim) = 1

                                                End If
                                            ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                                If stats(reportEffect, look - currentLook, sim) > .BFE.HiBndZ(look) And stats(reportEffect, look - currentLook, sim) < .BFH.LoBndZ(look) Then
                                                    countFE += 1
                                                    stopFlags(sim) = 1
                                                End If
                                                ' With BFH non-binding, a statistic below BFH.LoBndZ
                                                ' counts even if the joint test just stopped the
                                                ' run.
                                                If stats(reportEffect, look - currentLook, sim) < .BFH.LoBndZ(look) Then
                                                    countFH += 1
                                                End If
                                            ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                                If stats(reportEffect, look - currentLook, sim) > .BFE.HiBndZ(look) Then
                                                    countFE += 1
                                                End If
                                                ' With BFE non-binding, only the joint region counts
                                                ' for BFH and stops the run, while the line above
                                                ' counts every statistic above BFE.HiBndZ.
                                                If stats(reportEffect, look - currentLook, sim) > .BFE.HiBndZ(look) And stats(reportEffect, look - currentLook, sim) < .BFH.LoBndZ(look) Then
                                                    countFH += 1
                                                    stopFlags(sim) = 1

                                                End If
                                            Else
                                                If stats(reportEffect, look - currentLook, sim) > .BFE.HiBndZ(look) Then
                                                    countFE += 1
                                                End If
                                                If stats(reportEffect, look - currentLook, sim) < .BFH.LoBndZ(look) Then
                                                    countFH += 1
                                                End If

                                            End If
                                        End If
                                    Next
                                End If
                                probE(look) = (countE) / numSims
                                probFE(look) = (countFE) / numSims
                                probH(look) = (countH) / numSims
                                probFH(look) = (countFH) / numSims
                            End If

                            row(5) = FormatStageProbability(look, currentLook, probE(look), probFormat)
                            row(7) = FormatStageProbability(look, currentLook, probFE(look), probFormat)
                            row(9) = FormatStageProbability(look, currentLook, probH(look), probFormat)
                            row(11) = FormatStageProbability(look, currentLook, probFH(look), probFormat)
                        End If

                        ' Each look adds probE and probH, plus the futility probability of the
                        ' side that stops runs: probFE when BFE.Binding is 0, otherwise probFH
                        ' when only BFH.Binding is 0. When both are 0 the joint crossing sits in
                        ' both counts, and only probFE is used so it is not added twice.
                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                            expectedN1 += .N1(look) * probE(look)
                            expectedN2 += .N2(look) * probE(look)
                            expectedN1 += .N1(look) * probFE(look)
                            expectedN2 += .N2(look) * probFE(look)
                            expectedN1 += .N1(look) * probH(look)
                            expectedN2 += .N2(look) * probH(look)
                        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                            expectedN1 += .N1(look) * probE(look)
                            expectedN2 += .N2(look) * probE(look)
                            expectedN1 += .N1(look) * probFE(look)
                            expectedN2 += .N2(look) * probFE(look)
                            expectedN1 += .N1(look) * probH(look)
                            expectedN2 += .N2(look) * probH(look)
                        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                            expectedN1 += .N1(look) * probE(look)
                            expectedN2 += .N2(look) * probE(look)
                            expectedN1 += .N1(look) * probFH(look)
                            expectedN2 += .N2(look) * probFH(look)
                            expectedN1 += .N1(look) * probH(look)
                            expectedN2 += .N2(look) * probH(look)
                        Else

                            expectedN1 += .N1(look) * probE(look)
                            expectedN2 += .N2(look) * probE(look)
                            expectedN1 += .N1(look) * probH(look)
                            expectedN2 += .N2(look) * probH(look)
                        End If


                        ' Only probE and probH enter cumStopProb. The final remainder is added
                        ' only when both Binding values are nonzero, because only then are all
                        ' runs still open apart from BE and BH stops.
                        cumStopProb += (probE(look) + probH(look))
                        If look = numLooks Then
                            ' finalStopProb leaves out both futility probabilities of the last
                            ' look, whatever the Binding values.
                            finalStopProb = probE(look) + probH(look)
                            ' The three empty branches add nothing, so for those Binding pairs the
                            ' runs that never stopped add no final-look size.
                            If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then

                            ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then

                            ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then

                            Else

                                expectedN1 += looks(currentLook).N1(numLooks) * (1 - cumStopProb)
                                expectedN2 += looks(currentLook).N2(numLooks) * (1 - cumStopProb)
                            End If
                        End If

                    ' GSDesign 7 counts and weights runs by exactly the same rules as GSDesign 4.
                    Case 7

                        ' This case repeats GSDesign 4's code line for line, so an edit to either
                        ' one leaves them out of step unless both are changed.
                        If looks(0).AlternativeHypo = 2 Then
                            row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(look), boundScale), boundFormat)
                            row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.LoBndZ(look), boundScale), boundFormat)

                            If look > currentLook Then
                                countE = 0
                                countFE = 0
                                If countMode = 1 Then
                                    For sim = 1 To numSims
                                        If stats(reportEffect, look - currentLook, sim) > .BE.HiBndZ(look) Then
                                            countE += 1
                                        ElseIf stats(reportEffect, look - currentLook, sim) < .BFE.LoBndZ(look) Then
                                            countFE += 1
                                        End If
                                    Next
                                Else
                                    For sim = 1 To numSims
                                        If stopFlags(sim) = 0 Then
                                            If stats(reportEffect, look - currentLook, sim) > .BE.HiBndZ(look) Then
                                                countE += 1
                                                stopFlags(sim) = 1
                                            End If
                                        End If
                                        ' As in GSDesign 4, only BFE Binding 0 lets a futility
                                        ' crossing set stopFlags. Any other value counts the
                                        ' crossing without stopping the run.
                                        If looks(0).BFE.Binding = 0 Then
                                            If stopFlags(sim) = 0 Then
                                                If stats(reportEffect, look - currentLook, sim) < .BFE.LoBndZ(look) Then
                                                    countFE += 1
                                                    stopFlags(sim) = 1
                                                End If
                                            End If
                                        Else
                                            If stats(reportEffect, look - currentLook, sim) < .BFE.LoBndZ(look) Then
                                                countFE += 1
                                            End If
                                        End If
                                    Next
                                End If
                                ' Example: countE 400 and countFE 1200 in 10000 runs give 0.04 and
                                ' 0.12.
                                probE(look) = countE / numSims
                                probFE(look) = (countFE) / numSims
                            End If
                            row(5) = FormatStageProbability(look, currentLook, probE(look), probFormat)
                            row(7) = FormatStageProbability(look, currentLook, probFE(look), probFormat)
                        Else
                            row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(look), boundScale), boundFormat)
                            row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.HiBndZ(look), boundScale), boundFormat)
                            If look > currentLook Then
                                countE = 0
                                countFE = 0
                                If countMode = 1 Then
                                    For sim = 1 To numSims
                                        If stats(reportEffect, look - currentLook, sim) < .BE.LoBndZ(look) Then
                                            countE += 1
                                        ElseIf stats(reportEffect, look - currentLook, sim) > .BFE.HiBndZ(look) Then
                                            countFE += 1
                                        End If
                                    Next
                                Else
                                    For sim = 1 To numSims
                                        If stopFlags(sim) = 0 Then
                                            If stats(reportEffect, look - currentLook, sim) < .BE.LoBndZ(look) Then
                                                countE += 1
                                                stopFlags(sim) = 1
                                            End If
                                        End If
                                        If looks(0).BFE.Binding = 0 Then
                                            If stopFlags(sim) = 0 Then
                                                If stats(reportEffect, look - currentLook, sim) > .BFE.HiBndZ(look) Then
                                                    countFE += 1
                                                    stopFlags(sim) = 1
                                                End If
                                            End If
                                        Else
                                            If stats(reportEffect, look - currentLook, sim) > .BFE.HiBndZ(look) Then
                                                countFE += 1
                                            End If
                                        End If
                                    Next
                                End If
                                probE(look) = countE / numSims
                                probFE(look) = (countFE) / numSims
                            End If
                            row(5) = FormatStageProbability(look, currentLook, probE(look), probFormat)
                            row(7) = FormatStageProbability(look, currentLook, probFE(look), probFormat)
                        End If
                        If looks(0).BFE.Binding = 0 Then
                            expectedN1 += .N1(look) * (probE(look) + probFE(look))
                            expectedN2 += .N2(look) * (probE(look) + probFE(look))
                        Else
                            expectedN1 += .N1(look) * (probE(look))
                            expectedN2 += .N2(look) * (probE(look))
                        End If
                        ' Only probE enters cumStopProb, so the final remainder in the non-binding
                        ' case covers every run BE did not stop.
                        cumStopProb += probE(look)
                        If look = numLooks Then
                            finalStopProb = probE(look)
                            If looks(0).BFE.Binding <> 0 Then

                                expectedN1 += looks(currentLook).N1(numLooks) * (1 - cumStopProb)
                                expectedN2 += looks(currentLook).N2(numLooks) * (1 - cumStopProb)

                            End If
                        End If


                    ' Same rules as GSDesign 5 and 6. Design 8 forces AlternativeHypo to 2.
                    Case 8, 9
                        If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2
                        ' With GSDesign 9 the caller's AlternativeHypo decides the direction, and
                        ' any value other than 2 takes the mirrored branch.
                        If looks(0).AlternativeHypo = 2 Then
                            row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(look), boundScale), boundFormat)
                            row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.LoBndZ(look), boundScale), boundFormat)
                            row(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.LoBndZ(look), boundScale), boundFormat)
                            row(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFH.HiBndZ(look), boundScale), boundFormat)
                            If look > currentLook Then
                                countE = 0
                                countFE = 0
                                countH = 0
                                countFH = 0
                                ' This marginal count matches GSDesign 5 and 6: two exclusive
                                ' pairs per look, with the Binding values not consulted.
                                If countMode = 1 Then
                                    For sim = 1 To numSims

                                        If stats(reportEffect, look - currentLook, sim) > .BE.HiBndZ(look) Then
                                            countE += 1
                                        ElseIf stats(reportEffect, look - currentLook, sim) < .BFE.LoBndZ(look) Then
                                            countFE += 1
                                        End If
                                        If stats(reportEffect, look - currentLook, sim) < .BH.LoBndZ(look) Then
                                            countH += 1
                                        ElseIf stats(reportEffect, look - currentLook, sim) > .BFH.HiBndZ(look) Then
                                            countFH += 1
                                        End If


                                    Next
                                Else
                                    For sim = 1 To numSims
                                        If stopFlags(sim) = 0 Then
                                            If stats(reportEffect, look - currentLook, sim) > .BE.HiBndZ(look) Then
                                                countE += 1
                                                stopFlags(sim) = 1
                                            End If
                                        End If
                                        If stopFlags(sim) = 0 Then
                                            If stats(reportEffect, look - currentLook, sim) < .BH.LoBndZ(look) Then
                                                countH += 1
                                                stopFlags(sim) = 1
                                            End If
                                        End If
                                        If stopFlags(sim) = 0 Then
                                            ' Both bounds binding: only the joint region below
                                            ' BFE.LoBndZ and above BFH.HiBndZ stops the run, and
                                            ' it counts once in each futility count.
                                            If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                                If stats(reportEffect, look - currentLook, sim) < .BFE.LoBndZ(look) And stats(reportEffect, look - currentLook, sim) > .BFH.HiBndZ(look) Then
                                                    countFE += 1
                                                    countFH += 1
                                                    stopFlags(sim) = 1
                                                End If
                                            ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                                If stats(reportEffect, look - currentLook, sim) < .BFE.LoBndZ(look) And stats(reportEffect, look - currentLook, sim) > .BFH.HiBndZ(look) Then
                                                    countFE += 1
                                                    stopFlags(sim) = 1
                                                End If
                                                If stats(reportEffect, look - currentLook, sim) > .BFH.HiBndZ(look) Then
                                                    countFH += 1
                                                End If
                                            ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                                If stats(reportEffect, look - currentLook, sim) < .BFE.LoBndZ(look) Then
                                                    countFE += 1
                                                End If
                                                If stats(reportEffect, look - currentLook, sim) < .BFE.LoBndZ(look) And stats(reportEffect, look - currentLook, sim) > .BFH.HiBndZ(look) Then
                                                    countFH += 1
                                                    stopFlags(sim) = 1
                                                End If
                                            Else
                                                If stats(reportEffect, look - currentLook, sim) < .BFE.LoBndZ(look) Then
                                                    countFE += 1
                                                End If
                                                If stats(reportEffect, look - currentLook, sim) > .BFH.HiBndZ(look) Then
                                                    countFH += 1
                                                End If
                                            End If
                                        End If
                                    Next
                                End If
                                ' Each probability is its count divided by all numSims runs.
                                probE(look) = (countE) / numSims
                                probFE(look) = (countFE) / numSims
                                probH(look) = (countH) / numSims
                                probFH(look) = (countFH) / numSims
                            End If
                            row(5) = FormatStageProbability(look, currentLook, probE(look), probFormat)
                            row(7) = FormatStageProbability(look, currentLook, probFE(look), probFormat)
                            row(9) = FormatStageProbability(look, currentLook, probH(look), probFormat)
                            row(11) = FormatStageProbability(look, currentLook, probFH(look), probFormat)
                        Else
                            ' The mirrored columns show BE and BH at the opposite sides from the
                            ' upper-sided branch, and the futility regions are swapped to match.
                            row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(look), boundScale), boundFormat)
                            row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.HiBndZ(look), boundScale), boundFormat)
                            row(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.HiBndZ(look), boundScale), boundFormat)
                            row(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFH.LoBndZ(look), boundScale), boundFormat)
                            If look > currentLook Then
                                countE = 0
                                countFE = 0
                                countH = 0
                                countFH = 0
                                If countMode = 1 Then
                                    For sim = 1 To numSims
                                        If stats(reportEffect, look - currentLook, sim) < .BE.LoBndZ(look) Then
                                            countE += 1
                                        ElseIf stats(reportEffect, look - currentLook, sim) > .BFE.HiBndZ(look) Then
                                            countFE += 1
                                        End If
                                        If stats(reportEffect, look - currentLook, sim) > .BH.HiBndZ(look) Then
                                            countH += 1
                                        ElseIf stats(reportEffect, look - currentLook, sim) < .BFH.LoBndZ(look) Then
                                            countFH += 1
                                        End If
                                    Next
                                Else
                                    For sim = 1 To numSims
                                        If stopFlags(sim) = 0 Then
                                            If stats(reportEffect, look - currentLook, sim) < .BE.LoBndZ(look) Then
                                                countE += 1
                                                stopFlags(sim) = 1
                                            End If
                                        End If
                                        If stopFlags(sim) = 0 Then
                                            If stats(reportEffect, look - currentLook, sim) > .BH.HiBndZ(look) Then
                                                countH += 1
                                                stopFlags(sim) = 1
                                            End If
                                        End If
                                        If stopFlags(sim) = 0 Then
                                            ' Mirrored joint region: above BFE.HiBndZ and below
                                            ' BFH.LoBndZ, under the same Binding rules as the
                                            ' upper-sided branch.
                                            If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                                If stats(reportEffect, look - currentLook, sim) > .BFE.HiBndZ(look) And stats(reportEffect, look - currentLook, sim) < .BFH.LoBndZ(look) Then
                                                    countFE += 1
                                                    countFH += 1
                                                    stopFlags(sim) = 1
                                                End If
                                            ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                                If stats(reportEffect, look - currentLook, sim) > .BFE.HiBndZ(look) And stats(reportEffect, look - currentLook, sim) < .BFH.LoBndZ(look) Then
                                                    countFE += 1
                                                    stopFlags(sim) = 1
                                                End If
                                                If stats(reportEffect, look - currentLook, sim) < .BFH.LoBndZ(look) Then
                                                    countFH += 1
                                                End If
                                            ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                                If stats(reportEffect, look - currentLook, sim) > .BFE.HiBndZ(look) Then
                                                    countFE += 1
                                                End If
                                                If stats(reportEffect, look - currentLook, sim) > .BFE.HiBndZ(look) And stats(reportEffect, look - currentLook, sim) < .BFH.LoBndZ(look) Then
                                                    countFH += 1
                                                    stopFlags(sim) = 1
                                                End If
                                            Else
                                                If stats(reportEffect, look - currentLook, sim) > .BFE.HiBndZ(look) Then
                                                    countFE += 1
                                                End If
                                                If stats(reportEffect, look - currentLook, sim) < .BFH.LoBndZ(look) Then
                                                    countFH += 1
                                                End If
                                            End If
                                        End If
                                    Next
                                End If
                                probE(look) = (countE) / numSims
                                probFE(look) = (countFE) / numSims
                                probH(look) = (countH) / numSims
                                probFH(look) = (countFH) / numSims
                            End If
                            row(5) = FormatStageProbability(look, currentLook, probE(look), probFormat)
                            row(7) = FormatStageProbability(look, currentLook, probFE(look), probFormat)
                            row(9) = FormatStageProbability(look, currentLook, probH(look), probFormat)
                            row(11) = FormatStageProbability(look, currentLook, probFH(look), probFormat)
                        End If


                        ' Same weighting as GSDesign 5 and 6. With both Binding values 0, the
                        ' joint crossings sit in both probFE and probFH, and only probFE is added.
                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                            expectedN1 += .N1(look) * probE(look)
                            expectedN2 += .N2(look) * probE(look)
                            expectedN1 += .N1(look) * probFE(look)
                            expectedN2 += .N2(look) * probFE(look)
                            expectedN1 += .N1(look) * probH(look)
                            expectedN2 += .N2(look) * probH(look)
                        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                            expectedN1 += .N1(look) * probE(look)
                            expectedN2 += .N2(look) * probE(look)
                            expectedN1 += .N1(look) * probFE(look)
                            expectedN2 += .N2(look) * probFE(look)
                            expectedN1 += .N1(look) * probH(look)
                            expectedN2 += .N2(look) * probH(look)
                        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                            expectedN1 += .N1(look) * probE(look)
                            expectedN2 += .N2(look) * probE(look)
                            expectedN1 += .N1(look) * probFH(look)
                            expectedN2 += .N2(look) * probFH(look)
                            expectedN1 += .N1(look) * probH(look)
                            expectedN2 += .N2(look) * probH(look)
                        Else
                            expectedN1 += .N1(look) * probE(look)
                            expectedN2 += .N2(look) * probE(look)

                            expectedN1 += .N1(look) * probH(look)
                            expectedN2 += .N2(look) * probH(look)
                        End If
                        ' Only BE and BH stops enter cumStopProb, whatever the Binding values.
                        cumStopProb += (probE(look) + probH(look))
                        If look = numLooks Then
                            finalStopProb = probE(look) + probH(look)
                            If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then

                            ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then

                            ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then

                            Else
                                ' Example: cumStopProb 0.25 with N1(numLooks) = 320 adds 240 to
                                ' expectedN1.
                                expectedN1 += looks(currentLook).N1(numLooks) * (1 - cumStopProb)
                                expectedN2 += looks(currentLook).N2(numLooks) * (1 - cumStopProb)
                            End If
                        End If

                End Select

                ' The row is copied cell by cell; columns this design never sets stay Nothing.
                For col As Integer = 0 To 20
                    ' Columns 12 to 20 are never written in this method, so they stay Nothing in
                    ' every row, and row 0 of reportRows is never filled.
                    reportRows(look, col) = row(col)
                Next
            End With
        Next
    End Sub
End Module
