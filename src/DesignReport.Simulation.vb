' Estimates, by Monte Carlo simulation, how often the remaining looks of a group-sequential design
' would cross each of its stopping bounds, and builds the per-look report table from the results.
' The single routine first simulates survival data for every replicate and turns each replicate
' into one test statistic per remaining look. It then walks all looks in order, counting crossings
' against the bounds stored on the current look's record. The counts become crossing
' probabilities, which feed the cumulative stopping probability and the expected sample sizes
' returned through ByRef arguments, while formatted bounds and probabilities fill one report row
' per look. The simulated statistics, the stopped-replicate flags and the running totals link the
' two phases, so all simulation finishes before any counting starts.
Partial Module DesignReport

    ''' <summary>
    ''' Results come back only through ByRef arguments: cumStopProb, finalStopProb, expectedN1,
    ''' expectedN2, reportRows, missingCounts, meanTimes and spareTimes are assigned, reallocated or
    ''' added to here. Only group-1 subjects are generated, and only delta slice 1 of the statistics
    ''' array is filled and read. countAllCrossings picks the counting mode: 1 counts every
    ''' replicate beyond a bound at each look, 0 counts only first crossings using flag arrays
    ''' allocated further down. looks(0).GSDesign decides which bounds are read and which report
    ''' columns are written.
    ''' </summary>
    Private Sub ComputeBoundaryProbabilities(ByRef analysisType As Integer, ByRef currentLook As Integer, ByRef numLooks As Integer, ByRef looks() As DesignModel.LookType, ByRef familyIndex As Integer, ByRef cumStopProb As Double, ByRef finalStopProb As Double, ByRef expectedN1 As Double, ByRef expectedN2 As Double, ByRef numSims As Integer, ByRef panel As Pass2023.PanelFrm, ByRef meanInfo As DesignModel.GSMeanType, ByRef accrualParam2 As Double, ByRef accrualParam1 As Double, ByRef interimDropout As Double, ByRef finalDropout As Double, ByRef lookTimes() As Double, ByRef countAllCrossings As Integer, ByRef boundParam As Double, ByRef extraOption As Integer, ByRef extraValue1 As Double, ByRef extraValue2 As Double, ByRef probFormat As String, ByRef boundFormat As String, ByRef zFormat As String, ByRef nFormat As String, ByRef reportRows(,) As Object, ByRef missingCounts() As Integer, ByRef meanTimes() As Double, ByRef spareTimes() As Double, ByRef rulers() As PanelObjects.RulerType, ByRef heading As PanelObjects.HeType)
        'CREATE LOOPING VARIABLES AND RE-USABLES
        Dim stoppedFlags() As Integer = Nothing, stoppedFlagsH() As Integer = Nothing, spareFlags1() As Integer, spareFlags2() As Integer
        ' Per-look crossing counts: countE for BE, countH for BH, countFE for BFE and countFH for
        ' BFH; each is reset to zero before it is used for a look.
        Dim countE As Integer, countH As Integer, countFE As Integer, countFH As Integer, spareCount As Integer, simTime As Double
        Dim hazIndex As Integer, deltaIndex As Integer, simDelta As Integer, sim As Integer, subj As Integer, interval As Integer
        Dim lookRange As Object, simNo As Integer, dropTime As Double, hazCount1 As Integer
        Dim look As Integer, col As Integer, stat As Double
        ' In VB.NET the trailing As Integer applies to every name in the list, so subjects1 and
        ' hazCount2 are Integer as well.
        Dim subjects1, hazCount2, subjects2 As Integer
        ' The number of simulated subjects is the planned group-1 size at the last look
        ' (numLooks), taken from the current look's record and rounded to a whole number. Every
        ' replicate draws this many subjects, and each interval's statistic is computed from that
        ' same set.
        subjects1 = MathHelper.RoundToInteger(looks(currentLook).N1(numLooks))
        subjects2 = MathHelper.RoundToInteger(looks(currentLook).N2(numLooks))

        ' Hazard piece counts come from the current look's M1 and M2 records; if N is fractional,
        ' CInt rounds it to the nearest integer, with halves going to the even neighbour.
        hazCount1 = CInt(looks(currentLook).M1.N)
        hazCount2 = CInt(looks(currentLook).M2.N)
        ' Holds the 21 report cells (0..20) for one look before they are copied into reportRows.
        Dim rowValues() As Object   'VARIABLES WRITTEN TO DATABASE FILES
        'CREATE ARRAYS AND FILL WITH STARTING VALUES
        Dim probE() As Double, probH() As Double, probFE() As Double, probFH() As Double
        ' Three-dimensional store of simulated statistics, sized once the number of remaining
        ' looks is known.
        Dim stats(,,) As Double
        Dim eventTime As Double
        ' VB array sizes give the upper index, so this holds hazCount1 + 1 slots; slot 0 stays
        ' unused and the pieces occupy 1..hazCount1.
        Dim hazards1(hazCount1) As WinRatioTypes.SurvivalHazardType
        Dim subjectData() As WinRatioTypes.SurvivalHazardType
        Dim hazards2(hazCount2) As WinRatioTypes.SurvivalHazardType
        Dim subjectData2() As WinRatioTypes.SurvivalHazardType
        ' Copies the current look's X1Surv pieces into the local array one by one, starting at
        ' index 1.
        For hazIndex = 1 To hazCount1
            hazards1(hazIndex) = looks(currentLook).X1Surv(hazIndex)
        Next hazIndex
        ' Indexed as (delta, interval, replicate): interval k holds the statistic for look
        ' currentLook + k, and replicates run 1..numSims. For example with numLooks = 4 and
        ' currentLook = 1, intervals 1 to 3 map to looks 2 to 4. Slot 0 of each dimension stays 0.
        stats = New Double(looks(0).NumDels, numLooks - currentLook, numSims) {}
        'CALCULATE THE MEAN OF THE SURVIVAL TIME DISTNRIBUTION FROM THE LAST INTERIM ANALYSIS TO THE CURRENT ONE
        missingCounts = New Integer(numLooks - currentLook) {}
        ' Together with missingCounts these are freshly allocated, so any arrays the caller passed
        ' in are replaced. Each has one slot per remaining interval plus an unused slot 0, and all
        ' start at zero for the sums below.
        meanTimes = New Double(numLooks - currentLook) {}
        spareTimes = New Double(numLooks - currentLook) {}
        ' Only delta index 1 is simulated; the counting phase reads delta index 1 through
        ' deltaIndex, so the two values must match.
        simDelta = 1
        For simNo = 1 To numSims
            ' Appends a progress note to the panel's notes box every 1000 replicates (at 1000,
            ' 2000, and so on), so a run with fewer than 1000 replicates writes none.
            If simNo Mod 1000 = 0 Then
                RtfFormatting.AppendText(panel.RichTextBox_Notes, StringTable.GetResourceString(1943926) & simNo.ToString & StringTable.GetResourceString(71072) & numSims.ToString & StringTable.GetResourceString(39297))
            End If
            ' ReDim without Preserve gives each replicate freshly zeroed subject records, so no
            ' start time, survival time or event flag carries over from the previous replicate.
            ReDim subjectData(subjects1)
            ReDim subjectData2(subjects2)
            'SET THE SURVIVAL AND ENTRY TIME VECTORS FOR WITHIN THE MC SIMULATION LOOP
            For subj = 1 To subjects1
                If analysisType = 0 Then 'FINAL ANALYSIS
                    ' Entry time is drawn from the accrual parameters, passed in the order
                    ' accrualParam1, accrualParam2.
                    subjectData(subj).StartTime = DesignModel.RandomEntryTime(accrualParam1, accrualParam2)
                    ' The event-time parameter is the simulated delta's M2 value shifted by the
                    ' margin NIM: the margin is subtracted when AlternativeHypo is 1 and added for
                    ' any other value. For example M2 = 0.10 with NIM = 0.02 gives 0.08 under
                    ' hypothesis 1 and 0.12 otherwise.
                    Select Case looks(0).AlternativeHypo
                        Case 1
                            eventTime = DesignModel.RandomExponential(looks(0).Del(simDelta).M2 - looks(0).NIM)
                        Case Else
                            eventTime = DesignModel.RandomExponential(looks(0).Del(simDelta).M2 + looks(0).NIM)
                    End Select
                    ' The final branch draws dropout from finalDropout and the interim branch from
                    ' interimDropout; otherwise both branches apply the same censoring rule.
                    dropTime = DesignModel.RandomExponential(finalDropout)
                    ' Whichever time comes first decides the record: an event before dropout keeps
                    ' eventTime with flag 1, otherwise the subject is censored at dropTime with
                    ' flag 0. When the dropout draw returns the -1.7E+308 sentinel, the subject
                    ' always keeps its event time. Equal times go to censoring because the
                    ' comparison is strict.
                    If dropTime = -1.7E+308 Or eventTime < dropTime Then
                        subjectData(subj).SurvTime = eventTime
                        subjectData(subj).Event1Censor0 = 1
                    Else
                        subjectData(subj).SurvTime = dropTime
                        subjectData(subj).Event1Censor0 = 0
                    End If
                Else  'INTERIM ANALYSIS
                    subjectData(subj).StartTime = DesignModel.RandomEntryTime(accrualParam1, accrualParam2)
                    ' Interim replicates use the delta's M1 value directly, with no NIM shift and
                    ' no dependence on AlternativeHypo.
                    eventTime = DesignModel.RandomExponential(looks(0).Del(simDelta).M1)
                    dropTime = DesignModel.RandomExponential(interimDropout)
                    ' Same first-of-event-or-dropout rule and the same sentinel handling as in the
                    ' final branch.
                    If dropTime = -1.7E+308 Or eventTime < dropTime Then
                        subjectData(subj).SurvTime = eventTime
                        subjectData(subj).Event1Censor0 = 1
                    Else
                        subjectData(subj).SurvTime = dropTime
                        subjectData(subj).Event1Censor0 = 0
                    End If
                End If
            Next subj
            ' One statistic per remaining look: interval runs 1..numLooks - currentLook, so
            ' nothing is computed when the current look is already the last one.
            For interval = 1 To numLooks - currentLook
                'BILATERAL BOUNDARIES
                'CALCULATE Z OR P-VALUES FOR FAMILY DELTA FOR TH TIME INTERVAL
                stat = CDbl(DesignModel.TestStatistic(subjects1, looks(0).NIM, subjectData, interval, lookTimes, looks(0).AlternativeHypo, simTime, looks(0).Mean2Design))
                ' When TestStatistic returns the -1.7E+308 sentinel, the replicate is tallied for
                ' this interval in missingCounts and its statistic becomes 0. That zero still
                ' takes part in the boundary counts below and is compared with each bound like any
                ' other value.
                If stat = -1.7E+308 Then
                    missingCounts(interval) += 1
                    stat = 0
                End If
                ' Stored for the counting phase, including values that were reset to 0.
                stats(simDelta, interval, simNo) = stat
                'CALCULATE t OR TIME AT WHICH COMPARISON IS MADE FOR FAMILY DELTA FOR TH TIME INTERVAL
                meanTimes(interval) += simTime
            Next interval
        Next simNo
        ' Turns the per-interval sums of simTime, the value it holds after each TestStatistic
        ' call, into averages over all replicates, missing ones included. For example 1000
        ' replicates summing to 2450 give 2.45.
        For interval = 1 To numLooks - currentLook
            meanTimes(interval) /= numSims
        Next interval
        ' Index 0 of the current look's BE.LoSpentCum is set to zero before the look loop; nothing
        ' else in this routine reads it.
        looks(currentLook).BE.LoSpentCum(0) = 0
        lookRange = MathHelper.LookRange(currentLook, numLooks - 1)
        spareCount = 0
        deltaIndex = 1
        ' The flag arrays exist only in first-crossing mode (0); the countAllCrossings = 1
        ' branches never touch them. A flag of 1 marks a replicate that has stopped, and because
        ' the arrays live across the whole look loop, that replicate is skipped at every later
        ' look.
        If countAllCrossings = 0 Then
            stoppedFlags = New Integer(numSims) {}
            stoppedFlagsH = New Integer(numSims) {}
            spareFlags1 = New Integer(numSims) {}
            spareFlags2 = New Integer(numSims) {}
        End If
        ' Fresh zeroed arrays indexed by look. Only looks after currentLook receive computed
        ' values, so earlier looks keep probability 0 and add nothing to the expected sizes or to
        ' cumStopProb.
        probE = New Double(numLooks) {}
        probH = New Double(numLooks) {}
        probFE = New Double(numLooks) {}
        probFH = New Double(numLooks) {}
        ' cumStopProb restarts at zero, but expectedN1 and expectedN2 are only ever added to here,
        ' so their final values include whatever the caller passed in.
        cumStopProb = 0
        ' One report row per look (row 0 is never written) with 21 columns, 0..20.
        ReDim reportRows(numLooks, 20)
        'CREATE OTHER TEMPIRARY VARIABLES
        For look = 1 To numLooks
            ' Reallocated for each look, so columns a design does not fill come out as Nothing
            ' instead of keeping the previous look's text.
            ReDim rowValues(20)      'A TEMPORARY ARRAY TO HOLD VARIABLES TO BE WRITTEN TO THE DATABASE
            Dim prefix As String
            ' Sample sizes of looks after currentLook get a prefix from the string table, which
            ' sets them apart from looks already reached; those up to currentLook get none.
            If look > currentLook Then
                prefix = StringTable.GetResourceString(81221)
            Else
                prefix = ""
            End If

            ' Column 0 is the look number; columns 1 and 2 are the planned group sizes at that
            ' look as stored on the current look's record, formatted with nFormat.
            rowValues(0) = look.ToString
            rowValues(1) = prefix & NumberFormatter.FormatValue(looks(currentLook).N1(look), nFormat)
            rowValues(2) = prefix & NumberFormatter.FormatValue(looks(currentLook).N2(look), nFormat)
            ' Column 3 shows each past look's own Z, but only when the current look's Z is not the
            ' -1.7E+308 sentinel; otherwise column 3 stays Nothing for past looks. Future looks
            ' get an empty string.
            If look <= currentLook Then
                If looks(currentLook).Z <> -1.7E+308 Then
                    rowValues(3) = NumberFormatter.FormatValue(looks(look).Z, zFormat)
                End If
            Else
                rowValues(3) = ""
            End If


            ' Each case writes its bounds into even columns from 4 and the matching crossing
            ' probability into the odd column that follows (4/5, 6/7, 8/9, 10/11). A GSDesign
            ' value outside 1..9 matches no case, leaving columns 4 and up empty and adding
            ' nothing to the probabilities or expected sizes.
            Select Case looks(0).GSDesign   'CALCULATE PARAMETRIC LIMITS AND CUMULATIVE LIMITS FOR NEXT MONTE CARLO SIMULATION
                Case 1
                    ' AlternativeHypo = 2 uses BE's upper bound and counts statistics strictly
                    ' above it; any other value uses BE's lower bound and counts statistics
                    ' strictly below it. The displayed bound first passes through
                    ' DesignModel.FormatBound with boundParam.
                    If looks(0).AlternativeHypo = 2 Then
                        rowValues(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.HiBndZ(look), boundParam), boundFormat)
                        ' Past and current looks are only displayed; counting starts at the first
                        ' look after currentLook, whose statistics sit in interval look -
                        ' currentLook.
                        If look > currentLook Then
                            countE = 0
                            ' Mode 1 counts every replicate beyond the bound at this look, even
                            ' one already beyond it earlier, so the probabilities summed over
                            ' looks can exceed the share of replicates that ever crossed.
                            If countAllCrossings = 1 Then
                                For sim = 1 To numSims
                                    ' The comparison is strict, so a statistic exactly equal to
                                    ' the bound is not a crossing.
                                    If stats(deltaIndex, look - currentLook, sim) > looks(currentLook).BE.HiBndZ(look) Then
                                        countE += 1
                                    End If
                                Next sim
                            Else
                                ' Mode 0 counts a replicate only the first time it crosses and
                                ' then flags it, so each replicate adds to at most one look and
                                ' the probabilities over all looks sum to at most 1.
                                For sim = 1 To numSims
                                    If stoppedFlags(sim) = 0 Then
                                        If stats(deltaIndex, look - currentLook, sim) > looks(currentLook).BE.HiBndZ(look) Then
                                            countE += 1
                                            stoppedFlags(sim) = 1
                                        End If
                                    End If
                                Next sim
                            End If
                            ' Dividing by numSims turns the count into a proportion: 250 crossings
                            ' among 10000 replicates give 0.025. With numSims = 0 the Double
                            ' division gives NaN rather than raising an error.
                            probE(look) = countE / numSims
                        End If
                    Else
                        ' Lower-sided form of the same counting, used when AlternativeHypo is
                        ' anything but 2; only the bound (LoBndZ) and the direction of comparison
                        ' change.
                        rowValues(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.LoBndZ(look), boundParam), boundFormat)
                        If look > currentLook Then
                            countE = 0
                            If countAllCrossings = 1 Then
                                For sim = 1 To numSims
                                    If stats(deltaIndex, look - currentLook, sim) < looks(currentLook).BE.LoBndZ(look) Then
                                        countE += 1
                                    End If
                                Next sim
                            Else
                                For sim = 1 To numSims
                                    If stoppedFlags(sim) = 0 Then
                                        If stats(deltaIndex, look - currentLook, sim) < looks(currentLook).BE.LoBndZ(look) Then
                                            countE += 1
                                            stoppedFlags(sim) = 1
                                        End If
                                    End If
                                Next sim
                            End If
                            probE(look) = countE / numSims
                        End If
                    End If
                    ' Column 5 holds this look's probability, formatted by FormatProbability,
                    ' which also receives look and currentLook.
                    rowValues(5) = FormatProbability(look, currentLook, probE(look), probFormat)
                    ' Expected sizes weight each look's planned sizes by the chance of stopping
                    ' there. With currentLook = 1, N1 = 200 and 300 at looks 2 and 3, and probE =
                    ' 0.1 and 0.3: 200 × 0.1 + 300 × 0.3 = 110 and cumStopProb = 0.4; at the last
                    ' look the 60% never stopped add 300 × 0.6 = 180, giving 290.
                    expectedN1 += looks(currentLook).N1(look) * probE(look)
                    expectedN2 += looks(currentLook).N2(look) * probE(look)
                    cumStopProb += probE(look)
                    ' At the last look the replicates that never stopped are charged the full
                    ' last-look size, while finalStopProb keeps the crossing probability of that
                    ' look alone.
                    If look = numLooks Then
                        finalStopProb = probE(look)
                        expectedN1 += looks(currentLook).N1(numLooks) * (1 - cumStopProb)
                        expectedN2 += looks(currentLook).N2(numLooks) * (1 - cumStopProb)
                    End If
                Case 2, 3
                    ' Design 2 always uses the upper-BE / lower-BH pair. It writes AlternativeHypo
                    ' = 2 into looks(0), and that change stays on the caller's record and is seen
                    ' by every later pass through this loop.
                    If looks(0).GSDesign = 2 Then
                        looks(0).AlternativeHypo = 2
                    End If
                    ' Two bounds per look: BE in columns 4/5, counted above its upper bound, and
                    ' BH in columns 6/7, counted below its lower bound.
                    If looks(0).AlternativeHypo = 2 Then
                        'DEMETS AND LAN 1
                        rowValues(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.HiBndZ(look), boundParam), boundFormat)
                        rowValues(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BH.LoBndZ(look), boundParam), boundFormat)
                        If look > currentLook Then
                            countE = 0
                            countH = 0
                            ' The ElseIf puts a replicate into at most one of the two counts per
                            ' look, with BE tested first.
                            If countAllCrossings = 1 Then
                                For sim = 1 To numSims
                                    If stats(deltaIndex, look - currentLook, sim) > looks(currentLook).BE.HiBndZ(look) Then
                                        countE += 1
                                    ElseIf stats(deltaIndex, look - currentLook, sim) < looks(currentLook).BH.LoBndZ(look) Then
                                        countH += 1
                                    End If
                                Next sim
                            Else
                                ' The two bounds keep separate first-crossing flags, so a
                                ' replicate already counted for BE at an earlier look can still be
                                ' counted for BH later, and the reverse.
                                For sim = 1 To numSims
                                    If stoppedFlags(sim) = 0 Then
                                        If stats(deltaIndex, look - currentLook, sim) > looks(currentLook).BE.HiBndZ(look) Then
                                            countE += 1
                                            stoppedFlags(sim) = 1
                                        End If
                                    End If
                                    If stoppedFlagsH(sim) = 0 Then
                                        If stats(deltaIndex, look - currentLook, sim) < looks(currentLook).BH.LoBndZ(look) Then
                                            countH += 1
                                            stoppedFlagsH(sim) = 1
                                        End If
                                    End If
                                Next sim
                            End If
                            ' Both proportions divide by all numSims replicates, not only by those
                            ' still running.
                            probE(look) = countE / numSims
                            probH(look) = countH / numSims

                        End If
                        rowValues(5) = FormatProbability(look, currentLook, probE(look), probFormat)
                        rowValues(7) = FormatProbability(look, currentLook, probH(look), probFormat)
                    Else
                        'DEMETS AND LAN 2
                        rowValues(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.LoBndZ(look), boundParam), boundFormat)
                        ' Mirror image for AlternativeHypo other than 2, which only design 3 can
                        ' reach here: BE is counted below its lower bound and BH above its upper
                        ' bound.
                        rowValues(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BH.HiBndZ(look), boundParam), boundFormat)
                        If look > currentLook Then
                            countE = 0
                            countH = 0
                            If countAllCrossings = 1 Then
                                For sim = 1 To numSims
                                    If stats(deltaIndex, look - currentLook, sim) < looks(currentLook).BE.LoBndZ(look) Then
                                        countE += 1
                                    ElseIf stats(deltaIndex, look - currentLook, sim) > looks(currentLook).BH.HiBndZ(look) Then
                                        countH += 1
                                    End If
                                Next sim
                            Else
                                For sim = 1 To numSims
                                    If stoppedFlags(sim) = 0 Then
                                        If stats(deltaIndex, look - currentLook, sim) < looks(currentLook).BE.LoBndZ(look) Then
                                            countE += 1
                                            stoppedFlags(sim) = 1
                                        End If
                                    End If
                                    If stoppedFlagsH(sim) = 0 Then
                                        If stats(deltaIndex, look - currentLook, sim) > looks(currentLook).BH.HiBndZ(look) Then
                                            countH += 1
                                            stoppedFlagsH(sim) = 1
                                        End If
                                    End If
                                Next sim
                            End If
                            probE(look) = countE / numSims
                            probH(look) = countH / numSims

                        End If
                        rowValues(5) = FormatProbability(look, currentLook, probE(look), probFormat)
                        rowValues(7) = FormatProbability(look, currentLook, probH(look), probFormat)
                    End If
                    ' Both bounds count as stopping, so each look's planned sizes are weighted by
                    ' probE + probH and the same sum goes into cumStopProb; the last look adds the
                    ' never-stopped remainder as in design 1.
                    expectedN1 += looks(currentLook).N1(look) * (probE(look) + probH(look))
                    expectedN2 += looks(currentLook).N2(look) * (probE(look) + probH(look))
                    cumStopProb += (probE(look) + probH(look))
                    If look = numLooks Then
                        ' finalStopProb is the combined BE and BH crossing probability at the last
                        ' look only.
                        finalStopProb = probE(look) + probH(look)
                        expectedN1 += looks(currentLook).N1(numLooks) * (1 - cumStopProb)
                        expectedN2 += looks(currentLook).N2(numLooks) * (1 - cumStopProb)
                    End If
                ' Design 4 pairs BE with BFE; AlternativeHypo is not forced here, so both
                ' directions are reachable.
                Case 4  'BENEDDETI ET AL.
                    If looks(0).AlternativeHypo = 2 Then
                        rowValues(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.HiBndZ(look), boundParam), boundFormat)
                        rowValues(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFE.LoBndZ(look), boundParam), boundFormat)
                        If look > currentLook Then
                            countE = 0
                            countFE = 0
                            ' In mode 1 the ElseIf keeps a replicate that is beyond BE from also
                            ' being counted for BFE at the same look.
                            If countAllCrossings = 1 Then
                                For sim = 1 To numSims
                                    If stats(deltaIndex, look - currentLook, sim) > looks(currentLook).BE.HiBndZ(look) Then
                                        countE += 1
                                    ElseIf stats(deltaIndex, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look) Then
                                        countFE += 1
                                    End If
                                Next sim
                            Else
                                For sim = 1 To numSims
                                    If stoppedFlags(sim) = 0 Then
                                        If stats(deltaIndex, look - currentLook, sim) > looks(currentLook).BE.HiBndZ(look) Then
                                            countE += 1
                                            stoppedFlags(sim) = 1
                                        End If
                                    End If
                                    ' BFE.Binding decides whether a BFE crossing ends the
                                    ' replicate: with 0 only replicates still running are counted
                                    ' and then flagged, sharing stoppedFlags with BE; with any
                                    ' other value no flag is ever set.
                                    If looks(0).BFE.Binding = 0 Then
                                        If stoppedFlags(sim) = 0 Then
                                            If stats(deltaIndex, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look) Then
                                                countFE += 1
                                                stoppedFlags(sim) = 1
                                            End If
                                        End If
                                    Else
                                        ' Without a flag check this branch counts every replicate
                                        ' below BFE at every remaining look, including replicates
                                        ' already stopped by BE, so one replicate can add to
                                        ' probFE at several looks.
                                        If stats(deltaIndex, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look) Then
                                            countFE += 1
                                        End If
                                    End If
                                Next sim
                            End If
                            ' Both proportions share numSims as the denominator; looks up to
                            ' currentLook keep 0.
                            probE(look) = countE / numSims
                            probFE(look) = countFE / numSims
                        End If
                        rowValues(5) = FormatProbability(look, currentLook, probE(look), probFormat)
                        rowValues(7) = FormatProbability(look, currentLook, probFE(look), probFormat)
                    Else
                        ' Mirror for AlternativeHypo other than 2: BE counted below its lower
                        ' bound, BFE above its upper bound, with the same Binding rules.
                        rowValues(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.LoBndZ(look), boundParam), boundFormat)
                        rowValues(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFE.HiBndZ(look), boundParam), boundFormat)
                        If look > currentLook Then
                            countE = 0
                            countFE = 0
                            If countAllCrossings = 1 Then
                                For sim = 1 To numSims
                                    If stats(deltaIndex, look - currentLook, sim) < looks(currentLook).BE.LoBndZ(look) Then
                                        countE += 1
                                    ElseIf stats(deltaIndex, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look) Then
                                        countFE += 1
                                    End If
                                Next sim
                            Else
                                For sim = 1 To numSims
                                    If stoppedFlags(sim) = 0 Then
                                        If stats(deltaIndex, look - currentLook, sim) < looks(currentLook).BE.LoBndZ(look) Then
                                            countE += 1
                                            stoppedFlags(sim) = 1
                                        End If
                                    End If
                                    If looks(0).BFE.Binding = 0 Then
                                        If stoppedFlags(sim) = 0 Then
                                            If stats(deltaIndex, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look) Then
                                                countFE += 1
                                                stoppedFlags(sim) = 1
                                            End If
                                        End If
                                    Else
                                        If stats(deltaIndex, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look) Then
                                            countFE += 1
                                        End If
                                    End If
                                Next sim
                            End If
                            probE(look) = countE / numSims
                            probFE(look) = countFE / numSims
                        End If
                        rowValues(5) = FormatProbability(look, currentLook, probE(look), probFormat)
                        rowValues(7) = FormatProbability(look, currentLook, probFE(look), probFormat)
                    End If
                    ' When BFE.Binding is 0 a BFE crossing stops the replicate, so the look's
                    ' planned sizes are weighted by probE + probFE; otherwise by probE alone.
                    If looks(0).BFE.Binding = 0 Then
                        expectedN1 += looks(currentLook).N1(look) * (probE(look) + probFE(look))
                        expectedN2 += looks(currentLook).N2(look) * (probE(look) + probFE(look))

                    Else
                        expectedN1 += looks(currentLook).N1(look) * probE(look)
                        expectedN2 += looks(currentLook).N2(look) * probE(look)
                    End If
                    ' cumStopProb gathers only the BE probabilities, whatever BFE.Binding is.
                    cumStopProb += probE(look)
                    If look = numLooks Then
                        finalStopProb = probE(look)
                        ' The remainder 1 - cumStopProb is charged the last-look size only when
                        ' BFE.Binding is non-zero; with 0 no remainder term is added.
                        If looks(0).BFE.Binding <> 0 Then
                            expectedN1 += looks(currentLook).N1(numLooks) * (1 - cumStopProb)
                            expectedN2 += looks(currentLook).N2(numLooks) * (1 - cumStopProb)
                        End If
                    End If
                ' Designs 5 and 6 combine four bounds; design 5 forces AlternativeHypo = 2 on
                ' looks(0) in the same way design 2 does.
                Case 5, 6 'HAYBITTLE 1, HAYBITTLE 2
                    If looks(0).GSDesign = 5 Then
                        looks(0).AlternativeHypo = 2
                    End If
                    If looks(0).AlternativeHypo = 2 Then
                        ' Columns 4/5 are BE (counted above its upper bound), 6/7 BFE (below its
                        ' lower), 8/9 BH (below its lower) and 10/11 BFH (above its upper).
                        rowValues(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.HiBndZ(look), boundParam), boundFormat)
                        rowValues(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFE.LoBndZ(look), boundParam), boundFormat)
                        rowValues(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BH.LoBndZ(look), boundParam), boundFormat)
                        rowValues(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFH.HiBndZ(look), boundParam), boundFormat)
                        If look > currentLook Then
                            countE = 0
                            countFE = 0
                            countH = 0
                            countFH = 0
                            ' Mode 1 treats BE/BFE and BH/BFH as two independent pairs: within a
                            ' pair the ElseIf lets a replicate count once, but the same replicate
                            ' can be counted in both pairs at one look.
                            If countAllCrossings = 1 Then
                                For sim = 1 To numSims
                                    If stats(deltaIndex, look - currentLook, sim) > looks(currentLook).BE.HiBndZ(look) Then
                                        countE += 1
                                    ElseIf stats(deltaIndex, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look) Then
                                        countFE += 1
                                    End If
                                    If stats(deltaIndex, look - currentLook, sim) < looks(currentLook).BH.LoBndZ(look) Then
                                        countH += 1
                                    ElseIf stats(deltaIndex, look - currentLook, sim) > looks(currentLook).BFH.HiBndZ(look) Then
                                        countFH += 1
                                    End If
                                Next sim
                            Else
                                ' Mode 0 checks in a fixed order on one shared flag array: BE
                                ' first, then BH, then the BFE/BFH zone, so a replicate beyond
                                ' both BE and BH at one look is counted only for BE.
                                For sim = 1 To numSims
                                    If stoppedFlags(sim) = 0 Then
                                        If stats(deltaIndex, look - currentLook, sim) > looks(currentLook).BE.HiBndZ(look) Then
                                            countE += 1
                                            stoppedFlags(sim) = 1
                                        End If
                                    End If
                                    If stoppedFlags(sim) = 0 Then
                                        If stats(deltaIndex, look - currentLook, sim) < looks(currentLook).BH.LoBndZ(look) Then
                                            countH += 1
                                            stoppedFlags(sim) = 1
                                        End If
                                    End If
                                    If stoppedFlags(sim) = 0 Then
                                        ' With both Binding values 0, a running replicate stops
                                        ' only when it lies below BFE and above BFH at once, and
                                        ' it then adds to both countFE and countFH; a replicate in
                                        ' just one of the two zones is not counted.
                                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                            If stats(deltaIndex, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look) And stats(deltaIndex, look - currentLook, sim) > looks(currentLook).BFH.HiBndZ(look) Then
                                                countFE += 1
                                                countFH += 1
                                                stoppedFlags(sim) = 1
                                            End If
                                        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                            ' BFE.Binding 0 with BFH.Binding 1: the joint
                                            ' condition counts FE and stops the replicate, while
                                            ' FH counts any replicate running at the start of this
                                            ' block that is above BFH, without stopping it, so it
                                            ' can be counted again at later looks.
                                            If stats(deltaIndex, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look) And stats(deltaIndex, look - currentLook, sim) > looks(currentLook).BFH.HiBndZ(look) Then
                                                countFE += 1
                                                stoppedFlags(sim) = 1
                                            End If
                                            If stats(deltaIndex, look - currentLook, sim) > looks(currentLook).BFH.HiBndZ(look) Then
                                                countFH += 1
                                            End If
                                        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                            ' BFE.Binding 1 with BFH.Binding 0: the roles swap, so
                                            ' FE counts any running replicate below BFE without
                                            ' stopping it, and FH counts and stops only on the
                                            ' joint condition.
                                            If stats(deltaIndex, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look) Then
                                                countFE += 1
                                            End If
                                            If stats(deltaIndex, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look) And stats(deltaIndex, look - currentLook, sim) > looks(currentLook).BFH.HiBndZ(look) Then
                                                countFH += 1
                                                stoppedFlags(sim) = 1
                                            End If
                                        Else
                                            ' Any other Binding pair counts each zone on its own
                                            ' and stops nothing.
                                            If stats(deltaIndex, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look) Then
                                                countFE += 1
                                            End If
                                            If stats(deltaIndex, look - currentLook, sim) > looks(currentLook).BFH.HiBndZ(look) Then
                                                countFH += 1
                                            End If
                                        End If
                                    End If
                                Next sim
                            End If
                            ' Four proportions over numSims; FE and FH can overlap because the
                            ' joint condition increments both.
                            probE(look) = countE / numSims
                            probFE(look) = countFE / numSims
                            probH(look) = countH / numSims
                            probFH(look) = countFH / numSims

                        End If
                        rowValues(5) = FormatProbability(look, currentLook, probE(look), probFormat)
                        rowValues(7) = FormatProbability(look, currentLook, probFE(look), probFormat)
                        rowValues(9) = FormatProbability(look, currentLook, probH(look), probFormat)
                        rowValues(11) = FormatProbability(look, currentLook, probFH(look), probFormat)

                    Else
                        ' Mirror for AlternativeHypo other than 2, reachable only in design 6:
                        ' every comparison is reversed, with BE and BFH read at their lower bounds
                        ' and BFE and BH at their upper bounds.
                        rowValues(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.LoBndZ(look), boundParam), boundFormat)
                        rowValues(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFE.HiBndZ(look), boundParam), boundFormat)
                        rowValues(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BH.HiBndZ(look), boundParam), boundFormat)
                        rowValues(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFH.LoBndZ(look), boundParam), boundFormat)
                        If look > currentLook Then
                            countE = 0
                            countFE = 0
                            countH = 0
                            countFH = 0
                            If countAllCrossings = 1 Then
                                For sim = 1 To numSims
                                    If stats(deltaIndex, look - currentLook, sim) < looks(currentLook).BE.LoBndZ(look) Then
                                        countE += 1
                                    ElseIf stats(deltaIndex, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look) Then
                                        countFE += 1
                                    End If
                                    If stats(deltaIndex, look - currentLook, sim) > looks(currentLook).BH.HiBndZ(look) Then
                                        countH += 1
                                    ElseIf stats(deltaIndex, look - currentLook, sim) < looks(currentLook).BFH.LoBndZ(look) Then
                                        countFH += 1
                                    End If
                                Next sim
                            Else
                                For sim = 1 To numSims
                                    ' Same check order as the upper-sided branch: BE, then BH,
                                    ' then the BFE/BFH zone, all on the shared stoppedFlags.
                                    If stoppedFlags(sim) = 0 Then
                                        If stats(deltaIndex, look - currentLook, sim) < looks(currentLook).BE.LoBndZ(look) Then
                                            countE += 1
                                            stoppedFlags(sim) = 1
                                        End If
                                    End If
                                    If stoppedFlags(sim) = 0 Then
                                        If stats(deltaIndex, look - currentLook, sim) > looks(currentLook).BH.HiBndZ(look) Then
                                            countH += 1
                                            stoppedFlags(sim) = 1
                                        End If
                                    End If
                                    If stoppedFlags(sim) = 0 Then
                                        ' Here the joint zone is above BFE and below BFH; the four
                                        ' Binding combinations act exactly as in the upper-sided
                                        ' branch.
                                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                            If stats(deltaIndex, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look) And stats(deltaIndex, look - currentLook, sim) < looks(currentLook).BFH.LoBndZ(look) Then
                                                countFE += 1
                                                countFH += 1
                                                stoppedFlags(sim) = 1
                                            End If
                                        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                            If stats(deltaIndex, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look) And stats(deltaIndex, look - currentLook, sim) < looks(currentLook).BFH.LoBndZ(look) Then
                                                countFE += 1
                                                stoppedFlags(sim) = 1
                                            End If
                                            If stats(deltaIndex, look - currentLook, sim) < looks(currentLook).BFH.LoBndZ(look) Then
                                                countFH += 1
                                            End If
                                        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                            If stats(deltaIndex, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look) Then
                                                countFE += 1
                                            End If
                                            If stats(deltaIndex, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look) And stats(deltaIndex, look - currentLook, sim) < looks(currentLook).BFH.LoBndZ(look) Then
                                                countFH += 1
                                                stoppedFlags(sim) = 1
                                            End If
                                        Else
                                            If stats(deltaIndex, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look) Then
                                                countFE += 1
                                            End If
                                            If stats(deltaIndex, look - currentLook, sim) < looks(currentLook).BFH.LoBndZ(look) Then
                                                countFH += 1
                                            End If
                                        End If
                                    End If
                                Next sim
                            End If
                            probE(look) = countE / numSims
                            probFE(look) = countFE / numSims
                            probH(look) = countH / numSims
                            probFH(look) = countFH / numSims
                        End If
                        rowValues(5) = FormatProbability(look, currentLook, probE(look), probFormat)
                        rowValues(7) = FormatProbability(look, currentLook, probFE(look), probFormat)
                        rowValues(9) = FormatProbability(look, currentLook, probH(look), probFormat)
                        rowValues(11) = FormatProbability(look, currentLook, probFH(look), probFormat)

                    End If
                    ' Expected sizes always weight by probE and probH; the extra term follows the
                    ' bound whose Binding is 0: probFE when BFE.Binding is 0 (first two branches),
                    ' probFH when only BFH.Binding is 0, and none otherwise.
                    If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                        expectedN1 += looks(currentLook).N1(look) * probE(look)
                        expectedN2 += looks(currentLook).N2(look) * probE(look)

                        expectedN1 += looks(currentLook).N1(look) * probFE(look)
                        expectedN2 += looks(currentLook).N2(look) * probFE(look)

                        expectedN1 += looks(currentLook).N1(look) * probH(look)
                        expectedN2 += looks(currentLook).N2(look) * probH(look)
                    ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                        ' Same weights as the branch above, since BFE.Binding is 0 in both.
                        expectedN1 += looks(currentLook).N1(look) * probE(look)
                        expectedN2 += looks(currentLook).N2(look) * probE(look)

                        expectedN1 += looks(currentLook).N1(look) * probFE(look)
                        expectedN2 += looks(currentLook).N2(look) * probFE(look)

                        expectedN1 += looks(currentLook).N1(look) * probH(look)
                        expectedN2 += looks(currentLook).N2(look) * probH(look)

                    ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                        ' Only BFH.Binding is 0 here, so probFH replaces probFE.
                        expectedN1 += looks(currentLook).N1(look) * probE(look)
                        expectedN2 += looks(currentLook).N2(look) * probE(look)

                        expectedN1 += looks(currentLook).N1(look) * probFH(look)
                        expectedN2 += looks(currentLook).N2(look) * probFH(look)

                        expectedN1 += looks(currentLook).N1(look) * probH(look)
                        expectedN2 += looks(currentLook).N2(look) * probH(look)
                    Else
                        ' Neither combination above applies, so only BE and BH crossings add to
                        ' the expected sizes.
                        expectedN1 += looks(currentLook).N1(look) * probE(look)
                        expectedN2 += looks(currentLook).N2(look) * probE(look)

                        expectedN1 += looks(currentLook).N1(look) * probH(look)
                        expectedN2 += looks(currentLook).N2(look) * probH(look)
                    End If
                    ' cumStopProb and finalStopProb count only BE and BH crossings, whatever the
                    ' Binding settings are.
                    cumStopProb += probE(look) + probH(look)
                    If look = numLooks Then
                        finalStopProb = probE(look) + probH(look)
                        ' The first three branches are empty, so the last-look remainder 1 -
                        ' cumStopProb is added only when none of those Binding combinations
                        ' applies.
                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then

                        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then

                        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then

                        Else
                            expectedN1 += looks(currentLook).N1(numLooks) * (1 - cumStopProb)
                            expectedN2 += looks(currentLook).N2(numLooks) * (1 - cumStopProb)
                        End If
                    End If

                ' Design 7 runs the same two-bound logic as design 4, BE with BFE, including the
                ' BFE.Binding rules, the columns and the expected-size terms.
                Case 7
                    If looks(0).AlternativeHypo = 2 Then
                        rowValues(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.HiBndZ(look), boundParam), boundFormat)
                        rowValues(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFE.LoBndZ(look), boundParam), boundFormat)
                        If look > currentLook Then
                            countE = 0
                            countFE = 0
                            If countAllCrossings = 1 Then
                                For sim = 1 To numSims
                                    If stats(deltaIndex, look - currentLook, sim) > looks(currentLook).BE.HiBndZ(look) Then
                                        countE += 1
                                    ElseIf stats(deltaIndex, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look) Then
                                        countFE += 1
                                    End If
                                Next sim
                            Else
                                For sim = 1 To numSims
                                    If stoppedFlags(sim) = 0 Then
                                        If stats(deltaIndex, look - currentLook, sim) > looks(currentLook).BE.HiBndZ(look) Then
                                            countE += 1
                                            stoppedFlags(sim) = 1
                                        End If
                                    End If
                                    ' As in design 4, BFE.Binding 0 shares stoppedFlags with BE
                                    ' and stops the replicate; any other value counts every
                                    ' replicate below BFE at each look without stopping it.
                                    If looks(0).BFE.Binding = 0 Then
                                        If stoppedFlags(sim) = 0 Then
                                            If stats(deltaIndex, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look) Then
                                                countFE += 1
                                                stoppedFlags(sim) = 1
                                            End If
                                        End If
                                    Else
                                        If stats(deltaIndex, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look) Then
                                            countFE += 1
                                        End If
                                    End If
                                Next sim
                            End If
                            probE(look) = countE / numSims
                            probFE(look) = countFE / numSims
                        End If
                        rowValues(5) = FormatProbability(look, currentLook, probE(look), probFormat)
                        rowValues(7) = FormatProbability(look, currentLook, probFE(look), probFormat)
                    Else
                        rowValues(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.LoBndZ(look), boundParam), boundFormat)
                        rowValues(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFE.HiBndZ(look), boundParam), boundFormat)
                        If look > currentLook Then
                            countE = 0
                            countFE = 0
                            If countAllCrossings = 1 Then
                                For sim = 1 To numSims
                                    If stats(deltaIndex, look - currentLook, sim) < looks(currentLook).BE.LoBndZ(look) Then
                                        countE += 1
                                    ElseIf stats(deltaIndex, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look) Then
                                        countFE += 1
                                    End If
                                Next sim
                            Else
                                For sim = 1 To numSims
                                    If stoppedFlags(sim) = 0 Then
                                        If stats(deltaIndex, look - currentLook, sim) < looks(currentLook).BE.LoBndZ(look) Then
                                            countE += 1
                                            stoppedFlags(sim) = 1
                                        End If
                                    End If
                                    ' Same Binding rule with the comparison reversed, counting
                                    ' statistics above BFE's upper bound.
                                    If looks(0).BFE.Binding = 0 Then
                                        If stoppedFlags(sim) = 0 Then
                                            If stats(deltaIndex, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look) Then
                                                countFE += 1
                                                stoppedFlags(sim) = 1
                                            End If
                                        End If
                                    Else
                                        If stats(deltaIndex, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look) Then
                                            countFE += 1
                                        End If
                                    End If
                                Next sim
                            End If
                            probE(look) = countE / numSims
                            probFE(look) = countFE / numSims
                        End If
                        rowValues(5) = FormatProbability(look, currentLook, probE(look), probFormat)
                        rowValues(7) = FormatProbability(look, currentLook, probFE(look), probFormat)
                    End If
                    ' Expected-size terms follow BFE.Binding as in design 4: probE + probFE when
                    ' it is 0, probE alone otherwise.
                    If looks(0).BFE.Binding = 0 Then
                        expectedN1 += looks(currentLook).N1(look) * (probE(look) + probFE(look))
                        expectedN2 += looks(currentLook).N2(look) * (probE(look) + probFE(look))

                    Else
                        expectedN1 += looks(currentLook).N1(look) * probE(look)
                        expectedN2 += looks(currentLook).N2(look) * probE(look)
                    End If
                    cumStopProb += probE(look)
                    ' At the last look finalStopProb is probE alone, and the remainder term is
                    ' added only for a non-zero BFE.Binding.
                    If look = numLooks Then
                        finalStopProb = probE(look)
                        If looks(0).BFE.Binding <> 0 Then
                            expectedN1 += looks(currentLook).N1(numLooks) * (1 - cumStopProb)
                            expectedN2 += looks(currentLook).N2(numLooks) * (1 - cumStopProb)
                        End If
                    End If
                ' Designs 8 and 9 repeat designs 5 and 6 with the same four bounds, columns, check
                ' order and Binding combinations; design 8 forces AlternativeHypo = 2 on looks(0).
                Case 8, 9
                    If looks(0).GSDesign = 8 Then
                        looks(0).AlternativeHypo = 2
                    End If
                    If looks(0).AlternativeHypo = 2 Then
                        rowValues(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.HiBndZ(look), boundParam), boundFormat)
                        rowValues(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFE.LoBndZ(look), boundParam), boundFormat)
                        rowValues(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BH.LoBndZ(look), boundParam), boundFormat)
                        rowValues(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFH.HiBndZ(look), boundParam), boundFormat)
                        If look > currentLook Then
                            countE = 0
                            countFE = 0
                            countH = 0
                            countFH = 0
                            If countAllCrossings = 1 Then
                                For sim = 1 To numSims
                                    If stats(deltaIndex, look - currentLook, sim) > looks(currentLook).BE.HiBndZ(look) Then
                                        countE += 1
                                    ElseIf stats(deltaIndex, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look) Then
                                        countFE += 1
                                    End If
                                    If stats(deltaIndex, look - currentLook, sim) < looks(currentLook).BH.LoBndZ(look) Then
                                        countH += 1
                                    ElseIf stats(deltaIndex, look - currentLook, sim) > looks(currentLook).BFH.HiBndZ(look) Then
                                        countFH += 1
                                    End If
                                Next sim
                            Else
                                ' Mode 0 order is again BE, then BH, then the joint BFE/BFH zone,
                                ' all sharing stoppedFlags.
                                For sim = 1 To numSims
                                    If stoppedFlags(sim) = 0 Then
                                        If stats(deltaIndex, look - currentLook, sim) > looks(currentLook).BE.HiBndZ(look) Then
                                            countE += 1
                                            stoppedFlags(sim) = 1
                                        End If
                                    End If
                                    If stoppedFlags(sim) = 0 Then
                                        If stats(deltaIndex, look - currentLook, sim) < looks(currentLook).BH.LoBndZ(look) Then
                                            countH += 1
                                            stoppedFlags(sim) = 1
                                        End If
                                    End If
                                    If stoppedFlags(sim) = 0 Then
                                        ' Same four Binding combinations as in designs 5 and 6: a
                                        ' Binding of 0 makes that bound's joint-zone crossing stop
                                        ' the replicate.
                                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                            If stats(deltaIndex, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look) And stats(deltaIndex, look - currentLook, sim) > looks(currentLook).BFH.HiBndZ(look) Then
                                                countFE += 1
                                                countFH += 1
                                                stoppedFlags(sim) = 1
                                            End If
                                        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                            If stats(deltaIndex, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look) And stats(deltaIndex, look - currentLook, sim) > looks(currentLook).BFH.HiBndZ(look) Then
                                                countFE += 1
                                                stoppedFlags(sim) = 1
                                            End If
                                            If stats(deltaIndex, look - currentLook, sim) > looks(currentLook).BFH.HiBndZ(look) Then
                                                countFH += 1
                                            End If
                                        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                            If stats(deltaIndex, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look) Then
                                                countFE += 1
                                            End If
                                            If stats(deltaIndex, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look) And stats(deltaIndex, look - currentLook, sim) > looks(currentLook).BFH.HiBndZ(look) Then
                                                countFH += 1
                                                stoppedFlags(sim) = 1
                                            End If
                                        Else
                                            If stats(deltaIndex, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look) Then
                                                countFE += 1
                                            End If
                                            If stats(deltaIndex, look - currentLook, sim) > looks(currentLook).BFH.HiBndZ(look) Then
                                                countFH += 1
                                            End If
                                        End If
                                    End If
                                Next sim
                            End If
                            probE(look) = countE / numSims
                            probFE(look) = countFE / numSims
                            probH(look) = countH / numSims
                            probFH(look) = countFH / numSims

                        End If
                        rowValues(5) = FormatProbability(look, currentLook, probE(look), probFormat)
                        rowValues(7) = FormatProbability(look, currentLook, probFE(look), probFormat)
                        rowValues(9) = FormatProbability(look, currentLook, probH(look), probFormat)
                        rowValues(11) = FormatProbability(look, currentLook, probFH(look), probFormat)

                    Else
                        ' Mirror for AlternativeHypo other than 2, reachable only in design 9,
                        ' with every comparison reversed.
                        rowValues(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.LoBndZ(look), boundParam), boundFormat)
                        rowValues(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFE.HiBndZ(look), boundParam), boundFormat)
                        rowValues(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BH.HiBndZ(look), boundParam), boundFormat)
                        rowValues(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFH.LoBndZ(look), boundParam), boundFormat)
                        If look > currentLook Then
                            countE = 0
                            countFE = 0
                            countH = 0
                            countFH = 0
                            If countAllCrossings = 1 Then
                                For sim = 1 To numSims
                                    If stats(deltaIndex, look - currentLook, sim) < looks(currentLook).BE.LoBndZ(look) Then
                                        countE += 1
                                    ElseIf stats(deltaIndex, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look) Then
                                        countFE += 1
                                    End If
                                    If stats(deltaIndex, look - currentLook, sim) > looks(currentLook).BH.HiBndZ(look) Then
                                        countH += 1
                                    ElseIf stats(deltaIndex, look - currentLook, sim) < looks(currentLook).BFH.LoBndZ(look) Then
                                        countFH += 1
                                    End If
                                Next sim
                            Else
                                For sim = 1 To numSims
                                    If stoppedFlags(sim) = 0 Then
                                        If stats(deltaIndex, look - currentLook, sim) < looks(currentLook).BE.LoBndZ(look) Then
                                            countE += 1
                                            stoppedFlags(sim) = 1
                                        End If
                                    End If
                                    If stoppedFlags(sim) = 0 Then
                                        If stats(deltaIndex, look - currentLook, sim) > looks(currentLook).BH.HiBndZ(look) Then
                                            countH += 1
                                            stoppedFlags(sim) = 1
                                        End If
                                    End If
                                    If stoppedFlags(sim) = 0 Then
                                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                            If stats(deltaIndex, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look) And stats(deltaIndex, look - currentLook, sim) < looks(currentLook).BFH.LoBndZ(look) Then
                                                countFE += 1
                                                countFH += 1
                                                stoppedFlags(sim) = 1
                                            End If
                                        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                            If stats(deltaIndex, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look) And stats(deltaIndex, look - currentLook, sim) < looks(currentLook).BFH.LoBndZ(look) Then
                                                countFE += 1
                                                stoppedFlags(sim) = 1
                                            End If
                                            If stats(deltaIndex, look - currentLook, sim) < looks(currentLook).BFH.LoBndZ(look) Then
                                                countFH += 1
                                            End If
                                        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                            If stats(deltaIndex, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look) Then
                                                countFE += 1
                                            End If
                                            If stats(deltaIndex, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look) And stats(deltaIndex, look - currentLook, sim) < looks(currentLook).BFH.LoBndZ(look) Then
                                                countFH += 1
                                                stoppedFlags(sim) = 1
                                            End If
                                        Else
                                            If stats(deltaIndex, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look) Then
                                                countFE += 1
                                            End If
                                            If stats(deltaIndex, look - currentLook, sim) < looks(currentLook).BFH.LoBndZ(look) Then
                                                countFH += 1
                                            End If
                                        End If
                                    End If
                                Next sim
                            End If
                            probE(look) = countE / numSims
                            probFE(look) = countFE / numSims
                            probH(look) = countH / numSims
                            probFH(look) = countFH / numSims
                        End If
                        rowValues(5) = FormatProbability(look, currentLook, probE(look), probFormat)
                        rowValues(7) = FormatProbability(look, currentLook, probFE(look), probFormat)
                        rowValues(9) = FormatProbability(look, currentLook, probH(look), probFormat)
                        rowValues(11) = FormatProbability(look, currentLook, probFH(look), probFormat)

                    End If
                    ' Same expected-size weights as designs 5 and 6: probE and probH always, plus
                    ' probFE or probFH depending on which Binding is 0.
                    If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                        expectedN1 += looks(currentLook).N1(look) * probE(look)
                        expectedN2 += looks(currentLook).N2(look) * probE(look)

                        expectedN1 += looks(currentLook).N1(look) * probFE(look)
                        expectedN2 += looks(currentLook).N2(look) * probFE(look)

                        expectedN1 += looks(currentLook).N1(look) * probH(look)
                        expectedN2 += looks(currentLook).N2(look) * probH(look)
                    ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                        expectedN1 += looks(currentLook).N1(look) * probE(look)
                        expectedN2 += looks(currentLook).N2(look) * probE(look)

                        expectedN1 += looks(currentLook).N1(look) * probFE(look)
                        expectedN2 += looks(currentLook).N2(look) * probFE(look)

                        expectedN1 += looks(currentLook).N1(look) * probH(look)
                        expectedN2 += looks(currentLook).N2(look) * probH(look)

                    ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                        expectedN1 += looks(currentLook).N1(look) * probE(look)
                        expectedN2 += looks(currentLook).N2(look) * probE(look)

                        expectedN1 += looks(currentLook).N1(look) * probFH(look)
                        expectedN2 += looks(currentLook).N2(look) * probFH(look)

                        expectedN1 += looks(currentLook).N1(look) * probH(look)
                        expectedN2 += looks(currentLook).N2(look) * probH(look)
                    Else
                        expectedN1 += looks(currentLook).N1(look) * probE(look)
                        expectedN2 += looks(currentLook).N2(look) * probE(look)

                        expectedN1 += looks(currentLook).N1(look) * probH(look)
                        expectedN2 += looks(currentLook).N2(look) * probH(look)
                    End If
                    ' Only BE and BH crossings enter cumStopProb and finalStopProb.
                    cumStopProb += probE(look) + probH(look)
                    If look = numLooks Then
                        finalStopProb = probE(look) + probH(look)
                        ' As in designs 5 and 6, only the last branch charges the never-stopped
                        ' remainder to the last-look size.
                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then

                        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then

                        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then

                        Else
                            expectedN1 += looks(currentLook).N1(numLooks) * (1 - cumStopProb)
                            expectedN2 += looks(currentLook).N2(numLooks) * (1 - cumStopProb)
                        End If
                    End If
            End Select
            ' Copies all 21 cells into row look of reportRows; cells the design left as Nothing
            ' stay Nothing in the report.
            For col = 0 To 20
                reportRows(look, col) = rowValues(col)
            Next col
        Next look
    End Sub

End Module
