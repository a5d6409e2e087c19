Partial Module BoundaryReport
#Region "Methods"

    ''' <summary>
    ''' Simulates numSims trials from currentLook onward and stores the statistic of every remaining
    ''' look for each trial. For each look it then counts bound crossings, writes one report row,
    ''' and adds the look's stopping probabilities, weighted by sample size, to expectedN1 and
    ''' expectedN2. It re-creates failCounts, meanDelay, meanDelaySpent, reportRows and the flag
    ''' arrays. It sets probSum and finalProb, and it can change looks(0).AlternativeHypo.
    ''' </summary>
    Private Sub ComputeBoundaryProbabilities(ByRef simMode As Integer, ByRef currentLook As Integer, ByRef numLooks As Integer, ByRef looks As DesignModel.LookType(), ByRef mode As Integer, ByRef probSum As Double, ByRef finalProb As Double, ByRef expectedN1 As Double, ByRef expectedN2 As Double, ByRef numSims As Integer, ByRef panel As Pass2023.PanelFrm, ByRef meanType As DesignModel.GSMeanType, ByRef accrualShape As Double, ByRef accrualTime As Double, ByRef dropout1 As Double, ByRef dropout2 As Double, ByRef lookTimes As Double(), ByRef separateCounts As Integer, ByRef boundScale As Double, ByRef testType As Integer, ByRef weight1 As Double, ByRef weight2 As Double, ByRef probFormat As String, ByRef boundFormat As String, ByRef zFormat As String, ByRef nFormat As String, ByRef reportRows As Object(,), ByRef failCounts As Integer(), ByRef meanDelay As Double(), ByRef meanDelaySpent As Double(), ByRef rulers As PanelObjects.RulerType(), ByRef heSetting As PanelObjects.HeType)
        ' TempYesNo1 and TempYesNo2 hold one flag per simulation, indexed 1 to numSims, where 1
        ' means the simulation has already been counted. Designs 2 and 3 give BH its own array,
        ' TempYesNo2. Every other design routes all its stopping tests through TempYesNo1, so a
        ' flag set by any one bound removes the simulation from every later test in that design.
        Dim TempYesNo1 As Integer(), TempYesNo2 As Integer(), TempYesNo3 As Integer(), TempYesNo4 As Integer()
        ' Delay and delay_spent are declared once and never reset in this method. Each look's
        ' delay sum therefore takes whatever values they hold right after that look's statistic
        ' call, including calls whose statistic came back as the failure sentinel.
        Dim Delay As Double, delay_spent As Double
        ' These are hit counters, reset before each future look is counted. CntTempVar always
        ' feeds ProbAccept, CntTempVar2 feeds ProbReject1, CntTempVar3 feeds ProbReject2 and
        ' CntTempVar4 feeds ProbReject3, in every design that uses them.
        Dim CntTempVar As Integer, CntTempVar2 As Integer, CntTempVar3 As Integer, CntTempVar4 As Integer
        Dim var_delay As Integer
        Dim count_deltas As Integer
        ' itsim numbers the simulations both when they are generated and in every counting loop.
        ' The third index of cdf1 and the index of the flag arrays therefore refer to the same
        ' simulated trial.
        Dim itsim As Integer
        Dim futureLook As Integer
        ' look is the absolute look number, from 1 to numLooks. cdf1 and failCounts are read with
        ' look - currentLook instead, so look = currentLook + 1 maps to relative index 1.
        Dim look As Integer
        Dim stat As Double
        ' delaytext prefixes both sample-size columns of one report row and is recomputed for
        ' every look.
        Dim delaytext As String
        ' Every simulation generates each group at the size planned for the final look, as stored
        ' on looks(currentLook).
        Dim number_deltas1 As Integer = MathHelper.ToCount(looks(currentLook).N1(numLooks))
        ' Group 2's count comes from N2 at the final look, independently of group 1. The two
        ' groups can therefore differ in size, and Surv1 and Surv2 are sized separately.
        Dim number_deltas2 As Integer = MathHelper.ToCount(looks(currentLook).N2(numLooks))
        Dim ns1 As Integer, ns2 As Integer
        ' If M1.N or M2.N is fractional, CInt rounds it to the nearest integer, with halves going
        ' to the even neighbour: 10.5 gives 10 and 11.5 gives 12. These counts size only the
        ' SurvTimeDel arrays, not the simulated groups.
        ns1 = CInt(looks(currentLook).M1.N)
        ns2 = CInt(looks(currentLook).M2.N)
        Dim tiv As Object
        ' tempvar holds one report row of 21 cells, indices 0 to 20, before it is copied into
        ' reportRows.
        Dim tempvar As Object()
        Dim ProbAccept As Double(), ProbReject1 As Double(), ProbReject2 As Double(), ProbReject3 As Double()
        ' cdf1 keeps every simulated statistic until all simulations are done. The counting below
        ' can then revisit each simulation at each look in increasing look order, which the flag
        ' mode needs.
        Dim cdf1(,,) As Double


        ' VB array bounds are upper bounds, so SurvTimeDel1 has ns1 + 1 elements and indices 1 to
        ' ns1 are all valid. Element 0 keeps its default.
        Dim SurvTimeDel1(ns1) As WinRatioTypes.SurvivalHazardType
        Dim Surv1 As WinRatioTypes.SurvivalHazardType()
        Dim SurvTimeDel2(ns2) As WinRatioTypes.SurvivalHazardType
        Dim Surv2 As WinRatioTypes.SurvivalHazardType()
        ' The copy reads X1Surv(1) to X1Surv(ns1) and X2Surv(1) to X2Surv(ns2). Those arrays must
        ' reach at least these indices, or the copy throws IndexOutOfRangeException.
        For idx As Integer = 1 To ns1
            SurvTimeDel1(idx) = looks(currentLook).X1Surv(idx)
        Next
        For idx As Integer = 1 To ns2
            SurvTimeDel2(idx) = looks(currentLook).X2Surv(idx)
        Next

        ' The first index is always count_deltas = 1 in this method, so looks(0).NumDels must be
        ' at least 1. The second index runs over remaining looks and the third over simulations,
        ' both from 1.
        ReDim cdf1(looks(0).NumDels, (numLooks - currentLook), numSims)
        ' ReDim replaces the caller's arrays with new zeroed ones of length numLooks - currentLook
        ' + 1. Index 0 is never written; only 1 to the number of remaining looks is used.
        ReDim failCounts(numLooks - currentLook), meanDelay(numLooks - currentLook), meanDelaySpent(numLooks - currentLook)
        count_deltas = 1
        ' Each pass draws both groups completely before any statistic is computed, because every
        ' statistic call receives the whole Surv1 and Surv2 arrays.
        For itsim = 1 To numSims
            ' A progress note goes to the panel every 1000 simulations. Runs of fewer than 1000
            ' write none.
            If itsim Mod 1000 = 0 Then
                ' The progress note is three resource strings placed around itsim and numSims.
                ' When numSims is 1000 or more, panel must refer to a form, because its
                ' RichTextBox_Notes is read here. With fewer simulations, panel is never touched
                ' in this method.
                With panel
                    RtfFormatting.AppendText(.RichTextBox_Notes, StringTable.GetResourceString(1943926) & itsim.ToString & StringTable.GetResourceString(71072) & numSims.ToString & StringTable.GetResourceString(39297))
                End With
            End If
            ' Fresh arrays for each simulation keep patients from carrying over between
            ' simulations. Element 0 is never filled, because the loops start at 1.
            ReDim Surv1(number_deltas1) : ReDim Surv2(number_deltas2)

            ' With number_deltas1 = 0 this loop does not run, and Surv1 holds only element 0. The
            ' statistic calls then receive a group of size 0.
            For k1 As Integer = 1 To number_deltas1

                ' When simMode is 0, group 1 is drawn with group 2's M2 and dropout2, so both
                ' groups come from the same distributions. Any other value gives group 1 its own
                ' M1 and dropout1.
                If simMode = 0 Then

                    ' In every branch, each patient gets its own start time from accrualTime and
                    ' accrualShape, drawn before its event and dropout times.
                    Surv1(k1).StartTime = DesignModel.RandomStartTime(accrualTime, accrualShape)
                    ' Event rates come from looks(0).Del(count_deltas), not from
                    ' looks(currentLook). The simulated effect is therefore the one stored on the
                    ' first entry, while the sample sizes and bounds come from looks(currentLook).
                    Dim eventTime As Double = DesignModel.RandomExponentialTime(looks(0).Del(count_deltas).M2)

                    ' Each patient gets a dropout draw separate from its event draw. The observed
                    ' time becomes the smaller of the two, as the test below selects.
                    Dim dropTime As Double = DesignModel.RandomExponentialTime(dropout2)
                    ' -1.7E+308 from RandomExponentialTime is treated as no dropout time, so the
                    ' subject keeps its event. A tie, where eventTime equals dropTime, goes to the
                    ' censored branch.
                    If dropTime = -1.7E+308 Or eventTime < dropTime Then

                        Surv1(k1).SurvTime = eventTime
                        Surv1(k1).Event1Censor0 = 1
                    Else

                        ' A censored patient keeps dropTime as SurvTime, with Event1Censor0 = 0.
                        ' The statistic thus sees follow-up ending at dropout, not at the event.
                        Surv1(k1).SurvTime = dropTime
                        Surv1(k1).Event1Censor0 = 0
                    End If
                Else
                    Surv1(k1).StartTime = DesignModel.RandomStartTime(accrualTime, accrualShape)
                    Dim eventTime As Double = DesignModel.RandomExponentialTime(looks(0).Del(count_deltas).M1)

                    ' Group 1's dropout draw uses dropout1 here. The sentinel test below treats a
                    ' -1.7E+308 draw the same way as in the simMode 0 branch.
                    Dim dropTime As Double = DesignModel.RandomExponentialTime(dropout1)
                    If dropTime = -1.7E+308 Or eventTime < dropTime Then

                        Surv1(k1).SurvTime = eventTime
                        Surv1(k1).Event1Censor0 = 1
                    Else

                        Surv1(k1).SurvTime = dropTime
                        Surv1(k1).Event1Censor0 = 0
                    End If
                End If
            Next

            ' Group 2 always uses M2 and dropout2, whatever simMode is.
            For k1 As Integer = 1 To number_deltas2
                ' Group 2 start times use the same accrualTime and accrualShape as group 1, so
                ' both groups enter under one accrual pattern.
                Surv2(k1).StartTime = DesignModel.RandomStartTime(accrualTime, accrualShape)
                Dim eventTime As Double = DesignModel.RandomExponentialTime(looks(0).Del(count_deltas).M2)

                Dim dropTime As Double = DesignModel.RandomExponentialTime(dropout2)
                ' The dropout sentinel and the tie rule of group 1 apply to group 2 unchanged.
                If dropTime = -1.7E+308 Or eventTime < dropTime Then

                    Surv2(k1).SurvTime = eventTime
                    Surv2(k1).Event1Censor0 = 1
                Else

                    Surv2(k1).SurvTime = dropTime
                    Surv2(k1).Event1Censor0 = 0
                End If
            Next
            ' All looks are evaluated on the same simulated patients, so the statistics of one
            ' simulation across looks form one trial path. futureLook is relative: 1 is the look
            ' right after currentLook, and cdf1 is read later at look - currentLook.
            For futureLook = 1 To numLooks - currentLook

                If testType = 0 Then
                    ' testType 0 selects the plain log-rank statistic. Other values pass weight1
                    ' and weight2 to the weighted version. Delay and delay_spent are read after
                    ' either call and summed per look.
                    stat = CDbl(DesignModel.LogRankStatistic(number_deltas1, number_deltas2, Surv1, Surv2, futureLook, lookTimes, testType, Delay, delay_spent))
                Else
                    ' Both calls receive futureLook, lookTimes and testType. LogRankStatistic is
                    ' reached only when testType is 0, so it always receives 0.
                    stat = CDbl(DesignModel.WeightedLogRankStatistic(number_deltas1, number_deltas2, Surv1, Surv2, futureLook, lookTimes, testType, weight1, weight2, Delay, delay_spent))
                End If
                ' A failed statistic is tallied per look in failCounts and stored as 0. The
                ' simulation stays in cdf1 and is still compared against that look's bounds, so
                ' whether it crosses depends on where 0 lies relative to them.
                If stat = -1.7E+308 Then
                    ' failCounts is indexed like cdf1, by relative look. failCounts(1) counts
                    ' failures at the look right after currentLook, not at look 1.
                    failCounts(futureLook) += 1
                    stat = 0
                End If
                ' count_deltas is always 1 here, so only one slice of cdf1 is filled and read.
                cdf1(count_deltas, futureLook, itsim) = stat
                ' Delay and delay_spent are added even when the statistic failed, so failed
                ' simulations still contribute to the delay sums.
                meanDelay(futureLook) += Delay
                meanDelaySpent(futureLook) += delay_spent
            Next
        Next

        ' futureLook is reused here as the relative look index, to turn the delay sums into
        ' averages.
        For futureLook = 1 To numLooks - currentLook

            ' The averages divide by all simulations, including those tallied in failCounts. With
            ' numSims = 0 this is 0/0 in Double and gives NaN, and so do the probabilities below.
            meanDelay(futureLook) /= numSims
            meanDelaySpent(futureLook) /= numSims
        Next

        ' The cumulative spent value before the first look is fixed at 0.
        looks(currentLook).BE.LoSpentCum(0) = 0.0


        tiv = MathHelper.LookRange(currentLook, numLooks - 1)

        var_delay = 0
        ' count_deltas is set to 1 again before counting, so the counting loops read the same
        ' slice of cdf1 that the simulations filled.
        count_deltas = 1
        ' The flag arrays exist only when separateCounts is 0. In that mode a simulation is
        ' counted at the first look where it crosses, and its flag stays set for every later look,
        ' because the arrays are allocated once, outside the look loop. Every counting branch that
        ' does not test separateCounts = 1 reads these arrays, so separateCounts is expected to be
        ' 0 or 1.
        If separateCounts = 0 Then
            ' Each flag array has numSims + 1 elements, all 0 at first, meaning no simulation has
            ' yet been counted. Index 0 is never used.
            ReDim TempYesNo1(numSims), TempYesNo2(numSims), TempYesNo3(numSims), TempYesNo4(numSims)
        End If

        ' These arrays are indexed by absolute look number. Entries for looks up to currentLook
        ' are never set and stay 0, so they add nothing to probSum or the expected sizes.
        ReDim ProbAccept((numLooks)), ProbReject1((numLooks)), ProbReject2((numLooks)), ProbReject3((numLooks))
        ' probSum restarts at 0, but expectedN1 and expectedN2 are not reset here. The caller's
        ' incoming values are added to.
        probSum = 0


        ' Row 0 is never filled. Rows 1 to numLooks hold one look each, and columns 0 to 20 match
        ' tempvar.
        ReDim reportRows((numLooks), 20)

        ' Looks are processed in increasing order, and the flag mode relies on that order. A
        ' simulation flagged at look 2 must already carry its flag when look 3 is counted, or it
        ' would be counted twice.
        For look = 1 To numLooks

            ' A new tempvar for each row leaves columns a design does not use as Nothing, rather
            ' than carrying over the previous row's values.
            ReDim tempvar(20)


            ' Sample sizes of looks not yet reached get a resource-text prefix. Completed looks
            ' show the bare number.
            If look > currentLook Then
                ' The prefix is a resource string placed before both sample sizes of the row.
                delaytext = StringTable.GetResourceString(81221)
            Else
                delaytext = ""
            End If

            ' Column 0 is the absolute look number as text, so rows read 1 to numLooks whatever
            ' currentLook is.
            tempvar(0) = look.ToString
            ' The sample sizes of every row come from looks(currentLook).N1 and N2. Completed
            ' looks therefore also show the sizes stored on the current entry, not on their own
            ' entries.
            tempvar(1) = delaytext & NumberFormatter.FormatValue(looks(currentLook).N1(look), nFormat)
            tempvar(2) = delaytext & NumberFormatter.FormatValue(looks(currentLook).N2(look), nFormat)
            If look <= currentLook Then
                ' Completed looks show their own Z, but only when the Z stored on
                ' looks(currentLook) is not the -1.7E+308 sentinel; otherwise the column stays
                ' Nothing.
                If looks(currentLook).Z <> -1.7E+308 Then
                    ' Z is read from looks(look), so looks must hold an entry for every look up to
                    ' currentLook.
                    tempvar(3) = NumberFormatter.FormatValue(looks(look).Z, zFormat)
                End If
            Else

                ' Future looks get an empty string. A completed look skipped by the sentinel test
                ' above keeps Nothing, so column 3 can hold either.
                tempvar(3) = ""
            End If
            ' GSDesign picks which bounds are shown and counted. Design 1 uses BE only; 2 and 3
            ' add BH; 4 and 7 add BFE; 5, 6, 8 and 9 use BE, BFE, BH and BFH. Columns 4 and 5 hold
            ' the BE bound and its probability, 6 and 7 the second bound, and 8 to 11 the third
            ' and fourth.
            Select Case looks(0).GSDesign
                Case 1
                    ' Inside the With, bounds and sample sizes are read from looks(currentLook).
                    ' GSDesign, AlternativeHypo and the Binding values are always read from
                    ' looks(0).
                    With looks(currentLook)
                        ' AlternativeHypo = 2 means a BE crossing is a statistic above HiBndZ. Any
                        ' other value flips every comparison and uses the opposite side of each
                        ' bound.
                        If looks(0).AlternativeHypo = 2 Then

                            ' The displayed bound goes through DesignModel.FormatBound with
                            ' boundScale, but the counting compares the raw HiBndZ. boundScale
                            ' therefore changes what is shown, never what is counted.
                            tempvar(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(look), boundScale), boundFormat)

                            ' For looks up to currentLook, ProbAccept keeps 0. FormatProbability
                            ' still receives that 0, together with look and currentLook, for
                            ' column 5.
                            If look > currentLook Then
                                CntTempVar = 0
                                ' With separateCounts = 1 each look is tallied on its own, so one
                                ' simulated trial can count at several looks. Example with 1000
                                ' simulations: 30 exceed the bound at look 2, and those 30 plus 50
                                ' more exceed it at look 3. This branch gives 0.03 and 0.08; the
                                ' flag branch gives 0.03 and 0.05.
                                If separateCounts = 1 Then
                                    ' Separate mode never reads the flag arrays, which is why they
                                    ' need not exist when separateCounts is 1.
                                    For itsim = 1 To numSims
                                        ' Comparisons are strict throughout. A statistic exactly
                                        ' equal to a bound is not a crossing.
                                        If cdf1(count_deltas, look - currentLook, itsim) > .BE.HiBndZ(look) Then
                                            CntTempVar += 1
                                        End If
                                    Next
                                Else
                                    For itsim = 1 To numSims
                                        ' A flag of 1 skips the simulation before any comparison,
                                        ' so its statistic at this look is never read.
                                        If TempYesNo1(itsim) = 0 Then
                                            If cdf1(count_deltas, look - currentLook, itsim) > .BE.HiBndZ(look) Then
                                                CntTempVar += 1
                                                TempYesNo1(itsim) = 1
                                            End If
                                        End If

                                    Next
                                End If
                                ' Counts are divided by all simulations, so a simulation flagged
                                ' at an earlier look stays in the denominator. In flag mode, the
                                ' per-look probabilities therefore add up to the overall chance of
                                ' crossing.
                                ProbAccept(look) = CntTempVar / numSims
                            End If
                        Else

                            tempvar(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(look), boundScale), boundFormat)

                            If look > currentLook Then
                                CntTempVar = 0
                                If separateCounts = 1 Then
                                    For itsim = 1 To numSims
                                        ' Example: with LoBndZ(look) = -2.5, a statistic of -2.6
                                        ' counts and -2.5 does not, because the comparison is
                                        ' strict.
                                        If cdf1(count_deltas, look - currentLook, itsim) < .BE.LoBndZ(look) Then
                                            CntTempVar += 1
                                        End If
                                    Next
                                Else
                                    For itsim = 1 To numSims
                                        If TempYesNo1(itsim) = 0 Then
                                            If cdf1(count_deltas, look - currentLook, itsim) < .BE.LoBndZ(look) Then
                                                CntTempVar += 1
                                                TempYesNo1(itsim) = 1
                                            End If
                                        End If

                                    Next
                                End If
                                ' ProbAccept is a fraction of numSims. For example, 37 crossings
                                ' out of 1000 simulations give 0.037.
                                ProbAccept(look) = CntTempVar / numSims
                            End If
                        End If

                        tempvar(5) = FormatProbability(look, currentLook, ProbAccept(look), probFormat)
                        ' Each look adds its sample size weighted by the chance of stopping there.
                        ' Past looks add 0 because their probabilities were never set.
                        expectedN1 = expectedN1 + .N1(look) * ProbAccept(look)
                        expectedN2 = expectedN2 + .N2(look) * ProbAccept(look)
                        ' probSum grows only from future looks. After the last look in flag mode,
                        ' it is the share of all simulations that crossed BE at some remaining
                        ' look.
                        probSum = probSum + ProbAccept(look)

                        ' finalProb is the last look's own probability, not the cumulative
                        ' probSum. With 0.2 and 0.3 at looks 2 and 3, finalProb is 0.3 and probSum
                        ' is 0.5.
                        If look = numLooks Then
                            finalProb = ProbAccept(look)
                            ' At the last look, the chance of never having stopped, 1 - probSum,
                            ' is charged the final sample size. Example: N1 of 100 at look 2 and
                            ' 150 at look 3, with probabilities 0.2 and 0.3, gives 100 × 0.2 + 150
                            ' × 0.3 + 150 × 0.5 = 140.
                            expectedN1 = expectedN1 + looks(currentLook).N1(numLooks) * (1.0 - probSum)
                            ' 1 - probSum is not clamped. In separate mode probSum can exceed 1,
                            ' and this term then subtracts from the totals.
                            expectedN2 = expectedN2 + looks(currentLook).N2(numLooks) * (1.0 - probSum)
                        End If
                    End With

                Case 2, 3
                    With looks(currentLook)
                        ' Design 2 forces AlternativeHypo to 2 in looks(0) itself. The change
                        ' outlives this call and holds for all later rows; design 3 keeps whatever
                        ' direction was set.
                        If looks(0).GSDesign = 2 Then
                            looks(0).AlternativeHypo = 2
                        End If
                        ' Design 2 has just set AlternativeHypo to 2, so only design 3 can reach
                        ' the Else branch below.
                        If looks(0).AlternativeHypo = 2 Then

                            tempvar(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(look), boundScale), boundFormat)
                            ' BE and BH are read from opposite sides. With AlternativeHypo 2, BE
                            ' uses HiBndZ and BH uses LoBndZ, so they count crossings in opposite
                            ' directions.
                            tempvar(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.LoBndZ(look), boundScale), boundFormat)

                            ' Completed looks skip counting, so their ProbAccept and ProbReject1
                            ' stay 0 in columns 5 and 7.
                            If look > currentLook Then
                                CntTempVar = 0
                                CntTempVar2 = 0
                                ' ElseIf makes BE and BH crossings exclusive for one simulation at
                                ' one look. If the bounds overlap, the BE test wins.
                                If separateCounts = 1 Then
                                    ' Example with BE.HiBndZ = 2 and BH.LoBndZ = 2.5: a statistic
                                    ' of 2.2 passes the BE test and is never checked against BH,
                                    ' although it also lies below 2.5.
                                    For itsim = 1 To numSims
                                        If cdf1(count_deltas, look - currentLook, itsim) > .BE.HiBndZ(look) Then
                                            CntTempVar += 1
                                        ElseIf cdf1(count_deltas, look - currentLook, itsim) < .BH.LoBndZ(look) Then
                                            CntTempVar2 += 1
                                        End If
                                    Next
                                Else
                                    ' BE uses TempYesNo1 and BH uses TempYesNo2. A simulation
                                    ' flagged by one bound can still be counted by the other at a
                                    ' later look.
                                    For itsim = 1 To numSims
                                        ' In flag mode the two tests are separate Ifs, not ElseIf.
                                        ' With overlapping bounds, one simulation can count for
                                        ' both BE and BH at the same look.
                                        If TempYesNo1(itsim) = 0 Then
                                            If cdf1(count_deltas, look - currentLook, itsim) > .BE.HiBndZ(look) Then
                                                CntTempVar += 1
                                                TempYesNo1(itsim) = 1
                                            End If
                                        End If
                                        If TempYesNo2(itsim) = 0 Then
                                            If cdf1(count_deltas, look - currentLook, itsim) < .BH.LoBndZ(look) Then
                                                CntTempVar2 += 1
                                                TempYesNo2(itsim) = 1
                                            End If
                                        End If
                                    Next
                                End If
                                ' ProbAccept and ProbReject1 share the denominator numSims. In
                                ' flag mode, each is the share of all simulations that first
                                ' crossed that bound at this look.
                                ProbAccept(look) = CntTempVar / numSims
                                ProbReject1(look) = CntTempVar2 / numSims
                            End If

                            tempvar(5) = FormatProbability(look, currentLook, ProbAccept(look), probFormat)
                            ' Column 7 holds ProbReject1 in designs 2 and 3, but ProbReject2 in
                            ' designs 4 to 9. The meaning of column 7 therefore depends on
                            ' GSDesign.
                            tempvar(7) = FormatProbability(look, currentLook, ProbReject1(look), probFormat)
                        Else

                            tempvar(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(look), boundScale), boundFormat)
                            ' This is the mirrored case: BE uses LoBndZ and BH uses HiBndZ, and
                            ' every comparison below is reversed.
                            tempvar(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.HiBndZ(look), boundScale), boundFormat)

                            If look > currentLook Then
                                CntTempVar = 0
                                CntTempVar2 = 0
                                If separateCounts = 1 Then
                                    For itsim = 1 To numSims
                                        If cdf1(count_deltas, look - currentLook, itsim) < .BE.LoBndZ(look) Then
                                            CntTempVar += 1
                                        ElseIf cdf1(count_deltas, look - currentLook, itsim) > .BH.HiBndZ(look) Then
                                            CntTempVar2 += 1
                                        End If
                                    Next
                                Else
                                    For itsim = 1 To numSims
                                        If TempYesNo1(itsim) = 0 Then
                                            If cdf1(count_deltas, look - currentLook, itsim) < .BE.LoBndZ(look) Then
                                                CntTempVar += 1
                                                TempYesNo1(itsim) = 1
                                            End If
                                        End If
                                        If TempYesNo2(itsim) = 0 Then
                                            If cdf1(count_deltas, look - currentLook, itsim) > .BH.HiBndZ(look) Then
                                                CntTempVar2 += 1
                                                TempYesNo2(itsim) = 1
                                            End If
                                        End If
                                    Next
                                End If
                                ProbAccept(look) = CntTempVar / numSims
                                ProbReject1(look) = CntTempVar2 / numSims
                            End If

                            tempvar(5) = FormatProbability(look, currentLook, ProbAccept(look), probFormat)
                            tempvar(7) = FormatProbability(look, currentLook, ProbReject1(look), probFormat)
                        End If
                        ' Both crossings end the trial, so each look is weighted by ProbAccept
                        ' plus ProbReject1, and probSum grows by the same amount.
                        expectedN1 = expectedN1 + .N1(look) * (ProbAccept(look) + ProbReject1(look))
                        expectedN2 = expectedN2 + .N2(look) * (ProbAccept(look) + ProbReject1(look))
                        ' Example: ProbAccept 0.1 and ProbReject1 0.05 at a look with N1 = 200 add
                        ' 30 to expectedN1 and 0.15 to probSum.
                        probSum = probSum + (ProbAccept(look) + ProbReject1(look))

                        If look = numLooks Then
                            ' Here finalProb is the sum of both crossing probabilities at the last
                            ' look.
                            finalProb = ProbAccept(look) + ProbReject1(look)

                            ' BE and BH keep separate flags, so even in flag mode probSum can
                            ' exceed 1. 1 - probSum is not clamped, so this term then lowers the
                            ' totals.
                            expectedN1 = expectedN1 + looks(currentLook).N1(numLooks) * (1.0 - probSum)
                            expectedN2 = expectedN2 + looks(currentLook).N2(numLooks) * (1.0 - probSum)
                        End If
                    End With
                Case 4
                    With looks(currentLook)
                        If looks(0).AlternativeHypo = 2 Then

                            ' With AlternativeHypo 2, BFE is read from LoBndZ. A BFE crossing is
                            ' then a statistic below it, while a BE crossing is one above
                            ' BE.HiBndZ.
                            tempvar(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(look), boundScale), boundFormat)
                            tempvar(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.LoBndZ(look), boundScale), boundFormat)

                            ' Completed looks skip counting, leaving ProbAccept and ProbReject2 at
                            ' 0.
                            If look > currentLook Then
                                CntTempVar = 0
                                CntTempVar3 = 0
                                ' In separate mode, ElseIf makes BE and BFE exclusive at one look,
                                ' with BE winning if both hold. Binding plays no part in this
                                ' mode.
                                If separateCounts = 1 Then
                                    For itsim = 1 To numSims
                                        If cdf1(count_deltas, look - currentLook, itsim) > .BE.HiBndZ(look) Then
                                            CntTempVar += 1
                                        ElseIf cdf1(count_deltas, look - currentLook, itsim) < .BFE.LoBndZ(look) Then
                                            CntTempVar3 += 1
                                        End If
                                    Next
                                Else
                                    For itsim = 1 To numSims
                                        If TempYesNo1(itsim) = 0 Then
                                            If cdf1(count_deltas, look - currentLook, itsim) > .BE.HiBndZ(look) Then
                                                CntTempVar += 1
                                                TempYesNo1(itsim) = 1
                                            End If
                                        End If
                                        ' When BFE.Binding is 0, a BFE crossing sets the same flag
                                        ' as BE, and the simulation is excluded from later looks.
                                        ' Any other Binding value tallies BFE crossings at every
                                        ' look without removing the simulation. The BE test runs
                                        ' first, so with Binding 0 a statistic crossing both at
                                        ' one look counts only for BE.
                                        If looks(0).BFE.Binding = 0 Then
                                            ' This check also sees a flag that BE set a moment
                                            ' earlier at the same look. The BE test must stay
                                            ' first for BE to take statistics that cross both.
                                            If TempYesNo1(itsim) = 0 Then
                                                If cdf1(count_deltas, look - currentLook, itsim) < .BFE.LoBndZ(look) Then
                                                    CntTempVar3 += 1
                                                    TempYesNo1(itsim) = 1
                                                End If
                                            End If
                                        Else
                                            ' With Binding other than 0, the flag is not read at
                                            ' all, so even simulations already flagged by BE are
                                            ' tallied here. Example with 1000 simulations: 40
                                            ' below BFE.LoBndZ at look 2 and 35 at look 3 give
                                            ' 0.04 and 0.035.
                                            If cdf1(count_deltas, look - currentLook, itsim) < .BFE.LoBndZ(look) Then
                                                CntTempVar3 += 1
                                            End If
                                        End If
                                    Next
                                End If
                                ' ProbReject2 carries the BFE share. ProbReject1 and ProbReject3
                                ' are never set in this design and stay 0.
                                ProbAccept(look) = CntTempVar / numSims
                                ProbReject2(look) = CntTempVar3 / numSims
                            End If

                            tempvar(5) = FormatProbability(look, currentLook, ProbAccept(look), probFormat)
                            tempvar(7) = FormatProbability(look, currentLook, ProbReject2(look), probFormat)
                        Else

                            tempvar(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(look), boundScale), boundFormat)
                            ' This is the mirrored case: BE uses LoBndZ and BFE uses HiBndZ, and
                            ' each comparison is reversed.
                            tempvar(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.HiBndZ(look), boundScale), boundFormat)

                            If look > currentLook Then
                                CntTempVar = 0
                                CntTempVar3 = 0
                                If separateCounts = 1 Then
                                    For itsim = 1 To numSims
                                        If cdf1(count_deltas, look - currentLook, itsim) < .BE.LoBndZ(look) Then
                                            CntTempVar += 1
                                        ElseIf cdf1(count_deltas, look - currentLook, itsim) > .BFE.HiBndZ(look) Then
                                            CntTempVar3 += 1
                                        End If
                                    Next
                                Else
                                    For itsim = 1 To numSims
                                        If TempYesNo1(itsim) = 0 Then
                                            If cdf1(count_deltas, look - currentLook, itsim) < .BE.LoBndZ(look) Then
                                                CntTempVar += 1
                                                TempYesNo1(itsim) = 1
                                            End If
                                        End If
                                        ' The same Binding rule applies as in the branch above,
                                        ' with the BFE test reversed to a statistic above HiBndZ.
                                        If looks(0).BFE.Binding = 0 Then
                                            If TempYesNo1(itsim) = 0 Then
                                                If cdf1(count_deltas, look - currentLook, itsim) > .BFE.HiBndZ(look) Then
                                                    CntTempVar3 += 1
                                                    TempYesNo1(itsim) = 1
                                                End If
                                            End If
                                        Else
                                            If cdf1(count_deltas, look - currentLook, itsim) > .BFE.HiBndZ(look) Then
                                                CntTempVar3 += 1
                                            End If
                                        End If
                                    Next
                                End If
                                ProbAccept(look) = CntTempVar / numSims
                                ProbReject2(look) = CntTempVar3 / numSims
                            End If

                            tempvar(5) = FormatProbability(look, currentLook, ProbAccept(look), probFormat)
                            tempvar(7) = FormatProbability(look, currentLook, ProbReject2(look), probFormat)
                        End If

                        ' With Binding 0, BFE crossings count as stops in the expected sample
                        ' size; otherwise only BE crossings do.
                        If looks(0).BFE.Binding = 0 Then
                            ' Example: ProbAccept 0.1 and ProbReject2 0.2 at N1 = 100 add 30 with
                            ' Binding 0. With any other Binding, the same look adds only 10.
                            expectedN1 = expectedN1 + .N1(look) * (ProbAccept(look) + ProbReject2(look))
                            expectedN2 = expectedN2 + .N2(look) * (ProbAccept(look) + ProbReject2(look))
                        Else
                            expectedN1 = expectedN1 + .N1(look) * ProbAccept(look)
                            expectedN2 = expectedN2 + .N2(look) * ProbAccept(look)
                        End If
                        ' probSum holds BE crossings only, whatever the Binding value.
                        probSum = probSum + ProbAccept(look)

                        If look = numLooks Then
                            ' finalProb and probSum both leave BFE out, whatever Binding is. With
                            ' Binding 0, the expected sizes include BFE stops but probSum does
                            ' not.
                            finalProb = ProbAccept(look)
                            ' The leftover 1 - probSum is charged the final size only when Binding
                            ' is not 0. With Binding 0, nothing is added after the last look.
                            If looks(0).BFE.Binding <> 0 Then
                                ' With Binding other than 0, BFE crossings were never charged as
                                ' stops. The share not stopped by BE is therefore charged the
                                ' final size here.
                                expectedN1 = expectedN1 + looks(currentLook).N1(numLooks) * (1.0 - probSum)
                                expectedN2 = expectedN2 + looks(currentLook).N2(numLooks) * (1.0 - probSum)
                            End If
                        End If
                    End With
                Case 5, 6
                    With looks(currentLook)
                        ' Design 5 forces AlternativeHypo to 2 in looks(0), as design 2 does
                        ' above. The change persists after the call.
                        If looks(0).GSDesign = 5 Then
                            looks(0).AlternativeHypo = 2
                        End If
                        ' Design 5 has just set AlternativeHypo to 2, so only design 6 can reach
                        ' the Else branch below.
                        If looks(0).AlternativeHypo = 2 Then

                            tempvar(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(look), boundScale), boundFormat)
                            tempvar(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.LoBndZ(look), boundScale), boundFormat)
                            tempvar(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.LoBndZ(look), boundScale), boundFormat)
                            ' Four bounds fill columns 4, 6, 8 and 10, in the order BE, BFE, BH,
                            ' BFH. Their probabilities go in columns 5, 7, 9 and 11.
                            tempvar(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFH.HiBndZ(look), boundScale), boundFormat)

                            If look > currentLook Then
                                CntTempVar = 0
                                CntTempVar3 = 0
                                CntTempVar2 = 0
                                CntTempVar4 = 0
                                ' There are two independent pairs here. BE and BFE exclude each
                                ' other, as do BH and BFH, but one simulation can count in both
                                ' pairs at the same look.
                                If separateCounts = 1 Then
                                    For itsim = 1 To numSims
                                        If cdf1(count_deltas, look - currentLook, itsim) > .BE.HiBndZ(look) Then
                                            CntTempVar += 1
                                        ElseIf cdf1(count_deltas, look - currentLook, itsim) < .BFE.LoBndZ(look) Then
                                            CntTempVar3 += 1
                                        End If

                                        ' Example with BE.HiBndZ = 2.5 and BH.LoBndZ = -2: a
                                        ' statistic of 3 counts for BE. It is not below -2, so it
                                        ' also counts for BFH if it lies above BFH.HiBndZ.
                                        If cdf1(count_deltas, look - currentLook, itsim) < .BH.LoBndZ(look) Then
                                            CntTempVar2 += 1
                                        ElseIf cdf1(count_deltas, look - currentLook, itsim) > .BFH.HiBndZ(look) Then
                                            CntTempVar4 += 1
                                        End If
                                    Next
                                Else
                                    ' Flag mode allows at most one stopping tally per simulation
                                    ' over all looks, because every stopping test sets the same
                                    ' TempYesNo1. Separate mode allows one per pair at every look.
                                    For itsim = 1 To numSims
                                        If TempYesNo1(itsim) = 0 Then
                                            If cdf1(count_deltas, look - currentLook, itsim) > .BE.HiBndZ(look) Then
                                                CntTempVar += 1
                                                TempYesNo1(itsim) = 1
                                            End If
                                        End If
                                        ' The order is BE, then BH, then the BFE and BFH
                                        ' combination. Each later test runs only if no earlier one
                                        ' has flagged the simulation, at this look or before.
                                        If TempYesNo1(itsim) = 0 Then
                                            If cdf1(count_deltas, look - currentLook, itsim) < .BH.LoBndZ(look) Then
                                                CntTempVar2 += 1
                                                TempYesNo1(itsim) = 1
                                            End If
                                        End If
                                        If TempYesNo1(itsim) = 0 Then
                                            ' With both Binding values 0, only a statistic beyond
                                            ' BFE and BFH at the same time counts. It is added to
                                            ' both tallies, and the simulation stops.
                                            If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                                ' Example with BFE.LoBndZ = 0.5 and BFH.HiBndZ =
                                                ' -0.5: a statistic of 0.2 lies in both regions and
                                                ' adds 1 to CntTempVar3 and CntTempVar4. A statistic
                                                ' of 0.8 lies in neither and adds nothing.
                                                If cdf1(count_deltas, look - currentLook, itsim) < .BFE.LoBndZ(look) And cdf1(count_deltas, look - currentLook, itsim) > .BFH.HiBndZ(look) Then
                                                    CntTempVar3 += 1
                                                    CntTempVar4 += 1
                                                    TempYesNo1(itsim) = 1
                                                End If
                                            Else
                                                ' With BFE.Binding 0 and BFH.Binding 1, the joint
                                                ' region counts for BFE and stops the simulation. A
                                                ' BFH crossing alone is tallied without stopping it.
                                                If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                                    ' The BFH test on the next If also holds in the
                                                    ' joint region. A statistic there adds to both
                                                    ' CntTempVar3 and CntTempVar4, though only the BFE
                                                    ' tally comes with the stop.
                                                    If cdf1(count_deltas, look - currentLook, itsim) < .BFE.LoBndZ(look) And cdf1(count_deltas, look - currentLook, itsim) > .BFH.HiBndZ(look) Then
                                                        CntTempVar3 += 1
                                                        TempYesNo1(itsim) = 1
                                                    End If
                                                    If cdf1(count_deltas, look - currentLook, itsim) > .BFH.HiBndZ(look) Then
                                                        CntTempVar4 += 1
                                                    End If
                                                Else
                                                    ' With BFE.Binding 1 and BFH.Binding 0, a BFE
                                                    ' crossing alone is tallied without stopping. The
                                                    ' joint region counts for BFH and stops the
                                                    ' simulation.
                                                    If looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                                        ' This BFE test also holds in the joint region. A
                                                        ' joint-region statistic adds to CntTempVar3 here as
                                                        ' well as to CntTempVar4 below, and only the
                                                        ' CntTempVar4 tally comes with the stop.
                                                        If cdf1(count_deltas, look - currentLook, itsim) < .BFE.LoBndZ(look) Then
                                                            CntTempVar3 += 1
                                                        End If
                                                        If cdf1(count_deltas, look - currentLook, itsim) < .BFE.LoBndZ(look) And cdf1(count_deltas, look - currentLook, itsim) > .BFH.HiBndZ(look) Then
                                                            CntTempVar4 += 1
                                                            TempYesNo1(itsim) = 1
                                                        End If
                                                    Else
                                                        ' Any other Binding pair tallies both crossings
                                                        ' without stopping the simulation.
                                                        If cdf1(count_deltas, look - currentLook, itsim) < .BFE.LoBndZ(look) Then
                                                            CntTempVar3 += 1
                                                        End If
                                                        If cdf1(count_deltas, look - currentLook, itsim) > .BFH.HiBndZ(look) Then
                                                            CntTempVar4 += 1
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    Next
                                End If
                                ' In flag mode, ProbAccept and ProbReject1 count only stops.
                                ' ProbReject2 and ProbReject3 can also include crossings that did
                                ' not stop a simulation, depending on the Binding pair.
                                ProbAccept(look) = CntTempVar / numSims
                                ProbReject2(look) = CntTempVar3 / numSims
                                ProbReject1(look) = CntTempVar2 / numSims
                                ProbReject3(look) = CntTempVar4 / numSims
                            End If

                            tempvar(5) = FormatProbability(look, currentLook, ProbAccept(look), probFormat)
                            tempvar(7) = FormatProbability(look, currentLook, ProbReject2(look), probFormat)
                            tempvar(9) = FormatProbability(look, currentLook, ProbReject1(look), probFormat)
                            tempvar(11) = FormatProbability(look, currentLook, ProbReject3(look), probFormat)
                        Else

                            tempvar(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(look), boundScale), boundFormat)
                            tempvar(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.HiBndZ(look), boundScale), boundFormat)
                            tempvar(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.HiBndZ(look), boundScale), boundFormat)
                            ' This is the mirrored case: BE and BFH are read from LoBndZ, BFE and
                            ' BH from HiBndZ, and every comparison below flips.
                            tempvar(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFH.LoBndZ(look), boundScale), boundFormat)

                            If look > currentLook Then
                                CntTempVar = 0
                                CntTempVar3 = 0
                                CntTempVar2 = 0
                                CntTempVar4 = 0
                                If separateCounts = 1 Then
                                    For itsim = 1 To numSims
                                        If cdf1(count_deltas, look - currentLook, itsim) < .BE.LoBndZ(look) Then
                                            CntTempVar += 1
                                        ElseIf cdf1(count_deltas, look - currentLook, itsim) > .BFE.HiBndZ(look) Then
                                            CntTempVar3 += 1
                                        End If

                                        ' The second pair is reversed too: a BH crossing is above
                                        ' HiBndZ and a BFH crossing is below LoBndZ.
                                        If cdf1(count_deltas, look - currentLook, itsim) > .BH.HiBndZ(look) Then
                                            CntTempVar2 += 1
                                        ElseIf cdf1(count_deltas, look - currentLook, itsim) < .BFH.LoBndZ(look) Then
                                            CntTempVar4 += 1
                                        End If
                                    Next
                                Else
                                    For itsim = 1 To numSims
                                        If TempYesNo1(itsim) = 0 Then
                                            If cdf1(count_deltas, look - currentLook, itsim) < .BE.LoBndZ(look) Then
                                                CntTempVar += 1
                                                TempYesNo1(itsim) = 1
                                            End If
                                        End If
                                        If TempYesNo1(itsim) = 0 Then
                                            If cdf1(count_deltas, look - currentLook, itsim) > .BH.HiBndZ(look) Then
                                                CntTempVar2 += 1
                                                TempYesNo1(itsim) = 1
                                            End If
                                        End If
                                        If TempYesNo1(itsim) = 0 Then
                                            ' The joint region is now a statistic above BFE.HiBndZ
                                            ' and below BFH.LoBndZ, the mirror of the region in
                                            ' the branch above.
                                            If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                                If cdf1(count_deltas, look - currentLook, itsim) > .BFE.HiBndZ(look) And cdf1(count_deltas, look - currentLook, itsim) < .BFH.LoBndZ(look) Then
                                                    CntTempVar3 += 1
                                                    CntTempVar4 += 1
                                                    TempYesNo1(itsim) = 1
                                                End If
                                            Else
                                                ' As in the branch above, the following BFH test
                                                ' also holds in the joint region, so there both
                                                ' CntTempVar3 and CntTempVar4 grow.
                                                If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                                    If cdf1(count_deltas, look - currentLook, itsim) > .BFE.HiBndZ(look) And cdf1(count_deltas, look - currentLook, itsim) < .BFH.LoBndZ(look) Then
                                                        CntTempVar3 += 1
                                                        TempYesNo1(itsim) = 1
                                                    End If
                                                    If cdf1(count_deltas, look - currentLook, itsim) < .BFH.LoBndZ(look) Then
                                                        CntTempVar4 += 1
                                                    End If
                                                Else
                                                    ' The first BFE test also covers the joint region. A
                                                    ' joint-region statistic therefore adds to
                                                    ' CntTempVar3 as well as to CntTempVar4.
                                                    If looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                                        If cdf1(count_deltas, look - currentLook, itsim) > .BFE.HiBndZ(look) Then
                                                            CntTempVar3 += 1
                                                        End If
                                                        If cdf1(count_deltas, look - currentLook, itsim) > .BFE.HiBndZ(look) And cdf1(count_deltas, look - currentLook, itsim) < .BFH.LoBndZ(look) Then
                                                            CntTempVar4 += 1
                                                            TempYesNo1(itsim) = 1
                                                        End If
                                                    Else
                                                        ' Neither tally in this branch sets a flag, so BFE
                                                        ' and BFH crossings here never remove a simulation
                                                        ' from later looks.
                                                        If cdf1(count_deltas, look - currentLook, itsim) > .BFE.HiBndZ(look) Then
                                                            CntTempVar3 += 1
                                                        End If
                                                        If cdf1(count_deltas, look - currentLook, itsim) < .BFH.LoBndZ(look) Then
                                                            CntTempVar4 += 1
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    Next
                                End If
                                ProbAccept(look) = CntTempVar / numSims
                                ProbReject2(look) = CntTempVar3 / numSims
                                ProbReject1(look) = CntTempVar2 / numSims
                                ProbReject3(look) = CntTempVar4 / numSims
                            End If

                            tempvar(5) = FormatProbability(look, currentLook, ProbAccept(look), probFormat)
                            tempvar(7) = FormatProbability(look, currentLook, ProbReject2(look), probFormat)
                            tempvar(9) = FormatProbability(look, currentLook, ProbReject1(look), probFormat)
                            tempvar(11) = FormatProbability(look, currentLook, ProbReject3(look), probFormat)
                        End If

                        ' The (0,0) and (0,1) Binding pairs add the same terms, and (1,0) uses
                        ' ProbReject3 where they use ProbReject2. Any other pair adds only
                        ' ProbAccept and ProbReject1.
                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                            ' With Binding (0,0) in flag mode, ProbReject2 equals ProbReject3,
                            ' because both counters grow together. Adding ProbReject2 alone
                            ' charges each joint stop once. Example: N1 = 100, ProbAccept 0.1,
                            ' ProbReject2 0.05 and ProbReject1 0.02 add 17 to expectedN1.
                            expectedN1 = expectedN1 + .N1(look) * ProbAccept(look)
                            expectedN2 = expectedN2 + .N2(look) * ProbAccept(look)
                            expectedN1 = expectedN1 + .N1(look) * ProbReject2(look)
                            expectedN2 = expectedN2 + .N2(look) * ProbReject2(look)
                            expectedN1 = expectedN1 + .N1(look) * ProbReject1(look)
                            expectedN2 = expectedN2 + .N2(look) * ProbReject1(look)
                        Else
                            ' With (0,1) in flag mode, ProbReject2 counts only the joint-region
                            ' stops. ProbReject3 also holds crossings that did not stop, so
                            ' ProbReject2 is the one added.
                            If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                expectedN1 = expectedN1 + .N1(look) * ProbAccept(look)
                                expectedN2 = expectedN2 + .N2(look) * ProbAccept(look)
                                expectedN1 = expectedN1 + .N1(look) * ProbReject2(look)
                                expectedN2 = expectedN2 + .N2(look) * ProbReject2(look)
                                expectedN1 = expectedN1 + .N1(look) * ProbReject1(look)
                                expectedN2 = expectedN2 + .N2(look) * ProbReject1(look)
                            Else
                                ' With (1,0) the roles swap. In flag mode ProbReject3 counts only
                                ' the joint-region stops, while ProbReject2 also holds BFE
                                ' crossings that did not stop.
                                If looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                    expectedN1 = expectedN1 + .N1(look) * ProbAccept(look)
                                    expectedN2 = expectedN2 + .N2(look) * ProbAccept(look)
                                    expectedN1 = expectedN1 + .N1(look) * ProbReject3(look)
                                    expectedN2 = expectedN2 + .N2(look) * ProbReject3(look)
                                    expectedN1 = expectedN1 + .N1(look) * ProbReject1(look)
                                    expectedN2 = expectedN2 + .N2(look) * ProbReject1(look)
                                Else
                                    ' When no listed Binding pair matches, only BE and BH
                                    ' crossings count as stops for the expected sizes.
                                    expectedN1 = expectedN1 + .N1(look) * ProbAccept(look)
                                    expectedN2 = expectedN2 + .N2(look) * ProbAccept(look)
                                    expectedN1 = expectedN1 + .N1(look) * ProbReject1(look)
                                    expectedN2 = expectedN2 + .N2(look) * ProbReject1(look)
                                End If
                            End If
                        End If
                        ' probSum and finalProb count only BE and BH crossings, whatever the
                        ' Binding values.
                        probSum = probSum + (ProbAccept(look) + ProbReject1(look))

                        If look = numLooks Then
                            ' finalProb leaves out ProbReject2 and ProbReject3 for every Binding
                            ' pair, as probSum does.
                            finalProb = (ProbAccept(look) + ProbReject1(look))

                            ' The leftover 1 - probSum is charged the final size only for a
                            ' Binding pair other than (0,0), (0,1) and (1,0).
                            If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                'do nothing
                            Else
                                ' The (0,1) and (1,0) pairs, like (0,0), charged their joint stops
                                ' above and add no remainder at the last look.
                                If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                    'do nothing
                                Else
                                    If looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                        'do nothing
                                    Else
                                        ' This pair charged no futility stops above. The expected
                                        ' sizes then cover BE and BH stops, plus the remaining
                                        ' share at the final size.
                                        expectedN1 = expectedN1 + looks(currentLook).N1(numLooks) * (1.0 - probSum)
                                        expectedN2 = expectedN2 + looks(currentLook).N2(numLooks) * (1.0 - probSum)
                                    End If
                                End If
                            End If
                        End If
                    End With
                ' Counting, expected-size and probSum rules are the same as for design 4.
                Case 7
                    With looks(currentLook)
                        ' Design 7 never sets AlternativeHypo itself, so either direction can be
                        ' used, as in design 4.
                        If looks(0).AlternativeHypo = 2 Then

                            tempvar(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(look), boundScale), boundFormat)
                            ' Columns 6 and 7 hold BFE and its probability. Columns 8 to 11 stay
                            ' Nothing in this design.
                            tempvar(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.LoBndZ(look), boundScale), boundFormat)

                            If look > currentLook Then
                                CntTempVar = 0
                                CntTempVar3 = 0
                                If separateCounts = 1 Then
                                    For itsim = 1 To numSims
                                        If cdf1(count_deltas, look - currentLook, itsim) > .BE.HiBndZ(look) Then
                                            CntTempVar += 1
                                        ElseIf cdf1(count_deltas, look - currentLook, itsim) < .BFE.LoBndZ(look) Then
                                            CntTempVar3 += 1
                                        End If
                                    Next
                                Else
                                    For itsim = 1 To numSims
                                        If TempYesNo1(itsim) = 0 Then
                                            If cdf1(count_deltas, look - currentLook, itsim) > .BE.HiBndZ(look) Then
                                                CntTempVar += 1
                                                TempYesNo1(itsim) = 1
                                            End If
                                        End If
                                        ' Example with Binding 0: a statistic below BFE.LoBndZ at
                                        ' look 2 adds to CntTempVar3 at look 2. The flag then
                                        ' skips that simulation in both tests at every later look.
                                        If looks(0).BFE.Binding = 0 Then
                                            If TempYesNo1(itsim) = 0 Then
                                                If cdf1(count_deltas, look - currentLook, itsim) < .BFE.LoBndZ(look) Then
                                                    CntTempVar3 += 1
                                                    TempYesNo1(itsim) = 1
                                                End If
                                            End If
                                        Else
                                            If cdf1(count_deltas, look - currentLook, itsim) < .BFE.LoBndZ(look) Then
                                                CntTempVar3 += 1
                                            End If
                                        End If
                                    Next
                                End If
                                ProbAccept(look) = CntTempVar / numSims
                                ProbReject2(look) = CntTempVar3 / numSims
                            End If

                            tempvar(5) = FormatProbability(look, currentLook, ProbAccept(look), probFormat)
                            tempvar(7) = FormatProbability(look, currentLook, ProbReject2(look), probFormat)
                        Else

                            tempvar(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(look), boundScale), boundFormat)
                            tempvar(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.HiBndZ(look), boundScale), boundFormat)

                            If look > currentLook Then
                                CntTempVar = 0
                                CntTempVar3 = 0
                                If separateCounts = 1 Then
                                    For itsim = 1 To numSims
                                        If cdf1(count_deltas, look - currentLook, itsim) < .BE.LoBndZ(look) Then
                                            CntTempVar += 1
                                        ElseIf cdf1(count_deltas, look - currentLook, itsim) > .BFE.HiBndZ(look) Then
                                            CntTempVar3 += 1
                                        End If
                                    Next
                                Else
                                    For itsim = 1 To numSims
                                        If TempYesNo1(itsim) = 0 Then
                                            If cdf1(count_deltas, look - currentLook, itsim) < .BE.LoBndZ(look) Then
                                                CntTempVar += 1
                                                TempYesNo1(itsim) = 1
                                            End If
                                        End If
                                        ' This is the mirror of the Binding rule above, with BFE
                                        ' tested for a statistic above HiBndZ.
                                        If looks(0).BFE.Binding = 0 Then
                                            If TempYesNo1(itsim) = 0 Then
                                                If cdf1(count_deltas, look - currentLook, itsim) > .BFE.HiBndZ(look) Then
                                                    CntTempVar3 += 1
                                                    TempYesNo1(itsim) = 1
                                                End If
                                            End If
                                        Else
                                            If cdf1(count_deltas, look - currentLook, itsim) > .BFE.HiBndZ(look) Then
                                                CntTempVar3 += 1
                                            End If
                                        End If
                                    Next
                                End If
                                ProbAccept(look) = CntTempVar / numSims
                                ProbReject2(look) = CntTempVar3 / numSims
                            End If

                            tempvar(5) = FormatProbability(look, currentLook, ProbAccept(look), probFormat)
                            tempvar(7) = FormatProbability(look, currentLook, ProbReject2(look), probFormat)
                        End If

                        ' BFE crossings count as stops in the expected sizes only with Binding 0.
                        ' With any other Binding, ProbReject2 is still shown in column 7 but is
                        ' not weighted.
                        If looks(0).BFE.Binding = 0 Then
                            expectedN1 = expectedN1 + .N1(look) * (ProbAccept(look) + ProbReject2(look))
                            expectedN2 = expectedN2 + .N2(look) * (ProbAccept(look) + ProbReject2(look))
                        Else
                            expectedN1 = expectedN1 + .N1(look) * ProbAccept(look)
                            expectedN2 = expectedN2 + .N2(look) * ProbAccept(look)
                        End If
                        probSum = probSum + (ProbAccept(look))

                        If look = numLooks Then
                            finalProb = ProbAccept(look)

                            If looks(0).BFE.Binding <> 0 Then
                                ' With Binding other than 0, the share not stopped by BE is
                                ' charged the final size, as in design 4.
                                expectedN1 = expectedN1 + looks(currentLook).N1(numLooks) * (1.0 - probSum)
                                expectedN2 = expectedN2 + looks(currentLook).N2(numLooks) * (1.0 - probSum)
                            End If
                        End If
                    End With
                ' Same rules as designs 5 and 6; design 8 forces AlternativeHypo to 2 as design 5
                ' does. The last-look branches below leave with Exit Select instead of empty
                ' branches.
                Case 8, 9
                    With looks(currentLook)
                        If looks(0).GSDesign = 8 Then
                            looks(0).AlternativeHypo = 2
                        End If
                        ' Design 8 has just set AlternativeHypo to 2, so only design 9 can reach
                        ' the Else branch below.
                        If looks(0).AlternativeHypo = 2 Then

                            tempvar(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(look), boundScale), boundFormat)
                            tempvar(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.LoBndZ(look), boundScale), boundFormat)
                            tempvar(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.LoBndZ(look), boundScale), boundFormat)
                            tempvar(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFH.HiBndZ(look), boundScale), boundFormat)

                            If look > currentLook Then
                                CntTempVar = 0
                                CntTempVar3 = 0
                                CntTempVar2 = 0
                                CntTempVar4 = 0
                                If separateCounts = 1 Then
                                    For itsim = 1 To numSims
                                        If cdf1(count_deltas, look - currentLook, itsim) > .BE.HiBndZ(look) Then
                                            CntTempVar += 1
                                        ElseIf cdf1(count_deltas, look - currentLook, itsim) < .BFE.LoBndZ(look) Then
                                            CntTempVar3 += 1
                                        End If

                                        If cdf1(count_deltas, look - currentLook, itsim) < .BH.LoBndZ(look) Then
                                            CntTempVar2 += 1
                                        ElseIf cdf1(count_deltas, look - currentLook, itsim) > .BFH.HiBndZ(look) Then
                                            CntTempVar4 += 1
                                        End If
                                    Next
                                Else
                                    For itsim = 1 To numSims
                                        If TempYesNo1(itsim) = 0 Then
                                            If cdf1(count_deltas, look - currentLook, itsim) > .BE.HiBndZ(look) Then
                                                CntTempVar += 1
                                                TempYesNo1(itsim) = 1
                                            End If
                                        End If
                                        If TempYesNo1(itsim) = 0 Then
                                            If cdf1(count_deltas, look - currentLook, itsim) < .BH.LoBndZ(look) Then
                                                CntTempVar2 += 1
                                                TempYesNo1(itsim) = 1
                                            End If
                                        End If
                                        ' In the tests below, the (0,1) and (1,0) pairs tally the
                                        ' joint region in both counters, as in designs 5 and 6.
                                        If TempYesNo1(itsim) = 0 Then
                                            If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                                ' Example with BFE.LoBndZ = 1 and BFH.HiBndZ = -1:
                                                ' any statistic strictly between -1 and 1 stops the
                                                ' simulation under Binding (0,0), and is tallied for
                                                ' both bounds.
                                                If cdf1(count_deltas, look - currentLook, itsim) < .BFE.LoBndZ(look) And cdf1(count_deltas, look - currentLook, itsim) > .BFH.HiBndZ(look) Then
                                                    CntTempVar3 += 1
                                                    CntTempVar4 += 1
                                                    TempYesNo1(itsim) = 1
                                                End If
                                            Else
                                                If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                                    If cdf1(count_deltas, look - currentLook, itsim) < .BFE.LoBndZ(look) And cdf1(count_deltas, look - currentLook, itsim) > .BFH.HiBndZ(look) Then
                                                        CntTempVar3 += 1
                                                        TempYesNo1(itsim) = 1
                                                    End If
                                                    If cdf1(count_deltas, look - currentLook, itsim) > .BFH.HiBndZ(look) Then
                                                        CntTempVar4 += 1
                                                    End If
                                                Else
                                                    If looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                                        If cdf1(count_deltas, look - currentLook, itsim) < .BFE.LoBndZ(look) Then
                                                            CntTempVar3 += 1
                                                        End If
                                                        If cdf1(count_deltas, look - currentLook, itsim) < .BFE.LoBndZ(look) And cdf1(count_deltas, look - currentLook, itsim) > .BFH.HiBndZ(look) Then
                                                            CntTempVar4 += 1
                                                            TempYesNo1(itsim) = 1
                                                        End If
                                                    Else
                                                        ' This branch sets no flag, so these crossings are
                                                        ' tallied again at later looks.
                                                        If cdf1(count_deltas, look - currentLook, itsim) < .BFE.LoBndZ(look) Then
                                                            CntTempVar3 += 1
                                                        End If
                                                        If cdf1(count_deltas, look - currentLook, itsim) > .BFH.HiBndZ(look) Then
                                                            CntTempVar4 += 1
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    Next
                                End If
                                ' All four shares are divided by numSims, the same denominator as
                                ' ProbAccept.
                                ProbAccept(look) = CntTempVar / numSims
                                ProbReject2(look) = CntTempVar3 / numSims
                                ProbReject1(look) = CntTempVar2 / numSims
                                ProbReject3(look) = CntTempVar4 / numSims
                            End If

                            tempvar(5) = FormatProbability(look, currentLook, ProbAccept(look), probFormat)
                            tempvar(7) = FormatProbability(look, currentLook, ProbReject2(look), probFormat)
                            tempvar(9) = FormatProbability(look, currentLook, ProbReject1(look), probFormat)
                            tempvar(11) = FormatProbability(look, currentLook, ProbReject3(look), probFormat)
                        Else

                            tempvar(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(look), boundScale), boundFormat)
                            tempvar(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.HiBndZ(look), boundScale), boundFormat)
                            tempvar(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.HiBndZ(look), boundScale), boundFormat)
                            ' In this mirrored layout, BE and BFH come from LoBndZ, and BFE and BH
                            ' from HiBndZ.
                            tempvar(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFH.LoBndZ(look), boundScale), boundFormat)

                            If look > currentLook Then
                                CntTempVar = 0
                                CntTempVar3 = 0
                                CntTempVar2 = 0
                                CntTempVar4 = 0
                                If separateCounts = 1 Then
                                    For itsim = 1 To numSims
                                        If cdf1(count_deltas, look - currentLook, itsim) < .BE.LoBndZ(look) Then
                                            CntTempVar += 1
                                        ElseIf cdf1(count_deltas, look - currentLook, itsim) > .BFE.HiBndZ(look) Then
                                            CntTempVar3 += 1
                                        End If

                                        If cdf1(count_deltas, look - currentLook, itsim) > .BH.HiBndZ(look) Then
                                            CntTempVar2 += 1
                                        ElseIf cdf1(count_deltas, look - currentLook, itsim) < .BFH.LoBndZ(look) Then
                                            CntTempVar4 += 1
                                        End If
                                    Next
                                Else
                                    For itsim = 1 To numSims
                                        If TempYesNo1(itsim) = 0 Then
                                            If cdf1(count_deltas, look - currentLook, itsim) < .BE.LoBndZ(look) Then
                                                CntTempVar += 1
                                                TempYesNo1(itsim) = 1
                                            End If
                                        End If
                                        If TempYesNo1(itsim) = 0 Then
                                            If cdf1(count_deltas, look - currentLook, itsim) > .BH.HiBndZ(look) Then
                                                CntTempVar2 += 1
                                                TempYesNo1(itsim) = 1
                                            End If
                                        End If
                                        If TempYesNo1(itsim) = 0 Then
                                            If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                                ' The joint region here is a statistic above
                                                ' BFE.HiBndZ and below BFH.LoBndZ.
                                                If cdf1(count_deltas, look - currentLook, itsim) > .BFE.HiBndZ(look) And cdf1(count_deltas, look - currentLook, itsim) < .BFH.LoBndZ(look) Then
                                                    CntTempVar3 += 1
                                                    CntTempVar4 += 1
                                                    TempYesNo1(itsim) = 1
                                                End If
                                            Else
                                                If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                                    If cdf1(count_deltas, look - currentLook, itsim) > .BFE.HiBndZ(look) And cdf1(count_deltas, look - currentLook, itsim) < .BFH.LoBndZ(look) Then
                                                        CntTempVar3 += 1
                                                        TempYesNo1(itsim) = 1
                                                    End If
                                                    If cdf1(count_deltas, look - currentLook, itsim) < .BFH.LoBndZ(look) Then
                                                        CntTempVar4 += 1
                                                    End If
                                                Else
                                                    If looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                                        If cdf1(count_deltas, look - currentLook, itsim) > .BFE.HiBndZ(look) Then
                                                            CntTempVar3 += 1
                                                        End If
                                                        If cdf1(count_deltas, look - currentLook, itsim) > .BFE.HiBndZ(look) And cdf1(count_deltas, look - currentLook, itsim) < .BFH.LoBndZ(look) Then
                                                            CntTempVar4 += 1
                                                            TempYesNo1(itsim) = 1
                                                        End If
                                                    Else
                                                        If cdf1(count_deltas, look - currentLook, itsim) > .BFE.HiBndZ(look) Then
                                                            CntTempVar3 += 1
                                                        End If
                                                        If cdf1(count_deltas, look - currentLook, itsim) < .BFH.LoBndZ(look) Then
                                                            CntTempVar4 += 1
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    Next
                                End If
                                ProbAccept(look) = CntTempVar / numSims
                                ProbReject2(look) = CntTempVar3 / numSims
                                ProbReject1(look) = CntTempVar2 / numSims
                                ProbReject3(look) = CntTempVar4 / numSims
                            End If

                            tempvar(5) = FormatProbability(look, currentLook, ProbAccept(look), probFormat)
                            tempvar(7) = FormatProbability(look, currentLook, ProbReject2(look), probFormat)
                            tempvar(9) = FormatProbability(look, currentLook, ProbReject1(look), probFormat)
                            tempvar(11) = FormatProbability(look, currentLook, ProbReject3(look), probFormat)
                        End If

                        ' The expected-size terms follow the same Binding pairs as designs 5 and
                        ' 6. ProbReject3 enters only for (1,0).
                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                            expectedN1 = expectedN1 + .N1(look) * ProbAccept(look)
                            expectedN2 = expectedN2 + .N2(look) * ProbAccept(look)
                            expectedN1 = expectedN1 + .N1(look) * ProbReject2(look)
                            expectedN2 = expectedN2 + .N2(look) * ProbReject2(look)
                            expectedN1 = expectedN1 + .N1(look) * ProbReject1(look)
                            expectedN2 = expectedN2 + .N2(look) * ProbReject1(look)
                        Else
                            If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                expectedN1 = expectedN1 + .N1(look) * ProbAccept(look)
                                expectedN2 = expectedN2 + .N2(look) * ProbAccept(look)
                                expectedN1 = expectedN1 + .N1(look) * ProbReject2(look)
                                expectedN2 = expectedN2 + .N2(look) * ProbReject2(look)
                                expectedN1 = expectedN1 + .N1(look) * ProbReject1(look)
                                expectedN2 = expectedN2 + .N2(look) * ProbReject1(look)
                            Else
                                If looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                    expectedN1 = expectedN1 + .N1(look) * ProbAccept(look)
                                    expectedN2 = expectedN2 + .N2(look) * ProbAccept(look)
                                    expectedN1 = expectedN1 + .N1(look) * ProbReject3(look)
                                    expectedN2 = expectedN2 + .N2(look) * ProbReject3(look)
                                    expectedN1 = expectedN1 + .N1(look) * ProbReject1(look)
                                    expectedN2 = expectedN2 + .N2(look) * ProbReject1(look)
                                Else
                                    expectedN1 = expectedN1 + .N1(look) * ProbAccept(look)
                                    expectedN2 = expectedN2 + .N2(look) * ProbAccept(look)
                                    expectedN1 = expectedN1 + .N1(look) * ProbReject1(look)
                                    expectedN2 = expectedN2 + .N2(look) * ProbReject1(look)
                                End If
                            End If
                        End If
                        probSum = probSum + (ProbAccept(look) + ProbReject1(look))

                        If look = numLooks Then
                            finalProb = (ProbAccept(look) + ProbReject1(look))

                            If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                ' Exit Select only leaves the Select Case. Execution still
                                ' continues at the row copy below, so this look's row is written
                                ' just as in every other design.
                                Exit Select
                            Else
                                ' As in the (0,0) case, leaving here skips only the remainder
                                ' term. The expected sizes and probSum for this row were already
                                ' updated above.
                                If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                    Exit Select
                                Else
                                    If looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                        Exit Select
                                    Else
                                        ' Only a Binding pair other than (0,0), (0,1) and (1,0)
                                        ' reaches this remainder term.
                                        expectedN1 = expectedN1 + looks(currentLook).N1(numLooks) * (1.0 - probSum)
                                        expectedN2 = expectedN2 + looks(currentLook).N2(numLooks) * (1.0 - probSum)
                                    End If
                                End If
                            End If
                        End If
                    End With
            End Select
            ' Rows for looks up to currentLook are copied too. Their probability columns come from
            ' entries that were never set and stay 0.
            For i2 As Integer = 0 To 20
                ' Columns a design never sets are copied as Nothing. Readers of reportRows must
                ' therefore accept Nothing as well as strings in any column from 3 to 20.
                reportRows(look, i2) = tempvar(i2)
            Next
        Next

    End Sub

#End Region

End Module
