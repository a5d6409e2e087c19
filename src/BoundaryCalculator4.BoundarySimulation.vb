' Runs a Monte Carlo simulation of a group sequential test from the current look onward and turns
' it into a per-look results table of sample sizes, observed Z values, boundaries and
' boundary-crossing probabilities. CalculateBoundaries first draws numSims sample sets and
' computes one test statistic per future look into a three-dimensional stats array. It then walks
' every look in ascending order and compares those statistics with the efficacy, harm and futility
' boundaries that looks(0).GSDesign selects. Crossing counts are divided by numSims to give
' probabilities, and these feed the ByRef outputs cumProb, finalProb, expectedN1 and expectedN2.
' Stopped flags carry state from one look to the next, so the look loop must stay in ascending
' order for first-crossing counting to work.
Partial Module BoundaryCalculator4
    ''' <summary>
    ''' Fills results(look, 0..20) for looks 1..numLooks and updates the ByRef outputs. cumProb and
    ''' finalProb are assigned here, but expectedN1 and expectedN2 are only added to with +=, so the
    ''' caller must set them before the call. looks(0) supplies the design settings (GSDesign,
    ''' AlternativeHypo, NIM, Del, binding flags), while looks(currentLook) supplies the planned
    ''' sizes and boundaries for each look. hypothesis = 0 selects the null rate for sampling; any
    ''' other value selects M1.
    ''' </summary>
    Private Sub CalculateBoundaries(ByRef hypothesis As Integer, ByRef currentLook As Integer, ByRef numLooks As Integer, ByRef looks() As DesignModel.LookType, ByRef mode As Integer, ByRef cumProb As Double, ByRef finalProb As Double, ByRef expectedN1 As Double, ByRef expectedN2 As Double, ByRef numSims As Integer, ByRef panel As Pass2023.PanelFrm, ByRef meanType As DesignModel.GSMeanType, ByRef countAll As Integer, ByRef boundDigits As Double, ByRef probFormat As String, ByRef boundFormat As String, ByRef zFormat As String, ByRef nFormat As String, ByRef results As Object(,), ByRef rulers() As PanelObjects.RulerType, ByRef heSetting As PanelObjects.HeType)
' Per-simulation flags, one slot per trial: 0 means still running and 1 means already counted as
' stopped. They are allocated only when countAll = 0, which is the only mode that reads them.
Dim stopped(), stoppedHarm() As Integer
Dim spareFlags1(), spareFlags2() As Integer
Dim effCount, harmCount, futEffCount, futHarmCount, unusedCounter, xIdx, readDelta, writeDelta, sim, sampleIdx, lookOffset As Integer
Dim nullValue As Object
Dim trial, m1Count As Integer
' Final-look size of group 1, converted to an integer count. Each simulated sample set has exactly
' this many draws, so every future look's count must not exceed it.
Dim n1Final As Integer = MathHelper.ToCount(looks(currentLook).N1(numLooks))
Dim nAtLook, m2Count As Integer
Dim n2Final As Integer = MathHelper.ToCount(looks(currentLook).N2(numLooks))
' Counts taken from M1.N and M2.N size the 1-based value arrays below; element 0 of each array is
' left at its default.
m1Count = CInt(looks(currentLook).M1.N)
m2Count = CInt(looks(currentLook).M2.N)
Dim row() As Object
Dim effProb(), harmProb(), futEffProb(), futHarmProb() As Double
Dim stats(,,) As Double
' Dim xValues(m1Count) creates m1Count + 1 elements (indices 0..m1Count), so the copy loop below
' can fill indices 1..m1Count directly.
Dim xValues(m1Count) As Double
Dim samples() As Double
Dim m2Values(m2Count) As Double
Dim samples2() As Double
Dim stat As Double
Dim look As Integer
Dim prefix As String
Dim col As Integer
' Copies the current look's X1 values into the 1-based xValues array, index for index.
For xIdx = 1 To m1Count
 xValues(xIdx) = looks(currentLook).X1(xIdx)
Next xIdx
' stats is indexed (delta, look offset after currentLook, trial). Offsets run 1..numLooks -
' currentLook, so offset 1 is the first look not yet observed. Example: numLooks = 4, currentLook
' = 1 gives offsets 1..3, which map to looks 2..4.
ReDim stats(looks(0).NumDels, numLooks - currentLook, numSims)
' Both the sampling and the storage step use delta slot 1. readDelta is set to the same slot
' further down, so the counting phase reads exactly what was written here.
writeDelta = 1
' Each trial draws one full sample set and stores a statistic for every future look. All looks of
' a trial therefore share one draw, rather than each look getting its own independent draw.
For trial = 1 To numSims
' Every 1000th trial appends a progress line to the panel's notes box, built from resource strings
' around the trial number and numSims. Example: with numSims = 5000 this fires at trials 1000,
' 2000, 3000, 4000 and 5000.
If trial Mod 1000 = 0 Then
RtfFormatting.AppendText(panel.RichTextBox_Notes, StringTable.GetResourceString(1943926) & trial.ToString() & StringTable.GetResourceString(71072) & numSims.ToString() & StringTable.GetResourceString(39297))
End If
' ReDim without Preserve gives a fresh, zeroed array each trial, sized 0..n1Final. Draws fill
' indices 1..n1Final, and nothing from the previous trial carries over.
ReDim samples(n1Final)
ReDim samples2(n2Final)
For sampleIdx = 1 To n1Final
' hypothesis = 0 draws at the null rate, which is the design's M2 shifted by the margin NIM. Any
' other value draws at M1 for the first delta.
If hypothesis = 0 Then
' The direction of the shift follows AlternativeHypo: when it is 1 the margin is subtracted from
' M2, otherwise it is added. Example: M2 = 0.30 and NIM = 0.05 give a draw rate of 0.25 when
' AlternativeHypo is 1, and 0.35 otherwise.
If looks(0).AlternativeHypo = 1 Then
samples(sampleIdx) = CDbl(MixtureSimulator.SampleBernoulliObject(looks(0).Del(writeDelta).M2 - looks(0).NIM))
Else
samples(sampleIdx) = CDbl(MixtureSimulator.SampleBernoulliObject(looks(0).Del(writeDelta).M2 + looks(0).NIM))
End If
Else
' Alternative case: each draw uses the M1 value of delta slot 1, with no margin applied.
samples(sampleIdx) = CDbl(MixtureSimulator.SampleBernoulliObject(looks(0).Del(writeDelta).M1))
End If
Next sampleIdx
' Only looks after currentLook are simulated; already observed looks have no entries in stats.
For lookOffset = 1 To numLooks - currentLook
' Planned group-1 size at the target look, converted to a count. The whole samples array is passed
' to ComputeTestStatistic together with this count, the design's Mean2Design, the alternative
' direction and the margin.
nAtLook = MathHelper.ToCount(looks(currentLook).N1(currentLook + lookOffset))
stat = CDbl(DesignModel.ComputeTestStatistic(nAtLook, samples, looks(0).Mean2Design, looks(0).AlternativeHypo, looks(0).NIM))
stats(writeDelta, lookOffset, trial) = stat
Next lookOffset
Next trial
' Sets the base entry of the cumulative lower spending for the current look's efficacy boundary to
' zero before the table is built.
looks(currentLook).BE.LoSpentCum(0) = 0
nullValue = MathHelper.LookRange(currentLook, numLooks - 1)
unusedCounter = 0
' Must match writeDelta; reading any other slot would find only zeros, because only slot 1 is
' filled.
readDelta = 1
' countAll = 0 selects first-crossing counting, where a trial stops at the first boundary it
' crosses. The flag arrays are created once, before the look loop, so a trial marked stopped at
' one look stays excluded at every later look. countAll = 1 instead counts each look independently
' of earlier crossings.
If countAll = 0 Then
ReDim stopped(numSims), stoppedHarm(numSims), spareFlags1(numSims), spareFlags2(numSims)
End If
' Freshly ReDim'd probability arrays start at zero. Looks up to currentLook are never simulated,
' so their probabilities stay 0 and they add nothing to cumProb or the expected sizes.
ReDim effProb(numLooks), harmProb(numLooks), futEffProb(numLooks), futHarmProb(numLooks)
' Only cumProb is reset here; finalProb is assigned at the last look, and the expected sizes keep
' whatever the caller passed in.
cumProb = 0
' Row 0 of results is never filled; looks occupy rows 1..numLooks and columns 0..20 mirror the row
' array built for each look.
ReDim results(numLooks, 20)
' Each pass builds one 21-column row. Column layout: 0 look, 1 and 2 planned sizes, 3 Z, then
' bound and probability pairs starting at columns 4 and 5.
For look = 1 To numLooks
ReDim row(20)
' Future looks get a prefix from the string table before their planned sizes, which separates them
' from looks already observed.
If look > currentLook Then
prefix = StringTable.GetResourceString(81221)
Else
prefix = ""
End If
row(0) = look.ToString()
' The sizes are planned values from the current look's N1 and N2 arrays, formatted with nFormat.
row(1) = prefix & NumberFormatter.FormatValue(looks(currentLook).N1(look), nFormat)
row(2) = prefix & NumberFormatter.FormatValue(looks(currentLook).N2(look), nFormat)
' Only observed looks show a Z. The column is left unset when the current look's Z holds
' -1.7E+308, and it is empty text for future looks.
If look <= currentLook Then
If looks(currentLook).Z <> -1.7E+308 Then
row(3) = NumberFormatter.FormatValue(looks(look).Z, zFormat)
End If
Else
row(3) = ""
End If
' GSDesign picks which boundaries are shown and counted. 1 is efficacy only; 2 and 3 add harm; 4
' and 7 add futility; 5, 6, 8 and 9 use efficacy, futility, harm and futility-for-harm together.
Select Case looks(0).GSDesign
' Efficacy only: bound in column 4, crossing probability in column 5.
Case 1
' AlternativeHypo = 2 tests the upper side: a trial crosses when its statistic is strictly greater
' than HiBndZ. The other branch uses LoBndZ and a strict less-than comparison.
If looks(0).AlternativeHypo = 2 Then
row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.HiBndZ(look), boundDigits), boundFormat)
If look > currentLook Then
' The count starts at zero for each look, so effProb(look) holds only that look's crossings, never
' a running total.
effCount = 0
' Independent mode: every trial is tested at every look, so one trial can count toward several
' looks.
If countAll = 1 Then
For sim = 1 To numSims
If stats(readDelta, look - currentLook, sim) > looks(currentLook).BE.HiBndZ(look) Then
effCount = effCount + 1
End If
Next sim
Else
' First-crossing mode: a trial is counted at most once across all looks, and it is flagged so that
' later looks skip it.
For sim = 1 To numSims
If stopped(sim) = 0 Then
If stats(readDelta, look - currentLook, sim) > looks(currentLook).BE.HiBndZ(look) Then
effCount = effCount + 1
stopped(sim) = 1
End If
End If
Next sim
End If
' Example: 1000 trials with 250 crossings gives effProb = 0.25. The integer counts are converted
' to Double before dividing, so the result is not truncated.
effProb(look) = CDbl(effCount) / CDbl(numSims)
End If
Else
' Lower-side mirror of the block above: a crossing means the statistic is strictly below LoBndZ.
row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.LoBndZ(look), boundDigits), boundFormat)
If look > currentLook Then
effCount = 0
If countAll = 1 Then
For sim = 1 To numSims
If stats(readDelta, look - currentLook, sim) < looks(currentLook).BE.LoBndZ(look) Then
effCount = effCount + 1
End If
Next sim
Else
For sim = 1 To numSims
If stopped(sim) = 0 Then
If stats(readDelta, look - currentLook, sim) < looks(currentLook).BE.LoBndZ(look) Then
effCount = effCount + 1
stopped(sim) = 1
End If
End If
Next sim
End If
effProb(look) = CDbl(effCount) / CDbl(numSims)
End If
End If
' Probability formatting goes through FormatLookProbability, which receives both the look and
' currentLook.
row(5) = FormatLookProbability(look, currentLook, effProb(look), probFormat)
' Expected size adds each look's planned size weighted by the chance of stopping there. Past looks
' add 0 because their probability stays 0.
expectedN1 += looks(currentLook).N1(look) * effProb(look)
expectedN2 += looks(currentLook).N2(look) * effProb(look)
cumProb = cumProb + effProb(look)
' At the last look, the probability mass that never stopped is charged the full final size.
' Example: planned N1 = 50, 100 with effProb 0.3 and 0.5 gives cumProb 0.8 and expectedN1 = 15 +
' 50 + 100 × 0.2 = 85.
If look = numLooks Then
finalProb = effProb(look)
expectedN1 += (looks(currentLook).N1(numLooks) * (1 - cumProb))
expectedN2 += (looks(currentLook).N2(numLooks) * (1 - cumProb))
End If
' Efficacy plus harm: columns 4 and 5 hold the efficacy bound and probability, columns 6 and 7 the
' harm bound and probability.
Case 2, 3
' Design 2 overwrites looks(0).AlternativeHypo with 2. Because looks is passed ByRef, the change
' persists for later looks and after the call returns.
If looks(0).GSDesign = 2 Then
looks(0).AlternativeHypo = 2
End If
' Upper-side efficacy (above BE.HiBndZ) paired with lower-side harm (below BH.LoBndZ).
If looks(0).AlternativeHypo = 2 Then
row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.HiBndZ(look), boundDigits), boundFormat)
row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BH.LoBndZ(look), boundDigits), boundFormat)
If look > currentLook Then
effCount = 0
harmCount = 0
' The ElseIf means that, within one look, a trial counts as efficacy or harm, never both.
If countAll = 1 Then
For sim = 1 To numSims
If stats(readDelta, look - currentLook, sim) > looks(currentLook).BE.HiBndZ(look) Then
effCount = effCount + 1
ElseIf stats(readDelta, look - currentLook, sim) < looks(currentLook).BH.LoBndZ(look) Then
harmCount = harmCount + 1
End If
Next sim
Else
' Efficacy and harm each have their own flag array. A trial is counted at most once for each
' outcome, and an efficacy stop does not block a later harm count.
For sim = 1 To numSims
If stopped(sim) = 0 Then
If stats(readDelta, look - currentLook, sim) > looks(currentLook).BE.HiBndZ(look) Then
effCount = effCount + 1
stopped(sim) = 1
End If
End If
' Harm uses stoppedHarm, not stopped. Sharing a single flag here would change the harm
' probabilities.
If stoppedHarm(sim) = 0 Then
If stats(readDelta, look - currentLook, sim) < looks(currentLook).BH.LoBndZ(look) Then
harmCount = harmCount + 1
stoppedHarm(sim) = 1
End If
End If
Next sim
End If
effProb(look) = CDbl(effCount) / CDbl(numSims)
harmProb(look) = CDbl(harmCount) / CDbl(numSims)
End If
row(5) = FormatLookProbability(look, currentLook, effProb(look), probFormat)
row(7) = FormatLookProbability(look, currentLook, harmProb(look), probFormat)
Else
row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.LoBndZ(look), boundDigits), boundFormat)
row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BH.HiBndZ(look), boundDigits), boundFormat)
If look > currentLook Then
effCount = 0
harmCount = 0
If countAll = 1 Then
For sim = 1 To numSims
If stats(readDelta, look - currentLook, sim) < looks(currentLook).BE.LoBndZ(look) Then
effCount = effCount + 1
ElseIf stats(readDelta, look - currentLook, sim) > looks(currentLook).BH.HiBndZ(look) Then
harmCount = harmCount + 1
End If
Next sim
Else
For sim = 1 To numSims
If stopped(sim) = 0 Then
If stats(readDelta, look - currentLook, sim) < looks(currentLook).BE.LoBndZ(look) Then
effCount = effCount + 1
stopped(sim) = 1
End If
End If
If stoppedHarm(sim) = 0 Then
If stats(readDelta, look - currentLook, sim) > looks(currentLook).BH.HiBndZ(look) Then
harmCount = harmCount + 1
stoppedHarm(sim) = 1
End If
End If
Next sim
End If
effProb(look) = CDbl(effCount) / CDbl(numSims)
harmProb(look) = CDbl(harmCount) / CDbl(numSims)
End If
row(5) = FormatLookProbability(look, currentLook, effProb(look), probFormat)
row(7) = FormatLookProbability(look, currentLook, harmProb(look), probFormat)
End If
' Both efficacy and harm crossings stop the trial, so the expected sizes and cumProb use their
' sum. The remaining mass is charged the final size at the last look.
expectedN1 += looks(currentLook).N1(look) * (effProb(look) + harmProb(look))
expectedN2 += looks(currentLook).N2(look) * (effProb(look) + harmProb(look))
cumProb = cumProb + (effProb(look) + harmProb(look))
If look = numLooks Then
finalProb = effProb(look) + harmProb(look)
expectedN1 += (looks(currentLook).N1(numLooks) * (1 - cumProb))
expectedN2 += (looks(currentLook).N2(numLooks) * (1 - cumProb))
End If
' Efficacy plus futility: the futility bound goes in column 6 and its probability in column 7. The
' Binding flag decides whether a futility crossing stops a trial.
Case 4
If looks(0).AlternativeHypo = 2 Then
row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.HiBndZ(look), boundDigits), boundFormat)
row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFE.LoBndZ(look), boundDigits), boundFormat)
If look > currentLook Then
effCount = 0
futEffCount = 0
If countAll = 1 Then
For sim = 1 To numSims
If stats(readDelta, look - currentLook, sim) > looks(currentLook).BE.HiBndZ(look) Then
effCount = effCount + 1
ElseIf stats(readDelta, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look) Then
futEffCount = futEffCount + 1
End If
Next sim
Else
For sim = 1 To numSims
If stopped(sim) = 0 Then
If stats(readDelta, look - currentLook, sim) > looks(currentLook).BE.HiBndZ(look) Then
effCount = effCount + 1
stopped(sim) = 1
End If
End If
' Binding = 0: a futility crossing, checked only for trials still running, marks the trial
' stopped, so it leaves all later counts.
If looks(0).BFE.Binding = 0 Then
If stopped(sim) = 0 Then
If stats(readDelta, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look) Then
futEffCount = futEffCount + 1
stopped(sim) = 1
End If
End If
Else
' Binding nonzero: futility crossings are counted without checking or setting the stopped flag, so
' only efficacy crossings remove a trial.
If stats(readDelta, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look) Then
futEffCount = futEffCount + 1
End If
End If
Next sim
End If
effProb(look) = CDbl(effCount) / CDbl(numSims)
futEffProb(look) = CDbl(futEffCount) / CDbl(numSims)
End If
row(5) = FormatLookProbability(look, currentLook, effProb(look), probFormat)
row(7) = FormatLookProbability(look, currentLook, futEffProb(look), probFormat)
Else
row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.LoBndZ(look), boundDigits), boundFormat)
row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFE.HiBndZ(look), boundDigits), boundFormat)
If look > currentLook Then
effCount = 0
futEffCount = 0
If countAll = 1 Then
For sim = 1 To numSims
If stats(readDelta, look - currentLook, sim) < looks(currentLook).BE.LoBndZ(look) Then
effCount = effCount + 1
ElseIf stats(readDelta, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look) Then
futEffCount = futEffCount + 1
End If
Next sim
Else
For sim = 1 To numSims
If stopped(sim) = 0 Then
If stats(readDelta, look - currentLook, sim) < looks(currentLook).BE.LoBndZ(look) Then
effCount = effCount + 1
stopped(sim) = 1
End If
End If
If looks(0).BFE.Binding = 0 Then
If stopped(sim) = 0 Then
If stats(readDelta, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look) Then
futEffCount = futEffCount + 1
stopped(sim) = 1
End If
End If
Else
If stats(readDelta, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look) Then
futEffCount = futEffCount + 1
End If
End If
Next sim
End If
effProb(look) = CDbl(effCount) / CDbl(numSims)
futEffProb(look) = CDbl(futEffCount) / CDbl(numSims)
End If
row(5) = FormatLookProbability(look, currentLook, effProb(look), probFormat)
row(7) = FormatLookProbability(look, currentLook, futEffProb(look), probFormat)
End If
' Futility stops add to the expected size only when Binding = 0, matching the counting above.
If looks(0).BFE.Binding = 0 Then
expectedN1 += looks(currentLook).N1(look) * (effProb(look) + futEffProb(look))
expectedN2 += looks(currentLook).N2(look) * (effProb(look) + futEffProb(look))
Else
expectedN1 += looks(currentLook).N1(look) * (effProb(look))
expectedN2 += looks(currentLook).N2(look) * (effProb(look))
End If
' cumProb and finalProb use efficacy alone, in every binding mode.
cumProb = cumProb + effProb(look)
If look = numLooks Then
finalProb = effProb(look)
' The remaining-mass term at the last look is added only when Binding is nonzero. With Binding =
' 0, no final-size term is added.
If looks(0).BFE.Binding <> 0 Then
expectedN1 += (looks(currentLook).N1(numLooks) * (1 - cumProb))
expectedN2 += (looks(currentLook).N2(numLooks) * (1 - cumProb))
End If
End If
' Four boundaries per look: efficacy and futility in columns 4 to 7, harm and futility-for-harm in
' columns 8 to 11. Design 5 forces the upper-side alternative the same way design 2 does.
Case 5, 6
If looks(0).GSDesign = 5 Then
looks(0).AlternativeHypo = 2
End If
If looks(0).AlternativeHypo = 2 Then
row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.HiBndZ(look), boundDigits), boundFormat)
row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFE.LoBndZ(look), boundDigits), boundFormat)
' On the upper side, harm is tested below BH.LoBndZ and futility-for-harm above BFH.HiBndZ, the
' opposite sides from efficacy and its futility bound.
row(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BH.LoBndZ(look), boundDigits), boundFormat)
row(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFH.HiBndZ(look), boundDigits), boundFormat)
If look > currentLook Then
effCount = 0
futEffCount = 0
harmCount = 0
futHarmCount = 0
' Independent mode runs two separate ElseIf pairs, so within one look a trial can add to one
' efficacy-side counter and one harm-side counter.
If countAll = 1 Then
For sim = 1 To numSims
If stats(readDelta, look - currentLook, sim) > looks(currentLook).BE.HiBndZ(look) Then
effCount = effCount + 1
ElseIf stats(readDelta, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look) Then
futEffCount = futEffCount + 1
End If
If stats(readDelta, look - currentLook, sim) < looks(currentLook).BH.LoBndZ(look) Then
harmCount = harmCount + 1
ElseIf stats(readDelta, look - currentLook, sim) > looks(currentLook).BFH.HiBndZ(look) Then
futHarmCount = futHarmCount + 1
End If
Next sim
Else
' First-crossing mode uses the single stopped array for every outcome, in a fixed order: efficacy,
' then harm, then futility. A trial stopped by an earlier check in the same pass skips the later
' ones.
For sim = 1 To numSims
If stopped(sim) = 0 Then
If stats(readDelta, look - currentLook, sim) > looks(currentLook).BE.HiBndZ(look) Then
effCount = effCount + 1
stopped(sim) = 1
End If
End If
If stopped(sim) = 0 Then
If stats(readDelta, look - currentLook, sim) < looks(currentLook).BH.LoBndZ(look) Then
harmCount = harmCount + 1
stopped(sim) = 1
End If
End If
If stopped(sim) = 0 Then
' Both futility bounds binding (flags 0): a trial stops only when its statistic is below
' BFE.LoBndZ and above BFH.HiBndZ at the same time. Such a trial adds to both futility counters.
If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
If stats(readDelta, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look) And stats(readDelta, look - currentLook, sim) > looks(currentLook).BFH.HiBndZ(look) Then
futEffCount = futEffCount + 1
futHarmCount = futHarmCount + 1
stopped(sim) = 1
End If
ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
' Futility for efficacy binding, futility for harm not: the joint condition stops the trial and
' counts futility for efficacy. Crossing BFH.HiBndZ alone only counts futility for harm and does
' not stop the trial.
If stats(readDelta, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look) And stats(readDelta, look - currentLook, sim) > looks(currentLook).BFH.HiBndZ(look) Then
futEffCount = futEffCount + 1
stopped(sim) = 1
End If
If stats(readDelta, look - currentLook, sim) > looks(currentLook).BFH.HiBndZ(look) Then
futHarmCount = futHarmCount + 1
End If
ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
' Reverse pairing: crossing BFE alone only counts futility for efficacy without stopping, while
' the joint condition counts futility for harm and stops the trial.
If stats(readDelta, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look) Then
futEffCount = futEffCount + 1
End If
If stats(readDelta, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look) And stats(readDelta, look - currentLook, sim) > looks(currentLook).BFH.HiBndZ(look) Then
futHarmCount = futHarmCount + 1
stopped(sim) = 1
End If
Else
' Neither pairing matched: both futility crossings are counted, and neither one stops the trial.
If stats(readDelta, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look) Then
futEffCount = futEffCount + 1
End If
If stats(readDelta, look - currentLook, sim) > looks(currentLook).BFH.HiBndZ(look) Then
futHarmCount = futHarmCount + 1
End If
End If
End If
Next sim
End If
effProb(look) = CDbl(effCount) / CDbl(numSims)
futEffProb(look) = CDbl(futEffCount) / CDbl(numSims)
harmProb(look) = CDbl(harmCount) / CDbl(numSims)
futHarmProb(look) = CDbl(futHarmCount) / CDbl(numSims)
End If
row(5) = FormatLookProbability(look, currentLook, effProb(look), probFormat)
row(7) = FormatLookProbability(look, currentLook, futEffProb(look), probFormat)
row(9) = FormatLookProbability(look, currentLook, harmProb(look), probFormat)
row(11) = FormatLookProbability(look, currentLook, futHarmProb(look), probFormat)
Else
' Lower-side alternative: every comparison is mirrored. Efficacy is below BE.LoBndZ, futility
' above BFE.HiBndZ, harm above BH.HiBndZ and futility-for-harm below BFH.LoBndZ.
row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.LoBndZ(look), boundDigits), boundFormat)
row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFE.HiBndZ(look), boundDigits), boundFormat)
row(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BH.HiBndZ(look), boundDigits), boundFormat)
row(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFH.LoBndZ(look), boundDigits), boundFormat)
If look > currentLook Then
effCount = 0
futEffCount = 0
harmCount = 0
futHarmCount = 0
If countAll = 1 Then
For sim = 1 To numSims
If stats(readDelta, look - currentLook, sim) < looks(currentLook).BE.LoBndZ(look) Then
effCount = effCount + 1
ElseIf stats(readDelta, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look) Then
futEffCount = futEffCount + 1
End If
If stats(readDelta, look - currentLook, sim) > looks(currentLook).BH.HiBndZ(look) Then
harmCount = harmCount + 1
ElseIf stats(readDelta, look - currentLook, sim) < looks(currentLook).BFH.LoBndZ(look) Then
futHarmCount = futHarmCount + 1
End If
Next sim
Else
For sim = 1 To numSims
If stopped(sim) = 0 Then
If stats(readDelta, look - currentLook, sim) < looks(currentLook).BE.LoBndZ(look) Then
effCount = effCount + 1
stopped(sim) = 1
End If
End If
If stopped(sim) = 0 Then
If stats(readDelta, look - currentLook, sim) > looks(currentLook).BH.HiBndZ(look) Then
harmCount = harmCount + 1
stopped(sim) = 1
End If
End If
If stopped(sim) = 0 Then
If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
' The joint futility condition here is above BFE.HiBndZ and below BFH.LoBndZ, the mirror of the
' upper-side test.
If stats(readDelta, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look) And stats(readDelta, look - currentLook, sim) < looks(currentLook).BFH.LoBndZ(look) Then
futEffCount = futEffCount + 1
futHarmCount = futHarmCount + 1
stopped(sim) = 1
End If
ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
If stats(readDelta, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look) And stats(readDelta, look - currentLook, sim) < looks(currentLook).BFH.LoBndZ(look) Then
futEffCount = futEffCount + 1
stopped(sim) = 1
End If
If stats(readDelta, look - currentLook, sim) < looks(currentLook).BFH.LoBndZ(look) Then
futHarmCount = futHarmCount + 1
End If
ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
If stats(readDelta, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look) Then
futEffCount = futEffCount + 1
End If
If stats(readDelta, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look) And stats(readDelta, look - currentLook, sim) < looks(currentLook).BFH.LoBndZ(look) Then
futHarmCount = futHarmCount + 1
stopped(sim) = 1
End If
Else
If stats(readDelta, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look) Then
futEffCount = futEffCount + 1
End If
If stats(readDelta, look - currentLook, sim) < looks(currentLook).BFH.LoBndZ(look) Then
futHarmCount = futHarmCount + 1
End If
End If
End If
Next sim
End If
effProb(look) = CDbl(effCount) / CDbl(numSims)
futEffProb(look) = CDbl(futEffCount) / CDbl(numSims)
harmProb(look) = CDbl(harmCount) / CDbl(numSims)
futHarmProb(look) = CDbl(futHarmCount) / CDbl(numSims)
End If
row(5) = FormatLookProbability(look, currentLook, effProb(look), probFormat)
row(7) = FormatLookProbability(look, currentLook, futEffProb(look), probFormat)
row(9) = FormatLookProbability(look, currentLook, harmProb(look), probFormat)
row(11) = FormatLookProbability(look, currentLook, futHarmProb(look), probFormat)
End If
' Expected-size weights by binding pairing. The first two pairings add efficacy,
' futility-for-efficacy and harm; the third adds efficacy, futility-for-harm and harm; the last
' adds only efficacy and harm.
If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
expectedN1 += looks(currentLook).N1(look) * effProb(look)
expectedN2 += looks(currentLook).N2(look) * effProb(look)
expectedN1 += looks(currentLook).N1(look) * futEffProb(look)
expectedN2 += looks(currentLook).N2(look) * futEffProb(look)
expectedN1 += looks(currentLook).N1(look) * harmProb(look)
expectedN2 += looks(currentLook).N2(look) * harmProb(look)
ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
expectedN1 += looks(currentLook).N1(look) * effProb(look)
expectedN2 += looks(currentLook).N2(look) * effProb(look)
expectedN1 += looks(currentLook).N1(look) * futEffProb(look)
expectedN2 += looks(currentLook).N2(look) * futEffProb(look)
expectedN1 += looks(currentLook).N1(look) * harmProb(look)
expectedN2 += looks(currentLook).N2(look) * harmProb(look)
ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
expectedN1 += looks(currentLook).N1(look) * effProb(look)
expectedN2 += looks(currentLook).N2(look) * effProb(look)
expectedN1 += looks(currentLook).N1(look) * futHarmProb(look)
expectedN2 += looks(currentLook).N2(look) * futHarmProb(look)
expectedN1 += looks(currentLook).N1(look) * harmProb(look)
expectedN2 += looks(currentLook).N2(look) * harmProb(look)
Else
expectedN1 += looks(currentLook).N1(look) * effProb(look)
expectedN2 += looks(currentLook).N2(look) * effProb(look)
expectedN1 += looks(currentLook).N1(look) * harmProb(look)
expectedN2 += looks(currentLook).N2(look) * harmProb(look)
End If
' cumProb and finalProb count only efficacy and harm stops, whatever the binding flags are.
cumProb = cumProb + (effProb(look) + harmProb(look))
If look = numLooks Then
finalProb = effProb(look) + harmProb(look)
' The first three pairings add no final-size term at the last look; only the last branch charges
' the remaining mass 1 - cumProb.
If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
Else
expectedN1 += (looks(currentLook).N1(numLooks) * (1 - cumProb))
expectedN2 += (looks(currentLook).N2(numLooks) * (1 - cumProb))
End If
End If
' Efficacy plus futility with the same columns, counting rules and expected-size rules as design
' 4.
Case 7
If looks(0).AlternativeHypo = 2 Then
row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.HiBndZ(look), boundDigits), boundFormat)
row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFE.LoBndZ(look), boundDigits), boundFormat)
If look > currentLook Then
effCount = 0
futEffCount = 0
If countAll = 1 Then
For sim = 1 To numSims
If stats(readDelta, look - currentLook, sim) > looks(currentLook).BE.HiBndZ(look) Then
effCount = effCount + 1
ElseIf stats(readDelta, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look) Then
futEffCount = futEffCount + 1
End If
Next sim
Else
For sim = 1 To numSims
If stopped(sim) = 0 Then
If stats(readDelta, look - currentLook, sim) > looks(currentLook).BE.HiBndZ(look) Then
effCount = effCount + 1
stopped(sim) = 1
End If
End If
' Binding = 0 makes a futility crossing stop the trial; any other value counts the crossing
' without touching the stopped flag.
If looks(0).BFE.Binding = 0 Then
If stopped(sim) = 0 Then
If stats(readDelta, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look) Then
futEffCount = futEffCount + 1
stopped(sim) = 1
End If
End If
Else
If stats(readDelta, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look) Then
futEffCount = futEffCount + 1
End If
End If
Next sim
End If
effProb(look) = CDbl(effCount) / CDbl(numSims)
futEffProb(look) = CDbl(futEffCount) / CDbl(numSims)
End If
row(5) = FormatLookProbability(look, currentLook, effProb(look), probFormat)
row(7) = FormatLookProbability(look, currentLook, futEffProb(look), probFormat)
Else
row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.LoBndZ(look), boundDigits), boundFormat)
row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFE.HiBndZ(look), boundDigits), boundFormat)
If look > currentLook Then
effCount = 0
futEffCount = 0
If countAll = 1 Then
For sim = 1 To numSims
If stats(readDelta, look - currentLook, sim) < looks(currentLook).BE.LoBndZ(look) Then
effCount = effCount + 1
ElseIf stats(readDelta, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look) Then
futEffCount = futEffCount + 1
End If
Next sim
Else
For sim = 1 To numSims
If stopped(sim) = 0 Then
If stats(readDelta, look - currentLook, sim) < looks(currentLook).BE.LoBndZ(look) Then
effCount = effCount + 1
stopped(sim) = 1
End If
End If
If looks(0).BFE.Binding = 0 Then
If stopped(sim) = 0 Then
If stats(readDelta, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look) Then
futEffCount = futEffCount + 1
stopped(sim) = 1
End If
End If
Else
If stats(readDelta, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look) Then
futEffCount = futEffCount + 1
End If
End If
Next sim
End If
effProb(look) = CDbl(effCount) / CDbl(numSims)
futEffProb(look) = CDbl(futEffCount) / CDbl(numSims)
End If
row(5) = FormatLookProbability(look, currentLook, effProb(look), probFormat)
row(7) = FormatLookProbability(look, currentLook, futEffProb(look), probFormat)
End If
' Futility stops weigh into the expected sizes only under Binding = 0, as in design 4.
If looks(0).BFE.Binding = 0 Then
expectedN1 += looks(currentLook).N1(look) * (effProb(look) + futEffProb(look))
expectedN2 += looks(currentLook).N2(look) * (effProb(look) + futEffProb(look))
Else
expectedN1 += looks(currentLook).N1(look) * (effProb(look))
expectedN2 += looks(currentLook).N2(look) * (effProb(look))
End If
cumProb = cumProb + effProb(look)
If look = numLooks Then
finalProb = effProb(look)
' Only nonbinding futility adds the final-size term for trials that never stopped.
If looks(0).BFE.Binding <> 0 Then
expectedN1 += (looks(currentLook).N1(numLooks) * (1 - cumProb))
expectedN2 += (looks(currentLook).N2(numLooks) * (1 - cumProb))
End If
End If
' Same four-boundary logic as designs 5 and 6. Design 8 forces the upper-side alternative the way
' design 5 does.
Case 8, 9
If looks(0).GSDesign = 8 Then
looks(0).AlternativeHypo = 2
End If
If looks(0).AlternativeHypo = 2 Then
' Upper-side layout: efficacy above BE.HiBndZ, futility below BFE.LoBndZ, harm below BH.LoBndZ and
' futility-for-harm above BFH.HiBndZ.
row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.HiBndZ(look), boundDigits), boundFormat)
row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFE.LoBndZ(look), boundDigits), boundFormat)
row(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BH.LoBndZ(look), boundDigits), boundFormat)
row(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFH.HiBndZ(look), boundDigits), boundFormat)
If look > currentLook Then
effCount = 0
futEffCount = 0
harmCount = 0
futHarmCount = 0
If countAll = 1 Then
For sim = 1 To numSims
If stats(readDelta, look - currentLook, sim) > looks(currentLook).BE.HiBndZ(look) Then
effCount = effCount + 1
ElseIf stats(readDelta, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look) Then
futEffCount = futEffCount + 1
End If
If stats(readDelta, look - currentLook, sim) < looks(currentLook).BH.LoBndZ(look) Then
harmCount = harmCount + 1
ElseIf stats(readDelta, look - currentLook, sim) > looks(currentLook).BFH.HiBndZ(look) Then
futHarmCount = futHarmCount + 1
End If
Next sim
Else
For sim = 1 To numSims
If stopped(sim) = 0 Then
If stats(readDelta, look - currentLook, sim) > looks(currentLook).BE.HiBndZ(look) Then
effCount = effCount + 1
stopped(sim) = 1
End If
End If
If stopped(sim) = 0 Then
If stats(readDelta, look - currentLook, sim) < looks(currentLook).BH.LoBndZ(look) Then
harmCount = harmCount + 1
stopped(sim) = 1
End If
End If
' Futility checks run only for trials that the efficacy and harm checks above left running in this
' pass.
If stopped(sim) = 0 Then
If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
If stats(readDelta, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look) And stats(readDelta, look - currentLook, sim) > looks(currentLook).BFH.HiBndZ(look) Then
futEffCount = futEffCount + 1
futHarmCount = futHarmCount + 1
stopped(sim) = 1
End If
ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
If stats(readDelta, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look) And stats(readDelta, look - currentLook, sim) > looks(currentLook).BFH.HiBndZ(look) Then
futEffCount = futEffCount + 1
stopped(sim) = 1
End If
If stats(readDelta, look - currentLook, sim) > looks(currentLook).BFH.HiBndZ(look) Then
futHarmCount = futHarmCount + 1
End If
ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
If stats(readDelta, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look) Then
futEffCount = futEffCount + 1
End If
If stats(readDelta, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look) And stats(readDelta, look - currentLook, sim) > looks(currentLook).BFH.HiBndZ(look) Then
futHarmCount = futHarmCount + 1
stopped(sim) = 1
End If
Else
If stats(readDelta, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look) Then
futEffCount = futEffCount + 1
End If
If stats(readDelta, look - currentLook, sim) > looks(currentLook).BFH.HiBndZ(look) Then
futHarmCount = futHarmCount + 1
End If
End If
End If
Next sim
End If
effProb(look) = CDbl(effCount) / CDbl(numSims)
futEffProb(look) = CDbl(futEffCount) / CDbl(numSims)
harmProb(look) = CDbl(harmCount) / CDbl(numSims)
futHarmProb(look) = CDbl(futHarmCount) / CDbl(numSims)
End If
row(5) = FormatLookProbability(look, currentLook, effProb(look), probFormat)
row(7) = FormatLookProbability(look, currentLook, futEffProb(look), probFormat)
row(9) = FormatLookProbability(look, currentLook, harmProb(look), probFormat)
row(11) = FormatLookProbability(look, currentLook, futHarmProb(look), probFormat)
Else
' Lower-side layout mirrors the four comparisons of the upper-side branch.
row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.LoBndZ(look), boundDigits), boundFormat)
row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFE.HiBndZ(look), boundDigits), boundFormat)
row(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BH.HiBndZ(look), boundDigits), boundFormat)
row(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFH.LoBndZ(look), boundDigits), boundFormat)
If look > currentLook Then
effCount = 0
futEffCount = 0
harmCount = 0
futHarmCount = 0
If countAll = 1 Then
For sim = 1 To numSims
If stats(readDelta, look - currentLook, sim) < looks(currentLook).BE.LoBndZ(look) Then
effCount = effCount + 1
ElseIf stats(readDelta, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look) Then
futEffCount = futEffCount + 1
End If
If stats(readDelta, look - currentLook, sim) > looks(currentLook).BH.HiBndZ(look) Then
harmCount = harmCount + 1
ElseIf stats(readDelta, look - currentLook, sim) < looks(currentLook).BFH.LoBndZ(look) Then
futHarmCount = futHarmCount + 1
End If
Next sim
Else
For sim = 1 To numSims
If stopped(sim) = 0 Then
If stats(readDelta, look - currentLook, sim) < looks(currentLook).BE.LoBndZ(look) Then
effCount = effCount + 1
stopped(sim) = 1
End If
End If
If stopped(sim) = 0 Then
If stats(readDelta, look - currentLook, sim) > looks(currentLook).BH.HiBndZ(look) Then
harmCount = harmCount + 1
stopped(sim) = 1
End If
End If
If stopped(sim) = 0 Then
If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
If stats(readDelta, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look) And stats(readDelta, look - currentLook, sim) < looks(currentLook).BFH.LoBndZ(look) Then
futEffCount = futEffCount + 1
futHarmCount = futHarmCount + 1
stopped(sim) = 1
End If
ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
If stats(readDelta, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look) And stats(readDelta, look - currentLook, sim) < looks(currentLook).BFH.LoBndZ(look) Then
futEffCount = futEffCount + 1
stopped(sim) = 1
End If
If stats(readDelta, look - currentLook, sim) < looks(currentLook).BFH.LoBndZ(look) Then
futHarmCount = futHarmCount + 1
End If
ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
If stats(readDelta, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look) Then
futEffCount = futEffCount + 1
End If
If stats(readDelta, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look) And stats(readDelta, look - currentLook, sim) < looks(currentLook).BFH.LoBndZ(look) Then
futHarmCount = futHarmCount + 1
stopped(sim) = 1
End If
Else
If stats(readDelta, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look) Then
futEffCount = futEffCount + 1
End If
If stats(readDelta, look - currentLook, sim) < looks(currentLook).BFH.LoBndZ(look) Then
futHarmCount = futHarmCount + 1
End If
End If
End If
Next sim
End If
effProb(look) = CDbl(effCount) / CDbl(numSims)
futEffProb(look) = CDbl(futEffCount) / CDbl(numSims)
harmProb(look) = CDbl(harmCount) / CDbl(numSims)
futHarmProb(look) = CDbl(futHarmCount) / CDbl(numSims)
End If
row(5) = FormatLookProbability(look, currentLook, effProb(look), probFormat)
row(7) = FormatLookProbability(look, currentLook, futEffProb(look), probFormat)
row(9) = FormatLookProbability(look, currentLook, harmProb(look), probFormat)
row(11) = FormatLookProbability(look, currentLook, futHarmProb(look), probFormat)
End If
' Expected-size weighting by binding pairing matches the rules of designs 5 and 6.
If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
expectedN1 += looks(currentLook).N1(look) * effProb(look)
expectedN2 += looks(currentLook).N2(look) * effProb(look)
expectedN1 += looks(currentLook).N1(look) * futEffProb(look)
expectedN2 += looks(currentLook).N2(look) * futEffProb(look)
expectedN1 += looks(currentLook).N1(look) * harmProb(look)
expectedN2 += looks(currentLook).N2(look) * harmProb(look)
ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
expectedN1 += looks(currentLook).N1(look) * effProb(look)
expectedN2 += looks(currentLook).N2(look) * effProb(look)
expectedN1 += looks(currentLook).N1(look) * futEffProb(look)
expectedN2 += looks(currentLook).N2(look) * futEffProb(look)
expectedN1 += looks(currentLook).N1(look) * harmProb(look)
expectedN2 += looks(currentLook).N2(look) * harmProb(look)
ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
expectedN1 += looks(currentLook).N1(look) * effProb(look)
expectedN2 += looks(currentLook).N2(look) * effProb(look)
expectedN1 += looks(currentLook).N1(look) * futHarmProb(look)
expectedN2 += looks(currentLook).N2(look) * futHarmProb(look)
expectedN1 += looks(currentLook).N1(look) * harmProb(look)
expectedN2 += looks(currentLook).N2(look) * harmProb(look)
Else
expectedN1 += looks(currentLook).N1(look) * effProb(look)
expectedN2 += looks(currentLook).N2(look) * effProb(look)
expectedN1 += looks(currentLook).N1(look) * harmProb(look)
expectedN2 += looks(currentLook).N2(look) * harmProb(look)
End If
cumProb = cumProb + (effProb(look) + harmProb(look))
' At the last look, only the final branch adds the remaining mass at the final planned sizes.
If look = numLooks Then
finalProb = effProb(look) + harmProb(look)
If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
Else
expectedN1 += (looks(currentLook).N1(numLooks) * (1 - cumProb))
expectedN2 += (looks(currentLook).N2(numLooks) * (1 - cumProb))
End If
End If
End Select
' Copies all 21 columns of the row into the results row for this look. Columns a design does not
' fill stay unset.
For col = 0 To 20
results(look, col) = row(col)
Next col
Next look
End Sub
End Module
