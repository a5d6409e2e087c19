' Runs a Monte Carlo check of group-sequential stopping bounds for the looks after the current
' one, then lays the results out as a per-look report table. For each replicate it draws one array
' of values and computes a test statistic from that array at every remaining look's sample size,
' so all future looks in a replicate share their draws. The bounds stored on the current look
' entry are then compared with those statistics. The comparison either counts every crossing at
' each look or only a replicate's first stop, and the crossing shares become per-look
' probabilities. Those probabilities feed the expected sample sizes, the cumulative and final-look
' probabilities returned through the ByRef arguments, and the formatted table cells. The design
' code on the first look entry decides which bounds exist, and for some codes the method writes
' the alternative-hypothesis setting back onto that entry.
Partial Module BoundaryReport4
    ''' <summary>
    ''' Fills table with one row per look, rows 1 to lookCount and 21 columns each, and returns
    ''' cumProb, finalProb, expectedN1 and expectedN2 through ByRef. cumProb is reset here, but
    ''' expectedN1 and expectedN2 are only added to, so the caller must set them first. currentLook
    ''' must not exceed lookCount, because the statistic store is sized by their difference.
    ''' simCount should be positive: with zero, every count ratio is 0/0, which is NaN under Double
    ''' division. countMode is expected to be 0 or 1.
    ''' </summary>
    Private Sub SimulateBoundaryCrossings(ByRef sampleMode As Integer, ByRef currentLook As Integer, ByRef lookCount As Integer, ByRef looks() As DesignModel.LookType, ByRef designFlag As Integer, ByRef cumProb As Double, ByRef finalProb As Double, ByRef expectedN1 As Double, ByRef expectedN2 As Double, ByRef simCount As Integer, ByRef panel As Pass2023.PanelFrm, ByRef meanType As DesignModel.GSMeanType, ByRef countMode As Integer, ByRef boundScale As Double, ByRef probFormat As String, ByRef boundFormat As String, ByRef zFormat As String, ByRef nFormat As String, ByRef table(,) As Object, ByRef rulers() As PanelObjects.RulerType, ByRef header As PanelObjects.HeType)

        ' Per-replicate stop flags, indexed 1 to simCount and used only when countMode is 0. A 1
        ' means the replicate already stopped at an earlier look and is not counted again by
        ' checks that read the flag. stoppedE carries efficacy stops and, in the futility and
        ' four-bound designs, every other stop too. stoppedH is used only for harm in designs 2
        ' and 3.
        Dim stoppedE(), stoppedH() As Integer
        Dim stoppedC(), stoppedD() As Integer
        ' The four counters are reset before each future look and hold how many replicates crossed
        ' each bound at that look. Dividing a counter by simCount gives the share stored in the
        ' matching probability array.
        Dim effCount, harmCount, futEffCount, futHarmCount, lookCounter, valueIndex, readScenario, scenarioIndex, simIndex, sampleIndex, lookOffset As Integer
        Dim lookRange As Object
        Dim sim, m1Count As Integer

        ' First-arm sample size at the final look. Each replicate's draw array is sized to this
        ' value, and that single array is handed to ComputeStatistic at every remaining look.
        Dim n1Total As Integer = MathHelper.ToSampleSize(looks(currentLook).N1(lookCount))
        Dim n1AtLook, m2Count As Integer
        ' Second-arm size at the final look; it sizes sample2 for each replicate.
        Dim n2Total As Integer = MathHelper.ToSampleSize(looks(currentLook).N2(lookCount))

        ' Entry counts of the current look's M1 and M2; they size the 1-based x1Values and
        ' x2Values arrays, whose index 0 stays zero.
        m1Count = CInt(looks(currentLook).M1.N)
        m2Count = CInt(looks(currentLook).M2.N)
        Dim row() As Object
        ' Per-look shares indexed by look number, so probEff(look) lines up with the table row and
        ' with N1(look) and N2(look) when the sizes are weighted.
        Dim probEff(), probHarm(), probFutEff(), probFutHarm() As Double
        Dim stats(,,) As Double
        Dim x1Values(m1Count) As Double
        Dim sample1() As Double
        Dim x2Values(m2Count) As Double
        Dim sample2() As Double
        Dim stat As Double
        Dim look As Integer
        Dim prefix As String
        Dim col As Integer

        ' Copies the current look's X1 values into positions 1 to m1Count.
        For valueIndex = 1 To m1Count
            x1Values(valueIndex) = looks(currentLook).X1(valueIndex)
        Next

        ' Statistic store indexed as (scenario, look offset, replicate). The first dimension spans
        ' the NumDels scenarios of the first look entry, but only scenario 1 is written. The
        ' second runs 1 to lookCount - currentLook, and offset k stands for look currentLook + k.
        ' Index 0 of each dimension is never filled. Example: with 5 looks, currentLook 2 and
        ' 10000 replicates, offsets 1 to 3 hold looks 3 to 5 for replicates 1 to 10000.
        ReDim stats(looks(0).NumDels, lookCount - currentLook, simCount)

        ' Scenario written for every replicate; it must match readScenario, which the counting
        ' section uses to read the same slice back.
        scenarioIndex = 1
        ' Each pass builds one simulated trial and records its statistic at every remaining look.
        For sim = 1 To simCount
            ' Progress note after every 1000th replicate, so a run of 999 or fewer replicates
            ' writes none; with 2500 replicates, notes appear at 1000 and 2000 only.
            If sim Mod 1000 = 0 Then
                RtfFormatting.AppendText(panel.RichTextBox_Notes, StringTable.GetResourceString(1943926) & sim.ToString & StringTable.GetResourceString(71072) & simCount.ToString & StringTable.GetResourceString(39297))
            End If
            ' New zero-filled 1-based arrays for each replicate, so no draws carry over from the
            ' previous one. Only sample1 is filled below.
            ReDim sample1(n1Total), sample2(n2Total)
            ' Fills positions 1 to n1Total from the chi-squared sampler, with the parameter taken
            ' from scenario 1 of the first look entry.
            For sampleIndex = 1 To n1Total
                ' sampleMode 0 draws with the scenario's M2 value; any other sampleMode draws with
                ' M1.
                If sampleMode = 0 Then
                    sample1(sampleIndex) = MixtureSimulator.SampleChiSquared(looks(0).Del(scenarioIndex).M2)
                Else
                    sample1(sampleIndex) = MixtureSimulator.SampleChiSquared(looks(0).Del(scenarioIndex).M1)
                End If
            Next

            ' Computes the statistic for each remaining look from the same draw array, changing
            ' only the sample size passed in. The statistics of one replicate at successive looks
            ' therefore come from shared draws rather than from separate samples. Mean2Design of
            ' the first look entry is passed unchanged for every look.
            For lookOffset = 1 To lookCount - currentLook
                ' Planned first-arm size at the look being filled, converted the same way as
                ' n1Total; offset 1 is the look right after the current one.
                n1AtLook = MathHelper.ToSampleSize(looks(currentLook).N1(currentLook + lookOffset))
                stat = DesignModel.ComputeStatistic(n1AtLook, sample1, looks(0).Mean2Design)
                ' Stored under the fixed scenario index, so a later change to scenarioIndex must
                ' be matched by readScenario.
                stats(scenarioIndex, lookOffset, sim) = stat
            Next lookOffset

        Next sim

        ' Sets the cumulative lower spending at index 0 of the current look's efficacy bound to
        ' zero before the table is built.
        looks(currentLook).BE.LoSpentCum(0) = 0
        lookRange = MathHelper.GetLookRange(currentLook, lookCount - 1)
        ' readScenario is fixed at 1, the only scenario the simulation loop fills.
        lookCounter = 0 : readScenario = 1
        ' The first-stop flag arrays are created only in countMode 0. Every counting block below
        ' takes its first-stop branch whenever countMode is not 1, so callers pass 0 or 1.
        If countMode = 0 Then
            ReDim stoppedE(simCount), stoppedH(simCount), stoppedC(simCount), stoppedD(simCount)
        End If
        ' Share arrays indexed 1 to lookCount. Looks up to currentLook are never simulated, so
        ' their entries stay 0 and add nothing to the expected sizes or to cumProb.
        ReDim probEff(lookCount), probHarm(lookCount), probFutEff(lookCount), probFutHarm(lookCount)
        ' cumProb collects the stopping shares of the future looks. At the last look, 1 - cumProb
        ' is the share of replicates charged the full final sizes.
        cumProb = 0.0#
        ' Output table with rows 0 to lookCount and columns 0 to 20. Row 0 is not written here,
        ' and each look's row is copied in at the end of its pass.
        ReDim table(lookCount, 20)

        ' Builds one report row per look. Looks already reached show observed values, and later
        ' looks get simulated crossing shares.
        For look = 1 To lookCount
            ' A new 21-cell row for each look, so cells a design does not fill stay Nothing
            ' instead of keeping the previous look's values.
            ReDim row(20)
            With looks(currentLook)

                ' Planned sizes of future looks carry a resource-string prefix; looks already
                ' reached show their sizes without one.
                If look > currentLook Then
                    prefix = StringTable.GetResourceString(81221)
                Else
                    prefix = ""
                End If
                row(0) = look.ToString
                row(1) = prefix & NumberFormatter.FormatValue(.N1(look), nFormat)
                row(2) = prefix & NumberFormatter.FormatValue(.N2(look), nFormat)
                ' Column 3 holds an observed Z only for looks already reached. The test reads the
                ' current look's Z, while the value written is that of the look in this row. If
                ' the current Z equals -1.7E+308, the cell stays Nothing for every reached look.
                ' Future looks get an empty string.
                If look <= currentLook Then
                    If .Z <> -1.7E+308 Then
                        row(3) = NumberFormatter.FormatValue(looks(look).Z, zFormat)
                    End If
                Else
                    row(3) = ""
                End If
                ' The design code on the first look entry decides which bounds exist. Columns 4
                ' and 5 always hold the efficacy bound and share. Columns 6 and 7 hold harm in
                ' designs 2 and 3 and efficacy-side futility in the others. Columns 8 to 11 are
                ' used only by the four-bound designs. A code outside 1 to 9 fills only columns 0
                ' to 3 and leaves the expected sizes, cumProb and finalProb unchanged.
                Select Case looks(0).GSDesign
                    ' Efficacy-only design: one bound per look and one share column.
                    Case 1

                        With looks(currentLook)
                            ' With AlternativeHypo 2, efficacy means a statistic above the upper
                            ' bound; with any other value it means a statistic below the lower
                            ' bound.
                            If looks(0).AlternativeHypo = 2 Then
                                ' Bound cell: the raw Z bound passes through FormatBound with
                                ' boundScale and then boundFormat. The comparisons below still use
                                ' the raw Z bound, not the scaled one.
                                row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(look), boundScale), boundFormat)
                                ' Only future looks are simulated. A reached look keeps probEff at
                                ' 0, and its row shows the bound with a zero share.
                                If look > currentLook Then
                                    effCount = 0
                                    ' countMode 1 counts every replicate above the bound at this
                                    ' look, whatever it did earlier, giving a per-look crossing
                                    ' share. The other branch counts a replicate only at its first
                                    ' crossing and flags it, so the shares of all looks add up to
                                    ' the overall stopping share. Example with 1000 replicates:
                                    ' 200 cross at look 3, and 150 cross at look 4, 100 of which
                                    ' were already counted. Look 4 then gets 0.15 in countMode 1
                                    ' and 0.05 in first-stop mode.
                                    If countMode = 1 Then
                                        For simIndex = 1 To simCount
                                            If stats(readScenario, look - currentLook, simIndex) > .BE.HiBndZ(look) Then effCount = effCount + 1
                                        Next simIndex
                                    Else
                                        For simIndex = 1 To simCount
                                            If stoppedE(simIndex) = 0 Then
                                                ' Counting and flagging happen together, so a
                                                ' replicate is never counted for efficacy twice
                                                ' across looks.
                                                If stats(readScenario, look - currentLook, simIndex) > .BE.HiBndZ(look) Then effCount = effCount + 1 : stoppedE(simIndex) = 1
                                            End If
                                        Next simIndex

                                    End If
                                    ' Integer counts divided with / give a Double share; 250
                                    ' crossings out of 10000 replicates give 0.025.
                                    probEff(look) = effCount / simCount
                                End If
                            Else
                                ' Mirror of the upper-bound branch: efficacy is a statistic below
                                ' the lower bound.
                                row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(look), boundScale), boundFormat)
                                If look > currentLook Then
                                    effCount = 0
                                    If countMode = 1 Then
                                        For simIndex = 1 To simCount
                                            If stats(readScenario, look - currentLook, simIndex) < .BE.LoBndZ(look) Then effCount = effCount + 1
                                        Next simIndex
                                    Else
                                        For simIndex = 1 To simCount
                                            If stoppedE(simIndex) = 0 Then
                                                ' Same first-crossing rule as the upper-bound
                                                ' branch, with the comparison reversed.
                                                If stats(readScenario, look - currentLook, simIndex) < .BE.LoBndZ(look) Then effCount = effCount + 1 : stoppedE(simIndex) = 1
                                            End If
                                        Next simIndex

                                    End If
                                    probEff(look) = effCount / simCount
                                End If
                            End If
                            ' FormatProbability receives the look and the current look along with
                            ' the share; for reached looks the share passed is 0.
                            row(5) = FormatProbability(look, currentLook, probEff(look), probFormat)
                            ' Each look adds its planned sizes weighted by the chance of stopping
                            ' there. Example: N1 of 50 at look 2 and 100 at look 3, with
                            ' first-stop shares 0.2 and 0.3, adds 10 + 30 here. The last look then
                            ' adds 100 × (1 - 0.5) = 50, for an expected N1 of 90.
                            expectedN1 = expectedN1 + .N1(look) * probEff(look)
                            expectedN2 = expectedN2 + .N2(look) * probEff(look)
                            cumProb = cumProb + probEff(look)
                            ' At the last look, replicates that never stopped are charged the
                            ' final sizes. finalProb is the last look's share alone, not the
                            ' cumulative one.
                            If look = lookCount Then
                                finalProb = probEff(look) : expectedN1 = expectedN1 + looks(currentLook).N1(lookCount) * (1.0# - cumProb) : expectedN2 = expectedN2 + looks(currentLook).N2(lookCount) * (1.0# - cumProb)
                            End If
                        End With
                    ' Efficacy and harm bounds on opposite sides. Design 2 always runs as if
                    ' AlternativeHypo were 2, and design 3 follows the stored setting.
                    Case 2, 3

                        With looks(currentLook)
                            ' Writes AlternativeHypo = 2 into the first look entry of the shared
                            ' array. The change lasts beyond this method and is seen by every
                            ' later look in this loop and by any caller that reads it.
                            If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2
                            ' With AlternativeHypo 2, efficacy is above the BE upper bound and
                            ' harm below the BH lower bound; otherwise the two sides swap.
                            If looks(0).AlternativeHypo = 2 Then
                                row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(look), boundScale), boundFormat)
                                row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.LoBndZ(look), boundScale), boundFormat)
                                If look > currentLook Then
                                    effCount = 0 : harmCount = 0

                                    ' In countMode 1 the ElseIf counts a replicate for at most one
                                    ' of the two bounds per look, checking efficacy first.
                                    If countMode = 1 Then
                                        For simIndex = 1 To simCount
                                            If stats(readScenario, look - currentLook, simIndex) > .BE.HiBndZ(look) Then
                                                effCount = effCount + 1
                                            ElseIf stats(readScenario, look - currentLook, simIndex) < .BH.LoBndZ(look) Then
                                                harmCount = harmCount + 1
                                            End If
                                        Next simIndex
                                    Else

                                        ' First-stop mode keeps separate flags for efficacy and
                                        ' harm. A replicate that crossed efficacy at an earlier
                                        ' look can still be counted for harm at a later one, and
                                        ' the reverse.
                                        For simIndex = 1 To simCount
                                            If stoppedE(simIndex) = 0 Then
                                                If stats(readScenario, look - currentLook, simIndex) > .BE.HiBndZ(look) Then effCount = effCount + 1 : stoppedE(simIndex) = 1
                                            End If

                                            If stoppedH(simIndex) = 0 Then
                                                ' Harm reads and sets only stoppedH, so it ignores
                                                ' efficacy stops made at this or earlier looks.
                                                If stats(readScenario, look - currentLook, simIndex) < .BH.LoBndZ(look) Then harmCount = harmCount + 1 : stoppedH(simIndex) = 1
                                            End If
                                        Next simIndex

                                    End If

                                    ' Both shares are taken over all simCount replicates, not over
                                    ' those still running.
                                    probEff(look) = effCount / simCount
                                    probHarm(look) = harmCount / simCount
                                End If
                                ' Columns 5 and 7 hold the efficacy and harm shares beside their
                                ' bounds in columns 4 and 6.
                                row(5) = FormatProbability(look, currentLook, probEff(look), probFormat)
                                row(7) = FormatProbability(look, currentLook, probHarm(look), probFormat)
                            Else

                                ' Mirror of the branch above: efficacy below the BE lower bound,
                                ' harm above the BH upper bound.
                                row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(look), boundScale), boundFormat)
                                row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.HiBndZ(look), boundScale), boundFormat)
                                If look > currentLook Then
                                    effCount = 0 : harmCount = 0
                                    ' Same single-bound-per-look rule as the upper-side branch,
                                    ' with both comparisons reversed.
                                    If countMode = 1 Then
                                        For simIndex = 1 To simCount
                                            If stats(readScenario, look - currentLook, simIndex) < .BE.LoBndZ(look) Then
                                                effCount = effCount + 1
                                            ElseIf stats(readScenario, look - currentLook, simIndex) > .BH.HiBndZ(look) Then
                                                harmCount = harmCount + 1
                                            End If
                                        Next simIndex
                                    Else

                                        ' Separate flags again, so efficacy and harm first
                                        ' crossings are tracked independently across looks.
                                        For simIndex = 1 To simCount
                                            If stoppedE(simIndex) = 0 Then
                                                If stats(readScenario, look - currentLook, simIndex) < .BE.LoBndZ(look) Then effCount = effCount + 1 : stoppedE(simIndex) = 1
                                            End If

                                            If stoppedH(simIndex) = 0 Then
                                                If stats(readScenario, look - currentLook, simIndex) > .BH.HiBndZ(look) Then harmCount = harmCount + 1 : stoppedH(simIndex) = 1
                                            End If
                                        Next simIndex

                                    End If
                                    probEff(look) = effCount / simCount
                                    probHarm(look) = harmCount / simCount
                                End If
                                row(5) = FormatProbability(look, currentLook, probEff(look), probFormat)
                                row(7) = FormatProbability(look, currentLook, probHarm(look), probFormat)
                            End If
                            ' Efficacy and harm stops both count as stopping, so both shares
                            ' weight the sizes and both go into cumProb. Example: shares 0.1 and
                            ' 0.05 at a look with N1 of 80 add 12 to expectedN1 and 0.15 to
                            ' cumProb.
                            expectedN1 = expectedN1 + .N1(look) * (probEff(look) + probHarm(look)) : expectedN2 = expectedN2 + .N2(look) * (probEff(look) + probHarm(look)) : cumProb = cumProb + (probEff(look) + probHarm(look))
                            ' finalProb is the sum of both shares at the last look, and the
                            ' remaining 1 - cumProb is charged the final sizes.
                            If look = lookCount Then
                                finalProb = probEff(look) + probHarm(look) : expectedN1 = expectedN1 + looks(currentLook).N1(lookCount) * (1.0# - cumProb) : expectedN2 = expectedN2 + looks(currentLook).N2(lookCount) * (1.0# - cumProb)
                            End If
                        End With

                    ' Efficacy bound plus a futility bound on the efficacy side (BFE). The Binding
                    ' value of the first look entry's BFE decides whether a futility crossing
                    ' stops a replicate.
                    Case 4

                        With looks(currentLook)
                            ' With AlternativeHypo 2, efficacy is above BE's upper bound and
                            ' futility below BFE's lower bound; otherwise the mirror applies.
                            If looks(0).AlternativeHypo = 2 Then
                                row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(look), boundScale), boundFormat)
                                row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.LoBndZ(look), boundScale), boundFormat)
                                If look > currentLook Then
                                    effCount = 0 : futEffCount = 0
                                    ' countMode 1: at each look a replicate counts as efficacy or,
                                    ' failing that, as futility, never both.
                                    If countMode = 1 Then
                                        For simIndex = 1 To simCount
                                            If stats(readScenario, look - currentLook, simIndex) > .BE.HiBndZ(look) Then
                                                effCount = effCount + 1
                                            ElseIf stats(readScenario, look - currentLook, simIndex) < .BFE.LoBndZ(look) Then
                                                futEffCount = futEffCount + 1
                                            End If
                                        Next
                                    Else
                                        ' Efficacy is checked first, so a replicate that stops for
                                        ' efficacy at this look is not also counted for futility
                                        ' at this look.
                                        For simIndex = 1 To simCount
                                            If stoppedE(simIndex) = 0 Then
                                                If stats(readScenario, look - currentLook, simIndex) > .BE.HiBndZ(look) Then effCount = effCount + 1 : stoppedE(simIndex) = 1
                                            End If

                                            ' With Binding 0, a futility crossing shares the
                                            ' stoppedE flag and removes the replicate from later
                                            ' efficacy counting. With any other Binding, every
                                            ' replicate below the bound is counted at each look
                                            ' without a flag, including replicates already stopped
                                            ' for efficacy, and it stays eligible for efficacy
                                            ' later.
                                            If looks(0).BFE.Binding = 0 Then
                                                If stoppedE(simIndex) = 0 Then
                                                    If stats(readScenario, look - currentLook, simIndex) < .BFE.LoBndZ(look) Then futEffCount = futEffCount + 1 : stoppedE(simIndex) = 1
                                                End If
                                            Else
                                                If stats(readScenario, look - currentLook, simIndex) < .BFE.LoBndZ(look) Then futEffCount = futEffCount + 1
                                            End If
                                        Next simIndex

                                    End If
                                    ' Both shares are over all simCount replicates; in the
                                    ' non-zero Binding case a replicate can add to futEffCount at
                                    ' several looks.
                                    probEff(look) = effCount / simCount
                                    probFutEff(look) = futEffCount / simCount
                                End If
                                ' Efficacy share in column 5 and futility share in column 7,
                                ' beside bounds in columns 4 and 6.
                                row(5) = FormatProbability(look, currentLook, probEff(look), probFormat)
                                row(7) = FormatProbability(look, currentLook, probFutEff(look), probFormat)
                            Else

                                ' Mirror: efficacy below BE's lower bound, futility above BFE's
                                ' upper bound.
                                row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(look), boundScale), boundFormat)
                                row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.HiBndZ(look), boundScale), boundFormat)
                                If look > currentLook Then
                                    effCount = 0 : futEffCount = 0
                                    If countMode = 1 Then
                                        For simIndex = 1 To simCount
                                            If stats(readScenario, look - currentLook, simIndex) < .BE.LoBndZ(look) Then
                                                effCount = effCount + 1
                                            ElseIf stats(readScenario, look - currentLook, simIndex) > .BFE.HiBndZ(look) Then
                                                futEffCount = futEffCount + 1
                                            End If
                                        Next simIndex
                                    Else
                                        For simIndex = 1 To simCount
                                            If stoppedE(simIndex) = 0 Then
                                                If stats(readScenario, look - currentLook, simIndex) < .BE.LoBndZ(look) Then effCount = effCount + 1 : stoppedE(simIndex) = 1
                                            End If

                                            ' Same Binding rule as the upper-side branch: with 0
                                            ' the futility crossing flags the replicate; otherwise
                                            ' it is only counted.
                                            If looks(0).BFE.Binding = 0 Then
                                                If stoppedE(simIndex) = 0 Then
                                                    If stats(readScenario, look - currentLook, simIndex) > .BFE.HiBndZ(look) Then futEffCount = futEffCount + 1 : stoppedE(simIndex) = 1
                                                End If
                                            Else
                                                If stats(readScenario, look - currentLook, simIndex) > .BFE.HiBndZ(look) Then futEffCount = futEffCount + 1
                                            End If
                                        Next simIndex

                                    End If
                                    probEff(look) = effCount / simCount
                                    probFutEff(look) = futEffCount / simCount
                                End If
                                row(5) = FormatProbability(look, currentLook, probEff(look), probFormat)
                                row(7) = FormatProbability(look, currentLook, probFutEff(look), probFormat)
                            End If
                            ' With Binding 0, futility stops end the trial, so their share joins
                            ' efficacy in weighting the sizes. With any other Binding, only
                            ' efficacy weights the sizes here.
                            If looks(0).BFE.Binding = 0 Then
                                expectedN1 = expectedN1 + .N1(look) * (probEff(look) + probFutEff(look)) : expectedN2 = expectedN2 + .N2(look) * (probEff(look) + probFutEff(look))
                            Else
                                expectedN1 = expectedN1 + .N1(look) * probEff(look) : expectedN2 = expectedN2 + .N2(look) * probEff(look)
                            End If
                            ' cumProb collects efficacy shares only, whatever the Binding, so the
                            ' futility share never shrinks the remainder charged at the last look.
                            cumProb = cumProb + probEff(look)
                            ' finalProb is the last look's efficacy share. The remainder 1 -
                            ' cumProb is charged the final sizes only when Binding is not 0.
                            ' Example: efficacy shares 0.2 and 0.3 with a final N1 of 100 add 50
                            ' to expectedN1. With Binding 0 nothing is added for replicates that
                            ' never stopped.
                            If look = lookCount Then
                                finalProb = probEff(look)
                                If looks(0).BFE.Binding <> 0 Then expectedN1 = expectedN1 + looks(currentLook).N1(lookCount) * (1.0# - cumProb) : expectedN2 = expectedN2 + looks(currentLook).N2(lookCount) * (1.0# - cumProb)
                            End If
                        End With

                    ' Four bounds: efficacy (BE), futility for efficacy (BFE), harm (BH) and
                    ' futility for harm (BFH). Design 5 is forced to AlternativeHypo 2 as design 2
                    ' is, and design 6 uses the stored value.
                    Case 5, 6

                        With looks(currentLook)
                            If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2
                            ' With AlternativeHypo 2, efficacy is above BE's upper bound and
                            ' futility for efficacy below BFE's lower bound, while harm is below
                            ' BH's lower bound and futility for harm above BFH's upper bound.
                            ' Bounds fill even columns 4 to 10, and shares fill odd columns 5 to
                            ' 11.
                            If looks(0).AlternativeHypo = 2 Then
                                row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(look), boundScale), boundFormat)
                                row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.LoBndZ(look), boundScale), boundFormat)
                                row(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.LoBndZ(look), boundScale), boundFormat)
                                row(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFH.HiBndZ(look), boundScale), boundFormat)
                                If look > currentLook Then
                                    effCount = 0 : futEffCount = 0 : harmCount = 0 : futHarmCount = 0
                                    ' countMode 1 treats the two pairs separately. Within a pair,
                                    ' a replicate counts for the outer bound or else for the
                                    ' futility bound. It can count in both pairs at one look, for
                                    ' example below BFE's lower bound and above BFH's upper bound
                                    ' at once.
                                    If countMode = 1 Then
                                        For simIndex = 1 To simCount
                                            If stats(readScenario, look - currentLook, simIndex) > .BE.HiBndZ(look) Then
                                                effCount = effCount + 1
                                            ElseIf stats(readScenario, look - currentLook, simIndex) < .BFE.LoBndZ(look) Then
                                                futEffCount = futEffCount + 1
                                            End If
                                            If stats(readScenario, look - currentLook, simIndex) < .BH.LoBndZ(look) Then
                                                harmCount = harmCount + 1
                                            ElseIf stats(readScenario, look - currentLook, simIndex) > .BFH.HiBndZ(look) Then
                                                futHarmCount = futHarmCount + 1
                                            End If
                                        Next simIndex
                                    Else
                                        ' First-stop mode uses the single stoppedE flag for every
                                        ' kind of stop. For each replicate it checks efficacy,
                                        ' then harm, then futility, skipping each step once the
                                        ' replicate is flagged. A replicate stopped for efficacy
                                        ' at this look is therefore never counted for harm or
                                        ' futility here.
                                        For simIndex = 1 To simCount
                                            If stoppedE(simIndex) = 0 Then
                                                If stats(readScenario, look - currentLook, simIndex) > .BE.HiBndZ(look) Then effCount = effCount + 1 : stoppedE(simIndex) = 1
                                            End If
                                            If stoppedE(simIndex) = 0 Then
                                                If stats(readScenario, look - currentLook, simIndex) < .BH.LoBndZ(look) Then harmCount = harmCount + 1 : stoppedE(simIndex) = 1
                                            End If

                                            If stoppedE(simIndex) = 0 Then
                                                ' The Binding pair picks the futility rule. With
                                                ' both 0, a replicate stops only in the band below
                                                ' BFE and above BFH, adding to both futility counts.
                                                ' With BFE 0 and BFH 1, that band stops it for
                                                ' futility for efficacy. Every replicate above BFH
                                                ' that reached this step is also counted for
                                                ' futility for harm, including one just stopped by
                                                ' the band. With BFE 1 and BFH 0, the roles swap.
                                                ' Any other pair, including both 1, counts each
                                                ' crossing and stops nothing.
                                                If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                                    ' VB's And evaluates both comparisons; a replicate
                                                    ' is flagged only when its statistic lies below
                                                    ' BFE's lower bound and above BFH's upper bound
                                                    ' together.
                                                    If stats(readScenario, look - currentLook, simIndex) < .BFE.LoBndZ(look) And stats(readScenario, look - currentLook, simIndex) > .BFH.HiBndZ(look) Then futEffCount = futEffCount + 1 : futHarmCount = futHarmCount + 1 : stoppedE(simIndex) = 1
                                                ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                                    If stats(readScenario, look - currentLook, simIndex) < .BFE.LoBndZ(look) And stats(readScenario, look - currentLook, simIndex) > .BFH.HiBndZ(look) Then futEffCount = futEffCount + 1 : stoppedE(simIndex) = 1
                                                    If stats(readScenario, look - currentLook, simIndex) > .BFH.HiBndZ(look) Then futHarmCount = futHarmCount + 1
                                                ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                                    ' futEffCount rises for every unflagged replicate
                                                    ' below BFE's bound, while only the band also flags
                                                    ' it and adds to futHarmCount.
                                                    If stats(readScenario, look - currentLook, simIndex) < .BFE.LoBndZ(look) Then futEffCount = futEffCount + 1
                                                    If stats(readScenario, look - currentLook, simIndex) < .BFE.LoBndZ(look) And stats(readScenario, look - currentLook, simIndex) > .BFH.HiBndZ(look) Then futHarmCount = futHarmCount + 1 : stoppedE(simIndex) = 1
                                                Else
                                                    ' No futility rule stops a replicate here, so it
                                                    ' stays unflagged and can be counted again at later
                                                    ' looks.
                                                    If stats(readScenario, look - currentLook, simIndex) < .BFE.LoBndZ(look) Then futEffCount = futEffCount + 1
                                                    If stats(readScenario, look - currentLook, simIndex) > .BFH.HiBndZ(look) Then futHarmCount = futHarmCount + 1
                                                End If
                                            End If
                                        Next simIndex
                                    End If

                                    ' All four shares are over all simCount replicates; with both
                                    ' Bindings 0, probFutEff and probFutHarm are equal because
                                    ' their counts rise together.
                                    probEff(look) = effCount / simCount
                                    probFutEff(look) = futEffCount / simCount
                                    probHarm(look) = harmCount / simCount
                                    probFutHarm(look) = futHarmCount / simCount

                                End If
                                ' Share columns 5, 7, 9 and 11 sit beside the bound columns 4, 6,
                                ' 8 and 10.
                                row(5) = FormatProbability(look, currentLook, probEff(look), probFormat)
                                row(7) = FormatProbability(look, currentLook, probFutEff(look), probFormat)
                                row(9) = FormatProbability(look, currentLook, probHarm(look), probFormat)
                                row(11) = FormatProbability(look, currentLook, probFutHarm(look), probFormat)
                            Else

                                ' Mirror: efficacy below BE's lower bound, futility for efficacy
                                ' above BFE's upper bound, harm above BH's upper bound, and
                                ' futility for harm below BFH's lower bound.
                                row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(look), boundScale), boundFormat)
                                row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.HiBndZ(look), boundScale), boundFormat)
                                row(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.HiBndZ(look), boundScale), boundFormat)
                                row(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFH.LoBndZ(look), boundScale), boundFormat)
                                If look > currentLook Then
                                    effCount = 0 : futEffCount = 0 : harmCount = 0 : futHarmCount = 0
                                    ' Same pairwise ElseIf rule as the upper-side branch, with
                                    ' every comparison reversed.
                                    If countMode = 1 Then
                                        For simIndex = 1 To simCount
                                            If stats(readScenario, look - currentLook, simIndex) < .BE.LoBndZ(look) Then
                                                effCount = effCount + 1
                                            ElseIf stats(readScenario, look - currentLook, simIndex) > .BFE.HiBndZ(look) Then
                                                futEffCount = futEffCount + 1
                                            End If
                                            If stats(readScenario, look - currentLook, simIndex) > .BH.HiBndZ(look) Then
                                                harmCount = harmCount + 1
                                            ElseIf stats(readScenario, look - currentLook, simIndex) < .BFH.LoBndZ(look) Then
                                                futHarmCount = futHarmCount + 1
                                            End If
                                        Next simIndex
                                    Else
                                        ' Same order and shared flag as the upper-side branch:
                                        ' efficacy, then harm, then the Binding-dependent futility
                                        ' rule, with the comparisons mirrored.
                                        For simIndex = 1 To simCount
                                            If stoppedE(simIndex) = 0 Then
                                                If stats(readScenario, look - currentLook, simIndex) < .BE.LoBndZ(look) Then effCount = effCount + 1 : stoppedE(simIndex) = 1
                                            End If
                                            If stoppedE(simIndex) = 0 Then
                                                If stats(readScenario, look - currentLook, simIndex) > .BH.HiBndZ(look) Then harmCount = harmCount + 1 : stoppedE(simIndex) = 1
                                            End If

                                            If stoppedE(simIndex) = 0 Then
                                                ' The band here is above BFE's upper bound and below
                                                ' BFH's lower bound; the four Binding cases match
                                                ' the upper-side branch.
                                                If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                                    If stats(readScenario, look - currentLook, simIndex) > .BFE.HiBndZ(look) And stats(readScenario, look - currentLook, simIndex) < .BFH.LoBndZ(look) Then futEffCount = futEffCount + 1 : futHarmCount = futHarmCount + 1 : stoppedE(simIndex) = 1
                                                ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                                    If stats(readScenario, look - currentLook, simIndex) > .BFE.HiBndZ(look) And stats(readScenario, look - currentLook, simIndex) < .BFH.LoBndZ(look) Then futEffCount = futEffCount + 1 : stoppedE(simIndex) = 1
                                                    If stats(readScenario, look - currentLook, simIndex) < .BFH.LoBndZ(look) Then futHarmCount = futHarmCount + 1
                                                ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                                    If stats(readScenario, look - currentLook, simIndex) > .BFE.HiBndZ(look) Then futEffCount = futEffCount + 1
                                                    If stats(readScenario, look - currentLook, simIndex) > .BFE.HiBndZ(look) And stats(readScenario, look - currentLook, simIndex) < .BFH.LoBndZ(look) Then futHarmCount = futHarmCount + 1 : stoppedE(simIndex) = 1
                                                Else
                                                    If stats(readScenario, look - currentLook, simIndex) > .BFE.HiBndZ(look) Then futEffCount = futEffCount + 1
                                                    If stats(readScenario, look - currentLook, simIndex) < .BFH.LoBndZ(look) Then futHarmCount = futHarmCount + 1
                                                End If
                                            End If
                                        Next simIndex
                                    End If

                                    probEff(look) = effCount / simCount
                                    probFutEff(look) = futEffCount / simCount
                                    probHarm(look) = harmCount / simCount
                                    probFutHarm(look) = futHarmCount / simCount
                                End If
                                row(5) = FormatProbability(look, currentLook, probEff(look), probFormat)
                                row(7) = FormatProbability(look, currentLook, probFutEff(look), probFormat)
                                row(9) = FormatProbability(look, currentLook, probHarm(look), probFormat)
                                row(11) = FormatProbability(look, currentLook, probFutHarm(look), probFormat)
                            End If
                            ' Efficacy and harm shares weight the sizes in every Binding case.
                            ' Futility for efficacy joins them when BFE's Binding is 0, futility
                            ' for harm when the pair is 1 and 0, and neither otherwise. With both
                            ' 0, futEffCount and futHarmCount count the same band stops, so adding
                            ' only one of them charges each stop once.
                            If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                expectedN1 = expectedN1 + .N1(look) * probEff(look) : expectedN2 = expectedN2 + .N2(look) * probEff(look) : expectedN1 = expectedN1 + .N1(look) * probFutEff(look) : expectedN2 = expectedN2 + .N2(look) * probFutEff(look) : expectedN1 = expectedN1 + .N1(look) * probHarm(look) : expectedN2 = expectedN2 + .N2(look) * probHarm(look)
                            ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                expectedN1 = expectedN1 + .N1(look) * probEff(look) : expectedN2 = expectedN2 + .N2(look) * probEff(look) : expectedN1 = expectedN1 + .N1(look) * probFutEff(look) : expectedN2 = expectedN2 + .N2(look) * probFutEff(look) : expectedN1 = expectedN1 + .N1(look) * probHarm(look) : expectedN2 = expectedN2 + .N2(look) * probHarm(look)
                            ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                expectedN1 = expectedN1 + .N1(look) * probEff(look) : expectedN2 = expectedN2 + .N2(look) * probEff(look) : expectedN1 = expectedN1 + .N1(look) * probFutHarm(look) : expectedN2 = expectedN2 + .N2(look) * probFutHarm(look) : expectedN1 = expectedN1 + .N1(look) * probHarm(look) : expectedN2 = expectedN2 + .N2(look) * probHarm(look)
                            Else
                                expectedN1 = expectedN1 + .N1(look) * probEff(look) : expectedN2 = expectedN2 + .N2(look) * probEff(look) : expectedN1 = expectedN1 + .N1(look) * probHarm(look) : expectedN2 = expectedN2 + .N2(look) * probHarm(look)
                            End If

                            ' cumProb collects efficacy and harm shares only; futility shares
                            ' never enter it.
                            cumProb = cumProb + (probEff(look) + probHarm(look))
                            ' finalProb is the last look's efficacy plus harm share. The remainder
                            ' 1 - cumProb is charged the final sizes only when the Binding pair is
                            ' none of 0/0, 0/1 and 1/0. The three empty branches add nothing for
                            ' replicates that never stopped.
                            If look = lookCount Then
                                finalProb = probEff(look) + probHarm(look)
                                If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                Else : expectedN1 = expectedN1 + looks(currentLook).N1(lookCount) * (1.0# - cumProb) : expectedN2 = expectedN2 + looks(currentLook).N2(lookCount) * (1.0# - cumProb)
                                End If
                            End If
                        End With

                    ' Same counting and weighting as design 4: an efficacy bound plus futility for
                    ' efficacy, with BFE's Binding deciding whether futility stops a replicate.
                    Case 7

                        With looks(currentLook)
                            ' Upper efficacy bound with futility below BFE's lower bound under
                            ' AlternativeHypo 2; otherwise the mirror.
                            If looks(0).AlternativeHypo = 2 Then
                                row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(look), boundScale), boundFormat)
                                row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.LoBndZ(look), boundScale), boundFormat)
                                If look > currentLook Then
                                    effCount = 0 : futEffCount = 0
                                    ' countMode 1 counts a replicate as efficacy or else futility
                                    ' at each look, never both.
                                    If countMode = 1 Then
                                        For simIndex = 1 To simCount
                                            If stats(readScenario, look - currentLook, simIndex) > .BE.HiBndZ(look) Then
                                                effCount = effCount + 1
                                            ElseIf stats(readScenario, look - currentLook, simIndex) < .BFE.LoBndZ(look) Then
                                                futEffCount = futEffCount + 1
                                            End If
                                        Next
                                    Else
                                        For simIndex = 1 To simCount
                                            If stoppedE(simIndex) = 0 Then
                                                If stats(readScenario, look - currentLook, simIndex) > .BE.HiBndZ(look) Then effCount = effCount + 1 : stoppedE(simIndex) = 1
                                            End If

                                            ' With Binding 0 a futility crossing flags the
                                            ' replicate through stoppedE; otherwise every
                                            ' replicate below the bound is counted at each look,
                                            ' already-stopped ones included.
                                            If looks(0).BFE.Binding = 0 Then
                                                If stoppedE(simIndex) = 0 Then
                                                    If stats(readScenario, look - currentLook, simIndex) < .BFE.LoBndZ(look) Then futEffCount = futEffCount + 1 : stoppedE(simIndex) = 1
                                                End If
                                            Else
                                                If stats(readScenario, look - currentLook, simIndex) < .BFE.LoBndZ(look) Then futEffCount = futEffCount + 1
                                            End If
                                        Next simIndex

                                    End If
                                    probEff(look) = effCount / simCount
                                    probFutEff(look) = futEffCount / simCount
                                End If
                                row(5) = FormatProbability(look, currentLook, probEff(look), probFormat)
                                row(7) = FormatProbability(look, currentLook, probFutEff(look), probFormat)
                            Else

                                ' Mirror: efficacy below BE's lower bound and futility above BFE's
                                ' upper bound.
                                row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(look), boundScale), boundFormat)
                                row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.HiBndZ(look), boundScale), boundFormat)
                                If look > currentLook Then
                                    effCount = 0 : futEffCount = 0
                                    If countMode = 1 Then
                                        For simIndex = 1 To simCount
                                            If stats(readScenario, look - currentLook, simIndex) < .BE.LoBndZ(look) Then
                                                effCount = effCount + 1
                                            ElseIf stats(readScenario, look - currentLook, simIndex) > .BFE.HiBndZ(look) Then
                                                futEffCount = futEffCount + 1
                                            End If
                                        Next simIndex
                                    Else
                                        For simIndex = 1 To simCount
                                            If stoppedE(simIndex) = 0 Then
                                                If stats(readScenario, look - currentLook, simIndex) < .BE.LoBndZ(look) Then effCount = effCount + 1 : stoppedE(simIndex) = 1
                                            End If

                                            ' Same Binding rule as above, with the futility
                                            ' comparison reversed.
                                            If looks(0).BFE.Binding = 0 Then
                                                If stoppedE(simIndex) = 0 Then
                                                    If stats(readScenario, look - currentLook, simIndex) > .BFE.HiBndZ(look) Then futEffCount = futEffCount + 1 : stoppedE(simIndex) = 1
                                                End If
                                            Else
                                                If stats(readScenario, look - currentLook, simIndex) > .BFE.HiBndZ(look) Then futEffCount = futEffCount + 1
                                            End If
                                        Next simIndex

                                    End If
                                    probEff(look) = effCount / simCount
                                    probFutEff(look) = futEffCount / simCount
                                End If
                                row(5) = FormatProbability(look, currentLook, probEff(look), probFormat)
                                row(7) = FormatProbability(look, currentLook, probFutEff(look), probFormat)
                            End If
                            ' With Binding 0 futility stops weight the sizes alongside efficacy;
                            ' with any other Binding only efficacy does.
                            If looks(0).BFE.Binding = 0 Then
                                expectedN1 = expectedN1 + .N1(look) * (probEff(look) + probFutEff(look)) : expectedN2 = expectedN2 + .N2(look) * (probEff(look) + probFutEff(look))
                            Else
                                expectedN1 = expectedN1 + .N1(look) * probEff(look) : expectedN2 = expectedN2 + .N2(look) * probEff(look)
                            End If
                            ' Only efficacy shares enter cumProb.
                            cumProb = cumProb + probEff(look)
                            ' finalProb is the last look's efficacy share. The remainder is
                            ' charged the final sizes only when Binding is not 0.
                            If look = lookCount Then
                                finalProb = probEff(look)
                                If looks(0).BFE.Binding <> 0 Then expectedN1 = expectedN1 + looks(currentLook).N1(lookCount) * (1.0# - cumProb) : expectedN2 = expectedN2 + looks(currentLook).N2(lookCount) * (1.0# - cumProb)
                            End If
                        End With

                    ' Same four-bound logic as designs 5 and 6; design 8 is forced to
                    ' AlternativeHypo 2 in the first look entry, and design 9 uses the stored
                    ' value.
                    Case 8, 9

                        With looks(currentLook)
                            If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2
                            ' Under AlternativeHypo 2 the bound sides match designs 5 and 6:
                            ' efficacy high, futility for efficacy low, harm low, futility for
                            ' harm high.
                            If looks(0).AlternativeHypo = 2 Then
                                row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(look), boundScale), boundFormat)
                                row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.LoBndZ(look), boundScale), boundFormat)
                                row(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.LoBndZ(look), boundScale), boundFormat)
                                row(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFH.HiBndZ(look), boundScale), boundFormat)
                                If look > currentLook Then
                                    effCount = 0 : futEffCount = 0 : harmCount = 0 : futHarmCount = 0
                                    ' Pairwise counting in countMode 1: efficacy or futility for
                                    ' efficacy, and separately harm or futility for harm, so one
                                    ' replicate can add to two counters at one look.
                                    If countMode = 1 Then
                                        For simIndex = 1 To simCount
                                            If stats(readScenario, look - currentLook, simIndex) > .BE.HiBndZ(look) Then
                                                effCount = effCount + 1
                                            ElseIf stats(readScenario, look - currentLook, simIndex) < .BFE.LoBndZ(look) Then
                                                futEffCount = futEffCount + 1
                                            End If
                                            If stats(readScenario, look - currentLook, simIndex) < .BH.LoBndZ(look) Then
                                                harmCount = harmCount + 1
                                            ElseIf stats(readScenario, look - currentLook, simIndex) > .BFH.HiBndZ(look) Then
                                                futHarmCount = futHarmCount + 1
                                            End If
                                        Next simIndex
                                    Else
                                        ' Single shared flag with efficacy checked first, then
                                        ' harm, then futility, so at most one stopping reason is
                                        ' recorded per replicate.
                                        For simIndex = 1 To simCount
                                            If stoppedE(simIndex) = 0 Then
                                                If stats(readScenario, look - currentLook, simIndex) > .BE.HiBndZ(look) Then effCount = effCount + 1 : stoppedE(simIndex) = 1
                                            End If
                                            If stoppedE(simIndex) = 0 Then
                                                If stats(readScenario, look - currentLook, simIndex) < .BH.LoBndZ(look) Then harmCount = harmCount + 1 : stoppedE(simIndex) = 1
                                            End If
                                            If stoppedE(simIndex) = 0 Then
                                                ' Binding pair rules as in designs 5 and 6: both 0
                                                ' stops only in the band, a mixed pair stops in the
                                                ' band for the side whose Binding is 0, and any
                                                ' other pair only counts.
                                                If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                                    If stats(readScenario, look - currentLook, simIndex) < .BFE.LoBndZ(look) And stats(readScenario, look - currentLook, simIndex) > .BFH.HiBndZ(look) Then futEffCount = futEffCount + 1 : futHarmCount = futHarmCount + 1 : stoppedE(simIndex) = 1
                                                ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                                    If stats(readScenario, look - currentLook, simIndex) < .BFE.LoBndZ(look) And stats(readScenario, look - currentLook, simIndex) > .BFH.HiBndZ(look) Then futEffCount = futEffCount + 1 : stoppedE(simIndex) = 1
                                                    If stats(readScenario, look - currentLook, simIndex) > .BFH.HiBndZ(look) Then futHarmCount = futHarmCount + 1
                                                ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                                    If stats(readScenario, look - currentLook, simIndex) < .BFE.LoBndZ(look) Then futEffCount = futEffCount + 1
                                                    If stats(readScenario, look - currentLook, simIndex) < .BFE.LoBndZ(look) And stats(readScenario, look - currentLook, simIndex) > .BFH.HiBndZ(look) Then futHarmCount = futHarmCount + 1 : stoppedE(simIndex) = 1
                                                Else
                                                    If stats(readScenario, look - currentLook, simIndex) < .BFE.LoBndZ(look) Then futEffCount = futEffCount + 1
                                                    If stats(readScenario, look - currentLook, simIndex) > .BFH.HiBndZ(look) Then futHarmCount = futHarmCount + 1
                                                End If
                                            End If
                                        Next simIndex
                                    End If

                                    ' Shares over all simCount replicates; reached looks keep
                                    ' zeros in all four arrays.
                                    probEff(look) = effCount / simCount
                                    probFutEff(look) = futEffCount / simCount
                                    probHarm(look) = harmCount / simCount
                                    probFutHarm(look) = futHarmCount / simCount
                                End If
                                row(5) = FormatProbability(look, currentLook, probEff(look), probFormat)
                                row(7) = FormatProbability(look, currentLook, probFutEff(look), probFormat)
                                row(9) = FormatProbability(look, currentLook, probHarm(look), probFormat)
                                row(11) = FormatProbability(look, currentLook, probFutHarm(look), probFormat)
                            Else

                                ' Mirror of the upper-side bounds for designs 8 and 9.
                                row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(look), boundScale), boundFormat)
                                row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.HiBndZ(look), boundScale), boundFormat)
                                row(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.HiBndZ(look), boundScale), boundFormat)
                                row(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFH.LoBndZ(look), boundScale), boundFormat)
                                If look > currentLook Then
                                    effCount = 0 : futEffCount = 0 : harmCount = 0 : futHarmCount = 0
                                    If countMode = 1 Then
                                        For simIndex = 1 To simCount
                                            If stats(readScenario, look - currentLook, simIndex) < .BE.LoBndZ(look) Then
                                                effCount = effCount + 1
                                            ElseIf stats(readScenario, look - currentLook, simIndex) > .BFE.HiBndZ(look) Then
                                                futEffCount = futEffCount + 1
                                            End If
                                            If stats(readScenario, look - currentLook, simIndex) > .BH.HiBndZ(look) Then
                                                harmCount = harmCount + 1
                                            ElseIf stats(readScenario, look - currentLook, simIndex) < .BFH.LoBndZ(look) Then
                                                futHarmCount = futHarmCount + 1
                                            End If
                                        Next simIndex
                                    Else
                                        ' Same shared-flag order as the upper-side branch with
                                        ' mirrored comparisons.
                                        For simIndex = 1 To simCount
                                            If stoppedE(simIndex) = 0 Then
                                                If stats(readScenario, look - currentLook, simIndex) < .BE.LoBndZ(look) Then effCount = effCount + 1 : stoppedE(simIndex) = 1
                                            End If
                                            If stoppedE(simIndex) = 0 Then
                                                If stats(readScenario, look - currentLook, simIndex) > .BH.HiBndZ(look) Then harmCount = harmCount + 1 : stoppedE(simIndex) = 1
                                            End If
                                            If stoppedE(simIndex) = 0 Then
                                                ' Band here is above BFE's upper bound and below
                                                ' BFH's lower bound, matching the mirrored branch of
                                                ' designs 5 and 6.
                                                If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                                    If stats(readScenario, look - currentLook, simIndex) > .BFE.HiBndZ(look) And stats(readScenario, look - currentLook, simIndex) < .BFH.LoBndZ(look) Then futEffCount = futEffCount + 1 : futHarmCount = futHarmCount + 1 : stoppedE(simIndex) = 1
                                                ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                                    If stats(readScenario, look - currentLook, simIndex) > .BFE.HiBndZ(look) And stats(readScenario, look - currentLook, simIndex) < .BFH.LoBndZ(look) Then futEffCount = futEffCount + 1 : stoppedE(simIndex) = 1
                                                    If stats(readScenario, look - currentLook, simIndex) < .BFH.LoBndZ(look) Then futHarmCount = futHarmCount + 1
                                                ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                                    If stats(readScenario, look - currentLook, simIndex) > .BFE.HiBndZ(look) Then futEffCount = futEffCount + 1
                                                    If stats(readScenario, look - currentLook, simIndex) > .BFE.HiBndZ(look) And stats(readScenario, look - currentLook, simIndex) < .BFH.LoBndZ(look) Then futHarmCount = futHarmCount + 1 : stoppedE(simIndex) = 1
                                                Else
                                                    If stats(readScenario, look - currentLook, simIndex) > .BFE.HiBndZ(look) Then futEffCount = futEffCount + 1
                                                    If stats(readScenario, look - currentLook, simIndex) < .BFH.LoBndZ(look) Then futHarmCount = futHarmCount + 1
                                                End If
                                            End If

                                        Next simIndex
                                    End If
                                    probEff(look) = effCount / simCount
                                    probFutEff(look) = futEffCount / simCount
                                    probHarm(look) = harmCount / simCount
                                    probFutHarm(look) = futHarmCount / simCount
                                End If
                                row(5) = FormatProbability(look, currentLook, probEff(look), probFormat)
                                row(7) = FormatProbability(look, currentLook, probFutEff(look), probFormat)
                                row(9) = FormatProbability(look, currentLook, probHarm(look), probFormat)
                                row(11) = FormatProbability(look, currentLook, probFutHarm(look), probFormat)
                            End If

                            ' Same size weighting as designs 5 and 6. Efficacy and harm always
                            ' count, and one futility share is added when the Binding pair is 0/0,
                            ' 0/1 or 1/0.
                            If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                expectedN1 = expectedN1 + .N1(look) * probEff(look) : expectedN2 = expectedN2 + .N2(look) * probEff(look) : expectedN1 = expectedN1 + .N1(look) * probFutEff(look) : expectedN2 = expectedN2 + .N2(look) * probFutEff(look) : expectedN1 = expectedN1 + .N1(look) * probHarm(look) : expectedN2 = expectedN2 + .N2(look) * probHarm(look)
                            ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                expectedN1 = expectedN1 + .N1(look) * probEff(look) : expectedN2 = expectedN2 + .N2(look) * probEff(look) : expectedN1 = expectedN1 + .N1(look) * probFutEff(look) : expectedN2 = expectedN2 + .N2(look) * probFutEff(look) : expectedN1 = expectedN1 + .N1(look) * probHarm(look) : expectedN2 = expectedN2 + .N2(look) * probHarm(look)
                            ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                expectedN1 = expectedN1 + .N1(look) * probEff(look) : expectedN2 = expectedN2 + .N2(look) * probEff(look) : expectedN1 = expectedN1 + .N1(look) * probFutHarm(look) : expectedN2 = expectedN2 + .N2(look) * probFutHarm(look) : expectedN1 = expectedN1 + .N1(look) * probHarm(look) : expectedN2 = expectedN2 + .N2(look) * probHarm(look)
                            Else
                                expectedN1 = expectedN1 + .N1(look) * probEff(look) : expectedN2 = expectedN2 + .N2(look) * probEff(look) : expectedN1 = expectedN1 + .N1(look) * probHarm(look) : expectedN2 = expectedN2 + .N2(look) * probHarm(look)
                            End If
                            ' cumProb again gathers efficacy and harm shares only.
                            cumProb = cumProb + (probEff(look) + probHarm(look))
                            ' finalProb is the last look's efficacy plus harm share. The final
                            ' sizes are charged for the remainder only outside the 0/0, 0/1 and
                            ' 1/0 Binding pairs.
                            If look = lookCount Then
                                finalProb = probEff(look) + probHarm(look)
                                If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                Else : expectedN1 = expectedN1 + looks(currentLook).N1(lookCount) * (1.0# - cumProb) : expectedN2 = expectedN2 + looks(currentLook).N2(lookCount) * (1.0# - cumProb)
                                End If
                            End If
                        End With

                End Select


                ' Copies all 21 cells into this look's table row, Nothing cells included, so every
                ' design yields rows of the same width.
                For col = 0 To 20
                    table(look, col) = row(col)
                Next col

            End With
        Next look

    End Sub

End Module
