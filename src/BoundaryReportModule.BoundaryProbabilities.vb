' Runs a simulation of a multi-look design from look currentLook onward and turns the outcome into
' a report table plus stopping and expected-size totals. The single routine works in two passes
' over shared local state. The first pass fills the three-index array Z with one statistic per
' simulated trial and later look, built by drawing two samples per trial through MixtureSimulator
' and scoring them with DesignModel.Obj_GSProb. The second pass walks every look, formats its
' size, Z and bound cells, counts the trials beyond each bound that the chosen GSDesign uses, and
' folds those fractions into the ByRef results. Counting must follow the first pass, because each
' look's count reads the Z slots of all trials.
Partial Module BoundaryReportModule

    ''' <summary>
    ''' Simulates numSims trials from look currentLook through numLooks, counts how often the
    ''' simulated statistic crosses each boundary at every later look, and writes one report row
    ''' per look into report. Results leave through the ByRef arguments: cumStop (summed
    ''' crossing fraction of BE, plus BH where the design has it), lastStop (that fraction at
    ''' the final look alone), and expectedN1 and expectedN2 (N1- and N2-weighted sums). looks(0)
    ''' supplies design-wide settings and looks(currentLook) the per-look sizes and bounds.
    ''' </summary>
    Private Sub ComputeBoundaryProbabilities(ByRef hypothesis As Integer, ByRef currentLook As Integer, ByRef numLooks As Integer, ByRef looks() As DesignModel.LookType, ByRef mode As Integer, ByRef cumStop As Double, ByRef lastStop As Double, ByRef expectedN1 As Double, ByRef expectedN2 As Double, ByRef numSims As Integer, ByRef panel As Pass2023.PanelFrm, ByRef meanInfo As DesignModel.GSMeanType, ByRef independent As Integer, ByRef scale As Double, ByRef probFormat As String, ByRef boundFormat As String, ByRef zFormat As String, ByRef nFormat As String, ByRef report(,) As Object, ByRef rulers() As PanelObjects.RulerType, ByRef header As PanelObjects.HeType)

        Dim jz As Integer
        Dim k As Integer
        ' The four SumZType counters belong to one look at a time: SumZTypeII counts BE crossings,
        ' SumZTypeII2 BH, SumZTypeII3 BFE and SumZTypeII4 BFH. Each branch resets the counters it
        ' uses to 0 before its look's count and divides them by numSims afterwards. Designs that
        ' do not use a bound never touch its counter.
        Dim SumZTypeI As Integer
        Dim SumZTypeII As Integer
        Dim SumZTypeII2 As Integer
        Dim SumZTypeII3 As Integer
        Dim SumZTypeII4 As Integer
        Dim FHi(), FLo() As Integer
        Dim HiPast(), LoPast() As Integer
        ' Z is declared without bounds here and is sized by the ReDim further down, once numLooks
        ' - currentLook and numSims are known. Its first index is the delta slot, its second the
        ' look offset and its third the trial.
        Dim Z(,,) As Double

        ' Draw counts come from the final look's N1 and N2 through MathHelper.RoundSampleSize. Each later
        ' aq and bq is taken the same way from look currentLook + s.
        Dim NumXi As Integer = MathHelper.RoundSampleSize(looks(currentLook).N1(numLooks))
        ' A trial's draws are sized for the final look, so every earlier look of the same trial
        ' can be scored from the same pair of arrays. If the rounded N1 or N2 is 0, the draw loop
        ' for that group runs zero times and only slot 0 of its array exists.
        Dim NumXj As Integer = MathHelper.RoundSampleSize(looks(currentLook).N2(numLooks))
        ' CInt rounds M1.N and M2.N to the nearest integer, and halves go to the even neighbour,
        ' so 2.5 becomes 2 and 3.5 becomes 4. A value outside the Integer range raises an overflow
        ' error here, before any simulation starts.
        Dim NumX1 As Integer = CInt(looks(currentLook).M1.N)
        Dim NumX2 As Integer = CInt(looks(currentLook).M2.N)

        'Set points for quadrature
        Dim XI(NumX1) As Double
        Dim XJ(NumX2) As Double
        For jz = 1 To NumX1
            XI(jz) = looks(currentLook).X1(jz)
        Next jz
        For k = 1 To NumX2
            XJ(k) = looks(currentLook).X2(k)
        Next k

        'Dimension array (number of deltas, remaining looks, number of simulations).
        ReDim Z(looks(0).NumDels, numLooks - currentLook, numSims)
        ' delcounter selects the delta slot written into Z, and FirstSet below must name the
        ' same slot because all counting reads Z(FirstSet, ...). Z's second index is the look
        ' minus currentLook: with currentLook = 2 and numLooks = 5, s runs 1 to 3 for looks 3 to 5.
        Dim delcounter As Integer = 1
        'Do for each simulation
        Dim h As Integer
        ' Each pass of this loop is one simulated trial h. It draws a fresh pair of samples,
        ' scores them at every look after currentLook, and stores the scores in Z(delcounter, s,
        ' h). Trials never share draws, so the counts later are over numSims independent trials.
        For h = 1 To numSims
            ' Progress is written to the notes box once every 1000 simulations. With numSims
            ' below 1000 nothing is written.
            If h Mod 1000 = 0 Then
                RtfFormatting.AppendText(panel.RichTextBox_Notes, String.Concat(StringTable.GetResourceString(1943926), h.ToString, StringTable.GetResourceString(71072), numSims.ToString, StringTable.GetResourceString(39297)))
            End If

            'Dimension deltas for quadrature.
            Dim Xis(NumXi) As Double
            Dim Xjs(NumXj) As Double

            Dim p As Integer
            ' Draws are stored at positions 1 to NumXi, one per first-group subject at the final
            ' look. Which delta parameter feeds SampleChiSquared depends on hypothesis, as the
            ' branch below shows.
            For p = 1 To NumXi
                ' With hypothesis = 0 the first group is drawn from the second group's Del M2, shifted
                ' by NIM: minus NIM when AlternativeHypo = 1, plus NIM for any other value.
                ' Otherwise the first group uses Del M1. AlternativeHypo is read here, before
                ' the design cases below may force it to 2, so on that call the draws follow
                ' the value passed in.
                If hypothesis = 0 Then
                    Select Case looks(0).AlternativeHypo
                        Case 1
                            Xis(p) = MixtureSimulator.SampleChiSquared(looks(0).Del(delcounter).M2 - looks(0).NIM)
                        Case Else
                            Xis(p) = MixtureSimulator.SampleChiSquared(looks(0).Del(delcounter).M2 + looks(0).NIM)
                    End Select
                Else
                    Xis(p) = MixtureSimulator.SampleChiSquared(looks(0).Del(delcounter).M1)
                End If
            Next p

            Dim q As Integer
            ' The second group always uses Del M2, whatever hypothesis is.
            For q = 1 To NumXj
                Xjs(q) = MixtureSimulator.SampleChiSquared(looks(0).Del(delcounter).M2)
            Next q

            Dim s As Integer
            ' When currentLook equals numLooks this loop runs zero times. Z then has a second
            ' dimension of size 0 and stays unread, every CurRspRst entry keeps its 0, and the
            ' report rows still get their size and bound cells.
            For s = 1 To numLooks - currentLook
                ' aq and bq are the rounded planned sizes at look currentLook + s, taken from the
                ' plan stored in looks(currentLook). With sizes 40, 80 and 120 and currentLook =
                ' 1, s = 1 gives the look-2 sizes and s = 2 the look-3 sizes.
                Dim aq As Integer = MathHelper.RoundSampleSize(looks(currentLook).N1(currentLook + s))
                Dim bq As Integer = MathHelper.RoundSampleSize(looks(currentLook).N2(currentLook + s))

                ' The same Xis and Xjs arrays go to every look of this trial, and only aq and bq
                ' change between calls. That ties one trial's looks together rather than drawing
                ' each look afresh. AlternativeHypo and NIM come from looks(0), so they are
                ' design-wide.
                Dim xn As Double = CDbl(DesignModel.Obj_GSProb(aq, bq, Xis, Xjs, looks(0).AlternativeHypo, looks(0).NIM))

                ' Slot s holds look currentLook + s, and the counting below reads it back as
                ' stagecounter - currentLook.
                Z(delcounter, s, h) = xn
            Next s
        Next h

        ' The looks array is shared with the caller, so this write to BE.LoSpentCum(0) is still
        ' visible after the call returns, like the AlternativeHypo changes in designs 2, 5 and 8.
        looks(currentLook).BE.LoSpentCum(0) = 0.0#

        Dim LastLevel As Object = MathHelper.LookRange(currentLook, numLooks - 1)
        SumZTypeI = 0

        'cell for first looped response set
        Dim FirstSet As Integer = 1

        ' These hold one flag per simulated trial, indexed 1 to numSims. With independent = 0 a
        ' trial is counted at the first look where it crosses, and its flag then keeps it out
        ' of later counts. independent = 1 counts every look on its own and never reads these
        ' arrays.
        If independent = 0 Then
            ' ReDim gives each flag array numSims + 1 zeroed entries on every call, so no trial
            ' starts out marked as stopped from an earlier call. Index 0 is never read because
            ' every counting loop runs k from 1.
            ReDim LoPast(numSims)
            ReDim HiPast(numSims)
            ReDim FLo(numSims)
            ReDim FHi(numSims)
        End If

        ' Per-look crossing fractions, indexed 1 to numLooks: CurRspRst for BE, CurRspRst2
        ' for BH, CurRspRst3 for BFE and CurRspRst4 for BFH.
        Dim CurRspRst() As Double
        Dim CurRspRst2() As Double
        Dim CurRspRst3() As Double
        Dim CurRspRst4() As Double
        ' ReDim zeroes all four arrays. Looks up to currentLook and bounds a design does not use
        ' keep 0, which is why the unconditional sums below can add those entries without changing
        ' the totals.
        ReDim CurRspRst(numLooks)
        ReDim CurRspRst2(numLooks)
        ReDim CurRspRst3(numLooks)
        ReDim CurRspRst4(numLooks)
        ' Only cumStop is reset here. expectedN1 and expectedN2 are added onto whatever the caller
        ' passes in, and lastStop is assigned only inside a design case at the final look.
        cumStop = 0.0#

        ' ReDim replaces the caller's array. Rows 1 to numLooks hold looks and row 0 stays
        ' empty. Columns are 0 look, 1 N1, 2 N2, 3 Z, then bound and crossing-fraction pairs.
        ReDim report(numLooks, 20)
        Dim stagecounter As Integer

        ' Every look from 1 to numLooks gets a row, including looks already passed. Only looks
        ' after currentLook are counted against Z. Earlier rows carry the plan's sizes, the stored
        ' Z and the bounds for display.
        For stagecounter = 1 To numLooks
            ' rowcontent is a new 21-cell array on each pass, and every cell starts as Nothing.
            ' Only the cells the chosen design writes are filled before the row is copied into
            ' report.
            Dim rowcontent(20) As Object
            Dim addtext As String

            ' Looks after currentLook get resource string 81221 as a prefix on their N1 and N2
            ' cells.
            If stagecounter > currentLook Then
                addtext = StringTable.GetResourceString(81221)
            Else
                addtext = ""
            End If

            rowcontent(0) = stagecounter.ToString
            ' Sizes for every row come from the plan held in looks(currentLook), indexed by
            ' stagecounter. The Z cell below instead reads looks(stagecounter).Z, the value stored
            ' on that look's own entry.
            rowcontent(1) = addtext & NumberFormatter.FormatValue(looks(currentLook).N1(stagecounter), nFormat)
            rowcontent(2) = addtext & NumberFormatter.FormatValue(looks(currentLook).N2(stagecounter), nFormat)
            ' Looks after currentLook get no Z. Looks up to currentLook show their own
            ' looks(stagecounter).Z, but the whole column stays empty while looks(currentLook).Z
            ' equals -1.7E+308.
            If stagecounter > currentLook Then
                rowcontent(3) = ""
            Else
                ' If looks(currentLook).Z equals -1.7E+308 no assignment happens, so cell 3 keeps
                ' Nothing rather than the empty string used for later looks.
                If looks(currentLook).Z <> -1.7E+308 Then
                    rowcontent(3) = NumberFormatter.FormatValue(looks(stagecounter).Z, zFormat) 'Z value
                End If
            End If

            ' GSDesign selects which bounds are shown and counted. Values 1 to 9 each have a case.
            ' Any other value matches no case, so the row keeps only columns 0 to 3, no fraction
            ' is counted and the ByRef totals keep the values set before the loop.
            Select Case looks(0).GSDesign
                Case 1
                    ' AlternativeHypo = 2 counts trials strictly above BE.HiBndZ. Any other value
                    ' counts trials strictly below BE.LoBndZ. A statistic exactly on the bound is
                    ' not counted either way.
                    If looks(0).AlternativeHypo = 2 Then
                        rowcontent(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.HiBndZ(stagecounter), scale), boundFormat)
                        ' Looks up to currentLook are not counted, so their CurRspRst entries stay 0
                        ' from the ReDim and add nothing to the sums.
                        If stagecounter > currentLook Then
                            SumZTypeII = 0
                            If independent = 1 Then
                                ' Example with 4 trials, BE.HiBndZ = 2 at looks 2 and 3, and
                                ' currentLook = 1. The Z values are 3, 1, 3, 0 at look 2 and 3, 3,
                                ' 0, 0 at look 3. Counting each look on its own gives 2/4 = 0.5 at
                                ' look 2 and 0.5 at look 3, because trial 1 is counted twice.
                                For k = 1 To numSims
                                    If Z(FirstSet, (stagecounter - currentLook), k) > looks(currentLook).BE.HiBndZ(stagecounter) Then SumZTypeII = SumZTypeII + 1
                                Next k
                            Else
                                For k = 1 To numSims
                                    ' The same data with independent = 0: look 2 counts trials 1
                                    ' and 3 and flags them, giving 0.5. Look 3 skips trial 1 and
                                    ' counts only trial 2, giving 1/4 = 0.25. So cumStop reaches
                                    ' 0.75 instead of 1.0.
                                    If LoPast(k) = 0 Then
                                        If Z(FirstSet, (stagecounter - currentLook), k) > looks(currentLook).BE.HiBndZ(stagecounter) Then
                                            SumZTypeII = SumZTypeII + 1
                                            LoPast(k) = 1
                                        End If
                                    End If
                                Next k
                            End If
                            ' Integer divided by Integer with / gives a Double in Visual
                            ' Basic, so 250 crossings out of 1000 give 0.25. numSims = 0
                            ' makes this 0/0, which is NaN rather than an error.
                            CurRspRst(stagecounter) = SumZTypeII / numSims
                        End If
                    Else
                        ' This branch mirrors the one above with the lower bound and a strict
                        ' less-than test. LoPast is again the only flag array that design 1 reads
                        ' or sets.
                        rowcontent(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.LoBndZ(stagecounter), scale), boundFormat)
                        If stagecounter > currentLook Then
                            SumZTypeII = 0
                            If independent = 1 Then
                                For k = 1 To numSims
                                    If Z(FirstSet, (stagecounter - currentLook), k) < looks(currentLook).BE.LoBndZ(stagecounter) Then SumZTypeII = SumZTypeII + 1
                                Next k
                            Else
                                For k = 1 To numSims
                                    If LoPast(k) = 0 Then
                                        If Z(FirstSet, (stagecounter - currentLook), k) < looks(currentLook).BE.LoBndZ(stagecounter) Then
                                            SumZTypeII = SumZTypeII + 1
                                            LoPast(k) = 1
                                        End If
                                    End If
                                Next k
                            End If
                            CurRspRst(stagecounter) = SumZTypeII / numSims
                        End If
                    End If
                    ' The same CurRspRst entry feeds the report cell, both size sums and
                    ' cumStop.
                    rowcontent(5) = CumProbUp(stagecounter, currentLook, CurRspRst(stagecounter), probFormat)
                    ' Each look adds its size times the fraction of trials stopping there.
                    ' Example: currentLook = 1, N1 = 40, 80, 120, with fractions 0.25 at look 2 and
                    ' 0.5 at look 3. That gives 80 × 0.25 = 20 and 120 × 0.5 = 60, then the
                    ' final step adds 120 × (1 − 0.75) = 30 for trials that never crossed, 110
                    ' in all.
                    expectedN1 = expectedN1 + looks(currentLook).N1(stagecounter) * CurRspRst(stagecounter)
                    expectedN2 = expectedN2 + looks(currentLook).N2(stagecounter) * CurRspRst(stagecounter)
                    cumStop = cumStop + CurRspRst(stagecounter)
                    ' Trials that never crossed are charged the final look's size. lastStop
                    ' keeps only the final look's own fraction, not the running total.
                    If stagecounter = numLooks Then
                        lastStop = CurRspRst(stagecounter)
                        ' Under independent = 1, the per-look fractions can add up past 1, as with
                        ' 1.0 in the four-trial example. 1 − cumStop is then zero or negative, and
                        ' this step adds nothing or subtracts.
                        expectedN1 = expectedN1 + looks(currentLook).N1(numLooks) * (1 - cumStop)
                        expectedN2 = expectedN2 + looks(currentLook).N2(numLooks) * (1 - cumStop)
                    End If

                Case 2, 3
                    ' This write stays in looks(0) after the call and is repeated at every
                    ' look, so design 2 always ends up with AlternativeHypo = 2. Designs 5 and
                    ' 8 do the same below.
                    If looks(0).GSDesign = 2 Then
                        looks(0).AlternativeHypo = 2
                    End If
                    ' Design 3 keeps whatever AlternativeHypo the caller set. Design 2 always
                    ' reaches this test with 2, because of the assignment just above.
                    If looks(0).AlternativeHypo = 2 Then

                        rowcontent(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.HiBndZ(stagecounter), scale), boundFormat)
                        ' In designs 2 and 3, column 6 holds the BH bound and column 7 its
                        ' fraction. BH uses the opposite side to BE: its low bound when BE uses
                        ' its high one, and its high bound otherwise.
                        rowcontent(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BH.LoBndZ(stagecounter), scale), boundFormat)

                        If stagecounter > currentLook Then
                            SumZTypeII = 0
                            SumZTypeII2 = 0
                            'add up those outside the boundaries.

                            If independent = 1 Then
                                ' With independent = 1 a trial counts toward BH at this look only if
                                ' it did not cross BE, so one look's two fractions never
                                ' overlap. Across looks the same trial can be counted again.
                                For k = 1 To numSims
                                    If Z(FirstSet, (stagecounter - currentLook), k) > looks(currentLook).BE.HiBndZ(stagecounter) Then
                                        SumZTypeII = SumZTypeII + 1
                                    Else
                                        If Z(FirstSet, (stagecounter - currentLook), k) < looks(currentLook).BH.LoBndZ(stagecounter) Then
                                            SumZTypeII2 = SumZTypeII2 + 1
                                        End If
                                    End If
                                Next k
                            Else
                                For k = 1 To numSims
                                    ' independent = 0 gives BE and BH separate flags: LoPast for
                                    ' BE and HiPast for BH. A trial stopped by BE at one look is
                                    ' still tested against BH at later looks, and the reverse.
                                    ' Each bound alone counts a trial at most once.
                                    If LoPast(k) = 0 Then
                                        If Z(FirstSet, (stagecounter - currentLook), k) > looks(currentLook).BE.HiBndZ(stagecounter) Then
                                            SumZTypeII = SumZTypeII + 1
                                            LoPast(k) = 1
                                        End If
                                    End If
                                    If HiPast(k) = 0 Then
                                        If Z(FirstSet, (stagecounter - currentLook), k) < looks(currentLook).BH.LoBndZ(stagecounter) Then
                                            SumZTypeII2 = SumZTypeII2 + 1
                                            HiPast(k) = 1
                                        End If
                                    End If
                                Next k
                            End If
                            ' Example with 1000 trials at one look: 200 above BE.HiBndZ and 150
                            ' below BH.LoBndZ give fractions 0.2 and 0.15. That look then adds
                            ' 0.35 to cumStop and, with N1 = 100 there, adds 100 × 0.35 = 35 to
                            ' expectedN1.
                            CurRspRst(stagecounter) = SumZTypeII / numSims
                            CurRspRst2(stagecounter) = SumZTypeII2 / numSims
                        End If
                        rowcontent(5) = CumProbUp(stagecounter, currentLook, CurRspRst(stagecounter), probFormat)
                        rowcontent(7) = CumProbUp(stagecounter, currentLook, CurRspRst2(stagecounter), probFormat)
                    Else
                        ' This is the mirror for any AlternativeHypo other than 2. BE is tested
                        ' below its low bound and BH above its high bound, with the same flag and
                        ' precedence rules as the branch above.
                        rowcontent(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.LoBndZ(stagecounter), scale), boundFormat)
                        rowcontent(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BH.HiBndZ(stagecounter), scale), boundFormat)
                        If stagecounter > currentLook Then
                            SumZTypeII = 0
                            SumZTypeII2 = 0
                            'add up those outside the boundaries.

                            If independent = 1 Then
                                ' As in the branch above, independent = 1 checks BH only for
                                ' trials that did not cross BE at this look. Without that Else, a
                                ' statistic outside both bounds would count twice at one look.
                                For k = 1 To numSims
                                    If Z(FirstSet, (stagecounter - currentLook), k) < looks(currentLook).BE.LoBndZ(stagecounter) Then
                                        SumZTypeII = SumZTypeII + 1
                                    Else
                                        If Z(FirstSet, (stagecounter - currentLook), k) > looks(currentLook).BH.HiBndZ(stagecounter) Then
                                            SumZTypeII2 = SumZTypeII2 + 1
                                        End If
                                    End If
                                Next k
                            Else
                                For k = 1 To numSims
                                    If LoPast(k) = 0 Then
                                        If Z(FirstSet, (stagecounter - currentLook), k) < looks(currentLook).BE.LoBndZ(stagecounter) Then
                                            SumZTypeII = SumZTypeII + 1
                                            LoPast(k) = 1
                                        End If
                                    End If
                                    If HiPast(k) = 0 Then
                                        If Z(FirstSet, (stagecounter - currentLook), k) > looks(currentLook).BH.HiBndZ(stagecounter) Then
                                            SumZTypeII2 = SumZTypeII2 + 1
                                            HiPast(k) = 1
                                        End If
                                    End If
                                Next k

                            End If
                            CurRspRst(stagecounter) = SumZTypeII / numSims
                            CurRspRst2(stagecounter) = SumZTypeII2 / numSims
                        End If
                        rowcontent(5) = CumProbUp(stagecounter, currentLook, CurRspRst(stagecounter), probFormat)
                        rowcontent(7) = CumProbUp(stagecounter, currentLook, CurRspRst2(stagecounter), probFormat)
                    End If

                    ' Both bounds stop a trial in designs 2 and 3, so both fractions are
                    ' charged this look's size and both go into cumStop.
                    expectedN1 = expectedN1 + looks(currentLook).N1(stagecounter) * (CurRspRst(stagecounter) + CurRspRst2(stagecounter))
                    expectedN2 = expectedN2 + looks(currentLook).N2(stagecounter) * (CurRspRst(stagecounter) + CurRspRst2(stagecounter))
                    cumStop = cumStop + (CurRspRst(stagecounter) + CurRspRst2(stagecounter))
                    If stagecounter = numLooks Then
                        ' lastStop covers only the final look's BE plus BH fractions. Looks up to
                        ' currentLook contribute 0, so with currentLook = numLooks both fractions
                        ' are 0 here.
                        lastStop = CurRspRst(stagecounter) + CurRspRst2(stagecounter)
                        expectedN1 = expectedN1 + looks(currentLook).N1(numLooks) * (1 - cumStop)
                        expectedN2 = expectedN2 + looks(currentLook).N2(numLooks) * (1 - cumStop)
                    End If

                ' Design 4 uses BE together with BFE and no BH. Column 6 therefore shows BFE's
                ' bound, on the side opposite BE, and column 7 shows BFE's fraction in CurRspRst3.
                Case 4
                    If looks(0).AlternativeHypo = 2 Then

                        rowcontent(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.HiBndZ(stagecounter), scale), boundFormat)
                        rowcontent(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFE.LoBndZ(stagecounter), scale), boundFormat)

                        If stagecounter > currentLook Then
                            SumZTypeII = 0
                            SumZTypeII3 = 0
                            'add up those outside the boundaries.
                            If independent = 1 Then
                                ' Binding is not consulted when independent = 1. BFE counts only
                                ' trials that did not cross BE at the same look.
                                For k = 1 To numSims
                                    If Z(FirstSet, (stagecounter - currentLook), k) > looks(currentLook).BE.HiBndZ(stagecounter) Then
                                        SumZTypeII = SumZTypeII + 1
                                    Else
                                        If Z(FirstSet, (stagecounter - currentLook), k) < looks(currentLook).BFE.LoBndZ(stagecounter) Then
                                            SumZTypeII3 = SumZTypeII3 + 1
                                        End If
                                    End If
                                Next k
                            Else
                                For k = 1 To numSims
                                    ' BE is tested first for each trial. Under independent = 0
                                    ' with Binding = 0, a trial that crosses BE at this look sets
                                    ' LoPast, so it is not also counted against BFE at the same
                                    ' look.
                                    If LoPast(k) = 0 Then
                                        If Z(FirstSet, (stagecounter - currentLook), k) > looks(currentLook).BE.HiBndZ(stagecounter) Then
                                            SumZTypeII = SumZTypeII + 1
                                            LoPast(k) = 1
                                        End If
                                    End If

                                    ' Binding is read from looks(0), while the bounds come from
                                    ' looks(currentLook). Example: a trial falls below BFE at look
                                    ' 2 and rises above BE at look 3. With Binding = 0 it counts
                                    ' for BFE at look 2 and is then flagged, so look 3 skips it.
                                    ' With any other Binding, no flag is set, so BE still counts
                                    ' it at look 3.
                                    If looks(0).BFE.Binding = 0 Then
                                        If LoPast(k) = 0 Then
                                            If Z(FirstSet, (stagecounter - currentLook), k) < looks(currentLook).BFE.LoBndZ(stagecounter) Then
                                                SumZTypeII3 = SumZTypeII3 + 1
                                                LoPast(k) = 1
                                            End If
                                        End If
                                    Else
                                        ' Without the LoPast check and without setting a flag, BFE
                                        ' here counts every trial below its bound at this look,
                                        ' including trials that BE stopped at an earlier look or
                                        ' at this one.
                                        If Z(FirstSet, (stagecounter - currentLook), k) < looks(currentLook).BFE.LoBndZ(stagecounter) Then
                                            SumZTypeII3 = SumZTypeII3 + 1
                                        End If
                                    End If

                                Next k
                            End If
                            ' When Binding is nonzero, BE and BFE counts can overlap between
                            ' looks. CurRspRst3 then measures crossings rather than stops, which
                            ' is why only CurRspRst feeds cumStop below.
                            CurRspRst(stagecounter) = SumZTypeII / numSims
                            CurRspRst3(stagecounter) = SumZTypeII3 / numSims
                        End If
                        rowcontent(5) = CumProbUp(stagecounter, currentLook, CurRspRst(stagecounter), probFormat)
                        rowcontent(7) = CumProbUp(stagecounter, currentLook, CurRspRst3(stagecounter), probFormat)
                    Else
                        ' This is the mirror for any AlternativeHypo other than 2. BE is tested
                        ' below its low bound and BFE above its high bound, with the same Binding
                        ' rules as the branch above.
                        rowcontent(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.LoBndZ(stagecounter), scale), boundFormat)
                        rowcontent(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFE.HiBndZ(stagecounter), scale), boundFormat)

                        If stagecounter > currentLook Then
                            SumZTypeII = 0
                            SumZTypeII3 = 0
                            'add up those outside the boundaries.
                            If independent = 1 Then
                                For k = 1 To numSims
                                    If Z(FirstSet, (stagecounter - currentLook), k) < looks(currentLook).BE.LoBndZ(stagecounter) Then
                                        SumZTypeII = SumZTypeII + 1
                                    Else
                                        If Z(FirstSet, (stagecounter - currentLook), k) > looks(currentLook).BFE.HiBndZ(stagecounter) Then
                                            SumZTypeII3 = SumZTypeII3 + 1
                                        End If
                                    End If
                                Next k
                            Else
                                For k = 1 To numSims
                                    If LoPast(k) = 0 Then
                                        If Z(FirstSet, (stagecounter - currentLook), k) < looks(currentLook).BE.LoBndZ(stagecounter) Then
                                            SumZTypeII = SumZTypeII + 1
                                            LoPast(k) = 1
                                        End If
                                    End If

                                    ' The same Binding rule as above: only with Binding = 0 does a
                                    ' BFE crossing set LoPast and keep the trial out of every
                                    ' later BE or BFE count.
                                    If looks(0).BFE.Binding = 0 Then
                                        If LoPast(k) = 0 Then
                                            If Z(FirstSet, (stagecounter - currentLook), k) > looks(currentLook).BFE.HiBndZ(stagecounter) Then
                                                SumZTypeII3 = SumZTypeII3 + 1
                                                LoPast(k) = 1
                                            End If
                                        End If
                                    Else
                                        If Z(FirstSet, (stagecounter - currentLook), k) > looks(currentLook).BFE.HiBndZ(stagecounter) Then
                                            SumZTypeII3 = SumZTypeII3 + 1
                                        End If

                                    End If

                                Next k

                            End If
                            CurRspRst(stagecounter) = SumZTypeII / numSims
                            CurRspRst3(stagecounter) = SumZTypeII3 / numSims
                        End If

                        rowcontent(5) = CumProbUp(stagecounter, currentLook, CurRspRst(stagecounter), probFormat)
                        rowcontent(7) = CumProbUp(stagecounter, currentLook, CurRspRst3(stagecounter), probFormat)
                    End If

                    ' Only a BFE crossing with Binding = 0 ends a trial, so only then is its
                    ' fraction charged this look's size. cumStop adds only the BE fraction
                    ' either way.
                    If looks(0).BFE.Binding = 0 Then
                        expectedN1 = expectedN1 + looks(currentLook).N1(stagecounter) * (CurRspRst(stagecounter) + CurRspRst3(stagecounter))
                        expectedN2 = expectedN2 + looks(currentLook).N2(stagecounter) * (CurRspRst(stagecounter) + CurRspRst3(stagecounter))
                    Else
                        expectedN1 = expectedN1 + looks(currentLook).N1(stagecounter) * CurRspRst(stagecounter)
                        expectedN2 = expectedN2 + looks(currentLook).N2(stagecounter) * CurRspRst(stagecounter)
                    End If

                    cumStop = cumStop + CurRspRst(stagecounter)
                    If stagecounter = numLooks Then
                        lastStop = CurRspRst(stagecounter)
                        ' With Binding = 0 no remainder is added, so trials that cross neither
                        ' bound by the final look add nothing to expectedN1 or expectedN2. With any
                        ' other Binding only BE stops a trial, and under independent = 0, 1 −
                        ' cumStop is the share never stopped.
                        If looks(0).BFE.Binding <> 0 Then
                            expectedN1 = expectedN1 + looks(currentLook).N1(numLooks) * (1 - cumStop)
                            expectedN2 = expectedN2 + looks(currentLook).N2(numLooks) * (1 - cumStop)
                        End If
                    End If

                ' Designs 5 and 6 use all four bounds. BE's fraction goes to CurRspRst, BH's to
                ' CurRspRst2, BFE's to CurRspRst3 and BFH's to CurRspRst4. Design 5 forces
                ' AlternativeHypo to 2 in looks(0), as design 2 does.
                Case 5, 6
                    If looks(0).GSDesign = 5 Then
                        looks(0).AlternativeHypo = 2
                    End If
                    If looks(0).AlternativeHypo = 2 Then

                        ' Column layout for four bounds: 4 and 5 hold BE's bound and fraction, 6
                        ' and 7 BFE, 8 and 9 BH, 10 and 11 BFH. Columns 12 to 20 are never
                        ' written, so they reach report as Nothing.
                        rowcontent(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.HiBndZ(stagecounter), scale), boundFormat)
                        rowcontent(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFE.LoBndZ(stagecounter), scale), boundFormat)
                        rowcontent(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BH.LoBndZ(stagecounter), scale), boundFormat)
                        rowcontent(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFH.HiBndZ(stagecounter), scale), boundFormat)

                        If stagecounter > currentLook Then
                            SumZTypeII = 0

                            'add up those outside the boundaries.

                            SumZTypeII3 = 0
                            SumZTypeII2 = 0
                            SumZTypeII4 = 0
                            ' independent = 1 treats BE/BFE and BH/BFH as two separate pairs. Within
                            ' a pair the second bound counts only if the first was not
                            ' crossed, but one trial can be counted in both pairs at the same
                            ' look.
                            If independent = 1 Then
                                ' Each pair is decided with If/Else, so within BE/BFE only one of
                                ' the two can count a trial at one look, and likewise within
                                ' BH/BFH.
                                For k = 1 To numSims

                                    If Z(FirstSet, (stagecounter - currentLook), k) > looks(currentLook).BE.HiBndZ(stagecounter) Then
                                        SumZTypeII = SumZTypeII + 1
                                    Else
                                        If Z(FirstSet, (stagecounter - currentLook), k) < looks(currentLook).BFE.LoBndZ(stagecounter) Then
                                            SumZTypeII3 = SumZTypeII3 + 1
                                        End If
                                    End If
                                    If Z(FirstSet, (stagecounter - currentLook), k) < looks(currentLook).BH.LoBndZ(stagecounter) Then
                                        SumZTypeII2 = SumZTypeII2 + 1
                                    Else
                                        If Z(FirstSet, (stagecounter - currentLook), k) > looks(currentLook).BFH.HiBndZ(stagecounter) Then
                                            SumZTypeII4 = SumZTypeII4 + 1
                                        End If
                                    End If
                                Next k
                            Else
                                ' independent = 0 shares a single LoPast flag across all four
                                ' bounds, tested in order BE, BH, then the BFE/BFH pair. A
                                ' trial stopped by BE is therefore not tested against BH at
                                ' the same look.
                                For k = 1 To numSims

                                    If LoPast(k) = 0 Then
                                        If Z(FirstSet, (stagecounter - currentLook), k) > looks(currentLook).BE.HiBndZ(stagecounter) Then
                                            SumZTypeII = SumZTypeII + 1
                                            LoPast(k) = 1
                                        End If
                                    End If

                                    If LoPast(k) = 0 Then
                                        If Z(FirstSet, (stagecounter - currentLook), k) < looks(currentLook).BH.LoBndZ(stagecounter) Then
                                            SumZTypeII2 = SumZTypeII2 + 1
                                            LoPast(k) = 1
                                        End If
                                    End If

                                    If LoPast(k) = 0 Then
                                        ' BFE and BFH are tested together only on trials not yet
                                        ' flagged. With both Binding values 0, a trial counts only
                                        ' if it lies below BFE.LoBndZ and also above BFH.HiBndZ.
                                        ' It then adds to both counters and is flagged. Example:
                                        ' bounds 0.5 and -0.5 and Z = 0.1 match, while Z = 0.7
                                        ' matches neither.
                                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                            If Z(FirstSet, (stagecounter - currentLook), k) < looks(currentLook).BFE.LoBndZ(stagecounter) And Z(FirstSet, (stagecounter - currentLook), k) > looks(currentLook).BFH.HiBndZ(stagecounter) Then
                                                SumZTypeII3 = SumZTypeII3 + 1
                                                SumZTypeII4 = SumZTypeII4 + 1
                                                LoPast(k) = 1
                                            End If
                                        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                            If Z(FirstSet, (stagecounter - currentLook), k) < looks(currentLook).BFE.LoBndZ(stagecounter) And Z(FirstSet, (stagecounter - currentLook), k) > looks(currentLook).BFH.HiBndZ(stagecounter) Then
                                                SumZTypeII3 = SumZTypeII3 + 1
                                                LoPast(k) = 1
                                            End If
                                            If Z(FirstSet, (stagecounter - currentLook), k) > looks(currentLook).BFH.HiBndZ(stagecounter) Then
                                                SumZTypeII4 = SumZTypeII4 + 1
                                            End If
                                        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                            If Z(FirstSet, (stagecounter - currentLook), k) < looks(currentLook).BFE.LoBndZ(stagecounter) Then
                                                SumZTypeII3 = SumZTypeII3 + 1
                                            End If
                                            If Z(FirstSet, (stagecounter - currentLook), k) < looks(currentLook).BFE.LoBndZ(stagecounter) And Z(FirstSet, (stagecounter - currentLook), k) > looks(currentLook).BFH.HiBndZ(stagecounter) Then
                                                SumZTypeII4 = SumZTypeII4 + 1
                                                LoPast(k) = 1
                                            End If
                                        Else
                                            If Z(FirstSet, (stagecounter - currentLook), k) < looks(currentLook).BFE.LoBndZ(stagecounter) Then
                                                SumZTypeII3 = SumZTypeII3 + 1
                                            End If
                                            If Z(FirstSet, (stagecounter - currentLook), k) > looks(currentLook).BFH.HiBndZ(stagecounter) Then
                                                SumZTypeII4 = SumZTypeII4 + 1
                                            End If
                                        End If
                                    End If
                                Next k
                            End If

                            ' Every division here uses the same numSims. Trials flagged at earlier
                            ' looks stay in the denominator, so each fraction is a share of all
                            ' simulated trials, not of those still running.
                            CurRspRst(stagecounter) = SumZTypeII / numSims
                            CurRspRst3(stagecounter) = SumZTypeII3 / numSims
                            CurRspRst2(stagecounter) = SumZTypeII2 / numSims
                            CurRspRst4(stagecounter) = SumZTypeII4 / numSims
                        End If
                        rowcontent(5) = CumProbUp(stagecounter, currentLook, CurRspRst(stagecounter), probFormat)
                        rowcontent(7) = CumProbUp(stagecounter, currentLook, CurRspRst3(stagecounter), probFormat)
                        rowcontent(9) = CumProbUp(stagecounter, currentLook, CurRspRst2(stagecounter), probFormat)
                        rowcontent(11) = CumProbUp(stagecounter, currentLook, CurRspRst4(stagecounter), probFormat)
                    Else
                        ' This is the mirror for any AlternativeHypo other than 2. Each of the
                        ' four tests flips its side, so BE uses its low bound, BH its high bound,
                        ' and the BFE/BFH band lies above BFE.HiBndZ and below BFH.LoBndZ.
                        rowcontent(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.LoBndZ(stagecounter), scale), boundFormat)
                        rowcontent(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFE.HiBndZ(stagecounter), scale), boundFormat)
                        rowcontent(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BH.HiBndZ(stagecounter), scale), boundFormat)
                        rowcontent(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFH.LoBndZ(stagecounter), scale), boundFormat)

                        If stagecounter > currentLook Then
                            SumZTypeII = 0

                            'add up those outside the boundaries.

                            SumZTypeII3 = 0
                            SumZTypeII2 = 0
                            SumZTypeII4 = 0
                            If independent = 1 Then
                                For k = 1 To numSims

                                    If Z(FirstSet, (stagecounter - currentLook), k) < looks(currentLook).BE.LoBndZ(stagecounter) Then
                                        SumZTypeII = SumZTypeII + 1
                                    Else
                                        If Z(FirstSet, (stagecounter - currentLook), k) > looks(currentLook).BFE.HiBndZ(stagecounter) Then
                                            SumZTypeII3 = SumZTypeII3 + 1
                                        End If
                                    End If
                                    If Z(FirstSet, (stagecounter - currentLook), k) > looks(currentLook).BH.HiBndZ(stagecounter) Then
                                        SumZTypeII2 = SumZTypeII2 + 1
                                    Else
                                        If Z(FirstSet, (stagecounter - currentLook), k) < looks(currentLook).BFH.LoBndZ(stagecounter) Then
                                            SumZTypeII4 = SumZTypeII4 + 1
                                        End If
                                    End If
                                Next k
                            Else
                                ' independent = 0 uses the same shared LoPast order as the branch
                                ' above: BE, then BH, then the BFE/BFH band.
                                For k = 1 To numSims
                                    If LoPast(k) = 0 Then
                                        If Z(FirstSet, (stagecounter - currentLook), k) < looks(currentLook).BE.LoBndZ(stagecounter) Then
                                            SumZTypeII = SumZTypeII + 1
                                            LoPast(k) = 1
                                        End If
                                    End If
                                    If LoPast(k) = 0 Then
                                        If Z(FirstSet, (stagecounter - currentLook), k) > looks(currentLook).BH.HiBndZ(stagecounter) Then
                                            SumZTypeII2 = SumZTypeII2 + 1
                                            LoPast(k) = 1
                                        End If
                                    End If
                                    If LoPast(k) = 0 Then
                                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                            ' The mirrored band: with both Binding values 0, a
                                            ' trial must lie above BFE.HiBndZ and below BFH.LoBndZ
                                            ' at once to add to both counters and be flagged.
                                            If Z(FirstSet, (stagecounter - currentLook), k) > looks(currentLook).BFE.HiBndZ(stagecounter) And Z(FirstSet, (stagecounter - currentLook), k) < looks(currentLook).BFH.LoBndZ(stagecounter) Then
                                                SumZTypeII3 = SumZTypeII3 + 1
                                                SumZTypeII4 = SumZTypeII4 + 1
                                                LoPast(k) = 1
                                            End If
                                        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                            If Z(FirstSet, (stagecounter - currentLook), k) > looks(currentLook).BFE.HiBndZ(stagecounter) And Z(FirstSet, (stagecounter - currentLook), k) < looks(currentLook).BFH.LoBndZ(stagecounter) Then
                                                SumZTypeII3 = SumZTypeII3 + 1
                                                LoPast(k) = 1
                                            End If
                                            If Z(FirstSet, (stagecounter - currentLook), k) < looks(currentLook).BFH.LoBndZ(stagecounter) Then
                                                SumZTypeII4 = SumZTypeII4 + 1
                                            End If
                                        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                            If Z(FirstSet, (stagecounter - currentLook), k) > looks(currentLook).BFE.HiBndZ(stagecounter) Then
                                                SumZTypeII3 = SumZTypeII3 + 1
                                            End If
                                            If Z(FirstSet, (stagecounter - currentLook), k) > looks(currentLook).BFE.HiBndZ(stagecounter) And Z(FirstSet, (stagecounter - currentLook), k) < looks(currentLook).BFH.LoBndZ(stagecounter) Then
                                                SumZTypeII4 = SumZTypeII4 + 1
                                                LoPast(k) = 1
                                            End If
                                        Else
                                            If Z(FirstSet, (stagecounter - currentLook), k) > looks(currentLook).BFE.HiBndZ(stagecounter) Then
                                                SumZTypeII3 = SumZTypeII3 + 1
                                            End If
                                            If Z(FirstSet, (stagecounter - currentLook), k) < looks(currentLook).BFH.LoBndZ(stagecounter) Then
                                                SumZTypeII4 = SumZTypeII4 + 1
                                            End If
                                        End If
                                    End If
                                Next k
                            End If
                            CurRspRst(stagecounter) = SumZTypeII / numSims
                            CurRspRst3(stagecounter) = SumZTypeII3 / numSims
                            CurRspRst2(stagecounter) = SumZTypeII2 / numSims
                            CurRspRst4(stagecounter) = SumZTypeII4 / numSims
                        End If
                        rowcontent(5) = CumProbUp(stagecounter, currentLook, CurRspRst(stagecounter), probFormat)
                        rowcontent(7) = CumProbUp(stagecounter, currentLook, CurRspRst3(stagecounter), probFormat)
                        rowcontent(9) = CumProbUp(stagecounter, currentLook, CurRspRst2(stagecounter), probFormat)
                        rowcontent(11) = CumProbUp(stagecounter, currentLook, CurRspRst4(stagecounter), probFormat)
                    End If
                    ' BE and BH fractions are charged this look's size in all four branches. The
                    ' first two branches also charge the BFE fraction in CurRspRst3 and so add the
                    ' same terms. The third charges the BFH fraction in CurRspRst4. The last
                    ' charges neither.
                    If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                        expectedN1 = expectedN1 + looks(currentLook).N1(stagecounter) * CurRspRst(stagecounter)
                        expectedN2 = expectedN2 + looks(currentLook).N2(stagecounter) * CurRspRst(stagecounter)
                        expectedN1 = expectedN1 + looks(currentLook).N1(stagecounter) * CurRspRst3(stagecounter)
                        expectedN2 = expectedN2 + looks(currentLook).N2(stagecounter) * CurRspRst3(stagecounter)
                        expectedN1 = expectedN1 + looks(currentLook).N1(stagecounter) * CurRspRst2(stagecounter)
                        expectedN2 = expectedN2 + looks(currentLook).N2(stagecounter) * CurRspRst2(stagecounter)
                    ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                        expectedN1 = expectedN1 + looks(currentLook).N1(stagecounter) * CurRspRst(stagecounter)
                        expectedN2 = expectedN2 + looks(currentLook).N2(stagecounter) * CurRspRst(stagecounter)
                        expectedN1 = expectedN1 + looks(currentLook).N1(stagecounter) * CurRspRst3(stagecounter)
                        expectedN2 = expectedN2 + looks(currentLook).N2(stagecounter) * CurRspRst3(stagecounter)
                        expectedN1 = expectedN1 + looks(currentLook).N1(stagecounter) * CurRspRst2(stagecounter)
                        expectedN2 = expectedN2 + looks(currentLook).N2(stagecounter) * CurRspRst2(stagecounter)
                    ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                        expectedN1 = expectedN1 + looks(currentLook).N1(stagecounter) * CurRspRst(stagecounter)
                        expectedN2 = expectedN2 + looks(currentLook).N2(stagecounter) * CurRspRst(stagecounter)
                        expectedN1 = expectedN1 + looks(currentLook).N1(stagecounter) * CurRspRst4(stagecounter)
                        expectedN2 = expectedN2 + looks(currentLook).N2(stagecounter) * CurRspRst4(stagecounter)
                        expectedN1 = expectedN1 + looks(currentLook).N1(stagecounter) * CurRspRst2(stagecounter)
                        expectedN2 = expectedN2 + looks(currentLook).N2(stagecounter) * CurRspRst2(stagecounter)
                    Else
                        expectedN1 = expectedN1 + looks(currentLook).N1(stagecounter) * CurRspRst(stagecounter)
                        expectedN2 = expectedN2 + looks(currentLook).N2(stagecounter) * CurRspRst(stagecounter)
                        expectedN1 = expectedN1 + looks(currentLook).N1(stagecounter) * CurRspRst2(stagecounter)
                        expectedN2 = expectedN2 + looks(currentLook).N2(stagecounter) * CurRspRst2(stagecounter)
                    End If

                    'If we are on the last stage, then add the remaining sample size for the sequences that did not stop.
                    cumStop = cumStop + (CurRspRst(stagecounter) + CurRspRst2(stagecounter))
                    ' cumStop sums only the BE and BH fractions. The three empty branches
                    ' add no remainder. Only the last case, where no BFE or BFH crossing stops
                    ' a trial, charges the final look's size for 1 − cumStop.
                    If stagecounter = numLooks Then
                        lastStop = CurRspRst(stagecounter) + CurRspRst2(stagecounter)
                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                        Else
                            expectedN1 = expectedN1 + looks(currentLook).N1(numLooks) * (1 - cumStop)
                            expectedN2 = expectedN2 + looks(currentLook).N2(numLooks) * (1 - cumStop)
                        End If
                    End If

                ' Design 7 repeats design 4's logic exactly: BE and BFE only, the same Binding
                ' rules, the same column layout and the same expected-size and cumStop handling.
                Case 7
                    If looks(0).AlternativeHypo = 2 Then

                        rowcontent(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.HiBndZ(stagecounter), scale), boundFormat)
                        rowcontent(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFE.LoBndZ(stagecounter), scale), boundFormat)

                        If stagecounter > currentLook Then
                            SumZTypeII = 0
                            SumZTypeII3 = 0
                            'add up those outside the boundaries.
                            If independent = 1 Then
                                For k = 1 To numSims
                                    If Z(FirstSet, (stagecounter - currentLook), k) > looks(currentLook).BE.HiBndZ(stagecounter) Then
                                        SumZTypeII = SumZTypeII + 1
                                    Else
                                        If Z(FirstSet, (stagecounter - currentLook), k) < looks(currentLook).BFE.LoBndZ(stagecounter) Then
                                            SumZTypeII3 = SumZTypeII3 + 1
                                        End If
                                    End If
                                Next k
                            Else
                                For k = 1 To numSims
                                    If LoPast(k) = 0 Then
                                        If Z(FirstSet, (stagecounter - currentLook), k) > looks(currentLook).BE.HiBndZ(stagecounter) Then
                                            SumZTypeII = SumZTypeII + 1
                                            LoPast(k) = 1
                                        End If
                                    End If

                                    If looks(0).BFE.Binding = 0 Then
                                        If LoPast(k) = 0 Then
                                            If Z(FirstSet, (stagecounter - currentLook), k) < looks(currentLook).BFE.LoBndZ(stagecounter) Then
                                                SumZTypeII3 = SumZTypeII3 + 1
                                                LoPast(k) = 1
                                            End If
                                        End If
                                    Else
                                        If Z(FirstSet, (stagecounter - currentLook), k) < looks(currentLook).BFE.LoBndZ(stagecounter) Then
                                            SumZTypeII3 = SumZTypeII3 + 1
                                        End If
                                    End If

                                Next k

                            End If
                            CurRspRst(stagecounter) = SumZTypeII / numSims
                            CurRspRst3(stagecounter) = SumZTypeII3 / numSims
                        End If

                        rowcontent(5) = CumProbUp(stagecounter, currentLook, CurRspRst(stagecounter), probFormat)
                        rowcontent(7) = CumProbUp(stagecounter, currentLook, CurRspRst3(stagecounter), probFormat)
                    Else
                        rowcontent(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.LoBndZ(stagecounter), scale), boundFormat)
                        rowcontent(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFE.HiBndZ(stagecounter), scale), boundFormat)

                        If stagecounter > currentLook Then
                            SumZTypeII = 0
                            SumZTypeII3 = 0
                            'add up those outside the boundaries.
                            If independent = 1 Then
                                For k = 1 To numSims
                                    If Z(FirstSet, (stagecounter - currentLook), k) < looks(currentLook).BE.LoBndZ(stagecounter) Then
                                        SumZTypeII = SumZTypeII + 1
                                    Else
                                        If Z(FirstSet, (stagecounter - currentLook), k) > looks(currentLook).BFE.HiBndZ(stagecounter) Then
                                            SumZTypeII3 = SumZTypeII3 + 1
                                        End If
                                    End If
                                Next k
                            Else
                                For k = 1 To numSims
                                    If LoPast(k) = 0 Then
                                        If Z(FirstSet, (stagecounter - currentLook), k) < looks(currentLook).BE.LoBndZ(stagecounter) Then
                                            SumZTypeII = SumZTypeII + 1
                                            LoPast(k) = 1
                                        End If
                                    End If

                                    If looks(0).BFE.Binding = 0 Then
                                        If LoPast(k) = 0 Then
                                            If Z(FirstSet, (stagecounter - currentLook), k) > looks(currentLook).BFE.HiBndZ(stagecounter) Then
                                                SumZTypeII3 = SumZTypeII3 + 1
                                                LoPast(k) = 1
                                            End If
                                        End If
                                    Else
                                        If Z(FirstSet, (stagecounter - currentLook), k) > looks(currentLook).BFE.HiBndZ(stagecounter) Then
                                            SumZTypeII3 = SumZTypeII3 + 1
                                        End If
                                    End If

                                Next k

                            End If
                            CurRspRst(stagecounter) = SumZTypeII / numSims
                            CurRspRst3(stagecounter) = SumZTypeII3 / numSims
                        End If

                        rowcontent(5) = CumProbUp(stagecounter, currentLook, CurRspRst(stagecounter), probFormat)
                        rowcontent(7) = CumProbUp(stagecounter, currentLook, CurRspRst3(stagecounter), probFormat)
                    End If

                    ' As in design 4, a BFE fraction is charged this look's size only when Binding
                    ' = 0. Only then does a BFE crossing flag the trial and end it.
                    If looks(0).BFE.Binding = 0 Then
                        expectedN1 = expectedN1 + looks(currentLook).N1(stagecounter) * (CurRspRst(stagecounter) + CurRspRst3(stagecounter))
                        expectedN2 = expectedN2 + looks(currentLook).N2(stagecounter) * (CurRspRst(stagecounter) + CurRspRst3(stagecounter))
                    Else
                        expectedN1 = expectedN1 + looks(currentLook).N1(stagecounter) * CurRspRst(stagecounter)
                        expectedN2 = expectedN2 + looks(currentLook).N2(stagecounter) * CurRspRst(stagecounter)
                    End If

                    cumStop = cumStop + CurRspRst(stagecounter)
                    If stagecounter = numLooks Then
                        lastStop = CurRspRst(stagecounter)
                        ' With Binding = 0 the final step adds no remainder. For Binding values
                        ' other than 0, trials that never crossed BE are charged the final look's
                        ' size.
                        If looks(0).BFE.Binding <> 0 Then
                            expectedN1 = expectedN1 + looks(currentLook).N1(numLooks) * (1 - cumStop)
                            expectedN2 = expectedN2 + looks(currentLook).N2(numLooks) * (1 - cumStop)
                        End If
                    End If

                ' Designs 8 and 9 repeat designs 5 and 6 exactly: the four bounds, the forced
                ' AlternativeHypo for design 8, the shared LoPast order and the same Binding
                ' combinations.
                Case 8, 9
                    If looks(0).GSDesign = 8 Then
                        looks(0).AlternativeHypo = 2
                    End If
                    If looks(0).AlternativeHypo = 2 Then

                        rowcontent(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.HiBndZ(stagecounter), scale), boundFormat)
                        rowcontent(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFE.LoBndZ(stagecounter), scale), boundFormat)
                        rowcontent(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BH.LoBndZ(stagecounter), scale), boundFormat)
                        rowcontent(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFH.HiBndZ(stagecounter), scale), boundFormat)

                        If stagecounter > currentLook Then
                            SumZTypeII = 0

                            'add up those outside the boundaries.

                            SumZTypeII3 = 0
                            SumZTypeII2 = 0
                            SumZTypeII4 = 0
                            If independent = 1 Then
                                For k = 1 To numSims

                                    If Z(FirstSet, (stagecounter - currentLook), k) > looks(currentLook).BE.HiBndZ(stagecounter) Then
                                        SumZTypeII = SumZTypeII + 1
                                    Else
                                        If Z(FirstSet, (stagecounter - currentLook), k) < looks(currentLook).BFE.LoBndZ(stagecounter) Then
                                            SumZTypeII3 = SumZTypeII3 + 1
                                        End If
                                    End If
                                    If Z(FirstSet, (stagecounter - currentLook), k) < looks(currentLook).BH.LoBndZ(stagecounter) Then
                                        SumZTypeII2 = SumZTypeII2 + 1
                                    Else
                                        If Z(FirstSet, (stagecounter - currentLook), k) > looks(currentLook).BFH.HiBndZ(stagecounter) Then
                                            SumZTypeII4 = SumZTypeII4 + 1
                                        End If
                                    End If
                                Next k
                            Else
                                For k = 1 To numSims

                                    If LoPast(k) = 0 Then
                                        If Z(FirstSet, (stagecounter - currentLook), k) > looks(currentLook).BE.HiBndZ(stagecounter) Then
                                            SumZTypeII = SumZTypeII + 1
                                            LoPast(k) = 1
                                        End If
                                    End If

                                    If LoPast(k) = 0 Then
                                        If Z(FirstSet, (stagecounter - currentLook), k) < looks(currentLook).BH.LoBndZ(stagecounter) Then
                                            SumZTypeII2 = SumZTypeII2 + 1
                                            LoPast(k) = 1
                                        End If
                                    End If

                                    ' As in design 5, this runs only for trials not flagged by BE
                                    ' or BH earlier at this look or at an earlier look. Flags set
                                    ' here in the Binding branches also hold at every later look.
                                    If LoPast(k) = 0 Then
                                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                            If Z(FirstSet, (stagecounter - currentLook), k) < looks(currentLook).BFE.LoBndZ(stagecounter) And Z(FirstSet, (stagecounter - currentLook), k) > looks(currentLook).BFH.HiBndZ(stagecounter) Then
                                                SumZTypeII3 = SumZTypeII3 + 1
                                                SumZTypeII4 = SumZTypeII4 + 1
                                                LoPast(k) = 1
                                            End If
                                        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                            If Z(FirstSet, (stagecounter - currentLook), k) < looks(currentLook).BFE.LoBndZ(stagecounter) And Z(FirstSet, (stagecounter - currentLook), k) > looks(currentLook).BFH.HiBndZ(stagecounter) Then
                                                SumZTypeII3 = SumZTypeII3 + 1
                                                LoPast(k) = 1
                                            End If
                                            If Z(FirstSet, (stagecounter - currentLook), k) > looks(currentLook).BFH.HiBndZ(stagecounter) Then
                                                SumZTypeII4 = SumZTypeII4 + 1
                                            End If
                                        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                            If Z(FirstSet, (stagecounter - currentLook), k) < looks(currentLook).BFE.LoBndZ(stagecounter) Then
                                                SumZTypeII3 = SumZTypeII3 + 1
                                            End If
                                            If Z(FirstSet, (stagecounter - currentLook), k) < looks(currentLook).BFE.LoBndZ(stagecounter) And Z(FirstSet, (stagecounter - currentLook), k) > looks(currentLook).BFH.HiBndZ(stagecounter) Then
                                                SumZTypeII4 = SumZTypeII4 + 1
                                                LoPast(k) = 1
                                            End If
                                        Else
                                            If Z(FirstSet, (stagecounter - currentLook), k) < looks(currentLook).BFE.LoBndZ(stagecounter) Then
                                                SumZTypeII3 = SumZTypeII3 + 1
                                            End If
                                            If Z(FirstSet, (stagecounter - currentLook), k) > looks(currentLook).BFH.HiBndZ(stagecounter) Then
                                                SumZTypeII4 = SumZTypeII4 + 1
                                            End If
                                        End If
                                    End If
                                Next k
                            End If

                            CurRspRst(stagecounter) = SumZTypeII / numSims
                            CurRspRst3(stagecounter) = SumZTypeII3 / numSims
                            CurRspRst2(stagecounter) = SumZTypeII2 / numSims
                            CurRspRst4(stagecounter) = SumZTypeII4 / numSims
                        End If
                        rowcontent(5) = CumProbUp(stagecounter, currentLook, CurRspRst(stagecounter), probFormat)
                        rowcontent(7) = CumProbUp(stagecounter, currentLook, CurRspRst3(stagecounter), probFormat)
                        rowcontent(9) = CumProbUp(stagecounter, currentLook, CurRspRst2(stagecounter), probFormat)
                        rowcontent(11) = CumProbUp(stagecounter, currentLook, CurRspRst4(stagecounter), probFormat)
                    Else
                        rowcontent(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BE.LoBndZ(stagecounter), scale), boundFormat)
                        rowcontent(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFE.HiBndZ(stagecounter), scale), boundFormat)
                        rowcontent(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BH.HiBndZ(stagecounter), scale), boundFormat)
                        rowcontent(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(currentLook).BFH.LoBndZ(stagecounter), scale), boundFormat)

                        If stagecounter > currentLook Then
                            SumZTypeII = 0

                            'add up those outside the boundaries.

                            SumZTypeII3 = 0
                            SumZTypeII2 = 0
                            SumZTypeII4 = 0
                            If independent = 1 Then
                                For k = 1 To numSims

                                    If Z(FirstSet, (stagecounter - currentLook), k) < looks(currentLook).BE.LoBndZ(stagecounter) Then
                                        SumZTypeII = SumZTypeII + 1
                                    Else
                                        If Z(FirstSet, (stagecounter - currentLook), k) > looks(currentLook).BFE.HiBndZ(stagecounter) Then
                                            SumZTypeII3 = SumZTypeII3 + 1
                                        End If
                                    End If
                                    If Z(FirstSet, (stagecounter - currentLook), k) > looks(currentLook).BH.HiBndZ(stagecounter) Then
                                        SumZTypeII2 = SumZTypeII2 + 1
                                    Else
                                        If Z(FirstSet, (stagecounter - currentLook), k) < looks(currentLook).BFH.LoBndZ(stagecounter) Then
                                            SumZTypeII4 = SumZTypeII4 + 1
                                        End If
                                    End If
                                Next k
                            Else
                                For k = 1 To numSims
                                    If LoPast(k) = 0 Then
                                        If Z(FirstSet, (stagecounter - currentLook), k) < looks(currentLook).BE.LoBndZ(stagecounter) Then
                                            SumZTypeII = SumZTypeII + 1
                                            LoPast(k) = 1
                                        End If
                                    End If
                                    If LoPast(k) = 0 Then
                                        If Z(FirstSet, (stagecounter - currentLook), k) > looks(currentLook).BH.HiBndZ(stagecounter) Then
                                            SumZTypeII2 = SumZTypeII2 + 1
                                            LoPast(k) = 1
                                        End If
                                    End If

                                    If LoPast(k) = 0 Then
                                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                            If Z(FirstSet, (stagecounter - currentLook), k) > looks(currentLook).BFE.HiBndZ(stagecounter) And Z(FirstSet, (stagecounter - currentLook), k) < looks(currentLook).BFH.LoBndZ(stagecounter) Then
                                                SumZTypeII3 = SumZTypeII3 + 1
                                                SumZTypeII4 = SumZTypeII4 + 1
                                                LoPast(k) = 1
                                            End If
                                        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                            If Z(FirstSet, (stagecounter - currentLook), k) > looks(currentLook).BFE.HiBndZ(stagecounter) And Z(FirstSet, (stagecounter - currentLook), k) < looks(currentLook).BFH.LoBndZ(stagecounter) Then
                                                SumZTypeII3 = SumZTypeII3 + 1
                                                LoPast(k) = 1
                                            End If
                                            If Z(FirstSet, (stagecounter - currentLook), k) < looks(currentLook).BFH.LoBndZ(stagecounter) Then
                                                SumZTypeII4 = SumZTypeII4 + 1
                                            End If
                                        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                            If Z(FirstSet, (stagecounter - currentLook), k) > looks(currentLook).BFE.HiBndZ(stagecounter) Then
                                                SumZTypeII3 = SumZTypeII3 + 1
                                            End If
                                            If Z(FirstSet, (stagecounter - currentLook), k) > looks(currentLook).BFE.HiBndZ(stagecounter) And Z(FirstSet, (stagecounter - currentLook), k) < looks(currentLook).BFH.LoBndZ(stagecounter) Then
                                                SumZTypeII4 = SumZTypeII4 + 1
                                                LoPast(k) = 1
                                            End If
                                        Else
                                            If Z(FirstSet, (stagecounter - currentLook), k) > looks(currentLook).BFE.HiBndZ(stagecounter) Then
                                                SumZTypeII3 = SumZTypeII3 + 1
                                            End If
                                            If Z(FirstSet, (stagecounter - currentLook), k) < looks(currentLook).BFH.LoBndZ(stagecounter) Then
                                                SumZTypeII4 = SumZTypeII4 + 1
                                            End If
                                        End If
                                    End If
                                Next k
                            End If
                            CurRspRst(stagecounter) = SumZTypeII / numSims
                            CurRspRst3(stagecounter) = SumZTypeII3 / numSims
                            CurRspRst2(stagecounter) = SumZTypeII2 / numSims
                            CurRspRst4(stagecounter) = SumZTypeII4 / numSims
                        End If
                        rowcontent(5) = CumProbUp(stagecounter, currentLook, CurRspRst(stagecounter), probFormat)
                        rowcontent(7) = CumProbUp(stagecounter, currentLook, CurRspRst3(stagecounter), probFormat)
                        rowcontent(9) = CumProbUp(stagecounter, currentLook, CurRspRst2(stagecounter), probFormat)
                        rowcontent(11) = CumProbUp(stagecounter, currentLook, CurRspRst4(stagecounter), probFormat)
                    End If
                    ' The Binding branches charge the same fractions as in designs 5 and 6: BE and
                    ' BH always, BFE for the first two pairs, BFH for the third pair, and neither
                    ' for any other pair.
                    If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                        expectedN1 = expectedN1 + looks(currentLook).N1(stagecounter) * CurRspRst(stagecounter)
                        expectedN2 = expectedN2 + looks(currentLook).N2(stagecounter) * CurRspRst(stagecounter)
                        expectedN1 = expectedN1 + looks(currentLook).N1(stagecounter) * CurRspRst3(stagecounter)
                        expectedN2 = expectedN2 + looks(currentLook).N2(stagecounter) * CurRspRst3(stagecounter)
                        expectedN1 = expectedN1 + looks(currentLook).N1(stagecounter) * CurRspRst2(stagecounter)
                        expectedN2 = expectedN2 + looks(currentLook).N2(stagecounter) * CurRspRst2(stagecounter)
                    ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                        expectedN1 = expectedN1 + looks(currentLook).N1(stagecounter) * CurRspRst(stagecounter)
                        expectedN2 = expectedN2 + looks(currentLook).N2(stagecounter) * CurRspRst(stagecounter)
                        expectedN1 = expectedN1 + looks(currentLook).N1(stagecounter) * CurRspRst3(stagecounter)
                        expectedN2 = expectedN2 + looks(currentLook).N2(stagecounter) * CurRspRst3(stagecounter)
                        expectedN1 = expectedN1 + looks(currentLook).N1(stagecounter) * CurRspRst2(stagecounter)
                        expectedN2 = expectedN2 + looks(currentLook).N2(stagecounter) * CurRspRst2(stagecounter)
                    ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                        expectedN1 = expectedN1 + looks(currentLook).N1(stagecounter) * CurRspRst(stagecounter)
                        expectedN2 = expectedN2 + looks(currentLook).N2(stagecounter) * CurRspRst(stagecounter)
                        expectedN1 = expectedN1 + looks(currentLook).N1(stagecounter) * CurRspRst4(stagecounter)
                        expectedN2 = expectedN2 + looks(currentLook).N2(stagecounter) * CurRspRst4(stagecounter)
                        expectedN1 = expectedN1 + looks(currentLook).N1(stagecounter) * CurRspRst2(stagecounter)
                        expectedN2 = expectedN2 + looks(currentLook).N2(stagecounter) * CurRspRst2(stagecounter)
                    Else
                        expectedN1 = expectedN1 + looks(currentLook).N1(stagecounter) * CurRspRst(stagecounter)
                        expectedN2 = expectedN2 + looks(currentLook).N2(stagecounter) * CurRspRst(stagecounter)
                        expectedN1 = expectedN1 + looks(currentLook).N1(stagecounter) * CurRspRst2(stagecounter)
                        expectedN2 = expectedN2 + looks(currentLook).N2(stagecounter) * CurRspRst2(stagecounter)
                    End If

                    'If we are on the last stage, then add the remaining sample size for the sequences that did not stop.
                    cumStop = cumStop + (CurRspRst(stagecounter) + CurRspRst2(stagecounter))
                    If stagecounter = numLooks Then
                        lastStop = CurRspRst(stagecounter) + CurRspRst2(stagecounter)
                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                            ' Exit Select leaves only the Select Case on GSDesign, so the row
                            ' is still copied into report below. These three branches match
                            ' the empty ones in designs 5 and 6.
                            Exit Select
                        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                            Exit Select
                        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                            Exit Select
                        Else
                            ' Only the final branch, where neither BFE nor BFH flags a trial,
                            ' charges 1 − cumStop at the final look's sizes, the same as the Else
                            ' branch in designs 5 and 6.
                            expectedN1 = expectedN1 + looks(currentLook).N1(numLooks) * (1 - cumStop)
                            expectedN2 = expectedN2 + looks(currentLook).N2(numLooks) * (1 - cumStop)
                        End If
                    End If
            End Select

            Dim resultsboxer As Integer
            ' All 21 cells are copied, so columns never set in this row become Nothing in
            ' report rather than empty strings.
            For resultsboxer = 0 To 20
                ' Row stagecounter of report gets exactly this look's cells, so report's row index
                ' is the look number. Row 0 is never assigned.
                report(stagecounter, resultsboxer) = rowcontent(resultsboxer)
            Next resultsboxer

        Next stagecounter

    End Sub

End Module
