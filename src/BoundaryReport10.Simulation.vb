' Estimates by simulation how often a test statistic crosses the BE, BH, BFE and BFH bounds stored
' in looks(B), and turns the results into report rows. The one method works in two passes. First
' it draws every trial and stores one statistic per trial and later look in DELSIM. Then it walks
' looks 1 to C in order, formatting sizes and bounds and counting crossings by the case chosen
' from looks(0).GSDesign. The walk must keep look order because the flag arrays CK and CM carry
' each trial's stopped state forward and the running sums close at look C. Results leave through
' ByRef arguments and through writes into looks itself.
Option Strict Off
Option Explicit On
Partial Module BoundaryReport10

    ''' <summary>
    ''' Simulates NSIM trials and, for each look after B up to the final look C, finds the share
    ''' crossing the BE, BH, BFE and BFH bounds. It writes one report row per look into reportRows. It
    ''' returns the running stop share in AVGPW, the look-C share in AVGN and the expected group
    ''' sizes in AVG1 and AVG2. Looks 1 to B get no simulated rates, so they add 0 to every sum.
    ''' </summary>
    Private Sub ComputeStoppingProbabilities(ByRef W As Integer, ByRef B As Integer, ByRef C As Integer, ByRef looks() As DesignModel.LookType, ByRef M As Integer, ByRef AVGPW As Double, ByRef AVGN As Double, ByRef AVG1 As Double, ByRef AVG2 As Double, ByRef NSIM As Integer, ByRef PanelForm As Pass2023.PanelFrm, ByRef GS As DesignModel.GSMeanType, ByRef PRINTSIM As Integer, ByRef infiniteZ As Double, ByRef probFormat As String, ByRef boundaryFormat As String, ByRef zFormat As String, ByRef sizeFormat As String, ByRef reportRows(,) As Object, ByRef rulers() As PanelObjects.RulerType, ByRef report As PanelObjects.HeType)

        ' Crossing counters for the current look, one per bound: POW for BE, PE for BH, FP for BFE
        ' and FE for BFH. Each case resets the counters it uses before counting, so no count
        ' carries over between looks.
        Dim POW, PE, FP, FE As Integer
        Dim N1SIM As Integer
        Dim N2SIM As Integer
        ' These are the largest group sizes, taken at the final look C from look B's size
        ' schedule. Each trial draws this many outcomes per group once. Every later look is then
        ' tested on those same arrays, with its own sizes passed as N1SIM and N2SIM.
        Dim N1Max As Integer = MathHelper.ToInteger(looks(B).N1(C))
        Dim N2Max As Integer = MathHelper.ToInteger(looks(B).N2(C))
        Dim M11 As Integer
        Dim M22 As Integer

        M11 = CInt(looks(B).M1.N)
        M22 = CInt(looks(B).M2.N)
        Dim XBR1(M11) As Double
        Dim XBR2(M22) As Double
        For I As Integer = 1 To M11
            XBR1(I) = looks(B).X1(I)
        Next I
        For J As Integer = 1 To M22
            XBR2(J) = looks(B).X2(J)
        Next J

        ' DELSIM holds one statistic per trial and simulated look. The middle index I = X - B maps
        ' look X onto 1 to C - B, and the last index is the trial number. For B = 2 and C = 5,
        ' looks 3, 4 and 5 land in slots 1, 2 and 3. Only first-index value 1 is written and read,
        ' because D stays 0 and D + 1 = 1.
        Dim DELSIM(looks(0).NumDels, C - B, NSIM) As Double
        ' Draw phase. Each trial gets its own outcome arrays, and the statistics for all of its
        ' later looks are stored before the next trial starts.
        For S As Integer = 1 To NSIM
            ' A progress note goes to the notes box every 1000 trials. With NSIM = 2500 it appears
            ' after trials 1000 and 2000 only; with NSIM below 1000 it never appears.
            If S Mod 1000 = 0 Then
                RtfFormatting.AppendText(PanelForm.RichTextBox_Notes, "Simulation " & S.ToString() & " of " & NSIM.ToString() & vbCrLf)
            End If

            ' The arrays are re-created on every pass, so no outcome from an earlier trial reaches
            ' this one. Index 0 stays unused because the fill loops start at 1.
            Dim XBR1SIM(N1Max) As Double
            Dim XBR2SIM(N2Max) As Double

            For I As Integer = 1 To N1Max
                ' The group 1 parameter depends on W. When W = 0, the group 2 parameter Del(1).M2
                ' is shifted by NIM: upward when AlternativeHypo = 1 and downward otherwise. For
                ' any other W, the separate value Del(1).M1 is used unshifted.
                If W = 0 Then
                    If looks(0).AlternativeHypo = 1 Then
                        ' Example: with Del(1).M2 = 0.30 and NIM = 0.10, this branch passes 0.40
                        ' and the branch below passes 0.20.
                        XBR1SIM(I) = CDbl(MixtureSimulator.SampleBernoulliObject(looks(0).Del(1).M2 + looks(0).NIM))
                    Else
                        XBR1SIM(I) = CDbl(MixtureSimulator.SampleBernoulliObject(looks(0).Del(1).M2 - looks(0).NIM))
                    End If
                Else
                    ' Here NIM plays no part, so Del(1).M1 = 0.25 is passed as 0.25.
                    XBR1SIM(I) = CDbl(MixtureSimulator.SampleBernoulliObject(looks(0).Del(1).M1))
                End If
            Next I

            ' Group 2 always uses Del(1).M2, whatever W is. Under W = 0 the two groups' parameters
            ' therefore differ by exactly NIM.
            For I As Integer = 1 To N2Max
                XBR2SIM(I) = CDbl(MixtureSimulator.SampleBernoulliObject(looks(0).Del(1).M2))
            Next I

            For I As Integer = 1 To C - B
                N1SIM = MathHelper.ToInteger(looks(B).N1(B + I))
                N2SIM = MathHelper.ToInteger(looks(B).N2(B + I))

                ' TEST receives the GS settings (VarEstType, CCType, ZeroMethod, ZeroValue and
                ' AltHypoBasic) along with the sizes, both outcome arrays, the side and NIM. The
                ' counting loops read its result back as DELSIM(D + 1, X - B, I).
                DELSIM(1, I, S) = CDbl(DesignModel.TEST(GS.VarEstType, GS.CCType, GS.ZeroMethod, GS.ZeroValue, N1SIM, N2SIM, XBR1SIM, XBR2SIM, GS.AltHypoBasic, looks(0).AlternativeHypo, looks(0).NIM))
            Next I
        Next S

        ' Zeroes entry 0 of looks(B).BE.LoSpentCum. The write goes into the caller's looks array
        ' and remains after return.
        looks(B).BE.LoSpentCum(0) = 0

        'INITIALIZE A FEW VARIABLES
        Dim X0 As Object
        X0 = MathHelper.LookRange(B, C - 1)
        Dim D As Integer = 0
        Dim N1 As Integer = 1
        Dim CK(), CM(), CN(), CO() As Integer
        ' CK and CM mark trials already counted as stopped. They start at 0, meaning no trial has
        ' stopped before look B + 1. They exist only when PRINTSIM = 0, while the branches that
        ' read them run whenever PRINTSIM is not 1, so those branches expect PRINTSIM to be 0 or
        ' 1.
        If PRINTSIM = 0 Then
            ReDim CK(NSIM)
            ReDim CM(NSIM)
            ReDim CN(NSIM)
            ReDim CO(NSIM)
        End If

        ' Per-look crossing shares, indexed by look 1 to C. Entries for looks up to B are never
        ' assigned and keep the default 0. An array that a case does not use stays 0 at every
        ' look.
        Dim POWSIM(C) As Double
        Dim PESIM(C) As Double
        Dim FPSIM(C) As Double
        Dim FESIM(C) As Double
        ' Only AVGPW is reset here. AVG1 and AVG2 are only ever added to, so they build on
        ' whatever values the caller passes in. AVGN is set only when look C is reached inside one
        ' of the listed cases.
        AVGPW = 0.0
        ' Row 0 of reportRows is left empty. Rows 1 to C each take 21 columns from rowValues.
        ReDim reportRows(C, 20)

        ' Report phase. Looks are visited in increasing order, and the first-crossing counts
        ' depend on this: a trial marked at look X must stay excluded at every later look.
        For X As Integer = 1 To C
            Dim rowValues(20) As Object
            Dim prefix As String = ""
            ' Sizes at simulated looks carry a G prefix. With B = 2, look 3 shows G before its
            ' formatted size, while look 2 shows the size alone.
            If X > B Then prefix = "G"
            rowValues(0) = X.ToString()
            rowValues(1) = prefix & NumberFormatter.FormatValue(looks(B).N1(X), sizeFormat)
            rowValues(2) = prefix & NumberFormatter.FormatValue(looks(B).N2(X), sizeFormat)
            ' Column 3 is filled only for looks up to B, and only when looks(B).Z differs from
            ' -1.7E+308; otherwise it stays Nothing. Simulated looks get an empty string here
            ' instead.
            If X <= B Then
                If looks(B).Z <> -1.7E+308 Then rowValues(3) = NumberFormatter.FormatValue(looks(X).Z, zFormat)
            Else
                rowValues(3) = ""
            End If

            ' Each case decides which bounds to show and which to count. A GSDesign value outside
            ' 1 to 9 matches no case, so the row keeps only columns 0 to 3 and no share or sum is
            ' updated.
            Select Case looks(0).GSDesign
                Case 1

                    ' Design 1 uses BE alone. When AlternativeHypo = 2 it takes the upper side and
                    ' counts statistics strictly above HiBndZ. Any other value takes the lower
                    ' side and counts statistics strictly below LoBndZ. A statistic exactly on the
                    ' bound never counts.
                    If looks(0).AlternativeHypo = 2 Then

                        rowValues(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(B).BE.HiBndZ(X), infiniteZ), boundaryFormat) 'HI-BE
                        ' Shares are estimated only for looks after B, where DELSIM has data. For
                        ' X <= B the POWSIM entry stays 0.
                        If X > B Then
                            POW = 0
                            ' With PRINTSIM = 1, every trial is judged afresh at each look. One
                            ' trial can count at several looks, and each share is the crossing
                            ' rate at that look alone.
                            If PRINTSIM = 1 Then
                                For I As Integer = 1 To NSIM
                                    If DELSIM(D + 1, X - B, I) > looks(B).BE.HiBndZ(X) Then
                                        POW += 1
                                    End If
                                Next I
                            Else
                                ' Otherwise a trial counts only at its first crossing, because
                                ' CK(I) = 1 drops it from later looks. Example with NSIM = 4: if
                                ' trials 1 and 3 cross at look 3, and trials 1, 2 and 3 cross at
                                ' look 4, then POW is 2 at look 3 and 1 at look 4.
                                For I As Integer = 1 To NSIM
                                    If CK(I) = 0 Then
                                        If DELSIM(D + 1, X - B, I) > looks(B).BE.HiBndZ(X) Then
                                            POW += 1
                                            CK(I) = 1
                                        End If
                                    End If
                                Next I
                            End If
                            ' The share is taken over all NSIM trials, not over those still
                            ' running, so 250 crossings out of 1000 gives 0.25. With NSIM = 0 no
                            ' trial is drawn and this floating division yields NaN.
                            POWSIM(X) = POW / NSIM
                        End If

                    Else

                        ' Lower-side layout: both the shown bound and the counted crossing use
                        ' BE.LoBndZ.
                        rowValues(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(B).BE.LoBndZ(X), infiniteZ), boundaryFormat) 'LO-BE

                        If X > B Then
                            POW = 0
                            If PRINTSIM = 1 Then
                                For I As Integer = 1 To NSIM
                                    If DELSIM(D + 1, X - B, I) < looks(B).BE.LoBndZ(X) Then POW += 1
                                Next I
                            Else
                                ' This uses the same first-crossing rule and the same CK flags as
                                ' the upper side.
                                For I As Integer = 1 To NSIM
                                    If CK(I) = 0 Then
                                        If DELSIM(D + 1, X - B, I) < looks(B).BE.LoBndZ(X) Then
                                            POW += 1
                                            CK(I) = 1
                                        End If
                                    End If
                                Next I
                            End If
                            POWSIM(X) = POW / NSIM
                        End If

                    End If

                    ' Column 5 holds the BE share. For looks up to B, the value passed here is the
                    ' untouched 0.
                    rowValues(5) = FormatProbability(X, B, POWSIM(X), probFormat)

                    ' Each look's size is weighted by the share of trials that stop there.
                    ' Example: N1 = 50 at look 2 with share 0.3 adds 15 to AVG1.
                    AVG1 += looks(B).N1(X) * POWSIM(X)
                    AVG2 += looks(B).N2(X) * POWSIM(X)
                    AVGPW += POWSIM(X)

                    ' At the final look, trials that never crossed are charged look C's full size.
                    ' Continuing the example with N1 = 100 and share 0.4 at look 3: AVG1 gains 40,
                    ' AVGPW becomes 0.7, and the remainder adds 100 × 0.3 = 30. That makes 85
                    ' added in total.
                    If X = C Then
                        AVGN = POWSIM(X)
                        AVG1 += looks(B).N1(C) * (1 - AVGPW)
                        AVG2 += looks(B).N2(C) * (1 - AVGPW)
                    End If

                ' Designs 2 and 3 use two bounds on opposite sides. With AlternativeHypo = 2, a
                ' statistic counts if it is above BE.HiBndZ or below BH.LoBndZ. Otherwise it
                ' counts if it is below BE.LoBndZ or above BH.HiBndZ.
                Case 2, 3

                    ' Design 2 always takes the AlternativeHypo = 2 layout. This write goes to
                    ' looks(0) and is still there after return.
                    If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2

                    If looks(0).AlternativeHypo = 2 Then

                        ' Each bound goes in an even column with its share just after: BE in 4 and
                        ' 5, BH in 6 and 7.
                        rowValues(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(B).BE.HiBndZ(X), infiniteZ), boundaryFormat) 'HI-BE
                        rowValues(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(B).BH.LoBndZ(X), infiniteZ), boundaryFormat) 'LO-BH

                        If X > B Then
                            POW = 0
                            PE = 0
                            ' In per-look mode the ElseIf makes BE take precedence. A statistic
                            ' past both bounds at one look adds to POW only.
                            If PRINTSIM = 1 Then
                                For I As Integer = 1 To NSIM
                                    If DELSIM(D + 1, X - B, I) > looks(B).BE.HiBndZ(X) Then
                                        POW += 1
                                    ElseIf DELSIM(D + 1, X - B, I) < looks(B).BH.LoBndZ(X) Then
                                        PE += 1
                                    End If
                                Next I
                            Else
                                ' In first-crossing mode BE and BH use separate flags, CK and CM.
                                ' A trial already counted for one bound can still be counted once
                                ' for the other, at the same look or a later one, so both shares
                                ' may include it.
                                For I As Integer = 1 To NSIM
                                    If CK(I) = 0 Then
                                        If DELSIM(D + 1, X - B, I) > looks(B).BE.HiBndZ(X) Then
                                            POW += 1
                                            CK(I) = 1
                                        End If
                                    End If
                                    If CM(I) = 0 Then
                                        If DELSIM(D + 1, X - B, I) < looks(B).BH.LoBndZ(X) Then
                                            PE += 1
                                            CM(I) = 1
                                        End If
                                    End If
                                Next I
                            End If
                            ' Both shares divide by NSIM. For example, 120 BE and 30 BH crossings
                            ' out of 1000 give 0.12 and 0.03.
                            POWSIM(X) = POW / NSIM
                            PESIM(X) = PE / NSIM
                        End If

                        rowValues(5) = FormatProbability(X, B, POWSIM(X), probFormat)
                        rowValues(7) = FormatProbability(X, B, PESIM(X), probFormat)

                    Else

                        ' Mirror layout for the other side: lower BE and upper BH, with the same
                        ' columns and counting rules.
                        rowValues(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(B).BE.LoBndZ(X), infiniteZ), boundaryFormat) 'LO-BE
                        rowValues(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(B).BH.HiBndZ(X), infiniteZ), boundaryFormat) 'HI-BH

                        If X > B Then
                            POW = 0
                            PE = 0
                            If PRINTSIM = 1 Then
                                For I As Integer = 1 To NSIM
                                    If DELSIM(D + 1, X - B, I) < looks(B).BE.LoBndZ(X) Then
                                        POW += 1
                                    ElseIf DELSIM(D + 1, X - B, I) > looks(B).BH.HiBndZ(X) Then
                                        PE += 1
                                    End If
                                Next I
                            Else
                                For I As Integer = 1 To NSIM
                                    If CK(I) = 0 Then
                                        If DELSIM(D + 1, X - B, I) < looks(B).BE.LoBndZ(X) Then
                                            POW += 1
                                            CK(I) = 1
                                        End If
                                    End If
                                    ' CM is checked independently of CK, just as in the upper-side
                                    ' branch.
                                    If CM(I) = 0 Then
                                        If DELSIM(D + 1, X - B, I) > looks(B).BH.HiBndZ(X) Then
                                            PE += 1
                                            CM(I) = 1
                                        End If
                                    End If
                                Next I
                            End If
                            POWSIM(X) = POW / NSIM
                            PESIM(X) = PE / NSIM
                        End If

                        rowValues(5) = FormatProbability(X, B, POWSIM(X), probFormat)
                        rowValues(7) = FormatProbability(X, B, PESIM(X), probFormat)

                    End If

                    ' In these designs both bounds stop a trial. The look's size is weighted by
                    ' the POW share plus the PE share, and the same total feeds AVGPW.
                    AVG1 += looks(B).N1(X) * (POWSIM(X) + PESIM(X))
                    AVG2 += looks(B).N2(X) * (POWSIM(X) + PESIM(X))
                    AVGPW += POWSIM(X) + PESIM(X)

                    ' AVGN is the combined share at look C. The remainder 1 - AVGPW is charged at
                    ' look C's sizes, as in design 1.
                    If X = C Then
                        AVGN = POWSIM(X) + PESIM(X)
                        AVG1 += looks(B).N1(C) * (1 - AVGPW)
                        AVG2 += looks(B).N2(C) * (1 - AVGPW)
                    End If

                ' Design 4 pairs BE with BFE on the opposite side. How BFE crossings are treated
                ' depends on looks(0).BFE.Binding.
                Case 4

                    If looks(0).AlternativeHypo = 2 Then

                        rowValues(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(B).BE.HiBndZ(X), infiniteZ), boundaryFormat) 'HI-BE
                        ' BFE's bound and share take columns 6 and 7.
                        rowValues(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(B).BFE.LoBndZ(X), infiniteZ), boundaryFormat) 'LO-BFE

                        If X > B Then
                            POW = 0
                            FP = 0
                            If PRINTSIM = 1 Then
                                For I As Integer = 1 To NSIM
                                    If DELSIM(D + 1, X - B, I) > looks(B).BE.HiBndZ(X) Then
                                        POW += 1
                                    ElseIf DELSIM(D + 1, X - B, I) < looks(B).BFE.LoBndZ(X) Then
                                        FP += 1
                                    End If
                                Next I
                            Else
                                For I As Integer = 1 To NSIM
                                    If CK(I) = 0 Then
                                        If DELSIM(D + 1, X - B, I) > looks(B).BE.HiBndZ(X) Then
                                            POW += 1
                                            CK(I) = 1
                                        End If
                                    End If
                                    ' With Binding = 0, a BFE crossing stops the trial. It is
                                    ' counted only for unflagged trials and then sets CK, which
                                    ' removes the trial from both counts at later looks. With any
                                    ' other Binding value, every BFE crossing is counted at every
                                    ' look without flagging, so the trial stays in play for BE.
                                    If looks(0).BFE.Binding = 0 Then
                                        If CK(I) = 0 Then
                                            If DELSIM(D + 1, X - B, I) < looks(B).BFE.LoBndZ(X) Then
                                                FP += 1
                                                CK(I) = 1
                                            End If
                                        End If
                                    Else
                                        ' Example: a trial below BFE.LoBndZ at looks 3 and 4 adds
                                        ' to FP at both looks here. When Binding = 0 it would add
                                        ' at look 3 only.
                                        If DELSIM(D + 1, X - B, I) < looks(B).BFE.LoBndZ(X) Then
                                            FP += 1
                                        End If
                                    End If
                                Next I
                            End If
                            ' These are shares of all NSIM trials. Under a non-zero Binding, FP
                            ' may count the same trial at several looks.
                            POWSIM(X) = POW / NSIM
                            FPSIM(X) = FP / NSIM
                        End If

                        rowValues(5) = FormatProbability(X, B, POWSIM(X), probFormat)
                        rowValues(7) = FormatProbability(X, B, FPSIM(X), probFormat)

                    Else

                        ' Other-side layout: lower BE and upper BFE.
                        rowValues(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(B).BE.LoBndZ(X), infiniteZ), boundaryFormat) 'LO-BE
                        rowValues(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(B).BFE.HiBndZ(X), infiniteZ), boundaryFormat) 'HI-BFE

                        If X > B Then
                            POW = 0
                            FP = 0
                            If PRINTSIM = 1 Then
                                For I As Integer = 1 To NSIM
                                    If DELSIM(D + 1, X - B, I) < looks(B).BE.LoBndZ(X) Then
                                        POW += 1
                                    ElseIf DELSIM(D + 1, X - B, I) > looks(B).BFE.HiBndZ(X) Then
                                        FP += 1
                                    End If
                                Next I
                            Else
                                For I As Integer = 1 To NSIM
                                    If CK(I) = 0 Then
                                        If DELSIM(D + 1, X - B, I) < looks(B).BE.LoBndZ(X) Then
                                            POW += 1
                                            CK(I) = 1
                                        End If
                                    End If
                                    ' Same Binding rule as the upper-side branch, with the BFE
                                    ' test above HiBndZ.
                                    If looks(0).BFE.Binding = 0 Then
                                        If CK(I) = 0 Then
                                            If DELSIM(D + 1, X - B, I) > looks(B).BFE.HiBndZ(X) Then
                                                FP += 1
                                                CK(I) = 1
                                            End If
                                        End If
                                    Else
                                        If DELSIM(D + 1, X - B, I) > looks(B).BFE.HiBndZ(X) Then
                                            FP += 1
                                        End If
                                    End If
                                Next I
                            End If
                            POWSIM(X) = POW / NSIM
                            FPSIM(X) = FP / NSIM
                        End If

                        rowValues(5) = FormatProbability(X, B, POWSIM(X), probFormat)
                        rowValues(7) = FormatProbability(X, B, FPSIM(X), probFormat)

                    End If

                    ' The sums follow the Binding rule. With Binding = 0 a BFE stop shortens the
                    ' trial, so its share joins POW's in the size weights; otherwise only BE stops
                    ' are weighted.
                    If looks(0).BFE.Binding = 0 Then
                        AVG1 += looks(B).N1(X) * (POWSIM(X) + FPSIM(X))
                        AVG2 += looks(B).N2(X) * (POWSIM(X) + FPSIM(X))
                    Else
                        AVG1 += looks(B).N1(X) * POWSIM(X)
                        AVG2 += looks(B).N2(X) * POWSIM(X)
                    End If

                    ' AVGPW adds only the BE share here, even when BFE stops are counted in AVG1
                    ' and AVG2.
                    AVGPW += POWSIM(X)

                    ' The look-C remainder is added only when Binding is not 0. Example: with
                    ' AVGPW = 0.6 and N1(C) = 100, AVG1 gains 40. With Binding = 0 the sizes are
                    ' the weighted sum over looks alone.
                    If X = C Then
                        AVGN = POWSIM(X)
                        If looks(0).BFE.Binding <> 0 Then
                            AVG1 += looks(B).N1(C) * (1 - AVGPW)
                            AVG2 += looks(B).N2(C) * (1 - AVGPW)
                        End If
                    End If

                ' Designs 5 and 6 use four bounds, two on each side. With AlternativeHypo = 2, BE
                ' and BFH are upper bounds and BFE and BH are lower; otherwise the sides swap. The
                ' Binding values on BFE and BFH decide how crossings of those two bounds are
                ' handled.
                Case 5, 6

                    ' Design 5 is forced to the AlternativeHypo = 2 layout. The change stays in
                    ' looks(0) after return.
                    If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2

                    If looks(0).AlternativeHypo = 2 Then

                        ' Four-bound column layout: BE in 4/5, BFE in 6/7, BH in 8/9 and BFH in
                        ' 10/11. Columns 12 to 20 are never set.
                        rowValues(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(B).BE.HiBndZ(X), infiniteZ), boundaryFormat) 'HI-BE
                        rowValues(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(B).BFE.LoBndZ(X), infiniteZ), boundaryFormat) 'LO-BFE
                        rowValues(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(B).BH.LoBndZ(X), infiniteZ), boundaryFormat) 'LO-BH
                        rowValues(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(B).BFH.HiBndZ(X), infiniteZ), boundaryFormat) 'HI-BFH

                        If X > B Then
                            POW = 0
                            FP = 0
                            PE = 0
                            FE = 0
                            ' Per-look mode judges two pairs separately: BE against BFE, with BE
                            ' taking precedence, and BH against BFH, with BH taking precedence.
                            ' One statistic can therefore add to one counter in each pair at the
                            ' same look.
                            If PRINTSIM = 1 Then
                                For I As Integer = 1 To NSIM
                                    If DELSIM(D + 1, X - B, I) > looks(B).BE.HiBndZ(X) Then
                                        POW += 1
                                    ElseIf DELSIM(D + 1, X - B, I) < looks(B).BFE.LoBndZ(X) Then
                                        FP += 1
                                    End If
                                    If DELSIM(D + 1, X - B, I) < looks(B).BH.LoBndZ(X) Then
                                        PE += 1
                                    ElseIf DELSIM(D + 1, X - B, I) > looks(B).BFH.HiBndZ(X) Then
                                        FE += 1
                                    End If
                                Next I
                            Else
                                ' First-crossing mode uses the single flag CK for all four bounds,
                                ' checked in a fixed order: BE, then BH, then the BFE/BFH rules. A
                                ' trial that stops on BE is not checked against any other bound at
                                ' that look or after.
                                For I As Integer = 1 To NSIM
                                    If CK(I) = 0 Then
                                        If DELSIM(D + 1, X - B, I) > looks(B).BE.HiBndZ(X) Then
                                            POW += 1
                                            CK(I) = 1
                                        End If
                                    End If
                                    ' BH is tried only for trials that BE did not stop, so a
                                    ' statistic past both bounds is counted for BE.
                                    If CK(I) = 0 Then
                                        If DELSIM(D + 1, X - B, I) < looks(B).BH.LoBndZ(X) Then
                                            PE += 1
                                            CK(I) = 1
                                        End If
                                    End If
                                    If CK(I) = 0 Then
                                        ' With both Binding values at 0, BFE and BFH stop a trial
                                        ' only together: at the same look the statistic must be
                                        ' below BFE.LoBndZ and above BFH.HiBndZ. It then adds to
                                        ' FP and FE alike and is flagged. Example: with bounds 0.5
                                        ' and -0.5, a statistic of 0.1 meets both tests, while 0.8
                                        ' meets only the BFH test and counts nowhere.
                                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                            If DELSIM(D + 1, X - B, I) < looks(B).BFE.LoBndZ(X) And DELSIM(D + 1, X - B, I) > looks(B).BFH.HiBndZ(X) Then
                                                FP += 1
                                                FE += 1
                                                CK(I) = 1
                                            End If
                                        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                            ' BFE at 0 and BFH at 1: the joint crossing adds to FP
                                            ' and flags the trial. Any BFH crossing adds to FE
                                            ' whether or not the joint test flagged it, and an
                                            ' unflagged trial can add to FE again at later looks.
                                            If DELSIM(D + 1, X - B, I) < looks(B).BFE.LoBndZ(X) And DELSIM(D + 1, X - B, I) > looks(B).BFH.HiBndZ(X) Then
                                                FP += 1
                                                CK(I) = 1
                                            End If

                                            ' This test still runs after the flag above is set in
                                            ' the same pass, so a joint crossing adds to both FP
                                            ' and FE.
                                            If DELSIM(D + 1, X - B, I) > looks(B).BFH.HiBndZ(X) Then
                                                FE += 1
                                            End If
                                        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                            ' BFE at 1 and BFH at 0: the roles swap. Any BFE
                                            ' crossing adds to FP without flagging, while the
                                            ' joint crossing adds to FE and flags the trial.
                                            If DELSIM(D + 1, X - B, I) < looks(B).BFE.LoBndZ(X) Then
                                                FP += 1
                                            End If

                                            If DELSIM(D + 1, X - B, I) < looks(B).BFE.LoBndZ(X) And DELSIM(D + 1, X - B, I) > looks(B).BFH.HiBndZ(X) Then
                                                FE += 1
                                                CK(I) = 1
                                            End If
                                        Else
                                            ' Any other pair of Binding values, including both at
                                            ' 1: each crossing is counted on its own and nothing
                                            ' is flagged, so only BE and BH stop trials.
                                            If DELSIM(D + 1, X - B, I) < looks(B).BFE.LoBndZ(X) Then
                                                FP += 1
                                            End If
                                            If DELSIM(D + 1, X - B, I) > looks(B).BFH.HiBndZ(X) Then
                                                FE += 1
                                            End If
                                        End If
                                    End If
                                Next I
                            End If
                            ' All four shares divide by NSIM. FP and FE can include a trial at
                            ' several looks whenever its crossing did not flag it.
                            POWSIM(X) = POW / NSIM
                            FPSIM(X) = FP / NSIM
                            PESIM(X) = PE / NSIM
                            FESIM(X) = FE / NSIM
                        End If

                        rowValues(5) = FormatProbability(X, B, POWSIM(X), probFormat)
                        rowValues(7) = FormatProbability(X, B, FPSIM(X), probFormat)
                        rowValues(9) = FormatProbability(X, B, PESIM(X), probFormat)
                        rowValues(11) = FormatProbability(X, B, FESIM(X), probFormat)

                    Else

                        ' Other-side layout: lower BE, upper BFE, upper BH and lower BFH, in the
                        ' same columns.
                        rowValues(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(B).BE.LoBndZ(X), infiniteZ), boundaryFormat) 'LO-BE
                        rowValues(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(B).BFE.HiBndZ(X), infiniteZ), boundaryFormat) 'HI-BFE
                        rowValues(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(B).BH.HiBndZ(X), infiniteZ), boundaryFormat) 'HI-BH
                        rowValues(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(B).BFH.LoBndZ(X), infiniteZ), boundaryFormat) 'LO-BFH

                        If X > B Then
                            POW = 0
                            FP = 0
                            PE = 0
                            FE = 0
                            If PRINTSIM = 1 Then
                                For I As Integer = 1 To NSIM
                                    ' Same pair logic as the upper-side layout, with every
                                    ' comparison mirrored.
                                    If DELSIM(D + 1, X - B, I) < looks(B).BE.LoBndZ(X) Then
                                        POW += 1
                                    ElseIf DELSIM(D + 1, X - B, I) > looks(B).BFE.HiBndZ(X) Then
                                        FP += 1
                                    End If
                                    If DELSIM(D + 1, X - B, I) > looks(B).BH.HiBndZ(X) Then
                                        PE += 1
                                    ElseIf DELSIM(D + 1, X - B, I) < looks(B).BFH.LoBndZ(X) Then
                                        FE += 1
                                    End If
                                Next I
                            Else
                                For I As Integer = 1 To NSIM
                                    ' Same flag order as the upper layout: BE first, then BH, then
                                    ' the BFE/BFH rules, each only for trials CK has not marked.
                                    If CK(I) = 0 Then
                                        If DELSIM(D + 1, X - B, I) < looks(B).BE.LoBndZ(X) Then
                                            POW += 1
                                            CK(I) = 1
                                        End If
                                    End If
                                    If CK(I) = 0 Then
                                        If DELSIM(D + 1, X - B, I) > looks(B).BH.HiBndZ(X) Then
                                            PE += 1
                                            CK(I) = 1
                                        End If
                                    End If
                                    ' The Binding cases match the upper layout, but the joint test
                                    ' now needs a statistic above BFE.HiBndZ and below BFH.LoBndZ
                                    ' at one look.
                                    If CK(I) = 0 Then
                                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                            If DELSIM(D + 1, X - B, I) > looks(B).BFE.HiBndZ(X) And DELSIM(D + 1, X - B, I) < looks(B).BFH.LoBndZ(X) Then
                                                FP += 1
                                                FE += 1
                                                CK(I) = 1
                                            End If
                                        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                            If DELSIM(D + 1, X - B, I) > looks(B).BFE.HiBndZ(X) And DELSIM(D + 1, X - B, I) < looks(B).BFH.LoBndZ(X) Then
                                                FP += 1
                                                CK(I) = 1
                                            End If

                                            If DELSIM(D + 1, X - B, I) < looks(B).BFH.LoBndZ(X) Then
                                                FE += 1
                                            End If
                                        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                            If DELSIM(D + 1, X - B, I) > looks(B).BFE.HiBndZ(X) Then
                                                FP += 1
                                            End If

                                            If DELSIM(D + 1, X - B, I) > looks(B).BFE.HiBndZ(X) And DELSIM(D + 1, X - B, I) < looks(B).BFH.LoBndZ(X) Then
                                                FE += 1
                                                CK(I) = 1
                                            End If
                                        Else
                                            If DELSIM(D + 1, X - B, I) > looks(B).BFE.HiBndZ(X) Then
                                                FP += 1
                                            End If

                                            If DELSIM(D + 1, X - B, I) < looks(B).BFH.LoBndZ(X) Then
                                                FE += 1
                                            End If
                                        End If
                                    End If
                                Next I
                            End If
                            POWSIM(X) = POW / NSIM
                            FPSIM(X) = FP / NSIM
                            PESIM(X) = PE / NSIM
                            FESIM(X) = FE / NSIM
                        End If

                        rowValues(5) = FormatProbability(X, B, POWSIM(X), probFormat)
                        rowValues(7) = FormatProbability(X, B, FPSIM(X), probFormat)
                        rowValues(9) = FormatProbability(X, B, PESIM(X), probFormat)
                        rowValues(11) = FormatProbability(X, B, FESIM(X), probFormat)

                    End If

                    ' In every Binding case the size sums weight the BE and BH shares. They add
                    ' the share of whichever count is tied to the flag: FP when BFE is 0, FE when
                    ' only BFH is 0, neither when both are binding. With both at 0, FP and FE are
                    ' equal, so adding FP alone counts each joint stop once.
                    If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                        AVG1 += looks(B).N1(X) * POWSIM(X)
                        AVG2 += looks(B).N2(X) * POWSIM(X)
                        AVG1 += looks(B).N1(X) * FPSIM(X)
                        AVG2 += looks(B).N2(X) * FPSIM(X)
                        AVG1 += looks(B).N1(X) * PESIM(X)
                        AVG2 += looks(B).N2(X) * PESIM(X)
                    ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                        AVG1 += looks(B).N1(X) * POWSIM(X)
                        AVG2 += looks(B).N2(X) * POWSIM(X)
                        AVG1 += looks(B).N1(X) * FPSIM(X)
                        AVG2 += looks(B).N2(X) * FPSIM(X)
                        AVG1 += looks(B).N1(X) * PESIM(X)
                        AVG2 += looks(B).N2(X) * PESIM(X)
                    ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                        ' Here FE, not FP, is the count tied to the flag, so FE's share is the one
                        ' weighted.
                        AVG1 += looks(B).N1(X) * POWSIM(X)
                        AVG2 += looks(B).N2(X) * POWSIM(X)
                        AVG1 += looks(B).N1(X) * FESIM(X)
                        AVG2 += looks(B).N2(X) * FESIM(X)
                        AVG1 += looks(B).N1(X) * PESIM(X)
                        AVG2 += looks(B).N2(X) * PESIM(X)
                    Else
                        ' This branch covers every other Binding pair, where neither BFE nor BFH
                        ' stops a trial.
                        AVG1 += looks(B).N1(X) * POWSIM(X)
                        AVG2 += looks(B).N2(X) * POWSIM(X)
                        AVG1 += looks(B).N1(X) * PESIM(X)
                        AVG2 += looks(B).N2(X) * PESIM(X)
                    End If

                    ' AVGPW counts only the BE and BH shares. The BFE and BFH shares never enter
                    ' it, even when they shorten trials in AVG1 and AVG2.
                    AVGPW += POWSIM(X) + PESIM(X)

                    If X = C Then
                        ' AVGN is the combined BE and BH share at look C.
                        AVGN = POWSIM(X) + PESIM(X)
                        ' Only the final branch, reached when the Binding pair is none of the
                        ' three listed, adds the remainder. Example: with AVGPW = 0.55 and N1(C) =
                        ' 200, AVG1 gains 90.
                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                        Else
                            AVG1 += looks(B).N1(C) * (1 - AVGPW)
                            AVG2 += looks(B).N2(C) * (1 - AVGPW)
                        End If
                    End If

                ' Design 7 repeats design 4's scheme: BE with BFE on the opposite side, using the
                ' same Binding rules for counting and for sizes.
                Case 7

                    If looks(0).AlternativeHypo = 2 Then
                        rowValues(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(B).BE.HiBndZ(X), infiniteZ), boundaryFormat) 'HI-BE
                        rowValues(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(B).BFE.LoBndZ(X), infiniteZ), boundaryFormat) 'LO-BFE

                        If X > B Then
                            POW = 0
                            FP = 0
                            If PRINTSIM = 1 Then
                                For I As Integer = 1 To NSIM
                                    If DELSIM(D + 1, X - B, I) > looks(B).BE.HiBndZ(X) Then
                                        POW += 1
                                    ElseIf DELSIM(D + 1, X - B, I) < looks(B).BFE.LoBndZ(X) Then
                                        FP += 1
                                    End If
                                Next I
                            Else
                                For I As Integer = 1 To NSIM
                                    If CK(I) = 0 Then
                                        If DELSIM(D + 1, X - B, I) > looks(B).BE.HiBndZ(X) Then
                                            POW += 1
                                            CK(I) = 1
                                        End If
                                    End If
                                    ' With BFE.Binding = 0, a BFE crossing flags the trial just
                                    ' like a BE stop. Otherwise it is counted at every look where
                                    ' it occurs.
                                    If looks(0).BFE.Binding = 0 Then
                                        If CK(I) = 0 Then
                                            If DELSIM(D + 1, X - B, I) < looks(B).BFE.LoBndZ(X) Then
                                                FP += 1
                                                CK(I) = 1
                                            End If
                                        End If
                                    Else
                                        If DELSIM(D + 1, X - B, I) < looks(B).BFE.LoBndZ(X) Then
                                            FP += 1
                                        End If
                                    End If
                                Next I
                            End If
                            POWSIM(X) = POW / NSIM
                            FPSIM(X) = FP / NSIM
                        End If

                        rowValues(5) = FormatProbability(X, B, POWSIM(X), probFormat)
                        rowValues(7) = FormatProbability(X, B, FPSIM(X), probFormat)
                    Else

                        ' Other-side layout: lower BE and upper BFE, shown in columns 4 and 6.
                        rowValues(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(B).BE.LoBndZ(X), infiniteZ), boundaryFormat) 'LO-BE
                        rowValues(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(B).BFE.HiBndZ(X), infiniteZ), boundaryFormat) 'HI-BFE

                        If X > B Then
                            POW = 0
                            FP = 0
                            If PRINTSIM = 1 Then
                                For I As Integer = 1 To NSIM
                                    If DELSIM(D + 1, X - B, I) < looks(B).BE.LoBndZ(X) Then
                                        POW += 1
                                    ElseIf DELSIM(D + 1, X - B, I) > looks(B).BFE.HiBndZ(X) Then
                                        FP += 1
                                    End If
                                Next I
                            Else
                                For I As Integer = 1 To NSIM
                                    If CK(I) = 0 Then
                                        If DELSIM(D + 1, X - B, I) < looks(B).BE.LoBndZ(X) Then
                                            POW += 1
                                            CK(I) = 1
                                        End If
                                    End If
                                    ' Same Binding rule, with the BFE test above HiBndZ.
                                    If looks(0).BFE.Binding = 0 Then
                                        If CK(I) = 0 Then
                                            If DELSIM(D + 1, X - B, I) > looks(B).BFE.HiBndZ(X) Then
                                                FP += 1
                                                CK(I) = 1
                                            End If
                                        End If
                                    Else
                                        If DELSIM(D + 1, X - B, I) > looks(B).BFE.HiBndZ(X) Then
                                            FP += 1
                                        End If
                                    End If
                                Next I
                            End If
                            POWSIM(X) = POW / NSIM
                            FPSIM(X) = FP / NSIM
                        End If

                        rowValues(5) = FormatProbability(X, B, POWSIM(X), probFormat)
                        rowValues(7) = FormatProbability(X, B, FPSIM(X), probFormat)

                    End If

                    ' The size weights match design 4: FP's share is included only when
                    ' BFE.Binding is 0.
                    If looks(0).BFE.Binding = 0 Then
                        AVG1 += looks(B).N1(X) * (POWSIM(X) + FPSIM(X))
                        AVG2 += looks(B).N2(X) * (POWSIM(X) + FPSIM(X))
                    Else
                        AVG1 += looks(B).N1(X) * POWSIM(X)
                        AVG2 += looks(B).N2(X) * POWSIM(X)
                    End If

                    AVGPW += POWSIM(X)

                    ' As in design 4, AVGN holds only the BE share, and the look-C remainder is
                    ' charged only when BFE.Binding is not 0.
                    If X = C Then
                        AVGN = POWSIM(X)
                        If looks(0).BFE.Binding <> 0 Then
                            AVG1 += looks(B).N1(C) * (1 - AVGPW)
                            AVG2 += looks(B).N2(C) * (1 - AVGPW)
                        End If
                    End If

                ' Designs 8 and 9 repeat the four-bound scheme of designs 5 and 6, with the same
                ' columns, the same BE-then-BH flag order and the same four Binding cases.
                Case 8, 9

                    ' Design 8 is forced to the AlternativeHypo = 2 layout. The change stays in
                    ' looks(0) after return.
                    If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2

                    If looks(0).AlternativeHypo = 2 Then

                        rowValues(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(B).BE.HiBndZ(X), infiniteZ), boundaryFormat) 'HI-BE
                        rowValues(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(B).BFE.LoBndZ(X), infiniteZ), boundaryFormat) 'LO-BFE
                        rowValues(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(B).BH.LoBndZ(X), infiniteZ), boundaryFormat) 'LO-BH
                        rowValues(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(B).BFH.HiBndZ(X), infiniteZ), boundaryFormat) 'HI-BFH

                        If X > B Then
                            POW = 0
                            FP = 0
                            PE = 0
                            FE = 0
                            If PRINTSIM = 1 Then
                                For I As Integer = 1 To NSIM
                                    If DELSIM(D + 1, X - B, I) > looks(B).BE.HiBndZ(X) Then
                                        POW += 1
                                    ElseIf DELSIM(D + 1, X - B, I) < looks(B).BFE.LoBndZ(X) Then
                                        FP += 1
                                    End If
                                    If DELSIM(D + 1, X - B, I) < looks(B).BH.LoBndZ(X) Then
                                        PE += 1
                                    ElseIf DELSIM(D + 1, X - B, I) > looks(B).BFH.HiBndZ(X) Then
                                        FE += 1
                                    End If
                                Next I
                            Else
                                ' Each step runs only for trials that CK has not yet marked, so
                                ' once a trial is flagged at this look the later bounds skip it.
                                For I As Integer = 1 To NSIM
                                    If CK(I) = 0 Then
                                        If DELSIM(D + 1, X - B, I) > looks(B).BE.HiBndZ(X) Then
                                            POW += 1
                                            CK(I) = 1
                                        End If
                                    End If
                                    If CK(I) = 0 Then
                                        If DELSIM(D + 1, X - B, I) < looks(B).BH.LoBndZ(X) Then
                                            PE += 1
                                            CK(I) = 1
                                        End If
                                    End If
                                    If CK(I) = 0 Then
                                        ' The Binding cases are the same as in designs 5 and 6:
                                        ' the count tied to the joint crossing and the flag
                                        ' belongs to whichever of BFE and BFH has Binding 0.
                                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                            If DELSIM(D + 1, X - B, I) < looks(B).BFE.LoBndZ(X) And DELSIM(D + 1, X - B, I) > looks(B).BFH.HiBndZ(X) Then
                                                FP += 1
                                                FE += 1
                                                CK(I) = 1
                                            End If
                                        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                            If DELSIM(D + 1, X - B, I) < looks(B).BFE.LoBndZ(X) And DELSIM(D + 1, X - B, I) > looks(B).BFH.HiBndZ(X) Then
                                                FP += 1
                                                CK(I) = 1
                                            End If

                                            If DELSIM(D + 1, X - B, I) > looks(B).BFH.HiBndZ(X) Then
                                                FE += 1
                                            End If
                                        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                            If DELSIM(D + 1, X - B, I) < looks(B).BFE.LoBndZ(X) Then
                                                FP += 1
                                            End If

                                            If DELSIM(D + 1, X - B, I) < looks(B).BFE.LoBndZ(X) And DELSIM(D + 1, X - B, I) > looks(B).BFH.HiBndZ(X) Then
                                                FE += 1
                                                CK(I) = 1
                                            End If
                                        Else
                                            If DELSIM(D + 1, X - B, I) < looks(B).BFE.LoBndZ(X) Then
                                                FP += 1
                                            End If
                                            If DELSIM(D + 1, X - B, I) > looks(B).BFH.HiBndZ(X) Then
                                                FE += 1
                                            End If
                                        End If
                                    End If
                                Next I
                            End If
                            POWSIM(X) = POW / NSIM
                            FPSIM(X) = FP / NSIM
                            PESIM(X) = PE / NSIM
                            FESIM(X) = FE / NSIM
                        End If

                        rowValues(5) = FormatProbability(X, B, POWSIM(X), probFormat)
                        rowValues(7) = FormatProbability(X, B, FPSIM(X), probFormat)
                        rowValues(9) = FormatProbability(X, B, PESIM(X), probFormat)
                        rowValues(11) = FormatProbability(X, B, FESIM(X), probFormat)

                    Else

                        rowValues(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(B).BE.LoBndZ(X), infiniteZ), boundaryFormat) 'LO-BE
                        rowValues(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(B).BFE.HiBndZ(X), infiniteZ), boundaryFormat) 'HI-BFE
                        rowValues(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(B).BH.HiBndZ(X), infiniteZ), boundaryFormat) 'HI-BH
                        rowValues(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(looks(B).BFH.LoBndZ(X), infiniteZ), boundaryFormat) 'LO-BFH

                        If X > B Then
                            POW = 0
                            FP = 0
                            PE = 0
                            FE = 0
                            If PRINTSIM = 1 Then
                                For I As Integer = 1 To NSIM
                                    If DELSIM(D + 1, X - B, I) < looks(B).BE.LoBndZ(X) Then
                                        POW += 1
                                    ElseIf DELSIM(D + 1, X - B, I) > looks(B).BFE.HiBndZ(X) Then
                                        FP = FP + 1
                                    End If
                                    ' The BH/BFH pair is judged independently of the BE/BFE pair,
                                    ' so one statistic may add to two counters at this look.
                                    If DELSIM(D + 1, X - B, I) > looks(B).BH.HiBndZ(X) Then
                                        PE += 1
                                    ElseIf DELSIM(D + 1, X - B, I) < looks(B).BFH.LoBndZ(X) Then
                                        FE = FE + 1
                                    End If
                                Next I
                            Else
                                For I As Integer = 1 To NSIM
                                    If CK(I) = 0 Then
                                        If DELSIM(D + 1, X - B, I) < looks(B).BE.LoBndZ(X) Then
                                            POW += 1
                                            CK(I) = 1
                                        End If
                                    End If
                                    If CK(I) = 0 Then
                                        If DELSIM(D + 1, X - B, I) > looks(B).BH.HiBndZ(X) Then
                                            PE += 1
                                            CK(I) = 1
                                        End If
                                    End If
                                    ' The joint test on this side needs a statistic above
                                    ' BFE.HiBndZ and below BFH.LoBndZ at the same look.
                                    If CK(I) = 0 Then
                                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                            If DELSIM(D + 1, X - B, I) > looks(B).BFE.HiBndZ(X) And DELSIM(D + 1, X - B, I) < looks(B).BFH.LoBndZ(X) Then
                                                FP += 1
                                                FE += 1
                                                CK(I) = 1
                                            End If
                                        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                            If DELSIM(D + 1, X - B, I) > looks(B).BFE.HiBndZ(X) And DELSIM(D + 1, X - B, I) < looks(B).BFH.LoBndZ(X) Then
                                                FP += 1
                                                CK(I) = 1
                                            End If

                                            If DELSIM(D + 1, X - B, I) < looks(B).BFH.LoBndZ(X) Then
                                                FE += 1
                                            End If
                                        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                            If DELSIM(D + 1, X - B, I) > looks(B).BFE.HiBndZ(X) Then
                                                FP += 1
                                            End If

                                            If DELSIM(D + 1, X - B, I) > looks(B).BFE.HiBndZ(X) And DELSIM(D + 1, X - B, I) < looks(B).BFH.LoBndZ(X) Then
                                                FE += 1
                                                CK(I) = 1
                                            End If
                                        Else
                                            If DELSIM(D + 1, X - B, I) > looks(B).BFE.HiBndZ(X) Then
                                                FP += 1
                                            End If

                                            If DELSIM(D + 1, X - B, I) < looks(B).BFH.LoBndZ(X) Then
                                                FE += 1
                                            End If
                                        End If
                                    End If

                                Next I
                            End If
                            POWSIM(X) = POW / NSIM
                            FPSIM(X) = FP / NSIM
                            PESIM(X) = PE / NSIM
                            FESIM(X) = FE / NSIM
                        End If

                        rowValues(5) = FormatProbability(X, B, POWSIM(X), probFormat)
                        rowValues(7) = FormatProbability(X, B, FPSIM(X), probFormat)
                        rowValues(9) = FormatProbability(X, B, PESIM(X), probFormat)
                        rowValues(11) = FormatProbability(X, B, FESIM(X), probFormat)

                    End If

                    ' The sums use the same Binding-dependent choice as designs 5 and 6: BE and BH
                    ' always, plus FP, FE or neither.
                    If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                        AVG1 += looks(B).N1(X) * POWSIM(X)
                        AVG2 += looks(B).N2(X) * POWSIM(X)
                        AVG1 += looks(B).N1(X) * FPSIM(X)
                        AVG2 += looks(B).N2(X) * FPSIM(X)
                        AVG1 += looks(B).N1(X) * PESIM(X)
                        AVG2 += looks(B).N2(X) * PESIM(X)
                    ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                        AVG1 += looks(B).N1(X) * POWSIM(X)
                        AVG2 += looks(B).N2(X) * POWSIM(X)
                        AVG1 += looks(B).N1(X) * FPSIM(X)
                        AVG2 += looks(B).N2(X) * FPSIM(X)
                        AVG1 += looks(B).N1(X) * PESIM(X)
                        AVG2 += looks(B).N2(X) * PESIM(X)
                    ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                        AVG1 += looks(B).N1(X) * POWSIM(X)
                        AVG2 += looks(B).N2(X) * POWSIM(X)
                        AVG1 += looks(B).N1(X) * FESIM(X)
                        AVG2 += looks(B).N2(X) * FESIM(X)
                        AVG1 += looks(B).N1(X) * PESIM(X)
                        AVG2 += looks(B).N2(X) * PESIM(X)
                    Else
                        AVG1 += looks(B).N1(X) * POWSIM(X)
                        AVG2 += looks(B).N2(X) * POWSIM(X)
                        AVG1 += looks(B).N1(X) * PESIM(X)
                        AVG2 += looks(B).N2(X) * PESIM(X)
                    End If

                    ' AVGPW again leaves out the BFE and BFH shares.
                    AVGPW += POWSIM(X) + PESIM(X)

                    If X = C Then
                        ' As in designs 5 and 6, only the last branch, for any Binding pair other
                        ' than the three listed, adds look C's sizes times 1 - AVGPW.
                        AVGN = POWSIM(X) + PESIM(X)
                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                        Else
                            AVG1 += looks(B).N1(C) * (1 - AVGPW)
                            AVG2 += looks(B).N2(C) * (1 - AVGPW)
                        End If
                    End If

            End Select

            ' All 21 columns are copied, so any column a design leaves unset is Nothing in reportRows.
            For Col As Integer = 0 To 20
                ' Each row is stored as soon as its look finishes. If a later look throws, the
                ' earlier rows are already in reportRows.
                reportRows(X, Col) = rowValues(Col)
            Next Col
        Next X
    End Sub
End Module
