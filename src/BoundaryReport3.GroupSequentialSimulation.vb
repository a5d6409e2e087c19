' Simulates the looks still to come in a two-group sequential design, starting from an interim
' look, and fills a report table with each stage's sizes, observed Z, boundaries and estimated
' boundary-crossing probabilities. RunGroupSequentialSimulation first draws one sample per
' replicate with MixtureSimulator.SampleChiSquared, under either the null or the alternative
' effect. It turns that sample into a test statistic for every future look and stores the results
' in a three-dimensional array. It then walks every look, formats the sizes and bounds, and, for
' looks after currentLook, counts the replicates whose statistic crosses each boundary. The counts
' become probabilities, which are also folded into the expected sample sizes and the cumulative
' and final crossing probabilities returned through ByRef arguments. The design code in
' looks(0).GSDesign chooses which of the efficacy, harm, futility and harm-futility boundaries are
' shown and counted.
Partial Module BoundaryReport3

    ''' <summary>
    ''' looks(0) supplies the design-wide settings: AlternativeHypo, GSDesign, Del, NIM,
    ''' Mean2Design, NumDels and the Binding flags. looks(currentLook) supplies the per-stage sizes
    ''' N1/N2, the observed Z and the boundary sets BE, BH, BFE and BFH. Results come back through
    ''' cumulativeProb, finalProb, expectedN1, expectedN2 and table. expectedN1 and expectedN2 are
    ''' only ever added to, so the caller must pass them in as zero to get a plain expectation. The
    ''' method also writes into looks: it sets BE.LoSpentCum(0), and for some designs it overwrites
    ''' looks(0).AlternativeHypo.
    ''' </summary>
    Private Sub RunGroupSequentialSimulation(ByRef hypothesis As Integer,
                                      ByRef currentLook As Integer,
                                      ByRef numLooks As Integer,
                                      ByRef looks() As DesignModel.LookType,
                                      ByRef designOption As Integer,
                                      ByRef cumulativeProb As Double,
                                      ByRef finalProb As Double,
                                      ByRef expectedN1 As Double,
                                      ByRef expectedN2 As Double,
                                      ByRef simulations As Integer,
                                      ByRef panel As Pass2023.PanelFrm,
                                      ByRef meanInfo As DesignModel.GSMeanType,
                                      ByRef boundaryMode As Integer,
                                      ByRef boundFactor As Double,
                                      ByRef probFormat As String,
                                      ByRef boundFormat As String,
                                      ByRef zFormat As String,
                                      ByRef nFormat As String,
                                      ByRef table(,) As Object,
                                      ByRef rulers() As PanelObjects.RulerType,
                                      ByRef header As PanelObjects.HeType)

        ' Holds a 0/1 flag per replicate, indexed 1..simulations, in sequential mode. Once a
        ' replicate is counted as stopped at some stage, the flag stays 1 for every later stage of
        ' the same call, so that replicate is not counted again by any check guarded on this
        ' array.
        Dim stoppedFlags() As Integer
        ' Holds a separate 0/1 stop flag per replicate, used only by designs 2 and 3. It lets a
        ' replicate that has already stopped for efficacy still be counted once for harm at a
        ' later stage, because the two flags are set independently.
        Dim harmFlags() As Integer
        Dim spareFlags1() As Integer
        Dim spareFlags2() As Integer
        ' Each count is set back to zero at the top of every future stage before that stage's
        ' replicates are scanned. The counts are then divided by simulations to give per-stage
        ' probabilities.
        Dim efficacyCount As Integer
        Dim harmCount As Integer
        Dim futilityCount As Integer
        Dim harmFutilityCount As Integer
        Dim unusedCount As Integer
        Dim meanIndex As Integer
        Dim deltaIndex As Integer
        Dim simDeltaIndex As Integer
        Dim sim As Integer
        Dim obs As Integer
        Dim futureStage As Integer
        Dim stageRange As Object
        Dim rep As Integer
        Dim count1 As Integer
        ' Rounds the planned group-1 size at the final look to an integer. This is the number of
        ' observations drawn per replicate, so every future look's statistic can be computed from
        ' a prefix-sized portion of the same draw.
        Dim n1Final As Integer = MathHelper.RoundToInteger(looks(currentLook).N1(numLooks))
        Dim n1Stage As Integer
        Dim count2 As Integer
        Dim n2Final As Integer = MathHelper.RoundToInteger(looks(currentLook).N2(numLooks))
        count1 = looks(currentLook).M1.N
        count2 = looks(currentLook).M2.N
        Dim row() As Object
        Dim efficacyProb() As Double
        Dim harmProb() As Double
        Dim futilityProb() As Double
        Dim harmFutilityProb() As Double
        Dim stats(,,) As Double
        Dim means1(count1) As Double
        Dim sample() As Double
        Dim means2(count2) As Double
        Dim sample2() As Double
        Dim stat As Double
        Dim col As Integer
        ' Copies the X1 values 1..count1 of the current look into means1. Slot 0 stays 0 because
        ' the loop starts at 1.
        For meanIndex = 1 To count1
            means1(meanIndex) = looks(currentLook).X1(meanIndex)
        Next
        ' The first index is the effect (delta) slot, the second is the future-stage offset
        ' 1..numLooks-currentLook, and the third is the replicate. For example, currentLook = 2,
        ' numLooks = 5 and simulations = 1000 give offsets 1..3 for stages 3, 4 and 5, each with
        ' 1000 statistics.
        ReDim stats(looks(0).NumDels, numLooks - currentLook, simulations)
        ' Only delta slot 1 is filled by the sampling loop. deltaIndex is later set to the same
        ' value so the counting loops read exactly the slot written here, and the two must be kept
        ' equal.
        simDeltaIndex = 1
        For rep = 1 To simulations
            ' Appends a progress note to the panel's notes box every 1000 replicates. With
            ' simulations = 2500 the note appears at replicates 1000 and 2000, and none appears at
            ' the end.
            If rep Mod 1000 = 0 Then
                RtfFormatting.AppendText(panel.RichTextBox_Notes, StringTable.GetResourceString(1943926) & rep.ToString & StringTable.GetResourceString(71072) & simulations.ToString & StringTable.GetResourceString(39297))
            End If
            ' Re-allocating each replicate gives a fresh zero-filled array, so no values carry
            ' over from the previous draw. Index 0 is never filled because the loop below starts
            ' at 1.
            ReDim sample(n1Final)
            ReDim sample2(n2Final)
            For obs = 1 To n1Final
                ' The hypothesis flag picks the parameter passed to the sampler. With 0 the
                ' parameter comes from the effect's M2 shifted by NIM; with any other value it is
                ' the effect's M1 unchanged.
                If hypothesis = 0 Then
                    ' AlternativeHypo 1 adds NIM to M2, and every other value subtracts it. The
                    ' value read here is the one passed in, because the forced assignment for
                    ' designs 2, 5 and 8 happens only later, in the reporting loop.
                    Select Case looks(0).AlternativeHypo
                        Case 1
                            sample(obs) = MixtureSimulator.SampleChiSquared(looks(0).Del(simDeltaIndex).M2 + looks(0).NIM)
                        Case Else
                            sample(obs) = MixtureSimulator.SampleChiSquared(looks(0).Del(simDeltaIndex).M2 - looks(0).NIM)
                    End Select
                Else
                    sample(obs) = MixtureSimulator.SampleChiSquared(looks(0).Del(simDeltaIndex).M1)
                End If
            Next
            ' The same sample array is reused for every future look of this replicate. Later-stage
            ' statistics therefore come from one simulated trial growing in size rather than from
            ' independent draws, which keeps the stages of a replicate correlated as the stop
            ' flags expect.
            For futureStage = 1 To numLooks - currentLook
                ' The stage size is rounded the same way as n1Final. The statistic for a look is
                ' therefore tied to that look's planned integer size, while the sample array
                ' itself always holds the final-look count.
                n1Stage = MathHelper.RoundToInteger(looks(currentLook).N1(currentLook + futureStage))
                stat = DesignModel.ComputeTestStatistic(n1Stage, sample, looks(0).Mean2Design, looks(0).AlternativeHypo, looks(0).NIM)
                ' Statistics are stored by offset from currentLook. Stage s is later read back at
                ' index s - currentLook, so stage 4 with currentLook = 2 lives at offset 2.
                stats(simDeltaIndex, futureStage, rep) = stat
            Next
        Next
        ' Resets the first entry of the current look's cumulative lower spending array in the
        ' caller's data before the table is built.
        looks(currentLook).BE.LoSpentCum(0) = 0
        stageRange = MathHelper.GetStageRange(currentLook, numLooks - 1)
        unusedCount = 0
        deltaIndex = 1
        ' The flag arrays are allocated only for boundaryMode 0. The sequential Else branches
        ' below index them, so those branches depend on this allocation having happened.
        If boundaryMode = 0 Then
            ReDim stoppedFlags(simulations)
            ReDim harmFlags(simulations)
            ReDim spareFlags1(simulations)
            ReDim spareFlags2(simulations)
        End If
        ' Fresh zero-filled arrays each call. Stages up to currentLook are never assigned, so they
        ' keep probability 0 and add nothing to the expected sizes or the cumulative probability.
        ReDim efficacyProb(numLooks)
        ReDim harmProb(numLooks)
        ReDim futilityProb(numLooks)
        ReDim harmFutilityProb(numLooks)
        ' cumulativeProb is reset here, while expectedN1 and expectedN2 are not. The expected
        ' sizes therefore build on whatever the caller passed in.
        cumulativeProb = 0
        ' Replaces the caller's table with rows 0..numLooks and columns 0..20. Row 0 is left empty
        ' because stages are written from 1.
        ReDim table(numLooks, 20)
        For stage As Integer = 1 To numLooks
            ' Each stage starts from a new blank row. Column 0 holds the stage, 1–2 the sizes, 3
            ' the Z, 4–5 the efficacy bound and probability, 6–7 the second bound and probability,
            ' 8–11 the harm pair and harm-futility pair, and 12–20 stay Nothing.
            ReDim row(20)
            Dim prefix As String
            With looks(currentLook)
                ' Stages after the current look receive the prefix from resource 81221 on their
                ' sizes. Observed stages show their sizes bare.
                If stage > currentLook Then
                    prefix = StringTable.GetResourceString(81221)
                Else
                    prefix = ""
                End If
                row(0) = stage.ToString
                ' Sizes are formatted from the unrounded N1/N2 values, while the simulation itself
                ' used rounded sizes.
                row(1) = prefix & NumberFormatter.FormatValue(.N1(stage), nFormat)
                row(2) = prefix & NumberFormatter.FormatValue(.N2(stage), nFormat)
                If stage <= currentLook Then
                    ' The Z column is filled only for observed stages whose current-look Z is not
                    ' the -1.7E+308 value the code treats as absent. Otherwise row(3) stays
                    ' Nothing for observed stages and is set to an empty string for future ones.
                    If .Z <> -1.7E+308 Then
                        row(3) = NumberFormatter.FormatValue(looks(stage).Z, zFormat)
                    End If
                Else
                    row(3) = ""
                End If
                ' GSDesign selects the boundary family. Design 1 has efficacy only, 2–3 efficacy
                ' plus harm, 4 and 7 efficacy plus futility, and 5–6 and 8–9 efficacy, futility,
                ' harm and harm futility. Any other value leaves columns 4 onward empty and
                ' changes no probability.
                Select Case looks(0).GSDesign
                    Case 1
                        With looks(currentLook)
                            ' AlternativeHypo 2 treats efficacy as an upward crossing of
                            ' BE.HiBndZ. Any other value treats it as a downward crossing of
                            ' BE.LoBndZ, and every later comparison in this case flips
                            ' accordingly.
                            If looks(0).AlternativeHypo = 2 Then
                                ' The displayed bound passes through FormatBound with boundFactor,
                                ' but the crossing tests below compare against the unscaled
                                ' HiBndZ. Changing boundFactor alters only the report text, not
                                ' the probabilities.
                                row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(stage), boundFactor), boundFormat)
                                If stage > currentLook Then
                                    efficacyCount = 0
                                    ' In boundaryMode 1 each stage is counted on its own: every
                                    ' replicate above the bound at this stage counts, whether or
                                    ' not it crossed at an earlier stage.
                                    If boundaryMode = 1 Then
                                        For sim = 1 To simulations
                                            If stats(deltaIndex, stage - currentLook, sim) > .BE.HiBndZ(stage) Then
                                                efficacyCount = efficacyCount + 1
                                            End If
                                        Next
                                    Else
                                        ' In sequential mode a replicate counts only the first
                                        ' time it crosses. For example, a replicate above the
                                        ' bound at both stages 3 and 4 adds to stage 3 only,
                                        ' because its flag is already 1 at stage 4.
                                        For sim = 1 To simulations
                                            If stoppedFlags(sim) = 0 Then
                                                If stats(deltaIndex, stage - currentLook, sim) > .BE.HiBndZ(stage) Then
                                                    efficacyCount = efficacyCount + 1
                                                    stoppedFlags(sim) = 1
                                                End If
                                            End If
                                        Next
                                    End If
                                    ' Integer divided by Integer with / yields a Double, so 250 of
                                    ' 1000 gives 0.25. With simulations = 0 the result would be
                                    ' NaN rather than an exception.
                                    efficacyProb(stage) = efficacyCount / simulations
                                End If
                            Else
                                row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(stage), boundFactor), boundFormat)
                                If stage > currentLook Then
                                    efficacyCount = 0
                                    If boundaryMode = 1 Then
                                        For sim = 1 To simulations
                                            If stats(deltaIndex, stage - currentLook, sim) < .BE.LoBndZ(stage) Then
                                                efficacyCount = efficacyCount + 1
                                            End If
                                        Next
                                    Else
                                        For sim = 1 To simulations
                                            If stoppedFlags(sim) = 0 Then
                                                If stats(deltaIndex, stage - currentLook, sim) < .BE.LoBndZ(stage) Then
                                                    efficacyCount = efficacyCount + 1
                                                    stoppedFlags(sim) = 1
                                                End If
                                            End If
                                        Next
                                    End If
                                    efficacyProb(stage) = efficacyCount / simulations
                                End If
                            End If
                            row(5) = FormatStageProbability(stage, currentLook, efficacyProb(stage), probFormat)
                            ' Each stage's size is weighted by the probability of stopping there.
                            ' Observed stages add 0 because their probabilities were never
                            ' assigned.
                            expectedN1 = expectedN1 + .N1(stage) * efficacyProb(stage)
                            expectedN2 = expectedN2 + .N2(stage) * efficacyProb(stage)
                            cumulativeProb = cumulativeProb + efficacyProb(stage)
                            ' At the last look, every replicate that never stopped runs to full
                            ' size. For example, with stage 3 at 0.2, stage 4 at 0.3, N1(3) = 60,
                            ' N1(4) = 80 and a starting value of 0, expectedN1 = 60·0.2 + 80·0.3 +
                            ' 80·(1 − 0.5) = 76.
                            If stage = numLooks Then
                                finalProb = efficacyProb(stage)
                                expectedN1 = expectedN1 + looks(currentLook).N1(numLooks) * (1 - cumulativeProb)
                                expectedN2 = expectedN2 + looks(currentLook).N2(numLooks) * (1 - cumulativeProb)
                            End If
                        End With
                    Case 2, 3
                        With looks(currentLook)
                            ' Design 2 forces the upper-efficacy direction by writing into
                            ' looks(0). The change persists for later stages of this loop and for
                            ' the caller after return.
                            If looks(0).GSDesign = 2 Then
                                looks(0).AlternativeHypo = 2
                            End If
                            If looks(0).AlternativeHypo = 2 Then
                                row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(stage), boundFactor), boundFormat)
                                row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.LoBndZ(stage), boundFactor), boundFormat)
                                If stage > currentLook Then
                                    ' Efficacy and harm counts restart at zero for each future
                                    ' stage.
                                    efficacyCount = 0 : harmCount = 0
                                    ' In boundaryMode 1 the ElseIf makes efficacy and harm
                                    ' exclusive within one stage. A replicate above the efficacy
                                    ' bound is never also counted as harm at that stage, but may
                                    ' be counted again at later stages.
                                    If boundaryMode = 1 Then
                                        For sim = 1 To simulations
                                            If stats(deltaIndex, stage - currentLook, sim) > .BE.HiBndZ(stage) Then
                                                efficacyCount = efficacyCount + 1
                                            ElseIf stats(deltaIndex, stage - currentLook, sim) < .BH.LoBndZ(stage) Then
                                                harmCount = harmCount + 1
                                            End If
                                        Next
                                    Else
                                        ' Efficacy and harm use separate flags in sequential mode.
                                        ' A replicate stops being counted for efficacy after its
                                        ' first efficacy crossing, and independently for harm
                                        ' after its first harm crossing.
                                        For sim = 1 To simulations
                                            If stoppedFlags(sim) = 0 Then
                                                If stats(deltaIndex, stage - currentLook, sim) > .BE.HiBndZ(stage) Then
                                                    efficacyCount = efficacyCount + 1 : stoppedFlags(sim) = 1
                                                End If
                                            End If
                                            If harmFlags(sim) = 0 Then
                                                If stats(deltaIndex, stage - currentLook, sim) < .BH.LoBndZ(stage) Then
                                                    harmCount = harmCount + 1 : harmFlags(sim) = 1
                                                End If
                                            End If
                                        Next
                                    End If
                                    efficacyProb(stage) = efficacyCount / simulations : harmProb(stage) = harmCount / simulations
                                End If
                                row(5) = FormatStageProbability(stage, currentLook, efficacyProb(stage), probFormat)
                                row(7) = FormatStageProbability(stage, currentLook, harmProb(stage), probFormat)
                            Else
                                ' Mirror of the upper-direction branch. Efficacy is below
                                ' BE.LoBndZ and harm is above BH.HiBndZ, with the same flag
                                ' handling.
                                row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(stage), boundFactor), boundFormat)
                                row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.HiBndZ(stage), boundFactor), boundFormat)
                                If stage > currentLook Then
                                    efficacyCount = 0 : harmCount = 0
                                    If boundaryMode = 1 Then
                                        For sim = 1 To simulations
                                            If stats(deltaIndex, stage - currentLook, sim) < .BE.LoBndZ(stage) Then
                                                efficacyCount = efficacyCount + 1
                                            ElseIf stats(deltaIndex, stage - currentLook, sim) > .BH.HiBndZ(stage) Then
                                                harmCount = harmCount + 1
                                            End If
                                        Next
                                    Else
                                        For sim = 1 To simulations
                                            If stoppedFlags(sim) = 0 Then
                                                If stats(deltaIndex, stage - currentLook, sim) < .BE.LoBndZ(stage) Then
                                                    efficacyCount = efficacyCount + 1 : stoppedFlags(sim) = 1
                                                End If
                                            End If
                                            If harmFlags(sim) = 0 Then
                                                If stats(deltaIndex, stage - currentLook, sim) > .BH.HiBndZ(stage) Then
                                                    harmCount = harmCount + 1 : harmFlags(sim) = 1
                                                End If
                                            End If
                                        Next
                                    End If
                                    efficacyProb(stage) = efficacyCount / simulations : harmProb(stage) = harmCount / simulations
                                End If
                                row(5) = FormatStageProbability(stage, currentLook, efficacyProb(stage), probFormat)
                                row(7) = FormatStageProbability(stage, currentLook, harmProb(stage), probFormat)
                            End If
                            ' Both efficacy and harm crossings count as stopping at this stage, so
                            ' their sum weights the stage size and feeds cumulativeProb. The
                            ' remainder 1 − cumulativeProb is charged the final-look size at the
                            ' last stage.
                            expectedN1 = expectedN1 + .N1(stage) * (efficacyProb(stage) + harmProb(stage))
                            expectedN2 = expectedN2 + .N2(stage) * (efficacyProb(stage) + harmProb(stage))
                            cumulativeProb = cumulativeProb + (efficacyProb(stage) + harmProb(stage))
                            If stage = numLooks Then
                                finalProb = efficacyProb(stage) + harmProb(stage)
                                expectedN1 = expectedN1 + looks(currentLook).N1(numLooks) * (1 - cumulativeProb)
                                expectedN2 = expectedN2 + looks(currentLook).N2(numLooks) * (1 - cumulativeProb)
                            End If
                        End With
                    ' Efficacy with a futility boundary BFE. BFE.Binding decides whether a
                    ' futility crossing removes the replicate from later counting.
                    Case 4
                        With looks(currentLook)
                            If looks(0).AlternativeHypo = 2 Then
                                row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(stage), boundFactor), boundFormat)
                                row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.LoBndZ(stage), boundFactor), boundFormat)
                                If stage > currentLook Then
                                    efficacyCount = 0 : futilityCount = 0
                                    If boundaryMode = 1 Then
                                        For sim = 1 To simulations
                                            If stats(deltaIndex, stage - currentLook, sim) > .BE.HiBndZ(stage) Then
                                                efficacyCount = efficacyCount + 1
                                            ElseIf stats(deltaIndex, stage - currentLook, sim) < .BFE.LoBndZ(stage) Then
                                                futilityCount = futilityCount + 1
                                            End If
                                        Next
                                    Else
                                        For sim = 1 To simulations
                                            If stoppedFlags(sim) = 0 Then
                                                If stats(deltaIndex, stage - currentLook, sim) > .BE.HiBndZ(stage) Then
                                                    efficacyCount = efficacyCount + 1 : stoppedFlags(sim) = 1
                                                End If
                                            End If
                                            ' With Binding 0, a futility crossing is checked only
                                            ' for replicates not already stopped, and it stops
                                            ' them. Efficacy is checked first, so a replicate
                                            ' crossing both at one stage is counted as efficacy.
                                            If looks(0).BFE.Binding = 0 Then
                                                If stoppedFlags(sim) = 0 Then
                                                    If stats(deltaIndex, stage - currentLook, sim) < .BFE.LoBndZ(stage) Then
                                                        futilityCount = futilityCount + 1 : stoppedFlags(sim) = 1
                                                    End If
                                                End If
                                            Else
                                                ' With any nonzero Binding, futility crossings are
                                                ' tallied without setting the flag. The replicate
                                                ' stays eligible for efficacy at later stages and
                                                ' can be counted for futility again.
                                                If stats(deltaIndex, stage - currentLook, sim) < .BFE.LoBndZ(stage) Then
                                                    futilityCount = futilityCount + 1
                                                End If
                                            End If
                                        Next
                                    End If
                                    efficacyProb(stage) = efficacyCount / simulations : futilityProb(stage) = futilityCount / simulations
                                End If
                                row(5) = FormatStageProbability(stage, currentLook, efficacyProb(stage), probFormat)
                                row(7) = FormatStageProbability(stage, currentLook, futilityProb(stage), probFormat)
                            Else
                                row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(stage), boundFactor), boundFormat)
                                row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.HiBndZ(stage), boundFactor), boundFormat)
                                If stage > currentLook Then
                                    efficacyCount = 0 : futilityCount = 0
                                    If boundaryMode = 1 Then
                                        For sim = 1 To simulations
                                            If stats(deltaIndex, stage - currentLook, sim) < .BE.LoBndZ(stage) Then
                                                efficacyCount = efficacyCount + 1
                                            ElseIf stats(deltaIndex, stage - currentLook, sim) > .BFE.HiBndZ(stage) Then
                                                futilityCount = futilityCount + 1
                                            End If
                                        Next
                                    Else
                                        For sim = 1 To simulations
                                            If stoppedFlags(sim) = 0 Then
                                                If stats(deltaIndex, stage - currentLook, sim) < .BE.LoBndZ(stage) Then
                                                    efficacyCount = efficacyCount + 1 : stoppedFlags(sim) = 1
                                                End If
                                            End If
                                            If looks(0).BFE.Binding = 0 Then
                                                If stoppedFlags(sim) = 0 Then
                                                    If stats(deltaIndex, stage - currentLook, sim) > .BFE.HiBndZ(stage) Then
                                                        futilityCount = futilityCount + 1 : stoppedFlags(sim) = 1
                                                    End If
                                                End If
                                            Else
                                                If stats(deltaIndex, stage - currentLook, sim) > .BFE.HiBndZ(stage) Then
                                                    futilityCount = futilityCount + 1
                                                End If
                                            End If
                                        Next
                                    End If
                                    efficacyProb(stage) = efficacyCount / simulations : futilityProb(stage) = futilityCount / simulations
                                End If
                                row(5) = FormatStageProbability(stage, currentLook, efficacyProb(stage), probFormat)
                                row(7) = FormatStageProbability(stage, currentLook, futilityProb(stage), probFormat)
                            End If
                            ' When futility stops replicates (Binding 0), the stage is weighted by
                            ' the efficacy plus futility probability. Otherwise only efficacy
                            ' stops contribute here.
                            If looks(0).BFE.Binding = 0 Then
                                expectedN1 = expectedN1 + .N1(stage) * (efficacyProb(stage) + futilityProb(stage))
                                expectedN2 = expectedN2 + .N2(stage) * (efficacyProb(stage) + futilityProb(stage))
                            Else
                                expectedN1 = expectedN1 + .N1(stage) * (efficacyProb(stage))
                                expectedN2 = expectedN2 + .N2(stage) * (efficacyProb(stage))
                            End If
                            ' Only efficacy feeds cumulativeProb in this design, even when
                            ' futility is binding, so finalProb and cumulativeProb report efficacy
                            ' alone.
                            cumulativeProb = cumulativeProb + efficacyProb(stage)
                            If stage = numLooks Then
                                finalProb = efficacyProb(stage)
                                ' The run-to-end term is added only when Binding is nonzero. With
                                ' Binding 0 the expected sizes consist solely of the per-stage
                                ' efficacy and futility weights.
                                If looks(0).BFE.Binding <> 0 Then
                                    expectedN1 = expectedN1 + looks(currentLook).N1(numLooks) * (1 - cumulativeProb)
                                    expectedN2 = expectedN2 + looks(currentLook).N2(numLooks) * (1 - cumulativeProb)
                                End If
                            End If
                        End With
                    ' Four-boundary designs: efficacy BE, futility BFE, harm BH and harm futility
                    ' BFH. Design 5 forces AlternativeHypo to 2 in the caller's looks(0), as
                    ' designs 2 and 8 do.
                    Case 5, 6
                        With looks(currentLook)
                            If looks(0).GSDesign = 5 Then
                                looks(0).AlternativeHypo = 2
                            End If
                            If looks(0).AlternativeHypo = 2 Then
                                row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(stage), boundFactor), boundFormat)
                                row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.LoBndZ(stage), boundFactor), boundFormat)
                                row(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.LoBndZ(stage), boundFactor), boundFormat)
                                row(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFH.HiBndZ(stage), boundFactor), boundFormat)
                                If stage > currentLook Then
                                    efficacyCount = 0 : futilityCount = 0 : harmCount = 0 : harmFutilityCount = 0
                                    ' In boundaryMode 1 two independent exclusive pairs are
                                    ' evaluated per replicate, efficacy-or-futility and
                                    ' harm-or-harm-futility. One replicate can therefore count in
                                    ' one member of each pair at the same stage.
                                    If boundaryMode = 1 Then
                                        For sim = 1 To simulations
                                            If stats(deltaIndex, stage - currentLook, sim) > .BE.HiBndZ(stage) Then
                                                efficacyCount = efficacyCount + 1
                                            ElseIf stats(deltaIndex, stage - currentLook, sim) < .BFE.LoBndZ(stage) Then
                                                futilityCount = futilityCount + 1
                                            End If
                                            If stats(deltaIndex, stage - currentLook, sim) < .BH.LoBndZ(stage) Then
                                                harmCount = harmCount + 1
                                            ElseIf stats(deltaIndex, stage - currentLook, sim) > .BFH.HiBndZ(stage) Then
                                                harmFutilityCount = harmFutilityCount + 1
                                            End If
                                        Next
                                    Else
                                        ' Sequential checks run in a fixed order: efficacy, then
                                        ' harm, then the futility rules. Each later check is
                                        ' skipped once the flag is set, so a replicate crossing
                                        ' efficacy and harm together counts only as efficacy.
                                        For sim = 1 To simulations
                                            If stoppedFlags(sim) = 0 Then
                                                If stats(deltaIndex, stage - currentLook, sim) > .BE.HiBndZ(stage) Then
                                                    efficacyCount = efficacyCount + 1 : stoppedFlags(sim) = 1
                                                End If
                                            End If
                                            If stoppedFlags(sim) = 0 Then
                                                If stats(deltaIndex, stage - currentLook, sim) < .BH.LoBndZ(stage) Then
                                                    harmCount = harmCount + 1 : stoppedFlags(sim) = 1
                                                End If
                                            End If
                                            If stoppedFlags(sim) = 0 Then
                                                ' With both futility bounds binding (0), a replicate
                                                ' stops only when it is inside both futility regions
                                                ' at once, below BFE.LoBndZ and above BFH.HiBndZ.
                                                ' That single event increments both futility counts.
                                                If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                                    If stats(deltaIndex, stage - currentLook, sim) < .BFE.LoBndZ(stage) And
                         stats(deltaIndex, stage - currentLook, sim) > .BFH.HiBndZ(stage) Then
                                                        futilityCount = futilityCount + 1 : harmFutilityCount = harmFutilityCount + 1 : stoppedFlags(sim) = 1
                                                    End If
                                                ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                                    If stats(deltaIndex, stage - currentLook, sim) < .BFE.LoBndZ(stage) And
                         stats(deltaIndex, stage - currentLook, sim) > .BFH.HiBndZ(stage) Then
                                                        futilityCount = futilityCount + 1 : stoppedFlags(sim) = 1
                                                    End If
                                                    If stats(deltaIndex, stage - currentLook, sim) > .BFH.HiBndZ(stage) Then
                                                        harmFutilityCount = harmFutilityCount + 1
                                                    End If
                                                ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                                    If stats(deltaIndex, stage - currentLook, sim) < .BFE.LoBndZ(stage) Then
                                                        futilityCount = futilityCount + 1
                                                    End If
                                                    If stats(deltaIndex, stage - currentLook, sim) < .BFE.LoBndZ(stage) And
                         stats(deltaIndex, stage - currentLook, sim) > .BFH.HiBndZ(stage) Then
                                                        harmFutilityCount = harmFutilityCount + 1 : stoppedFlags(sim) = 1
                                                    End If
                                                Else
                                                    ' Any other Binding combination tallies both
                                                    ' futility crossings independently and never stops a
                                                    ' replicate for futility. These replicates can still
                                                    ' stop later for efficacy or harm.
                                                    If stats(deltaIndex, stage - currentLook, sim) < .BFE.LoBndZ(stage) Then
                                                        futilityCount = futilityCount + 1
                                                    End If
                                                    If stats(deltaIndex, stage - currentLook, sim) > .BFH.HiBndZ(stage) Then
                                                        harmFutilityCount = harmFutilityCount + 1
                                                    End If
                                                End If
                                            End If
                                        Next
                                    End If
                                    ' All four stage probabilities share the same denominator,
                                    ' simulations.
                                    efficacyProb(stage) = efficacyCount / simulations : futilityProb(stage) = futilityCount / simulations : harmProb(stage) = harmCount / simulations : harmFutilityProb(stage) = harmFutilityCount / simulations
                                End If
                                row(5) = FormatStageProbability(stage, currentLook, efficacyProb(stage), probFormat)
                                row(7) = FormatStageProbability(stage, currentLook, futilityProb(stage), probFormat)
                                row(9) = FormatStageProbability(stage, currentLook, harmProb(stage), probFormat)
                                row(11) = FormatStageProbability(stage, currentLook, harmFutilityProb(stage), probFormat)
                            Else
                                ' Reversed direction: efficacy below BE.LoBndZ, futility above
                                ' BFE.HiBndZ, harm above BH.HiBndZ and harm futility below
                                ' BFH.LoBndZ. Every comparison below mirrors the upper-direction
                                ' branch.
                                row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(stage), boundFactor), boundFormat)
                                row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.HiBndZ(stage), boundFactor), boundFormat)
                                row(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.HiBndZ(stage), boundFactor), boundFormat)
                                row(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFH.LoBndZ(stage), boundFactor), boundFormat)
                                If stage > currentLook Then
                                    efficacyCount = 0 : futilityCount = 0 : harmCount = 0 : harmFutilityCount = 0
                                    If boundaryMode = 1 Then
                                        For sim = 1 To simulations
                                            If stats(deltaIndex, stage - currentLook, sim) < .BE.LoBndZ(stage) Then
                                                efficacyCount = efficacyCount + 1
                                            ElseIf stats(deltaIndex, stage - currentLook, sim) > .BFE.HiBndZ(stage) Then
                                                futilityCount = futilityCount + 1
                                            End If
                                            If stats(deltaIndex, stage - currentLook, sim) > .BH.HiBndZ(stage) Then
                                                harmCount = harmCount + 1
                                            ElseIf stats(deltaIndex, stage - currentLook, sim) < .BFH.LoBndZ(stage) Then
                                                harmFutilityCount = harmFutilityCount + 1
                                            End If
                                        Next
                                    Else
                                        For sim = 1 To simulations
                                            If stoppedFlags(sim) = 0 Then
                                                If stats(deltaIndex, stage - currentLook, sim) < .BE.LoBndZ(stage) Then
                                                    efficacyCount = efficacyCount + 1 : stoppedFlags(sim) = 1
                                                End If
                                            End If
                                            If stoppedFlags(sim) = 0 Then
                                                If stats(deltaIndex, stage - currentLook, sim) > .BH.HiBndZ(stage) Then
                                                    harmCount = harmCount + 1 : stoppedFlags(sim) = 1
                                                End If
                                            End If
                                            If stoppedFlags(sim) = 0 Then
                                                If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                                    ' Joint futility region for the reversed direction:
                                                    ' above BFE.HiBndZ and below BFH.LoBndZ. Both counts
                                                    ' advance and the replicate stops.
                                                    If stats(deltaIndex, stage - currentLook, sim) > .BFE.HiBndZ(stage) And
                         stats(deltaIndex, stage - currentLook, sim) < .BFH.LoBndZ(stage) Then
                                                        futilityCount = futilityCount + 1 : harmFutilityCount = harmFutilityCount + 1 : stoppedFlags(sim) = 1
                                                    End If
                                                ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                                    If stats(deltaIndex, stage - currentLook, sim) > .BFE.HiBndZ(stage) And
                         stats(deltaIndex, stage - currentLook, sim) < .BFH.LoBndZ(stage) Then
                                                        futilityCount = futilityCount + 1 : stoppedFlags(sim) = 1
                                                    End If
                                                    If stats(deltaIndex, stage - currentLook, sim) < .BFH.LoBndZ(stage) Then
                                                        harmFutilityCount = harmFutilityCount + 1
                                                    End If
                                                ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                                    If stats(deltaIndex, stage - currentLook, sim) > .BFE.HiBndZ(stage) Then
                                                        futilityCount = futilityCount + 1
                                                    End If
                                                    If stats(deltaIndex, stage - currentLook, sim) > .BFE.HiBndZ(stage) And
                         stats(deltaIndex, stage - currentLook, sim) < .BFH.LoBndZ(stage) Then
                                                        harmFutilityCount = harmFutilityCount + 1 : stoppedFlags(sim) = 1
                                                    End If
                                                Else
                                                    If stats(deltaIndex, stage - currentLook, sim) > .BFE.HiBndZ(stage) Then
                                                        futilityCount = futilityCount + 1
                                                    End If
                                                    If stats(deltaIndex, stage - currentLook, sim) < .BFH.LoBndZ(stage) Then
                                                        harmFutilityCount = harmFutilityCount + 1
                                                    End If
                                                End If
                                            End If
                                        Next
                                    End If
                                    efficacyProb(stage) = efficacyCount / simulations : futilityProb(stage) = futilityCount / simulations : harmProb(stage) = harmCount / simulations : harmFutilityProb(stage) = harmFutilityCount / simulations
                                End If
                                row(5) = FormatStageProbability(stage, currentLook, efficacyProb(stage), probFormat)
                                row(7) = FormatStageProbability(stage, currentLook, futilityProb(stage), probFormat)
                                row(9) = FormatStageProbability(stage, currentLook, harmProb(stage), probFormat)
                                row(11) = FormatStageProbability(stage, currentLook, harmFutilityProb(stage), probFormat)
                            End If
                            ' Stage weights depend on the Binding pair. With BFE binding 0 they
                            ' are efficacy + futility + harm. With only BFH binding 0 they are
                            ' efficacy + harm futility + harm. Otherwise they are efficacy + harm,
                            ' where harm is the probability recorded for this stage.
                            If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                expectedN1 = expectedN1 + .N1(stage) * (efficacyProb(stage)) : expectedN2 = expectedN2 + .N2(stage) * (efficacyProb(stage)) : expectedN1 = expectedN1 + .N1(stage) * (futilityProb(stage)) : expectedN2 = expectedN2 + .N2(stage) * (futilityProb(stage)) : expectedN1 = expectedN1 + .N1(stage) * (harmProb(stage)) : expectedN2 = expectedN2 + .N2(stage) * (harmProb(stage))
                            ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                expectedN1 = expectedN1 + .N1(stage) * (efficacyProb(stage)) : expectedN2 = expectedN2 + .N2(stage) * (efficacyProb(stage)) : expectedN1 = expectedN1 + .N1(stage) * (futilityProb(stage)) : expectedN2 = expectedN2 + .N2(stage) * (futilityProb(stage)) : expectedN1 = expectedN1 + .N1(stage) * (harmProb(stage)) : expectedN2 = expectedN2 + .N2(stage) * (harmProb(stage))
                            ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                expectedN1 = expectedN1 + .N1(stage) * (efficacyProb(stage)) : expectedN2 = expectedN2 + .N2(stage) * (efficacyProb(stage)) : expectedN1 = expectedN1 + .N1(stage) * (harmFutilityProb(stage)) : expectedN2 = expectedN2 + .N2(stage) * (harmFutilityProb(stage)) : expectedN1 = expectedN1 + .N1(stage) * (harmProb(stage)) : expectedN2 = expectedN2 + .N2(stage) * (harmProb(stage))
                            Else
                                expectedN1 = expectedN1 + .N1(stage) * (efficacyProb(stage)) : expectedN2 = expectedN2 + .N2(stage) * (efficacyProb(stage)) : expectedN1 = expectedN1 + .N1(stage) * (harmProb(stage)) : expectedN2 = expectedN2 + .N2(stage) * (harmProb(stage))
                            End If
                            ' cumulativeProb sums efficacy and harm only, whatever the Binding
                            ' values. Futility stops enter the expected sizes but not this total.
                            cumulativeProb = cumulativeProb + (efficacyProb(stage) + harmProb(stage))
                            If stage = numLooks Then
                                finalProb = efficacyProb(stage) + harmProb(stage)
                                ' The run-to-end term is added only in the last Binding
                                ' combination. In the three listed combinations the expected sizes
                                ' are left as the per-stage sums.
                                If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                    ' Do nothing
                                ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                    ' Do nothing
                                ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                    ' Do nothing
                                Else
                                    expectedN1 = expectedN1 + looks(currentLook).N1(numLooks) * (1 - cumulativeProb)
                                    expectedN2 = expectedN2 + looks(currentLook).N2(numLooks) * (1 - cumulativeProb)
                                End If
                            End If
                        End With
                    ' Same counting and expected-size rules as design 4, applied to the BE and BFE
                    ' bounds of the current look.
                    Case 7
                        With looks(currentLook)
                            If looks(0).AlternativeHypo = 2 Then
                                row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(stage), boundFactor), boundFormat)
                                row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.LoBndZ(stage), boundFactor), boundFormat)
                                If stage > currentLook Then
                                    efficacyCount = 0 : futilityCount = 0
                                    If boundaryMode = 1 Then
                                        For sim = 1 To simulations
                                            If stats(deltaIndex, stage - currentLook, sim) > .BE.HiBndZ(stage) Then
                                                efficacyCount = efficacyCount + 1
                                            ElseIf stats(deltaIndex, stage - currentLook, sim) < .BFE.LoBndZ(stage) Then
                                                futilityCount = futilityCount + 1
                                            End If
                                        Next
                                    Else
                                        For sim = 1 To simulations
                                            If stoppedFlags(sim) = 0 Then
                                                If stats(deltaIndex, stage - currentLook, sim) > .BE.HiBndZ(stage) Then
                                                    efficacyCount = efficacyCount + 1 : stoppedFlags(sim) = 1
                                                End If
                                            End If
                                            If looks(0).BFE.Binding = 0 Then
                                                If stoppedFlags(sim) = 0 Then
                                                    If stats(deltaIndex, stage - currentLook, sim) < .BFE.LoBndZ(stage) Then
                                                        futilityCount = futilityCount + 1 : stoppedFlags(sim) = 1
                                                    End If
                                                End If
                                            Else
                                                If stats(deltaIndex, stage - currentLook, sim) < .BFE.LoBndZ(stage) Then
                                                    futilityCount = futilityCount + 1
                                                End If
                                            End If
                                        Next
                                    End If
                                    efficacyProb(stage) = efficacyCount / simulations : futilityProb(stage) = futilityCount / simulations
                                End If
                                row(5) = FormatStageProbability(stage, currentLook, efficacyProb(stage), probFormat)
                                row(7) = FormatStageProbability(stage, currentLook, futilityProb(stage), probFormat)
                            Else
                                row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(stage), boundFactor), boundFormat)
                                row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.HiBndZ(stage), boundFactor), boundFormat)
                                If stage > currentLook Then
                                    efficacyCount = 0 : futilityCount = 0
                                    If boundaryMode = 1 Then
                                        For sim = 1 To simulations
                                            If stats(deltaIndex, stage - currentLook, sim) < .BE.LoBndZ(stage) Then
                                                efficacyCount = efficacyCount + 1
                                            ElseIf stats(deltaIndex, stage - currentLook, sim) > .BFE.HiBndZ(stage) Then
                                                futilityCount = futilityCount + 1
                                            End If
                                        Next
                                    Else
                                        For sim = 1 To simulations
                                            If stoppedFlags(sim) = 0 Then
                                                If stats(deltaIndex, stage - currentLook, sim) < .BE.LoBndZ(stage) Then
                                                    efficacyCount = efficacyCount + 1 : stoppedFlags(sim) = 1
                                                End If
                                            End If
                                            If looks(0).BFE.Binding = 0 Then
                                                If stoppedFlags(sim) = 0 Then
                                                    If stats(deltaIndex, stage - currentLook, sim) > .BFE.HiBndZ(stage) Then
                                                        futilityCount = futilityCount + 1 : stoppedFlags(sim) = 1
                                                    End If
                                                End If
                                            Else
                                                If stats(deltaIndex, stage - currentLook, sim) > .BFE.HiBndZ(stage) Then
                                                    futilityCount = futilityCount + 1
                                                End If
                                            End If
                                        Next
                                    End If
                                    efficacyProb(stage) = efficacyCount / simulations : futilityProb(stage) = futilityCount / simulations
                                End If
                                row(5) = FormatStageProbability(stage, currentLook, efficacyProb(stage), probFormat)
                                row(7) = FormatStageProbability(stage, currentLook, futilityProb(stage), probFormat)
                            End If
                            If looks(0).BFE.Binding = 0 Then
                                expectedN1 = expectedN1 + .N1(stage) * (efficacyProb(stage) + futilityProb(stage))
                                expectedN2 = expectedN2 + .N2(stage) * (efficacyProb(stage) + futilityProb(stage))
                            Else
                                expectedN1 = expectedN1 + .N1(stage) * (efficacyProb(stage))
                                expectedN2 = expectedN2 + .N2(stage) * (efficacyProb(stage))
                            End If
                            cumulativeProb = cumulativeProb + efficacyProb(stage)
                            If stage = numLooks Then
                                finalProb = efficacyProb(stage)
                                If looks(0).BFE.Binding <> 0 Then
                                    expectedN1 = expectedN1 + looks(currentLook).N1(numLooks) * (1 - cumulativeProb)
                                    expectedN2 = expectedN2 + looks(currentLook).N2(numLooks) * (1 - cumulativeProb)
                                End If
                            End If
                        End With
                    ' Same four-boundary logic as designs 5 and 6. Design 8 forces AlternativeHypo
                    ' to 2 in looks(0) for the rest of the loop and for the caller.
                    Case 8, 9
                        With looks(currentLook)
                            If looks(0).GSDesign = 8 Then
                                looks(0).AlternativeHypo = 2
                            End If
                            If looks(0).AlternativeHypo = 2 Then
                                row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(stage), boundFactor), boundFormat)
                                row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.LoBndZ(stage), boundFactor), boundFormat)
                                row(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.LoBndZ(stage), boundFactor), boundFormat)
                                row(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFH.HiBndZ(stage), boundFactor), boundFormat)
                                If stage > currentLook Then
                                    efficacyCount = 0 : futilityCount = 0 : harmCount = 0 : harmFutilityCount = 0
                                    If boundaryMode = 1 Then
                                        For sim = 1 To simulations
                                            If stats(deltaIndex, stage - currentLook, sim) > .BE.HiBndZ(stage) Then
                                                efficacyCount = efficacyCount + 1
                                            ElseIf stats(deltaIndex, stage - currentLook, sim) < .BFE.LoBndZ(stage) Then
                                                futilityCount = futilityCount + 1
                                            End If
                                            If stats(deltaIndex, stage - currentLook, sim) < .BH.LoBndZ(stage) Then
                                                harmCount = harmCount + 1
                                            ElseIf stats(deltaIndex, stage - currentLook, sim) > .BFH.HiBndZ(stage) Then
                                                harmFutilityCount = harmFutilityCount + 1
                                            End If
                                        Next
                                    Else
                                        For sim = 1 To simulations
                                            If stoppedFlags(sim) = 0 Then
                                                If stats(deltaIndex, stage - currentLook, sim) > .BE.HiBndZ(stage) Then
                                                    efficacyCount = efficacyCount + 1 : stoppedFlags(sim) = 1
                                                End If
                                            End If
                                            If stoppedFlags(sim) = 0 Then
                                                If stats(deltaIndex, stage - currentLook, sim) < .BH.LoBndZ(stage) Then
                                                    harmCount = harmCount + 1 : stoppedFlags(sim) = 1
                                                End If
                                            End If
                                            ' The futility rules apply only to replicates that
                                            ' have not stopped for efficacy or harm, whether at
                                            ' this stage or at an earlier one.
                                            If stoppedFlags(sim) = 0 Then
                                                If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                                    If stats(deltaIndex, stage - currentLook, sim) < .BFE.LoBndZ(stage) And
                         stats(deltaIndex, stage - currentLook, sim) > .BFH.HiBndZ(stage) Then
                                                        futilityCount = futilityCount + 1 : harmFutilityCount = harmFutilityCount + 1 : stoppedFlags(sim) = 1
                                                    End If
                                                ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                                    If stats(deltaIndex, stage - currentLook, sim) < .BFE.LoBndZ(stage) And
                         stats(deltaIndex, stage - currentLook, sim) > .BFH.HiBndZ(stage) Then
                                                        futilityCount = futilityCount + 1 : stoppedFlags(sim) = 1
                                                    End If
                                                    If stats(deltaIndex, stage - currentLook, sim) > .BFH.HiBndZ(stage) Then
                                                        harmFutilityCount = harmFutilityCount + 1
                                                    End If
                                                ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                                    If stats(deltaIndex, stage - currentLook, sim) < .BFE.LoBndZ(stage) Then
                                                        futilityCount = futilityCount + 1
                                                    End If
                                                    If stats(deltaIndex, stage - currentLook, sim) < .BFE.LoBndZ(stage) And
                         stats(deltaIndex, stage - currentLook, sim) > .BFH.HiBndZ(stage) Then
                                                        harmFutilityCount = harmFutilityCount + 1 : stoppedFlags(sim) = 1
                                                    End If
                                                Else
                                                    If stats(deltaIndex, stage - currentLook, sim) < .BFE.LoBndZ(stage) Then
                                                        futilityCount = futilityCount + 1
                                                    End If
                                                    If stats(deltaIndex, stage - currentLook, sim) > .BFH.HiBndZ(stage) Then
                                                        harmFutilityCount = harmFutilityCount + 1
                                                    End If
                                                End If
                                            End If
                                        Next
                                    End If
                                    efficacyProb(stage) = efficacyCount / simulations : futilityProb(stage) = futilityCount / simulations : harmProb(stage) = harmCount / simulations : harmFutilityProb(stage) = harmFutilityCount / simulations
                                End If
                                row(5) = FormatStageProbability(stage, currentLook, efficacyProb(stage), probFormat)
                                row(7) = FormatStageProbability(stage, currentLook, futilityProb(stage), probFormat)
                                row(9) = FormatStageProbability(stage, currentLook, harmProb(stage), probFormat)
                                row(11) = FormatStageProbability(stage, currentLook, harmFutilityProb(stage), probFormat)
                            Else
                                row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(stage), boundFactor), boundFormat)
                                row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.HiBndZ(stage), boundFactor), boundFormat)
                                row(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.HiBndZ(stage), boundFactor), boundFormat)
                                row(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFH.LoBndZ(stage), boundFactor), boundFormat)
                                If stage > currentLook Then
                                    efficacyCount = 0 : futilityCount = 0 : harmCount = 0 : harmFutilityCount = 0
                                    If boundaryMode = 1 Then
                                        For sim = 1 To simulations
                                            If stats(deltaIndex, stage - currentLook, sim) < .BE.LoBndZ(stage) Then
                                                efficacyCount = efficacyCount + 1
                                            ElseIf stats(deltaIndex, stage - currentLook, sim) > .BFE.HiBndZ(stage) Then
                                                futilityCount = futilityCount + 1
                                            End If
                                            If stats(deltaIndex, stage - currentLook, sim) > .BH.HiBndZ(stage) Then
                                                harmCount = harmCount + 1
                                            ElseIf stats(deltaIndex, stage - currentLook, sim) < .BFH.LoBndZ(stage) Then
                                                harmFutilityCount = harmFutilityCount + 1
                                            End If
                                        Next
                                    Else
                                        For sim = 1 To simulations
                                            If stoppedFlags(sim) = 0 Then
                                                If stats(deltaIndex, stage - currentLook, sim) < .BE.LoBndZ(stage) Then
                                                    efficacyCount = efficacyCount + 1 : stoppedFlags(sim) = 1
                                                End If
                                            End If
                                            If stoppedFlags(sim) = 0 Then
                                                If stats(deltaIndex, stage - currentLook, sim) > .BH.HiBndZ(stage) Then
                                                    harmCount = harmCount + 1 : stoppedFlags(sim) = 1
                                                End If
                                            End If
                                            If stoppedFlags(sim) = 0 Then
                                                If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                                    If stats(deltaIndex, stage - currentLook, sim) > .BFE.HiBndZ(stage) And
                         stats(deltaIndex, stage - currentLook, sim) < .BFH.LoBndZ(stage) Then
                                                        futilityCount = futilityCount + 1 : harmFutilityCount = harmFutilityCount + 1 : stoppedFlags(sim) = 1
                                                    End If
                                                ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                                    If stats(deltaIndex, stage - currentLook, sim) > .BFE.HiBndZ(stage) And
                         stats(deltaIndex, stage - currentLook, sim) < .BFH.LoBndZ(stage) Then
                                                        futilityCount = futilityCount + 1 : stoppedFlags(sim) = 1
                                                    End If
                                                    If stats(deltaIndex, stage - currentLook, sim) < .BFH.LoBndZ(stage) Then
                                                        harmFutilityCount = harmFutilityCount + 1
                                                    End If
                                                ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                                    If stats(deltaIndex, stage - currentLook, sim) > .BFE.HiBndZ(stage) Then
                                                        futilityCount = futilityCount + 1
                                                    End If
                                                    If stats(deltaIndex, stage - currentLook, sim) > .BFE.HiBndZ(stage) And
                         stats(deltaIndex, stage - currentLook, sim) < .BFH.LoBndZ(stage) Then
                                                        harmFutilityCount = harmFutilityCount + 1 : stoppedFlags(sim) = 1
                                                    End If
                                                Else
                                                    If stats(deltaIndex, stage - currentLook, sim) > .BFE.HiBndZ(stage) Then
                                                        futilityCount = futilityCount + 1
                                                    End If
                                                    If stats(deltaIndex, stage - currentLook, sim) < .BFH.LoBndZ(stage) Then
                                                        harmFutilityCount = harmFutilityCount + 1
                                                    End If
                                                End If
                                            End If
                                        Next
                                    End If
                                    efficacyProb(stage) = efficacyCount / simulations : futilityProb(stage) = futilityCount / simulations : harmProb(stage) = harmCount / simulations : harmFutilityProb(stage) = harmFutilityCount / simulations
                                End If
                                row(5) = FormatStageProbability(stage, currentLook, efficacyProb(stage), probFormat)
                                row(7) = FormatStageProbability(stage, currentLook, futilityProb(stage), probFormat)
                                row(9) = FormatStageProbability(stage, currentLook, harmProb(stage), probFormat)
                                row(11) = FormatStageProbability(stage, currentLook, harmFutilityProb(stage), probFormat)
                            End If
                            ' Same stage weighting by Binding pair as designs 5 and 6.
                            If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                expectedN1 = expectedN1 + .N1(stage) * (efficacyProb(stage)) : expectedN2 = expectedN2 + .N2(stage) * (efficacyProb(stage)) : expectedN1 = expectedN1 + .N1(stage) * (futilityProb(stage)) : expectedN2 = expectedN2 + .N2(stage) * (futilityProb(stage)) : expectedN1 = expectedN1 + .N1(stage) * (harmProb(stage)) : expectedN2 = expectedN2 + .N2(stage) * (harmProb(stage))
                            ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                expectedN1 = expectedN1 + .N1(stage) * (efficacyProb(stage)) : expectedN2 = expectedN2 + .N2(stage) * (efficacyProb(stage)) : expectedN1 = expectedN1 + .N1(stage) * (futilityProb(stage)) : expectedN2 = expectedN2 + .N2(stage) * (futilityProb(stage)) : expectedN1 = expectedN1 + .N1(stage) * (harmProb(stage)) : expectedN2 = expectedN2 + .N2(stage) * (harmProb(stage))
                            ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                expectedN1 = expectedN1 + .N1(stage) * (efficacyProb(stage)) : expectedN2 = expectedN2 + .N2(stage) * (efficacyProb(stage)) : expectedN1 = expectedN1 + .N1(stage) * (harmFutilityProb(stage)) : expectedN2 = expectedN2 + .N2(stage) * (harmFutilityProb(stage)) : expectedN1 = expectedN1 + .N1(stage) * (harmProb(stage)) : expectedN2 = expectedN2 + .N2(stage) * (harmProb(stage))
                            Else
                                expectedN1 = expectedN1 + .N1(stage) * (efficacyProb(stage)) : expectedN2 = expectedN2 + .N2(stage) * (efficacyProb(stage)) : expectedN1 = expectedN1 + .N1(stage) * (harmProb(stage)) : expectedN2 = expectedN2 + .N2(stage) * (harmProb(stage))
                            End If
                            cumulativeProb = cumulativeProb + (efficacyProb(stage) + harmProb(stage))
                            If stage = numLooks Then
                                finalProb = efficacyProb(stage) + harmProb(stage)
                                ' Exit Select leaves the GSDesign Select, not the stage loop, so
                                ' the row is still copied into the table below. The effect is the
                                ' same as the empty branches used for designs 5 and 6.
                                If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                    Exit Select
                                ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                    Exit Select
                                ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                    Exit Select
                                Else
                                    expectedN1 = expectedN1 + looks(currentLook).N1(numLooks) * (1 - cumulativeProb)
                                    expectedN2 = expectedN2 + looks(currentLook).N2(numLooks) * (1 - cumulativeProb)
                                End If
                            End If
                        End With
                End Select
            End With
            ' Copies all 21 columns of the finished row into the table, including the Nothing
            ' entries, so table(stage, col) matches row(col) exactly.
            For col = 0 To 20
                table(stage, col) = row(col)
            Next
        Next
    End Sub

End Module
