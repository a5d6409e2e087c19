' Estimates, by Monte Carlo simulation, how often future looks of a group sequential design cross
' their stopping bounds, and builds one formatted table row per look. The first stage draws K
' simulated trials of group-1 observations and turns cumulative prefixes of each trial into a Z
' statistic for every look after I2Select. The second stage walks looks 1 to I3 and checks each
' simulated Z against the bounds that Look(0).GSDesign selects. It counts crossings either
' independently per look or only at the first stop, and turns the counts into per-look proportions
' and expected sample sizes. Columns 0 to 11 of each row are filled and copied into SSOut, and the
' totals go back through the ByRef arguments RejectSum, CumRej, ExpectedN1 and ExpectedN2.
Imports System.Math

Partial Module GroupSequentialPlotBuilder2
    ''' <summary>
    ''' Looks up to I2Select are treated as already observed and looks I2Select+1 to I3 as
    ''' simulated. K sets how many simulated trials are drawn. CountType 1 counts every crossing at
    ''' a look on its own, and any other value counts a trial only at its first stop. The method
    ''' writes back into Look(0).AlternativeHypo when GSDesign is 2, 5 or 8, so the caller sees that
    ''' change after the call returns.
    ''' </summary>
    Private Sub ComputeBounds(ByRef I1Select As Integer, ByRef I2Select As Integer, ByRef I3 As Integer, ByRef Look() As DesignModel.LookType, ByRef Lf As Integer, ByRef RejectSum As Double, ByRef CumRej As Double, ByRef ExpectedN1 As Double, ByRef ExpectedN2 As Double, ByRef K As Integer, ByRef ProgMeter As Pass2023.PanelFrm, ByRef GSMean As DesignModel.GSMeanType, ByRef CountType As Integer, ByRef Del2 As Double, ByRef SFormatOC As String, ByRef SFormatOC2 As String, ByRef SFormatOC3 As String, ByRef SFormat As String, ByRef SSOut(,) As Object, ByRef RulerTypes() As PanelObjects.RulerType, ByRef HeType As PanelObjects.HeType)
        Dim Reject() As Integer = Nothing
        Dim Reject2() As Integer = Nothing
        Dim StdErr As Double
        Dim ZPrime() As Integer
        Dim ZPrime2() As Integer
        Dim Lb As Integer
        Dim Lh As Integer
        Dim Lfe As Integer
        Dim Lfh As Integer
        Dim JL2 As Integer
        Dim i As Integer
        Dim JL1 As Integer
        Dim JJ As Integer
        Dim b As Integer
        Dim j As Integer
        Dim p As Object
        Dim kk As Integer
        Dim ZPrimeUsed As Double
        Dim Dif As Double
        Dim N1Count As Integer
        ' MaxN is the group-1 sample size at the final look I3, and each simulated trial draws
        ' that many values. The per-look means read prefixes of this array, so every N1 of a look
        ' after I2Select must not exceed N1(I3), or indexing SimData1 fails.
        Dim MaxN As Integer = MathHelper.ToInteger(Look(I2Select).N1(I3))
        Dim NCur As Integer
        Dim N2Count As Integer
        Dim MaxN2 As Integer = MathHelper.ToInteger(Look(I2Select).N2(I3))
        N1Count = CInt(Look(I2Select).M1.N)
        N2Count = CInt(Look(I2Select).M2.N)
        Dim Parameters() As Object
        Dim SD As Double
        Dim Z(,,) As Double
        Dim TempD As Double
        Dim Mean1 As Double
        Dim N1Temp(N1Count) As Double
        Dim SimData1() As Double
        Dim N2Temp(N2Count) As Double
        Dim SimData2() As Double
        Dim l As Integer
        Dim Col As String
        Dim c As Integer

        For i = 1 To N1Count
            N1Temp(i) = Look(I2Select).X1(i)
        Next

        ' Z is indexed as (delta scenario, look offset after I2Select, iteration). Only index 1 of
        ' the first dimension is filled here, and index 0 of every dimension stays zero because
        ' all loops start at 1.
        ReDim Z(Look(0).NumDels, I3 - I2Select, K)
        ' JJ stays at 1, so both the mean taken from Look(0).Del and the slot of Z that gets
        ' filled are always scenario 1.
        JJ = 1

        ' Each iteration i is one complete simulated trial, and its Z values for all future looks
        ' come from the same draws.
        For i = 1 To K

            ' Writes a progress note every 1000 iterations, so K = 5000 gives five notes at 1000,
            ' 2000, 3000, 4000 and 5000. A K below 1000 writes none.
            If i Mod 1000 = 0 Then
                With ProgMeter
                    RtfFormatting.AppendText(.RichTextBox_Notes, "Now at iteration " & i.ToString() & " of " & K.ToString() & ControlChars.Lf)
                End With
            End If
            ' ReDim without Preserve gives each trial a fresh zeroed array, so no draws carry over
            ' from the previous iteration.
            ReDim SimData1(MaxN)
            ReDim SimData2(MaxN2)
            For j = 1 To MaxN
                ' With I1Select 0, each draw is scaled by Sigma1(0) and centred at Mean2Design
                ' shifted by NIM: plus NIM when AlternativeHypo is 1, minus NIM otherwise. Any
                ' other I1Select centres the draws at the group-1 mean of delta scenario JJ.
                If I1Select = 0 Then
                    Select Case Look(0).AlternativeHypo
                        Case 1
                            SimData1(j) = MixtureSimulator.NextNormal(1) * GSMean.Sigma1(0) + Look(0).Mean2Design + Look(0).NIM
                        Case Else
                            SimData1(j) = MixtureSimulator.NextNormal(1) * GSMean.Sigma1(0) + Look(0).Mean2Design - Look(0).NIM
                    End Select
                Else
                    SimData1(j) = MixtureSimulator.NextNormal(1) * GSMean.Sigma1(0) + Look(0).Del(JJ).M1
                End If
            Next
            ' Slot j stands for look I2Select + j, and its statistic uses the first N1 of that
            ' look's draws. Later looks therefore reuse and extend earlier data, so a trial's Z
            ' values across looks are correlated the way a real accumulating trial's are.
            For j = 1 To I3 - I2Select
                NCur = MathHelper.ToInteger(Look(I2Select).N1(I2Select + j))
                Mean1 = 0

                ' Sums the prefix SimData1(1..NCur). For example, a look with N1 = 40 averages the
                ' first 40 draws of this trial.
                For kk = 1 To NCur
                    Mean1 += SimData1(kk)
                Next
                Mean1 /= NCur

                SD = GSMean.Sigma1(0)

                ZPrimeUsed = Mean1 - Look(0).Mean2Design

                ' The NIM shift is opposite to the one used when generating data under I1Select 0.
                ' For AlternativeHypo 1, Dif = Mean1 - Mean2Design - NIM, so data centred at
                ' Mean2Design + NIM give a Dif centred at zero.
                Select Case Look(0).AlternativeHypo
                    Case 1
                        Dif = Mean1 - Look(0).Mean2Design - Look(0).NIM
                    Case Else
                        Dif = Mean1 - Look(0).Mean2Design + Look(0).NIM
                End Select

                ' The standard error is the known-sigma form sqrt(Sigma² / NCur). When NCur is 0
                ' the block is skipped, so StdErr keeps the value left by the previous look, or 0
                ' on the first one.
                If NCur > 0 Then
                    TempD = SD * SD / NCur
                    StdErr = Sqrt(Abs(TempD))
                End If

                ' Worked example: Sigma 2 and NCur 16 give TempD 0.25 and StdErr 0.5. With Mean1
                ' 10.6, Mean2Design 10, NIM 0.2 and AlternativeHypo 1, Dif is 0.4, so Z is 0.8.
                Z(JJ, j, i) = Dif / StdErr

            Next

        Next

        ' Resets the starting cumulative lower spend of the efficacy bound of the selected look to
        ' zero before the bounds are reported.
        Look(I2Select).BE.LoSpentCum(0) = 0
        p = MathHelper.GetLookInfo(I2Select, I3 - 1)
        JL2 = 0
        ' JL1 = 1 reads the same scenario plane of Z that the simulation filled with JJ = 1.
        JL1 = 1

        ' The first-crossing flags exist only when CountType is not 1. Every non-CountType-1 counting
        ' branch below indexes Reject and Reject2, so it relies on this allocation.
        If CountType <> 1 Then
            ReDim Reject(K)
            ReDim Reject2(K)
            ReDim ZPrime(K)
            ReDim ZPrime2(K)
        End If

        ' These hold the per-look proportions for the efficacy (CumRe), second (CumRejH), futility
        ' (CumRejF) and paired futility (CumRejFH) boundaries. Entries for looks at or before
        ' I2Select are never assigned and stay 0, so those looks add nothing to the expected
        ' sample sizes.
        Dim CumRe(I3) As Double
        Dim CumRejH(I3) As Double
        Dim CumRejF(I3) As Double
        Dim CumRejFH(I3) As Double
        ' RejectSum is reset here, but ExpectedN1 and ExpectedN2 are only ever added to, so their
        ' incoming values from the caller act as the starting sums.
        RejectSum = 0
        ' One output row per look from 1 to I3, with 21 columns. Row 0 is left empty, and any
        ' column a design does not fill stays Nothing.
        ReDim SSOut(I3, 20)

        ' Walks every look, observed and simulated. The Reject flags allocated above are not reset
        ' between looks, and this is what lets the first-crossing mode remember a trial that has
        ' already stopped at an earlier look.
        For l = 1 To I3

            ' A fresh array for each look keeps columns from the previous look out of this row.
            ReDim Parameters(20)

            With Look(I2Select)
                ' Sample sizes of simulated looks get a prefix taken from resource string 81221,
                ' and observed looks are shown without a prefix.
                If l > I2Select Then
                    Col = StringTable.GetResourceString(81221)
                Else
                    Col = ""
                End If
                Parameters(0) = l.ToString()
                Parameters(1) = Col & NumberFormatter.FormatValue(.N1(l), SFormat)
                Parameters(2) = Col & NumberFormatter.FormatValue(.N2(l), SFormat)
                ' The observed Z column is filled only for looks up to I2Select. It is skipped
                ' when the selected look's Z holds the -1.7E+308 marker value, and then the cell
                ' stays Nothing rather than becoming an empty string.
                If l <= I2Select Then
                    If .Z <> -1.7E+308 Then
                        Parameters(3) = NumberFormatter.FormatValue(Look(l).Z, SFormatOC3)
                    End If
                Else
                    Parameters(3) = ""
                End If
            End With

            ' GSDesign chooses which boundaries are reported and counted. Column pairs (4,5),
            ' (6,7), (8,9) and (10,11) hold a formatted bound and its crossing proportion for each
            ' boundary in turn.
            Select Case Look(0).GSDesign

                Case 1
                    With Look(I2Select)
                        ' Case 1 has one efficacy boundary. When AlternativeHypo is 2 a crossing
                        ' means Z above HiBndZ, and otherwise it means Z below LoBndZ.
                        If Look(0).AlternativeHypo = 2 Then
                            Parameters(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(l), Del2), SFormatOC2)
                            If l > I2Select Then
                                Lb = 0
                                ' Example with K = 4, HiBndZ 2.0, and trial Z values 2.5, 1.0, 3.0
                                ' and 2.2, where trial 3 stopped at an earlier look. CountType 1
                                ' counts three crossings, giving 0.75. The first-crossing branch
                                ' skips trial 3 and counts two, giving 0.5.
                                If CountType = 1 Then
                                    For b = 1 To K
                                        If Z(JL1, l - I2Select, b) > .BE.HiBndZ(l) Then
                                            Lb += 1
                                        End If
                                    Next
                                Else
                                    ' Each newly crossing trial is flagged in Reject, so it is
                                    ' counted at most once over all looks and the per-look
                                    ' proportions can be summed as stopping probabilities.
                                    For b = 1 To K
                                        If Reject(b) = 0 Then
                                            If Z(JL1, l - I2Select, b) > .BE.HiBndZ(l) Then
                                                Lb += 1
                                                Reject(b) = 1
                                            End If
                                        End If
                                    Next
                                End If
                                ' Integer counts are divided by K in Double arithmetic, so 3 of 4
                                ' gives 0.75 rather than 0.
                                CumRe(l) = Lb / K
                            End If
                        Else
                            Parameters(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(l), Del2), SFormatOC2)
                            If l > I2Select Then
                                Lb = 0
                                If CountType = 1 Then
                                    For b = 1 To K
                                        If Z(JL1, l - I2Select, b) < .BE.LoBndZ(l) Then
                                            Lb += 1
                                        End If
                                    Next
                                Else
                                    For b = 1 To K
                                        If Reject(b) = 0 Then
                                            If Z(JL1, l - I2Select, b) < .BE.LoBndZ(l) Then
                                                Lb += 1
                                                Reject(b) = 1
                                            End If
                                        End If
                                    Next
                                End If
                                CumRe(l) = Lb / K
                            End If
                        End If
                        Parameters(5) = FormatProbability(l, I2Select, CumRe(l), SFormatOC)

                        ' Adds the sample size of this look times the probability of stopping at
                        ' it. Example with N1 = 50, 100, 150 and stop proportions 0.1, 0.3, 0.2:
                        ' the running terms are 5, 30 and 30, and RejectSum becomes 0.6.
                        ExpectedN1 = ExpectedN1 + .N1(l) * CumRe(l)
                        ExpectedN2 = ExpectedN2 + .N2(l) * CumRe(l)
                        RejectSum = RejectSum + CumRe(l)

                        ' At the last look the trials that never stopped are charged the full size
                        ' N1(I3). Continuing the example, 150 × 0.4 = 60 is added, giving
                        ' ExpectedN1 = 125. CumRej receives only the final look's proportion, not
                        ' the RejectSum total.
                        If l = I3 Then
                            CumRej = CumRe(l)
                            ExpectedN1 = ExpectedN1 + Look(I2Select).N1(I3) * (1 - RejectSum)
                            ExpectedN2 = ExpectedN2 + Look(I2Select).N2(I3) * (1 - RejectSum)
                        End If
                    End With

                Case 2, 3
                    With Look(I2Select)
                        ' Design 2 overwrites Look(0).AlternativeHypo with 2, which fixes the
                        ' direction for this and all later looks and stays changed after return.
                        ' Design 3 keeps the caller's value.
                        If Look(0).GSDesign = 2 Then Look(0).AlternativeHypo = 2

                        If Look(0).AlternativeHypo = 2 Then
                            Parameters(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(l), Del2), SFormatOC2)
                            Parameters(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.LoBndZ(l), Del2), SFormatOC2)
                            If l > I2Select Then
                                Lb = 0
                                Lh = 0
                                ' In the per-look count the ElseIf means a trial above the
                                ' efficacy bound is not also tested against the second bound at
                                ' the same look, so each trial adds to at most one of Lb and Lh
                                ' per look.
                                If CountType = 1 Then
                                    For b = 1 To K
                                        If Z(JL1, l - I2Select, b) > .BE.HiBndZ(l) Then
                                            Lb += 1
                                        ElseIf Z(JL1, l - I2Select, b) < .BH.LoBndZ(l) Then
                                            Lh += 1
                                        End If
                                    Next
                                Else
                                    ' Two separate flag arrays are used, so a trial already
                                    ' counted on the efficacy side can still be counted once on
                                    ' the BH side at a later look, and the reverse is also true.
                                    For b = 1 To K
                                        If Reject(b) = 0 Then
                                            If Z(JL1, l - I2Select, b) > .BE.HiBndZ(l) Then
                                                Lb += 1
                                                Reject(b) = 1
                                            End If
                                        End If
                                        If Reject2(b) = 0 Then
                                            If Z(JL1, l - I2Select, b) < .BH.LoBndZ(l) Then
                                                Lh += 1
                                                Reject2(b) = 1
                                            End If
                                        End If
                                    Next
                                End If
                                CumRe(l) = Lb / K
                                CumRejH(l) = Lh / K
                            End If
                            Parameters(5) = FormatProbability(l, I2Select, CumRe(l), SFormatOC)
                            Parameters(7) = FormatProbability(l, I2Select, CumRejH(l), SFormatOC)
                        Else
                            ' With AlternativeHypo other than 2 every direction is mirrored:
                            ' efficacy counts Z below BE.LoBndZ and the second boundary counts Z
                            ' above BH.HiBndZ.
                            Parameters(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(l), Del2), SFormatOC2)
                            Parameters(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.HiBndZ(l), Del2), SFormatOC2)
                            If l > I2Select Then
                                Lb = 0
                                Lh = 0
                                If CountType = 1 Then
                                    For b = 1 To K
                                        If Z(JL1, l - I2Select, b) < .BE.LoBndZ(l) Then
                                            Lb += 1
                                        ElseIf Z(JL1, l - I2Select, b) > .BH.HiBndZ(l) Then
                                            Lh += 1
                                        End If
                                    Next
                                Else
                                    For b = 1 To K
                                        If Reject(b) = 0 Then
                                            If Z(JL1, l - I2Select, b) < .BE.LoBndZ(l) Then
                                                Lb += 1
                                                Reject(b) = 1
                                            End If
                                        End If
                                        If Reject2(b) = 0 Then
                                            If Z(JL1, l - I2Select, b) > .BH.HiBndZ(l) Then
                                                Lh += 1
                                                Reject2(b) = 1
                                            End If
                                        End If
                                    Next
                                End If
                                CumRe(l) = Lb / K
                                CumRejH(l) = Lh / K
                            End If
                            Parameters(5) = FormatProbability(l, I2Select, CumRe(l), SFormatOC)
                            Parameters(7) = FormatProbability(l, I2Select, CumRejH(l), SFormatOC)
                        End If

                        ' Both boundaries count as stopping here, so each look's sample size is
                        ' weighted by the sum of the two proportions, and that sum also feeds
                        ' RejectSum for the residual term at the last look.
                        ExpectedN1 = ExpectedN1 + .N1(l) * (CumRe(l) + CumRejH(l))
                        ExpectedN2 = ExpectedN2 + .N2(l) * (CumRe(l) + CumRejH(l))
                        RejectSum = RejectSum + (CumRe(l) + CumRejH(l))

                        If l = I3 Then
                            CumRej = CumRe(l) + CumRejH(l)
                            ExpectedN1 = ExpectedN1 + Look(I2Select).N1(I3) * (1 - RejectSum)
                            ExpectedN2 = ExpectedN2 + Look(I2Select).N2(I3) * (1 - RejectSum)
                        End If
                    End With

                Case 4
                    With Look(I2Select)
                        ' Design 4 pairs the efficacy bound with a BFE futility bound, which lies
                        ' on the opposite side: LoBndZ when AlternativeHypo is 2 and HiBndZ
                        ' otherwise.
                        If Look(0).AlternativeHypo = 2 Then
                            Parameters(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(l), Del2), SFormatOC2)
                            Parameters(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.LoBndZ(l), Del2), SFormatOC2)
                            If l > I2Select Then
                                Lb = 0
                                Lfe = 0
                                If CountType = 1 Then
                                    For b = 1 To K
                                        If Z(JL1, l - I2Select, b) > .BE.HiBndZ(l) Then
                                            Lb += 1
                                        ElseIf Z(JL1, l - I2Select, b) < .BFE.LoBndZ(l) Then
                                            Lfe += 1
                                        End If
                                    Next
                                Else
                                    ' Efficacy is tested first in each trial, so a Z that lies
                                    ' beyond both bounds at one look is recorded as efficacy and
                                    ' the futility test then sees the trial as already stopped.
                                    For b = 1 To K
                                        If Reject(b) = 0 Then
                                            If Z(JL1, l - I2Select, b) > .BE.HiBndZ(l) Then
                                                Lb += 1
                                                Reject(b) = 1
                                            End If
                                        End If
                                        ' Binding 0 makes a futility crossing stop the trial,
                                        ' which is then flagged and excluded from later looks. Any
                                        ' other Binding value counts futility crossings without
                                        ' stopping, so the same trial can add to Lfe at several
                                        ' looks and can still reach efficacy later.
                                        If Look(0).BFE.Binding = 0 Then
                                            If Reject(b) = 0 Then
                                                If Z(JL1, l - I2Select, b) < .BFE.LoBndZ(l) Then
                                                    Lfe += 1
                                                    Reject(b) = 1
                                                End If
                                            End If
                                        ElseIf Z(JL1, l - I2Select, b) < .BFE.LoBndZ(l) Then
                                            Lfe += 1
                                        End If
                                    Next
                                End If
                                CumRe(l) = Lb / K
                                CumRejF(l) = Lfe / K
                            End If
                            Parameters(5) = FormatProbability(l, I2Select, CumRe(l), SFormatOC)
                            Parameters(7) = FormatProbability(l, I2Select, CumRejF(l), SFormatOC)
                        Else
                            Parameters(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(l), Del2), SFormatOC2)
                            Parameters(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.HiBndZ(l), Del2), SFormatOC2)
                            If l > I2Select Then
                                Lb = 0
                                Lfe = 0
                                If CountType = 1 Then
                                    For b = 1 To K
                                        If Z(JL1, l - I2Select, b) < .BE.LoBndZ(l) Then
                                            Lb += 1
                                        ElseIf Z(JL1, l - I2Select, b) > .BFE.HiBndZ(l) Then
                                            Lfe += 1
                                        End If
                                    Next
                                Else
                                    For b = 1 To K
                                        If Reject(b) = 0 Then
                                            If Z(JL1, l - I2Select, b) < .BE.LoBndZ(l) Then
                                                Lb += 1
                                                Reject(b) = 1
                                            End If
                                        End If
                                        If Look(0).BFE.Binding = 0 Then
                                            If Reject(b) = 0 Then
                                                If Z(JL1, l - I2Select, b) > .BFE.HiBndZ(l) Then
                                                    Lfe += 1
                                                    Reject(b) = 1
                                                End If
                                            End If
                                        ElseIf Z(JL1, l - I2Select, b) > .BFE.HiBndZ(l) Then
                                            Lfe += 1
                                        End If
                                    Next
                                End If
                                CumRe(l) = Lb / K
                                CumRejF(l) = Lfe / K
                            End If
                            Parameters(5) = FormatProbability(l, I2Select, CumRe(l), SFormatOC)
                            Parameters(7) = FormatProbability(l, I2Select, CumRejF(l), SFormatOC)
                        End If

                        ' Futility proportions add to the expected sample size only when Binding
                        ' is 0, because only then do they stop trials. RejectSum always collects
                        ' efficacy alone.
                        If Look(0).BFE.Binding = 0 Then
                            ExpectedN1 = ExpectedN1 + .N1(l) * (CumRe(l) + CumRejF(l))
                            ExpectedN2 = ExpectedN2 + .N2(l) * (CumRe(l) + CumRejF(l))
                        Else
                            ExpectedN1 = ExpectedN1 + .N1(l) * CumRe(l)
                            ExpectedN2 = ExpectedN2 + .N2(l) * CumRe(l)
                        End If
                        RejectSum = RejectSum + CumRe(l)

                        ' The residual N1(I3) × (1 - RejectSum) term is added only when Binding is
                        ' not 0. With Binding 0 the expected size comes from the per-look stop
                        ' proportions alone.
                        If l = I3 Then
                            CumRej = CumRe(l)
                            If Look(0).BFE.Binding <> 0 Then
                                ExpectedN1 = ExpectedN1 + Look(I2Select).N1(I3) * (1 - RejectSum)
                                ExpectedN2 = ExpectedN2 + Look(I2Select).N2(I3) * (1 - RejectSum)
                            End If
                        End If
                    End With

                Case 5, 6
                    With Look(I2Select)
                        ' Design 5 forces AlternativeHypo to 2 in the shared Look(0), just as
                        ' design 2 does. Design 6 keeps the caller's direction and uses four
                        ' boundaries: BE, BFE, BH and BFH.
                        If Look(0).GSDesign = 5 Then Look(0).AlternativeHypo = 2

                        If Look(0).AlternativeHypo = 2 Then
                            Parameters(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(l), Del2), SFormatOC2)
                            Parameters(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.LoBndZ(l), Del2), SFormatOC2)
                            Parameters(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.LoBndZ(l), Del2), SFormatOC2)
                            Parameters(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFH.HiBndZ(l), Del2), SFormatOC2)
                            If l > I2Select Then
                                Lb = 0
                                Lfe = 0
                                Lh = 0
                                Lfh = 0
                                ' The per-look count runs two independent tests per trial. BE and
                                ' BFE are exclusive through the ElseIf, as are BH and BFH, but one
                                ' trial can add to one counter from each pair at the same look.
                                If CountType = 1 Then
                                    For b = 1 To K
                                        If Z(JL1, l - I2Select, b) > .BE.HiBndZ(l) Then
                                            Lb += 1
                                        ElseIf Z(JL1, l - I2Select, b) < .BFE.LoBndZ(l) Then
                                            Lfe += 1
                                        End If
                                        If Z(JL1, l - I2Select, b) < .BH.LoBndZ(l) Then
                                            Lh += 1
                                        ElseIf Z(JL1, l - I2Select, b) > .BFH.HiBndZ(l) Then
                                            Lfh += 1
                                        End If
                                    Next
                                Else
                                    ' Unlike designs 2 and 3, all four boundaries share the single
                                    ' Reject array. The first boundary crossed, in the order BE,
                                    ' BH, then the futility pair, is the only one that stops a
                                    ' trial.
                                    For b = 1 To K
                                        If Reject(b) = 0 Then
                                            If Z(JL1, l - I2Select, b) > .BE.HiBndZ(l) Then
                                                Lb += 1
                                                Reject(b) = 1
                                            End If
                                        End If
                                        If Reject(b) = 0 Then
                                            If Z(JL1, l - I2Select, b) < .BH.LoBndZ(l) Then
                                                Lh += 1
                                                Reject(b) = 1
                                            End If
                                        End If
                                        If Reject(b) = 0 Then
                                            ' When both futility bounds are non-binding, a trial
                                            ' is counted on both futility sides and stopped only
                                            ' when Z lies beyond BFE and BFH at the same look,
                                            ' that is, below BFE.LoBndZ and above BFH.HiBndZ.
                                            If Look(0).BFE.Binding = 0 And Look(0).BFH.Binding = 0 Then
                                                If Z(JL1, l - I2Select, b) < .BFE.LoBndZ(l) And Z(JL1, l - I2Select, b) > .BFH.HiBndZ(l) Then
                                                    Lfe += 1
                                                    Lfh += 1
                                                    Reject(b) = 1
                                                End If
                                            ElseIf Look(0).BFE.Binding = 0 And Look(0).BFH.Binding = 1 Then
                                                If Z(JL1, l - I2Select, b) < .BFE.LoBndZ(l) And Z(JL1, l - I2Select, b) > .BFH.HiBndZ(l) Then
                                                    Lfe += 1
                                                    Reject(b) = 1
                                                End If
                                                If Z(JL1, l - I2Select, b) > .BFH.HiBndZ(l) Then
                                                    Lfh += 1
                                                End If
                                            ElseIf Look(0).BFE.Binding = 1 And Look(0).BFH.Binding = 0 Then
                                                If Z(JL1, l - I2Select, b) < .BFE.LoBndZ(l) Then
                                                    Lfe += 1
                                                End If
                                                If Z(JL1, l - I2Select, b) < .BFE.LoBndZ(l) And Z(JL1, l - I2Select, b) > .BFH.HiBndZ(l) Then
                                                    Lfh += 1
                                                    Reject(b) = 1
                                                End If
                                            Else
                                                If Z(JL1, l - I2Select, b) < .BFE.LoBndZ(l) Then
                                                    Lfe += 1
                                                End If
                                                If Z(JL1, l - I2Select, b) > .BFH.HiBndZ(l) Then
                                                    Lfh += 1
                                                End If
                                            End If
                                        End If
                                    Next
                                End If
                                CumRe(l) = Lb / K
                                CumRejF(l) = Lfe / K
                                CumRejH(l) = Lh / K
                                CumRejFH(l) = Lfh / K
                            End If
                            Parameters(5) = FormatProbability(l, I2Select, CumRe(l), SFormatOC)
                            Parameters(7) = FormatProbability(l, I2Select, CumRejF(l), SFormatOC)
                            Parameters(9) = FormatProbability(l, I2Select, CumRejH(l), SFormatOC)
                            Parameters(11) = FormatProbability(l, I2Select, CumRejFH(l), SFormatOC)
                        Else
                            ' The mirrored direction: efficacy below BE.LoBndZ, BH above its
                            ' HiBndZ, and the joint futility region above BFE.HiBndZ and below
                            ' BFH.LoBndZ.
                            Parameters(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(l), Del2), SFormatOC2)
                            Parameters(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.HiBndZ(l), Del2), SFormatOC2)
                            Parameters(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.HiBndZ(l), Del2), SFormatOC2)
                            Parameters(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFH.LoBndZ(l), Del2), SFormatOC2)
                            If l > I2Select Then
                                Lb = 0
                                Lfe = 0
                                Lh = 0
                                Lfh = 0
                                If CountType = 1 Then
                                    For b = 1 To K
                                        If Z(JL1, l - I2Select, b) < .BE.LoBndZ(l) Then
                                            Lb += 1
                                        ElseIf Z(JL1, l - I2Select, b) > .BFE.HiBndZ(l) Then
                                            Lfe += 1
                                        End If
                                        If Z(JL1, l - I2Select, b) > .BH.HiBndZ(l) Then
                                            Lh += 1
                                        ElseIf Z(JL1, l - I2Select, b) < .BFH.LoBndZ(l) Then
                                            Lfh += 1
                                        End If
                                    Next
                                Else
                                    For b = 1 To K
                                        If Reject(b) = 0 Then
                                            If Z(JL1, l - I2Select, b) < .BE.LoBndZ(l) Then
                                                Lb += 1
                                                Reject(b) = 1
                                            End If
                                        End If
                                        If Reject(b) = 0 Then
                                            If Z(JL1, l - I2Select, b) > .BH.HiBndZ(l) Then
                                                Lh += 1
                                                Reject(b) = 1
                                            End If
                                        End If
                                        If Reject(b) = 0 Then
                                            If Look(0).BFE.Binding = 0 And Look(0).BFH.Binding = 0 Then
                                                If Z(JL1, l - I2Select, b) > .BFE.HiBndZ(l) And Z(JL1, l - I2Select, b) < .BFH.LoBndZ(l) Then
                                                    Lfe += 1
                                                    Lfh += 1
                                                    Reject(b) = 1
                                                End If
                                            ElseIf Look(0).BFE.Binding = 0 And Look(0).BFH.Binding = 1 Then
                                                If Z(JL1, l - I2Select, b) > .BFE.HiBndZ(l) And Z(JL1, l - I2Select, b) < .BFH.LoBndZ(l) Then
                                                    Lfe += 1
                                                    Reject(b) = 1
                                                End If
                                                If Z(JL1, l - I2Select, b) < .BFH.LoBndZ(l) Then
                                                    Lfh += 1
                                                End If
                                            ElseIf Look(0).BFE.Binding = 1 And Look(0).BFH.Binding = 0 Then
                                                If Z(JL1, l - I2Select, b) > .BFE.HiBndZ(l) Then
                                                    Lfe += 1
                                                End If
                                                If Z(JL1, l - I2Select, b) > .BFE.HiBndZ(l) And Z(JL1, l - I2Select, b) < .BFH.LoBndZ(l) Then
                                                    Lfh += 1
                                                    Reject(b) = 1
                                                End If
                                            Else
                                                If Z(JL1, l - I2Select, b) > .BFE.HiBndZ(l) Then
                                                    Lfe += 1
                                                End If
                                                If Z(JL1, l - I2Select, b) < .BFH.LoBndZ(l) Then
                                                    Lfh += 1
                                                End If
                                            End If
                                        End If
                                    Next
                                End If
                                CumRe(l) = Lb / K
                                CumRejF(l) = Lfe / K
                                CumRejH(l) = Lh / K
                                CumRejFH(l) = Lfh / K
                            End If
                            Parameters(5) = FormatProbability(l, I2Select, CumRe(l), SFormatOC)
                            Parameters(7) = FormatProbability(l, I2Select, CumRejF(l), SFormatOC)
                            Parameters(9) = FormatProbability(l, I2Select, CumRejH(l), SFormatOC)
                            Parameters(11) = FormatProbability(l, I2Select, CumRejFH(l), SFormatOC)
                        End If

                        ' Which futility proportion enters the expected size follows the binding
                        ' pair. Both non-binding, or BFE 0 with BFH 1, add CumRejF. BFE 1 with BFH
                        ' 0 adds CumRejFH. Any other combination adds no futility term, leaving
                        ' efficacy and BH only.
                        If Look(0).BFE.Binding = 0 And Look(0).BFH.Binding = 0 Then
                            ExpectedN1 = ExpectedN1 + .N1(l) * CumRe(l)
                            ExpectedN2 = ExpectedN2 + .N2(l) * CumRe(l)
                            ExpectedN1 = ExpectedN1 + .N1(l) * CumRejF(l)
                            ExpectedN2 = ExpectedN2 + .N2(l) * CumRejF(l)
                            ExpectedN1 = ExpectedN1 + .N1(l) * CumRejH(l)
                            ExpectedN2 = ExpectedN2 + .N2(l) * CumRejH(l)
                        ElseIf Look(0).BFE.Binding = 0 And Look(0).BFH.Binding = 1 Then
                            ExpectedN1 = ExpectedN1 + .N1(l) * CumRe(l)
                            ExpectedN2 = ExpectedN2 + .N2(l) * CumRe(l)
                            ExpectedN1 = ExpectedN1 + .N1(l) * CumRejF(l)
                            ExpectedN2 = ExpectedN2 + .N2(l) * CumRejF(l)
                            ExpectedN1 = ExpectedN1 + .N1(l) * CumRejH(l)
                            ExpectedN2 = ExpectedN2 + .N2(l) * CumRejH(l)
                        ElseIf Look(0).BFE.Binding = 1 And Look(0).BFH.Binding = 0 Then
                            ExpectedN1 = ExpectedN1 + .N1(l) * CumRe(l)
                            ExpectedN2 = ExpectedN2 + .N2(l) * CumRe(l)
                            ExpectedN1 = ExpectedN1 + .N1(l) * CumRejFH(l)
                            ExpectedN2 = ExpectedN2 + .N2(l) * CumRejFH(l)
                            ExpectedN1 = ExpectedN1 + .N1(l) * CumRejH(l)
                            ExpectedN2 = ExpectedN2 + .N2(l) * CumRejH(l)
                        Else
                            ExpectedN1 = ExpectedN1 + .N1(l) * CumRe(l)
                            ExpectedN2 = ExpectedN2 + .N2(l) * CumRe(l)
                            ExpectedN1 = ExpectedN1 + .N1(l) * CumRejH(l)
                            ExpectedN2 = ExpectedN2 + .N2(l) * CumRejH(l)
                        End If
                        ' RejectSum collects only the efficacy and BH proportions, whatever the
                        ' binding settings are.
                        RejectSum = RejectSum + (CumRe(l) + CumRejH(l))

                        If l = I3 Then
                            CumRej = CumRe(l) + CumRejH(l)
                            ' The first three binding combinations add nothing at the last look.
                            ' Only the remaining case, such as both binding, charges the trials
                            ' that never stopped with N1(I3) × (1 - RejectSum).
                            If Look(0).BFE.Binding = 0 And Look(0).BFH.Binding = 0 Then
                            ElseIf Look(0).BFE.Binding = 0 And Look(0).BFH.Binding = 1 Then
                            ElseIf Look(0).BFE.Binding = 1 And Look(0).BFH.Binding = 0 Then
                            Else
                                ExpectedN1 = ExpectedN1 + Look(I2Select).N1(I3) * (1 - RejectSum)
                                ExpectedN2 = ExpectedN2 + Look(I2Select).N2(I3) * (1 - RejectSum)
                            End If
                        End If
                    End With

                Case 7
                    With Look(I2Select)
                        ' Design 7 repeats the design-4 logic exactly: efficacy plus one BFE
                        ' futility bound, with Binding 0 making futility stop trials.
                        If Look(0).AlternativeHypo = 2 Then
                            Parameters(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(l), Del2), SFormatOC2)
                            Parameters(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.LoBndZ(l), Del2), SFormatOC2)
                            If l > I2Select Then
                                Lb = 0
                                Lfe = 0
                                If CountType = 1 Then
                                    For b = 1 To K
                                        If Z(JL1, l - I2Select, b) > .BE.HiBndZ(l) Then
                                            Lb += 1
                                        ElseIf Z(JL1, l - I2Select, b) < .BFE.LoBndZ(l) Then
                                            Lfe += 1
                                        End If
                                    Next
                                Else
                                    For b = 1 To K
                                        If Reject(b) = 0 Then
                                            If Z(JL1, l - I2Select, b) > .BE.HiBndZ(l) Then
                                                Lb += 1
                                                Reject(b) = 1
                                            End If
                                        End If
                                        ' As in design 4, efficacy is checked first, and a BFE
                                        ' crossing stops the trial only when Binding is 0.
                                        If Look(0).BFE.Binding = 0 Then
                                            If Reject(b) = 0 Then
                                                If Z(JL1, l - I2Select, b) < .BFE.LoBndZ(l) Then
                                                    Lfe += 1
                                                    Reject(b) = 1
                                                End If
                                            End If
                                        ElseIf Z(JL1, l - I2Select, b) < .BFE.LoBndZ(l) Then
                                            Lfe += 1
                                        End If
                                    Next
                                End If
                                CumRe(l) = Lb / K
                                CumRejF(l) = Lfe / K
                            End If
                            Parameters(5) = FormatProbability(l, I2Select, CumRe(l), SFormatOC)
                            Parameters(7) = FormatProbability(l, I2Select, CumRejF(l), SFormatOC)
                        Else
                            Parameters(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(l), Del2), SFormatOC2)
                            Parameters(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.HiBndZ(l), Del2), SFormatOC2)
                            If l > I2Select Then
                                Lb = 0
                                Lfe = 0
                                If CountType = 1 Then
                                    For b = 1 To K
                                        If Z(JL1, l - I2Select, b) < .BE.LoBndZ(l) Then
                                            Lb += 1
                                        ElseIf Z(JL1, l - I2Select, b) > .BFE.HiBndZ(l) Then
                                            Lfe += 1
                                        End If
                                    Next
                                Else
                                    For b = 1 To K
                                        If Reject(b) = 0 Then
                                            If Z(JL1, l - I2Select, b) < .BE.LoBndZ(l) Then
                                                Lb += 1
                                                Reject(b) = 1
                                            End If
                                        End If
                                        If Look(0).BFE.Binding = 0 Then
                                            If Reject(b) = 0 Then
                                                If Z(JL1, l - I2Select, b) > .BFE.HiBndZ(l) Then
                                                    Lfe += 1
                                                    Reject(b) = 1
                                                End If
                                            End If
                                        ElseIf Z(JL1, l - I2Select, b) > .BFE.HiBndZ(l) Then
                                            Lfe += 1
                                        End If
                                    Next
                                End If
                                CumRe(l) = Lb / K
                                CumRejF(l) = Lfe / K
                            End If
                            Parameters(5) = FormatProbability(l, I2Select, CumRe(l), SFormatOC)
                            Parameters(7) = FormatProbability(l, I2Select, CumRejF(l), SFormatOC)
                        End If

                        ' Futility proportions add to the expected size only for Binding 0.
                        ' Otherwise the residual term at the last look accounts for the trials
                        ' that continue.
                        If Look(0).BFE.Binding = 0 Then
                            ExpectedN1 = ExpectedN1 + .N1(l) * (CumRe(l) + CumRejF(l))
                            ExpectedN2 = ExpectedN2 + .N2(l) * (CumRe(l) + CumRejF(l))
                        Else
                            ExpectedN1 = ExpectedN1 + .N1(l) * CumRe(l)
                            ExpectedN2 = ExpectedN2 + .N2(l) * CumRe(l)
                        End If
                        RejectSum = RejectSum + CumRe(l)

                        If l = I3 Then
                            CumRej = CumRe(l)
                            If Look(0).BFE.Binding <> 0 Then
                                ExpectedN1 = ExpectedN1 + Look(I2Select).N1(I3) * (1 - RejectSum)
                                ExpectedN2 = ExpectedN2 + Look(I2Select).N2(I3) * (1 - RejectSum)
                            End If
                        End If
                    End With

                Case 8, 9
                    With Look(I2Select)
                        ' Design 8 forces AlternativeHypo to 2 in Look(0), and design 9 keeps the
                        ' caller's value. The counting that follows matches designs 5 and 6 line
                        ' for line.
                        If Look(0).GSDesign = 8 Then Look(0).AlternativeHypo = 2

                        If Look(0).AlternativeHypo = 2 Then
                            Parameters(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.HiBndZ(l), Del2), SFormatOC2)
                            Parameters(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.LoBndZ(l), Del2), SFormatOC2)
                            Parameters(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.LoBndZ(l), Del2), SFormatOC2)
                            Parameters(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFH.HiBndZ(l), Del2), SFormatOC2)
                            If l > I2Select Then
                                Lb = 0
                                Lfe = 0
                                Lh = 0
                                Lfh = 0
                                If CountType = 1 Then
                                    For b = 1 To K
                                        If Z(JL1, l - I2Select, b) > .BE.HiBndZ(l) Then
                                            Lb += 1
                                        ElseIf Z(JL1, l - I2Select, b) < .BFE.LoBndZ(l) Then
                                            Lfe += 1
                                        End If
                                        If Z(JL1, l - I2Select, b) < .BH.LoBndZ(l) Then
                                            Lh += 1
                                        ElseIf Z(JL1, l - I2Select, b) > .BFH.HiBndZ(l) Then
                                            Lfh += 1
                                        End If
                                    Next
                                Else
                                    For b = 1 To K
                                        If Reject(b) = 0 Then
                                            If Z(JL1, l - I2Select, b) > .BE.HiBndZ(l) Then
                                                Lb += 1
                                                Reject(b) = 1
                                            End If
                                        End If
                                        If Reject(b) = 0 Then
                                            If Z(JL1, l - I2Select, b) < .BH.LoBndZ(l) Then
                                                Lh += 1
                                                Reject(b) = 1
                                            End If
                                        End If
                                        If Reject(b) = 0 Then
                                            ' The same four binding combinations as in designs 5
                                            ' and 6 decide whether a futility crossing stops the
                                            ' trial and which counter it feeds.
                                            If Look(0).BFE.Binding = 0 And Look(0).BFH.Binding = 0 Then
                                                If Z(JL1, l - I2Select, b) < .BFE.LoBndZ(l) And Z(JL1, l - I2Select, b) > .BFH.HiBndZ(l) Then
                                                    Lfe += 1
                                                    Lfh += 1
                                                    Reject(b) = 1
                                                End If
                                            ElseIf Look(0).BFE.Binding = 0 And Look(0).BFH.Binding = 1 Then
                                                If Z(JL1, l - I2Select, b) < .BFE.LoBndZ(l) And Z(JL1, l - I2Select, b) > .BFH.HiBndZ(l) Then
                                                    Lfe += 1
                                                    Reject(b) = 1
                                                End If
                                                If Z(JL1, l - I2Select, b) > .BFH.HiBndZ(l) Then
                                                    Lfh += 1
                                                End If
                                            ElseIf Look(0).BFE.Binding = 1 And Look(0).BFH.Binding = 0 Then
                                                If Z(JL1, l - I2Select, b) < .BFE.LoBndZ(l) Then
                                                    Lfe += 1
                                                End If
                                                If Z(JL1, l - I2Select, b) < .BFE.LoBndZ(l) And Z(JL1, l - I2Select, b) > .BFH.HiBndZ(l) Then
                                                    Lfh += 1
                                                    Reject(b) = 1
                                                End If
                                            Else
                                                If Z(JL1, l - I2Select, b) < .BFE.LoBndZ(l) Then
                                                    Lfe += 1
                                                End If
                                                If Z(JL1, l - I2Select, b) > .BFH.HiBndZ(l) Then
                                                    Lfh += 1
                                                End If
                                            End If
                                        End If
                                    Next
                                End If
                                CumRe(l) = Lb / K
                                CumRejF(l) = Lfe / K
                                CumRejH(l) = Lh / K
                                CumRejFH(l) = Lfh / K
                            End If
                            Parameters(5) = FormatProbability(l, I2Select, CumRe(l), SFormatOC)
                            Parameters(7) = FormatProbability(l, I2Select, CumRejF(l), SFormatOC)
                            Parameters(9) = FormatProbability(l, I2Select, CumRejH(l), SFormatOC)
                            Parameters(11) = FormatProbability(l, I2Select, CumRejFH(l), SFormatOC)
                        Else
                            Parameters(4) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BE.LoBndZ(l), Del2), SFormatOC2)
                            Parameters(6) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFE.HiBndZ(l), Del2), SFormatOC2)
                            Parameters(8) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BH.HiBndZ(l), Del2), SFormatOC2)
                            Parameters(10) = NumberFormatter.FormatValue(DesignModel.FormatBound(.BFH.LoBndZ(l), Del2), SFormatOC2)
                            If l > I2Select Then
                                Lb = 0
                                Lfe = 0
                                Lh = 0
                                Lfh = 0
                                If CountType = 1 Then
                                    For b = 1 To K
                                        If Z(JL1, l - I2Select, b) < .BE.LoBndZ(l) Then
                                            Lb += 1
                                        ElseIf Z(JL1, l - I2Select, b) > .BFE.HiBndZ(l) Then
                                            Lfe += 1
                                        End If
                                        If Z(JL1, l - I2Select, b) > .BH.HiBndZ(l) Then
                                            Lh += 1
                                        ElseIf Z(JL1, l - I2Select, b) < .BFH.LoBndZ(l) Then
                                            Lfh += 1
                                        End If
                                    Next
                                Else
                                    For b = 1 To K
                                        If Reject(b) = 0 Then
                                            If Z(JL1, l - I2Select, b) < .BE.LoBndZ(l) Then
                                                Lb += 1
                                                Reject(b) = 1
                                            End If
                                        End If
                                        If Reject(b) = 0 Then
                                            If Z(JL1, l - I2Select, b) > .BH.HiBndZ(l) Then
                                                Lh += 1
                                                Reject(b) = 1
                                            End If
                                        End If
                                        If Reject(b) = 0 Then
                                            If Look(0).BFE.Binding = 0 And Look(0).BFH.Binding = 0 Then
                                                If Z(JL1, l - I2Select, b) > .BFE.HiBndZ(l) And Z(JL1, l - I2Select, b) < .BFH.LoBndZ(l) Then
                                                    Lfe += 1
                                                    Lfh += 1
                                                    Reject(b) = 1
                                                End If
                                            ElseIf Look(0).BFE.Binding = 0 And Look(0).BFH.Binding = 1 Then
                                                If Z(JL1, l - I2Select, b) > .BFE.HiBndZ(l) And Z(JL1, l - I2Select, b) < .BFH.LoBndZ(l) Then
                                                    Lfe += 1
                                                    Reject(b) = 1
                                                End If
                                                If Z(JL1, l - I2Select, b) < .BFH.LoBndZ(l) Then
                                                    Lfh += 1
                                                End If
                                            ElseIf Look(0).BFE.Binding = 1 And Look(0).BFH.Binding = 0 Then
                                                If Z(JL1, l - I2Select, b) > .BFE.HiBndZ(l) Then
                                                    Lfe += 1
                                                End If
                                                If Z(JL1, l - I2Select, b) > .BFE.HiBndZ(l) And Z(JL1, l - I2Select, b) < .BFH.LoBndZ(l) Then
                                                    Lfh += 1
                                                    Reject(b) = 1
                                                End If
                                            Else
                                                If Z(JL1, l - I2Select, b) > .BFE.HiBndZ(l) Then
                                                    Lfe += 1
                                                End If
                                                If Z(JL1, l - I2Select, b) < .BFH.LoBndZ(l) Then
                                                    Lfh += 1
                                                End If
                                            End If
                                        End If
                                    Next
                                End If
                                CumRe(l) = Lb / K
                                CumRejF(l) = Lfe / K
                                CumRejH(l) = Lh / K
                                CumRejFH(l) = Lfh / K
                            End If
                            Parameters(5) = FormatProbability(l, I2Select, CumRe(l), SFormatOC)
                            Parameters(7) = FormatProbability(l, I2Select, CumRejF(l), SFormatOC)
                            Parameters(9) = FormatProbability(l, I2Select, CumRejH(l), SFormatOC)
                            Parameters(11) = FormatProbability(l, I2Select, CumRejFH(l), SFormatOC)
                        End If

                        ' The expected-size terms follow the same binding table as designs 5 and
                        ' 6: CumRejF for the first two combinations, CumRejFH for BFE 1 with BFH
                        ' 0, and neither otherwise.
                        If Look(0).BFE.Binding = 0 And Look(0).BFH.Binding = 0 Then
                            ExpectedN1 = ExpectedN1 + .N1(l) * CumRe(l)
                            ExpectedN2 = ExpectedN2 + .N2(l) * CumRe(l)
                            ExpectedN1 = ExpectedN1 + .N1(l) * CumRejF(l)
                            ExpectedN2 = ExpectedN2 + .N2(l) * CumRejF(l)
                            ExpectedN1 = ExpectedN1 + .N1(l) * CumRejH(l)
                            ExpectedN2 = ExpectedN2 + .N2(l) * CumRejH(l)
                        ElseIf Look(0).BFE.Binding = 0 And Look(0).BFH.Binding = 1 Then
                            ExpectedN1 = ExpectedN1 + .N1(l) * CumRe(l)
                            ExpectedN2 = ExpectedN2 + .N2(l) * CumRe(l)
                            ExpectedN1 = ExpectedN1 + .N1(l) * CumRejF(l)
                            ExpectedN2 = ExpectedN2 + .N2(l) * CumRejF(l)
                            ExpectedN1 = ExpectedN1 + .N1(l) * CumRejH(l)
                            ExpectedN2 = ExpectedN2 + .N2(l) * CumRejH(l)
                        ElseIf Look(0).BFE.Binding = 1 And Look(0).BFH.Binding = 0 Then
                            ExpectedN1 = ExpectedN1 + .N1(l) * CumRe(l)
                            ExpectedN2 = ExpectedN2 + .N2(l) * CumRe(l)
                            ExpectedN1 = ExpectedN1 + .N1(l) * CumRejFH(l)
                            ExpectedN2 = ExpectedN2 + .N2(l) * CumRejFH(l)
                            ExpectedN1 = ExpectedN1 + .N1(l) * CumRejH(l)
                            ExpectedN2 = ExpectedN2 + .N2(l) * CumRejH(l)
                        Else
                            ExpectedN1 = ExpectedN1 + .N1(l) * CumRe(l)
                            ExpectedN2 = ExpectedN2 + .N2(l) * CumRe(l)
                            ExpectedN1 = ExpectedN1 + .N1(l) * CumRejH(l)
                            ExpectedN2 = ExpectedN2 + .N2(l) * CumRejH(l)
                        End If
                        RejectSum = RejectSum + (CumRe(l) + CumRejH(l))

                        ' CumRej is the final look's efficacy plus BH proportion. As in designs 5
                        ' and 6, the residual term is added only in the last binding branch.
                        If l = I3 Then
                            CumRej = CumRe(l) + CumRejH(l)
                            If Look(0).BFE.Binding = 0 And Look(0).BFH.Binding = 0 Then
                            ElseIf Look(0).BFE.Binding = 0 And Look(0).BFH.Binding = 1 Then
                            ElseIf Look(0).BFE.Binding = 1 And Look(0).BFH.Binding = 0 Then
                            Else
                                ExpectedN1 = ExpectedN1 + Look(I2Select).N1(I3) * (1 - RejectSum)
                                ExpectedN2 = ExpectedN2 + Look(I2Select).N2(I3) * (1 - RejectSum)
                            End If
                        End If
                    End With

            End Select

            ' Copies every column, including the Nothing entries, into row l of SSOut, so the
            ' output table ends with exactly I3 filled rows.
            For c = 0 To 20
                SSOut(l, c) = Parameters(c)
            Next

        Next
    End Sub
End Module
