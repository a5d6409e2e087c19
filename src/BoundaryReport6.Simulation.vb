Option Strict Off
Option Explicit On

Partial Module BoundaryReport6
    ''' <summary>
    ''' Simulates RunOut trials. Each one is a single sample of NMax1 normal draws, and a z
    ''' statistic is computed at every look after T1. The routine then fills SpCell rows 1..T2 with
    ''' sample sizes, boundaries and crossing probabilities. CumStopProb is reset here, but
    ''' ExpectedN1 and ExpectedN2 are only added to, so whatever values they arrive with are part of
    ''' the result.
    ''' </summary>
    Private Sub RunSimulation(ByRef SimFlag As Integer, ByRef T1 As Integer, ByRef T2 As Integer, ByRef Look() As DesignModel.LookType, ByRef IterNum As Integer, ByRef CumStopProb As Double, ByRef FinalStopProb As Double, ByRef ExpectedN1 As Double, ByRef ExpectedN2 As Double, ByRef RunOut As Integer, ByRef unipanel As Pass2023.PanelFrm, ByRef GSMean1 As DesignModel.GSMeanType, ByRef SimMode As Integer, ByRef Alpha As Double, ByRef PctRng As Integer, ByRef SN0 As String, ByRef SN3 As String, ByRef SN4 As String, ByRef SN2 As String, ByRef SpCell(,) As Object, ByRef ResVarUnit2() As PanelObjects.RulerType, ByRef PwrEng2 As PanelObjects.HeType)
        Dim Sample1Array(), Sample2Array() As Integer
        Dim StdErr As Double
        Dim Sample3Array(), Sample4Array() As Integer
        Dim PctCumProb, PctCumProb2, PctCumProb3, PctCumProb4, StopFlag As Integer
        Dim Diff, DiffCopy As Double
        Dim i, r, DelNum, k, Subj, LookNum As Integer
        Dim LookSpan As Object
        Dim SimLoop, Obs As Integer
        Dim MeanDiff As Double
        Dim NX1 As Integer
        ' Each run draws the full look-T2 sample once; earlier looks read prefixes of it.
        Dim NMax1 As Integer = MathHelper.RoundCount(Look(T1).N1(T2))
        Dim NLook, NX2 As Integer
        Dim NMax2 As Integer = MathHelper.RoundCount(Look(T1).N2(T2))
        NX1 = CInt(Look(T1).M1.N)
        NX2 = CInt(Look(T1).M2.N)
        Dim PctCumSpentArray1(), PctCumSpentArray2(), PctCumSpentArray3(), PctCumSpentArray4() As Double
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
            X1Array(i) = Look(T1).X1(i)
        Next
        ' The dimensions are delta index, look offset after T1, and simulation number. Loops start
        ' at 1, so index 0 of each dimension is unused. For example, NumDels 1, three future looks
        ' and 10000 runs give 2*4*10001 = 80008 doubles, about 640 KB.
        ReDim GSMeanArray1(Look(0).NumDels, T2 - T1, RunOut)
        ' Only slice 1 of GSMeanArray1 is filled, and this same index picks the alternative mean
        ' used when SimFlag is not 0.
        DelNum = 1
        For SimLoop = 1 To RunOut
            ' A progress note every 1000 runs; a RunOut below 1000 writes none.
            If SimLoop Mod 1000 = 0 Then
                With unipanel
                    RtfFormatting.AppendText(.RichTextBox_Notes, "Simulation Loop1: " & SimLoop.ToString & " is completed out of " & RunOut.ToString & " loops." & vbCrLf)
                End With
            End If
            ' A fresh, zeroed array for each run. Subjects occupy indices 1..NMax1, and index 0 is
            ' unused.
            ReDim Sample1(NMax1)
            ReDim Sample2(NMax2)
            For Subj = 1 To NMax1
                ' With SimFlag 0, draws are centred on Mean2Design, the same reference the z
                ' statistic subtracts below. Otherwise they are centred on Del(DelNum).M1.
                ' Sigma1(0) scales every draw.
                If SimFlag = 0 Then
                    Sample1(Subj) = MixtureSimulator.NextNormal(1) * GSMean1.Sigma1(0) + Look(0).Mean2Design
                Else
                    Sample1(Subj) = MixtureSimulator.NextNormal(1) * GSMean1.Sigma1(0) + Look(0).Del(DelNum).M1
                End If
            Next
            ' Only looks after T1 are simulated, and look Rows is stored at offset Rows - T1. For
            ' example, T1 = 2 and T2 = 5 give LookNum 1..3 for looks 3..5.
            For LookNum = 1 To T2 - T1
                ' Each look uses the first NLook draws of the same Sample1, so the z values at
                ' successive looks of one run share data, as in a real sequential trial. N1 at any
                ' look must not round above N1(T2), or Sample1(Obs) runs past NMax1.
                NLook = MathHelper.RoundCount(Look(T1).N1(T1 + LookNum))
                Mean1 = 0
                For Obs = 1 To NLook
                    Mean1 = Mean1 + Sample1(Obs)
                Next
                ' When NLook is 0 this is 0/0, which gives NaN for a Double. NaN fails every > and
                ' < test below, so such a run never counts as a crossing.
                Mean1 = Mean1 / NLook
                SS = 0
                For Obs = 1 To NLook
                    Diff = MathHelper.SafeDifference(Sample1(Obs), -Mean1)
                    DiffCopy = Diff
                    SS = SS + Diff * DiffCopy
                Next
                SumSq = SS
                ' The divisor is n - 1. For example, NLook 10 and SS 18 give variance 2 and SD
                ' about 1.414.
                Variance = SS / (NLook - 1)
                SD1 = Math.Sqrt(Variance)
                ' The comparison is against the fixed reference Mean2Design, not a second sampled
                ' group.
                MeanDiff = Mean1 - Look(0).Mean2Design
                If NLook >= 1 Then
                    ' For example, SD 2 and NLook 25 give StdErr 0.4, so a mean difference of 0.5
                    ' gives z = 1.25. When NLook is below 1, StdErr keeps the previous look's
                    ' value, or 0 on the first look.
                    StdErr = SD1 / Math.Sqrt(NLook)
                End If
                ZStat = MeanDiff / StdErr
                GSMeanArray1(DelNum, LookNum, SimLoop) = ZStat
            Next
        Next
        Look(T1).BE.LoSpentCum(0) = 0
        LookSpan = MathHelper.MakeRange(T1, T2 - 1)
        StopFlag = 0
        ' Counting reads the z slice r, and the simulation above only fills slice DelNum. Both are
        ' 1, and they must stay equal or every count reads zeros.
        r = 1
        ' Flag arrays for SimMode 0. ReDim fills them with 0, meaning still running, and 1 means
        ' stopped. They are allocated only in this mode, and the SimMode 1 branches never read
        ' them.
        If SimMode = 0 Then
            ReDim Sample1Array(RunOut), Sample2Array(RunOut), Sample3Array(RunOut), Sample4Array(RunOut)
        End If
        ' Indexed by look 1..T2. Counts are only made for Rows > T1, so entries for looks 1..T1
        ' stay 0, and those looks add nothing to ExpectedN or CumStopProb.
        ReDim PctCumSpentArray1(T2), PctCumSpentArray2(T2), PctCumSpentArray3(T2), PctCumSpentArray4(T2)
        ' CumStopProb starts from 0 here, unlike ExpectedN1 and ExpectedN2.
        CumStopProb = 0
        ' Rows 1..T2 are filled and row 0 stays Nothing. The 21 columns, 0..20, match ROW.
        ReDim SpCell(T2, 20)
        For Rows = 1 To T2
            ' A Dim with bounds inside the loop creates a new array on each pass, so no value
            ' carries over from the previous row.
            Dim ROW(20) As Object
            With Look(T1)
                ' The "*" prefix marks the sample sizes of simulated looks, those after T1.
                If Rows > T1 Then
                    Marker = "*"
                Else
                    Marker = ""
                End If
                ROW(0) = Rows.ToString
                ROW(1) = Marker & NumberFormatter.FormatValue(.N1(Rows), SN2)
                ROW(2) = Marker & NumberFormatter.FormatValue(.N2(Rows), SN2)
                If Rows <= T1 Then
                    If .Z <> -1.7E+308 Then
                        ROW(3) = NumberFormatter.FormatValue(Look(Rows).Z, SN4)
                    End If
                Else
                    ROW(3) = ""
                End If
            End With
            ' GSDesign chooses the columns. Case 1 fills BE in 4 and 5 only. Cases 2 and 3 add BH
            ' in 6 and 7. Cases 4 and 7 add BFE in 6 and 7. Cases 5, 6, 8 and 9 put BFE in 6 and
            ' 7, BH in 8 and 9, and BFH in 10 and 11.
            Select Case Look(0).GSDesign
                Case 1
                    With Look(T1)
                        ' AlternativeHypo 2 counts a BE crossing when z is above HiBndZ. Any other
                        ' value mirrors every test, using LoBndZ and "<".
                        If Look(0).AlternativeHypo = 2 Then
                            ROW(4) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(.BE.HiBndZ(Rows), Alpha), .df(Rows), Alpha, PctRng), SN3)
                            If Rows > T1 Then
                                PctCumProb = 0
                                ' SimMode 1 tests each look on its own, so a run above the bound
                                ' at three looks is counted three times. The per-look values are
                                ' then not first-stop probabilities, and CumStopProb can exceed 1,
                                ' making 1 - CumStopProb negative.
                                If SimMode = 1 Then
                                    For k = 1 To RunOut
                                        ' The comparison uses the bound without FormatBound, while
                                        ' the table column above shows the formatted one. The test
                                        ' is strict, so a z exactly on the bound does not count.
                                        If GSMeanArray1(r, Rows - T1, k) > ResolveBoundedValue(.BE.HiBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                            PctCumProb = PctCumProb + 1
                                        End If
                                    Next
                                Else
                                    For k = 1 To RunOut
                                        ' SimMode 0 counts only a run's first crossing. Setting
                                        ' the flag to 1 removes the run from every later look.
                                        ' Because Rows rises, earlier looks claim runs first, and
                                        ' the per-look values add up to the overall stop
                                        ' probability.
                                        If Sample1Array(k) = 0 Then
                                            If GSMeanArray1(r, Rows - T1, k) > ResolveBoundedValue(.BE.HiBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                                PctCumProb = PctCumProb + 1 : Sample1Array(k) = 1
                                            End If
                                        End If
                                    Next
                                End If
                                ' "/" on two Integers gives a Double, so there is no truncation:
                                ' 250 / 10000 = 0.025. RunOut must be at least 1; with 0 every
                                ' probability here is 0/0, which is NaN.
                                PctCumSpentArray1(Rows) = PctCumProb / RunOut
                            End If
                        Else
                            ROW(4) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(.BE.LoBndZ(Rows), Alpha), .df(Rows), Alpha, PctRng), SN3)
                            If Rows > T1 Then
                                PctCumProb = 0
                                If SimMode = 1 Then
                                    For k = 1 To RunOut
                                        If GSMeanArray1(r, Rows - T1, k) < ResolveBoundedValue(.BE.LoBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                            PctCumProb = PctCumProb + 1
                                        End If
                                    Next
                                Else
                                    For k = 1 To RunOut
                                        If Sample1Array(k) = 0 Then
                                            If GSMeanArray1(r, Rows - T1, k) < ResolveBoundedValue(.BE.LoBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                                PctCumProb = PctCumProb + 1 : Sample1Array(k) = 1
                                            End If
                                        End If
                                    Next
                                End If
                                PctCumSpentArray1(Rows) = PctCumProb / RunOut
                            End If
                        End If
                        ROW(5) = sub_Power_Load_SDsProbs(Rows, T1, PctCumSpentArray1(Rows), SN0)
                        ' Expected size is the sum over looks of size times the probability of
                        ' stopping there, plus the final size times the probability of never
                        ' stopping. For example, with N1 = 50 and 100, stop 0.3 at look 1 and 0.2
                        ' at look 2: 50*0.3 + 100*0.2 + 100*(1 - 0.5) = 85.
                        ExpectedN1 = ExpectedN1 + .N1(Rows) * PctCumSpentArray1(Rows)
                        ExpectedN2 = ExpectedN2 + .N2(Rows) * PctCumSpentArray1(Rows)
                        CumStopProb = CumStopProb + PctCumSpentArray1(Rows)
                        ' At the last look, FinalStopProb holds only that look's stop probability,
                        ' not the cumulative value.
                        If Rows = T2 Then
                            FinalStopProb = PctCumSpentArray1(Rows)
                            ' Runs that never crossed are charged the full look-T2 size. Together
                            ' with the line above, the last look contributes N(T2) * (1 - stop
                            ' probability before T2).
                            ExpectedN1 = ExpectedN1 + Look(T1).N1(T2) * (1 - CumStopProb)
                            ExpectedN2 = ExpectedN2 + Look(T1).N2(T2) * (1 - CumStopProb)
                        End If
                    End With
                Case 2, 3
                    With Look(T1)
                        If Look(0).GSDesign = 2 Then
                            ' This writes to Look(0), so the forced value stays after this call.
                            ' It applies to every later row and to any code that reads Look(0)
                            ' afterwards.
                            Look(0).AlternativeHypo = 2
                        End If
                        If Look(0).AlternativeHypo = 2 Then
                            ROW(4) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(.BE.HiBndZ(Rows), Alpha), .df(Rows), Alpha, PctRng), SN3)
                            ROW(6) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(.BH.LoBndZ(Rows), Alpha), .df(Rows), Alpha, PctRng), SN3)
                            If Rows > T1 Then
                                PctCumProb = 0
                                PctCumProb2 = 0
                                If SimMode = 1 Then
                                    For k = 1 To RunOut
                                        If GSMeanArray1(r, Rows - T1, k) > ResolveBoundedValue(.BE.HiBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                            ' With the ElseIf, a run above the BE bound is never
                                            ' also counted for BH at the same look.
                                            PctCumProb = PctCumProb + 1
                                        ElseIf GSMeanArray1(r, Rows - T1, k) < ResolveBoundedValue(.BH.LoBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                            PctCumProb2 = PctCumProb2 + 1
                                        End If
                                    Next
                                Else
                                    ' In SimMode 0, BE is tracked in Sample1Array and BH in
                                    ' Sample2Array. Each column is then the first crossing of its
                                    ' own bound: a run already counted for BE at one look can
                                    ' still be counted for BH at a later look, and the reverse.
                                    For k = 1 To RunOut
                                        If Sample1Array(k) = 0 Then
                                            If GSMeanArray1(r, Rows - T1, k) > ResolveBoundedValue(.BE.HiBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                                PctCumProb = PctCumProb + 1 : Sample1Array(k) = 1
                                            End If
                                        End If
                                        If Sample2Array(k) = 0 Then
                                            If GSMeanArray1(r, Rows - T1, k) < ResolveBoundedValue(.BH.LoBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                                PctCumProb2 = PctCumProb2 + 1 : Sample2Array(k) = 1
                                            End If
                                        End If
                                    Next
                                End If
                                PctCumSpentArray1(Rows) = PctCumProb / RunOut
                                PctCumSpentArray2(Rows) = PctCumProb2 / RunOut
                            End If
                            ROW(5) = sub_Power_Load_SDsProbs(Rows, T1, PctCumSpentArray1(Rows), SN0)
                            ROW(7) = sub_Power_Load_SDsProbs(Rows, T1, PctCumSpentArray2(Rows), SN0)
                        Else
                            ROW(4) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(.BE.LoBndZ(Rows), Alpha), .df(Rows), Alpha, PctRng), SN3)
                            ROW(6) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(.BH.HiBndZ(Rows), Alpha), .df(Rows), Alpha, PctRng), SN3)
                            If Rows > T1 Then
                                PctCumProb = 0
                                PctCumProb2 = 0
                                If SimMode = 1 Then
                                    For k = 1 To RunOut
                                        If GSMeanArray1(r, Rows - T1, k) < ResolveBoundedValue(.BE.LoBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                            PctCumProb = PctCumProb + 1
                                        ElseIf GSMeanArray1(r, Rows - T1, k) > ResolveBoundedValue(.BH.HiBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                            PctCumProb2 = PctCumProb2 + 1
                                        End If
                                    Next
                                Else
                                    For k = 1 To RunOut
                                        If Sample1Array(k) = 0 Then
                                            If GSMeanArray1(r, Rows - T1, k) < ResolveBoundedValue(.BE.LoBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                                PctCumProb = PctCumProb + 1 : Sample1Array(k) = 1
                                            End If
                                        End If
                                        If Sample2Array(k) = 0 Then
                                            If GSMeanArray1(r, Rows - T1, k) > ResolveBoundedValue(.BH.HiBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                                PctCumProb2 = PctCumProb2 + 1 : Sample2Array(k) = 1
                                            End If
                                        End If
                                    Next
                                End If
                                PctCumSpentArray1(Rows) = PctCumProb / RunOut
                                PctCumSpentArray2(Rows) = PctCumProb2 / RunOut
                            End If
                            ROW(5) = sub_Power_Load_SDsProbs(Rows, T1, PctCumSpentArray1(Rows), SN0)
                            ROW(7) = sub_Power_Load_SDsProbs(Rows, T1, PctCumSpentArray2(Rows), SN0)
                        End If
                        ' Both columns are added for the same look, so a run that crossed BE at
                        ' one look and BH at another adds to the expected size twice.
                        ExpectedN1 = ExpectedN1 + .N1(Rows) * (PctCumSpentArray1(Rows) + PctCumSpentArray2(Rows))
                        ExpectedN2 = ExpectedN2 + .N2(Rows) * (PctCumSpentArray1(Rows) + PctCumSpentArray2(Rows))
                        CumStopProb = CumStopProb + (PctCumSpentArray1(Rows) + PctCumSpentArray2(Rows))
                        If Rows = T2 Then
                            FinalStopProb = PctCumSpentArray1(Rows) + PctCumSpentArray2(Rows)
                            ExpectedN1 = ExpectedN1 + Look(T1).N1(T2) * (1 - CumStopProb)
                            ExpectedN2 = ExpectedN2 + Look(T1).N2(T2) * (1 - CumStopProb)
                        End If
                    End With
                Case 4
                    With Look(T1)
                        If Look(0).AlternativeHypo = 2 Then
                            ROW(4) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(.BE.HiBndZ(Rows), Alpha), .df(Rows), Alpha, PctRng), SN3)
                            ROW(6) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(.BFE.LoBndZ(Rows), Alpha), .df(Rows), Alpha, PctRng), SN3)
                            If Rows > T1 Then
                                PctCumProb = 0
                                PctCumProb3 = 0
                                If SimMode = 1 Then
                                    For k = 1 To RunOut
                                        If GSMeanArray1(r, Rows - T1, k) > ResolveBoundedValue(.BE.HiBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                            PctCumProb = PctCumProb + 1
                                        ElseIf GSMeanArray1(r, Rows - T1, k) < ResolveBoundedValue(.BFE.LoBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                            PctCumProb3 = PctCumProb3 + 1
                                        End If
                                    Next
                                Else
                                    For k = 1 To RunOut
                                        If Sample1Array(k) = 0 Then
                                            If GSMeanArray1(r, Rows - T1, k) > ResolveBoundedValue(.BE.HiBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                                PctCumProb = PctCumProb + 1 : Sample1Array(k) = 1
                                            End If
                                        End If
                                        ' With BFE Binding 0, a futility crossing marks the run in
                                        ' the same Sample1Array that BE uses, so the run drops out
                                        ' of both counts at later looks. With any other value, BFE
                                        ' is counted for every run, stopped or not, and marks
                                        ' nothing, so BE keeps testing that run.
                                        If Look(0).BFE.Binding = 0 Then
                                            If Sample1Array(k) = 0 Then
                                                If GSMeanArray1(r, Rows - T1, k) < ResolveBoundedValue(.BFE.LoBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                                    PctCumProb3 = PctCumProb3 + 1 : Sample1Array(k) = 1
                                                End If
                                            End If
                                        Else
                                            If GSMeanArray1(r, Rows - T1, k) < ResolveBoundedValue(.BFE.LoBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                                PctCumProb3 = PctCumProb3 + 1
                                            End If
                                        End If
                                    Next
                                End If
                                PctCumSpentArray1(Rows) = PctCumProb / RunOut
                                PctCumSpentArray3(Rows) = PctCumProb3 / RunOut
                            End If
                            ROW(5) = sub_Power_Load_SDsProbs(Rows, T1, PctCumSpentArray1(Rows), SN0)
                            ROW(7) = sub_Power_Load_SDsProbs(Rows, T1, PctCumSpentArray3(Rows), SN0)
                        Else
                            ROW(4) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(.BE.LoBndZ(Rows), Alpha), .df(Rows), Alpha, PctRng), SN3)
                            ROW(6) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(.BFE.HiBndZ(Rows), Alpha), .df(Rows), Alpha, PctRng), SN3)
                            If Rows > T1 Then
                                PctCumProb = 0
                                PctCumProb3 = 0
                                If SimMode = 1 Then
                                    For k = 1 To RunOut
                                        If GSMeanArray1(r, Rows - T1, k) < ResolveBoundedValue(.BE.LoBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                            PctCumProb = PctCumProb + 1
                                        ElseIf GSMeanArray1(r, Rows - T1, k) > ResolveBoundedValue(.BFE.HiBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                            PctCumProb3 = PctCumProb3 + 1
                                        End If
                                    Next
                                Else
                                    For k = 1 To RunOut
                                        If Sample1Array(k) = 0 Then
                                            If GSMeanArray1(r, Rows - T1, k) < ResolveBoundedValue(.BE.LoBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                                PctCumProb = PctCumProb + 1 : Sample1Array(k) = 1
                                            End If
                                        End If
                                        If Look(0).BFE.Binding = 0 Then
                                            If Sample1Array(k) = 0 Then
                                                If GSMeanArray1(r, Rows - T1, k) > ResolveBoundedValue(.BFE.HiBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                                    PctCumProb3 = PctCumProb3 + 1 : Sample1Array(k) = 1
                                                End If
                                            End If
                                        Else
                                            If GSMeanArray1(r, Rows - T1, k) > ResolveBoundedValue(.BFE.HiBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                                PctCumProb3 = PctCumProb3 + 1
                                            End If
                                        End If
                                    Next
                                End If
                                PctCumSpentArray1(Rows) = PctCumProb / RunOut
                                PctCumSpentArray3(Rows) = PctCumProb3 / RunOut
                            End If
                            ROW(5) = sub_Power_Load_SDsProbs(Rows, T1, PctCumSpentArray1(Rows), SN0)
                            ROW(7) = sub_Power_Load_SDsProbs(Rows, T1, PctCumSpentArray3(Rows), SN0)
                        End If
                        ' With BFE Binding 0, futility stops add their sample size here and no
                        ' never-stopped term is added at the last look. Otherwise only BE stops
                        ' count at each look, and runs still going at T2 are charged the look-T2
                        ' size. In both cases CumStopProb and FinalStopProb hold BE only.
                        If Look(0).BFE.Binding = 0 Then
                            ExpectedN1 = ExpectedN1 + .N1(Rows) * (PctCumSpentArray1(Rows) + PctCumSpentArray3(Rows))
                            ExpectedN2 = ExpectedN2 + .N2(Rows) * (PctCumSpentArray1(Rows) + PctCumSpentArray3(Rows))
                        Else
                            ExpectedN1 = ExpectedN1 + .N1(Rows) * PctCumSpentArray1(Rows)
                            ExpectedN2 = ExpectedN2 + .N2(Rows) * PctCumSpentArray1(Rows)
                        End If
                        CumStopProb = CumStopProb + PctCumSpentArray1(Rows)
                        If Rows = T2 Then
                            FinalStopProb = PctCumSpentArray1(Rows)
                            If Look(0).BFE.Binding <> 0 Then
                                ExpectedN1 = ExpectedN1 + Look(T1).N1(T2) * (1 - CumStopProb)
                                ExpectedN2 = ExpectedN2 + Look(T1).N2(T2) * (1 - CumStopProb)
                            End If
                        End If
                    End With
                Case 5, 6
                    With Look(T1)
                        If Look(0).GSDesign = 5 Then
                            Look(0).AlternativeHypo = 2
                        End If
                        If Look(0).AlternativeHypo = 2 Then
                            ROW(4) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(.BE.HiBndZ(Rows), Alpha), .df(Rows), Alpha, PctRng), SN3) 'BE
                            ROW(6) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(.BFE.LoBndZ(Rows), Alpha), .df(Rows), Alpha, PctRng), SN3) 'BFE
                            ROW(8) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(.BH.LoBndZ(Rows), Alpha), .df(Rows), Alpha, PctRng), SN3) 'BH
                            ROW(10) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(.BFH.HiBndZ(Rows), Alpha), .df(Rows), Alpha, PctRng), SN3) 'BFH
                            If Rows > T1 Then
                                PctCumProb = 0
                                PctCumProb3 = 0
                                PctCumProb2 = 0
                                PctCumProb4 = 0
                                If SimMode = 1 Then
                                    For k = 1 To RunOut
                                        If GSMeanArray1(r, Rows - T1, k) > ResolveBoundedValue(.BE.HiBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                            PctCumProb = PctCumProb + 1
                                        ElseIf GSMeanArray1(r, Rows - T1, k) < ResolveBoundedValue(.BFE.LoBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                            PctCumProb3 = PctCumProb3 + 1
                                        End If
                                        ' In SimMode 1 the BE/BFE pair and the BH/BFH pair are
                                        ' tested separately. One run can therefore add to one
                                        ' counter of each pair at the same look. Within a pair,
                                        ' the ElseIf means a BE (or BH) crossing is never also
                                        ' counted as futility.
                                        If GSMeanArray1(r, Rows - T1, k) < ResolveBoundedValue(.BH.LoBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                            PctCumProb2 = PctCumProb2 + 1
                                        ElseIf GSMeanArray1(r, Rows - T1, k) > ResolveBoundedValue(.BFH.HiBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                            PctCumProb4 = PctCumProb4 + 1
                                        End If
                                    Next
                                Else
                                    For k = 1 To RunOut
                                        ' The order of these three tests sets priority: BE, then
                                        ' BH, then futility. All three share Sample1Array, so a
                                        ' run crossing more than one bound at the same look is
                                        ' credited only to the first in this order. After that it
                                        ' is skipped at every later look.
                                        If Sample1Array(k) = 0 Then
                                            If GSMeanArray1(r, Rows - T1, k) > ResolveBoundedValue(.BE.HiBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                                PctCumProb = PctCumProb + 1 : Sample1Array(k) = 1
                                            End If
                                        End If
                                        If Sample1Array(k) = 0 Then
                                            If GSMeanArray1(r, Rows - T1, k) < ResolveBoundedValue(.BH.LoBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                                PctCumProb2 = PctCumProb2 + 1 : Sample1Array(k) = 1
                                            End If
                                        End If
                                        If Sample1Array(k) = 0 Then
                                            If Look(0).BFE.Binding = 0 And Look(0).BFH.Binding = 0 Then
                                                ' With both Binding values 0, a run counts for BFE
                                                ' and BFH together only when its z is below the BFE
                                                ' bound and above the BFH bound at the same look. It
                                                ' is then marked stopped. Crossing just one of the
                                                ' two leaves the run going.
                                                If GSMeanArray1(r, Rows - T1, k) < ResolveBoundedValue(.BFE.LoBndZ(Rows), .df(Rows), Alpha, PctRng) And GSMeanArray1(r, Rows - T1, k) > ResolveBoundedValue(.BFH.HiBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                                    PctCumProb3 = PctCumProb3 + 1 : PctCumProb4 = PctCumProb4 + 1 : Sample1Array(k) = 1
                                                End If
                                            ElseIf Look(0).BFE.Binding = 0 And Look(0).BFH.Binding = 1 Then
                                                If GSMeanArray1(r, Rows - T1, k) < ResolveBoundedValue(.BFE.LoBndZ(Rows), .df(Rows), Alpha, PctRng) And GSMeanArray1(r, Rows - T1, k) > ResolveBoundedValue(.BFH.HiBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                                    PctCumProb3 = PctCumProb3 + 1 : Sample1Array(k) = 1
                                                End If
                                                If GSMeanArray1(r, Rows - T1, k) > ResolveBoundedValue(.BFH.HiBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                                    PctCumProb4 = PctCumProb4 + 1
                                                End If
                                            ElseIf Look(0).BFE.Binding = 1 And Look(0).BFH.Binding = 0 Then
                                                If GSMeanArray1(r, Rows - T1, k) < ResolveBoundedValue(.BFE.LoBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                                    PctCumProb3 = PctCumProb3 + 1
                                                End If
                                                If GSMeanArray1(r, Rows - T1, k) < ResolveBoundedValue(.BFE.LoBndZ(Rows), .df(Rows), Alpha, PctRng) And GSMeanArray1(r, Rows - T1, k) > ResolveBoundedValue(.BFH.HiBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                                    PctCumProb4 = PctCumProb4 + 1 : Sample1Array(k) = 1
                                                End If
                                            Else
                                                If GSMeanArray1(r, Rows - T1, k) < ResolveBoundedValue(.BFE.LoBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                                    PctCumProb3 = PctCumProb3 + 1
                                                End If
                                                If GSMeanArray1(r, Rows - T1, k) > ResolveBoundedValue(.BFH.HiBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                                    PctCumProb4 = PctCumProb4 + 1
                                                End If
                                            End If
                                        End If
                                    Next
                                End If
                                PctCumSpentArray1(Rows) = PctCumProb / RunOut
                                PctCumSpentArray3(Rows) = PctCumProb3 / RunOut
                                PctCumSpentArray2(Rows) = PctCumProb2 / RunOut
                                PctCumSpentArray4(Rows) = PctCumProb4 / RunOut
                            End If
                            ROW(5) = sub_Power_Load_SDsProbs(Rows, T1, PctCumSpentArray1(Rows), SN0)
                            ROW(7) = sub_Power_Load_SDsProbs(Rows, T1, PctCumSpentArray3(Rows), SN0)
                            ROW(9) = sub_Power_Load_SDsProbs(Rows, T1, PctCumSpentArray2(Rows), SN0)
                            ROW(11) = sub_Power_Load_SDsProbs(Rows, T1, PctCumSpentArray4(Rows), SN0)
                        Else
                            ROW(4) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(.BE.LoBndZ(Rows), Alpha), .df(Rows), Alpha, PctRng), SN3)
                            ROW(6) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(.BFE.HiBndZ(Rows), Alpha), .df(Rows), Alpha, PctRng), SN3)
                            ROW(8) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(.BH.HiBndZ(Rows), Alpha), .df(Rows), Alpha, PctRng), SN3)
                            ROW(10) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(.BFH.LoBndZ(Rows), Alpha), .df(Rows), Alpha, PctRng), SN3)
                            If Rows > T1 Then
                                PctCumProb = 0
                                PctCumProb3 = 0
                                PctCumProb2 = 0
                                PctCumProb4 = 0
                                If SimMode = 1 Then
                                    For k = 1 To RunOut
                                        If GSMeanArray1(r, Rows - T1, k) < ResolveBoundedValue(.BE.LoBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                            PctCumProb = PctCumProb + 1
                                        ElseIf GSMeanArray1(r, Rows - T1, k) > ResolveBoundedValue(.BFE.HiBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                            PctCumProb3 = PctCumProb3 + 1
                                        End If
                                        If GSMeanArray1(r, Rows - T1, k) > ResolveBoundedValue(.BH.HiBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                            PctCumProb2 = PctCumProb2 + 1
                                        ElseIf GSMeanArray1(r, Rows - T1, k) < ResolveBoundedValue(.BFH.LoBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                            PctCumProb4 = PctCumProb4 + 1
                                        End If
                                    Next
                                Else
                                    For k = 1 To RunOut
                                        If Sample1Array(k) = 0 Then
                                            If GSMeanArray1(r, Rows - T1, k) < ResolveBoundedValue(.BE.LoBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                                PctCumProb = PctCumProb + 1 : Sample1Array(k) = 1
                                            End If
                                        End If
                                        If Sample1Array(k) = 0 Then
                                            If GSMeanArray1(r, Rows - T1, k) > ResolveBoundedValue(.BH.HiBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                                PctCumProb2 = PctCumProb2 + 1 : Sample1Array(k) = 1
                                            End If
                                        End If
                                        If Sample1Array(k) = 0 Then
                                            If Look(0).BFE.Binding = 0 And Look(0).BFH.Binding = 0 Then
                                                If GSMeanArray1(r, Rows - T1, k) > ResolveBoundedValue(.BFE.HiBndZ(Rows), .df(Rows), Alpha, PctRng) And GSMeanArray1(r, Rows - T1, k) < ResolveBoundedValue(.BFH.LoBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                                    PctCumProb3 = PctCumProb3 + 1 : PctCumProb4 = PctCumProb4 + 1 : Sample1Array(k) = 1
                                                End If
                                            ElseIf Look(0).BFE.Binding = 0 And Look(0).BFH.Binding = 1 Then
                                                If GSMeanArray1(r, Rows - T1, k) > ResolveBoundedValue(.BFE.HiBndZ(Rows), .df(Rows), Alpha, PctRng) And GSMeanArray1(r, Rows - T1, k) < ResolveBoundedValue(.BFH.LoBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                                    PctCumProb3 = PctCumProb3 + 1 : Sample1Array(k) = 1
                                                End If
                                                If GSMeanArray1(r, Rows - T1, k) < ResolveBoundedValue(.BFH.LoBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                                    PctCumProb4 = PctCumProb4 + 1
                                                End If
                                            ElseIf Look(0).BFE.Binding = 1 And Look(0).BFH.Binding = 0 Then
                                                If GSMeanArray1(r, Rows - T1, k) > ResolveBoundedValue(.BFE.HiBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                                    PctCumProb3 = PctCumProb3 + 1
                                                End If
                                                If GSMeanArray1(r, Rows - T1, k) > ResolveBoundedValue(.BFE.HiBndZ(Rows), .df(Rows), Alpha, PctRng) And GSMeanArray1(r, Rows - T1, k) < ResolveBoundedValue(.BFH.LoBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                                    PctCumProb4 = PctCumProb4 + 1 : Sample1Array(k) = 1
                                                End If
                                            Else
                                                If GSMeanArray1(r, Rows - T1, k) > ResolveBoundedValue(.BFE.HiBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                                    PctCumProb3 = PctCumProb3 + 1
                                                End If
                                                If GSMeanArray1(r, Rows - T1, k) < ResolveBoundedValue(.BFH.LoBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                                    PctCumProb4 = PctCumProb4 + 1
                                                End If
                                            End If
                                        End If
                                    Next
                                End If
                                PctCumSpentArray1(Rows) = PctCumProb / RunOut
                                PctCumSpentArray3(Rows) = PctCumProb3 / RunOut
                                PctCumSpentArray2(Rows) = PctCumProb2 / RunOut
                                PctCumSpentArray4(Rows) = PctCumProb4 / RunOut
                            End If
                            ROW(5) = sub_Power_Load_SDsProbs(Rows, T1, PctCumSpentArray1(Rows), SN0)
                            ROW(7) = sub_Power_Load_SDsProbs(Rows, T1, PctCumSpentArray3(Rows), SN0)
                            ROW(9) = sub_Power_Load_SDsProbs(Rows, T1, PctCumSpentArray2(Rows), SN0)
                            ROW(11) = sub_Power_Load_SDsProbs(Rows, T1, PctCumSpentArray4(Rows), SN0)
                        End If
                        ' Each Binding pair adds a different set. (0,0) and (0,1) add BE, BFE and
                        ' BH. (1,0) adds BE, BFH and BH. Any other pair adds BE and BH only.
                        ' CumStopProb below adds BE and BH in every case.
                        If Look(0).BFE.Binding = 0 And Look(0).BFH.Binding = 0 Then
                            ExpectedN1 = ExpectedN1 + .N1(Rows) * PctCumSpentArray1(Rows)
                            ExpectedN2 = ExpectedN2 + .N2(Rows) * PctCumSpentArray1(Rows)
                            ExpectedN1 = ExpectedN1 + .N1(Rows) * PctCumSpentArray3(Rows)
                            ExpectedN2 = ExpectedN2 + .N2(Rows) * PctCumSpentArray3(Rows)
                            ExpectedN1 = ExpectedN1 + .N1(Rows) * PctCumSpentArray2(Rows)
                            ExpectedN2 = ExpectedN2 + .N2(Rows) * PctCumSpentArray2(Rows)
                        ElseIf Look(0).BFE.Binding = 0 And Look(0).BFH.Binding = 1 Then
                            ExpectedN1 = ExpectedN1 + .N1(Rows) * PctCumSpentArray1(Rows)
                            ExpectedN2 = ExpectedN2 + .N2(Rows) * PctCumSpentArray1(Rows)
                            ExpectedN1 = ExpectedN1 + .N1(Rows) * PctCumSpentArray3(Rows)
                            ExpectedN2 = ExpectedN2 + .N2(Rows) * PctCumSpentArray3(Rows)
                            ExpectedN1 = ExpectedN1 + .N1(Rows) * PctCumSpentArray2(Rows)
                            ExpectedN2 = ExpectedN2 + .N2(Rows) * PctCumSpentArray2(Rows)
                        ElseIf Look(0).BFE.Binding = 1 And Look(0).BFH.Binding = 0 Then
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
                        If Rows = T2 Then
                            FinalStopProb = PctCumSpentArray1(Rows) + PctCumSpentArray2(Rows)
                            ' The three empty branches add nothing at the last look. Only the
                            ' final Else, which covers every other Binding pair, charges
                            ' never-stopped runs the look-T2 size. Keep this test order in step
                            ' with the one above, or the two will classify Binding pairs
                            ' differently.
                            If Look(0).BFE.Binding = 0 And Look(0).BFH.Binding = 0 Then
                            ElseIf Look(0).BFE.Binding = 0 And Look(0).BFH.Binding = 1 Then
                            ElseIf Look(0).BFE.Binding = 1 And Look(0).BFH.Binding = 0 Then
                            Else
                                ExpectedN1 = ExpectedN1 + Look(T1).N1(T2) * (1 - CumStopProb)
                                ExpectedN2 = ExpectedN2 + Look(T1).N2(T2) * (1 - CumStopProb)
                            End If
                        End If
                    End With
                ' The counting and expected-size rules here match Case 4 line for line; a change
                ' to one should be made to both.
                Case 7
                    With Look(T1)
                        If Look(0).AlternativeHypo = 2 Then
                            ROW(4) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(.BE.HiBndZ(Rows), Alpha), .df(Rows), Alpha, PctRng), SN3) 'BE
                            ROW(6) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(.BFE.LoBndZ(Rows), Alpha), .df(Rows), Alpha, PctRng), SN3) 'BFE
                            If Rows > T1 Then
                                PctCumProb = 0
                                PctCumProb3 = 0
                                If SimMode = 1 Then
                                    For k = 1 To RunOut
                                        If GSMeanArray1(r, Rows - T1, k) > ResolveBoundedValue(.BE.HiBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                            PctCumProb = PctCumProb + 1
                                        ElseIf GSMeanArray1(r, Rows - T1, k) < ResolveBoundedValue(.BFE.LoBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                            PctCumProb3 = PctCumProb3 + 1
                                        End If
                                    Next
                                Else
                                    For k = 1 To RunOut
                                        If Sample1Array(k) = 0 Then
                                            If GSMeanArray1(r, Rows - T1, k) > ResolveBoundedValue(.BE.HiBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                                PctCumProb = PctCumProb + 1 : Sample1Array(k) = 1
                                            End If
                                        End If
                                        If Look(0).BFE.Binding = 0 Then
                                            If Sample1Array(k) = 0 Then
                                                If GSMeanArray1(r, Rows - T1, k) < ResolveBoundedValue(.BFE.LoBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                                    PctCumProb3 = PctCumProb3 + 1 : Sample1Array(k) = 1
                                                End If
                                            End If
                                        Else
                                            If GSMeanArray1(r, Rows - T1, k) < ResolveBoundedValue(.BFE.LoBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                                PctCumProb3 = PctCumProb3 + 1
                                            End If
                                        End If
                                    Next
                                End If
                                PctCumSpentArray1(Rows) = PctCumProb / RunOut
                                PctCumSpentArray3(Rows) = PctCumProb3 / RunOut
                            End If
                            ROW(5) = sub_Power_Load_SDsProbs(Rows, T1, PctCumSpentArray1(Rows), SN0)
                            ROW(7) = sub_Power_Load_SDsProbs(Rows, T1, PctCumSpentArray3(Rows), SN0)
                        Else
                            ROW(4) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(.BE.LoBndZ(Rows), Alpha), .df(Rows), Alpha, PctRng), SN3)
                            ROW(6) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(.BFE.HiBndZ(Rows), Alpha), .df(Rows), Alpha, PctRng), SN3)
                            If Rows > T1 Then
                                PctCumProb = 0
                                PctCumProb3 = 0
                                If SimMode = 1 Then
                                    For k = 1 To RunOut
                                        If GSMeanArray1(r, Rows - T1, k) < ResolveBoundedValue(.BE.LoBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                            PctCumProb = PctCumProb + 1
                                        ElseIf GSMeanArray1(r, Rows - T1, k) > ResolveBoundedValue(.BFE.HiBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                            PctCumProb3 = PctCumProb3 + 1
                                        End If
                                    Next
                                Else
                                    For k = 1 To RunOut
                                        If Sample1Array(k) = 0 Then
                                            If GSMeanArray1(r, Rows - T1, k) < ResolveBoundedValue(.BE.LoBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                                PctCumProb = PctCumProb + 1 : Sample1Array(k) = 1
                                            End If
                                        End If
                                        If Look(0).BFE.Binding = 0 Then
                                            If Sample1Array(k) = 0 Then
                                                If GSMeanArray1(r, Rows - T1, k) > ResolveBoundedValue(.BFE.HiBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                                    PctCumProb3 = PctCumProb3 + 1 : Sample1Array(k) = 1
                                                End If
                                            End If
                                        Else
                                            If GSMeanArray1(r, Rows - T1, k) > ResolveBoundedValue(.BFE.HiBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                                PctCumProb3 = PctCumProb3 + 1
                                            End If
                                        End If
                                    Next
                                End If
                                PctCumSpentArray1(Rows) = PctCumProb / RunOut
                                PctCumSpentArray3(Rows) = PctCumProb3 / RunOut
                            End If
                            ROW(5) = sub_Power_Load_SDsProbs(Rows, T1, PctCumSpentArray1(Rows), SN0)
                            ROW(7) = sub_Power_Load_SDsProbs(Rows, T1, PctCumSpentArray3(Rows), SN0)
                        End If
                        If Look(0).BFE.Binding = 0 Then
                            ExpectedN1 = ExpectedN1 + .N1(Rows) * (PctCumSpentArray1(Rows) + PctCumSpentArray3(Rows))
                            ExpectedN2 = ExpectedN2 + .N2(Rows) * (PctCumSpentArray1(Rows) + PctCumSpentArray3(Rows))
                        Else
                            ExpectedN1 = ExpectedN1 + .N1(Rows) * PctCumSpentArray1(Rows)
                            ExpectedN2 = ExpectedN2 + .N2(Rows) * PctCumSpentArray1(Rows)
                        End If
                        CumStopProb = CumStopProb + PctCumSpentArray1(Rows)
                        If Rows = T2 Then
                            FinalStopProb = PctCumSpentArray1(Rows)
                            If Look(0).BFE.Binding <> 0 Then
                                ExpectedN1 = ExpectedN1 + Look(T1).N1(T2) * (1 - CumStopProb)
                                ExpectedN2 = ExpectedN2 + Look(T1).N2(T2) * (1 - CumStopProb)
                            End If
                        End If
                    End With
                ' The counting and expected-size rules here match Case 5, 6, and GSDesign 8 forces
                ' AlternativeHypo just as 5 does; keep the two in step.
                Case 8, 9
                    With Look(T1)
                        If Look(0).GSDesign = 8 Then
                            Look(0).AlternativeHypo = 2
                        End If
                        If Look(0).AlternativeHypo = 2 Then
                            ROW(4) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(.BE.HiBndZ(Rows), Alpha), .df(Rows), Alpha, PctRng), SN3) 'BE
                            ROW(6) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(.BFE.LoBndZ(Rows), Alpha), .df(Rows), Alpha, PctRng), SN3) 'BFE
                            ROW(8) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(.BH.LoBndZ(Rows), Alpha), .df(Rows), Alpha, PctRng), SN3) 'BH
                            ROW(10) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(.BFH.HiBndZ(Rows), Alpha), .df(Rows), Alpha, PctRng), SN3) 'BFH
                            If Rows > T1 Then
                                PctCumProb = 0
                                PctCumProb3 = 0
                                PctCumProb2 = 0
                                PctCumProb4 = 0
                                If SimMode = 1 Then
                                    For k = 1 To RunOut
                                        If GSMeanArray1(r, Rows - T1, k) > ResolveBoundedValue(.BE.HiBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                            PctCumProb = PctCumProb + 1
                                        ElseIf GSMeanArray1(r, Rows - T1, k) < ResolveBoundedValue(.BFE.LoBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                            PctCumProb3 = PctCumProb3 + 1
                                        End If
                                        If GSMeanArray1(r, Rows - T1, k) < ResolveBoundedValue(.BH.LoBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                            PctCumProb2 = PctCumProb2 + 1
                                        ElseIf GSMeanArray1(r, Rows - T1, k) > ResolveBoundedValue(.BFH.HiBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                            PctCumProb4 = PctCumProb4 + 1
                                        End If
                                    Next
                                Else
                                    For k = 1 To RunOut
                                        If Sample1Array(k) = 0 Then
                                            If GSMeanArray1(r, Rows - T1, k) > ResolveBoundedValue(.BE.HiBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                                PctCumProb = PctCumProb + 1 : Sample1Array(k) = 1
                                            End If
                                        End If
                                        If Sample1Array(k) = 0 Then
                                            If GSMeanArray1(r, Rows - T1, k) < ResolveBoundedValue(.BH.LoBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                                PctCumProb2 = PctCumProb2 + 1 : Sample1Array(k) = 1
                                            End If
                                        End If
                                        If Sample1Array(k) = 0 Then
                                            If Look(0).BFE.Binding = 0 And Look(0).BFH.Binding = 0 Then
                                                If GSMeanArray1(r, Rows - T1, k) < ResolveBoundedValue(.BFE.LoBndZ(Rows), .df(Rows), Alpha, PctRng) And GSMeanArray1(r, Rows - T1, k) > ResolveBoundedValue(.BFH.HiBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                                    PctCumProb3 = PctCumProb3 + 1 : PctCumProb4 = PctCumProb4 + 1 : Sample1Array(k) = 1
                                                End If
                                            ElseIf Look(0).BFE.Binding = 0 And Look(0).BFH.Binding = 1 Then
                                                If GSMeanArray1(r, Rows - T1, k) < ResolveBoundedValue(.BFE.LoBndZ(Rows), .df(Rows), Alpha, PctRng) And GSMeanArray1(r, Rows - T1, k) > ResolveBoundedValue(.BFH.HiBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                                    PctCumProb3 = PctCumProb3 + 1 : Sample1Array(k) = 1
                                                End If
                                                If GSMeanArray1(r, Rows - T1, k) > ResolveBoundedValue(.BFH.HiBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                                    PctCumProb4 = PctCumProb4 + 1
                                                End If
                                            ElseIf Look(0).BFE.Binding = 1 And Look(0).BFH.Binding = 0 Then
                                                If GSMeanArray1(r, Rows - T1, k) < ResolveBoundedValue(.BFE.LoBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                                    PctCumProb3 = PctCumProb3 + 1
                                                End If
                                                If GSMeanArray1(r, Rows - T1, k) < ResolveBoundedValue(.BFE.LoBndZ(Rows), .df(Rows), Alpha, PctRng) And GSMeanArray1(r, Rows - T1, k) > ResolveBoundedValue(.BFH.HiBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                                    PctCumProb4 = PctCumProb4 + 1 : Sample1Array(k) = 1
                                                End If
                                            Else
                                                If GSMeanArray1(r, Rows - T1, k) < ResolveBoundedValue(.BFE.LoBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                                    PctCumProb3 = PctCumProb3 + 1
                                                End If
                                                If GSMeanArray1(r, Rows - T1, k) > ResolveBoundedValue(.BFH.HiBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                                    PctCumProb4 = PctCumProb4 + 1
                                                End If
                                            End If
                                        End If
                                    Next
                                End If
                                PctCumSpentArray1(Rows) = PctCumProb / RunOut
                                PctCumSpentArray3(Rows) = PctCumProb3 / RunOut
                                PctCumSpentArray2(Rows) = PctCumProb2 / RunOut
                                PctCumSpentArray4(Rows) = PctCumProb4 / RunOut
                            End If
                            ROW(5) = sub_Power_Load_SDsProbs(Rows, T1, PctCumSpentArray1(Rows), SN0)
                            ROW(7) = sub_Power_Load_SDsProbs(Rows, T1, PctCumSpentArray3(Rows), SN0)
                            ROW(9) = sub_Power_Load_SDsProbs(Rows, T1, PctCumSpentArray2(Rows), SN0)
                            ROW(11) = sub_Power_Load_SDsProbs(Rows, T1, PctCumSpentArray4(Rows), SN0)
                        Else
                            ROW(4) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(.BE.LoBndZ(Rows), Alpha), .df(Rows), Alpha, PctRng), SN3)
                            ROW(6) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(.BFE.HiBndZ(Rows), Alpha), .df(Rows), Alpha, PctRng), SN3)
                            ROW(8) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(.BH.HiBndZ(Rows), Alpha), .df(Rows), Alpha, PctRng), SN3)
                            ROW(10) = NumberFormatter.FormatValue(ResolveBoundedValue(DesignModel.FormatBound(.BFH.LoBndZ(Rows), Alpha), .df(Rows), Alpha, PctRng), SN3)
                            If Rows > T1 Then
                                PctCumProb = 0
                                PctCumProb3 = 0
                                PctCumProb2 = 0
                                PctCumProb4 = 0
                                If SimMode = 1 Then
                                    For k = 1 To RunOut
                                        If GSMeanArray1(r, Rows - T1, k) < ResolveBoundedValue(.BE.LoBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                            PctCumProb = PctCumProb + 1
                                        ElseIf GSMeanArray1(r, Rows - T1, k) > ResolveBoundedValue(.BFE.HiBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                            PctCumProb3 = PctCumProb3 + 1
                                        End If
                                        If GSMeanArray1(r, Rows - T1, k) > ResolveBoundedValue(.BH.HiBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                            PctCumProb2 = PctCumProb2 + 1
                                        ElseIf GSMeanArray1(r, Rows - T1, k) < ResolveBoundedValue(.BFH.LoBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                            PctCumProb4 = PctCumProb4 + 1
                                        End If
                                    Next
                                Else
                                    For k = 1 To RunOut
                                        If Sample1Array(k) = 0 Then
                                            If GSMeanArray1(r, Rows - T1, k) < ResolveBoundedValue(.BE.LoBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                                PctCumProb = PctCumProb + 1 : Sample1Array(k) = 1
                                            End If
                                        End If
                                        If Sample1Array(k) = 0 Then
                                            If GSMeanArray1(r, Rows - T1, k) > ResolveBoundedValue(.BH.HiBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                                PctCumProb2 = PctCumProb2 + 1 : Sample1Array(k) = 1
                                            End If
                                        End If
                                        If Sample1Array(k) = 0 Then
                                            If Look(0).BFE.Binding = 0 And Look(0).BFH.Binding = 0 Then
                                                If GSMeanArray1(r, Rows - T1, k) > ResolveBoundedValue(.BFE.HiBndZ(Rows), .df(Rows), Alpha, PctRng) And GSMeanArray1(r, Rows - T1, k) < ResolveBoundedValue(.BFH.LoBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                                    PctCumProb3 = PctCumProb3 + 1 : PctCumProb4 = PctCumProb4 + 1 : Sample1Array(k) = 1
                                                End If
                                            ElseIf Look(0).BFE.Binding = 0 And Look(0).BFH.Binding = 1 Then
                                                If GSMeanArray1(r, Rows - T1, k) > ResolveBoundedValue(.BFE.HiBndZ(Rows), .df(Rows), Alpha, PctRng) And GSMeanArray1(r, Rows - T1, k) < ResolveBoundedValue(.BFH.LoBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                                    PctCumProb3 = PctCumProb3 + 1 : Sample1Array(k) = 1
                                                End If
                                                If GSMeanArray1(r, Rows - T1, k) < ResolveBoundedValue(.BFH.LoBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                                    PctCumProb4 = PctCumProb4 + 1
                                                End If
                                            ElseIf Look(0).BFE.Binding = 1 And Look(0).BFH.Binding = 0 Then
                                                If GSMeanArray1(r, Rows - T1, k) > ResolveBoundedValue(.BFE.HiBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                                    PctCumProb3 = PctCumProb3 + 1
                                                End If
                                                If GSMeanArray1(r, Rows - T1, k) > ResolveBoundedValue(.BFE.HiBndZ(Rows), .df(Rows), Alpha, PctRng) And GSMeanArray1(r, Rows - T1, k) < ResolveBoundedValue(.BFH.LoBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                                    PctCumProb4 = PctCumProb4 + 1 : Sample1Array(k) = 1
                                                End If
                                            Else
                                                If GSMeanArray1(r, Rows - T1, k) > ResolveBoundedValue(.BFE.HiBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                                    PctCumProb3 = PctCumProb3 + 1
                                                End If
                                                If GSMeanArray1(r, Rows - T1, k) < ResolveBoundedValue(.BFH.LoBndZ(Rows), .df(Rows), Alpha, PctRng) Then
                                                    PctCumProb4 = PctCumProb4 + 1
                                                End If
                                            End If
                                        End If
                                    Next
                                End If
                                PctCumSpentArray1(Rows) = PctCumProb / RunOut
                                PctCumSpentArray3(Rows) = PctCumProb3 / RunOut
                                PctCumSpentArray2(Rows) = PctCumProb2 / RunOut
                                PctCumSpentArray4(Rows) = PctCumProb4 / RunOut
                            End If
                            ROW(5) = sub_Power_Load_SDsProbs(Rows, T1, PctCumSpentArray1(Rows), SN0)
                            ROW(7) = sub_Power_Load_SDsProbs(Rows, T1, PctCumSpentArray3(Rows), SN0)
                            ROW(9) = sub_Power_Load_SDsProbs(Rows, T1, PctCumSpentArray2(Rows), SN0)
                            ROW(11) = sub_Power_Load_SDsProbs(Rows, T1, PctCumSpentArray4(Rows), SN0)
                        End If
                        If Look(0).BFE.Binding = 0 And Look(0).BFH.Binding = 0 Then
                            ExpectedN1 = ExpectedN1 + .N1(Rows) * PctCumSpentArray1(Rows)
                            ExpectedN2 = ExpectedN2 + .N2(Rows) * PctCumSpentArray1(Rows)
                            ExpectedN1 = ExpectedN1 + .N1(Rows) * PctCumSpentArray3(Rows)
                            ExpectedN2 = ExpectedN2 + .N2(Rows) * PctCumSpentArray3(Rows)
                            ExpectedN1 = ExpectedN1 + .N1(Rows) * PctCumSpentArray2(Rows)
                            ExpectedN2 = ExpectedN2 + .N2(Rows) * PctCumSpentArray2(Rows)
                        ElseIf Look(0).BFE.Binding = 0 And Look(0).BFH.Binding = 1 Then
                            ExpectedN1 = ExpectedN1 + .N1(Rows) * PctCumSpentArray1(Rows)
                            ExpectedN2 = ExpectedN2 + .N2(Rows) * PctCumSpentArray1(Rows)
                            ExpectedN1 = ExpectedN1 + .N1(Rows) * PctCumSpentArray3(Rows)
                            ExpectedN2 = ExpectedN2 + .N2(Rows) * PctCumSpentArray3(Rows)
                            ExpectedN1 = ExpectedN1 + .N1(Rows) * PctCumSpentArray2(Rows)
                            ExpectedN2 = ExpectedN2 + .N2(Rows) * PctCumSpentArray2(Rows)
                        ElseIf Look(0).BFE.Binding = 1 And Look(0).BFH.Binding = 0 Then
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
                        If Rows = T2 Then
                            FinalStopProb = PctCumSpentArray1(Rows) + PctCumSpentArray2(Rows)
                            If Look(0).BFE.Binding = 0 And Look(0).BFH.Binding = 0 Then
                            ElseIf Look(0).BFE.Binding = 0 And Look(0).BFH.Binding = 1 Then
                            ElseIf Look(0).BFE.Binding = 1 And Look(0).BFH.Binding = 0 Then
                            Else
                                ExpectedN1 = ExpectedN1 + Look(T1).N1(T2) * (1 - CumStopProb)
                                ExpectedN2 = ExpectedN2 + Look(T1).N2(T2) * (1 - CumStopProb)
                            End If
                        End If
                    End With
            End Select
            ' Columns no case sets stay Nothing in SpCell: 12..20 always, and 6..11 in case 1.
            For Col = 0 To 20
                SpCell(Rows, Col) = ROW(Col)
            Next
        Next
    End Sub

End Module
