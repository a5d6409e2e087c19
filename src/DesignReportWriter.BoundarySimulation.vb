Partial Module DesignReportWriter

    ''' <summary>
    ''' Simulates the looks after baseLook of a two-mean group-sequential design and writes one
    ''' report row per look into reportRows (rows 1 to totalLooks, columns 0 to 20). looks(0)
    ''' supplies design-wide settings: GSDesign, AlternativeHypo, Binding, Del and NumDels.
    ''' looks(baseLook) supplies the per-look sample sizes, bounds and df. cumProb is reset,
    ''' finalProb is set at the final look, and expectedN1 and expectedN2 are only added to, so
    ''' the caller's starting values are part of the result.
    ''' </summary>
    Private Sub ComputeBoundaries(ByRef hypothesis As Integer, ByRef baseLook As Integer, ByRef totalLooks As Integer, ByRef looks As DesignModel.LookType(), ByRef reserved As Integer, ByRef cumProb As Double, ByRef finalProb As Double, ByRef expectedN1 As Double, ByRef expectedN2 As Double, ByRef simulations As Integer, ByRef panel As Pass2023.PanelFrm, ByRef meanInfo As DesignModel.GSMeanType, ByRef countMode As Integer, ByRef boundScale As Double, ByRef stepMode As Integer, ByRef probFormat As String, ByRef boundFormat As String, ByRef zFormat As String, ByRef nFormat As String, ByRef reportRows As Object(,), ByRef rulers As PanelObjects.RulerType(), ByRef heSettings As PanelObjects.HeType)
        ' Each flag array holds 0 for a simulation that has not been marked and 1 once it has.
        ' Nothing in this method sets a flag back to 0, so a mark made at one look lasts through
        ' every later look of the same call.
        Dim crossed As Integer()
        Dim crossedOther As Integer()
        ' stdErr is declared once for the whole method and starts at 0. It keeps its last value
        ' across looks and simulations, so a look that skips the standard-error block divides by
        ' whatever an earlier look or simulation left here.
        Dim stdErr As Double
        Dim crossedFutility As Integer(), crossedHarm As Integer()
        ' Each counter is set to 0 at the start of a look's counting block and then divided by
        ' simulations. Going by the bounds each one is compared with, ColBndCnt counts BE
        ' crossings, RightBndCnt BH, LeftBndCnt BFE and WingBndCnt BFH.
        Dim ColBndCnt As Integer, RightBndCnt As Integer, LeftBndCnt As Integer, WingBndCnt As Integer, spentCount As Integer
        ' deviation is squared by multiplying it by deviationCopy, which holds the same value at
        ' that point.
        Dim deviation As Double, deviationCopy As Double
        ' simDelta also picks which Del entry supplies M1 and M2 for sampling. Changing it
        ' therefore moves both the sampled means and the stats slice that gets written.
        Dim meanIndex1 As Integer, meanIndex2 As Integer, reportDelta As Integer, simDelta As Integer
        ' lookOffset counts simulated looks from 1, so report look L reads stats at offset L -
        ' baseLook. With baseLook 2 and totalLooks 5, looks 3, 4 and 5 map to offsets 1, 2 and 3.
        Dim sim As Integer, sampleIndex1 As Integer, sampleIndex2 As Integer, lookOffset As Integer
        Dim lookRange As Object
        Dim simulation As Integer, index1 As Integer, index2 As Integer
        Dim meanDiff As Double
        Dim means1Count As Integer
        ' Samples are drawn once per simulation at the final look's size, and every earlier
        ' look reads a prefix of that same sample. The rounded N1 of every look must therefore
        ' not exceed this value, or the sums below index past the array.
        Dim maxN1 As Integer = MathHelper.RoundCount(looks(baseLook).N1(totalLooks))
        Dim n1 As Integer, means2Count As Integer
        ' maxN2 bounds group 2 in the same way. Every look's rounded N2 must be at most the final
        ' look's rounded N2, because sample2 is sized from it.
        Dim maxN2 As Integer = MathHelper.RoundCount(looks(baseLook).N2(totalLooks))
        ' CInt rounds M1.N to the nearest integer and sends halves to the even neighbour, so 2.5
        ' becomes 2 and 3.5 becomes 4. A value outside the Integer range throws OverflowException.
        means1Count = CInt(looks(baseLook).M1.N)
        means2Count = CInt(looks(baseLook).M2.N)
        Dim n2 As Integer
        ' row is an Object array, so its cells can hold formatted strings and stay Nothing
        ' wherever a design writes no value.
        Dim row As Object()
        Dim ColBndProb As Double(), RightBndProb As Double(), LeftBndProb As Double(), WingBndProb As Double()
        ' stats keeps every simulated statistic until all simulations finish. Counting then runs
        ' look by look afterwards, and the first-crossing flags need each simulation's results
        ' from earlier looks before later ones.
        Dim stats As Double(,,)
        Dim sd1 As Double, sd2 As Double, ss1 As Double, ss2 As Double, sumSquares As Double, var1 As Double, var2 As Double, varDiff As Double, mean1 As Double
        ' New Double(means1Count) {} sets the upper bound, not the length. means1Count = 3 gives
        ' indexes 0 to 3, and the copy loop below fills 1 to 3.
        Dim means1() As Double = New Double(means1Count) {}
        ' sample1 is re-created for every simulation with room for maxN1 draws.
        Dim sample1() As Double
        Dim mean2 As Double
        Dim means2() As Double = New Double(means2Count) {}
        Dim sample2() As Double
        Dim testStat As Double
        Dim look As Integer
        Dim prefix As String
        Dim col As Integer
        Dim panelForm As Pass2023.PanelFrm
        Dim notesBox As RichTextBox

        ' The X1 values from looks(baseLook) are copied into a 1-based array. A count of 0 runs no
        ' iterations and leaves only index 0.
        For meanIndex1 = 1 To means1Count
            means1(meanIndex1) = looks(baseLook).X1(meanIndex1)
        Next
        For meanIndex2 = 1 To means2Count
            means2(meanIndex2) = looks(baseLook).X2(meanIndex2)
        Next
        ' The dimensions are (delta, look offset, simulation), each used from index 1. Only
        ' delta index 1 is written (simDelta) and read (reportDelta). The two must stay equal,
        ' or the counts read unfilled zero statistics.
        ReDim stats(looks(0).NumDels, totalLooks - baseLook, simulations)
        simDelta = 1
        ' Each pass draws a fresh pair of samples and stores one statistic per simulated look. A
        ' simulations value of 0 or less skips the loop, which leaves every stats cell at its zero
        ' default.
        For simulation = 1 To simulations
            ' Progress is appended to the notes box on every 1000th simulation, so runs of
            ' fewer than 1000 simulations print nothing.
            If simulation Mod 1000 = 0 Then
                ' The panel and its notes box are touched only when a progress line is due, so the
                ' other 999 of every 1000 passes do no UI work.
                panelForm = panel
                notesBox = panelForm.RichTextBox_Notes
                ' The message joins three resource strings, with the current simulation number and
                ' the total between them. With 5000 simulations it is appended at 1000, 2000,
                ' 3000, 4000 and 5000.
                RtfFormatting.AppendText(notesBox, StringTable.GetResourceString(1943926) & simulation.ToString() & StringTable.GetResourceString(71072) & simulations.ToString() & StringTable.GetResourceString(39297))
                panelForm.RichTextBox_Notes = notesBox
            End If
            ' ReDim gives fresh zeroed arrays each simulation. Index 0 is unused; draws fill 1
            ' to maxN.
            ReDim sample1(maxN1)
            ReDim sample2(maxN2)
            ' sample1 is always filled to maxN1, even though earlier looks read only a prefix,
            ' because the final look needs the full length.
            For sampleIndex1 = 1 To maxN1
                ' Under hypothesis 0, group 1 is drawn around M2, the same mean as group 2, so
                ' the true difference is zero. Any other value draws it around M1. Only the
                ' first delta, Del(1), is used.
                If hypothesis = 0 Then
                    ' The value from NextNormal(1) is multiplied by Sigma1(0) and the mean is
                    ' added, so a draw of 1.5 with Sigma1(0) = 2 and M2 = 10 gives 13. Under
                    ' hypothesis 0, group 1 keeps its own Sigma1(0); only its centre moves.
                    sample1(sampleIndex1) = (MixtureSimulator.NextNormal(1) * meanInfo.Sigma1(0) + looks(0).Del(simDelta).M2)
                Else
                    sample1(sampleIndex1) = (MixtureSimulator.NextNormal(1) * meanInfo.Sigma1(0) + looks(0).Del(simDelta).M1)
                End If
            Next
            ' Group 2 is drawn after all of group 1. In every simulation NextNormal is therefore
            ' called maxN1 times for group 1 and then maxN2 times for group 2, in that order.
            For sampleIndex2 = 1 To maxN2
                ' Group 2 is always drawn around M2 with its own Sigma2(0).
                sample2(sampleIndex2) = (MixtureSimulator.NextNormal(1) * meanInfo.Sigma2(0) + looks(0).Del(simDelta).M2)
            Next
            ' lookOffset 1 is the first look after baseLook. Looks up to baseLook are not
            ' simulated.
            For lookOffset = 1 To totalLooks - baseLook
                ' Each look averages the first n1 and n2 draws of the samples drawn above, so
                ' successive looks share data and their statistics are correlated. Example:
                ' with N1 = 50 and then 100, the first look uses sample1(1..50) and the next
                ' uses sample1(1..100).
                n1 = MathHelper.RoundCount(looks(baseLook).N1(baseLook + lookOffset))
                ' n2 is rounded the same way as n1. The two groups may differ in size at a look,
                ' and nothing here requires n1 to equal n2.
                n2 = MathHelper.RoundCount(looks(baseLook).N2(baseLook + lookOffset))
                ' mean1, and sumSquares below, are reset for every look because they accumulate in
                ' the inner loops. Without the reset, a look would add the previous look's sums.
                mean1 = 0.0#
                For index1 = 1 To n1
                    ' The sum covers only the first n1 draws; draws beyond n1 are left for later
                    ' looks.
                    mean1 = mean1 + sample1(index1)
                Next
                ' n1 = 0 gives 0/0 = NaN here rather than an exception.
                mean1 = mean1 / n1
                ' sumSquares is shared by both groups. It is zeroed here for group 1, saved to
                ' ss1, and then zeroed again for group 2.
                sumSquares = 0.0#
                For index1 = 1 To n1
                    ' Each deviation is the value MathHelper.SafeDifference returns for the draw
                    ' and the negated mean. It is then squared and added to sumSquares.
                    deviation = MathHelper.SafeDifference(sample1(index1), -mean1)
                    deviationCopy = deviation
                    sumSquares = sumSquares + (deviation * deviationCopy)
                Next
                ' ss1 keeps group 1's sum of squared deviations after sumSquares is reused. The
                ' unpooled branch reads ss1 directly, while the pooled branch reads var1.
                ss1 = sumSquares
                ' With n1 = 1 this divides by zero in Double arithmetic. var1 is read only in
                ' the pooled branch, which requires n1 >= 2.
                var1 = sumSquares / (n1 - 1.0#)
                sd1 = Math.Sqrt(var1)
                mean2 = 0.0#
                ' Group 2's mean likewise uses only the first n2 draws of sample2.
                For index2 = 1 To n2
                    mean2 = mean2 + sample2(index2)
                Next
                ' n2 = 0 makes mean2 NaN in the same way as for group 1.
                mean2 = mean2 / n2
                sumSquares = 0.0#
                For index2 = 1 To n2
                    deviation = MathHelper.SafeDifference(sample2(index2), -mean2)
                    deviationCopy = deviation
                    sumSquares = sumSquares + (deviation * deviationCopy)
                Next
                ss2 = sumSquares
                ' var2 divides by n2 - 1, so n2 = 1 gives a zero denominator. var2 is read only in
                ' the pooled branch, which needs n2 >= 2.
                var2 = sumSquares / (n2 - 1.0#)
                sd2 = Math.Sqrt(var2)
                ' Under hypothesis 0 both groups are centred on M2, so meanDiff varies around 0.
                ' Otherwise it varies around M1 - M2 of the first delta.
                meanDiff = (mean1 - mean2)
                ' When either group is empty, stdErr is left unchanged for this look.
                If (n1 > 0) And (n2 > 0) Then
                    ' varDiff is zeroed before either branch adds its terms. A group skipped by
                    ' the n >= 2 checks therefore contributes 0 rather than a value left from an
                    ' earlier look.
                    varDiff = 0.0#
                    ' tType 0 uses the unpooled standard error sqrt(s1²/n1 + s2²/n2); any
                    ' other value pools the variances. Example: n1 = 5, n2 = 20, s1² = 4, s2²
                    ' = 9 gives 0.8 + 0.45 = 1.25 unpooled, but pooled (4*4 + 19*9)/23 = 8.13
                    ' times (1/5 + 1/20) = 2.03. With equal group sizes the two agree.
                    If meanInfo.tType = 0 Then
                        ' A group with fewer than 2 observations adds no variance term here,
                        ' so there is no division by zero.
                        If n1 >= 2 Then
                            ' Example: ss1 = 36 with n1 = 10 gives 36 / 9 / 10 = 0.4, the squared
                            ' standard error of group 1's mean.
                            varDiff = ((ss1 / (n1 - 1.0#)) / n1)
                        End If
                        If n2 >= 2 Then
                            ' Continuing the example, ss2 = 90 with n2 = 10 adds 90 / 9 / 10 =
                            ' 1.0. varDiff is then 1.4, and stdErr is its square root, about 1.18.
                            varDiff = varDiff + ((ss2 / (n2 - 1.0#)) / n2)
                        End If
                        ' -1.7E+308 is the same marker value that Z is tested against when the
                        ' report rows are built.
                        If stdErr <> -1.7E+308 Then
                            ' If both groups have fewer than 2 observations, varDiff stays 0 and
                            ' so does stdErr. The statistic below then becomes infinite or NaN.
                            stdErr = Math.Sqrt(varDiff)
                        End If
                    Else
                        ' If either group has fewer than 2 observations, the pooled variance
                        ' stays 0.
                        If (n1 >= 2) And (n2 >= 2) Then
                            ' Each group's variance is weighted by its own n - 1, and the total is
                            ' divided by n1 + n2 - 2. The Integer denominator is converted because
                            ' the numerator is a Double. With the figures above, (36 + 90) / 18 =
                            ' 7.
                            varDiff = (((n1 - 1.0#) * var1) + ((n2 - 1.0#) * var2)) / (n1 + n2 - 2)
                            ' The pooled variance is scaled by 1/n1 + 1/n2. With n1 = n2 = 10 the
                            ' factor is 0.2, so a pooled variance of 7 gives varDiff = 1.4, the
                            ' same as the unpooled result for equal group sizes.
                            varDiff = varDiff * ((1.0# / n1) + (1.0# / n2))
                        End If
                        If stdErr <> -1.7E+308 Then
                            stdErr = Math.Sqrt(varDiff)
                        End If
                    End If
                End If
                ' A zero stdErr makes this +Infinity or -Infinity, or NaN when meanDiff is
                ' also 0, because Double division does not throw. NaN fails every > and < test
                ' below, so such a simulation never counts as crossing.
                testStat = meanDiff / stdErr
                ' A positive statistic means group 1's sample mean is above group 2's. Upper
                ' bounds (HiBndZ) are tested with > and lower bounds (LoBndZ) with <.
                stats(simDelta, lookOffset, simulation) = testStat
            Next
        Next

        ' Element 0 of BE.LoSpentCum in looks(baseLook) is set to 0. looks is passed by reference,
        ' so the caller sees this write after the call returns.
        looks(baseLook).BE.LoSpentCum(0) = 0.0#
        lookRange = MathHelper.LookSpan(baseLook, (totalLooks - 1))
        spentCount = 0
        ' reportDelta is fixed before the look loop, so every design and every look reads the same
        ' stats slice that the simulation loop filled.
        reportDelta = 1
        ' The first-crossing arrays are allocated only when countMode is 0. Every countMode
        ' other than 1 takes the branches that read them, so countMode must be 0 or 1.
        If countMode = 0 Then
            ' crossed(sim) is set once a simulation stops at a bound and is never cleared
            ' across the look loop, so later looks count only simulations still running. Index
            ' 0 is unused.
            ReDim crossed(simulations)
            ' crossedOther tracks the BH bound of designs 2 and 3 apart from crossed. A
            ' simulation that has passed one of these bounds can still be counted at the
            ' other, at the same look or a later one.
            ReDim crossedOther(simulations)
            ReDim crossedFutility(simulations)
            ReDim crossedHarm(simulations)
        End If
        ' These are fresh zero arrays on each call. Looks at or before baseLook are never
        ' filled, so they add nothing to expectedN or cumProb.
        ReDim ColBndProb(totalLooks)
        ' Each probability array is indexed by look number from 0 to totalLooks, matching the rows
        ' of reportRows. This differs from the offset used to index stats.
        ReDim RightBndProb(totalLooks)
        ReDim LeftBndProb(totalLooks)
        ReDim WingBndProb(totalLooks)
        ' cumProb restarts at 0 here, but expectedN1 and expectedN2 do not.
        cumProb = 0.0#
        ' reportRows is ByRef, so this ReDim replaces the caller's array. Row 0 is unused;
        ' rows 1 to totalLooks match the look numbers.
        ReDim reportRows(totalLooks, 20)

        ' Every look from 1 to totalLooks gets a row, including looks up to baseLook, which show
        ' bounds and sample sizes with zero probabilities. expectedN1, expectedN2 and cumProb are
        ' updated on every pass, but zero probabilities add nothing to them.
        For look = 1 To totalLooks
            ' A new row is made for each look. Columns the current design does not fill stay
            ' Nothing.
            ReDim row(20)

            ' Sample sizes of looks not yet reached get a prefix string from the resource
            ' table.
            If look > baseLook Then
                prefix = StringTable.GetResourceString(81221)
            Else
                prefix = ""
            End If
            ' Column 0 holds the look number as text, columns 1 and 2 the planned sizes, and
            ' column 3 the observed Z.
            row(0) = look.ToString()
            ' The printed size is N1 itself passed through nFormat, while the simulation used the
            ' RoundCount result. The two can therefore differ for a fractional planned size.
            row(1) = prefix & NumberFormatter.FormatValue(looks(baseLook).N1(look), nFormat)
            row(2) = prefix & NumberFormatter.FormatValue(looks(baseLook).N2(look), nFormat)
            ' An observed Z is shown only for looks up to baseLook; later looks show an empty
            ' cell.
            If look <= baseLook Then
                If looks(baseLook).Z <> -1.7E+308 Then
                    row(3) = NumberFormatter.FormatValue(looks(look).Z, zFormat)
                End If
            Else
                ' Later looks get an empty string in column 3 rather than Nothing.
                row(3) = ""
            End If

            ' GSDesign selects the bound set. Design 1 uses efficacy only; 2 and 3 add BH; 4
            ' and 7 add BFE; 5, 6, 8 and 9 use all of BE, BFE, BH and BFH. A value outside 1
            ' to 9 leaves columns 4 onward empty and adds nothing to the totals.
            Select Case looks(0).GSDesign
                ' In design 1, cumProb and the expected sizes use only ColBndProb.
                Case 1
                    ' AlternativeHypo 2 puts the efficacy bound on the upper side (HiBndZ,
                    ' statistic >). Any other value uses the lower side (LoBndZ, statistic <).
                    If looks(0).AlternativeHypo = 2 Then
                        ' The shown bound passes through DesignModel.FormatBound before
                        ' StepTowards, while the comparison uses the raw HiBndZ. The printed
                        ' value and the tested threshold therefore come from different call
                        ' chains.
                        row(4) = NumberFormatter.FormatValue(StepTowards(DesignModel.FormatBound(looks(baseLook).BE.HiBndZ(look), boundScale), looks(baseLook).df(look), boundScale, stepMode), boundFormat)
                        ' Probabilities are simulated only for looks after baseLook. Every design
                        ' has the same gate, and for other looks ColBndProb(look) keeps the 0 from
                        ' its ReDim.
                        If look > baseLook Then
                            ColBndCnt = 0
                            ' countMode 1 counts every simulation past the bound at this look,
                            ' whether or not it crossed before, which gives a per-look
                            ' crossing rate. The other branch counts only each simulation's
                            ' first crossing, which gives stopping probabilities that add up
                            ' across looks.
                            If countMode = 1 Then
                                ' This loop never reads crossed. That is why countMode 1 works
                                ' even though the flag arrays are allocated only for countMode 0.
                                For sim = 1 To simulations
                                    ' StepTowards is called with the same arguments for every
                                    ' simulation at a given look, once per comparison. 10000
                                    ' simulations therefore make 10000 such calls per bound per
                                    ' look.
                                    If stats(reportDelta, look - baseLook, sim) > StepTowards(looks(baseLook).BE.HiBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                        ColBndCnt = ColBndCnt + 1
                                    End If
                                Next
                            Else
                                For sim = 1 To simulations
                                    ' A simulation flagged at an earlier look is skipped. Example:
                                    ' a statistic above the bound at looks 2 and 3 adds 1 to
                                    ' ColBndCnt at look 2 and nothing at look 3.
                                    If crossed(sim) = 0 Then
                                        If stats(reportDelta, look - baseLook, sim) > StepTowards(looks(baseLook).BE.HiBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                            ColBndCnt = ColBndCnt + 1
                                            ' Setting the flag here is what keeps this simulation
                                            ' out of every later look's efficacy count in this
                                            ' design.
                                            crossed(sim) = 1
                                        End If
                                    End If
                                Next
                            End If
                            ' VB's / on two Integers returns a Double, so 237 crossings in
                            ' 1000 simulations give 0.237, not 0. With simulations = 0 the
                            ' result is NaN.
                            ColBndProb(look) = (ColBndCnt / simulations)
                        End If
                    Else
                        ' For the lower-side efficacy bound, a statistic below LoBndZ counts
                        ' as crossing.
                        row(4) = NumberFormatter.FormatValue(StepTowards(DesignModel.FormatBound(looks(baseLook).BE.LoBndZ(look), boundScale), looks(baseLook).df(look), boundScale, stepMode), boundFormat)
                        If look > baseLook Then
                            ColBndCnt = 0
                            If countMode = 1 Then
                                For sim = 1 To simulations
                                    ' The comparison is strict, so a statistic exactly equal to
                                    ' the threshold is not counted on either side.
                                    If stats(reportDelta, look - baseLook, sim) < StepTowards(looks(baseLook).BE.LoBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                        ColBndCnt = ColBndCnt + 1
                                    End If
                                Next
                            Else
                                For sim = 1 To simulations
                                    If crossed(sim) = 0 Then
                                        If stats(reportDelta, look - baseLook, sim) < StepTowards(looks(baseLook).BE.LoBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                            ColBndCnt = ColBndCnt + 1
                                            crossed(sim) = 1
                                        End If
                                    End If
                                Next
                            End If
                            ColBndProb(look) = (ColBndCnt / simulations)
                        End If
                    End If
                    ' Column 5 is written for every look. FormatLookProbability receives look and
                    ' baseLook along with the probability, which for looks up to baseLook is still
                    ' 0.
                    row(5) = FormatLookProbability(look, baseLook, ColBndProb(look), probFormat)
                    ' Each look adds its N times the probability of stopping there, and the
                    ' final look also adds the final N times the share that never stopped.
                    ' Example: stop probabilities 0.3 at N1 = 50 and 0.4 at the final N1 = 100
                    ' give 15 + 40 + 100 * 0.3 = 85. The unrounded N1 is used here, while
                    ' sampling uses the rounded counts.
                    expectedN1 = (expectedN1 + (looks(baseLook).N1(look) * ColBndProb(look)))
                    expectedN2 = (expectedN2 + (looks(baseLook).N2(look) * ColBndProb(look)))
                    ' cumProb sums the stop probabilities of the simulated looks only. With
                    ' countMode 0 each simulation is counted at most once across looks, so the sum
                    ' stays at most 1.
                    cumProb = (cumProb + ColBndProb(look))
                    ' At the final look, finalProb is that look's crossing probability alone,
                    ' not the cumulative one.
                    If look = totalLooks Then
                        finalProb = ColBndProb(look)
                        ' With countMode 1 a simulation can be counted at several looks, so
                        ' cumProb can exceed 1. 1 - cumProb is then negative, and this step lowers
                        ' expectedN1.
                        expectedN1 = (expectedN1 + (looks(baseLook).N1(totalLooks) * (1.0# - cumProb)))
                        expectedN2 = (expectedN2 + (looks(baseLook).N2(totalLooks) * (1.0# - cumProb)))
                    End If

                ' Designs 2 and 3 pair the efficacy bound with BH and fill columns 4 to 7.
                Case 2, 3
                    ' Design 2 forces the upper-side efficacy bound by writing AlternativeHypo
                    ' into looks(0). The change stays in the array, so it holds for every
                    ' later look and after this call returns.
                    If looks(0).GSDesign = 2 Then
                        looks(0).AlternativeHypo = 2
                    End If
                    ' After the assignment above, design 2 always takes this upper-side branch.
                    ' Design 3 follows whatever AlternativeHypo looks(0) already holds.
                    If looks(0).AlternativeHypo = 2 Then
                        row(4) = NumberFormatter.FormatValue(StepTowards(DesignModel.FormatBound(looks(baseLook).BE.HiBndZ(look), boundScale), looks(baseLook).df(look), boundScale, stepMode), boundFormat)
                        ' Column 6 shows BH's lower bound, tested with <, so BH sits on the
                        ' opposite side from the efficacy bound.
                        row(6) = NumberFormatter.FormatValue(StepTowards(DesignModel.FormatBound(looks(baseLook).BH.LoBndZ(look), boundScale), looks(baseLook).df(look), boundScale, stepMode), boundFormat)
                        If look > baseLook Then
                            ' Both counters are reset here and divided by simulations after the
                            ' loop.
                            ColBndCnt = 0
                            RightBndCnt = 0
                            ' Because of the ElseIf, a statistic above the efficacy bound is
                            ' not also tested against BH at the same look.
                            If countMode = 1 Then
                                ' In this mode each simulation adds to at most one counter per
                                ' look, so ColBndCnt + RightBndCnt never exceeds simulations.
                                For sim = 1 To simulations
                                    If stats(reportDelta, look - baseLook, sim) > StepTowards(looks(baseLook).BE.HiBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                        ColBndCnt = ColBndCnt + 1
                                    ElseIf stats(reportDelta, look - baseLook, sim) < StepTowards(looks(baseLook).BH.LoBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                        ' RightBndCnt counts BH crossings only among statistics
                                        ' that are not above the efficacy threshold at this look.
                                        RightBndCnt = RightBndCnt + 1
                                    End If
                                Next
                            Else
                                ' In first-crossing mode, a simulation past both bounds at one
                                ' look is counted for each, since crossed and crossedOther are
                                ' separate.
                                For sim = 1 To simulations
                                    If crossed(sim) = 0 Then
                                        If stats(reportDelta, look - baseLook, sim) > StepTowards(looks(baseLook).BE.HiBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                            ColBndCnt = ColBndCnt + 1
                                            crossed(sim) = 1
                                        End If
                                    End If
                                    If crossedOther(sim) = 0 Then
                                        If stats(reportDelta, look - baseLook, sim) < StepTowards(looks(baseLook).BH.LoBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                            RightBndCnt = RightBndCnt + 1
                                            crossedOther(sim) = 1
                                        End If
                                    End If
                                Next
                            End If
                            ' Example: 10000 simulations with 250 efficacy and 40 BH crossings
                            ' give 0.025 and 0.004.
                            ColBndProb(look) = (ColBndCnt / simulations)
                            RightBndProb(look) = (RightBndCnt / simulations)
                        End If
                        ' Column 5 shows the efficacy probability and column 7 the BH probability,
                        ' each next to its bound.
                        row(5) = FormatLookProbability(look, baseLook, ColBndProb(look), probFormat)
                        row(7) = FormatLookProbability(look, baseLook, RightBndProb(look), probFormat)
                    Else
                        ' This mirrors the upper-side block, with the efficacy bound below and
                        ' BH above.
                        row(4) = NumberFormatter.FormatValue(StepTowards(DesignModel.FormatBound(looks(baseLook).BE.LoBndZ(look), boundScale), looks(baseLook).df(look), boundScale, stepMode), boundFormat)
                        row(6) = NumberFormatter.FormatValue(StepTowards(DesignModel.FormatBound(looks(baseLook).BH.HiBndZ(look), boundScale), looks(baseLook).df(look), boundScale, stepMode), boundFormat)
                        If look > baseLook Then
                            ColBndCnt = 0
                            RightBndCnt = 0
                            If countMode = 1 Then
                                For sim = 1 To simulations
                                    ' Strict < is used against efficacy and then strict > against
                                    ' BH. A statistic between the two thresholds adds to neither
                                    ' counter.
                                    If stats(reportDelta, look - baseLook, sim) < StepTowards(looks(baseLook).BE.LoBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                        ColBndCnt = ColBndCnt + 1
                                    ElseIf stats(reportDelta, look - baseLook, sim) > StepTowards(looks(baseLook).BH.HiBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                        RightBndCnt = RightBndCnt + 1
                                    End If
                                Next
                            Else
                                For sim = 1 To simulations
                                    If crossed(sim) = 0 Then
                                        If stats(reportDelta, look - baseLook, sim) < StepTowards(looks(baseLook).BE.LoBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                            ColBndCnt = ColBndCnt + 1
                                            crossed(sim) = 1
                                        End If
                                    End If
                                    If crossedOther(sim) = 0 Then
                                        If stats(reportDelta, look - baseLook, sim) > StepTowards(looks(baseLook).BH.HiBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                            RightBndCnt = RightBndCnt + 1
                                            crossedOther(sim) = 1
                                        End If
                                    End If
                                Next
                            End If
                            ColBndProb(look) = (ColBndCnt / simulations)
                            RightBndProb(look) = (RightBndCnt / simulations)
                        End If
                        row(5) = FormatLookProbability(look, baseLook, ColBndProb(look), probFormat)
                        row(7) = FormatLookProbability(look, baseLook, RightBndProb(look), probFormat)
                    End If
                    ' Both bounds count as stopping here, and finalProb at the final look is
                    ' their sum.
                    expectedN1 = (expectedN1 + (looks(baseLook).N1(look) * (ColBndProb(look) + RightBndProb(look))))
                    expectedN2 = (expectedN2 + (looks(baseLook).N2(look) * (ColBndProb(look) + RightBndProb(look))))
                    ' With first-crossing counting, one simulation can be counted once for each
                    ' bound. The sum of ColBndProb + RightBndProb over looks, and so cumProb, can
                    ' therefore go above 1.
                    cumProb = (cumProb + (ColBndProb(look) + RightBndProb(look)))
                    If look = totalLooks Then
                        finalProb = (ColBndProb(look) + RightBndProb(look))
                        ' The remainder 1 - cumProb is added at the final look, as in design 1.
                        ' With cumProb 0.9 and final N1 = 100 it adds 10.
                        expectedN1 = (expectedN1 + (looks(baseLook).N1(totalLooks) * (1.0# - cumProb)))
                        expectedN2 = (expectedN2 + (looks(baseLook).N2(totalLooks) * (1.0# - cumProb)))
                    End If

                ' Design 4 pairs the efficacy bound with BFE and fills columns 4 to 7. Unlike
                ' designs 2, 5 and 8, it does not overwrite AlternativeHypo, so it reads whatever
                ' looks(0) holds, including a value stored by an earlier call.
                Case 4
                    If looks(0).AlternativeHypo = 2 Then
                        row(4) = NumberFormatter.FormatValue(StepTowards(DesignModel.FormatBound(looks(baseLook).BE.HiBndZ(look), boundScale), looks(baseLook).df(look), boundScale, stepMode), boundFormat)
                        ' Column 6 shows BFE's lower bound, tested with < on this upper-side
                        ' branch.
                        row(6) = NumberFormatter.FormatValue(StepTowards(DesignModel.FormatBound(looks(baseLook).BFE.LoBndZ(look), boundScale), looks(baseLook).df(look), boundScale, stepMode), boundFormat)
                        If look > baseLook Then
                            ColBndCnt = 0
                            LeftBndCnt = 0
                            If countMode = 1 Then
                                For sim = 1 To simulations
                                    ' In countMode 1 the ElseIf means a statistic above the
                                    ' efficacy bound is not also tested against BFE at that look.
                                    ' Binding plays no part in this mode.
                                    If stats(reportDelta, look - baseLook, sim) > StepTowards(looks(baseLook).BE.HiBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                        ColBndCnt = ColBndCnt + 1
                                    ElseIf stats(reportDelta, look - baseLook, sim) < StepTowards(looks(baseLook).BFE.LoBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                        LeftBndCnt = LeftBndCnt + 1
                                    End If
                                Next
                            Else
                                For sim = 1 To simulations
                                    ' The efficacy test comes first. A simulation marked here is
                                    ' therefore not counted against BFE at the same look when
                                    ' Binding is 0.
                                    If crossed(sim) = 0 Then
                                        If stats(reportDelta, look - baseLook, sim) > StepTowards(looks(baseLook).BE.HiBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                            ColBndCnt = ColBndCnt + 1
                                            crossed(sim) = 1
                                        End If
                                    End If
                                    ' With BFE.Binding 0, a BFE crossing marks the simulation
                                    ' as stopped, just as an efficacy crossing does. With any
                                    ' other value it is counted at every look where it occurs,
                                    ' even after an efficacy stop, and never stops the
                                    ' simulation.
                                    If looks(0).BFE.Binding = 0 Then
                                        If crossed(sim) = 0 Then
                                            If stats(reportDelta, look - baseLook, sim) < StepTowards(looks(baseLook).BFE.LoBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                                ' Under Binding 0 a BFE crossing sets crossed, so
                                                ' any later efficacy crossing by the same simulation
                                                ' is not counted.
                                                LeftBndCnt = LeftBndCnt + 1
                                                crossed(sim) = 1
                                            End If
                                        End If
                                    ElseIf stats(reportDelta, look - baseLook, sim) < StepTowards(looks(baseLook).BFE.LoBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                        ' This branch neither reads nor writes crossed. A
                                        ' simulation below BFE at three looks adds 1 at each of
                                        ' them, while its efficacy crossings are still counted
                                        ' only the first time.
                                        LeftBndCnt = LeftBndCnt + 1
                                    End If
                                Next
                            End If
                            ColBndProb(look) = (ColBndCnt / simulations)
                            LeftBndProb(look) = (LeftBndCnt / simulations)
                        End If
                        row(5) = FormatLookProbability(look, baseLook, ColBndProb(look), probFormat)
                        row(7) = FormatLookProbability(look, baseLook, LeftBndProb(look), probFormat)
                    Else
                        ' This mirrors the upper-side block, with efficacy tested by < and BFE
                        ' by >.
                        row(4) = NumberFormatter.FormatValue(StepTowards(DesignModel.FormatBound(looks(baseLook).BE.LoBndZ(look), boundScale), looks(baseLook).df(look), boundScale, stepMode), boundFormat)
                        row(6) = NumberFormatter.FormatValue(StepTowards(DesignModel.FormatBound(looks(baseLook).BFE.HiBndZ(look), boundScale), looks(baseLook).df(look), boundScale, stepMode), boundFormat)
                        If look > baseLook Then
                            ColBndCnt = 0
                            LeftBndCnt = 0
                            If countMode = 1 Then
                                For sim = 1 To simulations
                                    If stats(reportDelta, look - baseLook, sim) < StepTowards(looks(baseLook).BE.LoBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                        ColBndCnt = ColBndCnt + 1
                                    ElseIf stats(reportDelta, look - baseLook, sim) > StepTowards(looks(baseLook).BFE.HiBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                        LeftBndCnt = LeftBndCnt + 1
                                    End If
                                Next
                            Else
                                For sim = 1 To simulations
                                    If crossed(sim) = 0 Then
                                        If stats(reportDelta, look - baseLook, sim) < StepTowards(looks(baseLook).BE.LoBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                            ColBndCnt = ColBndCnt + 1
                                            crossed(sim) = 1
                                        End If
                                    End If
                                    ' Binding is read from looks(0) on every pass, so it follows
                                    ' the design-wide setting and not the entry for baseLook.
                                    If looks(0).BFE.Binding = 0 Then
                                        If crossed(sim) = 0 Then
                                            If stats(reportDelta, look - baseLook, sim) > StepTowards(looks(baseLook).BFE.HiBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                                LeftBndCnt = LeftBndCnt + 1
                                                crossed(sim) = 1
                                            End If
                                        End If
                                    ElseIf stats(reportDelta, look - baseLook, sim) > StepTowards(looks(baseLook).BFE.HiBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                        LeftBndCnt = LeftBndCnt + 1
                                    End If
                                Next
                            End If
                            ColBndProb(look) = (ColBndCnt / simulations)
                            LeftBndProb(look) = (LeftBndCnt / simulations)
                        End If
                        row(5) = FormatLookProbability(look, baseLook, ColBndProb(look), probFormat)
                        row(7) = FormatLookProbability(look, baseLook, LeftBndProb(look), probFormat)
                    End If
                    ' BFE crossings add to the expected sample sizes only when Binding is 0.
                    ' cumProb takes only the efficacy probability, and the 1 - cumProb
                    ' remainder at the final look is added only when Binding is not 0.
                    If looks(0).BFE.Binding = 0 Then
                        ' Example with Binding 0: N1 = 50, ColBndProb 0.1 and LeftBndProb 0.2 add
                        ' 50 x 0.3 = 15 to expectedN1.
                        expectedN1 = (expectedN1 + (looks(baseLook).N1(look) * (ColBndProb(look) + LeftBndProb(look))))
                        expectedN2 = (expectedN2 + (looks(baseLook).N2(look) * (ColBndProb(look) + LeftBndProb(look))))
                    Else
                        ' When Binding is not 0, only efficacy stops add here. BFE counts are
                        ' shown but weight no sample size.
                        expectedN1 = (expectedN1 + (looks(baseLook).N1(look) * ColBndProb(look)))
                        expectedN2 = (expectedN2 + (looks(baseLook).N2(look) * ColBndProb(look)))
                    End If
                    ' Under Binding 0, BFE stops count in the expected sizes but not in cumProb,
                    ' because cumProb takes only efficacy.
                    cumProb = (cumProb + ColBndProb(look))
                    If look = totalLooks Then
                        ' finalProb is the final look's efficacy probability alone, without BFE.
                        finalProb = ColBndProb(look)
                        ' Under Binding 0 no remainder is added, so simulations that never cross
                        ' anything contribute nothing to expectedN1 or expectedN2.
                        If looks(0).BFE.Binding <> 0 Then
                            expectedN1 = (expectedN1 + (looks(baseLook).N1(totalLooks) * (1.0# - cumProb)))
                            expectedN2 = (expectedN2 + (looks(baseLook).N2(totalLooks) * (1.0# - cumProb)))
                        End If
                    End If

                ' Designs 5 and 6 use four bounds and fill columns 4 to 11.
                Case 5, 6
                    If looks(0).GSDesign = 5 Then
                        ' Design 5 forces AlternativeHypo 2 into looks(0) in the same lasting
                        ' way as design 2.
                        looks(0).AlternativeHypo = 2
                    End If
                    ' After the assignment above, design 5 always takes this upper-side branch.
                    ' Design 6 follows the stored AlternativeHypo.
                    If looks(0).AlternativeHypo = 2 Then
                        ' Columns 4, 6, 8 and 10 hold the BE, BFE, BH and BFH bounds, and
                        ' columns 5, 7, 9 and 11 hold their probabilities.
                        row(4) = NumberFormatter.FormatValue(StepTowards(DesignModel.FormatBound(looks(baseLook).BE.HiBndZ(look), boundScale), looks(baseLook).df(look), boundScale, stepMode), boundFormat)
                        ' BFE and BH are shown as their lower bounds and BFH as its upper bound,
                        ' matching the comparison directions used below.
                        row(6) = NumberFormatter.FormatValue(StepTowards(DesignModel.FormatBound(looks(baseLook).BFE.LoBndZ(look), boundScale), looks(baseLook).df(look), boundScale, stepMode), boundFormat)
                        row(8) = NumberFormatter.FormatValue(StepTowards(DesignModel.FormatBound(looks(baseLook).BH.LoBndZ(look), boundScale), looks(baseLook).df(look), boundScale, stepMode), boundFormat)
                        row(10) = NumberFormatter.FormatValue(StepTowards(DesignModel.FormatBound(looks(baseLook).BFH.HiBndZ(look), boundScale), looks(baseLook).df(look), boundScale, stepMode), boundFormat)
                        ' All four counters are reset for each simulated look.
                        If look > baseLook Then
                            ColBndCnt = 0
                            LeftBndCnt = 0
                            RightBndCnt = 0
                            WingBndCnt = 0
                            If countMode = 1 Then
                                ' The BE/BFE pair and the BH/BFH pair are tested
                                ' independently, so one statistic can add to one counter from
                                ' each pair at the same look.
                                For sim = 1 To simulations
                                    ' Within the BE/BFE pair, BFE is tested only when the
                                    ' statistic is not above BE.
                                    If stats(reportDelta, look - baseLook, sim) > StepTowards(looks(baseLook).BE.HiBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                        ColBndCnt = ColBndCnt + 1
                                    ElseIf stats(reportDelta, look - baseLook, sim) < StepTowards(looks(baseLook).BFE.LoBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                        LeftBndCnt = LeftBndCnt + 1
                                    End If
                                    ' Within the BH/BFH pair, BFH is tested only when the
                                    ' statistic is not below BH.
                                    If stats(reportDelta, look - baseLook, sim) < StepTowards(looks(baseLook).BH.LoBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                        RightBndCnt = RightBndCnt + 1
                                    ElseIf stats(reportDelta, look - baseLook, sim) > StepTowards(looks(baseLook).BFH.HiBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                        WingBndCnt = WingBndCnt + 1
                                    End If
                                Next
                            Else
                                For sim = 1 To simulations
                                    ' Order matters here. BE is tested first, then BH, and
                                    ' only a simulation still running reaches the BFE/BFH
                                    ' tests. A statistic past both BE and BH therefore counts
                                    ' only for BE.
                                    If crossed(sim) = 0 Then
                                        If stats(reportDelta, look - baseLook, sim) > StepTowards(looks(baseLook).BE.HiBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                            ColBndCnt = ColBndCnt + 1
                                            crossed(sim) = 1
                                        End If
                                    End If
                                    If crossed(sim) = 0 Then
                                        If stats(reportDelta, look - baseLook, sim) < StepTowards(looks(baseLook).BH.LoBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                            RightBndCnt = RightBndCnt + 1
                                            crossed(sim) = 1
                                        End If
                                    End If
                                    ' Only simulations still unmarked after the BE and BH tests
                                    ' reach the BFE/BFH part. The four Binding branches differ in
                                    ' which crossings mark the simulation and which counters rise.
                                    If crossed(sim) = 0 Then
                                        ' When both Bindings are 0, a simulation stops only if
                                        ' it is past BFE and BFH at the same look, and then
                                        ' LeftBndCnt and WingBndCnt both rise.
                                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                            ' VB's And evaluates both comparisons, so StepTowards
                                            ' runs for both bounds even when the first test fails.
                                            ' Example: if StepTowards gives -2 for BFE and -3 for
                                            ' BFH, a statistic of -2.5 meets both and marks the
                                            ' simulation.
                                            If (stats(reportDelta, look - baseLook, sim) < StepTowards(looks(baseLook).BFE.LoBndZ(look), looks(baseLook).df(look), boundScale, stepMode)) And (stats(reportDelta, look - baseLook, sim) > StepTowards(looks(baseLook).BFH.HiBndZ(look), looks(baseLook).df(look), boundScale, stepMode)) Then
                                                LeftBndCnt = LeftBndCnt + 1
                                                WingBndCnt = WingBndCnt + 1
                                                crossed(sim) = 1
                                            End If
                                        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                            If (stats(reportDelta, look - baseLook, sim) < StepTowards(looks(baseLook).BFE.LoBndZ(look), looks(baseLook).df(look), boundScale, stepMode)) And (stats(reportDelta, look - baseLook, sim) > StepTowards(looks(baseLook).BFH.HiBndZ(look), looks(baseLook).df(look), boundScale, stepMode)) Then
                                                LeftBndCnt = LeftBndCnt + 1
                                                crossed(sim) = 1
                                            End If
                                            ' This test runs whether or not the simulation was
                                            ' just marked above. A simulation that stops here
                                            ' therefore also adds to WingBndCnt, as does any
                                            ' still-running statistic above BFH.
                                            If stats(reportDelta, look - baseLook, sim) > StepTowards(looks(baseLook).BFH.HiBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                                WingBndCnt = WingBndCnt + 1
                                            End If
                                        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                            If stats(reportDelta, look - baseLook, sim) < StepTowards(looks(baseLook).BFE.LoBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                                LeftBndCnt = LeftBndCnt + 1
                                            End If
                                            If (stats(reportDelta, look - baseLook, sim) < StepTowards(looks(baseLook).BFE.LoBndZ(look), looks(baseLook).df(look), boundScale, stepMode)) And (stats(reportDelta, look - baseLook, sim) > StepTowards(looks(baseLook).BFH.HiBndZ(look), looks(baseLook).df(look), boundScale, stepMode)) Then
                                                WingBndCnt = WingBndCnt + 1
                                                crossed(sim) = 1
                                            End If
                                        Else
                                            ' The Else also takes any Binding pair not matched
                                            ' above, including values other than 0 and 1. It
                                            ' counts each bound on its own and never marks the
                                            ' simulation.
                                            If stats(reportDelta, look - baseLook, sim) < StepTowards(looks(baseLook).BFE.LoBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                                LeftBndCnt = LeftBndCnt + 1
                                            End If
                                            If stats(reportDelta, look - baseLook, sim) > StepTowards(looks(baseLook).BFH.HiBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                                WingBndCnt = WingBndCnt + 1
                                            End If
                                        End If
                                    End If
                                Next
                            End If
                            ' Example: 10000 simulations with 200, 500, 30 and 60 in ColBndCnt,
                            ' LeftBndCnt, RightBndCnt and WingBndCnt give 0.02, 0.05, 0.003 and
                            ' 0.006.
                            ColBndProb(look) = (ColBndCnt / simulations)
                            LeftBndProb(look) = (LeftBndCnt / simulations)
                            RightBndProb(look) = (RightBndCnt / simulations)
                            WingBndProb(look) = (WingBndCnt / simulations)
                        End If
                        ' The probabilities go in columns 5, 7, 9 and 11, each next to its bound.
                        row(5) = FormatLookProbability(look, baseLook, ColBndProb(look), probFormat)
                        row(7) = FormatLookProbability(look, baseLook, LeftBndProb(look), probFormat)
                        row(9) = FormatLookProbability(look, baseLook, RightBndProb(look), probFormat)
                        row(11) = FormatLookProbability(look, baseLook, WingBndProb(look), probFormat)
                    Else
                        ' This mirrors the upper-side block: BE and BFH are tested with <, BFE
                        ' and BH with >, and the Binding rules are the same.
                        row(4) = NumberFormatter.FormatValue(StepTowards(DesignModel.FormatBound(looks(baseLook).BE.LoBndZ(look), boundScale), looks(baseLook).df(look), boundScale, stepMode), boundFormat)
                        row(6) = NumberFormatter.FormatValue(StepTowards(DesignModel.FormatBound(looks(baseLook).BFE.HiBndZ(look), boundScale), looks(baseLook).df(look), boundScale, stepMode), boundFormat)
                        row(8) = NumberFormatter.FormatValue(StepTowards(DesignModel.FormatBound(looks(baseLook).BH.HiBndZ(look), boundScale), looks(baseLook).df(look), boundScale, stepMode), boundFormat)
                        row(10) = NumberFormatter.FormatValue(StepTowards(DesignModel.FormatBound(looks(baseLook).BFH.LoBndZ(look), boundScale), looks(baseLook).df(look), boundScale, stepMode), boundFormat)
                        If look > baseLook Then
                            ColBndCnt = 0
                            LeftBndCnt = 0
                            RightBndCnt = 0
                            WingBndCnt = 0
                            If countMode = 1 Then
                                For sim = 1 To simulations
                                    If stats(reportDelta, look - baseLook, sim) < StepTowards(looks(baseLook).BE.LoBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                        ColBndCnt = ColBndCnt + 1
                                    ElseIf stats(reportDelta, look - baseLook, sim) > StepTowards(looks(baseLook).BFE.HiBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                        LeftBndCnt = LeftBndCnt + 1
                                    End If
                                    ' In this mode the BH/BFH pair is tested regardless of the
                                    ' BE/BFE result, as in the upper-side block.
                                    If stats(reportDelta, look - baseLook, sim) > StepTowards(looks(baseLook).BH.HiBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                        RightBndCnt = RightBndCnt + 1
                                    ElseIf stats(reportDelta, look - baseLook, sim) < StepTowards(looks(baseLook).BFH.LoBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                        WingBndCnt = WingBndCnt + 1
                                    End If
                                Next
                            Else
                                For sim = 1 To simulations
                                    If crossed(sim) = 0 Then
                                        If stats(reportDelta, look - baseLook, sim) < StepTowards(looks(baseLook).BE.LoBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                            ColBndCnt = ColBndCnt + 1
                                            crossed(sim) = 1
                                        End If
                                    End If
                                    If crossed(sim) = 0 Then
                                        If stats(reportDelta, look - baseLook, sim) > StepTowards(looks(baseLook).BH.HiBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                            RightBndCnt = RightBndCnt + 1
                                            crossed(sim) = 1
                                        End If
                                    End If
                                    ' On this side the joint stop needs the statistic above BFE
                                    ' and below BFH at the same look.
                                    If crossed(sim) = 0 Then
                                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                            ' Example: if StepTowards gives 2 for BFE and 3 for
                                            ' BFH, a statistic of 2.5 meets both and marks the
                                            ' simulation.
                                            If (stats(reportDelta, look - baseLook, sim) > StepTowards(looks(baseLook).BFE.HiBndZ(look), looks(baseLook).df(look), boundScale, stepMode)) And (stats(reportDelta, look - baseLook, sim) < StepTowards(looks(baseLook).BFH.LoBndZ(look), looks(baseLook).df(look), boundScale, stepMode)) Then
                                                LeftBndCnt = LeftBndCnt + 1
                                                WingBndCnt = WingBndCnt + 1
                                                crossed(sim) = 1
                                            End If
                                        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                            If (stats(reportDelta, look - baseLook, sim) > StepTowards(looks(baseLook).BFE.HiBndZ(look), looks(baseLook).df(look), boundScale, stepMode)) And (stats(reportDelta, look - baseLook, sim) < StepTowards(looks(baseLook).BFH.LoBndZ(look), looks(baseLook).df(look), boundScale, stepMode)) Then
                                                LeftBndCnt = LeftBndCnt + 1
                                                crossed(sim) = 1
                                            End If
                                            ' WingBndCnt here counts every still-running statistic
                                            ' below BFH, including one that just stopped the
                                            ' simulation through the joint test.
                                            If stats(reportDelta, look - baseLook, sim) < StepTowards(looks(baseLook).BFH.LoBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                                WingBndCnt = WingBndCnt + 1
                                            End If
                                        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                            If stats(reportDelta, look - baseLook, sim) > StepTowards(looks(baseLook).BFE.HiBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                                LeftBndCnt = LeftBndCnt + 1
                                            End If
                                            ' Here the joint stop adds to WingBndCnt only, while
                                            ' LeftBndCnt already counted the BFE crossing on its
                                            ' own.
                                            If (stats(reportDelta, look - baseLook, sim) > StepTowards(looks(baseLook).BFE.HiBndZ(look), looks(baseLook).df(look), boundScale, stepMode)) And (stats(reportDelta, look - baseLook, sim) < StepTowards(looks(baseLook).BFH.LoBndZ(look), looks(baseLook).df(look), boundScale, stepMode)) Then
                                                WingBndCnt = WingBndCnt + 1
                                                crossed(sim) = 1
                                            End If
                                        Else
                                            ' Any other Binding pair counts each bound on its own
                                            ' and never marks the simulation.
                                            If stats(reportDelta, look - baseLook, sim) > StepTowards(looks(baseLook).BFE.HiBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                                LeftBndCnt = LeftBndCnt + 1
                                            End If
                                            If stats(reportDelta, look - baseLook, sim) < StepTowards(looks(baseLook).BFH.LoBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                                WingBndCnt = WingBndCnt + 1
                                            End If
                                        End If
                                    End If
                                Next
                            End If
                            ColBndProb(look) = (ColBndCnt / simulations)
                            LeftBndProb(look) = (LeftBndCnt / simulations)
                            RightBndProb(look) = (RightBndCnt / simulations)
                            WingBndProb(look) = (WingBndCnt / simulations)
                        End If
                        row(5) = FormatLookProbability(look, baseLook, ColBndProb(look), probFormat)
                        row(7) = FormatLookProbability(look, baseLook, LeftBndProb(look), probFormat)
                        row(9) = FormatLookProbability(look, baseLook, RightBndProb(look), probFormat)
                        row(11) = FormatLookProbability(look, baseLook, WingBndProb(look), probFormat)
                    End If
                    ' BE and BH always add to the expected sizes. BFE's probability is added
                    ' when BFE.Binding is 0, and BFH's when BFE is 1 and BFH is 0. Under both
                    ' 0, LeftBndCnt and WingBndCnt rise together, so adding only LeftBndProb
                    ' counts each stop once.
                    If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                        expectedN1 = (expectedN1 + (looks(baseLook).N1(look) * ColBndProb(look)))
                        expectedN2 = (expectedN2 + (looks(baseLook).N2(look) * ColBndProb(look)))
                        expectedN1 = (expectedN1 + (looks(baseLook).N1(look) * LeftBndProb(look)))
                        expectedN2 = (expectedN2 + (looks(baseLook).N2(look) * LeftBndProb(look)))
                        expectedN1 = (expectedN1 + (looks(baseLook).N1(look) * RightBndProb(look)))
                        expectedN2 = (expectedN2 + (looks(baseLook).N2(look) * RightBndProb(look)))
                    ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                        expectedN1 = (expectedN1 + (looks(baseLook).N1(look) * ColBndProb(look)))
                        expectedN2 = (expectedN2 + (looks(baseLook).N2(look) * ColBndProb(look)))
                        expectedN1 = (expectedN1 + (looks(baseLook).N1(look) * LeftBndProb(look)))
                        expectedN2 = (expectedN2 + (looks(baseLook).N2(look) * LeftBndProb(look)))
                        expectedN1 = (expectedN1 + (looks(baseLook).N1(look) * RightBndProb(look)))
                        expectedN2 = (expectedN2 + (looks(baseLook).N2(look) * RightBndProb(look)))
                    ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                        expectedN1 = (expectedN1 + (looks(baseLook).N1(look) * ColBndProb(look)))
                        expectedN2 = (expectedN2 + (looks(baseLook).N2(look) * ColBndProb(look)))
                        expectedN1 = (expectedN1 + (looks(baseLook).N1(look) * WingBndProb(look)))
                        expectedN2 = (expectedN2 + (looks(baseLook).N2(look) * WingBndProb(look)))
                        expectedN1 = (expectedN1 + (looks(baseLook).N1(look) * RightBndProb(look)))
                        expectedN2 = (expectedN2 + (looks(baseLook).N2(look) * RightBndProb(look)))
                    Else
                        ' In this last branch no BFE or BFH crossing stops a simulation, so only
                        ' BE and BH weight the sizes.
                        expectedN1 = (expectedN1 + (looks(baseLook).N1(look) * ColBndProb(look)))
                        expectedN2 = (expectedN2 + (looks(baseLook).N2(look) * ColBndProb(look)))
                        expectedN1 = (expectedN1 + (looks(baseLook).N1(look) * RightBndProb(look)))
                        expectedN2 = (expectedN2 + (looks(baseLook).N2(look) * RightBndProb(look)))
                    End If
                    ' cumProb takes only the BE and BH probabilities. The 1 - cumProb
                    ' remainder for simulations that never stop is added only in the last
                    ' Binding branch; the other three branches leave it out.
                    cumProb = (cumProb + (ColBndProb(look) + RightBndProb(look)))
                    If look = totalLooks Then
                        ' finalProb is the final look's BE plus BH probability; BFE and BFH
                        ' probabilities never enter it.
                        finalProb = (ColBndProb(look) + RightBndProb(look))
                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then

                        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then

                        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then

                        Else
                            ' Example: cumProb 0.35 and final N1 = 120 add 120 x 0.65 = 78 to
                            ' expectedN1.
                            expectedN1 = (expectedN1 + (looks(baseLook).N1(totalLooks) * (1.0# - cumProb)))
                            expectedN2 = (expectedN2 + (looks(baseLook).N2(totalLooks) * (1.0# - cumProb)))
                        End If
                    End If

                ' Design 7 repeats design 4's counting and totals.
                Case 7
                    ' Like design 4, design 7 does not force AlternativeHypo; it reads the stored
                    ' value.
                    If looks(0).AlternativeHypo = 2 Then
                        ' The column layout matches design 4: efficacy in 4 and 5, BFE in 6 and 7.
                        row(4) = NumberFormatter.FormatValue(StepTowards(DesignModel.FormatBound(looks(baseLook).BE.HiBndZ(look), boundScale), looks(baseLook).df(look), boundScale, stepMode), boundFormat)
                        row(6) = NumberFormatter.FormatValue(StepTowards(DesignModel.FormatBound(looks(baseLook).BFE.LoBndZ(look), boundScale), looks(baseLook).df(look), boundScale, stepMode), boundFormat)
                        If look > baseLook Then
                            ColBndCnt = 0
                            LeftBndCnt = 0
                            If countMode = 1 Then
                                For sim = 1 To simulations
                                    If stats(reportDelta, look - baseLook, sim) > StepTowards(looks(baseLook).BE.HiBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                        ColBndCnt = ColBndCnt + 1
                                    ElseIf stats(reportDelta, look - baseLook, sim) < StepTowards(looks(baseLook).BFE.LoBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                        LeftBndCnt = LeftBndCnt + 1
                                    End If
                                Next
                            Else
                                For sim = 1 To simulations
                                    If crossed(sim) = 0 Then
                                        If stats(reportDelta, look - baseLook, sim) > StepTowards(looks(baseLook).BE.HiBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                            ColBndCnt = ColBndCnt + 1
                                            crossed(sim) = 1
                                        End If
                                    End If
                                    ' Under Binding 0 a BFE crossing marks the simulation, so it
                                    ' is excluded from later efficacy and BFE counts, as in design
                                    ' 4.
                                    If looks(0).BFE.Binding = 0 Then
                                        If crossed(sim) = 0 Then
                                            If stats(reportDelta, look - baseLook, sim) < StepTowards(looks(baseLook).BFE.LoBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                                LeftBndCnt = LeftBndCnt + 1
                                                crossed(sim) = 1
                                            End If
                                        End If
                                    ElseIf stats(reportDelta, look - baseLook, sim) < StepTowards(looks(baseLook).BFE.LoBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                        LeftBndCnt = LeftBndCnt + 1
                                    End If
                                Next
                            End If
                            ColBndProb(look) = (ColBndCnt / simulations)
                            LeftBndProb(look) = (LeftBndCnt / simulations)
                        End If
                        row(5) = FormatLookProbability(look, baseLook, ColBndProb(look), probFormat)
                        row(7) = FormatLookProbability(look, baseLook, LeftBndProb(look), probFormat)
                    Else
                        ' The lower-side columns use BE.LoBndZ and BFE.HiBndZ, as in design 4.
                        row(4) = NumberFormatter.FormatValue(StepTowards(DesignModel.FormatBound(looks(baseLook).BE.LoBndZ(look), boundScale), looks(baseLook).df(look), boundScale, stepMode), boundFormat)
                        row(6) = NumberFormatter.FormatValue(StepTowards(DesignModel.FormatBound(looks(baseLook).BFE.HiBndZ(look), boundScale), looks(baseLook).df(look), boundScale, stepMode), boundFormat)
                        If look > baseLook Then
                            ColBndCnt = 0
                            LeftBndCnt = 0
                            If countMode = 1 Then
                                For sim = 1 To simulations
                                    If stats(reportDelta, look - baseLook, sim) < StepTowards(looks(baseLook).BE.LoBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                        ColBndCnt = ColBndCnt + 1
                                    ElseIf stats(reportDelta, look - baseLook, sim) > StepTowards(looks(baseLook).BFE.HiBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                        LeftBndCnt = LeftBndCnt + 1
                                    End If
                                Next
                            Else
                                For sim = 1 To simulations
                                    If crossed(sim) = 0 Then
                                        If stats(reportDelta, look - baseLook, sim) < StepTowards(looks(baseLook).BE.LoBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                            ColBndCnt = ColBndCnt + 1
                                            crossed(sim) = 1
                                        End If
                                    End If
                                    If looks(0).BFE.Binding = 0 Then
                                        If crossed(sim) = 0 Then
                                            If stats(reportDelta, look - baseLook, sim) > StepTowards(looks(baseLook).BFE.HiBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                                LeftBndCnt = LeftBndCnt + 1
                                                crossed(sim) = 1
                                            End If
                                        End If
                                    ElseIf stats(reportDelta, look - baseLook, sim) > StepTowards(looks(baseLook).BFE.HiBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                        LeftBndCnt = LeftBndCnt + 1
                                    End If
                                Next
                            End If
                            ColBndProb(look) = (ColBndCnt / simulations)
                            LeftBndProb(look) = (LeftBndCnt / simulations)
                        End If
                        row(5) = FormatLookProbability(look, baseLook, ColBndProb(look), probFormat)
                        row(7) = FormatLookProbability(look, baseLook, LeftBndProb(look), probFormat)
                    End If
                    ' The expected-size rules copy design 4's: BFE stops weigh in only when
                    ' Binding is 0.
                    If looks(0).BFE.Binding = 0 Then
                        expectedN1 = (expectedN1 + (looks(baseLook).N1(look) * (ColBndProb(look) + LeftBndProb(look))))
                        expectedN2 = (expectedN2 + (looks(baseLook).N2(look) * (ColBndProb(look) + LeftBndProb(look))))
                    Else
                        expectedN1 = (expectedN1 + (looks(baseLook).N1(look) * ColBndProb(look)))
                        expectedN2 = (expectedN2 + (looks(baseLook).N2(look) * ColBndProb(look)))
                    End If
                    cumProb = (cumProb + ColBndProb(look))
                    If look = totalLooks Then
                        finalProb = ColBndProb(look)
                        If looks(0).BFE.Binding <> 0 Then
                            expectedN1 = (expectedN1 + (looks(baseLook).N1(totalLooks) * (1.0# - cumProb)))
                            expectedN2 = (expectedN2 + (looks(baseLook).N2(totalLooks) * (1.0# - cumProb)))
                        End If
                    End If

                Case 8, 9
                    ' Designs 8 and 9 repeat designs 5 and 6, with design 8 forcing
                    ' AlternativeHypo 2 into looks(0).
                    If looks(0).GSDesign = 8 Then
                        looks(0).AlternativeHypo = 2
                    End If
                    ' After the assignment above, design 8 always takes this upper-side branch.
                    ' Design 9 follows the stored AlternativeHypo.
                    If looks(0).AlternativeHypo = 2 Then
                        ' Columns 4 to 11 carry BE, BFE, BH and BFH with their probabilities, as
                        ' in designs 5 and 6.
                        row(4) = NumberFormatter.FormatValue(StepTowards(DesignModel.FormatBound(looks(baseLook).BE.HiBndZ(look), boundScale), looks(baseLook).df(look), boundScale, stepMode), boundFormat)
                        row(6) = NumberFormatter.FormatValue(StepTowards(DesignModel.FormatBound(looks(baseLook).BFE.LoBndZ(look), boundScale), looks(baseLook).df(look), boundScale, stepMode), boundFormat)
                        row(8) = NumberFormatter.FormatValue(StepTowards(DesignModel.FormatBound(looks(baseLook).BH.LoBndZ(look), boundScale), looks(baseLook).df(look), boundScale, stepMode), boundFormat)
                        row(10) = NumberFormatter.FormatValue(StepTowards(DesignModel.FormatBound(looks(baseLook).BFH.HiBndZ(look), boundScale), looks(baseLook).df(look), boundScale, stepMode), boundFormat)
                        If look > baseLook Then
                            ColBndCnt = 0
                            LeftBndCnt = 0
                            RightBndCnt = 0
                            WingBndCnt = 0
                            ' countMode 1 tests the two bound pairs independently, as in designs 5
                            ' and 6.
                            If countMode = 1 Then
                                For sim = 1 To simulations
                                    If stats(reportDelta, look - baseLook, sim) > StepTowards(looks(baseLook).BE.HiBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                        ColBndCnt = ColBndCnt + 1
                                    ElseIf stats(reportDelta, look - baseLook, sim) < StepTowards(looks(baseLook).BFE.LoBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                        LeftBndCnt = LeftBndCnt + 1
                                    End If
                                    If stats(reportDelta, look - baseLook, sim) < StepTowards(looks(baseLook).BH.LoBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                        RightBndCnt = RightBndCnt + 1
                                    ElseIf stats(reportDelta, look - baseLook, sim) > StepTowards(looks(baseLook).BFH.HiBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                        WingBndCnt = WingBndCnt + 1
                                    End If
                                Next
                            Else
                                For sim = 1 To simulations
                                    If crossed(sim) = 0 Then
                                        If stats(reportDelta, look - baseLook, sim) > StepTowards(looks(baseLook).BE.HiBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                            ColBndCnt = ColBndCnt + 1
                                            crossed(sim) = 1
                                        End If
                                    End If
                                    If crossed(sim) = 0 Then
                                        If stats(reportDelta, look - baseLook, sim) < StepTowards(looks(baseLook).BH.LoBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                            RightBndCnt = RightBndCnt + 1
                                            crossed(sim) = 1
                                        End If
                                    End If
                                    ' The Binding branches below follow the same stop and count
                                    ' rules as designs 5 and 6.
                                    If crossed(sim) = 0 Then
                                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                            ' Both comparisons run because And does not
                                            ' short-circuit. The simulation is marked only when
                                            ' the statistic is below BFE and above BFH at once.
                                            If (stats(reportDelta, look - baseLook, sim) < StepTowards(looks(baseLook).BFE.LoBndZ(look), looks(baseLook).df(look), boundScale, stepMode)) And (stats(reportDelta, look - baseLook, sim) > StepTowards(looks(baseLook).BFH.HiBndZ(look), looks(baseLook).df(look), boundScale, stepMode)) Then
                                                LeftBndCnt = LeftBndCnt + 1
                                                WingBndCnt = WingBndCnt + 1
                                                crossed(sim) = 1
                                            End If
                                        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                            If (stats(reportDelta, look - baseLook, sim) < StepTowards(looks(baseLook).BFE.LoBndZ(look), looks(baseLook).df(look), boundScale, stepMode)) And (stats(reportDelta, look - baseLook, sim) > StepTowards(looks(baseLook).BFH.HiBndZ(look), looks(baseLook).df(look), boundScale, stepMode)) Then
                                                LeftBndCnt = LeftBndCnt + 1
                                                crossed(sim) = 1
                                            End If
                                            ' This counts every still-running statistic above BFH,
                                            ' including one that was just marked by the joint
                                            ' test.
                                            If stats(reportDelta, look - baseLook, sim) > StepTowards(looks(baseLook).BFH.HiBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                                WingBndCnt = WingBndCnt + 1
                                            End If
                                        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                            If stats(reportDelta, look - baseLook, sim) < StepTowards(looks(baseLook).BFE.LoBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                                LeftBndCnt = LeftBndCnt + 1
                                            End If
                                            If (stats(reportDelta, look - baseLook, sim) < StepTowards(looks(baseLook).BFE.LoBndZ(look), looks(baseLook).df(look), boundScale, stepMode)) And (stats(reportDelta, look - baseLook, sim) > StepTowards(looks(baseLook).BFH.HiBndZ(look), looks(baseLook).df(look), boundScale, stepMode)) Then
                                                WingBndCnt = WingBndCnt + 1
                                                crossed(sim) = 1
                                            End If
                                        Else
                                            ' Any Binding pair not matched above counts BFE and
                                            ' BFH separately and leaves the simulation unmarked.
                                            If stats(reportDelta, look - baseLook, sim) < StepTowards(looks(baseLook).BFE.LoBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                                LeftBndCnt = LeftBndCnt + 1
                                            End If
                                            If stats(reportDelta, look - baseLook, sim) > StepTowards(looks(baseLook).BFH.HiBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                                WingBndCnt = WingBndCnt + 1
                                            End If
                                        End If
                                    End If
                                Next
                            End If
                            ColBndProb(look) = (ColBndCnt / simulations)
                            LeftBndProb(look) = (LeftBndCnt / simulations)
                            RightBndProb(look) = (RightBndCnt / simulations)
                            WingBndProb(look) = (WingBndCnt / simulations)
                        End If
                        row(5) = FormatLookProbability(look, baseLook, ColBndProb(look), probFormat)
                        row(7) = FormatLookProbability(look, baseLook, LeftBndProb(look), probFormat)
                        row(9) = FormatLookProbability(look, baseLook, RightBndProb(look), probFormat)
                        row(11) = FormatLookProbability(look, baseLook, WingBndProb(look), probFormat)
                    Else
                        ' The lower-side columns show BE.LoBndZ, BFE.HiBndZ, BH.HiBndZ and
                        ' BFH.LoBndZ, as in designs 5 and 6.
                        row(4) = NumberFormatter.FormatValue(StepTowards(DesignModel.FormatBound(looks(baseLook).BE.LoBndZ(look), boundScale), looks(baseLook).df(look), boundScale, stepMode), boundFormat)
                        row(6) = NumberFormatter.FormatValue(StepTowards(DesignModel.FormatBound(looks(baseLook).BFE.HiBndZ(look), boundScale), looks(baseLook).df(look), boundScale, stepMode), boundFormat)
                        row(8) = NumberFormatter.FormatValue(StepTowards(DesignModel.FormatBound(looks(baseLook).BH.HiBndZ(look), boundScale), looks(baseLook).df(look), boundScale, stepMode), boundFormat)
                        row(10) = NumberFormatter.FormatValue(StepTowards(DesignModel.FormatBound(looks(baseLook).BFH.LoBndZ(look), boundScale), looks(baseLook).df(look), boundScale, stepMode), boundFormat)
                        If look > baseLook Then
                            ColBndCnt = 0
                            LeftBndCnt = 0
                            RightBndCnt = 0
                            WingBndCnt = 0
                            If countMode = 1 Then
                                For sim = 1 To simulations
                                    If stats(reportDelta, look - baseLook, sim) < StepTowards(looks(baseLook).BE.LoBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                        ColBndCnt = ColBndCnt + 1
                                    ElseIf stats(reportDelta, look - baseLook, sim) > StepTowards(looks(baseLook).BFE.HiBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                        LeftBndCnt = LeftBndCnt + 1
                                    End If
                                    If stats(reportDelta, look - baseLook, sim) > StepTowards(looks(baseLook).BH.HiBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                        RightBndCnt = RightBndCnt + 1
                                    ElseIf stats(reportDelta, look - baseLook, sim) < StepTowards(looks(baseLook).BFH.LoBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                        WingBndCnt = WingBndCnt + 1
                                    End If
                                Next
                            Else
                                For sim = 1 To simulations
                                    If crossed(sim) = 0 Then
                                        If stats(reportDelta, look - baseLook, sim) < StepTowards(looks(baseLook).BE.LoBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                            ColBndCnt = ColBndCnt + 1
                                            crossed(sim) = 1
                                        End If
                                    End If
                                    If crossed(sim) = 0 Then
                                        If stats(reportDelta, look - baseLook, sim) > StepTowards(looks(baseLook).BH.HiBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                            RightBndCnt = RightBndCnt + 1
                                            crossed(sim) = 1
                                        End If
                                    End If
                                    If crossed(sim) = 0 Then
                                        ' On the lower side the joint stop needs the statistic
                                        ' above BFE and below BFH at the same look.
                                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                            If (stats(reportDelta, look - baseLook, sim) > StepTowards(looks(baseLook).BFE.HiBndZ(look), looks(baseLook).df(look), boundScale, stepMode)) And (stats(reportDelta, look - baseLook, sim) < StepTowards(looks(baseLook).BFH.LoBndZ(look), looks(baseLook).df(look), boundScale, stepMode)) Then
                                                LeftBndCnt = LeftBndCnt + 1
                                                WingBndCnt = WingBndCnt + 1
                                                crossed(sim) = 1
                                            End If
                                        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                            If (stats(reportDelta, look - baseLook, sim) > StepTowards(looks(baseLook).BFE.HiBndZ(look), looks(baseLook).df(look), boundScale, stepMode)) And (stats(reportDelta, look - baseLook, sim) < StepTowards(looks(baseLook).BFH.LoBndZ(look), looks(baseLook).df(look), boundScale, stepMode)) Then
                                                LeftBndCnt = LeftBndCnt + 1
                                                crossed(sim) = 1
                                            End If
                                            ' WingBndCnt counts every still-running statistic
                                            ' below BFH here, whether or not the joint test just
                                            ' marked it.
                                            If stats(reportDelta, look - baseLook, sim) < StepTowards(looks(baseLook).BFH.LoBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                                WingBndCnt = WingBndCnt + 1
                                            End If
                                        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                            If stats(reportDelta, look - baseLook, sim) > StepTowards(looks(baseLook).BFE.HiBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                                LeftBndCnt = LeftBndCnt + 1
                                            End If
                                            If (stats(reportDelta, look - baseLook, sim) > StepTowards(looks(baseLook).BFE.HiBndZ(look), looks(baseLook).df(look), boundScale, stepMode)) And (stats(reportDelta, look - baseLook, sim) < StepTowards(looks(baseLook).BFH.LoBndZ(look), looks(baseLook).df(look), boundScale, stepMode)) Then
                                                WingBndCnt = WingBndCnt + 1
                                                crossed(sim) = 1
                                            End If
                                        Else
                                            If stats(reportDelta, look - baseLook, sim) > StepTowards(looks(baseLook).BFE.HiBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                                LeftBndCnt = LeftBndCnt + 1
                                            End If
                                            If stats(reportDelta, look - baseLook, sim) < StepTowards(looks(baseLook).BFH.LoBndZ(look), looks(baseLook).df(look), boundScale, stepMode) Then
                                                WingBndCnt = WingBndCnt + 1
                                            End If
                                        End If
                                    End If
                                Next
                            End If
                            ColBndProb(look) = (ColBndCnt / simulations)
                            LeftBndProb(look) = (LeftBndCnt / simulations)
                            RightBndProb(look) = (RightBndCnt / simulations)
                            WingBndProb(look) = (WingBndCnt / simulations)
                        End If
                        row(5) = FormatLookProbability(look, baseLook, ColBndProb(look), probFormat)
                        row(7) = FormatLookProbability(look, baseLook, LeftBndProb(look), probFormat)
                        row(9) = FormatLookProbability(look, baseLook, RightBndProb(look), probFormat)
                        row(11) = FormatLookProbability(look, baseLook, WingBndProb(look), probFormat)
                    End If
                    ' Expected sizes follow the same four Binding branches as designs 5 and 6.
                    ' LeftBndProb is added when BFE Binding is 0, WingBndProb when BFE is 1 and
                    ' BFH is 0, and neither otherwise.
                    If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                        expectedN1 = (expectedN1 + (looks(baseLook).N1(look) * ColBndProb(look)))
                        expectedN2 = (expectedN2 + (looks(baseLook).N2(look) * ColBndProb(look)))
                        expectedN1 = (expectedN1 + (looks(baseLook).N1(look) * LeftBndProb(look)))
                        expectedN2 = (expectedN2 + (looks(baseLook).N2(look) * LeftBndProb(look)))
                        expectedN1 = (expectedN1 + (looks(baseLook).N1(look) * RightBndProb(look)))
                        expectedN2 = (expectedN2 + (looks(baseLook).N2(look) * RightBndProb(look)))
                    ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                        expectedN1 = (expectedN1 + (looks(baseLook).N1(look) * ColBndProb(look)))
                        expectedN2 = (expectedN2 + (looks(baseLook).N2(look) * ColBndProb(look)))
                        expectedN1 = (expectedN1 + (looks(baseLook).N1(look) * LeftBndProb(look)))
                        expectedN2 = (expectedN2 + (looks(baseLook).N2(look) * LeftBndProb(look)))
                        expectedN1 = (expectedN1 + (looks(baseLook).N1(look) * RightBndProb(look)))
                        expectedN2 = (expectedN2 + (looks(baseLook).N2(look) * RightBndProb(look)))
                    ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                        expectedN1 = (expectedN1 + (looks(baseLook).N1(look) * ColBndProb(look)))
                        expectedN2 = (expectedN2 + (looks(baseLook).N2(look) * ColBndProb(look)))
                        expectedN1 = (expectedN1 + (looks(baseLook).N1(look) * WingBndProb(look)))
                        expectedN2 = (expectedN2 + (looks(baseLook).N2(look) * WingBndProb(look)))
                        expectedN1 = (expectedN1 + (looks(baseLook).N1(look) * RightBndProb(look)))
                        expectedN2 = (expectedN2 + (looks(baseLook).N2(look) * RightBndProb(look)))
                    Else
                        expectedN1 = (expectedN1 + (looks(baseLook).N1(look) * ColBndProb(look)))
                        expectedN2 = (expectedN2 + (looks(baseLook).N2(look) * ColBndProb(look)))
                        expectedN1 = (expectedN1 + (looks(baseLook).N1(look) * RightBndProb(look)))
                        expectedN2 = (expectedN2 + (looks(baseLook).N2(look) * RightBndProb(look)))
                    End If
                    ' cumProb again takes only the BE and BH probabilities.
                    cumProb = (cumProb + (ColBndProb(look) + RightBndProb(look)))
                    If look = totalLooks Then
                        ' finalProb is the final look's BE plus BH probability, as in designs 5
                        ' and 6.
                        finalProb = (ColBndProb(look) + RightBndProb(look))
                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then

                        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then

                        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then

                        Else
                            ' Only this last Binding branch adds the never-stopped remainder,
                            ' weighted by the final look's N1 and N2.
                            expectedN1 = (expectedN1 + (looks(baseLook).N1(totalLooks) * (1.0# - cumProb)))
                            expectedN2 = (expectedN2 + (looks(baseLook).N2(totalLooks) * (1.0# - cumProb)))
                        End If
                    End If
            End Select

            ' All 21 columns are copied, so row must keep its 0 to 20 size.
            For col = 0 To 20
                ' Cells the design left unset are copied as Nothing, so reportRows keeps Nothing
                ' in those positions.
                reportRows(look, col) = row(col)
            Next
        Next
    End Sub

End Module
