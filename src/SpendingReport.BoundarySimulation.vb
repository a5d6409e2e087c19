' Estimates, by Monte Carlo simulation, how likely the test statistic is to cross each
' group-sequential stopping bound at the looks after the current one, and builds one report row
' per look. Every simulation draws a full arm-1 cohort of entry, event and dropout times, then
' computes a Z statistic for each remaining look, and all of them are kept in simZ. A second loop
' walks every look. It formats the efficacy, harm and futility bounds that looks(0).GSDesign and
' AlternativeHypo select, and for future looks it compares the stored Z values against those
' bounds to turn crossing counts into probabilities. Those probabilities feed cumStopProb,
' finalStopProb and the expected sample sizes, all returned through ByRef parameters. The
' simulation must finish before the look loop, because the look loop reads simZ at offset look -
' currentLook. The looks array is shared with the caller and is changed in place.
Partial Module SpendingReport
    ''' <summary>
    ''' All parameters are ByRef. The outputs are cumStopProb, finalStopProb, expectedN1,
    ''' expectedN2, reportRows, missingCounts, meanDf and extraStats. expectedN1 and expectedN2 are
    ''' only ever added to here, so the caller's incoming values act as the starting point of the
    ''' sums. looks(0) holds the design settings (GSDesign, AlternativeHypo, Binding flags, deltas),
    ''' and looks(currentLook) supplies the bounds and per-look sample sizes.
    ''' </summary>
    Private Sub ComputeBoundaryProbabilities(ByRef arm As Integer, ByRef currentLook As Integer, ByRef numLooks As Integer, ByRef looks() As DesignModel.LookType, ByRef mode As Integer, ByRef cumStopProb As Double, ByRef finalStopProb As Double, ByRef expectedN1 As Double, ByRef expectedN2 As Double, ByRef numSims As Integer, ByRef panel As Pass2023.PanelFrm, ByRef meanType As DesignModel.GSMeanType, ByRef entryParam2 As Double, ByRef entryParam1 As Double, ByRef dropout1 As Double, ByRef dropout2 As Double, ByRef testParams() As Double, ByRef separateLooks As Integer, ByRef boundScale As Double, ByRef labelFlag As Integer, ByRef extra1 As Double, ByRef extra2 As Double, ByRef probFormat As String, ByRef boundFormat As String, ByRef zFormat As String, ByRef sizeFormat As String, ByRef reportRows(,) As Object, ByRef missingCounts() As Integer, ByRef meanDf() As Double, ByRef extraStats() As Double, ByRef rulers() As PanelObjects.RulerType, ByRef heType As PanelObjects.HeType)
        ' Per-simulation flag on the sequential path: it is 0 while the simulated trial is still
        ' running and 1 once it has crossed a stopping bound at an earlier or the same look. Later
        ' checks skip a flagged simulation, so each one counts at its first crossing only.
        Dim stopped() As Integer
        ' Second flag, used only by designs 2 and 3, so that a harm crossing is tracked
        ' independently of an efficacy crossing. One simulation can therefore be counted once for
        ' each.
        Dim stoppedHarm() As Integer
        Dim dft As Double
        Dim stoppedFutility() As Integer
        Dim stoppedFutilityHarm() As Integer
        ' Crossing counts for the look being processed. Each is reset to 0 at the start of every
        ' future look before the simulations are scanned.
        Dim effCount As Integer
        Dim harmCount As Integer
        Dim futEffCount As Integer
        Dim futHarmCount As Integer
        Dim startIndex As Integer
        Dim del As Integer
        Dim groupIndex As Integer
        Dim delIndex As Integer
        Dim sim As Integer
        Dim subj As Integer
        Dim look As Integer
        Dim lookRange As Object
        Dim censorTime As Double
        Dim nDel1 As Integer
        ' Every simulation generates this many arm-1 subjects: the final-look arm-1 size from the
        ' current look's record, converted to a count. All remaining looks are tested on that same
        ' cohort.
        Dim n1Total As Integer = MathHelper.ToCount(looks(currentLook).N1(numLooks))
        Dim nDel2 As Integer
        Dim n2Total As Integer = MathHelper.ToCount(looks(currentLook).N2(numLooks))
        ' The N fields of M1 and M2 set the upper bound of the two survival arrays declared below.
        nDel1 = CInt(looks(currentLook).M1.N)
        nDel2 = CInt(looks(currentLook).M2.N)
        Dim probEff() As Double
        Dim probHarm() As Double
        Dim probFutEff() As Double
        Dim probFutHarm() As Double
        Dim simZ(,,) As Double
        Dim eventTime As Double
        Dim survival1(nDel1) As WinRatioTypes.SurvivalHazardType
        Dim hazard1() As WinRatioTypes.SurvivalHazardType
        Dim survival2(nDel2) As WinRatioTypes.SurvivalHazardType
        Dim hazard2() As WinRatioTypes.SurvivalHazardType
        Dim zStat As Double
        Dim label As String
        Dim col As Integer

        ' Copies survival entries 1 through nDel1 from the current look's record; slot 0 keeps its
        ' default value.
        For del = 1 To nDel1
            survival1(del) = looks(currentLook).X1Surv(del)
        Next
        ' simZ is indexed by (delta, remaining-look offset, simulation), where offset 1 means look
        ' currentLook + 1. For example, numLooks = 5 and currentLook = 2 give offsets 1 to 3 for
        ' looks 3 to 5. Index 0 of each dimension is never written by the loops below.
        ReDim simZ(looks(0).NumDels, numLooks - currentLook, numSims)
        ' These outputs are reallocated to one slot per remaining look, which replaces whatever
        ' the caller passed and starts every slot at zero. That is why the += accumulations below
        ' begin from nothing.
        ReDim missingCounts(numLooks - currentLook)
        ReDim meanDf(numLooks - currentLook)
        ReDim extraStats(numLooks - currentLook)
        ' delIndex stays 1 for the whole routine, so only the first delta's parameters drive the
        ' simulated event times, and simZ is filled only at delta index 1. groupIndex is also 1,
        ' so the look loop reads exactly that slot back.
        delIndex = 1

        For sim = 1 To numSims
            ' Writes a progress note every 1000 simulations. With numSims = 2500, notes appear at
            ' 1000 and 2000; with fewer than 1000 simulations, none appear.
            If sim Mod 1000 = 0 Then
                RtfFormatting.AppendText(panel.RichTextBox_Notes, StringTable.GetResourceString(1943926) & sim.ToString() & StringTable.GetResourceString(71072) & numSims.ToString() & StringTable.GetResourceString(39297))
            End If
            ' Both arrays are reallocated for every simulation, so each run starts from zeroed
            ' subject records and nothing carries over from the previous cohort. Subjects use
            ' indices 1 to n1Total, leaving slot 0 empty.
            ReDim hazard1(n1Total)
            ReDim hazard2(n2Total)

            ' Every subject gets a random entry time from the two entry parameters and a survival
            ' time that is either an event or a dropout censoring, whichever comes first.
            For subj = 1 To n1Total
                ' When arm is 0, event times come from the first delta's M2 and dropout from
                ' dropout2. Any other value of arm uses M1 and dropout1. Both branches fill
                ' hazard1.
                If arm = 0 Then
                    hazard1(subj).StartTime = DesignModel.RandomEntryTime(entryParam1, entryParam2)
                    eventTime = DesignModel.RandomEventTime(looks(0).Del(delIndex).M2)
                    censorTime = DesignModel.RandomEventTime(dropout2)
                    ' The subject counts as an event when the dropout draw returns the -1.7E+308
                    ' marker or when the event happens strictly before dropout. Otherwise it is
                    ' censored at the dropout time, so a tie (eventTime = censorTime) ends up
                    ' censored. VB's Or evaluates both sides, which is harmless here because both
                    ' are plain comparisons.
                    If censorTime = -1.7E+308 Or eventTime < censorTime Then
                        hazard1(subj).SurvTime = eventTime
                        hazard1(subj).Event1Censor0 = 1
                    Else
                        hazard1(subj).SurvTime = censorTime
                        hazard1(subj).Event1Censor0 = 0
                    End If
                Else
                    ' Mirror of the arm-0 branch, with M1 and dropout1 in place of M2 and
                    ' dropout2; the event-versus-censoring rule is identical.
                    hazard1(subj).StartTime = DesignModel.RandomEntryTime(entryParam1, entryParam2)
                    eventTime = DesignModel.RandomEventTime(looks(0).Del(delIndex).M1)
                    censorTime = DesignModel.RandomEventTime(dropout1)
                    If censorTime = -1.7E+308 Or eventTime < censorTime Then
                        hazard1(subj).SurvTime = eventTime
                        hazard1(subj).Event1Censor0 = 1
                    Else
                        hazard1(subj).SurvTime = censorTime
                        hazard1(subj).Event1Censor0 = 0
                    End If
                End If
            Next subj

            ' Each remaining look gets one statistic computed from the same simulated cohort. The
            ' Z values of one simulation across looks are therefore linked, which the sequential
            ' first-crossing logic below depends on.
            For look = 1 To numLooks - currentLook
                ' The offset (1 for the first future look) is passed, not the absolute look
                ' number, matching how simZ and meanDf are indexed.
                zStat = CDbl(DesignModel.ComputeTestStatistic(n1Total, hazard1, look, testParams, dft, looks(0).Mean2Design))
                ' A statistic equal to the -1.7E+308 marker is tallied in missingCounts for that
                ' look and replaced by 0. It then enters the bound comparisons as zero rather than
                ' as a huge negative value that would fall below every lower bound.
                If zStat = -1.7E+308 Then
                    missingCounts(look) += 1
                    zStat = 0.0#
                End If
                simZ(delIndex, look, sim) = zStat
                ' The dft value left after each call is summed per look here and turned into a
                ' mean after the simulation loop.
                meanDf(look) += dft
            Next look
        Next sim

        ' Converts the per-look dft sums into averages over all simulations. For example, a sum of
        ' 48000 over 1000 simulations gives 48.
        For look = 1 To numLooks - currentLook
            meanDf(look) = meanDf(look) / numSims
        Next
        ' Sets the first cumulative-spent entry of the current look's efficacy boundary to zero.
        ' Because looks is ByRef, the change is visible to the caller.
        looks(currentLook).BE.LoSpentCum(0) = 0.0#

        'GS estimates using strata groups
        lookRange = MathHelper.LookRange(currentLook, numLooks - 1)
        ' startIndex and groupIndex are set before the look loop. groupIndex = 1 selects the delta
        ' slot that the simulation loop filled.
        startIndex = 0
        groupIndex = 1
        ' The stopped flags are allocated only for the sequential path (separateLooks = 0), with
        ' one zeroed slot per simulation. The separateLooks = 1 branches never read them.
        If separateLooks = 0 Then
            ReDim stopped(numSims)
            ReDim stoppedHarm(numSims)
            ReDim stoppedFutility(numSims)
            ReDim stoppedFutilityHarm(numSims)
        End If

        ' The probability arrays are indexed by absolute look 1 to numLooks. Entries for looks up
        ' to currentLook are never assigned and stay 0, so those looks add nothing to expectedN1,
        ' expectedN2 or cumStopProb.
        ReDim probEff(numLooks)
        ReDim probHarm(numLooks)
        ReDim probFutEff(numLooks)
        ReDim probFutHarm(numLooks)

        ' cumStopProb restarts at zero here, while expectedN1 and expectedN2 are not reset and
        ' keep building on the caller's values.
        cumStopProb = 0.0#

        ' Reallocates the caller's table with rows 0 to numLooks and columns 0 to 20. The loop
        ' writes rows 1 to numLooks only, so row 0 stays empty.
        ReDim reportRows(numLooks, 20)

        ' For each look, this loop builds the row's label and size columns, picks the bounds for
        ' the design, estimates crossing probabilities (future looks only), adds to the expected
        ' sample sizes, and finally copies the row into reportRows.
        For look = 1 To numLooks
            ' A new local array each iteration means that columns a design does not set stay
            ' Nothing instead of inheriting the previous look's text.
            Dim row(20) As Object
            With looks(currentLook)
                ' Future looks get a resource-string prefix on their two sample-size columns;
                ' completed and current looks are shown without it.
                If look > currentLook Then
                    label = StringTable.GetResourceString(81221)
                Else
                    label = ""
                End If
                ' Column layout: 0 is the look number; 1 and 2 are the arm sizes; 3 is the
                ' observed Z; 4 and 5 are the efficacy bound and its probability; 6 and 7 are the
                ' second bound and probability; 8 to 11 are the extra harm/futility pair used by
                ' the four-bound designs.
                row(0) = look.ToString()
                row(1) = label & NumberFormatter.FormatValue(.N1(look), sizeFormat)
                row(2) = label & NumberFormatter.FormatValue(.N2(look), sizeFormat)
                ' The Z column is filled only for looks already reached, and only when the current
                ' look's stored Z is not the marker value. Future looks get an empty string.
                If look <= currentLook Then
                    If .Z <> -1.7E+308 Then
                        row(3) = NumberFormatter.FormatValue(looks(look).Z, zFormat)
                    End If
                Else
                    row(3) = ""
                End If
            End With
            ' GSDesign chooses which bounds are reported and tested. Design 1 uses efficacy only;
            ' 2 and 3 add harm; 4 and 7 add futility on efficacy (BFE); 5, 6, 8 and 9 use
            ' efficacy, futility on efficacy, harm and futility on harm (BFH). Any other value
            ' leaves columns 4 onward empty.
            Select Case looks(0).GSDesign
                Case 1
                    With looks(currentLook)
                        ' With AlternativeHypo = 2, efficacy means Z above BE.HiBndZ. Any other
                        ' value mirrors this, so efficacy means Z below BE.LoBndZ.
                        If looks(0).AlternativeHypo = 2 Then
                            row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(look), boundScale), boundFormat)
                            ' Only looks after the current one are estimated by simulation;
                            ' earlier looks keep a probability of 0.
                            If look > currentLook Then
                                effCount = 0
                                ' With separateLooks = 1, every simulation is checked at every
                                ' look regardless of earlier crossings. Crossing at looks 3 and 4
                                ' counts at both, so these are per-look crossing rates that may
                                ' sum past 1 across looks.
                                If separateLooks = 1 Then
                                    For sim = 1 To numSims
                                        If simZ(groupIndex, look - currentLook, sim) > .BE.HiBndZ(look) Then effCount += 1
                                    Next sim
                                Else
                                    ' Sequential path: a simulation already flagged as stopped is
                                    ' skipped, so each one counts only at its first crossing. For
                                    ' example, with 10000 runs, 300 crossing at look 3 and 400
                                    ' more of the rest at look 4, probEff is 0.03 and then 0.04.
                                    For sim = 1 To numSims
                                        If stopped(sim) = 0 Then
                                            If simZ(groupIndex, look - currentLook, sim) > .BE.HiBndZ(look) Then
                                                effCount += 1
                                                'this work since simulations are the same for strata and groups
                                                stopped(sim) = 1
                                            End If
                                        End If
                                    Next sim
                                End If
                                ' VB's / operator gives a Double, so this is the fraction of all
                                ' simulations, not integer division. For example, 250 / 10000 =
                                ' 0.025.
                                probEff(look) = effCount / numSims
                            End If
                        Else
                            ' Mirrored branch: efficacy is a Z below the lower efficacy bound, and
                            ' the counting and stopping rules are the same as above.
                            row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(look), boundScale), boundFormat)
                            If look > currentLook Then
                                effCount = 0
                                If separateLooks = 1 Then
                                    For sim = 1 To numSims
                                        If simZ(groupIndex, look - currentLook, sim) < .BE.LoBndZ(look) Then effCount += 1
                                    Next sim
                                Else
                                    For sim = 1 To numSims
                                        If stopped(sim) = 0 Then
                                            If simZ(groupIndex, look - currentLook, sim) < .BE.LoBndZ(look) Then
                                                effCount += 1
                                                stopped(sim) = 1
                                            End If
                                        End If
                                    Next sim
                                End If
                                probEff(look) = effCount / numSims
                            End If
                        End If
                        ' FormatProbability receives both look numbers, so it can treat completed
                        ' looks differently from simulated ones.
                        row(5) = FormatProbability(look, currentLook, probEff(look), probFormat)
                        ' The expected size adds this look's size times the chance of stopping
                        ' here. For example, N1 = 100 with probEff = 0.1 adds 10.
                        expectedN1 = expectedN1 + .N1(look) * probEff(look)
                        expectedN2 = expectedN2 + .N2(look) * probEff(look)
                        ' cumStopProb is the running total of stopping probabilities through this
                        ' look. It is used below to weight the trials that never stop early.
                        cumStopProb = cumStopProb + probEff(look)
                        ' At the last look, the share of simulations that never stopped (1 -
                        ' cumStopProb) is weighted by the full final size. For example,
                        ' N1(numLooks) = 200 and cumStopProb = 0.25 add 150. finalStopProb keeps
                        ' just the last look's own stopping probability.
                        If look = numLooks Then
                            finalStopProb = probEff(look)
                            expectedN1 = expectedN1 + looks(currentLook).N1(numLooks) * (1 - cumStopProb)
                            expectedN2 = expectedN2 + looks(currentLook).N2(numLooks) * (1 - cumStopProb)
                        End If
                    End With
                ' Designs 2 and 3 use an efficacy bound and a harm bound on the opposite side.
                Case 2, 3
                    With looks(currentLook)
                        ' For design 2, AlternativeHypo is forced to 2 on looks(0). This writes
                        ' into the caller's array, so the setting persists for later looks in this
                        ' loop and after the call returns.
                        If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2
                        If looks(0).AlternativeHypo = 2 Then
                            ' Upper efficacy bound in column 4 and lower harm bound in column 6.
                            ' The mirrored branch below swaps which side each bound is on.
                            row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(look), boundScale), boundFormat)
                            row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.LoBndZ(look), boundScale), boundFormat)
                            If look > currentLook Then
                                effCount = 0
                                harmCount = 0
                                ' Independent path: ElseIf checks efficacy first, so a single Z
                                ' value is counted as efficacy or harm at a look but never both.
                                If separateLooks = 1 Then
                                    For sim = 1 To numSims
                                        If simZ(groupIndex, look - currentLook, sim) > .BE.HiBndZ(look) Then
                                            effCount += 1
                                        ElseIf simZ(groupIndex, look - currentLook, sim) < .BH.LoBndZ(look) Then
                                            harmCount += 1
                                        End If
                                    Next sim
                                Else
                                    ' Sequential path with two separate flags. Stopping for
                                    ' efficacy does not remove a simulation from the harm check,
                                    ' and vice versa, so one simulation may add to both counts at
                                    ' different looks.
                                    For sim = 1 To numSims
                                        If stopped(sim) = 0 Then
                                            If simZ(groupIndex, look - currentLook, sim) > .BE.HiBndZ(look) Then
                                                effCount += 1
                                                stopped(sim) = 1
                                            End If
                                        End If
                                        ' The harm check uses its own flag, so the first harm
                                        ' crossing is counted once even if efficacy was already
                                        ' crossed.
                                        If stoppedHarm(sim) = 0 Then
                                            If simZ(groupIndex, look - currentLook, sim) < .BH.LoBndZ(look) Then
                                                harmCount += 1
                                                stoppedHarm(sim) = 1
                                            End If
                                        End If
                                    Next sim
                                End If
                                probEff(look) = effCount / numSims
                                probHarm(look) = harmCount / numSims
                            End If
                            row(5) = FormatProbability(look, currentLook, probEff(look), probFormat)
                            row(7) = FormatProbability(look, currentLook, probHarm(look), probFormat)
                        Else
                            ' Mirrored branch: efficacy is now a Z below BE.LoBndZ and harm is a Z
                            ' above BH.HiBndZ, with the same counting rules.
                            row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(look), boundScale), boundFormat)
                            row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.HiBndZ(look), boundScale), boundFormat)
                            If look > currentLook Then
                                effCount = 0
                                harmCount = 0
                                If separateLooks = 1 Then
                                    For sim = 1 To numSims
                                        If simZ(groupIndex, look - currentLook, sim) < .BE.LoBndZ(look) Then
                                            effCount += 1
                                        ElseIf simZ(groupIndex, look - currentLook, sim) > .BH.HiBndZ(look) Then
                                            harmCount += 1
                                        End If
                                    Next sim
                                Else
                                    For sim = 1 To numSims
                                        If stopped(sim) = 0 Then
                                            If simZ(groupIndex, look - currentLook, sim) < .BE.LoBndZ(look) Then
                                                effCount += 1
                                                stopped(sim) = 1
                                            End If
                                        End If
                                        If stoppedHarm(sim) = 0 Then
                                            If simZ(groupIndex, look - currentLook, sim) > .BH.HiBndZ(look) Then
                                                harmCount += 1
                                                stoppedHarm(sim) = 1
                                            End If
                                        End If
                                    Next sim
                                End If
                                probEff(look) = effCount / numSims
                                probHarm(look) = harmCount / numSims
                            End If
                            row(5) = FormatProbability(look, currentLook, probEff(look), probFormat)
                            row(7) = FormatProbability(look, currentLook, probHarm(look), probFormat)
                        End If
                        ' Both efficacy and harm crossings are treated as stopping the trial when
                        ' weighting this look's size.
                        expectedN1 = expectedN1 + .N1(look) * (probEff(look) + probHarm(look))
                        expectedN2 = expectedN2 + .N2(look) * (probEff(look) + probHarm(look))
                        ' cumStopProb includes harm as well as efficacy, so the final-look
                        ' remainder covers only simulations that crossed neither.
                        cumStopProb = cumStopProb + (probEff(look) + probHarm(look))
                        If look = numLooks Then
                            finalStopProb = probEff(look) + probHarm(look)
                            expectedN1 = expectedN1 + looks(currentLook).N1(numLooks) * (1 - cumStopProb)
                            expectedN2 = expectedN2 + looks(currentLook).N2(numLooks) * (1 - cumStopProb)
                        End If
                    End With
                ' Design 4 pairs the efficacy bound with a futility-on-efficacy bound (BFE), whose
                ' Binding flag in looks(0) decides whether a futility crossing stops the trial.
                Case 4
                    With looks(currentLook)
                        If looks(0).AlternativeHypo = 2 Then
                            row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(look), boundScale), boundFormat)
                            row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.LoBndZ(look), boundScale), boundFormat)
                            If look > currentLook Then
                                effCount = 0
                                futEffCount = 0
                                ' Independent path: a Z beyond the efficacy bound counts as
                                ' efficacy; otherwise a Z past the futility bound counts as
                                ' futility. The two are exclusive at each look.
                                If separateLooks = 1 Then
                                    For sim = 1 To numSims
                                        If simZ(groupIndex, look - currentLook, sim) > .BE.HiBndZ(look) Then
                                            effCount += 1
                                        ElseIf simZ(groupIndex, look - currentLook, sim) < .BFE.LoBndZ(look) Then
                                            futEffCount += 1
                                        End If
                                    Next sim
                                Else
                                    ' Sequential path: efficacy is checked first and, when
                                    ' crossed, stops the simulation before futility is examined.
                                    For sim = 1 To numSims
                                        If stopped(sim) = 0 Then
                                            If simZ(groupIndex, look - currentLook, sim) > .BE.HiBndZ(look) Then
                                                effCount += 1
                                                stopped(sim) = 1
                                            End If
                                        End If
                                        ' When Binding is 0, a futility crossing stops the
                                        ' simulation just as efficacy does. For any other value,
                                        ' futility crossings are counted at every look without the
                                        ' stopped check and without stopping, so a simulation can
                                        ' count again later.
                                        If looks(0).BFE.Binding = 0 Then
                                            If stopped(sim) = 0 Then
                                                If simZ(groupIndex, look - currentLook, sim) < .BFE.LoBndZ(look) Then
                                                    futEffCount += 1
                                                    stopped(sim) = 1
                                                End If
                                            End If
                                        Else
                                            If simZ(groupIndex, look - currentLook, sim) < .BFE.LoBndZ(look) Then futEffCount += 1
                                        End If
                                    Next sim
                                End If
                                ' Both probabilities are fractions of all simulations, not of
                                ' those still running at this look.
                                probEff(look) = effCount / numSims
                                probFutEff(look) = futEffCount / numSims
                            End If
                            row(5) = FormatProbability(look, currentLook, probEff(look), probFormat)
                            row(7) = FormatProbability(look, currentLook, probFutEff(look), probFormat)
                        Else
                            ' Mirrored direction: efficacy below BE.LoBndZ and futility above
                            ' BFE.HiBndZ, with the same binding logic.
                            row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(look), boundScale), boundFormat)
                            row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.HiBndZ(look), boundScale), boundFormat)
                            If look > currentLook Then
                                effCount = 0
                                futEffCount = 0
                                If separateLooks = 1 Then
                                    For sim = 1 To numSims
                                        If simZ(groupIndex, look - currentLook, sim) < .BE.LoBndZ(look) Then
                                            effCount += 1
                                        ElseIf simZ(groupIndex, look - currentLook, sim) > .BFE.HiBndZ(look) Then
                                            futEffCount += 1
                                        End If
                                    Next sim
                                Else
                                    For sim = 1 To numSims
                                        If stopped(sim) = 0 Then
                                            If simZ(groupIndex, look - currentLook, sim) < .BE.LoBndZ(look) Then
                                                effCount += 1
                                                stopped(sim) = 1
                                            End If
                                        End If
                                        If looks(0).BFE.Binding = 0 Then
                                            If stopped(sim) = 0 Then
                                                If simZ(groupIndex, look - currentLook, sim) > .BFE.HiBndZ(look) Then
                                                    futEffCount += 1
                                                    stopped(sim) = 1
                                                End If
                                            End If
                                        Else
                                            If simZ(groupIndex, look - currentLook, sim) > .BFE.HiBndZ(look) Then futEffCount += 1
                                        End If
                                    Next sim
                                End If
                                probEff(look) = effCount / numSims
                                probFutEff(look) = futEffCount / numSims
                            End If
                            row(5) = FormatProbability(look, currentLook, probEff(look), probFormat)
                            row(7) = FormatProbability(look, currentLook, probFutEff(look), probFormat)
                        End If

                        ' When Binding is 0, futility stops also end the trial at this look's
                        ' size, so they add to the expected size. Otherwise only efficacy stops
                        ' do.
                        If looks(0).BFE.Binding = 0 Then
                            expectedN1 = expectedN1 + .N1(look) * (probEff(look) + probFutEff(look))
                            expectedN2 = expectedN2 + .N2(look) * (probEff(look) + probFutEff(look))
                        Else
                            expectedN1 = expectedN1 + .N1(look) * probEff(look)
                            expectedN2 = expectedN2 + .N2(look) * probEff(look)
                        End If
                        ' cumStopProb here adds only efficacy probabilities, even on the path
                        ' where futility crossings also stop simulations.
                        cumStopProb = cumStopProb + probEff(look)
                        If look = numLooks Then
                            finalStopProb = probEff(look)
                            ' The final-look remainder (1 - cumStopProb) times the full size is
                            ' added only when Binding is not 0. When Binding is 0, no remainder
                            ' term is added.
                            If looks(0).BFE.Binding <> 0 Then
                                expectedN1 = expectedN1 + looks(currentLook).N1(numLooks) * (1 - cumStopProb)
                                expectedN2 = expectedN2 + looks(currentLook).N2(numLooks) * (1 - cumStopProb)
                            End If
                        End If
                    End With
                ' Designs 5 and 6 test four bounds: efficacy, futility on efficacy, harm, and
                ' futility on harm.
                Case 5, 6
                    With looks(currentLook)
                        ' Design 5 forces AlternativeHypo to 2 in the shared looks(0), just as
                        ' design 2 does above.
                        If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2
                        If looks(0).AlternativeHypo = 2 Then
                            ' Columns 4, 6, 8 and 10 hold the efficacy, futility-on-efficacy, harm
                            ' and futility-on-harm bounds, in that order.
                            row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(look), boundScale), boundFormat)
                            row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.LoBndZ(look), boundScale), boundFormat)
                            row(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.LoBndZ(look), boundScale), boundFormat)
                            row(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFH.HiBndZ(look), boundScale), boundFormat)
                            If look > currentLook Then
                                effCount = 0
                                futEffCount = 0
                                harmCount = 0
                                futHarmCount = 0
                                ' Independent path: efficacy and futility-on-efficacy form one
                                ' exclusive pair, and harm and futility-on-harm form another. Both
                                ' pairs are checked for every simulation, so one Z can count once
                                ' in each pair.
                                If separateLooks = 1 Then
                                    For sim = 1 To numSims
                                        If simZ(groupIndex, look - currentLook, sim) > .BE.HiBndZ(look) Then
                                            effCount += 1
                                        ElseIf simZ(groupIndex, look - currentLook, sim) < .BFE.LoBndZ(look) Then
                                            futEffCount += 1
                                        End If
                                        If simZ(groupIndex, look - currentLook, sim) < .BH.LoBndZ(look) Then
                                            harmCount += 1
                                        ElseIf simZ(groupIndex, look - currentLook, sim) > .BFH.HiBndZ(look) Then
                                            futHarmCount += 1
                                        End If
                                    Next sim
                                Else
                                    ' Sequential order at each look: efficacy, then harm, then
                                    ' futility. As soon as one check sets the flag, the later
                                    ' checks for that simulation are skipped.
                                    For sim = 1 To numSims
                                        If stopped(sim) = 0 Then
                                            If simZ(groupIndex, look - currentLook, sim) > .BE.HiBndZ(look) Then
                                                effCount += 1
                                                stopped(sim) = 1
                                            End If
                                        End If
                                        If stopped(sim) = 0 Then
                                            If simZ(groupIndex, look - currentLook, sim) < .BH.LoBndZ(look) Then
                                                harmCount += 1
                                                stopped(sim) = 1
                                            End If
                                        End If
                                        ' The futility checks apply only to simulations that
                                        ' crossed neither efficacy nor harm at this or an earlier
                                        ' look.
                                        If stopped(sim) = 0 Then
                                            ' With both Binding flags 0, futility is declared only
                                            ' when Z lies in both futility regions at once (below
                                            ' BFE.LoBndZ and above BFH.HiBndZ). It then counts in
                                            ' both futility tallies and stops the simulation.
                                            If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                                If simZ(groupIndex, look - currentLook, sim) < .BFE.LoBndZ(look) And simZ(groupIndex, look - currentLook, sim) > .BFH.HiBndZ(look) Then
                                                    futEffCount += 1
                                                    futHarmCount += 1
                                                    stopped(sim) = 1
                                                End If
                                            ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                                ' With BFE at 0 and BFH at 1, the joint region stops
                                                ' the simulation and counts for futility on
                                                ' efficacy. Futility on harm is tallied whenever Z
                                                ' is above BFH.HiBndZ, with no stop.
                                                If simZ(groupIndex, look - currentLook, sim) < .BFE.LoBndZ(look) And simZ(groupIndex, look - currentLook, sim) > .BFH.HiBndZ(look) Then
                                                    futEffCount += 1
                                                    stopped(sim) = 1
                                                End If
                                                ' The futility-on-harm tally is independent of the
                                                ' joint test above, so it can count a Z that did not
                                                ' stop the simulation.
                                                If simZ(groupIndex, look - currentLook, sim) > .BFH.HiBndZ(look) Then futHarmCount += 1
                                            ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                                ' With BFE at 1 and BFH at 0, the roles swap:
                                                ' futility on efficacy is tallied without stopping,
                                                ' and the joint region stops the simulation while
                                                ' counting futility on harm.
                                                If simZ(groupIndex, look - currentLook, sim) < .BFE.LoBndZ(look) Then futEffCount += 1
                                                If simZ(groupIndex, look - currentLook, sim) < .BFE.LoBndZ(look) And simZ(groupIndex, look - currentLook, sim) > .BFH.HiBndZ(look) Then
                                                    futHarmCount += 1
                                                    stopped(sim) = 1
                                                End If
                                            Else
                                                ' Remaining combinations, including both flags at 1
                                                ' or any other values: both futility tallies count
                                                ' without stopping the simulation.
                                                If simZ(groupIndex, look - currentLook, sim) < .BFE.LoBndZ(look) Then futEffCount += 1
                                                If simZ(groupIndex, look - currentLook, sim) > .BFH.HiBndZ(look) Then futHarmCount += 1
                                            End If
                                        End If
                                    Next sim
                                End If
                                ' All four probabilities are fractions of the total simulation
                                ' count, computed only for future looks.
                                probEff(look) = effCount / numSims
                                probFutEff(look) = futEffCount / numSims
                                probHarm(look) = harmCount / numSims
                                probFutHarm(look) = futHarmCount / numSims
                            End If
                            row(5) = FormatProbability(look, currentLook, probEff(look), probFormat)
                            row(7) = FormatProbability(look, currentLook, probFutEff(look), probFormat)
                            row(9) = FormatProbability(look, currentLook, probHarm(look), probFormat)
                            row(11) = FormatProbability(look, currentLook, probFutHarm(look), probFormat)
                        Else
                            ' Mirrored direction: efficacy below BE.LoBndZ, futility on efficacy
                            ' above BFE.HiBndZ, harm above BH.HiBndZ, and futility on harm below
                            ' BFH.LoBndZ.
                            row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(look), boundScale), boundFormat)
                            row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.HiBndZ(look), boundScale), boundFormat)
                            row(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.HiBndZ(look), boundScale), boundFormat)
                            row(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFH.LoBndZ(look), boundScale), boundFormat)
                            If look > currentLook Then
                                effCount = 0
                                futEffCount = 0
                                harmCount = 0
                                futHarmCount = 0
                                If separateLooks = 1 Then
                                    For sim = 1 To numSims
                                        If simZ(groupIndex, look - currentLook, sim) < .BE.LoBndZ(look) Then
                                            effCount += 1
                                        ElseIf simZ(groupIndex, look - currentLook, sim) > .BFE.HiBndZ(look) Then
                                            futEffCount += 1
                                        End If
                                        If simZ(groupIndex, look - currentLook, sim) > .BH.HiBndZ(look) Then
                                            harmCount += 1
                                        ElseIf simZ(groupIndex, look - currentLook, sim) < .BFH.LoBndZ(look) Then
                                            futHarmCount += 1
                                        End If
                                    Next sim
                                Else
                                    ' Same sequential order as the upper-sided branch (efficacy,
                                    ' harm, then futility), with every comparison reversed.
                                    For sim = 1 To numSims
                                        If stopped(sim) = 0 Then
                                            If simZ(groupIndex, look - currentLook, sim) < .BE.LoBndZ(look) Then
                                                effCount += 1
                                                stopped(sim) = 1
                                            End If
                                        End If
                                        If stopped(sim) = 0 Then
                                            If simZ(groupIndex, look - currentLook, sim) > .BH.HiBndZ(look) Then
                                                harmCount += 1
                                                stopped(sim) = 1
                                            End If
                                        End If
                                        If stopped(sim) = 0 Then
                                            ' Both non-binding: the joint region (above BFE.HiBndZ
                                            ' and below BFH.LoBndZ) counts in both futility
                                            ' tallies and stops the simulation.
                                            If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                                If simZ(groupIndex, look - currentLook, sim) > .BFE.HiBndZ(look) And simZ(groupIndex, look - currentLook, sim) < .BFH.LoBndZ(look) Then
                                                    futEffCount += 1
                                                    futHarmCount += 1
                                                    stopped(sim) = 1
                                                End If
                                            ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                                If simZ(groupIndex, look - currentLook, sim) > .BFE.HiBndZ(look) And simZ(groupIndex, look - currentLook, sim) < .BFH.LoBndZ(look) Then
                                                    futEffCount += 1
                                                    stopped(sim) = 1
                                                End If
                                                If simZ(groupIndex, look - currentLook, sim) < .BFH.LoBndZ(look) Then futHarmCount += 1
                                            ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                                If simZ(groupIndex, look - currentLook, sim) > .BFE.HiBndZ(look) Then futEffCount += 1
                                                If simZ(groupIndex, look - currentLook, sim) > .BFE.HiBndZ(look) And simZ(groupIndex, look - currentLook, sim) < .BFH.LoBndZ(look) Then
                                                    futHarmCount += 1
                                                    stopped(sim) = 1
                                                End If
                                            Else
                                                If simZ(groupIndex, look - currentLook, sim) > .BFE.HiBndZ(look) Then futEffCount += 1
                                                If simZ(groupIndex, look - currentLook, sim) < .BFH.LoBndZ(look) Then futHarmCount += 1
                                            End If
                                        End If
                                    Next sim
                                End If
                                probEff(look) = effCount / numSims
                                probFutEff(look) = futEffCount / numSims
                                probHarm(look) = harmCount / numSims
                                probFutHarm(look) = futHarmCount / numSims
                            End If
                            row(5) = FormatProbability(look, currentLook, probEff(look), probFormat)
                            row(7) = FormatProbability(look, currentLook, probFutEff(look), probFormat)
                            row(9) = FormatProbability(look, currentLook, probHarm(look), probFormat)
                            row(11) = FormatProbability(look, currentLook, probFutHarm(look), probFormat)
                        End If
                        ' The stop probabilities weighting this look's size depend on the Binding
                        ' pair. With both flags 0, or with BFE 0 and BFH 1, they are efficacy,
                        ' futility on efficacy and harm. With BFE 1 and BFH 0, they are efficacy,
                        ' futility on harm and harm. In every other case, only efficacy and harm
                        ' count.
                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                            expectedN1 = expectedN1 + .N1(look) * probEff(look)
                            expectedN2 = expectedN2 + .N2(look) * probEff(look)
                            expectedN1 = expectedN1 + .N1(look) * probFutEff(look)
                            expectedN2 = expectedN2 + .N2(look) * probFutEff(look)
                            expectedN1 = expectedN1 + .N1(look) * probHarm(look)
                            expectedN2 = expectedN2 + .N2(look) * probHarm(look)
                        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                            'and BFE then BFH redundant but keep here as readable
                            expectedN1 = expectedN1 + .N1(look) * probEff(look)
                            expectedN2 = expectedN2 + .N2(look) * probEff(look)
                            expectedN1 = expectedN1 + .N1(look) * probFutEff(look)
                            expectedN2 = expectedN2 + .N2(look) * probFutEff(look)
                            expectedN1 = expectedN1 + .N1(look) * probHarm(look)
                            expectedN2 = expectedN2 + .N2(look) * probHarm(look)
                        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                            ' The futility-on-harm probability takes the place of futility on
                            ' efficacy in this combination.
                            expectedN1 = expectedN1 + .N1(look) * probEff(look)
                            expectedN2 = expectedN2 + .N2(look) * probEff(look)
                            expectedN1 = expectedN1 + .N1(look) * probFutHarm(look)
                            expectedN2 = expectedN2 + .N2(look) * probFutHarm(look)
                            expectedN1 = expectedN1 + .N1(look) * probHarm(look)
                            expectedN2 = expectedN2 + .N2(look) * probHarm(look)
                        Else
                            ' For any other pair of Binding values, only efficacy and harm stops
                            ' count toward the expected size.
                            expectedN1 = expectedN1 + .N1(look) * probEff(look)
                            expectedN2 = expectedN2 + .N2(look) * probEff(look)
                            expectedN1 = expectedN1 + .N1(look) * probHarm(look)
                            expectedN2 = expectedN2 + .N2(look) * probHarm(look)
                        End If
                        ' cumStopProb adds only efficacy and harm, even when futility crossings
                        ' stopped simulations.
                        cumStopProb = cumStopProb + (probEff(look) + probHarm(look))
                        ' At the last look, finalStopProb is the efficacy plus harm probability at
                        ' that look.
                        If look = numLooks Then
                            finalStopProb = probEff(look) + probHarm(look)
                            ' The first three Binding combinations add nothing here. Only the
                            ' final Else branch weights the never-stopped remainder by the full
                            ' sample sizes.
                            If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                            ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                            ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                            Else
                                ' Example: N1(numLooks) = 300 and cumStopProb = 0.4 add 180 to
                                ' expectedN1.
                                expectedN1 = expectedN1 + looks(currentLook).N1(numLooks) * (1 - cumStopProb)
                                expectedN2 = expectedN2 + looks(currentLook).N2(numLooks) * (1 - cumStopProb)
                            End If
                        End If
                    End With

                ' Design 7 follows exactly the same efficacy plus futility-on-efficacy logic as
                ' design 4, including the Binding rules.
                Case 7
                    With looks(currentLook)
                        If looks(0).AlternativeHypo = 2 Then
                            row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(look), boundScale), boundFormat)
                            row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.LoBndZ(look), boundScale), boundFormat)
                            If look > currentLook Then
                                effCount = 0
                                futEffCount = 0
                                If separateLooks = 1 Then
                                    For sim = 1 To numSims
                                        'they need to be equally likely a.c.
                                        If simZ(groupIndex, look - currentLook, sim) > .BE.HiBndZ(look) Then
                                            effCount += 1
                                        ElseIf simZ(groupIndex, look - currentLook, sim) < .BFE.LoBndZ(look) Then
                                            futEffCount += 1
                                        End If
                                    Next sim
                                Else
                                    For sim = 1 To numSims
                                        If stopped(sim) = 0 Then
                                            If simZ(groupIndex, look - currentLook, sim) > .BE.HiBndZ(look) Then
                                                effCount += 1
                                                stopped(sim) = 1
                                            End If
                                        End If
                                        ' When Binding is 0, the futility crossing stops the
                                        ' simulation. Otherwise it is tallied at every look and
                                        ' the simulation continues.
                                        If looks(0).BFE.Binding = 0 Then
                                            If stopped(sim) = 0 Then
                                                If simZ(groupIndex, look - currentLook, sim) < .BFE.LoBndZ(look) Then
                                                    futEffCount += 1
                                                    stopped(sim) = 1
                                                End If
                                            End If
                                        Else
                                            If simZ(groupIndex, look - currentLook, sim) < .BFE.LoBndZ(look) Then futEffCount += 1
                                        End If
                                    Next sim
                                End If
                                probEff(look) = effCount / numSims
                                probFutEff(look) = futEffCount / numSims
                            End If
                            row(5) = FormatProbability(look, currentLook, probEff(look), probFormat)
                            row(7) = FormatProbability(look, currentLook, probFutEff(look), probFormat)
                        Else
                            row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(look), boundScale), boundFormat)
                            row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.HiBndZ(look), boundScale), boundFormat)
                            If look > currentLook Then
                                effCount = 0
                                futEffCount = 0
                                If separateLooks = 1 Then
                                    For sim = 1 To numSims
                                        If simZ(groupIndex, look - currentLook, sim) < .BE.LoBndZ(look) Then
                                            effCount += 1
                                        ElseIf simZ(groupIndex, look - currentLook, sim) > .BFE.HiBndZ(look) Then
                                            futEffCount += 1
                                        End If
                                    Next sim
                                Else
                                    For sim = 1 To numSims
                                        If stopped(sim) = 0 Then
                                            If simZ(groupIndex, look - currentLook, sim) < .BE.LoBndZ(look) Then
                                                effCount += 1
                                                stopped(sim) = 1
                                            End If
                                        End If
                                        If looks(0).BFE.Binding = 0 Then
                                            If stopped(sim) = 0 Then
                                                If simZ(groupIndex, look - currentLook, sim) > .BFE.HiBndZ(look) Then
                                                    futEffCount += 1
                                                    stopped(sim) = 1
                                                End If
                                            End If
                                        Else
                                            If simZ(groupIndex, look - currentLook, sim) > .BFE.HiBndZ(look) Then futEffCount += 1
                                        End If
                                    Next sim
                                End If
                                probEff(look) = effCount / numSims
                                probFutEff(look) = futEffCount / numSims
                            End If
                            row(5) = FormatProbability(look, currentLook, probEff(look), probFormat)
                            row(7) = FormatProbability(look, currentLook, probFutEff(look), probFormat)
                        End If
                        ' The expected-size weighting matches design 4: futility stops count only
                        ' when Binding is 0.
                        If looks(0).BFE.Binding = 0 Then
                            expectedN1 = expectedN1 + .N1(look) * (probEff(look) + probFutEff(look))
                            expectedN2 = expectedN2 + .N2(look) * (probEff(look) + probFutEff(look))
                        Else
                            expectedN1 = expectedN1 + .N1(look) * probEff(look)
                            expectedN2 = expectedN2 + .N2(look) * probEff(look)
                        End If
                        ' cumStopProb again includes only efficacy, and the remainder term below
                        ' is added only when Binding is not 0.
                        cumStopProb = cumStopProb + probEff(look)
                        If look = numLooks Then
                            finalStopProb = probEff(look)
                            If looks(0).BFE.Binding <> 0 Then
                                expectedN1 = expectedN1 + looks(currentLook).N1(numLooks) * (1 - cumStopProb)
                                expectedN2 = expectedN2 + looks(currentLook).N2(numLooks) * (1 - cumStopProb)
                            End If
                        End If
                    End With

                ' Designs 8 and 9 repeat the four-bound logic of designs 5 and 6.
                Case 8, 9
                    With looks(currentLook)
                        ' Design 8 forces AlternativeHypo to 2 in the shared looks(0).
                        If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2
                        If looks(0).AlternativeHypo = 2 Then
                            row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(look), boundScale), boundFormat)
                            row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.LoBndZ(look), boundScale), boundFormat)
                            row(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.LoBndZ(look), boundScale), boundFormat)
                            row(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFH.HiBndZ(look), boundScale), boundFormat)
                            If look > currentLook Then
                                effCount = 0
                                futEffCount = 0
                                harmCount = 0
                                futHarmCount = 0
                                If separateLooks = 1 Then
                                    For sim = 1 To numSims
                                        If simZ(groupIndex, look - currentLook, sim) > .BE.HiBndZ(look) Then
                                            effCount += 1
                                        ElseIf simZ(groupIndex, look - currentLook, sim) < .BFE.LoBndZ(look) Then
                                            futEffCount += 1
                                        End If
                                        If simZ(groupIndex, look - currentLook, sim) < .BH.LoBndZ(look) Then
                                            harmCount += 1
                                        ElseIf simZ(groupIndex, look - currentLook, sim) > .BFH.HiBndZ(look) Then
                                            futHarmCount += 1
                                        End If
                                    Next sim
                                Else
                                    For sim = 1 To numSims
                                        If stopped(sim) = 0 Then
                                            If simZ(groupIndex, look - currentLook, sim) > .BE.HiBndZ(look) Then
                                                effCount += 1
                                                stopped(sim) = 1
                                            End If
                                        End If
                                        If stopped(sim) = 0 Then
                                            If simZ(groupIndex, look - currentLook, sim) < .BH.LoBndZ(look) Then
                                                harmCount += 1
                                                stopped(sim) = 1
                                            End If
                                        End If
                                        ' Futility rules by Binding pair are the same as designs 5
                                        ' and 6, applied only to simulations not yet stopped.
                                        If stopped(sim) = 0 Then
                                            If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                                If simZ(groupIndex, look - currentLook, sim) < .BFE.LoBndZ(look) And simZ(groupIndex, look - currentLook, sim) > .BFH.HiBndZ(look) Then
                                                    futEffCount += 1
                                                    futHarmCount += 1
                                                    stopped(sim) = 1
                                                End If
                                            ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                                If simZ(groupIndex, look - currentLook, sim) < .BFE.LoBndZ(look) And simZ(groupIndex, look - currentLook, sim) > .BFH.HiBndZ(look) Then
                                                    futEffCount += 1
                                                    stopped(sim) = 1
                                                End If
                                                If simZ(groupIndex, look - currentLook, sim) > .BFH.HiBndZ(look) Then futHarmCount += 1
                                            ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                                If simZ(groupIndex, look - currentLook, sim) < .BFE.LoBndZ(look) Then futEffCount += 1
                                                If simZ(groupIndex, look - currentLook, sim) < .BFE.LoBndZ(look) And simZ(groupIndex, look - currentLook, sim) > .BFH.HiBndZ(look) Then
                                                    futHarmCount += 1
                                                    stopped(sim) = 1
                                                End If
                                            Else
                                                If simZ(groupIndex, look - currentLook, sim) < .BFE.LoBndZ(look) Then futEffCount += 1
                                                If simZ(groupIndex, look - currentLook, sim) > .BFH.HiBndZ(look) Then futHarmCount += 1
                                            End If
                                        End If
                                    Next sim
                                End If
                                probEff(look) = effCount / numSims
                                probFutEff(look) = futEffCount / numSims
                                probHarm(look) = harmCount / numSims
                                probFutHarm(look) = futHarmCount / numSims
                            End If
                            row(5) = FormatProbability(look, currentLook, probEff(look), probFormat)
                            row(7) = FormatProbability(look, currentLook, probFutEff(look), probFormat)
                            row(9) = FormatProbability(look, currentLook, probHarm(look), probFormat)
                            row(11) = FormatProbability(look, currentLook, probFutHarm(look), probFormat)
                        Else
                            row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(look), boundScale), boundFormat)
                            row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.HiBndZ(look), boundScale), boundFormat)
                            row(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.HiBndZ(look), boundScale), boundFormat)
                            row(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFH.LoBndZ(look), boundScale), boundFormat)
                            If look > currentLook Then
                                effCount = 0
                                futEffCount = 0
                                harmCount = 0
                                futHarmCount = 0
                                If separateLooks = 1 Then
                                    For sim = 1 To numSims
                                        If simZ(groupIndex, look - currentLook, sim) < .BE.LoBndZ(look) Then
                                            effCount += 1
                                        ElseIf simZ(groupIndex, look - currentLook, sim) > .BFE.HiBndZ(look) Then
                                            futEffCount += 1
                                        End If
                                        If simZ(groupIndex, look - currentLook, sim) > .BH.HiBndZ(look) Then
                                            harmCount += 1
                                        ElseIf simZ(groupIndex, look - currentLook, sim) < .BFH.LoBndZ(look) Then
                                            futHarmCount += 1
                                        End If
                                    Next sim
                                Else
                                    For sim = 1 To numSims
                                        If stopped(sim) = 0 Then
                                            If simZ(groupIndex, look - currentLook, sim) < .BE.LoBndZ(look) Then
                                                effCount += 1
                                                stopped(sim) = 1
                                            End If
                                        End If
                                        If stopped(sim) = 0 Then
                                            If simZ(groupIndex, look - currentLook, sim) > .BH.HiBndZ(look) Then
                                                harmCount += 1
                                                stopped(sim) = 1
                                            End If
                                        End If
                                        ' Mirrored-direction futility checks, using the same
                                        ' Binding combinations as the upper-sided branch.
                                        If stopped(sim) = 0 Then
                                            If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                                If simZ(groupIndex, look - currentLook, sim) > .BFE.HiBndZ(look) And simZ(groupIndex, look - currentLook, sim) < .BFH.LoBndZ(look) Then
                                                    futEffCount += 1
                                                    futHarmCount += 1
                                                    stopped(sim) = 1
                                                End If
                                            ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                                If simZ(groupIndex, look - currentLook, sim) > .BFE.HiBndZ(look) And simZ(groupIndex, look - currentLook, sim) < .BFH.LoBndZ(look) Then
                                                    futEffCount += 1
                                                    stopped(sim) = 1
                                                End If
                                                If simZ(groupIndex, look - currentLook, sim) < .BFH.LoBndZ(look) Then futHarmCount += 1
                                            ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                                If simZ(groupIndex, look - currentLook, sim) > .BFE.HiBndZ(look) Then futEffCount += 1
                                                If simZ(groupIndex, look - currentLook, sim) > .BFE.HiBndZ(look) And simZ(groupIndex, look - currentLook, sim) < .BFH.LoBndZ(look) Then
                                                    futHarmCount += 1
                                                    stopped(sim) = 1
                                                End If
                                            Else
                                                If simZ(groupIndex, look - currentLook, sim) > .BFE.HiBndZ(look) Then futEffCount += 1
                                                If simZ(groupIndex, look - currentLook, sim) < .BFH.LoBndZ(look) Then futHarmCount += 1
                                            End If
                                        End If
                                    Next sim
                                End If
                                probEff(look) = effCount / numSims
                                probFutEff(look) = futEffCount / numSims
                                probHarm(look) = harmCount / numSims
                                probFutHarm(look) = futHarmCount / numSims
                            End If
                            row(5) = FormatProbability(look, currentLook, probEff(look), probFormat)
                            row(7) = FormatProbability(look, currentLook, probFutEff(look), probFormat)
                            row(9) = FormatProbability(look, currentLook, probHarm(look), probFormat)
                            row(11) = FormatProbability(look, currentLook, probFutHarm(look), probFormat)
                        End If
                        ' Same expected-size weighting as designs 5 and 6 for each Binding
                        ' combination.
                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                            expectedN1 = expectedN1 + .N1(look) * probEff(look)
                            expectedN2 = expectedN2 + .N2(look) * probEff(look)
                            expectedN1 = expectedN1 + .N1(look) * probFutEff(look)
                            expectedN2 = expectedN2 + .N2(look) * probFutEff(look)
                            expectedN1 = expectedN1 + .N1(look) * probHarm(look)
                            expectedN2 = expectedN2 + .N2(look) * probHarm(look)
                        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                            expectedN1 = expectedN1 + .N1(look) * probEff(look)
                            expectedN2 = expectedN2 + .N2(look) * probEff(look)
                            expectedN1 = expectedN1 + .N1(look) * probFutEff(look)
                            expectedN2 = expectedN2 + .N2(look) * probFutEff(look)
                            expectedN1 = expectedN1 + .N1(look) * probHarm(look)
                            expectedN2 = expectedN2 + .N2(look) * probHarm(look)
                        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                            expectedN1 = expectedN1 + .N1(look) * probEff(look)
                            expectedN2 = expectedN2 + .N2(look) * probEff(look)
                            expectedN1 = expectedN1 + .N1(look) * probFutHarm(look)
                            expectedN2 = expectedN2 + .N2(look) * probFutHarm(look)
                            expectedN1 = expectedN1 + .N1(look) * probHarm(look)
                            expectedN2 = expectedN2 + .N2(look) * probHarm(look)
                        Else
                            expectedN1 = expectedN1 + .N1(look) * probEff(look)
                            expectedN2 = expectedN2 + .N2(look) * probEff(look)
                            expectedN1 = expectedN1 + .N1(look) * probHarm(look)
                            expectedN2 = expectedN2 + .N2(look) * probHarm(look)
                        End If
                        ' cumStopProb includes only efficacy and harm.
                        cumStopProb = cumStopProb + (probEff(look) + probHarm(look))
                        If look = numLooks Then
                            finalStopProb = probEff(look) + probHarm(look)
                            ' Exit Select leaves only the Select Case. Execution continues at the
                            ' row copy below, so the last row is still stored in reportRows.
                            If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                Exit Select
                            ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                Exit Select
                            ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                Exit Select
                            Else
                                ' Only when neither of the first three Binding combinations
                                ' applies does the never-stopped remainder get the full final
                                ' sizes.
                                expectedN1 = expectedN1 + looks(currentLook).N1(numLooks) * (1 - cumStopProb)
                                expectedN2 = expectedN2 + looks(currentLook).N2(numLooks) * (1 - cumStopProb)
                            End If
                        End If
                    End With
            End Select

            ' Copies the local row into the caller's table at this look's index, filling all 21
            ' columns, including any left as Nothing.
            For col = 0 To 20
                reportRows(look, col) = row(col)
            Next col
        Next look

    End Sub
End Module
