Partial Module GroupSequentialReport3
    ''' <summary>
    ''' Simulates numSims realizations of the test statistic at every look after currentLook. It
    ''' counts how often each boundary of the design chosen by looks(0).GSDesign is crossed, and
    ''' writes one report row per look into table. cumStopProb and finalStopProb are overwritten
    ''' here. expectedN1 and expectedN2 are only added to, so the caller supplies their starting
    ''' value. With countMode 1 every crossing at every look is counted. With countMode 0 a
    ''' realization is counted only until a flag marks it as stopped.
    ''' </summary>
    Private Sub ComputeBoundaryProbabilities(ByRef hypothesisFlag As Integer, ByRef currentLook As Integer, ByRef numLooks As Integer, ByRef looks() As DesignModel.LookType, ByRef reserved As Integer, ByRef cumStopProb As Double, ByRef finalStopProb As Double, ByRef expectedN1 As Double, ByRef expectedN2 As Double, ByRef numSims As Integer, ByRef panel As Pass2023.PanelFrm, ByRef meanType As DesignModel.GSMeanType, ByRef countMode As Integer, ByRef boundDigits As Double, ByRef probFormat As String, ByRef boundFormat As String, ByRef zFormat As String, ByRef nFormat As String, ByRef table(,) As Object, ByRef rulers() As PanelObjects.RulerType, ByRef heSettings As PanelObjects.HeType)
        ' ClinDelay and ClinDisc are per-realization stop flags indexed 1 to numSims. They stay
        ' unallocated unless countMode is 0. ClinDelay is read by every design, while ClinDisc is
        ' read only for the BH bound of designs 2 and 3.
        Dim ClinDelay() As Integer, ClinDisc() As Integer

        ' Fr1 and Fr2 are reassigned for each future look inside every realization, so they hold
        ' rounded counts for one look at a time. NF1 and NF2 stay fixed for the whole call and set
        ' the length of the draw arrays.
        Dim Fr1 As Integer, Fr2 As Integer, NF1 As Integer, NF2 As Integer

        ' Rounded final-look counts, used to size the per-realization sample arrays.
        NF1 = MathHelper.RoundToInteger(looks(currentLook).N1(numLooks))
        ' Both final counts come from the N arrays of looks(currentLook). The sample sizes planned
        ' as of the current look, not those stored with looks(0), decide how many draws each
        ' realization makes.
        NF2 = MathHelper.RoundToInteger(looks(currentLook).N2(numLooks))

        Dim IntInterval As Object
        ' Statistic carries one look's value from ComputeTestStatistic into Survival. CDbl
        ' converts whatever that call returns, so every stored value is a Double.
        Dim Statistic As Double

        ' The first index is the NumDels slot. Only slot 1 is ever written or read, so
        ' looks(0).NumDels must be at least 1. The second index is the offset of a future look
        ' from currentLook, where 1 means the next look. The third index is the realization.
        ' For example, numLooks 5, currentLook 2 and numSims 10000 give offsets 1 to 3 for
        ' looks 3 to 5. Index 0 of every dimension stays unused.
        Dim Survival(looks(0).NumDels, numLooks - currentLook, numSims) As Double

        ' i3 picks two things: the Del entry of looks(0) whose M1 and M2 parameters drive the
        ' draws, and the first-dimension slot of Survival that receives the statistics.
        Dim i3 As Integer

        ' Fixed at 1. Havefewer below must hold the same value, or the reads land on slots
        ' that were never filled and hold 0.
        i3 = 1

        ' Each pass is one realization. It draws fresh samples for both groups and then fills
        ' column rr of Survival for every remaining look. Survival has (NumDels + 1) × (numLooks −
        ' currentLook + 1) × (numSims + 1) elements. For example, NumDels 1, three remaining looks
        ' and numSims 10000 give 2 × 4 × 10001 = 80008 Doubles.
        For rr = 1 To numSims

            ' Progress text appears only on every 1000th realization, so runs under 1000 print
            ' nothing.
            If rr Mod 1000 = 0 Then
                ' Each message is appended to the notes box and does not replace the last one. A
                ' run with numSims 5000 adds five messages, at realizations 1000, 2000, 3000, 4000
                ' and 5000.
                RtfFormatting.AppendText(panel.RichTextBox_Notes, "Background: processing " & rr.ToString & " out of up to " & numSims.ToString & " survival realizations simulated in this run to determine futility bounds or total sample size based on predicted event counts at interim analyses. Interruptions may not be possible during this part of design generation. See Help Files.  ")
            End If

            ' These arrays are new for each realization and sized to the final look's rounded
            ' counts NF1 and NF2. Index 0 is never filled. Every remaining look of this
            ' realization is computed from these same draws.
            Dim PredFrel1(NF1) As Double

            ' When NF2 is 0 the array holds only the unused index 0 and the fill loop below runs
            ' no times. The same holds for NF1 and PredFrel1.
            Dim PredFrel2(NF2) As Double

            ' Group 1 is filled before group 2. Each realization therefore calls MixtureSimulator
            ' in a fixed order: NF1 group-1 draws, then NF2 group-2 draws.
            For ir = 1 To NF1

                ' With hypothesisFlag 0 both groups draw with the M2 parameter. Otherwise
                ' group 1 uses M1 and group 2 keeps M2.
                If hypothesisFlag = 0 Then
                    PredFrel1(ir) = MixtureSimulator.SampleChiSquared(looks(0).Del(i3).M2)
                Else
                    PredFrel1(ir) = MixtureSimulator.SampleChiSquared(looks(0).Del(i3).M1)
                End If

            Next ir

            ' Group 2 uses M2 under both hypothesis settings, so hypothesisFlag changes only the
            ' parameter of group 1.
            For ir = 1 To NF2

                PredFrel2(ir) = MixtureSimulator.SampleChiSquared(looks(0).Del(i3).M2)

            Next ir

            ' The offset runs from 1 to numLooks − currentLook. When currentLook equals numLooks
            ' the range is empty and nothing is stored. Later every future-look test is also
            ' skipped, so all proportions stay 0.
            For ir = 1 To numLooks - currentLook
                ' Counts for look currentLook + ir, rounded the same way as NF1 and NF2.
                Fr1 = MathHelper.RoundToInteger(looks(currentLook).N1(currentLook + ir))
                Fr2 = MathHelper.RoundToInteger(looks(currentLook).N2(currentLook + ir))
                ' ComputeTestStatistic gets the same two arrays at every look of a realization,
                ' and only Fr1 and Fr2 change from look to look. The statistics at different looks
                ' therefore come from one shared set of draws.
                Statistic = CDbl(DesignModel.ComputeTestStatistic(Fr1, Fr2, PredFrel1, PredFrel2))

                ' Stored at offset ir. The table loop reads it back at offset ir - currentLook
                ' for absolute look ir.
                Survival(i3, ir, rr) = Statistic

            Next ir

        Next rr

        ' This writes entry 0 of the BE cumulative spending array of the current look. It is
        ' written through looks, so the caller sees the value after the method returns.
        looks(currentLook).BE.LoSpentCum(0) = 0
        IntInterval = MathHelper.GetInterval(currentLook, numLooks - 1)

        ' Must equal i3, which is 1, because it selects the slot the simulation loop filled.
        Dim Havefewer As Integer = 1

        ' The stop flags exist only when countMode is 0, yet every counting branch other than
        ' countMode = 1 reads them, so countMode is expected to be 0 or 1. A flag starts at 0
        ' and becomes 1 once its realization stops. After that the realization is never
        ' counted again under the same flag.
        If countMode = 0 Then

            ' ReDim gives zero-filled arrays on every call, so no realization starts out flagged
            ' even when this method runs several times. Index 0 is unused, as in Survival.
            ReDim ClinDelay(numSims)
            ReDim ClinDisc(numSims)
        End If

        ' These per-look proportions are new and zero on each call. Only looks after
        ' currentLook are assigned, so completed looks add 0 to expected sample size and to
        ' cumStopProb.
        Dim LoSpecCumProp(numLooks) As Double

        ' LoSpecProp holds the BH proportion in designs 2, 3, 5, 6, 8 and 9. In designs 1, 4 and 7
        ' it is never assigned and stays 0.
        Dim LoSpecProp(numLooks) As Double

        ' HiHoCumProp holds the BFE proportion in designs 4 to 9. In designs 1 to 3 it is never
        ' assigned and stays 0.
        Dim HiHoCumProp(numLooks) As Double

        ' HiHoProp holds the BFH proportion and is assigned only in designs 5, 6, 8 and 9.
        Dim HiHoProp(numLooks) As Double

        ' cumStopProb is reset here, but expectedN1 and expectedN2 are not.
        cumStopProb = 0
        ' Row 0 is unused, and row ir holds look ir in columns 0 to 20. ReDim without Preserve
        ' drops whatever table held before. Columns left unassigned stay Nothing.
        ReDim table(numLooks, 20)

        ' Prefix is set on every pass before it is used, so a mark from a future look never
        ' carries into the row of a completed look.
        Dim Prefix As String

        ' Every look from 1 to numLooks gets a row, completed ones included. Completed rows show
        ' sizes, observed Z and bounds. Their proportions stay 0, because the simulated tests run
        ' only when ir > currentLook.
        For ir = 1 To numLooks

            ' Dim with bounds inside the loop creates a fresh 21-element array on each pass, so no
            ' cell value leaks from the previous look's row.
            Dim C(20) As Object

            ' The * marks sample sizes of looks not yet reached.
            If ir > currentLook Then
                Prefix = "*"
            Else
                Prefix = ""
            End If

            ' Column 0 holds the look number and columns 1 and 2 hold the planned group sizes.
            ' Sizes for every look are read from looks(currentLook), so each row shows the plan as
            ' of the current look.
            C(0) = ir.ToString
            C(1) = Prefix & NumberFormatter.FormatValue(looks(currentLook).N1(ir), nFormat)
            C(2) = Prefix & NumberFormatter.FormatValue(looks(currentLook).N2(ir), nFormat)

            If ir <= currentLook Then
                ' The value -1.7E+308 marks that no observed statistic is available. In that
                ' case column 3 stays Nothing even for completed looks.
                If looks(currentLook).Z <> -1.7E+308 Then
                    ' Each completed look shows the Z stored with that look, read from looks(ir)
                    ' and formatted with zFormat.
                    C(3) = NumberFormatter.FormatValue(looks(ir).Z, zFormat)
                End If
            Else
                ' Future looks get an empty string, not Nothing. Column 3 is therefore Nothing
                ' only for completed looks when the no-value mark is present.
                C(3) = ""
            End If

            ' Column 4 is the efficacy bound and column 5 its crossing probability. Columns 6
            ' and 7 hold the second bound and its probability. Columns 8 to 11 hold the third
            ' and fourth pairs for designs 5, 6, 8 and 9. AlternativeHypo 2 selects the upper
            ' efficacy bound, crossed when the statistic is greater. Any other value selects
            ' the lower one, crossed when the statistic is less, and every companion bound
            ' moves to the opposite side.
            Select Case looks(0).GSDesign

                ' Design 1 has only the efficacy bound BE. It fills columns 4 and 5, and its
                ' expected sample size weighs only LoSpecCumProp.
                Case 1
                    If looks(0).AlternativeHypo = 2 Then
                        ' The displayed bound passes through DesignModel.FormatBound with
                        ' boundDigits and then through NumberFormatter with boundFormat. The
                        ' simulated statistics are compared against the unformatted BE.HiBndZ
                        ' value, not against this text.
                        C(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.HiBndZ(ir), boundDigits), boundFormat)
                        If ir > currentLook Then
                            ' prob restarts at 0 for each future look, so the proportion at one
                            ' look never includes counts from another.
                            Dim prob As Integer = 0
                            If countMode = 1 Then

                                ' countMode 1 gives the marginal proportion at this look,
                                ' regardless of what happened at earlier looks.
                                For sr = 1 To numSims
                                    ' The comparison is strict, so a statistic exactly equal to
                                    ' the bound is not counted as a crossing.
                                    If (Survival(Havefewer, ir - currentLook, sr) > looks(currentLook).BE.HiBndZ(ir)) Then
                                        prob += 1
                                    End If

                                Next sr

                            Else

                                For sr = 1 To numSims
                                    ' countMode 0 counts only realizations not yet stopped.
                                    ' The per-look proportions are then first-crossing
                                    ' probabilities and sum to at most 1 over the looks.
                                    If (ClinDelay(sr) = 0) Then
                                        ' The flag is set only on a crossing. A realization that
                                        ' never crosses is therefore tested again at every future
                                        ' look.
                                        If (Survival(Havefewer, ir - currentLook, sr) > looks(currentLook).BE.HiBndZ(ir)) Then
                                            prob += 1
                                            ' Once set, the flag keeps the realization out of
                                            ' every later look. If realization 7 crosses at look
                                            ' 3, it adds to the count for look 3 and is skipped at
                                            ' looks 4 and 5.
                                            ClinDelay(sr) = 1
                                        End If

                                    End If
                                Next sr
                            End If

                            ' Dividing two Integers with / gives a Double, so 250 of 10000
                            ' realizations gives 0.025. With numSims 0 the loops do nothing
                            ' and this is NaN.
                            LoSpecCumProp(ir) = prob / numSims
                        End If
                    Else
                        ' This is the lower efficacy bound, crossed when the statistic is
                        ' below it.
                        C(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.LoBndZ(ir), boundDigits), boundFormat)

                        If ir > currentLook Then
                            Dim prob As Integer = 0

                            If countMode = 1 Then

                                For sr = 1 To numSims
                                    ' Here too the test is strict, so a statistic equal to
                                    ' BE.LoBndZ is not counted.
                                    If (Survival(Havefewer, ir - currentLook, sr) < looks(currentLook).BE.LoBndZ(ir)) Then
                                        prob += 1
                                    End If

                                Next sr
                            Else

                                For sr = 1 To numSims
                                    If ClinDelay(sr) = 0 Then

                                        If (Survival(Havefewer, ir - currentLook, sr) < looks(currentLook).BE.LoBndZ(ir)) Then
                                            prob += 1
                                            ClinDelay(sr) = 1
                                        End If

                                    End If
                                Next sr
                            End If

                            ' The division is the same as in the upper branch. With numSims 10000,
                            ' a count of 400 gives 0.04.
                            LoSpecCumProp(ir) = prob / numSims

                        End If

                    End If
                    ' For completed looks LoSpecCumProp(ir) is still 0 when it reaches Stop_At,
                    ' since only future looks were assigned above. Stop_At also receives ir and
                    ' currentLook.
                    C(5) = Stop_At(ir, currentLook, LoSpecCumProp(ir), probFormat)

                    ' Each look's N is weighed by the probability of stopping there, and at
                    ' the final look the remaining probability is placed on the final N.
                    ' Example with currentLook 1 and numLooks 3: N1 is 100 at look 2 with 0.3
                    ' and 150 at look 3 with 0.2, so cumStopProb is 0.5. expectedN1 then gains
                    ' 30 + 30 + 150 × 0.5 = 135.
                    expectedN1 = expectedN1 + looks(currentLook).N1(ir) * LoSpecCumProp(ir)
                    expectedN2 = expectedN2 + looks(currentLook).N2(ir) * LoSpecCumProp(ir)
                    ' Under countMode 1 the per-look proportions are marginal and one realization
                    ' can count at several looks. In that mode cumStopProb is not bounded by 1.
                    cumStopProb = cumStopProb + LoSpecCumProp(ir)
                    If ir = numLooks Then
                        ' finalStopProb holds only the final look's own proportion, not the
                        ' cumulative one.
                        finalStopProb = LoSpecCumProp(ir)
                        ' If currentLook equals numLooks, no look is simulated.
                        ' LoSpecCumProp(numLooks), cumStopProb and finalStopProb are then 0, and
                        ' expectedN1 gains the full final N1. With N1 of 300 there, it gains 300.
                        expectedN1 = expectedN1 + (looks(currentLook).N1(numLooks) * (1 - cumStopProb))
                        expectedN2 = expectedN2 + (looks(currentLook).N2(numLooks) * (1 - cumStopProb))
                    End If
                ' Designs 2 and 3 pair the efficacy bound BE with a second bound BH on the
                ' opposite side. Columns 6 and 7 hold BH and its proportion. ClinDelay tracks BE
                ' stops and ClinDisc tracks BH stops.
                Case 2, 3
                    ' Design 2 forces the upper-bound direction and writes it into looks(0),
                    ' so the change persists after this call.
                    If looks(0).GSDesign = 2 Then
                        looks(0).AlternativeHypo = 2
                    End If
                    If looks(0).AlternativeHypo = 2 Then
                        C(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.HiBndZ(ir), boundDigits), boundFormat)
                        ' On the upper-efficacy side BH uses its lower bound, so the two bounds
                        ' sit on opposite sides of the statistic.
                        C(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BH.LoBndZ(ir), boundDigits), boundFormat)
                        If ir > currentLook Then
                            Dim prob As Integer = 0
                            Dim prob1 As Integer = 0
                            If countMode = 1 Then

                                For sr = 1 To numSims

                                    ' Because of the ElseIf, a statistic that crossed efficacy
                                    ' is not also counted for the second bound at this look.
                                    If (Survival(Havefewer, ir - currentLook, sr) > looks(currentLook).BE.HiBndZ(ir)) Then
                                        prob += 1
                                    ElseIf (Survival(Havefewer, ir - currentLook, sr) < (looks(currentLook).BH.LoBndZ(ir))) Then
                                        ' Example with BE.HiBndZ 2.0 and BH.LoBndZ −1.0: a
                                        ' statistic of 2.5 adds to prob, −1.5 adds to prob1, and
                                        ' 0.3 adds to neither.
                                        prob1 += 1
                                    End If
                                Next
                            Else

                                For sr = 1 To numSims
                                    ' Efficacy and BH crossings use separate flags. A
                                    ' realization stopped by BE can still be counted for BH at
                                    ' a later look, and the reverse.
                                    If ClinDelay(sr) = 0 Then
                                        If (Survival(Havefewer, ir - currentLook, sr) > looks(currentLook).BE.HiBndZ(ir)) Then
                                            prob += 1
                                            ClinDelay(sr) = 1
                                        End If
                                    End If
                                    ' This check reads ClinDisc, not ClinDelay. It runs whether or
                                    ' not the BE check above just flagged the realization.
                                    If ClinDisc(sr) = 0 Then

                                        If (Survival(Havefewer, ir - currentLook, sr) < (looks(currentLook).BH.LoBndZ(ir))) Then
                                            prob1 += 1
                                            ClinDisc(sr) = 1
                                        End If
                                    End If
                                Next sr

                            End If

                            ' With 10000 realizations and 120 BE crossings at this look, the
                            ' proportion is 0.012.
                            LoSpecCumProp(ir) = prob / numSims
                            ' In designs 2 and 3, LoSpecProp holds the BH proportion.
                            LoSpecProp(ir) = prob1 / numSims
                        End If
                        C(5) = Stop_At(ir, currentLook, LoSpecCumProp(ir), probFormat)
                        ' Column 7 shows the BH proportion held in LoSpecProp. It is handed to
                        ' Stop_At in the same way as the efficacy proportion.
                        C(7) = Stop_At(ir, currentLook, LoSpecProp(ir), probFormat)
                    Else
                        C(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.LoBndZ(ir), boundDigits), boundFormat)
                        ' On the lower-efficacy side BE uses its lower bound and BH its upper
                        ' bound. Each comparison below flips direction from the upper-side branch.
                        C(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BH.HiBndZ(ir), boundDigits), boundFormat)
                        If ir > currentLook Then
                            Dim prob As Integer = 0
                            Dim prob1 As Integer = 0

                            If countMode = 1 Then
                                For sr = 1 To numSims

                                    ' Example with BE.LoBndZ −2.0 and BH.HiBndZ 1.0: a statistic
                                    ' of −2.4 adds to prob, 1.3 adds to prob1, and 0.0 adds to
                                    ' neither.
                                    If (Survival(Havefewer, ir - currentLook, sr) < looks(currentLook).BE.LoBndZ(ir)) Then
                                        prob += 1
                                    ElseIf (Survival(Havefewer, ir - currentLook, sr) > (looks(currentLook).BH.HiBndZ(ir))) Then
                                        prob1 += 1
                                    End If
                                Next

                            Else

                                For sr = 1 To numSims
                                    ' The two-flag pattern matches the upper side, with the
                                    ' comparison directions swapped.
                                    If ClinDelay(sr) = 0 Then
                                        If (Survival(Havefewer, ir - currentLook, sr) < looks(currentLook).BE.LoBndZ(ir)) Then
                                            prob += 1
                                            ClinDelay(sr) = 1
                                        End If
                                    End If
                                    If ClinDisc(sr) = 0 Then
                                        If (Survival(Havefewer, ir - currentLook, sr) > (looks(currentLook).BH.HiBndZ(ir))) Then
                                            prob1 += 1
                                            ClinDisc(sr) = 1
                                        End If
                                    End If
                                Next sr
                            End If

                            LoSpecCumProp(ir) = prob / numSims
                            LoSpecProp(ir) = prob1 / numSims
                        End If
                        C(5) = Stop_At(ir, currentLook, LoSpecCumProp(ir), probFormat)
                        C(7) = Stop_At(ir, currentLook, LoSpecProp(ir), probFormat)
                    End If
                    ' BE and BH crossings both count as stopping, both for expected sample
                    ' size and for cumStopProb.
                    expectedN1 = expectedN1 + looks(currentLook).N1(ir) * (LoSpecCumProp(ir) + LoSpecProp(ir))
                    expectedN2 = expectedN2 + looks(currentLook).N2(ir) * (LoSpecCumProp(ir) + LoSpecProp(ir))
                    ' Example: at look 2, BE is 0.1 and BH is 0.2; at final look 3, BE is 0.15 and
                    ' BH is 0.05. cumStopProb reaches 0.3 + 0.2 = 0.5, so the final N carries the
                    ' remaining weight of 0.5.
                    cumStopProb = cumStopProb + (LoSpecCumProp(ir) + LoSpecProp(ir))
                    If ir = numLooks Then
                        ' finalStopProb is the combined BE and BH proportion of the final look
                        ' alone. In the example above it is 0.2, not the running total.
                        finalStopProb = LoSpecCumProp(ir) + LoSpecProp(ir)
                        expectedN1 = expectedN1 + (looks(currentLook).N1(numLooks) * (1 - cumStopProb))
                        expectedN2 = expectedN2 + (looks(currentLook).N2(numLooks) * (1 - cumStopProb))
                    End If

                ' Design 4 pairs the efficacy bound BE with the futility bound BFE on the opposite
                ' side, and HiHoCumProp holds the BFE proportion. BFE.Binding decides whether a
                ' futility crossing stops a realization and enters expected sample size.
                Case 4
                    If looks(0).AlternativeHypo = 2 Then
                        C(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.HiBndZ(ir), boundDigits), boundFormat)
                        ' On the upper-efficacy side BFE uses its lower bound.
                        C(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFE.LoBndZ(ir), boundDigits), boundFormat)
                        If ir > currentLook Then
                            Dim prob As Integer = 0
                            Dim prob1 As Integer = 0

                            If countMode = 1 Then

                                For sr = 1 To numSims
                                    If (Survival(Havefewer, ir - currentLook, sr) > looks(currentLook).BE.HiBndZ(ir)) Then
                                        prob += 1
                                    ElseIf (Survival(Havefewer, ir - currentLook, sr) < (looks(currentLook).BFE.LoBndZ(ir))) Then
                                        ' Example with BE.HiBndZ 2.2 and BFE.LoBndZ 0.0: a
                                        ' statistic of 2.5 adds to prob, −0.4 adds to prob1, and
                                        ' 1.0 adds to neither.
                                        prob1 += 1
                                    End If
                                Next

                            Else

                                For sr = 1 To numSims
                                    If ClinDelay(sr) = 0 Then
                                        If (Survival(Havefewer, ir - currentLook, sr) > looks(currentLook).BE.HiBndZ(ir)) Then
                                            prob += 1
                                            ClinDelay(sr) = 1
                                        End If
                                    End If
                                    ' When BFE.Binding is 0, a futility crossing stops the
                                    ' realization under the same flag as efficacy and also
                                    ' enters expected sample size. Otherwise futility
                                    ' crossings are tallied for every realization, including
                                    ' ones already flagged by efficacy, and the realization
                                    ' keeps going.
                                    If looks(0).BFE.Binding = 0 Then
                                        If ClinDelay(sr) = 0 Then

                                            If (Survival(Havefewer, ir - currentLook, sr) < (looks(currentLook).BFE.LoBndZ(ir))) Then
                                                prob1 += 1
                                                ClinDelay(sr) = 1
                                            End If
                                        End If
                                    Else

                                        ' Here futility is tallied without reading or setting
                                        ' ClinDelay, so the same realization can add to prob1 at
                                        ' several looks.
                                        If (Survival(Havefewer, ir - currentLook, sr) < (looks(currentLook).BFE.LoBndZ(ir))) Then
                                            prob1 += 1

                                        End If
                                    End If
                                Next sr
                            End If

                            LoSpecCumProp(ir) = prob / numSims
                            HiHoCumProp(ir) = prob1 / numSims
                        End If
                        C(5) = Stop_At(ir, currentLook, LoSpecCumProp(ir), probFormat)
                        ' Column 7 shows the BFE proportion from HiHoCumProp.
                        C(7) = Stop_At(ir, currentLook, HiHoCumProp(ir), probFormat)
                    Else
                        C(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.LoBndZ(ir), boundDigits), boundFormat)
                        ' On the lower-efficacy side BE uses its lower bound and BFE its upper
                        ' bound.
                        C(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFE.HiBndZ(ir), boundDigits), boundFormat)
                        If ir > currentLook Then
                            Dim prob As Integer = 0
                            Dim prob1 As Integer = 0

                            If countMode = 1 Then
                                For sr = 1 To numSims

                                    ' Example with BE.LoBndZ −2.2 and BFE.HiBndZ 0.0: a statistic
                                    ' of −2.5 adds to prob, 0.4 adds to prob1, and −1.0 adds to
                                    ' neither.
                                    If (Survival(Havefewer, ir - currentLook, sr) < looks(currentLook).BE.LoBndZ(ir)) Then
                                        prob += 1
                                    ElseIf (Survival(Havefewer, ir - currentLook, sr) > (looks(currentLook).BFE.HiBndZ(ir))) Then
                                        prob1 += 1
                                    End If
                                Next

                            Else

                                For sr = 1 To numSims
                                    If ClinDelay(sr) = 0 Then
                                        If (Survival(Havefewer, ir - currentLook, sr) < looks(currentLook).BE.LoBndZ(ir)) Then
                                            prob += 1
                                            ClinDelay(sr) = 1
                                        End If
                                    End If
                                    ' The binding rule matches the upper side, with the BFE test
                                    ' now a greater-than comparison.
                                    If looks(0).BFE.Binding = 0 Then
                                        If ClinDelay(sr) = 0 Then
                                            If (Survival(Havefewer, ir - currentLook, sr) > (looks(currentLook).BFE.HiBndZ(ir))) Then
                                                prob1 += 1
                                                ClinDelay(sr) = 1
                                            End If
                                        End If
                                    Else
                                        If (Survival(Havefewer, ir - currentLook, sr) > (looks(currentLook).BFE.HiBndZ(ir))) Then
                                            prob1 += 1

                                        End If
                                    End If
                                Next sr
                            End If

                            LoSpecCumProp(ir) = prob / numSims
                            HiHoCumProp(ir) = prob1 / numSims
                        End If
                        C(5) = Stop_At(ir, currentLook, LoSpecCumProp(ir), probFormat)
                        C(7) = Stop_At(ir, currentLook, HiHoCumProp(ir), probFormat)
                    End If
                    ' With BFE.Binding 0, efficacy and futility exits are both weighed.
                    ' Otherwise only efficacy is weighed.
                    If looks(0).BFE.Binding = 0 Then
                        expectedN1 = expectedN1 + looks(currentLook).N1(ir) * (LoSpecCumProp(ir) + HiHoCumProp(ir))
                        ' Example: with N2 of 120 at a future look, BE 0.1 and BFE 0.25,
                        ' expectedN2 gains 120 × 0.35 = 42 when BFE.Binding is 0. Otherwise it
                        ' gains 120 × 0.1 = 12.
                        expectedN2 = expectedN2 + looks(currentLook).N2(ir) * (LoSpecCumProp(ir) + HiHoCumProp(ir))
                    Else
                        expectedN1 = expectedN1 + looks(currentLook).N1(ir) * LoSpecCumProp(ir)
                        expectedN2 = expectedN2 + looks(currentLook).N2(ir) * LoSpecCumProp(ir)
                    End If
                    ' cumStopProb counts efficacy only, in both binding modes.
                    cumStopProb = cumStopProb + LoSpecCumProp(ir)
                    If ir = numLooks Then
                        ' finalStopProb holds only the efficacy proportion of the final look, even
                        ' when futility crossings stop realizations.
                        finalStopProb = LoSpecCumProp(ir)
                        ' The remainder at the final look is added only when BFE.Binding is
                        ' nonzero. With Binding 0, expected sample size is the weighted sum
                        ' over future looks alone.
                        If looks(0).BFE.Binding <> 0 Then
                            ' Example with BFE.Binding 1: cumStopProb 0.4 and a final N1 of 300
                            ' add 300 × 0.6 = 180 to expectedN1.
                            expectedN1 = expectedN1 + (looks(currentLook).N1(numLooks) * (1 - cumStopProb))
                            expectedN2 = expectedN2 + (looks(currentLook).N2(numLooks) * (1 - cumStopProb))
                        End If
                    End If


                Case 5, 6
                    ' Design 5 forces the upper-bound direction into looks(0) in the same way
                    ' as design 2. The four bounds are BE (columns 4 and 5), BFE (6 and 7), BH
                    ' (8 and 9) and BFH (10 and 11).
                    If looks(0).GSDesign = 5 Then
                        looks(0).AlternativeHypo = 2
                    End If
                    ' After the assignment above, design 5 always takes the upper branch. Design 6
                    ' follows whatever AlternativeHypo is stored.
                    If looks(0).AlternativeHypo = 2 Then
                        C(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.HiBndZ(ir), boundDigits), boundFormat)
                        C(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFE.LoBndZ(ir), boundDigits), boundFormat)
                        C(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BH.LoBndZ(ir), boundDigits), boundFormat)
                        ' On the upper side BE and BFH use their upper bounds, while BFE and BH
                        ' use their lower ones.
                        C(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFH.HiBndZ(ir), boundDigits), boundFormat)
                        If ir > currentLook Then
                            Dim prob As Integer = 0
                            Dim prob1 As Integer = 0
                            Dim probL As Integer = 0
                            ' The four counters feed the BE, BFE, BH and BFH proportions. Each
                            ' restarts at 0 for every future look.
                            Dim probU As Integer = 0

                            If countMode = 1 Then

                                ' The two pairs are independent. Within a pair, the ElseIf
                                ' lets a statistic count for at most one bound, but it may
                                ' count once in each pair.
                                For sr = 1 To numSims
                                    If (Survival(Havefewer, ir - currentLook, sr) > looks(currentLook).BE.HiBndZ(ir)) Then
                                        prob += 1 ' Increase the probability
                                    ElseIf (Survival(Havefewer, ir - currentLook, sr) < (looks(currentLook).BFE.LoBndZ(ir))) Then
                                        prob1 += 1
                                    End If
                                    ' Example with BE.HiBndZ 2.5, BFE.LoBndZ 0.0, BH.LoBndZ −2.0
                                    ' and BFH.HiBndZ 0.5: a statistic of 3.0 adds to prob and to
                                    ' probU, while −0.5 adds to prob1 only.
                                    If (Survival(Havefewer, ir - currentLook, sr) < (looks(currentLook).BH.LoBndZ(ir))) Then
                                        probL += 1
                                    ElseIf (Survival(Havefewer, ir - currentLook, sr) > (looks(currentLook).BFH.HiBndZ(ir))) Then
                                        probU += 1
                                    End If
                                Next

                            Else

                                For sr = 1 To numSims

                                    ' Under countMode 0 the order matters. BE is checked
                                    ' first, then BH, then futility, and all three share the
                                    ' single ClinDelay flag. A realization stopped by an
                                    ' earlier check, at this look or an earlier one, is
                                    ' skipped by every later check.
                                    If ClinDelay(sr) = 0 Then
                                        If (Survival(Havefewer, ir - currentLook, sr) > looks(currentLook).BE.HiBndZ(ir)) Then
                                            prob += 1
                                            ClinDelay(sr) = 1
                                        End If
                                    End If
                                    If ClinDelay(sr) = 0 Then
                                        If (Survival(Havefewer, ir - currentLook, sr) < (looks(currentLook).BH.LoBndZ(ir))) Then
                                            probL += 1
                                            ClinDelay(sr) = 1
                                        End If
                                    End If
                                    If ClinDelay(sr) = 0 Then

                                        ' When both futility bounds have Binding 0, only a
                                        ' statistic beyond BFE and BFH at the same time
                                        ' counts. It adds to both tallies and stops the
                                        ' realization.
                                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then

                                            ' Example with BFE.LoBndZ 0.5 and BFH.HiBndZ −0.5: a
                                            ' statistic of 0.2 is below 0.5 and above −0.5, so it
                                            ' adds to prob1 and probU and stops the realization. A
                                            ' statistic of 1.0 fails the BFE test and −0.8 fails
                                            ' the BFH test, so neither counts.
                                            If (Survival(Havefewer, ir - currentLook, sr) < (looks(currentLook).BFE.LoBndZ(ir))) And (Survival(Havefewer, ir - currentLook, sr) > (looks(currentLook).BFH.HiBndZ(ir))) Then
                                                prob1 += 1
                                                probU += 1
                                                ClinDelay(sr) = 1

                                            End If

                                        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                            ' With BFE.Binding 0 and BFH.Binding 1, the joint
                                            ' crossing counts for BFE and stops the realization.
                                            ' The BFH tally then counts any statistic beyond BFH
                                            ' among the realizations that were active when this
                                            ' step began, without stopping them.
                                            If (Survival(Havefewer, ir - currentLook, sr) < (looks(currentLook).BFE.LoBndZ(ir))) And (Survival(Havefewer, ir - currentLook, sr) > (looks(currentLook).BFH.HiBndZ(ir))) Then
                                                prob1 += 1 ' Increase the probability
                                                ClinDelay(sr) = 1
                                            End If


                                            If (Survival(Havefewer, ir - currentLook, sr) > (looks(currentLook).BFH.HiBndZ(ir))) Then ' Increase the probability
                                                ' With BFE.LoBndZ 0.5 and BFH.HiBndZ −0.5, a
                                                ' statistic of 0.2 adds to prob1 and probU. A
                                                ' statistic of 1.0 adds to probU only, and that
                                                ' realization stays active.
                                                probU += 1

                                            End If
                                        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then

                                            ' With BFE.Binding 1 and BFH.Binding 0, any BFE
                                            ' crossing is tallied without stopping. Only the
                                            ' joint crossing counts for BFH and stops the
                                            ' realization.
                                            If (Survival(Havefewer, ir - currentLook, sr) < looks(currentLook).BFE.LoBndZ(ir)) Then
                                                prob1 += 1
                                            End If

                                            ' With BFE.LoBndZ 0.5 and BFH.HiBndZ −0.5, a statistic
                                            ' of 0.2 adds to prob1 and probU and stops the
                                            ' realization. A statistic of −1.0 adds to prob1 only,
                                            ' and that realization stays active.
                                            If (Survival(Havefewer, ir - currentLook, sr) < looks(currentLook).BFE.LoBndZ(ir)) And (Survival(Havefewer, ir - currentLook, sr) > (looks(currentLook).BFH.HiBndZ(ir))) Then
                                                probU += 1
                                                ClinDelay(sr) = 1
                                            End If
                                        Else

                                            ' For any other Binding combination, each futility
                                            ' crossing is tallied on its own and nothing stops.
                                            If (Survival(Havefewer, ir - currentLook, sr) < (looks(currentLook).BFE.LoBndZ(ir))) Then
                                                ' This branch covers both Binding values being 1,
                                                ' and any value other than 0 or 1 in either field.
                                                prob1 += 1

                                            End If
                                            If (Survival(Havefewer, ir - currentLook, sr) > (looks(currentLook).BFH.HiBndZ(ir))) Then
                                                probU += 1

                                            End If
                                        End If
                                    End If
                                Next
                            End If

                            ' LoSpecCumProp holds the BE proportion, HiHoCumProp the BFE,
                            ' LoSpecProp the BH and HiHoProp the BFH. Columns 5, 7, 9 and 11
                            ' follow that order.
                            LoSpecCumProp(ir) = prob / numSims
                            HiHoCumProp(ir) = prob1 / numSims
                            LoSpecProp(ir) = probL / numSims
                            HiHoProp(ir) = probU / numSims

                        End If
                        ' Columns 5, 7, 9 and 11 are written for every look. For completed looks
                        ' all four proportions are still 0.
                        C(5) = Stop_At(ir, currentLook, LoSpecCumProp(ir), probFormat)
                        C(7) = Stop_At(ir, currentLook, HiHoCumProp(ir), probFormat)
                        C(9) = Stop_At(ir, currentLook, LoSpecProp(ir), probFormat)
                        C(11) = Stop_At(ir, currentLook, HiHoProp(ir), probFormat)
                    Else
                        C(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.LoBndZ(ir), boundDigits), boundFormat)
                        C(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFE.HiBndZ(ir), boundDigits), boundFormat)
                        C(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BH.HiBndZ(ir), boundDigits), boundFormat)
                        ' On the lower side every bound flips: BE and BFH use their lower bounds,
                        ' while BFE and BH use their upper ones.
                        C(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFH.LoBndZ(ir), boundDigits), boundFormat)
                        If ir > currentLook Then
                            Dim prob As Integer = 0
                            Dim prob1 As Integer = 0
                            Dim probL As Integer = 0
                            Dim probU As Integer = 0

                            If countMode = 1 Then

                                For sr = 1 To numSims

                                    If (Survival(Havefewer, ir - currentLook, sr) < looks(currentLook).BE.LoBndZ(ir)) Then
                                        prob += 1
                                    ElseIf (Survival(Havefewer, ir - currentLook, sr) > (looks(currentLook).BFE.HiBndZ(ir))) Then
                                        prob1 += 1
                                    End If
                                    ' Example with BE.LoBndZ −2.5, BFE.HiBndZ 0.0, BH.HiBndZ 2.0
                                    ' and BFH.LoBndZ −0.5: a statistic of −3.0 adds to prob and
                                    ' probU, and 0.5 adds to prob1 only.
                                    If (Survival(Havefewer, ir - currentLook, sr) > (looks(currentLook).BH.HiBndZ(ir))) Then
                                        probL += 1
                                    ElseIf (Survival(Havefewer, ir - currentLook, sr) < (looks(currentLook).BFH.LoBndZ(ir))) Then
                                        probU += 1
                                    End If
                                Next

                            Else

                                For sr = 1 To numSims
                                    If ClinDelay(sr) = 0 Then

                                        If (Survival(Havefewer, ir - currentLook, sr) < looks(currentLook).BE.LoBndZ(ir)) Then
                                            prob += 1
                                            ClinDelay(sr) = 1
                                        End If
                                    End If
                                    ' As on the upper side, BE is tested first, then BH, then
                                    ' futility, all under the ClinDelay flag.
                                    If ClinDelay(sr) = 0 Then

                                        If (Survival(Havefewer, ir - currentLook, sr) > (looks(currentLook).BH.HiBndZ(ir))) Then
                                            probL += 1
                                            ClinDelay(sr) = 1
                                        End If
                                    End If
                                    If ClinDelay(sr) = 0 Then
                                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then

                                            ' Example with BFE.HiBndZ −0.5 and BFH.LoBndZ 0.5: a
                                            ' statistic of −0.2 lies above −0.5 and below 0.5, so
                                            ' it adds to both tallies and stops the realization.
                                            ' Statistics of 0.8 and −0.8 each fail one test and
                                            ' count for neither.
                                            If (Survival(Havefewer, ir - currentLook, sr) > (looks(currentLook).BFE.HiBndZ(ir))) And (Survival(Havefewer, ir - currentLook, sr) < (looks(currentLook).BFH.LoBndZ(ir))) Then
                                                prob1 += 1
                                                probU += 1
                                                ClinDelay(sr) = 1

                                            End If
                                        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then

                                            If (Survival(Havefewer, ir - currentLook, sr) > (looks(currentLook).BFE.HiBndZ(ir))) And (Survival(Havefewer, ir - currentLook, sr) < (looks(currentLook).BFH.LoBndZ(ir))) Then
                                                prob1 += 1 ' Increase the probability
                                                ClinDelay(sr) = 1
                                            End If


                                            ' With the same bounds, −0.2 adds to prob1 and probU.
                                            ' A statistic of −1.0 adds to probU only, and that
                                            ' realization stays active.
                                            If (Survival(Havefewer, ir - currentLook, sr) < (looks(currentLook).BFH.LoBndZ(ir))) Then ' Increase the probability
                                                probU += 1

                                            End If
                                        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then

                                            If (Survival(Havefewer, ir - currentLook, sr) > looks(currentLook).BFE.HiBndZ(ir)) Then
                                                prob1 += 1
                                            End If

                                            ' With the same bounds, −0.2 adds to prob1 and probU
                                            ' and stops the realization. A statistic of 1.0 adds
                                            ' to prob1 only.
                                            If (Survival(Havefewer, ir - currentLook, sr) > looks(currentLook).BFE.HiBndZ(ir)) And (Survival(Havefewer, ir - currentLook, sr) < (looks(currentLook).BFH.LoBndZ(ir))) Then
                                                probU += 1
                                                ClinDelay(sr) = 1
                                            End If
                                        Else

                                            If (Survival(Havefewer, ir - currentLook, sr) > (looks(currentLook).BFE.HiBndZ(ir))) Then
                                                prob1 += 1

                                            End If
                                            If (Survival(Havefewer, ir - currentLook, sr) < (looks(currentLook).BFH.LoBndZ(ir))) Then
                                                probU += 1

                                            End If
                                        End If
                                    End If
                                Next
                            End If

                            LoSpecCumProp(ir) = prob / numSims
                            HiHoCumProp(ir) = prob1 / numSims
                            LoSpecProp(ir) = probL / numSims
                            HiHoProp(ir) = probU / numSims

                        End If
                        C(5) = Stop_At(ir, currentLook, LoSpecCumProp(ir), probFormat)
                        C(7) = Stop_At(ir, currentLook, HiHoCumProp(ir), probFormat)
                        C(9) = Stop_At(ir, currentLook, LoSpecProp(ir), probFormat)
                        C(11) = Stop_At(ir, currentLook, HiHoProp(ir), probFormat)
                    End If
                    ' Expected sample size always weighs BE and BH. HiHoCumProp (BFE) is added
                    ' only when BFE.Binding is 0. HiHoProp (BFH) is added only when
                    ' BFE.Binding is 1 and BFH.Binding is 0. Neither is added in the last
                    ' branch.
                    If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                        expectedN1 = expectedN1 + looks(currentLook).N1(ir) * LoSpecCumProp(ir)
                        expectedN2 = expectedN2 + looks(currentLook).N2(ir) * LoSpecCumProp(ir)
                        ' Under countMode 0, each joint futility crossing in this branch adds to
                        ' both HiHoCumProp and HiHoProp. Only HiHoCumProp is weighed, so each such
                        ' stop enters expected sample size once.
                        expectedN1 = expectedN1 + looks(currentLook).N1(ir) * HiHoCumProp(ir)
                        expectedN2 = expectedN2 + looks(currentLook).N2(ir) * HiHoCumProp(ir)
                        expectedN1 = expectedN1 + looks(currentLook).N1(ir) * LoSpecProp(ir)
                        expectedN2 = expectedN2 + looks(currentLook).N2(ir) * LoSpecProp(ir)

                    ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                        expectedN1 = expectedN1 + looks(currentLook).N1(ir) * LoSpecCumProp(ir)
                        expectedN2 = expectedN2 + looks(currentLook).N2(ir) * LoSpecCumProp(ir)
                        ' HiHoCumProp holds the joint crossings that stop realizations. HiHoProp
                        ' also counts BFH crossings that do not stop, and it is not weighed.
                        expectedN1 = expectedN1 + looks(currentLook).N1(ir) * HiHoCumProp(ir)
                        expectedN2 = expectedN2 + looks(currentLook).N2(ir) * HiHoCumProp(ir)
                        expectedN1 = expectedN1 + looks(currentLook).N1(ir) * LoSpecProp(ir)
                        expectedN2 = expectedN2 + looks(currentLook).N2(ir) * LoSpecProp(ir)

                    ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                        expectedN1 = expectedN1 + looks(currentLook).N1(ir) * LoSpecCumProp(ir)
                        expectedN2 = expectedN2 + looks(currentLook).N2(ir) * LoSpecCumProp(ir)
                        ' In this branch HiHoProp holds the joint crossings that stop
                        ' realizations. HiHoCumProp counts every BFE crossing without stopping, so
                        ' the two arrays swap roles compared with the branch above.
                        expectedN1 = expectedN1 + looks(currentLook).N1(ir) * HiHoProp(ir)
                        expectedN2 = expectedN2 + looks(currentLook).N2(ir) * HiHoProp(ir)
                        expectedN1 = expectedN1 + looks(currentLook).N1(ir) * LoSpecProp(ir)
                        expectedN2 = expectedN2 + looks(currentLook).N2(ir) * LoSpecProp(ir)

                    Else
                        expectedN1 = expectedN1 + looks(currentLook).N1(ir) * LoSpecCumProp(ir)
                        ' Example: N2 of 100 at a future look with BE 0.1, BH 0.05, BFE 0.3 and
                        ' BFH 0.2 adds 100 × 0.15 = 15 here, because neither futility proportion
                        ' is weighed.
                        expectedN2 = expectedN2 + looks(currentLook).N2(ir) * LoSpecCumProp(ir)
                        expectedN1 = expectedN1 + looks(currentLook).N1(ir) * LoSpecProp(ir)
                        expectedN2 = expectedN2 + looks(currentLook).N2(ir) * LoSpecProp(ir)

                    End If

                    ' cumStopProb holds the BE and BH proportions only.
                    cumStopProb = cumStopProb + (LoSpecCumProp(ir) + LoSpecProp(ir))
                    If ir = numLooks Then
                        ' finalStopProb is the BE plus BH proportion of the final look. Futility
                        ' proportions are left out under every Binding combination.
                        finalStopProb = (LoSpecCumProp(ir) + LoSpecProp(ir))
                        ' Only the last branch places the remaining probability on the final
                        ' look. The other combinations leave expected sample size as the
                        ' weighted sum over future looks alone.
                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then

                        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then

                        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then

                        Else
                            ' Example: cumStopProb 0.35 and a final N1 of 400 add 400 × 0.65 = 260
                            ' to expectedN1.
                            expectedN1 = expectedN1 + (looks(currentLook).N1(numLooks) * (1 - cumStopProb))
                            expectedN2 = expectedN2 + (looks(currentLook).N2(numLooks) * (1 - cumStopProb))
                        End If

                    End If

                ' Every step here is the same as for design 4.
                Case 7
                    If looks(0).AlternativeHypo = 2 Then
                        C(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.HiBndZ(ir), boundDigits), boundFormat)
                        C(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFE.LoBndZ(ir), boundDigits), boundFormat)
                        If ir > currentLook Then
                            Dim prob As Integer = 0
                            Dim prob1 As Integer = 0

                            If countMode = 1 Then

                                For sr = 1 To numSims
                                    ' Example with BE.HiBndZ 1.9 and BFE.LoBndZ 0.2: a statistic
                                    ' of 2.0 adds to prob, 0.1 adds to prob1, and 1.0 adds to
                                    ' neither.
                                    If (Survival(Havefewer, ir - currentLook, sr) > looks(currentLook).BE.HiBndZ(ir)) Then
                                        prob += 1
                                    ElseIf (Survival(Havefewer, ir - currentLook, sr) < (looks(currentLook).BFE.LoBndZ(ir))) Then
                                        prob1 += 1
                                    End If
                                Next

                            Else

                                For sr = 1 To numSims
                                    If ClinDelay(sr) = 0 Then
                                        If (Survival(Havefewer, ir - currentLook, sr) > looks(currentLook).BE.HiBndZ(ir)) Then
                                            prob += 1
                                            ClinDelay(sr) = 1
                                        End If
                                    End If
                                    ' With BFE.Binding 0, a realization can stop only once, by
                                    ' whichever of efficacy or futility it crosses first. With any
                                    ' other value, only efficacy stops it.
                                    If looks(0).BFE.Binding = 0 Then
                                        If ClinDelay(sr) = 0 Then

                                            If (Survival(Havefewer, ir - currentLook, sr) < (looks(currentLook).BFE.LoBndZ(ir))) Then
                                                prob1 += 1
                                                ClinDelay(sr) = 1
                                            End If
                                        End If
                                    Else

                                        If (Survival(Havefewer, ir - currentLook, sr) < (looks(currentLook).BFE.LoBndZ(ir))) Then
                                            prob1 += 1

                                        End If
                                    End If
                                Next sr
                            End If

                            LoSpecCumProp(ir) = prob / numSims
                            HiHoCumProp(ir) = prob1 / numSims
                        End If
                        C(5) = Stop_At(ir, currentLook, LoSpecCumProp(ir), probFormat)
                        C(7) = Stop_At(ir, currentLook, HiHoCumProp(ir), probFormat)
                    Else
                        C(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.LoBndZ(ir), boundDigits), boundFormat)
                        C(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFE.HiBndZ(ir), boundDigits), boundFormat)
                        If ir > currentLook Then
                            Dim prob As Integer = 0
                            Dim prob1 As Integer = 0

                            If countMode = 1 Then
                                For sr = 1 To numSims

                                    ' Example with BE.LoBndZ −1.9 and BFE.HiBndZ −0.2: a statistic
                                    ' of −2.0 adds to prob, −0.1 adds to prob1, and −1.0 adds to
                                    ' neither.
                                    If (Survival(Havefewer, ir - currentLook, sr) < looks(currentLook).BE.LoBndZ(ir)) Then
                                        prob += 1
                                    ElseIf (Survival(Havefewer, ir - currentLook, sr) > (looks(currentLook).BFE.HiBndZ(ir))) Then
                                        prob1 += 1
                                    End If
                                Next

                            Else

                                For sr = 1 To numSims
                                    If ClinDelay(sr) = 0 Then
                                        If (Survival(Havefewer, ir - currentLook, sr) < looks(currentLook).BE.LoBndZ(ir)) Then
                                            prob += 1
                                            ClinDelay(sr) = 1
                                        End If
                                    End If
                                    If looks(0).BFE.Binding = 0 Then
                                        If ClinDelay(sr) = 0 Then
                                            If (Survival(Havefewer, ir - currentLook, sr) > (looks(currentLook).BFE.HiBndZ(ir))) Then
                                                prob1 += 1
                                                ClinDelay(sr) = 1
                                            End If
                                        End If
                                    Else
                                        If (Survival(Havefewer, ir - currentLook, sr) > (looks(currentLook).BFE.HiBndZ(ir))) Then
                                            prob1 += 1

                                        End If
                                    End If
                                Next sr
                            End If

                            LoSpecCumProp(ir) = prob / numSims
                            HiHoCumProp(ir) = prob1 / numSims
                        End If
                        C(5) = Stop_At(ir, currentLook, LoSpecCumProp(ir), probFormat)
                        C(7) = Stop_At(ir, currentLook, HiHoCumProp(ir), probFormat)
                    End If
                    If looks(0).BFE.Binding = 0 Then
                        expectedN1 = expectedN1 + looks(currentLook).N1(ir) * (LoSpecCumProp(ir) + HiHoCumProp(ir))
                        ' Example: N2 of 80 with BE 0.05 and BFE 0.2 adds 80 × 0.25 = 20 when
                        ' BFE.Binding is 0, and 80 × 0.05 = 4 otherwise.
                        expectedN2 = expectedN2 + looks(currentLook).N2(ir) * (LoSpecCumProp(ir) + HiHoCumProp(ir))

                    Else
                        expectedN1 = expectedN1 + looks(currentLook).N1(ir) * LoSpecCumProp(ir)
                        expectedN2 = expectedN2 + looks(currentLook).N2(ir) * LoSpecCumProp(ir)
                    End If
                    cumStopProb = cumStopProb + LoSpecCumProp(ir)
                    If ir = numLooks Then
                        finalStopProb = LoSpecCumProp(ir)
                        If looks(0).BFE.Binding <> 0 Then
                            ' Example with BFE.Binding 1: cumStopProb 0.25 and a final N1 of 200
                            ' add 200 × 0.75 = 150.
                            expectedN1 = expectedN1 + (looks(currentLook).N1(numLooks) * (1 - cumStopProb))
                            expectedN2 = expectedN2 + (looks(currentLook).N2(numLooks) * (1 - cumStopProb))
                        End If
                    End If
                Case 8, 9
                    ' Design 8 forces the upper-bound direction into looks(0). Every other
                    ' step is the same as for designs 5 and 6.
                    If looks(0).GSDesign = 8 Then
                        looks(0).AlternativeHypo = 2
                    End If
                    ' After the assignment above, design 8 always takes the upper branch. Design 9
                    ' follows whatever AlternativeHypo is stored.
                    If looks(0).AlternativeHypo = 2 Then
                        C(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.HiBndZ(ir), boundDigits), boundFormat)
                        C(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFE.LoBndZ(ir), boundDigits), boundFormat)

                        C(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BH.LoBndZ(ir), boundDigits), boundFormat)
                        C(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFH.HiBndZ(ir), boundDigits), boundFormat)
                        If ir > currentLook Then
                            Dim prob As Integer = 0
                            Dim prob1 As Integer = 0
                            Dim probL As Integer = 0
                            Dim probU As Integer = 0

                            If countMode = 1 Then

                                For sr = 1 To numSims
                                    If (Survival(Havefewer, ir - currentLook, sr) > looks(currentLook).BE.HiBndZ(ir)) Then
                                        prob += 1 ' Increase the probability
                                    ElseIf (Survival(Havefewer, ir - currentLook, sr) < (looks(currentLook).BFE.LoBndZ(ir))) Then
                                        prob1 += 1
                                    End If
                                    ' Example with BE.HiBndZ 2.0, BFE.LoBndZ 0.3, BH.LoBndZ −1.8
                                    ' and BFH.HiBndZ 0.8: a statistic of 0.1 adds to prob1 only,
                                    ' 1.0 adds to probU only, and 0.5 adds to none.
                                    If (Survival(Havefewer, ir - currentLook, sr) < (looks(currentLook).BH.LoBndZ(ir))) Then
                                        probL += 1
                                    ElseIf (Survival(Havefewer, ir - currentLook, sr) > (looks(currentLook).BFH.HiBndZ(ir))) Then
                                        probU += 1
                                    End If
                                Next

                            Else

                                For sr = 1 To numSims

                                    ' A realization flagged at an earlier look skips all three
                                    ' checks. Over the whole run it can therefore add to at most
                                    ' one of prob and probL, and at most once.
                                    If ClinDelay(sr) = 0 Then
                                        If (Survival(Havefewer, ir - currentLook, sr) > looks(currentLook).BE.HiBndZ(ir)) Then
                                            prob += 1
                                            ClinDelay(sr) = 1
                                        End If
                                    End If
                                    If ClinDelay(sr) = 0 Then
                                        If (Survival(Havefewer, ir - currentLook, sr) < (looks(currentLook).BH.LoBndZ(ir))) Then
                                            probL += 1
                                            ClinDelay(sr) = 1
                                        End If
                                    End If

                                    If ClinDelay(sr) = 0 Then

                                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then

                                            ' Example with BFE.LoBndZ 0.3 and BFH.HiBndZ −0.3: a
                                            ' statistic of 0.0 lies between them, so it adds to
                                            ' prob1 and probU and stops the realization.
                                            If (Survival(Havefewer, ir - currentLook, sr) < (looks(currentLook).BFE.LoBndZ(ir))) And (Survival(Havefewer, ir - currentLook, sr) > (looks(currentLook).BFH.HiBndZ(ir))) Then
                                                prob1 += 1
                                                probU += 1
                                                ClinDelay(sr) = 1

                                            End If

                                        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then

                                            If (Survival(Havefewer, ir - currentLook, sr) < (looks(currentLook).BFE.LoBndZ(ir))) And (Survival(Havefewer, ir - currentLook, sr) > (looks(currentLook).BFH.HiBndZ(ir))) Then
                                                prob1 += 1 ' Increase the probability
                                                ClinDelay(sr) = 1
                                            End If


                                            ' With the same bounds, a statistic of 0.5 fails the
                                            ' joint test but exceeds −0.3. It adds to probU only
                                            ' and stays active.
                                            If (Survival(Havefewer, ir - currentLook, sr) > (looks(currentLook).BFH.HiBndZ(ir))) Then ' Increase the probability
                                                probU += 1

                                            End If
                                        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then

                                            If (Survival(Havefewer, ir - currentLook, sr) < looks(currentLook).BFE.LoBndZ(ir)) Then
                                                prob1 += 1
                                            End If

                                            ' With the same bounds, a statistic of −0.5 adds to
                                            ' prob1 only, while 0.0 adds to both tallies and stops
                                            ' the realization.
                                            If (Survival(Havefewer, ir - currentLook, sr) < looks(currentLook).BFE.LoBndZ(ir)) And (Survival(Havefewer, ir - currentLook, sr) > (looks(currentLook).BFH.HiBndZ(ir))) Then
                                                probU += 1
                                                ClinDelay(sr) = 1
                                            End If
                                        Else

                                            If (Survival(Havefewer, ir - currentLook, sr) < (looks(currentLook).BFE.LoBndZ(ir))) Then
                                                prob1 += 1

                                            End If
                                            ' Nothing is flagged in this branch, so the same
                                            ' realization can add to prob1 or probU again at a
                                            ' later look.
                                            If (Survival(Havefewer, ir - currentLook, sr) > (looks(currentLook).BFH.HiBndZ(ir))) Then
                                                probU += 1

                                            End If
                                        End If
                                    End If
                                Next
                            End If

                            LoSpecCumProp(ir) = prob / numSims
                            HiHoCumProp(ir) = prob1 / numSims
                            LoSpecProp(ir) = probL / numSims
                            HiHoProp(ir) = probU / numSims

                        End If
                        C(5) = Stop_At(ir, currentLook, LoSpecCumProp(ir), probFormat)
                        C(7) = Stop_At(ir, currentLook, HiHoCumProp(ir), probFormat)
                        C(9) = Stop_At(ir, currentLook, LoSpecProp(ir), probFormat)
                        C(11) = Stop_At(ir, currentLook, HiHoProp(ir), probFormat)
                    Else
                        C(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.LoBndZ(ir), boundDigits), boundFormat)
                        C(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFE.HiBndZ(ir), boundDigits), boundFormat)

                        C(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BH.HiBndZ(ir), boundDigits), boundFormat)
                        ' On the lower side BE and BFH use their lower bounds, while BFE and BH
                        ' use their upper ones.
                        C(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFH.LoBndZ(ir), boundDigits), boundFormat)
                        If ir > currentLook Then
                            Dim prob As Integer = 0
                            Dim prob1 As Integer = 0
                            Dim probL As Integer = 0
                            Dim probU As Integer = 0

                            If countMode = 1 Then

                                For sr = 1 To numSims

                                    If (Survival(Havefewer, ir - currentLook, sr) < looks(currentLook).BE.LoBndZ(ir)) Then
                                        prob += 1
                                    ElseIf (Survival(Havefewer, ir - currentLook, sr) > (looks(currentLook).BFE.HiBndZ(ir))) Then
                                        prob1 += 1
                                    End If
                                    ' Example with BE.LoBndZ −2.0, BFE.HiBndZ −0.3, BH.HiBndZ 1.8
                                    ' and BFH.LoBndZ −0.8: a statistic of −0.1 adds to prob1 only,
                                    ' −1.0 adds to probU only, and −0.5 adds to none.
                                    If (Survival(Havefewer, ir - currentLook, sr) > (looks(currentLook).BH.HiBndZ(ir))) Then
                                        probL += 1
                                    ElseIf (Survival(Havefewer, ir - currentLook, sr) < (looks(currentLook).BFH.LoBndZ(ir))) Then
                                        probU += 1
                                    End If
                                Next

                            Else

                                For sr = 1 To numSims
                                    If ClinDelay(sr) = 0 Then

                                        If (Survival(Havefewer, ir - currentLook, sr) < looks(currentLook).BE.LoBndZ(ir)) Then
                                            prob += 1
                                            ClinDelay(sr) = 1
                                        End If
                                    End If

                                    If ClinDelay(sr) = 0 Then

                                        If (Survival(Havefewer, ir - currentLook, sr) > (looks(currentLook).BH.HiBndZ(ir))) Then
                                            probL += 1
                                            ClinDelay(sr) = 1
                                        End If
                                    End If
                                    If ClinDelay(sr) = 0 Then

                                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then

                                            ' Example with BFE.HiBndZ −0.3 and BFH.LoBndZ 0.3: a
                                            ' statistic of 0.0 lies between them, so it adds to
                                            ' both tallies and stops the realization.
                                            If (Survival(Havefewer, ir - currentLook, sr) > (looks(currentLook).BFE.HiBndZ(ir))) And (Survival(Havefewer, ir - currentLook, sr) < (looks(currentLook).BFH.LoBndZ(ir))) Then
                                                prob1 += 1
                                                probU += 1
                                                ClinDelay(sr) = 1

                                            End If
                                        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then

                                            If (Survival(Havefewer, ir - currentLook, sr) > (looks(currentLook).BFE.HiBndZ(ir))) And (Survival(Havefewer, ir - currentLook, sr) < (looks(currentLook).BFH.LoBndZ(ir))) Then
                                                prob1 += 1 ' Increase the probability
                                                ClinDelay(sr) = 1
                                            End If


                                            ' With the same bounds, a statistic of −0.5 fails the
                                            ' joint test but is below 0.3. It adds to probU only
                                            ' and stays active.
                                            If (Survival(Havefewer, ir - currentLook, sr) < (looks(currentLook).BFH.LoBndZ(ir))) Then ' Increase the probability
                                                probU += 1

                                            End If
                                        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then

                                            If (Survival(Havefewer, ir - currentLook, sr) > looks(currentLook).BFE.HiBndZ(ir)) Then
                                                prob1 += 1
                                            End If

                                            ' With the same bounds, a statistic of 0.5 adds to
                                            ' prob1 only, while 0.0 adds to both tallies and stops
                                            ' the realization.
                                            If (Survival(Havefewer, ir - currentLook, sr) > looks(currentLook).BFE.HiBndZ(ir)) And (Survival(Havefewer, ir - currentLook, sr) < (looks(currentLook).BFH.LoBndZ(ir))) Then
                                                probU += 1
                                                ClinDelay(sr) = 1
                                            End If
                                        Else

                                            If (Survival(Havefewer, ir - currentLook, sr) > (looks(currentLook).BFE.HiBndZ(ir))) Then
                                                prob1 += 1

                                            End If
                                            If (Survival(Havefewer, ir - currentLook, sr) < (looks(currentLook).BFH.LoBndZ(ir))) Then
                                                probU += 1

                                            End If
                                        End If
                                    End If
                                Next
                            End If

                            LoSpecCumProp(ir) = prob / numSims
                            HiHoCumProp(ir) = prob1 / numSims
                            LoSpecProp(ir) = probL / numSims
                            HiHoProp(ir) = probU / numSims

                        End If
                        C(5) = Stop_At(ir, currentLook, LoSpecCumProp(ir), probFormat)
                        C(7) = Stop_At(ir, currentLook, HiHoCumProp(ir), probFormat)
                        C(9) = Stop_At(ir, currentLook, LoSpecProp(ir), probFormat)
                        C(11) = Stop_At(ir, currentLook, HiHoProp(ir), probFormat)
                    End If
                    If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                        expectedN1 = expectedN1 + looks(currentLook).N1(ir) * LoSpecCumProp(ir)
                        expectedN2 = expectedN2 + looks(currentLook).N2(ir) * LoSpecCumProp(ir)
                        expectedN1 = expectedN1 + looks(currentLook).N1(ir) * HiHoCumProp(ir)
                        expectedN2 = expectedN2 + looks(currentLook).N2(ir) * HiHoCumProp(ir)
                        expectedN1 = expectedN1 + looks(currentLook).N1(ir) * LoSpecProp(ir)
                        ' Example with both Binding values 0: N1 of 250 with BE 0.1, BFE 0.2 and
                        ' BH 0.04 adds 250 × 0.34 = 85 to expectedN1.
                        expectedN2 = expectedN2 + looks(currentLook).N2(ir) * LoSpecProp(ir)

                    ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                        expectedN1 = expectedN1 + looks(currentLook).N1(ir) * LoSpecCumProp(ir)
                        expectedN2 = expectedN2 + looks(currentLook).N2(ir) * LoSpecCumProp(ir)
                        expectedN1 = expectedN1 + looks(currentLook).N1(ir) * HiHoCumProp(ir)
                        expectedN2 = expectedN2 + looks(currentLook).N2(ir) * HiHoCumProp(ir)
                        expectedN1 = expectedN1 + looks(currentLook).N1(ir) * LoSpecProp(ir)
                        expectedN2 = expectedN2 + looks(currentLook).N2(ir) * LoSpecProp(ir)

                    ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                        expectedN1 = expectedN1 + looks(currentLook).N1(ir) * LoSpecCumProp(ir)
                        expectedN2 = expectedN2 + looks(currentLook).N2(ir) * LoSpecCumProp(ir)
                        expectedN1 = expectedN1 + looks(currentLook).N1(ir) * HiHoProp(ir)
                        expectedN2 = expectedN2 + looks(currentLook).N2(ir) * HiHoProp(ir)
                        expectedN1 = expectedN1 + looks(currentLook).N1(ir) * LoSpecProp(ir)
                        ' Example: N1 of 250 with BE 0.1, HiHoProp 0.06 and BH 0.04 adds 250 × 0.2
                        ' = 50 to expectedN1.
                        expectedN2 = expectedN2 + looks(currentLook).N2(ir) * LoSpecProp(ir)

                    Else
                        expectedN1 = expectedN1 + looks(currentLook).N1(ir) * LoSpecCumProp(ir)
                        expectedN2 = expectedN2 + looks(currentLook).N2(ir) * LoSpecCumProp(ir)
                        expectedN1 = expectedN1 + looks(currentLook).N1(ir) * LoSpecProp(ir)
                        expectedN2 = expectedN2 + looks(currentLook).N2(ir) * LoSpecProp(ir)

                    End If

                    cumStopProb = cumStopProb + (LoSpecCumProp(ir) + LoSpecProp(ir))
                    If ir = numLooks Then
                        ' As in designs 5 and 6, finalStopProb is the BE plus BH proportion of the
                        ' final look only.
                        finalStopProb = (LoSpecCumProp(ir) + LoSpecProp(ir))
                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then

                        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then

                        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then

                        Else
                            ' Example: cumStopProb 0.2 and a final N1 of 150 add 150 × 0.8 = 120
                            ' to expectedN1.
                            expectedN1 = expectedN1 + (looks(currentLook).N1(numLooks) * (1 - cumStopProb))
                            expectedN2 = expectedN2 + (looks(currentLook).N2(numLooks) * (1 - cumStopProb))
                        End If

                    End If
            End Select

            ' All 21 cells are copied, including unassigned ones that remain Nothing.
            For col = 0 To 20

                ' Row ir of table receives the cells of C one by one. C is a new array for each
                ' look, so no two rows share storage.
                table(ir, col) = C(col)
            Next

        Next


    End Sub


End Module
