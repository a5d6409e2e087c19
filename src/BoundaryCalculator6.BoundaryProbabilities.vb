' Estimates, by Monte Carlo simulation, how often a two-group test statistic crosses each stopping
' boundary at the looks after the current one. It then turns those rates into a per-look report
' table and expected sample sizes. The routine first simulates simCount pairs of samples and
' computes one statistic per future look from each pair. It then walks every look in ascending
' order, formatting sizes, bounds and crossing probabilities into a row that is copied into
' results. Which bounds are tested depends on looks(0).GSDesign and AlternativeHypo, and
' countEachLook chooses between counting every look independently and counting only a simulation's
' first crossing. The ByRef totals n1Spent, n2Spent, cumulativeStop and finalPower are built up as
' the looks are processed, so their values depend on that ascending order.
Partial Module BoundaryCalculator6

    ''' <summary>
    ''' Simulation only happens when lastLook is greater than currentLook. looks(currentLook) must
    ''' carry N1, N2 and the bound arrays for indices up to lastLook. simCount should be positive:
    ''' with zero the rate divisions are 0 / 0 and give NaN. n1Spent and n2Spent are added to, not
    ''' reset, so the caller controls their starting value. cumulativeStop and results are rebuilt
    ''' here.
    ''' </summary>
    Private Sub ComputeBoundaryProbabilities(ByRef simMode As Integer, ByRef currentLook As Integer, ByRef lastLook As Integer, ByRef looks() As DesignModel.LookType, ByRef extraOption As Integer, ByRef cumulativeStop As Double, ByRef finalPower As Double, ByRef n1Spent As Double, ByRef n2Spent As Double, ByRef simCount As Integer, ByRef panel As Pass2023.PanelFrm, ByRef meanSettings As DesignModel.GSMeanType, ByRef countEachLook As Integer, ByRef boundScale As Double, ByRef probFormat As String, ByRef boundFormat As String, ByRef zFormat As String, ByRef nFormat As String, ByRef results(,) As Object, ByRef rulers() As PanelObjects.RulerType, ByRef heInfo As PanelObjects.HeType)

        ' Per-simulation markers indexed 1 to simCount, read only in the first-crossing counting
        ' mode. A 1 in stoppedFlags removes that simulated trial from later counts, so its
        ' crossing is recorded only at the first look where it happens.
        Dim stoppedFlags() As Integer
        Dim harmFlags() As Integer
        Dim spareFlags1() As Integer
        Dim spareFlags2() As Integer

        ' Per-look crossing counters, reset to 0 before each future look is tallied, so each count
        ' covers exactly one look.
        Dim effCount As Integer
        Dim harmCount As Integer
        Dim futEffCount As Integer
        Dim futHarmCount As Integer
        Dim stageStart As Integer
        Dim idx1 As Integer
        Dim idx2 As Integer
        Dim altIndex As Integer
        Dim delIndex As Integer
        Dim simRow As Integer
        Dim cell1 As Integer
        Dim cell2 As Integer
        Dim stage As Integer

        Dim startPoint As Object
        Dim simIndex As Integer
        Dim altCount1 As Integer
        Dim n1Final As Integer
        Dim n1Stage As Integer
        Dim altCount2 As Integer
        Dim n2Final As Integer
        Dim n2Stage As Integer
        Dim row() As Object
        Dim probEff() As Double
        Dim probHarm() As Double
        Dim probFutEff() As Double
        Dim probFutHarm() As Double
        Dim zStats(,,) As Double
        Dim altValues1() As Double
        Dim sample1() As Double
        Dim altValues2() As Double
        Dim sample2() As Double
        Dim zValue As Double
        Dim look As Integer
        Dim prefix As String
        Dim col As Integer

        ' The final-look sizes set how many values each simulated trial draws. Every interim
        ' statistic is later computed from these same full-length arrays, with only the counts for
        ' that look passed along.
        n1Final = MathHelper.ToInteger(looks(currentLook).N1(lastLook))
        n2Final = MathHelper.ToInteger(looks(currentLook).N2(lastLook))

        'Create arrays to store nominal alternative values
        altCount1 = CInt(looks(currentLook).M1.N)
        ' Each array is sized N plus one, so 1-based indices reach N and element 0 is not filled.
        ' For example, an M1.N of 3 gives indices 0 to 3, with X1(1) to X1(3) copied.
        altCount2 = CInt(looks(currentLook).M2.N)
        ReDim altValues1(altCount1), altValues2(altCount2)
        For idx1 = 1 To altCount1
            altValues1(idx1) = looks(currentLook).X1(idx1)
        Next idx1

        For idx2 = 1 To altCount2
            altValues2(idx2) = looks(currentLook).X2(idx2)
        Next idx2

        ' The dimensions are delta slice, future-look offset and simulation. For example,
        ' currentLook 2 and lastLook 5 give offsets 1 to 3, standing for looks 3, 4 and 5. The
        ' loops never write index 0 of the second and third dimensions.
        ReDim zStats(looks(0).NumDels, lastLook - currentLook, simCount)
        ' Every simulation writes into slice 1. The table pass later reads through altIndex, which
        ' is also 1, so both must stay equal for the reads to see these values.
        delIndex = 1

        For simIndex = 1 To simCount
            ' This posts a progress note every thousandth simulation. With simCount 2500, notes
            ' appear at 1000 and 2000, and none appear when simCount is below 1000.
            If simIndex Mod 1000 = 0 Then
                RtfFormatting.AppendText(panel.RichTextBox_Notes, "Processed " & simIndex.ToString & " Linear Programs of " & simCount.ToString & "...")
            End If
            ' Re-dimensioning inside the loop gives each simulated trial fresh zero-filled arrays,
            ' so no values carry over from the previous trial.
            ReDim sample1(n1Final), sample2(n2Final)

            For cell1 = 1 To n1Final
                'Set up alternative values for this D simulation.
                If simMode = 0 Then
                    ' In simMode 0, group 1 is drawn from group 2's parameter shifted by NIM:
                    ' downward when AlternativeHypo is 1 and upward for any other value. For
                    ' example, M2 0.30 with NIM 0.10 gives 0.20 or 0.40. Any nonzero simMode draws
                    ' group 1 from its own M1 instead.
                    Select Case looks(0).AlternativeHypo
                        Case 1
                            sample1(cell1) = CDbl(MixtureSimulator.SampleBernoulliObject(looks(0).Del(delIndex).M2 - looks(0).NIM))
                        Case Else
                            sample1(cell1) = CDbl(MixtureSimulator.SampleBernoulliObject(looks(0).Del(delIndex).M2 + looks(0).NIM))
                    End Select
                Else
                    ' This is the non-zero simMode path. It uses the delta's own group-1 value,
                    ' with no NIM shift.
                    sample1(cell1) = CDbl(MixtureSimulator.SampleBernoulliObject(looks(0).Del(delIndex).M1))
                End If
            Next cell1

            ' Group 2 is drawn from M2 in every mode, so only group 1 changes between the
            ' simulation modes.
            For cell2 = 1 To n2Final
                sample2(cell2) = CDbl(MixtureSimulator.SampleBernoulliObject(looks(0).Del(delIndex).M2))
            Next cell2

            'Now step across stages
            For stage = 1 To lastLook - currentLook
                ' These are the counts at look currentLook plus stage. Stage 1 is the look right
                ' after the current one, and the last stage is lastLook.
                n1Stage = MathHelper.ToInteger(looks(currentLook).N1(currentLook + stage))
                n2Stage = MathHelper.ToInteger(looks(currentLook).N2(currentLook + stage))

                ' Every stage reuses the same sample1 and sample2 arrays and changes only the
                ' counts. The statistics at successive looks of one simulation therefore come from
                ' a single shared sample path rather than from independent draws.
                zValue = CDbl(DesignModel.ComputeTestStatistic(meanSettings.VarEstType, meanSettings.CCType, meanSettings.ZeroMethod, meanSettings.ZeroValue, n1Stage, n2Stage, _
                    sample1, sample2, meanSettings.AltHypoBasic, looks(0).AlternativeHypo, looks(0).NIM))

                ' The stage offset, not the absolute look number, is stored. The table pass
                ' recovers it as look minus currentLook.
                zStats(delIndex, stage, simIndex) = zValue
            Next stage

        Next simIndex

        ' The running cumulative total at index 0 is set to zero before the report pass.
        looks(currentLook).BE.LoSpentCum(0) = 0.0R


        'Starting BE Zn point
        startPoint = MathHelper.LookRange(currentLook, lastLook - 1)

        stageStart = 0
        ' This has to index the same slice that the simulation loop filled through delIndex. Any
        ' other value would read a slice the loop never wrote, which holds only zeros.
        altIndex = 1 'Beginning alternative

        ' Only the first-crossing mode needs the markers. ReDim zero-fills them, so every
        ' simulation starts out not stopped and not yet counted for harm.
        If countEachLook = 0 Then
            ReDim stoppedFlags(simCount)
            ReDim harmFlags(simCount)
            ReDim spareFlags1(simCount)
            ReDim spareFlags2(simCount)
        End If

        ' These are zero-filled and sized to lastLook. Looks at or before currentLook are never
        ' assigned, so they keep probability 0 and add nothing to the sample totals or
        ' cumulativeStop.
        ReDim probEff(lastLook), probHarm(lastLook), probFutEff(lastLook), probFutHarm(lastLook)
        ' Unlike n1Spent and n2Spent, the stopping total is reset here. The final-look remainder 1
        ' minus cumulativeStop therefore covers only the looks processed in this call.
        cumulativeStop = 0.0R


        ' Rows run from 0 to lastLook and columns from 0 to 20. The look loop starts at 1, so row
        ' 0 is never filled here.
        ReDim results(lastLook, 20)

        For look = 1 To lastLook
            ' A fresh row for each look keeps cells set in an earlier iteration from leaking into
            ' this one. Columns that the design does not use stay Nothing.
            ReDim row(20)
            ' The "Z" prefix marks sample sizes for looks beyond the current one, which are the
            ' simulated looks.
            If look > currentLook Then prefix = "Z" Else prefix = ""
            row(0) = look.ToString
            row(1) = prefix & NumberFormatter.FormatValue(looks(currentLook).N1(look), nFormat)
            row(2) = prefix & NumberFormatter.FormatValue(looks(currentLook).N2(look), nFormat)
            ' The observed statistic is shown only for looks already reached, and future looks get
            ' an empty string. When the guard value test fails, the cell stays Nothing rather than
            ' empty.
            If look <= currentLook Then
                If looks(currentLook).Z <> -1.7E+308 Then row(3) = NumberFormatter.FormatValue(looks(look).Z, zFormat)
            Else
                row(3) = ""
            End If

            ' GSDesign picks which set of bounds is reported and tested. A value outside the
            ' listed cases leaves only columns 0 to 3 filled and changes none of the totals.
            Select Case looks(0).GSDesign
                'TBE**************************************************************************************************************************************
                Case 1
                    ' With AlternativeHypo 2, efficacy is the upper bound and is crossed when z is
                    ' strictly greater. Any other value uses the lower bound and requires z
                    ' strictly less. A z exactly on a bound is never counted.
                    If looks(0).AlternativeHypo = 2 Then
                        row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.HiBndZ(look), boundScale), boundFormat)

                        ' Only future looks have simulated statistics. For example, currentLook 2
                        ' and look 4 read offset 2 of zStats.
                        If look > currentLook Then
                            effCount = 0
                            ' In mode 1, every simulation is tested at every look regardless of
                            ' what happened earlier, so probEff is the marginal crossing rate at
                            ' that look. In the other mode, only simulations that have not crossed
                            ' yet are tested.
                            If countEachLook = 1 Then
                                For simRow = 1 To simCount
                                    If zStats(altIndex, look - currentLook, simRow) > looks(currentLook).BE.HiBndZ(look) Then effCount = effCount + 1
                                Next simRow
                            Else
                                ' The marker is set in the same statement that counts the
                                ' crossing. A simulation above the bound at looks 3 and 4 is
                                ' therefore counted at look 3 only.
                                For simRow = 1 To simCount
                                    If stoppedFlags(simRow) = 0 Then
                                        If zStats(altIndex, look - currentLook, simRow) > looks(currentLook).BE.HiBndZ(look) Then effCount = effCount + 1 : stoppedFlags(simRow) = 1
                                    End If

                                Next simRow
                            End If
                            ' "/" on two Integers yields a Double in Visual Basic, so no
                            ' truncation occurs. For example, 37 crossings out of 1000 give 0.037.
                            probEff(look) = CDbl(effCount / simCount)
                        End If
                    Else
                        row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.LoBndZ(look), boundScale), boundFormat)

                        If look > currentLook Then
                            effCount = 0
                            If countEachLook = 1 Then
                                For simRow = 1 To simCount
                                    If zStats(altIndex, look - currentLook, simRow) < looks(currentLook).BE.LoBndZ(look) Then effCount = effCount + 1
                                Next simRow
                            Else
                                For simRow = 1 To simCount
                                    If stoppedFlags(simRow) = 0 Then
                                        If zStats(altIndex, look - currentLook, simRow) < looks(currentLook).BE.LoBndZ(look) Then effCount = effCount + 1 : stoppedFlags(simRow) = 1
                                    End If

                                Next simRow
                            End If
                            ' This is the same rate as in the upper-bound branch, computed from
                            ' the lower-bound crossings.
                            probEff(look) = CDbl(effCount / simCount)
                        End If
                    End If

                    ' FormatProbability receives both look numbers, so whether it prints the value
                    ' can depend on whether the look is past the current one.
                    row(5) = FormatProbability(look, currentLook, probEff(look), probFormat)
                    ' Each look adds its sample size times its stopping probability, building an
                    ' expected sample size. For example, N1 of 100 with probEff 0.2 adds 20.
                    n1Spent += looks(currentLook).N1(look) * probEff(look) 'N1Spent
                    n2Spent += looks(currentLook).N2(look) * probEff(look) 'N2Spent
                    cumulativeStop += probEff(look)
                    ' The last look also adds the final size times the share that never stopped.
                    ' For example, if the looks stop 0.25 and 0.35 and N1(last) is 200, then
                    ' cumulativeStop is 0.6 and 80 is added. finalPower holds only the last look's
                    ' own rate, not the cumulative one.
                    If look = lastLook Then
                        finalPower = probEff(look)
                        n1Spent += looks(currentLook).N1(lastLook) * (1.0R - cumulativeStop)
                        n2Spent += looks(currentLook).N2(lastLook) * (1.0R - cumulativeStop)
                        'TB**************************************************************************************************************************************
                    End If
                    'TOSS, OBF**************************************************************************************************************************************
                Case 2, 3
                    ' Design 2 overwrites AlternativeHypo in looks(0). Because the array is shared
                    ' with the caller, later looks and later callers see the value 2 as well.
                    If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2
                    If looks(0).AlternativeHypo = 2 Then
                        row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.HiBndZ(look), boundScale), boundFormat)
                        ' The harm bound sits on the opposite side from efficacy: lower when
                        ' efficacy is upper, and upper in the mirrored branch.
                        row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BH.LoBndZ(look), boundScale), boundFormat)

                        If look > currentLook Then
                            effCount = 0
                            harmCount = 0
                            ' Because of the ElseIf, a z above the efficacy bound is not also
                            ' tested against the harm bound. This matters only if the two bounds
                            ' overlap.
                            If countEachLook = 1 Then
                                For simRow = 1 To simCount
                                    If zStats(altIndex, look - currentLook, simRow) > looks(currentLook).BE.HiBndZ(look) Then
                                        effCount = effCount + 1
                                    ElseIf zStats(altIndex, look - currentLook, simRow) < looks(currentLook).BH.LoBndZ(look) Then
                                        harmCount = harmCount + 1
                                    End If
                                Next simRow
                            Else
                                ' Efficacy and harm use separate markers here. A simulation
                                ' already counted for efficacy can still be counted for harm at a
                                ' later look, and the reverse also holds.
                                For simRow = 1 To simCount
                                    If stoppedFlags(simRow) = 0 Then
                                        If zStats(altIndex, look - currentLook, simRow) > looks(currentLook).BE.HiBndZ(look) Then effCount = effCount + 1 : stoppedFlags(simRow) = 1
                                    End If
                                    If harmFlags(simRow) = 0 Then
                                        If zStats(altIndex, look - currentLook, simRow) < looks(currentLook).BH.LoBndZ(look) Then harmCount = harmCount + 1 : harmFlags(simRow) = 1
                                    End If
                                Next simRow
                            End If
                            ' Both rates share the simCount denominator, so each is a share of all
                            ' simulated trials, not of those still running.
                            probEff(look) = CDbl(effCount / simCount)
                            probHarm(look) = CDbl(harmCount / simCount)
                        End If
                        row(5) = FormatProbability(look, currentLook, probEff(look), probFormat)
                        row(7) = FormatProbability(look, currentLook, probHarm(look), probFormat)
                    Else
                        ' This is the mirror image of the branch above. Efficacy is crossed below
                        ' the lower bound and harm above the upper bound.
                        row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.LoBndZ(look), boundScale), boundFormat)
                        row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BH.HiBndZ(look), boundScale), boundFormat)

                        If look > currentLook Then
                            effCount = 0
                            harmCount = 0
                            If countEachLook = 1 Then
                                For simRow = 1 To simCount
                                    If zStats(altIndex, look - currentLook, simRow) < looks(currentLook).BE.LoBndZ(look) Then
                                        effCount = effCount + 1
                                    ElseIf zStats(altIndex, look - currentLook, simRow) > looks(currentLook).BH.HiBndZ(look) Then
                                        harmCount = harmCount + 1
                                    End If
                                Next simRow
                            Else
                                For simRow = 1 To simCount
                                    If stoppedFlags(simRow) = 0 Then
                                        If zStats(altIndex, look - currentLook, simRow) < looks(currentLook).BE.LoBndZ(look) Then effCount = effCount + 1 : stoppedFlags(simRow) = 1
                                    End If
                                    If harmFlags(simRow) = 0 Then
                                        If zStats(altIndex, look - currentLook, simRow) > looks(currentLook).BH.HiBndZ(look) Then harmCount = harmCount + 1 : harmFlags(simRow) = 1
                                    End If
                                Next simRow
                            End If
                            probEff(look) = CDbl(effCount / simCount)
                            probHarm(look) = CDbl(harmCount / simCount)
                        End If
                        row(5) = FormatProbability(look, currentLook, probEff(look), probFormat)
                        row(7) = FormatProbability(look, currentLook, probHarm(look), probFormat)
                    End If

                    ' Efficacy and harm crossings both count as stopping, so their rates are
                    ' summed into the sample weights, the stopping total and finalPower.
                    n1Spent += looks(currentLook).N1(look) * (probEff(look) + probHarm(look))
                    n2Spent += looks(currentLook).N2(look) * (probEff(look) + probHarm(look))
                    cumulativeStop += (probEff(look) + probHarm(look))
                    If look = lastLook Then
                        finalPower = probEff(look) + probHarm(look)
                        n1Spent += looks(currentLook).N1(lastLook) * (1.0R - cumulativeStop)
                        n2Spent += looks(currentLook).N2(lastLook) * (1.0R - cumulativeStop)
                    End If
                    'TOSS, OBF**************************************************************************************************************************************
                    'TOF, OBF**************************************************************************************************************************************
                Case 4
                    ' Design 4 pairs the efficacy bound with a futility bound on the opposite
                    ' side. Crossing toward futility means z below BFE's lower bound when
                    ' AlternativeHypo is 2.
                    If looks(0).AlternativeHypo = 2 Then
                        row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.HiBndZ(look), boundScale), boundFormat)
                        row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFE.LoBndZ(look), boundScale), boundFormat)
                        If look > currentLook Then
                            effCount = 0
                            futEffCount = 0
                            ' In marginal mode, a z past the efficacy bound is not also tested for
                            ' futility, because of the ElseIf.
                            If countEachLook = 1 Then
                                For simRow = 1 To simCount
                                    If zStats(altIndex, look - currentLook, simRow) > looks(currentLook).BE.HiBndZ(look) Then
                                        effCount = effCount + 1
                                    ElseIf zStats(altIndex, look - currentLook, simRow) < looks(currentLook).BFE.LoBndZ(look) Then
                                        futEffCount = futEffCount + 1
                                    End If
                                Next simRow
                            Else
                                For simRow = 1 To simCount
                                    If stoppedFlags(simRow) = 0 Then
                                        If zStats(altIndex, look - currentLook, simRow) > looks(currentLook).BE.HiBndZ(look) Then effCount = effCount + 1 : stoppedFlags(simRow) = 1
                                    End If
                                    ' With Binding 0, a futility crossing sets the stop marker, so
                                    ' the simulation leaves later counts. Otherwise futility is
                                    ' tallied but the simulation keeps going. For example, a trial
                                    ' below futility at look 3 and above efficacy at look 4 adds
                                    ' efficacy at look 4 only in the second case.
                                    If looks(0).BFE.Binding = 0 Then
                                        If stoppedFlags(simRow) = 0 Then
                                            If zStats(altIndex, look - currentLook, simRow) < looks(currentLook).BFE.LoBndZ(look) Then futEffCount = futEffCount + 1 : stoppedFlags(simRow) = 1
                                        End If
                                    Else
                                        ' Here the stop marker is neither checked nor set, so one
                                        ' simulation can add to the futility count at several
                                        ' looks.
                                        If zStats(altIndex, look - currentLook, simRow) < looks(currentLook).BFE.LoBndZ(look) Then futEffCount = futEffCount + 1
                                    End If
                                Next simRow
                            End If
                            ' Both rates use the same denominator, so probEff plus probFutEff is
                            ' the share of all trials recorded at this look.
                            probEff(look) = CDbl(effCount / simCount)
                            probFutEff(look) = CDbl(futEffCount / simCount)
                        End If
                        row(5) = FormatProbability(look, currentLook, probEff(look), probFormat)
                        row(7) = FormatProbability(look, currentLook, probFutEff(look), probFormat)
                    Else
                        ' This is the mirrored direction. Efficacy is crossed below its lower
                        ' bound and futility above BFE's upper bound.
                        row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.LoBndZ(look), boundScale), boundFormat)
                        row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFE.HiBndZ(look), boundScale), boundFormat)
                        If look > currentLook Then
                            effCount = 0
                            futEffCount = 0
                            If countEachLook = 1 Then
                                For simRow = 1 To simCount
                                    If zStats(altIndex, look - currentLook, simRow) < looks(currentLook).BE.LoBndZ(look) Then
                                        effCount = effCount + 1
                                    ElseIf zStats(altIndex, look - currentLook, simRow) > looks(currentLook).BFE.HiBndZ(look) Then
                                        futEffCount = futEffCount + 1
                                    End If
                                Next simRow
                            Else
                                For simRow = 1 To simCount
                                    If stoppedFlags(simRow) = 0 Then
                                        If zStats(altIndex, look - currentLook, simRow) < looks(currentLook).BE.LoBndZ(look) Then effCount = effCount + 1 : stoppedFlags(simRow) = 1
                                    End If
                                    If looks(0).BFE.Binding = 0 Then
                                        If stoppedFlags(simRow) = 0 Then
                                            If zStats(altIndex, look - currentLook, simRow) > looks(currentLook).BFE.HiBndZ(look) Then futEffCount = futEffCount + 1 : stoppedFlags(simRow) = 1
                                        End If
                                    Else
                                        If zStats(altIndex, look - currentLook, simRow) > looks(currentLook).BFE.HiBndZ(look) Then futEffCount = futEffCount + 1
                                    End If
                                Next simRow
                            End If
                            probEff(look) = CDbl(effCount / simCount)
                            probFutEff(look) = CDbl(futEffCount / simCount)
                        End If
                        row(5) = FormatProbability(look, currentLook, probEff(look), probFormat)
                        row(7) = FormatProbability(look, currentLook, probFutEff(look), probFormat)
                    End If


                    ' When futility stops a trial (Binding 0), those trials also end at this look,
                    ' so their rate adds to the sample weights. Otherwise only efficacy stops are
                    ' weighted.
                    If looks(0).BFE.Binding = 0 Then
                        n1Spent += looks(currentLook).N1(look) * (probEff(look) + probFutEff(look))
                        n2Spent += looks(currentLook).N2(look) * (probEff(look) + probFutEff(look))
                    Else
                        n1Spent += looks(currentLook).N1(look) * probEff(look)
                        n2Spent += looks(currentLook).N2(look) * probEff(look)

                    End If
                    ' Only efficacy feeds the stopping total here, even when futility stops are
                    ' weighted into the sample sizes above.
                    cumulativeStop += probEff(look)
                    If look = lastLook Then
                        finalPower = probEff(look)
                        ' The remainder at the final size is added only when Binding is nonzero.
                        ' With Binding 0, no remainder term is added to n1Spent or n2Spent.
                        If looks(0).BFE.Binding <> 0 Then
                            n1Spent += looks(currentLook).N1(lastLook) * (1.0R - cumulativeStop)
                            n2Spent += looks(currentLook).N2(lastLook) * (1.0R - cumulativeStop)
                        End If
                    End If
                    'TOF, OBF**************************************************************************************************************************************
                    'TODF, OBF**************************************************************************************************************************************
                Case 5, 6
                    ' Design 5 forces AlternativeHypo to 2 in the shared looks(0), just as design
                    ' 2 does.
                    If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2
                    If looks(0).AlternativeHypo = 2 Then
                        row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.HiBndZ(look), boundScale), boundFormat)
                        row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFE.LoBndZ(look), boundScale), boundFormat)
                        ' Four bounds are reported. Columns 4 and 5 are efficacy, 6 and 7 its
                        ' futility bound, 8 and 9 harm, and 10 and 11 harm's futility bound.
                        row(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BH.LoBndZ(look), boundScale), boundFormat)
                        row(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFH.HiBndZ(look), boundScale), boundFormat)
                        If look > currentLook Then
                            effCount = 0
                            futEffCount = 0
                            harmCount = 0
                            futHarmCount = 0
                            ' Marginal mode tests every simulation against every bound at every
                            ' look, ignoring earlier crossings.
                            If countEachLook = 1 Then
                                For simRow = 1 To simCount
                                    If zStats(altIndex, look - currentLook, simRow) > looks(currentLook).BE.HiBndZ(look) Then
                                        effCount = effCount + 1
                                    ElseIf zStats(altIndex, look - currentLook, simRow) < looks(currentLook).BFE.LoBndZ(look) Then
                                        futEffCount = futEffCount + 1
                                    End If
                                    ' The harm pair is evaluated separately from the efficacy
                                    ' pair. One simulation can therefore add to one counter from
                                    ' each pair at the same look.
                                    If zStats(altIndex, look - currentLook, simRow) < looks(currentLook).BH.LoBndZ(look) Then
                                        harmCount = harmCount + 1
                                    ElseIf zStats(altIndex, look - currentLook, simRow) > looks(currentLook).BFH.HiBndZ(look) Then
                                        futHarmCount = futHarmCount + 1
                                    End If
                                Next simRow
                            Else
                                ' In first-crossing mode the checks run in a fixed order:
                                ' efficacy, then harm, then futility. Each step rechecks the
                                ' marker, so a trial stopped by an earlier step at this look is
                                ' not counted again.
                                For simRow = 1 To simCount
                                    If stoppedFlags(simRow) = 0 Then
                                        If zStats(altIndex, look - currentLook, simRow) > looks(currentLook).BE.HiBndZ(look) Then effCount = effCount + 1 : stoppedFlags(simRow) = 1
                                    End If
                                    If stoppedFlags(simRow) = 0 Then
                                        If zStats(altIndex, look - currentLook, simRow) < looks(currentLook).BH.LoBndZ(look) Then harmCount = harmCount + 1 : stoppedFlags(simRow) = 1
                                    End If

                                    If stoppedFlags(simRow) = 0 Then
                                        ' When both futility bounds are non-binding, a futility
                                        ' stop needs z inside both at once: below BFE's lower
                                        ' bound and above BFH's upper bound. Both counters then
                                        ' rise and the trial stops. For example, bounds 0.5 and
                                        ' -0.5 with z 0.1 count both, while z 0.8 counts neither.
                                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                            If zStats(altIndex, look - currentLook, simRow) < looks(currentLook).BFE.LoBndZ(look) And zStats(altIndex, look - currentLook, simRow) > looks(currentLook).BFH.HiBndZ(look) Then futEffCount = futEffCount + 1 : futHarmCount = futHarmCount + 1 : stoppedFlags(simRow) = 1
                                        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                            ' With BFE non-binding and BFH binding, the joint
                                            ' condition adds to futEffCount and stops the trial.
                                            ' futHarmCount rises whenever z is above BFH's upper
                                            ' bound, without stopping.
                                            If zStats(altIndex, look - currentLook, simRow) < looks(currentLook).BFE.LoBndZ(look) And zStats(altIndex, look - currentLook, simRow) > looks(currentLook).BFH.HiBndZ(look) Then futEffCount = futEffCount + 1 : stoppedFlags(simRow) = 1
                                            If zStats(altIndex, look - currentLook, simRow) > looks(currentLook).BFH.HiBndZ(look) Then futHarmCount = futHarmCount + 1
                                        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                            ' With BFE binding and BFH non-binding, the roles
                                            ' swap. futEffCount rises whenever z is below BFE's
                                            ' lower bound, and the joint condition adds to
                                            ' futHarmCount and stops the trial.
                                            If zStats(altIndex, look - currentLook, simRow) < looks(currentLook).BFE.LoBndZ(look) Then futEffCount = futEffCount + 1
                                            If zStats(altIndex, look - currentLook, simRow) < looks(currentLook).BFE.LoBndZ(look) And zStats(altIndex, look - currentLook, simRow) > looks(currentLook).BFH.HiBndZ(look) Then futHarmCount = futHarmCount + 1 : stoppedFlags(simRow) = 1
                                        Else 'BFE.Binding = 1 and BFH.Binding = 1
                                            ' When both bounds are binding, each futility bound is
                                            ' counted on its own condition and neither stops the
                                            ' trial.
                                            If zStats(altIndex, look - currentLook, simRow) < looks(currentLook).BFE.LoBndZ(look) Then futEffCount = futEffCount + 1
                                            If zStats(altIndex, look - currentLook, simRow) > looks(currentLook).BFH.HiBndZ(look) Then futHarmCount = futHarmCount + 1
                                        End If
                                    End If 'stoppedFlags(simRow) = 0
                                Next simRow
                            End If
                            ' All four rates are divided by simCount after the loop, so the table
                            ' shows shares of all simulated trials.
                            probEff(look) = CDbl(effCount / simCount)
                            probFutEff(look) = CDbl(futEffCount / simCount)
                            probHarm(look) = CDbl(harmCount / simCount)
                            probFutHarm(look) = CDbl(futHarmCount / simCount)
                        End If
                        row(5) = FormatProbability(look, currentLook, probEff(look), probFormat)
                        row(7) = FormatProbability(look, currentLook, probFutEff(look), probFormat)
                        row(9) = FormatProbability(look, currentLook, probHarm(look), probFormat)
                        row(11) = FormatProbability(look, currentLook, probFutHarm(look), probFormat)
                    Else
                        ' For any AlternativeHypo other than 2, every bound flips side. Efficacy
                        ' becomes lower, its futility bound upper, harm upper and harm's futility
                        ' bound lower.
                        row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.LoBndZ(look), boundScale), boundFormat)
                        row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFE.HiBndZ(look), boundScale), boundFormat)
                        row(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BH.HiBndZ(look), boundScale), boundFormat)
                        row(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFH.LoBndZ(look), boundScale), boundFormat)
                        If look > currentLook Then
                            effCount = 0
                            futEffCount = 0
                            harmCount = 0
                            futHarmCount = 0
                            If countEachLook = 1 Then
                                For simRow = 1 To simCount
                                    If zStats(altIndex, look - currentLook, simRow) < looks(currentLook).BE.LoBndZ(look) Then
                                        effCount = effCount + 1
                                    ElseIf zStats(altIndex, look - currentLook, simRow) > looks(currentLook).BFE.HiBndZ(look) Then
                                        futEffCount = futEffCount + 1
                                    End If
                                    If zStats(altIndex, look - currentLook, simRow) > looks(currentLook).BH.HiBndZ(look) Then
                                        harmCount = harmCount + 1
                                    ElseIf zStats(altIndex, look - currentLook, simRow) < looks(currentLook).BFH.LoBndZ(look) Then
                                        futHarmCount = futHarmCount + 1
                                    End If
                                Next simRow
                            Else
                                ' This uses the same ordered first-crossing scheme as above, with
                                ' every comparison mirrored.
                                For simRow = 1 To simCount
                                    If stoppedFlags(simRow) = 0 Then
                                        If zStats(altIndex, look - currentLook, simRow) < looks(currentLook).BE.LoBndZ(look) Then effCount = effCount + 1 : stoppedFlags(simRow) = 1
                                    End If
                                    If stoppedFlags(simRow) = 0 Then
                                        If zStats(altIndex, look - currentLook, simRow) > looks(currentLook).BH.HiBndZ(look) Then harmCount = harmCount + 1 : stoppedFlags(simRow) = 1
                                    End If

                                    ' In this direction, the joint futility region is above BFE's
                                    ' upper bound and below BFH's lower bound.
                                    If stoppedFlags(simRow) = 0 Then
                                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                            If zStats(altIndex, look - currentLook, simRow) > looks(currentLook).BFE.HiBndZ(look) And zStats(altIndex, look - currentLook, simRow) < looks(currentLook).BFH.LoBndZ(look) Then futEffCount = futEffCount + 1 : futHarmCount = futHarmCount + 1 : stoppedFlags(simRow) = 1
                                        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                            If zStats(altIndex, look - currentLook, simRow) > looks(currentLook).BFE.HiBndZ(look) And zStats(altIndex, look - currentLook, simRow) < looks(currentLook).BFH.LoBndZ(look) Then futEffCount = futEffCount + 1 : stoppedFlags(simRow) = 1
                                            If zStats(altIndex, look - currentLook, simRow) < looks(currentLook).BFH.LoBndZ(look) Then futHarmCount = futHarmCount + 1
                                        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                            If zStats(altIndex, look - currentLook, simRow) > looks(currentLook).BFE.HiBndZ(look) Then futEffCount = futEffCount + 1
                                            If zStats(altIndex, look - currentLook, simRow) > looks(currentLook).BFE.HiBndZ(look) And zStats(altIndex, look - currentLook, simRow) < looks(currentLook).BFH.LoBndZ(look) Then futHarmCount = futHarmCount + 1 : stoppedFlags(simRow) = 1
                                        Else 'BFE.Binding = 1 and BFH.Binding = 1
                                            If zStats(altIndex, look - currentLook, simRow) > looks(currentLook).BFE.HiBndZ(look) Then futEffCount = futEffCount + 1
                                            If zStats(altIndex, look - currentLook, simRow) < looks(currentLook).BFH.LoBndZ(look) Then futHarmCount = futHarmCount + 1
                                        End If
                                    End If 'stoppedFlags(simRow) = 0
                                Next simRow
                            End If
                            ' These are the same four shares, computed from the mirrored counts.
                            probEff(look) = CDbl(effCount / simCount)
                            probFutEff(look) = CDbl(futEffCount / simCount)
                            probHarm(look) = CDbl(harmCount / simCount)
                            probFutHarm(look) = CDbl(futHarmCount / simCount)
                        End If
                        row(5) = FormatProbability(look, currentLook, probEff(look), probFormat)
                        row(7) = FormatProbability(look, currentLook, probFutEff(look), probFormat)
                        row(9) = FormatProbability(look, currentLook, probHarm(look), probFormat)
                        row(11) = FormatProbability(look, currentLook, probFutHarm(look), probFormat)
                    End If

                    ' Which futility rate feeds the sample weights depends on the binding pair.
                    ' The first two pairs add probFutEff, the third adds probFutHarm, and the last
                    ' adds neither.
                    If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                        n1Spent += looks(currentLook).N1(look) * probEff(look)
                        n2Spent += looks(currentLook).N2(look) * probEff(look)

                        n1Spent += looks(currentLook).N1(look) * probFutEff(look)
                        n2Spent += looks(currentLook).N2(look) * probFutEff(look)

                        n1Spent += looks(currentLook).N1(look) * probHarm(look)
                        n2Spent += looks(currentLook).N2(look) * probHarm(look)

                    ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                        n1Spent += looks(currentLook).N1(look) * probEff(look)
                        n2Spent += looks(currentLook).N2(look) * probEff(look)

                        n1Spent += looks(currentLook).N1(look) * probFutEff(look)
                        n2Spent += looks(currentLook).N2(look) * probFutEff(look)

                        n1Spent += looks(currentLook).N1(look) * probHarm(look)
                        n2Spent += looks(currentLook).N2(look) * probHarm(look)

                    ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                        n1Spent += looks(currentLook).N1(look) * probEff(look)
                        n2Spent += looks(currentLook).N2(look) * probEff(look)

                        n1Spent += looks(currentLook).N1(look) * probFutHarm(look)
                        n2Spent += looks(currentLook).N2(look) * probFutHarm(look)

                        n1Spent += looks(currentLook).N1(look) * probHarm(look)
                        n2Spent += looks(currentLook).N2(look) * probHarm(look)
                    Else 'BFE.Binding = 1 And BFH.Binding = 1
                        n1Spent += looks(currentLook).N1(look) * probEff(look)
                        n2Spent += looks(currentLook).N2(look) * probEff(look)
                        n1Spent += looks(currentLook).N1(look) * probHarm(look)
                        n2Spent += looks(currentLook).N2(look) * probHarm(look)
                    End If
                    ' Futility rates are left out of the stopping total. Only efficacy and harm
                    ' feed cumulativeStop and finalPower.
                    cumulativeStop += (probEff(look) + probHarm(look))

                    ' The remainder at the final size is added only when both futility bounds are
                    ' binding. The other three branches leave n1Spent and n2Spent unchanged at the
                    ' last look.
                    If look = lastLook Then
                        finalPower = probEff(look) + probHarm(look)
                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then ' Or Reject reject
                        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then 'Or Reject Accept
                        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then 'Or reject accept
                        Else 'BFE.Binding And BFH.Binding are both 1
                            n1Spent += looks(currentLook).N1(lastLook) * (1.0R - cumulativeStop)
                            n2Spent += looks(currentLook).N2(lastLook) * (1.0R - cumulativeStop)
                        End If
                    End If 'look = lastLook
                    'TODF, OBF**************************************************************************************************************************************
                    'FBE**************************************************************************************************************************************
                Case 7
                    ' Design 7 follows the same two-bound efficacy and futility scheme as design
                    ' 4, including how Binding controls stopping and weighting.
                    If looks(0).AlternativeHypo = 2 Then
                        row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.HiBndZ(look), boundScale), boundFormat)
                        row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFE.LoBndZ(look), boundScale), boundFormat)
                        If look > currentLook Then
                            effCount = 0
                            futEffCount = 0
                            If countEachLook = 1 Then
                                For simRow = 1 To simCount
                                    If zStats(altIndex, look - currentLook, simRow) > looks(currentLook).BE.HiBndZ(look) Then
                                        effCount = effCount + 1
                                    ElseIf zStats(altIndex, look - currentLook, simRow) < looks(currentLook).BFE.LoBndZ(look) Then
                                        futEffCount = futEffCount + 1
                                    End If
                                Next simRow
                            Else
                                For simRow = 1 To simCount
                                    If stoppedFlags(simRow) = 0 Then
                                        If zStats(altIndex, look - currentLook, simRow) > looks(currentLook).BE.HiBndZ(look) Then effCount = effCount + 1 : stoppedFlags(simRow) = 1
                                    End If
                                    ' Binding 0 makes a futility crossing stop the simulation. Any
                                    ' other value only tallies the crossing.
                                    If looks(0).BFE.Binding = 0 Then
                                        If stoppedFlags(simRow) = 0 Then
                                            If zStats(altIndex, look - currentLook, simRow) < looks(currentLook).BFE.LoBndZ(look) Then futEffCount = futEffCount + 1 : stoppedFlags(simRow) = 1
                                        End If
                                    Else
                                        If zStats(altIndex, look - currentLook, simRow) < looks(currentLook).BFE.LoBndZ(look) Then futEffCount = futEffCount + 1
                                    End If
                                Next simRow
                            End If
                            probEff(look) = CDbl(effCount / simCount)
                            probFutEff(look) = CDbl(futEffCount / simCount)
                        End If
                        row(5) = FormatProbability(look, currentLook, probEff(look), probFormat)
                        row(7) = FormatProbability(look, currentLook, probFutEff(look), probFormat)
                    Else
                        row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.LoBndZ(look), boundScale), boundFormat)
                        row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFE.HiBndZ(look), boundScale), boundFormat)
                        If look > currentLook Then
                            effCount = 0
                            futEffCount = 0
                            If countEachLook = 1 Then
                                For simRow = 1 To simCount
                                    If zStats(altIndex, look - currentLook, simRow) < looks(currentLook).BE.LoBndZ(look) Then
                                        effCount = effCount + 1
                                    ElseIf zStats(altIndex, look - currentLook, simRow) > looks(currentLook).BFE.HiBndZ(look) Then
                                        futEffCount = futEffCount + 1
                                    End If
                                Next simRow
                            Else
                                For simRow = 1 To simCount
                                    If stoppedFlags(simRow) = 0 Then
                                        If zStats(altIndex, look - currentLook, simRow) < looks(currentLook).BE.LoBndZ(look) Then effCount = effCount + 1 : stoppedFlags(simRow) = 1
                                    End If
                                    If looks(0).BFE.Binding = 0 Then
                                        If stoppedFlags(simRow) = 0 Then
                                            If zStats(altIndex, look - currentLook, simRow) > looks(currentLook).BFE.HiBndZ(look) Then futEffCount = futEffCount + 1 : stoppedFlags(simRow) = 1
                                        End If
                                    Else
                                        If zStats(altIndex, look - currentLook, simRow) > looks(currentLook).BFE.HiBndZ(look) Then futEffCount = futEffCount + 1
                                    End If
                                Next simRow
                            End If
                            probEff(look) = CDbl(effCount / simCount)
                            probFutEff(look) = CDbl(futEffCount / simCount)
                        End If
                        row(5) = FormatProbability(look, currentLook, probEff(look), probFormat)
                        row(7) = FormatProbability(look, currentLook, probFutEff(look), probFormat)
                    End If


                    ' With non-binding futility, futility stops are weighted into the sample
                    ' sizes. Otherwise only efficacy stops are weighted.
                    If looks(0).BFE.Binding = 0 Then
                        n1Spent += looks(currentLook).N1(look) * (probEff(look) + probFutEff(look))
                        n2Spent += looks(currentLook).N2(look) * (probEff(look) + probFutEff(look))
                    Else
                        n1Spent += looks(currentLook).N1(look) * probEff(look)
                        n2Spent += looks(currentLook).N2(look) * probEff(look)

                    End If
                    ' Efficacy alone feeds the stopping total, as in design 4.
                    cumulativeStop += probEff(look)
                    If look = lastLook Then
                        finalPower = probEff(look)
                        If looks(0).BFE.Binding <> 0 Then
                            n1Spent += looks(currentLook).N1(lastLook) * (1.0R - cumulativeStop)
                            n2Spent += looks(currentLook).N2(lastLook) * (1.0R - cumulativeStop)
                        End If
                    End If
                    'FBE**************************************************************************************************************************************
                    'FACBF, ODF**************************************************************************************************************************************
                Case 8, 9
                    ' Design 8 forces AlternativeHypo to 2 in the shared looks(0), the same way
                    ' designs 2 and 5 do.
                    If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2
                    If looks(0).AlternativeHypo = 2 Then
                        row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.HiBndZ(look), boundScale), boundFormat)
                        row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFE.LoBndZ(look), boundScale), boundFormat)
                        row(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BH.LoBndZ(look), boundScale), boundFormat)
                        row(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFH.HiBndZ(look), boundScale), boundFormat)
                        If look > currentLook Then
                            effCount = 0
                            futEffCount = 0
                            harmCount = 0
                            futHarmCount = 0
                            If countEachLook = 1 Then
                                For simRow = 1 To simCount
                                    If zStats(altIndex, look - currentLook, simRow) > looks(currentLook).BE.HiBndZ(look) Then
                                        effCount = effCount + 1
                                    ElseIf zStats(altIndex, look - currentLook, simRow) < looks(currentLook).BFE.LoBndZ(look) Then
                                        futEffCount = futEffCount + 1
                                    End If
                                    If zStats(altIndex, look - currentLook, simRow) < looks(currentLook).BH.LoBndZ(look) Then
                                        harmCount = harmCount + 1
                                    ElseIf zStats(altIndex, look - currentLook, simRow) > looks(currentLook).BFH.HiBndZ(look) Then
                                        futHarmCount = futHarmCount + 1
                                    End If
                                Next simRow
                            Else
                                ' Designs 8 and 9 use the same ordered efficacy, harm and
                                ' joint-futility first-crossing scheme as designs 5 and 6.
                                For simRow = 1 To simCount
                                    If stoppedFlags(simRow) = 0 Then
                                        If zStats(altIndex, look - currentLook, simRow) > looks(currentLook).BE.HiBndZ(look) Then effCount = effCount + 1 : stoppedFlags(simRow) = 1
                                    End If
                                    If stoppedFlags(simRow) = 0 Then
                                        If zStats(altIndex, look - currentLook, simRow) < looks(currentLook).BH.LoBndZ(look) Then harmCount = harmCount + 1 : stoppedFlags(simRow) = 1
                                    End If

                                    If stoppedFlags(simRow) = 0 Then
                                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                            If zStats(altIndex, look - currentLook, simRow) < looks(currentLook).BFE.LoBndZ(look) And zStats(altIndex, look - currentLook, simRow) > looks(currentLook).BFH.HiBndZ(look) Then futEffCount = futEffCount + 1 : futHarmCount = futHarmCount + 1 : stoppedFlags(simRow) = 1
                                        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                            If zStats(altIndex, look - currentLook, simRow) < looks(currentLook).BFE.LoBndZ(look) And zStats(altIndex, look - currentLook, simRow) > looks(currentLook).BFH.HiBndZ(look) Then futEffCount = futEffCount + 1 : stoppedFlags(simRow) = 1
                                            If zStats(altIndex, look - currentLook, simRow) > looks(currentLook).BFH.HiBndZ(look) Then futHarmCount = futHarmCount + 1
                                        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                            If zStats(altIndex, look - currentLook, simRow) < looks(currentLook).BFE.LoBndZ(look) Then futEffCount = futEffCount + 1
                                            If zStats(altIndex, look - currentLook, simRow) < looks(currentLook).BFE.LoBndZ(look) And zStats(altIndex, look - currentLook, simRow) > looks(currentLook).BFH.HiBndZ(look) Then futHarmCount = futHarmCount + 1 : stoppedFlags(simRow) = 1
                                        Else 'BFE.Binding = 1 and BFH.Binding = 1
                                            If zStats(altIndex, look - currentLook, simRow) < looks(currentLook).BFE.LoBndZ(look) Then futEffCount = futEffCount + 1
                                            If zStats(altIndex, look - currentLook, simRow) > looks(currentLook).BFH.HiBndZ(look) Then futHarmCount = futHarmCount + 1
                                        End If
                                    End If 'stoppedFlags(simRow) = 0
                                Next simRow
                            End If
                            probEff(look) = CDbl(effCount / simCount)
                            probFutEff(look) = CDbl(futEffCount / simCount)
                            probHarm(look) = CDbl(harmCount / simCount)
                            probFutHarm(look) = CDbl(futHarmCount / simCount)
                        End If
                        row(5) = FormatProbability(look, currentLook, probEff(look), probFormat)
                        row(7) = FormatProbability(look, currentLook, probFutEff(look), probFormat)
                        row(9) = FormatProbability(look, currentLook, probHarm(look), probFormat)
                        row(11) = FormatProbability(look, currentLook, probFutHarm(look), probFormat)
                    Else
                        row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.LoBndZ(look), boundScale), boundFormat)
                        row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFE.HiBndZ(look), boundScale), boundFormat)
                        row(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BH.HiBndZ(look), boundScale), boundFormat)
                        row(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFH.LoBndZ(look), boundScale), boundFormat)
                        If look > currentLook Then
                            effCount = 0
                            futEffCount = 0
                            harmCount = 0
                            futHarmCount = 0
                            If countEachLook = 1 Then
                                For simRow = 1 To simCount
                                    If zStats(altIndex, look - currentLook, simRow) < looks(currentLook).BE.LoBndZ(look) Then
                                        effCount = effCount + 1
                                    ElseIf zStats(altIndex, look - currentLook, simRow) > looks(currentLook).BFE.HiBndZ(look) Then
                                        futEffCount = futEffCount + 1
                                    End If
                                    If zStats(altIndex, look - currentLook, simRow) > looks(currentLook).BH.HiBndZ(look) Then
                                        harmCount = harmCount + 1
                                    ElseIf zStats(altIndex, look - currentLook, simRow) < looks(currentLook).BFH.LoBndZ(look) Then
                                        futHarmCount = futHarmCount + 1
                                    End If
                                Next simRow
                            Else
                                For simRow = 1 To simCount
                                    If stoppedFlags(simRow) = 0 Then
                                        If zStats(altIndex, look - currentLook, simRow) < looks(currentLook).BE.LoBndZ(look) Then effCount = effCount + 1 : stoppedFlags(simRow) = 1
                                    End If
                                    If stoppedFlags(simRow) = 0 Then
                                        If zStats(altIndex, look - currentLook, simRow) > looks(currentLook).BH.HiBndZ(look) Then harmCount = harmCount + 1 : stoppedFlags(simRow) = 1
                                    End If

                                    If stoppedFlags(simRow) = 0 Then
                                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                            If zStats(altIndex, look - currentLook, simRow) > looks(currentLook).BFE.HiBndZ(look) And zStats(altIndex, look - currentLook, simRow) < looks(currentLook).BFH.LoBndZ(look) Then futEffCount = futEffCount + 1 : futHarmCount = futHarmCount + 1 : stoppedFlags(simRow) = 1
                                        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                            If zStats(altIndex, look - currentLook, simRow) > looks(currentLook).BFE.HiBndZ(look) And zStats(altIndex, look - currentLook, simRow) < looks(currentLook).BFH.LoBndZ(look) Then futEffCount = futEffCount + 1 : stoppedFlags(simRow) = 1
                                            If zStats(altIndex, look - currentLook, simRow) < looks(currentLook).BFH.LoBndZ(look) Then futHarmCount = futHarmCount + 1
                                        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                            If zStats(altIndex, look - currentLook, simRow) > looks(currentLook).BFE.HiBndZ(look) Then futEffCount = futEffCount + 1
                                            If zStats(altIndex, look - currentLook, simRow) > looks(currentLook).BFE.HiBndZ(look) And zStats(altIndex, look - currentLook, simRow) < looks(currentLook).BFH.LoBndZ(look) Then futHarmCount = futHarmCount + 1 : stoppedFlags(simRow) = 1
                                        Else 'BFE.Binding = 1 and BFH.Binding = 1
                                            If zStats(altIndex, look - currentLook, simRow) > looks(currentLook).BFE.HiBndZ(look) Then futEffCount = futEffCount + 1
                                            If zStats(altIndex, look - currentLook, simRow) < looks(currentLook).BFH.LoBndZ(look) Then futHarmCount = futHarmCount + 1
                                        End If
                                    End If 'stoppedFlags(simRow) = 0
                                Next simRow
                            End If
                            ' All four shares are divided by simCount, as in the other four-bound
                            ' designs.
                            probEff(look) = CDbl(effCount / simCount)
                            probFutEff(look) = CDbl(futEffCount / simCount)
                            probHarm(look) = CDbl(harmCount / simCount)
                            probFutHarm(look) = CDbl(futHarmCount / simCount)
                        End If
                        row(5) = FormatProbability(look, currentLook, probEff(look), probFormat)
                        row(7) = FormatProbability(look, currentLook, probFutEff(look), probFormat)
                        row(9) = FormatProbability(look, currentLook, probHarm(look), probFormat)
                        row(11) = FormatProbability(look, currentLook, probFutHarm(look), probFormat)
                    End If

                    ' Sample weighting by binding pair matches designs 5 and 6. Efficacy and harm
                    ' are always weighted, with probFutEff, probFutHarm or neither added depending
                    ' on the pair.
                    If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                        n1Spent += looks(currentLook).N1(look) * probEff(look)
                        n2Spent += looks(currentLook).N2(look) * probEff(look)

                        n1Spent += looks(currentLook).N1(look) * probFutEff(look)
                        n2Spent += looks(currentLook).N2(look) * probFutEff(look)

                        n1Spent += looks(currentLook).N1(look) * probHarm(look)
                        n2Spent += looks(currentLook).N2(look) * probHarm(look)

                    ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                        n1Spent += looks(currentLook).N1(look) * probEff(look)
                        n2Spent += looks(currentLook).N2(look) * probEff(look)

                        n1Spent += looks(currentLook).N1(look) * probFutEff(look)
                        n2Spent += looks(currentLook).N2(look) * probFutEff(look)

                        n1Spent += looks(currentLook).N1(look) * probHarm(look)
                        n2Spent += looks(currentLook).N2(look) * probHarm(look)

                    ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                        n1Spent += looks(currentLook).N1(look) * probEff(look)
                        n2Spent += looks(currentLook).N2(look) * probEff(look)

                        n1Spent += looks(currentLook).N1(look) * probFutHarm(look)
                        n2Spent += looks(currentLook).N2(look) * probFutHarm(look)

                        n1Spent += looks(currentLook).N1(look) * probHarm(look)
                        n2Spent += looks(currentLook).N2(look) * probHarm(look)
                    Else 'BFE.Binding = 1 And BFH.Binding = 1
                        n1Spent += looks(currentLook).N1(look) * probEff(look)
                        n2Spent += looks(currentLook).N2(look) * probEff(look)
                        n1Spent += looks(currentLook).N1(look) * probHarm(look)
                        n2Spent += looks(currentLook).N2(look) * probHarm(look)
                    End If
                    cumulativeStop += (probEff(look) + probHarm(look))

                    If look = lastLook Then
                        finalPower = probEff(look) + probHarm(look)
                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then ' Or Reject reject
                            ' Exit Select leaves only the Select block. The copy loop after End
                            ' Select still runs, so this look's row still reaches results.
                            Exit Select
                        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then 'Or Reject Accept
                            Exit Select
                        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then 'Or reject accept
                            Exit Select
                        Else 'BFE.Binding And BFH.Binding are both 1
                            ' Only when both futility bounds are binding does the share that never
                            ' stopped add the final sample size.
                            n1Spent += looks(currentLook).N1(lastLook) * (1.0R - cumulativeStop)
                            n2Spent += looks(currentLook).N2(lastLook) * (1.0R - cumulativeStop)
                        End If
                    End If
            End Select
            ' The row is copied cell by cell into row look of results. Columns the design never
            ' set are copied as Nothing.
            For col = 0 To 20
                results(look, col) = row(col)
            Next col
        Next look

    End Sub

End Module
