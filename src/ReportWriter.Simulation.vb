' Estimates by Monte Carlo how often a group-sequential design's stopping bounds are crossed at
' each look after the current one, and builds a per-look report table. RunSimulation draws one
' group-1 sample per simulation at the final planned size and turns nested prefixes of that sample
' into one z statistic per remaining look, stored in zStats. A second pass walks every look,
' formats that look's sizes, observed z and bounds, and counts simulations beyond each bound to
' get per-look probabilities. The same pass accumulates expected sample sizes and total stopping
' probability into ByRef arguments, so callers read results from those arguments and from table.
' urnOption chooses between counting each look on its own and retiring a simulation once it has
' crossed.
Partial Module ReportWriter
    ''' <summary>
    ''' Results come back only through ByRef arguments: table, totalProb, finalProb, expectedN1 and
    ''' expectedN2 are written, and looks(0).AlternativeHypo and looks(currentLook).BE.LoSpentCum(0)
    ''' can be changed in the caller's array. Bounds and planned sizes are read from
    ''' looks(currentLook), while design settings such as GSDesign, AlternativeHypo, NIM and the
    ''' Binding flags are read from looks(0). Simulated probabilities exist only for looks
    ''' currentLook+1 through numLooks, so currentLook must be below numLooks for any simulation
    ''' result to appear.
    ''' </summary>
    Private Sub RunSimulation(ByRef simMode As Integer, ByRef currentLook As Integer, ByRef numLooks As Integer, ByRef looks() As DesignModel.LookType, ByRef designOption As Integer, ByRef totalProb As Double, ByRef finalProb As Double, ByRef expectedN1 As Double, ByRef expectedN2 As Double, ByRef numSims As Integer, ByRef panel As Pass2023.PanelFrm, ByRef meanDesign As DesignModel.GSMeanType, ByRef urnOption As Integer, ByRef boundDigits As Double, ByRef probFormat As String, ByRef boundFormat As String, ByRef zFormat As String, ByRef nFormat As String, ByRef table(,) As Object, ByRef rulers() As PanelObjects.RulerType, ByRef heSettings As PanelObjects.HeType)
        ' crossed and crossedH hold one 0/1 flag per simulation and are read only by the
        ' urn-method counting branches further down.
        Dim crossed(), crossedH() As Integer, stdErr As Double
        If (simMode = 0) Then
        End If
        Dim flagsA(), flagsB() As Integer
        Dim countE As Integer, countH As Integer, countFE As Integer, countFH As Integer, stopCount As Integer, idx As Integer, delIndex As Integer, delSim As Integer, sim As Integer, subj As Integer, lookOffset As Integer
        Dim lookInfo As Object, simNo As Integer, obs As Integer, meanDiff As Double, shiftedDiff As Double, n1Size As Integer
        ' Each simulation draws its full group-1 sample at the last look's rounded size, so every
        ' earlier look can reuse a prefix of the same draws; with N1(numLooks) = 200, each
        ' simulated sample has 200 observations.
        Dim n1Max As Integer = MathHelper.RoundSampleSize(looks(currentLook).N1(numLooks))
        Dim n1Look, n2Size As Integer
        ' n2Max sizes sample2 the same way from the final look's group-2 planned size.
        Dim n2Max As Integer = MathHelper.RoundSampleSize(looks(currentLook).N2(numLooks))
        ' CInt rounds the observed group sizes to the nearest integer, with halves going to the
        ' even neighbour, before they size the x arrays.
        n1Size = CInt(looks(currentLook).M1.N)
        n2Size = CInt(looks(currentLook).M2.N)
        Dim row() As Object, sigma As Double, probE(), probH() As Double, probFE(), probFH(), zStats(,,) As Double, variance, mean As Double
        ' x1 runs from 0 to n1Size, but the copy loop below fills from index 1, so slot 0 stays at
        ' 0.
        Dim x1(n1Size) As Double, sample1(), x2(n2Size) As Double
        Dim sample2() As Double
        Dim look As Integer, col As Integer
        ' Copies the observed group-1 values for the current look into x1, keeping the same
        ' 1-based positions.
        For idx = 1 To n1Size
            x1(idx) = looks(currentLook).X1(idx)
        Next
        ' zStats is indexed by delta slot (0 to NumDels), look offset after the current look (0 to
        ' numLooks-currentLook) and simulation number (0 to numSims). Only offsets and simulations
        ' from 1 up are written, and ReDim clears any values from an earlier call.
        ReDim zStats(looks(0).NumDels, numLooks - currentLook, numSims)
        ' All simulated z values go into delta slot 1, which is the same slot the counting loops
        ' read later through delIndex = 1.
        delSim = 1
        ' Each pass produces one independent simulated trial continuation and records its z
        ' statistic at every remaining look.
        For simNo = 1 To numSims
            ' Appends a progress line to the panel's notes on every 1000th simulation; with
            ' numSims = 2500 that happens at simulations 1000 and 2000 only.
            If (simNo Mod 1000) = 0 Then
                With panel
                    RtfFormatting.AppendText(.RichTextBox_Notes, StringTable.GetResourceString(1943926) + simNo.ToString + StringTable.GetResourceString(71072) + numSims.ToString + StringTable.GetResourceString(39297))
                End With
            End If
            ' Reallocating on each pass zeroes both samples, so no draw carries over from the
            ' previous simulation.
            ReDim sample1(n1Max)
            ReDim sample2(n2Max)
            ' Group-1 observations are generated for positions 1 through n1Max; position 0 is left
            ' at zero and is never averaged.
            For subj = 1 To n1Max
                ' With simMode 0 the draws are centred on the group-2 design mean offset by NIM.
                ' With any other simMode they are centred on the M1 mean of delta scenario delSim.
                If (simMode = 0) Then
                    Select Case looks(0).AlternativeHypo
                        ' AlternativeHypo 1 moves the centre down by NIM and any other value moves
                        ' it up; with Mean2Design = 10 and NIM = 2 the centres are 8 and 12.
                        Case 1
                            ' Each observation is a MixtureSimulator.NextNormal draw scaled by the
                            ' design's Sigma1(0) and then shifted to the chosen centre.
                            sample1(subj) = MixtureSimulator.NextNormal(1) * meanDesign.Sigma1(0) + looks(0).Mean2Design - looks(0).NIM
                        Case Else
                            sample1(subj) = MixtureSimulator.NextNormal(1) * meanDesign.Sigma1(0) + looks(0).Mean2Design + looks(0).NIM
                    End Select
                Else
                    ' Outside simMode 0 the centre comes from the delta table entry delSim, which
                    ' is fixed at 1 in this routine.
                    sample1(subj) = MixtureSimulator.NextNormal(1) * meanDesign.Sigma1(0) + looks(0).Del(delSim).M1
                End If
            Next subj
            ' lookOffset 1 is the look right after currentLook, and the last offset is the final
            ' look numLooks.
            For lookOffset = 1 To numLooks - currentLook
                ' n1Look is the rounded planned group-1 size at this look. Because the mean below
                ' uses only the first n1Look draws, later looks extend the same data, which keeps
                ' z values of one simulation dependent across looks in the way a real sequential
                ' trial is.
                n1Look = MathHelper.RoundSampleSize(looks(currentLook).N1(currentLook + lookOffset))
                mean = 0
                ' Sums the first n1Look observations, which is the cumulative data available at
                ' this look.
                For obs = 1 To n1Look
                    mean = mean + sample1(obs)
                Next
                mean = mean / n1Look
                ' The z statistic uses the design's fixed sigma instead of a variance estimated
                ' from the simulated data.
                sigma = meanDesign.Sigma1(0)
                meanDiff = mean - looks(0).Mean2Design
                ' shiftedDiff shifts by NIM with the opposite sign to the draw centre used under
                ' simMode 0, so with simMode 0 the Mean2Design and NIM offsets cancel and only the
                ' scaled sampling noise remains in shiftedDiff.
                Select Case looks(0).AlternativeHypo
                    Case 1
                        ' Example for AlternativeHypo 1: mean 0.5, Mean2Design 0.2 and NIM 0.1
                        ' give shiftedDiff = 0.5 - 0.2 + 0.1 = 0.4.
                        shiftedDiff = mean - looks(0).Mean2Design + looks(0).NIM
                    Case Else
                        shiftedDiff = mean - looks(0).Mean2Design - looks(0).NIM
                End Select
                ' The standard error is recomputed only for a positive look size, and the division
                ' by n1Look stays inside this guard.
                If (n1Look > 0) Then
                    ' This is the variance of a mean of n1Look observations; sigma = 2 and n1Look
                    ' = 100 give 4/100 = 0.04 and a standard error of 0.2.
                    variance = sigma * sigma / n1Look
                    stdErr = Math.Sqrt(Math.Abs(variance))
                End If
                ' Continuing the example, 0.4 / 0.2 gives z = 2.0 for this simulation at this
                ' look.
                Dim zValue As Double = shiftedDiff / stdErr
                ' Each z is stored under its look offset and simulation number, and the counting
                ' code reads it back at offset look - currentLook.
                zStats(delSim, lookOffset, simNo) = zValue
            Next lookOffset
        Next simNo
        ' Sets the first cumulative lower-spending entry of the current look's efficacy bound to
        ' zero in the caller's looks array.
        looks(currentLook).BE.LoSpentCum(0) = 0
        lookInfo = MathHelper.LookRange(currentLook, numLooks - 1)
        stopCount = 0
        ' delIndex must match the delSim slot that the simulation loop wrote into zStats, or every
        ' comparison below would read zeros.
        delIndex = 1
        ' The per-simulation flags are allocated only when urnOption is 0. The Else (urn) branches
        ' below run whenever urnOption is not 1 and read these arrays, and ReDim starts every flag
        ' at 0 so no simulation is retired before the first simulated look.
        If (urnOption = 0) Then
            ReDim crossed(numSims), crossedH(numSims), flagsA(numSims), flagsB(numSims)
        End If
        ' All four per-look probability arrays start at zero. Looks up to currentLook keep that
        ' zero, so they add nothing to the expected sizes or to totalProb.
        ReDim probE(numLooks), probH(numLooks), probFE(numLooks), probFH(numLooks)
        ' totalProb is reset here, but expectedN1 and expectedN2 are only ever added to, so they
        ' build on whatever values the caller passes in.
        totalProb = 0
        ' ReDim discards any earlier table contents; rows 1 to numLooks are filled below, while
        ' row 0 and any column a design does not set stay Nothing.
        ReDim table(numLooks, 20)
        ' Every look gets a row, including completed ones, but only looks after currentLook have
        ' bounds compared against simulated z values.
        For look = 1 To numLooks
            ' A new 21-column row per look keeps values from the previous look out of columns this
            ' design does not fill.
            ReDim row(20)
            Dim prefix As String
            ' Planned sizes for looks not yet reached get a resource-string prefix, while
            ' completed looks show their sizes without it.
            If (look > currentLook) Then
                prefix = StringTable.GetResourceString(81221)
            Else
                prefix = ""
            End If
            row(0) = look.ToString
            ' The size shown is the unrounded planned value formatted with nFormat;
            ' RoundSampleSize is applied only when sizing the simulation.
            row(1) = prefix + ValueFormatter.FormatValue(looks(currentLook).N1(look), nFormat)
            row(2) = prefix + ValueFormatter.FormatValue(looks(currentLook).N2(look), nFormat)
            ' The observed z column is filled only for looks up to the current one. The gate tests
            ' the current look's Z against -1.7E+308 but displays looks(look).Z; when the current
            ' Z equals that value, row(3) stays Nothing.
            If look <= currentLook Then
                If (looks(currentLook).Z <> -1.7E+308) Then row(3) = ValueFormatter.FormatValue(looks(look).Z, zFormat)
            Else
                row(3) = ""
            End If
            ' GSDesign chooses which bounds are shown and counted. Cases cover values 1 to 9, and
            ' any other value leaves columns 4 and up empty and adds nothing to the totals.
            Select Case looks(0).GSDesign
                Case 1
                    ' With AlternativeHypo 2 the efficacy bound is the upper z bound and is
                    ' crossed from above; otherwise the lower bound is used and crossed from
                    ' below.
                    If (looks(0).AlternativeHypo = 2) Then
                        ' FormatBound reduces the bound to boundDigits before ValueFormatter
                        ' applies boundFormat for display; the counting below compares against the
                        ' unformatted bound.
                        row(4) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.HiBndZ(look), boundDigits), boundFormat)
                        ' Probabilities are simulated only for looks after the current one; at
                        ' earlier looks probE keeps its zero.
                        If look > currentLook Then
                            countE = 0
                            If (urnOption = 1) Then 'Not Urn Method or Urn Method last allocation
                                ' Outside the urn method each look is counted on its own, so a
                                ' simulation above the bound at looks 2 and 3 counts at both, and
                                ' the per-look probabilities can add up to more than 1.
                                For sim = 1 To numSims
                                    If (zStats(delIndex, look - currentLook, sim) > looks(currentLook).BE.HiBndZ(look)) Then
                                        countE = countE + 1
                                    End If
                                Next sim
                            Else 'Urn Method
                                ' The urn method counts only the first crossing: once crossed(sim)
                                ' is set, that simulation is skipped at later looks, so
                                ' probE(look) is the share first crossing at this look and the
                                ' looks together cannot pass 1.
                                For sim = 1 To numSims
                                    If (crossed(sim) = 0) Then
                                        If (zStats(delIndex, look - currentLook, sim) > looks(currentLook).BE.HiBndZ(look)) Then
                                            countE = countE + 1
                                            crossed(sim) = 1
                                        End If
                                    End If
                                Next sim
                            End If
                            ' The count becomes a proportion of all simulations; 250 crossings out
                            ' of 10000 give 0.025. With numSims at 0 the Double division gives
                            ' NaN.
                            probE(look) = CDbl(countE) / CDbl(numSims)
                        End If
                    Else
                        ' Mirror of the upper-bound block for the other AlternativeHypo values:
                        ' the lower efficacy bound is shown and z below it counts as crossing.
                        row(4) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.LoBndZ(look), boundDigits), boundFormat)
                        If look > currentLook Then
                            countE = 0
                            If (urnOption = 1) Then 'Not Urn Method or Urn Method last allocation
                                For sim = 1 To numSims
                                    If (zStats(delIndex, look - currentLook, sim) < looks(currentLook).BE.LoBndZ(look)) Then
                                        countE = countE + 1
                                    End If
                                Next sim
                            Else 'Urn Method
                                For sim = 1 To numSims
                                    If (crossed(sim) = 0) Then
                                        If (zStats(delIndex, look - currentLook, sim) < looks(currentLook).BE.LoBndZ(look)) Then
                                            countE = countE + 1
                                            crossed(sim) = 1
                                        End If
                                    End If
                                Next sim
                            End If
                            probE(look) = CDbl(countE) / CDbl(numSims)
                        End If
                    End If
                    ' FormatProbability also receives look and currentLook, so how completed looks
                    ' are displayed is decided there.
                    row(5) = FormatProbability(look, currentLook, probE(look), probFormat)
                    ' Adds this look's planned size weighted by the chance of stopping here;
                    ' N1(look) = 120 with probE = 0.2 adds 24 to expectedN1.
                    expectedN1 = expectedN1 + looks(currentLook).N1(look) * probE(look)
                    expectedN2 = expectedN2 + looks(currentLook).N2(look) * probE(look)
                    ' totalProb sums the per-look stopping probabilities and is used for the
                    ' final-look remainder.
                    totalProb = totalProb + probE(look)
                    ' At the last look, finalProb takes only that look's crossing probability. The
                    ' share that never stopped, 1 - totalProb, is charged the final-look size;
                    ' with totalProb 0.6 and N1(numLooks) = 200 this adds 0.4 × 200 = 80.
                    If look = numLooks Then
                        finalProb = probE(look)
                        expectedN1 = expectedN1 + looks(currentLook).N1(numLooks) * (1.0 - totalProb)
                        expectedN2 = expectedN2 + looks(currentLook).N2(numLooks) * (1.0 - totalProb)
                    End If
                ' Designs 2 and 3 pair the efficacy bound BE with a second bound BH on the
                ' opposite side, each with its own probability column.
                Case 2, 3
                    ' Design 2 forces AlternativeHypo to 2 in looks(0). The element is changed in
                    ' place in the caller's ByRef array, so the change remains after this routine
                    ' returns.
                    If (looks(0).GSDesign = 2) Then looks(0).AlternativeHypo = 2
                    If (looks(0).AlternativeHypo = 2) Then
                        ' Upper efficacy bound goes to column 4 and the lower BH bound to column
                        ' 6; their probabilities go to columns 5 and 7.
                        row(4) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.HiBndZ(look), boundDigits), boundFormat)
                        row(6) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BH.LoBndZ(look), boundDigits), boundFormat)
                        If look > currentLook Then
                            countE = 0
                            countH = 0
                            If (urnOption = 1) Then 'Not Urn Method or Urn Method last allocation
                                ' ElseIf makes the two outcomes exclusive at one look: a z above
                                ' the efficacy bound is never also tested against BH at that look.
                                For sim = 1 To numSims
                                    If (zStats(delIndex, look - currentLook, sim) > looks(currentLook).BE.HiBndZ(look)) Then
                                        countE = countE + 1
                                    ElseIf (zStats(delIndex, look - currentLook, sim) < looks(currentLook).BH.LoBndZ(look)) Then
                                        countH = countH + 1
                                    End If
                                Next sim
                            Else 'Urn Method
                                ' Urn counting here keeps separate flags: crossing efficacy sets
                                ' only crossed and crossing BH sets only crossedH. A simulation
                                ' can therefore be counted once for each bound, at different
                                ' looks.
                                For sim = 1 To numSims
                                    If (crossed(sim) = 0) Then
                                        If (zStats(delIndex, look - currentLook, sim) > looks(currentLook).BE.HiBndZ(look)) Then
                                            countE = countE + 1
                                            crossed(sim) = 1
                                        End If
                                    End If
                                    If (crossedH(sim) = 0) Then
                                        If (zStats(delIndex, look - currentLook, sim) < looks(currentLook).BH.LoBndZ(look)) Then
                                            countH = countH + 1
                                            crossedH(sim) = 1
                                        End If
                                    End If
                                Next sim
                            End If
                            ' Both proportions use the full numSims as denominator, not the number
                            ' of simulations still active.
                            probE(look) = CDbl(countE) / CDbl(numSims)
                            probH(look) = CDbl(countH) / CDbl(numSims)
                        End If
                        row(5) = FormatProbability(look, currentLook, probE(look), probFormat)
                        row(7) = FormatProbability(look, currentLook, probH(look), probFormat)
                    Else
                        ' Mirror for the other AlternativeHypo values: the efficacy bound is the
                        ' lower BE bound and BH contributes its upper bound, with crossing
                        ' directions reversed.
                        row(4) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.LoBndZ(look), boundDigits), boundFormat)
                        row(6) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BH.HiBndZ(look), boundDigits), boundFormat)
                        If look > currentLook Then
                            countE = 0
                            countH = 0
                            If (urnOption = 1) Then 'Not Urn Method or Urn Method last allocation
                                ' Same exclusive test as the upper-side case, with efficacy now
                                ' meaning z below BE's lower bound and BH meaning z above its
                                ' upper bound.
                                For sim = 1 To numSims
                                    If (zStats(delIndex, look - currentLook, sim) < looks(currentLook).BE.LoBndZ(look)) Then
                                        countE = countE + 1
                                    ElseIf (zStats(delIndex, look - currentLook, sim) > looks(currentLook).BH.HiBndZ(look)) Then
                                        countH = countH + 1
                                    End If
                                Next sim
                            Else 'Urn Method
                                ' Urn counting with separate crossed and crossedH flags, as in the
                                ' upper-side block, but with the crossing directions reversed.
                                For sim = 1 To numSims
                                    If (crossed(sim) = 0) Then
                                        If (zStats(delIndex, look - currentLook, sim) < looks(currentLook).BE.LoBndZ(look)) Then
                                            countE = countE + 1
                                            crossed(sim) = 1
                                        End If
                                    End If
                                    If (crossedH(sim) = 0) Then
                                        If (zStats(delIndex, look - currentLook, sim) > looks(currentLook).BH.HiBndZ(look)) Then
                                            countH = countH + 1
                                            crossedH(sim) = 1
                                        End If
                                    End If
                                Next sim
                            End If
                            probE(look) = CDbl(countE) / CDbl(numSims)
                            probH(look) = CDbl(countH) / CDbl(numSims)
                        End If
                        row(5) = FormatProbability(look, currentLook, probE(look), probFormat)
                        row(7) = FormatProbability(look, currentLook, probH(look), probFormat)
                    End If
                    ' Both bounds count as stopping, so each look's size is weighted by probE +
                    ' probH; 0.1 + 0.05 at N1 = 100 adds 15.
                    expectedN1 = expectedN1 + looks(currentLook).N1(look) * (probE(look) + probH(look))
                    expectedN2 = expectedN2 + looks(currentLook).N2(look) * (probE(look) + probH(look))
                    totalProb = totalProb + (probE(look) + probH(look))
                    If look = numLooks Then
                        ' finalProb is the combined stopping probability at the last look. The
                        ' remainder 1 - totalProb is charged the final size, as in design 1.
                        finalProb = probE(look) + probH(look)
                        expectedN1 = expectedN1 + looks(currentLook).N1(numLooks) * (1.0 - totalProb)
                        expectedN2 = expectedN2 + looks(currentLook).N2(numLooks) * (1.0 - totalProb)
                    End If
                ' Design 4 pairs the efficacy bound BE with a futility bound BFE whose Binding
                ' flag decides whether crossing it ends a simulation.
                Case 4
                    If (looks(0).AlternativeHypo = 2) Then
                        row(4) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.HiBndZ(look), boundDigits), boundFormat)
                        ' The futility bound is shown on the opposite side of the efficacy bound,
                        ' in column 6, with its probability in column 7.
                        row(6) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFE.LoBndZ(look), boundDigits), boundFormat)
                        If look > currentLook Then
                            countE = 0
                            countFE = 0
                            If (urnOption = 1) Then 'Not Urn Method or Urn Method last allocation
                                ' Outside the urn method efficacy is tested first and futility
                                ' only when efficacy is not crossed, independently at each look.
                                For sim = 1 To numSims
                                    If (zStats(delIndex, look - currentLook, sim) > looks(currentLook).BE.HiBndZ(look)) Then
                                        countE = countE + 1
                                    ElseIf (zStats(delIndex, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look)) Then
                                        countFE = countFE + 1
                                    End If
                                Next sim
                            Else 'Urn Method
                                For sim = 1 To numSims
                                    If (crossed(sim) = 0) Then
                                        If (zStats(delIndex, look - currentLook, sim) > looks(currentLook).BE.HiBndZ(look)) Then
                                            countE = countE + 1
                                            crossed(sim) = 1
                                        End If
                                    End If
                                    ' With Binding 0 a futility crossing shares the crossed flag,
                                    ' so it retires the simulation and is counted only if efficacy
                                    ' was not crossed first. With any other Binding value futility
                                    ' is counted at every look without retiring, and the
                                    ' simulation can still cross efficacy later.
                                    If (looks(0).BFE.Binding = 0) Then
                                        If (crossed(sim) = 0) Then
                                            If (zStats(delIndex, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look)) Then
                                                countFE = countFE + 1
                                                crossed(sim) = 1
                                            End If
                                        End If
                                    Else
                                        If (zStats(delIndex, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look)) Then
                                            countFE = countFE + 1
                                        End If
                                    End If
                                Next sim
                            End If
                            ' Efficacy and futility proportions both use numSims as the
                            ' denominator.
                            probE(look) = CDbl(countE) / CDbl(numSims)
                            probFE(look) = CDbl(countFE) / CDbl(numSims)
                        End If
                        row(5) = FormatProbability(look, currentLook, probE(look), probFormat)
                        row(7) = FormatProbability(look, currentLook, probFE(look), probFormat)
                    Else
                        ' Mirror for the other AlternativeHypo values: efficacy is z below BE's
                        ' lower bound and futility is z above BFE's upper bound.
                        row(4) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.LoBndZ(look), boundDigits), boundFormat)
                        row(6) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFE.HiBndZ(look), boundDigits), boundFormat)
                        If look > currentLook Then
                            countE = 0
                            countFE = 0
                            If (urnOption = 1) Then 'Not Urn Method or Urn Method last allocation
                                For sim = 1 To numSims
                                    If (zStats(delIndex, look - currentLook, sim) < looks(currentLook).BE.LoBndZ(look)) Then
                                        countE = countE + 1
                                    ElseIf (zStats(delIndex, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look)) Then
                                        countFE = countFE + 1
                                    End If
                                Next sim
                            Else 'Urn Method
                                ' Urn counting mirrors the upper-side block, with the same Binding
                                ' rule for whether futility retires a simulation.
                                For sim = 1 To numSims
                                    If (crossed(sim) = 0) Then
                                        If (zStats(delIndex, look - currentLook, sim) < looks(currentLook).BE.LoBndZ(look)) Then
                                            countE = countE + 1
                                            crossed(sim) = 1
                                        End If
                                    End If
                                    If (looks(0).BFE.Binding = 0) Then
                                        If (crossed(sim) = 0) Then
                                            If (zStats(delIndex, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look)) Then
                                                countFE = countFE + 1
                                                crossed(sim) = 1
                                            End If
                                        End If
                                    Else
                                        If (zStats(delIndex, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look)) Then
                                            countFE = countFE + 1
                                        End If
                                    End If
                                Next sim
                            End If
                            probE(look) = CDbl(countE) / CDbl(numSims)
                            probFE(look) = CDbl(countFE) / CDbl(numSims)
                        End If
                        row(5) = FormatProbability(look, currentLook, probE(look), probFormat)
                        row(7) = FormatProbability(look, currentLook, probFE(look), probFormat)
                    End If
                    ' When BFE.Binding is 0, futility crossings end the trial, so the look's size
                    ' is weighted by probE + probFE; otherwise only efficacy stops count toward
                    ' expected size.
                    If (looks(0).BFE.Binding = 0) Then
                        expectedN1 = expectedN1 + looks(currentLook).N1(look) * (probE(look) + probFE(look))
                        expectedN2 = expectedN2 + looks(currentLook).N2(look) * (probE(look) + probFE(look))
                    Else
                        expectedN1 = expectedN1 + looks(currentLook).N1(look) * probE(look)
                        expectedN2 = expectedN2 + looks(currentLook).N2(look) * probE(look)
                    End If
                    ' totalProb collects efficacy crossings only, even when futility stops are
                    ' included in the expected sizes above.
                    totalProb = totalProb + probE(look)
                    If look = numLooks Then
                        finalProb = probE(look)
                        ' The remainder at the final size is added only when BFE.Binding is not 0;
                        ' with Binding 0 no remainder term is added.
                        If (looks(0).BFE.Binding <> 0) Then
                            expectedN1 = expectedN1 + looks(currentLook).N1(numLooks) * (1.0 - totalProb)
                            expectedN2 = expectedN2 + looks(currentLook).N2(numLooks) * (1.0 - totalProb)
                        End If
                    End If
                ' Designs 5 and 6 use four bounds: efficacy BE and futility BFE on one side, and
                ' BH with its own futility bound BFH on the other, shown in columns 4, 6, 8 and 10
                ' with probabilities in 5, 7, 9 and 11.
                Case 5, 6
                    ' Design 5 forces AlternativeHypo to 2 in the caller's looks(0), just as
                    ' design 2 does.
                    If (looks(0).GSDesign = 5) Then looks(0).AlternativeHypo = 2
                    If (looks(0).AlternativeHypo = 2) Then
                        row(4) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.HiBndZ(look), boundDigits), boundFormat)
                        row(6) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFE.LoBndZ(look), boundDigits), boundFormat)
                        row(8) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BH.LoBndZ(look), boundDigits), boundFormat)
                        row(10) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFH.HiBndZ(look), boundDigits), boundFormat)
                        If look > currentLook Then
                            countE = 0
                            countFE = 0
                            countH = 0
                            countFH = 0
                            If (urnOption = 1) Then 'Not Urn Method or Urn Method last allocation
                                ' Outside the urn method the test runs as two independent pairs,
                                ' BE against BFE and BH against BFH. A simulation can count in one
                                ' member of each pair at the same look.
                                For sim = 1 To numSims
                                    If (zStats(delIndex, look - currentLook, sim) > looks(currentLook).BE.HiBndZ(look)) Then
                                        countE = countE + 1
                                    ElseIf (zStats(delIndex, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look)) Then
                                        countFE = countFE + 1
                                    End If
                                    If (zStats(delIndex, look - currentLook, sim) < looks(currentLook).BH.LoBndZ(look)) Then
                                        countH = countH + 1
                                    ElseIf (zStats(delIndex, look - currentLook, sim) > looks(currentLook).BFH.HiBndZ(look)) Then
                                        countFH = countFH + 1
                                    End If
                                Next sim
                            Else 'Urn Method
                                ' Urn order: efficacy first, then BH only if efficacy did not
                                ' retire the simulation, then the futility pair only for
                                ' simulations still active.
                                For sim = 1 To numSims
                                    If (crossed(sim) = 0) Then
                                        If (zStats(delIndex, look - currentLook, sim) > looks(currentLook).BE.HiBndZ(look)) Then
                                            countE = countE + 1
                                            crossed(sim) = 1
                                        End If
                                    End If
                                    If (crossed(sim) = 0) Then
                                        If (zStats(delIndex, look - currentLook, sim) < looks(currentLook).BH.LoBndZ(look)) Then
                                            countH = countH + 1
                                            crossed(sim) = 1
                                        End If
                                    End If
                                    If (crossed(sim) = 0) Then
                                        ' With both Binding flags 0, futility needs z below BFE's
                                        ' lower bound and above BFH's upper bound at once; such a
                                        ' simulation counts for both and is retired. For example,
                                        ' with BFE lower 0.5 and BFH upper -0.5, z = 0.1 counts.
                                        If (looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0) Then
                                            If (zStats(delIndex, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look) And zStats(delIndex, look - currentLook, sim) > looks(currentLook).BFH.HiBndZ(look)) Then
                                                countFE = countFE + 1
                                                countFH = countFH + 1
                                                crossed(sim) = 1
                                            End If
                                        ElseIf (looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1) Then
                                            If (zStats(delIndex, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look) And zStats(delIndex, look - currentLook, sim) > looks(currentLook).BFH.HiBndZ(look)) Then
                                                countFE = countFE + 1
                                                crossed(sim) = 1
                                            End If
                                            If (zStats(delIndex, look - currentLook, sim) > looks(currentLook).BFH.HiBndZ(look)) Then
                                                countFH = countFH + 1
                                            End If
                                        ElseIf (looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0) Then
                                            If (zStats(delIndex, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look)) Then
                                                countFE = countFE + 1
                                            End If
                                            If (zStats(delIndex, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look) And zStats(delIndex, look - currentLook, sim) > looks(currentLook).BFH.HiBndZ(look)) Then
                                                countFH = countFH + 1
                                                crossed(sim) = 1
                                            End If
                                        Else
                                            If (zStats(delIndex, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look)) Then
                                                countFE = countFE + 1
                                            End If
                                            If (zStats(delIndex, look - currentLook, sim) > looks(currentLook).BFH.HiBndZ(look)) Then
                                                countFH = countFH + 1
                                            End If
                                        End If
                                    End If
                                Next sim
                            End If
                            ' All four proportions are over numSims; countFE and countFH can
                            ' differ except in the both-zero urn case, where they rise together.
                            probE(look) = CDbl(countE) / CDbl(numSims)
                            probFE(look) = CDbl(countFE) / CDbl(numSims)
                            probH(look) = CDbl(countH) / CDbl(numSims)
                            probFH(look) = CDbl(countFH) / CDbl(numSims)
                        End If
                        row(5) = FormatProbability(look, currentLook, probE(look), probFormat)
                        row(7) = FormatProbability(look, currentLook, probFE(look), probFormat)
                        row(9) = FormatProbability(look, currentLook, probH(look), probFormat)
                        row(11) = FormatProbability(look, currentLook, probFH(look), probFormat)
                    Else
                        ' Mirror for the other AlternativeHypo values: BE uses its lower bound,
                        ' BFE its upper, BH its upper and BFH its lower, with every crossing
                        ' direction reversed.
                        row(4) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.LoBndZ(look), boundDigits), boundFormat)
                        row(6) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFE.HiBndZ(look), boundDigits), boundFormat)
                        row(8) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BH.HiBndZ(look), boundDigits), boundFormat)
                        row(10) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFH.LoBndZ(look), boundDigits), boundFormat)
                        If look > currentLook Then
                            countE = 0
                            countFE = 0
                            countH = 0
                            countFH = 0
                            If (urnOption = 1) Then 'Not Urn Method or Urn Method last allocation
                                ' Same two independent pairs as the upper-side case, with the
                                ' comparison directions flipped.
                                For sim = 1 To numSims
                                    If (zStats(delIndex, look - currentLook, sim) < looks(currentLook).BE.LoBndZ(look)) Then
                                        countE = countE + 1
                                    ElseIf (zStats(delIndex, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look)) Then
                                        countFE = countFE + 1
                                    End If
                                    If (zStats(delIndex, look - currentLook, sim) > looks(currentLook).BH.HiBndZ(look)) Then
                                        countH = countH + 1
                                    ElseIf (zStats(delIndex, look - currentLook, sim) < looks(currentLook).BFH.LoBndZ(look)) Then
                                        countFH = countFH + 1
                                    End If
                                Next sim
                            Else 'Urn Method
                                ' Urn order as on the upper side: efficacy, then BH, then the
                                ' futility pair for simulations still active.
                                For sim = 1 To numSims
                                    If (crossed(sim) = 0) Then
                                        If (zStats(delIndex, look - currentLook, sim) < looks(currentLook).BE.LoBndZ(look)) Then
                                            countE = countE + 1
                                            crossed(sim) = 1
                                        End If
                                    End If
                                    If (crossed(sim) = 0) Then
                                        If (zStats(delIndex, look - currentLook, sim) > looks(currentLook).BH.HiBndZ(look)) Then
                                            countH = countH + 1
                                            crossed(sim) = 1
                                        End If
                                    End If
                                    If (crossed(sim) = 0) Then
                                        ' With both flags 0, futility here needs z above BFE's
                                        ' upper bound and below BFH's lower bound at once; it
                                        ' counts for both and retires the simulation.
                                        If (looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0) Then
                                            If (zStats(delIndex, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look) And zStats(delIndex, look - currentLook, sim) < looks(currentLook).BFH.LoBndZ(look)) Then
                                                countFE = countFE + 1
                                                countFH = countFH + 1
                                                crossed(sim) = 1
                                            End If
                                        ElseIf (looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1) Then
                                            If (zStats(delIndex, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look) And zStats(delIndex, look - currentLook, sim) < looks(currentLook).BFH.LoBndZ(look)) Then
                                                countFE = countFE + 1
                                                crossed(sim) = 1
                                            End If
                                            If (zStats(delIndex, look - currentLook, sim) < looks(currentLook).BFH.LoBndZ(look)) Then
                                                countFH = countFH + 1
                                            End If
                                        ElseIf (looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0) Then
                                            If (zStats(delIndex, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look)) Then
                                                countFE = countFE + 1
                                            End If
                                            If (zStats(delIndex, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look) And zStats(delIndex, look - currentLook, sim) < looks(currentLook).BFH.LoBndZ(look)) Then
                                                countFH = countFH + 1
                                                crossed(sim) = 1
                                            End If
                                        Else
                                            If (zStats(delIndex, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look)) Then
                                                countFE = countFE + 1
                                            End If
                                            If (zStats(delIndex, look - currentLook, sim) < looks(currentLook).BFH.LoBndZ(look)) Then
                                                countFH = countFH + 1
                                            End If
                                        End If
                                    End If
                                Next sim
                            End If
                            probE(look) = CDbl(countE) / CDbl(numSims)
                            probFE(look) = CDbl(countFE) / CDbl(numSims)
                            probH(look) = CDbl(countH) / CDbl(numSims)
                            probFH(look) = CDbl(countFH) / CDbl(numSims)
                        End If
                        row(5) = FormatProbability(look, currentLook, probE(look), probFormat)
                        row(7) = FormatProbability(look, currentLook, probFE(look), probFormat)
                        row(9) = FormatProbability(look, currentLook, probH(look), probFormat)
                        row(11) = FormatProbability(look, currentLook, probFH(look), probFormat)
                    End If
                    ' Expected sizes count as stops whatever retires simulations in the urn
                    ' counting. With both flags 0, countFE and countFH rise together in the urn
                    ' branch, so adding probFE alone counts each such stop once.
                    If (looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0) Then
                        expectedN1 = expectedN1 + looks(currentLook).N1(look) * probE(look)
                        expectedN2 = expectedN2 + looks(currentLook).N2(look) * probE(look)
                        expectedN1 = expectedN1 + looks(currentLook).N1(look) * probFE(look)
                        expectedN2 = expectedN2 + looks(currentLook).N2(look) * probFE(look)
                        expectedN1 = expectedN1 + looks(currentLook).N1(look) * probH(look)
                        expectedN2 = expectedN2 + looks(currentLook).N2(look) * probH(look)
                    ElseIf (looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1) Then
                        expectedN1 = expectedN1 + looks(currentLook).N1(look) * probE(look)
                        expectedN2 = expectedN2 + looks(currentLook).N2(look) * probE(look)
                        expectedN1 = expectedN1 + looks(currentLook).N1(look) * probFE(look)
                        expectedN2 = expectedN2 + looks(currentLook).N2(look) * probFE(look)
                        expectedN1 = expectedN1 + looks(currentLook).N1(look) * probH(look)
                        expectedN2 = expectedN2 + looks(currentLook).N2(look) * probH(look)
                    ElseIf (looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0) Then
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
                    ' totalProb adds the efficacy and BH probabilities only, leaving out both
                    ' futility counts.
                    totalProb = totalProb + (probE(look) + probH(look))
                    If look = numLooks Then
                        finalProb = probE(look) + probH(look)
                        ' Only the last combination, where neither futility bound retires, adds
                        ' the remainder 1 - totalProb at the final size; the other three branches
                        ' add nothing here.
                        If (looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0) Then
                        ElseIf (looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1) Then
                        ElseIf (looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0) Then
                        Else
                            expectedN1 = expectedN1 + looks(currentLook).N1(numLooks) * (1.0 - totalProb)
                            expectedN2 = expectedN2 + looks(currentLook).N2(numLooks) * (1.0 - totalProb)
                        End If
                    End If
                ' Design 7 follows design 4 line for line: BE plus a futility bound BFE, with
                ' BFE.Binding deciding whether futility retires simulations and counts toward
                ' expected size.
                Case 7
                    If (looks(0).AlternativeHypo = 2) Then
                        row(4) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.HiBndZ(look), boundDigits), boundFormat)
                        row(6) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFE.LoBndZ(look), boundDigits), boundFormat)
                        If look > currentLook Then
                            countE = 0
                            countFE = 0
                            If (urnOption = 1) Then 'Not Urn Method or Urn Method last allocation
                                ' Outside the urn method, efficacy is tested first and futility
                                ' only if efficacy is not crossed, at each look independently.
                                For sim = 1 To numSims
                                    If (zStats(delIndex, look - currentLook, sim) > looks(currentLook).BE.HiBndZ(look)) Then
                                        countE = countE + 1
                                    ElseIf (zStats(delIndex, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look)) Then
                                        countFE = countFE + 1
                                    End If
                                Next sim
                            Else 'Urn Method
                                For sim = 1 To numSims
                                    If (crossed(sim) = 0) Then
                                        If (zStats(delIndex, look - currentLook, sim) > looks(currentLook).BE.HiBndZ(look)) Then
                                            countE = countE + 1
                                            crossed(sim) = 1
                                        End If
                                    End If
                                    ' Binding 0 lets futility retire the simulation through the
                                    ' shared crossed flag; any other value counts futility without
                                    ' retiring.
                                    If (looks(0).BFE.Binding = 0) Then
                                        If (crossed(sim) = 0) Then
                                            If (zStats(delIndex, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look)) Then
                                                countFE = countFE + 1
                                                crossed(sim) = 1
                                            End If
                                        End If
                                    Else
                                        If (zStats(delIndex, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look)) Then
                                            countFE = countFE + 1
                                        End If
                                    End If
                                Next sim
                            End If
                            probE(look) = CDbl(countE) / CDbl(numSims)
                            probFE(look) = CDbl(countFE) / CDbl(numSims)
                        End If
                        row(5) = FormatProbability(look, currentLook, probE(look), probFormat)
                        row(7) = FormatProbability(look, currentLook, probFE(look), probFormat)
                    Else
                        ' Mirror for the other AlternativeHypo values, with efficacy below BE's
                        ' lower bound and futility above BFE's upper bound.
                        row(4) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.LoBndZ(look), boundDigits), boundFormat)
                        row(6) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFE.HiBndZ(look), boundDigits), boundFormat)
                        If look > currentLook Then
                            countE = 0
                            countFE = 0
                            If (urnOption = 1) Then 'Not Urn Method or Urn Method last allocation
                                For sim = 1 To numSims
                                    If (zStats(delIndex, look - currentLook, sim) < looks(currentLook).BE.LoBndZ(look)) Then
                                        countE = countE + 1
                                    ElseIf (zStats(delIndex, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look)) Then
                                        countFE = countFE + 1
                                    End If
                                Next sim
                            Else 'Urn Method
                                For sim = 1 To numSims
                                    If (crossed(sim) = 0) Then
                                        If (zStats(delIndex, look - currentLook, sim) < looks(currentLook).BE.LoBndZ(look)) Then
                                            countE = countE + 1
                                            crossed(sim) = 1
                                        End If
                                    End If
                                    ' Same Binding rule as the upper-side block, with the futility
                                    ' comparison reversed.
                                    If (looks(0).BFE.Binding = 0) Then
                                        If (crossed(sim) = 0) Then
                                            If (zStats(delIndex, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look)) Then
                                                countFE = countFE + 1
                                                crossed(sim) = 1
                                            End If
                                        End If
                                    Else
                                        If (zStats(delIndex, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look)) Then
                                            countFE = countFE + 1
                                        End If
                                    End If
                                Next sim
                            End If
                            probE(look) = CDbl(countE) / CDbl(numSims)
                            probFE(look) = CDbl(countFE) / CDbl(numSims)
                        End If
                        row(5) = FormatProbability(look, currentLook, probE(look), probFormat)
                        row(7) = FormatProbability(look, currentLook, probFE(look), probFormat)
                    End If
                    ' As in design 4, futility stops add to expected size only when BFE.Binding is
                    ' 0.
                    If (looks(0).BFE.Binding = 0) Then
                        expectedN1 = expectedN1 + looks(currentLook).N1(look) * (probE(look) + probFE(look))
                        expectedN2 = expectedN2 + looks(currentLook).N2(look) * (probE(look) + probFE(look))
                    Else
                        expectedN1 = expectedN1 + looks(currentLook).N1(look) * probE(look)
                        expectedN2 = expectedN2 + looks(currentLook).N2(look) * probE(look)
                    End If
                    totalProb = totalProb + probE(look)
                    ' As in design 4, the remainder at the final size is added only for a
                    ' BFE.Binding other than 0, and finalProb holds the last look's efficacy
                    ' probability.
                    If look = numLooks Then
                        finalProb = probE(look)
                        If (looks(0).BFE.Binding <> 0) Then
                            expectedN1 = expectedN1 + looks(currentLook).N1(numLooks) * (1.0 - totalProb)
                            expectedN2 = expectedN2 + looks(currentLook).N2(numLooks) * (1.0 - totalProb)
                        End If
                    End If
                ' Designs 8 and 9 follow designs 5 and 6 line for line, with the same four bounds,
                ' columns, binding combinations and urn order.
                Case 8, 9
                    ' Design 8 forces AlternativeHypo to 2 in the caller's looks(0), as designs 2
                    ' and 5 do.
                    If (looks(0).GSDesign = 8) Then looks(0).AlternativeHypo = 2
                    If (looks(0).AlternativeHypo = 2) Then
                        row(4) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.HiBndZ(look), boundDigits), boundFormat)
                        row(6) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFE.LoBndZ(look), boundDigits), boundFormat)
                        row(8) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BH.LoBndZ(look), boundDigits), boundFormat)
                        row(10) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFH.HiBndZ(look), boundDigits), boundFormat)
                        If look > currentLook Then
                            countE = 0
                            countFE = 0
                            countH = 0
                            countFH = 0
                            If (urnOption = 1) Then 'Not Urn Method or Urn Method last allocation
                                ' Outside the urn method, two independent pairs: BE against BFE
                                ' and BH against BFH.
                                For sim = 1 To numSims
                                    If (zStats(delIndex, look - currentLook, sim) > looks(currentLook).BE.HiBndZ(look)) Then
                                        countE = countE + 1
                                    ElseIf (zStats(delIndex, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look)) Then
                                        countFE = countFE + 1
                                    End If
                                    If (zStats(delIndex, look - currentLook, sim) < looks(currentLook).BH.LoBndZ(look)) Then
                                        countH = countH + 1
                                    ElseIf (zStats(delIndex, look - currentLook, sim) > looks(currentLook).BFH.HiBndZ(look)) Then
                                        countFH = countFH + 1
                                    End If
                                Next sim
                            Else 'Urn Method
                                ' Urn order: efficacy, then BH, then the futility pair for
                                ' simulations not yet retired.
                                For sim = 1 To numSims
                                    If (crossed(sim) = 0) Then
                                        If (zStats(delIndex, look - currentLook, sim) > looks(currentLook).BE.HiBndZ(look)) Then
                                            countE = countE + 1
                                            crossed(sim) = 1
                                        End If
                                    End If
                                    If (crossed(sim) = 0) Then
                                        If (zStats(delIndex, look - currentLook, sim) < looks(currentLook).BH.LoBndZ(look)) Then
                                            countH = countH + 1
                                            crossed(sim) = 1
                                        End If
                                    End If
                                    If (crossed(sim) = 0) Then
                                        ' Both flags 0: joint futility region, counted for FE and
                                        ' FH together and retiring the simulation.
                                        If (looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0) Then
                                            If (zStats(delIndex, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look) And zStats(delIndex, look - currentLook, sim) > looks(currentLook).BFH.HiBndZ(look)) Then
                                                countFE = countFE + 1
                                                countFH = countFH + 1
                                                crossed(sim) = 1
                                            End If
                                        ElseIf (looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1) Then
                                            If (zStats(delIndex, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look) And zStats(delIndex, look - currentLook, sim) > looks(currentLook).BFH.HiBndZ(look)) Then
                                                countFE = countFE + 1
                                                crossed(sim) = 1
                                            End If
                                            If (zStats(delIndex, look - currentLook, sim) > looks(currentLook).BFH.HiBndZ(look)) Then
                                                countFH = countFH + 1
                                            End If
                                        ElseIf (looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0) Then
                                            If (zStats(delIndex, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look)) Then
                                                countFE = countFE + 1
                                            End If
                                            If (zStats(delIndex, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look) And zStats(delIndex, look - currentLook, sim) > looks(currentLook).BFH.HiBndZ(look)) Then
                                                countFH = countFH + 1
                                                crossed(sim) = 1
                                            End If
                                        Else
                                            If (zStats(delIndex, look - currentLook, sim) < looks(currentLook).BFE.LoBndZ(look)) Then
                                                countFE = countFE + 1
                                            End If
                                            If (zStats(delIndex, look - currentLook, sim) > looks(currentLook).BFH.HiBndZ(look)) Then
                                                countFH = countFH + 1
                                            End If
                                        End If
                                    End If
                                Next sim
                            End If
                            probE(look) = CDbl(countE) / CDbl(numSims)
                            probFE(look) = CDbl(countFE) / CDbl(numSims)
                            probH(look) = CDbl(countH) / CDbl(numSims)
                            probFH(look) = CDbl(countFH) / CDbl(numSims)
                        End If
                        row(5) = FormatProbability(look, currentLook, probE(look), probFormat)
                        row(7) = FormatProbability(look, currentLook, probFE(look), probFormat)
                        row(9) = FormatProbability(look, currentLook, probH(look), probFormat)
                        row(11) = FormatProbability(look, currentLook, probFH(look), probFormat)
                    Else
                        ' Mirror for the other AlternativeHypo values, with all four bounds on the
                        ' opposite sides.
                        row(4) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.LoBndZ(look), boundDigits), boundFormat)
                        row(6) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFE.HiBndZ(look), boundDigits), boundFormat)
                        row(8) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BH.HiBndZ(look), boundDigits), boundFormat)
                        row(10) = ValueFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFH.LoBndZ(look), boundDigits), boundFormat)
                        If look > currentLook Then
                            countE = 0
                            countFE = 0
                            countH = 0
                            countFH = 0
                            If (urnOption = 1) Then 'Not Urn Method or Urn Method last allocation
                                For sim = 1 To numSims
                                    If (zStats(delIndex, look - currentLook, sim) < looks(currentLook).BE.LoBndZ(look)) Then
                                        countE = countE + 1
                                    ElseIf (zStats(delIndex, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look)) Then
                                        countFE = countFE + 1
                                    End If
                                    If (zStats(delIndex, look - currentLook, sim) > looks(currentLook).BH.HiBndZ(look)) Then
                                        countH = countH + 1
                                    ElseIf (zStats(delIndex, look - currentLook, sim) < looks(currentLook).BFH.LoBndZ(look)) Then
                                        countFH = countFH + 1
                                    End If
                                Next sim
                            Else 'Urn Method
                                ' Urn order matches the upper-side block, with the crossing
                                ' directions reversed.
                                For sim = 1 To numSims
                                    If (crossed(sim) = 0) Then
                                        If (zStats(delIndex, look - currentLook, sim) < looks(currentLook).BE.LoBndZ(look)) Then
                                            countE = countE + 1
                                            crossed(sim) = 1
                                        End If
                                    End If
                                    If (crossed(sim) = 0) Then
                                        If (zStats(delIndex, look - currentLook, sim) > looks(currentLook).BH.HiBndZ(look)) Then
                                            countH = countH + 1
                                            crossed(sim) = 1
                                        End If
                                    End If
                                    If (crossed(sim) = 0) Then
                                        ' Both flags 0: futility needs z above BFE's upper bound
                                        ' and below BFH's lower bound together.
                                        If (looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0) Then
                                            If (zStats(delIndex, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look) And zStats(delIndex, look - currentLook, sim) < looks(currentLook).BFH.LoBndZ(look)) Then
                                                countFE = countFE + 1
                                                countFH = countFH + 1
                                                crossed(sim) = 1
                                            End If
                                        ElseIf (looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1) Then
                                            If (zStats(delIndex, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look) And zStats(delIndex, look - currentLook, sim) < looks(currentLook).BFH.LoBndZ(look)) Then
                                                countFE = countFE + 1
                                                crossed(sim) = 1
                                            End If
                                            If (zStats(delIndex, look - currentLook, sim) < looks(currentLook).BFH.LoBndZ(look)) Then
                                                countFH = countFH + 1
                                            End If
                                        ElseIf (looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0) Then
                                            If (zStats(delIndex, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look)) Then
                                                countFE = countFE + 1
                                            End If
                                            If (zStats(delIndex, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look) And zStats(delIndex, look - currentLook, sim) < looks(currentLook).BFH.LoBndZ(look)) Then
                                                countFH = countFH + 1
                                                crossed(sim) = 1
                                            End If
                                        Else
                                            If (zStats(delIndex, look - currentLook, sim) > looks(currentLook).BFE.HiBndZ(look)) Then
                                                countFE = countFE + 1
                                            End If
                                            If (zStats(delIndex, look - currentLook, sim) < looks(currentLook).BFH.LoBndZ(look)) Then
                                                countFH = countFH + 1
                                            End If
                                        End If
                                    End If
                                Next sim
                            End If
                            probE(look) = CDbl(countE) / CDbl(numSims)
                            probFE(look) = CDbl(countFE) / CDbl(numSims)
                            probH(look) = CDbl(countH) / CDbl(numSims)
                            probFH(look) = CDbl(countFH) / CDbl(numSims)
                        End If
                        row(5) = FormatProbability(look, currentLook, probE(look), probFormat)
                        row(7) = FormatProbability(look, currentLook, probFE(look), probFormat)
                        row(9) = FormatProbability(look, currentLook, probH(look), probFormat)
                        row(11) = FormatProbability(look, currentLook, probFH(look), probFormat)
                    End If
                    ' Expected-size weights follow the same binding rules as designs 5 and 6,
                    ' adding only the futility count that retires simulations.
                    If (looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0) Then
                        expectedN1 = expectedN1 + looks(currentLook).N1(look) * probE(look)
                        expectedN2 = expectedN2 + looks(currentLook).N2(look) * probE(look)
                        expectedN1 = expectedN1 + looks(currentLook).N1(look) * probFE(look)
                        expectedN2 = expectedN2 + looks(currentLook).N2(look) * probFE(look)
                        expectedN1 = expectedN1 + looks(currentLook).N1(look) * probH(look)
                        expectedN2 = expectedN2 + looks(currentLook).N2(look) * probH(look)
                    ElseIf (looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1) Then
                        expectedN1 = expectedN1 + looks(currentLook).N1(look) * probE(look)
                        expectedN2 = expectedN2 + looks(currentLook).N2(look) * probE(look)
                        expectedN1 = expectedN1 + looks(currentLook).N1(look) * probFE(look)
                        expectedN2 = expectedN2 + looks(currentLook).N2(look) * probFE(look)
                        expectedN1 = expectedN1 + looks(currentLook).N1(look) * probH(look)
                        expectedN2 = expectedN2 + looks(currentLook).N2(look) * probH(look)
                    ElseIf (looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0) Then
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
                    ' totalProb again sums only efficacy and BH crossings.
                    totalProb = totalProb + (probE(look) + probH(look))
                    If look = numLooks Then
                        finalProb = probE(look) + probH(look)
                        ' As in designs 5 and 6, only the combination where neither futility bound
                        ' retires adds the remainder at the final-look size.
                        If (looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0) Then
                        ElseIf (looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1) Then
                        ElseIf (looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0) Then
                        Else
                            expectedN1 = expectedN1 + looks(currentLook).N1(numLooks) * (1.0 - totalProb)
                            expectedN2 = expectedN2 + looks(currentLook).N2(numLooks) * (1.0 - totalProb)
                        End If
                    End If
            End Select
            ' Copies all 21 columns of the row into the table at this look's row, including the
            ' Nothing entries of columns the design left empty.
            For col = 0 To 20
                table(look, col) = row(col)
            Next col
        Next look
    End Sub
End Module
