Partial Module BoundaryReport5

    ''' <summary>
    ''' Simulates numSims trials for Del entry 1 and stores a z statistic for every look after
    ''' startLook. It then counts boundary crossings look by look to fill table, and adds the
    ''' expected sizes into expectedN1 and expectedN2. cumProb, finalProb and table are
    ''' overwritten. looks(0).AlternativeHypo can be changed for designs 2, 5 and 8, and the
    ''' caller sees that change.
    ''' </summary>
    Private Sub RunSimulation(ByRef scenario As Integer, ByRef startLook As Integer, ByRef numLooks As Integer, ByRef looks() As DesignModel.LookType, ByRef deltaIndex As Integer, ByRef cumProb As Double, ByRef finalProb As Double, ByRef expectedN1 As Double, ByRef expectedN2 As Double, ByRef numSims As Integer, ByRef panel As Pass2023.PanelFrm, ByRef meanInfo As DesignModel.GSMeanType, ByRef countMode As Integer, ByRef boundScale As Double, ByRef probFormat As String, ByRef boundFormat As String, ByRef zFormat As String, ByRef nFormat As String, ByRef table(,) As Object, ByRef rulers() As PanelObjects.RulerType, ByRef heKind As PanelObjects.HeType)
        ' stoppedEff holds one flag per simulated trial, 0 while the trial is still running and 1
        ' once it has stopped. Designs 1, 4 and 7 put efficacy and binding futility on it. Designs
        ' 5, 6, 8 and 9 put every stopping crossing on it. Designs 2 and 3 use it for efficacy
        ' only. It stays Nothing unless countMode is 0.
        Dim stoppedEff() As Integer = Nothing
        ' stoppedHarm is read and written only in designs 2 and 3, where harm keeps its own
        ' first-crossing flag apart from stoppedEff; all other designs leave it untouched.
        Dim stoppedHarm() As Integer = Nothing
        ' The 0 start value matters only if the first stage has a zero size: z is then diff
        ' divided by 0, which in Double arithmetic gives an infinity or NaN rather than an
        ' exception.
        Dim stdErr As Double = 0
        Dim extraFlags1() As Integer
        Dim extraFlags2() As Integer
        ' effCount and the other crossing counters are reset to 0 at the start of every simulated
        ' look, so each holds the crossings of one look only before it is divided by numSims.
        Dim effCount As Integer
        Dim harmCount As Integer
        ' futEffCount and futHarmCount gather futility crossings and are touched only by designs 4
        ' to 9; designs 4 and 7 use futEffCount alone.
        Dim futEffCount As Integer
        Dim futHarmCount As Integer
        Dim totalCount As Integer
        Dim idx1 As Integer
        Dim idx2 As Integer
        Dim readDel As Integer
        Dim delIdx As Integer
        ' trial walks 1 to numSims in every counting loop and indexes both zStats and the stop
        ' flags, so it must match sim from the simulation loop one to one.
        Dim trial As Integer
        Dim obs1 As Integer
        Dim obs2 As Integer
        ' stage numbers the looks after startLook from 1, so stage and look always differ by
        ' startLook.
        Dim stage As Integer
        Dim boundInfo As Object
        Dim sim As Integer
        Dim obsA As Integer
        Dim obsB As Integer
        Dim meanDiff As Double
        Dim diff As Double
        Dim n1Size As Integer
        ' The largest sizes come from the last look. The per-stage sizes read later must not
        ' exceed these values.
        Dim maxN1 As Integer = MathHelper.ToInteger(looks(startLook).N1(numLooks))
        Dim n1 As Integer
        Dim n2Size As Integer
        ' maxN2 bounds the group-2 draws exactly as maxN1 bounds group 1, taken from the same
        ' startLook entry at numLooks.
        Dim maxN2 As Integer = MathHelper.ToInteger(looks(startLook).N2(numLooks))
        ' Both sizes come from the M1 and M2 counts of the startLook entry, converted by CInt, and
        ' set the upper bound of the x1 and x2 arrays below.
        n1Size = CInt(looks(startLook).M1.N)
        n2Size = CInt(looks(startLook).M2.N)
        Dim n2 As Integer
        Dim row() As Object
        Dim sigma1 As Double
        Dim sigma2 As Double
        Dim effProb() As Double
        Dim harmProb() As Double
        Dim futEffProb() As Double
        Dim futHarmProb() As Double
        Dim zStats(,,) As Double
        Dim variance As Double
        Dim mean1 As Double
        ' A Dim with an upper bound gives n1Size + 1 elements; the loop below fills 1 to n1Size
        ' and leaves index 0 at zero.
        Dim x1(n1Size) As Double
        Dim sample1() As Double
        Dim mean2 As Double
        Dim x2(n2Size) As Double
        Dim sample2() As Double
        Dim zStat As Double
        Dim look As Integer
        Dim prefix As String
        Dim col As Integer

        ' The values are taken element by element from the startLook entry's X1, so x1 is its own
        ' array of Doubles.
        For idx1 = 1 To n1Size
            x1(idx1) = looks(startLook).X1(idx1)
        Next idx1
        For idx2 = 1 To n2Size
            x2(idx2) = looks(startLook).X2(idx2)
        Next idx2
        ' zStats is indexed by Del entry, by stage after startLook (1 to numLooks - startLook)
        ' and by simulation, all starting at 1. Its size is the product of the three, plus one
        ' on each dimension. For 10000 simulations, 5 looks from startLook 0 and NumDels 1,
        ' that is 2 × 6 × 10001 doubles, about 0.96 MB.
        ReDim zStats(looks(0).NumDels, numLooks - startLook, numSims)
        ' Only Del entry 1 is simulated, and readDel below reads the same entry back, although
        ' zStats has room for every Del entry.
        delIdx = 1
        ' Each pass is one simulated trial: its data are drawn once, and its z is computed and
        ' stored for every stage after startLook before the next trial starts. The whole loop ends
        ' before any boundary is read, so the counting below sees finished zStats only.
        For sim = 1 To numSims
            ' A progress line is written to the notes box every 1000 simulations.
            If sim Mod 1000 = 0 Then
                ' The notes text joins three resource strings around the current and total counts.
                ' With numSims 2500 it is written at simulations 1000 and 2000 only; with numSims
                ' below 1000 it is never written.
                RtfFormatting.AppendText(panel.RichTextBox_Notes, StringTable.GetResourceString(1943926) & sim.ToString() & StringTable.GetResourceString(71072) & numSims.ToString() & StringTable.GetResourceString(39297))
            End If
            ' Each trial draws all maxN1 and maxN2 observations once. Every stage then
            ' averages the first n1 and n2 of them, so a later look always contains the data
            ' of every earlier look. This needs N1 and N2 to be nondecreasing over looks and
            ' never above the sizes at numLooks, or a stage reads past the end of the arrays.
            ReDim sample1(maxN1)
            ' ReDim without Preserve gives fresh zeroed arrays each trial, so no draws carry over
            ' from the previous trial. Index 0 of both arrays is never filled or read.
            ReDim sample2(maxN2)
            ' The draw takes its spread from Sigma1(0) of meanInfo and its centre from the Del
            ' entry of looks(0), while the number of draws comes from the startLook entry.
            For obs1 = 1 To maxN1
                ' Scenario 0 centres group 1 on the group-2 mean shifted by NIM, so that the
                ' opposite shift in diff below gives an expected z of zero. With M2 = 10, NIM
                ' = 2 and AlternativeHypo 1, group 1 is drawn around 8, and diff = 8 - 10 + 2
                ' = 0. Any other scenario draws group 1 around the Del entry's M1.
                If (scenario = 0) Then
                    ' AlternativeHypo is read here, before the counting loop can force it to 2 for
                    ' designs 2, 5 and 8. The drawn data and the NIM sign therefore follow the
                    ' value the caller passed in.
                    Select Case looks(0).AlternativeHypo
                        Case 1
                            sample1(obs1) = MixtureSimulator.NextNormal(1) * meanInfo.Sigma1(0) + looks(0).Del(delIdx).M2 - looks(0).NIM
                        Case Else
                            ' Case Else takes every AlternativeHypo other than 1, including 2.
                            ' With M2 = 10 and NIM = 2, group 1 is drawn around 12, and diff below
                            ' gives 12 - 10 - 2 = 0.
                            sample1(obs1) = MixtureSimulator.NextNormal(1) * meanInfo.Sigma1(0) + looks(0).Del(delIdx).M2 + looks(0).NIM
                    End Select
                Else
                    ' For any nonzero scenario the expected z is (M1 - M2 ± NIM) divided by the
                    ' stage's standard error, so it grows with the stage sizes. The NIM term is
                    ' added for AlternativeHypo 1 and subtracted otherwise, as in the diff step
                    ' below.
                    sample1(obs1) = MixtureSimulator.NextNormal(1) * meanInfo.Sigma1(0) + looks(0).Del(delIdx).M1
                End If
            Next obs1
            ' Group 2 is drawn only after all group-1 draws are done, filling sample2 from 1 to
            ' maxN2.
            For obs2 = 1 To maxN2
                ' Group 2 is always drawn around the Del entry's M2 with Sigma2(0), whatever
                ' the scenario. Only index 0 of each sigma array is used.
                sample2(obs2) = MixtureSimulator.NextNormal(1) * meanInfo.Sigma2(0) + looks(0).Del(delIdx).M2
            Next obs2
            ' With startLook 0 and numLooks 5 this runs stages 1 to 5 and reads sizes at looks 1
            ' to 5. When startLook equals numLooks it does not run at all, and the look loop below
            ' then finds no look to count.
            For stage = 1 To (numLooks - startLook)
                ' Stage s belongs to look startLook + s. The counting below reads it back as
                ' look - startLook, so both mappings must stay in step.
                n1 = MathHelper.ToInteger(looks(startLook).N1(startLook + stage))
                ' Both n1 and n2 are read from the startLook entry's size arrays, not from
                ' looks(look), so that entry must carry the sizes of every later look.
                n2 = MathHelper.ToInteger(looks(startLook).N2(startLook + stage))
                ' mean1 is the plain average of the first n1 draws. With n1 of 0 the loop is
                ' skipped and 0 / 0 makes mean1 NaN, which carries into z.
                mean1 = 0
                For obsA = 1 To n1
                    mean1 += sample1(obsA)
                Next obsA
                mean1 /= n1
                ' mean2 is rebuilt from draw 1 at every stage rather than updated from the
                ' previous stage's sum, so stages of a trial share draws but not partial sums.
                mean2 = 0
                For obsB = 1 To n2
                    mean2 += sample2(obsB)
                Next obsB
                mean2 /= n2
                ' The sigmas are read again for every stage and trial, always from index 0.
                sigma1 = meanInfo.Sigma1(0)
                sigma2 = meanInfo.Sigma2(0)
                meanDiff = mean1 - mean2
                ' NIM is applied here with the sign opposite to the scenario-0 shift above.
                ' The two Select blocks must change together, or the scenario-0 z no longer
                ' centres on zero.
                Select Case looks(0).AlternativeHypo
                    Case 1
                        ' With AlternativeHypo 1, NIM is added to the observed difference.
                        ' Example: means 9.5 and 10 with NIM 2 give diff 1.5.
                        diff = mean1 - mean2 + looks(0).NIM
                    Case Else
                        ' Every other AlternativeHypo value subtracts NIM, in step with the Case
                        ' Else draw above.
                        diff = mean1 - mean2 - looks(0).NIM
                End Select
                ' The standard error uses the design sigmas, not the spread of the drawn
                ' samples. When either size is zero, stdErr is not recomputed and keeps the
                ' previous stage's value, or 0 on the first stage.
                If (n1 > 0 And n2 > 0) Then
                    ' Example: sigmas 4 and 4 with n1 = n2 = 50 give 16/50 + 16/50 = 0.64, so
                    ' stdErr is 0.8, and a trial whose diff is 2 then has z = 2.5.
                    variance = sigma1 * sigma1 / n1 + sigma2 * sigma2 / n2
                    stdErr = Math.Sqrt(Math.Abs(variance))
                End If
                ' z is the shifted mean difference in standard-error units. The boundary tests
                ' below rely on this sign: upper bounds catch positive diffs and lower bounds
                ' negative ones.
                zStat = diff / stdErr
                ' Only Del index 1 and stages 1 to numLooks - startLook are written; every other
                ' slot of zStats stays 0.
                zStats(delIdx, stage, sim) = zStat
            Next stage
        Next sim
        ' The cumulative spent value at index 0 of the efficacy boundary is set to zero before
        ' the counting starts.
        looks(startLook).BE.LoSpentCum(0) = 0
        boundInfo = MathHelper.GetBoundRange(startLook, numLooks - 1)
        totalCount = 0
        ' readDel must equal delIdx, since only that Del entry of zStats was filled; any other
        ' index reads zero slots.
        readDel = 1
        ' countMode 1 counts a trial at every look where it lies beyond a bound, which gives a
        ' per-look crossing rate. Any other value counts only the first crossing, using the
        ' stop flags. Those flags are allocated only for countMode 0, so countMode is expected
        ' to be 0 or 1.
        If (countMode = 0) Then
            ' The flags are sized once, before the look loop, and are never cleared between looks.
            ' That persistence is what hides a trial stopped at an earlier look from every later
            ' one. Index 0 is unused.
            ReDim stoppedEff(numSims)
            ReDim stoppedHarm(numSims)
            ReDim extraFlags1(numSims)
            ReDim extraFlags2(numSims)
        End If
        ' New arrays start at zero. Looks at or before startLook are never counted, so they
        ' add zero probability and zero sample size.
        ReDim effProb(numLooks)
        ' Each of these arrays is filled only by the designs that have its bound; in every other
        ' design it stays all zero.
        ReDim harmProb(numLooks)
        ReDim futEffProb(numLooks)
        ReDim futHarmProb(numLooks)
        ' cumProb is reset here, but expectedN1 and expectedN2 are only ever added to, so the
        ' caller must set them before the call.
        cumProb = 0
        ' The table is rebuilt with rows 0 to numLooks. Row 0 is never filled, because looks
        ' start at 1.
        ReDim table(numLooks, 20)
        ' The loop covers every look from 1, including those at or before startLook, so the table
        ' shows the whole design while simulated counts fill only the later looks. The same look
        ' index runs through the table rows, the size arrays and the boundary arrays.
        For look = 1 To numLooks
            ' A new row each look means any column this design does not set stays empty;
            ' columns 12 to 20 are always empty.
            ReDim row(20)
            ' Inside this With block, sizes and bounds come from the startLook entry; only the
            ' observed z shown in column 3 is read from looks(look).
            With looks(startLook)
                ' Looks after startLook are simulated future looks. Their sizes carry the
                ' prefix, and column 3 stays empty.
                If look > startLook Then
                    ' The prefix is a resource string set fresh for each look, so simulated looks
                    ' get it and earlier looks get none.
                    prefix = StringTable.GetResourceString(81221)
                Else
                    prefix = ""
                End If
                ' Column layout: 0 is the look, 1 and 2 the sizes, 3 the observed z. Then come
                ' bound/probability pairs: 4/5 efficacy; 6/7 harm in designs 2 and 3, futility
                ' for efficacy in designs 4 to 9; 8/9 harm and 10/11 futility for harm in
                ' designs 5, 6, 8 and 9.
                row(0) = look.ToString()
                ' The sizes are formatted with nFormat, and the prefix is joined in front as text.
                row(1) = prefix & NumberFormatter.FormatValue(.N1(look), nFormat)
                row(2) = prefix & NumberFormatter.FormatValue(.N2(look), nFormat)
                ' Looks up to startLook have already taken place. They show an observed z and
                ' receive no simulated counts.
                If look <= startLook Then
                    ' A Z of -1.7E+308 leaves column 3 as Nothing for that past look; any other
                    ' value is shown with zFormat.
                    If .Z <> -1.7E+308 Then
                        row(3) = NumberFormatter.FormatValue(looks(look).Z, zFormat)
                    End If
                Else
                    ' Simulated looks get an empty string in column 3, whereas columns a design
                    ' never sets hold Nothing.
                    row(3) = ""
                End If
            End With

            ' GSDesign selects which boundaries exist. 1 uses efficacy only; 2 and 3 add harm;
            ' 4 and 7 add futility for efficacy; 5, 6, 8 and 9 use efficacy, harm and both
            ' futility bounds.
            Select Case looks(0).GSDesign
                ' Design 1 has a single boundary, so one counter, one stop flag and effProb carry
                ' the whole result.
                Case 1
                    With looks(startLook)
                        ' With AlternativeHypo 2, efficacy is an upper crossing of BE.HiBndZ.
                        ' Otherwise efficacy is a lower crossing of BE.LoBndZ, and every other
                        ' boundary flips side with it.
                        If looks(0).AlternativeHypo = 2 Then
                            ' FormatBound with boundScale shapes only the text in the table; the
                            ' crossing tests below compare z with the raw HiBndZ value.
                            row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(look), boundScale), boundFormat)
                            If look > startLook Then
                                ' Counting happens only for simulated looks; past looks keep the 0
                                ' that ReDim gave effProb.
                                effCount = 0
                                ' countMode 1 needs no stop flags, so it runs even though
                                ' stoppedEff is Nothing in that mode.
                                If countMode = 1 Then
                                    For trial = 1 To numSims
                                        ' The test is strict: with HiBndZ 2.5, a z of exactly 2.5
                                        ' is not counted and 2.51 is.
                                        If zStats(readDel, look - startLook, trial) > .BE.HiBndZ(look) Then
                                            effCount += 1
                                        End If
                                    Next trial
                                Else
                                    ' In countMode 0 the stop flag carries a trial's state from
                                    ' one look to the next. Example: a trial with z 2.7 at look 2
                                    ' and 3.1 at look 3, against bounds 2.5 and 2.0, counts only
                                    ' at look 2.
                                    For trial = 1 To numSims
                                        ' A trial already stopped at an earlier look is
                                        ' skipped, so each trial adds to at most one look's
                                        ' efficacy count.
                                        If stoppedEff(trial) = 0 Then
                                            If zStats(readDel, look - startLook, trial) > .BE.HiBndZ(look) Then
                                                effCount += 1
                                                stoppedEff(trial) = 1
                                            End If
                                        End If
                                    Next trial
                                End If
                                ' The divisor is numSims, not the number of trials still
                                ' running. In first-crossing mode the per-look rates therefore
                                ' add up to the overall crossing rate.
                                effProb(look) = effCount / numSims
                            End If
                        Else
                            ' With any AlternativeHypo other than 2, efficacy is read from the
                            ' lower bound, and z must fall strictly below BE.LoBndZ to count.
                            row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(look), boundScale), boundFormat)
                            If look > startLook Then
                                effCount = 0
                                If countMode = 1 Then
                                    For trial = 1 To numSims
                                        If zStats(readDel, look - startLook, trial) < .BE.LoBndZ(look) Then
                                            effCount += 1
                                        End If
                                    Next trial
                                Else
                                    For trial = 1 To numSims
                                        ' The flag is set at the first look where z is below the
                                        ' lower bound, and the trial is skipped at every later
                                        ' look.
                                        If stoppedEff(trial) = 0 Then
                                            If zStats(readDel, look - startLook, trial) < .BE.LoBndZ(look) Then
                                                effCount += 1
                                                stoppedEff(trial) = 1
                                            End If
                                        End If
                                    Next trial
                                End If
                                ' Example: 10000 trials of which 230 first cross at this look give
                                ' effProb 0.023.
                                effProb(look) = effCount / numSims
                            End If
                        End If
                        ' For looks at or before startLook, effProb(look) is still the 0 left by
                        ' ReDim when it is passed on; FormatProbability also receives look and
                        ' startLook.
                        row(5) = FormatProbability(look, startLook, effProb(look), probFormat)
                        ' The expected size adds each look's size weighted by the chance of
                        ' stopping there. At the last look, the trials that never stopped are
                        ' charged the final size. Example with startLook 1, N1 of 100 and 150
                        ' at looks 2 and 3, and effProb 0.2 and 0.5: 100 × 0.2 = 20, then 150
                        ' × 0.5 = 75, then 150 × (1 - 0.7) = 45, so 140 is added to
                        ' expectedN1.
                        expectedN1 = expectedN1 + .N1(look) * effProb(look)
                        ' Group 2 uses the same weights as group 1, with N2 at each look.
                        expectedN2 = expectedN2 + .N2(look) * effProb(look)
                        ' cumProb adds the per-look rates. In countMode 1 one trial can be counted
                        ' at several looks, so cumProb is then a sum of per-look rates rather than
                        ' a share of trials.
                        cumProb = cumProb + effProb(look)
                        ' This runs once, on the last pass. When startLook equals numLooks it
                        ' still runs with cumProb 0, so the full final sizes are added.
                        If look = numLooks Then
                            ' finalProb is the crossing rate at the last look alone, not the
                            ' cumulative rate.
                            finalProb = effProb(look)
                            ' looks(startLook) is the With target, so this reads the same
                            ' N1(numLooks) as .N1(look) on this last pass.
                            expectedN1 = expectedN1 + looks(startLook).N1(numLooks) * (1 - cumProb)
                            expectedN2 = expectedN2 + looks(startLook).N2(numLooks) * (1 - cumProb)
                        End If
                    End With

                ' Designs 2 and 3 add a harm bound on the side opposite efficacy, with its own
                ' probability column and, in countMode 0, its own stop flag.
                Case 2, 3
                    With looks(startLook)
                        ' Design 2 forces AlternativeHypo to 2 on looks(0) itself. The change
                        ' affects every later look in this loop and stays after the call
                        ' returns.
                        If looks(0).GSDesign = 2 Then
                            ' The assignment comes before the test below, so design 2 always takes
                            ' the upper-efficacy branch, from its first look on.
                            looks(0).AlternativeHypo = 2
                        End If
                        If looks(0).AlternativeHypo = 2 Then
                            row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(look), boundScale), boundFormat)
                            ' With efficacy on the upper side, harm is read from BH.LoBndZ below.
                            row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.LoBndZ(look), boundScale), boundFormat)
                            If look > startLook Then
                                effCount = 0
                                harmCount = 0
                                If countMode = 1 Then
                                    For trial = 1 To numSims
                                        ' In countMode 1, a trial above the efficacy bound is
                                        ' not also tested for harm at the same look.
                                        If zStats(readDel, look - startLook, trial) > .BE.HiBndZ(look) Then
                                            effCount += 1
                                        ElseIf zStats(readDel, look - startLook, trial) < .BH.LoBndZ(look) Then
                                            ' Because of the ElseIf, a z beyond both bounds at
                                            ' once counts as efficacy only, which can occur only
                                            ' if BH.LoBndZ lies above BE.HiBndZ.
                                            harmCount += 1
                                        End If
                                    Next trial
                                Else
                                    ' Efficacy and harm keep separate stop flags in these
                                    ' designs. A trial that crossed efficacy at an earlier
                                    ' look can still be counted for harm at a later one, and
                                    ' the reverse.
                                    For trial = 1 To numSims
                                        ' Efficacy is tested first, but with separate flags the
                                        ' order changes nothing: the harm test below runs whatever
                                        ' the efficacy test found.
                                        If stoppedEff(trial) = 0 Then
                                            If zStats(readDel, look - startLook, trial) > .BE.HiBndZ(look) Then
                                                effCount += 1
                                                stoppedEff(trial) = 1
                                            End If
                                        End If
                                        ' stoppedHarm is checked on its own, so a trial flagged in
                                        ' stoppedEff at this very look still adds to harmCount if
                                        ' z is also below BH.LoBndZ.
                                        If stoppedHarm(trial) = 0 Then
                                            If zStats(readDel, look - startLook, trial) < .BH.LoBndZ(look) Then
                                                harmCount += 1
                                                stoppedHarm(trial) = 1
                                            End If
                                        End If
                                    Next trial
                                End If
                                effProb(look) = effCount / numSims
                                harmProb(look) = harmCount / numSims
                            End If
                            row(5) = FormatProbability(look, startLook, effProb(look), probFormat)
                            row(7) = FormatProbability(look, startLook, harmProb(look), probFormat)
                        Else
                            row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(look), boundScale), boundFormat)
                            ' In this branch efficacy is a crossing below BE.LoBndZ and harm a
                            ' crossing above BH.HiBndZ.
                            row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.HiBndZ(look), boundScale), boundFormat)
                            If look > startLook Then
                                effCount = 0
                                harmCount = 0
                                If countMode = 1 Then
                                    For trial = 1 To numSims
                                        ' The ElseIf gives efficacy priority when z passes both
                                        ' bounds at one look.
                                        If zStats(readDel, look - startLook, trial) < .BE.LoBndZ(look) Then
                                            effCount += 1
                                        ElseIf zStats(readDel, look - startLook, trial) > .BH.HiBndZ(look) Then
                                            harmCount += 1
                                        End If
                                    Next trial
                                Else
                                    For trial = 1 To numSims
                                        If stoppedEff(trial) = 0 Then
                                            If zStats(readDel, look - startLook, trial) < .BE.LoBndZ(look) Then
                                                effCount += 1
                                                stoppedEff(trial) = 1
                                            End If
                                        End If
                                        If stoppedHarm(trial) = 0 Then
                                            If zStats(readDel, look - startLook, trial) > .BH.HiBndZ(look) Then
                                                harmCount += 1
                                                stoppedHarm(trial) = 1
                                            End If
                                        End If
                                    Next trial
                                End If
                                effProb(look) = effCount / numSims
                                harmProb(look) = harmCount / numSims
                            End If
                            row(5) = FormatProbability(look, startLook, effProb(look), probFormat)
                            row(7) = FormatProbability(look, startLook, harmProb(look), probFormat)
                        End If
                        ' Efficacy and harm stops both end the trial, both in the
                        ' expected-size sum and in cumProb.
                        expectedN1 = expectedN1 + .N1(look) * (effProb(look) + harmProb(look))
                        expectedN2 = expectedN2 + .N2(look) * (effProb(look) + harmProb(look))
                        ' In countMode 0 a trial can add once to effProb and once to harmProb at
                        ' different looks, so cumProb may count it twice before the remainder 1 -
                        ' cumProb is taken.
                        cumProb = cumProb + (effProb(look) + harmProb(look))
                        If look = numLooks Then
                            ' finalProb here is the combined efficacy and harm rate of the last
                            ' look.
                            finalProb = effProb(look) + harmProb(look)
                            expectedN1 = expectedN1 + looks(startLook).N1(numLooks) * (1 - cumProb)
                            expectedN2 = expectedN2 + looks(startLook).N2(numLooks) * (1 - cumProb)
                        End If
                    End With

                ' Design 4 adds a futility-for-efficacy bound on the side opposite efficacy; the
                ' Binding of BFE on looks(0) decides whether its crossings stop trials.
                Case 4
                    With looks(startLook)
                        If looks(0).AlternativeHypo = 2 Then
                            row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(look), boundScale), boundFormat)
                            ' BFE.LoBndZ is the futility bound lying on the lower side when
                            ' efficacy is upper.
                            row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.LoBndZ(look), boundScale), boundFormat)
                            If look > startLook Then
                                effCount = 0
                                futEffCount = 0
                                If countMode = 1 Then
                                    For trial = 1 To numSims
                                        If zStats(readDel, look - startLook, trial) > .BE.HiBndZ(look) Then
                                            effCount += 1
                                        ElseIf zStats(readDel, look - startLook, trial) < .BFE.LoBndZ(look) Then
                                            ' In countMode 1 futility counts only when z is not
                                            ' above the efficacy bound, and Binding plays no part.
                                            futEffCount += 1
                                        End If
                                    Next trial
                                Else
                                    For trial = 1 To numSims
                                        If stoppedEff(trial) = 0 Then
                                            If zStats(readDel, look - startLook, trial) > .BE.HiBndZ(look) Then
                                                effCount += 1
                                                stoppedEff(trial) = 1
                                            End If
                                        End If
                                        ' With Binding 0, a futility crossing stops the trial.
                                        ' It shares the efficacy stop flag and is tested only
                                        ' after the efficacy test at the same look. With any
                                        ' other Binding, the crossing is counted at every look
                                        ' where it occurs and never stops the trial.
                                        If looks(0).BFE.Binding = 0 Then
                                            ' Checking stoppedEff again after the efficacy test
                                            ' keeps a trial that just crossed efficacy at this
                                            ' look out of the futility count.
                                            If stoppedEff(trial) = 0 Then
                                                If zStats(readDel, look - startLook, trial) < .BFE.LoBndZ(look) Then
                                                    futEffCount += 1
                                                    stoppedEff(trial) = 1
                                                End If
                                            End If
                                        ElseIf zStats(readDel, look - startLook, trial) < .BFE.LoBndZ(look) Then
                                            ' The non-binding count ignores stoppedEff, so even a
                                            ' trial stopped for efficacy at an earlier look is
                                            ' still counted here when its z falls below the
                                            ' futility bound.
                                            futEffCount += 1
                                        End If
                                    Next trial
                                End If
                                ' With a nonzero Binding, the same trial can add to futEffProb
                                ' at several looks, so these rates are not first-crossing
                                ' rates.
                                effProb(look) = effCount / numSims
                                futEffProb(look) = futEffCount / numSims
                            End If
                            row(5) = FormatProbability(look, startLook, effProb(look), probFormat)
                            row(7) = FormatProbability(look, startLook, futEffProb(look), probFormat)
                        Else
                            row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(look), boundScale), boundFormat)
                            ' In this branch efficacy is below BE.LoBndZ and futility above
                            ' BFE.HiBndZ.
                            row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.HiBndZ(look), boundScale), boundFormat)
                            If look > startLook Then
                                effCount = 0
                                futEffCount = 0
                                If countMode = 1 Then
                                    For trial = 1 To numSims
                                        If zStats(readDel, look - startLook, trial) < .BE.LoBndZ(look) Then
                                            effCount += 1
                                        ElseIf zStats(readDel, look - startLook, trial) > .BFE.HiBndZ(look) Then
                                            futEffCount += 1
                                        End If
                                    Next trial
                                Else
                                    For trial = 1 To numSims
                                        If stoppedEff(trial) = 0 Then
                                            If zStats(readDel, look - startLook, trial) < .BE.LoBndZ(look) Then
                                                effCount += 1
                                                stoppedEff(trial) = 1
                                            End If
                                        End If
                                        ' The Binding rule is the same as in the upper branch,
                                        ' with the futility test now on z above BFE.HiBndZ.
                                        If looks(0).BFE.Binding = 0 Then
                                            If stoppedEff(trial) = 0 Then
                                                If zStats(readDel, look - startLook, trial) > .BFE.HiBndZ(look) Then
                                                    futEffCount += 1
                                                    stoppedEff(trial) = 1
                                                End If
                                            End If
                                        ElseIf zStats(readDel, look - startLook, trial) > .BFE.HiBndZ(look) Then
                                            futEffCount += 1
                                        End If
                                    Next trial
                                End If
                                effProb(look) = effCount / numSims
                                futEffProb(look) = futEffCount / numSims
                            End If
                            row(5) = FormatProbability(look, startLook, effProb(look), probFormat)
                            row(7) = FormatProbability(look, startLook, futEffProb(look), probFormat)
                        End If
                        ' Futility stops enter the expected size only when Binding is 0.
                        ' cumProb holds efficacy only, so with Binding 0 no remainder term is
                        ' added at the last look; with any other Binding the remainder is
                        ' charged the final size.
                        If looks(0).BFE.Binding = 0 Then
                            ' Example with Binding 0, startLook 0 and N1 of 50 and 100 at looks 1
                            ' and 2: effProb 0.1 and 0.3 with futEffProb 0.2 and 0.1 add 50 × 0.3
                            ' = 15 and 100 × 0.4 = 40, 55 in all, and nothing is added afterwards.
                            expectedN1 = expectedN1 + .N1(look) * (effProb(look) + futEffProb(look))
                            expectedN2 = expectedN2 + .N2(look) * (effProb(look) + futEffProb(look))
                        Else
                            ' Example with any other Binding and the same numbers: 50 × 0.1 = 5
                            ' and 100 × 0.3 = 30, then the remainder 100 × (1 - 0.4) = 60 at the
                            ' last look, 95 in all.
                            expectedN1 = expectedN1 + .N1(look) * effProb(look)
                            expectedN2 = expectedN2 + .N2(look) * effProb(look)
                        End If
                        cumProb = cumProb + effProb(look)
                        If look = numLooks Then
                            ' finalProb is the last look's efficacy rate alone; futility never
                            ' enters it.
                            finalProb = effProb(look)
                            If looks(0).BFE.Binding <> 0 Then
                                expectedN1 = expectedN1 + looks(startLook).N1(numLooks) * (1 - cumProb)
                                expectedN2 = expectedN2 + looks(startLook).N2(numLooks) * (1 - cumProb)
                            End If
                        End If
                    End With

                ' Designs 5 and 6 use four bounds: efficacy, harm and a futility bound for each.
                ' The Binding values of BFE and BFH on looks(0) decide which futility crossings
                ' stop a trial.
                Case 5, 6
                    With looks(startLook)
                        ' Design 5 forces AlternativeHypo to 2 on looks(0) in the same way as
                        ' design 2. The change persists after the call.
                        If looks(0).GSDesign = 5 Then
                            looks(0).AlternativeHypo = 2
                        End If
                        If looks(0).AlternativeHypo = 2 Then
                            ' With efficacy upper, columns 6, 8 and 10 show BFE.LoBndZ, BH.LoBndZ
                            ' and BFH.HiBndZ.
                            row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(look), boundScale), boundFormat)
                            row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.LoBndZ(look), boundScale), boundFormat)
                            row(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.LoBndZ(look), boundScale), boundFormat)
                            row(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFH.HiBndZ(look), boundScale), boundFormat)
                            If look > startLook Then
                                effCount = 0
                                futEffCount = 0
                                harmCount = 0
                                futHarmCount = 0
                                If countMode = 1 Then
                                    ' In countMode 1, efficacy and futility-for-efficacy are
                                    ' exclusive, and so are harm and futility-for-harm. One
                                    ' trial can still count in both pairs at the same look.
                                    For trial = 1 To numSims
                                        If zStats(readDel, look - startLook, trial) > .BE.HiBndZ(look) Then
                                            effCount += 1
                                        ElseIf zStats(readDel, look - startLook, trial) < .BFE.LoBndZ(look) Then
                                            futEffCount += 1
                                        End If
                                        ' The harm pair is a separate If, so it is tested for
                                        ' every trial whatever the efficacy pair found.
                                        If zStats(readDel, look - startLook, trial) < .BH.LoBndZ(look) Then
                                            harmCount += 1
                                        ElseIf zStats(readDel, look - startLook, trial) > .BFH.HiBndZ(look) Then
                                            futHarmCount += 1
                                        End If
                                    Next trial
                                Else
                                    For trial = 1 To numSims
                                        ' In these designs one stop flag serves efficacy, harm
                                        ' and futility, tested in that order. A trial
                                        ' therefore stops at most once, and when z is beyond
                                        ' several bounds at one look, the first in that order
                                        ' takes the count.
                                        If stoppedEff(trial) = 0 Then
                                            If zStats(readDel, look - startLook, trial) > .BE.HiBndZ(look) Then
                                                effCount += 1
                                                stoppedEff(trial) = 1
                                            End If
                                        End If
                                        ' Harm is tested only for trials the efficacy test left
                                        ' running, so a z beyond both bounds at one look counts as
                                        ' efficacy.
                                        If stoppedEff(trial) = 0 Then
                                            If zStats(readDel, look - startLook, trial) < .BH.LoBndZ(look) Then
                                                harmCount += 1
                                                stoppedEff(trial) = 1
                                            End If
                                        End If
                                        ' Futility is reached only by trials whose flag is still
                                        ' clear after the efficacy and harm tests at this look.
                                        If stoppedEff(trial) = 0 Then
                                            ' With both Binding values 0, a futility stop needs
                                            ' z inside both futility bounds at once: below
                                            ' BFE.LoBndZ and above BFH.HiBndZ. Such a trial
                                            ' counts in both futility columns and stops.
                                            If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                                ' Both conditions are evaluated in full, since And
                                                ' does not short-circuit. Example: BFE.LoBndZ 0.5
                                                ' and BFH.HiBndZ -0.5 with z 0.1 meet both and stop
                                                ' the trial, while z 0.7 meets only the
                                                ' harm-futility side and the trial runs on.
                                                If zStats(readDel, look - startLook, trial) < .BFE.LoBndZ(look) And zStats(readDel, look - startLook, trial) > .BFH.HiBndZ(look) Then
                                                    futEffCount += 1
                                                    futHarmCount += 1
                                                    stoppedEff(trial) = 1
                                                End If
                                            ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                                ' With BFE binding and BFH not, the joint condition
                                                ' stops the trial and counts futility for efficacy.
                                                ' The test below counts futility for harm whenever z
                                                ' is above BFH.HiBndZ, without stopping the trial.
                                                If zStats(readDel, look - startLook, trial) < .BFE.LoBndZ(look) And zStats(readDel, look - startLook, trial) > .BFH.HiBndZ(look) Then
                                                    futEffCount += 1
                                                    stoppedEff(trial) = 1
                                                End If
                                                ' This test sits in the same arm as the stop above
                                                ' and runs after it, so a trial stopped at this look
                                                ' can also add to futHarmCount.
                                                If zStats(readDel, look - startLook, trial) > .BFH.HiBndZ(look) Then
                                                    futHarmCount += 1
                                                End If
                                            ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                                ' With BFE not binding and BFH binding, futility for
                                                ' efficacy is counted on its own condition and never
                                                ' stops the trial; only the joint condition counts
                                                ' futility for harm and stops it.
                                                If zStats(readDel, look - startLook, trial) < .BFE.LoBndZ(look) Then
                                                    futEffCount += 1
                                                End If
                                                If zStats(readDel, look - startLook, trial) < .BFE.LoBndZ(look) And zStats(readDel, look - startLook, trial) > .BFH.HiBndZ(look) Then
                                                    futHarmCount += 1
                                                    stoppedEff(trial) = 1
                                                End If
                                            Else
                                                ' Any other Binding pair, including both 1 and
                                                ' values other than 0 or 1, counts each futility
                                                ' side on its own condition and stops no trial, so
                                                ' the trial is tested again at every later look.
                                                If zStats(readDel, look - startLook, trial) < .BFE.LoBndZ(look) Then
                                                    futEffCount += 1
                                                End If
                                                If zStats(readDel, look - startLook, trial) > .BFH.HiBndZ(look) Then
                                                    futHarmCount += 1
                                                End If
                                            End If
                                        End If
                                    Next trial
                                End If
                                ' Where a futility bound does not bind, its rate can include the
                                ' same trial at several looks.
                                effProb(look) = effCount / numSims
                                futEffProb(look) = futEffCount / numSims
                                harmProb(look) = harmCount / numSims
                                futHarmProb(look) = futHarmCount / numSims
                            End If
                            row(5) = FormatProbability(look, startLook, effProb(look), probFormat)
                            row(7) = FormatProbability(look, startLook, futEffProb(look), probFormat)
                            row(9) = FormatProbability(look, startLook, harmProb(look), probFormat)
                            row(11) = FormatProbability(look, startLook, futHarmProb(look), probFormat)
                        Else
                            ' In this branch efficacy is below BE.LoBndZ, futility for efficacy
                            ' above BFE.HiBndZ, harm above BH.HiBndZ and futility for harm below
                            ' BFH.LoBndZ.
                            row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(look), boundScale), boundFormat)
                            row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.HiBndZ(look), boundScale), boundFormat)
                            row(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.HiBndZ(look), boundScale), boundFormat)
                            row(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFH.LoBndZ(look), boundScale), boundFormat)
                            If look > startLook Then
                                effCount = 0
                                futEffCount = 0
                                harmCount = 0
                                futHarmCount = 0
                                If countMode = 1 Then
                                    For trial = 1 To numSims
                                        If zStats(readDel, look - startLook, trial) < .BE.LoBndZ(look) Then
                                            effCount += 1
                                        ElseIf zStats(readDel, look - startLook, trial) > .BFE.HiBndZ(look) Then
                                            futEffCount += 1
                                        End If
                                        ' As in the upper branch, the harm pair is tested apart
                                        ' from the efficacy pair, so one trial may add to one
                                        ' count in each pair at the same look.
                                        If zStats(readDel, look - startLook, trial) > .BH.HiBndZ(look) Then
                                            harmCount += 1
                                        ElseIf zStats(readDel, look - startLook, trial) < .BFH.LoBndZ(look) Then
                                            futHarmCount += 1
                                        End If
                                    Next trial
                                Else
                                    For trial = 1 To numSims
                                        If stoppedEff(trial) = 0 Then
                                            If zStats(readDel, look - startLook, trial) < .BE.LoBndZ(look) Then
                                                effCount += 1
                                                stoppedEff(trial) = 1
                                            End If
                                        End If
                                        If stoppedEff(trial) = 0 Then
                                            ' Harm comes second in the shared-flag order here too,
                                            ' after efficacy and before futility.
                                            If zStats(readDel, look - startLook, trial) > .BH.HiBndZ(look) Then
                                                harmCount += 1
                                                stoppedEff(trial) = 1
                                            End If
                                        End If
                                        If stoppedEff(trial) = 0 Then
                                            ' With both binding, the stopping region is z above
                                            ' BFE.HiBndZ and below BFH.LoBndZ at once. Example:
                                            ' BFE.HiBndZ -0.5 and BFH.LoBndZ 0.5 with z 0 stop the
                                            ' trial and add to both futility counts.
                                            If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                                If zStats(readDel, look - startLook, trial) > .BFE.HiBndZ(look) And zStats(readDel, look - startLook, trial) < .BFH.LoBndZ(look) Then
                                                    futEffCount += 1
                                                    futHarmCount += 1
                                                    stoppedEff(trial) = 1
                                                End If
                                            ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                                ' Pair (0,1): the joint test stops the trial and
                                                ' counts futility for efficacy, and futility for
                                                ' harm is counted below BFH.LoBndZ without stopping.
                                                If zStats(readDel, look - startLook, trial) > .BFE.HiBndZ(look) And zStats(readDel, look - startLook, trial) < .BFH.LoBndZ(look) Then
                                                    futEffCount += 1
                                                    stoppedEff(trial) = 1
                                                End If
                                                If zStats(readDel, look - startLook, trial) < .BFH.LoBndZ(look) Then
                                                    futHarmCount += 1
                                                End If
                                            ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                                ' Pair (1,0): futility for efficacy is counted above
                                                ' BFE.HiBndZ without stopping, and only the joint
                                                ' region stops the trial and counts futility for
                                                ' harm.
                                                If zStats(readDel, look - startLook, trial) > .BFE.HiBndZ(look) Then
                                                    futEffCount += 1
                                                End If
                                                If zStats(readDel, look - startLook, trial) > .BFE.HiBndZ(look) And zStats(readDel, look - startLook, trial) < .BFH.LoBndZ(look) Then
                                                    futHarmCount += 1
                                                    stoppedEff(trial) = 1
                                                End If
                                            Else
                                                ' Any other pair counts both futility sides on their
                                                ' own conditions and stops no trial.
                                                If zStats(readDel, look - startLook, trial) > .BFE.HiBndZ(look) Then
                                                    futEffCount += 1
                                                End If
                                                If zStats(readDel, look - startLook, trial) < .BFH.LoBndZ(look) Then
                                                    futHarmCount += 1
                                                End If
                                            End If
                                        End If
                                    Next trial
                                End If
                                effProb(look) = effCount / numSims
                                futEffProb(look) = futEffCount / numSims
                                harmProb(look) = harmCount / numSims
                                futHarmProb(look) = futHarmCount / numSims
                            End If
                            row(5) = FormatProbability(look, startLook, effProb(look), probFormat)
                            row(7) = FormatProbability(look, startLook, futEffProb(look), probFormat)
                            row(9) = FormatProbability(look, startLook, harmProb(look), probFormat)
                            row(11) = FormatProbability(look, startLook, futHarmProb(look), probFormat)
                        End If
                        ' What is charged at this look depends on the Binding pair. Efficacy
                        ' and harm are always charged; futEffProb only for (0,0) and (0,1);
                        ' futHarmProb only for (1,0); no futility term for any other pair.
                        ' These match the cases above in which a futility crossing sets the
                        ' stop flag.
                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                            ' For pairs (0,0) and (0,1), N1 at this look is weighted by effProb,
                            ' futEffProb and harmProb together. Example: N1 80 with rates 0.1, 0.2
                            ' and 0.05 adds 80 × 0.35 = 28.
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
                            ' Example for pair (1,0): N1 80 with effProb 0.1, futHarmProb 0.15 and
                            ' harmProb 0.05 adds 80 × 0.3 = 24.
                            expectedN1 = expectedN1 + .N1(look) * effProb(look)
                            expectedN2 = expectedN2 + .N2(look) * effProb(look)
                            expectedN1 = expectedN1 + .N1(look) * futHarmProb(look)
                            expectedN2 = expectedN2 + .N2(look) * futHarmProb(look)
                            expectedN1 = expectedN1 + .N1(look) * harmProb(look)
                            expectedN2 = expectedN2 + .N2(look) * harmProb(look)
                        Else
                            ' Example for any other pair: N1 80 with effProb 0.1 and harmProb 0.05
                            ' adds 80 × 0.15 = 12 here, and the share that never stopped is
                            ' charged at the last look.
                            expectedN1 = expectedN1 + .N1(look) * effProb(look)
                            expectedN2 = expectedN2 + .N2(look) * effProb(look)
                            expectedN1 = expectedN1 + .N1(look) * harmProb(look)
                            expectedN2 = expectedN2 + .N2(look) * harmProb(look)
                        End If
                        ' cumProb sums efficacy and harm only. The remainder term at the last
                        ' look is added only when the Binding pair is none of (0,0), (0,1) and
                        ' (1,0), for example both 1.
                        cumProb = cumProb + (effProb(look) + harmProb(look))
                        If look = numLooks Then
                            ' finalProb for these designs is the last look's efficacy plus harm
                            ' rate; futility rates are left out.
                            finalProb = effProb(look) + harmProb(look)
                            If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                            ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                            ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                            Else
                                ' Example with both Binding values 1, cumProb 0.4 and N1 of 100 at
                                ' numLooks: 100 × 0.6 = 60 is added to expectedN1.
                                expectedN1 = expectedN1 + looks(startLook).N1(numLooks) * (1 - cumProb)
                                expectedN2 = expectedN2 + looks(startLook).N2(numLooks) * (1 - cumProb)
                            End If
                        End If
                    End With

                ' Design 7 uses the same counting and expected-size rules as design 4; a
                ' change to one must be made in both.
                Case 7
                    With looks(startLook)
                        ' Design 7 does not force AlternativeHypo, so the caller's value alone
                        ' picks the upper or lower efficacy branch.
                        If looks(0).AlternativeHypo = 2 Then
                            row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(look), boundScale), boundFormat)
                            row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.LoBndZ(look), boundScale), boundFormat)
                            If look > startLook Then
                                effCount = 0
                                futEffCount = 0
                                If countMode = 1 Then
                                    For trial = 1 To numSims
                                        If zStats(readDel, look - startLook, trial) > .BE.HiBndZ(look) Then
                                            effCount += 1
                                        ElseIf zStats(readDel, look - startLook, trial) < .BFE.LoBndZ(look) Then
                                            ' In countMode 1 futility counts only when efficacy
                                            ' did not, and Binding is not consulted.
                                            futEffCount += 1
                                        End If
                                    Next trial
                                Else
                                    For trial = 1 To numSims
                                        If stoppedEff(trial) = 0 Then
                                            If zStats(readDel, look - startLook, trial) > .BE.HiBndZ(look) Then
                                                effCount += 1
                                                stoppedEff(trial) = 1
                                            End If
                                        End If
                                        ' Binding is read from looks(0), while the bounds come
                                        ' from the startLook entry.
                                        If looks(0).BFE.Binding = 0 Then
                                            If stoppedEff(trial) = 0 Then
                                                If zStats(readDel, look - startLook, trial) < .BFE.LoBndZ(look) Then
                                                    futEffCount += 1
                                                    stoppedEff(trial) = 1
                                                End If
                                            End If
                                        ElseIf zStats(readDel, look - startLook, trial) < .BFE.LoBndZ(look) Then
                                            ' Non-binding futility ignores the stop flag, so a
                                            ' trial already stopped can still be counted here.
                                            futEffCount += 1
                                        End If
                                    Next trial
                                End If
                                effProb(look) = effCount / numSims
                                futEffProb(look) = futEffCount / numSims
                            End If
                            row(5) = FormatProbability(look, startLook, effProb(look), probFormat)
                            row(7) = FormatProbability(look, startLook, futEffProb(look), probFormat)
                        Else
                            ' In this branch efficacy is below BE.LoBndZ and futility above
                            ' BFE.HiBndZ.
                            row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(look), boundScale), boundFormat)
                            row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.HiBndZ(look), boundScale), boundFormat)
                            If look > startLook Then
                                effCount = 0
                                futEffCount = 0
                                If countMode = 1 Then
                                    For trial = 1 To numSims
                                        If zStats(readDel, look - startLook, trial) < .BE.LoBndZ(look) Then
                                            effCount += 1
                                        ElseIf zStats(readDel, look - startLook, trial) > .BFE.HiBndZ(look) Then
                                            futEffCount += 1
                                        End If
                                    Next trial
                                Else
                                    For trial = 1 To numSims
                                        If stoppedEff(trial) = 0 Then
                                            If zStats(readDel, look - startLook, trial) < .BE.LoBndZ(look) Then
                                                effCount += 1
                                                stoppedEff(trial) = 1
                                            End If
                                        End If
                                        If looks(0).BFE.Binding = 0 Then
                                            If stoppedEff(trial) = 0 Then
                                                If zStats(readDel, look - startLook, trial) > .BFE.HiBndZ(look) Then
                                                    futEffCount += 1
                                                    stoppedEff(trial) = 1
                                                End If
                                            End If
                                        ElseIf zStats(readDel, look - startLook, trial) > .BFE.HiBndZ(look) Then
                                            futEffCount += 1
                                        End If
                                    Next trial
                                End If
                                effProb(look) = effCount / numSims
                                futEffProb(look) = futEffCount / numSims
                            End If
                            row(5) = FormatProbability(look, startLook, effProb(look), probFormat)
                            row(7) = FormatProbability(look, startLook, futEffProb(look), probFormat)
                        End If
                        ' Example with Binding 0, N1 60 at this look, effProb 0.2 and futEffProb
                        ' 0.1: 60 × 0.3 = 18 is added.
                        If looks(0).BFE.Binding = 0 Then
                            expectedN1 = expectedN1 + .N1(look) * (effProb(look) + futEffProb(look))
                            expectedN2 = expectedN2 + .N2(look) * (effProb(look) + futEffProb(look))
                        Else
                            expectedN1 = expectedN1 + .N1(look) * effProb(look)
                            expectedN2 = expectedN2 + .N2(look) * effProb(look)
                        End If
                        ' cumProb holds efficacy only, even when binding futility stops trials.
                        cumProb = cumProb + effProb(look)
                        If look = numLooks Then
                            finalProb = effProb(look)
                            If looks(0).BFE.Binding <> 0 Then
                                expectedN1 = expectedN1 + looks(startLook).N1(numLooks) * (1 - cumProb)
                                expectedN2 = expectedN2 + looks(startLook).N2(numLooks) * (1 - cumProb)
                            End If
                        End If
                    End With

                ' Designs 8 and 9 repeat the logic of designs 5 and 6; a change to one pair
                ' must be made in the other.
                Case 8, 9
                    ' Designs 8 and 9 use the same four-bound layout as 5 and 6, filling columns 4
                    ' to 11.
                    With looks(startLook)
                        ' Design 8 forces AlternativeHypo to 2 on looks(0), like designs 2 and
                        ' 5.
                        If looks(0).GSDesign = 8 Then
                            looks(0).AlternativeHypo = 2
                        End If
                        If looks(0).AlternativeHypo = 2 Then
                            row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(look), boundScale), boundFormat)
                            row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.LoBndZ(look), boundScale), boundFormat)
                            row(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.LoBndZ(look), boundScale), boundFormat)
                            row(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFH.HiBndZ(look), boundScale), boundFormat)
                            If look > startLook Then
                                effCount = 0
                                futEffCount = 0
                                harmCount = 0
                                futHarmCount = 0
                                If countMode = 1 Then
                                    For trial = 1 To numSims
                                        If zStats(readDel, look - startLook, trial) > .BE.HiBndZ(look) Then
                                            effCount += 1
                                        ElseIf zStats(readDel, look - startLook, trial) < .BFE.LoBndZ(look) Then
                                            futEffCount += 1
                                        End If
                                        ' The harm pair is an independent If, so one trial may
                                        ' count once in each pair at the same look.
                                        If zStats(readDel, look - startLook, trial) < .BH.LoBndZ(look) Then
                                            harmCount += 1
                                        ElseIf zStats(readDel, look - startLook, trial) > .BFH.HiBndZ(look) Then
                                            futHarmCount += 1
                                        End If
                                    Next trial
                                Else
                                    For trial = 1 To numSims
                                        ' Efficacy, then harm, then binding futility share
                                        ' stoppedEff, so over the whole run each trial adds to at
                                        ' most one of effCount and harmCount.
                                        If stoppedEff(trial) = 0 Then
                                            If zStats(readDel, look - startLook, trial) > .BE.HiBndZ(look) Then
                                                effCount += 1
                                                stoppedEff(trial) = 1
                                            End If
                                        End If
                                        If stoppedEff(trial) = 0 Then
                                            If zStats(readDel, look - startLook, trial) < .BH.LoBndZ(look) Then
                                                harmCount += 1
                                                stoppedEff(trial) = 1
                                            End If
                                        End If
                                        If stoppedEff(trial) = 0 Then
                                            If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                                ' Pair (0,0): only a z inside both futility bounds
                                                ' stops the trial, and it then counts in both
                                                ' futility columns.
                                                If zStats(readDel, look - startLook, trial) < .BFE.LoBndZ(look) And zStats(readDel, look - startLook, trial) > .BFH.HiBndZ(look) Then
                                                    futEffCount += 1
                                                    futHarmCount += 1
                                                    stoppedEff(trial) = 1
                                                End If
                                            ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                                If zStats(readDel, look - startLook, trial) < .BFE.LoBndZ(look) And zStats(readDel, look - startLook, trial) > .BFH.HiBndZ(look) Then
                                                    futEffCount += 1
                                                    stoppedEff(trial) = 1
                                                End If
                                                ' Futility for harm is counted here without
                                                ' stopping, also for a trial the joint test above
                                                ' has just stopped.
                                                If zStats(readDel, look - startLook, trial) > .BFH.HiBndZ(look) Then
                                                    futHarmCount += 1
                                                End If
                                            ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                                ' Pair (1,0): futility for efficacy counts without
                                                ' stopping; the joint test below counts futility for
                                                ' harm and stops the trial.
                                                If zStats(readDel, look - startLook, trial) < .BFE.LoBndZ(look) Then
                                                    futEffCount += 1
                                                End If
                                                If zStats(readDel, look - startLook, trial) < .BFE.LoBndZ(look) And zStats(readDel, look - startLook, trial) > .BFH.HiBndZ(look) Then
                                                    futHarmCount += 1
                                                    stoppedEff(trial) = 1
                                                End If
                                            Else
                                                ' Other pairs count each futility side with no stop.
                                                If zStats(readDel, look - startLook, trial) < .BFE.LoBndZ(look) Then
                                                    futEffCount += 1
                                                End If
                                                If zStats(readDel, look - startLook, trial) > .BFH.HiBndZ(look) Then
                                                    futHarmCount += 1
                                                End If
                                            End If
                                        End If
                                    Next trial
                                End If
                                effProb(look) = effCount / numSims
                                futEffProb(look) = futEffCount / numSims
                                harmProb(look) = harmCount / numSims
                                futHarmProb(look) = futHarmCount / numSims
                            End If
                            row(5) = FormatProbability(look, startLook, effProb(look), probFormat)
                            row(7) = FormatProbability(look, startLook, futEffProb(look), probFormat)
                            row(9) = FormatProbability(look, startLook, harmProb(look), probFormat)
                            row(11) = FormatProbability(look, startLook, futHarmProb(look), probFormat)
                        Else
                            ' In this branch all four bounds sit on the opposite sides to the
                            ' upper branch.
                            row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(look), boundScale), boundFormat)
                            row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.HiBndZ(look), boundScale), boundFormat)
                            row(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.HiBndZ(look), boundScale), boundFormat)
                            row(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFH.LoBndZ(look), boundScale), boundFormat)
                            If look > startLook Then
                                effCount = 0
                                futEffCount = 0
                                harmCount = 0
                                futHarmCount = 0
                                If countMode = 1 Then
                                    For trial = 1 To numSims
                                        If zStats(readDel, look - startLook, trial) < .BE.LoBndZ(look) Then
                                            effCount += 1
                                        ElseIf zStats(readDel, look - startLook, trial) > .BFE.HiBndZ(look) Then
                                            futEffCount += 1
                                        End If
                                        If zStats(readDel, look - startLook, trial) > .BH.HiBndZ(look) Then
                                            harmCount += 1
                                        ElseIf zStats(readDel, look - startLook, trial) < .BFH.LoBndZ(look) Then
                                            futHarmCount += 1
                                        End If
                                    Next trial
                                Else
                                    For trial = 1 To numSims
                                        If stoppedEff(trial) = 0 Then
                                            If zStats(readDel, look - startLook, trial) < .BE.LoBndZ(look) Then
                                                effCount += 1
                                                stoppedEff(trial) = 1
                                            End If
                                        End If
                                        If stoppedEff(trial) = 0 Then
                                            If zStats(readDel, look - startLook, trial) > .BH.HiBndZ(look) Then
                                                harmCount += 1
                                                stoppedEff(trial) = 1
                                            End If
                                        End If
                                        If stoppedEff(trial) = 0 Then
                                            If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                                ' Pair (0,0) mirrored: the stopping region is z
                                                ' above BFE.HiBndZ and below BFH.LoBndZ.
                                                If zStats(readDel, look - startLook, trial) > .BFE.HiBndZ(look) And zStats(readDel, look - startLook, trial) < .BFH.LoBndZ(look) Then
                                                    futEffCount += 1
                                                    futHarmCount += 1
                                                    stoppedEff(trial) = 1
                                                End If
                                            ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                                If zStats(readDel, look - startLook, trial) > .BFE.HiBndZ(look) And zStats(readDel, look - startLook, trial) < .BFH.LoBndZ(look) Then
                                                    futEffCount += 1
                                                    stoppedEff(trial) = 1
                                                End If
                                                ' Futility for harm is counted below BFH.LoBndZ
                                                ' without stopping, even for a trial the joint test
                                                ' has just stopped.
                                                If zStats(readDel, look - startLook, trial) < .BFH.LoBndZ(look) Then
                                                    futHarmCount += 1
                                                End If
                                            ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                                If zStats(readDel, look - startLook, trial) > .BFE.HiBndZ(look) Then
                                                    futEffCount += 1
                                                End If
                                                If zStats(readDel, look - startLook, trial) > .BFE.HiBndZ(look) And zStats(readDel, look - startLook, trial) < .BFH.LoBndZ(look) Then
                                                    futHarmCount += 1
                                                    stoppedEff(trial) = 1
                                                End If
                                            Else
                                                If zStats(readDel, look - startLook, trial) > .BFE.HiBndZ(look) Then
                                                    futEffCount += 1
                                                End If
                                                If zStats(readDel, look - startLook, trial) < .BFH.LoBndZ(look) Then
                                                    futHarmCount += 1
                                                End If
                                            End If
                                        End If
                                    Next trial
                                End If
                                effProb(look) = effCount / numSims
                                futEffProb(look) = futEffCount / numSims
                                harmProb(look) = harmCount / numSims
                                futHarmProb(look) = futHarmCount / numSims
                            End If
                            row(5) = FormatProbability(look, startLook, effProb(look), probFormat)
                            row(7) = FormatProbability(look, startLook, futEffProb(look), probFormat)
                            row(9) = FormatProbability(look, startLook, harmProb(look), probFormat)
                            row(11) = FormatProbability(look, startLook, futHarmProb(look), probFormat)
                        End If
                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                            ' The expected-size sums follow the same Binding table as designs 5
                            ' and 6.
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
                        ' cumProb again sums efficacy and harm only.
                        cumProb = cumProb + (effProb(look) + harmProb(look))
                        If look = numLooks Then
                            finalProb = effProb(look) + harmProb(look)
                            If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                            ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                            ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                            Else
                                ' The remainder share 1 - cumProb is charged the final sizes only
                                ' for pairs outside (0,0), (0,1) and (1,0).
                                expectedN1 = expectedN1 + looks(startLook).N1(numLooks) * (1 - cumProb)
                                expectedN2 = expectedN2 + looks(startLook).N2(numLooks) * (1 - cumProb)
                            End If
                        End If
                    End With
            End Select

            ' The copy takes all 21 columns, so table must keep its second dimension at 20 to
            ' match the row.
            For col = 0 To 20
                table(look, col) = row(col)
            Next col
        Next look
    End Sub

End Module
