' Estimates by simulation how often a statistic crosses each boundary at the looks after the
' current one, and builds one display row per look. The routine first draws one group's
' observations for every run. It turns growing prefixes of those draws into t statistics, one for
' each later look. It then walks all looks and compares those statistics with adjusted BE, BH, BFE
' and BFH bounds, chosen by looks(0).GSDesign. The crossing counts become per-look probabilities,
' which also feed the stopping probability and the expected sample sizes returned through ByRef
' arguments.
Option Strict Off
Option Explicit On
Partial Module BoundaryCalculator2

    ''' <summary>
    ''' Runs numSims simulations and fills results with one row per look, indexes 1 to totalLooks,
    ''' columns 0 to 20. It returns cumStopProb, finalStopProb, expectedN1 and expectedN2 through
    ''' ByRef. cumStopProb is reset here, but expectedN1 and expectedN2 are only added to, so the
    ''' caller must zero them first or get a running total. Only looks after currentLook get
    ''' simulated probabilities; earlier looks show their bounds and observed Z. Codes 2, 5 and 8
    ''' also overwrite looks(0).AlternativeHypo.
    ''' </summary>
    Private Sub ComputeBoundaryProbabilities(ByRef hypothesisMode As Integer, ByRef currentLook As Integer, ByRef totalLooks As Integer, ByRef looks() As DesignModel.LookType, ByRef flag As Integer, ByRef cumStopProb As Double, ByRef finalStopProb As Double, ByRef expectedN1 As Double, ByRef expectedN2 As Double, ByRef numSims As Integer, ByRef panel As Pass2023.PanelFrm, ByRef means As DesignModel.GSMeanType, ByRef independentLooks As Integer, ByRef boundScale As Double, ByRef adjustMode As Integer, ByRef probFormat As String, ByRef boundFormat As String, ByRef zFormat As String, ByRef nFormat As String, ByRef results(,) As Object, ByRef rulers() As PanelObjects.RulerType, ByRef heading As PanelObjects.HeType)

        Dim stopped() As Integer, stoppedAlt() As Integer, spareFlags1() As Integer, spareFlags2() As Integer, countE As Integer, countH As Integer, countFE As Integer, countFH As Integer, unusedCount As Integer, _
            diff As Double, diffCopy As Double, stdErr As Double, _
            obsIndex As Integer, evalDel As Integer, simDel As Integer, sim As Integer, subj As Integer, stage As Integer, _
            spareValue As Object, _
            simNo As Integer, obs As Integer, _
            meanDiff As Double, shiftedDiff As Double, _
            m1Count As Integer
        ' Each run's draws are sized for the final look's N1, so every earlier look reads a prefix
        ' of the same draws. n2Final is taken the same way from N2.
        Dim n1Final As Integer = MathHelper.ToInteger(looks(currentLook).N1(totalLooks)), n1Look As Integer, m2Count As Integer, n2Final As Integer = MathHelper.ToInteger(looks(currentLook).N2(totalLooks))
        m1Count = CInt(looks(currentLook).M1.N)
        m2Count = CInt(looks(currentLook).M2.N)
        ' probE, probH, probFE and probFH have no As clause of their own, so they take the
        ' following As Double, like tStats. x1Values and m2Values are sized at declaration with
        ' indexes 0 to their counts.
        Dim row() As Object, _
            probE(), probH(), probFE(), probFH(), _
            tStats(,,) As Double, _
            sd As Double, ss As Double, ssc As Double, variance As Double, mean1 As Double, x1Values(m1Count) As Double, _
            sample1() As Double, m2Values(m2Count) As Double, sample2() As Double
        Dim tValue As Double, look As Integer, prefix As String, col As Integer
        For obsIndex = 1 To m1Count
            x1Values(obsIndex) = looks(currentLook).X1(obsIndex)
        Next obsIndex

        '''''''to generate Zs for concluding group NIMs [note: do not support the ordering of increasing Mean2]'''''''''
        ReDim tStats(looks(0).NumDels, totalLooks - currentLook, numSims)
        ' Only delta slot 1 is filled. The evaluation phase reads the same slot through evalDel.
        simDel = 1
        ' Each run draws one complete data set and then records a statistic for every remaining
        ' look.
        For simNo = 1 To numSims
            ' Progress goes to the panel's notes every 1000 runs. With numSims of 2500, two
            ' messages appear, after runs 1000 and 2000; fewer than 1000 runs print none.
            If simNo Mod 1000 = 0 Then RtfFormatting.AppendText(panel.RichTextBox_Notes, StringTable.GetResourceString(1943926) & simNo.ToString & StringTable.GetResourceString(71072) & numSims.ToString & StringTable.GetResourceString(39297))
            ' Fresh arrays for every run. Index 0 is never filled; subjects use indexes 1 to
            ' n1Final.
            ReDim sample1(n1Final) : ReDim sample2(n2Final)
            For subj = 1 To n1Final
                ' With hypothesisMode 0, the draws are centred so that the shifted statistic below
                ' is centred on zero. Example: Mean2Design 10, NIM 2, AlternativeHypo 1 gives
                ' draws with mean 12, meanDiff about 2 and shiftedDiff about 0. Any other
                ' AlternativeHypo mirrors this with mean 8 and a shift of +2.
                If hypothesisMode = 0 Then
                    Select Case looks(0).AlternativeHypo
                        Case 1
                            sample1(subj) = MixtureSimulator.NextNormal(1) * means.Sigma1(0) + looks(0).Mean2Design + looks(0).NIM 'alternative, super
                        Case Else
                            sample1(subj) = MixtureSimulator.NextNormal(1) * means.Sigma1(0) + looks(0).Mean2Design - looks(0).NIM 'alternative, infer/noninfer
                    End Select
                Else
                    ' Other modes centre the draws on the M1 of delta slot simDel. With M1 13,
                    ' Mean2Design 10, NIM 2 and AlternativeHypo 1, shiftedDiff is about 1, so the
                    ' statistic's typical size grows with the square root of the look's size. Both
                    ' modes use the standard deviation means.Sigma1(0).
                    sample1(subj) = MixtureSimulator.NextNormal(1) * means.Sigma1(0) + looks(0).Del(simDel).M1
                End If
            Next subj

            ' Every stage reuses the same draws, taking the first n1Look of them. A run's
            ' statistics are therefore correlated across looks, which the sequential counting
            ' below relies on when it stops a run at its first crossing.
            For stage = 1 To totalLooks - currentLook
                ' n1Look must stay within 1 to n1Final, so no later look's N1 may exceed the
                ' final-look value. Each look also needs at least two subjects for the n1Look - 1
                ' divisor to be positive.
                n1Look = MathHelper.ToInteger(looks(currentLook).N1(currentLook + stage))
                ' Plain mean of the first n1Look draws of this run.
                mean1 = 0 : For obs = 1 To n1Look : mean1 = mean1 + sample1(obs) : Next obs : mean1 = mean1 / n1Look 'Y-bar1
                ' Each draw and the negated mean go through MathHelper.SafeDifference, and the
                ' squared result is summed into ssc. diffCopy holds the same value so the product
                ' is a square.
                ssc = 0 : For obs = 1 To n1Look : diff = MathHelper.SafeDifference(sample1(obs), -mean1) : diffCopy = diff : ssc = ssc + diff * diffCopy : Next obs 'SSc
                ' The divisor n1Look - 1 gives the sample variance. A zero divisor raises no
                ' exception in Double arithmetic; it produces Infinity or NaN, which then flows
                ' into the statistic.
                ss = ssc : variance = ssc / (n1Look - 1) : sd = Math.Sqrt(variance)
                ' The shift on the observed difference: AlternativeHypo 1 subtracts NIM, and every
                ' other value adds it. This undoes the offset used when drawing under
                ' hypothesisMode 0.
                meanDiff = mean1 - looks(0).Mean2Design : Select Case looks(0).AlternativeHypo : Case 1 : shiftedDiff = meanDiff - looks(0).NIM : Case Else : shiftedDiff = meanDiff + looks(0).NIM : End Select
                ' An n1Look below 1 skips this step and keeps the previous stage's stdErr.
                If n1Look >= 1 Then stdErr = sd / Math.Sqrt(n1Look)
                tValue = shiftedDiff / stdErr
                ' Stored for this run and stage. The look loop later compares it with that look's
                ' adjusted bounds.
                tStats(simDel, stage, simNo) = tValue
            Next stage
        Next simNo

        '''''''cal'''''''
        looks(currentLook).BE.LoSpentCum(0) = 0
        spareValue = MathHelper.Evaluate(currentLook, totalLooks - 1)
        unusedCount = 0
        ' Matches simDel, so evaluation reads the slot filled above.
        evalDel = 1
        ' The per-run stop markers exist only for independentLooks 0. The counting code treats 1
        ' as independent and every other value as sequential, and the sequential branches read
        ' these arrays, so callers pass 0 or 1.
        If independentLooks = 0 Then
            ReDim stopped(numSims) : ReDim stoppedAlt(numSims) : ReDim spareFlags1(numSims) : ReDim spareFlags2(numSims)
        End If
        ' Zeroed arrays. Probabilities are written only for looks after currentLook, so completed
        ' looks add nothing to the sums below.
        ReDim probE(totalLooks) : ReDim probH(totalLooks) : ReDim probFE(totalLooks) : ReDim probFH(totalLooks)
        ' results is reshaped to rows 0 to totalLooks and columns 0 to 20. Row 0 is left empty
        ' because the loop starts at 1.
        cumStopProb = 0 : ReDim results(totalLooks, 20)
        ' Each pass fills one display row. For looks past currentLook, it also counts crossings
        ' among the tStats entries at stage look - currentLook.
        For look = 1 To totalLooks
            ' A new row for each look. Cells that a design does not set stay Nothing in results.
            ReDim row(20)
            With looks(currentLook)
                ' Projected looks carry the resource-string prefix on their sample sizes;
                ' completed looks show plain numbers.
                If look > currentLook Then prefix = StringTable.GetResourceString(81221) Else prefix = ""
                ' Column 0 is the look number. Columns 1 and 2 are the current look's planned N1
                ' and N2 for that look, formatted with nFormat.
                row(0) = look.ToString
                row(1) = prefix & NumberFormatter.FormatValue(.N1(look), nFormat)
                row(2) = prefix & NumberFormatter.FormatValue(.N2(look), nFormat)
                ' Observed Z is shown only for completed looks, and -1.7E+308 marks a missing
                ' value. The test reads looks(currentLook).Z through the With block, while the
                ' cell shows looks(look).Z. So when the current Z is the marker, column 3 stays
                ' Nothing for every completed look.
                If look <= currentLook Then
                    If .Z <> -1.7E+308 Then
                        row(3) = NumberFormatter.FormatValue(looks(look).Z, zFormat)
                    End If
                Else : row(3) = ""
                End If
            End With

            ' The design code picks which bounds are shown and counted. Columns 4, 6, 8 and 10
            ' take adjusted bounds, and 5, 7, 9 and 11 the matching probabilities. Codes outside 1
            ' to 9 leave a row with only columns 0 to 3.
            Select Case looks(0).GSDesign
                ' Case 1 uses the BE bound alone. AlternativeHypo 2 tests above HiBndZ; any other
                ' value tests below LoBndZ.
                Case 1
                    With looks(currentLook)
                        If looks(0).AlternativeHypo = 2 Then
                            ' The shown bound passes through DesignModel.FormatBound before
                            ' BoundedAdjust, and then row(4) is replaced by its formatted text.
                            ' The counting loops pass the raw HiBndZ straight to BoundedAdjust
                            ' with the same df, scale and mode.
                            row(4) = BoundedAdjust(DesignModel.FormatBound(.BE.HiBndZ(look), boundScale), .df(look), boundScale, adjustMode) : row(4) = NumberFormatter.FormatValue(row(4), boundFormat)
                            ' Completed looks keep probE at zero; only projected looks are
                            ' counted.
                            If look > currentLook Then
                                countE = 0
                                ' independentLooks 1 counts every run beyond the bound at this
                                ' look, whether or not it crossed at an earlier look.
                                If independentLooks = 1 Then
                                    For sim = 1 To numSims
                                        If tStats(evalDel, look - currentLook, sim) > BoundedAdjust(.BE.HiBndZ(look), .df(look), boundScale, adjustMode) Then countE = countE + 1
                                    Next sim
                                Else
                                    ' Sequential mode counts a run only at its first crossing and
                                    ' then marks it stopped. Example with 1000 runs: 300 cross at
                                    ' look 2 and 250 at look 3, 200 of them already at look 2.
                                    ' probE(3) is 0.25 when independent and 0.05 here.
                                    For sim = 1 To numSims
                                        If stopped(sim) = 0 Then
                                            If tStats(evalDel, look - currentLook, sim) > BoundedAdjust(.BE.HiBndZ(look), .df(look), boundScale, adjustMode) Then countE = countE + 1 : stopped(sim) = 1
                                        End If
                                    Next sim
                                End If
                                ' The / operator on two Integers returns a Double, so this is a
                                ' fraction and is not truncated. A numSims of 0 would give NaN.
                                probE(look) = countE / numSims
                            End If
                        Else
                            ' Lower-sided form of the same count: runs below the adjusted LoBndZ
                            ' cross.
                            row(4) = BoundedAdjust(DesignModel.FormatBound(.BE.LoBndZ(look), boundScale), .df(look), boundScale, adjustMode) : row(4) = NumberFormatter.FormatValue(row(4), boundFormat)
                            If look > currentLook Then
                                countE = 0
                                If independentLooks = 1 Then
                                    For sim = 1 To numSims
                                        If tStats(evalDel, look - currentLook, sim) < BoundedAdjust(.BE.LoBndZ(look), .df(look), boundScale, adjustMode) Then countE = countE + 1
                                    Next sim
                                Else
                                    For sim = 1 To numSims
                                        If stopped(sim) = 0 Then
                                            If tStats(evalDel, look - currentLook, sim) < BoundedAdjust(.BE.LoBndZ(look), .df(look), boundScale, adjustMode) Then countE = countE + 1 : stopped(sim) = 1
                                        End If
                                    Next sim
                                End If
                                probE(look) = countE / numSims
                            End If
                        End If
                        row(5) = FormatProbability(look, currentLook, probE(look), probFormat)
                        ' Expected sizes add each look's N weighted by its crossing probability.
                        ' Completed looks add zero because their probE is zero.
                        expectedN1 = expectedN1 + .N1(look) * probE(look) : expectedN2 = expectedN2 + .N2(look) * probE(look)
                        cumStopProb = cumStopProb + probE(look)
                        ' At the last look, runs that never crossed are charged the final sample
                        ' size. Example: N1 of 100 and 150 at looks 2 and 3, with probE 0.3 and
                        ' 0.2. The sum 100*0.3 + 150*0.2 + 150*0.5 adds 135 to expectedN1.
                        If look = totalLooks Then
                            finalStopProb = probE(look)
                            expectedN1 = expectedN1 + looks(currentLook).N1(totalLooks) * (1 - cumStopProb) : expectedN2 = expectedN2 + looks(currentLook).N2(totalLooks) * (1 - cumStopProb)
                        End If
                    End With

                ' Cases 2 and 3 count BE and BH. Columns 4 and 5 hold the BE bound and probE;
                ' columns 6 and 7 hold the BH bound and probH.
                Case 2, 3
                    With looks(currentLook)
                        ' Code 2 forces the upper-sided layout by writing into looks(0), which is
                        ' the caller's data. The change outlasts this call, and every look of this
                        ' loop takes the AlternativeHypo 2 branch.
                        If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2
                        ' Upper-sided: BE crosses above its HiBndZ, and BH crosses below its
                        ' LoBndZ.
                        If looks(0).AlternativeHypo = 2 Then
                            row(4) = BoundedAdjust(DesignModel.FormatBound(.BE.HiBndZ(look), boundScale), .df(look), boundScale, adjustMode) : row(4) = NumberFormatter.FormatValue(row(4), boundFormat)
                            row(6) = BoundedAdjust(DesignModel.FormatBound(.BH.LoBndZ(look), boundScale), .df(look), boundScale, adjustMode) : row(6) = NumberFormatter.FormatValue(row(6), boundFormat)
                            If look > currentLook Then
                                countE = 0 : countH = 0
                                If independentLooks = 1 Then
                                    For sim = 1 To numSims
                                        ' ElseIf makes the two counts exclusive for a run at one
                                        ' look. A run above the BE bound is not also tested
                                        ' against BH.
                                        If tStats(evalDel, look - currentLook, sim) > BoundedAdjust(.BE.HiBndZ(look), .df(look), boundScale, adjustMode) Then
                                            countE = countE + 1
                                        ElseIf tStats(evalDel, look - currentLook, sim) < BoundedAdjust(.BH.LoBndZ(look), .df(look), boundScale, adjustMode) Then
                                            countH = countH + 1
                                        End If
                                    Next sim
                                Else
                                    ' Sequential mode keeps separate markers: stopped for BE and
                                    ' stoppedAlt for BH. A run counted for one bound can still be
                                    ' counted once, at the same or a later look, for the other.
                                    For sim = 1 To numSims
                                        If stopped(sim) = 0 Then
                                            If tStats(evalDel, look - currentLook, sim) > BoundedAdjust(.BE.HiBndZ(look), .df(look), boundScale, adjustMode) Then countE = countE + 1 : stopped(sim) = 1
                                        End If
                                        ' Only stoppedAlt is checked here, so a run that crossed
                                        ' BE just above can still cross BH at this look.
                                        If stoppedAlt(sim) = 0 Then
                                            If tStats(evalDel, look - currentLook, sim) < BoundedAdjust(.BH.LoBndZ(look), .df(look), boundScale, adjustMode) Then countH = countH + 1 : stoppedAlt(sim) = 1
                                        End If
                                    Next sim
                                End If
                                ' Both are fractions of numSims. In sequential mode, each run adds
                                ' at most once to each count over all looks.
                                probE(look) = countE / numSims : probH(look) = countH / numSims
                            End If
                            ' Probabilities are formatted for every look; completed looks pass
                            ' zero.
                            row(5) = FormatProbability(look, currentLook, probE(look), probFormat)
                            row(7) = FormatProbability(look, currentLook, probH(look), probFormat)
                        Else
                            ' Lower-sided: BE crosses below its LoBndZ, and BH crosses above its
                            ' HiBndZ.
                            row(4) = BoundedAdjust(DesignModel.FormatBound(.BE.LoBndZ(look), boundScale), .df(look), boundScale, adjustMode) : row(4) = NumberFormatter.FormatValue(row(4), boundFormat)
                            row(6) = BoundedAdjust(DesignModel.FormatBound(.BH.HiBndZ(look), boundScale), .df(look), boundScale, adjustMode) : row(6) = NumberFormatter.FormatValue(row(6), boundFormat)
                            If look > currentLook Then
                                countE = 0 : countH = 0
                                If independentLooks = 1 Then
                                    For sim = 1 To numSims
                                        If tStats(evalDel, look - currentLook, sim) < BoundedAdjust(.BE.LoBndZ(look), .df(look), boundScale, adjustMode) Then
                                            countE = countE + 1
                                        ElseIf tStats(evalDel, look - currentLook, sim) > BoundedAdjust(.BH.HiBndZ(look), .df(look), boundScale, adjustMode) Then
                                            countH = countH + 1
                                        End If
                                    Next sim
                                Else
                                    For sim = 1 To numSims
                                        If stopped(sim) = 0 Then
                                            If tStats(evalDel, look - currentLook, sim) < BoundedAdjust(.BE.LoBndZ(look), .df(look), boundScale, adjustMode) Then countE = countE + 1 : stopped(sim) = 1
                                        End If
                                        If stoppedAlt(sim) = 0 Then
                                            If tStats(evalDel, look - currentLook, sim) > BoundedAdjust(.BH.HiBndZ(look), .df(look), boundScale, adjustMode) Then countH = countH + 1 : stoppedAlt(sim) = 1
                                        End If
                                    Next sim
                                End If
                                probE(look) = countE / numSims : probH(look) = countH / numSims
                            End If
                            row(5) = FormatProbability(look, currentLook, probE(look), probFormat)
                            row(7) = FormatProbability(look, currentLook, probH(look), probFormat)
                        End If
                        ' Both crossing types count as stops, for the expected sizes and for
                        ' cumStopProb.
                        expectedN1 = expectedN1 + .N1(look) * (probE(look) + probH(look)) : expectedN2 = expectedN2 + .N2(look) * (probE(look) + probH(look))
                        cumStopProb = cumStopProb + (probE(look) + probH(look))
                        If look = totalLooks Then
                            ' finalStopProb is only the last look's share, not a cumulative value.
                            finalStopProb = probE(look) + probH(look)
                            expectedN1 = expectedN1 + looks(currentLook).N1(totalLooks) * (1 - cumStopProb) : expectedN2 = expectedN2 + looks(currentLook).N2(totalLooks) * (1 - cumStopProb)
                        End If
                    End With

                ' Case 4 counts BE and BFE. Columns 4 and 5 hold the BE bound and probE; columns 6
                ' and 7 hold the BFE bound and probFE.
                Case 4
                    With looks(currentLook)
                        ' AlternativeHypo 2: BE crosses above HiBndZ and BFE below LoBndZ. Other
                        ' values reverse both directions.
                        If looks(0).AlternativeHypo = 2 Then
                            row(4) = BoundedAdjust(DesignModel.FormatBound(.BE.HiBndZ(look), boundScale), .df(look), boundScale, adjustMode) : row(4) = NumberFormatter.FormatValue(row(4), boundFormat)
                            row(6) = BoundedAdjust(DesignModel.FormatBound(.BFE.LoBndZ(look), boundScale), .df(look), boundScale, adjustMode) : row(6) = NumberFormatter.FormatValue(row(6), boundFormat)
                            If look > currentLook Then
                                countE = 0 : countFE = 0
                                If independentLooks = 1 Then
                                    For sim = 1 To numSims
                                        ' In independent mode, a run above the BE bound is not
                                        ' also tested against BFE at that look.
                                        If tStats(evalDel, look - currentLook, sim) > BoundedAdjust(.BE.HiBndZ(look), .df(look), boundScale, adjustMode) Then
                                            countE = countE + 1
                                        ElseIf tStats(evalDel, look - currentLook, sim) < BoundedAdjust(.BFE.LoBndZ(look), .df(look), boundScale, adjustMode) Then
                                            countFE = countFE + 1
                                        End If
                                    Next sim
                                Else
                                    For sim = 1 To numSims
                                        If stopped(sim) = 0 Then
                                            If tStats(evalDel, look - currentLook, sim) > BoundedAdjust(.BE.HiBndZ(look), .df(look), boundScale, adjustMode) Then countE = countE + 1 : stopped(sim) = 1
                                        End If
                                        ' looks(0).BFE.Binding 0 makes a BFE crossing stop the
                                        ' run, and only runs still active are tested. Any other
                                        ' value counts every run beyond the bound, including runs
                                        ' already stopped by BE, and stops none.
                                        If looks(0).BFE.Binding = 0 Then
                                            If stopped(sim) = 0 Then
                                                If tStats(evalDel, look - currentLook, sim) < BoundedAdjust(.BFE.LoBndZ(look), .df(look), boundScale, adjustMode) Then countFE = countFE + 1 : stopped(sim) = 1
                                            End If
                                        Else
                                            ' This count can include runs that are also in probE,
                                            ' since stopped is neither read nor set.
                                            If tStats(evalDel, look - currentLook, sim) < BoundedAdjust(.BFE.LoBndZ(look), .df(look), boundScale, adjustMode) Then countFE = countFE + 1
                                        End If
                                    Next sim
                                End If
                                probE(look) = countE / numSims : probFE(look) = countFE / numSims
                            End If
                            row(5) = FormatProbability(look, currentLook, probE(look), probFormat)
                            row(7) = FormatProbability(look, currentLook, probFE(look), probFormat)
                        Else
                            row(4) = BoundedAdjust(DesignModel.FormatBound(.BE.LoBndZ(look), boundScale), .df(look), boundScale, adjustMode) : row(4) = NumberFormatter.FormatValue(row(4), boundFormat)
                            row(6) = BoundedAdjust(DesignModel.FormatBound(.BFE.HiBndZ(look), boundScale), .df(look), boundScale, adjustMode) : row(6) = NumberFormatter.FormatValue(row(6), boundFormat)
                            If look > currentLook Then
                                countE = 0 : countFE = 0
                                If independentLooks = 1 Then
                                    For sim = 1 To numSims
                                        If tStats(evalDel, look - currentLook, sim) < BoundedAdjust(.BE.LoBndZ(look), .df(look), boundScale, adjustMode) Then
                                            countE = countE + 1
                                        ElseIf tStats(evalDel, look - currentLook, sim) > BoundedAdjust(.BFE.HiBndZ(look), .df(look), boundScale, adjustMode) Then
                                            countFE = countFE + 1
                                        End If
                                    Next sim
                                Else
                                    For sim = 1 To numSims
                                        If stopped(sim) = 0 Then
                                            If tStats(evalDel, look - currentLook, sim) < BoundedAdjust(.BE.LoBndZ(look), .df(look), boundScale, adjustMode) Then countE = countE + 1 : stopped(sim) = 1
                                        End If
                                        If looks(0).BFE.Binding = 0 Then
                                            If stopped(sim) = 0 Then
                                                If tStats(evalDel, look - currentLook, sim) > BoundedAdjust(.BFE.HiBndZ(look), .df(look), boundScale, adjustMode) Then countFE = countFE + 1 : stopped(sim) = 1
                                            End If
                                        Else
                                            If tStats(evalDel, look - currentLook, sim) > BoundedAdjust(.BFE.HiBndZ(look), .df(look), boundScale, adjustMode) Then countFE = countFE + 1
                                        End If
                                    Next sim
                                End If
                                probE(look) = countE / numSims : probFE(look) = countFE / numSims
                            End If
                            row(5) = FormatProbability(look, currentLook, probE(look), probFormat)
                            row(7) = FormatProbability(look, currentLook, probFE(look), probFormat)
                        End If
                        ' With Binding 0, a BFE crossing ends the run, so its N counts toward the
                        ' expected size. Otherwise only BE crossings are weighted, and the runs
                        ' left at the end get the final N below.
                        If looks(0).BFE.Binding = 0 Then
                            expectedN1 = expectedN1 + .N1(look) * (probE(look) + probFE(look)) : expectedN2 = expectedN2 + .N2(look) * (probE(look) + probFE(look))
                        Else
                            expectedN1 = expectedN1 + .N1(look) * probE(look) : expectedN2 = expectedN2 + .N2(look) * probE(look)
                        End If
                        ' cumStopProb gathers BE crossings only, whatever the binding.
                        cumStopProb = cumStopProb + probE(look)
                        If look = totalLooks Then
                            finalStopProb = probE(look)
                            ' The leftover share is charged the final N only when Binding is
                            ' nonzero; with Binding 0, no remainder is added. A single-line If
                            ' governs every statement joined by colons after Then, so both sizes
                            ' follow the test.
                            If looks(0).BFE.Binding <> 0 Then expectedN1 = expectedN1 + looks(currentLook).N1(totalLooks) * (1 - cumStopProb) : expectedN2 = expectedN2 + looks(currentLook).N2(totalLooks) * (1 - cumStopProb)
                        End If
                    End With

                ' Cases 5 and 6 use four bounds: BE, BFE, BH and BFH. Columns 4 to 11 hold them in
                ' that order, each bound followed by its probability.
                Case 5, 6
                    With looks(currentLook)
                        ' Code 5 forces AlternativeHypo to 2 in the caller's looks(0), as codes 2
                        ' and 8 do.
                        If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2
                        ' Upper-sided: BE above HiBndZ, BFE below LoBndZ, BH below LoBndZ, and BFH
                        ' above HiBndZ.
                        If looks(0).AlternativeHypo = 2 Then
                            row(4) = BoundedAdjust(DesignModel.FormatBound(.BE.HiBndZ(look), boundScale), .df(look), boundScale, adjustMode) : row(4) = NumberFormatter.FormatValue(row(4), boundFormat)
                            row(6) = BoundedAdjust(DesignModel.FormatBound(.BFE.LoBndZ(look), boundScale), .df(look), boundScale, adjustMode) : row(6) = NumberFormatter.FormatValue(row(6), boundFormat)
                            row(8) = BoundedAdjust(DesignModel.FormatBound(.BH.LoBndZ(look), boundScale), .df(look), boundScale, adjustMode) : row(8) = NumberFormatter.FormatValue(row(8), boundFormat)
                            row(10) = BoundedAdjust(DesignModel.FormatBound(.BFH.HiBndZ(look), boundScale), .df(look), boundScale, adjustMode) : row(10) = NumberFormatter.FormatValue(row(10), boundFormat)
                            If look > currentLook Then
                                countE = 0 : countFE = 0 : countH = 0 : countFH = 0
                                ' Independent mode scores two exclusive pairs: BE or else BFE, and
                                ' separately BH or else BFH. One run can add to one count from
                                ' each pair at the same look.
                                If independentLooks = 1 Then
                                    For sim = 1 To numSims
                                        If tStats(evalDel, look - currentLook, sim) > BoundedAdjust(.BE.HiBndZ(look), .df(look), boundScale, adjustMode) Then
                                            countE = countE + 1
                                        ElseIf tStats(evalDel, look - currentLook, sim) < BoundedAdjust(.BFE.LoBndZ(look), .df(look), boundScale, adjustMode) Then
                                            countFE = countFE + 1
                                        End If
                                        If tStats(evalDel, look - currentLook, sim) < BoundedAdjust(.BH.LoBndZ(look), .df(look), boundScale, adjustMode) Then
                                            countH = countH + 1
                                        ElseIf tStats(evalDel, look - currentLook, sim) > BoundedAdjust(.BFH.HiBndZ(look), .df(look), boundScale, adjustMode) Then
                                            countFH = countFH + 1
                                        End If
                                    Next sim
                                Else
                                    ' Sequential mode uses only stopped here, not stoppedAlt. The
                                    ' order matters: BE is tested first, then BH, then the BFE and
                                    ' BFH pair. A run stopped by an earlier test at this look is
                                    ' skipped by the later ones.
                                    For sim = 1 To numSims
                                        If stopped(sim) = 0 Then
                                            If tStats(evalDel, look - currentLook, sim) > BoundedAdjust(.BE.HiBndZ(look), .df(look), boundScale, adjustMode) Then countE = countE + 1 : stopped(sim) = 1
                                        End If
                                        If stopped(sim) = 0 Then
                                            ' A run just counted for BE has stopped set, so it is
                                            ' not tested against BH.
                                            If tStats(evalDel, look - currentLook, sim) < BoundedAdjust(.BH.LoBndZ(look), .df(look), boundScale, adjustMode) Then countH = countH + 1 : stopped(sim) = 1
                                        End If
                                        If stopped(sim) = 0 Then
                                            ' When both Bindings are 0, a run stops only when it
                                            ' lies inside both futility bounds at once, and it is
                                            ' counted in both. Example with an adjusted BFE bound
                                            ' of 0.5 and BFH bound of -0.5: a t of 0.1 counts in
                                            ' both and stops, while a t of 0.8 counts in neither.
                                            If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                                If tStats(evalDel, look - currentLook, sim) < BoundedAdjust(.BFE.LoBndZ(look), .df(look), boundScale, adjustMode) And _
                                                tStats(evalDel, look - currentLook, sim) > BoundedAdjust(.BFH.HiBndZ(look), .df(look), boundScale, adjustMode) Then
                                                    ' Both counts rise together here, so probFE equals
                                                    ' probFH for this pair in sequential mode.
                                                    countFE = countFE + 1 : countFH = countFH + 1 : stopped(sim) = 1
                                                End If
                                            ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                                ' BFE 0 with BFH 1: the joint condition stops the
                                                ' run and counts it for BFE only.
                                                If tStats(evalDel, look - currentLook, sim) < BoundedAdjust(.BFE.LoBndZ(look), .df(look), boundScale, adjustMode) And _
                                                tStats(evalDel, look - currentLook, sim) > BoundedAdjust(.BFH.HiBndZ(look), .df(look), boundScale, adjustMode) Then
                                                    countFE = countFE + 1 : stopped(sim) = 1
                                                End If
                                                ' Still inside the active-run block. Any run above
                                                ' the BFH bound is counted, even one just stopped by
                                                ' the joint test, and this test stops nothing.
                                                If tStats(evalDel, look - currentLook, sim) > BoundedAdjust(.BFH.HiBndZ(look), .df(look), boundScale, adjustMode) Then
                                                    countFH = countFH + 1
                                                End If
                                            ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                                ' BFE 1 with BFH 0: the roles swap. BFE counts on
                                                ' its own without stopping, and the joint condition
                                                ' counts BFH and stops.
                                                If tStats(evalDel, look - currentLook, sim) < BoundedAdjust(.BFE.LoBndZ(look), .df(look), boundScale, adjustMode) Then
                                                    countFE = countFE + 1
                                                End If
                                                If tStats(evalDel, look - currentLook, sim) < BoundedAdjust(.BFE.LoBndZ(look), .df(look), boundScale, adjustMode) And _
                                                tStats(evalDel, look - currentLook, sim) > BoundedAdjust(.BFH.HiBndZ(look), .df(look), boundScale, adjustMode) Then
                                                    countFH = countFH + 1 : stopped(sim) = 1
                                                End If
                                            Else
                                                ' Any other binding pair counts each futility
                                                ' crossing on its own and stops no run.
                                                If tStats(evalDel, look - currentLook, sim) < BoundedAdjust(.BFE.LoBndZ(look), .df(look), boundScale, adjustMode) Then
                                                    countFE = countFE + 1
                                                End If
                                                If tStats(evalDel, look - currentLook, sim) > BoundedAdjust(.BFH.HiBndZ(look), .df(look), boundScale, adjustMode) Then
                                                    countFH = countFH + 1
                                                End If
                                            End If
                                        End If
                                    Next sim
                                End If
                                ' In independent mode, a run can appear at several looks, so these
                                ' shares need not sum to at most 1 over the looks.
                                probE(look) = countE / numSims : probFE(look) = countFE / numSims : probH(look) = countH / numSims : probFH(look) = countFH / numSims
                            End If
                            row(5) = FormatProbability(look, currentLook, probE(look), probFormat)
                            row(7) = FormatProbability(look, currentLook, probFE(look), probFormat)
                            row(9) = FormatProbability(look, currentLook, probH(look), probFormat)
                            row(11) = FormatProbability(look, currentLook, probFH(look), probFormat)
                        Else
                            ' The lower-sided layout mirrors the bounds: BE below LoBndZ, BFE
                            ' above HiBndZ, BH above HiBndZ and BFH below LoBndZ. The joint
                            ' futility condition becomes t above the BFE bound and below the BFH
                            ' bound.
                            row(4) = BoundedAdjust(DesignModel.FormatBound(.BE.LoBndZ(look), boundScale), .df(look), boundScale, adjustMode) : row(4) = NumberFormatter.FormatValue(row(4), boundFormat)
                            row(6) = BoundedAdjust(DesignModel.FormatBound(.BFE.HiBndZ(look), boundScale), .df(look), boundScale, adjustMode) : row(6) = NumberFormatter.FormatValue(row(6), boundFormat)
                            row(8) = BoundedAdjust(DesignModel.FormatBound(.BH.HiBndZ(look), boundScale), .df(look), boundScale, adjustMode) : row(8) = NumberFormatter.FormatValue(row(8), boundFormat)
                            row(10) = BoundedAdjust(DesignModel.FormatBound(.BFH.LoBndZ(look), boundScale), .df(look), boundScale, adjustMode) : row(10) = NumberFormatter.FormatValue(row(10), boundFormat)
                            If look > currentLook Then
                                countE = 0 : countFE = 0 : countH = 0 : countFH = 0
                                If independentLooks = 1 Then
                                    For sim = 1 To numSims
                                        If tStats(evalDel, look - currentLook, sim) < BoundedAdjust(.BE.LoBndZ(look), .df(look), boundScale, adjustMode) Then
                                            countE = countE + 1
                                        ElseIf tStats(evalDel, look - currentLook, sim) > BoundedAdjust(.BFE.HiBndZ(look), .df(look), boundScale, adjustMode) Then
                                            countFE = countFE + 1
                                        End If
                                        If tStats(evalDel, look - currentLook, sim) > BoundedAdjust(.BH.HiBndZ(look), .df(look), boundScale, adjustMode) Then
                                            countH = countH + 1
                                        ElseIf tStats(evalDel, look - currentLook, sim) < BoundedAdjust(.BFH.LoBndZ(look), .df(look), boundScale, adjustMode) Then
                                            countFH = countFH + 1
                                        End If
                                    Next sim
                                Else
                                    ' Same sequential order as the upper-sided branch: BE, then
                                    ' BH, then the futility pair, all sharing stopped.
                                    For sim = 1 To numSims
                                        If stopped(sim) = 0 Then
                                            If tStats(evalDel, look - currentLook, sim) < BoundedAdjust(.BE.LoBndZ(look), .df(look), boundScale, adjustMode) Then countE = countE + 1 : stopped(sim) = 1
                                        End If
                                        If stopped(sim) = 0 Then
                                            If tStats(evalDel, look - currentLook, sim) > BoundedAdjust(.BH.HiBndZ(look), .df(look), boundScale, adjustMode) Then countH = countH + 1 : stopped(sim) = 1
                                        End If
                                        If stopped(sim) = 0 Then
                                            ' Same binding rules as the upper-sided branch, with
                                            ' every comparison reversed.
                                            If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                                If tStats(evalDel, look - currentLook, sim) > BoundedAdjust(.BFE.HiBndZ(look), .df(look), boundScale, adjustMode) And _
                                                tStats(evalDel, look - currentLook, sim) < BoundedAdjust(.BFH.LoBndZ(look), .df(look), boundScale, adjustMode) Then
                                                    countFE = countFE + 1 : countFH = countFH + 1 : stopped(sim) = 1
                                                End If
                                            ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                                If tStats(evalDel, look - currentLook, sim) > BoundedAdjust(.BFE.HiBndZ(look), .df(look), boundScale, adjustMode) And _
                                                tStats(evalDel, look - currentLook, sim) < BoundedAdjust(.BFH.LoBndZ(look), .df(look), boundScale, adjustMode) Then
                                                    countFE = countFE + 1 : stopped(sim) = 1
                                                End If
                                                If tStats(evalDel, look - currentLook, sim) < BoundedAdjust(.BFH.LoBndZ(look), .df(look), boundScale, adjustMode) Then
                                                    countFH = countFH + 1
                                                End If
                                            ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                                If tStats(evalDel, look - currentLook, sim) > BoundedAdjust(.BFE.HiBndZ(look), .df(look), boundScale, adjustMode) Then
                                                    countFE = countFE + 1
                                                End If
                                                If tStats(evalDel, look - currentLook, sim) > BoundedAdjust(.BFE.HiBndZ(look), .df(look), boundScale, adjustMode) And _
                                                tStats(evalDel, look - currentLook, sim) < BoundedAdjust(.BFH.LoBndZ(look), .df(look), boundScale, adjustMode) Then
                                                    countFH = countFH + 1 : stopped(sim) = 1
                                                End If
                                            Else
                                                If tStats(evalDel, look - currentLook, sim) > BoundedAdjust(.BFE.HiBndZ(look), .df(look), boundScale, adjustMode) Then
                                                    countFE = countFE + 1
                                                End If
                                                If tStats(evalDel, look - currentLook, sim) < BoundedAdjust(.BFH.LoBndZ(look), .df(look), boundScale, adjustMode) Then
                                                    countFH = countFH + 1
                                                End If
                                            End If
                                        End If
                                    Next sim
                                End If
                                probE(look) = countE / numSims : probFE(look) = countFE / numSims : probH(look) = countH / numSims : probFH(look) = countFH / numSims
                            End If
                            row(5) = FormatProbability(look, currentLook, probE(look), probFormat)
                            row(7) = FormatProbability(look, currentLook, probFE(look), probFormat)
                            row(9) = FormatProbability(look, currentLook, probH(look), probFormat)
                            row(11) = FormatProbability(look, currentLook, probFH(look), probFormat)
                        End If
                        ' The weights include whichever futility count stops runs: probFE for
                        ' Binding pairs 0/0 and 0/1, probFH for 1/0, and neither otherwise. Under
                        ' 0/0 the two futility counts rise together in sequential mode, so adding
                        ' probFE once weights the joint stop once.
                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                            expectedN1 = expectedN1 + .N1(look) * probE(look) : expectedN2 = expectedN2 + .N2(look) * probE(look)
                            expectedN1 = expectedN1 + .N1(look) * probFE(look) : expectedN2 = expectedN2 + .N2(look) * probFE(look)
                            expectedN1 = expectedN1 + .N1(look) * probH(look) : expectedN2 = expectedN2 + .N2(look) * probH(look)
                        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                            expectedN1 = expectedN1 + .N1(look) * probE(look) : expectedN2 = expectedN2 + .N2(look) * probE(look)
                            expectedN1 = expectedN1 + .N1(look) * probFE(look) : expectedN2 = expectedN2 + .N2(look) * probFE(look)
                            expectedN1 = expectedN1 + .N1(look) * probH(look) : expectedN2 = expectedN2 + .N2(look) * probH(look)
                        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                            expectedN1 = expectedN1 + .N1(look) * probE(look) : expectedN2 = expectedN2 + .N2(look) * probE(look)
                            expectedN1 = expectedN1 + .N1(look) * probFH(look) : expectedN2 = expectedN2 + .N2(look) * probFH(look)
                            expectedN1 = expectedN1 + .N1(look) * probH(look) : expectedN2 = expectedN2 + .N2(look) * probH(look)
                        Else
                            expectedN1 = expectedN1 + .N1(look) * probE(look) : expectedN2 = expectedN2 + .N2(look) * probE(look)
                            expectedN1 = expectedN1 + .N1(look) * probH(look) : expectedN2 = expectedN2 + .N2(look) * probH(look)
                        End If
                        ' cumStopProb holds BE and BH crossings only, for every binding pair.
                        cumStopProb = cumStopProb + (probE(look) + probH(look))
                        If look = totalLooks Then
                            finalStopProb = probE(look) + probH(look)
                            ' Only the last binding combination adds the final-N remainder. The
                            ' three empty branches add nothing, so those pairs get no remainder
                            ' term.
                            If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                            ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                            ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                            Else
                                expectedN1 = expectedN1 + looks(currentLook).N1(totalLooks) * (1 - cumStopProb) : expectedN2 = expectedN2 + looks(currentLook).N2(totalLooks) * (1 - cumStopProb)
                            End If
                        End If
                    End With

                ' Case 7 counts BE and BFE with the same columns, comparisons, binding rules and
                ' expected-size weighting as case 4.
                Case 7
                    With looks(currentLook)
                        If looks(0).AlternativeHypo = 2 Then
                            row(4) = BoundedAdjust(DesignModel.FormatBound(.BE.HiBndZ(look), boundScale), .df(look), boundScale, adjustMode) : row(4) = NumberFormatter.FormatValue(row(4), boundFormat)
                            row(6) = BoundedAdjust(DesignModel.FormatBound(.BFE.LoBndZ(look), boundScale), .df(look), boundScale, adjustMode) : row(6) = NumberFormatter.FormatValue(row(6), boundFormat)
                            If look > currentLook Then
                                countE = 0 : countFE = 0
                                If independentLooks = 1 Then
                                    For sim = 1 To numSims
                                        If tStats(evalDel, look - currentLook, sim) > BoundedAdjust(.BE.HiBndZ(look), .df(look), boundScale, adjustMode) Then
                                            countE = countE + 1
                                        ElseIf tStats(evalDel, look - currentLook, sim) < BoundedAdjust(.BFE.LoBndZ(look), .df(look), boundScale, adjustMode) Then
                                            countFE = countFE + 1
                                        End If
                                    Next sim
                                Else
                                    For sim = 1 To numSims
                                        If stopped(sim) = 0 Then
                                            If tStats(evalDel, look - currentLook, sim) > BoundedAdjust(.BE.HiBndZ(look), .df(look), boundScale, adjustMode) Then countE = countE + 1 : stopped(sim) = 1
                                        End If
                                        ' Binding 0 stops on BFE. Other values count without
                                        ' stopping, as in case 4.
                                        If looks(0).BFE.Binding = 0 Then
                                            If stopped(sim) = 0 Then
                                                If tStats(evalDel, look - currentLook, sim) < BoundedAdjust(.BFE.LoBndZ(look), .df(look), boundScale, adjustMode) Then countFE = countFE + 1 : stopped(sim) = 1
                                            End If
                                        Else
                                            If tStats(evalDel, look - currentLook, sim) < BoundedAdjust(.BFE.LoBndZ(look), .df(look), boundScale, adjustMode) Then countFE = countFE + 1
                                        End If
                                    Next sim
                                End If
                                probE(look) = countE / numSims : probFE(look) = countFE / numSims
                            End If
                            row(5) = FormatProbability(look, currentLook, probE(look), probFormat)
                            row(7) = FormatProbability(look, currentLook, probFE(look), probFormat)
                        Else
                            row(4) = BoundedAdjust(DesignModel.FormatBound(.BE.LoBndZ(look), boundScale), .df(look), boundScale, adjustMode) : row(4) = NumberFormatter.FormatValue(row(4), boundFormat)
                            row(6) = BoundedAdjust(DesignModel.FormatBound(.BFE.HiBndZ(look), boundScale), .df(look), boundScale, adjustMode) : row(6) = NumberFormatter.FormatValue(row(6), boundFormat)
                            If look > currentLook Then
                                countE = 0 : countFE = 0
                                If independentLooks = 1 Then
                                    For sim = 1 To numSims
                                        If tStats(evalDel, look - currentLook, sim) < BoundedAdjust(.BE.LoBndZ(look), .df(look), boundScale, adjustMode) Then
                                            countE = countE + 1
                                        ElseIf tStats(evalDel, look - currentLook, sim) > BoundedAdjust(.BFE.HiBndZ(look), .df(look), boundScale, adjustMode) Then
                                            countFE = countFE + 1
                                        End If
                                    Next sim
                                Else
                                    For sim = 1 To numSims
                                        If stopped(sim) = 0 Then
                                            If tStats(evalDel, look - currentLook, sim) < BoundedAdjust(.BE.LoBndZ(look), .df(look), boundScale, adjustMode) Then countE = countE + 1 : stopped(sim) = 1
                                        End If
                                        If looks(0).BFE.Binding = 0 Then
                                            If stopped(sim) = 0 Then
                                                If tStats(evalDel, look - currentLook, sim) > BoundedAdjust(.BFE.HiBndZ(look), .df(look), boundScale, adjustMode) Then countFE = countFE + 1 : stopped(sim) = 1
                                            End If
                                        Else
                                            If tStats(evalDel, look - currentLook, sim) > BoundedAdjust(.BFE.HiBndZ(look), .df(look), boundScale, adjustMode) Then countFE = countFE + 1
                                        End If
                                    Next sim
                                End If
                                probE(look) = countE / numSims : probFE(look) = countFE / numSims
                            End If
                            row(5) = FormatProbability(look, currentLook, probE(look), probFormat)
                            row(7) = FormatProbability(look, currentLook, probFE(look), probFormat)
                        End If
                        If looks(0).BFE.Binding = 0 Then
                            expectedN1 = expectedN1 + .N1(look) * (probE(look) + probFE(look)) : expectedN2 = expectedN2 + .N2(look) * (probE(look) + probFE(look))
                        Else
                            expectedN1 = expectedN1 + .N1(look) * probE(look) : expectedN2 = expectedN2 + .N2(look) * probE(look)
                        End If
                        cumStopProb = cumStopProb + probE(look)
                        If look = totalLooks Then
                            finalStopProb = probE(look)
                            If looks(0).BFE.Binding <> 0 Then expectedN1 = expectedN1 + looks(currentLook).N1(totalLooks) * (1 - cumStopProb) : expectedN2 = expectedN2 + looks(currentLook).N2(totalLooks) * (1 - cumStopProb)
                        End If
                    End With

                ' Cases 8 and 9 follow cases 5 and 6 step for step, and code 8 forces
                ' AlternativeHypo 2 in the caller's looks(0).
                Case 8, 9
                    With looks(currentLook)
                        If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2
                        If looks(0).AlternativeHypo = 2 Then
                            row(4) = BoundedAdjust(DesignModel.FormatBound(.BE.HiBndZ(look), boundScale), .df(look), boundScale, adjustMode) : row(4) = NumberFormatter.FormatValue(row(4), boundFormat)
                            row(6) = BoundedAdjust(DesignModel.FormatBound(.BFE.LoBndZ(look), boundScale), .df(look), boundScale, adjustMode) : row(6) = NumberFormatter.FormatValue(row(6), boundFormat)
                            row(8) = BoundedAdjust(DesignModel.FormatBound(.BH.LoBndZ(look), boundScale), .df(look), boundScale, adjustMode) : row(8) = NumberFormatter.FormatValue(row(8), boundFormat)
                            row(10) = BoundedAdjust(DesignModel.FormatBound(.BFH.HiBndZ(look), boundScale), .df(look), boundScale, adjustMode) : row(10) = NumberFormatter.FormatValue(row(10), boundFormat)
                            If look > currentLook Then
                                countE = 0 : countFE = 0 : countH = 0 : countFH = 0
                                If independentLooks = 1 Then
                                    For sim = 1 To numSims
                                        If tStats(evalDel, look - currentLook, sim) > BoundedAdjust(.BE.HiBndZ(look), .df(look), boundScale, adjustMode) Then
                                            countE = countE + 1
                                        ElseIf tStats(evalDel, look - currentLook, sim) < BoundedAdjust(.BFE.LoBndZ(look), .df(look), boundScale, adjustMode) Then
                                            countFE = countFE + 1
                                        End If
                                        If tStats(evalDel, look - currentLook, sim) < BoundedAdjust(.BH.LoBndZ(look), .df(look), boundScale, adjustMode) Then
                                            countH = countH + 1
                                        ElseIf tStats(evalDel, look - currentLook, sim) > BoundedAdjust(.BFH.HiBndZ(look), .df(look), boundScale, adjustMode) Then
                                            countFH = countFH + 1
                                        End If
                                    Next sim
                                Else
                                    ' Sequential order again: BE first, then BH, then the futility
                                    ' pair, all sharing the single stopped array.
                                    For sim = 1 To numSims
                                        If stopped(sim) = 0 Then
                                            If tStats(evalDel, look - currentLook, sim) > BoundedAdjust(.BE.HiBndZ(look), .df(look), boundScale, adjustMode) Then countE = countE + 1 : stopped(sim) = 1
                                        End If
                                        If stopped(sim) = 0 Then
                                            If tStats(evalDel, look - currentLook, sim) < BoundedAdjust(.BH.LoBndZ(look), .df(look), boundScale, adjustMode) Then countH = countH + 1 : stopped(sim) = 1
                                        End If
                                        If stopped(sim) = 0 Then
                                            ' Binding pairs act as in cases 5 and 6. 0/0 needs
                                            ' both futility conditions and counts both; 0/1 stops
                                            ' on the joint condition for BFE; 1/0 stops on it for
                                            ' BFH; other pairs stop nothing.
                                            If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                                If tStats(evalDel, look - currentLook, sim) < BoundedAdjust(.BFE.LoBndZ(look), .df(look), boundScale, adjustMode) And _
                                                tStats(evalDel, look - currentLook, sim) > BoundedAdjust(.BFH.HiBndZ(look), .df(look), boundScale, adjustMode) Then
                                                    countFE = countFE + 1 : countFH = countFH + 1 : stopped(sim) = 1
                                                End If
                                            ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                                If tStats(evalDel, look - currentLook, sim) < BoundedAdjust(.BFE.LoBndZ(look), .df(look), boundScale, adjustMode) And _
                                                tStats(evalDel, look - currentLook, sim) > BoundedAdjust(.BFH.HiBndZ(look), .df(look), boundScale, adjustMode) Then
                                                    countFE = countFE + 1 : stopped(sim) = 1
                                                End If
                                                If tStats(evalDel, look - currentLook, sim) > BoundedAdjust(.BFH.HiBndZ(look), .df(look), boundScale, adjustMode) Then
                                                    countFH = countFH + 1
                                                End If
                                            ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                                If tStats(evalDel, look - currentLook, sim) < BoundedAdjust(.BFE.LoBndZ(look), .df(look), boundScale, adjustMode) Then
                                                    countFE = countFE + 1
                                                End If
                                                If tStats(evalDel, look - currentLook, sim) < BoundedAdjust(.BFE.LoBndZ(look), .df(look), boundScale, adjustMode) And _
                                                tStats(evalDel, look - currentLook, sim) > BoundedAdjust(.BFH.HiBndZ(look), .df(look), boundScale, adjustMode) Then
                                                    countFH = countFH + 1 : stopped(sim) = 1
                                                End If
                                            Else
                                                If tStats(evalDel, look - currentLook, sim) < BoundedAdjust(.BFE.LoBndZ(look), .df(look), boundScale, adjustMode) Then
                                                    countFE = countFE + 1
                                                End If
                                                If tStats(evalDel, look - currentLook, sim) > BoundedAdjust(.BFH.HiBndZ(look), .df(look), boundScale, adjustMode) Then
                                                    countFH = countFH + 1
                                                End If
                                            End If
                                        End If
                                    Next sim
                                End If
                                probE(look) = countE / numSims : probFE(look) = countFE / numSims : probH(look) = countH / numSims : probFH(look) = countFH / numSims
                            End If
                            row(5) = FormatProbability(look, currentLook, probE(look), probFormat)
                            row(7) = FormatProbability(look, currentLook, probFE(look), probFormat)
                            row(9) = FormatProbability(look, currentLook, probH(look), probFormat)
                            row(11) = FormatProbability(look, currentLook, probFH(look), probFormat)
                        Else
                            row(4) = BoundedAdjust(DesignModel.FormatBound(.BE.LoBndZ(look), boundScale), .df(look), boundScale, adjustMode) : row(4) = NumberFormatter.FormatValue(row(4), boundFormat)
                            row(6) = BoundedAdjust(DesignModel.FormatBound(.BFE.HiBndZ(look), boundScale), .df(look), boundScale, adjustMode) : row(6) = NumberFormatter.FormatValue(row(6), boundFormat)
                            row(8) = BoundedAdjust(DesignModel.FormatBound(.BH.HiBndZ(look), boundScale), .df(look), boundScale, adjustMode) : row(8) = NumberFormatter.FormatValue(row(8), boundFormat)
                            row(10) = BoundedAdjust(DesignModel.FormatBound(.BFH.LoBndZ(look), boundScale), .df(look), boundScale, adjustMode) : row(10) = NumberFormatter.FormatValue(row(10), boundFormat)
                            If look > currentLook Then
                                countE = 0 : countFE = 0 : countH = 0 : countFH = 0
                                ' In lower-sided independent mode, the two exclusive pairs are
                                ' reversed: BE below or else BFE above, and BH above or else BFH
                                ' below.
                                If independentLooks = 1 Then
                                    For sim = 1 To numSims
                                        If tStats(evalDel, look - currentLook, sim) < BoundedAdjust(.BE.LoBndZ(look), .df(look), boundScale, adjustMode) Then
                                            countE = countE + 1
                                        ElseIf tStats(evalDel, look - currentLook, sim) > BoundedAdjust(.BFE.HiBndZ(look), .df(look), boundScale, adjustMode) Then
                                            countFE = countFE + 1
                                        End If
                                        If tStats(evalDel, look - currentLook, sim) > BoundedAdjust(.BH.HiBndZ(look), .df(look), boundScale, adjustMode) Then
                                            countH = countH + 1
                                        ElseIf tStats(evalDel, look - currentLook, sim) < BoundedAdjust(.BFH.LoBndZ(look), .df(look), boundScale, adjustMode) Then
                                            countFH = countFH + 1
                                        End If
                                    Next sim
                                Else
                                    For sim = 1 To numSims
                                        If stopped(sim) = 0 Then
                                            If tStats(evalDel, look - currentLook, sim) < BoundedAdjust(.BE.LoBndZ(look), .df(look), boundScale, adjustMode) Then countE = countE + 1 : stopped(sim) = 1
                                        End If
                                        If stopped(sim) = 0 Then
                                            If tStats(evalDel, look - currentLook, sim) > BoundedAdjust(.BH.HiBndZ(look), .df(look), boundScale, adjustMode) Then countH = countH + 1 : stopped(sim) = 1
                                        End If
                                        If stopped(sim) = 0 Then
                                            ' Binding rules as above, with the joint condition
                                            ' being above the BFE bound and below the BFH bound.
                                            If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                                If tStats(evalDel, look - currentLook, sim) > BoundedAdjust(.BFE.HiBndZ(look), .df(look), boundScale, adjustMode) And _
                                                tStats(evalDel, look - currentLook, sim) < BoundedAdjust(.BFH.LoBndZ(look), .df(look), boundScale, adjustMode) Then
                                                    countFE = countFE + 1 : countFH = countFH + 1 : stopped(sim) = 1
                                                End If
                                            ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                                If tStats(evalDel, look - currentLook, sim) > BoundedAdjust(.BFE.HiBndZ(look), .df(look), boundScale, adjustMode) And _
                                                tStats(evalDel, look - currentLook, sim) < BoundedAdjust(.BFH.LoBndZ(look), .df(look), boundScale, adjustMode) Then
                                                    countFE = countFE + 1 : stopped(sim) = 1
                                                End If
                                                If tStats(evalDel, look - currentLook, sim) < BoundedAdjust(.BFH.LoBndZ(look), .df(look), boundScale, adjustMode) Then
                                                    countFH = countFH + 1
                                                End If
                                            ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                                If tStats(evalDel, look - currentLook, sim) > BoundedAdjust(.BFE.HiBndZ(look), .df(look), boundScale, adjustMode) Then
                                                    countFE = countFE + 1
                                                End If
                                                If tStats(evalDel, look - currentLook, sim) > BoundedAdjust(.BFE.HiBndZ(look), .df(look), boundScale, adjustMode) And _
                                                tStats(evalDel, look - currentLook, sim) < BoundedAdjust(.BFH.LoBndZ(look), .df(look), boundScale, adjustMode) Then
                                                    countFH = countFH + 1 : stopped(sim) = 1
                                                End If
                                            Else
                                                If tStats(evalDel, look - currentLook, sim) > BoundedAdjust(.BFE.HiBndZ(look), .df(look), boundScale, adjustMode) Then
                                                    countFE = countFE + 1
                                                End If
                                                If tStats(evalDel, look - currentLook, sim) < BoundedAdjust(.BFH.LoBndZ(look), .df(look), boundScale, adjustMode) Then
                                                    countFH = countFH + 1
                                                End If
                                            End If
                                        End If
                                    Next sim
                                End If
                                probE(look) = countE / numSims : probFE(look) = countFE / numSims : probH(look) = countH / numSims : probFH(look) = countFH / numSims
                            End If
                            row(5) = FormatProbability(look, currentLook, probE(look), probFormat)
                            row(7) = FormatProbability(look, currentLook, probFE(look), probFormat)
                            row(9) = FormatProbability(look, currentLook, probH(look), probFormat)
                            row(11) = FormatProbability(look, currentLook, probFH(look), probFormat)
                        End If
                        ' The weights follow the same binding rules as cases 5 and 6. The stopping
                        ' futility count is included, and non-stopping counts are left out.
                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                            expectedN1 = expectedN1 + .N1(look) * probE(look) : expectedN2 = expectedN2 + .N2(look) * probE(look)
                            expectedN1 = expectedN1 + .N1(look) * probFE(look) : expectedN2 = expectedN2 + .N2(look) * probFE(look)
                            expectedN1 = expectedN1 + .N1(look) * probH(look) : expectedN2 = expectedN2 + .N2(look) * probH(look)
                        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                            expectedN1 = expectedN1 + .N1(look) * probE(look) : expectedN2 = expectedN2 + .N2(look) * probE(look)
                            expectedN1 = expectedN1 + .N1(look) * probFE(look) : expectedN2 = expectedN2 + .N2(look) * probFE(look)
                            expectedN1 = expectedN1 + .N1(look) * probH(look) : expectedN2 = expectedN2 + .N2(look) * probH(look)
                        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                            expectedN1 = expectedN1 + .N1(look) * probE(look) : expectedN2 = expectedN2 + .N2(look) * probE(look)
                            expectedN1 = expectedN1 + .N1(look) * probFH(look) : expectedN2 = expectedN2 + .N2(look) * probFH(look)
                            expectedN1 = expectedN1 + .N1(look) * probH(look) : expectedN2 = expectedN2 + .N2(look) * probH(look)
                        Else
                            expectedN1 = expectedN1 + .N1(look) * probE(look) : expectedN2 = expectedN2 + .N2(look) * probE(look)
                            expectedN1 = expectedN1 + .N1(look) * probH(look) : expectedN2 = expectedN2 + .N2(look) * probH(look)
                        End If
                        cumStopProb = cumStopProb + (probE(look) + probH(look))
                        If look = totalLooks Then
                            finalStopProb = probE(look) + probH(look)
                            ' Only the last binding combination adds the final-N remainder, as in
                            ' cases 5 and 6.
                            If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                            ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                            ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                            Else
                                expectedN1 = expectedN1 + looks(currentLook).N1(totalLooks) * (1 - cumStopProb) : expectedN2 = expectedN2 + looks(currentLook).N2(totalLooks) * (1 - cumStopProb)
                            End If
                        End If
                    End With

            End Select

            ' Copies the row into results. Columns that no design sets, 12 to 20 among them, stay
            ' Nothing.
            For col = 0 To 20
                results(look, col) = row(col)
            Next col
        Next look
    End Sub

End Module
