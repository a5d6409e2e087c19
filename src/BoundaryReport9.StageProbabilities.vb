' Estimates by Monte Carlo how often the statistic crosses each bound at the looks after
' currentLook, and fills one report row per look. A single routine first simulates numSimulations
' samples and stores a statistic for every future look in simZ. It then walks the looks, picks the
' bound sets (BE, BH, BFE, BFH) by looks(0).GSDesign, and counts crossings either per look on its
' own or sequentially with stop flags. The counts become probabilities, which feed cumulativeProb,
' finalProb and the ByRef expected sample sizes. looks(0) holds the design-wide settings and
' looks(currentLook) holds the bounds and planned sizes; both are changed in place.
Partial Module BoundaryReport9

    ''' <summary>
    ''' Results come back through the ByRef arguments: reportRows is reallocated and filled, and
    ''' cumulativeProb and finalProb are overwritten. expectedN1 and expectedN2 are only added to
    ''' and are never reset here, so the caller must set their starting values (normally zero).
    ''' hypothesis picks the sampling parameter, marginalMode picks the counting scheme, and the
    ''' format strings control how each cell is rendered. Progress text goes to
    ''' panel.RichTextBox_Notes.
    ''' </summary>
    Private Sub ComputeStageProbabilities(ByRef hypothesis As Integer, ByRef currentLook As Integer, ByRef numLooks As Integer, ByRef looks() As DesignModel.LookType, ByRef reservedCount As Integer, ByRef cumulativeProb As Double, ByRef finalProb As Double, ByRef expectedN1 As Double, ByRef expectedN2 As Double, ByRef numSimulations As Integer, ByRef panel As Pass2023.PanelFrm, ByRef meanInfo As DesignModel.GSMeanType, ByRef marginalMode As Integer, ByRef boundOption As Double, ByRef probFormat As String, ByRef boundFormat As String, ByRef zFormat As String, ByRef nFormat As String, ByRef reportRows(,) As Object, ByRef rulers() As PanelObjects.RulerType, ByRef header As PanelObjects.HeType)
        ' The count variables are reset for each future look before the crossings are tallied.
        ' deltaRow selects which slice of simZ the counting loops read.
        Dim countE, countH, countFE, countFH, tableIndex, xIndex, deltaRow, deltaIndex, simIndex, subjectIndex, stageOffset As Integer
        Dim productValue As Object
        Dim simNumber, m1Count As Integer
        ' Each simulated sample is drawn at the size planned for the final look, so every future
        ' look, which uses a smaller or equal planned N1, can be served from the same draw.
        Dim n1Final As Integer = MathHelper.RoundSampleSize(looks(currentLook).N1(numLooks))
        Dim n1Stage, m2Count As Integer
        Dim n2Final As Integer = MathHelper.RoundSampleSize(looks(currentLook).N2(numLooks))
        ' m1Count sets the upper index of x1Values; with the 1-based loop below, element 0 stays
        ' at 0.
        m1Count = CInt(looks(currentLook).M1.N)
        m2Count = CInt(looks(currentLook).M2.N)
        Dim row() As Object
        Dim probE(), probH(), probFE() As Double
        ' simZ is indexed as (delta slot, stage offset after currentLook, simulation number);
        ' offset k stands for look currentLook + k.
        Dim simZ(,,) As Double
        ' There is one entry per simulation, set to 1 once that simulated trial has stopped at an
        ' earlier look. Later looks then skip it in the sequential counting scheme.
        Dim stoppedFlags() As Integer
        ' This is a second, independent stop register used only by the BH bound in designs 2 and
        ' 3. Stopping on BE there does not prevent a later BH crossing from being counted.
        Dim stoppedFlagsH() As Integer
        Dim extraFlags1() As Integer
        Dim extraFlags2() As Integer
        Dim x1Values(m1Count) As Double
        Dim group1Values() As Double
        Dim x2Values(m2Count) As Double
        Dim group2Values() As Double
        Dim probFH() As Double
        Dim zValue As Double
        Dim look As Integer
        Dim indent As String
        Dim col As Integer
        ' This copies X1 into a 1-based local array. When M1.N is 0 the loop body never runs.
        For xIndex = 1 To m1Count
            x1Values(xIndex) = looks(currentLook).X1(xIndex)
        Next xIndex

        ' When currentLook equals numLooks the stage dimension is 0. The stage loop below then
        ' never runs, and every future-look probability stays 0.
        ReDim simZ(looks(0).NumDels, numLooks - currentLook, numSimulations)
        ' Simulation always writes into delta slot 1. The counting loops read the same slot
        ' through deltaRow, so these two must stay equal.
        deltaIndex = 1
        For simNumber = 1 To numSimulations
            ' A progress note is written every 1000 simulations. With numSimulations = 2500, notes
            ' appear at 1000 and 2000 and none at the end.
            If simNumber Mod 1000 = 0 Then RtfFormatting.AppendText(panel.RichTextBox_Notes, StrDup(1, vbCrLf) & " Monte Carlo simulation " & simNumber.ToString & " of " & numSimulations.ToString & vbCrLf)
            ' The sample arrays are reallocated for every simulation, so each draw starts from
            ' zeroed arrays. Index 0 is never filled.
            ReDim group1Values(n1Final)
            ReDim group2Values(n2Final)

            For subjectIndex = 1 To n1Final

                ' hypothesis = 0 draws from a parameter built from the second Del moment shifted
                ' by NIM. Any other value uses Del(deltaIndex).M1 unchanged.
                If hypothesis = 0 Then
                    ' AlternativeHypo = 1 subtracts NIM and any other value adds it. For example,
                    ' with M2 = 1.5 and NIM = 0.5, the parameter is 1.0 under 1 and 2.0 otherwise.
                    ' This uses AlternativeHypo as it stood before designs 2, 5 and 8 overwrite it
                    ' further down.
                    If looks(0).AlternativeHypo = 1 Then
                        group1Values(subjectIndex) = MixtureSimulator.SampleChiSquared(looks(0).Del(deltaIndex).M2 - looks(0).NIM)
                    Else
                        group1Values(subjectIndex) = MixtureSimulator.SampleChiSquared(looks(0).Del(deltaIndex).M2 + looks(0).NIM)
                    End If
                Else
                    ' Every subject in the sample is drawn with the same parameter, so the
                    ' simulated groups are identically distributed within one run.
                    group1Values(subjectIndex) = MixtureSimulator.SampleChiSquared(looks(0).Del(deltaIndex).M1)
                End If
            Next subjectIndex
            ' Every future look receives a statistic from the same group1Values draw, with only
            ' the stage size changing. The looks of one simulated trial therefore share their
            ' underlying data.
            For stageOffset = 1 To numLooks - currentLook
                ' The planned size for the target look is rounded the same way as n1Final, so
                ' n1Stage never exceeds the array length when the plan increases toward the final
                ' look.
                n1Stage = MathHelper.RoundSampleSize(looks(currentLook).N1(currentLook + stageOffset))
                ' SimGen turns the stage-sized sample into the statistic that is compared against
                ' the Z bounds. It is given the design's Mean2Design, AlternativeHypo and NIM.
                zValue = DesignModel.SimGen(n1Stage, group1Values, looks(0).Mean2Design, looks(0).AlternativeHypo, looks(0).NIM)
                ' Stored by stage offset rather than look number; the counting loops recover the
                ' offset as look - currentLook.
                simZ(deltaIndex, stageOffset, simNumber) = zValue
            Next stageOffset
        Next simNumber

        ' Entry 0 of the current look's BE.LoSpentCum is set to 0 on the caller's looks array, so
        ' the change persists after this routine returns.
        looks(currentLook).BE.LoSpentCum(0) = 0
        productValue = MathHelper.LookRange(currentLook, numLooks - 1)
        tableIndex = 0
        ' deltaRow must equal the deltaIndex used during simulation. Any other slot of simZ holds
        ' only zeros.
        deltaRow = 1
        ' The stop registers are allocated, all zero, only when marginalMode is 0. The sequential
        ' counting branches, taken whenever marginalMode is not 1, read them, so those branches
        ' rely on this allocation.
        If marginalMode = 0 Then
            ReDim stoppedFlags(numSimulations)
            ReDim stoppedFlagsH(numSimulations)
            ReDim extraFlags1(numSimulations)
            ReDim extraFlags2(numSimulations)
        End If
        ' The probability arrays start at zero. Looks up to and including currentLook are never
        ' counted, so they keep 0 and add nothing to the expected sizes or to cumulativeProb.
        ReDim probE(numLooks), probH(numLooks), probFE(numLooks), probFH(numLooks)
        ' cumulativeProb is rebuilt from zero on every call, unlike expectedN1 and expectedN2,
        ' which keep whatever the caller passed in.
        cumulativeProb = 0
        ' The report grid is reallocated, which discards earlier contents. Row 0 is never written
        ' because looks start at 1, and each row has 21 columns.
        ReDim reportRows(numLooks, 20)
        ' Each pass builds one display row and, for future looks, converts simulation counts into
        ' that look's probabilities before copying the row into reportRows.
        For look = 1 To numLooks
            ReDim row(20)
            ' The two-space indent marks planned sizes for looks that are still ahead of
            ' currentLook.
            If look > currentLook Then indent = "  " Else indent = ""
            row(0) = look.ToString
            ' Planned sizes for every look come from the current look's plan, not from each look's
            ' own record, so a replan at currentLook is reflected for all rows.
            row(1) = indent & NumberFormatter.FormatValue(looks(currentLook).N1(look), nFormat)
            row(2) = indent & NumberFormatter.FormatValue(looks(currentLook).N2(look), nFormat)
            If look <= currentLook Then
                ' The observed statistic is shown only for looks already reached, and only when
                ' the current look's Z differs from -1.7E+308. Otherwise column 3 stays Nothing
                ' for every past row.
                If looks(currentLook).Z <> -1.7E+308 Then row(3) = NumberFormatter.FormatValue(looks(look).Z, zFormat)
            Else
                row(3) = ""
            End If
            ' GSDesign chooses which bound sets are displayed and counted. Columns 4/5 hold the BE
            ' bound and probability, 6/7 the second set, and 8 to 11 the third and fourth sets in
            ' the four-bound designs.
            Select Case looks(0).GSDesign
                Case 1
                    With looks(currentLook)
                        ' AlternativeHypo = 2 uses the upper BE bound and counts values above it.
                        ' Any other value uses the lower bound and counts values below it.
                        If looks(0).AlternativeHypo = 2 Then
                            row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(look), boundOption), boundFormat)
                            If look > currentLook Then
                                countE = 0

                                ' In marginal mode every simulation is tested at every future
                                ' look, so one simulated trial can count at several looks. The
                                ' per-look figures are then not first-crossing probabilities.
                                If marginalMode = 1 Then
                                    For simIndex = 1 To numSimulations
                                        If simZ(deltaRow, look - currentLook, simIndex) > .BE.HiBndZ(look) Then countE = countE + 1
                                    Next simIndex
                                Else
                                    ' In sequential mode a simulation is counted only at the first
                                    ' look where it crosses, and is then flagged so later looks
                                    ' skip it. For example, with 1000 runs, 200 crossing at look 2
                                    ' and 300 of the other 800 crossing at look 3, probE is 0.2
                                    ' and 0.3. In marginal mode, if the 200 also cross at look 3,
                                    ' probE(3) would be 0.5.
                                    For simIndex = 1 To numSimulations
                                        If stoppedFlags(simIndex) = 0 Then
                                            If simZ(deltaRow, look - currentLook, simIndex) > .BE.HiBndZ(look) Then
                                                countE = countE + 1
                                                stoppedFlags(simIndex) = 1
                                            End If
                                        End If
                                    Next simIndex
                                End If

                                ' Integer division with / yields a Double here. If numSimulations
                                ' is 0 the counts are 0 and the result is NaN.
                                probE(look) = countE / numSimulations
                            End If
                        Else
                            row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(look), boundOption), boundFormat)
                            If look > currentLook Then
                                countE = 0
                                If marginalMode = 1 Then
                                    For simIndex = 1 To numSimulations
                                        If simZ(deltaRow, look - currentLook, simIndex) < .BE.LoBndZ(look) Then countE = countE + 1
                                    Next simIndex
                                Else
                                    For simIndex = 1 To numSimulations
                                        If stoppedFlags(simIndex) = 0 Then
                                            If simZ(deltaRow, look - currentLook, simIndex) < .BE.LoBndZ(look) Then
                                                countE = countE + 1
                                                stoppedFlags(simIndex) = 1
                                            End If
                                        End If
                                    Next simIndex
                                End If
                                probE(look) = countE / numSimulations
                            End If
                        End If
                        ' FormatProbability receives both look numbers so it can treat past and
                        ' future rows differently.
                        row(5) = FormatProbability(look, currentLook, probE(look), probFormat)

                        ' Each look adds its planned size weighted by the chance of stopping
                        ' there. Trials that never stop are added once, at the final look.
                        expectedN1 += .N1(look) * probE(look)
                        expectedN2 += .N2(look) * probE(look)
                        cumulativeProb += probE(look)
                        ' At the last look the unstopped remainder is charged the final planned
                        ' size. Worked through with N1 of 50 at look 2 and 100 at look 3, and
                        ' probE of 0.2 and 0.3: 10 + 30 + 100 × 0.5 = 90. With no future looks,
                        ' every probE is 0 and the full N1(numLooks) is added.
                        If look = numLooks Then
                            finalProb = probE(look)
                            expectedN1 += looks(currentLook).N1(numLooks) * (1 - cumulativeProb)
                            expectedN2 += looks(currentLook).N2(numLooks) * (1 - cumulativeProb)
                        End If
                    End With

                Case 2, 3
                    With looks(currentLook)
                        ' Design 2 forces AlternativeHypo to 2 on the caller's looks(0). This
                        ' lasts beyond this call, but the sampling and SimGen calls above already
                        ' used the previous value.
                        If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2
                        ' With AlternativeHypo 2, BE is tested on its upper bound and BH on its
                        ' lower bound. The other branch mirrors both directions.
                        If looks(0).AlternativeHypo = 2 Then
                            row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(look), boundOption), boundFormat)
                            row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.LoBndZ(look), boundOption), boundFormat)
                            If look > currentLook Then
                                countE = 0 : countH = 0
                                ' The ElseIf makes BE and BH exclusive for one simulation at one
                                ' look. A value above BE.HiBndZ is never also counted for BH at
                                ' that look, even if the bounds overlap.
                                If marginalMode = 1 Then
                                    For simIndex = 1 To numSimulations
                                        If simZ(deltaRow, look - currentLook, simIndex) > .BE.HiBndZ(look) Then
                                            countE = countE + 1
                                        ElseIf simZ(deltaRow, look - currentLook, simIndex) < .BH.LoBndZ(look) Then
                                            countH = countH + 1
                                        End If
                                    Next simIndex
                                Else
                                    ' BE and BH each keep their own stop register. A simulation
                                    ' that stopped on BE at look 2 can still be counted on BH at
                                    ' look 3, and vice versa.
                                    For simIndex = 1 To numSimulations
                                        If stoppedFlags(simIndex) = 0 Then
                                            If simZ(deltaRow, look - currentLook, simIndex) > .BE.HiBndZ(look) Then
                                                countE = countE + 1
                                                stoppedFlags(simIndex) = 1
                                            End If
                                        End If
                                        If stoppedFlagsH(simIndex) = 0 Then
                                            If simZ(deltaRow, look - currentLook, simIndex) < .BH.LoBndZ(look) Then
                                                countH = countH + 1
                                                stoppedFlagsH(simIndex) = 1
                                            End If
                                        End If
                                    Next simIndex
                                End If
                                ' These are per-look rates over all simulations, not over the ones
                                ' still running, so sequential figures for different looks add
                                ' directly.
                                probE(look) = countE / numSimulations
                                probH(look) = countH / numSimulations
                            End If
                            row(5) = FormatProbability(look, currentLook, probE(look), probFormat)
                            row(7) = FormatProbability(look, currentLook, probH(look), probFormat)
                        Else
                            ' This is the mirrored direction: BE is tested below its lower bound
                            ' and BH above its upper bound.
                            row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(look), boundOption), boundFormat)
                            row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.HiBndZ(look), boundOption), boundFormat)
                            If look > currentLook Then
                                countE = 0 : countH = 0
                                ' The marginal test keeps the same priority as the upper-bound
                                ' case: a value below BE.LoBndZ is never also counted for BH.
                                If marginalMode = 1 Then
                                    For simIndex = 1 To numSimulations
                                        If simZ(deltaRow, look - currentLook, simIndex) < .BE.LoBndZ(look) Then
                                            countE = countE + 1
                                        ElseIf simZ(deltaRow, look - currentLook, simIndex) > .BH.HiBndZ(look) Then
                                            countH = countH + 1
                                        End If
                                    Next simIndex
                                Else
                                    ' The two stop registers work exactly as in the upper-bound
                                    ' branch, only with the comparisons reversed.
                                    For simIndex = 1 To numSimulations
                                        If stoppedFlags(simIndex) = 0 Then
                                            If simZ(deltaRow, look - currentLook, simIndex) < .BE.LoBndZ(look) Then
                                                countE = countE + 1
                                                stoppedFlags(simIndex) = 1
                                            End If
                                        End If
                                        If stoppedFlagsH(simIndex) = 0 Then
                                            If simZ(deltaRow, look - currentLook, simIndex) > .BH.HiBndZ(look) Then
                                                countH = countH + 1
                                                stoppedFlagsH(simIndex) = 1
                                            End If
                                        End If
                                    Next simIndex
                                End If
                                probE(look) = countE / numSimulations
                                probH(look) = countH / numSimulations
                            End If
                            row(5) = FormatProbability(look, currentLook, probE(look), probFormat)
                            row(7) = FormatProbability(look, currentLook, probH(look), probFormat)
                        End If
                        ' Both the BE and BH outcomes end the trial for expected-size purposes, so
                        ' their rates are added together before weighting by the planned sizes.
                        expectedN1 += .N1(look) * (probE(look) + probH(look))
                        expectedN2 += .N2(look) * (probE(look) + probH(look))
                        ' Because BE and BH are tracked separately, the summed rate can count one
                        ' simulation twice. This sum also drives the remainder charged at the
                        ' final look.
                        cumulativeProb += probE(look) + probH(look)
                        If look = numLooks Then
                            ' finalProb reports the combined BE and BH rate at the last look only.
                            finalProb = probE(look) + probH(look)
                            expectedN1 += looks(currentLook).N1(numLooks) * (1 - cumulativeProb)
                            expectedN2 += looks(currentLook).N2(numLooks) * (1 - cumulativeProb)
                        End If
                    End With

                ' This design adds the BFE bound opposite the BE bound. Whether a BFE crossing
                ' stops the simulated trial depends on looks(0).BFE.Binding.
                Case 4
                    With looks(currentLook)
                        If looks(0).AlternativeHypo = 2 Then
                            row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(look), boundOption), boundFormat)
                            row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.LoBndZ(look), boundOption), boundFormat)
                            If look > currentLook Then
                                countE = 0 : countFE = 0
                                ' In marginal mode, BE takes priority at each look, and BFE is
                                ' counted only for values that did not cross BE.
                                If marginalMode = 1 Then
                                    For simIndex = 1 To numSimulations
                                        If simZ(deltaRow, look - currentLook, simIndex) > .BE.HiBndZ(look) Then
                                            countE = countE + 1
                                        ElseIf simZ(deltaRow, look - currentLook, simIndex) < .BFE.LoBndZ(look) Then
                                            countFE = countFE + 1
                                        End If
                                    Next simIndex
                                Else
                                    For simIndex = 1 To numSimulations
                                        If stoppedFlags(simIndex) = 0 Then
                                            If simZ(deltaRow, look - currentLook, simIndex) > .BE.HiBndZ(look) Then
                                                countE = countE + 1
                                                stoppedFlags(simIndex) = 1
                                            End If
                                        End If
                                        ' With Binding = 0, a BFE crossing shares the BE stop
                                        ' register, so it counts only once and only for trials not
                                        ' yet stopped. Because BE is checked first within the same
                                        ' pass, a trial that crossed BE at this look is never
                                        ' counted for BFE.
                                        If looks(0).BFE.Binding = 0 Then
                                            If stoppedFlags(simIndex) = 0 Then
                                                If simZ(deltaRow, look - currentLook, simIndex) < .BFE.LoBndZ(look) Then
                                                    countFE = countFE + 1
                                                    stoppedFlags(simIndex) = 1
                                                End If
                                            End If
                                        ElseIf simZ(deltaRow, look - currentLook, simIndex) < .BFE.LoBndZ(look) Then
                                            ' With Binding not 0, every BFE crossing is counted at
                                            ' every look, even for trials already stopped by BE,
                                            ' and nothing is flagged.
                                            countFE = countFE + 1
                                        End If
                                    Next simIndex
                                End If
                                ' Both rates use all numSimulations as the denominator, whatever
                                ' the stop state.
                                probE(look) = countE / numSimulations
                                probFE(look) = countFE / numSimulations
                            End If
                            row(5) = FormatProbability(look, currentLook, probE(look), probFormat)
                            row(7) = FormatProbability(look, currentLook, probFE(look), probFormat)
                        Else
                            ' This is the mirrored direction: BE is tested below BE.LoBndZ and BFE
                            ' above BFE.HiBndZ, with the same Binding rules.
                            row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(look), boundOption), boundFormat)
                            row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.HiBndZ(look), boundOption), boundFormat)
                            If look > currentLook Then
                                countE = 0 : countFE = 0
                                If marginalMode = 1 Then
                                    For simIndex = 1 To numSimulations
                                        If simZ(deltaRow, look - currentLook, simIndex) < .BE.LoBndZ(look) Then
                                            countE = countE + 1
                                        ElseIf simZ(deltaRow, look - currentLook, simIndex) > .BFE.HiBndZ(look) Then
                                            countFE = countFE + 1
                                        End If
                                    Next simIndex
                                Else
                                    For simIndex = 1 To numSimulations
                                        If stoppedFlags(simIndex) = 0 Then
                                            If simZ(deltaRow, look - currentLook, simIndex) < .BE.LoBndZ(look) Then
                                                countE = countE + 1
                                                stoppedFlags(simIndex) = 1
                                            End If
                                        End If
                                        ' The Binding check mirrors the upper-bound branch. With
                                        ' Binding = 0 a BFE crossing flags the trial, and
                                        ' otherwise it is only counted.
                                        If looks(0).BFE.Binding = 0 Then
                                            If stoppedFlags(simIndex) = 0 Then
                                                If simZ(deltaRow, look - currentLook, simIndex) > .BFE.HiBndZ(look) Then
                                                    countFE = countFE + 1
                                                    stoppedFlags(simIndex) = 1
                                                End If
                                            End If
                                        ElseIf simZ(deltaRow, look - currentLook, simIndex) > .BFE.HiBndZ(look) Then
                                            countFE = countFE + 1
                                        End If
                                    Next simIndex
                                End If
                                probE(look) = countE / numSimulations
                                probFE(look) = countFE / numSimulations
                            End If
                            row(5) = FormatProbability(look, currentLook, probE(look), probFormat)
                            row(7) = FormatProbability(look, currentLook, probFE(look), probFormat)
                        End If
                        ' With Binding = 0 every counted BFE crossing ended a simulated trial, so
                        ' it is weighted by the planned size like a BE stop. Otherwise only BE
                        ' stops are charged.
                        If looks(0).BFE.Binding = 0 Then
                            expectedN1 += .N1(look) * (probE(look) + probFE(look))
                            expectedN2 += .N2(look) * (probE(look) + probFE(look))
                        Else
                            expectedN1 += .N1(look) * probE(look)
                            expectedN2 += .N2(look) * probE(look)
                        End If
                        ' Only BE crossings go into cumulativeProb, so the remainder at the final
                        ' look is one minus the BE rate alone.
                        cumulativeProb += probE(look)
                        If look = numLooks Then
                            finalProb = probE(look)
                            ' The remainder at the final size is added only when Binding is not 0.
                            ' With Binding = 0, trials that never stopped add nothing for the
                            ' final look.
                            If looks(0).BFE.Binding <> 0 Then
                                expectedN1 += looks(currentLook).N1(numLooks) * (1 - cumulativeProb)
                                expectedN2 += looks(currentLook).N2(numLooks) * (1 - cumulativeProb)
                            End If
                        End If
                    End With
                ' The four-bound designs add BFE and BFH alongside BE and BH, and all of them
                ' share one stop register in sequential mode.
                Case 5, 6
                    With looks(currentLook)
                        ' Design 5 forces AlternativeHypo to 2 on the caller's looks(0), just as
                        ' design 2 does in the earlier case.
                        If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2
                        If looks(0).AlternativeHypo = 2 Then
                            ' Column pairs are: 4/5 BE, 6/7 BFE, 8/9 BH, 10/11 BFH, each pair
                            ' holding a bound and its probability.
                            row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(look), boundOption), boundFormat)
                            row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.LoBndZ(look), boundOption), boundFormat)
                            row(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.LoBndZ(look), boundOption), boundFormat)
                            row(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFH.HiBndZ(look), boundOption), boundFormat)
                            If look > currentLook Then
                                countE = 0 : countFE = 0 : countH = 0 : countFH = 0
                                ' Marginal mode runs two independent exclusive tests, BE against
                                ' BFE and BH against BFH, so one value can count once in each pair
                                ' at the same look.
                                If marginalMode = 1 Then
                                    For simIndex = 1 To numSimulations
                                        If simZ(deltaRow, look - currentLook, simIndex) > .BE.HiBndZ(look) Then
                                            countE = countE + 1
                                        ElseIf simZ(deltaRow, look - currentLook, simIndex) < .BFE.LoBndZ(look) Then
                                            countFE = countFE + 1
                                        End If

                                        If simZ(deltaRow, look - currentLook, simIndex) < .BH.LoBndZ(look) Then
                                            countH = countH + 1
                                        ElseIf simZ(deltaRow, look - currentLook, simIndex) > .BFH.HiBndZ(look) Then
                                            countFH = countFH + 1
                                        End If
                                    Next simIndex
                                Else
                                    ' Sequential order matters. BE is tested first, then BH on
                                    ' trials BE did not stop, then the BFE/BFH rules on whatever
                                    ' is still running. The block for each trial is entered once
                                    ' per look.
                                    For simIndex = 1 To numSimulations
                                        If stoppedFlags(simIndex) = 0 Then
                                            If simZ(deltaRow, look - currentLook, simIndex) > .BE.HiBndZ(look) Then
                                                countE = countE + 1
                                                stoppedFlags(simIndex) = 1
                                            End If
                                        End If

                                        ' BH uses the shared stop register here, unlike designs 2
                                        ' and 3, so a trial stopped on BE is never counted for BH.
                                        If stoppedFlags(simIndex) = 0 Then
                                            If simZ(deltaRow, look - currentLook, simIndex) < .BH.LoBndZ(look) Then
                                                countH = countH + 1
                                                stoppedFlags(simIndex) = 1
                                            End If
                                        End If

                                        ' The BFE/BFH rules apply only to trials still running
                                        ' after the BE and BH tests at this look. Which counts
                                        ' stop the trial depends on the two Binding values.
                                        If stoppedFlags(simIndex) = 0 Then
                                            ' When both Binding values are 0, a trial counts for
                                            ' BFE and BFH together and stops only when z is below
                                            ' BFE.LoBndZ and above BFH.HiBndZ. For example, with
                                            ' BFE.LoBndZ 1.0 and BFH.HiBndZ -1.0, z = 0.3 counts
                                            ' both and stops, while z = 1.5 counts neither.
                                            If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                                If simZ(deltaRow, look - currentLook, simIndex) < .BFE.LoBndZ(look) And simZ(deltaRow, look - currentLook, simIndex) > .BFH.HiBndZ(look) Then
                                                    countFE = countFE + 1
                                                    countFH = countFH + 1
                                                    stoppedFlags(simIndex) = 1
                                                End If
                                            ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                                ' With BFE.Binding 0 and BFH.Binding 1, the joint
                                                ' band still stops the trial but counts only BFE.
                                                If simZ(deltaRow, look - currentLook, simIndex) < .BFE.LoBndZ(look) And simZ(deltaRow, look - currentLook, simIndex) > .BFH.HiBndZ(look) Then
                                                    countFE = countFE + 1
                                                    stoppedFlags(simIndex) = 1
                                                End If

                                                ' BFH is counted for any value above BFH.HiBndZ
                                                ' without stopping. That includes a trial that was
                                                ' just stopped by the joint band in this same pass.
                                                If simZ(deltaRow, look - currentLook, simIndex) > .BFH.HiBndZ(look) Then countFH = countFH + 1

                                            ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                                ' With BFE.Binding 1 and BFH.Binding 0, BFE is
                                                ' counted on its own condition without stopping,
                                                ' while the joint band counts BFH and stops.
                                                If simZ(deltaRow, look - currentLook, simIndex) < .BFE.LoBndZ(look) Then countFE = countFE + 1

                                                If simZ(deltaRow, look - currentLook, simIndex) < .BFE.LoBndZ(look) And simZ(deltaRow, look - currentLook, simIndex) > .BFH.HiBndZ(look) Then
                                                    countFH = countFH + 1
                                                    stoppedFlags(simIndex) = 1
                                                End If
                                            Else
                                                ' Any other Binding combination, including both
                                                ' equal to 1, counts BFE and BFH on their own
                                                ' conditions and stops nothing.
                                                If simZ(deltaRow, look - currentLook, simIndex) < .BFE.LoBndZ(look) Then countFE = countFE + 1
                                                If simZ(deltaRow, look - currentLook, simIndex) > .BFH.HiBndZ(look) Then countFH = countFH + 1
                                            End If
                                        End If
                                    Next
                                End If
                                ' Under the both-zero rule countFE always equals countFH, because
                                ' the two are only ever incremented together.
                                probE(look) = countE / numSimulations
                                probFE(look) = countFE / numSimulations
                                probH(look) = countH / numSimulations
                                probFH(look) = countFH / numSimulations
                            End If
                            row(5) = FormatProbability(look, currentLook, probE(look), probFormat)
                            row(7) = FormatProbability(look, currentLook, probFE(look), probFormat)
                            row(9) = FormatProbability(look, currentLook, probH(look), probFormat)
                            row(11) = FormatProbability(look, currentLook, probFH(look), probFormat)
                        Else
                            ' This is the mirrored direction: BE below its lower bound, BFE above
                            ' its upper bound, BH above its upper bound, and BFH below its lower
                            ' bound.
                            row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(look), boundOption), boundFormat)
                            row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.HiBndZ(look), boundOption), boundFormat)
                            row(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.HiBndZ(look), boundOption), boundFormat)
                            row(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFH.LoBndZ(look), boundOption), boundFormat)
                            If look > currentLook Then
                                countE = 0 : countFE = 0 : countH = 0 : countFH = 0
                                ' The marginal pairs mirror the upper-bound branch: BE has
                                ' priority over BFE, and BH has priority over BFH.
                                If marginalMode = 1 Then
                                    For simIndex = 1 To numSimulations
                                        If simZ(deltaRow, look - currentLook, simIndex) < .BE.LoBndZ(look) Then
                                            countE = countE + 1
                                        ElseIf simZ(deltaRow, look - currentLook, simIndex) > .BFE.HiBndZ(look) Then
                                            countFE = countFE + 1
                                        End If

                                        If simZ(deltaRow, look - currentLook, simIndex) > .BH.HiBndZ(look) Then
                                            countH = countH + 1
                                        ElseIf simZ(deltaRow, look - currentLook, simIndex) < .BFH.LoBndZ(look) Then
                                            countFH = countFH + 1
                                        End If
                                    Next simIndex
                                Else
                                    ' The sequential test order and the shared stop register are
                                    ' the same as in the upper-bound branch, with every comparison
                                    ' reversed.
                                    For simIndex = 1 To numSimulations
                                        If stoppedFlags(simIndex) = 0 Then
                                            If simZ(deltaRow, look - currentLook, simIndex) < .BE.LoBndZ(look) Then
                                                countE = countE + 1
                                                stoppedFlags(simIndex) = 1
                                            End If
                                        End If

                                        If stoppedFlags(simIndex) = 0 Then
                                            If simZ(deltaRow, look - currentLook, simIndex) > .BH.HiBndZ(look) Then
                                                countH = countH + 1
                                                stoppedFlags(simIndex) = 1
                                            End If
                                        End If

                                        If stoppedFlags(simIndex) = 0 Then
                                            ' With both Binding values 0, the joint band here is
                                            ' above BFE.HiBndZ and below BFH.LoBndZ. It counts
                                            ' both and stops the trial.
                                            If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                                If simZ(deltaRow, look - currentLook, simIndex) > .BFE.HiBndZ(look) And simZ(deltaRow, look - currentLook, simIndex) < .BFH.LoBndZ(look) Then
                                                    countFE = countFE + 1
                                                    countFH = countFH + 1
                                                    stoppedFlags(simIndex) = 1
                                                End If
                                            ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                                ' BFE.Binding 0 with BFH.Binding 1: the joint band
                                                ' stops the trial and counts BFE only.
                                                If simZ(deltaRow, look - currentLook, simIndex) > .BFE.HiBndZ(look) And simZ(deltaRow, look - currentLook, simIndex) < .BFH.LoBndZ(look) Then
                                                    countFE = countFE + 1
                                                    stoppedFlags(simIndex) = 1
                                                End If
                                                ' BFH is counted for every value below BFH.LoBndZ,
                                                ' even when the joint band just stopped the trial.
                                                If simZ(deltaRow, look - currentLook, simIndex) < .BFH.LoBndZ(look) Then countFH = countFH + 1

                                            ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                                ' BFE.Binding 1 with BFH.Binding 0: BFE is counted
                                                ' on its own, and the joint band counts BFH and
                                                ' stops the trial.
                                                If simZ(deltaRow, look - currentLook, simIndex) > .BFE.HiBndZ(look) Then countFE = countFE + 1
                                                If simZ(deltaRow, look - currentLook, simIndex) > .BFE.HiBndZ(look) And simZ(deltaRow, look - currentLook, simIndex) < .BFH.LoBndZ(look) Then
                                                    countFH = countFH + 1
                                                    stoppedFlags(simIndex) = 1
                                                End If
                                            Else
                                                ' Any remaining combination counts both sets
                                                ' independently and never sets the stop flag.
                                                If simZ(deltaRow, look - currentLook, simIndex) > .BFE.HiBndZ(look) Then countFE = countFE + 1
                                                If simZ(deltaRow, look - currentLook, simIndex) < .BFH.LoBndZ(look) Then countFH = countFH + 1
                                            End If
                                        End If
                                    Next
                                End If
                                ' All four rates share the same denominator, so the rates of the
                                ' stopping events can be summed into expected sizes.
                                probE(look) = countE / numSimulations
                                probFE(look) = countFE / numSimulations
                                probH(look) = countH / numSimulations
                                probFH(look) = countFH / numSimulations
                            End If
                            row(5) = FormatProbability(look, currentLook, probE(look), probFormat)
                            row(7) = FormatProbability(look, currentLook, probFE(look), probFormat)
                            row(9) = FormatProbability(look, currentLook, probH(look), probFormat)
                            row(11) = FormatProbability(look, currentLook, probFH(look), probFormat)
                        End If
                        ' Expected sizes charge each outcome that stopped a trial under the
                        ' Binding rules. With both values 0, BFE and BFH are counted together, so
                        ' adding probFE alone charges each joint stop once.
                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                            expectedN1 += .N1(look) * probE(look)
                            expectedN2 += .N2(look) * probE(look)

                            expectedN1 += .N1(look) * probFE(look)
                            expectedN2 += .N2(look) * probFE(look)

                            expectedN1 += .N1(look) * probH(look)
                            expectedN2 += .N2(look) * probH(look)
                        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                            ' With BFH.Binding 1, only the joint band (tracked by countFE) stops
                            ' trials, so probFE is charged and probFH is not.
                            expectedN1 += .N1(look) * probE(look)
                            expectedN2 += .N2(look) * probE(look)

                            expectedN1 += .N1(look) * probFE(look)
                            expectedN2 += .N2(look) * probFE(look)

                            expectedN1 += .N1(look) * probH(look)
                            expectedN2 += .N2(look) * probH(look)
                        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                            ' With BFE.Binding 1 and BFH.Binding 0, the stopping joint band is
                            ' tracked by countFH, so probFH is charged in place of probFE.
                            expectedN1 += .N1(look) * probE(look)
                            expectedN2 += .N2(look) * probE(look)

                            expectedN1 += .N1(look) * probFH(look)
                            expectedN2 += .N2(look) * probFH(look)

                            expectedN1 += .N1(look) * probH(look)
                            expectedN2 += .N2(look) * probH(look)
                        Else
                            ' When neither set stops trials, only the BE and BH stops are charged
                            ' here, and the unstopped share is charged at the final look below.
                            expectedN1 += .N1(look) * probE(look)
                            expectedN2 += .N2(look) * probE(look)
                            expectedN1 += .N1(look) * probH(look)
                            expectedN2 += .N2(look) * probH(look)
                        End If
                        ' cumulativeProb excludes BFE and BFH, so it holds only the BE and BH
                        ' stopping rates.
                        cumulativeProb += probE(look) + probH(look)
                        If look = numLooks Then
                            finalProb = probE(look) + probH(look)
                            ' In the three combinations where some BFE/BFH outcome stops trials,
                            ' no final-look remainder is added, so trials that never stopped
                            ' contribute nothing for the last look.
                            If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                            ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                            ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                            Else
                                ' Only when neither BFE nor BFH stops trials is the final planned
                                ' size charged for the share not stopped by BE or BH.
                                expectedN1 += looks(currentLook).N1(numLooks) * (1 - cumulativeProb)
                                expectedN2 += looks(currentLook).N2(numLooks) * (1 - cumulativeProb)
                            End If
                        End If
                    End With

                ' This design follows the same counting and expected-size rules as design 4: the
                ' BE bound paired with the BFE bound opposite it.
                Case 7
                    With looks(currentLook)
                        If looks(0).AlternativeHypo = 2 Then
                            row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(look), boundOption), boundFormat)
                            row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.LoBndZ(look), boundOption), boundFormat)
                            If look > currentLook Then
                                countE = 0 : countFE = 0
                                ' In marginal mode, each value counts for BE first and for BFE
                                ' only if it missed BE.
                                If marginalMode = 1 Then
                                    For simIndex = 1 To numSimulations
                                        If simZ(deltaRow, look - currentLook, simIndex) > .BE.HiBndZ(look) Then
                                            countE = countE + 1
                                        ElseIf simZ(deltaRow, look - currentLook, simIndex) < .BFE.LoBndZ(look) Then
                                            countFE = countFE + 1
                                        End If
                                    Next simIndex
                                Else
                                    For simIndex = 1 To numSimulations
                                        If stoppedFlags(simIndex) = 0 Then
                                            If simZ(deltaRow, look - currentLook, simIndex) > .BE.HiBndZ(look) Then
                                                countE = countE + 1
                                                stoppedFlags(simIndex) = 1
                                            End If
                                        End If
                                        ' With Binding = 0 a BFE crossing shares the BE stop
                                        ' register. With any other value it is counted at every
                                        ' look and never stops the trial.
                                        If looks(0).BFE.Binding = 0 Then
                                            If stoppedFlags(simIndex) = 0 Then
                                                If simZ(deltaRow, look - currentLook, simIndex) < .BFE.LoBndZ(look) Then
                                                    countFE = countFE + 1
                                                    stoppedFlags(simIndex) = 1
                                                End If
                                            End If
                                        ElseIf simZ(deltaRow, look - currentLook, simIndex) < .BFE.LoBndZ(look) Then
                                            countFE = countFE + 1
                                        End If
                                    Next simIndex
                                End If
                                probE(look) = countE / numSimulations
                                probFE(look) = countFE / numSimulations
                            End If
                            row(5) = FormatProbability(look, currentLook, probE(look), probFormat)
                            row(7) = FormatProbability(look, currentLook, probFE(look), probFormat)
                        Else
                            row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(look), boundOption), boundFormat)
                            row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.HiBndZ(look), boundOption), boundFormat)
                            If look > currentLook Then
                                countE = 0 : countFE = 0
                                If marginalMode = 1 Then
                                    For simIndex = 1 To numSimulations
                                        If simZ(deltaRow, look - currentLook, simIndex) < .BE.LoBndZ(look) Then
                                            countE = countE + 1
                                        ElseIf simZ(deltaRow, look - currentLook, simIndex) > .BFE.HiBndZ(look) Then
                                            countFE = countFE + 1
                                        End If
                                    Next simIndex
                                Else
                                    ' The mirrored sequential loop uses the same Binding split
                                    ' with the comparisons reversed.
                                    For simIndex = 1 To numSimulations
                                        If stoppedFlags(simIndex) = 0 Then
                                            If simZ(deltaRow, look - currentLook, simIndex) < .BE.LoBndZ(look) Then
                                                countE = countE + 1
                                                stoppedFlags(simIndex) = 1
                                            End If
                                        End If
                                        If looks(0).BFE.Binding = 0 Then
                                            If stoppedFlags(simIndex) = 0 Then
                                                If simZ(deltaRow, look - currentLook, simIndex) > .BFE.HiBndZ(look) Then
                                                    countFE = countFE + 1
                                                    stoppedFlags(simIndex) = 1
                                                End If
                                            End If
                                        ElseIf simZ(deltaRow, look - currentLook, simIndex) > .BFE.HiBndZ(look) Then
                                            countFE = countFE + 1
                                        End If
                                    Next simIndex
                                End If
                                probE(look) = countE / numSimulations
                                probFE(look) = countFE / numSimulations
                            End If
                            row(5) = FormatProbability(look, currentLook, probE(look), probFormat)
                            row(7) = FormatProbability(look, currentLook, probFE(look), probFormat)
                        End If
                        ' A BFE crossing is charged as a stop only when Binding is 0, matching the
                        ' stop flags set above.
                        If looks(0).BFE.Binding = 0 Then
                            expectedN1 += .N1(look) * (probE(look) + probFE(look))
                            expectedN2 += .N2(look) * (probE(look) + probFE(look))

                        Else
                            expectedN1 += .N1(look) * probE(look)
                            expectedN2 += .N2(look) * probE(look)
                        End If
                        ' Only BE crossings accumulate, so cumulativeProb and finalProb both
                        ' describe the BE bound alone.
                        cumulativeProb += probE(look)
                        If look = numLooks Then
                            finalProb = probE(look)
                            ' The remainder at the final planned size is added only when BFE
                            ' crossings do not stop trials.
                            If looks(0).BFE.Binding <> 0 Then
                                expectedN1 += looks(currentLook).N1(numLooks) * (1 - cumulativeProb)
                                expectedN2 += looks(currentLook).N2(numLooks) * (1 - cumulativeProb)
                            End If
                        End If
                    End With
                ' These designs repeat the four-bound rules of designs 5 and 6, with design 8
                ' forcing AlternativeHypo to 2.
                Case 8, 9
                    With looks(currentLook)
                        ' Like designs 2 and 5, this overwrites AlternativeHypo on the caller's
                        ' looks(0) after the simulations have already used the earlier value.
                        If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2
                        If looks(0).AlternativeHypo = 2 Then
                            row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(look), boundOption), boundFormat)
                            row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.LoBndZ(look), boundOption), boundFormat)
                            row(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.LoBndZ(look), boundOption), boundFormat)
                            row(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFH.HiBndZ(look), boundOption), boundFormat)
                            If look > currentLook Then
                                countE = 0 : countFE = 0 : countH = 0 : countFH = 0
                                ' Marginal mode again runs two independent exclusive pairs: BE
                                ' before BFE, and BH before BFH.
                                If marginalMode = 1 Then
                                    For simIndex = 1 To numSimulations
                                        If simZ(deltaRow, look - currentLook, simIndex) > .BE.HiBndZ(look) Then
                                            countE = countE + 1
                                        ElseIf simZ(deltaRow, look - currentLook, simIndex) < .BFE.LoBndZ(look) Then
                                            countFE = countFE + 1
                                        End If

                                        If simZ(deltaRow, look - currentLook, simIndex) < .BH.LoBndZ(look) Then
                                            countH = countH + 1
                                        ElseIf simZ(deltaRow, look - currentLook, simIndex) > .BFH.HiBndZ(look) Then
                                            countFH = countFH + 1
                                        End If
                                    Next simIndex
                                Else
                                    ' Sequential order: BE, then BH on trials still running, then
                                    ' the BFE/BFH rules, all through one shared stop register.
                                    For simIndex = 1 To numSimulations
                                        If stoppedFlags(simIndex) = 0 Then
                                            If simZ(deltaRow, look - currentLook, simIndex) > .BE.HiBndZ(look) Then
                                                countE = countE + 1
                                                stoppedFlags(simIndex) = 1
                                            End If
                                        End If

                                        If stoppedFlags(simIndex) = 0 Then
                                            If simZ(deltaRow, look - currentLook, simIndex) < .BH.LoBndZ(look) Then
                                                countH = countH + 1
                                                stoppedFlags(simIndex) = 1
                                            End If
                                        End If

                                        ' The Binding combinations decide which BFE/BFH outcomes
                                        ' stop a trial. The both-zero case requires the value to
                                        ' sit below BFE.LoBndZ and above BFH.HiBndZ at once.
                                        If stoppedFlags(simIndex) = 0 Then
                                            If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                                If simZ(deltaRow, look - currentLook, simIndex) < .BFE.LoBndZ(look) And simZ(deltaRow, look - currentLook, simIndex) > .BFH.HiBndZ(look) Then
                                                    countFE = countFE + 1
                                                    countFH = countFH + 1
                                                    stoppedFlags(simIndex) = 1
                                                End If
                                            ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                                If simZ(deltaRow, look - currentLook, simIndex) < .BFE.LoBndZ(look) And simZ(deltaRow, look - currentLook, simIndex) > .BFH.HiBndZ(look) Then
                                                    countFE = countFE + 1
                                                    stoppedFlags(simIndex) = 1
                                                End If
                                                ' BFH is counted here without stopping, including
                                                ' for a trial that the joint band flagged in this
                                                ' same pass.
                                                If simZ(deltaRow, look - currentLook, simIndex) > .BFH.HiBndZ(look) Then countFH = countFH + 1

                                            ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                                ' With BFE.Binding 1, BFE is counted on its own,
                                                ' while the joint band counts BFH and stops the
                                                ' trial.
                                                If simZ(deltaRow, look - currentLook, simIndex) < .BFE.LoBndZ(look) Then countFE = countFE + 1
                                                If simZ(deltaRow, look - currentLook, simIndex) < .BFE.LoBndZ(look) And simZ(deltaRow, look - currentLook, simIndex) > .BFH.HiBndZ(look) Then
                                                    countFH = countFH + 1
                                                    stoppedFlags(simIndex) = 1
                                                End If
                                            Else
                                                ' The fallback counts both sets freely, so a value
                                                ' can add to countFE and countFH at the same look.
                                                If simZ(deltaRow, look - currentLook, simIndex) < .BFE.LoBndZ(look) Then countFE = countFE + 1
                                                If simZ(deltaRow, look - currentLook, simIndex) > .BFH.HiBndZ(look) Then countFH = countFH + 1
                                            End If
                                        End If
                                    Next
                                End If
                                probE(look) = countE / numSimulations
                                probFE(look) = countFE / numSimulations
                                probH(look) = countH / numSimulations
                                probFH(look) = countFH / numSimulations
                            End If
                            row(5) = FormatProbability(look, currentLook, probE(look), probFormat)
                            row(7) = FormatProbability(look, currentLook, probFE(look), probFormat)
                            row(9) = FormatProbability(look, currentLook, probH(look), probFormat)
                            row(11) = FormatProbability(look, currentLook, probFH(look), probFormat)
                        Else
                            ' This is the mirrored direction for the four bounds, with the same
                            ' column layout.
                            row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(look), boundOption), boundFormat)
                            row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.HiBndZ(look), boundOption), boundFormat)
                            row(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.HiBndZ(look), boundOption), boundFormat)
                            row(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFH.LoBndZ(look), boundOption), boundFormat)
                            If look > currentLook Then
                                countE = 0 : countFE = 0 : countH = 0 : countFH = 0
                                If marginalMode = 1 Then
                                    For simIndex = 1 To numSimulations
                                        If simZ(deltaRow, look - currentLook, simIndex) < .BE.LoBndZ(look) Then
                                            countE = countE + 1
                                        ElseIf simZ(deltaRow, look - currentLook, simIndex) > .BFE.HiBndZ(look) Then
                                            countFE = countFE + 1
                                        End If

                                        If simZ(deltaRow, look - currentLook, simIndex) > .BH.HiBndZ(look) Then
                                            countH = countH + 1
                                        ElseIf simZ(deltaRow, look - currentLook, simIndex) < .BFH.LoBndZ(look) Then
                                            countFH = countFH + 1
                                        End If
                                    Next simIndex
                                Else
                                    ' The mirrored sequential loop keeps the same test order and
                                    ' stop rules, with every comparison reversed.
                                    For simIndex = 1 To numSimulations
                                        If stoppedFlags(simIndex) = 0 Then
                                            If simZ(deltaRow, look - currentLook, simIndex) < .BE.LoBndZ(look) Then
                                                countE = countE + 1
                                                stoppedFlags(simIndex) = 1
                                            End If
                                        End If

                                        If stoppedFlags(simIndex) = 0 Then
                                            If simZ(deltaRow, look - currentLook, simIndex) > .BH.HiBndZ(look) Then
                                                countH = countH + 1
                                                stoppedFlags(simIndex) = 1
                                            End If
                                        End If

                                        ' The mirrored joint band is above BFE.HiBndZ and below
                                        ' BFH.LoBndZ. It is tested only on trials still running
                                        ' after BE and BH.
                                        If stoppedFlags(simIndex) = 0 Then
                                            If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                                If simZ(deltaRow, look - currentLook, simIndex) > .BFE.HiBndZ(look) And simZ(deltaRow, look - currentLook, simIndex) < .BFH.LoBndZ(look) Then
                                                    countFE = countFE + 1
                                                    countFH = countFH + 1
                                                    stoppedFlags(simIndex) = 1
                                                End If
                                            ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                                If simZ(deltaRow, look - currentLook, simIndex) > .BFE.HiBndZ(look) And simZ(deltaRow, look - currentLook, simIndex) < .BFH.LoBndZ(look) Then
                                                    countFE = countFE + 1
                                                    stoppedFlags(simIndex) = 1
                                                End If
                                                If simZ(deltaRow, look - currentLook, simIndex) < .BFH.LoBndZ(look) Then countFH = countFH + 1

                                            ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                                If simZ(deltaRow, look - currentLook, simIndex) > .BFE.HiBndZ(look) Then countFE = countFE + 1
                                                If simZ(deltaRow, look - currentLook, simIndex) > .BFE.HiBndZ(look) And simZ(deltaRow, look - currentLook, simIndex) < .BFH.LoBndZ(look) Then
                                                    countFH = countFH + 1
                                                    stoppedFlags(simIndex) = 1
                                                End If
                                            Else
                                                If simZ(deltaRow, look - currentLook, simIndex) > .BFE.HiBndZ(look) Then countFE = countFE + 1
                                                If simZ(deltaRow, look - currentLook, simIndex) < .BFH.LoBndZ(look) Then countFH = countFH + 1
                                            End If
                                        End If
                                    Next
                                End If
                                probE(look) = countE / numSimulations
                                probFE(look) = countFE / numSimulations
                                probH(look) = countH / numSimulations
                                probFH(look) = countFH / numSimulations
                            End If
                            row(5) = FormatProbability(look, currentLook, probE(look), probFormat)
                            row(7) = FormatProbability(look, currentLook, probFE(look), probFormat)
                            row(9) = FormatProbability(look, currentLook, probH(look), probFormat)
                            row(11) = FormatProbability(look, currentLook, probFH(look), probFormat)
                        End If
                        ' The expected sizes follow the same choice as designs 5 and 6: charge
                        ' whichever BFE/BFH count tracks the stopping joint band, or neither when
                        ' nothing stops on them.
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
                        ' cumulativeProb holds only the BE and BH rates, so in the fallback case
                        ' the final-look remainder is one minus that sum.
                        cumulativeProb += probE(look) + probH(look)
                        If look = numLooks Then
                            finalProb = probE(look) + probH(look)
                            ' Exit Select leaves the design branch without adding a remainder.
                            ' Execution still continues to the row copy after the Select block, so
                            ' the report row is stored.
                            If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                Exit Select
                            ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                Exit Select
                            ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                Exit Select
                            Else
                                ' The final planned size is charged only when no BFE/BFH outcome
                                ' stops trials, the same rule as designs 5 and 6.
                                expectedN1 += looks(currentLook).N1(numLooks) * (1 - cumulativeProb)
                                expectedN2 += looks(currentLook).N2(numLooks) * (1 - cumulativeProb)
                            End If
                        End If
                    End With
            End Select
            ' Every row is copied into reportRows whatever the design. Columns a design does not
            ' fill, at most 12 through 20, stay Nothing.
            For col = 0 To 20
                reportRows(look, col) = row(col)
            Next col
        Next look

    End Sub

End Module
