' Runs a Monte Carlo check of group-sequential stopping boundaries from a given interim look
' onward and turns the result into report rows. Each simulated trial gets one series of normal
' draws. The draws are averaged over the growing sample of every later look and turned into a z
' statistic. Each look's statistics are then compared with the boundaries of the chosen design
' type (BE, BH, BFE, BFH), and the crossing fractions become table cells and expected-sample-size
' terms. The routine changes the caller's looks array and its ByRef totals, so the caller must set
' expectedN1 and expectedN2 before the call and read the results, cumStopProb and finalStopProb
' after it.
#Region "Imports"
Imports Microsoft.VisualBasic.PowerPacks
Imports RENLEVO1
Imports System.Drawing.Drawing2D
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
#End Region

Partial Module BoundaryReport7

#Region "Functions"
#Region "SimInterimBoundz"
    ''' <summary>
    ''' Estimates, by simulation, how often each boundary is crossed at every look after currentLook.
    ''' It writes one report row per look 1..numLooks into results and adds expected-sample-size
    ''' terms to expectedN1 and expectedN2. Looks up to currentLook are reported with their observed values
    ''' and get no simulated probabilities. expectedN1 and expectedN2 are only added to here, never
    ''' reset, so the caller sets their starting value; cumStopProb is reset below.
    ''' </summary>
    Private Sub ComputeBoundaryProbabilities(ByRef hypothesisFlag As Integer, ByRef currentLook As Integer, ByRef numLooks As Integer, ByRef looks() As DesignModel.LookType, ByRef reserved As Integer, ByRef cumStopProb As Double, ByRef finalStopProb As Double, ByRef expectedN1 As Double, ByRef expectedN2 As Double, ByRef NumSimulations As Integer, ByRef myPanel As Pass2023.PanelFrm, ByRef MeanType As DesignModel.GSMeanType, ByRef countMode As Integer, ByRef boundLimit As Double, ByRef probFormat As String, ByRef boundFormat As String, ByRef zFormat As String, ByRef nFormat As String, ByRef results As Object(,), ByRef rulers() As PanelObjects.RulerType, ByRef caption As PanelObjects.HeType)
        ' Per-trial stop flags, indexed 1..NumSimulations, used only when countMode = 0. A value
        ' of 1 means the trial has already stopped. NoLook is read by every design; NoLook1 is
        ' read only by designs 2 and 3, so there the BH boundary tracks its own stopping
        ' separately from BE.
        Dim NoLook(), NoLook1(), NoLook2(), NoLook3() As Integer
        Dim degreeI As Integer, k1 As Integer, k2 As Integer, k3 As Integer, j As Integer, tot As Integer, numbreach As Integer, nools As Integer
        ' NumberBreachI counts BE crossings at the current look and NumberBreachD counts BFE
        ' crossings. numbreach (below) counts BH crossings and nools counts BFH crossings. All
        ' four are reset at each simulated look before its loop over trials.
        Dim NumberBreachI As Integer, NumberBreachD As Integer
        Dim naveI As Integer, naveC As Integer
        ' Per-look crossing fractions: ThisNumIPotRej from BE, ThisNumDPotRej from BFE,
        ' ThisNumLowerSuper from BH and ThisNumUpperSuper from BFH. The names hold whichever
        ' direction the design's AlternativeHypo selects; for example, ThisNumLowerSuper also
        ' holds upper BH crossings.
        Dim ThisNumIPotRej(), ThisNumLowerSuper(), ThisNumDPotRej(), ThisNumUpperSuper() As Double
        ' k1 draws are made per simulated trial, and each later look averages the first N1 of
        ' them. N1(numLooks) must therefore be at least the N1 of every look from currentLook+1 on,
        ' or the prefix read runs past the end of SampleZ.
        k1 = MathHelper.MakeInteger(looks(currentLook).N1(numLooks))
        ' k2 only sets the size of InterimZ. Every simulated statistic comes from the first-group
        ' draws sized by k1.
        k2 = MathHelper.MakeInteger(looks(currentLook).N2(numLooks))
        ' tot sets how many X1 values are copied into CumulativeZ, so looks(currentLook).X1 must
        ' have an index tot. naveC only sets the size of interimSample.
        tot = CInt(looks(currentLook).M1.N)
        naveC = CInt(looks(currentLook).M2.N)
        Dim SampleZ As Double(), InterimZ As Double()
        Dim CumulativeZ(tot) As Double
        Dim interimSample(naveC) As Double
        Dim i, I1, I2, I3, I4 As Integer
        For I1 = 1 To tot
            CumulativeZ(I1) = looks(currentLook).X1(I1)
        Next I1
        ' Only first index 1 is written and read, since k3 and J4 both stay 1. The second
        ' index is the look offset i - currentLook, so look currentLook+1 sits in slot 1. Size grows as
        ' looks times simulations: 3 remaining looks and 10000 simulations take 4 x 10001
        ' doubles per first-index slot.
        Dim Z(looks(0).NumDels, numLooks - currentLook, NumSimulations) As Double
        k3 = 1
        ' Trials are independent, and each one fills its own column j = I2 of Z. Trial numbering
        ' starts at 1, so slot 0 of the last index of Z is never written.
        For I2 = 1 To NumSimulations
            ' A progress note goes to the panel every 1000th trial, so a run with fewer than 1000
            ' simulations writes no note.
            If I2 Mod 1000 = 0 Then RtfFormatting.AppendText(myPanel.RichTextBox_Notes, vbCrLf & "Simulation Number: " & I2.ToString & " of " & NumSimulations.ToString & StringTable.GetResourceString(39297))
            ' Fresh zeroed arrays are made for each trial, so no draw carries over between trials.
            ' Only indices 1..k1 of SampleZ are filled and read.
            ReDim SampleZ(k1)
            ReDim InterimZ(k2)
            For I3 = 1 To k1
                If hypothesisFlag = 0 Then SampleZ(I3) = MixtureSimulator.NextNormal(1) * MeanType.Sigma1(0) + looks(0).Mean2Design Else SampleZ(I3) = MixtureSimulator.NextNormal(1) * MeanType.Sigma1(0) + looks(0).Del(k3).M1
            Next I3
            ' Runs once for each look after currentLook. When currentLook >= numLooks the loop
            ' does not run and nothing is simulated, so every report row shows observed values
            ' only.
            For I4 = 1 To numLooks - currentLook
                ' The sample size of look currentLook+I4 comes from looks(currentLook).N1, the
                ' same array k1 was read from, converted by MathHelper.MakeInteger.
                degreeI = MathHelper.MakeInteger(looks(currentLook).N1(currentLook + I4))
                Dim MeanI As Double = 0.0
                Dim VarianceI, StdDevSq, StdDevI, Zi As Double
                ' Each look averages the first degreeI draws of the same trial. Later looks reuse
                ' and extend the sample of earlier ones, so a trial's statistics across looks are
                ' correlated like those of one accumulating study.
                For naveI = 1 To degreeI
                    MeanI += SampleZ(naveI)
                Next naveI
                ' With degreeI = 0 this is 0/0 under floating division, which is NaN. Every
                ' comparison with NaN is False, so such a look never records a crossing.
                MeanI = MeanI / degreeI
                VarianceI = MeanType.Sigma1(0)
                Zi = MeanI - looks(0).Mean2Design
                If degreeI > 0 Then
                    ' Worked example: Sigma1(0) = 2 and degreeI = 16 give StdDevSq = 4/16 = 0.25
                    ' and StdDevI = 0.5. A trial whose first 16 draws average 0.5 above
                    ' Mean2Design then gets Zi = 0.5 and z = 1.
                    StdDevSq = VarianceI * VarianceI / degreeI : StdDevI = Math.Sqrt(Math.Abs(StdDevSq))
                End If
                Dim szi As Double = Zi / StdDevI
                ' k3 is 1 here, so only the first-index slot 1 of Z is ever filled. That is the
                ' slot J4 reads below.
                Z(k3, I4, I2) = szi
            Next I4
        Next I2
        ' This writes into the caller's looks array, so the spent-boundary value at index 0 stays
        ' 0 after the call.
        looks(currentLook).BE.LoSpentCum(0) = 0
        Dim lookRange As Object = MathHelper.LookRange(currentLook, numLooks - 1)
        ' J4 stays 1, so every crossing test reads the slot filled by the simulation above.
        Dim J3 As Integer = 0 : Dim J4 As Integer = 1
        ' countMode = 0 selects stop-on-first-crossing counting. A flag per simulated trial marks it
        ' stopped and later looks skip it, so each look's figure is the chance of stopping at
        ' that look. With countMode = 1 every look is counted on its own and the flags are not
        ' allocated. Every branch below that is not the countMode = 1 branch reads the flags, so countMode
        ' must be 0 or 1.
        If countMode = 0 Then
            ReDim NoLook(NumSimulations), NoLook1(NumSimulations), NoLook2(NumSimulations), NoLook3(NumSimulations)
        End If

        ' Indexed by look 1..numLooks. Entries for looks up to currentLook stay zero, so observed
        ' looks add nothing to expectedN1 or cumStopProb.
        ReDim ThisNumIPotRej(numLooks), ThisNumLowerSuper(numLooks), ThisNumDPotRej(numLooks), ThisNumUpperSuper(numLooks)
        ' Only the looks after currentLook add to cumStopProb, because the fraction arrays stay
        ' zero for the observed looks.
        cumStopProb = 0
        ' Row 0 is left empty and rows 1..numLooks hold the looks. This routine never fills
        ' columns 12 to 20.
        ReDim results(numLooks, 20)
        Dim BoundaryString() As Object
        ' One report row per look. For a look up to currentLook, the probability cells get the
        ' zero entries of the fraction arrays, and the boundary cells still show that look's
        ' boundaries from looks(currentLook).
        For i = 1 To numLooks
            ' 21 cells, matching the results columns. Layout: 0 look number, 1 and 2 group
            ' sizes, 3 observed Z, then boundary/probability pairs in 4-5, 6-7, 8-9 and 10-11.
            ' Cells a design does not use stay Nothing.
            ReDim BoundaryString(20)
            Dim LookSpace As String
            ' Rows for looks not yet reached get four leading spaces in the two group-size cells,
            ' which sets them apart from the observed looks.
            If i > currentLook Then LookSpace = "    " Else LookSpace = ""
            BoundaryString(0) = i.ToString
            ' Sizes shown for every row come from looks(currentLook).N1 and N2, the same arrays
            ' the simulation sampled from.
            BoundaryString(1) = LookSpace & NumberFormatter.FormatOut(looks(currentLook).N1(i), nFormat)
            BoundaryString(2) = LookSpace & NumberFormatter.FormatOut(looks(currentLook).N2(i), nFormat)
            If i <= currentLook Then
                ' Column 3 is filled only when looks(currentLook).Z is not -1.7E+308; the value
                ' written is the one for look i.
                If looks(currentLook).Z <> -1.7E+308 Then BoundaryString(3) = NumberFormatter.FormatOut(looks(i).Z, zFormat)
            Else
                BoundaryString(3) = ""
            End If

            ' A GSDesign value outside 1..9 matches no case. The row then keeps only columns 0..3,
            ' and expectedN1, expectedN2 and finalStopProb are left as they were.
            Select Case looks(0).GSDesign
                ' Design 1 has the single boundary BE, and its result goes in columns 4 and 5.
                Case 1
                    ' AlternativeHypo = 2 tests the upper BE bound with a strict greater-than. Any
                    ' other value tests the lower bound with a strict less-than. A z exactly equal
                    ' to the bound is never a crossing.
                    If looks(0).AlternativeHypo = 2 Then
                        ' The displayed bound goes through DesignModel.FormatBound with boundLimit
                        ' before formatting, while the crossing test below compares the raw HiBndZ
                        ' value.
                        BoundaryString(4) = NumberFormatter.FormatOut(DesignModel.FormatBound(looks(currentLook).BE.HiBndZ(i), boundLimit), boundFormat)
                        If i > currentLook Then
                            NumberBreachI = 0
                            ' countMode = 1 counts every trial at every look, including trials
                            ' that crossed at an earlier look.
                            If countMode = 1 Then
                                For j = 1 To NumSimulations
                                    If Z(J4, i - currentLook, j) > looks(currentLook).BE.HiBndZ(i) Then NumberBreachI += 1
                                Next j
                            Else
                                For j = 1 To NumSimulations
                                    ' In the single-line If, both the count and the stop flag
                                    ' change only when the bound is crossed. A stopped trial is
                                    ' then skipped at every later look.
                                    If NoLook(j) = 0 Then
                                        If Z(J4, i - currentLook, j) > looks(currentLook).BE.HiBndZ(i) Then NumberBreachI += 1 : NoLook(j) = 1
                                    End If
                                Next j
                            End If
                            ' With NumSimulations = 0 this is 0/0, which is NaN, and the NaN flows
                            ' into the totals below.
                            ThisNumIPotRej(i) = NumberBreachI / NumSimulations
                        End If
                    Else
                        BoundaryString(4) = NumberFormatter.FormatOut(DesignModel.FormatBound(looks(currentLook).BE.LoBndZ(i), boundLimit), boundFormat)
                        If i > currentLook Then
                            NumberBreachI = 0
                            If countMode = 1 Then
                                For j = 1 To NumSimulations
                                    If Z(J4, i - currentLook, j) < looks(currentLook).BE.LoBndZ(i) Then NumberBreachI += 1
                                Next j
                            Else
                                For j = 1 To NumSimulations
                                    If NoLook(j) = 0 Then
                                        If Z(J4, i - currentLook, j) < looks(currentLook).BE.LoBndZ(i) Then NumberBreachI += 1 : NoLook(j) = 1
                                    End If
                                Next j
                            End If
                            ThisNumIPotRej(i) = NumberBreachI / NumSimulations
                        End If
                    End If
                    ' FmtBeta receives the look index and currentLook along with the fraction. For
                    ' looks up to currentLook the fraction passed is 0.
                    BoundaryString(5) = FmtBeta(i, currentLook, ThisNumIPotRej(i), probFormat)
                    ' Weights each look's size by the chance of stopping there. For example, with
                    ' N1 = 50, 100, 150, currentLook = 1 and fractions 0.2 and 0.3 at looks 2 and
                    ' 3, this adds 100 x 0.2 + 150 x 0.3 = 65.
                    expectedN1 += looks(currentLook).N1(i) * ThisNumIPotRej(i)
                    expectedN2 += looks(currentLook).N2(i) * ThisNumIPotRej(i)
                    cumStopProb = cumStopProb + ThisNumIPotRej(i)
                    If i = numLooks Then
                        ' finalStopProb holds only the last look's crossing fraction, not the running
                        ' total.
                        finalStopProb = ThisNumIPotRej(i)
                        ' The trials that never stopped are charged at the final size. In the
                        ' example above cumStopProb is 0.5, so this adds 150 x 0.5 = 75, and
                        ' expectedN1 grows by 140 in all. With countMode = 1 cumStopProb is a sum
                        ' of per-look marginal fractions, not a chance of having stopped.
                        expectedN1 += looks(currentLook).N1(numLooks) * (1 - cumStopProb)
                        expectedN2 += looks(currentLook).N2(numLooks) * (1 - cumStopProb)
                    End If

                ' Designs 2 and 3 pair BE with an opposite-side BH boundary. The bounds go in
                ' columns 4 and 6 and the fractions in columns 5 and 7.
                Case 2, 3
                    ' looks(0) is passed by reference, so forcing AlternativeHypo to 2 for
                    ' design 2 also changes it for the caller and for later calls. Design 3
                    ' keeps whatever value it was given.
                    If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2
                    ' With AlternativeHypo = 2, BE is the upper bound and BH the lower one.
                    ' Otherwise the directions swap, as in the Else branch.
                    If looks(0).AlternativeHypo = 2 Then
                        BoundaryString(4) = NumberFormatter.FormatOut(DesignModel.FormatBound(looks(currentLook).BE.HiBndZ(i), boundLimit), boundFormat)
                        BoundaryString(6) = NumberFormatter.FormatOut(DesignModel.FormatBound(looks(currentLook).BH.LoBndZ(i), boundLimit), boundFormat)
                        If i > currentLook Then
                            NumberBreachI = 0 : numbreach = 0
                            If countMode = 1 Then
                                For j = 1 To NumSimulations
                                    ' In countMode 1 the ElseIf tests BE first, so one trial adds
                                    ' to at most one of the two counts at a given look.
                                    If Z(J4, i - currentLook, j) > looks(currentLook).BE.HiBndZ(i) Then
                                        NumberBreachI += 1
                                    ElseIf Z(J4, i - currentLook, j) < looks(currentLook).BH.LoBndZ(i) Then
                                        numbreach += 1
                                    End If
                                Next j
                            Else
                                For j = 1 To NumSimulations
                                    ' Each boundary has its own flag, NoLook for BE and NoLook1
                                    ' for BH. A trial that crossed BE at an earlier look is still
                                    ' tested against BH at later looks, and the reverse.
                                    If NoLook(j) = 0 Then If Z(J4, i - currentLook, j) > looks(currentLook).BE.HiBndZ(i) Then NumberBreachI += 1 : NoLook(j) = 1
                                    If NoLook1(j) = 0 Then If Z(J4, i - currentLook, j) < looks(currentLook).BH.LoBndZ(i) Then numbreach += 1 : NoLook1(j) = 1
                                Next j
                            End If
                            ' These fractions feed both the report cells and the expected-size
                            ' sums below.
                            ThisNumIPotRej(i) = NumberBreachI / NumSimulations
                            ThisNumLowerSuper(i) = numbreach / NumSimulations
                        End If
                        BoundaryString(5) = FmtBeta(i, currentLook, ThisNumIPotRej(i), probFormat)
                        BoundaryString(7) = FmtBeta(i, currentLook, ThisNumLowerSuper(i), probFormat)
                    Else
                        BoundaryString(4) = NumberFormatter.FormatOut(DesignModel.FormatBound(looks(currentLook).BE.LoBndZ(i), boundLimit), boundFormat)
                        BoundaryString(6) = NumberFormatter.FormatOut(DesignModel.FormatBound(looks(currentLook).BH.HiBndZ(i), boundLimit), boundFormat)
                        If i > currentLook Then
                            NumberBreachI = 0 : numbreach = 0
                            If countMode = 1 Then
                                For j = 1 To NumSimulations
                                    ' Mirror of the upper-BE case: BE is tested as a lower bound
                                    ' and BH as an upper one, with the same first-match rule.
                                    If Z(J4, i - currentLook, j) < looks(currentLook).BE.LoBndZ(i) Then
                                        NumberBreachI += 1
                                    ElseIf Z(J4, i - currentLook, j) > looks(currentLook).BH.HiBndZ(i) Then
                                        numbreach += 1
                                    End If
                                Next j
                            Else
                                For j = 1 To NumSimulations
                                    ' Same separate-flag rule as the upper-BE branch, with the
                                    ' comparison directions reversed.
                                    If NoLook(j) = 0 Then If Z(J4, i - currentLook, j) < looks(currentLook).BE.LoBndZ(i) Then NumberBreachI += 1 : NoLook(j) = 1
                                    If NoLook1(j) = 0 Then If Z(J4, i - currentLook, j) > looks(currentLook).BH.HiBndZ(i) Then numbreach += 1 : NoLook1(j) = 1
                                Next j
                            End If
                            ThisNumIPotRej(i) = NumberBreachI / NumSimulations
                            ThisNumLowerSuper(i) = numbreach / NumSimulations
                        End If
                        BoundaryString(5) = FmtBeta(i, currentLook, ThisNumIPotRej(i), probFormat)
                        BoundaryString(7) = FmtBeta(i, currentLook, ThisNumLowerSuper(i), probFormat)
                    End If
                    ' Both kinds of crossing end the trial here, so both add to the expected
                    ' size and to cumStopProb.
                    expectedN1 += looks(currentLook).N1(i) * (ThisNumIPotRej(i) + ThisNumLowerSuper(i))
                    expectedN2 += looks(currentLook).N2(i) * (ThisNumIPotRej(i) + ThisNumLowerSuper(i))
                    cumStopProb = cumStopProb + (ThisNumIPotRej(i) + ThisNumLowerSuper(i))
                    If i = numLooks Then
                        ' Unlike cumStopProb, this holds only the last look's two fractions added
                        ' together.
                        finalStopProb = ThisNumIPotRej(i) + ThisNumLowerSuper(i)
                        ' The never-stopped remainder uses cumStopProb, which includes both BE and
                        ' BH stops. For example, a total of 0.7 charges 30% of trials at the final
                        ' size.
                        expectedN1 += looks(currentLook).N1(numLooks) * (1 - cumStopProb)
                        expectedN2 += looks(currentLook).N2(numLooks) * (1 - cumStopProb)
                    End If

                ' Design 4 pairs BE with an opposite-side BFE boundary whose counting depends on
                ' looks(0).BFE.Binding.
                Case 4
                    If looks(0).AlternativeHypo = 2 Then
                        BoundaryString(4) = NumberFormatter.FormatOut(DesignModel.FormatBound(looks(currentLook).BE.HiBndZ(i), boundLimit), boundFormat)
                        BoundaryString(6) = NumberFormatter.FormatOut(DesignModel.FormatBound(looks(currentLook).BFE.LoBndZ(i), boundLimit), boundFormat)
                        If i > currentLook Then
                            NumberBreachI = 0 : NumberBreachD = 0
                            If countMode = 1 Then
                                For j = 1 To NumSimulations
                                    If Z(J4, i - currentLook, j) > looks(currentLook).BE.HiBndZ(i) Then
                                        NumberBreachI += 1
                                    ElseIf Z(J4, i - currentLook, j) < looks(currentLook).BFE.LoBndZ(i) Then
                                        NumberBreachD += 1
                                    End If
                                Next j
                            Else
                                For j = 1 To NumSimulations
                                    If NoLook(j) = 0 Then
                                        If Z(J4, i - currentLook, j) > looks(currentLook).BE.HiBndZ(i) Then NumberBreachI += 1 : NoLook(j) = 1
                                    End If
                                    ' With Binding = 0 a BFE crossing stops the trial, like BE
                                    ' does. A trial already stopped by BE at this look is not
                                    ' tested against BFE.
                                    If looks(0).BFE.Binding = 0 Then
                                        If NoLook(j) = 0 Then
                                            If Z(J4, i - currentLook, j) < looks(currentLook).BFE.LoBndZ(i) Then NumberBreachD += 1 : NoLook(j) = 1
                                        End If
                                    Else
                                        ' With any other Binding value, BFE crossings are counted
                                        ' for every trial, including trials already stopped by BE,
                                        ' and no trial is marked as stopped by them.
                                        If Z(J4, i - currentLook, j) < looks(currentLook).BFE.LoBndZ(i) Then NumberBreachD += 1
                                    End If
                                Next j
                            End If
                            ThisNumIPotRej(i) = NumberBreachI / NumSimulations
                            ThisNumDPotRej(i) = NumberBreachD / NumSimulations
                        End If
                        BoundaryString(5) = FmtBeta(i, currentLook, ThisNumIPotRej(i), probFormat)
                        BoundaryString(7) = FmtBeta(i, currentLook, ThisNumDPotRej(i), probFormat)
                    Else
                        BoundaryString(4) = NumberFormatter.FormatOut(DesignModel.FormatBound(looks(currentLook).BE.LoBndZ(i), boundLimit), boundFormat)
                        BoundaryString(6) = NumberFormatter.FormatOut(DesignModel.FormatBound(looks(currentLook).BFE.HiBndZ(i), boundLimit), boundFormat)
                        If i > currentLook Then
                            NumberBreachI = 0 : NumberBreachD = 0
                            If countMode = 1 Then
                                For j = 1 To NumSimulations
                                    ' Mirror of the upper-BE branch: BE is the lower bound and BFE
                                    ' the upper bound, with BE tested first.
                                    If Z(J4, i - currentLook, j) < looks(currentLook).BE.LoBndZ(i) Then
                                        NumberBreachI += 1
                                    ElseIf Z(J4, i - currentLook, j) > looks(currentLook).BFE.HiBndZ(i) Then
                                        NumberBreachD += 1
                                    End If
                                Next j
                            Else
                                For j = 1 To NumSimulations
                                    If NoLook(j) = 0 Then
                                        ' Same binding rule as above, with the comparison
                                        ' directions reversed.
                                        If Z(J4, i - currentLook, j) < looks(currentLook).BE.LoBndZ(i) Then NumberBreachI += 1 : NoLook(j) = 1
                                    End If
                                    If looks(0).BFE.Binding = 0 Then
                                        If NoLook(j) = 0 Then
                                            If Z(J4, i - currentLook, j) > looks(currentLook).BFE.HiBndZ(i) Then NumberBreachD += 1 : NoLook(j) = 1
                                        End If
                                    Else
                                        If Z(J4, i - currentLook, j) > looks(currentLook).BFE.HiBndZ(i) Then NumberBreachD += 1
                                    End If
                                Next j
                            End If
                            ThisNumIPotRej(i) = NumberBreachI / NumSimulations
                            ThisNumDPotRej(i) = NumberBreachD / NumSimulations
                        End If
                        BoundaryString(5) = FmtBeta(i, currentLook, ThisNumIPotRej(i), probFormat)
                        BoundaryString(7) = FmtBeta(i, currentLook, ThisNumDPotRej(i), probFormat)
                    End If
                    ' With Binding = 0, BFE stops count toward expected size but not toward
                    ' cumStopProb, and the final-look remainder is not added, so expectedN1 sums
                    ' only the stops counted at each look. With any other value only BE stops
                    ' count, and the never-stopped remainder is charged at the final look's
                    ' size.
                    If looks(0).BFE.Binding = 0 Then
                        expectedN1 += looks(currentLook).N1(i) * (ThisNumIPotRej(i) + ThisNumDPotRej(i))
                        expectedN2 += looks(currentLook).N2(i) * (ThisNumIPotRej(i) + ThisNumDPotRej(i))
                    Else
                        expectedN1 += looks(currentLook).N1(i) * ThisNumIPotRej(i)
                        expectedN2 += looks(currentLook).N2(i) * ThisNumIPotRej(i)
                    End If
                    ' Only BE crossings add to cumStopProb in design 4, whatever the Binding
                    ' value.
                    cumStopProb = cumStopProb + ThisNumIPotRej(i)
                    If i = numLooks Then
                        ' finalStopProb is the BE fraction at the last look alone.
                        finalStopProb = ThisNumIPotRej(i)
                        If looks(0).BFE.Binding <> 0 Then
                            expectedN1 += looks(currentLook).N1(numLooks) * (1 - cumStopProb)
                            expectedN2 += looks(currentLook).N2(numLooks) * (1 - cumStopProb)
                        End If
                    End If

                ' Designs 5 and 6 combine four boundaries: BE, BFE, BH and BFH. Design 5 forces
                ' AlternativeHypo to 2 in the caller's looks(0), as designs 2 and 8 do.
                Case 5, 6
                    If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2
                    If looks(0).AlternativeHypo = 2 Then
                        ' Columns 4, 6, 8 and 10 hold the BE, BFE, BH and BFH bounds, and columns
                        ' 5, 7, 9 and 11 hold their fractions. Here BE and BFH are upper bounds
                        ' and BFE and BH are lower bounds.
                        BoundaryString(4) = NumberFormatter.FormatOut(DesignModel.FormatBound(looks(currentLook).BE.HiBndZ(i), boundLimit), boundFormat)
                        BoundaryString(6) = NumberFormatter.FormatOut(DesignModel.FormatBound(looks(currentLook).BFE.LoBndZ(i), boundLimit), boundFormat)
                        BoundaryString(8) = NumberFormatter.FormatOut(DesignModel.FormatBound(looks(currentLook).BH.LoBndZ(i), boundLimit), boundFormat)
                        BoundaryString(10) = NumberFormatter.FormatOut(DesignModel.FormatBound(looks(currentLook).BFH.HiBndZ(i), boundLimit), boundFormat)
                        If i > currentLook Then
                            NumberBreachI = 0 : NumberBreachD = 0 : numbreach = 0 : nools = 0
                            If countMode = 1 Then
                                For j = 1 To NumSimulations
                                    ' With countMode = 1 the two pairs are tested separately. One
                                    ' trial can therefore add to a BE or BFE count and also to
                                    ' a BH or BFH count at the same look.
                                    If Z(J4, i - currentLook, j) > looks(currentLook).BE.HiBndZ(i) Then
                                        NumberBreachI += 1
                                    ElseIf Z(J4, i - currentLook, j) < looks(currentLook).BFE.LoBndZ(i) Then
                                        NumberBreachD += 1
                                    End If
                                    If Z(J4, i - currentLook, j) < looks(currentLook).BH.LoBndZ(i) Then
                                        numbreach += 1
                                    ElseIf Z(J4, i - currentLook, j) > looks(currentLook).BFH.HiBndZ(i) Then
                                        nools += 1
                                    End If
                                Next j
                            Else
                                For j = 1 To NumSimulations
                                    ' In countMode 0, BE is tested before BH on the shared NoLook
                                    ' flag, so a trial stopped by BE is not tested against BH at
                                    ' the same look.
                                    If NoLook(j) = 0 Then If Z(J4, i - currentLook, j) > looks(currentLook).BE.HiBndZ(i) Then NumberBreachI += 1 : NoLook(j) = 1
                                    If NoLook(j) = 0 Then If Z(J4, i - currentLook, j) < looks(currentLook).BH.LoBndZ(i) Then numbreach += 1 : NoLook(j) = 1
                                    If NoLook(j) = 0 Then
                                        ' With both bindings 0, a trial counts only when its z
                                        ' lies below the BFE bound and above the BFH bound at
                                        ' once. It then adds to both counts and stops.
                                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                            If Z(J4, i - currentLook, j) < looks(currentLook).BFE.LoBndZ(i) And Z(J4, i - currentLook, j) > looks(currentLook).BFH.HiBndZ(i) Then NumberBreachD += 1 : nools += 1 : NoLook(j) = 1
                                        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                            ' With BFE binding 0 and BFH binding 1, the joint
                                            ' condition adds to the BFE count and stops the trial.
                                            ' Any z above the BFH bound adds to the BFH count
                                            ' without stopping.
                                            If Z(J4, i - currentLook, j) < looks(currentLook).BFE.LoBndZ(i) And Z(J4, i - currentLook, j) > looks(currentLook).BFH.HiBndZ(i) Then NumberBreachD += 1 : NoLook(j) = 1
                                            If Z(J4, i - currentLook, j) > looks(currentLook).BFH.HiBndZ(i) Then nools += 1
                                        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                            ' With BFE binding 1 and BFH binding 0, any z below
                                            ' the BFE bound adds to the BFE count without
                                            ' stopping. The joint condition adds to the BFH count
                                            ' and stops the trial.
                                            If Z(J4, i - currentLook, j) < looks(currentLook).BFE.LoBndZ(i) Then NumberBreachD += 1
                                            If Z(J4, i - currentLook, j) < looks(currentLook).BFE.LoBndZ(i) And Z(J4, i - currentLook, j) > looks(currentLook).BFH.HiBndZ(i) Then nools += 1 : NoLook(j) = 1
                                        Else
                                            If Z(J4, i - currentLook, j) < looks(currentLook).BFE.LoBndZ(i) Then NumberBreachD += 1
                                            If Z(J4, i - currentLook, j) > looks(currentLook).BFH.HiBndZ(i) Then nools += 1
                                        End If
                                    End If
                                Next j
                            End If
                            ' All four fractions are written each simulated look. Rows for
                            ' observed looks keep their zeros.
                            ThisNumIPotRej(i) = NumberBreachI / NumSimulations
                            ThisNumDPotRej(i) = NumberBreachD / NumSimulations
                            ThisNumLowerSuper(i) = numbreach / NumSimulations
                            ThisNumUpperSuper(i) = nools / NumSimulations
                        End If
                        BoundaryString(5) = FmtBeta(i, currentLook, ThisNumIPotRej(i), probFormat)
                        BoundaryString(7) = FmtBeta(i, currentLook, ThisNumDPotRej(i), probFormat)
                        BoundaryString(9) = FmtBeta(i, currentLook, ThisNumLowerSuper(i), probFormat)
                        BoundaryString(11) = FmtBeta(i, currentLook, ThisNumUpperSuper(i), probFormat)
                    Else
                        ' Directions are reversed from the branch above: BE and BFH are lower
                        ' bounds, and BFE and BH are upper bounds.
                        BoundaryString(4) = NumberFormatter.FormatOut(DesignModel.FormatBound(looks(currentLook).BE.LoBndZ(i), boundLimit), boundFormat)
                        BoundaryString(6) = NumberFormatter.FormatOut(DesignModel.FormatBound(looks(currentLook).BFE.HiBndZ(i), boundLimit), boundFormat)
                        BoundaryString(8) = NumberFormatter.FormatOut(DesignModel.FormatBound(looks(currentLook).BH.HiBndZ(i), boundLimit), boundFormat)
                        BoundaryString(10) = NumberFormatter.FormatOut(DesignModel.FormatBound(looks(currentLook).BFH.LoBndZ(i), boundLimit), boundFormat)
                        If i > currentLook Then
                            NumberBreachI = 0 : NumberBreachD = 0 : numbreach = 0 : nools = 0
                            If countMode = 1 Then
                                For j = 1 To NumSimulations
                                    If Z(J4, i - currentLook, j) < looks(currentLook).BE.LoBndZ(i) Then
                                        NumberBreachI += 1
                                    ElseIf Z(J4, i - currentLook, j) > looks(currentLook).BFE.HiBndZ(i) Then
                                        NumberBreachD += 1
                                    End If
                                    If Z(J4, i - currentLook, j) > looks(currentLook).BH.HiBndZ(i) Then
                                        numbreach += 1
                                    ElseIf Z(J4, i - currentLook, j) < looks(currentLook).BFH.LoBndZ(i) Then
                                        nools += 1
                                    End If
                                Next j
                            Else
                                For j = 1 To NumSimulations
                                    ' Same order as the upper branch: BE first, then BH, both on
                                    ' the shared NoLook flag.
                                    If NoLook(j) = 0 Then If Z(J4, i - currentLook, j) < looks(currentLook).BE.LoBndZ(i) Then NumberBreachI += 1 : NoLook(j) = 1
                                    If NoLook(j) = 0 Then If Z(J4, i - currentLook, j) > looks(currentLook).BH.HiBndZ(i) Then numbreach += 1 : NoLook(j) = 1
                                    If NoLook(j) = 0 Then
                                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                            If Z(J4, i - currentLook, j) > looks(currentLook).BFE.HiBndZ(i) And Z(J4, i - currentLook, j) < looks(currentLook).BFH.LoBndZ(i) Then NumberBreachD += 1 : nools += 1 : NoLook(j) = 1
                                        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                            If Z(J4, i - currentLook, j) > looks(currentLook).BFE.HiBndZ(i) And Z(J4, i - currentLook, j) < looks(currentLook).BFH.LoBndZ(i) Then NumberBreachD += 1 : NoLook(j) = 1
                                            If Z(J4, i - currentLook, j) < looks(currentLook).BFH.LoBndZ(i) Then nools += 1
                                        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                            If Z(J4, i - currentLook, j) > looks(currentLook).BFE.HiBndZ(i) Then NumberBreachD += 1
                                            If Z(J4, i - currentLook, j) > looks(currentLook).BFE.HiBndZ(i) And Z(J4, i - currentLook, j) < looks(currentLook).BFH.LoBndZ(i) Then nools += 1 : NoLook(j) = 1
                                        Else
                                            If Z(J4, i - currentLook, j) > looks(currentLook).BFE.HiBndZ(i) Then NumberBreachD += 1
                                            If Z(J4, i - currentLook, j) < looks(currentLook).BFH.LoBndZ(i) Then nools += 1
                                        End If
                                    End If
                                Next j
                            End If
                            ThisNumIPotRej(i) = NumberBreachI / NumSimulations
                            ThisNumDPotRej(i) = NumberBreachD / NumSimulations
                            ThisNumLowerSuper(i) = numbreach / NumSimulations
                            ThisNumUpperSuper(i) = nools / NumSimulations
                        End If
                        BoundaryString(5) = FmtBeta(i, currentLook, ThisNumIPotRej(i), probFormat)
                        BoundaryString(7) = FmtBeta(i, currentLook, ThisNumDPotRej(i), probFormat)
                        BoundaryString(9) = FmtBeta(i, currentLook, ThisNumLowerSuper(i), probFormat)
                        BoundaryString(11) = FmtBeta(i, currentLook, ThisNumUpperSuper(i), probFormat)
                    End If

                    ' Expected size for each binding pair: 0/0 and BFE 0 with BFH 1 add BE,
                    ' BFE and BH stops; BFE 1 with BFH 0 adds BE, BFH and BH stops; the last
                    ' branch adds only BE and BH stops. cumStopProb always takes BE and BH
                    ' stops only.
                    If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                        expectedN1 += looks(currentLook).N1(i) * ThisNumIPotRej(i)
                        expectedN2 += looks(currentLook).N2(i) * ThisNumIPotRej(i)
                        expectedN1 += looks(currentLook).N1(i) * ThisNumDPotRej(i)
                        expectedN2 += looks(currentLook).N2(i) * ThisNumDPotRej(i)
                        expectedN1 += looks(currentLook).N1(i) * ThisNumLowerSuper(i)
                        expectedN2 += looks(currentLook).N2(i) * ThisNumLowerSuper(i)
                    ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                        expectedN1 += looks(currentLook).N1(i) * ThisNumIPotRej(i)
                        expectedN2 += looks(currentLook).N2(i) * ThisNumIPotRej(i)
                        expectedN1 += looks(currentLook).N1(i) * ThisNumDPotRej(i)
                        expectedN2 += looks(currentLook).N2(i) * ThisNumDPotRej(i)
                        expectedN1 += looks(currentLook).N1(i) * ThisNumLowerSuper(i)
                        expectedN2 += looks(currentLook).N2(i) * ThisNumLowerSuper(i)
                    ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                        expectedN1 += looks(currentLook).N1(i) * ThisNumIPotRej(i)
                        expectedN2 += looks(currentLook).N2(i) * ThisNumIPotRej(i)
                        expectedN1 += looks(currentLook).N1(i) * ThisNumUpperSuper(i)
                        expectedN2 += looks(currentLook).N2(i) * ThisNumUpperSuper(i)
                        expectedN1 += looks(currentLook).N1(i) * ThisNumLowerSuper(i)
                        expectedN2 += looks(currentLook).N2(i) * ThisNumLowerSuper(i)
                    Else
                        expectedN1 += looks(currentLook).N1(i) * ThisNumIPotRej(i)
                        expectedN2 += looks(currentLook).N2(i) * ThisNumIPotRej(i)
                        expectedN1 += looks(currentLook).N1(i) * ThisNumLowerSuper(i)
                        expectedN2 += looks(currentLook).N2(i) * ThisNumLowerSuper(i)
                    End If
                    ' cumStopProb takes BE and BH fractions only, whatever the binding values.
                    cumStopProb = cumStopProb + (ThisNumIPotRej(i) + ThisNumLowerSuper(i))
                    If i = numLooks Then
                        finalStopProb = ThisNumIPotRej(i) + ThisNumLowerSuper(i)
                        ' Only the final Else charges the never-stopped remainder at the last
                        ' look's size. For example, a cumStopProb of 0.6 adds 40% of N1(numLooks).
                        ' The other three binding pairs add no remainder.
                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                        Else
                            expectedN1 += looks(currentLook).N1(numLooks) * (1 - cumStopProb)
                            expectedN2 += looks(currentLook).N2(numLooks) * (1 - cumStopProb)
                        End If
                    End If

                ' Design 7 follows the same boundary layout, binding rule and expected-size rules
                ' as design 4, including the choice of direction by AlternativeHypo. Unlike
                ' designs 2, 5 and 8, it does not force AlternativeHypo.
                Case 7
                    If looks(0).AlternativeHypo = 2 Then
                        BoundaryString(4) = NumberFormatter.FormatOut(DesignModel.FormatBound(looks(currentLook).BE.HiBndZ(i), boundLimit), boundFormat)
                        BoundaryString(6) = NumberFormatter.FormatOut(DesignModel.FormatBound(looks(currentLook).BFE.LoBndZ(i), boundLimit), boundFormat)
                        If i > currentLook Then
                            NumberBreachI = 0 : NumberBreachD = 0
                            If countMode = 1 Then
                                For j = 1 To NumSimulations
                                    If Z(J4, i - currentLook, j) > looks(currentLook).BE.HiBndZ(i) Then
                                        NumberBreachI += 1
                                    ElseIf Z(J4, i - currentLook, j) < looks(currentLook).BFE.LoBndZ(i) Then
                                        NumberBreachD += 1
                                    End If
                                Next j
                            Else
                                For j = 1 To NumSimulations
                                    If NoLook(j) = 0 Then
                                        If Z(J4, i - currentLook, j) > looks(currentLook).BE.HiBndZ(i) Then NumberBreachI += 1 : NoLook(j) = 1
                                    End If
                                    ' With Binding = 0, a BFE crossing stops the trial. Any other
                                    ' value counts BFE crossings for all trials without stopping
                                    ' them.
                                    If looks(0).BFE.Binding = 0 Then
                                        If NoLook(j) = 0 Then
                                            If Z(J4, i - currentLook, j) < looks(currentLook).BFE.LoBndZ(i) Then NumberBreachD += 1 : NoLook(j) = 1
                                        End If
                                    Else
                                        If Z(J4, i - currentLook, j) < looks(currentLook).BFE.LoBndZ(i) Then NumberBreachD += 1
                                    End If
                                Next j
                            End If
                            ThisNumIPotRej(i) = NumberBreachI / NumSimulations
                            ThisNumDPotRej(i) = NumberBreachD / NumSimulations
                        End If
                        BoundaryString(5) = FmtBeta(i, currentLook, ThisNumIPotRej(i), probFormat)
                        BoundaryString(7) = FmtBeta(i, currentLook, ThisNumDPotRej(i), probFormat)
                    Else
                        BoundaryString(4) = NumberFormatter.FormatOut(DesignModel.FormatBound(looks(currentLook).BE.LoBndZ(i), boundLimit), boundFormat)
                        BoundaryString(6) = NumberFormatter.FormatOut(DesignModel.FormatBound(looks(currentLook).BFE.HiBndZ(i), boundLimit), boundFormat)
                        If i > currentLook Then
                            NumberBreachI = 0 : NumberBreachD = 0
                            If countMode = 1 Then
                                For j = 1 To NumSimulations
                                    If Z(J4, i - currentLook, j) < looks(currentLook).BE.LoBndZ(i) Then
                                        NumberBreachI += 1
                                    ElseIf Z(J4, i - currentLook, j) > looks(currentLook).BFE.HiBndZ(i) Then
                                        NumberBreachD += 1
                                    End If
                                Next j
                            Else
                                ' Mirror of the upper-BE branch, with BE as the lower bound and
                                ' BFE as the upper bound.
                                For j = 1 To NumSimulations
                                    If NoLook(j) = 0 Then
                                        If Z(J4, i - currentLook, j) < looks(currentLook).BE.LoBndZ(i) Then NumberBreachI += 1 : NoLook(j) = 1
                                    End If
                                    If looks(0).BFE.Binding = 0 Then
                                        If NoLook(j) = 0 Then
                                            If Z(J4, i - currentLook, j) > looks(currentLook).BFE.HiBndZ(i) Then NumberBreachD += 1 : NoLook(j) = 1
                                        End If
                                    Else
                                        If Z(J4, i - currentLook, j) > looks(currentLook).BFE.HiBndZ(i) Then NumberBreachD += 1
                                    End If
                                Next j
                            End If
                            ThisNumIPotRej(i) = NumberBreachI / NumSimulations
                            ThisNumDPotRej(i) = NumberBreachD / NumSimulations
                        End If
                        BoundaryString(5) = FmtBeta(i, currentLook, ThisNumIPotRej(i), probFormat)
                        BoundaryString(7) = FmtBeta(i, currentLook, ThisNumDPotRej(i), probFormat)
                    End If

                    ' Same expected-size rule as design 4: with Binding = 0 the BFE stops add, and
                    ' otherwise only BE stops add, plus the remainder at the last look.
                    If looks(0).BFE.Binding = 0 Then
                        expectedN1 += looks(currentLook).N1(i) * (ThisNumIPotRej(i) + ThisNumDPotRej(i))
                        expectedN2 += looks(currentLook).N2(i) * (ThisNumIPotRej(i) + ThisNumDPotRej(i))
                    Else
                        expectedN1 += looks(currentLook).N1(i) * ThisNumIPotRej(i)
                        expectedN2 += looks(currentLook).N2(i) * ThisNumIPotRej(i)
                    End If
                    cumStopProb = cumStopProb + ThisNumIPotRej(i)
                    If i = numLooks Then
                        finalStopProb = ThisNumIPotRej(i)
                        If looks(0).BFE.Binding <> 0 Then
                            expectedN1 += looks(currentLook).N1(numLooks) * (1 - cumStopProb)
                            expectedN2 += looks(currentLook).N2(numLooks) * (1 - cumStopProb)
                        End If
                    End If

                ' Designs 8 and 9 follow the same four-boundary layout and counting rules as
                ' designs 5 and 6. Design 8 forces AlternativeHypo to 2 in the caller's looks(0).
                Case 8, 9
                    If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2
                    If looks(0).AlternativeHypo = 2 Then
                        BoundaryString(4) = NumberFormatter.FormatOut(DesignModel.FormatBound(looks(currentLook).BE.HiBndZ(i), boundLimit), boundFormat)
                        BoundaryString(6) = NumberFormatter.FormatOut(DesignModel.FormatBound(looks(currentLook).BFE.LoBndZ(i), boundLimit), boundFormat)
                        BoundaryString(8) = NumberFormatter.FormatOut(DesignModel.FormatBound(looks(currentLook).BH.LoBndZ(i), boundLimit), boundFormat)
                        BoundaryString(10) = NumberFormatter.FormatOut(DesignModel.FormatBound(looks(currentLook).BFH.HiBndZ(i), boundLimit), boundFormat)
                        If i > currentLook Then
                            NumberBreachI = 0 : NumberBreachD = 0 : numbreach = 0 : nools = 0
                            If countMode = 1 Then
                                For j = 1 To NumSimulations
                                    If Z(J4, i - currentLook, j) > looks(currentLook).BE.HiBndZ(i) Then
                                        NumberBreachI += 1
                                    ElseIf Z(J4, i - currentLook, j) < looks(currentLook).BFE.LoBndZ(i) Then
                                        NumberBreachD += 1
                                    End If
                                    If Z(J4, i - currentLook, j) < looks(currentLook).BH.LoBndZ(i) Then
                                        numbreach += 1
                                    ElseIf Z(J4, i - currentLook, j) > looks(currentLook).BFH.HiBndZ(i) Then
                                        nools += 1
                                    End If
                                Next j
                            Else
                                For j = 1 To NumSimulations
                                    ' Same order as designs 5 and 6: BE first, then BH, then the
                                    ' futility pair, on the one shared NoLook flag.
                                    If NoLook(j) = 0 Then If Z(J4, i - currentLook, j) > looks(currentLook).BE.HiBndZ(i) Then NumberBreachI += 1 : NoLook(j) = 1
                                    If NoLook(j) = 0 Then If Z(J4, i - currentLook, j) < looks(currentLook).BH.LoBndZ(i) Then numbreach += 1 : NoLook(j) = 1
                                    If NoLook(j) = 0 Then
                                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                            If Z(J4, i - currentLook, j) < looks(currentLook).BFE.LoBndZ(i) And Z(J4, i - currentLook, j) > looks(currentLook).BFH.HiBndZ(i) Then NumberBreachD += 1 : nools += 1 : NoLook(j) = 1
                                        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                            If Z(J4, i - currentLook, j) < looks(currentLook).BFE.LoBndZ(i) And Z(J4, i - currentLook, j) > looks(currentLook).BFH.HiBndZ(i) Then NumberBreachD += 1 : NoLook(j) = 1
                                            If Z(J4, i - currentLook, j) > looks(currentLook).BFH.HiBndZ(i) Then nools += 1
                                        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                            If Z(J4, i - currentLook, j) < looks(currentLook).BFE.LoBndZ(i) Then NumberBreachD += 1
                                            If Z(J4, i - currentLook, j) < looks(currentLook).BFE.LoBndZ(i) And Z(J4, i - currentLook, j) > looks(currentLook).BFH.HiBndZ(i) Then nools += 1 : NoLook(j) = 1
                                        Else
                                            If Z(J4, i - currentLook, j) < looks(currentLook).BFE.LoBndZ(i) Then NumberBreachD += 1
                                            If Z(J4, i - currentLook, j) > looks(currentLook).BFH.HiBndZ(i) Then nools += 1
                                        End If
                                    End If
                                Next j
                            End If
                            ThisNumIPotRej(i) = NumberBreachI / NumSimulations
                            ThisNumDPotRej(i) = NumberBreachD / NumSimulations
                            ThisNumLowerSuper(i) = numbreach / NumSimulations
                            ThisNumUpperSuper(i) = nools / NumSimulations
                        End If
                        BoundaryString(5) = FmtBeta(i, currentLook, ThisNumIPotRej(i), probFormat)
                        BoundaryString(7) = FmtBeta(i, currentLook, ThisNumDPotRej(i), probFormat)
                        BoundaryString(9) = FmtBeta(i, currentLook, ThisNumLowerSuper(i), probFormat)
                        BoundaryString(11) = FmtBeta(i, currentLook, ThisNumUpperSuper(i), probFormat)
                    Else
                        BoundaryString(4) = NumberFormatter.FormatOut(DesignModel.FormatBound(looks(currentLook).BE.LoBndZ(i), boundLimit), boundFormat)
                        BoundaryString(6) = NumberFormatter.FormatOut(DesignModel.FormatBound(looks(currentLook).BFE.HiBndZ(i), boundLimit), boundFormat)
                        BoundaryString(8) = NumberFormatter.FormatOut(DesignModel.FormatBound(looks(currentLook).BH.HiBndZ(i), boundLimit), boundFormat)
                        BoundaryString(10) = NumberFormatter.FormatOut(DesignModel.FormatBound(looks(currentLook).BFH.LoBndZ(i), boundLimit), boundFormat)
                        If i > currentLook Then
                            NumberBreachI = 0 : NumberBreachD = 0 : numbreach = 0 : nools = 0
                            If countMode = 1 Then
                                For j = 1 To NumSimulations
                                    If Z(J4, i - currentLook, j) < looks(currentLook).BE.LoBndZ(i) Then
                                        NumberBreachI += 1
                                    ElseIf Z(J4, i - currentLook, j) > looks(currentLook).BFE.HiBndZ(i) Then
                                        NumberBreachD += 1
                                    End If
                                    If Z(J4, i - currentLook, j) > looks(currentLook).BH.HiBndZ(i) Then
                                        numbreach += 1
                                    ElseIf Z(J4, i - currentLook, j) < looks(currentLook).BFH.LoBndZ(i) Then
                                        nools += 1
                                    End If
                                Next j
                            Else
                                For j = 1 To NumSimulations
                                    If NoLook(j) = 0 Then If Z(J4, i - currentLook, j) < looks(currentLook).BE.LoBndZ(i) Then NumberBreachI += 1 : NoLook(j) = 1
                                    If NoLook(j) = 0 Then If Z(J4, i - currentLook, j) > looks(currentLook).BH.HiBndZ(i) Then numbreach += 1 : NoLook(j) = 1
                                    If NoLook(j) = 0 Then
                                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                            If Z(J4, i - currentLook, j) > looks(currentLook).BFE.HiBndZ(i) And Z(J4, i - currentLook, j) < looks(currentLook).BFH.LoBndZ(i) Then NumberBreachD += 1 : nools += 1 : NoLook(j) = 1
                                        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                            If Z(J4, i - currentLook, j) > looks(currentLook).BFE.HiBndZ(i) And Z(J4, i - currentLook, j) < looks(currentLook).BFH.LoBndZ(i) Then NumberBreachD += 1 : NoLook(j) = 1
                                            If Z(J4, i - currentLook, j) < looks(currentLook).BFH.LoBndZ(i) Then nools += 1
                                        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                            If Z(J4, i - currentLook, j) > looks(currentLook).BFE.HiBndZ(i) Then NumberBreachD += 1
                                            If Z(J4, i - currentLook, j) > looks(currentLook).BFE.HiBndZ(i) And Z(J4, i - currentLook, j) < looks(currentLook).BFH.LoBndZ(i) Then nools += 1 : NoLook(j) = 1
                                        Else
                                            If Z(J4, i - currentLook, j) > looks(currentLook).BFE.HiBndZ(i) Then NumberBreachD += 1
                                            If Z(J4, i - currentLook, j) < looks(currentLook).BFH.LoBndZ(i) Then nools += 1
                                        End If
                                    End If
                                Next j
                            End If
                            ThisNumIPotRej(i) = NumberBreachI / NumSimulations
                            ThisNumDPotRej(i) = NumberBreachD / NumSimulations
                            ThisNumLowerSuper(i) = numbreach / NumSimulations
                            ThisNumUpperSuper(i) = nools / NumSimulations
                        End If
                        BoundaryString(5) = FmtBeta(i, currentLook, ThisNumIPotRej(i), probFormat)
                        BoundaryString(7) = FmtBeta(i, currentLook, ThisNumDPotRej(i), probFormat)
                        BoundaryString(9) = FmtBeta(i, currentLook, ThisNumLowerSuper(i), probFormat)
                        BoundaryString(11) = FmtBeta(i, currentLook, ThisNumUpperSuper(i), probFormat)
                    End If

                    ' Expected-size and cumStopProb rules are the same as for designs 5 and 6.
                    ' Only the last Else adds the remainder at the final look.
                    If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                        expectedN1 += looks(currentLook).N1(i) * ThisNumIPotRej(i)
                        expectedN2 += looks(currentLook).N2(i) * ThisNumIPotRej(i)
                        expectedN1 += looks(currentLook).N1(i) * ThisNumDPotRej(i)
                        expectedN2 += looks(currentLook).N2(i) * ThisNumDPotRej(i)
                        expectedN1 += looks(currentLook).N1(i) * ThisNumLowerSuper(i)
                        expectedN2 += looks(currentLook).N2(i) * ThisNumLowerSuper(i)
                    ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                        expectedN1 += looks(currentLook).N1(i) * ThisNumIPotRej(i)
                        expectedN2 += looks(currentLook).N2(i) * ThisNumIPotRej(i)
                        expectedN1 += looks(currentLook).N1(i) * ThisNumDPotRej(i)
                        expectedN2 += looks(currentLook).N2(i) * ThisNumDPotRej(i)
                        expectedN1 += looks(currentLook).N1(i) * ThisNumLowerSuper(i)
                        expectedN2 += looks(currentLook).N2(i) * ThisNumLowerSuper(i)
                    ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                        expectedN1 += looks(currentLook).N1(i) * ThisNumIPotRej(i)
                        expectedN2 += looks(currentLook).N2(i) * ThisNumIPotRej(i)
                        expectedN1 += looks(currentLook).N1(i) * ThisNumUpperSuper(i)
                        expectedN2 += looks(currentLook).N2(i) * ThisNumUpperSuper(i)
                        expectedN1 += looks(currentLook).N1(i) * ThisNumLowerSuper(i)
                        expectedN2 += looks(currentLook).N2(i) * ThisNumLowerSuper(i)
                    Else
                        expectedN1 += looks(currentLook).N1(i) * ThisNumIPotRej(i)
                        expectedN2 += looks(currentLook).N2(i) * ThisNumIPotRej(i)
                        expectedN1 += looks(currentLook).N1(i) * ThisNumLowerSuper(i)
                        expectedN2 += looks(currentLook).N2(i) * ThisNumLowerSuper(i)
                    End If
                    cumStopProb = cumStopProb + (ThisNumIPotRej(i) + ThisNumLowerSuper(i))
                    If i = numLooks Then
                        finalStopProb = ThisNumIPotRej(i) + ThisNumLowerSuper(i)
                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                        Else
                            expectedN1 += looks(currentLook).N1(numLooks) * (1 - cumStopProb)
                            expectedN2 += looks(currentLook).N2(numLooks) * (1 - cumStopProb)
                        End If
                    End If
            End Select
            ' Copies all 21 cells into row i, so row 0 of results stays empty.
            For col As Integer = 0 To 20 : results(i, col) = BoundaryString(col) : Next col
        Next i
    End Sub
#End Region
#End Region

End Module
