' Estimates by simulation how often each later stage of a staged design would cross its stopping
' bounds, given the current look, and builds one formatted row per stage. Bernoulli responses are
' drawn from one arm's model of the first scenario in looks(0).Del. Each simulated data set
' becomes one statistic per remaining stage, stored in a table indexed by scenario, stages ahead
' and simulation. A stage loop then compares those statistics with the bounds held by
' looks(curStage), choosing bounds and direction by looks(0).GSDesign and
' looks(0).AlternativeHypo. The crossing proportions feed expN1, expN2, cumStop and lastStop,
' which return through ByRef with the results table.
Partial Module BoundaryCalculator5

    ''' <summary>
    ''' Expects looks(curStage) to carry N1, N2 and every bound array indexed 1 to numStages, and
    ''' looks(0) to carry the design settings, the scenario list and the binding flags. Results come
    ''' back only through ByRef arguments. results is rebuilt and cumStop restarts at 0. lastStop is
    ''' set at the final stage. expN1 and expN2 are only added to, so a caller wanting this call's
    ''' total alone must clear them first. The method also writes looks(curStage).BE.LoSpentCum(0)
    ''' and, for GSDesign 2, 5 and 8, looks(0).AlternativeHypo; both changes stay in the caller's
    ''' array.
    ''' </summary>
    Private Sub CalculateBoundaryProbabilities(ByRef sampleArm As Integer, ByRef curStage As Integer, ByRef numStages As Integer, ByRef looks() As DesignModel.LookType, ByRef count As Integer, ByRef cumStop As Double, ByRef lastStop As Double, ByRef expN1 As Double, ByRef expN2 As Double, ByRef numSims As Integer, ByRef panel As Pass2023.PanelFrm, ByRef meanType As DesignModel.GSMeanType, ByRef dataMode As Integer, ByRef precision As Double, ByRef probFormat As String, ByRef boundFormat As String, ByRef zFormat As String, ByRef nFormat As String, ByRef results(,) As Object, ByRef rulers() As PanelObjects.RulerType, ByRef heading As PanelObjects.HeType)
        ' Per-stage crossing counters. Each branch zeroes its counters at the start of every stage
        ' after curStage, before looping over the simulations, so no count carries from one stage
        ' to the next.
        Dim effCount, harmCount, futEffCount, futHarmCount As Integer
        ' genScenario picks the scenario whose model generates the data, and scenario picks the
        ' row read back from stats. Both are set to 1, so only the first entry of looks(0).Del is
        ' used, and the two must stay equal for the reads to find filled slots.
        Dim idx, scenario, genScenario, sim, obsIdx, future As Integer
        Dim iter As Integer

        Dim ObjName() As Object
        Dim stageTable As Object
        ' One flag per simulation for dataMode 0. A flag is set to 1 once that simulation has
        ' stopped at some stage, and from then on it is skipped at later stages. Index 0 is never
        ' used.
        Dim stopped() As Integer
        Dim stoppedAlt() As Integer
        ' A second set of flags, used only by GSDesign 2 and 3 for BH crossings, so a BH check
        ' there is not blocked by an earlier BE stop.
        Dim stoppedHarm() As Integer
        Dim stoppedHarmAlt() As Integer

        ' The final-stage N1 of the current look sets how many observations each simulated data
        ' set holds. Each data set is drawn once at this full size, and every future stage's
        ' statistic is computed from that same array.
        Dim obsCount1 As Integer = MathHelper.ToInteger(looks(curStage).N1(numStages))
        Dim stageObs As Integer
        Dim obsCount2 As Integer = MathHelper.ToInteger(looks(curStage).N2(numStages))
        Dim n1 As Integer = CInt(looks(curStage).M1.N)
        Dim n2 As Integer = CInt(looks(curStage).M2.N)

        ' Proportion of simulations crossing each kind of bound, indexed 1 to numStages. ReDim
        ' leaves them at 0, so stages at or before curStage add nothing to expN1, expN2 or
        ' cumStop.
        Dim probEff(), probHarm(), probFutEff(), probFutHarm() As Double
        ' Simulated statistics indexed (scenario, stages ahead of curStage, simulation). Index 0
        ' in each dimension is unused. For example, curStage 2 of numStages 4 with numSims 10000
        ' fills slots (1, 1..2, 1..10000).
        Dim stats(,,) As Double

        Dim data1(n1), data2(n2) As Double
        Dim sample1(), sample2() As Double
        Dim statValue As Double
        Dim stage As Integer
        Dim prefix As String
        Dim col As Integer

        For idx = 1 To n1
            data1(idx) = looks(curStage).X1(idx)
        Next

        ' Sizing the middle dimension as numStages - curStage means only stages after curStage get
        ' simulated statistics. When curStage equals numStages, that dimension holds just index 0
        ' and the generation loop fills nothing. The first dimension needs looks(0).NumDels of at
        ' least 1, because genScenario is 1.
        ReDim stats(looks(0).NumDels, numStages - curStage, numSims)
        ' Data are generated for the first scenario only. scenario is later set to the same value
        ' so the stage loop reads these rows back.
        genScenario = 1
        For iter = 1 To numSims
            ' A progress line is appended to the panel's notes every 1000 iterations, so a run
            ' below 1000 simulations writes none. The text reads Stage 1 whatever curStage is.
            If iter Mod 1000 = 0 Then
                RtfFormatting.AppendText(panel.RichTextBox_Notes, "   Hypothetical Data Stage 1, Iteration: " & iter.ToString & " of " & numSims.ToString & vbNewLine)
            End If
            ' Fresh arrays on every iteration, so no draw from the previous simulation survives
            ' into this one. Index 0 of sample1 stays 0 because the fill starts at 1.
            ReDim sample1(obsCount1), sample2(obsCount2)
            For obsIdx = 1 To obsCount1
                ' sampleArm 0 draws from the M2 model of the generating scenario; any other value
                ' draws from M1. Either way the draws land in sample1, the only sample passed on
                ' to build statistics.
                If sampleArm = 0 Then
                    sample1(obsIdx) = MixtureSimulator.SampleBernoulliObject(looks(0).Del(genScenario).M2)
                Else
                    sample1(obsIdx) = MixtureSimulator.SampleBernoulliObject(looks(0).Del(genScenario).M1)
                End If
            Next
            ' future is the offset of a stage from curStage. With curStage 1 and numStages 3,
            ' future 1 is stage 2 and future 2 is stage 3. This matches the stage - curStage index
            ' used when the stage loop reads stats.
            For future = 1 To numStages - curStage
                ' The statistic for stage curStage + future uses that stage's planned N1 count,
                ' taken from the current look's schedule rather than from looks(stage).
                stageObs = MathHelper.ToInteger(looks(curStage).N1(curStage + future))
                ' GetHypotheticalMeanData receives that count, the whole simulated sample and
                ' looks(0).Mean2Design. Its value is stored as it comes and compared directly with
                ' the Z bounds below, so it must be on the same scale as those bounds.
                statValue = DesignModel.GetHypotheticalMeanData(stageObs, sample1, looks(0).Mean2Design)
                stats(genScenario, future, iter) = statValue
            Next
        Next
        ' Sets the first cumulative entry of the current look's BE.LoSpentCum to 0 before the
        ' table is built. The array element is written in place, so the caller sees the change.
        looks(curStage).BE.LoSpentCum(0) = 0

        stageTable = MathHelper.GetStageTable(curStage, numStages - 1)
        ' Must equal genScenario, otherwise every read of stats below hits an empty slot and
        ' compares against 0.
        scenario = 1
        ' The stop flags are allocated only for dataMode 0. dataMode 1 counts every simulation at
        ' every stage and never reads them. Any other dataMode value would reach the Else branches
        ' that read the flags.
        If dataMode = 0 Then
            ReDim stopped(numSims), stoppedHarm(numSims), stoppedAlt(numSims), stoppedHarmAlt(numSims)
        End If

        ' All four probability arrays are sized for every stage, even when a design uses only one
        ' or two of them. A rate that a design never computes therefore reads 0 wherever it is
        ' formatted or weighted.
        ReDim probEff(numStages), probHarm(numStages), probFutEff(numStages), probFutHarm(numStages)

        ' cumStop restarts here and sums the stopping proportions across stages. expN1 and expN2
        ' are not reset, so they build on whatever value the caller passed in.
        cumStop = 0

        ' One row per stage with columns 0 to 20. Row 0 is left empty. No design case sets columns
        ' 12 to 20, so they stay Nothing.
        ReDim results(numStages, 20)
        For stage = 1 To numStages

            ' A new row buffer for each stage, so cells this design does not set are Nothing
            ' rather than the previous stage's text. Under GSDesign 1, for example, columns 6 to
            ' 11 are Nothing.
            ReDim ObjName(20)
            With looks(curStage)
                ' Stages after curStage get the CRV prefix on their N1 and N2 columns; stages
                ' already reached show the plain formatted numbers.
                If stage > curStage Then
                    prefix = "CRV at Stage "
                Else
                    prefix = ""
                End If
                ObjName(0) = stage.ToString
                ObjName(1) = prefix & NumberFormatter.FormatValue(.N1(stage), nFormat)
                ObjName(2) = prefix & NumberFormatter.FormatValue(.N2(stage), nFormat)
                ' Column 3 holds an observed Z only for stages up to curStage, and only when the
                ' current look's Z is not -1.7E+308. Future stages get an empty string. The value
                ' shown comes from looks(stage), not from the current look.
                If stage <= curStage Then
                    If .Z <> -1.7E+308 Then
                        ObjName(3) = NumberFormatter.FormatValue(looks(stage).Z, zFormat)
                    End If
                Else
                    ObjName(3) = ""
                End If
            End With

            ' GSDesign picks which bounds apply. 1 uses BE only; 2 and 3 add BH; 4 and 7 add BFE;
            ' 5, 6, 8 and 9 use BE, BFE, BH and BFH. Any other value fills only columns 0 to 3 and
            ' leaves expN1, expN2, cumStop and lastStop as they are.
            Select Case looks(0).GSDesign
                Case 1
                    With looks(curStage)
                        ' AlternativeHypo 2 makes the test upper-sided: a BE crossing is a
                        ' statistic above BE.HiBndZ. Any other value uses a statistic below
                        ' BE.LoBndZ. Column 4 shows the bound in use, passed through FormatBound
                        ' with precision and then formatted with boundFormat.
                        If looks(0).AlternativeHypo = 2 Then
                            ObjName(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(stage), precision), boundFormat)
                            ' Simulated rates exist only for future stages; for stages up to
                            ' curStage, probEff keeps its ReDim value of 0.
                            If stage > curStage Then
                                effCount = 0
                                ' dataMode 1 counts every simulation whose statistic crosses at
                                ' this stage, whatever happened at earlier stages, giving a
                                ' separate rate per stage. A simulation above the bound at stages
                                ' 2 and 3 counts at both.
                                If dataMode = 1 Then
                                    For sim = 1 To numSims
                                        If stats(scenario, stage - curStage, sim) > .BE.HiBndZ(stage) Then effCount = effCount + 1
                                    Next
                                Else
                                    ' In dataMode 0 a simulation counts only at the first stage it
                                    ' crosses, because stopped stays 1 for it afterwards. The
                                    ' per-stage rates then split one stopping probability across
                                    ' stages, and their sum cannot exceed 1.
                                    For sim = 1 To numSims
                                        If stopped(sim) = 0 Then
                                            If stats(scenario, stage - curStage, sim) > .BE.HiBndZ(stage) Then
                                                effCount = effCount + 1
                                                stopped(sim) = 1
                                            End If
                                        End If
                                    Next
                                End If
                                ' / on two Integers yields a Double, so 250 crossings out of 10000
                                ' simulations gives 0.025 rather than 0. A numSims of 0 would give
                                ' NaN here.
                                probEff(stage) = effCount / numSims
                            End If
                        Else
                            ' Lower-sided mirror of the branch above. The comparison is strict, so
                            ' a statistic exactly equal to BE.LoBndZ does not count, just as
                            ' equality with BE.HiBndZ does not count upward.
                            ObjName(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(stage), precision), boundFormat)
                            If stage > curStage Then
                                effCount = 0
                                If dataMode = 1 Then
                                    For sim = 1 To numSims
                                        If stats(scenario, stage - curStage, sim) < .BE.LoBndZ(stage) Then effCount = effCount + 1
                                    Next
                                Else
                                    For sim = 1 To numSims
                                        If stopped(sim) = 0 Then
                                            If stats(scenario, stage - curStage, sim) < .BE.LoBndZ(stage) Then
                                                effCount = effCount + 1
                                                stopped(sim) = 1
                                            End If
                                        End If
                                    Next
                                End If
                                probEff(stage) = effCount / numSims
                            End If
                        End If
                        ' Format receives curStage as well as the stage number, along with the
                        ' rate and probFormat. Its result fills column 5 for every stage,
                        ' including stages where the rate is still 0.
                        ObjName(5) = Format(stage, curStage, probEff(stage), probFormat)
                        ' Each stage adds its N weighted by the share of simulations that stop
                        ' there. For example, N1 of 100 at stage 2 with probEff 0.2 adds 20.
                        expN1 += .N1(stage) * probEff(stage)
                        expN2 += .N2(stage) * probEff(stage)
                        cumStop += probEff(stage)
                        ' At the last stage, the probability mass that never stopped (1 - cumStop)
                        ' is charged at the final N. With rates 0.2 at N1 100 and 0.1 at a final
                        ' N1 of 150, cumStop is 0.3. expN1 then gains 20 + 15 + 150 × 0.7 = 140 on
                        ' top of its starting value.
                        If stage = numStages Then
                            lastStop = probEff(stage)
                            expN1 += looks(curStage).N1(numStages) * (1 - cumStop)
                            expN2 += looks(curStage).N2(numStages) * (1 - cumStop)
                        End If
                    End With
                Case 2, 3
                    With looks(curStage)
                        ' GSDesign 2 forces AlternativeHypo to 2 in looks(0), and that change
                        ' stays in the caller's array for later calls. GSDesign 3 keeps the
                        ' caller's setting and can run either direction.
                        If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2
                        ' Upper-sided: a BE crossing is above BE.HiBndZ and a BH crossing is below
                        ' BH.LoBndZ. Columns 4 and 6 show these two bounds, and columns 5 and 7
                        ' their rates.
                        If looks(0).AlternativeHypo = 2 Then
                            ObjName(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(stage), precision), boundFormat)
                            ObjName(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.LoBndZ(stage), precision), boundFormat)
                            If stage > curStage Then
                                effCount = 0
                                harmCount = 0
                                ' The ElseIf makes the two outcomes exclusive within one stage. A
                                ' statistic above BE.HiBndZ is never also tested against
                                ' BH.LoBndZ, even if the bounds overlap.
                                If dataMode = 1 Then
                                    For sim = 1 To numSims
                                        If stats(scenario, stage - curStage, sim) > .BE.HiBndZ(stage) Then
                                            effCount = effCount + 1
                                        ElseIf stats(scenario, stage - curStage, sim) < .BH.LoBndZ(stage) Then
                                            harmCount = harmCount + 1
                                        End If
                                    Next
                                Else
                                    ' BE and BH keep separate flags here. A simulation stopped by
                                    ' BE at one stage can still add to harmCount at a later stage,
                                    ' and a BH stop does not block a later BE count.
                                    For sim = 1 To numSims
                                        If stopped(sim) = 0 Then
                                            If stats(scenario, stage - curStage, sim) > .BE.HiBndZ(stage) Then
                                                effCount = effCount + 1
                                                stopped(sim) = 1
                                            End If
                                        End If
                                        If stoppedHarm(sim) = 0 Then
                                            If stats(scenario, stage - curStage, sim) < .BH.LoBndZ(stage) Then
                                                harmCount = harmCount + 1
                                                stoppedHarm(sim) = 1
                                            End If
                                        End If
                                    Next
                                End If
                                ' The two rates come from separate counts over the same
                                ' simulations. With numSims 1000, 30 BE crossings and 12 BH
                                ' crossings give 0.03 and 0.012.
                                probEff(stage) = effCount / numSims
                                probHarm(stage) = harmCount / numSims
                            End If
                            ObjName(5) = Format(stage, curStage, probEff(stage), probFormat)
                            ObjName(7) = Format(stage, curStage, probHarm(stage), probFormat)
                        Else
                            ' Lower-sided: a BE crossing is below BE.LoBndZ and a BH crossing is
                            ' above BH.HiBndZ, the reverse of the branch above. Columns 4 and 6
                            ' change to match.
                            ObjName(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(stage), precision), boundFormat)
                            ObjName(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.HiBndZ(stage), precision), boundFormat)
                            If stage > curStage Then
                                effCount = 0
                                harmCount = 0
                                If dataMode = 1 Then
                                    For sim = 1 To numSims
                                        If stats(scenario, stage - curStage, sim) < .BE.LoBndZ(stage) Then
                                            effCount = effCount + 1
                                        ElseIf stats(scenario, stage - curStage, sim) > .BH.HiBndZ(stage) Then
                                            harmCount = harmCount + 1
                                        End If
                                    Next
                                Else
                                    For sim = 1 To numSims
                                        If stopped(sim) = 0 Then
                                            If stats(scenario, stage - curStage, sim) < .BE.LoBndZ(stage) Then
                                                effCount = effCount + 1
                                                stopped(sim) = 1
                                            End If
                                        End If
                                        If stoppedHarm(sim) = 0 Then
                                            If stats(scenario, stage - curStage, sim) > .BH.HiBndZ(stage) Then
                                                harmCount = harmCount + 1
                                                stoppedHarm(sim) = 1
                                            End If
                                        End If
                                    Next
                                End If
                                probEff(stage) = effCount / numSims
                                probHarm(stage) = harmCount / numSims
                            End If
                            ObjName(5) = Format(stage, curStage, probEff(stage), probFormat)
                            ObjName(7) = Format(stage, curStage, probHarm(stage), probFormat)
                        End If
                        ' Both rates count as stopping, so they are summed before weighting by the
                        ' stage's N. For example, 0.03 + 0.012 = 0.042 times an N2 of 80 adds 3.36
                        ' to expN2.
                        expN1 += .N1(stage) * (probEff(stage) + probHarm(stage))
                        expN2 += .N2(stage) * (probEff(stage) + probHarm(stage))
                        cumStop += (probEff(stage) + probHarm(stage))
                        ' lastStop keeps only the final stage's combined rate. The remaining 1 -
                        ' cumStop is charged at the final N, as under GSDesign 1.
                        If stage = numStages Then
                            lastStop = probEff(stage) + probHarm(stage)
                            expN1 += looks(curStage).N1(numStages) * (1 - cumStop)
                            expN2 += looks(curStage).N2(numStages) * (1 - cumStop)
                        End If
                    End With
                Case 4
                    With looks(curStage)
                        ' Upper-sided: BE.HiBndZ is paired with BFE.LoBndZ. A statistic above the
                        ' first adds to effCount; one below the second adds to futEffCount.
                        If looks(0).AlternativeHypo = 2 Then
                            ObjName(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(stage), precision), boundFormat)
                            ObjName(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.LoBndZ(stage), precision), boundFormat)
                            If stage > curStage Then
                                effCount = 0
                                futEffCount = 0
                                ' In dataMode 1, the ElseIf keeps the two outcomes exclusive
                                ' within a stage, and the binding flag is not consulted at all.
                                If dataMode = 1 Then
                                    For sim = 1 To numSims
                                        If stats(scenario, stage - curStage, sim) > .BE.HiBndZ(stage) Then
                                            effCount = effCount + 1
                                        ElseIf stats(scenario, stage - curStage, sim) < .BFE.LoBndZ(stage) Then
                                            futEffCount = futEffCount + 1
                                        End If
                                    Next
                                Else
                                    For sim = 1 To numSims
                                        If stopped(sim) = 0 Then
                                            If stats(scenario, stage - curStage, sim) > .BE.HiBndZ(stage) Then
                                                effCount = effCount + 1
                                                stopped(sim) = 1
                                            End If
                                        End If
                                        ' With BFE.Binding 0, a BFE crossing stops the simulation,
                                        ' so it counts once and is skipped at later stages. It is
                                        ' tested only when the simulation was not already stopped
                                        ' by BE. Any other Binding value counts the crossing
                                        ' without stopping, so the simulation goes on to later
                                        ' stages.
                                        If looks(0).BFE.Binding = 0 Then
                                            If stopped(sim) = 0 Then
                                                If stats(scenario, stage - curStage, sim) < .BFE.LoBndZ(stage) Then
                                                    futEffCount = futEffCount + 1
                                                    stopped(sim) = 1
                                                End If
                                            End If
                                        Else
                                            ' This check ignores the stopped flag, so futEffCount
                                            ' here also counts simulations already stopped by BE
                                            ' at this or an earlier stage. It can count the same
                                            ' simulation at several stages.
                                            If stats(scenario, stage - curStage, sim) < .BFE.LoBndZ(stage) Then
                                                futEffCount = futEffCount + 1
                                            End If
                                        End If
                                    Next
                                End If
                                ' probFutEff forms part of a stopping probability only when
                                ' BFE.Binding is 0 in dataMode 0. Otherwise it is a per-stage
                                ' crossing rate that may overlap probEff.
                                probEff(stage) = effCount / numSims
                                probFutEff(stage) = futEffCount / numSims
                            End If
                            ObjName(5) = Format(stage, curStage, probEff(stage), probFormat)
                            ObjName(7) = Format(stage, curStage, probFutEff(stage), probFormat)
                        Else
                            ' Lower-sided mirror: a BE crossing is below BE.LoBndZ and a BFE
                            ' crossing is above BFE.HiBndZ. Columns 4 and 6 show those bounds.
                            ObjName(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(stage), precision), boundFormat)
                            ObjName(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.HiBndZ(stage), precision), boundFormat)
                            If stage > curStage Then
                                effCount = 0
                                futEffCount = 0
                                If dataMode = 1 Then
                                    For sim = 1 To numSims
                                        If stats(scenario, stage - curStage, sim) < .BE.LoBndZ(stage) Then
                                            effCount = effCount + 1
                                        ElseIf stats(scenario, stage - curStage, sim) > .BFE.HiBndZ(stage) Then
                                            futEffCount = futEffCount + 1
                                        End If
                                    Next
                                Else
                                    For sim = 1 To numSims
                                        If stopped(sim) = 0 Then
                                            If stats(scenario, stage - curStage, sim) < .BE.LoBndZ(stage) Then
                                                effCount = effCount + 1
                                                stopped(sim) = 1
                                            End If
                                        End If
                                        ' Same binding rule as the upper-sided loop. Binding 0
                                        ' stops a simulation on a BFE crossing; any other value
                                        ' counts crossings and ignores stopped.
                                        If looks(0).BFE.Binding = 0 Then
                                            If stopped(sim) = 0 Then
                                                If stats(scenario, stage - curStage, sim) > .BFE.HiBndZ(stage) Then
                                                    futEffCount = futEffCount + 1
                                                    stopped(sim) = 1
                                                End If
                                            End If
                                        Else
                                            If stats(scenario, stage - curStage, sim) > .BFE.HiBndZ(stage) Then
                                                futEffCount = futEffCount + 1
                                            End If
                                        End If
                                    Next
                                End If
                                probEff(stage) = effCount / numSims
                                probFutEff(stage) = futEffCount / numSims
                            End If
                            ObjName(5) = Format(stage, curStage, probEff(stage), probFormat)
                            ObjName(7) = Format(stage, curStage, probFutEff(stage), probFormat)
                        End If
                        ' BFE crossings add to the expected size only when BFE.Binding is 0. For
                        ' example, probEff 0.1 and probFutEff 0.3 at N1 60 add 24 under binding 0,
                        ' but only 6 otherwise.
                        If looks(0).BFE.Binding = 0 Then
                            expN1 += .N1(stage) * (probEff(stage) + probFutEff(stage))
                            expN2 += .N2(stage) * (probEff(stage) + probFutEff(stage))
                        Else
                            expN1 += .N1(stage) * probEff(stage)
                            expN2 += .N2(stage) * probEff(stage)
                        End If
                        ' cumStop and lastStop hold BE rates only, even when BFE crossings did
                        ' stop simulations under binding 0.
                        cumStop += probEff(stage)
                        If stage = numStages Then
                            lastStop = probEff(stage)
                            ' The leftover 1 - cumStop is charged at the final N only when
                            ' BFE.Binding is non-zero. With binding 0, nothing is added for
                            ' simulations that never stopped.
                            If looks(0).BFE.Binding <> 0 Then
                                expN1 += looks(curStage).N1(numStages) * (1 - cumStop)
                                expN2 += looks(curStage).N2(numStages) * (1 - cumStop)
                            End If
                        End If
                    End With
                Case 5, 6
                    With looks(curStage)
                        ' GSDesign 5 forces AlternativeHypo to 2 in looks(0), as GSDesign 2 does;
                        ' GSDesign 6 keeps the caller's direction.
                        If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2
                        ' Upper-sided, with four bounds. BE is crossed above BE.HiBndZ and BFE
                        ' below BFE.LoBndZ; BH is crossed below BH.LoBndZ and BFH above
                        ' BFH.HiBndZ. Columns 4, 6, 8 and 10 show these bounds, and columns 5, 7,
                        ' 9 and 11 their rates.
                        If looks(0).AlternativeHypo = 2 Then
                            ObjName(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(stage), precision), boundFormat)
                            ObjName(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.LoBndZ(stage), precision), boundFormat)
                            ObjName(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.LoBndZ(stage), precision), boundFormat)
                            ObjName(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFH.HiBndZ(stage), precision), boundFormat)
                            If stage > curStage Then
                                effCount = 0
                                futEffCount = 0
                                harmCount = 0
                                futHarmCount = 0
                                ' dataMode 1 runs two independent checks per simulation: one
                                ' between BE and BFE, and one between BH and BFH. A statistic can
                                ' therefore add to one counter from each pair at the same stage.
                                ' One below both BFE.LoBndZ and BH.LoBndZ adds to futEffCount and
                                ' harmCount.
                                If dataMode = 1 Then
                                    For sim = 1 To numSims
                                        If stats(scenario, stage - curStage, sim) > .BE.HiBndZ(stage) Then
                                            effCount = effCount + 1
                                        ElseIf stats(scenario, stage - curStage, sim) < .BFE.LoBndZ(stage) Then
                                            futEffCount = futEffCount + 1
                                        End If
                                        If stats(scenario, stage - curStage, sim) < .BH.LoBndZ(stage) Then
                                            harmCount = harmCount + 1
                                        ElseIf stats(scenario, stage - curStage, sim) > .BFH.HiBndZ(stage) Then
                                            futHarmCount = futHarmCount + 1
                                        End If
                                    Next
                                Else
                                    For sim = 1 To numSims
                                        ' In dataMode 0 the order matters. BE is tested first,
                                        ' then BH only if the simulation is still running, then
                                        ' the BFE/BFH region. All four outcomes share the single
                                        ' stopped flag, so one simulation is counted as at most
                                        ' one stopping outcome.
                                        If stopped(sim) = 0 Then
                                            If stats(scenario, stage - curStage, sim) > .BE.HiBndZ(stage) Then
                                                effCount = effCount + 1
                                                stopped(sim) = 1
                                            End If
                                        End If
                                        If stopped(sim) = 0 Then
                                            If stats(scenario, stage - curStage, sim) < .BH.LoBndZ(stage) Then
                                                harmCount = harmCount + 1
                                                stopped(sim) = 1
                                            End If
                                        End If
                                        If (stopped(sim) = 0) Then
                                            ' With both binding flags 0, a simulation stops only
                                            ' when it lies below BFE.LoBndZ and above BFH.HiBndZ
                                            ' at once, and that one event adds to both futEffCount
                                            ' and futHarmCount. With bounds 0.5 and -0.5, a
                                            ' statistic of 0.1 stops but 0.8 does not.
                                            If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                                If stats(scenario, stage - curStage, sim) < .BFE.LoBndZ(stage) And stats(scenario, stage - curStage, sim) > .BFH.HiBndZ(stage) Then
                                                    futEffCount = futEffCount + 1
                                                    futHarmCount = futHarmCount + 1
                                                    stopped(sim) = 1
                                                End If
                                            ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                                If stats(scenario, stage - curStage, sim) < .BFE.LoBndZ(stage) And stats(scenario, stage - curStage, sim) > .BFH.HiBndZ(stage) Then
                                                    futEffCount = futEffCount + 1
                                                    stopped(sim) = 1
                                                End If
                                                If stats(scenario, stage - curStage, sim) > .BFH.HiBndZ(stage) Then
                                                    futHarmCount = futHarmCount + 1
                                                End If
                                            ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                                If stats(scenario, stage - curStage, sim) < .BFE.LoBndZ(stage) Then
                                                    futEffCount = futEffCount + 1
                                                End If
                                                If stats(scenario, stage - curStage, sim) < .BFE.LoBndZ(stage) And stats(scenario, stage - curStage, sim) > .BFH.HiBndZ(stage) Then
                                                    futHarmCount = futHarmCount + 1
                                                    stopped(sim) = 1
                                                End If
                                            Else
                                                If stats(scenario, stage - curStage, sim) < .BFE.LoBndZ(stage) Then
                                                    futEffCount = futEffCount + 1
                                                End If
                                                If stats(scenario, stage - curStage, sim) > .BFH.HiBndZ(stage) Then
                                                    futHarmCount = futHarmCount + 1
                                                End If
                                            End If
                                        End If
                                    Next
                                End If
                                ' In dataMode 0, effCount and harmCount count each simulation at
                                ' most once across all stages. futEffCount and futHarmCount do so
                                ' only in the branches that stop the simulation. In the other
                                ' branches they can count the same simulation at several stages.
                                probEff(stage) = effCount / numSims
                                probFutEff(stage) = futEffCount / numSims
                                probHarm(stage) = harmCount / numSims
                                probFutHarm(stage) = futHarmCount / numSims
                            End If
                            ObjName(5) = Format(stage, curStage, probEff(stage), probFormat)
                            ObjName(7) = Format(stage, curStage, probFutEff(stage), probFormat)
                            ObjName(9) = Format(stage, curStage, probHarm(stage), probFormat)
                            ObjName(11) = Format(stage, curStage, probFutHarm(stage), probFormat)
                        Else
                            ' Lower-sided mirror. BE is crossed below BE.LoBndZ and BFE above
                            ' BFE.HiBndZ; BH is crossed above BH.HiBndZ and BFH below BFH.LoBndZ.
                            ' The bound columns change to match.
                            ObjName(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(stage), precision), boundFormat)
                            ObjName(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.HiBndZ(stage), precision), boundFormat)
                            ObjName(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.HiBndZ(stage), precision), boundFormat)
                            ObjName(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFH.LoBndZ(stage), precision), boundFormat)
                            If stage > curStage Then
                                effCount = 0
                                futEffCount = 0
                                harmCount = 0
                                futHarmCount = 0
                                ' Same two independent pairs as the upper-sided dataMode 1 loop,
                                ' with every comparison reversed. A statistic can still add to one
                                ' counter from each pair per stage.
                                If dataMode = 1 Then
                                    For sim = 1 To numSims
                                        If stats(scenario, stage - curStage, sim) < .BE.LoBndZ(stage) Then
                                            effCount = effCount + 1
                                        ElseIf stats(scenario, stage - curStage, sim) > .BFE.HiBndZ(stage) Then
                                            futEffCount = futEffCount + 1
                                        End If
                                        If stats(scenario, stage - curStage, sim) > .BH.HiBndZ(stage) Then
                                            harmCount = harmCount + 1
                                        ElseIf stats(scenario, stage - curStage, sim) < .BFH.LoBndZ(stage) Then
                                            futHarmCount = futHarmCount + 1
                                        End If
                                    Next
                                Else
                                    For sim = 1 To numSims
                                        If stopped(sim) = 0 Then
                                            If stats(scenario, stage - curStage, sim) < .BE.LoBndZ(stage) Then
                                                effCount = effCount + 1
                                                stopped(sim) = 1
                                            End If
                                        End If
                                        If stopped(sim) = 0 Then
                                            If stats(scenario, stage - curStage, sim) > .BH.HiBndZ(stage) Then
                                                harmCount = harmCount + 1
                                                stopped(sim) = 1
                                            End If
                                        End If
                                        ' Here the joint region lies above BFE.HiBndZ and below
                                        ' BFH.LoBndZ. If BFE.HiBndZ is not below BFH.LoBndZ, the
                                        ' region is empty, and the binding branches never stop a
                                        ' simulation in it.
                                        If (stopped(sim) = 0) Then
                                            If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                                If stats(scenario, stage - curStage, sim) > .BFE.HiBndZ(stage) And stats(scenario, stage - curStage, sim) < .BFH.LoBndZ(stage) Then
                                                    futEffCount = futEffCount + 1
                                                    futHarmCount = futHarmCount + 1
                                                    stopped(sim) = 1
                                                End If
                                            ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                                If stats(scenario, stage - curStage, sim) > .BFE.HiBndZ(stage) And stats(scenario, stage - curStage, sim) < .BFH.LoBndZ(stage) Then
                                                    futEffCount = futEffCount + 1
                                                    stopped(sim) = 1
                                                End If
                                                If stats(scenario, stage - curStage, sim) < .BFH.LoBndZ(stage) Then
                                                    futHarmCount = futHarmCount + 1
                                                End If
                                            ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                                If stats(scenario, stage - curStage, sim) > .BFE.HiBndZ(stage) Then
                                                    futEffCount = futEffCount + 1
                                                End If
                                                If stats(scenario, stage - curStage, sim) > .BFE.HiBndZ(stage) And stats(scenario, stage - curStage, sim) < .BFH.LoBndZ(stage) Then
                                                    futHarmCount = futHarmCount + 1
                                                    stopped(sim) = 1
                                                End If
                                            Else
                                                If stats(scenario, stage - curStage, sim) > .BFE.HiBndZ(stage) Then
                                                    futEffCount = futEffCount + 1
                                                End If
                                                If stats(scenario, stage - curStage, sim) < .BFH.LoBndZ(stage) Then
                                                    futHarmCount = futHarmCount + 1
                                                End If
                                            End If
                                        End If
                                    Next
                                End If
                                probEff(stage) = effCount / numSims
                                probFutEff(stage) = futEffCount / numSims
                                probHarm(stage) = harmCount / numSims
                                probFutHarm(stage) = futHarmCount / numSims
                            End If
                            ObjName(5) = Format(stage, curStage, probEff(stage), probFormat)
                            ObjName(7) = Format(stage, curStage, probFutEff(stage), probFormat)
                            ObjName(9) = Format(stage, curStage, probHarm(stage), probFormat)
                            ObjName(11) = Format(stage, curStage, probFutHarm(stage), probFormat)
                        End If
                        ' Expected size weights the BE and BH rates in every flag case. The
                        ' BFE/BFH rate added is the one that records joint-region stops:
                        ' probFutEff when BFE.Binding is 0, probFutHarm when only BFH.Binding is
                        ' 0, and neither otherwise.
                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                            expN1 += .N1(stage) * probEff(stage)
                            expN2 += .N2(stage) * probEff(stage)
                            expN1 += .N1(stage) * probFutEff(stage)
                            expN2 += .N2(stage) * probFutEff(stage)
                            expN1 += .N1(stage) * probHarm(stage)
                            expN2 += .N2(stage) * probHarm(stage)
                        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                            expN1 += .N1(stage) * probEff(stage)
                            expN2 += .N2(stage) * probEff(stage)
                            expN1 += .N1(stage) * probFutEff(stage)
                            expN2 += .N2(stage) * probFutEff(stage)
                            expN1 += .N1(stage) * probHarm(stage)
                            expN2 += .N2(stage) * probHarm(stage)
                        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                            expN1 += .N1(stage) * probEff(stage)
                            expN2 += .N2(stage) * probEff(stage)
                            expN1 += .N1(stage) * probFutHarm(stage)
                            expN2 += .N2(stage) * probFutHarm(stage)
                            expN1 += .N1(stage) * probHarm(stage)
                            expN2 += .N2(stage) * probHarm(stage)
                        Else
                            expN1 += .N1(stage) * probEff(stage)
                            expN2 += .N2(stage) * probEff(stage)
                            expN1 += .N1(stage) * probHarm(stage)
                            expN2 += .N2(stage) * probHarm(stage)
                        End If
                        ' cumStop adds only the BE and BH rates, so simulations stopped in the
                        ' joint region do not count toward it or toward lastStop.
                        cumStop += (probEff(stage) + probHarm(stage))
                        If stage = numStages Then
                            lastStop = probEff(stage) + probHarm(stage)
                            ' The leftover 1 - cumStop is charged at the final N only in the last
                            ' branch, where the flags stop no simulation in the joint region. The
                            ' three empty branches add nothing for simulations that never stopped.
                            If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                            ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                            ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                            Else
                                expN1 += looks(curStage).N1(numStages) * (1 - cumStop)
                                expN2 += looks(curStage).N2(numStages) * (1 - cumStop)
                            End If
                        End If
                    End With

                ' GSDesign 7 runs the same checks, fills the same columns and applies the same
                ' sample-size weighting as GSDesign 4.
                Case 7
                    With looks(curStage)
                        ' Upper-sided: BE.HiBndZ is paired with BFE.LoBndZ, and columns 4 to 7
                        ' show these bounds and their rates.
                        If looks(0).AlternativeHypo = 2 Then
                            ObjName(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(stage), precision), boundFormat)
                            ObjName(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.LoBndZ(stage), precision), boundFormat)
                            If stage > curStage Then
                                effCount = 0
                                futEffCount = 0
                                ' The ElseIf keeps the outcomes exclusive per stage. With
                                ' BE.HiBndZ 2.5 and BFE.LoBndZ 0.3, a statistic of 1.0 adds to
                                ' neither counter, and 0.1 adds only to futEffCount.
                                If dataMode = 1 Then
                                    For sim = 1 To numSims
                                        If stats(scenario, stage - curStage, sim) > .BE.HiBndZ(stage) Then
                                            effCount = effCount + 1
                                        ElseIf stats(scenario, stage - curStage, sim) < .BFE.LoBndZ(stage) Then
                                            futEffCount = futEffCount + 1
                                        End If
                                    Next
                                Else
                                    For sim = 1 To numSims
                                        If stopped(sim) = 0 Then
                                            If stats(scenario, stage - curStage, sim) > .BE.HiBndZ(stage) Then
                                                effCount = effCount + 1
                                                stopped(sim) = 1
                                            End If
                                        End If
                                        ' BFE.Binding 0 stops the simulation on a BFE crossing,
                                        ' but only if BE has not already stopped it. Any other
                                        ' value counts every BFE crossing at every stage and
                                        ' ignores stopped.
                                        If looks(0).BFE.Binding = 0 Then
                                            If stopped(sim) = 0 Then
                                                If stats(scenario, stage - curStage, sim) < .BFE.LoBndZ(stage) Then
                                                    futEffCount = futEffCount + 1
                                                    stopped(sim) = 1
                                                End If
                                            End If
                                        Else
                                            If stats(scenario, stage - curStage, sim) < .BFE.LoBndZ(stage) Then
                                                futEffCount = futEffCount + 1
                                            End If
                                        End If
                                    Next
                                End If
                                ' For example, 400 BE crossings and 1500 BFE crossings out of
                                ' 10000 simulations give rates of 0.04 and 0.15.
                                probEff(stage) = effCount / numSims
                                probFutEff(stage) = futEffCount / numSims
                            End If
                            ObjName(5) = Format(stage, curStage, probEff(stage), probFormat)
                            ObjName(7) = Format(stage, curStage, probFutEff(stage), probFormat)
                        Else
                            ' Lower-sided mirror: a BE crossing is below BE.LoBndZ and a BFE
                            ' crossing is above BFE.HiBndZ.
                            ObjName(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(stage), precision), boundFormat)
                            ObjName(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.HiBndZ(stage), precision), boundFormat)
                            If stage > curStage Then
                                effCount = 0
                                futEffCount = 0
                                If dataMode = 1 Then
                                    For sim = 1 To numSims
                                        If stats(scenario, stage - curStage, sim) < .BE.LoBndZ(stage) Then
                                            effCount = effCount + 1
                                        ElseIf stats(scenario, stage - curStage, sim) > .BFE.HiBndZ(stage) Then
                                            futEffCount = futEffCount + 1
                                        End If
                                    Next
                                Else
                                    For sim = 1 To numSims
                                        If stopped(sim) = 0 Then
                                            If stats(scenario, stage - curStage, sim) < .BE.LoBndZ(stage) Then
                                                effCount = effCount + 1
                                                stopped(sim) = 1
                                            End If
                                        End If
                                        ' Same binding rule as the upper-sided loop, with the BFE
                                        ' comparison reversed.
                                        If looks(0).BFE.Binding = 0 Then
                                            If stopped(sim) = 0 Then
                                                If stats(scenario, stage - curStage, sim) > .BFE.HiBndZ(stage) Then
                                                    futEffCount = futEffCount + 1
                                                    stopped(sim) = 1
                                                End If
                                            End If
                                        Else
                                            If stats(scenario, stage - curStage, sim) > .BFE.HiBndZ(stage) Then
                                                futEffCount = futEffCount + 1
                                            End If
                                        End If
                                    Next
                                End If
                                probEff(stage) = effCount / numSims
                                probFutEff(stage) = futEffCount / numSims
                            End If
                            ObjName(5) = Format(stage, curStage, probEff(stage), probFormat)
                            ObjName(7) = Format(stage, curStage, probFutEff(stage), probFormat)
                        End If
                        ' As under GSDesign 4, BFE crossings add to the expected size only when
                        ' BFE.Binding is 0; otherwise only the BE rate is weighted.
                        If looks(0).BFE.Binding = 0 Then
                            expN1 += .N1(stage) * (probEff(stage) + probFutEff(stage))
                            expN2 += .N2(stage) * (probEff(stage) + probFutEff(stage))
                        Else
                            expN1 += .N1(stage) * probEff(stage)
                            expN2 += .N2(stage) * probEff(stage)
                        End If
                        ' cumStop and lastStop hold BE rates only.
                        cumStop += probEff(stage)
                        If stage = numStages Then
                            lastStop = probEff(stage)
                            ' The leftover mass is charged at the final N only for non-zero
                            ' BFE.Binding.
                            If looks(0).BFE.Binding <> 0 Then
                                expN1 += looks(curStage).N1(numStages) * (1 - cumStop)
                                expN2 += looks(curStage).N2(numStages) * (1 - cumStop)
                            End If
                        End If
                    End With

                ' GSDesign 8 and 9 repeat the checks and weighting of 5 and 6. GSDesign 8 forces
                ' AlternativeHypo to 2 in looks(0), and 9 keeps the caller's setting.
                Case 8, 9
                    With looks(curStage)
                        If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2
                        If looks(0).AlternativeHypo = 2 Then
                            ObjName(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(stage), precision), boundFormat)
                            ObjName(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.LoBndZ(stage), precision), boundFormat)
                            ObjName(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.LoBndZ(stage), precision), boundFormat)
                            ObjName(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFH.HiBndZ(stage), precision), boundFormat)

                            ' Rates are simulated only for stages after curStage; earlier stages
                            ' show their bounds with rates of 0.
                            If stage > curStage Then
                                effCount = 0
                                futEffCount = 0
                                harmCount = 0
                                futHarmCount = 0
                                ' Take BE.HiBndZ 2.5, BFE.LoBndZ 0.5, BH.LoBndZ -2.5 and
                                ' BFH.HiBndZ -0.5. A statistic of 0.0 adds to futEffCount and
                                ' futHarmCount. A statistic of 3.0 adds to effCount and also
                                ' futHarmCount, since the two pairs are checked separately.
                                If dataMode = 1 Then
                                    For sim = 1 To numSims
                                        If stats(scenario, stage - curStage, sim) > .BE.HiBndZ(stage) Then
                                            effCount = effCount + 1
                                        ElseIf stats(scenario, stage - curStage, sim) < .BFE.LoBndZ(stage) Then
                                            futEffCount = futEffCount + 1
                                        End If
                                        If stats(scenario, stage - curStage, sim) < .BH.LoBndZ(stage) Then
                                            harmCount = harmCount + 1
                                        ElseIf stats(scenario, stage - curStage, sim) > .BFH.HiBndZ(stage) Then
                                            futHarmCount = futHarmCount + 1
                                        End If
                                    Next
                                Else
                                    ' BE is tested first, then BH, then the joint BFE/BFH region,
                                    ' each only for simulations still running. The BE and BH
                                    ' outcomes therefore win over the joint region.
                                    For sim = 1 To numSims
                                        If stopped(sim) = 0 Then
                                            If stats(scenario, stage - curStage, sim) > .BE.HiBndZ(stage) Then
                                                effCount = effCount + 1
                                                stopped(sim) = 1
                                            End If
                                        End If
                                        If stopped(sim) = 0 Then
                                            If stats(scenario, stage - curStage, sim) < .BH.LoBndZ(stage) Then
                                                harmCount = harmCount + 1
                                                stopped(sim) = 1
                                            End If
                                        End If
                                        If (stopped(sim) = 0) Then
                                            ' Both flags 0, with the bounds of the example above:
                                            ' 0.0 stops the simulation and adds to both
                                            ' futility-named counters, while 1.0 is not below
                                            ' BFE.LoBndZ and keeps running.
                                            If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                                If stats(scenario, stage - curStage, sim) < .BFE.LoBndZ(stage) And stats(scenario, stage - curStage, sim) > .BFH.HiBndZ(stage) Then
                                                    futEffCount = futEffCount + 1
                                                    futHarmCount = futHarmCount + 1
                                                    stopped(sim) = 1
                                                End If
                                            ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                                If stats(scenario, stage - curStage, sim) < .BFE.LoBndZ(stage) And stats(scenario, stage - curStage, sim) > .BFH.HiBndZ(stage) Then
                                                    futEffCount = futEffCount + 1
                                                    stopped(sim) = 1
                                                End If
                                                If stats(scenario, stage - curStage, sim) > .BFH.HiBndZ(stage) Then
                                                    futHarmCount = futHarmCount + 1
                                                End If
                                            ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                                If stats(scenario, stage - curStage, sim) < .BFE.LoBndZ(stage) Then
                                                    futEffCount = futEffCount + 1
                                                End If
                                                If stats(scenario, stage - curStage, sim) < .BFE.LoBndZ(stage) And stats(scenario, stage - curStage, sim) > .BFH.HiBndZ(stage) Then
                                                    futHarmCount = futHarmCount + 1
                                                    stopped(sim) = 1
                                                End If
                                            Else
                                                If stats(scenario, stage - curStage, sim) < .BFE.LoBndZ(stage) Then
                                                    futEffCount = futEffCount + 1
                                                End If
                                                If stats(scenario, stage - curStage, sim) > .BFH.HiBndZ(stage) Then
                                                    futHarmCount = futHarmCount + 1
                                                End If
                                            End If
                                        End If
                                    Next
                                End If
                                ' Each rate divides its own count by numSims. In dataMode 0,
                                ' probEff and probHarm together across stages stay within 1.
                                probEff(stage) = effCount / numSims
                                probFutEff(stage) = futEffCount / numSims
                                probHarm(stage) = harmCount / numSims
                                probFutHarm(stage) = futHarmCount / numSims
                            End If
                            ObjName(5) = Format(stage, curStage, probEff(stage), probFormat)
                            ObjName(7) = Format(stage, curStage, probFutEff(stage), probFormat)
                            ObjName(9) = Format(stage, curStage, probHarm(stage), probFormat)
                            ObjName(11) = Format(stage, curStage, probFutHarm(stage), probFormat)
                        Else
                            ' Lower-sided mirror of the four-bound upper-sided branch, with each
                            ' bound taken from the opposite side.
                            ObjName(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(stage), precision), boundFormat)
                            ObjName(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.HiBndZ(stage), precision), boundFormat)
                            ObjName(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.HiBndZ(stage), precision), boundFormat)
                            ObjName(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFH.LoBndZ(stage), precision), boundFormat)
                            If stage > curStage Then
                                effCount = 0
                                futEffCount = 0
                                harmCount = 0
                                futHarmCount = 0
                                ' Take BE.LoBndZ -2.5, BFE.HiBndZ -0.5, BH.HiBndZ 2.5 and
                                ' BFH.LoBndZ 0.5. A statistic of 0.0 adds to futEffCount and
                                ' futHarmCount, and -3.0 adds to effCount and futHarmCount.
                                If dataMode = 1 Then
                                    For sim = 1 To numSims
                                        If stats(scenario, stage - curStage, sim) < .BE.LoBndZ(stage) Then
                                            effCount = effCount + 1
                                        ElseIf stats(scenario, stage - curStage, sim) > .BFE.HiBndZ(stage) Then
                                            futEffCount = futEffCount + 1
                                        End If
                                        If stats(scenario, stage - curStage, sim) > .BH.HiBndZ(stage) Then
                                            harmCount = harmCount + 1
                                        ElseIf stats(scenario, stage - curStage, sim) < .BFH.LoBndZ(stage) Then
                                            futHarmCount = futHarmCount + 1
                                        End If
                                    Next
                                Else
                                    For sim = 1 To numSims
                                        If stopped(sim) = 0 Then
                                            If stats(scenario, stage - curStage, sim) < .BE.LoBndZ(stage) Then
                                                effCount = effCount + 1
                                                stopped(sim) = 1
                                            End If
                                        End If
                                        If stopped(sim) = 0 Then
                                            If stats(scenario, stage - curStage, sim) > .BH.HiBndZ(stage) Then
                                                harmCount = harmCount + 1
                                                stopped(sim) = 1
                                            End If
                                        End If
                                        ' The joint region is above BFE.HiBndZ and below
                                        ' BFH.LoBndZ. With the bounds above, 0.0 stops under both
                                        ' flags 0, while 1.0 is not below BFH.LoBndZ and keeps
                                        ' running.
                                        If (stopped(sim) = 0) Then
                                            If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                                If stats(scenario, stage - curStage, sim) > .BFE.HiBndZ(stage) And stats(scenario, stage - curStage, sim) < .BFH.LoBndZ(stage) Then
                                                    futEffCount = futEffCount + 1
                                                    futHarmCount = futHarmCount + 1
                                                    stopped(sim) = 1
                                                End If
                                            ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                                If stats(scenario, stage - curStage, sim) > .BFE.HiBndZ(stage) And stats(scenario, stage - curStage, sim) < .BFH.LoBndZ(stage) Then
                                                    futEffCount = futEffCount + 1
                                                    stopped(sim) = 1
                                                End If
                                                If stats(scenario, stage - curStage, sim) < .BFH.LoBndZ(stage) Then
                                                    futHarmCount = futHarmCount + 1
                                                End If
                                            ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                                If stats(scenario, stage - curStage, sim) > .BFE.HiBndZ(stage) Then
                                                    futEffCount = futEffCount + 1
                                                End If
                                                If stats(scenario, stage - curStage, sim) > .BFE.HiBndZ(stage) And stats(scenario, stage - curStage, sim) < .BFH.LoBndZ(stage) Then
                                                    futHarmCount = futHarmCount + 1
                                                    stopped(sim) = 1
                                                End If
                                            Else
                                                If stats(scenario, stage - curStage, sim) > .BFE.HiBndZ(stage) Then
                                                    futEffCount = futEffCount + 1
                                                End If
                                                If stats(scenario, stage - curStage, sim) < .BFH.LoBndZ(stage) Then
                                                    futHarmCount = futHarmCount + 1
                                                End If
                                            End If
                                        End If
                                    Next
                                End If
                                probEff(stage) = effCount / numSims
                                probFutEff(stage) = futEffCount / numSims
                                probHarm(stage) = harmCount / numSims
                                probFutHarm(stage) = futHarmCount / numSims
                            End If
                            ObjName(5) = Format(stage, curStage, probEff(stage), probFormat)
                            ObjName(7) = Format(stage, curStage, probFutEff(stage), probFormat)
                            ObjName(9) = Format(stage, curStage, probHarm(stage), probFormat)
                            ObjName(11) = Format(stage, curStage, probFutHarm(stage), probFormat)
                        End If
                        ' Same weighting as GSDesign 5 and 6. The joint-region rate that counts as
                        ' a stop is probFutEff, probFutHarm or neither, depending on the flags.
                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                            expN1 += .N1(stage) * probEff(stage)
                            expN2 += .N2(stage) * probEff(stage)
                            expN1 += .N1(stage) * probFutEff(stage)
                            expN2 += .N2(stage) * probFutEff(stage)
                            expN1 += .N1(stage) * probHarm(stage)
                            expN2 += .N2(stage) * probHarm(stage)
                        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                            expN1 += .N1(stage) * probEff(stage)
                            expN2 += .N2(stage) * probEff(stage)
                            expN1 += .N1(stage) * probFutEff(stage)
                            expN2 += .N2(stage) * probFutEff(stage)
                            expN1 += .N1(stage) * probHarm(stage)
                            expN2 += .N2(stage) * probHarm(stage)
                        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                            expN1 += .N1(stage) * probEff(stage)
                            expN2 += .N2(stage) * probEff(stage)
                            expN1 += .N1(stage) * probFutHarm(stage)
                            expN2 += .N2(stage) * probFutHarm(stage)
                            expN1 += .N1(stage) * probHarm(stage)
                            expN2 += .N2(stage) * probHarm(stage)
                        Else
                            expN1 += .N1(stage) * probEff(stage)
                            expN2 += .N2(stage) * probEff(stage)
                            expN1 += .N1(stage) * probHarm(stage)
                            expN2 += .N2(stage) * probHarm(stage)
                        End If
                        ' Only the BE and BH rates enter cumStop and lastStop.
                        cumStop += (probEff(stage) + probHarm(stage))
                        If stage = numStages Then
                            lastStop = probEff(stage) + probHarm(stage)
                            ' As under GSDesign 5 and 6, only the last branch charges the leftover
                            ' 1 - cumStop at the final N.
                            If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                            ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                            ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                            Else
                                expN1 += looks(curStage).N1(numStages) * (1 - cumStop)
                                expN2 += looks(curStage).N2(numStages) * (1 - cumStop)
                            End If
                        End If
                    End With
            End Select

            ' Copies all 21 cells into the stage's results row, including the Nothing cells, so
            ' every column of each stage row is overwritten on each call.
            For col = 0 To 20
                results(stage, col) = ObjName(col)
            Next
        Next

    End Sub

End Module
