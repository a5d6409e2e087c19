' Computes error rates, critical event counts, test durations, sample sizes and means for
' comparing a null mean lifetime with an alternative one. It uses three models: gamma quantiles on
' accumulated time, binomial counts with event probability 1 − exp(−time/mean), or Poisson counts
' with expectation sampleSize·totalTime/mean. Every routine reads inputs and writes results
' through the same ByRef parameters. solveFor picks the unknown, hypothesisType picks one tail (1
' or 2) or both, and modelType picks between the two count models. A search or conversion that
' fails writes -1.7E+308 into its outputs. Root-finding cases pack their state into a 1-based
' Double array for BrentSolver.BrentRootWithContext and copy the solver-updated slots back
' afterwards.
Imports Pass2023

''' <summary>
''' Keeps no fields, so each call depends only on its arguments and, in the search routines, on
''' Globals.MaxSampleSize as the upper limit of every sample-size scan.
''' </summary>
Friend Module PanelLikelihood
    ''' <summary>
    ''' Evaluates the achieved alpha and beta for a fully specified design and fills in whichever of
    ''' totalTime or sampleSize is unknown. The solveFor 0 and 1 branches treat lowerCount as the
    ''' fixed number of events and use continuous gamma quantiles. Other solveFor values use either
    ''' SolveParameterEstimate bounds or discrete critical counts, whose achieved alpha can fall
    ''' below the requested one.
    ''' </summary>
    Public Sub EvaluateIntervalCase(ByRef meanNull As Double, ByRef meanAlt As Double, ByRef totalTime As Double, ByRef alpha As Double, ByRef actualAlpha As Double, ByRef actualBeta As Double, ByRef sampleSize As Double, ByRef lowerCount As Double, ByRef upperCount As Double, ByRef lowerBound As Double, ByRef upperBound As Double, ByRef hypothesisType As Integer, ByRef modelType As Integer, ByRef solveFor As Integer, ByRef meanChoice As Integer, ByRef form As PanelFrm)
        Dim lowerNull As Double, upperNull As Double, lowerAlt As Double, upperAlt As Double, ratio As Double, expectedNull As Double, expectedAlt As Double, eventProbNull As Double, eventProbAlt As Double, harmonicSum As Double, selectedMean As Double
        Dim quantile As Double, prob As Double, count As Double
        ' selectedMean is the mean used to convert between event count and time; meanChoice 0
        ' picks the null mean and any other value picks the alternative.
        If meanChoice = 0 Then selectedMean = meanNull Else selectedMean = meanAlt
        Select Case solveFor
            ' solveFor 0 asks for totalTime and 1 for sampleSize; in both, lowerCount is fixed as
            ' the number of events at which the test ends.
            Case Is = 0, 1
                Select Case hypothesisType
                    Case Is = 1
                        ' hypothesisType 1 rejects beyond the null's 1 − alpha point. So beta is
                        ' the probability, under the alternative mean, of falling at or below that
                        ' critical value.
                        prob = 1 - alpha
                        quantile = CDbl(DistributionFunctions.GammaQuantileScaled(prob, lowerCount, meanNull))
                        actualBeta = DistributionFunctions.ScaledGammaCdf(quantile, lowerCount, meanAlt)
                    Case Is = 2
                        ' hypothesisType 2 takes the null's alpha point and rejects below it, so
                        ' beta is the alternative's probability above it. Any other hypothesisType
                        ' leaves actualBeta as it was passed in.
                        quantile = CDbl(DistributionFunctions.GammaQuantileScaled(alpha, lowerCount, meanNull))
                        actualBeta = 1 - DistributionFunctions.ScaledGammaCdf(quantile, lowerCount, meanAlt)
                End Select
                ' The gamma critical value is continuous, so the achieved alpha is reported as
                ' exactly the requested one.
                actualAlpha = alpha
                If modelType = 0 Then
                    If solveFor = 0 Then
                        ' Sums 1/n + 1/(n−1) + … over lowerCount terms. With sampleSize 10,
                        ' lowerCount 3 and mean 100, that is 0.1 + 0.1111 + 0.125 = 0.3361, giving
                        ' totalTime 33.61. This is the expected time of the lowerCount-th failure
                        ' among sampleSize exponential units that are not replaced.
                        harmonicSum = 0
                        ' lowerCount must not exceed sampleSize: at count = sampleSize + 1 the
                        ' denominator reaches zero.
                        For count = 1 To lowerCount
                            harmonicSum += 1 / (sampleSize - count + 1)
                        Next
                        totalTime = selectedMean * harmonicSum
                    Else
                        ' Approximately inverts the time relation for sampleSize. With totalTime
                        ' 50 and mean 100, ratio is 0.5 and exp gives 1.6487. For lowerCount 3 the
                        ' formula gives |(1.6487·(−2.5) − 0.5)/(1 − 1.6487)| = 4.6218/0.6487 ≈
                        ' 7.12. The result is left fractional and is not rounded here.
                        ratio = totalTime / selectedMean
                        ' Below 200 the exponential stays finite. As the ratio grows the formula
                        ' tends to lowerCount − 0.5, so for large ratios sampleSize is simply set
                        ' to lowerCount.
                        If ratio < 200 Then
                            ratio = Math.Exp(ratio)
                            sampleSize = Math.Abs((ratio * (0.5 - lowerCount) - 0.5) / (1 - ratio))
                        Else
                            sampleSize = lowerCount
                        End If
                    End If
                Else
                    ' For modelType other than 0, time and count scale linearly: totalTime =
                    ' mean·lowerCount/sampleSize, e.g. 100·3/10 = 30. The inverse divides by
                    ' totalTime to get sampleSize.
                    If solveFor = 0 Then
                        totalTime = selectedMean * lowerCount / sampleSize
                    Else
                        sampleSize = selectedMean * lowerCount / totalTime
                    End If
                End If
            ' Every solveFor other than 0 and 1 lands here. With modelType 0, only solveFor 2 uses
            ' SolveParameterEstimate; all other values use the binomial count model.
            Case Else
                If modelType = 0 Then
                    If solveFor = 2 Then
                        ' The bound-based test is built at exactly alpha, so alpha is reported
                        ' unchanged and only beta is derived.
                        actualAlpha = alpha
                        Select Case hypothesisType
                            Case Is = 1
                                ' The bound comes from the null mean at probability 1 − alpha for
                                ' this sampleSize and totalTime. A non-positive bound is treated
                                ' as no usable value, so actualBeta gets the -1.7E+308 marker
                                ' instead of being evaluated.
                                lowerBound = DistributionFunctions.SolveParameterEstimate(1, 1 - alpha, sampleSize, meanNull, totalTime, form)
                                If lowerBound > 0 Then
                                    actualBeta = DistributionFunctions.SelectCumulative(1, lowerBound, sampleSize, meanAlt, totalTime)
                                Else
                                    actualBeta = -1.7E+308
                                End If
                            Case Is = 2
                                ' hypothesisType 2 takes the null bound at alpha and reports beta
                                ' as the alternative's complement of SelectCumulative at that
                                ' bound.
                                lowerBound = DistributionFunctions.SolveParameterEstimate(1, alpha, sampleSize, meanNull, totalTime, form)
                                If lowerBound > 0 Then
                                    actualBeta = 1 - DistributionFunctions.SelectCumulative(1, lowerBound, sampleSize, meanAlt, totalTime)
                                Else
                                    actualBeta = -1.7E+308
                                End If
                            Case Else
                                ' Two-sided case: bounds at alpha/2 and 1 − alpha/2 under the
                                ' null, and beta is the alternative's SelectCumulative mass
                                ' between them. The upper bound is computed only when the lower
                                ' one is positive, so upperBound keeps its incoming value if the
                                ' lower one fails.
                                lowerBound = DistributionFunctions.SolveParameterEstimate(1, alpha / 2, sampleSize, meanNull, totalTime, form)
                                If lowerBound > 0 Then
                                    lowerAlt = DistributionFunctions.SelectCumulative(1, lowerBound, sampleSize, meanAlt, totalTime)
                                    upperBound = DistributionFunctions.SolveParameterEstimate(1, 1 - alpha / 2, sampleSize, meanNull, totalTime, form)
                                    If upperBound > 0 Then
                                        upperAlt = DistributionFunctions.SelectCumulative(1, upperBound, sampleSize, meanAlt, totalTime)
                                        actualBeta = upperAlt - lowerAlt
                                    Else
                                        actualBeta = -1.7E+308
                                    End If
                                Else
                                    actualBeta = -1.7E+308
                                End If
                        End Select
                    Else
                        ' Converts each mean into the probability that a unit has an event within
                        ' totalTime under an exponential lifetime; totalTime 50 and mean 100 give
                        ' 1 − e^−0.5 ≈ 0.3935.
                        eventProbNull = 1 - Math.Exp(-totalTime / meanNull)
                        eventProbAlt = 1 - Math.Exp(-totalTime / meanAlt)
                        Select Case hypothesisType
                            Case Is = 1
                                ' The critical count is one below what BinomialQuantile returns at
                                ' alpha, clamped at 0. The null's lower-tail probability up to
                                ' that count is the achieved alpha, and beta is the alternative's
                                ' upper tail above it.
                                lowerCount = RecurrenceSolver.BinomialQuantile(0, alpha, sampleSize, eventProbNull) - 1
                                If lowerCount < 0 Then lowerCount = 0
                                actualAlpha = RecurrenceSolver.BinomialCdf(0, lowerCount, sampleSize, eventProbNull)
                                actualBeta = 1 - RecurrenceSolver.BinomialCdf(0, lowerCount, sampleSize, eventProbAlt)
                            Case Is = 2
                                ' Upper-tail test: the critical count is one above the quantile at
                                ' 1 − alpha, capped at sampleSize, and rejection happens at
                                ' lowerCount or more events. So alpha is the null's tail from
                                ' lowerCount upward and beta is the alternative's CDF at
                                ' lowerCount − 1.
                                lowerCount = RecurrenceSolver.BinomialQuantile(0, 1 - alpha, sampleSize, eventProbNull) + 1
                                If lowerCount > sampleSize Then lowerCount = sampleSize
                                ' A lowerCount below 1 means every outcome is at or above it and
                                ' the test always rejects, hence alpha 1 and beta 0.
                                If lowerCount - 1 >= 0 Then
                                    actualAlpha = 1 - RecurrenceSolver.BinomialCdf(0, lowerCount - 1, sampleSize, eventProbNull)
                                    actualBeta = RecurrenceSolver.BinomialCdf(0, lowerCount - 1, sampleSize, eventProbAlt)
                                Else
                                    actualAlpha = 1
                                    actualBeta = 0
                                End If
                            Case Else
                                ' Two-sided counts: lowerCount is clamped at 0 and upperCount at
                                ' sampleSize. Alpha adds the null's lower tail through lowerCount
                                ' to its upper tail from upperCount, and beta is the alternative's
                                ' probability of landing strictly between them.
                                lowerCount = RecurrenceSolver.BinomialQuantile(0, alpha / 2, sampleSize, eventProbNull) - 1
                                If lowerCount < 0 Then lowerCount = 0
                                upperCount = RecurrenceSolver.BinomialQuantile(0, 1 - alpha / 2, sampleSize, eventProbNull) + 1
                                If upperCount > sampleSize Then upperCount = sampleSize
                                lowerNull = RecurrenceSolver.BinomialCdf(0, lowerCount, sampleSize, eventProbNull)
                                upperNull = 1 - RecurrenceSolver.BinomialCdf(0, upperCount - 1, sampleSize, eventProbNull)
                                actualAlpha = lowerNull + upperNull
                                lowerAlt = RecurrenceSolver.BinomialCdf(0, lowerCount, sampleSize, eventProbAlt)
                                upperAlt = 1 - RecurrenceSolver.BinomialCdf(0, upperCount - 1, sampleSize, eventProbAlt)
                                actualBeta = 1 - (upperAlt + lowerAlt)
                        End Select
                    End If
                Else
                    ' Poisson model: expected event counts grow with units and time and shrink
                    ' with the mean; sampleSize 10, totalTime 50 and mean 100 give 5 under either
                    ' hypothesis's formula.
                    expectedNull = sampleSize * totalTime / meanNull
                    expectedAlt = sampleSize * totalTime / meanAlt
                    Select Case hypothesisType
                        Case Is = 1
                            ' Rejects on lowerCount or fewer events. PoissonCdf with flag 0 on the
                            ' null gives the achieved alpha, and beta is one minus the same CDF
                            ' under the alternative.
                            lowerCount = DistributionFunctions.PoissonQuantile(0, alpha, expectedNull)
                            actualAlpha = DistributionFunctions.PoissonCdf(0, lowerCount, expectedNull)
                            actualBeta = 1 - DistributionFunctions.PoissonCdf(0, lowerCount, expectedAlt)
                        Case Is = 2
                            ' Flag 1 is passed to both PoissonQuantile and PoissonCdf. The
                            ' resulting null value is reported as alpha, with beta as one minus
                            ' the alternative's value at the same count.
                            lowerCount = DistributionFunctions.PoissonQuantile(1, alpha, expectedNull)
                            actualAlpha = DistributionFunctions.PoissonCdf(1, lowerCount, expectedNull)
                            actualBeta = 1 - DistributionFunctions.PoissonCdf(1, lowerCount, expectedAlt)
                        Case Else
                            ' Two-sided case: the lower count uses flag 0 and the upper count flag
                            ' 1, each at alpha/2. The two null probabilities add up to the
                            ' achieved alpha, and beta is the alternative's flag-1 complement
                            ' minus its flag-0 lower tail.
                            lowerCount = DistributionFunctions.PoissonQuantile(0, alpha / 2, expectedNull)
                            lowerNull = DistributionFunctions.PoissonCdf(0, lowerCount, expectedNull)
                            lowerAlt = DistributionFunctions.PoissonCdf(0, lowerCount, expectedAlt)
                            upperCount = DistributionFunctions.PoissonQuantile(1, alpha / 2, expectedNull)
                            upperNull = DistributionFunctions.PoissonCdf(1, upperCount, expectedNull)
                            upperAlt = 1 - DistributionFunctions.PoissonCdf(1, upperCount, expectedAlt)
                            actualAlpha = lowerNull + upperNull
                            actualBeta = upperAlt - lowerAlt

                    End Select
                End If
        End Select
        ' A sum of two tail probabilities can exceed 1, so actualAlpha is capped; the negative
        ' -1.7E+308 marker passes through unchanged.
        If actualAlpha > 1 Then actualAlpha = 1
    End Sub
    ''' <summary>
    ''' Searches for the smallest design meeting both alpha and beta. For solveFor 0 and 1 it scans
    ''' the number of events up to sampleSize; for other solveFor values it scans sampleSize up to
    ''' Globals.MaxSampleSize. Each scan keeps the first candidate that qualifies. The -1.7E+308
    ''' marker in the searched output shows that nothing qualified.
    ''' </summary>
    Public Sub SearchCensoredInterval(ByRef direction As Integer, ByRef solverOption As Integer, ByRef meanNull As Double, ByRef meanAlt As Double, ByRef totalTime As Double, ByRef alpha As Double, ByRef actualAlpha As Double, ByRef beta As Double, ByRef actualBeta As Double, ByRef sampleSize As Double, ByRef lowerCount As Double, ByRef upperCount As Double, ByRef lowerBound As Double, ByRef upperBound As Double, ByRef hypothesisType As Integer, ByRef modelType As Integer, ByRef solveFor As Integer, ByRef meanChoice As Integer, ByRef form As PanelFrm)
        Dim previousCount As Double, lowerAlt As Double, upperAlt As Double, count As Double, progressCounter As Integer
        Dim logTermNull As Double, logTermAlt As Double, logMeanNull As Double, logMeanAlt As Double, logIndex As Double
        Dim expectedNull As Double, expectedAlt As Double, trialSize As Double, eventProbNull As Double, eventProbAlt As Double
        Dim events As Double, harmonicSum As Double, cumulativeNull As Double, cumulativeAlt As Double, selectedMean As Double
        Dim quantile As Double, prob As Double, ratio As Double

        If meanChoice = 0 Then selectedMean = meanNull Else selectedMean = meanAlt
        Select Case solveFor
            Case Is = 0, 1
                Select Case hypothesisType
                    Case Is = 1
                        ' lowerCount starts at the marker so that a scan which never meets beta
                        ' can be detected after the Select; events runs from 1 to sampleSize.
                        lowerCount = -1.7E+308
                        For events = 1 To sampleSize
                            prob = 1 - alpha
                            ' Each pass recomputes the critical time for the current event count,
                            ' and the first count with beta below target is kept. So the result is
                            ' the smallest count in the scanned range that meets beta.
                            quantile = CDbl(DistributionFunctions.GammaQuantileScaled(prob, events, meanNull))
                            actualBeta = DistributionFunctions.ScaledGammaCdf(quantile, events, meanAlt)
                            If actualBeta < beta Then
                                lowerCount = events
                                ' The achieved alpha is recomputed as the null's probability above
                                ' the critical value rather than copied from alpha, so any
                                ' difference produced by the quantile routine appears in the
                                ' report.
                                actualAlpha = 1 - DistributionFunctions.ScaledGammaCdf(quantile, events, meanNull)
                                Exit For
                            End If
                        Next
                    Case Is = 2
                        lowerCount = -1.7E+308
                        For events = 1 To sampleSize
                            ' hypothesisType 2 uses the null's alpha point as critical value; beta
                            ' is the alternative's mass above it and alpha the null's mass below
                            ' it.
                            quantile = CDbl(DistributionFunctions.GammaQuantileScaled(alpha, events, meanNull))
                            actualBeta = 1 - DistributionFunctions.ScaledGammaCdf(quantile, events, meanAlt)
                            If actualBeta < beta Then
                                lowerCount = events
                                actualAlpha = DistributionFunctions.ScaledGammaCdf(quantile, events, meanNull)
                                Exit For
                            End If
                        Next
                End Select
                ' No qualifying count: both rates get the marker, and the Sub returns before
                ' totalTime or sampleSize is touched and before the final cap. For hypothesis
                ' types other than 1 and 2, lowerCount keeps its incoming value and the check
                ' passes.
                If lowerCount = -1.7E+308 Then
                    actualAlpha = -1.7E+308
                    actualBeta = -1.7E+308
                    Exit Sub
                End If
                If meanChoice = 0 Then selectedMean = meanNull Else selectedMean = meanAlt
                ' Same conversion between lowerCount, sampleSize and totalTime as in
                ' EvaluateIntervalCase, now using the event count found by the scan.
                If modelType = 0 Then
                    If solveFor = 0 Then
                        harmonicSum = 0
                        For count = 1 To lowerCount
                            harmonicSum += 1 / (sampleSize - count + 1)
                        Next
                        totalTime = selectedMean * harmonicSum
                    Else
                        ratio = totalTime / selectedMean
                        If ratio < 200 Then
                            ratio = Math.Exp(ratio)
                            sampleSize = Math.Abs((ratio * (0.5 - lowerCount) - 0.5) / (1 - ratio))
                        Else
                            sampleSize = lowerCount
                        End If
                    End If
                Else
                    If solveFor = 0 Then
                        totalTime = selectedMean * lowerCount / sampleSize
                    Else
                        sampleSize = selectedMean * lowerCount / totalTime
                    End If
                End If
            Case Else
                If modelType = 0 Then
                    If solveFor = 2 Then
                        ' sampleSize holds the marker until some trial size from 2 to
                        ' Globals.MaxSampleSize meets beta.
                        sampleSize = -1.7E+308
                        progressCounter = 0
                        For trialSize = 2 To Globals.MaxSampleSize
                            progressCounter += 1
                            ' Every tenth trial size appends a note with the current size to the
                            ' form's RichTextBox_Notes and calls DataFileUtils.HandleExpiredTrial.
                            ' The counter is reset so that the cadence stays at ten.
                            If progressCounter = 10 Then
                                RtfFormatting.AppendText(form.RichTextBox_Notes, StringTable.GetResourceString(2451834) & CStr(trialSize))
                                DataFileUtils.HandleExpiredTrial()
                                progressCounter = 0
                            End If

                            actualAlpha = alpha
                            Select Case hypothesisType
                                Case Is = 1
                                    lowerBound = DistributionFunctions.SolveParameterEstimate(1, 1 - alpha, trialSize, meanNull, totalTime, form)
                                    If lowerBound > 0 Then
                                        actualBeta = DistributionFunctions.SelectCumulative(1, lowerBound, trialSize, meanAlt, totalTime)
                                    Else
                                        ' A non-positive bound sets actualBeta to 1 rather than to
                                        ' the marker. The negative marker would pass the beta
                                        ' comparison below and wrongly stop the scan, while 1
                                        ' makes this size fail so the next one is tried.
                                        actualBeta = 1
                                    End If
                                Case Is = 2
                                    lowerBound = DistributionFunctions.SolveParameterEstimate(1, alpha, trialSize, meanNull, totalTime, form)
                                    If lowerBound > 0 Then
                                        actualBeta = 1 - DistributionFunctions.SelectCumulative(1, lowerBound, trialSize, meanAlt, totalTime)
                                    Else
                                        actualBeta = 1
                                    End If
                                Case Else
                                    ' Two-sided bounds per trial size mirror EvaluateIntervalCase.
                                    ' Either bound failing counts as actualBeta 1 for this size.
                                    lowerBound = DistributionFunctions.SolveParameterEstimate(1, alpha / 2, trialSize, meanNull, totalTime, form)
                                    If lowerBound > 0 Then
                                        lowerAlt = DistributionFunctions.SelectCumulative(1, lowerBound, trialSize, meanAlt, totalTime)
                                        upperBound = DistributionFunctions.SolveParameterEstimate(1, 1 - alpha / 2, trialSize, meanNull, totalTime, form)
                                        If upperBound > 0 Then
                                            upperAlt = DistributionFunctions.SelectCumulative(1, upperBound, trialSize, meanAlt, totalTime)
                                            actualBeta = upperAlt - lowerAlt
                                        Else
                                            actualBeta = 1
                                        End If
                                    Else
                                        actualBeta = 1
                                    End If
                            End Select
                            ' The first trial size with beta below target becomes sampleSize;
                            ' alpha needs no test because it was set to the requested value above.
                            If actualBeta < beta Then
                                sampleSize = trialSize
                                Exit For
                            End If
                        Next
                        ' The marker left in sampleSize is copied into both error rates so callers
                        ' see one consistent failure signal.
                        If sampleSize = -1.7E+308 Then
                            actualAlpha = -1.7E+308
                            actualBeta = -1.7E+308
                        End If
                    Else
                        ' Binomial search with the caller's lowerCount as the fixed critical
                        ' count. Only hypothesisType 1 and 2 are handled; other values leave
                        ' sampleSize as passed.
                        eventProbNull = 1 - Math.Exp(-totalTime / meanNull)
                        eventProbAlt = 1 - Math.Exp(-totalTime / meanAlt)
                        Select Case hypothesisType
                            Case Is = 1
                                ' If no trial size qualifies, sampleSize stays at the marker while
                                ' actualAlpha and actualBeta keep the values of the last trial;
                                ' this branch does not reach the marker check further down.
                                sampleSize = -1.7E+308
                                ' The scan starts at lowerCount, the first size with at least that
                                ' many units.
                                For trialSize = lowerCount To Globals.MaxSampleSize
                                    actualAlpha = RecurrenceSolver.BinomialCdf(0, lowerCount, trialSize, eventProbNull)
                                    ' A size qualifies only when the null's lower tail through
                                    ' lowerCount is below alpha and the alternative's upper tail
                                    ' beyond it is below beta.
                                    If actualAlpha < alpha Then
                                        actualBeta = 1 - RecurrenceSolver.BinomialCdf(0, lowerCount, trialSize, eventProbAlt)
                                        If actualBeta < beta Then
                                            sampleSize = trialSize
                                            Exit For
                                        End If
                                    End If
                                Next
                            Case Is = 2
                                sampleSize = -1.7E+308
                                For trialSize = lowerCount To Globals.MaxSampleSize
                                    ' Upper-tail variant: rejection at lowerCount or more events,
                                    ' so alpha is the null's tail above lowerCount − 1 and beta is
                                    ' the alternative's CDF at lowerCount − 1.
                                    actualAlpha = 1 - RecurrenceSolver.BinomialCdf(0, lowerCount - 1, trialSize, eventProbNull)
                                    If actualAlpha < alpha Then
                                        actualBeta = RecurrenceSolver.BinomialCdf(0, lowerCount - 1, trialSize, eventProbAlt)
                                        If actualBeta < beta Then
                                            sampleSize = trialSize
                                            Exit For
                                        End If
                                    End If
                                Next
                        End Select
                    End If
                Else
                    ' Poisson model searched directly. For each trialSize the Poisson terms come
                    ' from a log-space recurrence instead of calls to PoissonCdf, so each
                    ' candidate count can be tested as the cumulative sum grows.
                    Select Case hypothesisType
                        Case Is = 1
                            sampleSize = -1.7E+308
                            progressCounter = 0
                            For trialSize = 2 To Globals.MaxSampleSize
                                progressCounter += 1
                                ' The one-sided Poisson scans report progress every 50 trial
                                ' sizes; the other scans report every 10.
                                If progressCounter = 50 Then
                                    RtfFormatting.AppendText(form.RichTextBox_Notes, StringTable.GetResourceString(2451834) & CStr(trialSize))
                                    DataFileUtils.HandleExpiredTrial()
                                    progressCounter = 0
                                End If
                                expectedNull = trialSize * totalTime / meanNull
                                expectedAlt = trialSize * totalTime / meanAlt
                                ' Logs of the expected counts let each term follow log P(k) = log
                                ' P(k−1) + log λ − log k without factorials or large powers. λ = 5
                                ' gives log P(0) = −5 (P = 0.00674) and log P(1) = −5 + 1.609 =
                                ' −3.391 (P = 0.0337), so the CDF at 1 is 0.0404.
                                logMeanNull = Math.Log(expectedNull)
                                logMeanAlt = Math.Log(expectedAlt)
                                cumulativeNull = 0
                                cumulativeAlt = 0
                                ' lowerCount is the loop variable here. After the scan it holds
                                ' the count that met both targets, or whatever value the last
                                ' trial left in it.
                                For lowerCount = 0 To trialSize
                                    If lowerCount = 0 Then
                                        ' At count 0 the recurrence is seeded with log P(0) = −λ;
                                        ' later counts build on the previous term, so the loop
                                        ' must start at 0.
                                        logTermNull = -expectedNull
                                        logTermAlt = -expectedAlt
                                    Else
                                        logIndex = Math.Log(lowerCount)
                                        logTermNull = logTermNull + logMeanNull - logIndex
                                        logTermAlt = logTermAlt + logMeanAlt - logIndex
                                    End If
                                    cumulativeNull += Math.Exp(logTermNull)
                                    cumulativeAlt += Math.Exp(logTermAlt)
                                    actualAlpha = cumulativeNull
                                    ' cumulativeNull only grows with the count, so once it reaches
                                    ' alpha no larger count can satisfy alpha and the inner loop
                                    ' ends. While it stays below alpha the test rejects on this
                                    ' count or fewer, and beta is the alternative's upper tail.
                                    If actualAlpha < alpha Then
                                        actualBeta = 1 - cumulativeAlt
                                        If actualBeta < beta Then
                                            sampleSize = trialSize
                                            Exit For
                                        End If
                                    Else
                                        Exit For
                                    End If
                                Next
                                ' The inner loop can only record a size, not leave the outer loop,
                                ' so the outer scan checks sampleSize here and stops.
                                If sampleSize <> -1.7E+308 Then Exit For
                            Next
                        Case Is = 2
                            sampleSize = -1.7E+308
                            progressCounter = 0
                            For trialSize = 2 To Globals.MaxSampleSize
                                progressCounter += 1
                                If progressCounter = 50 Then
                                    RtfFormatting.AppendText(form.RichTextBox_Notes, StringTable.GetResourceString(2451834) & CStr(trialSize))
                                    DataFileUtils.HandleExpiredTrial()
                                    progressCounter = 0
                                End If
                                ' expectedAlt briefly holds trialSize·totalTime before each mean
                                ' divides it into the two expectations.
                                expectedAlt = trialSize * totalTime
                                expectedNull = expectedAlt / meanNull
                                expectedAlt = expectedAlt / meanAlt
                                logMeanNull = Math.Log(expectedNull)
                                logMeanAlt = Math.Log(expectedAlt)
                                cumulativeNull = 0
                                cumulativeAlt = 0

                                ' Here lowerCount is the smallest count that rejects and
                                ' previousCount is the last count accepted. The sums run through
                                ' previousCount, so 1 − cumulativeNull is the null's probability
                                ' of lowerCount or more events.
                                For lowerCount = 1 To trialSize
                                    previousCount = lowerCount - 1
                                    If previousCount = 0 Then
                                        logTermNull = -expectedNull
                                        logTermAlt = -expectedAlt
                                    Else
                                        logIndex = Math.Log(previousCount)
                                        logTermNull = logTermNull + logMeanNull - logIndex
                                        logTermAlt = logTermAlt + logMeanAlt - logIndex
                                    End If
                                    cumulativeNull += Math.Exp(logTermNull)
                                    ' Rounding in the summed terms can push a CDF slightly above
                                    ' 1, which would make the upper tail negative. The cap keeps
                                    ' the tail at 0 or more.
                                    If cumulativeNull > 1 Then cumulativeNull = 1
                                    cumulativeAlt += Math.Exp(logTermAlt)
                                    If cumulativeAlt > 1 Then cumulativeAlt = 1
                                    actualAlpha = 1 - cumulativeNull
                                    ' The first count whose upper tail drops below alpha is the
                                    ' smallest valid critical count. Larger counts only raise the
                                    ' alternative's CDF, so the inner loop ends here whether or
                                    ' not beta is met.
                                    If actualAlpha < alpha Then
                                        actualBeta = cumulativeAlt
                                        If actualBeta < beta Then
                                            sampleSize = trialSize
                                            Exit For
                                        Else
                                            Exit For
                                        End If
                                    End If
                                Next
                                If sampleSize <> -1.7E+308 Then Exit For
                            Next
                        ' Two-sided Poisson scan. Both critical counts come from PoissonQuantile
                        ' at alpha/2 for each trial size, with the upper one capped at trialSize.
                        ' A size is accepted when the summed null tails are below alpha and the
                        ' alternative's beta is below beta.
                        Case Else
                            sampleSize = -1.7E+308
                            For trialSize = 2 To Globals.MaxSampleSize
                                progressCounter += 1
                                If progressCounter = 10 Then
                                    RtfFormatting.AppendText(form.RichTextBox_Notes, StringTable.GetResourceString(2451834) & CStr(trialSize))
                                    DataFileUtils.HandleExpiredTrial()
                                    progressCounter = 0
                                End If
                                expectedAlt = trialSize * totalTime
                                expectedNull = expectedAlt / meanNull
                                expectedAlt = expectedAlt / meanAlt
                                lowerCount = DistributionFunctions.PoissonQuantile(0, alpha / 2, expectedNull)
                                upperCount = DistributionFunctions.PoissonQuantile(1, alpha / 2, expectedNull)
                                If upperCount > trialSize Then upperCount = trialSize
                                ' Alpha adds the flag-0 lower tail and the flag-1 value at the
                                ' upper count, both under the null.
                                actualAlpha = DistributionFunctions.PoissonCdf(0, lowerCount, expectedNull) + DistributionFunctions.PoissonCdf(1, upperCount, expectedNull)
                                If actualAlpha < alpha Then
                                    lowerAlt = DistributionFunctions.PoissonCdf(0, lowerCount, expectedAlt)
                                    upperAlt = 1 - DistributionFunctions.PoissonCdf(1, upperCount, expectedAlt)
                                    ' Beta is the alternative's complement at the upper count
                                    ' minus its lower tail, the same combination
                                    ' EvaluateIntervalCase uses.
                                    actualBeta = upperAlt - lowerAlt
                                    If actualBeta < beta Then
                                        sampleSize = trialSize
                                        Exit For
                                    End If
                                End If
                            Next
                    End Select
                    ' The marker is copied into both rates after any of the three Poisson scans
                    ' that found nothing; without it they would show the last trial's values.
                    If sampleSize = -1.7E+308 Then
                        actualAlpha = -1.7E+308
                        actualBeta = -1.7E+308
                    End If
                End If
        End Select
        ' The cap applies to every path that did not return early.
        If actualAlpha > 1 Then actualAlpha = 1
    End Sub
    ''' <summary>
    ''' For solveFor 0 and 1, runs the same event-count scan and time or size conversion as
    ''' SearchCensoredInterval. For other solveFor values it keeps sampleSize and totalTime fixed
    ''' and scans the critical event count from 1 to sampleSize. That scan uses the binomial model
    ''' when modelType is 0 and solveFor is not 2, or the Poisson model otherwise. It stops at the
    ''' first count where the achieved alpha and beta both fall below their targets.
    ''' </summary>
    Public Sub SearchSurvivalBound(ByRef direction As Integer, ByRef solverOption As Integer, ByRef meanNull As Double, ByRef meanAlt As Double, ByRef totalTime As Double, ByRef alpha As Double, ByRef actualAlpha As Double, ByRef beta As Double, ByRef actualBeta As Double, ByRef sampleSize As Double, ByRef lowerCount As Double, ByRef upperCount As Double, ByRef lowerBound As Double, ByRef upperBound As Double, ByRef hypothesisType As Integer, ByRef modelType As Integer, ByRef solveFor As Integer, ByRef meanChoice As Integer, ByRef form As PanelFrm)
        Dim count As Double, expectedNull As Double, expectedAlt As Double, eventProbNull As Double, eventProbAlt As Double
        Dim events As Double, harmonicSum As Double, selectedMean As Double, quantile As Double, prob As Double, ratio As Double

        If meanChoice = 0 Then selectedMean = meanNull Else selectedMean = meanAlt
        Select Case solveFor
            Case Is = 0, 1
                Select Case hypothesisType
                    Case Is = 1
                        lowerCount = -1.7E+308
                        For events = 1 To sampleSize
                            prob = 1 - alpha
                            quantile = CDbl(DistributionFunctions.GammaQuantileScaled(prob, events, meanNull))
                            actualBeta = DistributionFunctions.ScaledGammaCdf(quantile, events, meanAlt)
                            If actualBeta < beta Then
                                lowerCount = events
                                actualAlpha = 1 - DistributionFunctions.ScaledGammaCdf(quantile, events, meanNull)
                                Exit For
                            End If
                        Next
                    Case Is = 2
                        lowerCount = -1.7E+308
                        For events = 1 To sampleSize
                            quantile = CDbl(DistributionFunctions.GammaQuantileScaled(alpha, events, meanNull))
                            actualBeta = 1 - DistributionFunctions.ScaledGammaCdf(quantile, events, meanAlt)
                            If actualBeta < beta Then
                                lowerCount = events
                                actualAlpha = DistributionFunctions.ScaledGammaCdf(quantile, events, meanNull)
                                Exit For
                            End If
                        Next
                End Select
                ' Same early return as in SearchCensoredInterval: both rates are marked and
                ' neither totalTime nor sampleSize changes.
                If lowerCount = -1.7E+308 Then
                    actualAlpha = -1.7E+308
                    actualBeta = -1.7E+308
                    Exit Sub
                End If
                If meanChoice = 0 Then selectedMean = meanNull Else selectedMean = meanAlt

                If modelType = 0 Then
                    If solveFor = 0 Then
                        harmonicSum = 0
                        ' Harmonic sum for the expected time to the found count, as in
                        ' EvaluateIntervalCase.
                        For count = 1 To lowerCount
                            harmonicSum += 1 / (sampleSize - count + 1)
                        Next
                        totalTime = selectedMean * harmonicSum
                    Else
                        ratio = totalTime / selectedMean
                        If ratio < 200 Then
                            ratio = Math.Exp(ratio)
                            sampleSize = Math.Abs((ratio * (0.5 - lowerCount) - 0.5) / (1 - ratio))
                        Else
                            sampleSize = lowerCount
                        End If
                    End If
                Else
                    If solveFor = 0 Then
                        totalTime = selectedMean * lowerCount / sampleSize
                    Else
                        sampleSize = selectedMean * lowerCount / totalTime
                    End If
                End If
            Case Else
                If modelType = 0 Then


                    ' With modelType 0, solveFor 2 fails this test and nothing changes apart from
                    ' the final cap on actualAlpha.
                    If solveFor <> 2 Then
                        eventProbNull = 1 - Math.Exp(-totalTime / meanNull)
                        eventProbAlt = 1 - Math.Exp(-totalTime / meanAlt)
                        Select Case hypothesisType
                            Case Is = 1
                                ' lowerCount holds the marker until a count qualifies. If none
                                ' does, it stays the marker while actualAlpha and actualBeta keep
                                ' the last values computed.
                                lowerCount = -1.7E+308
                                For events = 1 To sampleSize
                                    ' Rejects on events or fewer: the null's CDF at events is
                                    ' alpha and the alternative's tail above it is beta.
                                    actualAlpha = RecurrenceSolver.BinomialCdf(0, events, sampleSize, eventProbNull)
                                    If actualAlpha < alpha Then
                                        actualBeta = 1 - RecurrenceSolver.BinomialCdf(0, events, sampleSize, eventProbAlt)
                                        If actualBeta < beta Then
                                            lowerCount = events
                                            Exit For
                                        End If
                                    End If
                                Next
                            Case Is = 2
                                lowerCount = -1.7E+308
                                For events = 1 To sampleSize
                                    ' Rejects on events or more, so both probabilities are taken
                                    ' at events − 1.
                                    actualAlpha = 1 - RecurrenceSolver.BinomialCdf(0, events - 1, sampleSize, eventProbNull)
                                    If actualAlpha < alpha Then
                                        actualBeta = RecurrenceSolver.BinomialCdf(0, events - 1, sampleSize, eventProbAlt)
                                        If actualBeta < beta Then
                                            lowerCount = events
                                            Exit For
                                        End If
                                    End If
                                Next
                        End Select
                    End If
                Else
                    ' Expected counts from the fixed sampleSize and totalTime under each mean, as
                    ' in EvaluateIntervalCase.
                    expectedNull = sampleSize * totalTime / meanNull
                    expectedAlt = sampleSize * totalTime / meanAlt
                    Select Case hypothesisType
                        Case Is = 1
                            lowerCount = -1.7E+308
                            For events = 1 To sampleSize
                                ' Flag 0 treats the null's CDF at events as alpha and one minus
                                ' the alternative's as beta.
                                actualAlpha = DistributionFunctions.PoissonCdf(0, events, expectedNull)
                                If actualAlpha < alpha Then
                                    actualBeta = 1 - DistributionFunctions.PoissonCdf(0, events, expectedAlt)
                                    If actualBeta < beta Then
                                        lowerCount = events
                                        Exit For
                                    End If
                                End If
                            Next
                        Case Is = 2
                            lowerCount = -1.7E+308
                            For events = 1 To sampleSize
                                ' Flag 1 is used the same way: its null value is compared with
                                ' alpha and one minus its alternative value is compared with beta.
                                actualAlpha = DistributionFunctions.PoissonCdf(1, events, expectedNull)
                                If actualAlpha < alpha Then
                                    actualBeta = 1 - DistributionFunctions.PoissonCdf(1, events, expectedAlt)
                                    If actualBeta < beta Then
                                        lowerCount = events
                                        Exit For
                                    End If
                                End If
                            Next
                    End Select
                End If
        End Select
        If actualAlpha > 1 Then actualAlpha = 1
    End Sub
    ''' <summary>
    ''' Finds the smallest event count up to sampleSize whose gamma-based test meets beta and
    ''' converts it into totalTime. sampleSize is never changed. Only solveFor 0 and 1 do any work;
    ''' other values reach just the final cap.
    ''' </summary>
    Public Sub FindStoppingSimple(ByRef direction As Integer, ByRef solverOption As Integer, ByRef meanNull As Double, ByRef meanAlt As Double, ByRef totalTime As Double, ByRef alpha As Double, ByRef actualAlpha As Double, ByRef beta As Double, ByRef actualBeta As Double, ByRef sampleSize As Double, ByRef lowerCount As Double, ByRef upperCount As Double, ByRef lowerBound As Double, ByRef upperBound As Double, ByRef hypothesisType As Integer, ByRef modelType As Integer, ByRef solveFor As Integer, ByRef meanChoice As Integer, ByRef form As PanelFrm)
        Dim count As Double, events As Double, harmonicSum As Double, selectedMean As Double
        Dim quantile As Double, prob As Double

        If meanChoice = 0 Then selectedMean = meanNull Else selectedMean = meanAlt
        Select Case solveFor
            Case Is = 0, 1
                Select Case hypothesisType
                    Case Is = 1
                        lowerCount = -1.7E+308
                        For events = 1 To sampleSize
                            prob = 1 - alpha
                            quantile = CDbl(DistributionFunctions.GammaQuantileScaled(prob, events, meanNull))
                            actualBeta = DistributionFunctions.ScaledGammaCdf(quantile, events, meanAlt)
                            If actualBeta < beta Then
                                lowerCount = events
                                actualAlpha = 1 - DistributionFunctions.ScaledGammaCdf(quantile, events, meanNull)
                                Exit For
                            End If
                        Next
                    Case Is = 2
                        lowerCount = -1.7E+308
                        For events = 1 To sampleSize
                            quantile = CDbl(DistributionFunctions.GammaQuantileScaled(alpha, events, meanNull))
                            actualBeta = 1 - DistributionFunctions.ScaledGammaCdf(quantile, events, meanAlt)
                            If actualBeta < beta Then
                                lowerCount = events
                                actualAlpha = DistributionFunctions.ScaledGammaCdf(quantile, events, meanNull)
                                Exit For
                            End If
                        Next
                End Select
                ' No count met beta: the rates are marked and the Sub returns with totalTime
                ' untouched.
                If lowerCount = -1.7E+308 Then
                    actualAlpha = -1.7E+308
                    actualBeta = -1.7E+308
                    Exit Sub
                End If
                If meanChoice = 0 Then selectedMean = meanNull Else selectedMean = meanAlt

                ' totalTime is computed whether solveFor is 0 or 1. modelType 0 uses the harmonic
                ' sum and other values use the lowerCount/sampleSize scaling.
                If modelType = 0 Then
                    harmonicSum = 0
                    For count = 1 To lowerCount
                        harmonicSum += 1 / (sampleSize - count + 1)
                    Next
                    totalTime = selectedMean * harmonicSum
                Else
                    totalTime = selectedMean * lowerCount / sampleSize
                End If
        End Select
        If actualAlpha > 1 Then actualAlpha = 1
    End Sub
    ''' <summary>
    ''' Solves for the alternative mean meanAlt that a design with the given alpha and beta can
    ''' detect, then fills in totalTime or sampleSize. The gamma branches compute meanAlt in closed
    ''' form. The binomial and Poisson branches solve for an event probability or expected count and
    ''' map it back to a mean. The bound-based and two-sided cases hand a packed array to
    ''' BrentSolver.BrentRootWithContext with function codes 14, 15 and 16.
    ''' </summary>
    Public Sub ComputeIntervalEstimate(ByRef direction As Integer, ByRef solverOption As Integer, ByRef meanNull As Double, ByRef meanAlt As Double, ByRef totalTime As Double, ByRef alpha As Double, ByRef actualAlpha As Double, ByRef beta As Double, ByRef actualBeta As Double, ByRef sampleSize As Double, ByRef lowerCount As Double, ByRef upperCount As Double, ByRef lowerBound As Double, ByRef upperBound As Double, ByRef hypothesisType As Integer, ByRef modelType As Integer, ByRef solveFor As Integer, ByRef meanChoice As Integer, ByRef form As PanelFrm)
        Dim solverData() As Double, lowerTail As Double, upperTail As Double, lowerProb As Double, upperProb As Double, ratio As Double, lowerLimit As Double, upperLimit As Double, expectedNull As Double, estimate As Double, eventProbNull As Double, eventProb As Double, harmonicSum As Double, selectedMean As Double, quantile As Double, standardQuantile As Double, prob As Double, count As Double
        If meanChoice = 0 Then selectedMean = meanNull Else selectedMean = meanAlt
        Select Case solveFor
            Case Is = 0, 1
                Select Case hypothesisType
                    Case Is = 1
                        ' The null fixes the critical value at its 1 − alpha point. meanAlt is
                        ' then set so that lowerCount·quantile/meanAlt equals the unit-scale gamma
                        ' value at probability beta. With lowerCount 3, quantile 150 and
                        ' standardQuantile 1.5, meanAlt = 3·150/1.5 = 300. Other hypothesisType
                        ' values leave meanAlt unchanged.
                        prob = 1 - alpha
                        quantile = CDbl(DistributionFunctions.GammaQuantileScaled(prob, lowerCount, meanNull))
                        standardQuantile = DistributionFunctions.InverseRegularizedGammaP(beta, lowerCount)
                        meanAlt = lowerCount * quantile / standardQuantile
                    Case Is = 2
                        ' hypothesisType 2 swaps the probabilities: the null point at alpha and
                        ' the unit-scale value at 1 − beta.
                        quantile = CDbl(DistributionFunctions.GammaQuantileScaled(alpha, lowerCount, meanNull))
                        prob = 1 - beta
                        standardQuantile = DistributionFunctions.InverseRegularizedGammaP(prob, lowerCount)
                        meanAlt = lowerCount * quantile / standardQuantile
                End Select
                ' Recomputed because meanAlt may have just changed. The value picked before the
                ' Select would be stale whenever meanChoice selects the alternative.
                If meanChoice = 0 Then selectedMean = meanNull Else selectedMean = meanAlt
                ' Both rates hold exactly by construction, so the requested values are reported.
                actualAlpha = alpha
                actualBeta = beta

                If modelType = 0 Then
                    If solveFor = 0 Then
                        harmonicSum = 0
                        For count = 1 To lowerCount
                            harmonicSum += 1 / (sampleSize - count + 1)
                        Next
                        totalTime = selectedMean * harmonicSum
                    Else
                        ratio = totalTime / selectedMean
                        If ratio < 200 Then
                            ratio = Math.Exp(ratio)
                            sampleSize = Math.Abs((ratio * (0.5 - lowerCount) - 0.5) / (1 - ratio))
                        Else
                            sampleSize = lowerCount
                        End If
                    End If
                Else
                    If solveFor = 0 Then
                        totalTime = selectedMean * lowerCount / sampleSize
                    Else
                        sampleSize = selectedMean * lowerCount / totalTime
                    End If
                End If
            Case Else
                If modelType = 0 Then
                    If solveFor = 2 Then
                        ' Slots 1–16 carry the whole design to solver function 14; slot 0 is
                        ' unused. Slots 3 and 5–11 are read back afterwards, so this order must
                        ' match what that function reads and writes.
                        ReDim solverData(16)
                        solverData(1) = meanNull
                        solverData(2) = meanAlt
                        solverData(3) = totalTime
                        solverData(4) = alpha
                        solverData(5) = actualAlpha
                        solverData(6) = actualBeta
                        solverData(7) = sampleSize
                        solverData(8) = lowerCount
                        solverData(9) = upperCount
                        solverData(10) = lowerBound
                        solverData(11) = upperBound
                        solverData(12) = hypothesisType
                        solverData(13) = modelType
                        solverData(14) = solveFor
                        solverData(15) = meanChoice
                        solverData(16) = beta
                        ' direction 0 brackets meanAlt between 1e-10 and just below meanNull. Any
                        ' other direction brackets it between just above meanNull and 100 times
                        ' meanNull, so meanNull itself is never inside the bracket.
                        If direction = 0 Then
                            meanAlt = BrentSolver.BrentRootWithContext(14, 0, 0.0000000001, meanNull * 0.9999999, 0.00000001, solverData, solverOption, form)
                        Else
                            meanAlt = BrentSolver.BrentRootWithContext(14, 0, meanNull * 1.000000001, meanNull * 100, 0.00000001, solverData, solverOption, form)
                        End If
                        ' A -1.7E+308 result is treated as failure and marks both rates; the other
                        ' slots are copied back in either case.
                        If meanAlt = -1.7E+308 Then
                            actualBeta = -1.7E+308
                            actualAlpha = -1.7E+308
                        Else
                            actualBeta = solverData(6)
                            actualAlpha = solverData(5)
                        End If
                        sampleSize = solverData(7)
                        lowerCount = solverData(8)
                        upperCount = solverData(9)
                        lowerBound = solverData(10)
                        upperBound = solverData(11)
                        totalTime = solverData(3)
                    Else
                        ' Only the null's event probability is known here; each case solves for
                        ' the alternative's.
                        eventProbNull = 1 - Math.Exp(-totalTime / meanNull)
                        Select Case hypothesisType
                            Case Is = 1
                                lowerCount = RecurrenceSolver.BinomialQuantile(0, alpha, sampleSize, eventProbNull) - 1
                                If lowerCount < 0 Then lowerCount = 0
                                actualAlpha = RecurrenceSolver.BinomialCdf(0, lowerCount, sampleSize, eventProbNull)
                                ' The probability returned for lowerCount, sampleSize and 1 − beta
                                ' is taken as the alternative's event probability. actualBeta is
                                ' recomputed from it so that the report shows the achieved value.
                                eventProb = RecurrenceSolver.SolveBinomialProbability(lowerCount, sampleSize, 1 - beta)
                                actualBeta = 1 - RecurrenceSolver.BinomialCdf(0, lowerCount, sampleSize, eventProb)
                                ' Inverts p = 1 − exp(−totalTime/mean) as mean = −totalTime/ln(1 −
                                ' p); p = 0.3935 with totalTime 50 gives ln(0.6065) = −0.5 and
                                ' mean 100. A p of 0 would divide by zero and a p of 1 would take
                                ' the log of zero, so both map to the marker.
                                If eventProb <= 0 Then
                                    meanAlt = -1.7E+308
                                ElseIf eventProb >= 1 Then
                                    meanAlt = -1.7E+308
                                Else
                                    meanAlt = -totalTime / Math.Log(1 - eventProb)
                                End If
                            Case Is = 2
                                lowerCount = RecurrenceSolver.BinomialQuantile(0, 1 - alpha, sampleSize, eventProbNull) + 1
                                If lowerCount > sampleSize Then lowerCount = sampleSize
                                actualAlpha = 1 - RecurrenceSolver.BinomialCdf(0, lowerCount - 1, sampleSize, eventProbNull)
                                ' Upper-tail case: the solved probability targets beta at
                                ' lowerCount − 1, the last count that is accepted.
                                eventProb = RecurrenceSolver.SolveBinomialProbability(lowerCount - 1, sampleSize, beta)
                                actualBeta = RecurrenceSolver.BinomialCdf(0, lowerCount - 1, sampleSize, eventProb)
                                If eventProb <= 0 Then
                                    meanAlt = -1.7E+308
                                ElseIf eventProb >= 1 Then
                                    meanAlt = -1.7E+308
                                Else
                                    meanAlt = -totalTime / Math.Log(1 - eventProb)
                                End If
                            Case Else
                                ' Two-sided critical counts and achieved alpha are built exactly
                                ' as in EvaluateIntervalCase before the alternative is solved.
                                lowerCount = RecurrenceSolver.BinomialQuantile(0, alpha / 2, sampleSize, eventProbNull) - 1
                                If lowerCount < 0 Then lowerCount = 0
                                lowerTail = RecurrenceSolver.BinomialCdf(0, lowerCount, sampleSize, eventProbNull)
                                upperCount = RecurrenceSolver.BinomialQuantile(0, 1 - alpha / 2, sampleSize, eventProbNull) + 1
                                If upperCount > sampleSize Then upperCount = sampleSize
                                upperTail = 1 - RecurrenceSolver.BinomialCdf(0, upperCount - 1, sampleSize, eventProbNull)
                                actualAlpha = lowerTail + upperTail
                                ' Function 15 receives sampleSize, both critical counts and beta
                                ' in slots 1–4 and solves for the alternative's event probability.
                                ReDim solverData(4)
                                solverData(1) = sampleSize
                                solverData(2) = lowerCount
                                solverData(3) = upperCount
                                solverData(4) = beta
                                ' direction 0 searches event probabilities above the null's (a
                                ' shorter alternative mean) up to 0.9999999. Otherwise it searches
                                ' from 1e-7 up to just below the null's probability (a longer
                                ' mean).
                                If direction = 0 Then
                                    eventProb = BrentSolver.BrentRootWithContext(15, 0, eventProbNull * 0.9999999, 0.9999999, 0.00000001, solverData, solverOption, form)
                                Else
                                    eventProb = BrentSolver.BrentRootWithContext(15, 0, 0.0000001, eventProbNull * 0.9999999, 0.00000001, solverData, solverOption, form)
                                End If
                                ' A non-positive result, the marker included, skips the beta and
                                ' mean computation and sets meanAlt to the marker, while
                                ' actualBeta keeps its incoming value.
                                If eventProb > 0 Then
                                    lowerProb = RecurrenceSolver.BinomialCdf(0, lowerCount, sampleSize, eventProb)
                                    upperProb = 1 - RecurrenceSolver.BinomialCdf(0, upperCount - 1, sampleSize, eventProb)
                                    ' Beta is the solved alternative's probability of falling
                                    ' strictly between the two critical counts.
                                    actualBeta = 1 - (upperProb + lowerProb)
                                    If eventProb <= 0 Then
                                        meanAlt = -1.7E+308
                                    ElseIf eventProb >= 1 Then
                                        meanAlt = -1.7E+308
                                    Else
                                        meanAlt = -totalTime / Math.Log(1 - eventProb)
                                    End If
                                Else
                                    meanAlt = -1.7E+308
                                End If
                        End Select
                    End If
                Else
                    ' Only the null expectation is needed; the alternative's is solved for.
                    expectedNull = sampleSize * totalTime / meanNull
                    Select Case hypothesisType
                        Case Is = 1
                            lowerCount = DistributionFunctions.PoissonQuantile(0, alpha, expectedNull)
                            actualAlpha = DistributionFunctions.PoissonCdf(0, lowerCount, expectedNull)
                            ' SolvePoissonMean is called with the same flag, the critical count
                            ' and 1 − beta, and its result is used as the alternative's expected
                            ' count. meanAlt = sampleSize·totalTime/estimate converts it back,
                            ' e.g. 10·50/2.5 = 200.
                            estimate = ProbabilityCalculator.SolvePoissonMean(0, lowerCount, 1 - beta)
                            actualBeta = 1 - DistributionFunctions.PoissonCdf(0, lowerCount, estimate)
                            If estimate > 0 Then
                                meanAlt = sampleSize * totalTime / estimate
                            Else
                                meanAlt = -1.7E+308
                            End If
                        Case Is = 2
                            lowerCount = DistributionFunctions.PoissonQuantile(1, alpha, expectedNull)
                            actualAlpha = DistributionFunctions.PoissonCdf(1, lowerCount, expectedNull)
                            ' Same pattern with flag 1, and beta is recomputed at the solved
                            ' expectation.
                            estimate = ProbabilityCalculator.SolvePoissonMean(1, lowerCount, 1 - beta)
                            actualBeta = 1 - DistributionFunctions.PoissonCdf(1, lowerCount, estimate)
                            If estimate > 0 Then
                                meanAlt = sampleSize * totalTime / estimate
                            Else
                                meanAlt = -1.7E+308
                            End If
                        Case Else
                            lowerCount = DistributionFunctions.PoissonQuantile(0, alpha / 2, expectedNull)
                            lowerTail = DistributionFunctions.PoissonCdf(0, lowerCount, expectedNull)
                            upperCount = DistributionFunctions.PoissonQuantile(1, alpha / 2, expectedNull)
                            upperTail = DistributionFunctions.PoissonCdf(1, upperCount, expectedNull)
                            actualAlpha = lowerTail + upperTail
                            ' Function 16 receives both critical counts and beta in slots 1–3 and
                            ' solves for an expected count.
                            ReDim solverData(3)
                            solverData(1) = lowerCount
                            solverData(2) = upperCount
                            solverData(3) = beta
                            ' direction 0 searches expected counts from just above the null's,
                            ' sampleSize·totalTime/(0.9999999·meanNull), up to
                            ' sampleSize·totalTime/1e-7, which means alternative means below
                            ' meanNull. Otherwise it searches from 1e-7 to just below the null
                            ' expectation.
                            If direction = 0 Then
                                lowerLimit = sampleSize * totalTime / (0.9999999 * meanNull)
                                upperLimit = sampleSize * totalTime / 0.0000001
                                estimate = BrentSolver.BrentRootWithContext(16, 0, lowerLimit, upperLimit, 0.00000001, solverData, solverOption, form)
                            Else
                                estimate = BrentSolver.BrentRootWithContext(16, 0, 0.0000001, expectedNull * 0.9999999, 0.00000001, solverData, solverOption, form)
                            End If
                            If estimate > 0 Then
                                lowerProb = DistributionFunctions.PoissonCdf(0, lowerCount, estimate)
                                upperProb = 1 - DistributionFunctions.PoissonCdf(1, upperCount, estimate)
                                ' Beta at the solved expectation uses the same combination as
                                ' EvaluateIntervalCase's two-sided Poisson case.
                                actualBeta = upperProb - lowerProb
                                If estimate > 0 Then
                                    meanAlt = sampleSize * totalTime / estimate
                                Else
                                    meanAlt = -1.7E+308
                                End If
                            Else
                                meanAlt = -1.7E+308
                            End If
                    End Select
                End If
        End Select
        ' Caps the two-tail sums of the binomial and Poisson branches at 1.
        If actualAlpha > 1 Then actualAlpha = 1
    End Sub
    ''' <summary>
    ''' Mirror of ComputeIntervalEstimate that keeps meanAlt fixed and solves for the null mean
    ''' meanNull. The alternative sets the critical point from beta, and the null mean is chosen to
    ''' give alpha. The bound-based case uses solver function 13, and the two-sided Poisson case
    ''' searches critical counts in a loop.
    ''' </summary>
    Public Sub ComputeBoundedEstimate(ByRef direction As Integer, ByRef solverOption As Integer, ByRef meanNull As Double, ByRef meanAlt As Double, ByRef totalTime As Double, ByRef alpha As Double, ByRef actualAlpha As Double, ByRef beta As Double, ByRef actualBeta As Double, ByRef sampleSize As Double, ByRef lowerCount As Double, ByRef upperCount As Double, ByRef lowerBound As Double, ByRef upperBound As Double, ByRef hypothesisType As Integer, ByRef modelType As Integer, ByRef solveFor As Integer, ByRef meanChoice As Integer, ByRef form As PanelFrm)
        Dim solverData() As Double, lowerTail As Double, upperTail As Double, lowerProb As Double, upperProb As Double, ratio As Double, estimate As Double, lowerEstimate As Double, upperEstimate As Double, expectedAlt As Double, eventProb As Double
        Dim lowerEventProb As Double, upperEventProb As Double, eventProbAlt As Double, startCount As Double, harmonicSum As Double, selectedMean As Double, standardQuantile As Double, quantile As Double, prob As Double, count As Double

        If meanChoice = 0 Then selectedMean = meanNull Else selectedMean = meanAlt

        ' solverData is sized up front, but only the solveFor 2 branch fills it and passes it on.
        ReDim solverData(16)
        Select Case solveFor
            Case Is = 0, 1
                Select Case hypothesisType
                    ' hypothesisType 1: the critical value is the alternative's point at beta, and
                    ' meanNull is chosen so that lowerCount·quantile/meanNull equals the
                    ' unit-scale gamma value at 1 − alpha.
                    Case Is = 1
                        quantile = CDbl(DistributionFunctions.GammaQuantileScaled(beta, lowerCount, meanAlt))
                        prob = 1 - alpha
                        standardQuantile = DistributionFunctions.InverseRegularizedGammaP(prob, lowerCount)
                        meanNull = lowerCount * quantile / standardQuantile
                    Case Is = 2
                        prob = 1 - beta
                        quantile = CDbl(DistributionFunctions.GammaQuantileScaled(prob, lowerCount, meanAlt))
                        standardQuantile = DistributionFunctions.InverseRegularizedGammaP(alpha, lowerCount)
                        meanNull = lowerCount * quantile / standardQuantile
                    ' The two-sided gamma case uses the alternative at 1 − beta and the unit-scale
                    ' value at alpha/2, so only one tail determines meanNull.
                    Case Else
                        prob = 1 - beta
                        quantile = CDbl(DistributionFunctions.GammaQuantileScaled(prob, lowerCount, meanAlt))
                        prob = alpha / 2
                        standardQuantile = DistributionFunctions.InverseRegularizedGammaP(prob, lowerCount)
                        meanNull = lowerCount * quantile / standardQuantile
                End Select
                ' Recomputed because meanNull has just changed; with meanChoice 0 the earlier pick
                ' would be stale.
                If meanChoice = 0 Then selectedMean = meanNull Else selectedMean = meanAlt
                actualAlpha = alpha
                actualBeta = beta

                If modelType = 0 Then
                    If solveFor = 0 Then
                        harmonicSum = 0
                        For count = 1 To lowerCount
                            harmonicSum += 1 / (sampleSize - count + 1)
                        Next
                        totalTime = selectedMean * harmonicSum
                    Else
                        ratio = totalTime / selectedMean
                        If ratio < 200 Then
                            ratio = Math.Exp(ratio)
                            sampleSize = Math.Abs((ratio * (0.5 - lowerCount) - 0.5) / (1 - ratio))
                        Else
                            sampleSize = lowerCount
                        End If
                    End If
                Else
                    If solveFor = 0 Then
                        totalTime = selectedMean * lowerCount / sampleSize
                    Else
                        sampleSize = selectedMean * lowerCount / totalTime
                    End If
                End If
            Case Else
                If modelType = 0 Then
                    If solveFor = 2 Then
                        ' Same slot layout as ComputeIntervalEstimate, here passed to function 13;
                        ' slots 3 and 5–11 are copied back after the solve.
                        solverData(1) = meanNull
                        solverData(2) = meanAlt
                        solverData(3) = totalTime
                        solverData(4) = alpha
                        solverData(5) = actualAlpha
                        solverData(6) = actualBeta
                        solverData(7) = sampleSize
                        solverData(8) = lowerCount
                        solverData(9) = upperCount
                        solverData(10) = lowerBound
                        solverData(11) = upperBound
                        solverData(12) = hypothesisType
                        solverData(13) = modelType
                        solverData(14) = solveFor
                        solverData(15) = meanChoice
                        solverData(16) = beta
                        ' direction 0 brackets meanNull between 1e-20 and just below meanAlt.
                        ' Otherwise the bracket runs from just above meanAlt to 100 times meanAlt.
                        If direction = 0 Then
                            meanNull = BrentSolver.BrentRootWithContext(13, 0, 0.00000000000000000001, meanAlt * 0.9999999, 0.00000001, solverData, solverOption, form)
                        Else
                            meanNull = BrentSolver.BrentRootWithContext(13, 0, meanAlt * 1.000000001, meanAlt * 100, 0.00000001, solverData, solverOption, form)
                        End If
                        If meanNull = -1.7E+308 Then
                            actualBeta = -1.7E+308
                            actualAlpha = -1.7E+308
                        Else
                            actualBeta = solverData(6)
                            actualAlpha = solverData(5)
                        End If
                        sampleSize = solverData(7)
                        lowerCount = solverData(8)
                        upperCount = solverData(9)
                        lowerBound = solverData(10)
                        upperBound = solverData(11)
                        totalTime = solverData(3)
                    Else
                        ' Only the alternative's event probability is known; each case solves for
                        ' the null's from the critical counts.
                        eventProbAlt = 1 - Math.Exp(-totalTime / meanAlt)
                        Select Case hypothesisType
                            Case Is = 1
                                ' The critical count comes from the alternative at 1 − beta: one
                                ' below the returned quantile, clamped at 0. The null probability
                                ' is then solved so that the same count gives alpha, and
                                ' actualAlpha is recomputed from it.
                                lowerCount = RecurrenceSolver.BinomialQuantile(0, 1 - beta, sampleSize, eventProbAlt) - 1
                                If lowerCount < 0 Then lowerCount = 0
                                actualBeta = 1 - RecurrenceSolver.BinomialCdf(0, lowerCount, sampleSize, eventProbAlt)
                                eventProb = RecurrenceSolver.SolveBinomialProbability(lowerCount, sampleSize, alpha)
                                actualAlpha = RecurrenceSolver.BinomialCdf(0, lowerCount, sampleSize, eventProb)
                                If eventProb <= 0 Then
                                    meanNull = -1.7E+308
                                ElseIf eventProb >= 1 Then
                                    meanNull = -1.7E+308
                                Else
                                    meanNull = -totalTime / Math.Log(1 - eventProb)
                                End If
                            Case Is = 2
                                ' Upper-tail mirror: the count is one above the alternative's
                                ' quantile at beta, capped at sampleSize. The null is solved at 1
                                ' − alpha for lowerCount − 1.
                                lowerCount = RecurrenceSolver.BinomialQuantile(0, beta, sampleSize, eventProbAlt) + 1
                                If lowerCount > sampleSize Then lowerCount = sampleSize
                                actualBeta = RecurrenceSolver.BinomialCdf(0, lowerCount - 1, sampleSize, eventProbAlt)
                                eventProb = RecurrenceSolver.SolveBinomialProbability(lowerCount - 1, sampleSize, 1 - alpha)
                                actualAlpha = 1 - RecurrenceSolver.BinomialCdf(0, lowerCount - 1, sampleSize, eventProb)
                                If eventProb <= 0 Then
                                    meanNull = -1.7E+308
                                ElseIf eventProb >= 1 Then
                                    meanNull = -1.7E+308
                                Else
                                    meanNull = -totalTime / Math.Log(1 - eventProb)
                                End If
                            Case Else
                                ' Two-sided case: the alternative fixes the counts at quantiles (1
                                ' − beta)/2 and (1 + beta)/2, e.g. 0.4 and 0.6 for beta 0.2. A
                                ' separate null probability is solved for each tail, at alpha/2
                                ' and 1 − alpha/2. The two are averaged, and actualAlpha is the
                                ' two-tail probability at that average, so it need not equal
                                ' alpha.
                                lowerCount = RecurrenceSolver.BinomialQuantile(0, (1 - beta) / 2, sampleSize, eventProbAlt) - 1
                                If lowerCount < 0 Then lowerCount = 0
                                upperCount = RecurrenceSolver.BinomialQuantile(0, (1 + beta) / 2, sampleSize, eventProbAlt) + 1
                                If upperCount > sampleSize Then upperCount = sampleSize
                                lowerProb = RecurrenceSolver.BinomialCdf(0, lowerCount, sampleSize, eventProbAlt)
                                upperProb = 1 - RecurrenceSolver.BinomialCdf(0, upperCount - 1, sampleSize, eventProbAlt)
                                actualBeta = 1 - (upperProb + lowerProb)
                                lowerEventProb = RecurrenceSolver.SolveBinomialProbability(lowerCount, sampleSize, alpha / 2)
                                upperEventProb = RecurrenceSolver.SolveBinomialProbability(upperCount - 1, sampleSize, 1 - alpha / 2)
                                eventProb = (lowerEventProb + upperEventProb) / 2
                                lowerTail = RecurrenceSolver.BinomialCdf(0, lowerCount, sampleSize, eventProb)
                                upperTail = 1 - RecurrenceSolver.BinomialCdf(0, upperCount - 1, sampleSize, eventProb)
                                actualAlpha = lowerTail + upperTail
                                If eventProb <= 0 Then
                                    meanNull = -1.7E+308
                                ElseIf eventProb >= 1 Then
                                    meanNull = -1.7E+308
                                Else
                                    meanNull = -totalTime / Math.Log(1 - eventProb)
                                End If
                        End Select
                    End If
                Else
                    expectedAlt = sampleSize * totalTime / meanAlt
                    Select Case hypothesisType
                        Case Is = 1
                            ' Poisson case: the critical count comes from the alternative at 1 −
                            ' beta, and SolvePoissonMean at alpha gives the null expectation,
                            ' converted to meanNull as sampleSize·totalTime/estimate.
                            lowerCount = DistributionFunctions.PoissonQuantile(0, 1 - beta, expectedAlt)
                            actualBeta = 1 - DistributionFunctions.PoissonCdf(0, lowerCount, expectedAlt)
                            estimate = ProbabilityCalculator.SolvePoissonMean(0, lowerCount, alpha)
                            actualAlpha = DistributionFunctions.PoissonCdf(0, lowerCount, estimate)
                            If estimate > 0 Then
                                meanNull = sampleSize * totalTime / estimate
                            Else
                                meanNull = -1.7E+308
                            End If
                        Case Is = 2
                            lowerCount = DistributionFunctions.PoissonQuantile(1, 1 - beta, expectedAlt)
                            actualBeta = 1 - DistributionFunctions.PoissonCdf(1, lowerCount, expectedAlt)
                            estimate = ProbabilityCalculator.SolvePoissonMean(1, lowerCount, alpha)
                            actualAlpha = DistributionFunctions.PoissonCdf(1, lowerCount, estimate)
                            If estimate > 0 Then
                                meanNull = sampleSize * totalTime / estimate
                            Else
                                meanNull = -1.7E+308
                            End If
                        Case Else
                            ' direction 0 fixes lowerCount from the alternative's 1 − beta point.
                            ' The upper count starts at a quantile of the remaining beta mass and
                            ' then climbs one step at a time.
                            If direction = 0 Then
                                lowerCount = DistributionFunctions.PoissonQuantile(0, 1 - beta, expectedAlt)
                                lowerProb = DistributionFunctions.PoissonCdf(0, lowerCount, expectedAlt)
                                ' The leftover |beta − lowerProb| is passed to the upper quantile,
                                ' so the starting pair of counts brackets close to the requested
                                ' beta.
                                upperProb = Math.Abs(beta - lowerProb)
                                upperCount = DistributionFunctions.PoissonQuantile(1, upperProb, expectedAlt)

                                ' lowerEstimate depends only on the fixed lowerCount, so it is
                                ' solved once before the loop.
                                lowerEstimate = ProbabilityCalculator.SolvePoissonMean(0, lowerCount, alpha / 2)
                                startCount = upperCount
                                ' Each pass averages the expected counts solved from each tail at
                                ' alpha/2 and checks the two-tail alpha at that average, raising
                                ' upperCount by one while it exceeds alpha. The loop ends when
                                ' alpha is met or when upperCount is 500 above its start; in the
                                ' second case the last values stand.
                                Do
                                    upperProb = 1 - DistributionFunctions.PoissonCdf(1, upperCount, expectedAlt)
                                    actualBeta = upperProb - lowerProb
                                    upperEstimate = ProbabilityCalculator.SolvePoissonMean(1, upperCount, alpha / 2)
                                    estimate = (lowerEstimate + upperEstimate) / 2
                                    lowerTail = DistributionFunctions.PoissonCdf(0, lowerCount, estimate)
                                    upperTail = DistributionFunctions.PoissonCdf(1, upperCount, estimate)
                                    actualAlpha = lowerTail + upperTail
                                    If actualAlpha > alpha Then upperCount += 1
                                Loop While actualAlpha > alpha And Math.Abs(upperCount - startCount) < 500
                            Else
                                ' Other directions mirror this: upperCount is fixed, its estimate
                                ' is solved once, and lowerCount falls by one per pass until alpha
                                ' is met or lowerCount drops below 0.
                                upperCount = DistributionFunctions.PoissonQuantile(1, 1 - beta, expectedAlt)
                                upperProb = 1 - DistributionFunctions.PoissonCdf(1, upperCount, expectedAlt)
                                lowerProb = Math.Abs(beta - upperProb)
                                lowerCount = DistributionFunctions.PoissonQuantile(0, lowerProb, expectedAlt)

                                upperEstimate = ProbabilityCalculator.SolvePoissonMean(1, upperCount, alpha / 2)
                                Do
                                    lowerProb = DistributionFunctions.PoissonCdf(0, lowerCount, expectedAlt)
                                    actualBeta = upperProb - lowerProb
                                    lowerEstimate = ProbabilityCalculator.SolvePoissonMean(0, lowerCount, alpha / 2)
                                    estimate = (lowerEstimate + upperEstimate) / 2
                                    lowerTail = DistributionFunctions.PoissonCdf(0, lowerCount, estimate)
                                    upperTail = DistributionFunctions.PoissonCdf(1, upperCount, estimate)
                                    actualAlpha = lowerTail + upperTail
                                    If actualAlpha > alpha Then lowerCount -= 1

                                Loop While actualAlpha > alpha And lowerCount >= 0
                            End If
                            ' The averaged expected count from the last pass is converted to
                            ' meanNull; a non-positive value becomes the marker.
                            If estimate > 0 Then
                                meanNull = sampleSize * totalTime / estimate
                            Else
                                meanNull = -1.7E+308
                            End If
                    End Select
                End If
        End Select
        ' Caps the two-tail sums at 1; the marker is left as is.
        If actualAlpha > 1 Then actualAlpha = 1
    End Sub
    ''' <summary>
    ''' Solves for alpha itself. The design is packed into a 1-based Double array, and
    ''' BrentSolver.BrentRootWithContext with function 12 searches alpha between 1e-7 and 0.9999999.
    ''' The root is written back into the ByRef alpha, and slots 3 and 6–11 are copied into the
    ''' matching outputs.
    ''' </summary>
    Public Sub RunSolverWrapper(ByRef solverOption As Integer, ByRef meanNull As Double, ByRef meanAlt As Double, ByRef totalTime As Double, ByRef alpha As Double, ByRef beta As Double, ByRef actualBeta As Double, ByRef sampleSize As Double, ByRef lowerCount As Double, ByRef upperCount As Double, ByRef lowerBound As Double, ByRef upperBound As Double, ByRef hypothesisType As Integer, ByRef modelType As Integer, ByRef solveFor As Integer, ByRef meanChoice As Integer, ByRef form As PanelFrm)
        Dim parameters(16) As Double
        parameters(1) = meanNull
        parameters(2) = meanAlt
        parameters(3) = totalTime
        ' Slot 4 is set to Nothing, which stores 0 in a Double, and alpha goes into slot 5. This
        ' differs from the layout ComputeIntervalEstimate builds, where slot 4 holds alpha and
        ' slot 5 holds actualAlpha.
        parameters(4) = Nothing
        parameters(5) = alpha
        parameters(6) = actualBeta
        parameters(7) = sampleSize
        parameters(8) = lowerCount
        parameters(9) = upperCount
        parameters(10) = lowerBound
        parameters(11) = upperBound
        parameters(12) = hypothesisType
        parameters(13) = modelType
        parameters(14) = solveFor
        parameters(15) = meanChoice
        parameters(16) = beta
        alpha = BrentSolver.BrentRootWithContext(12, 0, 0.0000001, 0.9999999, 0.00000001, parameters, solverOption, form)
        ' No actualAlpha is passed in or returned; the solved alpha is the result, and actualBeta
        ' is read from slot 6 after the solve.
        actualBeta = parameters(6)
        sampleSize = parameters(7)
        lowerCount = parameters(8)
        upperCount = parameters(9)
        lowerBound = parameters(10)
        upperBound = parameters(11)
        totalTime = parameters(3)
    End Sub
End Module
