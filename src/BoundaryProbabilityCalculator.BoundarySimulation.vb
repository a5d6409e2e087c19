' Estimates by Monte Carlo how often a simulated test statistic crosses each stopping boundary at
' the looks after the current one, and fills a display table with the results. Each replicate
' draws one Bernoulli sample at the final first-group size. It then computes a statistic for every
' remaining look from that same sample and stores it in a three-dimensional array. A second pass
' walks the looks in ascending order and counts crossings against the boundary sets chosen by
' GSDesign and AlternativeHypo. Per-simulation stop flags carry over between looks, so look order
' matters. Probabilities, cumulative stopping probability and expected sample sizes come back
' through ByRef arguments and the table.
Partial Module BoundaryProbabilityCalculator
    ''' <summary>
    ''' Fills table with one row per look and returns cumProb, finalProb, expectedN1 and expectedN2
    ''' by reference. It also writes into the caller's looks array: BE.LoSpentCum(0) of the current
    ''' look, and looks(0).AlternativeHypo when GSDesign is 2, 5 or 8. Boundaries are read from
    ''' looks(currentLook). Design settings such as GSDesign, AlternativeHypo, NIM, Del and the
    ''' Binding flags are read from looks(0).
    ''' </summary>
    Private Sub ComputeStageProbabilities(ByRef simMode As Integer, ByRef currentLook As Integer, ByRef numLooks As Integer, ByRef looks As DesignModel.LookType(), ByRef extraOption As Integer, ByRef cumProb As Double, ByRef finalProb As Double, ByRef expectedN1 As Double, ByRef expectedN2 As Double, ByRef numSims As Integer, ByRef panel As Pass2023.PanelFrm, ByRef meanInfo As DesignModel.GSMeanType, ByRef independentLooks As Integer, ByRef boundScale As Double, ByRef probFormat As String, ByRef boundFormat As String, ByRef zFormat As String, ByRef nFormat As String, ByRef table As Object(,), ByRef rulers As PanelObjects.RulerType(), ByRef header As PanelObjects.HeType)
        ' When independentLooks is 0, stopFlags marks with 1 each simulation already counted at an
        ' earlier look. These marks persist across iterations of the look loop, so a replicate is
        ' counted at most once against the boundaries that set the flag.
        Dim stopFlags() As Integer
        ' A second flag array used only by designs 2 and 3. It lets the BH boundary track its own
        ' first crossings apart from BE, so one replicate can be counted once for each of the two
        ' boundaries.
        Dim stopFlags2() As Integer
        Dim spareFlags1() As Integer
        Dim spareFlags2() As Integer
        ' Per-look crossing counters. Each is reset to 0 before a future look is tallied, then
        ' divided by numSims to give that look's estimated probability.
        Dim countE As Integer
        Dim countH As Integer
        Dim countFE As Integer
        Dim countFH As Integer
        Dim resetCount As Integer
        Dim idx As Integer
        Dim deltaRow As Integer
        Dim delIndex As Integer
        Dim sim As Integer
        Dim subj As Integer
        Dim stage As Integer
        Dim lookRange As Object
        Dim simIndex As Integer
        Dim m1Count As Integer
        ' The sample is drawn once at the size of the final look. Earlier looks then reuse parts
        ' of it through a smaller stageN, so N1 must not shrink from look to look if each stage's
        ' size is to fit inside the drawn sample.
        Dim n1Size As Integer = MathHelper.RoundSampleSize(looks(currentLook).N1(numLooks))
        Dim stageN As Integer
        Dim m2Count As Integer
        Dim n2Size As Integer = MathHelper.RoundSampleSize(looks(currentLook).N2(numLooks))
        m1Count = CInt(looks(currentLook).M1.N)
        m2Count = CInt(looks(currentLook).M2.N)
        Dim row() As Object
        Dim probE() As Double
        Dim probH() As Double
        Dim probFE() As Double
        Dim probFH() As Double
        Dim stats(,,) As Double
        ' New Double(m1Count) gives upper bound m1Count. Indices 1..m1Count therefore fit for the
        ' 1-based copy loop below, and slot 0 is left at zero.
        Dim x1Values() As Double = New Double(m1Count) {}
        Dim sample1() As Double
        Dim x2Values() As Double = New Double(m2Count) {}
        Dim sample2() As Double
        Dim stat As Double
        Dim look As Integer
        Dim prefix As String
        Dim col As Integer
        For idx = 1 To m1Count
            x1Values(idx) = looks(currentLook).X1(idx)
        Next
        ' The dimensions are (delta row, stage, replicate), each used from index 1. Stage k holds
        ' the statistic for look currentLook + k. For example, with currentLook = 2 and numLooks =
        ' 5 there are stages 1 to 3, covering looks 3 to 5.
        ReDim stats(looks(0).NumDels, numLooks - currentLook, numSims)
        ' delIndex is never changed after this. Every replicate therefore draws from Del(1) and
        ' fills only the first plane of stats, which deltaRow = 1 later reads back.
        delIndex = 1
        ' Each pass is one simulated trial. Its statistics for all remaining looks are stored
        ' before any boundary is checked, so the counting pass below can walk the looks in order
        ' over complete paths.
        For simIndex = 1 To numSims
            ' Every 1000th replicate appends a progress line to the notes box. With numSims below
            ' 1000 no progress is shown.
            If simIndex Mod 1000 = 0 Then RtfFormatting.AppendText(panel.RichTextBox_Notes, StringTable.GetResourceString(1943926) & simIndex.ToString & StringTable.GetResourceString(71072) & numSims.ToString & StringTable.GetResourceString(39297))
            ' ReDim without Preserve gives fresh zero-filled arrays on every replicate, so no
            ' draws leak from one trial into the next.
            ReDim sample1(n1Size)
            ReDim sample2(n2Size)
            ' Fills positions 1..n1Size with independent Bernoulli draws converted to Double. The
            ' success probability depends on simMode and AlternativeHypo.
            For subj = 1 To n1Size
                ' With simMode 0 the probability is Del(delIndex).M2 shifted by NIM. With any
                ' other simMode it is Del(delIndex).M1 unshifted.
                If simMode = 0 Then
                    ' AlternativeHypo 1 adds NIM to M2. Every other value subtracts it, so with M2
                    ' = 0.6 and NIM = 0.1 the draw probability is 0.7 for hypothesis 1 and 0.5
                    ' otherwise.
                    Select Case looks(0).AlternativeHypo
                        Case 1
                            sample1(subj) = CDbl(MixtureSimulator.SampleBernoulliObject(looks(0).Del(delIndex).M2 + looks(0).NIM))
                        Case Else
                            sample1(subj) = CDbl(MixtureSimulator.SampleBernoulliObject(looks(0).Del(delIndex).M2 - looks(0).NIM))
                    End Select
                Else
                    sample1(subj) = CDbl(MixtureSimulator.SampleBernoulliObject(looks(0).Del(delIndex).M1))
                End If
            Next
            ' One statistic per remaining look. When currentLook equals numLooks this loop runs
            ' zero times and no future look gets a statistic.
            For stage = 1 To (numLooks - currentLook)
                ' stageN is the rounded first-group size planned at look currentLook + stage. The
                ' same rounding is applied to n1Size, so the last stage's size matches the drawn
                ' sample length.
                stageN = MathHelper.RoundSampleSize(looks(currentLook).N1(currentLook + stage))
                ' Every stage receives the same sample1 from this replicate; only stageN changes.
                ' One replicate's statistics at successive looks therefore come from a single
                ' shared draw, which is what the stop-flag logic relies on when it follows one
                ' trial through its looks.
                stat = CDbl(DesignModel.ComputeTestStatistic(stageN, sample1, looks(0).Mean2Design, looks(0).AlternativeHypo, looks(0).NIM))
                stats(delIndex, stage, simIndex) = stat
            Next
        Next
        ' Resets the first entry of the current look's cumulative lower spending array in the
        ' caller's data before the table is built.
        looks(currentLook).BE.LoSpentCum(0) = 0
        lookRange = MathHelper.BuildLookRange(currentLook, numLooks - 1)
        resetCount = 0
        deltaRow = 1
        ' The flag arrays are allocated only when independentLooks is 0. The sequential branches
        ' below run for any value other than 1. Callers are expected to pass 0 or 1.
        If independentLooks = 0 Then
            ReDim stopFlags(numSims)
            ReDim stopFlags2(numSims)
            ReDim spareFlags1(numSims)
            ReDim spareFlags2(numSims)
        End If
        ' ReDim zero-fills these arrays. Looks at or before currentLook are never tallied and keep
        ' probability 0, so they add nothing to expected sizes or cumProb.
        ReDim probE(numLooks)
        ReDim probH(numLooks)
        ReDim probFE(numLooks)
        ReDim probFH(numLooks)
        ' cumProb restarts at 0, but expectedN1 and expectedN2 are only ever added to here. The
        ' caller's incoming values are the starting point, and a fresh result needs them zeroed
        ' beforehand.
        cumProb = 0
        ' Row 0 of table is not written. Looks occupy rows 1..numLooks and columns 0..20.
        ReDim table(numLooks, 20)
        ' Looks must be processed in ascending order. In sequential mode the flags set at look k
        ' decide which replicates are still eligible at look k+1.
        For look = 1 To numLooks
            ' A fresh 21-slot row per look means columns a design does not fill stay Nothing
            ' rather than carrying values from the previous look.
            ReDim row(20)
            ' Sizes for looks still in the future get a resource-string prefix; completed looks
            ' are shown without one.
            If look > currentLook Then
                prefix = StringTable.GetResourceString(81221)
            Else
                prefix = ""
            End If
            row(0) = look.ToString
            ' Columns 1 and 2 show the planned group sizes at this look, taken from the current
            ' look's plan.
            row(1) = prefix & NumberFormatter.FormatValue(looks(currentLook).N1(look), nFormat)
            row(2) = prefix & NumberFormatter.FormatValue(looks(currentLook).N2(look), nFormat)
            ' Column 3 holds an observed Z only for looks already reached. Future looks get an
            ' empty string.
            If look <= currentLook Then
                ' The guard tests the current look's Z, while the value printed is that of the
                ' row's own look. When the current Z equals -1.7E+308, column 3 of past rows stays
                ' Nothing.
                If looks(currentLook).Z <> -1.7E+308 Then row(3) = NumberFormatter.FormatValue(looks(look).Z, zFormat)
            Else
                row(3) = ""
            End If
            ' The design code picks how many boundaries are shown and tallied. It also sets the
            ' column layout: bound and probability pairs in columns 4/5, 6/7, 8/9 and 10/11.
            Select Case looks(0).GSDesign
                ' Single boundary BE. Only efficacy crossings stop a replicate.
                Case 1
                    ' AlternativeHypo 2 uses the upper bound, with crossings counted when the
                    ' statistic exceeds HiBndZ. Any other value uses the lower bound, with
                    ' crossings counted when it falls below LoBndZ.
                    If looks(0).AlternativeHypo = 2 Then
                        row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.HiBndZ(look), boundScale), boundFormat)
                        ' Only future looks are simulated. Past looks keep probability 0 from the
                        ' zero-filled arrays.
                        If look > currentLook Then
                            countE = 0
                            ' With independentLooks = 1 every replicate beyond the bound at this
                            ' look is counted, whatever happened earlier. For example, statistics
                            ' 2.5 at look 2 and 2.7 at look 3 against a bound of 2.0 count at both
                            ' looks. The sequential branch counts that replicate only at look 2.
                            If independentLooks = 1 Then
                                For sim = 1 To numSims
                                    If stats(deltaRow, look - currentLook, sim) > looks(currentLook).BE.HiBndZ(look) Then countE = countE + 1
                                Next
                            Else
                                ' The first crossing sets the flag, so the replicate is skipped at
                                ' all later looks. probE then becomes the probability of stopping
                                ' first at this look.
                                For sim = 1 To numSims
                                    If stopFlags(sim) = 0 Then
                                        If stats(deltaRow, look - currentLook, sim) > looks(currentLook).BE.HiBndZ(look) Then
                                            countE = countE + 1
                                            stopFlags(sim) = 1
                                        End If
                                    End If
                                Next
                            End If
                            ' The / operator on integers yields a Double, so the probability is a
                            ' fraction. With numSims = 0 this is 0/0, giving NaN.
                            probE(look) = countE / numSims
                        End If
                    Else
                        ' Mirror of the upper case: the lower bound LoBndZ is shown and a
                        ' replicate counts when its statistic falls strictly below it.
                        row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.LoBndZ(look), boundScale), boundFormat)
                        If look > currentLook Then
                            countE = 0
                            If independentLooks = 1 Then
                                For sim = 1 To numSims
                                    If stats(deltaRow, look - currentLook, sim) < looks(currentLook).BE.LoBndZ(look) Then countE = countE + 1
                                Next
                            Else
                                For sim = 1 To numSims
                                    If stopFlags(sim) = 0 Then
                                        If stats(deltaRow, look - currentLook, sim) < looks(currentLook).BE.LoBndZ(look) Then
                                            countE = countE + 1
                                            stopFlags(sim) = 1
                                        End If
                                    End If
                                Next
                            End If
                            probE(look) = countE / numSims
                        End If
                    End If
                    row(5) = FormatStageProbability(look, currentLook, probE(look), probFormat)
                    ' Expected size is built as the sum over looks of the planned size times the
                    ' probability of stopping there. For example, with N1 = 100, 200, 300,
                    ' currentLook = 1, probE(2) = 0.3 and probE(3) = 0.2, looks 2 and 3 add 60 and
                    ' 60.
                    expectedN1 = expectedN1 + looks(currentLook).N1(look) * probE(look)
                    expectedN2 = expectedN2 + looks(currentLook).N2(look) * probE(look)
                    cumProb = cumProb + probE(look)
                    ' At the last look, the replicates that never stopped are charged the full
                    ' final size. Continuing the example, 300 × (1 − 0.5) adds 150, for an
                    ' expected N1 of 270.
                    If look = numLooks Then
                        finalProb = probE(look)
                        expectedN1 = expectedN1 + looks(currentLook).N1(numLooks) * (1 - cumProb)
                        expectedN2 = expectedN2 + looks(currentLook).N2(numLooks) * (1 - cumProb)
                    End If
                ' Two stopping boundaries, BE and BH. Each has its own probability column, and
                ' both kinds of crossing end the trial in the expected-size sum.
                Case 2, 3
                    ' Design 2 forces AlternativeHypo to 2 in the caller's looks(0). This change
                    ' persists after the call and affects later calls that read it.
                    If looks(0).GSDesign = 2 Then
                        looks(0).AlternativeHypo = 2
                    End If
                    ' With AlternativeHypo 2, BE is tested on its upper bound and BH on its lower
                    ' bound. Otherwise the directions swap, with BE lower and BH upper.
                    If looks(0).AlternativeHypo = 2 Then
                        row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.HiBndZ(look), boundScale), boundFormat)
                        row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BH.LoBndZ(look), boundScale), boundFormat)
                        If look > currentLook Then
                            countE = 0
                            countH = 0
                            ' ElseIf makes the two outcomes exclusive at a single look. A
                            ' replicate above BE's bound is never also counted below BH's bound at
                            ' that look.
                            If independentLooks = 1 Then
                                For sim = 1 To numSims
                                    If stats(deltaRow, look - currentLook, sim) > looks(currentLook).BE.HiBndZ(look) Then
                                        countE = countE + 1
                                    ElseIf stats(deltaRow, look - currentLook, sim) < looks(currentLook).BH.LoBndZ(look) Then
                                        countH = countH + 1
                                    End If
                                Next
                            Else
                                ' The two flags are independent. A replicate that crossed BE at
                                ' look 2 can still be counted for BH at look 3 and vice versa,
                                ' because stopFlags and stopFlags2 are kept separately.
                                For sim = 1 To numSims
                                    If stopFlags(sim) = 0 Then
                                        If stats(deltaRow, look - currentLook, sim) > looks(currentLook).BE.HiBndZ(look) Then
                                            countE = countE + 1
                                            stopFlags(sim) = 1
                                        End If
                                    End If
                                    If stopFlags2(sim) = 0 Then
                                        If stats(deltaRow, look - currentLook, sim) < looks(currentLook).BH.LoBndZ(look) Then
                                            countH = countH + 1
                                            stopFlags2(sim) = 1
                                        End If
                                    End If
                                Next
                            End If
                            probE(look) = countE / numSims
                            probH(look) = countH / numSims
                        End If
                        row(5) = FormatStageProbability(look, currentLook, probE(look), probFormat)
                        row(7) = FormatStageProbability(look, currentLook, probH(look), probFormat)
                    Else
                        row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.LoBndZ(look), boundScale), boundFormat)
                        row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BH.HiBndZ(look), boundScale), boundFormat)
                        If look > currentLook Then
                            countE = 0
                            countH = 0
                            If independentLooks = 1 Then
                                For sim = 1 To numSims
                                    If stats(deltaRow, look - currentLook, sim) < looks(currentLook).BE.LoBndZ(look) Then
                                        countE = countE + 1
                                    ElseIf stats(deltaRow, look - currentLook, sim) > looks(currentLook).BH.HiBndZ(look) Then
                                        countH = countH + 1
                                    End If
                                Next
                            Else
                                For sim = 1 To numSims
                                    If stopFlags(sim) = 0 Then
                                        If stats(deltaRow, look - currentLook, sim) < looks(currentLook).BE.LoBndZ(look) Then
                                            countE = countE + 1
                                            stopFlags(sim) = 1
                                        End If
                                    End If
                                    If stopFlags2(sim) = 0 Then
                                        If stats(deltaRow, look - currentLook, sim) > looks(currentLook).BH.HiBndZ(look) Then
                                            countH = countH + 1
                                            stopFlags2(sim) = 1
                                        End If
                                    End If
                                Next
                            End If
                            probE(look) = countE / numSims
                            probH(look) = countH / numSims
                        End If
                        row(5) = FormatStageProbability(look, currentLook, probE(look), probFormat)
                        row(7) = FormatStageProbability(look, currentLook, probH(look), probFormat)
                    End If
                    ' Both crossing kinds stop the trial for expected size. For example, probE(2)
                    ' = 0.1, probH(2) = 0.2 and N1(2) = 50 add 15.
                    expectedN1 = expectedN1 + looks(currentLook).N1(look) * (probE(look) + probH(look))
                    expectedN2 = expectedN2 + looks(currentLook).N2(look) * (probE(look) + probH(look))
                    ' cumProb here is the running total of both boundary probabilities. At the
                    ' last look it sets how much mass is charged the full final size.
                    cumProb = cumProb + (probE(look) + probH(look))
                    If look = numLooks Then
                        finalProb = probE(look) + probH(look)
                        expectedN1 = expectedN1 + looks(currentLook).N1(numLooks) * (1 - cumProb)
                        expectedN2 = expectedN2 + looks(currentLook).N2(numLooks) * (1 - cumProb)
                    End If
                ' Efficacy boundary BE plus futility boundary BFE. Only the efficacy probability
                ' feeds cumProb and finalProb.
                Case 4
                    If looks(0).AlternativeHypo = 2 Then
                        row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.HiBndZ(look), boundScale), boundFormat)
                        ' BFE's bound is taken on the side opposite BE: lower when efficacy is
                        ' upper, and upper when efficacy is lower.
                        row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFE.LoBndZ(look), boundScale), boundFormat)
                        If look > currentLook Then
                            countE = 0
                            countFE = 0
                            ' In independent mode ElseIf keeps efficacy and futility exclusive
                            ' within one look. Each look is counted on its own, with no
                            ' carry-over.
                            If independentLooks = 1 Then
                                For sim = 1 To numSims
                                    If stats(deltaRow, look - currentLook, sim) > looks(currentLook).BE.HiBndZ(look) Then
                                        countE = countE + 1
                                    ElseIf stats(deltaRow, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look) Then
                                        countFE = countFE + 1
                                    End If
                                Next
                            Else
                                For sim = 1 To numSims
                                    ' Efficacy is tested before futility, so a replicate crossing
                                    ' BE at this look is flagged and never also counted for
                                    ' futility at this look in the binding case.
                                    If stopFlags(sim) = 0 Then
                                        If stats(deltaRow, look - currentLook, sim) > looks(currentLook).BE.HiBndZ(look) Then
                                            countE = countE + 1
                                            stopFlags(sim) = 1
                                        End If
                                    End If
                                    ' When BFE.Binding is 0, a futility crossing sets stopFlags,
                                    ' and the replicate cannot count for efficacy at later looks.
                                    ' Any other value counts the futility crossing but leaves the
                                    ' replicate eligible. It may then be counted for futility
                                    ' again, or later for efficacy.
                                    If looks(0).BFE.Binding = 0 Then
                                        If stopFlags(sim) = 0 Then
                                            If stats(deltaRow, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look) Then
                                                countFE = countFE + 1
                                                stopFlags(sim) = 1
                                            End If
                                        End If
                                    Else
                                        ' This branch runs even for replicates already flagged by
                                        ' efficacy. A nonzero Binding therefore tallies futility
                                        ' crossings from every replicate, stopped or not.
                                        If stats(deltaRow, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look) Then
                                            countFE = countFE + 1
                                        End If
                                    End If
                                Next
                            End If
                            probE(look) = countE / numSims
                            probFE(look) = countFE / numSims
                        End If
                        row(5) = FormatStageProbability(look, currentLook, probE(look), probFormat)
                        row(7) = FormatStageProbability(look, currentLook, probFE(look), probFormat)
                    Else
                        row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.LoBndZ(look), boundScale), boundFormat)
                        row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFE.HiBndZ(look), boundScale), boundFormat)
                        If look > currentLook Then
                            countE = 0
                            countFE = 0
                            If independentLooks = 1 Then
                                For sim = 1 To numSims
                                    If stats(deltaRow, look - currentLook, sim) < looks(currentLook).BE.LoBndZ(look) Then
                                        countE = countE + 1
                                    ElseIf stats(deltaRow, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look) Then
                                        countFE = countFE + 1
                                    End If
                                Next
                            Else
                                For sim = 1 To numSims
                                    If stopFlags(sim) = 0 Then
                                        If stats(deltaRow, look - currentLook, sim) < looks(currentLook).BE.LoBndZ(look) Then
                                            countE = countE + 1
                                            stopFlags(sim) = 1
                                        End If
                                    End If
                                    If looks(0).BFE.Binding = 0 Then
                                        If stopFlags(sim) = 0 Then
                                            If stats(deltaRow, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look) Then
                                                countFE = countFE + 1
                                                stopFlags(sim) = 1
                                            End If
                                        End If
                                    Else
                                        If stats(deltaRow, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look) Then
                                            countFE = countFE + 1
                                        End If
                                    End If
                                Next
                            End If
                            probE(look) = countE / numSims
                            probFE(look) = countFE / numSims
                        End If
                        row(5) = FormatStageProbability(look, currentLook, probE(look), probFormat)
                        row(7) = FormatStageProbability(look, currentLook, probFE(look), probFormat)
                    End If
                    ' With Binding 0, futility crossings end the trial and add their share of the
                    ' size. With nonzero Binding, only efficacy stops contribute at each look.
                    If looks(0).BFE.Binding = 0 Then
                        expectedN1 = expectedN1 + looks(currentLook).N1(look) * (probE(look) + probFE(look))
                        expectedN2 = expectedN2 + looks(currentLook).N2(look) * (probE(look) + probFE(look))
                    Else
                        expectedN1 = expectedN1 + looks(currentLook).N1(look) * probE(look)
                        expectedN2 = expectedN2 + looks(currentLook).N2(look) * probE(look)
                    End If
                    ' Only efficacy probability accumulates here, regardless of Binding.
                    cumProb = cumProb + probE(look)
                    If look = numLooks Then
                        finalProb = probE(look)
                        ' The never-stopped remainder 1 − cumProb is charged the final size only
                        ' when Binding is nonzero. With Binding 0 the sum holds just the per-look
                        ' stop terms.
                        If looks(0).BFE.Binding <> 0 Then
                            expectedN1 = expectedN1 + looks(currentLook).N1(numLooks) * (1 - cumProb)
                            expectedN2 = expectedN2 + looks(currentLook).N2(numLooks) * (1 - cumProb)
                        End If
                    End If
                ' Four boundaries are used: efficacy BE with futility BFE, and BH with its
                ' futility partner BFH. They are shown in columns 4 to 11 as bound and probability
                ' pairs.
                Case 5, 6
                    ' Design 5 forces AlternativeHypo to 2 in looks(0) for this and later calls.
                    If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2
                    ' With AlternativeHypo 2, BE and BFH are tested on their upper bounds and BFE
                    ' and BH on their lower bounds. The Else branch reverses every direction.
                    If looks(0).AlternativeHypo = 2 Then
                        row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.HiBndZ(look), boundScale), boundFormat)
                        row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFE.LoBndZ(look), boundScale), boundFormat)
                        row(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BH.LoBndZ(look), boundScale), boundFormat)
                        row(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFH.HiBndZ(look), boundScale), boundFormat)
                        If look > currentLook Then
                            countE = 0
                            countFE = 0
                            countH = 0
                            countFH = 0
                            ' In independent mode the BE/BFE pair and the BH/BFH pair are tallied
                            ' separately. One statistic can therefore count once in each pair at
                            ' the same look, for example as E and as FH.
                            If independentLooks = 1 Then
                                For sim = 1 To numSims
                                    If stats(deltaRow, look - currentLook, sim) > looks(currentLook).BE.HiBndZ(look) Then
                                        countE = countE + 1
                                    ElseIf stats(deltaRow, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look) Then
                                        countFE = countFE + 1
                                    End If
                                    If stats(deltaRow, look - currentLook, sim) < looks(currentLook).BH.LoBndZ(look) Then
                                        countH = countH + 1
                                    ElseIf stats(deltaRow, look - currentLook, sim) > looks(currentLook).BFH.HiBndZ(look) Then
                                        countFH = countFH + 1
                                    End If
                                Next
                            Else
                                For sim = 1 To numSims
                                    ' In sequential mode one flag array serves all four
                                    ' boundaries, tested in the order BE, then BH, then the
                                    ' futility region. A replicate stopped by an earlier test at
                                    ' this look is not tested by the later ones.
                                    If stopFlags(sim) = 0 Then
                                        If stats(deltaRow, look - currentLook, sim) > looks(currentLook).BE.HiBndZ(look) Then
                                            countE = countE + 1
                                            stopFlags(sim) = 1
                                        End If
                                    End If
                                    If stopFlags(sim) = 0 Then
                                        If stats(deltaRow, look - currentLook, sim) < looks(currentLook).BH.LoBndZ(look) Then
                                            countH = countH + 1
                                            stopFlags(sim) = 1
                                        End If
                                    End If
                                    If stopFlags(sim) = 0 Then
                                        ' The two Binding flags pick one of four futility rules.
                                        ' Only a Binding of 0 can set stopFlags from a futility
                                        ' crossing, and then only when the statistic lies in both
                                        ' futility regions at once.
                                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                            ' Both bounds must hold together. With BFE.LoBndZ =
                                            ' 0.5 and BFH.HiBndZ = −0.5, a statistic of 0.1 is
                                            ' counted for FE and FH and the replicate stops. A
                                            ' statistic of 0.8 counts for neither.
                                            If stats(deltaRow, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look) And stats(deltaRow, look - currentLook, sim) > looks(currentLook).BFH.HiBndZ(look) Then
                                                countFE = countFE + 1
                                                countFH = countFH + 1
                                                stopFlags(sim) = 1
                                            End If
                                        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                            If stats(deltaRow, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look) And stats(deltaRow, look - currentLook, sim) > looks(currentLook).BFH.HiBndZ(look) Then
                                                countFE = countFE + 1
                                                stopFlags(sim) = 1
                                            End If
                                            If stats(deltaRow, look - currentLook, sim) > looks(currentLook).BFH.HiBndZ(look) Then
                                                countFH = countFH + 1
                                            End If
                                        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                            If stats(deltaRow, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look) Then
                                                countFE = countFE + 1
                                            End If
                                            If stats(deltaRow, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look) And stats(deltaRow, look - currentLook, sim) > looks(currentLook).BFH.HiBndZ(look) Then
                                                countFH = countFH + 1
                                                stopFlags(sim) = 1
                                            End If
                                        Else
                                            If stats(deltaRow, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look) Then
                                                countFE = countFE + 1
                                            End If
                                            If stats(deltaRow, look - currentLook, sim) > looks(currentLook).BFH.HiBndZ(look) Then
                                                countFH = countFH + 1
                                            End If
                                        End If
                                    End If
                                Next
                            End If
                            probE(look) = countE / numSims
                            probFE(look) = countFE / numSims
                            probH(look) = countH / numSims
                            probFH(look) = countFH / numSims
                        End If
                        row(5) = FormatStageProbability(look, currentLook, probE(look), probFormat)
                        row(7) = FormatStageProbability(look, currentLook, probFE(look), probFormat)
                        row(9) = FormatStageProbability(look, currentLook, probH(look), probFormat)
                        row(11) = FormatStageProbability(look, currentLook, probFH(look), probFormat)
                    Else
                        ' Mirror of the branch above: BE and BFH use lower bounds, and BFE and BH
                        ' use upper bounds. The joint futility region becomes above BFE.HiBndZ and
                        ' below BFH.LoBndZ.
                        row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.LoBndZ(look), boundScale), boundFormat)
                        row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFE.HiBndZ(look), boundScale), boundFormat)
                        row(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BH.HiBndZ(look), boundScale), boundFormat)
                        row(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFH.LoBndZ(look), boundScale), boundFormat)
                        If look > currentLook Then
                            countE = 0
                            countFE = 0
                            countH = 0
                            countFH = 0
                            If independentLooks = 1 Then
                                For sim = 1 To numSims
                                    If stats(deltaRow, look - currentLook, sim) < looks(currentLook).BE.LoBndZ(look) Then
                                        countE = countE + 1
                                    ElseIf stats(deltaRow, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look) Then
                                        countFE = countFE + 1
                                    End If
                                    If stats(deltaRow, look - currentLook, sim) > looks(currentLook).BH.HiBndZ(look) Then
                                        countH = countH + 1
                                    ElseIf stats(deltaRow, look - currentLook, sim) < looks(currentLook).BFH.LoBndZ(look) Then
                                        countFH = countFH + 1
                                    End If
                                Next
                            Else
                                For sim = 1 To numSims
                                    If stopFlags(sim) = 0 Then
                                        If stats(deltaRow, look - currentLook, sim) < looks(currentLook).BE.LoBndZ(look) Then
                                            countE = countE + 1
                                            stopFlags(sim) = 1
                                        End If
                                    End If
                                    If stopFlags(sim) = 0 Then
                                        If stats(deltaRow, look - currentLook, sim) > looks(currentLook).BH.HiBndZ(look) Then
                                            countH = countH + 1
                                            stopFlags(sim) = 1
                                        End If
                                    End If
                                    ' The binding rules match the upper-direction branch, with the
                                    ' inequality directions reversed.
                                    If stopFlags(sim) = 0 Then
                                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                            If stats(deltaRow, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look) And stats(deltaRow, look - currentLook, sim) < looks(currentLook).BFH.LoBndZ(look) Then
                                                countFE = countFE + 1
                                                countFH = countFH + 1
                                                stopFlags(sim) = 1
                                            End If
                                        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                            If stats(deltaRow, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look) And stats(deltaRow, look - currentLook, sim) < looks(currentLook).BFH.LoBndZ(look) Then
                                                countFE = countFE + 1
                                                stopFlags(sim) = 1
                                            End If
                                            If stats(deltaRow, look - currentLook, sim) < looks(currentLook).BFH.LoBndZ(look) Then
                                                countFH = countFH + 1
                                            End If
                                        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                            If stats(deltaRow, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look) Then
                                                countFE = countFE + 1
                                            End If
                                            If stats(deltaRow, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look) And stats(deltaRow, look - currentLook, sim) < looks(currentLook).BFH.LoBndZ(look) Then
                                                countFH = countFH + 1
                                                stopFlags(sim) = 1
                                            End If
                                        Else
                                            If stats(deltaRow, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look) Then
                                                countFE = countFE + 1
                                            End If
                                            If stats(deltaRow, look - currentLook, sim) < looks(currentLook).BFH.LoBndZ(look) Then
                                                countFH = countFH + 1
                                            End If
                                        End If
                                    End If
                                Next
                            End If
                            probE(look) = countE / numSims
                            probFE(look) = countFE / numSims
                            probH(look) = countH / numSims
                            probFH(look) = countFH / numSims
                        End If
                        row(5) = FormatStageProbability(look, currentLook, probE(look), probFormat)
                        row(7) = FormatStageProbability(look, currentLook, probFE(look), probFormat)
                        row(9) = FormatStageProbability(look, currentLook, probH(look), probFormat)
                        row(11) = FormatStageProbability(look, currentLook, probFH(look), probFormat)
                    End If
                    ' The futility terms added depend on the Binding pair. Both 0, or BFE 0 with
                    ' BFH 1, add FE; BFE 1 with BFH 0 adds FH; any other pair adds only E and H. E
                    ' and H are added in every case.
                    If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                        expectedN1 = expectedN1 + looks(currentLook).N1(look) * probE(look)
                        expectedN2 = expectedN2 + looks(currentLook).N2(look) * probE(look)
                        expectedN1 = expectedN1 + looks(currentLook).N1(look) * probFE(look)
                        expectedN2 = expectedN2 + looks(currentLook).N2(look) * probFE(look)
                        expectedN1 = expectedN1 + looks(currentLook).N1(look) * probH(look)
                        expectedN2 = expectedN2 + looks(currentLook).N2(look) * probH(look)
                    ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                        expectedN1 = expectedN1 + looks(currentLook).N1(look) * probE(look)
                        expectedN2 = expectedN2 + looks(currentLook).N2(look) * probE(look)
                        expectedN1 = expectedN1 + looks(currentLook).N1(look) * probFE(look)
                        expectedN2 = expectedN2 + looks(currentLook).N2(look) * probFE(look)
                        expectedN1 = expectedN1 + looks(currentLook).N1(look) * probH(look)
                        expectedN2 = expectedN2 + looks(currentLook).N2(look) * probH(look)
                    ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                        expectedN1 = expectedN1 + looks(currentLook).N1(look) * probE(look)
                        expectedN2 = expectedN2 + looks(currentLook).N2(look) * probE(look)
                        expectedN1 = expectedN1 + looks(currentLook).N1(look) * probFH(look)
                        expectedN2 = expectedN2 + looks(currentLook).N2(look) * probFH(look)
                        expectedN1 = expectedN1 + looks(currentLook).N1(look) * probH(look)
                        expectedN2 = expectedN2 + looks(currentLook).N2(look) * probH(look)
                    Else
                        expectedN1 = expectedN1 + looks(currentLook).N1(look) * probE(look)
                        expectedN2 = expectedN2 + looks(currentLook).N2(look) * probE(look)
                        expectedN1 = expectedN1 + looks(currentLook).N1(look) * probH(look)
                        expectedN2 = expectedN2 + looks(currentLook).N2(look) * probH(look)
                    End If
                    ' Only BE and BH crossings count toward cumProb and finalProb; futility
                    ' probabilities never do.
                    cumProb = cumProb + (probE(look) + probH(look))
                    If look = numLooks Then
                        finalProb = probE(look) + probH(look)
                        ' The first three Binding combinations do nothing here. The never-stopped
                        ' remainder is charged the final size only for a pair outside those three,
                        ' such as 1 and 1.
                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                        Else
                            expectedN1 = expectedN1 + looks(currentLook).N1(numLooks) * (1 - cumProb)
                            expectedN2 = expectedN2 + looks(currentLook).N2(numLooks) * (1 - cumProb)
                        End If
                    End If
                ' Design 7 applies the same two-boundary efficacy and futility rules as design 4,
                ' including the Binding handling for stops, expected size and the final remainder.
                Case 7
                    If looks(0).AlternativeHypo = 2 Then
                        row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.HiBndZ(look), boundScale), boundFormat)
                        row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFE.LoBndZ(look), boundScale), boundFormat)
                        If look > currentLook Then
                            countE = 0
                            countFE = 0
                            If independentLooks = 1 Then
                                For sim = 1 To numSims
                                    If stats(deltaRow, look - currentLook, sim) > looks(currentLook).BE.HiBndZ(look) Then
                                        countE = countE + 1
                                    ElseIf stats(deltaRow, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look) Then
                                        countFE = countFE + 1
                                    End If
                                Next
                            Else
                                For sim = 1 To numSims
                                    If stopFlags(sim) = 0 Then
                                        If stats(deltaRow, look - currentLook, sim) > looks(currentLook).BE.HiBndZ(look) Then
                                            countE = countE + 1
                                            stopFlags(sim) = 1
                                        End If
                                    End If
                                    ' Same rule as design 4: Binding 0 makes a futility crossing
                                    ' end the replicate, while any other value counts it and keeps
                                    ' the replicate running.
                                    If looks(0).BFE.Binding = 0 Then
                                        If stopFlags(sim) = 0 Then
                                            If stats(deltaRow, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look) Then
                                                countFE = countFE + 1
                                                stopFlags(sim) = 1
                                            End If
                                        End If
                                    Else
                                        If stats(deltaRow, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look) Then
                                            countFE = countFE + 1
                                        End If
                                    End If
                                Next
                            End If
                            probE(look) = countE / numSims
                            probFE(look) = countFE / numSims
                        End If
                        row(5) = FormatStageProbability(look, currentLook, probE(look), probFormat)
                        row(7) = FormatStageProbability(look, currentLook, probFE(look), probFormat)
                    Else
                        row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.LoBndZ(look), boundScale), boundFormat)
                        row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFE.HiBndZ(look), boundScale), boundFormat)
                        If look > currentLook Then
                            countE = 0
                            countFE = 0
                            If independentLooks = 1 Then
                                For sim = 1 To numSims
                                    If stats(deltaRow, look - currentLook, sim) < looks(currentLook).BE.LoBndZ(look) Then
                                        countE = countE + 1
                                    ElseIf stats(deltaRow, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look) Then
                                        countFE = countFE + 1
                                    End If
                                Next
                            Else
                                For sim = 1 To numSims
                                    If stopFlags(sim) = 0 Then
                                        If stats(deltaRow, look - currentLook, sim) < looks(currentLook).BE.LoBndZ(look) Then
                                            countE = countE + 1
                                            stopFlags(sim) = 1
                                        End If
                                    End If
                                    If looks(0).BFE.Binding = 0 Then
                                        If stopFlags(sim) = 0 Then
                                            If stats(deltaRow, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look) Then
                                                countFE = countFE + 1
                                                stopFlags(sim) = 1
                                            End If
                                        End If
                                    Else
                                        If stats(deltaRow, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look) Then
                                            countFE = countFE + 1
                                        End If
                                    End If
                                Next
                            End If
                            probE(look) = countE / numSims
                            probFE(look) = countFE / numSims
                        End If
                        row(5) = FormatStageProbability(look, currentLook, probE(look), probFormat)
                        row(7) = FormatStageProbability(look, currentLook, probFE(look), probFormat)
                    End If
                    ' Futility stops add to expected size only when BFE.Binding is 0, as in design
                    ' 4.
                    If looks(0).BFE.Binding = 0 Then
                        expectedN1 = expectedN1 + looks(currentLook).N1(look) * (probE(look) + probFE(look))
                        expectedN2 = expectedN2 + looks(currentLook).N2(look) * (probE(look) + probFE(look))
                    Else
                        expectedN1 = expectedN1 + looks(currentLook).N1(look) * probE(look)
                        expectedN2 = expectedN2 + looks(currentLook).N2(look) * probE(look)
                    End If
                    cumProb = cumProb + probE(look)
                    If look = numLooks Then
                        finalProb = probE(look)
                        ' As in design 4, the remainder term is added only for a nonzero Binding.
                        If looks(0).BFE.Binding <> 0 Then
                            expectedN1 = expectedN1 + looks(currentLook).N1(numLooks) * (1 - cumProb)
                            expectedN2 = expectedN2 + looks(currentLook).N2(numLooks) * (1 - cumProb)
                        End If
                    End If
                ' Designs 8 and 9 follow exactly the four-boundary rules of designs 5 and 6, and
                ' design 8 forces AlternativeHypo to 2 in looks(0).
                Case 8, 9
                    If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2
                    If looks(0).AlternativeHypo = 2 Then
                        row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.HiBndZ(look), boundScale), boundFormat)
                        row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFE.LoBndZ(look), boundScale), boundFormat)
                        row(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BH.LoBndZ(look), boundScale), boundFormat)
                        row(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFH.HiBndZ(look), boundScale), boundFormat)
                        If look > currentLook Then
                            countE = 0
                            countFE = 0
                            countH = 0
                            countFH = 0
                            If independentLooks = 1 Then
                                For sim = 1 To numSims
                                    If stats(deltaRow, look - currentLook, sim) > looks(currentLook).BE.HiBndZ(look) Then
                                        countE = countE + 1
                                    ElseIf stats(deltaRow, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look) Then
                                        countFE = countFE + 1
                                    End If
                                    If stats(deltaRow, look - currentLook, sim) < looks(currentLook).BH.LoBndZ(look) Then
                                        countH = countH + 1
                                    ElseIf stats(deltaRow, look - currentLook, sim) > looks(currentLook).BFH.HiBndZ(look) Then
                                        countFH = countFH + 1
                                    End If
                                Next
                            Else
                                For sim = 1 To numSims
                                    If stopFlags(sim) = 0 Then
                                        If stats(deltaRow, look - currentLook, sim) > looks(currentLook).BE.HiBndZ(look) Then
                                            countE = countE + 1
                                            stopFlags(sim) = 1
                                        End If
                                    End If
                                    If stopFlags(sim) = 0 Then
                                        If stats(deltaRow, look - currentLook, sim) < looks(currentLook).BH.LoBndZ(look) Then
                                            countH = countH + 1
                                            stopFlags(sim) = 1
                                        End If
                                    End If
                                    If stopFlags(sim) = 0 Then
                                        ' The same four Binding combinations as in designs 5 and 6
                                        ' decide which futility crossings are counted and which
                                        ' ones stop the replicate.
                                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                            If stats(deltaRow, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look) And stats(deltaRow, look - currentLook, sim) > looks(currentLook).BFH.HiBndZ(look) Then
                                                countFE = countFE + 1
                                                countFH = countFH + 1
                                                stopFlags(sim) = 1
                                            End If
                                        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                            If stats(deltaRow, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look) And stats(deltaRow, look - currentLook, sim) > looks(currentLook).BFH.HiBndZ(look) Then
                                                countFE = countFE + 1
                                                stopFlags(sim) = 1
                                            End If
                                            If stats(deltaRow, look - currentLook, sim) > looks(currentLook).BFH.HiBndZ(look) Then
                                                countFH = countFH + 1
                                            End If
                                        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                            If stats(deltaRow, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look) Then
                                                countFE = countFE + 1
                                            End If
                                            If stats(deltaRow, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look) And stats(deltaRow, look - currentLook, sim) > looks(currentLook).BFH.HiBndZ(look) Then
                                                countFH = countFH + 1
                                                stopFlags(sim) = 1
                                            End If
                                        Else
                                            If stats(deltaRow, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look) Then
                                                countFE = countFE + 1
                                            End If
                                            If stats(deltaRow, look - currentLook, sim) > looks(currentLook).BFH.HiBndZ(look) Then
                                                countFH = countFH + 1
                                            End If
                                        End If
                                    End If
                                Next
                            End If
                            probE(look) = countE / numSims
                            probFE(look) = countFE / numSims
                            probH(look) = countH / numSims
                            probFH(look) = countFH / numSims
                        End If
                        row(5) = FormatStageProbability(look, currentLook, probE(look), probFormat)
                        row(7) = FormatStageProbability(look, currentLook, probFE(look), probFormat)
                        row(9) = FormatStageProbability(look, currentLook, probH(look), probFormat)
                        row(11) = FormatStageProbability(look, currentLook, probFH(look), probFormat)
                    Else
                        row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.LoBndZ(look), boundScale), boundFormat)
                        row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFE.HiBndZ(look), boundScale), boundFormat)
                        row(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BH.HiBndZ(look), boundScale), boundFormat)
                        row(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFH.LoBndZ(look), boundScale), boundFormat)
                        If look > currentLook Then
                            countE = 0
                            countFE = 0
                            countH = 0
                            countFH = 0
                            If independentLooks = 1 Then
                                For sim = 1 To numSims
                                    If stats(deltaRow, look - currentLook, sim) < looks(currentLook).BE.LoBndZ(look) Then
                                        countE = countE + 1
                                    ElseIf stats(deltaRow, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look) Then
                                        countFE = countFE + 1
                                    End If
                                    If stats(deltaRow, look - currentLook, sim) > looks(currentLook).BH.HiBndZ(look) Then
                                        countH = countH + 1
                                    ElseIf stats(deltaRow, look - currentLook, sim) < looks(currentLook).BFH.LoBndZ(look) Then
                                        countFH = countFH + 1
                                    End If
                                Next
                            Else
                                For sim = 1 To numSims
                                    If stopFlags(sim) = 0 Then
                                        If stats(deltaRow, look - currentLook, sim) < looks(currentLook).BE.LoBndZ(look) Then
                                            countE = countE + 1
                                            stopFlags(sim) = 1
                                        End If
                                    End If
                                    If stopFlags(sim) = 0 Then
                                        If stats(deltaRow, look - currentLook, sim) > looks(currentLook).BH.HiBndZ(look) Then
                                            countH = countH + 1
                                            stopFlags(sim) = 1
                                        End If
                                    End If
                                    If stopFlags(sim) = 0 Then
                                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                            If stats(deltaRow, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look) And stats(deltaRow, look - currentLook, sim) < looks(currentLook).BFH.LoBndZ(look) Then
                                                countFE = countFE + 1
                                                countFH = countFH + 1
                                                stopFlags(sim) = 1
                                            End If
                                        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                            If stats(deltaRow, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look) And stats(deltaRow, look - currentLook, sim) < looks(currentLook).BFH.LoBndZ(look) Then
                                                countFE = countFE + 1
                                                stopFlags(sim) = 1
                                            End If
                                            If stats(deltaRow, look - currentLook, sim) < looks(currentLook).BFH.LoBndZ(look) Then
                                                countFH = countFH + 1
                                            End If
                                        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                            If stats(deltaRow, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look) Then
                                                countFE = countFE + 1
                                            End If
                                            If stats(deltaRow, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look) And stats(deltaRow, look - currentLook, sim) < looks(currentLook).BFH.LoBndZ(look) Then
                                                countFH = countFH + 1
                                                stopFlags(sim) = 1
                                            End If
                                        Else
                                            If stats(deltaRow, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look) Then
                                                countFE = countFE + 1
                                            End If
                                            If stats(deltaRow, look - currentLook, sim) < looks(currentLook).BFH.LoBndZ(look) Then
                                                countFH = countFH + 1
                                            End If
                                        End If
                                    End If
                                Next
                            End If
                            probE(look) = countE / numSims
                            probFE(look) = countFE / numSims
                            probH(look) = countH / numSims
                            probFH(look) = countFH / numSims
                        End If
                        row(5) = FormatStageProbability(look, currentLook, probE(look), probFormat)
                        row(7) = FormatStageProbability(look, currentLook, probFE(look), probFormat)
                        row(9) = FormatStageProbability(look, currentLook, probH(look), probFormat)
                        row(11) = FormatStageProbability(look, currentLook, probFH(look), probFormat)
                    End If
                    ' Expected-size terms follow the same Binding table as designs 5 and 6.
                    If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                        expectedN1 = expectedN1 + looks(currentLook).N1(look) * probE(look)
                        expectedN2 = expectedN2 + looks(currentLook).N2(look) * probE(look)
                        expectedN1 = expectedN1 + looks(currentLook).N1(look) * probFE(look)
                        expectedN2 = expectedN2 + looks(currentLook).N2(look) * probFE(look)
                        expectedN1 = expectedN1 + looks(currentLook).N1(look) * probH(look)
                        expectedN2 = expectedN2 + looks(currentLook).N2(look) * probH(look)
                    ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                        expectedN1 = expectedN1 + looks(currentLook).N1(look) * probE(look)
                        expectedN2 = expectedN2 + looks(currentLook).N2(look) * probE(look)
                        expectedN1 = expectedN1 + looks(currentLook).N1(look) * probFE(look)
                        expectedN2 = expectedN2 + looks(currentLook).N2(look) * probFE(look)
                        expectedN1 = expectedN1 + looks(currentLook).N1(look) * probH(look)
                        expectedN2 = expectedN2 + looks(currentLook).N2(look) * probH(look)
                    ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                        expectedN1 = expectedN1 + looks(currentLook).N1(look) * probE(look)
                        expectedN2 = expectedN2 + looks(currentLook).N2(look) * probE(look)
                        expectedN1 = expectedN1 + looks(currentLook).N1(look) * probFH(look)
                        expectedN2 = expectedN2 + looks(currentLook).N2(look) * probFH(look)
                        expectedN1 = expectedN1 + looks(currentLook).N1(look) * probH(look)
                        expectedN2 = expectedN2 + looks(currentLook).N2(look) * probH(look)
                    Else
                        expectedN1 = expectedN1 + looks(currentLook).N1(look) * probE(look)
                        expectedN2 = expectedN2 + looks(currentLook).N2(look) * probE(look)
                        expectedN1 = expectedN1 + looks(currentLook).N1(look) * probH(look)
                        expectedN2 = expectedN2 + looks(currentLook).N2(look) * probH(look)
                    End If
                    cumProb = cumProb + (probE(look) + probH(look))
                    If look = numLooks Then
                        finalProb = probE(look) + probH(look)
                        ' Only a Binding pair outside the three listed combinations adds the
                        ' final-size remainder.
                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                        Else
                            expectedN1 = expectedN1 + looks(currentLook).N1(numLooks) * (1 - cumProb)
                            expectedN2 = expectedN2 + looks(currentLook).N2(numLooks) * (1 - cumProb)
                        End If
                    End If
            End Select
            ' The row is copied into the table even for a GSDesign value outside 1 to 9. Such rows
            ' then hold only columns 0 to 3, with the rest left Nothing.
            For col = 0 To 20
                table(look, col) = row(col)
            Next
        Next
    End Sub
End Module
