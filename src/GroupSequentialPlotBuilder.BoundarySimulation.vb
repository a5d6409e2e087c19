' Estimates, by Monte Carlo simulation of two survival arms with staggered entry and drop-out
' censoring, how often a group sequential design stops at each of its remaining looks, and builds
' the table of sizes, bounds and decision probabilities shown for every look. ComputeBoundaryTable
' first draws every simulated trial and stores one test statistic per remaining look and run. It
' then walks the looks in order and compares those stored statistics with the BE, BH, BFE and BFH
' bounds held in looks(completedLooks). The design code decides which bounds exist, and the
' binding flags decide whether a futility crossing ends a run. Results go back to the caller
' through ByRef arguments: the grid, expected sizes, stop probabilities, failed-run counts and
' mean outputs.
Partial Module GroupSequentialPlotBuilder
    ''' <summary>
    ''' Every argument is ByRef, and several are outputs: grid, failedRuns, meanOut1, meanOut2,
    ''' totalStopProb, finalStopProb, expectedN1 and expectedN2 are written here, and
    ''' looks(0).AlternativeHypo is overwritten for design codes 2, 5 and 8. Index 0 of looks
    ''' supplies design-wide settings (design code, direction, NIM, binding flags, Del means). Index
    ''' completedLooks supplies sizes and bounds for every look from 1 to totalLooks. countEachLook
    ''' chooses between per-look counting (1) and first-crossing counting (0).
    ''' </summary>
    Private Sub ComputeBoundaryTable(ByRef scenario As Integer, ByRef completedLooks As Integer, ByRef totalLooks As Integer, ByRef looks() As DesignModel.LookType, ByRef extraOption As Integer, ByRef totalStopProb As Double, ByRef finalStopProb As Double, ByRef expectedN1 As Double, ByRef expectedN2 As Double, ByRef simCount As Integer, ByRef panel As Pass2023.PanelFrm, ByRef meanInfo As DesignModel.GSMeanType, ByRef accrualShape As Double, ByRef accrualTime As Double, ByRef dropoutRate1 As Double, ByRef dropoutRate2 As Double,
                                                            ByRef testWeights() As Double, ByRef countEachLook As Integer, ByRef boundScale As Double, ByRef optionIndex As Integer, ByRef paramA As Double, ByRef paramB As Double, ByRef probFormat As String, ByRef boundFormat As String, ByRef zFormat As String, ByRef nFormat As String, ByRef grid(,) As Object, ByRef failedRuns() As Integer, ByRef meanOut1() As Double, ByRef meanOut2() As Double, ByRef rulers() As PanelObjects.RulerType, ByRef heInfo As PanelObjects.HeType)

        Dim stoppedFirst() As Integer
        Dim stoppedSecond() As Integer
        Dim outValue1, outValue2 As Double
        Dim stoppedThird(), stoppedFourth() As Integer
        Dim effCount, harmCount, futEffCount, futHarmCount, decision, s1, s2, dropIdx, deltaIdx, sim, p1, p2, stage As Integer
        Dim lookInfo
        Dim simIdx As Integer
        Dim dropoutTime As Double

        Dim survCount1 As Integer
        Dim groupSize1, groupSize2 As Integer 'have variable for numeric value of number at risk
        Dim survCount2 As Integer
        ' Each simulated trial enrols the sizes planned for the final look, read from the current
        ' look record and rounded to whole patients. The same simulated patients are reused at
        ' every remaining look, with the stage number passed to ComputeTestStatistic to choose the
        ' analysis.
        groupSize1 = MathHelper.ToWholeNumber(looks(completedLooks).N1(totalLooks))
        groupSize2 = MathHelper.ToWholeNumber(looks(completedLooks).N2(totalLooks))

        ' Survival record counts come from the M1 and M2 summaries and do not depend on the
        ' simulated group sizes above.
        survCount1 = looks(completedLooks).M1.N
        survCount2 = looks(completedLooks).M2.N

        'reset survival information and hazard rate information
        Dim stats(,,) As Double
        Dim row() As Object, effProb() As Double, harmProb() As Double, futEffProb() As Double, futHarmProb() As Double
        Dim shiftedMean As Double
        Dim eventTime As Double

        'initialize Survival times to maximum event times based on number of analyses
        Dim survival1() As WinRatioTypes.SurvivalHazardType = New WinRatioTypes.SurvivalHazardType(survCount1) {}
        Dim group1() As WinRatioTypes.SurvivalHazardType
        Dim survival2() As WinRatioTypes.SurvivalHazardType = New WinRatioTypes.SurvivalHazardType(survCount2) {}
        Dim group2() As WinRatioTypes.SurvivalHazardType
        Dim stat As Double
        Dim look As Integer
        Dim indent As String
        Dim col As Integer

        ' Copies the stored survival records into local arrays, starting at index 1. The arrays
        ' were created with bounds 0..survCount, so slot 0 stays at its default.
        For s1 = 1 To survCount1
            survival1(s1) = looks(completedLooks).X1Surv(s1)
        Next

        For s2 = 1 To survCount2
            survival2(s2) = looks(completedLooks).X2Surv(s2)
        Next

        ' Holds every simulated statistic. The first index is the Del entry (only index 1 is
        ' written and read here). The second is the remaining-look number, where 1 means look
        ' completedLooks+1. The third is the run number 1..simCount. For example, with 4 looks and
        ' 1 completed, stages 1 to 3 map to looks 2 to 4.
        ReDim stats(looks(0).NumDels, totalLooks - completedLooks, simCount)
        ' Resizing discards whatever the caller held in these arrays. They are indexed by
        ' remaining-look number, like the second dimension of stats.
        ReDim failedRuns(totalLooks - completedLooks)
        ReDim meanOut1(totalLooks - completedLooks)
        ReDim meanOut2(totalLooks - completedLooks)

        ' The Del entry is fixed at 1, so every run draws from the same M1 and M2 values.
        deltaIdx = 1

        ' Each pass builds one complete simulated trial and analyses it at every remaining look
        ' before the next trial is drawn, so all stored statistics for one run come from the same
        ' patients.
        For simIdx = 1 To simCount

            ' Every 1000th run appends a progress line to the panel's notes box. When simCount is
            ' below 1000, no line is written.
            If simIdx Mod 1000 = 0 Then
                With panel
                    RtfFormatting.AppendText(.RichTextBox_Notes, "Drop-out percent: " + simIdx.ToString + "; Total: " + simCount.ToString + vbCrLf)
                End With
            End If

            'now we need a new group of patients to represent the new simulation
            ReDim group1(groupSize1)
            ReDim group2(groupSize2)

            ' Patient arrays are rebuilt for each run and filled from index 1, leaving slot 0 at
            ' its default. Each patient first gets an entry time drawn from accrualTime and
            ' accrualShape.
            For p1 = 1 To groupSize1
                ' With scenario 0, arm 1 is not drawn from M1. It uses arm 2's M2 moved by NIM,
                ' and it also takes dropoutRate2 rather than dropoutRate1. Any other scenario
                ' value draws arm 1 from M1 with dropoutRate1.
                If scenario = 0 Then
                    group1(p1).StartTime = DesignModel.DrawStartTime(accrualTime, accrualShape)
                    ' The shift direction follows AlternativeHypo: 1 adds NIM and every other
                    ' value subtracts it. For example, M2 of 12 with NIM of 2 gives 14 under 1 and
                    ' 10 otherwise.
                    Select Case looks(0).AlternativeHypo
                        Case 1
                            shiftedMean = looks(0).Del(deltaIdx).M2 + looks(0).NIM
                            eventTime = DesignModel.DrawEventTime(shiftedMean)
                        Case Else
                            shiftedMean = looks(0).Del(deltaIdx).M2 - looks(0).NIM
                            eventTime = DesignModel.DrawEventTime(shiftedMean)
                    End Select

                    dropoutTime = DesignModel.DrawEventTime(dropoutRate2)

                    ' A drop-out draw equal to the -1.7E+308 sentinel counts as no drop-out, so
                    ' the event is observed. Otherwise the earlier time wins. A tie goes to the
                    ' drop-out, which censors the patient with flag 0.
                    If dropoutTime = -1.7E+308 Or eventTime < dropoutTime Then
                        group1(p1).SurvTime = eventTime
                        group1(p1).Event1Censor0 = 1
                    Else
                        group1(p1).SurvTime = dropoutTime
                        group1(p1).Event1Censor0 = 0
                    End If

                Else
                    ' Arm 1 event time comes from the first Del entry's M1 and drop-out from
                    ' dropoutRate1, with the same sentinel and tie rule as the scenario 0 branch.
                    group1(p1).StartTime = DesignModel.DrawStartTime(accrualTime, accrualShape)
                    eventTime = DesignModel.DrawEventTime(looks(0).Del(deltaIdx).M1)
                    dropoutTime = DesignModel.DrawEventTime(dropoutRate1)
                    If dropoutTime = -1.7E+308 Or eventTime < dropoutTime Then
                        group1(p1).SurvTime = eventTime
                        group1(p1).Event1Censor0 = 1
                    Else
                        group1(p1).SurvTime = dropoutTime
                        group1(p1).Event1Censor0 = 0
                    End If
                End If
            Next
            ' Arm 2 is drawn the same way whatever the scenario: event time from M2, drop-out from
            ' dropoutRate2, with the same censoring rule as arm 1.
            For p2 = 1 To groupSize2
                group2(p2).StartTime = DesignModel.DrawStartTime(accrualTime, accrualShape)
                eventTime = DesignModel.DrawEventTime(looks(0).Del(deltaIdx).M2)
                dropoutTime = DesignModel.DrawEventTime(dropoutRate2)
                If dropoutTime = -1.7E+308 Or eventTime < dropoutTime Then
                    group2(p2).SurvTime = eventTime
                    group2(p2).Event1Censor0 = 1
                Else
                    group2(p2).SurvTime = dropoutTime
                    group2(p2).Event1Censor0 = 0
                End If
            Next

            ' Only remaining looks are simulated; stage 1 is look completedLooks+1. outValue1 and
            ' outValue2 receive values from ComputeTestStatistic and are summed per stage for the
            ' mean outputs.
            For stage = 1 To totalLooks - completedLooks
                stat = DesignModel.ComputeTestStatistic(groupSize1, groupSize2, looks(0).NIM, group1, group2, stage, testWeights, looks(0).AlternativeHypo, outValue1, outValue2)
                ' The sentinel return is tallied against the stage in failedRuns and then replaced
                ' by 0. The run therefore still enters the bound comparisons below, with a
                ' statistic of 0, rather than being left out.
                If stat = -1.7E+308 Then
                    'one attempt at a scenario did not yield 100% enrollment as expected
                    failedRuns(stage) += 1
                    stat = 0
                End If
                ' Stored under deltaIdx, which is 1; the reading pass uses dropIdx, also 1.
                stats(deltaIdx, stage, simIdx) = stat
                meanOut1(stage) += outValue1
                meanOut2(stage) += outValue2
            Next
        Next

        ' Means divide by simCount, so failed runs stay in the denominator and still contribute
        ' whatever outValue1 and outValue2 held for them.
        For stage = 1 To totalLooks - completedLooks
            meanOut1(stage) = meanOut1(stage) / simCount
            meanOut2(stage) = meanOut2(stage) / simCount
        Next

        'reset final decision, formerly RHE
        looks(completedLooks).BE.LoSpentCum(0) = 0

        'reset cumulative error spent
        lookInfo = MathHelper.ComputeLookInfo(completedLooks, totalLooks - 1)
        decision = 0

        'measurement outside of the event calculation
        'here, we are measuring whether the study was stopped or not
        'this is important to keep in mind if there were dropouts
        'without dropouts, all study stop times should be the same unless enrollment did not happen as expected
        'and, n*, or the n necessary to continue the study, is a fixed amount
        'with dropouts, if a dropout lowers n below n*, but power is still acceptable, then the trial technically stops
        'this intro here is to get a probability of study stop for each N, which we will slowly add to at every iteration
        'in the iteration, if they reach the power necessary, they can stop if they are below n*, no matter how few they have.

        If (countEachLook = 0) Then
            ' One flag per run for cumulative mode: once a run is flagged at a look, it is not
            ' counted again at later looks. stoppedSecond tracks harm crossings separately in
            ' design codes 2 and 3.
            ReDim stoppedFirst(simCount)
            ReDim stoppedSecond(simCount)
            ReDim stoppedThird(simCount)
            ReDim stoppedFourth(simCount)

        End If
        ' Rates are indexed by look number 1..totalLooks and start at zero. Completed looks never
        ' receive a value, so they add 0 to expected sizes and to totalStopProb.
        ReDim effProb(totalLooks), harmProb(totalLooks), futEffProb(totalLooks), futHarmProb(totalLooks)

        ' Reads statistics from the same Del index that the simulation wrote.
        dropIdx = 1

        ' totalStopProb restarts at 0 here. expectedN1 and expectedN2 are only added to below, so
        ' their results include whatever the caller passed in.
        totalStopProb = 0
        ' Grid rows are looks 1..totalLooks, and row 0 stays empty. Columns run from 0 to 20, but
        ' the branches below fill at most columns 0 to 11.
        ReDim grid(totalLooks, 20)

        ' Looks must be visited in increasing order. The first-crossing flags carry a run's stop
        ' forward to later looks, and the remainder size for runs that never stopped is added only
        ' on the last pass.
        For look = 1 To totalLooks

            'first list start time for formality
            ReDim row(20)
            ' Sizes and bounds for every row come from looks(completedLooks). The Z column instead
            ' reads looks(look).Z, while its sentinel test reads looks(completedLooks).Z.
            With looks(completedLooks)
                ' Rows for looks still to come get six leading spaces on their size columns, so
                ' they stand apart from completed looks.
                If look > completedLooks Then
                    indent = "      " 'place holder for future 3rd analysis
                Else
                    indent = ""
                End If
                ' Columns 0 to 2 hold the look number and both arm sizes planned for that look,
                ' formatted with nFormat.
                row(0) = look.ToString
                row(1) = indent + NumberFormatter.FormatValue(.N1(look), nFormat)
                row(2) = indent + NumberFormatter.FormatValue(.N2(look), nFormat)
                'drop out information

                If look <= completedLooks Then
                    'if drop-out of the 3rd analysis, we need a place holder
                    If .Z <> -1.7E+308 Then row(3) = NumberFormatter.FormatValue(looks(look).Z, zFormat)
                Else : row(3) = ""
                End If
                ' Column layout depends on the design code. Columns 4 and 5 hold the BE bound and
                ' its rate. Codes 2 and 3 put BH in 6 and 7, codes 4 and 7 put BFE there, and
                ' codes 5, 6, 8 and 9 add BH in 8 and 9 and BFH in 10 and 11.
                Select Case looks(0).GSDesign
                    ' Code 1 has only the BE bound, so every counted stop is an efficacy stop.
                    Case 1
                        With looks(completedLooks)
                            ' Under AlternativeHypo 2, a run crosses when its statistic is
                            ' strictly above BE.HiBndZ. The displayed bound goes through
                            ' FormatBound with boundScale, but the comparisons use the raw Z
                            ' bound.
                            If looks(0).AlternativeHypo = 2 Then
                                row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(look), boundScale), boundFormat)
                                ' Rates are estimated only for looks after completedLooks. The
                                ' stats stage index is look minus completedLooks.
                                If look > completedLooks Then
                                    effCount = 0
                                    ' Per-look mode counts every run past the bound at this look,
                                    ' even if it crossed earlier. The rates are therefore marginal
                                    ' and can sum to more than 1 over the looks.
                                    If (countEachLook = 1) Then
                                        For sim = 1 To simCount
                                            If stats(dropIdx, look - completedLooks, sim) > .BE.HiBndZ(look) Then effCount += 1
                                        Next
                                    Else
                                        ' Cumulative mode counts a run only at its first crossing.
                                        ' Example with 1000 runs and looks 2 and 3 remaining: 200
                                        ' cross at look 2 and 350 at look 3, 150 of them already
                                        ' flagged. That gives 0.20 then 0.20, where per-look mode
                                        ' gives 0.20 then 0.35.
                                        For sim = 1 To simCount
                                            If stoppedFirst(sim) = 0 Then
                                                'only increment if it has not happened before in another analysis for this dropout scenario
                                                If stats(dropIdx, look - completedLooks, sim) > .BE.HiBndZ(look) Then
                                                    effCount += 1
                                                    stoppedFirst(sim) = 1
                                                End If
                                            End If
                                        Next
                                    End If

                                    ' Dividing by simCount, failed runs included, keeps the rate
                                    ' between 0 and 1.
                                    effProb(look) = effCount / simCount

                                End If
                            Else

                                ' Any other direction uses BE.LoBndZ and counts runs strictly
                                ' below it. Both counting modes work as in the upward case.
                                row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(look), boundScale), boundFormat)
                                If look > completedLooks Then
                                    effCount = 0
                                    If (countEachLook = 1) Then
                                        For sim = 1 To simCount
                                            If stats(dropIdx, look - completedLooks, sim) < .BE.LoBndZ(look) Then effCount += 1
                                        Next
                                    Else
                                        For sim = 1 To simCount
                                            If stoppedFirst(sim) = 0 Then
                                                'only increment if it has not happened before in another analysis for this dropout scenario
                                                If stats(dropIdx, look - completedLooks, sim) < .BE.LoBndZ(look) Then
                                                    effCount += 1
                                                    stoppedFirst(sim) = 1
                                                End If
                                            End If
                                        Next

                                    End If

                                    effProb(look) = effCount / simCount
                                End If

                            End If
                            'in three arm group sequential, on a per-analysis basis, one of the two bounds will always be unreachable
                            'therefore, there is only one scenario where we will be making a boundary decision in three arm group sequential design
                            'bounds will always be a not-reject; thus, Z = final decision
                            row(5) = FormatDecisionProbability(look, completedLooks, effProb(look), probFormat)
                            'in this design, n will always be constant
                            expectedN1 = expectedN1 + .N1(look) * effProb(look)
                            expectedN2 = expectedN2 + .N2(look) * effProb(look)
                            totalStopProb = totalStopProb + effProb(look)  'since there is always a winner here, all trials will stop.

                            ' Expected size weights each look's size by its stop rate. At the last
                            ' look, runs that never crossed are charged the final-look size.
                            ' Example: sizes 100 and 200 with rates 0.3 and 0.5 give 30 + 100, a
                            ' stop total of 0.8, and 200 times 0.2, so expectedN1 grows by 170.
                            If look = totalLooks Then
                                finalStopProb = effProb(look)
                                expectedN1 = expectedN1 + looks(completedLooks).N1(totalLooks) * (1 - totalStopProb)
                                expectedN2 = expectedN2 + looks(completedLooks).N2(totalLooks) * (1 - totalStopProb)
                            End If
                        End With

                    ' Codes 2 and 3 pair BE with BH on the opposite side. Both kinds of crossing
                    ' end a run.
                    Case 2, 3

                        With looks(completedLooks)
                            ' Code 2 writes direction 2 back into looks(0). Because looks is
                            ' passed by reference, the caller and every later look in this loop
                            ' see the changed value.
                            If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2
                            If looks(0).AlternativeHypo = 2 Then
                                row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(look), boundScale), boundFormat)
                                row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.LoBndZ(look), boundScale), boundFormat)

                                ' Counts are built only for remaining looks. Completed looks keep
                                ' rates of 0 but still get formatted probability cells.
                                If look > completedLooks Then

                                    effCount = 0 'expected counter stops based on efficacy bounds only
                                    harmCount = 0 'expected counter stops based on futility bounds only
                                    ' In per-look mode, the ElseIf means a run past BE is never
                                    ' also counted as harm at the same look.
                                    If (countEachLook = 1) Then
                                        For sim = 1 To simCount
                                            'with 1 sub-group, only 2 options: success or failure
                                            If stats(dropIdx, look - completedLooks, sim) > .BE.HiBndZ(look) Then
                                                effCount += 1
                                            ElseIf stats(dropIdx, look - completedLooks, sim) < .BH.LoBndZ(look) Then
                                                harmCount += 1
                                            End If
                                        Next
                                    Else
                                        ' Cumulative mode keeps two flag arrays: stoppedFirst for
                                        ' BE crossings and stoppedSecond for BH crossings. One run
                                        ' can therefore be counted once for each, at different
                                        ' looks or at the same look.
                                        For sim = 1 To simCount
                                            If stoppedFirst(sim) = 0 Then
                                                'only increment if it has not happened before in another analysis for this dropout scenario
                                                If stats(dropIdx, look - completedLooks, sim) > .BE.HiBndZ(look) Then
                                                    effCount += 1
                                                    stoppedFirst(sim) = 1
                                                End If
                                            End If
                                            If stoppedSecond(sim) = 0 Then
                                                'only increment if it has not happened before in another analysis for this dropout scenario
                                                If stats(dropIdx, look - completedLooks, sim) < .BH.LoBndZ(look) Then
                                                    harmCount += 1
                                                    stoppedSecond(sim) = 1
                                                End If
                                            End If
                                        Next
                                    End If
                                    ' Both rates share the simCount denominator and fill columns 5
                                    ' and 7.
                                    effProb(look) = effCount / simCount
                                    harmProb(look) = harmCount / simCount

                                End If
                                row(5) = FormatDecisionProbability(look, completedLooks, effProb(look), probFormat)
                                row(7) = FormatDecisionProbability(look, completedLooks, harmProb(look), probFormat)

                            Else
                                ' Mirrored direction: BE is crossed below BE.LoBndZ and BH above
                                ' BH.HiBndZ.
                                row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(look), boundScale), boundFormat)
                                row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.HiBndZ(look), boundScale), boundFormat)

                                If look > completedLooks Then

                                    effCount = 0 'expected counter successes based on efficacy bounds only
                                    harmCount = 0 'expected counter successes based on futility bounds only
                                    If (countEachLook = 1) Then
                                        For sim = 1 To simCount
                                            'with 1 sub-group, only 2 options: success or failure
                                            If stats(dropIdx, look - completedLooks, sim) < .BE.LoBndZ(look) Then
                                                effCount += 1
                                            ElseIf stats(dropIdx, look - completedLooks, sim) > .BH.HiBndZ(look) Then
                                                harmCount += 1
                                            End If
                                        Next
                                    Else
                                        For sim = 1 To simCount
                                            If stoppedFirst(sim) = 0 Then
                                                'only increment if it has not happened before in another analysis for this dropout scenario
                                                If stats(dropIdx, look - completedLooks, sim) < .BE.LoBndZ(look) Then
                                                    effCount += 1
                                                    stoppedFirst(sim) = 1
                                                End If
                                            End If
                                            If stoppedSecond(sim) = 0 Then
                                                'only increment if it has not happened before in another analysis for this dropout scenario
                                                If stats(dropIdx, look - completedLooks, sim) > .BH.HiBndZ(look) Then
                                                    harmCount += 1
                                                    stoppedSecond(sim) = 1
                                                End If
                                            End If
                                        Next
                                    End If
                                    effProb(look) = effCount / simCount
                                    harmProb(look) = harmCount / simCount

                                End If
                                row(5) = FormatDecisionProbability(look, completedLooks, effProb(look), probFormat)
                                row(7) = FormatDecisionProbability(look, completedLooks, harmProb(look), probFormat)
                            End If

                            ' Both BE and BH rates weight the look size and both enter
                            ' totalStopProb. The last look sets finalStopProb to their sum and
                            ' charges the final size for the remainder, as in code 1.
                            expectedN1 = expectedN1 + .N1(look) * (effProb(look) + harmProb(look))
                            expectedN2 = expectedN2 + .N2(look) * (effProb(look) + harmProb(look))
                            totalStopProb = totalStopProb + (effProb(look) + harmProb(look))

                            If look = totalLooks Then
                                finalStopProb = effProb(look) + harmProb(look)
                                expectedN1 = expectedN1 + looks(completedLooks).N1(totalLooks) * (1 - totalStopProb)
                                expectedN2 = expectedN2 + looks(completedLooks).N2(totalLooks) * (1 - totalStopProb)
                            End If
                        End With

                    ' Code 4 pairs BE with BFE, shown in columns 6 and 7. Whether a BFE crossing
                    ' ends a run depends on looks(0).BFE.Binding.
                    Case 4

                        With looks(completedLooks)
                            If looks(0).AlternativeHypo = 2 Then
                                row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(look), boundScale), boundFormat)
                                ' Under direction 2, BE is crossed upward and BFE downward.
                                row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.LoBndZ(look), boundScale), boundFormat)

                                If look > completedLooks Then

                                    effCount = 0
                                    futEffCount = 0
                                    If (countEachLook = 1) Then
                                        For sim = 1 To simCount
                                            'with 1 subgroup, only 2 options for outcomes
                                            If stats(dropIdx, look - completedLooks, sim) > .BE.HiBndZ(look) Then
                                                effCount += 1
                                            ElseIf stats(dropIdx, look - completedLooks, sim) < .BFE.LoBndZ(look) Then
                                                futEffCount += 1
                                            End If
                                        Next
                                    Else
                                        For sim = 1 To simCount
                                            If stoppedFirst(sim) = 0 Then
                                                'only increment if it has not happened before in another analysis for this dropout scenario
                                                If stats(dropIdx, look - completedLooks, sim) > .BE.HiBndZ(look) Then
                                                    effCount += 1
                                                    stoppedFirst(sim) = 1
                                                End If
                                            End If
                                            ' With Binding 0, a BFE crossing shares stoppedFirst
                                            ' with BE. The BE check runs first at each look, so a
                                            ' run already counted as efficacy is not also counted
                                            ' as futility. Any other value counts every BFE
                                            ' crossing at every look, without checking or setting
                                            ' the flag.
                                            If looks(0).BFE.Binding = 0 Then
                                                If stoppedFirst(sim) = 0 Then
                                                    'check to see if it has already happened in one of the previous analyses and dropout scenarios
                                                    If stats(dropIdx, look - completedLooks, sim) < .BFE.LoBndZ(look) Then
                                                        futEffCount += 1
                                                        stoppedFirst(sim) = 1
                                                    End If
                                                End If
                                            ElseIf stats(dropIdx, look - completedLooks, sim) < .BFE.LoBndZ(look) Then
                                                futEffCount += 1
                                            End If
                                        Next
                                    End If
                                    ' futEffProb always fills column 7. It enters the expected
                                    ' sizes only when Binding is 0.
                                    effProb(look) = effCount / simCount
                                    futEffProb(look) = futEffCount / simCount

                                End If
                                row(5) = FormatDecisionProbability(look, completedLooks, effProb(look), probFormat)
                                row(7) = FormatDecisionProbability(look, completedLooks, futEffProb(look), probFormat)

                            Else
                                ' Mirrored direction: BE is crossed below BE.LoBndZ and BFE above
                                ' BFE.HiBndZ, with the same binding rule.
                                row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(look), boundScale), boundFormat)
                                row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.HiBndZ(look), boundScale), boundFormat)

                                If look > completedLooks Then

                                    effCount = 0
                                    futEffCount = 0
                                    If (countEachLook = 1) Then
                                        For sim = 1 To simCount
                                            'with 1 subgroup, only 2 options for outcomes
                                            If stats(dropIdx, look - completedLooks, sim) < .BE.LoBndZ(look) Then
                                                effCount += 1
                                            ElseIf stats(dropIdx, look - completedLooks, sim) > .BFE.HiBndZ(look) Then
                                                futEffCount += 1
                                            End If
                                        Next
                                    Else
                                        For sim = 1 To simCount
                                            If stoppedFirst(sim) = 0 Then
                                                'only increment if it has not happened before in another analysis for this dropout scenario
                                                If stats(dropIdx, look - completedLooks, sim) < .BE.LoBndZ(look) Then
                                                    effCount += 1
                                                    stoppedFirst(sim) = 1
                                                End If
                                            End If
                                            If looks(0).BFE.Binding = 0 Then
                                                If stoppedFirst(sim) = 0 Then
                                                    'check to see if it has already happened in one of the previous analyses and dropout scenarios
                                                    If stats(dropIdx, look - completedLooks, sim) > .BFE.HiBndZ(look) Then
                                                        futEffCount += 1
                                                        stoppedFirst(sim) = 1
                                                    End If
                                                End If
                                            ElseIf stats(dropIdx, look - completedLooks, sim) > .BFE.HiBndZ(look) Then
                                                futEffCount += 1
                                            End If
                                        Next
                                    End If
                                    effProb(look) = effCount / simCount
                                    futEffProb(look) = futEffCount / simCount

                                End If
                                row(5) = FormatDecisionProbability(look, completedLooks, effProb(look), probFormat)
                                row(7) = FormatDecisionProbability(look, completedLooks, futEffProb(look), probFormat)

                            End If
                            ' Binding 0 treats BFE crossings as stops when weighting the look
                            ' size; any other value weights each look by the BE rate alone.
                            If looks(0).BFE.Binding = 0 Then
                                expectedN1 = expectedN1 + .N1(look) * (effProb(look) + futEffProb(look))
                                expectedN2 = expectedN2 + .N2(look) * (effProb(look) + futEffProb(look))
                            Else
                                expectedN1 = expectedN1 + .N1(look) * effProb(look)
                                expectedN2 = expectedN2 + .N2(look) * effProb(look)
                            End If
                            ' totalStopProb gathers BE rates only, whatever the binding flag.
                            totalStopProb = totalStopProb + effProb(look) 'since there is always a (binding) winner here, all trials will stop.

                            ' finalStopProb is the last BE rate. The remainder term runs only when
                            ' Binding is non-zero, which VB treats as True; with Binding 0, runs
                            ' that never crossed add nothing to the expected sizes.
                            If look = totalLooks Then
                                finalStopProb = effProb(look)
                                If looks(0).BFE.Binding Then
                                    expectedN1 = expectedN1 + looks(completedLooks).N1(totalLooks) * (1 - totalStopProb)
                                    expectedN2 = expectedN2 + looks(completedLooks).N2(totalLooks) * (1 - totalStopProb)
                                End If
                            End If
                        End With
                    ' Codes 5 and 6 carry four bounds: BE (columns 4 and 5), BFE (6 and 7), BH (8
                    ' and 9) and BFH (10 and 11). Each of BFE and BFH has its own binding flag.
                    Case 5, 6

                        With looks(completedLooks)
                            ' Code 5 forces direction 2 in looks(0), and the caller keeps that
                            ' value.
                            If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2 'BFH
                            If looks(0).AlternativeHypo = 2 Then
                                ' Under direction 2, BE and BFH are crossed upward and BFE and BH
                                ' downward.
                                row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(look), boundScale), boundFormat)
                                row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.LoBndZ(look), boundScale), boundFormat)
                                row(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.LoBndZ(look), boundScale), boundFormat)
                                row(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFH.HiBndZ(look), boundScale), boundFormat)

                                ' Only remaining looks are scored, and all four counters restart
                                ' at 0 for each look.
                                If look > completedLooks Then

                                    effCount = 0
                                    futEffCount = 0
                                    harmCount = 0
                                    futHarmCount = 0
                                    ' Per-look mode scores two independent pairs, BE against BFE
                                    ' and BH against BFH. One run can add to one count from each
                                    ' pair at the same look.
                                    If (countEachLook = 1) Then
                                        For sim = 1 To simCount
                                            'with 1 subgroup, only 2 options for outcomes
                                            If stats(dropIdx, look - completedLooks, sim) > .BE.HiBndZ(look) Then
                                                effCount += 1
                                            ElseIf stats(dropIdx, look - completedLooks, sim) < .BFE.LoBndZ(look) Then
                                                futEffCount += 1
                                            End If
                                            If stats(dropIdx, look - completedLooks, sim) < .BH.LoBndZ(look) Then
                                                harmCount += 1
                                            ElseIf stats(dropIdx, look - completedLooks, sim) > .BFH.HiBndZ(look) Then
                                                futHarmCount += 1
                                            End If
                                        Next
                                    Else
                                        ' Cumulative mode checks BE, then BH, then the futility
                                        ' pair, all sharing stoppedFirst. When a run crosses
                                        ' several bounds at one look, this order decides which
                                        ' count it enters.
                                        For sim = 1 To simCount
                                            If stoppedFirst(sim) = 0 Then
                                                'only increment if it has not happened before in another analysis for this dropout scenario
                                                If stats(dropIdx, look - completedLooks, sim) > .BE.HiBndZ(look) Then
                                                    effCount += 1
                                                    stoppedFirst(sim) = 1
                                                End If
                                            End If
                                            If stoppedFirst(sim) = 0 Then
                                                'only increment if it has not happened before in another analysis for this dropout scenario
                                                If stats(dropIdx, look - completedLooks, sim) < .BH.LoBndZ(look) Then
                                                    harmCount += 1
                                                    stoppedFirst(sim) = 1
                                                End If
                                            End If
                                            ' Futility rule for every binding pair: the count for
                                            ' a non-binding bound needs BFE and BFH crossed
                                            ' together, and it flags the run as stopped. The count
                                            ' for a binding bound needs only its own bound and
                                            ' leaves the run open for later looks.
                                            If stoppedFirst(sim) = 0 Then
                                                ' Both flags 0: a joint crossing adds to both
                                                ' futility counts and stops the run.
                                                If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                                    'check to see if it has already happened in one of the previous analyses and dropout scenarios
                                                    If stats(dropIdx, look - completedLooks, sim) < .BFE.LoBndZ(look) And stats(dropIdx, look - completedLooks, sim) > .BFH.HiBndZ(look) Then
                                                        futEffCount += 1
                                                        futHarmCount += 1
                                                        stoppedFirst(sim) = 1
                                                    End If
                                                ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                                    'check to see if it has already happened in one of the previous analyses and dropout scenarios
                                                    If stats(dropIdx, look - completedLooks, sim) < .BFE.LoBndZ(look) And stats(dropIdx, look - completedLooks, sim) > .BFH.HiBndZ(look) Then
                                                        ' BFE 0, BFH 1: the joint crossing adds to
                                                        ' futEffCount and stops the run. Any BFH crossing
                                                        ' adds to futHarmCount without stopping it.
                                                        futEffCount += 1
                                                        stoppedFirst(sim) = 1
                                                    End If
                                                    If stats(dropIdx, look - completedLooks, sim) > .BFH.HiBndZ(look) Then futHarmCount += 1
                                                ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                                    'check to see if it has already happened in one of the previous analyses and dropout scenarios
                                                    If stats(dropIdx, look - completedLooks, sim) < .BFE.LoBndZ(look) Then futEffCount += 1
                                                    ' BFE 1, BFH 0: any BFE crossing adds to futEffCount
                                                    ' without stopping. The joint crossing adds to
                                                    ' futHarmCount and stops the run.
                                                    If stats(dropIdx, look - completedLooks, sim) < .BFE.LoBndZ(look) And stats(dropIdx, look - completedLooks, sim) > .BFH.HiBndZ(look) Then
                                                        futHarmCount += 1
                                                        stoppedFirst(sim) = 1
                                                    End If
                                                Else
                                                    'check to see if it has already happened in one of the previous analyses and dropout scenarios
                                                    If stats(dropIdx, look - completedLooks, sim) < .BFE.LoBndZ(look) Then futEffCount += 1
                                                    ' Any other flag pair, both binding included, counts
                                                    ' each futility crossing on its own and never flags
                                                    ' the run.
                                                    If stats(dropIdx, look - completedLooks, sim) > .BFH.HiBndZ(look) Then futHarmCount += 1
                                                End If

                                            End If
                                        Next

                                    End If
                                    ' All four rates use the simCount denominator and fill columns
                                    ' 5, 7, 9 and 11.
                                    effProb(look) = effCount / simCount
                                    futEffProb(look) = futEffCount / simCount
                                    harmProb(look) = harmCount / simCount
                                    futHarmProb(look) = futHarmCount / simCount

                                End If
                                row(5) = FormatDecisionProbability(look, completedLooks, effProb(look), probFormat)
                                row(7) = FormatDecisionProbability(look, completedLooks, futEffProb(look), probFormat)
                                row(9) = FormatDecisionProbability(look, completedLooks, harmProb(look), probFormat)
                                row(11) = FormatDecisionProbability(look, completedLooks, futHarmProb(look), probFormat)

                            Else
                                ' The mirrored direction reverses every comparison: BE and BFH are
                                ' crossed downward, BFE and BH upward.
                                row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(look), boundScale), boundFormat)
                                row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.HiBndZ(look), boundScale), boundFormat)
                                row(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.HiBndZ(look), boundScale), boundFormat)
                                row(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFH.LoBndZ(look), boundScale), boundFormat)

                                If look > completedLooks Then

                                    effCount = 0
                                    futEffCount = 0
                                    harmCount = 0
                                    futHarmCount = 0
                                    If (countEachLook = 1) Then
                                        For sim = 1 To simCount
                                            'with 1 subgroup, only 2 options for outcomes
                                            If stats(dropIdx, look - completedLooks, sim) < .BE.LoBndZ(look) Then
                                                effCount += 1
                                            ElseIf stats(dropIdx, look - completedLooks, sim) > .BFE.HiBndZ(look) Then
                                                futEffCount += 1
                                            End If
                                            If stats(dropIdx, look - completedLooks, sim) > .BH.HiBndZ(look) Then
                                                harmCount += 1
                                            ElseIf stats(dropIdx, look - completedLooks, sim) < .BFH.LoBndZ(look) Then
                                                futHarmCount += 1
                                            End If
                                        Next
                                    Else
                                        ' Cumulative counting in the mirrored direction follows
                                        ' the same BE, BH, futility order and the same binding
                                        ' rule.
                                        For sim = 1 To simCount
                                            If stoppedFirst(sim) = 0 Then
                                                'only increment if it has not happened before in another analysis for this dropout scenario
                                                If stats(dropIdx, look - completedLooks, sim) < .BE.LoBndZ(look) Then
                                                    effCount += 1
                                                    stoppedFirst(sim) = 1
                                                End If
                                            End If
                                            If stoppedFirst(sim) = 0 Then
                                                'only increment if it has not happened before in another analysis for this dropout scenario
                                                If stats(dropIdx, look - completedLooks, sim) > .BH.HiBndZ(look) Then
                                                    harmCount += 1
                                                    stoppedFirst(sim) = 1
                                                End If
                                            End If
                                            If stoppedFirst(sim) = 0 Then
                                                If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                                    'check to see if it has already happened in one of the previous analyses and dropout scenarios
                                                    If stats(dropIdx, look - completedLooks, sim) > .BFE.HiBndZ(look) And stats(dropIdx, look - completedLooks, sim) < .BFH.LoBndZ(look) Then
                                                        futEffCount += 1
                                                        futHarmCount += 1
                                                        stoppedFirst(sim) = 1
                                                    End If
                                                ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                                    'check to see if it has already happened in one of the previous analyses and dropout scenarios
                                                    If stats(dropIdx, look - completedLooks, sim) > .BFE.HiBndZ(look) And stats(dropIdx, look - completedLooks, sim) < .BFH.LoBndZ(look) Then
                                                        futEffCount += 1
                                                        stoppedFirst(sim) = 1
                                                    End If
                                                    If stats(dropIdx, look - completedLooks, sim) < .BFH.LoBndZ(look) Then futHarmCount += 1
                                                ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                                    'check to see if it has already happened in one of the previous analyses and dropout scenarios
                                                    If stats(dropIdx, look - completedLooks, sim) > .BFE.HiBndZ(look) Then futEffCount += 1
                                                    If stats(dropIdx, look - completedLooks, sim) > .BFE.HiBndZ(look) And stats(dropIdx, look - completedLooks, sim) < .BFH.LoBndZ(look) Then
                                                        futHarmCount += 1
                                                        stoppedFirst(sim) = 1
                                                    End If
                                                Else
                                                    'check to see if it has already happened in one of the previous analyses and dropout scenarios
                                                    If stats(dropIdx, look - completedLooks, sim) > .BFE.HiBndZ(look) Then futEffCount += 1
                                                    If stats(dropIdx, look - completedLooks, sim) < .BFH.LoBndZ(look) Then futHarmCount += 1
                                                End If
                                            End If
                                        Next
                                    End If
                                    effProb(look) = effCount / simCount
                                    futEffProb(look) = futEffCount / simCount
                                    harmProb(look) = harmCount / simCount
                                    futHarmProb(look) = futHarmCount / simCount

                                End If
                                row(5) = FormatDecisionProbability(look, completedLooks, effProb(look), probFormat)
                                row(7) = FormatDecisionProbability(look, completedLooks, futEffProb(look), probFormat)
                                row(9) = FormatDecisionProbability(look, completedLooks, harmProb(look), probFormat)
                                row(11) = FormatDecisionProbability(look, completedLooks, futHarmProb(look), probFormat)
                            End If
                            ' Flags 0/0 and 0/1 weight the look size by the BE, BFE and BH rates.
                            ' Flags 1/0 use BE, BFH and BH. Any other pair uses BE and BH only.
                            If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                expectedN1 = expectedN1 + .N1(look) * effProb(look)
                                expectedN2 = expectedN2 + .N2(look) * effProb(look)
                                expectedN1 = expectedN1 + .N1(look) * futEffProb(look)
                                expectedN2 = expectedN2 + .N2(look) * futEffProb(look)
                                expectedN1 = expectedN1 + .N1(look) * harmProb(look)
                                expectedN2 = expectedN2 + .N2(look) * harmProb(look)
                            ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                expectedN1 = expectedN1 + .N1(look) * effProb(look)
                                expectedN2 = expectedN2 + .N2(look) * effProb(look)
                                expectedN1 = expectedN1 + .N1(look) * futEffProb(look)
                                expectedN2 = expectedN2 + .N2(look) * futEffProb(look)
                                expectedN1 = expectedN1 + .N1(look) * harmProb(look)
                                expectedN2 = expectedN2 + .N2(look) * harmProb(look)
                            ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                expectedN1 = expectedN1 + .N1(look) * effProb(look)
                                expectedN2 = expectedN2 + .N2(look) * effProb(look)
                                expectedN1 = expectedN1 + .N1(look) * futHarmProb(look)
                                expectedN2 = expectedN2 + .N2(look) * futHarmProb(look)
                                expectedN1 = expectedN1 + .N1(look) * harmProb(look)
                                expectedN2 = expectedN2 + .N2(look) * harmProb(look)
                            Else
                                expectedN1 = expectedN1 + .N1(look) * effProb(look)
                                expectedN2 = expectedN2 + .N2(look) * effProb(look)
                                expectedN1 = expectedN1 + .N1(look) * harmProb(look)
                                expectedN2 = expectedN2 + .N2(look) * harmProb(look)
                            End If

                            ' totalStopProb adds only the BE and BH rates, whatever the flags.
                            totalStopProb = totalStopProb + (effProb(look) + harmProb(look))

                            If look = totalLooks Then
                                finalStopProb = effProb(look) + harmProb(look)
                                ' finalStopProb is the last BE plus BH rate. The remainder size is
                                ' added only in the final branch, the pair that is not 0/0, 0/1 or
                                ' 1/0; the first three branches are empty.
                                If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                Else
                                    expectedN1 = expectedN1 + looks(completedLooks).N1(totalLooks) * (1 - totalStopProb)
                                    expectedN2 = expectedN2 + looks(completedLooks).N2(totalLooks) * (1 - totalStopProb)
                                End If
                            End If
                        End With
                    ' Code 7 repeats the code 4 logic: BE with BFE, the same binding rule, the
                    ' same expected-size weighting and final-look remainder, and no forced
                    ' direction.
                    Case 7

                        With looks(completedLooks)
                            If looks(0).AlternativeHypo = 2 Then
                                row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(look), boundScale), boundFormat)
                                row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.LoBndZ(look), boundScale), boundFormat)

                                If look > completedLooks Then

                                    effCount = 0
                                    futEffCount = 0
                                    If (countEachLook = 1) Then
                                        For sim = 1 To simCount
                                            'with 1 subgroup, only 2 options for outcomes
                                            If stats(dropIdx, look - completedLooks, sim) > .BE.HiBndZ(look) Then
                                                effCount += 1
                                            ElseIf stats(dropIdx, look - completedLooks, sim) < .BFE.LoBndZ(look) Then
                                                futEffCount += 1
                                            End If
                                        Next
                                    Else
                                        For sim = 1 To simCount
                                            If stoppedFirst(sim) = 0 Then
                                                'only increment if it has not happened before in another analysis for this dropout scenario
                                                If stats(dropIdx, look - completedLooks, sim) > .BE.HiBndZ(look) Then
                                                    effCount += 1
                                                    stoppedFirst(sim) = 1
                                                End If
                                            End If

                                            ' Binding 0 lets a BFE crossing close the run through
                                            ' stoppedFirst, after the BE check at the same look.
                                            ' Other values count BFE crossings at every look
                                            ' without touching the flag.
                                            If looks(0).BFE.Binding = 0 Then
                                                If stoppedFirst(sim) = 0 Then
                                                    'check to see if it has already happened in one of the previous analyses and dropout scenarios
                                                    If stats(dropIdx, look - completedLooks, sim) < .BFE.LoBndZ(look) Then
                                                        futEffCount += 1
                                                        stoppedFirst(sim) = 1
                                                    End If
                                                End If
                                            ElseIf stats(dropIdx, look - completedLooks, sim) < .BFE.LoBndZ(look) Then
                                                futEffCount += 1
                                            End If
                                        Next
                                    End If
                                    effProb(look) = effCount / simCount
                                    futEffProb(look) = futEffCount / simCount

                                End If
                                row(5) = FormatDecisionProbability(look, completedLooks, effProb(look), probFormat)
                                row(7) = FormatDecisionProbability(look, completedLooks, futEffProb(look), probFormat)

                            Else

                                row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(look), boundScale), boundFormat)
                                row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.HiBndZ(look), boundScale), boundFormat)

                                If look > completedLooks Then

                                    effCount = 0
                                    futEffCount = 0
                                    If (countEachLook = 1) Then
                                        For sim = 1 To simCount
                                            'with 1 subgroup, only 2 options for outcomes
                                            If stats(dropIdx, look - completedLooks, sim) < .BE.LoBndZ(look) Then
                                                effCount += 1
                                            ElseIf stats(dropIdx, look - completedLooks, sim) > .BFE.HiBndZ(look) Then
                                                futEffCount += 1
                                            End If
                                        Next
                                    Else
                                        For sim = 1 To simCount
                                            If stoppedFirst(sim) = 0 Then 'Only increment if it has not happened before in another analysis for this dropout scenario
                                                If stats(dropIdx, look - completedLooks, sim) < .BE.LoBndZ(look) Then
                                                    effCount += 1
                                                    stoppedFirst(sim) = 1

                                                End If

                                            End If

                                            If looks(0).BFE.Binding = 0 Then
                                                If stoppedFirst(sim) = 0 Then
                                                    'check to see if it has already happened in one of the previous analyses and dropout scenarios
                                                    If stats(dropIdx, look - completedLooks, sim) > .BFE.HiBndZ(look) Then
                                                        futEffCount += 1
                                                        stoppedFirst(sim) = 1
                                                    End If
                                                End If
                                            ElseIf stats(dropIdx, look - completedLooks, sim) > .BFE.HiBndZ(look) Then
                                                futEffCount += 1
                                            End If
                                        Next
                                    End If
                                    effProb(look) = effCount / simCount
                                    futEffProb(look) = futEffCount / simCount

                                End If
                                row(5) = FormatDecisionProbability(look, completedLooks, effProb(look), probFormat)
                                row(7) = FormatDecisionProbability(look, completedLooks, futEffProb(look), probFormat)

                            End If
                            ' As in code 4, BFE rates weight the look size only when Binding is 0.
                            If looks(0).BFE.Binding = 0 Then
                                expectedN1 = expectedN1 + .N1(look) * (effProb(look) + futEffProb(look))
                                expectedN2 = expectedN2 + .N2(look) * (effProb(look) + futEffProb(look))
                            Else
                                expectedN1 = expectedN1 + .N1(look) * effProb(look)
                                expectedN2 = expectedN2 + .N2(look) * effProb(look)
                            End If
                            totalStopProb = totalStopProb + effProb(look)

                            ' finalStopProb is the last BE rate. The remainder size is added only
                            ' for a non-zero binding flag.
                            If (look = totalLooks) Then
                                finalStopProb = effProb(look)
                                If looks(0).BFE.Binding Then
                                    expectedN1 = expectedN1 + looks(completedLooks).N1(totalLooks) * (1 - totalStopProb)
                                    expectedN2 = expectedN2 + looks(completedLooks).N2(totalLooks) * (1 - totalStopProb)
                                End If
                            End If
                        End With

                    ' Codes 8 and 9 repeat the four-bound logic of codes 5 and 6, and code 8
                    ' forces direction 2 the way code 5 does.
                    Case 8, 9

                        With looks(completedLooks)
                            If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2
                            If looks(0).AlternativeHypo = 2 Then 'BE
                                row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(look), boundScale), boundFormat)
                                row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.LoBndZ(look), boundScale), boundFormat)
                                row(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.LoBndZ(look), boundScale), boundFormat)
                                row(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFH.HiBndZ(look), boundScale), boundFormat)

                                If look > completedLooks Then

                                    effCount = 0
                                    futEffCount = 0
                                    harmCount = 0
                                    futHarmCount = 0
                                    If (countEachLook = 1) Then
                                        For sim = 1 To simCount
                                            'with 1 subgroup, only 2 options for outcomes
                                            If stats(dropIdx, look - completedLooks, sim) > .BE.HiBndZ(look) Then
                                                effCount += 1
                                            ElseIf stats(dropIdx, look - completedLooks, sim) < .BFE.LoBndZ(look) Then
                                                futEffCount += 1
                                            End If
                                            If stats(dropIdx, look - completedLooks, sim) < .BH.LoBndZ(look) Then
                                                harmCount += 1
                                            ElseIf stats(dropIdx, look - completedLooks, sim) > .BFH.HiBndZ(look) Then
                                                futHarmCount += 1
                                            End If
                                        Next
                                    Else
                                        For sim = 1 To simCount
                                            If stoppedFirst(sim) = 0 Then
                                                'only increment if it has not happened before in another analysis for this dropout scenario
                                                If stats(dropIdx, look - completedLooks, sim) > .BE.HiBndZ(look) Then
                                                    effCount += 1
                                                    stoppedFirst(sim) = 1
                                                End If
                                            End If
                                            If stoppedFirst(sim) = 0 Then
                                                'only increment if it has not happened before in another analysis for this dropout scenario
                                                If stats(dropIdx, look - completedLooks, sim) < .BH.LoBndZ(look) Then
                                                    harmCount += 1
                                                    stoppedFirst(sim) = 1
                                                End If
                                            End If
                                            ' Futility counts follow the same binding rule as
                                            ' codes 5 and 6: a non-binding count needs both
                                            ' futility bounds crossed and stops the run, while a
                                            ' binding count needs only its own bound.
                                            If stoppedFirst(sim) = 0 Then
                                                If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                                    If stats(dropIdx, look - completedLooks, sim) < .BFE.LoBndZ(look) And stats(dropIdx, look - completedLooks, sim) > .BFH.HiBndZ(look) Then
                                                        futEffCount += 1
                                                        futHarmCount += 1
                                                        stoppedFirst(sim) = 1
                                                    End If
                                                ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                                    'Check to see if it has already happened in one of the previous analyses and dropout scenarios
                                                    If stats(dropIdx, look - completedLooks, sim) < .BFE.LoBndZ(look) And stats(dropIdx, look - completedLooks, sim) > .BFH.HiBndZ(look) Then
                                                        futEffCount += 1
                                                        stoppedFirst(sim) = 1
                                                    End If
                                                    If stats(dropIdx, look - completedLooks, sim) > .BFH.HiBndZ(look) Then futHarmCount += 1
                                                ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                                    If stats(dropIdx, look - completedLooks, sim) < .BFE.LoBndZ(look) Then futEffCount += 1
                                                    If stats(dropIdx, look - completedLooks, sim) < .BFE.LoBndZ(look) And stats(dropIdx, look - completedLooks, sim) > .BFH.HiBndZ(look) Then
                                                        futHarmCount += 1
                                                        stoppedFirst(sim) = 1
                                                    End If
                                                Else
                                                    If stats(dropIdx, look - completedLooks, sim) < .BFE.LoBndZ(look) Then futEffCount += 1
                                                    If stats(dropIdx, look - completedLooks, sim) > .BFH.HiBndZ(look) Then futHarmCount += 1
                                                End If
                                            End If
                                        Next
                                    End If
                                    effProb(look) = effCount / simCount
                                    futEffProb(look) = futEffCount / simCount
                                    harmProb(look) = harmCount / simCount
                                    futHarmProb(look) = futHarmCount / simCount
                                End If
                                row(5) = FormatDecisionProbability(look, completedLooks, effProb(look), probFormat)
                                row(7) = FormatDecisionProbability(look, completedLooks, futEffProb(look), probFormat)
                                row(9) = FormatDecisionProbability(look, completedLooks, harmProb(look), probFormat)
                                row(11) = FormatDecisionProbability(look, completedLooks, futHarmProb(look), probFormat)

                            Else
                                row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(look), boundScale), boundFormat)
                                row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.HiBndZ(look), boundScale), boundFormat)
                                row(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.HiBndZ(look), boundScale), boundFormat)
                                row(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFH.LoBndZ(look), boundScale), boundFormat)

                                If look > completedLooks Then

                                    effCount = 0
                                    futEffCount = 0
                                    harmCount = 0
                                    futHarmCount = 0
                                    If (countEachLook = 1) Then
                                        For sim = 1 To simCount
                                            'with 1 subgroup, only 2 options for outcomes
                                            If stats(dropIdx, look - completedLooks, sim) < .BE.LoBndZ(look) Then
                                                effCount += 1
                                            ElseIf stats(dropIdx, look - completedLooks, sim) > .BFE.HiBndZ(look) Then
                                                futEffCount += 1
                                            End If
                                            If stats(dropIdx, look - completedLooks, sim) > .BH.HiBndZ(look) Then
                                                harmCount += 1
                                            ElseIf stats(dropIdx, look - completedLooks, sim) < .BFH.LoBndZ(look) Then
                                                futHarmCount += 1
                                            End If
                                        Next
                                    Else
                                        ' Mirrored cumulative pass, with the same BE, BH, futility
                                        ' order and the same binding rule.
                                        For sim = 1 To simCount
                                            If stoppedFirst(sim) = 0 Then
                                                'only increment if it has not happened before in another analysis for this dropout scenario
                                                If stats(dropIdx, look - completedLooks, sim) < .BE.LoBndZ(look) Then
                                                    effCount += 1
                                                    stoppedFirst(sim) = 1
                                                End If
                                            End If
                                            If stoppedFirst(sim) = 0 Then
                                                'only increment if it has not happened before in another analysis for this dropout scenario
                                                If stats(dropIdx, look - completedLooks, sim) > .BH.HiBndZ(look) Then
                                                    harmCount += 1
                                                    stoppedFirst(sim) = 1
                                                End If
                                            End If
                                            If stoppedFirst(sim) = 0 Then
                                                If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                                    If stats(dropIdx, look - completedLooks, sim) > .BFE.HiBndZ(look) And stats(dropIdx, look - completedLooks, sim) < .BFH.LoBndZ(look) Then
                                                        futEffCount += 1
                                                        futHarmCount += 1
                                                        stoppedFirst(sim) = 1
                                                    End If
                                                ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                                    'Check to see if it has already happened in one of the previous analyses and dropout scenarios
                                                    If stats(dropIdx, look - completedLooks, sim) > .BFE.HiBndZ(look) And stats(dropIdx, look - completedLooks, sim) < .BFH.LoBndZ(look) Then
                                                        futEffCount += 1
                                                        stoppedFirst(sim) = 1
                                                    End If
                                                    If stats(dropIdx, look - completedLooks, sim) < .BFH.LoBndZ(look) Then futHarmCount += 1
                                                ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                                    If stats(dropIdx, look - completedLooks, sim) > .BFE.HiBndZ(look) Then futEffCount += 1
                                                    If stats(dropIdx, look - completedLooks, sim) > .BFE.HiBndZ(look) And stats(dropIdx, look - completedLooks, sim) < .BFH.LoBndZ(look) Then
                                                        futHarmCount += 1
                                                        stoppedFirst(sim) = 1
                                                    End If
                                                Else
                                                    If stats(dropIdx, look - completedLooks, sim) > .BFE.HiBndZ(look) Then futEffCount += 1
                                                    If stats(dropIdx, look - completedLooks, sim) < .BFH.LoBndZ(look) Then futHarmCount += 1
                                                End If
                                            End If
                                        Next
                                    End If
                                    effProb(look) = effCount / simCount
                                    futEffProb(look) = futEffCount / simCount
                                    harmProb(look) = harmCount / simCount
                                    futHarmProb(look) = futHarmCount / simCount
                                End If
                                row(5) = FormatDecisionProbability(look, completedLooks, effProb(look), probFormat)
                                row(7) = FormatDecisionProbability(look, completedLooks, futEffProb(look), probFormat)
                                row(9) = FormatDecisionProbability(look, completedLooks, harmProb(look), probFormat)
                                row(11) = FormatDecisionProbability(look, completedLooks, futHarmProb(look), probFormat)
                            End If

                            ' Expected-size weighting for each binding pair matches codes 5 and 6.
                            If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                expectedN1 = expectedN1 + .N1(look) * effProb(look)
                                expectedN2 = expectedN2 + .N2(look) * effProb(look)
                                expectedN1 = expectedN1 + .N1(look) * futEffProb(look)
                                expectedN2 = expectedN2 + .N2(look) * futEffProb(look)
                                expectedN1 = expectedN1 + .N1(look) * harmProb(look)
                                expectedN2 = expectedN2 + .N2(look) * harmProb(look)
                            ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                expectedN1 = expectedN1 + .N1(look) * effProb(look)
                                expectedN2 = expectedN2 + .N2(look) * effProb(look)
                                expectedN1 = expectedN1 + .N1(look) * futEffProb(look)
                                expectedN2 = expectedN2 + .N2(look) * futEffProb(look)
                                expectedN1 = expectedN1 + .N1(look) * harmProb(look)
                                expectedN2 = expectedN2 + .N2(look) * harmProb(look)
                            ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                expectedN1 = expectedN1 + .N1(look) * effProb(look)
                                expectedN2 = expectedN2 + .N2(look) * effProb(look)
                                expectedN1 = expectedN1 + .N1(look) * futHarmProb(look)
                                expectedN2 = expectedN2 + .N2(look) * futHarmProb(look)
                                expectedN1 = expectedN1 + .N1(look) * harmProb(look)
                                expectedN2 = expectedN2 + .N2(look) * harmProb(look)
                            Else
                                expectedN1 = expectedN1 + .N1(look) * effProb(look)
                                expectedN2 = expectedN2 + .N2(look) * effProb(look)
                                expectedN1 = expectedN1 + .N1(look) * harmProb(look)
                                expectedN2 = expectedN2 + .N2(look) * harmProb(look)
                            End If

                            ' totalStopProb and finalStopProb use the BE and BH rates. The
                            ' remainder term is added only when the binding pair is not 0/0, 0/1
                            ' or 1/0.
                            totalStopProb = totalStopProb + (effProb(look) + harmProb(look))
                            If look = totalLooks Then
                                finalStopProb = effProb(look) + harmProb(look)
                                If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then 'no binding / between bounds
                                ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                Else
                                    expectedN1 = expectedN1 + looks(completedLooks).N1(totalLooks) * (1 - totalStopProb)
                                    expectedN2 = expectedN2 + looks(completedLooks).N2(totalLooks) * (1 - totalStopProb)
                                End If
                            End If
                        End With

                End Select
            End With

            'display enrollment, bounds (separate columns), outcome
            'then probability of decision based on a) enrollment (without dropout?), b) time (with dropout)
            For col = 0 To 20
                ' The whole row, empty cells included, is copied into grid at row number look.
                ' Columns that no branch fills stay Nothing.
                grid(look, col) = row(col) 'brute force populate the grid array
            Next
        Next

    End Sub
End Module
