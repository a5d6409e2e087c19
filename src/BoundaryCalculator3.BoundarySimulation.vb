' Runs a Monte Carlo pass over the looks that follow currentLook and turns the results into
' per-look crossing frequencies, expected sizes and a report table. RunSimulation works in two
' phases that must run in this order. It first fills simStats with one
' DesignModel.SimulateStatistic value per simulation and future look, built from fresh
' MixtureSimulator.SampleChiSquared draws. It then walks every look, compares those stored values
' with the bounds that looks(0).GSDesign selects, and accumulates counts, with flags carrying
' earlier crossings forward in counting mode 0. Every result leaves through ByRef parameters,
' including values written back into looks.
Partial Module BoundaryCalculator3
    ''' <summary>
    ''' Outputs are reportTable, cumStopProb, finalStopProb, expectedN1 and expectedN2. looks(0)
    ''' supplies design-wide settings (GSDesign, AlternativeHypo, NIM, Del, NumDels and the Binding
    ''' flags), while looks(currentLook) supplies the per-look sizes and bounds. Only looks after
    ''' currentLook are simulated; currentLook and earlier looks keep probability 0. expectedN1 and
    ''' expectedN2 are only added to, never reset, so the values the caller passes in become part of
    ''' the sums. hypothesis changes only how draws1 is generated.
    ''' </summary>
    Private Sub RunSimulation(ByRef hypothesis As Integer, ByRef currentLook As Integer, ByRef numLooks As Integer, ByRef looks() As DesignModel.LookType, ByRef reportIndex As Integer, ByRef cumStopProb As Double, ByRef finalStopProb As Double, ByRef expectedN1 As Double, ByRef expectedN2 As Double, ByRef numSims As Integer, ByRef Panel1Frm As Pass2023.PanelFrm, ByRef meanType As DesignModel.GSMeanType, ByRef countMode As Integer, ByRef boundParam As Double, ByRef probFormat As String, ByRef boundFormat As String, ByRef zFormat As String, ByRef nFormat As String, ByRef reportTable(,) As Object, ByRef rulers() As PanelObjects.RulerType, ByRef header As PanelObjects.HeType)
        ' One Integer flag per simulation, indexed 1..numSims. A 1 in stoppedFlags or harmFlags
        ' keeps that simulation out of later counts for the matching bound. These arrays are
        ' allocated only when countMode is 0.
        Dim stoppedFlags(), harmFlags() As Integer
        Dim spareFlags1(), spareFlags2() As Integer
        Dim n2Count As Integer, n1Count As Integer
        ' n1Final and n2Final are the sizes at the last look in the current look's plan, and they
        ' fix the lengths of draws1 and draws2 (elements 1..n1Final and 1..n2Final) in every
        ' simulation.
        Dim n1Final As Integer = MathHelper.SampleSize(looks(currentLook).N1(numLooks))
        Dim n1Future As Integer, n2Future As Integer
        Dim n2Final As Integer = MathHelper.SampleSize(looks(currentLook).N2(numLooks))
        ' n1Count and n2Count come from the current look's M1.N and M2.N and set how many values
        ' are copied into copyX1 and copyX2.
        n1Count = looks(currentLook).M1.N
        n2Count = looks(currentLook).M2.N
        Dim delIndex As Integer
        ' probEff, probHarm, probFutEff and probFutHarm hold one fraction of numSims per look,
        ' indexed 1..numLooks. row is the 21-slot line of the report built for one look and copied
        ' into reportTable at the end of each pass.
        Dim row As Object(), probEff(), probHarm(), probFutEff(), probFutHarm() As Double
        ' Indexed as simStats(delIndex, futureLook, sim), where futureLook 1 is the look right
        ' after currentLook. For currentLook 2 and numLooks 5, slots 1, 2 and 3 hold looks 3, 4
        ' and 5.
        Dim simStats(,,) As Double
        Dim copyX1(n1Count) As Double
        Dim draws1() As Double
        Dim copyX2(n2Count) As Double
        Dim draws2() As Double
        Dim statValue As Double
        Dim lookIndex As Integer
        Dim prefix As String
        Dim col As Integer
        Dim x1Index As Integer, x2Index As Integer, sample1 As Integer, sample2 As Integer, futureLook As Integer, sim As Integer
        Dim simIndex As Integer  'Auxiliar para detectar el loop de los sims. para H0 i Ha/Auxiliary to detect loop of sims. for H0 i Ha
        ' Copies the current look's values into local arrays at positions 1..n1Count and
        ' 1..n2Count; position 0 stays 0.
        For x1Index = 1 To n1Count
            copyX1(x1Index) = looks(currentLook).X1(x1Index)
        Next x1Index
        For x2Index = 1 To n2Count
            copyX2(x2Index) = looks(currentLook).X2(x2Index)
        Next x2Index
        ' The first dimension is looks(0).NumDels, yet only slot 1 is written, so NumDels must be
        ' at least 1 for those writes to stay in range. The second dimension is 0 when currentLook
        ' equals numLooks, leaving only slot 0, which nothing writes.
        ReDim simStats(looks(0).NumDels, numLooks - currentLook, numSims)
        ' delIndex stays 1 for the whole method. Every simulation draws from looks(0).Del(1), and
        ' altIndex below reads the same slot.
        delIndex = 1
        ' Each pass is one independent simulated continuation past currentLook. numSims is the
        ' denominator of every probability computed later.
        For simIndex = 1 To numSims
            ' Adds a progress note to the notes box every 1000 simulations. With numSims 2500 it
            ' is written at 1000 and 2000, and it is never written when numSims is below 1000.
            If simIndex Mod 1000 = 0 Then
                RtfFormatting.AppendText(Panel1Frm.RichTextBox_Notes, StringTable.GetResourceString(1943926) & simIndex.ToString & StringTable.GetResourceString(71072) & numSims.ToString & StringTable.GetResourceString(39297))
            End If
            ' The arrays are reallocated on every pass, so no draw carries over from one
            ' simulation to the next. Element 0 is never filled and stays 0.
            ReDim draws1(n1Final)
            ReDim draws2(n2Final)
            For sample1 = 1 To n1Final
                ' With hypothesis 0, draws1 uses Del(1).M2 shifted by NIM: NIM is added when
                ' AlternativeHypo is 1 and subtracted otherwise. With M2 = 1.0 and NIM = 0.2 the
                ' argument is 1.2 or 0.8. Any other hypothesis value uses Del(1).M1.
                If hypothesis = 0 Then
                    If looks(0).AlternativeHypo = 1 Then
                        draws1(sample1) = MixtureSimulator.SampleChiSquared(looks(0).Del(delIndex).M2 + looks(0).NIM)
                    Else
                        draws1(sample1) = MixtureSimulator.SampleChiSquared(looks(0).Del(delIndex).M2 - looks(0).NIM)
                    End If
                Else
                    draws1(sample1) = MixtureSimulator.SampleChiSquared(looks(0).Del(delIndex).M1)
                End If
            Next sample1
            ' draws2 uses Del(1).M2 in every case, so draws1 is the only array that differs
            ' between the hypothesis branches.
            For sample2 = 1 To n2Final
                draws2(sample2) = MixtureSimulator.SampleChiSquared(looks(0).Del(delIndex).M2)
            Next sample2
            ' All future looks of one simulation are computed from the same draws1 and draws2 arrays,
            ' passed with that look's sizes. The statistics across looks therefore come from one
            ' shared sample. When currentLook equals numLooks, this loop runs zero times.
            For futureLook = 1 To numLooks - currentLook
                ' Sizes of the look being simulated, currentLook + futureLook, again taken from
                ' the current look's plan. MathHelper.SampleSize turns each one into the Integer
                ' count passed to SimulateStatistic.
                n1Future = MathHelper.SampleSize(looks(currentLook).N1(currentLook + futureLook))
                n2Future = MathHelper.SampleSize(looks(currentLook).N2(currentLook + futureLook))
                ' CDbl converts whatever SimulateStatistic returns. The value goes into the slot
                ' for this look offset and simulation, and the counting loops later read it back
                ' through lookIndex - currentLook.
                statValue = CDbl(DesignModel.SimulateStatistic(n1Future, n2Future, draws1, draws2, looks(0).AlternativeHypo, looks(0).NIM))
                simStats(delIndex, futureLook, simIndex) = statValue
            Next futureLook
        Next simIndex
        ' Sets slot 0 of the current look's BE.LoSpentCum to 0. Because looks is passed ByRef, the
        ' caller sees this change.
        looks(currentLook).BE.LoSpentCum(0) = 0
        Dim lookSpan As Object = MathHelper.LookSpan(currentLook, numLooks - 1)
        ' effCount is shared by every design branch and is set back to 0 at the start of each
        ' simulated look before counting begins.
        Dim effCount As Integer = 0
        ' altIndex selects the slot of simStats that delIndex = 1 filled. The two must stay equal,
        ' or every count reads unfilled zeros.
        Dim altIndex As Integer = 1
        ' The flag arrays exist only when countMode is 0. Every counting branch reads them in its
        ' Else path, which runs for any countMode other than 1, so those paths depend on countMode
        ' being 0 whenever it is not 1.
        If countMode = 0 Then
            ReDim stoppedFlags(numSims), harmFlags(numSims), spareFlags1(numSims), spareFlags2(numSims)
        End If
        ' ReDim fills all four arrays with zeros. A probability that is never set, for looks up to
        ' currentLook or for a bound the design does not use, therefore reads as 0 in the sums
        ' below.
        ReDim probEff(numLooks), probHarm(numLooks), probFutEff(numLooks), probFutHarm(numLooks)
        ' cumStopProb restarts at 0 on each call. expectedN1 and expectedN2 get no such reset.
        cumStopProb = 0
        ' Rows 1..numLooks and columns 0..20 are filled from row. Row 0 is never written and stays
        ' Nothing, as do columns 12 to 20, which no branch sets.
        ReDim reportTable(numLooks, 20)
        '"Se establecen los strings y el array que los contiene/ Strings and array that contains them
        For lookIndex = 1 To numLooks
            '"lookIndex es el contador interno del loop/ lookIndex is internal counter of loop
            ReDim row(20)
            ' Inside this With block .N1, .N2 and .Z come from looks(currentLook), so every row
            ' shows the sizes planned in the current look's arrays, past looks included.
            With looks(currentLook)
                ' Looks after currentLook get the resource-string prefix in front of their sizes.
                ' Past looks and the current look get none.
                If lookIndex > currentLook Then
                    prefix = StringTable.GetResourceString(81221)
                Else
                    prefix = ""
                End If
                ' Column 0 holds the look number as text. Columns 1 and 2 hold .N1 and .N2
                ' formatted with nFormat, behind the prefix chosen above.
                row(0) = lookIndex.ToString
                row(1) = prefix & NumberFormatter.FormatValue(.N1(lookIndex), nFormat)
                row(2) = prefix & NumberFormatter.FormatValue(.N2(lookIndex), nFormat)
                If lookIndex <= currentLook Then
                    ' The guard tests looks(currentLook).Z against -1.7E+308, but the value shown
                    ' is looks(lookIndex).Z. When the guard fails, column 3 stays Nothing for
                    ' every look up to currentLook.
                    If (.Z <> -1.7E+308) Then
                        row(3) = NumberFormatter.FormatValue(looks(lookIndex).Z, zFormat)
                    End If
                Else
                    ' Future looks get an empty string in column 3 rather than Nothing.
                    row(3) = ""
                End If
            End With
            ' Chooses the bound set by looks(0).GSDesign. Designs 1 to 9 are handled. Any other
            ' value leaves columns 4 onward as Nothing, every probability at 0 and the expected
            ' sizes unchanged, though the row is still copied.
            Select Case looks(0).GSDesign
                ' Design 1 uses BE alone. With AlternativeHypo 2 a crossing is a value strictly
                ' above BE.HiBndZ; with any other value it is a value strictly below BE.LoBndZ.
                Case 1
                    With looks(currentLook)
                        If looks(0).AlternativeHypo = 2 Then
                            ' The column shows the bound after DesignModel.FormatBound with
                            ' boundParam and then NumberFormatter.FormatValue with boundFormat.
                            ' The counting compares against the raw BE.HiBndZ value instead.
                            row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(lookIndex), boundParam), boundFormat)
                            ' Only looks after the current one are simulated. Earlier looks keep
                            ' probEff = 0 from the ReDim.
                            If lookIndex > currentLook Then
                                ' effCount restarts at each look, but in mode 0 the stoppedFlags entries from
                                ' earlier looks still exclude simulations that already stopped. probEff
                                ' is then the chance of stopping first at this look.
                                effCount = 0
                                ' Counting mode 1 tests every simulation at every look with no
                                ' memory. One simulation can therefore add to probEff at several
                                ' looks, and the per-look values are not exclusive.
                                If countMode = 1 Then
                                    For sim = 1 To numSims
                                        ' "Para cada simulación/ For each simulation
                                        If (simStats(altIndex, lookIndex - currentLook, sim) > .BE.HiBndZ(lookIndex)) Then
                                            effCount = effCount + 1
                                        End If
                                    Next
                                Else
                                    ' Counting mode 0 counts a simulation only at its first
                                    ' crossing. Its stoppedFlags entry then removes it from all later looks.
                                    For sim = 1 To numSims
                                        ' 'Para cada simulación/ For each simulation
                                        If (stoppedFlags(sim) = 0) Then
                                            If (simStats(altIndex, lookIndex - currentLook, sim) > .BE.HiBndZ(lookIndex)) Then
                                                effCount = effCount + 1
                                                stoppedFlags(sim) = 1
                                            End If
                                        End If
                                    Next
                                End If
                                ' Dividing two Integers with / gives a Double, so 150 crossings in
                                ' 2000 simulations give 0.075. With numSims 0 the division is 0/0,
                                ' which yields NaN.
                                probEff(lookIndex) = effCount / numSims
                            End If
                        Else
                            ' Mirror of the upper branch for any AlternativeHypo other than 2. The
                            ' bound is BE.LoBndZ, and a crossing is a value strictly below it.
                            row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(lookIndex), boundParam), boundFormat)
                            If lookIndex > currentLook Then
                                effCount = 0
                                If countMode = 1 Then
                                    For sim = 1 To numSims
                                        ' 'Para cada simulación/ For each simulation
                                        If (simStats(altIndex, lookIndex - currentLook, sim) < .BE.LoBndZ(lookIndex)) Then
                                            effCount = effCount + 1
                                        End If
                                    Next
                                Else
                                    ' Uses the same first-crossing rule as the upper branch.
                                    ' stoppedFlags is shared across looks, so flags set at earlier
                                    ' looks still exclude those simulations here.
                                    For sim = 1 To numSims
                                        ' 'Para cada simulación/ For each simulation
                                        If (stoppedFlags(sim) = 0) Then
                                            If (simStats(altIndex, lookIndex - currentLook, sim) < .BE.LoBndZ(lookIndex)) Then
                                                effCount = effCount + 1
                                                stoppedFlags(sim) = 1
                                            End If
                                        End If
                                    Next
                                End If
                                probEff(lookIndex) = effCount / numSims
                            End If
                        End If
                        ' Column 5 gets this look's probEff through FormatProbability, which also
                        ' receives lookIndex and currentLook. For looks up to currentLook the
                        ' value passed is 0.
                        row(5) = FormatProbability(lookIndex, currentLook, probEff(lookIndex), probFormat)
                        ' Each look contributes its size weighted by the fraction that crossed
                        ' there. With .N1(3) = 60 and probEff(3) = 0.25, this adds 15 to
                        ' expectedN1.
                        expectedN1 = expectedN1 + .N1(lookIndex) * probEff(lookIndex)
                        expectedN2 = expectedN2 + .N2(lookIndex) * probEff(lookIndex)
                        ' In mode 0 each simulation is counted at one look at most, so the sum
                        ' stays at or below 1. In mode 1 the per-look fractions can overlap and
                        ' their sum is not capped.
                        cumStopProb = cumStopProb + probEff(lookIndex)
                        ' At the last look, the mass that never stopped (1 - cumStopProb) is
                        ' charged at the final sizes, on top of the probEff term already added for that
                        ' look. For example, with cumStopProb 0.3 and a final N1 of 100 this adds
                        ' 70.
                        If lookIndex = numLooks Then
                            ' finalStopProb keeps only the last look's own fraction, not the
                            ' cumulative one.
                            finalStopProb = probEff(lookIndex)
                            expectedN1 = expectedN1 + looks(currentLook).N1(numLooks) * (1 - cumStopProb)
                            expectedN2 = expectedN2 + looks(currentLook).N2(numLooks) * (1 - cumStopProb)
                        End If
                    End With
                ' Designs 2 and 3 pair BE with BH. BE is crossed on the side set by
                ' AlternativeHypo, as in design 1, and BH is tested on the opposite side of the
                ' same stored value.
                Case 2, 3
                    With looks(currentLook)
                        If looks(0).GSDesign = 2 Then
                            ' Design 2 forces AlternativeHypo to 2 in looks(0). The simulation
                            ' loop above already ran with the entry value, which decided draws1
                            ' and the argument passed to SimulateStatistic. This write affects
                            ' only bound selection here, later passes of this loop and, through
                            ' ByRef, the caller.
                            looks(0).AlternativeHypo = 2
                        End If
                        If looks(0).AlternativeHypo = 2 Then
                            ' In both AlternativeHypo branches, columns 4 and 5 belong to BE and
                            ' columns 6 and 7 to BH.
                            row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(lookIndex), boundParam), boundFormat)
                            row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.LoBndZ(lookIndex), boundParam), boundFormat)
                            If lookIndex > currentLook Then
                                effCount = 0
                                Dim harmCount As Integer = 0
                                ' In mode 1 the ElseIf lets a simulation count for at most one of
                                ' the two bounds per look, and BE is checked first.
                                If countMode = 1 Then
                                    For sim = 1 To numSims
                                        ' 'Para cada simulación/ For each simulation
                                        If (simStats(altIndex, lookIndex - currentLook, sim) > .BE.HiBndZ(lookIndex)) Then
                                            effCount = effCount + 1
                                        ElseIf (simStats(altIndex, lookIndex - currentLook, sim) < .BH.LoBndZ(lookIndex)) Then
                                            harmCount = harmCount + 1
                                        End If
                                    Next
                                Else
                                    ' In counting mode 0, efficacy and BH crossings keep separate
                                    ' flags, stoppedFlags and harmFlags. A simulation that crossed one bound can
                                    ' therefore still be counted on the other at a later look.
                                    For sim = 1 To numSims
                                        ' 'Para cada simulación/ For each simulation
                                        If (stoppedFlags(sim) = 0) Then
                                            If (simStats(altIndex, lookIndex - currentLook, sim) > .BE.HiBndZ(lookIndex)) Then
                                                effCount = effCount + 1
                                                stoppedFlags(sim) = 1
                                            End If
                                        End If
                                        If (harmFlags(sim) = 0) Then
                                            If (simStats(altIndex, lookIndex - currentLook, sim) < .BH.LoBndZ(lookIndex)) Then
                                                harmCount = harmCount + 1
                                                harmFlags(sim) = 1
                                            End If
                                        End If
                                    Next
                                End If
                                ' Each fraction divides by numSims, including simulations already
                                ' flagged. A look's value is therefore a share of all simulations,
                                ' not of those still in play.
                                probEff(lookIndex) = effCount / numSims
                                probHarm(lookIndex) = harmCount / numSims
                            End If
                            ' Column 5 carries probEff and column 7 carries probHarm, both through
                            ' FormatProbability.
                            row(5) = FormatProbability(lookIndex, currentLook, probEff(lookIndex), probFormat)
                            row(7) = FormatProbability(lookIndex, currentLook, probHarm(lookIndex), probFormat)
                        Else
                            ' Mirror for any AlternativeHypo other than 2. BE is crossed below
                            ' BE.LoBndZ and BH above BH.HiBndZ.
                            row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(lookIndex), boundParam), boundFormat)
                            row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.HiBndZ(lookIndex), boundParam), boundFormat)
                            If lookIndex > currentLook Then
                                effCount = 0
                                Dim harmCount As Integer = 0
                                If countMode = 1 Then
                                    For sim = 1 To numSims
                                        ' 'Para cada simulación/ For each simulation
                                        If (simStats(altIndex, lookIndex - currentLook, sim) < .BE.LoBndZ(lookIndex)) Then
                                            effCount = effCount + 1
                                        ElseIf (simStats(altIndex, lookIndex - currentLook, sim) > .BH.HiBndZ(lookIndex)) Then
                                            harmCount = harmCount + 1
                                        End If
                                    Next
                                Else
                                    ' Uses the same separate-flag counting as the upper branch,
                                    ' with the comparison directions swapped.
                                    For sim = 1 To numSims
                                        ' 'Para cada simulación/ For each simulation
                                        If (stoppedFlags(sim) = 0) Then
                                            If (simStats(altIndex, lookIndex - currentLook, sim) < .BE.LoBndZ(lookIndex)) Then
                                                effCount = effCount + 1
                                                stoppedFlags(sim) = 1
                                            End If
                                        End If
                                        If (harmFlags(sim) = 0) Then
                                            If (simStats(altIndex, lookIndex - currentLook, sim) > .BH.HiBndZ(lookIndex)) Then
                                                harmCount = harmCount + 1
                                                harmFlags(sim) = 1
                                            End If
                                        End If
                                    Next
                                End If
                                probEff(lookIndex) = effCount / numSims
                                probHarm(lookIndex) = harmCount / numSims
                            End If
                            row(5) = FormatProbability(lookIndex, currentLook, probEff(lookIndex), probFormat)
                            row(7) = FormatProbability(lookIndex, currentLook, probHarm(lookIndex), probFormat)
                        End If
                        ' Both BE and BH crossings count toward the size sums, so each look
                        ' weights its sizes by probEff plus probHarm. With .N2(2) = 40, probEff
                        ' 0.1 and probHarm 0.05, this adds 6 to expectedN2.
                        expectedN1 = expectedN1 + .N1(lookIndex) * (probEff(lookIndex) + probHarm(lookIndex))
                        expectedN2 = expectedN2 + .N2(lookIndex) * (probEff(lookIndex) + probHarm(lookIndex))
                        ' stoppedFlags and harmFlags are separate, so one simulation can add once
                        ' to probEff and once to probHarm at different looks. Even in mode 0,
                        ' cumStopProb can then exceed 1, which makes 1 - cumStopProb negative at
                        ' the last look.
                        cumStopProb = cumStopProb + (probEff(lookIndex) + probHarm(lookIndex))
                        If lookIndex = numLooks Then
                            ' Here finalStopProb is the last look's probEff plus probHarm.
                            finalStopProb = probEff(lookIndex) + probHarm(lookIndex)
                            expectedN1 = expectedN1 + looks(currentLook).N1(numLooks) * (1 - cumStopProb)
                            expectedN2 = expectedN2 + looks(currentLook).N2(numLooks) * (1 - cumStopProb)
                        End If
                    End With
                ' Design 4 pairs BE with BFE on the opposite side. With AlternativeHypo 2, BE is
                ' crossed above BE.HiBndZ and BFE below BFE.LoBndZ; otherwise the two sides swap.
                Case 4
                    With looks(currentLook)
                        If looks(0).AlternativeHypo = 2 Then
                            row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(lookIndex), boundParam), boundFormat)
                            ' Columns 6 and 7 carry the BFE bound and probFutEff.
                            row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.LoBndZ(lookIndex), boundParam), boundFormat)
                            If lookIndex > currentLook Then
                                effCount = 0
                                Dim futEffCount As Integer = 0
                                ' In mode 1 a simulation counts at each look for BE or, failing
                                ' that, for BFE, never both, and there is no memory across looks.
                                If countMode = 1 Then
                                    For sim = 1 To numSims
                                        ' 'Para cada simulación/ For each simulation
                                        If (simStats(altIndex, lookIndex - currentLook, sim) > .BE.HiBndZ(lookIndex)) Then
                                            effCount = effCount + 1
                                        ElseIf (simStats(altIndex, lookIndex - currentLook, sim) < .BFE.LoBndZ(lookIndex)) Then
                                            futEffCount = futEffCount + 1
                                        End If
                                    Next
                                Else
                                    ' Mode 0 checks BE first. A simulation that crosses BE at this
                                    ' look sets stoppedFlags before the BFE test, so when
                                    ' BFE.Binding is 0 it cannot also count under BFE.
                                    For sim = 1 To numSims
                                        ' 'Para cada simulación/ For each simulation
                                        If (stoppedFlags(sim) = 0) Then
                                            If (simStats(altIndex, lookIndex - currentLook, sim) > .BE.HiBndZ(lookIndex)) Then
                                                effCount = effCount + 1
                                                stoppedFlags(sim) = 1
                                            End If
                                        End If
                                        ' When BFE.Binding is 0, a futility crossing sets the same
                                        ' stoppedFlags flag as efficacy, so that simulation drops out of
                                        ' every later look. Otherwise the crossing is counted but
                                        ' the simulation stays in play and can still cross either
                                        ' bound later.
                                        If (looks(0).BFE.Binding = 0) Then
                                            If (stoppedFlags(sim) = 0) Then
                                                If (simStats(altIndex, lookIndex - currentLook, sim) < .BFE.LoBndZ(lookIndex)) Then
                                                    futEffCount = futEffCount + 1
                                                    stoppedFlags(sim) = 1
                                                End If
                                            End If
                                        Else
                                            ' With BFE.Binding not 0, this test ignores
                                            ' stoppedFlags entirely. A simulation stopped by BE at
                                            ' an earlier look, or one that was already below BFE
                                            ' before, is counted again at every look where it is
                                            ' below the bound.
                                            If (simStats(altIndex, lookIndex - currentLook, sim) < .BFE.LoBndZ(lookIndex)) Then
                                                futEffCount = futEffCount + 1
                                            End If
                                        End If
                                    Next
                                End If
                                ' With Binding not 0, probFutEff is the share of all simulations,
                                ' stopped or not, that are below BFE at this look.
                                probEff(lookIndex) = effCount / numSims
                                probFutEff(lookIndex) = futEffCount / numSims
                            End If
                            row(5) = FormatProbability(lookIndex, currentLook, probEff(lookIndex), probFormat)
                            row(7) = FormatProbability(lookIndex, currentLook, probFutEff(lookIndex), probFormat)
                        Else
                            ' Mirror for any AlternativeHypo other than 2. BE is crossed below
                            ' BE.LoBndZ and BFE above BFE.HiBndZ.
                            row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(lookIndex), boundParam), boundFormat)
                            row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.HiBndZ(lookIndex), boundParam), boundFormat)
                            If lookIndex > currentLook Then
                                effCount = 0
                                Dim futEffCount As Integer = 0
                                If countMode = 1 Then
                                    For sim = 1 To numSims
                                        ' 'Para cada simulación/ For each simulation
                                        If (simStats(altIndex, lookIndex - currentLook, sim) < .BE.LoBndZ(lookIndex)) Then
                                            effCount = effCount + 1
                                        ElseIf (simStats(altIndex, lookIndex - currentLook, sim) > .BFE.HiBndZ(lookIndex)) Then
                                            futEffCount = futEffCount + 1
                                        End If
                                    Next
                                Else
                                    ' Uses the same order and Binding rule as the upper branch,
                                    ' with the comparison directions swapped.
                                    For sim = 1 To numSims
                                        ' 'Para cada simulación/ For each simulation
                                        If (stoppedFlags(sim) = 0) Then
                                            If (simStats(altIndex, lookIndex - currentLook, sim) < .BE.LoBndZ(lookIndex)) Then
                                                effCount = effCount + 1
                                                stoppedFlags(sim) = 1
                                            End If
                                        End If
                                        If (looks(0).BFE.Binding = 0) Then
                                            If (stoppedFlags(sim) = 0) Then
                                                If (simStats(altIndex, lookIndex - currentLook, sim) > .BFE.HiBndZ(lookIndex)) Then
                                                    futEffCount = futEffCount + 1
                                                    stoppedFlags(sim) = 1
                                                End If
                                            End If
                                        Else
                                            ' As in the upper branch, with Binding not 0 the BFE
                                            ' count here ignores stoppedFlags.
                                            If (simStats(altIndex, lookIndex - currentLook, sim) > .BFE.HiBndZ(lookIndex)) Then
                                                futEffCount = futEffCount + 1
                                            End If
                                        End If
                                    Next
                                End If
                                probEff(lookIndex) = effCount / numSims
                                probFutEff(lookIndex) = futEffCount / numSims
                            End If
                            row(5) = FormatProbability(lookIndex, currentLook, probEff(lookIndex), probFormat)
                            row(7) = FormatProbability(lookIndex, currentLook, probFutEff(lookIndex), probFormat)
                        End If
                        ' The futility probability probFutEff enters the expected sizes only when
                        ' BFE.Binding is 0. cumStopProb below takes probEff alone in both cases.
                        If looks(0).BFE.Binding = 0 Then
                            ' With .N1(2) = 50, probEff 0.1 and probFutEff 0.3, this adds 20 to
                            ' expectedN1.
                            expectedN1 = expectedN1 + .N1(lookIndex) * (probEff(lookIndex) + probFutEff(lookIndex))
                            expectedN2 = expectedN2 + .N2(lookIndex) * (probEff(lookIndex) + probFutEff(lookIndex))
                        Else
                            ' With Binding not 0 only BE crossings are weighted, because BFE
                            ' crossings in that mode take no simulation out of the count.
                            expectedN1 = expectedN1 + .N1(lookIndex) * probEff(lookIndex)
                            expectedN2 = expectedN2 + .N2(lookIndex) * probEff(lookIndex)
                        End If
                        ' cumStopProb takes probEff alone, so futility crossings never reduce the
                        ' remaining mass charged at the last look.
                        cumStopProb = cumStopProb + (probEff(lookIndex))
                        If lookIndex = numLooks Then
                            ' finalStopProb takes probEff alone, whatever the Binding value.
                            finalStopProb = probEff(lookIndex)
                            ' Only with Binding not 0 does the remainder 1 - cumStopProb go to the
                            ' final sizes. With Binding 0 nothing is added, so simulations that
                            ' never crossed any bound contribute no size. For example, cumStopProb
                            ' 0.4 and a final N2 of 80 add 48.
                            If looks(0).BFE.Binding <> 0 Then
                                expectedN1 = expectedN1 + looks(currentLook).N1(numLooks) * (1 - cumStopProb)
                                expectedN2 = expectedN2 + looks(currentLook).N2(numLooks) * (1 - cumStopProb)
                            End If
                        End If
                    End With
                ' Designs 5 and 6 use four bounds: BE and BFE on one side, as in design 4, and BH
                ' and BFH on the other. Columns 4 to 11 hold bound and probability pairs for BE,
                ' BFE, BH and BFH in that order.
                Case 5, 6
                    With looks(currentLook)
                        If looks(0).GSDesign = 5 Then
                            ' Design 5 forces AlternativeHypo to 2 after the simulation has
                            ' already run with the entry value. The change persists in looks(0)
                            ' for later passes and for the caller.
                            looks(0).AlternativeHypo = 2
                        End If
                        If looks(0).AlternativeHypo = 2 Then
                            row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(lookIndex), boundParam), boundFormat)
                            row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.LoBndZ(lookIndex), boundParam), boundFormat)
                            row(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.LoBndZ(lookIndex), boundParam), boundFormat)
                            ' With AlternativeHypo 2, BH is read from LoBndZ and BFH from HiBndZ.
                            ' The other branch reads the opposite ends of both.
                            row(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFH.HiBndZ(lookIndex), boundParam), boundFormat)
                            If lookIndex > currentLook Then
                                effCount = 0
                                Dim futEffCount As Integer = 0
                                Dim harmCount As Integer = 0
                                Dim futHarmCount As Integer = 0
                                ' Mode 1 tests two independent pairs, BE-or-BFE and then
                                ' BH-or-BFH. Within a pair the ElseIf allows one count, but one
                                ' simulation can count once in each pair, for example when it is
                                ' above both BE.HiBndZ and BFH.HiBndZ.
                                If countMode = 1 Then
                                    For sim = 1 To numSims
                                        ' 'Para cada simulación/ For each simulation
                                        If (simStats(altIndex, lookIndex - currentLook, sim) > .BE.HiBndZ(lookIndex)) Then
                                            effCount = effCount + 1
                                        ElseIf (simStats(altIndex, lookIndex - currentLook, sim) < .BFE.LoBndZ(lookIndex)) Then
                                            futEffCount = futEffCount + 1
                                        End If
                                        ' The second pair is evaluated whatever the first pair
                                        ' found, so harm counts do not depend on the BE result in
                                        ' this mode.
                                        If (simStats(altIndex, lookIndex - currentLook, sim) < .BH.LoBndZ(lookIndex)) Then
                                            harmCount = harmCount + 1
                                        ElseIf (simStats(altIndex, lookIndex - currentLook, sim) > .BFH.HiBndZ(lookIndex)) Then
                                            futHarmCount = futHarmCount + 1
                                        End If
                                    Next
                                Else
                                    ' Mode 0 uses stoppedFlags alone for all four bounds;
                                    ' harmFlags is not touched in these designs.
                                    For sim = 1 To numSims
                                        ' 'Para cada simulación/ For each simulation
                                        If (stoppedFlags(sim) = 0) Then
                                            If (simStats(altIndex, lookIndex - currentLook, sim) > .BE.HiBndZ(lookIndex)) Then
                                                effCount = effCount + 1
                                                stoppedFlags(sim) = 1
                                            End If
                                        End If
                                        ' BH is tested only if BE did not just stop this
                                        ' simulation, so a value that crosses both at one look
                                        ' counts as BE.
                                        If (stoppedFlags(sim) = 0) Then
                                            If (simStats(altIndex, lookIndex - currentLook, sim) < .BH.LoBndZ(lookIndex)) Then
                                                harmCount = harmCount + 1
                                                stoppedFlags(sim) = 1
                                            End If
                                        End If
                                        ' Order matters here. Efficacy (BE) is tested first, then
                                        ' BH, then futility, and each test is skipped once
                                        ' stoppedFlags(sim) is set. So a simulation that crosses several
                                        ' bounds at the same look counts only under the first of
                                        ' them.
                                        If (stoppedFlags(sim) = 0) Then
                                            ' With both Binding flags 0, a simulation counts for
                                            ' futility only when it is below BFE.LoBndZ and above
                                            ' BFH.HiBndZ at once. It then adds to both futEffCount and
                                            ' futHarmCount and is flagged as stopped.
                                            If (looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0) Then
                                                If (simStats(altIndex, lookIndex - currentLook, sim) < .BFE.LoBndZ(lookIndex) And simStats(altIndex, lookIndex - currentLook, sim) > .BFH.HiBndZ(lookIndex)) Then
                                                    futEffCount = futEffCount + 1
                                                    futHarmCount = futHarmCount + 1
                                                    stoppedFlags(sim) = 1
                                                End If
                                            ElseIf (looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1) Then
                                                ' Binding pair 0/1: the joint test adds to
                                                ' futEffCount and stops the simulation. The
                                                ' following test on BFH.HiBndZ alone is still inside
                                                ' the stoppedFlags check made before that stop, so a
                                                ' jointly stopped simulation also adds to
                                                ' futHarmCount. A simulation above BFH.HiBndZ alone
                                                ' adds to futHarmCount and stays in play.
                                                If (simStats(altIndex, lookIndex - currentLook, sim) < .BFE.LoBndZ(lookIndex) And simStats(altIndex, lookIndex - currentLook, sim) > .BFH.HiBndZ(lookIndex)) Then
                                                    futEffCount = futEffCount + 1
                                                    stoppedFlags(sim) = 1
                                                End If
                                                If (simStats(altIndex, lookIndex - currentLook, sim) > .BFH.HiBndZ(lookIndex)) Then
                                                    futHarmCount = futHarmCount + 1
                                                End If
                                            ElseIf (looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0) Then
                                                ' Pair 1/0 swaps the roles. Any value below
                                                ' BFE.LoBndZ adds to futEffCount without stopping,
                                                ' and only the joint condition adds to futHarmCount
                                                ' and sets stoppedFlags.
                                                If (simStats(altIndex, lookIndex - currentLook, sim) < .BFE.LoBndZ(lookIndex)) Then
                                                    futEffCount = futEffCount + 1
                                                End If
                                                If (simStats(altIndex, lookIndex - currentLook, sim) < .BFE.LoBndZ(lookIndex) And simStats(altIndex, lookIndex - currentLook, sim) > .BFH.HiBndZ(lookIndex)) Then
                                                    futHarmCount = futHarmCount + 1
                                                    stoppedFlags(sim) = 1
                                                End If
                                            Else
                                                ' Any other pair, such as 1/1, counts each futility
                                                ' bound on its own and stops nothing. Unlike design
                                                ' 4, these counts still require stoppedFlags to be
                                                ' 0, so simulations stopped by BE or BH at this or
                                                ' an earlier look are left out.
                                                If (simStats(altIndex, lookIndex - currentLook, sim) < .BFE.LoBndZ(lookIndex)) Then
                                                    futEffCount = futEffCount + 1
                                                End If
                                                If (simStats(altIndex, lookIndex - currentLook, sim) > .BFH.HiBndZ(lookIndex)) Then
                                                    futHarmCount = futHarmCount + 1
                                                End If
                                            End If
                                        End If
                                    Next
                                End If
                                ' In mode 0 only the futility counter that rises together with
                                ' stoppedFlags counts simulations that left play. The other
                                ' counter may include simulations that are still running.
                                probEff(lookIndex) = effCount / numSims
                                probFutEff(lookIndex) = futEffCount / numSims
                                probHarm(lookIndex) = harmCount / numSims
                                probFutHarm(lookIndex) = futHarmCount / numSims
                            End If
                            ' Odd columns 5, 7, 9 and 11 carry probEff, probFutEff, probHarm and
                            ' probFutHarm, each passed through FormatProbability.
                            row(5) = FormatProbability(lookIndex, currentLook, probEff(lookIndex), probFormat)
                            row(7) = FormatProbability(lookIndex, currentLook, probFutEff(lookIndex), probFormat)
                            row(9) = FormatProbability(lookIndex, currentLook, probHarm(lookIndex), probFormat)
                            row(11) = FormatProbability(lookIndex, currentLook, probFutHarm(lookIndex), probFormat)
                        Else
                            ' Mirror for any AlternativeHypo other than 2. BE is crossed below
                            ' BE.LoBndZ, BFE above BFE.HiBndZ, BH above BH.HiBndZ and BFH below
                            ' BFH.LoBndZ.
                            row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(lookIndex), boundParam), boundFormat)
                            row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.HiBndZ(lookIndex), boundParam), boundFormat)
                            row(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.HiBndZ(lookIndex), boundParam), boundFormat)
                            row(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFH.LoBndZ(lookIndex), boundParam), boundFormat)
                            If lookIndex > currentLook Then
                                effCount = 0
                                Dim futEffCount As Integer = 0
                                Dim harmCount As Integer = 0
                                Dim futHarmCount As Integer = 0
                                ' Uses the same two independent pairs as the upper branch, with
                                ' the comparison directions swapped.
                                If countMode = 1 Then
                                    For sim = 1 To numSims
                                        ' 'Para cada simulación/ For each simulation
                                        If (simStats(altIndex, lookIndex - currentLook, sim) < .BE.LoBndZ(lookIndex)) Then
                                            effCount = effCount + 1
                                        ElseIf (simStats(altIndex, lookIndex - currentLook, sim) > .BFE.HiBndZ(lookIndex)) Then
                                            futEffCount = futEffCount + 1
                                        End If
                                        If (simStats(altIndex, lookIndex - currentLook, sim) > .BH.HiBndZ(lookIndex)) Then
                                            harmCount = harmCount + 1
                                        ElseIf (simStats(altIndex, lookIndex - currentLook, sim) < .BFH.LoBndZ(lookIndex)) Then
                                            futHarmCount = futHarmCount + 1
                                        End If
                                    Next
                                Else
                                    ' Uses the same order as the upper branch, BE, then BH, then
                                    ' the futility tests, each skipped once stoppedFlags is set.
                                    For sim = 1 To numSims
                                        ' 'Para cada simulación/ For each simulation
                                        If (stoppedFlags(sim) = 0) Then
                                            If (simStats(altIndex, lookIndex - currentLook, sim) < .BE.LoBndZ(lookIndex)) Then
                                                effCount = effCount + 1
                                                stoppedFlags(sim) = 1
                                            End If
                                        End If
                                        If (stoppedFlags(sim) = 0) Then
                                            If (simStats(altIndex, lookIndex - currentLook, sim) > .BH.HiBndZ(lookIndex)) Then
                                                harmCount = harmCount + 1
                                                stoppedFlags(sim) = 1
                                            End If
                                        End If
                                        If (stoppedFlags(sim) = 0) Then
                                            ' Pair 0/0 in the mirrored directions: a futility stop
                                            ' needs a value above BFE.HiBndZ and below BFH.LoBndZ
                                            ' at once, and it adds to both futility counters.
                                            If (looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0) Then
                                                If (simStats(altIndex, lookIndex - currentLook, sim) > .BFE.HiBndZ(lookIndex) And simStats(altIndex, lookIndex - currentLook, sim) < .BFH.LoBndZ(lookIndex)) Then
                                                    futEffCount = futEffCount + 1
                                                    futHarmCount = futHarmCount + 1
                                                    stoppedFlags(sim) = 1
                                                End If
                                            ElseIf (looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1) Then
                                                ' Pair 0/1 follows the upper branch. The joint test
                                                ' stops the simulation and adds to futEffCount, and
                                                ' the single test on BFH.LoBndZ adds to futHarmCount
                                                ' without stopping.
                                                If (simStats(altIndex, lookIndex - currentLook, sim) > .BFE.HiBndZ(lookIndex) And simStats(altIndex, lookIndex - currentLook, sim) < .BFH.LoBndZ(lookIndex)) Then
                                                    futEffCount = futEffCount + 1
                                                    stoppedFlags(sim) = 1
                                                End If
                                                If (simStats(altIndex, lookIndex - currentLook, sim) < .BFH.LoBndZ(lookIndex)) Then
                                                    futHarmCount = futHarmCount + 1
                                                End If
                                            ElseIf (looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0) Then
                                                ' Pair 1/0: a value above BFE.HiBndZ alone adds to
                                                ' futEffCount without stopping, and only the joint
                                                ' test adds to futHarmCount and stops.
                                                If (simStats(altIndex, lookIndex - currentLook, sim) > .BFE.HiBndZ(lookIndex)) Then
                                                    futEffCount = futEffCount + 1
                                                End If
                                                If (simStats(altIndex, lookIndex - currentLook, sim) > .BFE.HiBndZ(lookIndex) And simStats(altIndex, lookIndex - currentLook, sim) < .BFH.LoBndZ(lookIndex)) Then
                                                    futHarmCount = futHarmCount + 1
                                                    stoppedFlags(sim) = 1
                                                End If
                                            Else
                                                ' The remaining pairs count each futility bound on
                                                ' its own among simulations not yet stopped, and
                                                ' stop none of them.
                                                If (simStats(altIndex, lookIndex - currentLook, sim) > .BFE.HiBndZ(lookIndex)) Then
                                                    futEffCount = futEffCount + 1
                                                End If
                                                If (simStats(altIndex, lookIndex - currentLook, sim) < .BFH.LoBndZ(lookIndex)) Then
                                                    futHarmCount = futHarmCount + 1
                                                End If
                                            End If
                                        End If
                                    Next
                                End If
                                probEff(lookIndex) = effCount / numSims
                                probFutEff(lookIndex) = futEffCount / numSims
                                probHarm(lookIndex) = harmCount / numSims
                                probFutHarm(lookIndex) = futHarmCount / numSims
                            End If
                            row(5) = FormatProbability(lookIndex, currentLook, probEff(lookIndex), probFormat)
                            row(7) = FormatProbability(lookIndex, currentLook, probFutEff(lookIndex), probFormat)
                            row(9) = FormatProbability(lookIndex, currentLook, probHarm(lookIndex), probFormat)
                            row(11) = FormatProbability(lookIndex, currentLook, probFutHarm(lookIndex), probFormat)
                        End If
                        ' Which probabilities enter the expected sizes depends on the Binding
                        ' pair. Pairs 0/0 and 0/1 add probEff, probFutEff and probHarm. Pair 1/0 adds probEff, probFutHarm and
                        ' probHarm. Any other pair adds probEff and probHarm only.
                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                            ' In mode 0, the futility term added in each of the first three pairs
                            ' is the counter that rises only together with stoppedFlags:
                            ' probFutEff for 0/0 and 0/1, probFutHarm for 1/0. Under 0/0 both
                            ' counters rise together, so adding one avoids counting a joint stop
                            ' twice. Example: .N1(4) = 100 with probEff 0.05, probFutEff 0.2 and
                            ' probHarm 0.01 adds 26.
                            expectedN1 = expectedN1 + .N1(lookIndex) * probEff(lookIndex)
                            expectedN2 = expectedN2 + .N2(lookIndex) * probEff(lookIndex)
                            expectedN1 = expectedN1 + .N1(lookIndex) * probFutEff(lookIndex)
                            expectedN2 = expectedN2 + .N2(lookIndex) * probFutEff(lookIndex)
                            expectedN1 = expectedN1 + .N1(lookIndex) * probHarm(lookIndex)
                            expectedN2 = expectedN2 + .N2(lookIndex) * probHarm(lookIndex)
                        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                            expectedN1 = expectedN1 + .N1(lookIndex) * probEff(lookIndex)
                            expectedN2 = expectedN2 + .N2(lookIndex) * probEff(lookIndex)
                            expectedN1 = expectedN1 + .N1(lookIndex) * probFutEff(lookIndex)
                            expectedN2 = expectedN2 + .N2(lookIndex) * probFutEff(lookIndex)
                            expectedN1 = expectedN1 + .N1(lookIndex) * probHarm(lookIndex)
                            expectedN2 = expectedN2 + .N2(lookIndex) * probHarm(lookIndex)
                        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                            expectedN1 = expectedN1 + .N1(lookIndex) * probEff(lookIndex)
                            expectedN2 = expectedN2 + .N2(lookIndex) * probEff(lookIndex)
                            expectedN1 = expectedN1 + .N1(lookIndex) * probFutHarm(lookIndex)
                            expectedN2 = expectedN2 + .N2(lookIndex) * probFutHarm(lookIndex)
                            expectedN1 = expectedN1 + .N1(lookIndex) * probHarm(lookIndex)
                            expectedN2 = expectedN2 + .N2(lookIndex) * probHarm(lookIndex)
                        Else
                            ' For pair 1/1 or any other pair, no futility crossing stops a
                            ' simulation, so only BE and BH crossings weight the sizes.
                            expectedN1 = expectedN1 + .N1(lookIndex) * probEff(lookIndex)
                            expectedN2 = expectedN2 + .N2(lookIndex) * probEff(lookIndex)
                            expectedN1 = expectedN1 + .N1(lookIndex) * probHarm(lookIndex)
                            expectedN2 = expectedN2 + .N2(lookIndex) * probHarm(lookIndex)
                        End If
                        ' cumStopProb and finalStopProb take only probEff and probHarm. The futility terms
                        ' probFutEff and probFutHarm never enter them.
                        cumStopProb = cumStopProb + (probEff(lookIndex) + probHarm(lookIndex))
                        ' At the last look, finalStopProb is probEff plus probHarm. The remainder
                        ' step that follows depends on the Binding pair.
                        If lookIndex = numLooks Then
                            finalStopProb = probEff(lookIndex) + probHarm(lookIndex)
                            ' Pairs 0/0, 0/1 and 1/0 add no remainder for simulations that never
                            ' stopped. Their sizes come only from the per-look terms above.
                            If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                '"Aquí no pongo nada ya que no hay que incluir información en la matriz de masa no son no nulos"
                            ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                ' Exit Select leaves only the Select Case. The row is still copied
                                ' into reportTable after End Select.
                                Exit Select
                            ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                Exit Select
                            Else
                                ' The remaining pairs charge the never-stopped share at the final
                                ' sizes. With cumStopProb 0.35 and a final N1 of 120, this adds
                                ' 78.
                                expectedN1 = expectedN1 + looks(currentLook).N1(numLooks) * (1 - cumStopProb)
                                expectedN2 = expectedN2 + looks(currentLook).N2(numLooks) * (1 - cumStopProb)
                            End If
                        End If
                    End With
                ' Design 7 counts and sums exactly as design 4: BE and BFE with the same Binding
                ' rule, shown in columns 4 to 7.
                Case 7
                    With looks(currentLook)
                        If looks(0).AlternativeHypo = 2 Then
                            row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(lookIndex), boundParam), boundFormat)
                            row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.LoBndZ(lookIndex), boundParam), boundFormat)
                            If lookIndex > currentLook Then
                                effCount = 0
                                Dim futEffCount As Integer = 0
                                ' In mode 1, BE is tested first, and BFE is counted only if BE was
                                ' not crossed at this look.
                                If countMode = 1 Then
                                    For sim = 1 To numSims
                                        ' 'Para cada simulación/ For each simulation
                                        If (simStats(altIndex, lookIndex - currentLook, sim) > .BE.HiBndZ(lookIndex)) Then
                                            effCount = effCount + 1
                                        ElseIf (simStats(altIndex, lookIndex - currentLook, sim) < .BFE.LoBndZ(lookIndex)) Then
                                            futEffCount = futEffCount + 1
                                        End If
                                    Next
                                Else
                                    ' In mode 0, a BE crossing sets stoppedFlags first. BFE then
                                    ' stops simulations only when BFE.Binding is 0.
                                    For sim = 1 To numSims
                                        ' 'Para cada simulación/ For each simulation
                                        If (stoppedFlags(sim) = 0) Then
                                            If (simStats(altIndex, lookIndex - currentLook, sim) > .BE.HiBndZ(lookIndex)) Then
                                                effCount = effCount + 1
                                                stoppedFlags(sim) = 1
                                            End If
                                        End If
                                        If (looks(0).BFE.Binding = 0) Then
                                            If (stoppedFlags(sim) = 0) Then
                                                If (simStats(altIndex, lookIndex - currentLook, sim) < .BFE.LoBndZ(lookIndex)) Then
                                                    futEffCount = futEffCount + 1
                                                    stoppedFlags(sim) = 1
                                                End If
                                            End If
                                        Else
                                            ' With Binding not 0, every simulation below
                                            ' BFE.LoBndZ is counted at every such look, whether or
                                            ' not it was stopped earlier.
                                            If (simStats(altIndex, lookIndex - currentLook, sim) < .BFE.LoBndZ(lookIndex)) Then
                                                futEffCount = futEffCount + 1
                                            End If
                                        End If
                                    Next
                                End If
                                probEff(lookIndex) = effCount / numSims
                                probFutEff(lookIndex) = futEffCount / numSims
                            End If
                            row(5) = FormatProbability(lookIndex, currentLook, probEff(lookIndex), probFormat)
                            row(7) = FormatProbability(lookIndex, currentLook, probFutEff(lookIndex), probFormat)
                        Else
                            ' Mirror for any AlternativeHypo other than 2. BE is crossed below
                            ' BE.LoBndZ and BFE above BFE.HiBndZ.
                            row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(lookIndex), boundParam), boundFormat)
                            row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.HiBndZ(lookIndex), boundParam), boundFormat)
                            If lookIndex > currentLook Then
                                effCount = 0
                                Dim futEffCount As Integer = 0
                                If countMode = 1 Then
                                    For sim = 1 To numSims
                                        ' 'Para cada simulación/ For each simulation
                                        If (simStats(altIndex, lookIndex - currentLook, sim) < .BE.LoBndZ(lookIndex)) Then
                                            effCount = effCount + 1
                                        ElseIf (simStats(altIndex, lookIndex - currentLook, sim) > .BFE.HiBndZ(lookIndex)) Then
                                            futEffCount = futEffCount + 1
                                        End If
                                    Next
                                Else
                                    ' Uses the same first-crossing order as the upper branch, with
                                    ' the comparison directions swapped.
                                    For sim = 1 To numSims
                                        ' 'Para cada simulación/ For each simulation
                                        If (stoppedFlags(sim) = 0) Then
                                            If (simStats(altIndex, lookIndex - currentLook, sim) < .BE.LoBndZ(lookIndex)) Then
                                                effCount = effCount + 1
                                                stoppedFlags(sim) = 1
                                            End If
                                        End If
                                        If (looks(0).BFE.Binding = 0) Then
                                            If (stoppedFlags(sim) = 0) Then
                                                If (simStats(altIndex, lookIndex - currentLook, sim) > .BFE.HiBndZ(lookIndex)) Then
                                                    futEffCount = futEffCount + 1
                                                    stoppedFlags(sim) = 1
                                                End If
                                            End If
                                        Else
                                            ' As in the upper branch, with Binding not 0
                                            ' stoppedFlags is ignored for the BFE count.
                                            If (simStats(altIndex, lookIndex - currentLook, sim) > .BFE.HiBndZ(lookIndex)) Then
                                                futEffCount = futEffCount + 1
                                            End If
                                        End If
                                    Next
                                End If
                                probEff(lookIndex) = effCount / numSims
                                probFutEff(lookIndex) = futEffCount / numSims
                            End If
                            row(5) = FormatProbability(lookIndex, currentLook, probEff(lookIndex), probFormat)
                            row(7) = FormatProbability(lookIndex, currentLook, probFutEff(lookIndex), probFormat)
                        End If
                        ' probFutEff enters the expected sizes only when BFE.Binding is 0. cumStopProb
                        ' below takes probEff alone either way.
                        If looks(0).BFE.Binding = 0 Then
                            ' With .N2(3) = 70, probEff 0.2 and probFutEff 0.1, this adds 21 to
                            ' expectedN2.
                            expectedN1 = expectedN1 + .N1(lookIndex) * (probEff(lookIndex) + probFutEff(lookIndex))
                            expectedN2 = expectedN2 + .N2(lookIndex) * (probEff(lookIndex) + probFutEff(lookIndex))
                        Else
                            expectedN1 = expectedN1 + .N1(lookIndex) * (probEff(lookIndex))
                            expectedN2 = expectedN2 + .N2(lookIndex) * (probEff(lookIndex))
                        End If
                        cumStopProb = cumStopProb + (probEff(lookIndex))
                        If lookIndex = numLooks Then
                            finalStopProb = probEff(lookIndex)
                            ' As in design 4, the remainder is added only when BFE.Binding is not
                            ' 0. With cumStopProb 0.2 and a final N1 of 90, this adds 72.
                            If looks(0).BFE.Binding <> 0 Then
                                expectedN1 = expectedN1 + looks(currentLook).N1(numLooks) * (1 - cumStopProb)
                                expectedN2 = expectedN2 + looks(currentLook).N2(numLooks) * (1 - cumStopProb)
                            End If
                        End If
                    End With
                ' Designs 8 and 9 repeat the four-bound logic of designs 5 and 6, including the
                ' Binding-pair rules for counting, size sums and the final remainder.
                Case 8, 9
                    With looks(currentLook)
                        If looks(0).GSDesign = 8 Then
                            ' This is the same ByRef write as in designs 2 and 5. Later passes and
                            ' the caller see AlternativeHypo 2, while the draws above already used
                            ' the entry value.
                            looks(0).AlternativeHypo = 2
                        End If
                        If looks(0).AlternativeHypo = 2 Then
                            row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(lookIndex), boundParam), boundFormat)
                            row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.LoBndZ(lookIndex), boundParam), boundFormat)
                            row(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.LoBndZ(lookIndex), boundParam), boundFormat)
                            row(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFH.HiBndZ(lookIndex), boundParam), boundFormat)
                            If lookIndex > currentLook Then
                                effCount = 0
                                Dim futEffCount As Integer = 0
                                Dim harmCount As Integer = 0
                                Dim futHarmCount As Integer = 0
                                ' In mode 1, BE-or-BFE and BH-or-BFH are separate pairs, so one
                                ' simulation can count once in each pair at the same look.
                                If countMode = 1 Then
                                    For sim = 1 To numSims
                                        ' 'Para cada simulación/ For each simulation
                                        If (simStats(altIndex, lookIndex - currentLook, sim) > .BE.HiBndZ(lookIndex)) Then
                                            effCount = effCount + 1
                                        ElseIf (simStats(altIndex, lookIndex - currentLook, sim) < .BFE.LoBndZ(lookIndex)) Then
                                            futEffCount = futEffCount + 1
                                        End If
                                        If (simStats(altIndex, lookIndex - currentLook, sim) < .BH.LoBndZ(lookIndex)) Then
                                            harmCount = harmCount + 1
                                        ElseIf (simStats(altIndex, lookIndex - currentLook, sim) > .BFH.HiBndZ(lookIndex)) Then
                                            futHarmCount = futHarmCount + 1
                                        End If
                                    Next
                                Else
                                    ' In mode 0, one stoppedFlags entry covers all four bounds,
                                    ' and harmFlags stays unused.
                                    For sim = 1 To numSims
                                        ' 'Para cada simulación/ For each simulation
                                        If (stoppedFlags(sim) = 0) Then
                                            If (simStats(altIndex, lookIndex - currentLook, sim) > .BE.HiBndZ(lookIndex)) Then
                                                effCount = effCount + 1
                                                stoppedFlags(sim) = 1
                                            End If
                                        End If
                                        If (stoppedFlags(sim) = 0) Then
                                            If (simStats(altIndex, lookIndex - currentLook, sim) < .BH.LoBndZ(lookIndex)) Then
                                                harmCount = harmCount + 1
                                                stoppedFlags(sim) = 1
                                            End If
                                        End If
                                        ' Order matters here. BE is tested first, then BH, then
                                        ' futility, and each test is skipped once stoppedFlags(sim) is set.
                                        ' So a simulation crossing several bounds at one look
                                        ' counts only under the first.
                                        If (stoppedFlags(sim) = 0) Then
                                            ' Pair 0/0 requires a value below BFE.LoBndZ and above
                                            ' BFH.HiBndZ together. When both hold, both futility
                                            ' counters rise and the simulation stops.
                                            If (looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0) Then
                                                If (simStats(altIndex, lookIndex - currentLook, sim) < .BFE.LoBndZ(lookIndex) And simStats(altIndex, lookIndex - currentLook, sim) > .BFH.HiBndZ(lookIndex)) Then
                                                    futEffCount = futEffCount + 1
                                                    futHarmCount = futHarmCount + 1
                                                    stoppedFlags(sim) = 1
                                                End If
                                            ElseIf (looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1) Then
                                                ' Pair 0/1: only the joint test stops the
                                                ' simulation. The single BFH test that follows also
                                                ' adds to futHarmCount for a simulation the joint
                                                ' test just stopped.
                                                If (simStats(altIndex, lookIndex - currentLook, sim) < .BFE.LoBndZ(lookIndex) And simStats(altIndex, lookIndex - currentLook, sim) > .BFH.HiBndZ(lookIndex)) Then
                                                    futEffCount = futEffCount + 1
                                                    stoppedFlags(sim) = 1
                                                End If
                                                If (simStats(altIndex, lookIndex - currentLook, sim) > .BFH.HiBndZ(lookIndex)) Then
                                                    futHarmCount = futHarmCount + 1
                                                End If
                                            ElseIf (looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0) Then
                                                ' Pair 1/0: any value below BFE.LoBndZ adds to
                                                ' futEffCount without stopping, and the joint test
                                                ' adds to futHarmCount and stops.
                                                If (simStats(altIndex, lookIndex - currentLook, sim) < .BFE.LoBndZ(lookIndex)) Then
                                                    futEffCount = futEffCount + 1
                                                End If
                                                If (simStats(altIndex, lookIndex - currentLook, sim) < .BFE.LoBndZ(lookIndex) And simStats(altIndex, lookIndex - currentLook, sim) > .BFH.HiBndZ(lookIndex)) Then
                                                    futHarmCount = futHarmCount + 1
                                                    stoppedFlags(sim) = 1
                                                End If
                                            Else
                                                ' The remaining pairs count each futility bound
                                                ' independently among simulations still in play,
                                                ' without stopping any.
                                                If (simStats(altIndex, lookIndex - currentLook, sim) < .BFE.LoBndZ(lookIndex)) Then
                                                    futEffCount = futEffCount + 1
                                                End If
                                                If (simStats(altIndex, lookIndex - currentLook, sim) > .BFH.HiBndZ(lookIndex)) Then
                                                    futHarmCount = futHarmCount + 1
                                                End If
                                            End If
                                        End If
                                    Next
                                End If
                                ' Fractions are stored only for looks after currentLook. Earlier
                                ' looks keep the zeros left by ReDim.
                                probEff(lookIndex) = effCount / numSims
                                probFutEff(lookIndex) = futEffCount / numSims
                                probHarm(lookIndex) = harmCount / numSims
                                probFutHarm(lookIndex) = futHarmCount / numSims
                            End If
                            row(5) = FormatProbability(lookIndex, currentLook, probEff(lookIndex), probFormat)
                            row(7) = FormatProbability(lookIndex, currentLook, probFutEff(lookIndex), probFormat)
                            row(9) = FormatProbability(lookIndex, currentLook, probHarm(lookIndex), probFormat)
                            row(11) = FormatProbability(lookIndex, currentLook, probFutHarm(lookIndex), probFormat)
                        Else
                            ' Mirror for any AlternativeHypo other than 2, with every comparison
                            ' direction reversed against the upper branch.
                            row(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(lookIndex), boundParam), boundFormat)
                            row(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.HiBndZ(lookIndex), boundParam), boundFormat)
                            row(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.HiBndZ(lookIndex), boundParam), boundFormat)
                            row(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFH.LoBndZ(lookIndex), boundParam), boundFormat)
                            If lookIndex > currentLook Then
                                effCount = 0
                                Dim futEffCount As Integer = 0
                                Dim harmCount As Integer = 0
                                Dim futHarmCount As Integer = 0
                                ' Uses the same two independent pairs as the upper branch, with
                                ' the comparison directions swapped.
                                If countMode = 1 Then
                                    For sim = 1 To numSims
                                        ' 'Para cada simulación/ For each simulation
                                        If (simStats(altIndex, lookIndex - currentLook, sim) < .BE.LoBndZ(lookIndex)) Then
                                            effCount = effCount + 1
                                        ElseIf (simStats(altIndex, lookIndex - currentLook, sim) > .BFE.HiBndZ(lookIndex)) Then
                                            futEffCount = futEffCount + 1
                                        End If
                                        If (simStats(altIndex, lookIndex - currentLook, sim) > .BH.HiBndZ(lookIndex)) Then
                                            harmCount = harmCount + 1
                                        ElseIf (simStats(altIndex, lookIndex - currentLook, sim) < .BFH.LoBndZ(lookIndex)) Then
                                            futHarmCount = futHarmCount + 1
                                        End If
                                    Next
                                Else
                                    ' Uses the same BE, then BH, then futility order, each test
                                    ' skipped once stoppedFlags is set.
                                    For sim = 1 To numSims
                                        ' 'Para cada simulación/ For each simulation
                                        If (stoppedFlags(sim) = 0) Then
                                            If (simStats(altIndex, lookIndex - currentLook, sim) < .BE.LoBndZ(lookIndex)) Then
                                                effCount = effCount + 1
                                                stoppedFlags(sim) = 1
                                            End If
                                        End If
                                        If (stoppedFlags(sim) = 0) Then
                                            If (simStats(altIndex, lookIndex - currentLook, sim) > .BH.HiBndZ(lookIndex)) Then
                                                harmCount = harmCount + 1
                                                stoppedFlags(sim) = 1
                                            End If
                                        End If
                                        If (stoppedFlags(sim) = 0) Then
                                            ' Pair 0/0: a futility stop needs a value above
                                            ' BFE.HiBndZ and below BFH.LoBndZ at once, and it adds
                                            ' to both counters.
                                            If (looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0) Then
                                                If (simStats(altIndex, lookIndex - currentLook, sim) > .BFE.HiBndZ(lookIndex) And simStats(altIndex, lookIndex - currentLook, sim) < .BFH.LoBndZ(lookIndex)) Then
                                                    futEffCount = futEffCount + 1
                                                    futHarmCount = futHarmCount + 1
                                                    stoppedFlags(sim) = 1
                                                End If
                                            ElseIf (looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1) Then
                                                ' Pair 0/1: the joint test stops the simulation and
                                                ' adds to futEffCount. The single test on BFH.LoBndZ
                                                ' adds to futHarmCount without stopping, including
                                                ' for a simulation just stopped.
                                                If (simStats(altIndex, lookIndex - currentLook, sim) > .BFE.HiBndZ(lookIndex) And simStats(altIndex, lookIndex - currentLook, sim) < .BFH.LoBndZ(lookIndex)) Then
                                                    futEffCount = futEffCount + 1
                                                    stoppedFlags(sim) = 1
                                                End If
                                                If (simStats(altIndex, lookIndex - currentLook, sim) < .BFH.LoBndZ(lookIndex)) Then
                                                    futHarmCount = futHarmCount + 1
                                                End If
                                            ElseIf (looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0) Then
                                                ' Pair 1/0: a value above BFE.HiBndZ adds to
                                                ' futEffCount without stopping, and only the joint
                                                ' test adds to futHarmCount and stops.
                                                If (simStats(altIndex, lookIndex - currentLook, sim) > .BFE.HiBndZ(lookIndex)) Then
                                                    futEffCount = futEffCount + 1
                                                End If
                                                If (simStats(altIndex, lookIndex - currentLook, sim) > .BFE.HiBndZ(lookIndex) And simStats(altIndex, lookIndex - currentLook, sim) < .BFH.LoBndZ(lookIndex)) Then
                                                    futHarmCount = futHarmCount + 1
                                                    stoppedFlags(sim) = 1
                                                End If
                                            Else
                                                ' The remaining pairs count each futility bound on
                                                ' its own among simulations not yet stopped.
                                                If (simStats(altIndex, lookIndex - currentLook, sim) > .BFE.HiBndZ(lookIndex)) Then
                                                    futEffCount = futEffCount + 1
                                                End If
                                                If (simStats(altIndex, lookIndex - currentLook, sim) < .BFH.LoBndZ(lookIndex)) Then
                                                    futHarmCount = futHarmCount + 1
                                                End If
                                            End If
                                        End If
                                    Next
                                End If
                                probEff(lookIndex) = effCount / numSims
                                probFutEff(lookIndex) = futEffCount / numSims
                                probHarm(lookIndex) = harmCount / numSims
                                probFutHarm(lookIndex) = futHarmCount / numSims
                            End If
                            row(5) = FormatProbability(lookIndex, currentLook, probEff(lookIndex), probFormat)
                            row(7) = FormatProbability(lookIndex, currentLook, probFutEff(lookIndex), probFormat)
                            row(9) = FormatProbability(lookIndex, currentLook, probHarm(lookIndex), probFormat)
                            row(11) = FormatProbability(lookIndex, currentLook, probFutHarm(lookIndex), probFormat)
                        End If
                        ' Same rule as designs 5 and 6. Pairs 0/0 and 0/1 add probEff, probFutEff and probHarm; pair
                        ' 1/0 adds probEff, probFutHarm and probHarm; any other pair adds probEff and probHarm.
                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                            ' As in designs 5 and 6, pair 0/0 adds probFutEff but not probFutHarm.
                            ' In mode 0 both hold the same joint stops, so one term is enough.
                            expectedN1 = expectedN1 + .N1(lookIndex) * probEff(lookIndex)
                            expectedN2 = expectedN2 + .N2(lookIndex) * probEff(lookIndex)
                            expectedN1 = expectedN1 + .N1(lookIndex) * probFutEff(lookIndex)
                            expectedN2 = expectedN2 + .N2(lookIndex) * probFutEff(lookIndex)
                            expectedN1 = expectedN1 + .N1(lookIndex) * probHarm(lookIndex)
                            expectedN2 = expectedN2 + .N2(lookIndex) * probHarm(lookIndex)
                        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                            expectedN1 = expectedN1 + .N1(lookIndex) * probEff(lookIndex)
                            expectedN2 = expectedN2 + .N2(lookIndex) * probEff(lookIndex)
                            expectedN1 = expectedN1 + .N1(lookIndex) * probFutEff(lookIndex)
                            expectedN2 = expectedN2 + .N2(lookIndex) * probFutEff(lookIndex)
                            expectedN1 = expectedN1 + .N1(lookIndex) * probHarm(lookIndex)
                            expectedN2 = expectedN2 + .N2(lookIndex) * probHarm(lookIndex)
                        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                            expectedN1 = expectedN1 + .N1(lookIndex) * probEff(lookIndex)
                            expectedN2 = expectedN2 + .N2(lookIndex) * probEff(lookIndex)
                            expectedN1 = expectedN1 + .N1(lookIndex) * probFutHarm(lookIndex)
                            expectedN2 = expectedN2 + .N2(lookIndex) * probFutHarm(lookIndex)
                            expectedN1 = expectedN1 + .N1(lookIndex) * probHarm(lookIndex)
                            expectedN2 = expectedN2 + .N2(lookIndex) * probHarm(lookIndex)
                        Else
                            ' For pair 1/1 or any other pair, only BE and BH crossings weight the
                            ' sizes, because no futility crossing stops a simulation.
                            expectedN1 = expectedN1 + .N1(lookIndex) * probEff(lookIndex)
                            expectedN2 = expectedN2 + .N2(lookIndex) * probEff(lookIndex)
                            expectedN1 = expectedN1 + .N1(lookIndex) * probHarm(lookIndex)
                            expectedN2 = expectedN2 + .N2(lookIndex) * probHarm(lookIndex)
                        End If
                        ' Only probEff and probHarm count toward cumStopProb and finalStopProb; probFutEff and probFutHarm
                        ' do not.
                        cumStopProb = cumStopProb + (probEff(lookIndex) + probHarm(lookIndex))
                        ' At the last look, finalStopProb is probEff plus probHarm.
                        If lookIndex = numLooks Then
                            finalStopProb = probEff(lookIndex) + probHarm(lookIndex)
                            ' Each Exit Select here skips only the remainder step. The copy into
                            ' reportTable below still runs.
                            If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                Exit Select
                            ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                '"Aquí no hay que hacer nada porque no hay que poner información en la matriz +"
                                Exit Select
                            ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                '"Aquí no hay que hacer nada porque no hay que poner información en la matriz +"
                                Exit Select
                            Else
                                ' Only pairs outside 0/0, 0/1 and 1/0 reach this line. With
                                ' cumStopProb 0.5 and a final N2 of 60, this adds 30.
                                expectedN1 = expectedN1 + looks(currentLook).N1(numLooks) * (1 - cumStopProb)
                                expectedN2 = expectedN2 + looks(currentLook).N2(numLooks) * (1 - cumStopProb)
                            End If
                        End If
                    End With
            End Select
            ' Copies row into reportTable by position, so reportTable's column layout for this
            ' look is exactly the row layout built above.
            For col = 0 To 20
                reportTable(lookIndex, col) = row(col)
            Next col
        Next lookIndex
    End Sub
End Module
