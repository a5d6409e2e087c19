' Estimates by simulation how often a z statistic crosses each stopping bound at the looks after
' currentLook, and turns those rates into a 21-column report table and expected sample sizes.
' RunSimulation works in two passes. The first draws one normal sample per run and stores a z
' value for every future look in GSMeanArray1. The second walks rows 1..numLooks, formats sample
' sizes and bounds, and counts the runs whose stored z lies beyond each bound. Design settings
' such as GSDesign, AlternativeHypo, Binding and Mean2Design come from looks(0), while sample
' sizes, bounds and df come from looks(currentLook).
Option Strict Off
Option Explicit On

Partial Module BoundaryReport6
    ''' <summary>
    ''' Simulates numSims trials. Each one is a single sample of NMax1 normal draws, and a z
    ''' statistic is computed at every look after currentLook. The routine then fills table rows 1..numLooks with
    ''' sample sizes, boundaries and crossing probabilities. CumStopProb is reset here, but
    ''' ExpectedN1 and ExpectedN2 are only added to, so whatever values they arrive with are part of
    ''' the result.
    ''' </summary>
    Private Sub RunSimulation(ByRef hypothesisFlag As Integer, ByRef currentLook As Integer, ByRef numLooks As Integer, ByRef looks() As DesignModel.LookType, ByRef IterNum As Integer, ByRef CumStopProb As Double, ByRef FinalStopProb As Double, ByRef ExpectedN1 As Double, ByRef ExpectedN2 As Double, ByRef numSims As Integer, ByRef panel As Pass2023.PanelFrm, ByRef meanType As DesignModel.GSMeanType, ByRef countMode As Integer, ByRef boundLimit As Double, ByRef boundMode As Integer, ByRef probFormat As String, ByRef boundFormat As String, ByRef zFormat As String, ByRef nFormat As String, ByRef table(,) As Object, ByRef rulers() As PanelObjects.RulerType, ByRef report As PanelObjects.HeType)
        Dim Sample1Array(), Sample2Array() As Integer
        Dim StdErr As Double
        Dim Sample3Array(), Sample4Array() As Integer
        ' The counters hold whole numbers of runs. Each is turned into a rate only at the end of
        ' its look, by dividing by numSims, so it must be reset to 0 before the counting loop of
        ' every simulated look.
        Dim PctCumProb, PctCumProb2, PctCumProb3, PctCumProb4, StopFlag As Integer
        Dim Diff, DiffCopy As Double
        Dim i, r, DelNum, k, Subj, LookNum As Integer
        Dim LookSpan As Object
        Dim SimLoop, Obs As Integer
        Dim MeanDiff As Double
        Dim NX1 As Integer
        ' Each run draws the full look-numLooks sample once; earlier looks read prefixes of it.
        Dim NMax1 As Integer = MathHelper.RoundCount(looks(currentLook).N1(numLooks))
        Dim NLook, NX2 As Integer
        Dim NMax2 As Integer = MathHelper.RoundCount(looks(currentLook).N2(numLooks))
        NX1 = CInt(looks(currentLook).M1.N)
        NX2 = CInt(looks(currentLook).M2.N)
        Dim PctCumSpentArray1(), PctCumSpentArray2(), PctCumSpentArray3(), PctCumSpentArray4() As Double
        ' Despite its name, this array holds z statistics, not means. The second pass reads
        ' nothing else from the simulation, so every count and rate below comes from the values
        ' stored in it.
        Dim GSMeanArray1(,,) As Double
        Dim SD1, SumSq, SS, Variance, Mean1 As Double
        Dim X1Array(NX1) As Double
        Dim Sample1() As Double
        Dim X2Array(NX2) As Double
        Dim Sample2() As Double
        Dim ZStat As Double
        Dim Rows As Integer
        Dim Marker As String
        Dim Col As Integer
        For i = 1 To NX1
            X1Array(i) = looks(currentLook).X1(i)
        Next
        ' The dimensions are delta index, look offset after currentLook, and simulation number. Loops start
        ' at 1, so index 0 of each dimension is unused. For example, NumDels 1, three future looks
        ' and 10000 runs give 2*4*10001 = 80008 doubles, about 640 KB.
        ReDim GSMeanArray1(looks(0).NumDels, numLooks - currentLook, numSims)
        ' Only slice 1 of GSMeanArray1 is filled, and this same index picks the alternative mean
        ' used when hypothesisFlag is not 0.
        DelNum = 1
        ' Each run draws its own data, so runs are independent of one another. The counting pass
        ' never draws again, so changing how z is built here changes every probability in the
        ' table.
        For SimLoop = 1 To numSims
            ' A progress note every 1000 runs; a numSims below 1000 writes none.
            If SimLoop Mod 1000 = 0 Then
                With panel
                    ' The note goes to the panel's RichTextBox_Notes through
                    ' RtfFormatting.AppendText. For example, with numSims 10000 it writes
                    ' "Simulation Loop1: 3000 is completed out of 10000 loops." on its own line.
                    RtfFormatting.AppendText(.RichTextBox_Notes, "Simulation Loop1: " & SimLoop.ToString & " is completed out of " & numSims.ToString & " loops." & vbCrLf)
                End With
            End If
            ' A fresh zero-filled array is made for every run, so no draw from the last run can
            ' leak in. Index 0 is never read, because every loop over the sample starts at 1.
            ReDim Sample1(NMax1)
            ReDim Sample2(NMax2)
            For Subj = 1 To NMax1
                ' With hypothesisFlag 0, draws are centred on Mean2Design, the same reference the z
                ' statistic subtracts below. Otherwise they are centred on Del(DelNum).M1.
                ' Sigma1(0) scales every draw.
                If hypothesisFlag = 0 Then
                    Sample1(Subj) = MixtureSimulator.NextNormal(1) * meanType.Sigma1(0) + looks(0).Mean2Design
                Else
                    Sample1(Subj) = MixtureSimulator.NextNormal(1) * meanType.Sigma1(0) + looks(0).Del(DelNum).M1
                End If
            Next
            ' Only looks after currentLook are simulated, and look Rows is stored at offset Rows - currentLook. For
            ' example, currentLook = 2 and numLooks = 5 give LookNum 1..3 for looks 3..5.
            For LookNum = 1 To numLooks - currentLook
                ' Each look uses the first NLook draws of the same Sample1, so the z values at
                ' successive looks of one run share data, as in a real sequential trial. N1 at any
                ' look must not round above N1(numLooks), or Sample1(Obs) runs past NMax1.
                NLook = MathHelper.RoundCount(looks(currentLook).N1(currentLook + LookNum))
                ' Mean1 is the plain average of the first NLook draws. Because Mean1 is a Double,
                ' dividing by the Integer NLook gives a Double. With NLook 0 the sum stays 0 and
                ' 0/0 gives NaN, not an exception.
                Mean1 = 0
                For Obs = 1 To NLook
                    Mean1 = Mean1 + Sample1(Obs)
                Next
                Mean1 = Mean1 / NLook
                SS = 0
                For Obs = 1 To NLook
                    ' Each term added to SS is the square of the value MathHelper.SafeDifference
                    ' returns for the observation and the negated mean. Diff is copied to DiffCopy
                    ' and the two are multiplied.
                    Diff = MathHelper.SafeDifference(Sample1(Obs), -Mean1)
                    DiffCopy = Diff
                    SS = SS + Diff * DiffCopy
                Next
                SumSq = SS
                ' The divisor is NLook - 1, so NLook must be at least 2. At NLook 1 the divisor is
                ' 0 and the Double result is infinite or NaN. Example: NLook 16 and SS 60 give
                ' Variance 60/15 = 4 and SD1 2.
                Variance = SS / (NLook - 1)
                SD1 = Math.Sqrt(Variance)
                MeanDiff = Mean1 - looks(0).Mean2Design
                ' When NLook is 0, StdErr keeps its value from the previous look or run, or 0 on
                ' the very first pass. Mean1 is already NaN in that case, so ZStat comes out NaN
                ' either way.
                If NLook >= 1 Then
                    StdErr = SD1 / Math.Sqrt(NLook)
                End If
                ' Example: NLook 16, SD1 2, Mean1 10.8 and Mean2Design 10 give StdErr 2/4 = 0.5
                ' and ZStat 0.8/0.5 = 1.6. A StdErr of 0 makes ZStat infinite, or NaN when
                ' MeanDiff is also 0.
                ZStat = MeanDiff / StdErr
                ' A NaN stored here fails every > and < test in the counting pass. Such a run is
                ' therefore never counted as crossing any bound at that look.
                GSMeanArray1(DelNum, LookNum, SimLoop) = ZStat
            Next
        Next
        ' This writes into the caller's looks data for the current look, so entry 0 of
        ' BE.LoSpentCum is 0 after the call whatever it held before.
        looks(currentLook).BE.LoSpentCum(0) = 0
        LookSpan = MathHelper.MakeRange(currentLook, numLooks - 1)
        StopFlag = 0
        ' r is the first index of every GSMeanArray1 read below. It must equal DelNum, the only
        ' slice the simulation filled; any other slice holds only the zeros from ReDim.
        r = 1
        ' Flag arrays for countMode 0. ReDim fills them with 0, meaning still running, and 1 means
        ' stopped. They are allocated only in this mode, and the countMode 1 branches never read
        ' them.
        If countMode = 0 Then
            ' Sample1Array is shared by every design. Sample2Array is read only by designs 2 and
            ' 3, for BH.
            ReDim Sample1Array(numSims), Sample2Array(numSims), Sample3Array(numSims), Sample4Array(numSims)
        End If
        ' Indexed by look 1..numLooks. Counts are only made for Rows > currentLook, so entries for looks 1..currentLook
        ' stay 0, and those looks add nothing to ExpectedN or CumStopProb.
        ReDim PctCumSpentArray1(numLooks), PctCumSpentArray2(numLooks), PctCumSpentArray3(numLooks), PctCumSpentArray4(numLooks)
        CumStopProb = 0
        ' Rows 1..numLooks are filled and row 0 stays Nothing. The 21 columns, 0..20, match ROW.
        ReDim table(numLooks, 20)
        ' The tail term added at Rows = numLooks uses 1 - CumStopProb. It is correct only because
        ' numLooks is the last row, so every earlier row has already added its rate. Rows up to
        ' currentLook are only displayed.
        For Rows = 1 To numLooks
            ' A declaration with bounds inside the loop makes a new array on every pass, so each
            ' row starts with all 21 entries Nothing. No value from the previous row leaks into a
            ' column the current case does not set.
            Dim ROW(20) As Object
            With looks(currentLook)
                ' The "*" prefix marks the sample sizes of simulated looks, those after currentLook.
                If Rows > currentLook Then
                    Marker = "*"
                Else
                    Marker = ""
                End If
                ' ROW(0) is the look number as text. ROW(1) and ROW(2) are N1 and N2 for look
                ' Rows, taken from the current look's plan and formatted with nFormat. For
                ' example, with currentLook 2 the row for look 4 gets the "*" prefix.
                ROW(0) = Rows.ToString
                ROW(1) = Marker & NumberFormatter.FormatValue(.N1(Rows), nFormat)
                ROW(2) = Marker & NumberFormatter.FormatValue(.N2(Rows), nFormat)
                ' An observed z is shown only for looks up to currentLook. The guard reads Z of
                ' looks(currentLook) through the With block, while the shown value is Z of
                ' looks(Rows). When the guard fails, ROW(3) stays Nothing rather than an empty
                ' string.
                If Rows <= currentLook Then
                    If .Z <> -1.7E+308 Then
                        ROW(3) = NumberFormatter.FormatValue(looks(Rows).Z, zFormat)
                    End If
                Else
                    ' Simulated looks get an empty string in ROW(3) and never Nothing, because no
                    ' observed z exists for them yet.
                    ROW(3) = ""
                End If
            End With
            ' GSDesign picks which bounds are shown and counted: 1 uses BE only, 2 and 3 add BH, 4
            ' and 7 add BFE, and 5, 6, 8 and 9 use BE, BFE, BH and BFH. Any other value matches no
            ' case. Columns 4 to 20 then stay Nothing, that row adds nothing to ExpectedN1,
            ' ExpectedN2 or CumStopProb, and FinalStopProb is not written.
            Select Case looks(0).GSDesign
                ' Design 1 has one bound, BE, shown in ROW(4) with its rate in ROW(5). The rate
                ' goes into PctCumSpentArray1, and it alone drives ExpectedN and CumStopProb.
                Case 1
                    With looks(currentLook)
                        ' AlternativeHypo 2 uses the upper bound HiBndZ and counts a z above it.
                        ' Any other value uses LoBndZ and counts a z below it.
                        If looks(0).AlternativeHypo = 2 Then
                            ' The shown bound passes through DesignModel.FormatBound with
                            ' boundLimit before ResolveBoundedValue. The counting tests pass the
                            ' raw HiBndZ to ResolveBoundedValue instead, so the shown and tested
                            ' numbers can differ whenever FormatBound changes the value.
                            ROW(4) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(.BE.HiBndZ(Rows), boundLimit), .df(Rows), boundLimit, boundMode), boundFormat)
                            If Rows > currentLook Then
                                PctCumProb = 0
                                ' countMode 1 tests each look on its own, so a run above the bound
                                ' at three looks is counted three times. The per-look values are
                                ' then not first-stop probabilities, and CumStopProb can exceed 1,
                                ' making 1 - CumStopProb negative.
                                If countMode = 1 Then
                                    For k = 1 To numSims
                                        ' The test is strict, so a z exactly equal to the bound is
                                        ' not a crossing. ResolveBoundedValue is called again for
                                        ' each of the numSims runs with the same arguments for the
                                        ' look.
                                        If GSMeanArray1(r, Rows - currentLook, k) > ResolveBoundedValue(.BE.HiBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                            PctCumProb = PctCumProb + 1
                                        End If
                                    Next
                                Else
                                    For k = 1 To numSims
                                        ' countMode 0 counts only a run's first crossing. Setting
                                        ' the flag to 1 removes the run from every later look.
                                        ' Because Rows rises, earlier looks claim runs first, and
                                        ' the per-look values add up to the overall stop
                                        ' probability.
                                        If Sample1Array(k) = 0 Then
                                            If GSMeanArray1(r, Rows - currentLook, k) > ResolveBoundedValue(.BE.HiBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                                PctCumProb = PctCumProb + 1 : Sample1Array(k) = 1
                                            End If
                                        End If
                                    Next
                                End If
                                ' "/" on two Integers gives a Double, so there is no truncation:
                                ' 250 / 10000 = 0.025. numSims must be at least 1; with 0 every
                                ' probability here is 0/0, which is NaN.
                                PctCumSpentArray1(Rows) = PctCumProb / numSims
                            End If
                        Else
                            ' This mirrors the upper-bound branch for a lower bound. A run counts
                            ' when its z is strictly below the value ResolveBoundedValue returns
                            ' for BE.LoBndZ at this look.
                            ROW(4) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(.BE.LoBndZ(Rows), boundLimit), .df(Rows), boundLimit, boundMode), boundFormat)
                            If Rows > currentLook Then
                                PctCumProb = 0
                                If countMode = 1 Then
                                    For k = 1 To numSims
                                        If GSMeanArray1(r, Rows - currentLook, k) < ResolveBoundedValue(.BE.LoBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                            PctCumProb = PctCumProb + 1
                                        End If
                                    Next
                                Else
                                    For k = 1 To numSims
                                        If Sample1Array(k) = 0 Then
                                            If GSMeanArray1(r, Rows - currentLook, k) < ResolveBoundedValue(.BE.LoBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                                PctCumProb = PctCumProb + 1 : Sample1Array(k) = 1
                                            End If
                                        End If
                                    Next
                                End If
                                PctCumSpentArray1(Rows) = PctCumProb / numSims
                            End If
                        End If
                        ' ROW(5) is built by sub_Power_Load_SDsProbs. It receives Rows and
                        ' currentLook together with the rate and probFormat, so past and simulated
                        ' looks pass through the same call.
                        ROW(5) = sub_Power_Load_SDsProbs(Rows, currentLook, PctCumSpentArray1(Rows), probFormat)
                        ' Each look's stop rate weights that look's own N1 and N2. Example: three
                        ' simulated looks with N1 40, 60 and 80 and rates 0.1, 0.2 and 0.3 add 4,
                        ' 12 and 24. At the last look CumStopProb is 0.6, so 80 * 0.4 = 32 more is
                        ' added, 72 in total. The weights are the unrounded N1 and N2, not the
                        ' RoundCount sizes used for the draws.
                        ExpectedN1 = ExpectedN1 + .N1(Rows) * PctCumSpentArray1(Rows)
                        ExpectedN2 = ExpectedN2 + .N2(Rows) * PctCumSpentArray1(Rows)
                        CumStopProb = CumStopProb + PctCumSpentArray1(Rows)
                        If Rows = numLooks Then
                            ' FinalStopProb is the rate at look numLooks alone, not the running
                            ' total. It is written only when the loop reaches numLooks, so with
                            ' numLooks below 1 it keeps whatever value it arrived with.
                            FinalStopProb = PctCumSpentArray1(Rows)
                            ' Runs that never crossed are charged the full look-numLooks size. Together
                            ' with the line above, the last look contributes N(numLooks) * (1 - stop
                            ' probability before numLooks).
                            ExpectedN1 = ExpectedN1 + looks(currentLook).N1(numLooks) * (1 - CumStopProb)
                            ExpectedN2 = ExpectedN2 + looks(currentLook).N2(numLooks) * (1 - CumStopProb)
                        End If
                    End With
                ' Designs 2 and 3 show and count two bounds: BE in columns 4 and 5 and BH in
                ' columns 6 and 7. BH rates go into PctCumSpentArray2.
                Case 2, 3
                    With looks(currentLook)
                        If looks(0).GSDesign = 2 Then
                            ' This writes to looks(0), so the forced value stays after this call.
                            ' It applies to every later row and to any code that reads looks(0)
                            ' afterwards.
                            looks(0).AlternativeHypo = 2
                        End If
                        ' With AlternativeHypo 2, BE is an upper bound, counting z above
                        ' BE.HiBndZ, and BH is a lower bound, counting z below BH.LoBndZ. The Else
                        ' branch swaps both directions.
                        If looks(0).AlternativeHypo = 2 Then
                            ROW(4) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(.BE.HiBndZ(Rows), boundLimit), .df(Rows), boundLimit, boundMode), boundFormat)
                            ROW(6) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(.BH.LoBndZ(Rows), boundLimit), .df(Rows), boundLimit, boundMode), boundFormat)
                            If Rows > currentLook Then
                                PctCumProb = 0
                                PctCumProb2 = 0
                                If countMode = 1 Then
                                    ' In countMode 1 the ElseIf makes the two counts exclusive at
                                    ' one look: a run above BE is not also tested against BH.
                                    ' Across looks the same run can still be counted again.
                                    For k = 1 To numSims
                                        If GSMeanArray1(r, Rows - currentLook, k) > ResolveBoundedValue(.BE.HiBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                            PctCumProb = PctCumProb + 1
                                        ElseIf GSMeanArray1(r, Rows - currentLook, k) < ResolveBoundedValue(.BH.LoBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                            PctCumProb2 = PctCumProb2 + 1
                                        End If
                                    Next
                                Else
                                    ' In countMode 0, BE is tracked in Sample1Array and BH in
                                    ' Sample2Array. Each column is then the first crossing of its
                                    ' own bound: a run already counted for BE at one look can
                                    ' still be counted for BH at a later look, and the reverse.
                                    For k = 1 To numSims
                                        If Sample1Array(k) = 0 Then
                                            If GSMeanArray1(r, Rows - currentLook, k) > ResolveBoundedValue(.BE.HiBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                                PctCumProb = PctCumProb + 1 : Sample1Array(k) = 1
                                            End If
                                        End If
                                        If Sample2Array(k) = 0 Then
                                            If GSMeanArray1(r, Rows - currentLook, k) < ResolveBoundedValue(.BH.LoBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                                PctCumProb2 = PctCumProb2 + 1 : Sample2Array(k) = 1
                                            End If
                                        End If
                                    Next
                                End If
                                ' Both rates are taken over all numSims runs, not over the runs
                                ' still going. This is why they can be summed into CumStopProb
                                ' directly.
                                PctCumSpentArray1(Rows) = PctCumProb / numSims
                                PctCumSpentArray2(Rows) = PctCumProb2 / numSims
                            End If
                            ' ROW(5) carries the BE rate and ROW(7) the BH rate, each beside its
                            ' own bound in ROW(4) and ROW(6).
                            ROW(5) = sub_Power_Load_SDsProbs(Rows, currentLook, PctCumSpentArray1(Rows), probFormat)
                            ROW(7) = sub_Power_Load_SDsProbs(Rows, currentLook, PctCumSpentArray2(Rows), probFormat)
                        Else
                            ' With any other AlternativeHypo, BE uses LoBndZ and counts z below
                            ' it, while BH uses HiBndZ and counts z above it.
                            ROW(4) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(.BE.LoBndZ(Rows), boundLimit), .df(Rows), boundLimit, boundMode), boundFormat)
                            ROW(6) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(.BH.HiBndZ(Rows), boundLimit), .df(Rows), boundLimit, boundMode), boundFormat)
                            If Rows > currentLook Then
                                PctCumProb = 0
                                PctCumProb2 = 0
                                If countMode = 1 Then
                                    For k = 1 To numSims
                                        If GSMeanArray1(r, Rows - currentLook, k) < ResolveBoundedValue(.BE.LoBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                            PctCumProb = PctCumProb + 1
                                        ElseIf GSMeanArray1(r, Rows - currentLook, k) > ResolveBoundedValue(.BH.HiBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                            PctCumProb2 = PctCumProb2 + 1
                                        End If
                                    Next
                                Else
                                    For k = 1 To numSims
                                        If Sample1Array(k) = 0 Then
                                            If GSMeanArray1(r, Rows - currentLook, k) < ResolveBoundedValue(.BE.LoBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                                PctCumProb = PctCumProb + 1 : Sample1Array(k) = 1
                                            End If
                                        End If
                                        If Sample2Array(k) = 0 Then
                                            If GSMeanArray1(r, Rows - currentLook, k) > ResolveBoundedValue(.BH.HiBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                                PctCumProb2 = PctCumProb2 + 1 : Sample2Array(k) = 1
                                            End If
                                        End If
                                    Next
                                End If
                                PctCumSpentArray1(Rows) = PctCumProb / numSims
                                PctCumSpentArray2(Rows) = PctCumProb2 / numSims
                            End If
                            ROW(5) = sub_Power_Load_SDsProbs(Rows, currentLook, PctCumSpentArray1(Rows), probFormat)
                            ROW(7) = sub_Power_Load_SDsProbs(Rows, currentLook, PctCumSpentArray2(Rows), probFormat)
                        End If
                        ' Both bounds count as stops for sample size, so the row's two rates are
                        ' added before N1 and N2 are weighted. In countMode 0 a run flagged once
                        ' in Sample1Array and later once in Sample2Array enters this sum twice, at
                        ' different looks.
                        ExpectedN1 = ExpectedN1 + .N1(Rows) * (PctCumSpentArray1(Rows) + PctCumSpentArray2(Rows))
                        ExpectedN2 = ExpectedN2 + .N2(Rows) * (PctCumSpentArray1(Rows) + PctCumSpentArray2(Rows))
                        CumStopProb = CumStopProb + (PctCumSpentArray1(Rows) + PctCumSpentArray2(Rows))
                        If Rows = numLooks Then
                            ' Here FinalStopProb is the BE and BH rates at numLooks added
                            ' together. The tail term on the next lines uses the combined
                            ' CumStopProb from every row.
                            FinalStopProb = PctCumSpentArray1(Rows) + PctCumSpentArray2(Rows)
                            ExpectedN1 = ExpectedN1 + looks(currentLook).N1(numLooks) * (1 - CumStopProb)
                            ExpectedN2 = ExpectedN2 + looks(currentLook).N2(numLooks) * (1 - CumStopProb)
                        End If
                    End With
                ' Design 4 pairs BE with the futility bound BFE. BE appears in ROW(4) and ROW(5),
                ' BFE in ROW(6) and ROW(7), and the BFE rate is kept in PctCumSpentArray3, so
                ' PctCumSpentArray2 stays 0 here.
                Case 4
                    With looks(currentLook)
                        ' With AlternativeHypo 2, BE counts z above BE.HiBndZ and BFE counts z
                        ' below BFE.LoBndZ. The Else branch reverses both.
                        If looks(0).AlternativeHypo = 2 Then
                            ROW(4) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(.BE.HiBndZ(Rows), boundLimit), .df(Rows), boundLimit, boundMode), boundFormat)
                            ROW(6) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(.BFE.LoBndZ(Rows), boundLimit), .df(Rows), boundLimit, boundMode), boundFormat)
                            If Rows > currentLook Then
                                PctCumProb = 0
                                PctCumProb3 = 0
                                ' In countMode 1 the ElseIf counts a run for at most one of BE and
                                ' BFE at a given look. The counts do not depend on BFE.Binding in
                                ' this mode.
                                If countMode = 1 Then
                                    For k = 1 To numSims
                                        If GSMeanArray1(r, Rows - currentLook, k) > ResolveBoundedValue(.BE.HiBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                            PctCumProb = PctCumProb + 1
                                        ElseIf GSMeanArray1(r, Rows - currentLook, k) < ResolveBoundedValue(.BFE.LoBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                            PctCumProb3 = PctCumProb3 + 1
                                        End If
                                    Next
                                Else
                                    For k = 1 To numSims
                                        ' BE is tested before BFE for each run. A run flagged by
                                        ' BE at this look is therefore skipped by the Binding 0
                                        ' futility test just below.
                                        If Sample1Array(k) = 0 Then
                                            If GSMeanArray1(r, Rows - currentLook, k) > ResolveBoundedValue(.BE.HiBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                                PctCumProb = PctCumProb + 1 : Sample1Array(k) = 1
                                            End If
                                        End If
                                        ' BFE.Binding decides whether a futility crossing ends the
                                        ' run. With 0, BFE shares Sample1Array with BE: only runs
                                        ' still going are tested, and a crossing flags the run, so
                                        ' it drops out of later BE and BFE counts.
                                        If looks(0).BFE.Binding = 0 Then
                                            If Sample1Array(k) = 0 Then
                                                If GSMeanArray1(r, Rows - currentLook, k) < ResolveBoundedValue(.BFE.LoBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                                    PctCumProb3 = PctCumProb3 + 1 : Sample1Array(k) = 1
                                                End If
                                            End If
                                        Else
                                            ' With any other Binding value the futility test
                                            ' ignores the flags and leaves them unchanged. Every
                                            ' run below the bound at this look is counted,
                                            ' including runs stopped at an earlier look, and the
                                            ' run stays open for BE later. Example: a run below
                                            ' BFE at looks 3 and 4 adds to PctCumProb3 at both.
                                            If GSMeanArray1(r, Rows - currentLook, k) < ResolveBoundedValue(.BFE.LoBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                                PctCumProb3 = PctCumProb3 + 1
                                            End If
                                        End If
                                    Next
                                End If
                                PctCumSpentArray1(Rows) = PctCumProb / numSims
                                PctCumSpentArray3(Rows) = PctCumProb3 / numSims
                            End If
                            ROW(5) = sub_Power_Load_SDsProbs(Rows, currentLook, PctCumSpentArray1(Rows), probFormat)
                            ROW(7) = sub_Power_Load_SDsProbs(Rows, currentLook, PctCumSpentArray3(Rows), probFormat)
                        Else
                            ' With any other AlternativeHypo, BE uses LoBndZ and counts z below
                            ' it, and BFE uses HiBndZ and counts z above it.
                            ROW(4) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(.BE.LoBndZ(Rows), boundLimit), .df(Rows), boundLimit, boundMode), boundFormat)
                            ROW(6) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(.BFE.HiBndZ(Rows), boundLimit), .df(Rows), boundLimit, boundMode), boundFormat)
                            If Rows > currentLook Then
                                PctCumProb = 0
                                PctCumProb3 = 0
                                If countMode = 1 Then
                                    For k = 1 To numSims
                                        If GSMeanArray1(r, Rows - currentLook, k) < ResolveBoundedValue(.BE.LoBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                            PctCumProb = PctCumProb + 1
                                        ElseIf GSMeanArray1(r, Rows - currentLook, k) > ResolveBoundedValue(.BFE.HiBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                            PctCumProb3 = PctCumProb3 + 1
                                        End If
                                    Next
                                Else
                                    For k = 1 To numSims
                                        If Sample1Array(k) = 0 Then
                                            If GSMeanArray1(r, Rows - currentLook, k) < ResolveBoundedValue(.BE.LoBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                                PctCumProb = PctCumProb + 1 : Sample1Array(k) = 1
                                            End If
                                        End If
                                        ' The Binding rule here matches the upper-direction
                                        ' branch, except that the futility crossing is now a z
                                        ' above BFE.HiBndZ.
                                        If looks(0).BFE.Binding = 0 Then
                                            If Sample1Array(k) = 0 Then
                                                If GSMeanArray1(r, Rows - currentLook, k) > ResolveBoundedValue(.BFE.HiBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                                    PctCumProb3 = PctCumProb3 + 1 : Sample1Array(k) = 1
                                                End If
                                            End If
                                        Else
                                            If GSMeanArray1(r, Rows - currentLook, k) > ResolveBoundedValue(.BFE.HiBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                                PctCumProb3 = PctCumProb3 + 1
                                            End If
                                        End If
                                    Next
                                End If
                                PctCumSpentArray1(Rows) = PctCumProb / numSims
                                PctCumSpentArray3(Rows) = PctCumProb3 / numSims
                            End If
                            ROW(5) = sub_Power_Load_SDsProbs(Rows, currentLook, PctCumSpentArray1(Rows), probFormat)
                            ROW(7) = sub_Power_Load_SDsProbs(Rows, currentLook, PctCumSpentArray3(Rows), probFormat)
                        End If
                        ' With BFE Binding 0, futility stops add their sample size here and no
                        ' never-stopped term is added at the last look. Otherwise only BE stops
                        ' count at each look, and runs still going at numLooks are charged the look-numLooks
                        ' size. In both cases CumStopProb and FinalStopProb hold BE only.
                        If looks(0).BFE.Binding = 0 Then
                            ExpectedN1 = ExpectedN1 + .N1(Rows) * (PctCumSpentArray1(Rows) + PctCumSpentArray3(Rows))
                            ExpectedN2 = ExpectedN2 + .N2(Rows) * (PctCumSpentArray1(Rows) + PctCumSpentArray3(Rows))
                        Else
                            ExpectedN1 = ExpectedN1 + .N1(Rows) * PctCumSpentArray1(Rows)
                            ExpectedN2 = ExpectedN2 + .N2(Rows) * PctCumSpentArray1(Rows)
                        End If
                        CumStopProb = CumStopProb + PctCumSpentArray1(Rows)
                        If Rows = numLooks Then
                            FinalStopProb = PctCumSpentArray1(Rows)
                            If looks(0).BFE.Binding <> 0 Then
                                ExpectedN1 = ExpectedN1 + looks(currentLook).N1(numLooks) * (1 - CumStopProb)
                                ExpectedN2 = ExpectedN2 + looks(currentLook).N2(numLooks) * (1 - CumStopProb)
                            End If
                        End If
                    End With
                ' Designs 5 and 6 use four bounds: BE and BH stop the run, and BFE and BFH are
                ' futility bounds. Design 5 forces AlternativeHypo to 2 in looks(0) in the same
                ' way design 2 does, with the same lasting effect after the call.
                Case 5, 6
                    With looks(currentLook)
                        If looks(0).GSDesign = 5 Then
                            looks(0).AlternativeHypo = 2
                        End If
                        If looks(0).AlternativeHypo = 2 Then
                            ' Columns come in bound-and-rate pairs: 4/5 BE, 6/7 BFE, 8/9 BH and
                            ' 10/11 BFH. With AlternativeHypo 2, BE and BFH are upper bounds and
                            ' BFE and BH are lower ones, so the joint futility test below needs a
                            ' z that is both below BFE.LoBndZ and above BFH.HiBndZ.
                            ROW(4) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(.BE.HiBndZ(Rows), boundLimit), .df(Rows), boundLimit, boundMode), boundFormat) 'BE
                            ROW(6) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(.BFE.LoBndZ(Rows), boundLimit), .df(Rows), boundLimit, boundMode), boundFormat) 'BFE
                            ROW(8) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(.BH.LoBndZ(Rows), boundLimit), .df(Rows), boundLimit, boundMode), boundFormat) 'BH
                            ROW(10) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(.BFH.HiBndZ(Rows), boundLimit), .df(Rows), boundLimit, boundMode), boundFormat) 'BFH
                            If Rows > currentLook Then
                                PctCumProb = 0
                                PctCumProb3 = 0
                                PctCumProb2 = 0
                                PctCumProb4 = 0
                                If countMode = 1 Then
                                    For k = 1 To numSims
                                        If GSMeanArray1(r, Rows - currentLook, k) > ResolveBoundedValue(.BE.HiBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                            PctCumProb = PctCumProb + 1
                                        ElseIf GSMeanArray1(r, Rows - currentLook, k) < ResolveBoundedValue(.BFE.LoBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                            PctCumProb3 = PctCumProb3 + 1
                                        End If
                                        ' In countMode 1 the BE/BFE pair and the BH/BFH pair are
                                        ' tested separately. One run can therefore add to one
                                        ' counter of each pair at the same look. Within a pair,
                                        ' the ElseIf means a BE (or BH) crossing is never also
                                        ' counted as futility.
                                        If GSMeanArray1(r, Rows - currentLook, k) < ResolveBoundedValue(.BH.LoBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                            PctCumProb2 = PctCumProb2 + 1
                                        ElseIf GSMeanArray1(r, Rows - currentLook, k) > ResolveBoundedValue(.BFH.HiBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                            PctCumProb4 = PctCumProb4 + 1
                                        End If
                                    Next
                                Else
                                    ' In countMode 0 all four bounds share Sample1Array. The
                                    ' claiming order is BE, then BH, then whichever futility test
                                    ' flags. A run above BE at this look is flagged before the BH
                                    ' test reads its flag, so it is counted for BE only.
                                    For k = 1 To numSims
                                        If Sample1Array(k) = 0 Then
                                            If GSMeanArray1(r, Rows - currentLook, k) > ResolveBoundedValue(.BE.HiBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                                PctCumProb = PctCumProb + 1 : Sample1Array(k) = 1
                                            End If
                                        End If
                                        If Sample1Array(k) = 0 Then
                                            If GSMeanArray1(r, Rows - currentLook, k) < ResolveBoundedValue(.BH.LoBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                                PctCumProb2 = PctCumProb2 + 1 : Sample1Array(k) = 1
                                            End If
                                        End If
                                        ' The futility tests run only for runs not flagged at an
                                        ' earlier look or by BE or BH at this look. The flag is
                                        ' read once here, so a flag set inside this block does not
                                        ' block the other test in the same block.
                                        If Sample1Array(k) = 0 Then
                                            ' With both Bindings 0, a run counts only when it lies
                                            ' inside both futility bounds at once. It then adds to
                                            ' PctCumProb3 and PctCumProb4 together and is flagged,
                                            ' so in this mode the two counts stay equal.
                                            If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                                If GSMeanArray1(r, Rows - currentLook, k) < ResolveBoundedValue(.BFE.LoBndZ(Rows), .df(Rows), boundLimit, boundMode) And GSMeanArray1(r, Rows - currentLook, k) > ResolveBoundedValue(.BFH.HiBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                                    PctCumProb3 = PctCumProb3 + 1 : PctCumProb4 = PctCumProb4 + 1 : Sample1Array(k) = 1
                                                End If
                                            ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                                ' With BFE 0 and BFH 1, the joint test adds to
                                                ' PctCumProb3 and flags the run. The BFH-only test
                                                ' that follows is not blocked by that flag, so
                                                ' PctCumProb4 counts every tested run above
                                                ' BFH.HiBndZ, including the run just flagged.
                                                If GSMeanArray1(r, Rows - currentLook, k) < ResolveBoundedValue(.BFE.LoBndZ(Rows), .df(Rows), boundLimit, boundMode) And GSMeanArray1(r, Rows - currentLook, k) > ResolveBoundedValue(.BFH.HiBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                                    PctCumProb3 = PctCumProb3 + 1 : Sample1Array(k) = 1
                                                End If
                                                If GSMeanArray1(r, Rows - currentLook, k) > ResolveBoundedValue(.BFH.HiBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                                    PctCumProb4 = PctCumProb4 + 1
                                                End If
                                            ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                                ' With BFE 1 and BFH 0 the roles swap. PctCumProb3
                                                ' counts every tested run below BFE.LoBndZ without
                                                ' flagging it, and the joint test adds to
                                                ' PctCumProb4 and flags the run.
                                                If GSMeanArray1(r, Rows - currentLook, k) < ResolveBoundedValue(.BFE.LoBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                                    PctCumProb3 = PctCumProb3 + 1
                                                End If
                                                If GSMeanArray1(r, Rows - currentLook, k) < ResolveBoundedValue(.BFE.LoBndZ(Rows), .df(Rows), boundLimit, boundMode) And GSMeanArray1(r, Rows - currentLook, k) > ResolveBoundedValue(.BFH.HiBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                                    PctCumProb4 = PctCumProb4 + 1 : Sample1Array(k) = 1
                                                End If
                                            Else
                                                ' Any other Binding pair, including both 1 or values
                                                ' other than 0 and 1, counts each futility bound on
                                                ' its own and flags nothing. These runs stay open
                                                ' for BE and BH at later looks and can be counted
                                                ' for futility again.
                                                If GSMeanArray1(r, Rows - currentLook, k) < ResolveBoundedValue(.BFE.LoBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                                    PctCumProb3 = PctCumProb3 + 1
                                                End If
                                                If GSMeanArray1(r, Rows - currentLook, k) > ResolveBoundedValue(.BFH.HiBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                                    PctCumProb4 = PctCumProb4 + 1
                                                End If
                                            End If
                                        End If
                                    Next
                                End If
                                ' The array numbering differs from the column order. Arrays 1 to 4
                                ' are BE, BH, BFE and BFH, while the columns run BE, BFE, BH and
                                ' BFH, so keep the ROW lines below paired with these arrays.
                                PctCumSpentArray1(Rows) = PctCumProb / numSims
                                PctCumSpentArray3(Rows) = PctCumProb3 / numSims
                                PctCumSpentArray2(Rows) = PctCumProb2 / numSims
                                PctCumSpentArray4(Rows) = PctCumProb4 / numSims
                            End If
                            ROW(5) = sub_Power_Load_SDsProbs(Rows, currentLook, PctCumSpentArray1(Rows), probFormat)
                            ROW(7) = sub_Power_Load_SDsProbs(Rows, currentLook, PctCumSpentArray3(Rows), probFormat)
                            ROW(9) = sub_Power_Load_SDsProbs(Rows, currentLook, PctCumSpentArray2(Rows), probFormat)
                            ROW(11) = sub_Power_Load_SDsProbs(Rows, currentLook, PctCumSpentArray4(Rows), probFormat)
                        Else
                            ' With any other AlternativeHypo every direction flips. BE and BFH use
                            ' LoBndZ and BFE and BH use HiBndZ, so the joint futility test needs a
                            ' z above BFE.HiBndZ and below BFH.LoBndZ.
                            ROW(4) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(.BE.LoBndZ(Rows), boundLimit), .df(Rows), boundLimit, boundMode), boundFormat)
                            ROW(6) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(.BFE.HiBndZ(Rows), boundLimit), .df(Rows), boundLimit, boundMode), boundFormat)
                            ROW(8) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(.BH.HiBndZ(Rows), boundLimit), .df(Rows), boundLimit, boundMode), boundFormat)
                            ROW(10) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(.BFH.LoBndZ(Rows), boundLimit), .df(Rows), boundLimit, boundMode), boundFormat)
                            If Rows > currentLook Then
                                PctCumProb = 0
                                PctCumProb3 = 0
                                PctCumProb2 = 0
                                PctCumProb4 = 0
                                If countMode = 1 Then
                                    For k = 1 To numSims
                                        If GSMeanArray1(r, Rows - currentLook, k) < ResolveBoundedValue(.BE.LoBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                            PctCumProb = PctCumProb + 1
                                        ElseIf GSMeanArray1(r, Rows - currentLook, k) > ResolveBoundedValue(.BFE.HiBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                            PctCumProb3 = PctCumProb3 + 1
                                        End If
                                        If GSMeanArray1(r, Rows - currentLook, k) > ResolveBoundedValue(.BH.HiBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                            PctCumProb2 = PctCumProb2 + 1
                                        ElseIf GSMeanArray1(r, Rows - currentLook, k) < ResolveBoundedValue(.BFH.LoBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                            PctCumProb4 = PctCumProb4 + 1
                                        End If
                                    Next
                                Else
                                    ' This follows the same claiming order, BE then BH then
                                    ' futility, and the same four Binding cases as the
                                    ' upper-direction branch, with each comparison reversed.
                                    For k = 1 To numSims
                                        If Sample1Array(k) = 0 Then
                                            If GSMeanArray1(r, Rows - currentLook, k) < ResolveBoundedValue(.BE.LoBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                                PctCumProb = PctCumProb + 1 : Sample1Array(k) = 1
                                            End If
                                        End If
                                        If Sample1Array(k) = 0 Then
                                            If GSMeanArray1(r, Rows - currentLook, k) > ResolveBoundedValue(.BH.HiBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                                PctCumProb2 = PctCumProb2 + 1 : Sample1Array(k) = 1
                                            End If
                                        End If
                                        If Sample1Array(k) = 0 Then
                                            If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                                If GSMeanArray1(r, Rows - currentLook, k) > ResolveBoundedValue(.BFE.HiBndZ(Rows), .df(Rows), boundLimit, boundMode) And GSMeanArray1(r, Rows - currentLook, k) < ResolveBoundedValue(.BFH.LoBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                                    PctCumProb3 = PctCumProb3 + 1 : PctCumProb4 = PctCumProb4 + 1 : Sample1Array(k) = 1
                                                End If
                                            ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                                If GSMeanArray1(r, Rows - currentLook, k) > ResolveBoundedValue(.BFE.HiBndZ(Rows), .df(Rows), boundLimit, boundMode) And GSMeanArray1(r, Rows - currentLook, k) < ResolveBoundedValue(.BFH.LoBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                                    PctCumProb3 = PctCumProb3 + 1 : Sample1Array(k) = 1
                                                End If
                                                If GSMeanArray1(r, Rows - currentLook, k) < ResolveBoundedValue(.BFH.LoBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                                    PctCumProb4 = PctCumProb4 + 1
                                                End If
                                            ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                                If GSMeanArray1(r, Rows - currentLook, k) > ResolveBoundedValue(.BFE.HiBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                                    PctCumProb3 = PctCumProb3 + 1
                                                End If
                                                If GSMeanArray1(r, Rows - currentLook, k) > ResolveBoundedValue(.BFE.HiBndZ(Rows), .df(Rows), boundLimit, boundMode) And GSMeanArray1(r, Rows - currentLook, k) < ResolveBoundedValue(.BFH.LoBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                                    PctCumProb4 = PctCumProb4 + 1 : Sample1Array(k) = 1
                                                End If
                                            Else
                                                If GSMeanArray1(r, Rows - currentLook, k) > ResolveBoundedValue(.BFE.HiBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                                    PctCumProb3 = PctCumProb3 + 1
                                                End If
                                                If GSMeanArray1(r, Rows - currentLook, k) < ResolveBoundedValue(.BFH.LoBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                                    PctCumProb4 = PctCumProb4 + 1
                                                End If
                                            End If
                                        End If
                                    Next
                                End If
                                PctCumSpentArray1(Rows) = PctCumProb / numSims
                                PctCumSpentArray3(Rows) = PctCumProb3 / numSims
                                PctCumSpentArray2(Rows) = PctCumProb2 / numSims
                                PctCumSpentArray4(Rows) = PctCumProb4 / numSims
                            End If
                            ROW(5) = sub_Power_Load_SDsProbs(Rows, currentLook, PctCumSpentArray1(Rows), probFormat)
                            ROW(7) = sub_Power_Load_SDsProbs(Rows, currentLook, PctCumSpentArray3(Rows), probFormat)
                            ROW(9) = sub_Power_Load_SDsProbs(Rows, currentLook, PctCumSpentArray2(Rows), probFormat)
                            ROW(11) = sub_Power_Load_SDsProbs(Rows, currentLook, PctCumSpentArray4(Rows), probFormat)
                        End If
                        ' The ExpectedN branches test the same Binding pairs, in the same order,
                        ' as the counting. With both 0, BE, BH and PctCumProb3 are charged.
                        ' PctCumProb4 is left out because in countMode 0 it matches PctCumProb3
                        ' run for run, so a joint futility stop is charged once.
                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                            ExpectedN1 = ExpectedN1 + .N1(Rows) * PctCumSpentArray1(Rows)
                            ExpectedN2 = ExpectedN2 + .N2(Rows) * PctCumSpentArray1(Rows)
                            ExpectedN1 = ExpectedN1 + .N1(Rows) * PctCumSpentArray3(Rows)
                            ExpectedN2 = ExpectedN2 + .N2(Rows) * PctCumSpentArray3(Rows)
                            ExpectedN1 = ExpectedN1 + .N1(Rows) * PctCumSpentArray2(Rows)
                            ExpectedN2 = ExpectedN2 + .N2(Rows) * PctCumSpentArray2(Rows)
                        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                            ExpectedN1 = ExpectedN1 + .N1(Rows) * PctCumSpentArray1(Rows)
                            ExpectedN2 = ExpectedN2 + .N2(Rows) * PctCumSpentArray1(Rows)
                            ExpectedN1 = ExpectedN1 + .N1(Rows) * PctCumSpentArray3(Rows)
                            ExpectedN2 = ExpectedN2 + .N2(Rows) * PctCumSpentArray3(Rows)
                            ExpectedN1 = ExpectedN1 + .N1(Rows) * PctCumSpentArray2(Rows)
                            ExpectedN2 = ExpectedN2 + .N2(Rows) * PctCumSpentArray2(Rows)
                        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                            ExpectedN1 = ExpectedN1 + .N1(Rows) * PctCumSpentArray1(Rows)
                            ExpectedN2 = ExpectedN2 + .N2(Rows) * PctCumSpentArray1(Rows)
                            ExpectedN1 = ExpectedN1 + .N1(Rows) * PctCumSpentArray4(Rows)
                            ExpectedN2 = ExpectedN2 + .N2(Rows) * PctCumSpentArray4(Rows)
                            ExpectedN1 = ExpectedN1 + .N1(Rows) * PctCumSpentArray2(Rows)
                            ExpectedN2 = ExpectedN2 + .N2(Rows) * PctCumSpentArray2(Rows)
                        Else
                            ExpectedN1 = ExpectedN1 + .N1(Rows) * PctCumSpentArray1(Rows)
                            ExpectedN2 = ExpectedN2 + .N2(Rows) * PctCumSpentArray1(Rows)
                            ExpectedN1 = ExpectedN1 + .N1(Rows) * PctCumSpentArray2(Rows)
                            ExpectedN2 = ExpectedN2 + .N2(Rows) * PctCumSpentArray2(Rows)
                        End If
                        ' CumStopProb and FinalStopProb count BE and BH only, whatever the Binding
                        ' pair; futility rates never enter them. As a result, the tail term is
                        ' based on BE and BH stops alone.
                        CumStopProb = CumStopProb + (PctCumSpentArray1(Rows) + PctCumSpentArray2(Rows))
                        If Rows = numLooks Then
                            FinalStopProb = PctCumSpentArray1(Rows) + PctCumSpentArray2(Rows)
                            ' The three empty branches add nothing at the last look. Only the
                            ' final Else, which covers every other Binding pair, charges
                            ' never-stopped runs the look-numLooks size. Keep this test order in step
                            ' with the one above, or the two will classify Binding pairs
                            ' differently.
                            If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                            ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                            ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                            Else
                                ExpectedN1 = ExpectedN1 + looks(currentLook).N1(numLooks) * (1 - CumStopProb)
                                ExpectedN2 = ExpectedN2 + looks(currentLook).N2(numLooks) * (1 - CumStopProb)
                            End If
                        End If
                    End With
                ' Design 7 runs the same steps as design 4, line for line. It uses BE with BFE,
                ' the same Binding rule and the same ExpectedN terms, so a change to either case
                ' should be made to both.
                Case 7
                    With looks(currentLook)
                        If looks(0).AlternativeHypo = 2 Then
                            ROW(4) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(.BE.HiBndZ(Rows), boundLimit), .df(Rows), boundLimit, boundMode), boundFormat) 'BE
                            ROW(6) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(.BFE.LoBndZ(Rows), boundLimit), .df(Rows), boundLimit, boundMode), boundFormat) 'BFE
                            If Rows > currentLook Then
                                PctCumProb = 0
                                PctCumProb3 = 0
                                If countMode = 1 Then
                                    For k = 1 To numSims
                                        If GSMeanArray1(r, Rows - currentLook, k) > ResolveBoundedValue(.BE.HiBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                            PctCumProb = PctCumProb + 1
                                        ElseIf GSMeanArray1(r, Rows - currentLook, k) < ResolveBoundedValue(.BFE.LoBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                            PctCumProb3 = PctCumProb3 + 1
                                        End If
                                    Next
                                Else
                                    For k = 1 To numSims
                                        If Sample1Array(k) = 0 Then
                                            If GSMeanArray1(r, Rows - currentLook, k) > ResolveBoundedValue(.BE.HiBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                                PctCumProb = PctCumProb + 1 : Sample1Array(k) = 1
                                            End If
                                        End If
                                        If looks(0).BFE.Binding = 0 Then
                                            If Sample1Array(k) = 0 Then
                                                If GSMeanArray1(r, Rows - currentLook, k) < ResolveBoundedValue(.BFE.LoBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                                    PctCumProb3 = PctCumProb3 + 1 : Sample1Array(k) = 1
                                                End If
                                            End If
                                        Else
                                            If GSMeanArray1(r, Rows - currentLook, k) < ResolveBoundedValue(.BFE.LoBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                                PctCumProb3 = PctCumProb3 + 1
                                            End If
                                        End If
                                    Next
                                End If
                                PctCumSpentArray1(Rows) = PctCumProb / numSims
                                PctCumSpentArray3(Rows) = PctCumProb3 / numSims
                            End If
                            ROW(5) = sub_Power_Load_SDsProbs(Rows, currentLook, PctCumSpentArray1(Rows), probFormat)
                            ROW(7) = sub_Power_Load_SDsProbs(Rows, currentLook, PctCumSpentArray3(Rows), probFormat)
                        Else
                            ROW(4) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(.BE.LoBndZ(Rows), boundLimit), .df(Rows), boundLimit, boundMode), boundFormat)
                            ROW(6) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(.BFE.HiBndZ(Rows), boundLimit), .df(Rows), boundLimit, boundMode), boundFormat)
                            If Rows > currentLook Then
                                PctCumProb = 0
                                PctCumProb3 = 0
                                If countMode = 1 Then
                                    For k = 1 To numSims
                                        If GSMeanArray1(r, Rows - currentLook, k) < ResolveBoundedValue(.BE.LoBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                            PctCumProb = PctCumProb + 1
                                        ElseIf GSMeanArray1(r, Rows - currentLook, k) > ResolveBoundedValue(.BFE.HiBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                            PctCumProb3 = PctCumProb3 + 1
                                        End If
                                    Next
                                Else
                                    For k = 1 To numSims
                                        If Sample1Array(k) = 0 Then
                                            If GSMeanArray1(r, Rows - currentLook, k) < ResolveBoundedValue(.BE.LoBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                                PctCumProb = PctCumProb + 1 : Sample1Array(k) = 1
                                            End If
                                        End If
                                        If looks(0).BFE.Binding = 0 Then
                                            If Sample1Array(k) = 0 Then
                                                If GSMeanArray1(r, Rows - currentLook, k) > ResolveBoundedValue(.BFE.HiBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                                    PctCumProb3 = PctCumProb3 + 1 : Sample1Array(k) = 1
                                                End If
                                            End If
                                        Else
                                            If GSMeanArray1(r, Rows - currentLook, k) > ResolveBoundedValue(.BFE.HiBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                                PctCumProb3 = PctCumProb3 + 1
                                            End If
                                        End If
                                    Next
                                End If
                                PctCumSpentArray1(Rows) = PctCumProb / numSims
                                PctCumSpentArray3(Rows) = PctCumProb3 / numSims
                            End If
                            ROW(5) = sub_Power_Load_SDsProbs(Rows, currentLook, PctCumSpentArray1(Rows), probFormat)
                            ROW(7) = sub_Power_Load_SDsProbs(Rows, currentLook, PctCumSpentArray3(Rows), probFormat)
                        End If
                        If looks(0).BFE.Binding = 0 Then
                            ExpectedN1 = ExpectedN1 + .N1(Rows) * (PctCumSpentArray1(Rows) + PctCumSpentArray3(Rows))
                            ExpectedN2 = ExpectedN2 + .N2(Rows) * (PctCumSpentArray1(Rows) + PctCumSpentArray3(Rows))
                        Else
                            ExpectedN1 = ExpectedN1 + .N1(Rows) * PctCumSpentArray1(Rows)
                            ExpectedN2 = ExpectedN2 + .N2(Rows) * PctCumSpentArray1(Rows)
                        End If
                        CumStopProb = CumStopProb + PctCumSpentArray1(Rows)
                        If Rows = numLooks Then
                            FinalStopProb = PctCumSpentArray1(Rows)
                            If looks(0).BFE.Binding <> 0 Then
                                ExpectedN1 = ExpectedN1 + looks(currentLook).N1(numLooks) * (1 - CumStopProb)
                                ExpectedN2 = ExpectedN2 + looks(currentLook).N2(numLooks) * (1 - CumStopProb)
                            End If
                        End If
                    End With
                ' Designs 8 and 9 repeat the steps of designs 5 and 6 line for line. Design 8
                ' forces AlternativeHypo to 2 in the same way design 5 does, so a change to either
                ' pair of cases should be made to both.
                Case 8, 9
                    With looks(currentLook)
                        If looks(0).GSDesign = 8 Then
                            looks(0).AlternativeHypo = 2
                        End If
                        If looks(0).AlternativeHypo = 2 Then
                            ROW(4) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(.BE.HiBndZ(Rows), boundLimit), .df(Rows), boundLimit, boundMode), boundFormat) 'BE
                            ROW(6) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(.BFE.LoBndZ(Rows), boundLimit), .df(Rows), boundLimit, boundMode), boundFormat) 'BFE
                            ROW(8) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(.BH.LoBndZ(Rows), boundLimit), .df(Rows), boundLimit, boundMode), boundFormat) 'BH
                            ROW(10) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(.BFH.HiBndZ(Rows), boundLimit), .df(Rows), boundLimit, boundMode), boundFormat) 'BFH
                            If Rows > currentLook Then
                                PctCumProb = 0
                                PctCumProb3 = 0
                                PctCumProb2 = 0
                                PctCumProb4 = 0
                                If countMode = 1 Then
                                    For k = 1 To numSims
                                        If GSMeanArray1(r, Rows - currentLook, k) > ResolveBoundedValue(.BE.HiBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                            PctCumProb = PctCumProb + 1
                                        ElseIf GSMeanArray1(r, Rows - currentLook, k) < ResolveBoundedValue(.BFE.LoBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                            PctCumProb3 = PctCumProb3 + 1
                                        End If
                                        If GSMeanArray1(r, Rows - currentLook, k) < ResolveBoundedValue(.BH.LoBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                            PctCumProb2 = PctCumProb2 + 1
                                        ElseIf GSMeanArray1(r, Rows - currentLook, k) > ResolveBoundedValue(.BFH.HiBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                            PctCumProb4 = PctCumProb4 + 1
                                        End If
                                    Next
                                Else
                                    For k = 1 To numSims
                                        If Sample1Array(k) = 0 Then
                                            If GSMeanArray1(r, Rows - currentLook, k) > ResolveBoundedValue(.BE.HiBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                                PctCumProb = PctCumProb + 1 : Sample1Array(k) = 1
                                            End If
                                        End If
                                        If Sample1Array(k) = 0 Then
                                            If GSMeanArray1(r, Rows - currentLook, k) < ResolveBoundedValue(.BH.LoBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                                PctCumProb2 = PctCumProb2 + 1 : Sample1Array(k) = 1
                                            End If
                                        End If
                                        If Sample1Array(k) = 0 Then
                                            If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                                If GSMeanArray1(r, Rows - currentLook, k) < ResolveBoundedValue(.BFE.LoBndZ(Rows), .df(Rows), boundLimit, boundMode) And GSMeanArray1(r, Rows - currentLook, k) > ResolveBoundedValue(.BFH.HiBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                                    PctCumProb3 = PctCumProb3 + 1 : PctCumProb4 = PctCumProb4 + 1 : Sample1Array(k) = 1
                                                End If
                                            ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                                If GSMeanArray1(r, Rows - currentLook, k) < ResolveBoundedValue(.BFE.LoBndZ(Rows), .df(Rows), boundLimit, boundMode) And GSMeanArray1(r, Rows - currentLook, k) > ResolveBoundedValue(.BFH.HiBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                                    PctCumProb3 = PctCumProb3 + 1 : Sample1Array(k) = 1
                                                End If
                                                If GSMeanArray1(r, Rows - currentLook, k) > ResolveBoundedValue(.BFH.HiBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                                    PctCumProb4 = PctCumProb4 + 1
                                                End If
                                            ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                                If GSMeanArray1(r, Rows - currentLook, k) < ResolveBoundedValue(.BFE.LoBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                                    PctCumProb3 = PctCumProb3 + 1
                                                End If
                                                If GSMeanArray1(r, Rows - currentLook, k) < ResolveBoundedValue(.BFE.LoBndZ(Rows), .df(Rows), boundLimit, boundMode) And GSMeanArray1(r, Rows - currentLook, k) > ResolveBoundedValue(.BFH.HiBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                                    PctCumProb4 = PctCumProb4 + 1 : Sample1Array(k) = 1
                                                End If
                                            Else
                                                If GSMeanArray1(r, Rows - currentLook, k) < ResolveBoundedValue(.BFE.LoBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                                    PctCumProb3 = PctCumProb3 + 1
                                                End If
                                                If GSMeanArray1(r, Rows - currentLook, k) > ResolveBoundedValue(.BFH.HiBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                                    PctCumProb4 = PctCumProb4 + 1
                                                End If
                                            End If
                                        End If
                                    Next
                                End If
                                PctCumSpentArray1(Rows) = PctCumProb / numSims
                                PctCumSpentArray3(Rows) = PctCumProb3 / numSims
                                PctCumSpentArray2(Rows) = PctCumProb2 / numSims
                                PctCumSpentArray4(Rows) = PctCumProb4 / numSims
                            End If
                            ROW(5) = sub_Power_Load_SDsProbs(Rows, currentLook, PctCumSpentArray1(Rows), probFormat)
                            ROW(7) = sub_Power_Load_SDsProbs(Rows, currentLook, PctCumSpentArray3(Rows), probFormat)
                            ROW(9) = sub_Power_Load_SDsProbs(Rows, currentLook, PctCumSpentArray2(Rows), probFormat)
                            ROW(11) = sub_Power_Load_SDsProbs(Rows, currentLook, PctCumSpentArray4(Rows), probFormat)
                        Else
                            ROW(4) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(.BE.LoBndZ(Rows), boundLimit), .df(Rows), boundLimit, boundMode), boundFormat)
                            ROW(6) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(.BFE.HiBndZ(Rows), boundLimit), .df(Rows), boundLimit, boundMode), boundFormat)
                            ROW(8) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(.BH.HiBndZ(Rows), boundLimit), .df(Rows), boundLimit, boundMode), boundFormat)
                            ROW(10) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(.BFH.LoBndZ(Rows), boundLimit), .df(Rows), boundLimit, boundMode), boundFormat)
                            If Rows > currentLook Then
                                PctCumProb = 0
                                PctCumProb3 = 0
                                PctCumProb2 = 0
                                PctCumProb4 = 0
                                If countMode = 1 Then
                                    For k = 1 To numSims
                                        If GSMeanArray1(r, Rows - currentLook, k) < ResolveBoundedValue(.BE.LoBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                            PctCumProb = PctCumProb + 1
                                        ElseIf GSMeanArray1(r, Rows - currentLook, k) > ResolveBoundedValue(.BFE.HiBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                            PctCumProb3 = PctCumProb3 + 1
                                        End If
                                        If GSMeanArray1(r, Rows - currentLook, k) > ResolveBoundedValue(.BH.HiBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                            PctCumProb2 = PctCumProb2 + 1
                                        ElseIf GSMeanArray1(r, Rows - currentLook, k) < ResolveBoundedValue(.BFH.LoBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                            PctCumProb4 = PctCumProb4 + 1
                                        End If
                                    Next
                                Else
                                    For k = 1 To numSims
                                        If Sample1Array(k) = 0 Then
                                            If GSMeanArray1(r, Rows - currentLook, k) < ResolveBoundedValue(.BE.LoBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                                PctCumProb = PctCumProb + 1 : Sample1Array(k) = 1
                                            End If
                                        End If
                                        If Sample1Array(k) = 0 Then
                                            If GSMeanArray1(r, Rows - currentLook, k) > ResolveBoundedValue(.BH.HiBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                                PctCumProb2 = PctCumProb2 + 1 : Sample1Array(k) = 1
                                            End If
                                        End If
                                        If Sample1Array(k) = 0 Then
                                            If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                                If GSMeanArray1(r, Rows - currentLook, k) > ResolveBoundedValue(.BFE.HiBndZ(Rows), .df(Rows), boundLimit, boundMode) And GSMeanArray1(r, Rows - currentLook, k) < ResolveBoundedValue(.BFH.LoBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                                    PctCumProb3 = PctCumProb3 + 1 : PctCumProb4 = PctCumProb4 + 1 : Sample1Array(k) = 1
                                                End If
                                            ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                                If GSMeanArray1(r, Rows - currentLook, k) > ResolveBoundedValue(.BFE.HiBndZ(Rows), .df(Rows), boundLimit, boundMode) And GSMeanArray1(r, Rows - currentLook, k) < ResolveBoundedValue(.BFH.LoBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                                    PctCumProb3 = PctCumProb3 + 1 : Sample1Array(k) = 1
                                                End If
                                                If GSMeanArray1(r, Rows - currentLook, k) < ResolveBoundedValue(.BFH.LoBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                                    PctCumProb4 = PctCumProb4 + 1
                                                End If
                                            ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                                If GSMeanArray1(r, Rows - currentLook, k) > ResolveBoundedValue(.BFE.HiBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                                    PctCumProb3 = PctCumProb3 + 1
                                                End If
                                                If GSMeanArray1(r, Rows - currentLook, k) > ResolveBoundedValue(.BFE.HiBndZ(Rows), .df(Rows), boundLimit, boundMode) And GSMeanArray1(r, Rows - currentLook, k) < ResolveBoundedValue(.BFH.LoBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                                    PctCumProb4 = PctCumProb4 + 1 : Sample1Array(k) = 1
                                                End If
                                            Else
                                                If GSMeanArray1(r, Rows - currentLook, k) > ResolveBoundedValue(.BFE.HiBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                                    PctCumProb3 = PctCumProb3 + 1
                                                End If
                                                If GSMeanArray1(r, Rows - currentLook, k) < ResolveBoundedValue(.BFH.LoBndZ(Rows), .df(Rows), boundLimit, boundMode) Then
                                                    PctCumProb4 = PctCumProb4 + 1
                                                End If
                                            End If
                                        End If
                                    Next
                                End If
                                PctCumSpentArray1(Rows) = PctCumProb / numSims
                                PctCumSpentArray3(Rows) = PctCumProb3 / numSims
                                PctCumSpentArray2(Rows) = PctCumProb2 / numSims
                                PctCumSpentArray4(Rows) = PctCumProb4 / numSims
                            End If
                            ROW(5) = sub_Power_Load_SDsProbs(Rows, currentLook, PctCumSpentArray1(Rows), probFormat)
                            ROW(7) = sub_Power_Load_SDsProbs(Rows, currentLook, PctCumSpentArray3(Rows), probFormat)
                            ROW(9) = sub_Power_Load_SDsProbs(Rows, currentLook, PctCumSpentArray2(Rows), probFormat)
                            ROW(11) = sub_Power_Load_SDsProbs(Rows, currentLook, PctCumSpentArray4(Rows), probFormat)
                        End If
                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                            ExpectedN1 = ExpectedN1 + .N1(Rows) * PctCumSpentArray1(Rows)
                            ExpectedN2 = ExpectedN2 + .N2(Rows) * PctCumSpentArray1(Rows)
                            ExpectedN1 = ExpectedN1 + .N1(Rows) * PctCumSpentArray3(Rows)
                            ExpectedN2 = ExpectedN2 + .N2(Rows) * PctCumSpentArray3(Rows)
                            ExpectedN1 = ExpectedN1 + .N1(Rows) * PctCumSpentArray2(Rows)
                            ExpectedN2 = ExpectedN2 + .N2(Rows) * PctCumSpentArray2(Rows)
                        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                            ExpectedN1 = ExpectedN1 + .N1(Rows) * PctCumSpentArray1(Rows)
                            ExpectedN2 = ExpectedN2 + .N2(Rows) * PctCumSpentArray1(Rows)
                            ExpectedN1 = ExpectedN1 + .N1(Rows) * PctCumSpentArray3(Rows)
                            ExpectedN2 = ExpectedN2 + .N2(Rows) * PctCumSpentArray3(Rows)
                            ExpectedN1 = ExpectedN1 + .N1(Rows) * PctCumSpentArray2(Rows)
                            ExpectedN2 = ExpectedN2 + .N2(Rows) * PctCumSpentArray2(Rows)
                        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                            ExpectedN1 = ExpectedN1 + .N1(Rows) * PctCumSpentArray1(Rows)
                            ExpectedN2 = ExpectedN2 + .N2(Rows) * PctCumSpentArray1(Rows)
                            ExpectedN1 = ExpectedN1 + .N1(Rows) * PctCumSpentArray4(Rows)
                            ExpectedN2 = ExpectedN2 + .N2(Rows) * PctCumSpentArray4(Rows)
                            ExpectedN1 = ExpectedN1 + .N1(Rows) * PctCumSpentArray2(Rows)
                            ExpectedN2 = ExpectedN2 + .N2(Rows) * PctCumSpentArray2(Rows)
                        Else
                            ExpectedN1 = ExpectedN1 + .N1(Rows) * PctCumSpentArray1(Rows)
                            ExpectedN2 = ExpectedN2 + .N2(Rows) * PctCumSpentArray1(Rows)
                            ExpectedN1 = ExpectedN1 + .N1(Rows) * PctCumSpentArray2(Rows)
                            ExpectedN2 = ExpectedN2 + .N2(Rows) * PctCumSpentArray2(Rows)
                        End If
                        CumStopProb = CumStopProb + (PctCumSpentArray1(Rows) + PctCumSpentArray2(Rows))
                        If Rows = numLooks Then
                            FinalStopProb = PctCumSpentArray1(Rows) + PctCumSpentArray2(Rows)
                            If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                            ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                            ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                            Else
                                ExpectedN1 = ExpectedN1 + looks(currentLook).N1(numLooks) * (1 - CumStopProb)
                                ExpectedN2 = ExpectedN2 + looks(currentLook).N2(numLooks) * (1 - CumStopProb)
                            End If
                        End If
                    End With
            End Select
            ' Columns no case sets stay Nothing in table: 12..20 always, and 6..11 in case 1.
            For Col = 0 To 20
                ' ROW's entries, strings or Nothing, become row Rows of table. Because table is
                ' ByRef and was ReDim'd without Preserve, the caller's variable now refers to this
                ' new array and its earlier contents are gone.
                table(Rows, Col) = ROW(Col)
            Next
        Next
    End Sub

End Module
