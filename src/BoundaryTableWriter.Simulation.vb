Partial Module BoundaryTableWriter


    ''' <summary>
    ''' Simulates the design from the look after currentLook through lookCount and fills one
    ''' table row per look (1 to lookCount) with sizes, observed Z, bounds and stop
    ''' probabilities. Looks up to currentLook are not simulated: their probabilities stay 0, so
    ''' they add nothing to expectedN1, expectedN2 or cumulativeProb. expectedN1 and expectedN2
    ''' are only added to, never reset here, so the caller must pass in the starting value it
    ''' wants. cumulativeProb is reset below. simulations must be positive: with 0, each
    ''' count/simulations ratio is 0/0, which VB's "/" turns into NaN rather than an error.
    ''' </summary>
    Private Sub ComputeBoundaryProbabilities( _
        ByRef sampleMode As Integer, _
        ByRef currentLook As Integer, _
        ByRef lookCount As Integer, _
        ByRef looks() As DesignModel.LookType, _
        ByRef mode As Integer, _
        ByRef cumulativeProb As Double, _
        ByRef finalProb As Double, _
        ByRef expectedN1 As Double, _
        ByRef expectedN2 As Double, _
        ByRef simulations As Integer, _
        ByRef panel As Pass2023.PanelFrm, _
        ByRef meanSettings As DesignModel.GSMeanType, _
        ByRef trackingMode As Integer, _
        ByRef boundOption As Double, _
        ByRef probFormat As String, _
        ByRef boundFormat As String, _
        ByRef zFormat As String, _
        ByRef sizeFormat As String, _
        ByRef table(,) As Object, _
        ByRef rulers() As PanelObjects.RulerType, _
        ByRef header As PanelObjects.HeType _
    )

        ' Per-run stop flags for the path that counts only first crossings. stopped holds efficacy
        ' flags in every design. In LinearTrunc and OBFEbBFHType it also holds binding futility
        ' stops, and in the four-bound designs harm and futility stops too. harmStopped is read
        ' only by the efficacy-plus-harm designs, where harm keeps its own flags apart from
        ' efficacy.
        Dim stopped() As Integer
        Dim harmStopped() As Integer
        Dim spareA() As Integer
        Dim spareB() As Integer
        ' Per-look tallies of runs past each bound. Each is set to 0 at the start of every future
        ' look that uses it, so no count carries over from the previous look or from another
        ' branch.
        Dim effCount As Integer
        Dim harmCount As Integer
        Dim futCount As Integer
        Dim harmFutCount As Integer
        Dim counter As Integer
        Dim m1Index As Integer
        Dim m2Index As Integer
        Dim deltaIndex As Integer
        Dim simDelta As Integer
        Dim sim As Integer
        Dim n1Index As Integer
        Dim n2Index As Integer
        Dim offset As Integer
        Dim lookRange As Object
        Dim run As Integer
        Dim m1Count As Integer
        Dim n1Final As Integer
        Dim n1Look As Integer
        Dim m2Count As Integer
        Dim n2Final As Integer
        Dim n2Look As Integer
        Dim row() As Object
        ' Per-look stop probabilities for the four kinds of crossing. Every design fills effProb.
        ' harmProb, futProb and harmFutProb are filled only by designs whose bounds include them,
        ' and in the others they stay 0 for the whole call.
        Dim effProb() As Double
        Dim harmProb() As Double
        Dim futProb() As Double
        Dim harmFutProb() As Double
        ' Simulated statistics, one Double per delta slice, remaining look and run, held in memory
        ' for the whole call. Index 0 of each dimension is allocated but never filled. Example:
        ' NumDels 1, three remaining looks and 10000 runs give 2 x 4 x 10001 = 80008 Doubles,
        ' about 640 KB.
        Dim stats(,,) As Double
        ' Whole-number final-look sizes per arm. Every run draws this many observations, and
        ' every later look is scored from arrays of this length.
        n1Final = MathHelper.ToCount(looks(currentLook).N1(lookCount))
        ' Like arm 1, arm 2's planned final size is read from the current look's record. Every
        ' look's size comes from looks(currentLook), not from that look's own entry. When this
        ' count comes out 0, sample2 keeps only its unused slot 0, and the arm-2 drawing loop
        ' below never runs.
        n2Final = MathHelper.ToCount(looks(currentLook).N2(lookCount))
        m1Count = CInt(looks(currentLook).M1.N)
        m2Count = CInt(looks(currentLook).M2.N)
        Dim means1(m1Count) As Double
        For m1Index = 1 To m1Count
            means1(m1Index) = looks(currentLook).X1(m1Index)
        Next
        Dim sample1() As Double
        Dim means2(m2Count) As Double
        For m2Index = 1 To m2Count
            means2(m2Index) = looks(currentLook).X2(m2Index)
        Next
        Dim sample2() As Double
        ' stats is indexed (delta, offset, run), where offset 1 is the look right after
        ' currentLook; look L is read at offset L - currentLook. Example: currentLook 2 and
        ' lookCount 5 give offsets 1..3 for looks 3..5. When currentLook equals lookCount the
        ' offset range is empty and no look is simulated.
        ReDim stats(looks(0).NumDels, lookCount - currentLook, simulations)
        ' simDelta here and deltaIndex below are both 1, so only the first delta slice of
        ' stats is filled and read, even though it is sized for looks(0).NumDels. The two must
        ' match, or the reads hit a slice left at zero.
        simDelta = 1
        ' Each run draws both arms once, sized for the final look. It then scores every
        ' remaining look from those same arrays, passing that look's own counts. Looks within
        ' one run therefore share observations, so a run's statistics are correlated across
        ' looks, as in a trial whose data accumulate. Drawing fresh data for each look would
        ' lose that link. The same meanSettings apply to every look and every run.
        For run = 1 To simulations
            ' A progress note goes out every 1000 runs; with fewer than 1000 runs none is
            ' written.
            If run Mod 1000 = 0 Then
                ' The note puts the run number and the total between three resource strings and
                ' appends the text to the panel's notes box while the loop is still running.
                ' Example: 2500 runs give notes at runs 1000 and 2000, and none at the end.
                RtfFormatting.AppendText(panel.RichTextBox_Notes, StringTable.GetResourceString(1943926) & run.ToString & StringTable.GetResourceString(71072) & simulations.ToString & StringTable.GetResourceString(39297))
            End If
            ' ReDim gives fresh zeroed arrays every run. Index 0 is unused and observations
            ' sit at 1..n.
            ReDim sample1(n1Final)
            ' Both arrays are sized for the last look, lookCount. The counts passed for each
            ' remaining look are expected not to exceed these final sizes.
            ReDim sample2(n2Final)
            ' Arm 1 gets one draw per slot from 1 to n1Final. No value from an earlier run
            ' survives, because the array was just reallocated.
            For n1Index = 1 To n1Final
                ' When sampleMode is 0, arm 1 is drawn from the same M2 entry as arm 2; any
                ' other value draws it from M1.
                If sampleMode = 0 Then
                    ' With sampleMode 0, both arms are drawn through the same M2 entry. In every
                    ' mode the delta settings come from looks(0), whichever look is current.
                    sample1(n1Index) = MixtureSimulator.SampleBernoulliObject(looks(0).Del(simDelta).M2)
                Else
                    ' Any non-zero sampleMode, negative values included, takes this M1 branch.
                    sample1(n1Index) = MixtureSimulator.SampleBernoulliObject(looks(0).Del(simDelta).M1)
                End If
            Next
            ' Arm 2 always draws from M2, so sampleMode only ever changes where arm 1 comes from.
            For n2Index = 1 To n2Final
                sample2(n2Index) = MixtureSimulator.SampleBernoulliObject(looks(0).Del(simDelta).M2)
            Next
            ' Look currentLook + offset is the look whose sizes are read here. It is also the look
            ' whose bounds are compared with stats at this offset later. The two stay aligned
            ' because the counting code reads stats at look - currentLook.
            For offset = 1 To lookCount - currentLook
                ' Each look's count goes through ToCount just as the final sizes did, so the
                ' statistic gets whole numbers even when stored sizes carry fractions. The
                ' expected-size sums later use the unrounded .N1 and .N2 values instead.
                n1Look = MathHelper.ToCount(looks(currentLook).N1(currentLook + offset))
                n2Look = MathHelper.ToCount(looks(currentLook).N2(currentLook + offset))
                ' A VB local declared inside a loop keeps its value across iterations. It is
                ' assigned on the next line before any use, so no value leaks from one look to the
                ' next.
                Dim stat As Double
                ' Both arrays go in whole, slot 0 included. Only n1Look and n2Look change from one
                ' look to the next, and the rest of the argument list is fixed for the call. CDbl
                ' converts the returned value before it is stored.
                stat = CDbl(DesignModel.ComputeTestStatistic(meanSettings.VarEstType, meanSettings.CCType, meanSettings.ZeroMethod, meanSettings.ZeroValue, n1Look, n2Look, sample1, sample2, meanSettings.AltHypoBasic))
                ' Stored at (simDelta, offset, run). The counting code reads the same cell as
                ' (deltaIndex, look - currentLook, sim), and the two match because look equals
                ' currentLook + offset.
                stats(simDelta, offset, run) = stat
            Next
        Next
        ' Writes 0 into slot 0 of the current look's cumulative spent array before any row is
        ' built. LoSpentCum is an array, so the write reaches the caller's data and remains after
        ' the call returns.
        looks(currentLook).BE.LoSpentCum(0) = 0
        lookRange = MathHelper.BuildLookRange(currentLook, lookCount - 1)
        counter = 0
        deltaIndex = 1
        ' One flag per run at indexes 1..simulations, where 1 means the run has already
        ' stopped. The arrays are allocated once and shared across all looks, so a run flagged
        ' at one look stays out of the counts at every later look.
        If trackingMode = 0 Then
            ' ReDim zero-fills, so every run starts unflagged. Only trackingMode 0 allocates these
            ' arrays, and only the non-1 counting branches read them, so the counting paths fit
            ' trackingMode 0 and 1.
            ReDim stopped(simulations)
            ReDim harmStopped(simulations)
            ReDim spareA(simulations)
            ReDim spareB(simulations)
        End If
        ' Sized to lookCount so they index by look number directly. Entries up to currentLook
        ' stay 0.
        ReDim effProb(lookCount)
        ' Entries stay 0 for reached looks and for any kind of crossing the chosen design never
        ' counts. Reading them in the sums below therefore adds 0.
        ReDim harmProb(lookCount)
        ReDim futProb(lookCount)
        ReDim harmFutProb(lookCount)
        ' Unlike expectedN1 and expectedN2, cumulativeProb starts from 0 here. It then gathers
        ' stop probabilities look by look in table order, and at look lookCount it is the total
        ' used for the tail of runs that never stopped.
        cumulativeProb = 0
        ' Row 0 stays empty; rows 1..lookCount hold the looks. Columns not set by the chosen
        ' design stay Nothing.
        ReDim table(lookCount, 20)
        ' The table ReDim just above drops whatever array the caller passed in. Because table is
        ' ByRef, the caller's variable now refers to the new array. Only columns 0 to 11 are
        ' written below, so columns 12 to 20 stay Nothing in every row.
        Dim look As Integer
        Dim prefix As String
        Dim col As Integer
        ' Every look from 1 to lookCount gets a row, whether reached or not. Reached looks get
        ' sizes, Z and bounds, with their probabilities left at zero. Looks after currentLook are
        ' also counted from stats. Looks are processed in increasing order, which the
        ' first-crossing counts rely on, since the flag arrays carry state from one look to the
        ' next.
        For look = 1 To lookCount
            ' A fresh row each look, so cells not set by this design stay Nothing instead of
            ' carrying the previous look's text.
            ReDim row(20)
            ' Inside this With, every leading-dot member (.N1, .N2, the bound records and .Z)
            ' refers to looks(currentLook). Each row's sizes and bounds therefore come from that
            ' one record indexed by look. Only the displayed Z value is read from looks(look).
            With looks(currentLook)
                ' Looks after currentLook get the resource-string prefix on their sizes, which
                ' sets them apart from looks already reached.
                If look > currentLook Then
                    ' The prefix goes only on the two size cells. Bound and probability cells
                    ' never get it.
                    prefix = StringTable.GetResourceString(81221)
                Else
                    ' Reached looks, 1 through currentLook, show their sizes without any prefix.
                    prefix = ""
                End If
                ' Columns: 0 is the look number; 1-2 are the per-arm sizes; 3 is the observed
                ' Z; 4-5 are the efficacy bound and probability; 6-7 are the second bound and
                ' its probability (harm or futility, depending on design). 8-11 are the harm
                ' and harm-futility bounds and probabilities in the two-sided designs.
                row(0) = look.ToString
                ' The size cells format the stored .N1 and .N2 values with sizeFormat, not the
                ' ToCount results used for sampling.
                row(1) = prefix & NumberFormatter.FormatValue(.N1(look), sizeFormat)
                row(2) = prefix & NumberFormatter.FormatValue(.N2(look), sizeFormat)
                ' Only looks already reached show a Z, taken from that look's own record;
                ' later looks get an empty cell. The cell is left unset when .Z equals the
                ' -1.7E+308 value.
                If look <= currentLook Then
                    ' The guard tests .Z, which inside the With is looks(currentLook).Z, while the
                    ' value written is looks(look).Z. Whether any reached look shows a Z therefore
                    ' depends on the current look's Z, not on that look's own.
                    If .Z <> -1.7000000000000001E+308 Then row(3) = NumberFormatter.FormatValue(looks(look).Z, zFormat)
                Else
                    ' Future looks get an empty string in column 3, not Nothing, unlike the cells
                    ' this design leaves unset.
                    row(3) = ""
                End If
                ' The design type in looks(0) picks which bounds are shown and counted. A design
                ' not listed here leaves columns 4 to 11 empty, adds nothing to the expected
                ' sizes, leaves cumulativeProb at 0 and does not touch finalProb.
                Select Case looks(0).GSDesign
                    ' Design with an efficacy bound alone: one comparison per run and look, using
                    ' only the stopped flags.
                    Case DesignModel.SSFType.OneSidedStat
                        ' This inner With names the same record as the outer one, so leading-dot
                        ' members still read looks(currentLook). Every case opens the same record.
                        With looks(currentLook)
                            ' With LessSide, efficacy is the statistic rising above HiBndZ.
                            If looks(0).AlternativeHypo = DesignModel.SideType.LessSide Then
                                ' FormatBound and boundFormat shape only the text in column 4. The
                                ' comparisons below use the raw .BE.HiBndZ(look), not this
                                ' formatted value.
                                row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(look), boundOption), boundFormat)
                                ' Only future looks are counted. Reached looks skip this block, so
                                ' their effProb entry keeps the 0 from the ReDim.
                                If look > currentLook Then
                                    effCount = 0
                                    ' With trackingMode 1, every run past the bound at this
                                    ' look is counted, whether or not it crossed earlier. The
                                    ' figures are then per-look crossing rates, and their sum
                                    ' over looks can exceed 1. In the other path a run counts
                                    ' only at the first look it crosses and is then flagged in
                                    ' stopped, so the per-look figures add up to at most 1.
                                    If trackingMode = 1 Then
                                        ' The comparison is strict, so a statistic exactly equal
                                        ' to HiBndZ is not a crossing. Example: with a bound of
                                        ' 1.96, a stored 1.96 is not counted, while 1.9601 is.
                                        For sim = 1 To simulations
                                            If stats(deltaIndex, look - currentLook, sim) > .BE.HiBndZ(look) Then effCount = effCount + 1
                                        Next
                                    Else
                                        For sim = 1 To simulations
                                            ' A run flagged at an earlier look is skipped, so each
                                            ' run adds to effCount at most once over all looks.
                                            ' Example: with 10000 runs and 300 flagged at look 3,
                                            ' look 4 tests only the other 9700, yet the divisor
                                            ' below stays 10000.
                                            If stopped(sim) = 0 Then
                                                If stats(deltaIndex, look - currentLook, sim) > .BE.HiBndZ(look) Then
                                                    effCount = effCount + 1
                                                    stopped(sim) = 1
                                                End If
                                            End If
                                        Next
                                    End If
                                    ' Example: 10000 runs with 250 crossing here gives 0.025.
                                    effProb(look) = effCount / simulations
                                End If
                            Else
                                ' For any other side the comparison flips: efficacy is a
                                ' statistic below LoBndZ.
                                row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(look), boundOption), boundFormat)
                                If look > currentLook Then
                                    effCount = 0
                                    If trackingMode = 1 Then
                                        For sim = 1 To simulations
                                            ' Strict less-than here, so a statistic equal to
                                            ' LoBndZ is not counted, mirroring the strict
                                            ' greater-than of the LessSide branch.
                                            If stats(deltaIndex, look - currentLook, sim) < .BE.LoBndZ(look) Then effCount = effCount + 1
                                        Next
                                    Else
                                        For sim = 1 To simulations
                                            If stopped(sim) = 0 Then
                                                If stats(deltaIndex, look - currentLook, sim) < .BE.LoBndZ(look) Then
                                                    effCount = effCount + 1
                                                    stopped(sim) = 1
                                                End If
                                            End If
                                        Next
                                    End If
                                    effProb(look) = effCount / simulations
                                End If
                            End If
                            ' Column 5 is filled for every look, reached ones included.
                            ' FormatProbability also receives look and currentLook along with the
                            ' value.
                            row(5) = FormatProbability(look, currentLook, effProb(look), probFormat)
                            ' Expected size is each look's size times the chance of stopping
                            ' there, plus the final size times the chance of never stopping.
                            ' Example: two remaining looks with N1 50 and 100 and stop chances
                            ' 0.3 and 0.2 give 50*0.3 + 100*0.2 + 100*(1 - 0.5) = 85.
                            expectedN1 = expectedN1 + .N1(look) * effProb(look)
                            expectedN2 = expectedN2 + .N2(look) * effProb(look)
                            ' In this design cumulativeProb is the total efficacy stop chance over
                            ' the remaining looks. With trackingMode 0 it cannot exceed 1, since
                            ' each run counts once. With trackingMode 1 it can, and the tail
                            ' factor 1 - cumulativeProb at the last look then turns negative.
                            cumulativeProb = cumulativeProb + effProb(look)
                            ' finalProb is the stop chance at the last look alone, not the
                            ' cumulative figure.
                            If look = lookCount Then
                                ' When currentLook equals lookCount, no look is counted.
                                ' effProb(lookCount) is then 0, finalProb becomes 0, and the tail
                                ' adds the full final sizes: a final N1 of 120 adds 120 to
                                ' expectedN1.
                                finalProb = effProb(look)
                                expectedN1 = expectedN1 + looks(currentLook).N1(lookCount) * (1 - cumulativeProb)
                                expectedN2 = expectedN2 + looks(currentLook).N2(lookCount) * (1 - cumulativeProb)
                            End If
                        End With
                    ' Designs with an efficacy bound and a harm bound from BH on the opposite
                    ' side. The harm bound and its probability fill columns 6 and 7.
                    Case DesignModel.SSFType.OneSidedEfficacy, DesignModel.SSFType.OneSidedFutility
                        With looks(currentLook)
                            ' OneSidedEfficacy forces LessSide before the branch. The
                            ' assignment goes into looks(0) itself, so it stays in the
                            ' caller's array after return and affects later calls.
                            If looks(0).GSDesign = DesignModel.SSFType.OneSidedEfficacy Then looks(0).AlternativeHypo = DesignModel.SideType.LessSide
                            ' OneSidedFutility never has its side forced, so it can take either
                            ' branch. OneSidedEfficacy always lands in this LessSide branch.
                            If looks(0).AlternativeHypo = DesignModel.SideType.LessSide Then
                                row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(look), boundOption), boundFormat)
                                ' Column 6 shows BH.LoBndZ. In this branch harm is a statistic
                                ' below it, while efficacy is a statistic above BE.HiBndZ.
                                row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.LoBndZ(look), boundOption), boundFormat)
                                If look > currentLook Then
                                    effCount = 0
                                    ' Both tallies are reset together, so one look's harm count
                                    ' never carries into the next.
                                    harmCount = 0
                                    If trackingMode = 1 Then
                                        For sim = 1 To simulations
                                            ' ElseIf keeps a run that is over the efficacy bound
                                            ' from also being counted for harm at the same look.
                                            If stats(deltaIndex, look - currentLook, sim) > .BE.HiBndZ(look) Then
                                                effCount = effCount + 1
                                            ElseIf stats(deltaIndex, look - currentLook, sim) < .BH.LoBndZ(look) Then
                                                harmCount = harmCount + 1
                                            End If
                                        Next
                                    Else
                                        ' Efficacy and harm use separate flag arrays in this
                                        ' design. A run that stopped for efficacy at one look
                                        ' can still be counted for harm at a later look, and
                                        ' the other way round.
                                        For sim = 1 To simulations
                                            If stopped(sim) = 0 Then
                                                If stats(deltaIndex, look - currentLook, sim) > .BE.HiBndZ(look) Then
                                                    effCount = effCount + 1
                                                    stopped(sim) = 1
                                                End If
                                            End If
                                            ' The harm test does not look at stopped, so a run
                                            ' flagged for efficacy at this very look is still
                                            ' tested for harm here. With bounds that do not
                                            ' overlap, it cannot pass both at once.
                                            If harmStopped(sim) = 0 Then
                                                If stats(deltaIndex, look - currentLook, sim) < .BH.LoBndZ(look) Then
                                                    harmCount = harmCount + 1
                                                    harmStopped(sim) = 1
                                                End If
                                            End If
                                        Next
                                    End If
                                    ' With the two flag sets independent, effProb summed over
                                    ' looks is at most 1, and so is harmProb. Their combined total
                                    ' can therefore reach 2, and cumulativeProb can pass 1 even in
                                    ' trackingMode 0.
                                    effProb(look) = effCount / simulations
                                    harmProb(look) = harmCount / simulations
                                End If
                                row(5) = FormatProbability(look, currentLook, effProb(look), probFormat)
                                ' Column 7 holds the harm probability beside the harm bound in
                                ' column 6.
                                row(7) = FormatProbability(look, currentLook, harmProb(look), probFormat)
                            Else
                                ' Mirror of the LessSide branch: efficacy is a statistic below
                                ' BE.LoBndZ and harm one above BH.HiBndZ, with the same column
                                ' layout.
                                row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(look), boundOption), boundFormat)
                                row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.HiBndZ(look), boundOption), boundFormat)
                                If look > currentLook Then
                                    effCount = 0
                                    harmCount = 0
                                    If trackingMode = 1 Then
                                        For sim = 1 To simulations
                                            If stats(deltaIndex, look - currentLook, sim) < .BE.LoBndZ(look) Then
                                                effCount = effCount + 1
                                            ElseIf stats(deltaIndex, look - currentLook, sim) > .BH.HiBndZ(look) Then
                                                harmCount = harmCount + 1
                                            End If
                                        Next
                                    Else
                                        For sim = 1 To simulations
                                            If stopped(sim) = 0 Then
                                                If stats(deltaIndex, look - currentLook, sim) < .BE.LoBndZ(look) Then
                                                    effCount = effCount + 1
                                                    stopped(sim) = 1
                                                End If
                                            End If
                                            If harmStopped(sim) = 0 Then
                                                If stats(deltaIndex, look - currentLook, sim) > .BH.HiBndZ(look) Then
                                                    harmCount = harmCount + 1
                                                    harmStopped(sim) = 1
                                                End If
                                            End If
                                        Next
                                    End If
                                    effProb(look) = effCount / simulations
                                    harmProb(look) = harmCount / simulations
                                End If
                                row(5) = FormatProbability(look, currentLook, effProb(look), probFormat)
                                row(7) = FormatProbability(look, currentLook, harmProb(look), probFormat)
                            End If
                            ' Both efficacy and harm stops end the run here, so both weight
                            ' this look's size and both enter cumulativeProb.
                            expectedN1 = expectedN1 + .N1(look) * (effProb(look) + harmProb(look))
                            expectedN2 = expectedN2 + .N2(look) * (effProb(look) + harmProb(look))
                            cumulativeProb = cumulativeProb + (effProb(look) + harmProb(look))
                            If look = lookCount Then
                                ' finalProb adds both stop kinds at the last look. Example:
                                ' efficacy 0.03 and harm 0.01 at look lookCount give 0.04.
                                finalProb = effProb(look) + harmProb(look)
                                expectedN1 = expectedN1 + looks(currentLook).N1(lookCount) * (1 - cumulativeProb)
                                expectedN2 = expectedN2 + looks(currentLook).N2(lookCount) * (1 - cumulativeProb)
                            End If
                        End With
                    ' Efficacy plus a futility bound from BFE, shown in columns 6 and 7. Unlike
                    ' harm, futility may or may not end a run, depending on BFE.Binding.
                    Case DesignModel.SSFType.LinearTrunc
                        With looks(currentLook)
                            If looks(0).AlternativeHypo = DesignModel.SideType.LessSide Then
                                row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(look), boundOption), boundFormat)
                                ' Column 6 is BFE.LoBndZ. In this branch futility is a statistic
                                ' below it, opposite efficacy above BE.HiBndZ.
                                row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.LoBndZ(look), boundOption), boundFormat)
                                If look > currentLook Then
                                    effCount = 0
                                    futCount = 0
                                    If trackingMode = 1 Then
                                        For sim = 1 To simulations
                                            If stats(deltaIndex, look - currentLook, sim) > .BE.HiBndZ(look) Then
                                                effCount = effCount + 1
                                            ElseIf stats(deltaIndex, look - currentLook, sim) < .BFE.LoBndZ(look) Then
                                                futCount = futCount + 1
                                            End If
                                        Next
                                    Else
                                        For sim = 1 To simulations
                                            If stopped(sim) = 0 Then
                                                If stats(deltaIndex, look - currentLook, sim) > .BE.HiBndZ(look) Then
                                                    effCount = effCount + 1
                                                    stopped(sim) = 1
                                                End If
                                            End If
                                            ' With BFE.Binding 0, a futility crossing sets the
                                            ' run's stop flag, so the run drops out of all later
                                            ' counts. This test runs after efficacy, so a run
                                            ' just stopped for efficacy is not also counted for
                                            ' futility. With any other Binding value the
                                            ' crossing is only counted, the run can still reach
                                            ' efficacy later, and the count includes runs
                                            ' already stopped at earlier looks.
                                            If looks(0).BFE.Binding = 0 Then
                                                If stopped(sim) = 0 Then
                                                    If stats(deltaIndex, look - currentLook, sim) < .BFE.LoBndZ(look) Then
                                                        futCount = futCount + 1
                                                        stopped(sim) = 1
                                                    End If
                                                End If
                                            Else
                                                If stats(deltaIndex, look - currentLook, sim) < .BFE.LoBndZ(look) Then futCount = futCount + 1
                                            End If
                                        Next
                                    End If
                                    effProb(look) = effCount / simulations
                                    ' futProb is kept for display and, with Binding 0, for the
                                    ' expected sizes. It never enters cumulativeProb or finalProb
                                    ' in this design.
                                    futProb(look) = futCount / simulations
                                End If
                                row(5) = FormatProbability(look, currentLook, effProb(look), probFormat)
                                row(7) = FormatProbability(look, currentLook, futProb(look), probFormat)
                            Else
                                ' Mirrored: efficacy is a statistic below BE.LoBndZ, and futility
                                ' one above BFE.HiBndZ.
                                row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(look), boundOption), boundFormat)
                                row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.HiBndZ(look), boundOption), boundFormat)
                                If look > currentLook Then
                                    effCount = 0
                                    futCount = 0
                                    If trackingMode = 1 Then
                                        For sim = 1 To simulations
                                            If stats(deltaIndex, look - currentLook, sim) < .BE.LoBndZ(look) Then
                                                effCount = effCount + 1
                                            ElseIf stats(deltaIndex, look - currentLook, sim) > .BFE.HiBndZ(look) Then
                                                futCount = futCount + 1
                                            End If
                                        Next
                                    Else
                                        For sim = 1 To simulations
                                            If stopped(sim) = 0 Then
                                                If stats(deltaIndex, look - currentLook, sim) < .BE.LoBndZ(look) Then
                                                    effCount = effCount + 1
                                                    stopped(sim) = 1
                                                End If
                                            End If
                                            ' Same Binding rule as the LessSide branch, with the
                                            ' futility comparison flipped to greater-than.
                                            If looks(0).BFE.Binding = 0 Then
                                                If stopped(sim) = 0 Then
                                                    If stats(deltaIndex, look - currentLook, sim) > .BFE.HiBndZ(look) Then
                                                        futCount = futCount + 1
                                                        stopped(sim) = 1
                                                    End If
                                                End If
                                            Else
                                                If stats(deltaIndex, look - currentLook, sim) > .BFE.HiBndZ(look) Then futCount = futCount + 1
                                            End If
                                        Next
                                    End If
                                    effProb(look) = effCount / simulations
                                    futProb(look) = futCount / simulations
                                End If
                                row(5) = FormatProbability(look, currentLook, effProb(look), probFormat)
                                row(7) = FormatProbability(look, currentLook, futProb(look), probFormat)
                            End If
                            ' With Binding 0, futility stops weight this look's size along
                            ' with efficacy stops. Otherwise only efficacy stops do, and at
                            ' the last look every run never stopped for efficacy is charged
                            ' the final size.
                            If looks(0).BFE.Binding = 0 Then
                                ' Example with Binding 0: looks with N1 50 and 100, efficacy 0.3
                                ' and 0.2, and futility 0.1 and 0.1 give 50 x 0.4 + 100 x 0.3 =
                                ' 50. No tail term is added at the last look.
                                expectedN1 = expectedN1 + .N1(look) * (effProb(look) + futProb(look))
                                expectedN2 = expectedN2 + .N2(look) * (effProb(look) + futProb(look))
                            Else
                                ' Example with any other Binding, same numbers: 50 x 0.3 + 100 x
                                ' 0.2 = 35 here. The last look then adds 100 x (1 - 0.5) = 50, for
                                ' 85.
                                expectedN1 = expectedN1 + .N1(look) * effProb(look)
                                expectedN2 = expectedN2 + .N2(look) * effProb(look)
                            End If
                            ' In this design cumulativeProb counts efficacy stops only, so 1 -
                            ' cumulativeProb at the last look is the share never stopped for
                            ' efficacy.
                            cumulativeProb = cumulativeProb + effProb(look)
                            If look = lookCount Then
                                ' finalProb is the last look's efficacy chance alone. The futility
                                ' chance is left out whatever Binding is.
                                finalProb = effProb(look)
                                ' The tail is added only when Binding is not 0. With Binding 0,
                                ' runs that cross no bound at any look add nothing to the expected
                                ' sizes.
                                If looks(0).BFE.Binding <> 0 Then
                                    expectedN1 = expectedN1 + looks(currentLook).N1(lookCount) * (1 - cumulativeProb)
                                    expectedN2 = expectedN2 + looks(currentLook).N2(lookCount) * (1 - cumulativeProb)
                                End If
                            End If
                        End With
                    ' Four-bound designs: efficacy BE and harm BH on opposite sides, each paired
                    ' with a futility bound, BFE for efficacy and BFH for harm. Together they fill
                    ' columns 4 to 11.
                    Case DesignModel.SSFType.TwoSidedSymmetricEtaT, DesignModel.SSFType.TwoSidedSymmetricEtaPower
                        With looks(currentLook)
                            ' Only TwoSidedSymmetricEtaT forces the side.
                            ' TwoSidedSymmetricEtaPower uses the stored side and may take either
                            ' branch.
                            If looks(0).GSDesign = DesignModel.SSFType.TwoSidedSymmetricEtaT Then
                                ' As with OneSidedEfficacy, this writes LessSide into
                                ' looks(0), and the change persists after return.
                                looks(0).AlternativeHypo = DesignModel.SideType.LessSide
                            End If
                            If looks(0).AlternativeHypo = DesignModel.SideType.LessSide Then
                                ' LessSide layout: efficacy is above BE.HiBndZ, efficacy-futility
                                ' below BFE.LoBndZ, harm below BH.LoBndZ and harm-futility above
                                ' BFH.HiBndZ. The last two bounds sit in columns 8 and 10, with
                                ' their probabilities in 9 and 11.
                                row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(look), boundOption), boundFormat)
                                row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.LoBndZ(look), boundOption), boundFormat)
                                row(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.LoBndZ(look), boundOption), boundFormat)
                                row(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFH.HiBndZ(look), boundOption), boundFormat)
                                If look > currentLook Then
                                    effCount = 0
                                    futCount = 0
                                    harmCount = 0
                                    ' All four tallies reset together for each future look.
                                    harmFutCount = 0
                                    If trackingMode = 1 Then
                                        ' In trackingMode 1, the efficacy/futility pair and
                                        ' the harm/harm-futility pair are tested
                                        ' independently, so one run can count in one of each
                                        ' pair at the same look.
                                        For sim = 1 To simulations
                                            If stats(deltaIndex, look - currentLook, sim) > .BE.HiBndZ(look) Then
                                                effCount = effCount + 1
                                            ElseIf stats(deltaIndex, look - currentLook, sim) < .BFE.LoBndZ(look) Then
                                                futCount = futCount + 1
                                            End If
                                            If stats(deltaIndex, look - currentLook, sim) < .BH.LoBndZ(look) Then
                                                harmCount = harmCount + 1
                                            ElseIf stats(deltaIndex, look - currentLook, sim) > .BFH.HiBndZ(look) Then
                                                harmFutCount = harmFutCount + 1
                                            End If
                                        Next
                                    Else
                                        For sim = 1 To simulations
                                            ' Order matters here: efficacy is tested first, then
                                            ' harm, then futility, and each test skips runs
                                            ' already flagged. A run stopped for efficacy at
                                            ' this look is never also counted for harm, and a
                                            ' run stopped for either is never tested for
                                            ' futility.
                                            If stopped(sim) = 0 Then
                                                If stats(deltaIndex, look - currentLook, sim) > .BE.HiBndZ(look) Then
                                                    effCount = effCount + 1
                                                    stopped(sim) = 1
                                                End If
                                            End If
                                            If stopped(sim) = 0 Then
                                                ' A run that passed efficacy was flagged one step
                                                ' earlier, so it never reaches this harm test. A run
                                                ' under BH.LoBndZ that is not over BE.HiBndZ counts
                                                ' as harm and is flagged.
                                                If stats(deltaIndex, look - currentLook, sim) < .BH.LoBndZ(look) Then
                                                    harmCount = harmCount + 1
                                                    stopped(sim) = 1
                                                End If
                                            End If
                                            If stopped(sim) = 0 Then
                                                ' Binding decides which futility crossings end a
                                                ' run. With both 0, a stop needs the statistic
                                                ' inside both futility bounds at once (below
                                                ' BFE.LoBndZ and above BFH.HiBndZ), and that run
                                                ' counts toward both futility figures. With BFE 0
                                                ' and BFH 1, that same band stops the run as
                                                ' futility, while harm-futility is only counted on
                                                ' its own bound. With BFE 1 and BFH 0, futility is
                                                ' only counted on its own bound, and the band stops
                                                ' the run and is credited to harm-futility.
                                                ' Otherwise both are counted and nothing stops. Only
                                                ' exact 0 and 1 select the middle branches; any
                                                ' other combination falls to the last one.
                                                If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                                    ' Example of the band: with BFE.LoBndZ 0.5 and
                                                    ' BFH.HiBndZ -0.5, a statistic of 0.2 is below 0.5
                                                    ' and above -0.5, so it stops the run and adds once
                                                    ' to each futility tally. A statistic of 0.7 fails
                                                    ' the first test and is counted in neither.
                                                    If stats(deltaIndex, look - currentLook, sim) < .BFE.LoBndZ(look) And stats(deltaIndex, look - currentLook, sim) > .BFH.HiBndZ(look) Then
                                                        futCount = futCount + 1
                                                        harmFutCount = harmFutCount + 1
                                                        stopped(sim) = 1
                                                    End If
                                                ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                                    If stats(deltaIndex, look - currentLook, sim) < .BFE.LoBndZ(look) And stats(deltaIndex, look - currentLook, sim) > .BFH.HiBndZ(look) Then
                                                        futCount = futCount + 1
                                                        stopped(sim) = 1
                                                    End If
                                                    ' This test ignores the band, so any run above
                                                    ' BFH.HiBndZ counts toward harm-futility, whether or
                                                    ' not it just stopped for futility on the test
                                                    ' above.
                                                    If stats(deltaIndex, look - currentLook, sim) > .BFH.HiBndZ(look) Then
                                                        harmFutCount = harmFutCount + 1
                                                    End If
                                                ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                                    ' For this pair, the futility count covers
                                                    ' everything below BFE.LoBndZ and never stops the
                                                    ' run. The stop comes only from the band test that
                                                    ' follows.
                                                    If stats(deltaIndex, look - currentLook, sim) < .BFE.LoBndZ(look) Then
                                                        futCount = futCount + 1
                                                    End If
                                                    If stats(deltaIndex, look - currentLook, sim) < .BFE.LoBndZ(look) And stats(deltaIndex, look - currentLook, sim) > .BFH.HiBndZ(look) Then
                                                        harmFutCount = harmFutCount + 1
                                                        stopped(sim) = 1
                                                    End If
                                                Else
                                                    ' Last branch: neither count stops the run, so it
                                                    ' stays in play for later looks and can be counted
                                                    ' for futility again at each of them.
                                                    If stats(deltaIndex, look - currentLook, sim) < .BFE.LoBndZ(look) Then
                                                        futCount = futCount + 1
                                                    End If
                                                    If stats(deltaIndex, look - currentLook, sim) > .BFH.HiBndZ(look) Then
                                                        harmFutCount = harmFutCount + 1
                                                    End If
                                                End If
                                            End If
                                        Next
                                    End If
                                    ' Each tally is divided by the full run count. In trackingMode
                                    ' 0 the four per-look figures are therefore shares of all
                                    ' runs, not of the runs still going at this look.
                                    effProb(look) = effCount / simulations
                                    futProb(look) = futCount / simulations
                                    harmProb(look) = harmCount / simulations
                                    harmFutProb(look) = harmFutCount / simulations
                                End If
                                ' Columns 5, 7, 9 and 11 are written for every look, so reached
                                ' looks show their zero probabilities.
                                row(5) = FormatProbability(look, currentLook, effProb(look), probFormat)
                                row(7) = FormatProbability(look, currentLook, futProb(look), probFormat)
                                row(9) = FormatProbability(look, currentLook, harmProb(look), probFormat)
                                row(11) = FormatProbability(look, currentLook, harmFutProb(look), probFormat)
                            Else
                                ' Mirrored layout: efficacy below BE.LoBndZ, futility above
                                ' BFE.HiBndZ, harm above BH.HiBndZ and harm-futility below
                                ' BFH.LoBndZ.
                                row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(look), boundOption), boundFormat)
                                row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.HiBndZ(look), boundOption), boundFormat)
                                row(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.HiBndZ(look), boundOption), boundFormat)
                                row(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFH.LoBndZ(look), boundOption), boundFormat)
                                If look > currentLook Then
                                    effCount = 0
                                    futCount = 0
                                    harmCount = 0
                                    harmFutCount = 0
                                    If trackingMode = 1 Then
                                        For sim = 1 To simulations
                                            If stats(deltaIndex, look - currentLook, sim) < .BE.LoBndZ(look) Then
                                                effCount = effCount + 1
                                            ElseIf stats(deltaIndex, look - currentLook, sim) > .BFE.HiBndZ(look) Then
                                                futCount = futCount + 1
                                            End If
                                            If stats(deltaIndex, look - currentLook, sim) > .BH.HiBndZ(look) Then
                                                harmCount = harmCount + 1
                                            ElseIf stats(deltaIndex, look - currentLook, sim) < .BFH.LoBndZ(look) Then
                                                harmFutCount = harmFutCount + 1
                                            End If
                                        Next
                                    Else
                                        For sim = 1 To simulations
                                            If stopped(sim) = 0 Then
                                                If stats(deltaIndex, look - currentLook, sim) < .BE.LoBndZ(look) Then
                                                    effCount = effCount + 1
                                                    stopped(sim) = 1
                                                End If
                                            End If
                                            If stopped(sim) = 0 Then
                                                ' As in the LessSide branch, harm is tested only on
                                                ' runs not flagged for efficacy at this or an
                                                ' earlier look.
                                                If stats(deltaIndex, look - currentLook, sim) > .BH.HiBndZ(look) Then
                                                    harmCount = harmCount + 1
                                                    stopped(sim) = 1
                                                End If
                                            End If
                                            If stopped(sim) = 0 Then
                                                ' Same Binding rules as the LessSide branch, with
                                                ' every comparison mirrored: the band is above
                                                ' BFE.HiBndZ and below BFH.LoBndZ.
                                                If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                                    ' Example of the mirrored band: with BFE.HiBndZ -0.5
                                                    ' and BFH.LoBndZ 0.5, a statistic of 0.1 is above
                                                    ' -0.5 and below 0.5, so it stops the run and adds
                                                    ' to both futility tallies. A statistic of -0.8 is
                                                    ' counted in neither.
                                                    If stats(deltaIndex, look - currentLook, sim) > .BFE.HiBndZ(look) And stats(deltaIndex, look - currentLook, sim) < .BFH.LoBndZ(look) Then
                                                        futCount = futCount + 1
                                                        harmFutCount = harmFutCount + 1
                                                        stopped(sim) = 1
                                                    End If
                                                ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                                    If stats(deltaIndex, look - currentLook, sim) > .BFE.HiBndZ(look) And stats(deltaIndex, look - currentLook, sim) < .BFH.LoBndZ(look) Then
                                                        futCount = futCount + 1
                                                        stopped(sim) = 1
                                                    End If
                                                    ' Counted on its own bound whatever the band test
                                                    ' above found, as in the LessSide branch.
                                                    If stats(deltaIndex, look - currentLook, sim) < .BFH.LoBndZ(look) Then
                                                        harmFutCount = harmFutCount + 1
                                                    End If
                                                ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                                    If stats(deltaIndex, look - currentLook, sim) > .BFE.HiBndZ(look) Then
                                                        futCount = futCount + 1
                                                    End If
                                                    If stats(deltaIndex, look - currentLook, sim) > .BFE.HiBndZ(look) And stats(deltaIndex, look - currentLook, sim) < .BFH.LoBndZ(look) Then
                                                        harmFutCount = harmFutCount + 1
                                                        stopped(sim) = 1
                                                    End If
                                                Else
                                                    If stats(deltaIndex, look - currentLook, sim) > .BFE.HiBndZ(look) Then
                                                        futCount = futCount + 1
                                                    End If
                                                    If stats(deltaIndex, look - currentLook, sim) < .BFH.LoBndZ(look) Then
                                                        harmFutCount = harmFutCount + 1
                                                    End If
                                                End If
                                            End If
                                        Next
                                    End If
                                    effProb(look) = effCount / simulations
                                    futProb(look) = futCount / simulations
                                    harmProb(look) = harmCount / simulations
                                    harmFutProb(look) = harmFutCount / simulations
                                End If
                                row(5) = FormatProbability(look, currentLook, effProb(look), probFormat)
                                row(7) = FormatProbability(look, currentLook, futProb(look), probFormat)
                                row(9) = FormatProbability(look, currentLook, harmProb(look), probFormat)
                                row(11) = FormatProbability(look, currentLook, harmFutProb(look), probFormat)
                            End If
                            ' Which probabilities weight this look's size depends on Binding.
                            ' Both 0, and BFE 0 with BFH 1, use efficacy, futility and harm.
                            ' BFE 1 with BFH 0 uses efficacy, harm-futility and harm. Any
                            ' other pair uses efficacy and harm only.
                            If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                ' Example with both Binding 0: N1 40 at this look with efficacy
                                ' 0.1, futility 0.2 and harm 0.05 adds 40 x 0.35 = 14. harmFutProb
                                ' is not used here, even though band stops also raise it.
                                expectedN1 = expectedN1 + .N1(look) * effProb(look)
                                expectedN2 = expectedN2 + .N2(look) * effProb(look)
                                expectedN1 = expectedN1 + .N1(look) * futProb(look)
                                expectedN2 = expectedN2 + .N2(look) * futProb(look)
                                expectedN1 = expectedN1 + .N1(look) * harmProb(look)
                                expectedN2 = expectedN2 + .N2(look) * harmProb(look)
                            ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                expectedN1 = expectedN1 + .N1(look) * effProb(look)
                                expectedN2 = expectedN2 + .N2(look) * effProb(look)
                                expectedN1 = expectedN1 + .N1(look) * futProb(look)
                                expectedN2 = expectedN2 + .N2(look) * futProb(look)
                                expectedN1 = expectedN1 + .N1(look) * harmProb(look)
                                expectedN2 = expectedN2 + .N2(look) * harmProb(look)
                            ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                ' Here harmFutProb takes the place of futProb, matching the
                                ' counting above, where this pair credits the band stop to
                                ' harm-futility.
                                expectedN1 = expectedN1 + .N1(look) * effProb(look)
                                expectedN2 = expectedN2 + .N2(look) * effProb(look)
                                expectedN1 = expectedN1 + .N1(look) * harmFutProb(look)
                                expectedN2 = expectedN2 + .N2(look) * harmFutProb(look)
                                expectedN1 = expectedN1 + .N1(look) * harmProb(look)
                                expectedN2 = expectedN2 + .N2(look) * harmProb(look)
                            Else
                                ' Example for any other pair: N1 40 with efficacy 0.1 and harm
                                ' 0.05 adds 40 x 0.15 = 6. The last look then adds the final size
                                ' times the chance of no efficacy or harm stop.
                                expectedN1 = expectedN1 + .N1(look) * effProb(look)
                                expectedN2 = expectedN2 + .N2(look) * effProb(look)
                                expectedN1 = expectedN1 + .N1(look) * harmProb(look)
                                expectedN2 = expectedN2 + .N2(look) * harmProb(look)
                            End If
                            ' cumulativeProb and finalProb here take efficacy and harm only;
                            ' futility figures never enter them.
                            cumulativeProb = cumulativeProb + (effProb(look) + harmProb(look))
                            If look = lookCount Then
                                ' finalProb leaves out both futility figures. Example: last-look
                                ' efficacy 0.02 and harm 0.01 give 0.03.
                                finalProb = effProb(look) + harmProb(look)
                                ' Only the last branch adds the tail for runs that never stop.
                                ' The first three leave the expected sizes as summed above.
                                If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                Else
                                    ' Example: a final N1 of 120 with cumulativeProb 0.4 adds 120
                                    ' x 0.6 = 72 to expectedN1.
                                    expectedN1 = expectedN1 + looks(currentLook).N1(lookCount) * (1 - cumulativeProb)
                                    expectedN2 = expectedN2 + looks(currentLook).N2(lookCount) * (1 - cumulativeProb)
                                End If
                            End If
                        End With
                    ' Same counting and size weighting as LinearTrunc: one efficacy bound and
                    ' one futility bound, with BFE.Binding deciding whether futility stops a
                    ' run.
                    Case DesignModel.SSFType.OBFEbBFHType
                        ' Nothing in this case forces the side, so looks(0).AlternativeHypo picks
                        ' the branch as stored.
                        With looks(currentLook)
                            If looks(0).AlternativeHypo = DesignModel.SideType.LessSide Then
                                row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(look), boundOption), boundFormat)
                                ' Column 6 shows the futility bound BFE.LoBndZ, and column 7 its
                                ' probability, as in LinearTrunc.
                                row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.LoBndZ(look), boundOption), boundFormat)
                                If look > currentLook Then
                                    effCount = 0
                                    futCount = 0
                                    If trackingMode = 1 Then
                                        For sim = 1 To simulations
                                            If stats(deltaIndex, look - currentLook, sim) > .BE.HiBndZ(look) Then
                                                effCount = effCount + 1
                                            ElseIf stats(deltaIndex, look - currentLook, sim) < .BFE.LoBndZ(look) Then
                                                futCount = futCount + 1
                                            End If
                                        Next
                                    Else
                                        For sim = 1 To simulations
                                            If stopped(sim) = 0 Then
                                                If stats(deltaIndex, look - currentLook, sim) > .BE.HiBndZ(look) Then
                                                    effCount = effCount + 1
                                                    stopped(sim) = 1
                                                End If
                                            End If
                                            If looks(0).BFE.Binding = 0 Then
                                                If stopped(sim) = 0 Then
                                                    If stats(deltaIndex, look - currentLook, sim) < .BFE.LoBndZ(look) Then
                                                        futCount = futCount + 1
                                                        stopped(sim) = 1
                                                    End If
                                                End If
                                            Else
                                                If stats(deltaIndex, look - currentLook, sim) < .BFE.LoBndZ(look) Then futCount = futCount + 1
                                            End If
                                        Next
                                    End If
                                    effProb(look) = effCount / simulations
                                    futProb(look) = futCount / simulations
                                End If
                                row(5) = FormatProbability(look, currentLook, effProb(look), probFormat)
                                row(7) = FormatProbability(look, currentLook, futProb(look), probFormat)
                            Else
                                row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(look), boundOption), boundFormat)
                                row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.HiBndZ(look), boundOption), boundFormat)
                                If look > currentLook Then
                                    effCount = 0
                                    futCount = 0
                                    If trackingMode = 1 Then
                                        For sim = 1 To simulations
                                            If stats(deltaIndex, look - currentLook, sim) < .BE.LoBndZ(look) Then
                                                effCount = effCount + 1
                                            ElseIf stats(deltaIndex, look - currentLook, sim) > .BFE.HiBndZ(look) Then
                                                futCount = futCount + 1
                                            End If
                                        Next
                                    Else
                                        For sim = 1 To simulations
                                            If stopped(sim) = 0 Then
                                                If stats(deltaIndex, look - currentLook, sim) < .BE.LoBndZ(look) Then
                                                    effCount = effCount + 1
                                                    stopped(sim) = 1
                                                End If
                                            End If
                                            If looks(0).BFE.Binding = 0 Then
                                                If stopped(sim) = 0 Then
                                                    If stats(deltaIndex, look - currentLook, sim) > .BFE.HiBndZ(look) Then
                                                        futCount = futCount + 1
                                                        stopped(sim) = 1
                                                    End If
                                                End If
                                            Else
                                                If stats(deltaIndex, look - currentLook, sim) > .BFE.HiBndZ(look) Then futCount = futCount + 1
                                            End If
                                        Next
                                    End If
                                    effProb(look) = effCount / simulations
                                    futProb(look) = futCount / simulations
                                End If
                                row(5) = FormatProbability(look, currentLook, effProb(look), probFormat)
                                row(7) = FormatProbability(look, currentLook, futProb(look), probFormat)
                            End If
                            If looks(0).BFE.Binding = 0 Then
                                expectedN1 = expectedN1 + .N1(look) * (effProb(look) + futProb(look))
                                expectedN2 = expectedN2 + .N2(look) * (effProb(look) + futProb(look))
                            Else
                                expectedN1 = expectedN1 + .N1(look) * effProb(look)
                                expectedN2 = expectedN2 + .N2(look) * effProb(look)
                            End If
                            cumulativeProb = cumulativeProb + effProb(look)
                            If look = lookCount Then
                                ' Only the efficacy chance at the last look goes into finalProb,
                                ' whatever Binding is.
                                finalProb = effProb(look)
                                If looks(0).BFE.Binding <> 0 Then
                                    expectedN1 = expectedN1 + looks(currentLook).N1(lookCount) * (1 - cumulativeProb)
                                    expectedN2 = expectedN2 + looks(currentLook).N2(lookCount) * (1 - cumulativeProb)
                                End If
                            End If
                        End With
                    ' Same rules as the symmetric two-sided case above. TwoSidedEtaT likewise
                    ' forces LessSide into looks(0).
                    Case DesignModel.SSFType.TwoSidedEtaT, DesignModel.SSFType.TwoSidedEtaPower
                        ' Only TwoSidedEtaT forces the side. TwoSidedEtaPower keeps whatever side
                        ' looks(0) already holds and may take either branch.
                        With looks(currentLook)
                            If looks(0).GSDesign = DesignModel.SSFType.TwoSidedEtaT Then
                                looks(0).AlternativeHypo = DesignModel.SideType.LessSide
                            End If
                            If looks(0).AlternativeHypo = DesignModel.SideType.LessSide Then
                                row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(look), boundOption), boundFormat)
                                row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.LoBndZ(look), boundOption), boundFormat)
                                row(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.LoBndZ(look), boundOption), boundFormat)
                                row(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFH.HiBndZ(look), boundOption), boundFormat)
                                If look > currentLook Then
                                    effCount = 0
                                    futCount = 0
                                    harmCount = 0
                                    harmFutCount = 0
                                    If trackingMode = 1 Then
                                        For sim = 1 To simulations
                                            If stats(deltaIndex, look - currentLook, sim) > .BE.HiBndZ(look) Then
                                                effCount = effCount + 1
                                            ElseIf stats(deltaIndex, look - currentLook, sim) < .BFE.LoBndZ(look) Then
                                                futCount = futCount + 1
                                            End If
                                            If stats(deltaIndex, look - currentLook, sim) < .BH.LoBndZ(look) Then
                                                harmCount = harmCount + 1
                                            ElseIf stats(deltaIndex, look - currentLook, sim) > .BFH.HiBndZ(look) Then
                                                harmFutCount = harmFutCount + 1
                                            End If
                                        Next
                                    Else
                                        For sim = 1 To simulations
                                            If stopped(sim) = 0 Then
                                                If stats(deltaIndex, look - currentLook, sim) > .BE.HiBndZ(look) Then
                                                    effCount = effCount + 1
                                                    stopped(sim) = 1
                                                End If
                                            End If
                                            If stopped(sim) = 0 Then
                                                If stats(deltaIndex, look - currentLook, sim) < .BH.LoBndZ(look) Then
                                                    harmCount = harmCount + 1
                                                    stopped(sim) = 1
                                                End If
                                            End If
                                            If stopped(sim) = 0 Then
                                                If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                                    If stats(deltaIndex, look - currentLook, sim) < .BFE.LoBndZ(look) And stats(deltaIndex, look - currentLook, sim) > .BFH.HiBndZ(look) Then
                                                        futCount = futCount + 1
                                                        harmFutCount = harmFutCount + 1
                                                        stopped(sim) = 1
                                                    End If
                                                ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                                    If stats(deltaIndex, look - currentLook, sim) < .BFE.LoBndZ(look) And stats(deltaIndex, look - currentLook, sim) > .BFH.HiBndZ(look) Then
                                                        futCount = futCount + 1
                                                        stopped(sim) = 1
                                                    End If
                                                    ' Single-line form of the same rule: any run above
                                                    ' BFH.HiBndZ counts toward harm-futility, with no
                                                    ' band test and no stop.
                                                    If stats(deltaIndex, look - currentLook, sim) > .BFH.HiBndZ(look) Then harmFutCount = harmFutCount + 1
                                                ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                                    If stats(deltaIndex, look - currentLook, sim) < .BFE.LoBndZ(look) Then
                                                        futCount = futCount + 1
                                                    End If
                                                    If stats(deltaIndex, look - currentLook, sim) < .BFE.LoBndZ(look) And stats(deltaIndex, look - currentLook, sim) > .BFH.HiBndZ(look) Then
                                                        harmFutCount = harmFutCount + 1
                                                        stopped(sim) = 1
                                                    End If
                                                Else
                                                    If stats(deltaIndex, look - currentLook, sim) < .BFE.LoBndZ(look) Then
                                                        futCount = futCount + 1
                                                    End If
                                                    If stats(deltaIndex, look - currentLook, sim) > .BFH.HiBndZ(look) Then
                                                        harmFutCount = harmFutCount + 1
                                                    End If
                                                End If
                                            End If
                                        Next
                                    End If
                                    effProb(look) = effCount / simulations
                                    futProb(look) = futCount / simulations
                                    harmProb(look) = harmCount / simulations
                                    harmFutProb(look) = harmFutCount / simulations
                                End If
                                row(5) = FormatProbability(look, currentLook, effProb(look), probFormat)
                                row(7) = FormatProbability(look, currentLook, futProb(look), probFormat)
                                row(9) = FormatProbability(look, currentLook, harmProb(look), probFormat)
                                row(11) = FormatProbability(look, currentLook, harmFutProb(look), probFormat)
                            Else
                                row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(look), boundOption), boundFormat)
                                row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.HiBndZ(look), boundOption), boundFormat)
                                row(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.HiBndZ(look), boundOption), boundFormat)
                                row(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFH.LoBndZ(look), boundOption), boundFormat)
                                If look > currentLook Then
                                    effCount = 0
                                    futCount = 0
                                    harmCount = 0
                                    harmFutCount = 0
                                    If trackingMode = 1 Then
                                        For sim = 1 To simulations
                                            If stats(deltaIndex, look - currentLook, sim) < .BE.LoBndZ(look) Then
                                                effCount = effCount + 1
                                            ElseIf stats(deltaIndex, look - currentLook, sim) > .BFE.HiBndZ(look) Then
                                                futCount = futCount + 1
                                            End If
                                            If stats(deltaIndex, look - currentLook, sim) > .BH.HiBndZ(look) Then
                                                harmCount = harmCount + 1
                                            ElseIf stats(deltaIndex, look - currentLook, sim) < .BFH.LoBndZ(look) Then
                                                harmFutCount = harmFutCount + 1
                                            End If
                                        Next
                                    Else
                                        For sim = 1 To simulations
                                            If stopped(sim) = 0 Then
                                                If stats(deltaIndex, look - currentLook, sim) < .BE.LoBndZ(look) Then
                                                    effCount = effCount + 1
                                                    stopped(sim) = 1
                                                End If
                                            End If
                                            If stopped(sim) = 0 Then
                                                If stats(deltaIndex, look - currentLook, sim) > .BH.HiBndZ(look) Then
                                                    harmCount = harmCount + 1
                                                    stopped(sim) = 1
                                                End If
                                            End If
                                            If stopped(sim) = 0 Then
                                                If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                                    If stats(deltaIndex, look - currentLook, sim) > .BFE.HiBndZ(look) And stats(deltaIndex, look - currentLook, sim) < .BFH.LoBndZ(look) Then
                                                        futCount = futCount + 1
                                                        harmFutCount = harmFutCount + 1
                                                        stopped(sim) = 1
                                                    End If
                                                ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                                    If stats(deltaIndex, look - currentLook, sim) > .BFE.HiBndZ(look) And stats(deltaIndex, look - currentLook, sim) < .BFH.LoBndZ(look) Then
                                                        futCount = futCount + 1
                                                        stopped(sim) = 1
                                                    End If
                                                    ' Mirrored single-line rule: any run below
                                                    ' BFH.LoBndZ counts toward harm-futility without
                                                    ' stopping.
                                                    If stats(deltaIndex, look - currentLook, sim) < .BFH.LoBndZ(look) Then harmFutCount = harmFutCount + 1
                                                ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                                    If stats(deltaIndex, look - currentLook, sim) > .BFE.HiBndZ(look) Then
                                                        futCount = futCount + 1
                                                    End If
                                                    If stats(deltaIndex, look - currentLook, sim) > .BFE.HiBndZ(look) And stats(deltaIndex, look - currentLook, sim) < .BFH.LoBndZ(look) Then
                                                        harmFutCount = harmFutCount + 1
                                                        stopped(sim) = 1
                                                    End If
                                                Else
                                                    If stats(deltaIndex, look - currentLook, sim) > .BFE.HiBndZ(look) Then
                                                        futCount = futCount + 1
                                                    End If
                                                    If stats(deltaIndex, look - currentLook, sim) < .BFH.LoBndZ(look) Then
                                                        harmFutCount = harmFutCount + 1
                                                    End If
                                                End If
                                            End If
                                        Next
                                    End If
                                    effProb(look) = effCount / simulations
                                    futProb(look) = futCount / simulations
                                    harmProb(look) = harmCount / simulations
                                    harmFutProb(look) = harmFutCount / simulations
                                End If
                                row(5) = FormatProbability(look, currentLook, effProb(look), probFormat)
                                row(7) = FormatProbability(look, currentLook, futProb(look), probFormat)
                                row(9) = FormatProbability(look, currentLook, harmProb(look), probFormat)
                                row(11) = FormatProbability(look, currentLook, harmFutProb(look), probFormat)
                            End If
                            If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                expectedN1 = expectedN1 + .N1(look) * effProb(look)
                                expectedN2 = expectedN2 + .N2(look) * effProb(look)
                                expectedN1 = expectedN1 + .N1(look) * futProb(look)
                                expectedN2 = expectedN2 + .N2(look) * futProb(look)
                                expectedN1 = expectedN1 + .N1(look) * harmProb(look)
                                expectedN2 = expectedN2 + .N2(look) * harmProb(look)
                            ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                expectedN1 = expectedN1 + .N1(look) * effProb(look)
                                expectedN2 = expectedN2 + .N2(look) * effProb(look)
                                expectedN1 = expectedN1 + .N1(look) * futProb(look)
                                expectedN2 = expectedN2 + .N2(look) * futProb(look)
                                expectedN1 = expectedN1 + .N1(look) * harmProb(look)
                                expectedN2 = expectedN2 + .N2(look) * harmProb(look)
                            ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                expectedN1 = expectedN1 + .N1(look) * effProb(look)
                                expectedN2 = expectedN2 + .N2(look) * effProb(look)
                                expectedN1 = expectedN1 + .N1(look) * harmFutProb(look)
                                expectedN2 = expectedN2 + .N2(look) * harmFutProb(look)
                                expectedN1 = expectedN1 + .N1(look) * harmProb(look)
                                expectedN2 = expectedN2 + .N2(look) * harmProb(look)
                            Else
                                expectedN1 = expectedN1 + .N1(look) * effProb(look)
                                expectedN2 = expectedN2 + .N2(look) * effProb(look)
                                expectedN1 = expectedN1 + .N1(look) * harmProb(look)
                                expectedN2 = expectedN2 + .N2(look) * harmProb(look)
                            End If
                            cumulativeProb = cumulativeProb + (effProb(look) + harmProb(look))
                            If look = lookCount Then
                                finalProb = effProb(look) + harmProb(look)
                                If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                Else
                                    expectedN1 = expectedN1 + looks(currentLook).N1(lookCount) * (1 - cumulativeProb)
                                    expectedN2 = expectedN2 + looks(currentLook).N2(lookCount) * (1 - cumulativeProb)
                                End If
                            End If
                        End With
                End Select
                ' Copies all 21 cells, including those left Nothing, into table row look.
                For col = 0 To 20
                    ' Cells are copied one by one, so the table keeps this look's values after row
                    ' is replaced for the next look. Row 0 of table is never written.
                    table(look, col) = row(col)
                Next
            End With
        Next

    End Sub

End Module
