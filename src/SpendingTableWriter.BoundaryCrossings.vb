' Runs a Monte Carlo simulation of a two-arm group sequential trial and turns it into one table of
' boundary crossing rates plus probability-weighted sample sizes. The draws for each simulated
' trial are made once, and the Z statistic at every look is computed from a prefix of them, so the
' looks within one trial are correlated. A second pass, chosen by design(0).GSDesign, compares
' those statistics with the boundaries of design(flagetype) and fills one 21-column row of z per
' look. It also accumulates LH, LL, cumStopProb and puc, all passed back by reference. Looks up to
' flagetype are not simulated.
Partial Module SpendingTableWriter

#Region "Module Level Memory for Passing to LL Routines"

    '      This routine simulates clinical trials to obtain LL and LH.

    Private Sub ComputeBoundaryCrossings(ByRef flagapproach As Integer, ByRef flagetype As Integer, ByRef finalLook As Integer, ByRef design As DesignModel.LookType(), ByRef fcontrol As Integer, ByRef cumStopProb As Double, _
    ByRef puc As Double, ByRef LH As Double, ByRef LL As Double, ByRef NIter As Integer, ByRef panelForm As Pass2023.PanelFrm, ByRef meanType As DesignModel.GSMeanType, _
    ByRef method As Integer, ByRef [alpha] As Double, ByRef x As String, ByRef y As String, ByRef [as] As String, ByRef by As String, ByRef z As Object(,), _
    ByRef rulers As PanelObjects.RulerType(), ByRef header As PanelObjects.HeType)

        ' The draws are sized for the final look, finalLook, and every earlier look uses a prefix of
        ' them.
        Dim numCont As Integer = MathHelper.ToInteger(design(flagetype).N1(finalLook))
        ' numTreat bounds the treatment draws the same way. Every N1 and N2 read below, for looks
        ' flagetype+1 through finalLook, has to be at most these counts, or the summing loops run
        ' past the end of the draw arrays.
        Dim numTreat As Integer = MathHelper.ToInteger(design(flagetype).N2(finalLook))

        '   obtain dimensions and number of looks of designs
        Dim LL3(design(flagetype).M2.N) As Double
        Dim LH3(design(flagetype).M1.N) As Double
        For k As Integer = 1 To CInt(design(flagetype).M1.N)
            LH3(k) = design(flagetype).X1(k)
        Next k
        For k As Integer = 1 To CInt(design(flagetype).M2.N)
            LL3(k) = design(flagetype).X2(k)
        Next k

        ' SampN1 holds one Z statistic per Del index, simulated look and iteration. The look axis
        ' is offset by flagetype: slot b holds look flagetype+b, which is why the second pass
        ' reads SampN1(kk, b - flagetype, i). kk stays 1 throughout, so only the first Del entry
        ' of design(0) supplies the means, and NumDels must be at least 1.
        Dim SampN1(design(0).NumDels, finalLook - flagetype, NIter) As Double
        Dim kk As Integer = 1
        ' NIter sets both the number of simulated trials and the denominator of every rate, so
        ' each rate is a multiple of 1/NIter; NIter = 2000 gives steps of 0.0005.
        For i = 1 To NIter
            ' Progress goes to the notes box every 1000 iterations; with NIter = 2500 it is
            ' written at 1000 and 2000 only. The message is assembled from resource strings around
            ' the two counters.
            If i Mod 1000 = 0 Then
                RtfFormatting.AppendText(panelForm.RichTextBox_Notes, StringTable.GetResourceString(1943926) & i.ToString & StringTable.GetResourceString(71072) & NIter.ToString & StringTable.GetResourceString(39297))
            End If
            ' Fresh arrays for each iteration keep each simulated trial separate from the previous
            ' one; both are indexed from 1, so element 0 is never filled.
            Dim ncont(numCont) As Double
            Dim ntreat(numTreat) As Double
            For j = 1 To numCont
                ' With flagapproach 0 the control mean is the treatment mean M2 moved by the
                ' margin NIM, up when AlternativeHypo is 1 and down otherwise. This is the same
                ' margin difN removes below, so the expected difN is zero. For example, with M2 =
                ' 5 and NIM = 1 under AlternativeHypo 1, the control mean is 6, the treatment mean
                ' 5, and difN averages 1 - 1 = 0. Any other flagapproach draws the control arm
                ' around M1 instead.
                If flagapproach = 0 Then
                    If design(0).AlternativeHypo = 1 Then
                        ncont(j) = MixtureSimulator.NextNormal(1) * meanType.Sigma1(0) + design(0).Del(kk).M2 + design(0).NIM
                    Else
                        ncont(j) = MixtureSimulator.NextNormal(1) * meanType.Sigma1(0) + design(0).Del(kk).M2 - design(0).NIM
                    End If
                Else
                    ncont(j) = MixtureSimulator.NextNormal(1) * meanType.Sigma1(0) + design(0).Del(kk).M1
                End If
            Next j
            For j = 1 To numTreat
                ' Treatment draws always centre on M2 and use Sigma2(0). Each value from
                ' NextNormal(1) is scaled by the arm's sigma and then shifted by the mean, as for
                ' the control arm.
                ntreat(j) = MixtureSimulator.NextNormal(1) * meanType.Sigma2(0) + design(0).Del(kk).M2
            Next j
            ' Each simulated look sums the first N1 control and first N2 treatment draws. Later
            ' looks therefore reuse the earlier observations plus new ones, as a trial that
            ' accumulates patients would.
            For b = 1 To finalLook - flagetype
                Dim N1 As Integer = MathHelper.ToInteger(design(flagetype).N1(flagetype + b))
                Dim N2 As Integer = MathHelper.ToInteger(design(flagetype).N2(flagetype + b))
                Dim xb As Double = 0.0
                For j = 1 To N1
                    xb = xb + ncont(j)
                Next j
                ' xb and xb2 are the arm means at this look. They are recomputed from the prefix
                ' at every look rather than updated from the previous look.
                xb = xb / N1
                Dim xb2 As Double = 0.0
                For j = 1 To N2
                    xb2 = xb2 + ntreat(j)
                Next j
                xb2 = xb2 / N2
                Dim ts As Double
                Dim sc As Double
                Dim sT As Double
                Dim dif As Double
                Dim difN As Double
                sc = meanType.Sigma1(0)
                sT = meanType.Sigma2(0)
                dif = xb - xb2
                ' difN subtracts the margin for AlternativeHypo 1 and adds it otherwise, mirroring
                ' the shift given to the control draws when flagapproach is 0.
                If design(0).AlternativeHypo = 1 Then
                    difN = xb - xb2 - design(0).NIM
                Else
                    difN = xb - xb2 + design(0).NIM
                End If
                Dim SE As Double
                Dim FirstStat As Double
                ' The standard error uses the known sigmas rather than sample spreads, so it
                ' depends only on this look's counts. With sc = sT = 2 and N1 = N2 = 50, FirstStat
                ' = 4/50 + 4/50 = 0.16 and SE = 0.4; a difN of 0.8 then gives ts = 2.0.
                If N1 > 0 And N2 > 0 Then
                    FirstStat = (sc * sc) / N1 + (sT * sT) / N2
                    SE = Math.Sqrt(Math.Abs(FirstStat))
                End If
                ' ts is the margin-adjusted Z for look flagetype+b. Under AlternativeHypo 1 it is
                ' positive exactly when the control mean exceeds the treatment mean by more than
                ' NIM.
                ts = difN / SE
                ' Only the statistic is stored. Crossing decisions are made in the second pass, so
                ' the same simulated paths are checked against every boundary set.
                SampN1(kk, b, i) = ts
            Next b
        Next i

        Dim UBnd As Object

        ' Index 0 of the cumulative lower spending in design(flagetype) is set to zero. The array
        ' belongs to the caller, so the change is still there after return.
        design(flagetype).BE.LoSpentCum(0) = 0.0
        UBnd = MathHelper.LookRange(flagetype, finalLook - 1)

        Dim fe() As Integer
        Dim ff() As Integer
        Dim fh() As Integer
        Dim fg() As Integer
        ' fe and ff, read by the flag-based branches below, start at zero for every iteration.
        ' Each records that a trial has already been counted at an earlier look.
        If method = 0 Then
            ReDim fe(NIter)
            ReDim ff(NIter)
            ReDim fh(NIter)
            ReDim fg(NIter)
        End If

        ' Es and Ef hold, per look, the share of NIter trials counted at the first and second
        ' boundary; Es2 and Ef2 do the same for the third and fourth boundaries of designs 5, 6, 8
        ' and 9. All start at zero, so looks that are not simulated contribute nothing.
        Dim Es(finalLook) As Double
        Dim Ef(finalLook) As Double
        Dim Es2(finalLook) As Double
        Dim Ef2(finalLook) As Double
        ' cumStopProb is the running probability of stopping up to the current look. The last look uses
        ' 1 - cumStopProb as the chance of running to the end.
        cumStopProb = 0.0

        ' set up matrix for output of important quantities
        z = New Object(finalLook, 20) {}

        '   Now begin the loops to find propotion
        For b = 1 To finalLook

            ' dq builds one row of the output table. Column 0 is the look, columns 1 and 2 the arm
            ' sizes, and column 3 the observed Z. Even columns from 4 hold the formatted
            ' boundaries, each followed by the odd column with its rate string. Columns left unset
            ' stay Nothing when copied into z.
            Dim dq(0 To 20) As Object
            Dim bign As String

            ' Looks after flagetype are simulated and get the bign prefix. Earlier looks count as
            ' already observed: they keep Es = 0 and add nothing to LH, LL or cumStopProb.
            If b > flagetype Then
                bign = StringTable.GetResourceString(81221)
            Else
                bign = ""
            End If

            ' Look numbers in column 0 run over all looks from 1, so observed and simulated rows
            ' share one numbering.
            dq(0) = b.ToString
            ' Sizes are formatted with the by format and prefixed by bign, so simulated rows can
            ' be told apart from observed ones.
            dq(1) = bign & NumberFormatter.FormatValue(design(flagetype).N1(b), by)
            dq(2) = bign & NumberFormatter.FormatValue(design(flagetype).N2(b), by)
            ' The observed Z is shown for looks already taken only when the Z of design(flagetype) is
            ' not the -1.7E+308 sentinel. Otherwise dq(3) stays Nothing.
            If b <= flagetype Then
                If design(flagetype).Z <> -1.7E+308 Then
                    dq(3) = NumberFormatter.FormatValue(design(b).Z, [as])
                End If
            Else
                ' Simulated looks show an empty string in column 3.
                dq(3) = ""
            End If

            '' begin loop for different methods
            Select Case design(0).GSDesign

                ' Design 1 has one boundary set, BE: the upper HiBndZ when AlternativeHypo is 2,
                ' the lower LoBndZ otherwise. A statistic counts as crossing only when it is
                ' strictly beyond the bound; a value equal to it does not cross. There is no Case
                ' Else, so any other GSDesign value leaves columns 4 onward empty and leaves LH,
                ' LL and cumStopProb unchanged.
                Case 1
                    If design(0).AlternativeHypo = 2 Then
                        ' FormatBound receives the bound and alpha, and the result is formatted
                        ' with y. The bound is shown for every look, observed ones included.
                        dq(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(design(flagetype).BE.HiBndZ(b), [alpha]), y)
                        If b > flagetype Then
                            Dim fc As Integer = 0
                            ' Method 1 counts, at each look, every iteration past the bound, so a
                            ' trial that crossed at look 1 is counted again at look 2 if it is
                            ' still past it. The flag path counts a trial only at its first
                            ' crossing. For NIter = 1000, with 300 crossing at look 1 and 400 past
                            ' the bound at look 2, 200 of them already flagged, method 1 gives
                            ' Es(2) = 0.4 and the flag path gives 0.2.
                            If method = 1 Then
                                For i = 1 To NIter
                                    If SampN1(kk, b - flagetype, i) > design(flagetype).BE.HiBndZ(b) Then
                                        fc = fc + 1
                                    End If
                                Next i
                            Else
                                ' fe(i) is set on a trial's first crossing and never cleared
                                ' during the call, so every later look skips that iteration.
                                For i = 1 To NIter
                                    If fe(i) = 0 Then
                                        If SampN1(kk, b - flagetype, i) > design(flagetype).BE.HiBndZ(b) Then
                                            fc = fc + 1
                                            fe(i) = 1
                                        End If
                                    End If
                                Next i
                            End If
                            ' Both counts are Integer, but / in Visual Basic always divides in
                            ' floating point, so the rate keeps its fraction.
                            Es(b) = fc / NIter
                        End If
                        ' The rate string is built from the look, flagetype, the rate and the x
                        ' format. For looks up to flagetype, Es(b) is still zero here.
                        dq(5) = DiscrepancyRuleString(b, flagetype, Es(b), x)
                        ' LH weights this look's rate by the control size N1, and LL weights it by
                        ' the treatment size N2. Both are added to whatever the caller passed in,
                        ' so the caller sets their starting amount.
                        LH = LH + design(flagetype).N1(b) * Es(b)
                        LL = LL + design(flagetype).N2(b) * Es(b)
                        cumStopProb = cumStopProb + Es(b)
                        If b = finalLook Then
                            ' puc is the crossing rate at the final look alone, not the total over
                            ' all looks.
                            puc = Es(b)
                            ' Trials that never cross run to the final look, so the last look also
                            ' carries the remaining probability 1 - cumStopProb. For example, with looks
                            ' of 50 and 100 and Es of 0.3 and 0.4, LH = 50*0.3 + 100*0.4 + 100*(1
                            ' - 0.7) = 85.
                            LH = LH + design(flagetype).N1(finalLook) * (1.0 - cumStopProb)
                            LL = LL + design(flagetype).N2(finalLook) * (1.0 - cumStopProb)
                        End If
                    Else
                        ' The lower-sided branch mirrors the one above, with LoBndZ and a strict
                        ' less-than test.
                        dq(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(design(flagetype).BE.LoBndZ(b), [alpha]), y)
                        If b > flagetype Then
                            Dim fc As Integer = 0
                            If method = 1 Then
                                For i = 1 To NIter
                                    If SampN1(kk, b - flagetype, i) < design(flagetype).BE.LoBndZ(b) Then
                                        fc = fc + 1
                                    End If
                                Next i
                            Else
                                For i = 1 To NIter
                                    If fe(i) = 0 Then
                                        If SampN1(kk, b - flagetype, i) < design(flagetype).BE.LoBndZ(b) Then
                                            fc = fc + 1
                                            fe(i) = 1
                                        End If
                                    End If
                                Next i
                            End If
                            Es(b) = fc / NIter
                        End If
                        dq(5) = DiscrepancyRuleString(b, flagetype, Es(b), x)
                        LH = LH + design(flagetype).N1(b) * Es(b)
                        LL = LL + design(flagetype).N2(b) * Es(b)
                        cumStopProb = cumStopProb + Es(b)
                        If b = finalLook Then
                            puc = Es(b)
                            LH = LH + design(flagetype).N1(finalLook) * (1.0 - cumStopProb)
                            LL = LL + design(flagetype).N2(finalLook) * (1.0 - cumStopProb)
                        End If
                    End If

                ' Designs 2 and 3 add a second boundary set, BH, on the other side. With
                ' AlternativeHypo 2 they use BE's upper bound and BH's lower bound; otherwise BE's
                ' lower and BH's upper. Es counts BE crossings and Ef counts BH crossings, shown
                ' in columns 5 and 7.
                Case 2, 3
                    ' GSDesign 2 forces the upper-sided branch by writing AlternativeHypo = 2 into
                    ' design(0). The change stays for later looks and is seen by the caller.
                    If design(0).GSDesign = 2 Then
                        design(0).AlternativeHypo = 2
                    End If
                    ' After the rewrite above, design 2 always takes this upper-sided branch;
                    ' design 3 follows the caller's AlternativeHypo.
                    If design(0).AlternativeHypo = 2 Then
                        dq(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(design(flagetype).BE.HiBndZ(b), [alpha]), y)
                        dq(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(design(flagetype).BH.LoBndZ(b), [alpha]), y)
                        If b > flagetype Then
                            Dim fc As Integer = 0
                            Dim fc1 As Integer = 0
                            ' In method 1 the ElseIf means a statistic past the BE bound is not
                            ' also tested against BH at the same look, so one statistic adds to fc
                            ' or fc1 but never to both.
                            If method = 1 Then
                                For i = 1 To NIter
                                    If SampN1(kk, b - flagetype, i) > design(flagetype).BE.HiBndZ(b) Then
                                        fc = fc + 1
                                    ElseIf SampN1(kk, b - flagetype, i) < design(flagetype).BH.LoBndZ(b) Then
                                        fc1 = fc1 + 1
                                    End If
                                Next i
                            Else
                                ' The flag path keeps separate flags, fe for BE and ff for BH. A
                                ' trial first counted at BE can still be counted at BH at a later
                                ' look, and the reverse, but never twice at the same boundary.
                                For i = 1 To NIter
                                    If fe(i) = 0 Then
                                        If SampN1(kk, b - flagetype, i) > design(flagetype).BE.HiBndZ(b) Then
                                            fc = fc + 1
                                            fe(i) = 1
                                        End If
                                    End If
                                    ' ff is checked independently of fe, so a trial whose fe was
                                    ' set at an earlier look, or at this one, is still tested
                                    ' against BH here.
                                    If ff(i) = 0 Then
                                        If SampN1(kk, b - flagetype, i) < design(flagetype).BH.LoBndZ(b) Then
                                            fc1 = fc1 + 1
                                            ff(i) = 1
                                        End If
                                    End If
                                Next i
                            End If
                            Es(b) = fc / NIter
                            Ef(b) = fc1 / NIter
                        End If
                        dq(5) = DiscrepancyRuleString(b, flagetype, Es(b), x)
                        dq(7) = DiscrepancyRuleString(b, flagetype, Ef(b), x)
                    Else
                        dq(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(design(flagetype).BE.LoBndZ(b), [alpha]), y)
                        dq(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(design(flagetype).BH.HiBndZ(b), [alpha]), y)
                        If b > flagetype Then
                            Dim fc As Integer = 0
                            Dim fc1 As Integer = 0
                            If method = 1 Then
                                For i = 1 To NIter
                                    If SampN1(kk, b - flagetype, i) < design(flagetype).BE.LoBndZ(b) Then
                                        fc = fc + 1
                                    ElseIf SampN1(kk, b - flagetype, i) > design(flagetype).BH.HiBndZ(b) Then
                                        fc1 = fc1 + 1
                                    End If
                                Next i
                            Else
                                For i = 1 To NIter
                                    If fe(i) = 0 Then
                                        If SampN1(kk, b - flagetype, i) < design(flagetype).BE.LoBndZ(b) Then
                                            fc = fc + 1
                                            fe(i) = 1
                                        End If
                                    End If
                                    If ff(i) = 0 Then
                                        If SampN1(kk, b - flagetype, i) > design(flagetype).BH.HiBndZ(b) Then
                                            fc1 = fc1 + 1
                                            ff(i) = 1
                                        End If
                                    End If
                                Next i
                            End If
                            Es(b) = fc / NIter
                            Ef(b) = fc1 / NIter
                        End If
                        dq(5) = DiscrepancyRuleString(b, flagetype, Es(b), x)
                        dq(7) = DiscrepancyRuleString(b, flagetype, Ef(b), x)
                    End If
                    ' Both boundaries end the trial in the sample size sums, so LH, LL and
                    ' cumStopProb each take Es + Ef. For example, with N1(b) = 60, Es = 0.1 and Ef
                    ' = 0.25, LH grows by 21.
                    LH = LH + design(flagetype).N1(b) * (Es(b) + Ef(b))
                    LL = LL + design(flagetype).N2(b) * (Es(b) + Ef(b))
                    cumStopProb = cumStopProb + (Es(b) + Ef(b))
                    If b = finalLook Then
                        ' puc here is the combined rate of both boundaries at the final look. The
                        ' remaining 1 - cumStopProb is then charged to the final look's sizes, as
                        ' in design 1.
                        puc = Es(b) + Ef(b)
                        LH = LH + design(flagetype).N1(finalLook) * (1.0 - cumStopProb)
                        LL = LL + design(flagetype).N2(finalLook) * (1.0 - cumStopProb)
                    End If

                ' Design 4 pairs BE with a second set, BFE, and how BFE crossings are handled
                ' depends on design(0).BFE.Binding. Bounds and rates use columns 4 to 7, in the
                ' same layout as designs 2 and 3.
                Case 4
                    If design(0).AlternativeHypo = 2 Then
                        dq(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(design(flagetype).BE.HiBndZ(b), [alpha]), y)
                        dq(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(design(flagetype).BFE.LoBndZ(b), [alpha]), y)
                        If b > flagetype Then
                            Dim fc As Integer = 0
                            Dim fc1 As Integer = 0
                            If method = 1 Then
                                For i = 1 To NIter
                                    If SampN1(kk, b - flagetype, i) > design(flagetype).BE.HiBndZ(b) Then
                                        fc = fc + 1
                                    ElseIf SampN1(kk, b - flagetype, i) < design(flagetype).BFE.LoBndZ(b) Then
                                        fc1 = fc1 + 1
                                    End If
                                Next i
                            Else
                                For i = 1 To NIter
                                    ' In the flag path a BE crossing sets fe first. With Binding
                                    ' 0, a statistic past BE at this look is therefore not also
                                    ' tested against BFE.
                                    If fe(i) = 0 Then
                                        If SampN1(kk, b - flagetype, i) > design(flagetype).BE.HiBndZ(b) Then
                                            fc = fc + 1
                                            fe(i) = 1
                                        End If
                                    End If
                                    ' With BFE.Binding 0, a BFE crossing sets the shared fe flag,
                                    ' so the trial drops out of all later counts just as after a
                                    ' BE crossing. With any other Binding value it is counted
                                    ' whenever the statistic is past BFE, at this and later looks,
                                    ' and no flag is set, so the trial stays eligible for BE.
                                    If design(0).BFE.Binding = 0 Then
                                        If fe(i) = 0 Then
                                            If SampN1(kk, b - flagetype, i) < design(flagetype).BFE.LoBndZ(b) Then
                                                fc1 = fc1 + 1
                                                fe(i) = 1
                                            End If
                                        End If
                                    Else
                                        If SampN1(kk, b - flagetype, i) < design(flagetype).BFE.LoBndZ(b) Then
                                            fc1 = fc1 + 1
                                        End If
                                    End If
                                Next i
                            End If
                            Es(b) = fc / NIter
                            Ef(b) = fc1 / NIter
                        End If
                        dq(5) = DiscrepancyRuleString(b, flagetype, Es(b), x)
                        dq(7) = DiscrepancyRuleString(b, flagetype, Ef(b), x)
                    Else
                        dq(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(design(flagetype).BE.LoBndZ(b), [alpha]), y)
                        dq(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(design(flagetype).BFE.HiBndZ(b), [alpha]), y)
                        If b > flagetype Then
                            Dim fc As Integer = 0
                            Dim fc1 As Integer = 0
                            If method = 1 Then
                                For i = 1 To NIter
                                    If SampN1(kk, b - flagetype, i) < design(flagetype).BE.LoBndZ(b) Then
                                        fc = fc + 1
                                    ElseIf SampN1(kk, b - flagetype, i) > design(flagetype).BFE.HiBndZ(b) Then
                                        fc1 = fc1 + 1
                                    End If
                                Next i
                            Else
                                For i = 1 To NIter
                                    If fe(i) = 0 Then
                                        If SampN1(kk, b - flagetype, i) < design(flagetype).BE.LoBndZ(b) Then
                                            fc = fc + 1
                                            fe(i) = 1
                                        End If
                                    End If
                                    If design(0).BFE.Binding = 0 Then
                                        If fe(i) = 0 Then
                                            If SampN1(kk, b - flagetype, i) > design(flagetype).BFE.HiBndZ(b) Then
                                                fc1 = fc1 + 1
                                                fe(i) = 1
                                            End If
                                        End If
                                    Else
                                        If SampN1(kk, b - flagetype, i) > design(flagetype).BFE.HiBndZ(b) Then
                                            fc1 = fc1 + 1
                                        End If
                                    End If
                                Next i
                            End If
                            Es(b) = fc / NIter
                            Ef(b) = fc1 / NIter
                        End If
                        dq(5) = DiscrepancyRuleString(b, flagetype, Es(b), x)
                        dq(7) = DiscrepancyRuleString(b, flagetype, Ef(b), x)
                    End If
                    ' With Binding 0 a BFE crossing ends the trial, so Ef is added to LH and LL
                    ' along with Es; with any other value only Es is added.
                    If design(0).BFE.Binding = 0 Then
                        LH = LH + design(flagetype).N1(b) * (Es(b) + Ef(b))
                        LL = LL + design(flagetype).N2(b) * (Es(b) + Ef(b))
                    Else
                        LH = LH + design(flagetype).N1(b) * Es(b)
                        LL = LL + design(flagetype).N2(b) * Es(b)
                    End If
                    ' In this design cumStopProb collects only efficacy crossings.
                    cumStopProb = cumStopProb + Es(b)
                    If b = finalLook Then
                        puc = Es(b)
                        ' The residual 1 - cumStopProb is added only when Binding is nonzero; with
                        ' Binding 0 no residual term is added. For example, with Binding 1,
                        ' N1(finalLook) = 100 and cumStopProb = 0.6, LH grows by 40 here.
                        If design(0).BFE.Binding <> 0 Then
                            LH = LH + design(flagetype).N1(finalLook) * (1.0 - cumStopProb)
                            LL = LL + design(flagetype).N2(finalLook) * (1.0 - cumStopProb)
                        End If
                    End If

                ' Designs 5 and 6 use four boundary sets: BE and BFE form one pair, BH and BFH the
                ' other. With AlternativeHypo 2, BE and BFH are upper bounds and BFE and BH lower;
                ' otherwise every side flips. Columns 4 to 11 hold the four bounds in the order
                ' BE, BFE, BH, BFH, each followed by its rate string.
                Case 5, 6
                    ' As for design 2, GSDesign 5 writes AlternativeHypo = 2 into design(0), and the
                    ' change persists.
                    If design(0).GSDesign = 5 Then
                        design(0).AlternativeHypo = 2
                    End If
                    ' After the rewrite above, design 5 always takes this branch; design 6 follows
                    ' the caller's AlternativeHypo.
                    If design(0).AlternativeHypo = 2 Then
                        dq(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(design(flagetype).BE.HiBndZ(b), [alpha]), y)
                        dq(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(design(flagetype).BFE.LoBndZ(b), [alpha]), y)
                        dq(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(design(flagetype).BH.LoBndZ(b), [alpha]), y)
                        dq(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(design(flagetype).BFH.HiBndZ(b), [alpha]), y)
                        If b > flagetype Then
                            Dim fc As Integer = 0
                            Dim fc1 As Integer = 0
                            Dim fc2 As Integer = 0
                            Dim fc3 As Integer = 0
                            ' Method 1 treats the two pairs separately. Within each pair the
                            ' ElseIf stops one statistic from being counted twice, but the same
                            ' statistic can add to one count in each pair.
                            If method = 1 Then
                                For i = 1 To NIter
                                    If SampN1(kk, b - flagetype, i) > design(flagetype).BE.HiBndZ(b) Then
                                        fc = fc + 1
                                    ElseIf SampN1(kk, b - flagetype, i) < design(flagetype).BFE.LoBndZ(b) Then
                                        fc1 = fc1 + 1
                                    End If
                                    If SampN1(kk, b - flagetype, i) < design(flagetype).BH.LoBndZ(b) Then
                                        fc2 = fc2 + 1
                                    ElseIf SampN1(kk, b - flagetype, i) > design(flagetype).BFH.HiBndZ(b) Then
                                        fc3 = fc3 + 1
                                    End If
                                Next i
                            Else
                                ' The flag path checks in a fixed order with the single fe flag:
                                ' BE first, then BH, then the BFE and BFH pair. A trial counted at
                                ' BE is therefore not counted at BH, and one counted at either is
                                ' not considered for BFE or BFH, at this look or later.
                                For i = 1 To NIter
                                    If fe(i) = 0 Then
                                        If SampN1(kk, b - flagetype, i) > design(flagetype).BE.HiBndZ(b) Then
                                            fc = fc + 1
                                            fe(i) = 1
                                        End If
                                    End If
                                    ' This block sees fe already set by a BE crossing at this
                                    ' look, so a statistic past both BE and BH adds only to fc.
                                    If fe(i) = 0 Then
                                        If SampN1(kk, b - flagetype, i) < design(flagetype).BH.LoBndZ(b) Then
                                            fc2 = fc2 + 1
                                            fe(i) = 1
                                        End If
                                    End If
                                    If fe(i) = 0 Then
                                        ' With both Binding values 0, a stop on this pair needs
                                        ' the statistic to be past BFE and past BFH at once. That
                                        ' single event adds to both fc1 and fc3 and flags the
                                        ' trial, so in this case the flag path gives Ef equal to
                                        ' Ef2.
                                        If design(0).BFE.Binding = 0 And design(0).BFH.Binding = 0 Then
                                            If SampN1(kk, b - flagetype, i) < design(flagetype).BFE.LoBndZ(b) And SampN1(kk, b - flagetype, i) > design(flagetype).BFH.HiBndZ(b) Then
                                                fc1 = fc1 + 1
                                                fc3 = fc3 + 1
                                                fe(i) = 1
                                            End If
                                        ElseIf design(0).BFE.Binding = 0 And design(0).BFH.Binding = 1 Then
                                            If SampN1(kk, b - flagetype, i) < design(flagetype).BFE.LoBndZ(b) And SampN1(kk, b - flagetype, i) > design(flagetype).BFH.HiBndZ(b) Then
                                                fc1 = fc1 + 1
                                                fe(i) = 1
                                            End If
                                            If SampN1(kk, b - flagetype, i) > design(flagetype).BFH.HiBndZ(b) Then
                                                fc3 = fc3 + 1
                                            End If
                                        ElseIf design(0).BFE.Binding = 1 And design(0).BFH.Binding = 0 Then
                                            ' With BFE.Binding 1 and BFH.Binding 0 the roles swap:
                                            ' fc1 counts every statistic past BFE without
                                            ' flagging, and the joint event counts in fc3 and
                                            ' flags the trial.
                                            If SampN1(kk, b - flagetype, i) < design(flagetype).BFE.LoBndZ(b) Then
                                                fc1 = fc1 + 1
                                            End If
                                            If SampN1(kk, b - flagetype, i) < design(flagetype).BFE.LoBndZ(b) And SampN1(kk, b - flagetype, i) > design(flagetype).BFH.HiBndZ(b) Then
                                                fc3 = fc3 + 1
                                                fe(i) = 1
                                            End If
                                        Else ' binding both designs
                                            ' Any other Binding pair, such as both 1, counts BFE
                                            ' and BFH crossings independently and sets no flag, so
                                            ' those trials stay eligible for BE and BH at later
                                            ' looks.
                                            If SampN1(kk, b - flagetype, i) < design(flagetype).BFE.LoBndZ(b) Then
                                                fc1 = fc1 + 1
                                            End If
                                            If SampN1(kk, b - flagetype, i) > design(flagetype).BFH.HiBndZ(b) Then
                                                fc3 = fc3 + 1
                                            End If
                                        End If
                                    End If
                                Next i
                            End If
                            ' All four rates divide counts by the same NIter. Es2 and Ef2 are the
                            ' BH and BFH rates shown in columns 9 and 11.
                            Es(b) = fc / NIter
                            Ef(b) = fc1 / NIter
                            Es2(b) = fc2 / NIter
                            Ef2(b) = fc3 / NIter
                        End If
                        dq(5) = DiscrepancyRuleString(b, flagetype, Es(b), x)
                        dq(7) = DiscrepancyRuleString(b, flagetype, Ef(b), x)
                        dq(9) = DiscrepancyRuleString(b, flagetype, Es2(b), x)
                        dq(11) = DiscrepancyRuleString(b, flagetype, Ef2(b), x)
                    Else
                        ' The other side mirrors the branch above with every comparison reversed:
                        ' BE and BFH lower, BFE and BH upper.
                        dq(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(design(flagetype).BE.LoBndZ(b), [alpha]), y)
                        dq(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(design(flagetype).BFE.HiBndZ(b), [alpha]), y)
                        dq(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(design(flagetype).BH.HiBndZ(b), [alpha]), y)
                        dq(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(design(flagetype).BFH.LoBndZ(b), [alpha]), y)
                        If b > flagetype Then
                            Dim fc As Integer = 0
                            Dim fc1 As Integer = 0
                            Dim fc2 As Integer = 0
                            Dim fc3 As Integer = 0
                            If method = 1 Then
                                For i = 1 To NIter
                                    If SampN1(kk, b - flagetype, i) < design(flagetype).BE.LoBndZ(b) Then
                                        fc = fc + 1
                                    ElseIf SampN1(kk, b - flagetype, i) > design(flagetype).BFE.HiBndZ(b) Then
                                        fc1 = fc1 + 1
                                    End If
                                    If SampN1(kk, b - flagetype, i) > design(flagetype).BH.HiBndZ(b) Then
                                        fc2 = fc2 + 1
                                    ElseIf SampN1(kk, b - flagetype, i) < design(flagetype).BFH.LoBndZ(b) Then
                                        fc3 = fc3 + 1
                                    End If
                                Next i
                            Else
                                For i = 1 To NIter
                                    If fe(i) = 0 Then
                                        If SampN1(kk, b - flagetype, i) < design(flagetype).BE.LoBndZ(b) Then
                                            fc = fc + 1
                                            fe(i) = 1
                                        End If
                                    End If
                                    If fe(i) = 0 Then
                                        If SampN1(kk, b - flagetype, i) > design(flagetype).BH.HiBndZ(b) Then
                                            fc2 = fc2 + 1
                                            fe(i) = 1
                                        End If
                                    End If
                                    If fe(i) = 0 Then
                                        If design(0).BFE.Binding = 0 And design(0).BFH.Binding = 0 Then
                                            If SampN1(kk, b - flagetype, i) > design(flagetype).BFE.HiBndZ(b) And SampN1(kk, b - flagetype, i) < design(flagetype).BFH.LoBndZ(b) Then
                                                fc1 = fc1 + 1
                                                fc3 = fc3 + 1
                                                fe(i) = 1
                                            End If
                                        ElseIf design(0).BFE.Binding = 0 And design(0).BFH.Binding = 1 Then
                                            If SampN1(kk, b - flagetype, i) > design(flagetype).BFE.HiBndZ(b) And SampN1(kk, b - flagetype, i) < design(flagetype).BFH.LoBndZ(b) Then
                                                fc1 = fc1 + 1
                                                fe(i) = 1
                                            End If
                                            If SampN1(kk, b - flagetype, i) < design(flagetype).BFH.LoBndZ(b) Then
                                                fc3 = fc3 + 1
                                            End If
                                        ElseIf design(0).BFE.Binding = 1 And design(0).BFH.Binding = 0 Then
                                            If SampN1(kk, b - flagetype, i) > design(flagetype).BFE.HiBndZ(b) Then
                                                fc1 = fc1 + 1
                                            End If
                                            If SampN1(kk, b - flagetype, i) > design(flagetype).BFE.HiBndZ(b) And SampN1(kk, b - flagetype, i) < design(flagetype).BFH.LoBndZ(b) Then
                                                fc3 = fc3 + 1
                                                fe(i) = 1
                                            End If
                                        Else
                                            If SampN1(kk, b - flagetype, i) > design(flagetype).BFE.HiBndZ(b) Then
                                                fc1 = fc1 + 1
                                            End If
                                            If SampN1(kk, b - flagetype, i) < design(flagetype).BFH.LoBndZ(b) Then
                                                fc3 = fc3 + 1
                                            End If
                                        End If
                                    End If
                                Next i
                            End If
                            Es(b) = fc / NIter
                            Ef(b) = fc1 / NIter
                            Es2(b) = fc2 / NIter
                            Ef2(b) = fc3 / NIter
                        End If
                        dq(5) = DiscrepancyRuleString(b, flagetype, Es(b), x)
                        dq(7) = DiscrepancyRuleString(b, flagetype, Ef(b), x)
                        dq(9) = DiscrepancyRuleString(b, flagetype, Es2(b), x)
                        dq(11) = DiscrepancyRuleString(b, flagetype, Ef2(b), x)
                    End If
                    ' Which rates are added to LH and LL follows the Binding pair. Both 0, or BFE
                    ' 0 with BFH 1, add Es, Ef and Es2; BFE 1 with BFH 0 adds Es, Ef2 and Es2; any
                    ' other pair adds only Es and Es2. For example, with N1(b) = 100, Es = 0.1, Ef
                    ' = 0.05 and Es2 = 0.02 under both 0, LH grows by 17.
                    If design(0).BFE.Binding = 0 And design(0).BFH.Binding = 0 Then
                        LH = LH + design(flagetype).N1(b) * Es(b)
                        LL = LL + design(flagetype).N2(b) * Es(b)
                        LH = LH + design(flagetype).N1(b) * Ef(b)
                        LL = LL + design(flagetype).N2(b) * Ef(b)
                        LH = LH + design(flagetype).N1(b) * Es2(b)
                        LL = LL + design(flagetype).N2(b) * Es2(b)
                    ElseIf design(0).BFE.Binding = 0 And design(0).BFH.Binding = 1 Then
                        LH = LH + design(flagetype).N1(b) * Es(b)
                        LL = LL + design(flagetype).N2(b) * Es(b)
                        LH = LH + design(flagetype).N1(b) * Ef(b)
                        LL = LL + design(flagetype).N2(b) * Ef(b)
                        LH = LH + design(flagetype).N1(b) * Es2(b)
                        LL = LL + design(flagetype).N2(b) * Es2(b)
                    ElseIf design(0).BFE.Binding = 1 And design(0).BFH.Binding = 0 Then
                        LH = LH + design(flagetype).N1(b) * Es(b)
                        LL = LL + design(flagetype).N2(b) * Es(b)
                        LH = LH + design(flagetype).N1(b) * Ef2(b)
                        LL = LL + design(flagetype).N2(b) * Ef2(b)
                        LH = LH + design(flagetype).N1(b) * Es2(b)
                        LL = LL + design(flagetype).N2(b) * Es2(b)
                    Else
                        LH = LH + design(flagetype).N1(b) * Es(b)
                        LL = LL + design(flagetype).N2(b) * Es(b)
                        LH = LH + design(flagetype).N1(b) * Es2(b)
                        LL = LL + design(flagetype).N2(b) * Es2(b)
                    End If
                    ' cumStopProb collects only the two efficacy rates, Es and Es2.
                    cumStopProb = cumStopProb + (Es(b) + Es2(b))
                    If b = finalLook Then
                        ' puc here sums the two rates Es and Es2 at the final look.
                        puc = Es(b) + Es2(b)
                        ' The residual 1 - cumStopProb is charged to the final look's sizes only
                        ' when the Binding pair is none of the three combinations tested first,
                        ' for example both 1; the other three branches add nothing.
                        If design(0).BFE.Binding = 0 And design(0).BFH.Binding = 0 Then

                        ElseIf design(0).BFE.Binding = 0 And design(0).BFH.Binding = 1 Then

                        ElseIf design(0).BFE.Binding = 1 And design(0).BFH.Binding = 0 Then

                        Else
                            LH = LH + design(flagetype).N1(finalLook) * (1.0 - cumStopProb)
                            LL = LL + design(flagetype).N2(finalLook) * (1.0 - cumStopProb)
                        End If
                    End If
                ' Design 7 repeats the design 4 counting and sums: BE with BFE, the BFE.Binding
                ' split for flags and sample sizes, and the final-look residual only when Binding
                ' is nonzero. AlternativeHypo is left as the caller set it, so either side can be
                ' taken.
                Case 7
                    If design(0).AlternativeHypo = 2 Then
                        dq(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(design(flagetype).BE.HiBndZ(b), [alpha]), y)
                        dq(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(design(flagetype).BFE.LoBndZ(b), [alpha]), y)
                        If b > flagetype Then
                            Dim fc As Integer = 0
                            Dim fc1 As Integer = 0
                            If method = 1 Then
                                For i = 1 To NIter
                                    If SampN1(kk, b - flagetype, i) > design(flagetype).BE.HiBndZ(b) Then
                                        fc = fc + 1
                                    ElseIf SampN1(kk, b - flagetype, i) < design(flagetype).BFE.LoBndZ(b) Then
                                        fc1 = fc1 + 1
                                    End If
                                Next i
                            Else
                                For i = 1 To NIter
                                    If fe(i) = 0 Then
                                        If SampN1(kk, b - flagetype, i) > design(flagetype).BE.HiBndZ(b) Then
                                            fc = fc + 1
                                            fe(i) = 1
                                        End If
                                    End If
                                    ' This follows the same rule as design 4. Binding 0 makes a
                                    ' BFE crossing final through fe; any other value counts it at
                                    ' each look without a flag.
                                    If design(0).BFE.Binding = 0 Then
                                        If fe(i) = 0 Then
                                            If SampN1(kk, b - flagetype, i) < design(flagetype).BFE.LoBndZ(b) Then
                                                fc1 = fc1 + 1
                                                fe(i) = 1
                                            End If
                                        End If
                                    Else
                                        If SampN1(kk, b - flagetype, i) < design(flagetype).BFE.LoBndZ(b) Then
                                            fc1 = fc1 + 1
                                        End If
                                    End If
                                Next i
                            End If
                            Es(b) = fc / NIter
                            Ef(b) = fc1 / NIter
                        End If
                        dq(5) = DiscrepancyRuleString(b, flagetype, Es(b), x)
                        dq(7) = DiscrepancyRuleString(b, flagetype, Ef(b), x)
                    Else
                        dq(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(design(flagetype).BE.LoBndZ(b), [alpha]), y)
                        dq(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(design(flagetype).BFE.HiBndZ(b), [alpha]), y)
                        If b > flagetype Then
                            Dim fc As Integer = 0
                            Dim fc1 As Integer = 0
                            If method = 1 Then
                                For i = 1 To NIter
                                    If SampN1(kk, b - flagetype, i) < design(flagetype).BE.LoBndZ(b) Then
                                        fc = fc + 1
                                    ElseIf SampN1(kk, b - flagetype, i) > design(flagetype).BFE.HiBndZ(b) Then
                                        fc1 = fc1 + 1
                                    End If
                                Next i
                            Else
                                For i = 1 To NIter
                                    If fe(i) = 0 Then
                                        If SampN1(kk, b - flagetype, i) < design(flagetype).BE.LoBndZ(b) Then
                                            fc = fc + 1
                                            fe(i) = 1
                                        End If
                                    End If
                                    If design(0).BFE.Binding = 0 Then
                                        If fe(i) = 0 Then
                                            If SampN1(kk, b - flagetype, i) > design(flagetype).BFE.HiBndZ(b) Then
                                                fc1 = fc1 + 1
                                                fe(i) = 1
                                            End If
                                        End If
                                    Else
                                        If SampN1(kk, b - flagetype, i) > design(flagetype).BFE.HiBndZ(b) Then
                                            fc1 = fc1 + 1
                                        End If
                                    End If
                                Next i
                            End If
                            Es(b) = fc / NIter
                            Ef(b) = fc1 / NIter
                        End If
                        dq(5) = DiscrepancyRuleString(b, flagetype, Es(b), x)
                        dq(7) = DiscrepancyRuleString(b, flagetype, Ef(b), x)
                    End If
                    ' With Binding 0 both rates add to LH and LL; otherwise only Es does, as in
                    ' design 4.
                    If design(0).BFE.Binding = 0 Then
                        LH = LH + design(flagetype).N1(b) * (Es(b) + Ef(b))
                        LL = LL + design(flagetype).N2(b) * (Es(b) + Ef(b))
                    Else
                        LH = LH + design(flagetype).N1(b) * Es(b)
                        LL = LL + design(flagetype).N2(b) * Es(b)
                    End If
                    ' cumStopProb takes only Es, so the final residual is 1 minus the summed BE
                    ' rates.
                    cumStopProb = cumStopProb + Es(b)
                    If b = finalLook Then
                        puc = Es(b)
                        If design(0).BFE.Binding <> 0 Then
                            LH = LH + design(flagetype).N1(finalLook) * (1.0 - cumStopProb)
                            LL = LL + design(flagetype).N2(finalLook) * (1.0 - cumStopProb)
                        End If
                    End If

                ' Designs 8 and 9 repeat the four-boundary logic of designs 5 and 6 with the same
                ' column layout, flag order and Binding rules. Only the GSDesign value that forces
                ' AlternativeHypo = 2 differs.
                Case 8, 9
                    ' As for design 2, GSDesign 8 writes AlternativeHypo = 2 into design(0), and the
                    ' change persists.
                    If design(0).GSDesign = 8 Then
                        design(0).AlternativeHypo = 2
                    End If
                    ' After the rewrite above, design 8 always takes this branch; design 9 follows
                    ' the caller's AlternativeHypo.
                    If design(0).AlternativeHypo = 2 Then
                        dq(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(design(flagetype).BE.HiBndZ(b), [alpha]), y)
                        dq(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(design(flagetype).BFE.LoBndZ(b), [alpha]), y)
                        dq(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(design(flagetype).BH.LoBndZ(b), [alpha]), y)
                        dq(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(design(flagetype).BFH.HiBndZ(b), [alpha]), y)
                        If b > flagetype Then
                            Dim fc As Integer = 0
                            Dim fc1 As Integer = 0
                            Dim fc2 As Integer = 0
                            Dim fc3 As Integer = 0
                            If method = 1 Then
                                For i = 1 To NIter
                                    If SampN1(kk, b - flagetype, i) > design(flagetype).BE.HiBndZ(b) Then
                                        fc = fc + 1
                                    ElseIf SampN1(kk, b - flagetype, i) < design(flagetype).BFE.LoBndZ(b) Then
                                        fc1 = fc1 + 1
                                    End If
                                    If SampN1(kk, b - flagetype, i) < design(flagetype).BH.LoBndZ(b) Then
                                        fc2 = fc2 + 1
                                    ElseIf SampN1(kk, b - flagetype, i) > design(flagetype).BFH.HiBndZ(b) Then
                                        fc3 = fc3 + 1
                                    End If
                                Next i
                            Else
                                ' As in designs 5 and 6, fe is shared by all four boundaries and
                                ' BE is tested before BH. The order of these blocks therefore
                                ' decides which count gets a trial that is past both.
                                For i = 1 To NIter
                                    If fe(i) = 0 Then
                                        If SampN1(kk, b - flagetype, i) > design(flagetype).BE.HiBndZ(b) Then
                                            fc = fc + 1
                                            fe(i) = 1
                                        End If
                                    End If
                                    If fe(i) = 0 Then
                                        If SampN1(kk, b - flagetype, i) < design(flagetype).BH.LoBndZ(b) Then
                                            fc2 = fc2 + 1
                                            fe(i) = 1
                                        End If
                                    End If
                                    If fe(i) = 0 Then
                                        If design(0).BFE.Binding = 0 And design(0).BFH.Binding = 0 Then
                                            If SampN1(kk, b - flagetype, i) < design(flagetype).BFE.LoBndZ(b) And SampN1(kk, b - flagetype, i) > design(flagetype).BFH.HiBndZ(b) Then
                                                fc1 = fc1 + 1
                                                fc3 = fc3 + 1
                                                fe(i) = 1
                                            End If
                                        ElseIf design(0).BFE.Binding = 0 And design(0).BFH.Binding = 1 Then
                                            If SampN1(kk, b - flagetype, i) < design(flagetype).BFE.LoBndZ(b) And SampN1(kk, b - flagetype, i) > design(flagetype).BFH.HiBndZ(b) Then
                                                fc1 = fc1 + 1
                                                fe(i) = 1
                                            End If
                                            If SampN1(kk, b - flagetype, i) > design(flagetype).BFH.HiBndZ(b) Then
                                                fc3 = fc3 + 1
                                            End If
                                        ElseIf design(0).BFE.Binding = 1 And design(0).BFH.Binding = 0 Then
                                            If SampN1(kk, b - flagetype, i) < design(flagetype).BFE.LoBndZ(b) Then
                                                fc1 = fc1 + 1
                                            End If
                                            If SampN1(kk, b - flagetype, i) < design(flagetype).BFE.LoBndZ(b) And SampN1(kk, b - flagetype, i) > design(flagetype).BFH.HiBndZ(b) Then
                                                fc3 = fc3 + 1
                                                fe(i) = 1
                                            End If
                                        Else ' binding both designs
                                            If SampN1(kk, b - flagetype, i) < design(flagetype).BFE.LoBndZ(b) Then
                                                fc1 = fc1 + 1
                                            End If
                                            If SampN1(kk, b - flagetype, i) > design(flagetype).BFH.HiBndZ(b) Then
                                                fc3 = fc3 + 1
                                            End If
                                        End If
                                    End If
                                Next i
                            End If
                            Es(b) = fc / NIter
                            Ef(b) = fc1 / NIter
                            Es2(b) = fc2 / NIter
                            Ef2(b) = fc3 / NIter
                        End If
                        dq(5) = DiscrepancyRuleString(b, flagetype, Es(b), x)
                        dq(7) = DiscrepancyRuleString(b, flagetype, Ef(b), x)
                        dq(9) = DiscrepancyRuleString(b, flagetype, Es2(b), x)
                        dq(11) = DiscrepancyRuleString(b, flagetype, Ef2(b), x)
                    Else
                        dq(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(design(flagetype).BE.LoBndZ(b), [alpha]), y)
                        dq(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(design(flagetype).BFE.HiBndZ(b), [alpha]), y)
                        dq(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(design(flagetype).BH.HiBndZ(b), [alpha]), y)
                        dq(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(design(flagetype).BFH.LoBndZ(b), [alpha]), y)
                        If b > flagetype Then
                            Dim fc As Integer = 0
                            Dim fc1 As Integer = 0
                            Dim fc2 As Integer = 0
                            Dim fc3 As Integer = 0
                            If method = 1 Then
                                For i = 1 To NIter
                                    If SampN1(kk, b - flagetype, i) < design(flagetype).BE.LoBndZ(b) Then
                                        fc = fc + 1
                                    ElseIf SampN1(kk, b - flagetype, i) > design(flagetype).BFE.HiBndZ(b) Then
                                        fc1 = fc1 + 1
                                    End If
                                    If SampN1(kk, b - flagetype, i) > design(flagetype).BH.HiBndZ(b) Then
                                        fc2 = fc2 + 1
                                    ElseIf SampN1(kk, b - flagetype, i) < design(flagetype).BFH.LoBndZ(b) Then
                                        fc3 = fc3 + 1
                                    End If
                                Next i
                            Else
                                For i = 1 To NIter
                                    If fe(i) = 0 Then
                                        If SampN1(kk, b - flagetype, i) < design(flagetype).BE.LoBndZ(b) Then
                                            fc = fc + 1
                                            fe(i) = 1
                                        End If
                                    End If
                                    If fe(i) = 0 Then
                                        If SampN1(kk, b - flagetype, i) > design(flagetype).BH.HiBndZ(b) Then
                                            fc2 = fc2 + 1
                                            fe(i) = 1
                                        End If
                                    End If
                                    If fe(i) = 0 Then
                                        If design(0).BFE.Binding = 0 And design(0).BFH.Binding = 0 Then
                                            If SampN1(kk, b - flagetype, i) > design(flagetype).BFE.HiBndZ(b) And SampN1(kk, b - flagetype, i) < design(flagetype).BFH.LoBndZ(b) Then
                                                fc1 = fc1 + 1
                                                fc3 = fc3 + 1
                                                fe(i) = 1
                                            End If
                                        ElseIf design(0).BFE.Binding = 0 And design(0).BFH.Binding = 1 Then
                                            If SampN1(kk, b - flagetype, i) > design(flagetype).BFE.HiBndZ(b) And SampN1(kk, b - flagetype, i) < design(flagetype).BFH.LoBndZ(b) Then
                                                fc1 = fc1 + 1
                                                fe(i) = 1
                                            End If
                                            If SampN1(kk, b - flagetype, i) < design(flagetype).BFH.LoBndZ(b) Then
                                                fc3 = fc3 + 1
                                            End If
                                        ElseIf design(0).BFE.Binding = 1 And design(0).BFH.Binding = 0 Then
                                            If SampN1(kk, b - flagetype, i) > design(flagetype).BFE.HiBndZ(b) Then
                                                fc1 = fc1 + 1
                                            End If
                                            If SampN1(kk, b - flagetype, i) > design(flagetype).BFE.HiBndZ(b) And SampN1(kk, b - flagetype, i) < design(flagetype).BFH.LoBndZ(b) Then
                                                fc3 = fc3 + 1
                                                fe(i) = 1
                                            End If
                                        Else
                                            If SampN1(kk, b - flagetype, i) > design(flagetype).BFE.HiBndZ(b) Then
                                                fc1 = fc1 + 1
                                            End If
                                            If SampN1(kk, b - flagetype, i) < design(flagetype).BFH.LoBndZ(b) Then
                                                fc3 = fc3 + 1
                                            End If
                                        End If
                                    End If
                                Next i
                            End If
                            Es(b) = fc / NIter
                            Ef(b) = fc1 / NIter
                            Es2(b) = fc2 / NIter
                            Ef2(b) = fc3 / NIter
                        End If
                        dq(5) = DiscrepancyRuleString(b, flagetype, Es(b), x)
                        dq(7) = DiscrepancyRuleString(b, flagetype, Ef(b), x)
                        dq(9) = DiscrepancyRuleString(b, flagetype, Es2(b), x)
                        dq(11) = DiscrepancyRuleString(b, flagetype, Ef2(b), x)
                    End If
                    ' The sample size sums use the same Binding split as designs 5 and 6, so the
                    ' rates that reach LH and LL differ by pair.
                    If design(0).BFE.Binding = 0 And design(0).BFH.Binding = 0 Then
                        LH = LH + design(flagetype).N1(b) * Es(b)
                        LL = LL + design(flagetype).N2(b) * Es(b)
                        LH = LH + design(flagetype).N1(b) * Ef(b)
                        LL = LL + design(flagetype).N2(b) * Ef(b)
                        LH = LH + design(flagetype).N1(b) * Es2(b)
                        LL = LL + design(flagetype).N2(b) * Es2(b)
                    ElseIf design(0).BFE.Binding = 0 And design(0).BFH.Binding = 1 Then
                        LH = LH + design(flagetype).N1(b) * Es(b)
                        LL = LL + design(flagetype).N2(b) * Es(b)
                        LH = LH + design(flagetype).N1(b) * Ef(b)
                        LL = LL + design(flagetype).N2(b) * Ef(b)
                        LH = LH + design(flagetype).N1(b) * Es2(b)
                        LL = LL + design(flagetype).N2(b) * Es2(b)
                    ElseIf design(0).BFE.Binding = 1 And design(0).BFH.Binding = 0 Then
                        LH = LH + design(flagetype).N1(b) * Es(b)
                        LL = LL + design(flagetype).N2(b) * Es(b)
                        LH = LH + design(flagetype).N1(b) * Ef2(b)
                        LL = LL + design(flagetype).N2(b) * Ef2(b)
                        LH = LH + design(flagetype).N1(b) * Es2(b)
                        LL = LL + design(flagetype).N2(b) * Es2(b)
                    Else
                        LH = LH + design(flagetype).N1(b) * Es(b)
                        LL = LL + design(flagetype).N2(b) * Es(b)
                        LH = LH + design(flagetype).N1(b) * Es2(b)
                        LL = LL + design(flagetype).N2(b) * Es2(b)
                    End If
                    ' cumStopProb again collects only Es and Es2.
                    cumStopProb = cumStopProb + (Es(b) + Es2(b))
                    ' puc again sums Es and Es2 at the final look. The residual is added only in
                    ' the last Binding branch, as in designs 5 and 6.
                    If b = finalLook Then
                        puc = Es(b) + Es2(b)
                        If design(0).BFE.Binding = 0 And design(0).BFH.Binding = 0 Then

                        ElseIf design(0).BFE.Binding = 0 And design(0).BFH.Binding = 1 Then

                        ElseIf design(0).BFE.Binding = 1 And design(0).BFH.Binding = 0 Then

                        Else
                            LH = LH + design(flagetype).N1(finalLook) * (1.0 - cumStopProb)
                            LL = LL + design(flagetype).N2(finalLook) * (1.0 - cumStopProb)
                        End If
                    End If

            End Select

            ' The row is copied into z at index b, so row 0 of z and any dq columns left Nothing
            ' stay empty. z is created afresh on every call, so no rows from an earlier call
            ' remain.
            For kk1 = 0 To 20
                z(b, kk1) = dq(kk1)
            Next kk1

            '  end of b (looks) loop, match with Select
        Next b

    End Sub

#End Region

End Module
