' Runs a Monte Carlo simulation of a two-group comparison of normal means over the looks that
' follow baseLook in a group sequential design, then counts how often the simulated statistics
' cross each stopping boundary and builds a formatted report table. ComputeGroupResults works in
' two passes. The first pass fills zstatistic with one statistic per simulated trial and later
' look. The second pass walks every look, picks which boundaries to show and count from
' looks(0).GSDesign and the direction flag looks(0).AlternativeHypo, and turns the counts into
' proportions. Those proportions build the caller's expected sample sizes and stopping
' probabilities, which come back through ByRef arguments. For some design codes the method also
' writes looks(0).AlternativeHypo, and the caller sees that change.
Partial Module GroupSequentialReport2
    ''' <summary>
    ''' Reads sample sizes, degrees of freedom and boundaries from looks(baseLook), and reads the
    ''' simulation settings from looks(0) and meanInput. Results come back only through ByRef
    ''' arguments. rows is rebuilt as a (numLooks, 20) grid, and cumStopProb and finalStopProb are
    ''' overwritten. expectedN1 and expectedN2 are added to and never reset here, so they must be
    ''' zeroed beforehand to get a fresh total. Only countMode 0 allocates the flag arrays that the
    ''' sequential counting branch reads, and that branch runs for any value other than 1, so
    ''' callers pass 0 or 1. Each proportion is a count divided by numSims.
    ''' </summary>
    Private Sub ComputeGroupResults(ByRef alternativeFlag As Integer, ByRef baseLook As Integer, ByRef numLooks As Integer, ByRef looks() As DesignModel.LookType, ByRef reserved As Integer, ByRef cumStopProb As Double, ByRef finalStopProb As Double, ByRef expectedN1 As Double, ByRef expectedN2 As Double, ByRef numSims As Integer, ByRef panel As Pass2023.PanelFrm, ByRef meanInput As DesignModel.GSMeanType, ByRef countMode As Integer, ByRef boundScale As Double, ByRef boundOption As Integer, ByRef probFormat As String, ByRef boundFormat As String, ByRef zFormat As String, ByRef nFormat As String, ByRef rows(,) As Object, ByRef rulers() As PanelObjects.RulerType, ByRef heInfo As PanelObjects.HeType)
        Dim nPtr() As Integer
        Dim PValue() As Integer
        Dim stdErr As Double
        Dim LoSpent_n() As Integer
        Dim HiSpent_n() As Integer
        Dim tpc1, tpc2 As Integer 'number of times for Type I/II error
        ' tpc3 counts crossings of the futility boundary tied to BFE, and tpc4 counts crossings of
        ' the one tied to BFH. Both are reset at each look before counting starts.
        Dim tpc3, tpc4 As Integer
        Dim dtn As Integer
        Dim dev, dev2 As Double
        Dim idx1, idx2 As Integer
        Dim dts As Integer
        Dim at As Integer
        Dim sim As Integer
        Dim s1, s2 As Integer
        Dim stage As Integer
        Dim stageInfo As Object
        Dim dt3 As Integer
        Dim i1, i2 As Integer 'temp variable that represents the counter
        Dim diff As Double 'the difference between means for treatment 1 and 2
        Dim MaxFailDiff As Double
        Dim n1Total, n2Total As Integer
        Dim n1Max, n2Max As Integer
        Dim N1Cnt, N2Cnt As Integer 'Sample size for each treatment
        Dim RowData() As Object
        ' These are per-look proportions of simulated trials, indexed 1 to numLooks. FailP2 holds
        ' crossings of the BE bound and FailP4 crossings of the BH bound. FailP5 holds crossings
        ' of the BFE bound and FailP6 crossings of the BFH bound. Looks up to baseLook keep the
        ' zero they get from ReDim.
        Dim FailP2(), FailP4(), FailP5(), FailP6() As Double
        ' Indexed as (alternative index, stage, simulation). The stage runs from 1 to numLooks -
        ' baseLook, so stage k stands for look baseLook + k. Both writing and reading use index 1
        ' in the first dimension (at and dts), so looks(0).NumDels must be at least 1.
        Dim zstatistic(,,) As Double
        Dim std1, std2 As Double 'sample standard deviation for treatment 1 and 2
        Dim ss1, ss2 As Double 'numerator sum of square for treatment 1 and 2
        Dim ssTot As Double
        Dim numer, denom As Double
        Dim DenoTot As Double
        Dim mu1, mu2 As Double 'The sample mean for treatment 1 and 2
        Dim ss1v() As Double
        Dim ss2v() As Double
        Dim statistic As Double 'standardized difference between means for treatment 1 and 2
        Dim bx As Integer
        Dim rowPrefix As String
        Dim di As Integer
        Dim xs As Double 'a temp variable

        ' The final look's sample sizes set how many observations each simulated trial draws.
        ' Every earlier look reads a prefix of those same draws, so N1 and N2 at each later look
        ' must not exceed these maxima.
        n1Max = ValueConverter.ToInteger(looks(baseLook).N1(numLooks))
        n2Max = ValueConverter.ToInteger(looks(baseLook).N2(numLooks))
        n1Total = CInt(looks(baseLook).M1.N)
        n2Total = CInt(looks(baseLook).M2.N)
        Dim mx(n1Total) As Double
        Dim mn(n2Total) As Double
        For idx1 = 1 To n1Total
            mx(idx1) = looks(baseLook).X1(idx1)
        Next
        For idx2 = 1 To n2Total
            mn(idx2) = looks(baseLook).X2(idx2)
        Next
        ' The array is sized once for all simulations, so memory grows with NumDels × (numLooks -
        ' baseLook) × numSims. For example, 1 × 3 × 100000 gives about 300000 doubles before the
        ' 0-based padding.
        ReDim zstatistic(looks(0).NumDels, numLooks - baseLook, numSims)

        ' Both generation and storage use alternative index 1 only: Del(1) supplies the means and
        ' zstatistic(1, …) receives the statistics.
        at = 1
        ' Each pass is one complete simulated trial. It draws all observations up front and then
        ' evaluates every remaining look on growing prefixes of them, so the statistics of one
        ' trial across its looks are correlated as in a real sequential trial.
        For dt3 = 1 To numSims
            'progress report
            If dt3 Mod 1000 = 0 Then
                With panel
                    ' Every 1000th simulation appends a progress line to the panel's notes box.
                    ' The line is assembled from resource strings, the current simulation number
                    ' and numSims, so for 5000 simulations it appears five times.
                    RtfFormatting.AppendText(.RichTextBox_Notes, Global.StringTable.GetResourceString(1943926) & dt3.ToString & Global.StringTable.GetResourceString(71072) & numSims.ToString & Global.StringTable.GetResourceString(39297)) 'inserting the simulation number on the textbox in panel form
                End With
            End If
            'End progress report
            ReDim ss1v(n1Max)
            ' New 1-based arrays each simulation. Index 0 is never filled, so the loops below
            ' start at 1.
            ReDim ss2v(n2Max)

            ' Group 1 values are standard normal draws scaled by Sigma1(0) and shifted to a mean
            ' that depends on alternativeFlag.
            For s1 = 1 To n1Max
                ' With alternativeFlag 0, group 1 is centred on group 2's mean moved by the margin
                ' NIM. For AlternativeHypo 1 the group 1 mean is M2 - NIM. The expected mu1 - mu2
                ' is then -NIM, and MaxFailDiff = mu1 - mu2 + NIM has expected value 0. The other
                ' direction mirrors this with +NIM and -NIM, so either way the simulated statistic
                ' is centred on zero.
                If alternativeFlag = 0 Then
                    Select Case looks(0).AlternativeHypo
                        Case 1
                            ss1v(s1) = MixtureSimulator.NextNormal(1) * meanInput.Sigma1(0) + looks(0).Del(at).M2 - looks(0).NIM
                        Case Else
                            ss1v(s1) = MixtureSimulator.NextNormal(1) * meanInput.Sigma1(0) + looks(0).Del(at).M2 + looks(0).NIM
                    End Select
                Else
                    ' Any nonzero alternativeFlag draws group 1 around its own mean Del(at).M1, so
                    ' the shifted difference is no longer centred on zero.
                    ss1v(s1) = MixtureSimulator.NextNormal(1) * meanInput.Sigma1(0) + looks(0).Del(at).M1
                End If
            Next
            ' Group 2 always uses mean Del(at).M2 and spread Sigma2(0), whatever alternativeFlag
            ' is.
            For s2 = 1 To n2Max
                ss2v(s2) = MixtureSimulator.NextNormal(1) * meanInput.Sigma2(0) + looks(0).Del(at).M2
            Next
            ' Stage k evaluates look baseLook + k, using the first N1 and N2 observations planned
            ' for that look. Looks up to baseLook are not simulated here.
            For stage = 1 To numLooks - baseLook
                ' ValueConverter.ToInteger turns the planned sizes into counts. These counts set
                ' both the prefix length and the divisors for the means and variances.
                N1Cnt = ValueConverter.ToInteger(looks(baseLook).N1(baseLook + stage))
                N2Cnt = ValueConverter.ToInteger(looks(baseLook).N2(baseLook + stage))
                ' Sample mean of the group 1 prefix. For example, values 2, 4 and 6 with N1Cnt 3
                ' give mu1 = 4.
                mu1 = 0
                For i1 = 1 To N1Cnt
                    mu1 = mu1 + ss1v(i1)
                Next
                mu1 = mu1 / N1Cnt
                ssTot = 0
                ' Sum of squared deviations for group 1. Each term is the result of
                ' ValueConverter.SafeDifference with the observation and the negated mean, squared
                ' by multiplying it by its copy in dev2.
                For i1 = 1 To N1Cnt
                    xs = -mu1
                    dev = ValueConverter.SafeDifference(ss1v(i1), xs)
                    dev2 = dev
                    ssTot = ssTot + dev * dev2
                Next
                ' ss1 keeps the raw sum of squares for the unpooled standard error below.
                ss1 = ssTot
                ' numer is group 1's sample variance with divisor N1Cnt - 1. For example, values
                ' 2, 4 and 6 give 8 / 2 = 4 if each term equals the deviation from the mean. The
                ' pooled branch reuses numer as the group 1 variance.
                numer = ssTot / (N1Cnt - 1.0)
                std1 = Math.Sqrt(numer)

                mu2 = 0
                For i2 = 1 To N2Cnt
                    mu2 = mu2 + ss2v(i2)
                Next
                mu2 = mu2 / N2Cnt
                ssTot = 0
                ' Same steps for group 2. ss2 keeps the raw sum, and denom becomes group 2's
                ' sample variance for the pooled formula.
                For i2 = 1 To N2Cnt
                    xs = -mu2
                    dev = ValueConverter.SafeDifference(ss2v(i2), xs)
                    dev2 = dev
                    ssTot = ssTot + dev * dev2
                Next
                ss2 = ssTot
                ' Despite its name, denom here is the group 2 variance ssTot / (N2Cnt - 1), not
                ' the denominator of the final statistic.
                denom = ssTot / (N2Cnt - 1.0)
                std2 = Math.Sqrt(denom)

                ' diff itself is not used further. The statistic is built from MaxFailDiff, which
                ' moves mu1 - mu2 by the margin.
                diff = mu1 - mu2
                ' AlternativeHypo 1 adds NIM and any other value subtracts it. This undoes the
                ' shift applied to group 1 when alternativeFlag is 0. For example, M2 = 10 and NIM
                ' = 2 give a group 1 mean of 8 and an expected MaxFailDiff of 8 - 10 + 2 = 0.
                Select Case looks(0).AlternativeHypo
                    Case 1
                        MaxFailDiff = mu1 - mu2 + looks(0).NIM
                    Case Else
                        MaxFailDiff = mu1 - mu2 - looks(0).NIM
                End Select
                ' The standard error is rebuilt only when both groups have observations at this
                ' look. Otherwise stdErr keeps its value from the previous stage or simulation,
                ' because it is declared once for the whole method.
                If N1Cnt > 0 And N2Cnt > 0 Then
                    DenoTot = 0
                    ' tType 0 uses separate variances: DenoTot = s1²/n1 + s2²/n2. For example, s1²
                    ' = 4, s2² = 6 and n1 = n2 = 10 give 0.4 + 0.6 = 1, so stdErr = 1. A group
                    ' with fewer than 2 observations adds no term.
                    If meanInput.tType = 0 Then
                        If N1Cnt >= 2 Then
                            DenoTot = ss1 / (N1Cnt - 1.0) / N1Cnt
                        End If
                        If N2Cnt >= 2 Then
                            DenoTot = DenoTot + ss2 / (N2Cnt - 1.0) / N2Cnt
                        End If
                        ' stdErr starts at 0 and is only ever set to a square root, so this
                        ' comparison with -1.7E+308 does not stop the update in the code shown.
                        If stdErr <> -1.7E+308 Then
                            stdErr = Math.Sqrt(DenoTot)
                        End If
                    Else
                        ' Any other tType pools the variances: ((n1-1)s1² + (n2-1)s2²) / (n1+n2-2)
                        ' × (1/n1 + 1/n2). For example, n1 = n2 = 10, s1² = 4 and s2² = 6 give (36
                        ' + 54) / 18 = 5, and 5 × 0.2 = 1, so stdErr = 1. If either group has
                        ' fewer than 2 observations, DenoTot stays 0.
                        If N1Cnt >= 2 And N2Cnt >= 2 Then
                            DenoTot = ((N1Cnt - 1.0) * numer + (N2Cnt - 1.0) * denom) / (N1Cnt + N2Cnt - 2)
                            DenoTot = DenoTot * (1 / N1Cnt + 1 / N2Cnt)
                        End If
                        If stdErr <> -1.7E+308 Then
                            stdErr = Math.Sqrt(DenoTot)
                        End If
                    End If
                End If
                ' The standardized statistic compared with every boundary below. With MaxFailDiff
                ' 0.5 and stdErr 0.25 it is 2.
                statistic = MaxFailDiff / stdErr
                ' Stored by stage, not by look number. The counting loops read it back with index
                ' bx - baseLook.
                zstatistic(at, stage, dt3) = statistic
            Next
        Next
        ' Sets entry 0 of the base look's cumulative lower-bound spending to 0 on the caller's
        ' looks array, because looks is passed ByRef.
        looks(baseLook).BE.LoSpentCum(0) = 0
        stageInfo = ValueConverter.GetStageValue(baseLook, numLooks - 1)
        dtn = 0
        ' dts picks the first dimension of zstatistic when counting. It matches at = 1 used during
        ' generation.
        dts = 1
        ' nPtr flags a simulated trial once it has stopped at an earlier look. PValue is a second,
        ' independent stop flag used only for the BH bound in designs 2 and 3. Both start at 0 for
        ' every simulation.
        If countMode = 0 Then
            ReDim nPtr(numSims)
            ReDim PValue(numSims)
            ReDim LoSpent_n(numSims)
            ReDim HiSpent_n(numSims)
        End If
        ' The per-look proportions start at zero on every call. Looks at or before baseLook are
        ' never counted, so they add nothing to the expected sample sizes or to cumStopProb.
        ReDim FailP2(numLooks), FailP4(numLooks), FailP5(numLooks), FailP6(numLooks)
        ' Only cumStopProb is reset here. expectedN1 and expectedN2 build on the values passed in.
        cumStopProb = 0

        ' One report row per look, indexed 1 to numLooks, with columns 0 to 20. Column 0 is the
        ' look number and columns 1 and 2 are the sample sizes. Column 3 is the observed Z. The
        ' even columns from 4 hold boundaries, and the odd columns from 5 hold the proportion for
        ' the boundary to their left.
        ReDim rows(numLooks, 20) 'Save data for all looks
        ' Each pass fills RowData for look bx and copies it into rows at the end. All counting for
        ' that look happens inside the design branch.
        For bx = 1 To numLooks
            ReDim RowData(20)
            With looks(baseLook)
                ' Looks after baseLook get a prefix from the resource table in front of their
                ' sample sizes, which sets them apart from looks already reached. Looks up to
                ' baseLook get no prefix.
                If bx > baseLook Then rowPrefix = Global.StringTable.GetResourceString(81221) Else rowPrefix = ""
                RowData(0) = bx.ToString
                RowData(1) = rowPrefix & ValueFormatter.FormatValue(.N1(bx), nFormat)
                RowData(2) = rowPrefix & ValueFormatter.FormatValue(.N2(bx), nFormat)
                ' Only looks already reached show a Z, taken from looks(bx). The guard reads the
                ' base look's Z instead and skips the column when it equals -1.7E+308. Later looks
                ' get an empty column 3.
                If bx <= baseLook Then
                    If .Z <> -1.7E+308 Then
                        RowData(3) = ValueFormatter.FormatValue(looks(bx).Z, zFormat)
                    End If
                Else
                    RowData(3) = ""
                End If
            End With
            ' The design code chooses which boundary sets are shown and counted. Case 1 uses only
            ' BE. Cases 2 and 3 add BH. Cases 4 and 7 add BFE. Cases 5, 6, 8 and 9 use BE, BFE, BH
            ' and BFH together.
            Select Case looks(0).GSDesign
                Case 1
                    With looks(baseLook)
                        ' AlternativeHypo 2 uses the upper BE bound and counts trials with z above
                        ' it. Any other value uses the lower bound and counts trials with z below
                        ' it. The displayed bound goes through DesignModel.FormatBound before
                        ' ZToTBound, but the counts compare against ZToTBound of the bound as
                        ' stored.
                        If looks(0).AlternativeHypo = 2 Then
                            RowData(4) = ValueFormatter.FormatValue(ZToTBound(DesignModel.FormatBound(.BE.HiBndZ(bx), boundScale), .df(bx), boundScale, boundOption), boundFormat)
                            ' Only simulated looks are counted. For earlier looks FailP2 stays 0,
                            ' and the row still shows the bound.
                            If bx > baseLook Then
                                tpc1 = 0
                                'find total number of observation > zu among the simulated trials
                                If countMode = 1 Then
                                    ' countMode 1 counts each look on its own: a trial above the
                                    ' bound at several looks is counted at each of them, so the
                                    ' proportions across looks can add to more than 1.
                                    For sim = 1 To numSims
                                        If zstatistic(dts, bx - baseLook, sim) > ZToTBound(.BE.HiBndZ(bx), .df(bx), boundScale, boundOption) Then tpc1 = tpc1 + 1
                                    Next
                                Else
                                    ' Sequential counting: a trial counts only at the first look
                                    ' where it crosses, and nPtr then excludes it from later
                                    ' looks. For example, a trial crossing at looks 2 and 3 adds 1
                                    ' to look 2 only.
                                    For sim = 1 To numSims
                                        If nPtr(sim) = 0 Then
                                            If zstatistic(dts, bx - baseLook, sim) > ZToTBound(.BE.HiBndZ(bx), .df(bx), boundScale, boundOption) Then
                                                tpc1 = tpc1 + 1
                                                nPtr(sim) = 1
                                            End If
                                        End If
                                    Next
                                End If
                                ' For example, 1230 crossings out of 10000 simulations give FailP2
                                ' = 0.123.
                                FailP2(bx) = tpc1 / numSims
                            End If
                        Else
                            RowData(4) = ValueFormatter.FormatValue(ZToTBound(DesignModel.FormatBound(.BE.LoBndZ(bx), boundScale), .df(bx), boundScale, boundOption), boundFormat)
                            If bx > baseLook Then
                                tpc1 = 0
                                'find total number of observation < zl among the simulated trials
                                If countMode = 1 Then
                                    For sim = 1 To numSims
                                        If zstatistic(dts, bx - baseLook, sim) < ZToTBound(.BE.LoBndZ(bx), .df(bx), boundScale, boundOption) Then tpc1 = tpc1 + 1
                                    Next
                                Else
                                    For sim = 1 To numSims
                                        If nPtr(sim) = 0 Then
                                            If zstatistic(dts, bx - baseLook, sim) < ZToTBound(.BE.LoBndZ(bx), .df(bx), boundScale, boundOption) Then
                                                tpc1 = tpc1 + 1
                                                nPtr(sim) = 1
                                            End If
                                        End If
                                    Next
                                End If
                                FailP2(bx) = tpc1 / numSims
                            End If
                        End If
                        ' FormatProbability receives the look and baseLook as well as the value,
                        ' so earlier looks, whose proportion is still 0, can be shown differently.
                        RowData(5) = FormatProbability(bx, baseLook, FailP2(bx), probFormat)

                        ' Expected sample size adds each look's planned size weighted by the
                        ' chance of stopping there. For example, with N1 of 100 and 150 at looks 2
                        ' and 3 and proportions 0.2 and 0.3, the terms are 20 and 45.
                        expectedN1 = expectedN1 + .N1(bx) * FailP2(bx)
                        expectedN2 = expectedN2 + .N2(bx) * FailP2(bx)
                        cumStopProb = cumStopProb + FailP2(bx)
                        ' At the final look the trials that never stopped are charged the full
                        ' size. Continuing the example, cumStopProb = 0.5 adds 150 × 0.5 = 75, so
                        ' expectedN1 grows by 140 in total. This residual assumes the sequential
                        ' counts, where no trial is counted twice.
                        If bx = numLooks Then
                            finalStopProb = FailP2(bx)
                            expectedN1 = expectedN1 + looks(baseLook).N1(numLooks) * (1 - cumStopProb)
                            expectedN2 = expectedN2 + looks(baseLook).N2(numLooks) * (1 - cumStopProb)
                        End If
                    End With
                ' Cases 2 and 3 use an efficacy bound from BE and a second bound from BH on the
                ' opposite side. The BE proportion goes in column 5 and the BH proportion in
                ' column 7.
                Case 2, 3
                    With looks(baseLook)
                        ' Design 2 overwrites looks(0).AlternativeHypo with 2 on the caller's
                        ' array. Every later look, and any later call, then takes the upper-BE,
                        ' lower-BH branch.
                        If looks(0).GSDesign = 2 Then looks(0).AlternativeHypo = 2
                        If looks(0).AlternativeHypo = 2 Then
                            RowData(4) = ValueFormatter.FormatValue(ZToTBound(DesignModel.FormatBound(.BE.HiBndZ(bx), boundScale), .df(bx), boundScale, boundOption), boundFormat)
                            ' Column 6 shows the BH lower bound, which is checked in the opposite
                            ' direction from the BE upper bound in column 4.
                            RowData(6) = ValueFormatter.FormatValue(ZToTBound(DesignModel.FormatBound(.BH.LoBndZ(bx), boundScale), .df(bx), boundScale, boundOption), boundFormat)

                            'Terminated for overwhelming efficacy
                            If bx > baseLook Then
                                tpc1 = 0
                                tpc2 = 0
                                'find total number of observation > zu among the simulated trials
                                If countMode = 1 Then
                                    ' With countMode 1 a single z can add to at most one of the
                                    ' two counts at a look. The BE check comes first, so a value
                                    ' beyond both bounds counts only as a BE crossing.
                                    For sim = 1 To numSims
                                        If zstatistic(dts, bx - baseLook, sim) > ZToTBound(.BE.HiBndZ(bx), .df(bx), boundScale, boundOption) Then
                                            tpc1 = tpc1 + 1
                                        ElseIf zstatistic(dts, bx - baseLook, sim) < ZToTBound(.BH.LoBndZ(bx), .df(bx), boundScale, boundOption) Then
                                            tpc2 = tpc2 + 1
                                        End If
                                    Next
                                Else
                                    ' In sequential mode BE stops are flagged in nPtr and BH stops
                                    ' in PValue, which are separate flags. A trial already stopped
                                    ' for efficacy can still be counted later for BH, and the
                                    ' other way round.
                                    For sim = 1 To numSims
                                        If nPtr(sim) = 0 Then
                                            If zstatistic(dts, bx - baseLook, sim) > ZToTBound(.BE.HiBndZ(bx), .df(bx), boundScale, boundOption) Then
                                                tpc1 = tpc1 + 1
                                                nPtr(sim) = 1
                                            End If
                                        End If
                                        If PValue(sim) = 0 Then
                                            If zstatistic(dts, bx - baseLook, sim) < ZToTBound(.BH.LoBndZ(bx), .df(bx), boundScale, boundOption) Then
                                                tpc2 = tpc2 + 1
                                                PValue(sim) = 1
                                            End If
                                        End If
                                    Next
                                End If
                                ' Each proportion has the same numSims denominator. For example,
                                ' 800 BE and 150 BH crossings out of 10000 give 0.08 and 0.015.
                                FailP2(bx) = tpc1 / numSims
                                FailP4(bx) = tpc2 / numSims
                            End If
                            RowData(5) = FormatProbability(bx, baseLook, FailP2(bx), probFormat)
                            RowData(7) = FormatProbability(bx, baseLook, FailP4(bx), probFormat)
                        Else
                            ' Mirror of the branch above, with the lower BE bound and the upper BH
                            ' bound, and the comparisons reversed.
                            RowData(4) = ValueFormatter.FormatValue(ZToTBound(DesignModel.FormatBound(.BE.LoBndZ(bx), boundScale), .df(bx), boundScale, boundOption), boundFormat)
                            RowData(6) = ValueFormatter.FormatValue(ZToTBound(DesignModel.FormatBound(.BH.HiBndZ(bx), boundScale), .df(bx), boundScale, boundOption), boundFormat)

                            'Terminated for overwhelming efficacy
                            If bx > baseLook Then
                                tpc1 = 0
                                tpc2 = 0
                                If countMode = 1 Then
                                    For sim = 1 To numSims
                                        If zstatistic(dts, bx - baseLook, sim) < ZToTBound(.BE.LoBndZ(bx), .df(bx), boundScale, boundOption) Then
                                            tpc1 = tpc1 + 1
                                        ElseIf zstatistic(dts, bx - baseLook, sim) > ZToTBound(.BH.HiBndZ(bx), .df(bx), boundScale, boundOption) Then
                                            tpc2 = tpc2 + 1
                                        End If
                                    Next
                                Else
                                    For sim = 1 To numSims
                                        If nPtr(sim) = 0 Then
                                            If zstatistic(dts, bx - baseLook, sim) < ZToTBound(.BE.LoBndZ(bx), .df(bx), boundScale, boundOption) Then
                                                tpc1 = tpc1 + 1
                                                nPtr(sim) = 1
                                            End If
                                        End If
                                        If PValue(sim) = 0 Then
                                            If zstatistic(dts, bx - baseLook, sim) > ZToTBound(.BH.HiBndZ(bx), .df(bx), boundScale, boundOption) Then
                                                tpc2 = tpc2 + 1
                                                PValue(sim) = 1
                                            End If
                                        End If
                                    Next
                                End If
                                FailP2(bx) = tpc1 / numSims
                                FailP4(bx) = tpc2 / numSims
                            End If
                            RowData(5) = FormatProbability(bx, baseLook, FailP2(bx), probFormat)
                            RowData(7) = FormatProbability(bx, baseLook, FailP4(bx), probFormat)
                        End If
                        ' Both kinds of stop end the trial here, so their proportions are added
                        ' together in the expected sizes and in cumStopProb. finalStopProb is the
                        ' combined proportion at the last look only.
                        expectedN1 = expectedN1 + .N1(bx) * (FailP2(bx) + FailP4(bx))
                        expectedN2 = expectedN2 + .N2(bx) * (FailP2(bx) + FailP4(bx))
                        cumStopProb = cumStopProb + (FailP2(bx) + FailP4(bx))
                        If bx = numLooks Then
                            finalStopProb = FailP2(bx) + FailP4(bx)
                            expectedN1 = expectedN1 + looks(baseLook).N1(numLooks) * (1 - cumStopProb)
                            expectedN2 = expectedN2 + looks(baseLook).N2(numLooks) * (1 - cumStopProb)
                        End If
                    End With
                ' Case 4 pairs the BE efficacy bound with a BFE futility bound. Whether a futility
                ' crossing ends the trial depends on looks(0).BFE.Binding.
                Case 4
                    With looks(baseLook)
                        If looks(0).AlternativeHypo = 2 Then
                            RowData(4) = ValueFormatter.FormatValue(ZToTBound(DesignModel.FormatBound(.BE.HiBndZ(bx), boundScale), .df(bx), boundScale, boundOption), boundFormat)
                            RowData(6) = ValueFormatter.FormatValue(ZToTBound(DesignModel.FormatBound(.BFE.LoBndZ(bx), boundScale), .df(bx), boundScale, boundOption), boundFormat)
                            'Terminated for overwhelming efficacy
                            If bx > baseLook Then
                                tpc1 = 0
                                tpc3 = 0
                                If countMode = 1 Then
                                    For sim = 1 To numSims
                                        If zstatistic(dts, bx - baseLook, sim) > ZToTBound(.BE.HiBndZ(bx), .df(bx), boundScale, boundOption) Then
                                            tpc1 = tpc1 + 1
                                        ElseIf zstatistic(dts, bx - baseLook, sim) < ZToTBound(.BFE.LoBndZ(bx), .df(bx), boundScale, boundOption) Then
                                            tpc3 = tpc3 + 1
                                        End If
                                    Next
                                Else
                                    For sim = 1 To numSims
                                        If nPtr(sim) = 0 Then
                                            If zstatistic(dts, bx - baseLook, sim) > ZToTBound(.BE.HiBndZ(bx), .df(bx), boundScale, boundOption) Then
                                                tpc1 = tpc1 + 1
                                                nPtr(sim) = 1
                                            End If
                                        End If
                                        ' With Binding 0 a futility crossing stops the trial
                                        ' through nPtr, so it is counted once and excluded from
                                        ' later looks. The BE check runs first, so a trial stopped
                                        ' for efficacy at this look is not also counted as futile.
                                        If looks(0).BFE.Binding = 0 Then
                                            If nPtr(sim) = 0 Then
                                                If zstatistic(dts, bx - baseLook, sim) < ZToTBound(.BFE.LoBndZ(bx), .df(bx), boundScale, boundOption) Then
                                                    tpc3 = tpc3 + 1
                                                    nPtr(sim) = 1
                                                End If
                                            End If
                                        Else
                                            ' With any other Binding value, futility crossings are
                                            ' counted at every look without setting nPtr, so only
                                            ' BE crossings remove a trial from later counting.
                                            If zstatistic(dts, bx - baseLook, sim) < ZToTBound(.BFE.LoBndZ(bx), .df(bx), boundScale, boundOption) Then tpc3 = tpc3 + 1
                                        End If
                                    Next
                                End If
                                FailP2(bx) = tpc1 / numSims
                                FailP5(bx) = tpc3 / numSims
                            End If
                            RowData(5) = FormatProbability(bx, baseLook, FailP2(bx), probFormat)
                            RowData(7) = FormatProbability(bx, baseLook, FailP5(bx), probFormat)
                        Else
                            RowData(4) = ValueFormatter.FormatValue(ZToTBound(DesignModel.FormatBound(.BE.LoBndZ(bx), boundScale), .df(bx), boundScale, boundOption), boundFormat)
                            RowData(6) = ValueFormatter.FormatValue(ZToTBound(DesignModel.FormatBound(.BFE.HiBndZ(bx), boundScale), .df(bx), boundScale, boundOption), boundFormat)

                            'Terminated for overwhelming efficacy
                            If bx > baseLook Then
                                tpc1 = 0
                                tpc3 = 0
                                If countMode = 1 Then
                                    For sim = 1 To numSims
                                        If zstatistic(dts, bx - baseLook, sim) < ZToTBound(.BE.LoBndZ(bx), .df(bx), boundScale, boundOption) Then
                                            tpc1 = tpc1 + 1
                                        ElseIf zstatistic(dts, bx - baseLook, sim) > ZToTBound(.BFE.HiBndZ(bx), .df(bx), boundScale, boundOption) Then
                                            tpc3 = tpc3 + 1
                                        End If
                                    Next
                                Else
                                    For sim = 1 To numSims
                                        If nPtr(sim) = 0 Then
                                            If zstatistic(dts, bx - baseLook, sim) < ZToTBound(.BE.LoBndZ(bx), .df(bx), boundScale, boundOption) Then
                                                tpc1 = tpc1 + 1
                                                nPtr(sim) = 1
                                            End If
                                        End If
                                        If looks(0).BFE.Binding = 0 Then
                                            If nPtr(sim) = 0 Then
                                                If zstatistic(dts, bx - baseLook, sim) > ZToTBound(.BFE.HiBndZ(bx), .df(bx), boundScale, boundOption) Then
                                                    tpc3 = tpc3 + 1
                                                    nPtr(sim) = 1
                                                End If
                                            End If
                                        Else
                                            If zstatistic(dts, bx - baseLook, sim) > ZToTBound(.BFE.HiBndZ(bx), .df(bx), boundScale, boundOption) Then tpc3 = tpc3 + 1
                                        End If
                                    Next
                                End If
                                FailP2(bx) = tpc1 / numSims
                                FailP5(bx) = tpc3 / numSims
                            End If
                            RowData(5) = FormatProbability(bx, baseLook, FailP2(bx), probFormat)
                            RowData(7) = FormatProbability(bx, baseLook, FailP5(bx), probFormat)
                        End If
                        ' Futility proportions add to the expected sample size only when Binding
                        ' is 0, because only then do they stop a trial. Otherwise only efficacy
                        ' stops are weighted.
                        If looks(0).BFE.Binding = 0 Then
                            expectedN1 = expectedN1 + .N1(bx) * (FailP2(bx) + FailP5(bx))
                            expectedN2 = expectedN2 + .N2(bx) * (FailP2(bx) + FailP5(bx))
                        Else
                            expectedN1 = expectedN1 + .N1(bx) * FailP2(bx)
                            expectedN2 = expectedN2 + .N2(bx) * FailP2(bx)
                        End If
                        ' cumStopProb and finalStopProb cover BE crossings only, in both binding
                        ' modes.
                        cumStopProb = cumStopProb + FailP2(bx)
                        If bx = numLooks Then
                            finalStopProb = FailP2(bx)
                            ' The full-size residual for trials that never stopped is added only
                            ' when Binding is not 0. With Binding 0, trials that run to the final
                            ' look add no residual here.
                            If looks(0).BFE.Binding <> 0 Then
                                expectedN1 = expectedN1 + looks(baseLook).N1(numLooks) * (1 - cumStopProb)
                                expectedN2 = expectedN2 + looks(baseLook).N2(numLooks) * (1 - cumStopProb)
                            End If
                        End If
                    End With
                ' Cases 5 and 6 show four bounds: BE and BFE on one side, and BH and BFH on the
                ' other, written to columns 4, 6, 8 and 10 with proportions in 5, 7, 9 and 11.
                Case 5, 6
                    With looks(baseLook)
                        ' Design 5 overwrites looks(0).AlternativeHypo with 2, so every look, and
                        ' any later call, takes the upper-BE, lower-BH branch.
                        If looks(0).GSDesign = 5 Then looks(0).AlternativeHypo = 2
                        If looks(0).AlternativeHypo = 2 Then
                            RowData(4) = ValueFormatter.FormatValue(ZToTBound(DesignModel.FormatBound(.BE.HiBndZ(bx), boundScale), .df(bx), boundScale, boundOption), boundFormat)
                            RowData(6) = ValueFormatter.FormatValue(ZToTBound(DesignModel.FormatBound(.BFE.LoBndZ(bx), boundScale), .df(bx), boundScale, boundOption), boundFormat)
                            RowData(8) = ValueFormatter.FormatValue(ZToTBound(DesignModel.FormatBound(.BH.LoBndZ(bx), boundScale), .df(bx), boundScale, boundOption), boundFormat)
                            RowData(10) = ValueFormatter.FormatValue(ZToTBound(DesignModel.FormatBound(.BFH.HiBndZ(bx), boundScale), .df(bx), boundScale, boundOption), boundFormat)
                            'Terminated for overwhelming efficacy
                            If bx > baseLook Then
                                tpc1 = 0
                                tpc3 = 0
                                tpc2 = 0
                                tpc4 = 0
                                ' In countMode 1 the BE/BFE pair and the BH/BFH pair are checked
                                ' separately, each as an If/ElseIf, so one z can add to one count
                                ' in each pair.
                                If countMode = 1 Then
                                    For sim = 1 To numSims
                                        If zstatistic(dts, bx - baseLook, sim) > ZToTBound(.BE.HiBndZ(bx), .df(bx), boundScale, boundOption) Then
                                            tpc1 = tpc1 + 1
                                        ElseIf zstatistic(dts, bx - baseLook, sim) < ZToTBound(.BFE.LoBndZ(bx), .df(bx), boundScale, boundOption) Then
                                            tpc3 = tpc3 + 1
                                        End If
                                        If zstatistic(dts, bx - baseLook, sim) < ZToTBound(.BH.LoBndZ(bx), .df(bx), boundScale, boundOption) Then
                                            tpc2 = tpc2 + 1
                                        ElseIf zstatistic(dts, bx - baseLook, sim) > ZToTBound(.BFH.HiBndZ(bx), .df(bx), boundScale, boundOption) Then
                                            tpc4 = tpc4 + 1
                                        End If
                                    Next
                                Else
                                    For sim = 1 To numSims
                                        ' Order matters here: BE is checked first, then BH, then
                                        ' futility. Each check runs only while nPtr is 0, so a
                                        ' trial beyond both BE and BH counts as BE only.
                                        If nPtr(sim) = 0 Then
                                            If zstatistic(dts, bx - baseLook, sim) > ZToTBound(.BE.HiBndZ(bx), .df(bx), boundScale, boundOption) Then
                                                tpc1 = tpc1 + 1
                                                nPtr(sim) = 1
                                            End If
                                        End If
                                        If nPtr(sim) = 0 Then
                                            If zstatistic(dts, bx - baseLook, sim) < ZToTBound(.BH.LoBndZ(bx), .df(bx), boundScale, boundOption) Then
                                                tpc2 = tpc2 + 1
                                                nPtr(sim) = 1
                                            End If
                                        End If
                                        If nPtr(sim) = 0 Then
                                            ' With both futility bounds non-binding, a trial stops
                                            ' for futility only when z lies beyond both of them at
                                            ' once. Such a trial adds to tpc3 and tpc4 together.
                                            If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                                If zstatistic(dts, bx - baseLook, sim) < ZToTBound(.BFE.LoBndZ(bx), .df(bx), boundScale, boundOption) And zstatistic(dts, bx - baseLook, sim) > ZToTBound(.BFH.HiBndZ(bx), .df(bx), boundScale, boundOption) Then
                                                    tpc3 = tpc3 + 1
                                                    tpc4 = tpc4 + 1
                                                    nPtr(sim) = 1
                                                End If
                                            ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                                If zstatistic(dts, bx - baseLook, sim) < ZToTBound(.BFE.LoBndZ(bx), .df(bx), boundScale, boundOption) And zstatistic(dts, bx - baseLook, sim) > ZToTBound(.BFH.HiBndZ(bx), .df(bx), boundScale, boundOption) Then
                                                    tpc3 = tpc3 + 1
                                                    nPtr(sim) = 1
                                                End If
                                                If zstatistic(dts, bx - baseLook, sim) > ZToTBound(.BFH.HiBndZ(bx), .df(bx), boundScale, boundOption) Then
                                                    tpc4 = tpc4 + 1
                                                End If
                                            ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                                ' BFE binding and BFH non-binding: any BFE crossing
                                                ' adds to tpc3 without stopping. The joint crossing
                                                ' adds to tpc4 and stops the trial.
                                                If zstatistic(dts, bx - baseLook, sim) < ZToTBound(.BFE.LoBndZ(bx), .df(bx), boundScale, boundOption) Then
                                                    tpc3 = tpc3 + 1
                                                End If
                                                If zstatistic(dts, bx - baseLook, sim) < ZToTBound(.BFE.LoBndZ(bx), .df(bx), boundScale, boundOption) And zstatistic(dts, bx - baseLook, sim) > ZToTBound(.BFH.HiBndZ(bx), .df(bx), boundScale, boundOption) Then
                                                    tpc4 = tpc4 + 1
                                                    nPtr(sim) = 1
                                                End If
                                            Else
                                                ' Any other binding combination counts both futility
                                                ' crossings without setting nPtr, so futility never
                                                ' removes a trial from later looks.
                                                If zstatistic(dts, bx - baseLook, sim) < ZToTBound(.BFE.LoBndZ(bx), .df(bx), boundScale, boundOption) Then
                                                    tpc3 = tpc3 + 1
                                                End If
                                                If zstatistic(dts, bx - baseLook, sim) > ZToTBound(.BFH.HiBndZ(bx), .df(bx), boundScale, boundOption) Then
                                                    tpc4 = tpc4 + 1
                                                End If
                                            End If
                                        End If
                                    Next
                                End If
                                ' The numbering is not in order: tpc1 goes to FailP2 (BE), tpc3 to
                                ' FailP5 (BFE), tpc2 to FailP4 (BH) and tpc4 to FailP6 (BFH).
                                FailP2(bx) = tpc1 / numSims
                                FailP5(bx) = tpc3 / numSims
                                FailP4(bx) = tpc2 / numSims
                                FailP6(bx) = tpc4 / numSims
                            End If
                            RowData(5) = FormatProbability(bx, baseLook, FailP2(bx), probFormat)
                            RowData(7) = FormatProbability(bx, baseLook, FailP5(bx), probFormat)
                            RowData(9) = FormatProbability(bx, baseLook, FailP4(bx), probFormat)
                            RowData(11) = FormatProbability(bx, baseLook, FailP6(bx), probFormat)
                        Else
                            ' Mirror of the branch above: lower BE, upper BFE, upper BH and lower
                            ' BFH, with every comparison reversed.
                            RowData(4) = ValueFormatter.FormatValue(ZToTBound(DesignModel.FormatBound(.BE.LoBndZ(bx), boundScale), .df(bx), boundScale, boundOption), boundFormat)
                            RowData(6) = ValueFormatter.FormatValue(ZToTBound(DesignModel.FormatBound(.BFE.HiBndZ(bx), boundScale), .df(bx), boundScale, boundOption), boundFormat)
                            RowData(8) = ValueFormatter.FormatValue(ZToTBound(DesignModel.FormatBound(.BH.HiBndZ(bx), boundScale), .df(bx), boundScale, boundOption), boundFormat)
                            RowData(10) = ValueFormatter.FormatValue(ZToTBound(DesignModel.FormatBound(.BFH.LoBndZ(bx), boundScale), .df(bx), boundScale, boundOption), boundFormat)
                            'Terminated for overwhelming efficacy
                            If bx > baseLook Then
                                tpc1 = 0
                                tpc3 = 0
                                tpc2 = 0
                                tpc4 = 0
                                If countMode = 1 Then
                                    For sim = 1 To numSims
                                        If zstatistic(dts, bx - baseLook, sim) < ZToTBound(.BE.LoBndZ(bx), .df(bx), boundScale, boundOption) Then
                                            tpc1 = tpc1 + 1
                                        ElseIf zstatistic(dts, bx - baseLook, sim) > ZToTBound(.BFE.HiBndZ(bx), .df(bx), boundScale, boundOption) Then
                                            tpc3 = tpc3 + 1
                                        End If
                                        If zstatistic(dts, bx - baseLook, sim) > ZToTBound(.BH.HiBndZ(bx), .df(bx), boundScale, boundOption) Then
                                            tpc2 = tpc2 + 1
                                        ElseIf zstatistic(dts, bx - baseLook, sim) < ZToTBound(.BFH.LoBndZ(bx), .df(bx), boundScale, boundOption) Then
                                            tpc4 = tpc4 + 1
                                        End If
                                    Next
                                Else
                                    For sim = 1 To numSims
                                        If nPtr(sim) = 0 Then
                                            If zstatistic(dts, bx - baseLook, sim) < ZToTBound(.BE.LoBndZ(bx), .df(bx), boundScale, boundOption) Then
                                                tpc1 = tpc1 + 1
                                                nPtr(sim) = 1
                                            End If
                                        End If
                                        If nPtr(sim) = 0 Then
                                            If zstatistic(dts, bx - baseLook, sim) > ZToTBound(.BH.HiBndZ(bx), .df(bx), boundScale, boundOption) Then
                                                tpc2 = tpc2 + 1
                                                nPtr(sim) = 1
                                            End If
                                        End If
                                        If nPtr(sim) = 0 Then
                                            If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                                If zstatistic(dts, bx - baseLook, sim) > ZToTBound(.BFE.HiBndZ(bx), .df(bx), boundScale, boundOption) And zstatistic(dts, bx - baseLook, sim) < ZToTBound(.BFH.LoBndZ(bx), .df(bx), boundScale, boundOption) Then
                                                    tpc3 = tpc3 + 1
                                                    tpc4 = tpc4 + 1
                                                    nPtr(sim) = 1
                                                End If
                                            ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                                If zstatistic(dts, bx - baseLook, sim) > ZToTBound(.BFE.HiBndZ(bx), .df(bx), boundScale, boundOption) And zstatistic(dts, bx - baseLook, sim) < ZToTBound(.BFH.LoBndZ(bx), .df(bx), boundScale, boundOption) Then
                                                    tpc3 = tpc3 + 1
                                                    nPtr(sim) = 1
                                                End If
                                                If zstatistic(dts, bx - baseLook, sim) < ZToTBound(.BFH.LoBndZ(bx), .df(bx), boundScale, boundOption) Then
                                                    tpc4 = tpc4 + 1
                                                End If
                                            ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                                If zstatistic(dts, bx - baseLook, sim) > ZToTBound(.BFE.HiBndZ(bx), .df(bx), boundScale, boundOption) Then
                                                    tpc3 = tpc3 + 1
                                                End If
                                                If zstatistic(dts, bx - baseLook, sim) > ZToTBound(.BFE.HiBndZ(bx), .df(bx), boundScale, boundOption) And zstatistic(dts, bx - baseLook, sim) < ZToTBound(.BFH.LoBndZ(bx), .df(bx), boundScale, boundOption) Then
                                                    tpc4 = tpc4 + 1
                                                    nPtr(sim) = 1
                                                End If
                                            Else
                                                If zstatistic(dts, bx - baseLook, sim) > ZToTBound(.BFE.HiBndZ(bx), .df(bx), boundScale, boundOption) Then
                                                    tpc3 = tpc3 + 1
                                                End If
                                                If zstatistic(dts, bx - baseLook, sim) < ZToTBound(.BFH.LoBndZ(bx), .df(bx), boundScale, boundOption) Then
                                                    tpc4 = tpc4 + 1
                                                End If
                                            End If
                                        End If
                                    Next
                                End If
                                FailP2(bx) = tpc1 / numSims
                                FailP5(bx) = tpc3 / numSims
                                FailP4(bx) = tpc2 / numSims
                                FailP6(bx) = tpc4 / numSims
                            End If
                            RowData(5) = FormatProbability(bx, baseLook, FailP2(bx), probFormat)
                            RowData(7) = FormatProbability(bx, baseLook, FailP5(bx), probFormat)
                            RowData(9) = FormatProbability(bx, baseLook, FailP4(bx), probFormat)
                            RowData(11) = FormatProbability(bx, baseLook, FailP6(bx), probFormat)
                        End If
                        ' The proportions added to the expected sizes depend on the binding pair.
                        ' BE and BH always count. BFE adds when it is non-binding. BFH adds only
                        ' when BFE is binding and BFH is not.
                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                            expectedN1 = expectedN1 + .N1(bx) * FailP2(bx)
                            expectedN2 = expectedN2 + .N2(bx) * FailP2(bx)
                            expectedN1 = expectedN1 + .N1(bx) * FailP5(bx)
                            expectedN2 = expectedN2 + .N2(bx) * FailP5(bx)
                            expectedN1 = expectedN1 + .N1(bx) * FailP4(bx)
                            expectedN2 = expectedN2 + .N2(bx) * FailP4(bx)
                        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                            expectedN1 = expectedN1 + .N1(bx) * FailP2(bx)
                            expectedN2 = expectedN2 + .N2(bx) * FailP2(bx)
                            expectedN1 = expectedN1 + .N1(bx) * FailP5(bx)
                            expectedN2 = expectedN2 + .N2(bx) * FailP5(bx)
                            expectedN1 = expectedN1 + .N1(bx) * FailP4(bx)
                            expectedN2 = expectedN2 + .N2(bx) * FailP4(bx)
                        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                            expectedN1 = expectedN1 + .N1(bx) * FailP2(bx)
                            expectedN2 = expectedN2 + .N2(bx) * FailP2(bx)
                            expectedN1 = expectedN1 + .N1(bx) * FailP6(bx)
                            expectedN2 = expectedN2 + .N2(bx) * FailP6(bx)
                            expectedN1 = expectedN1 + .N1(bx) * FailP4(bx)
                            expectedN2 = expectedN2 + .N2(bx) * FailP4(bx)
                        Else
                            expectedN1 = expectedN1 + .N1(bx) * FailP2(bx)
                            expectedN2 = expectedN2 + .N2(bx) * FailP2(bx)
                            expectedN1 = expectedN1 + .N1(bx) * FailP4(bx)
                            expectedN2 = expectedN2 + .N2(bx) * FailP4(bx)
                        End If
                        ' Only BE and BH crossings enter cumStopProb and finalStopProb, whatever
                        ' the binding settings.
                        cumStopProb = cumStopProb + (FailP2(bx) + FailP4(bx))
                        If bx = numLooks Then
                            finalStopProb = FailP2(bx) + FailP4(bx)

                            ' The three empty branches leave the expected sizes unchanged at the
                            ' final look. Only the combination that falls through to Else adds the
                            ' full-size residual 1 - cumStopProb.
                            If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                            ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                            ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                            Else
                                expectedN1 = expectedN1 + looks(baseLook).N1(numLooks) * (1 - cumStopProb)
                                expectedN2 = expectedN2 + looks(baseLook).N2(numLooks) * (1 - cumStopProb)
                            End If
                        End If
                    End With
                ' Case 7 has the same bounds, counting rules and expected-size rules as case 4,
                ' using BE and BFE.
                Case 7
                    With looks(baseLook)
                        If looks(0).AlternativeHypo = 2 Then
                            RowData(4) = ValueFormatter.FormatValue(ZToTBound(DesignModel.FormatBound(.BE.HiBndZ(bx), boundScale), .df(bx), boundScale, boundOption), boundFormat)
                            RowData(6) = ValueFormatter.FormatValue(ZToTBound(DesignModel.FormatBound(.BFE.LoBndZ(bx), boundScale), .df(bx), boundScale, boundOption), boundFormat)
                            'Terminated for overwhelming efficacy
                            If bx > baseLook Then
                                tpc1 = 0
                                tpc3 = 0
                                If countMode = 1 Then
                                    For sim = 1 To numSims
                                        If zstatistic(dts, bx - baseLook, sim) > ZToTBound(.BE.HiBndZ(bx), .df(bx), boundScale, boundOption) Then
                                            tpc1 = tpc1 + 1
                                        ElseIf zstatistic(dts, bx - baseLook, sim) < ZToTBound(.BFE.LoBndZ(bx), .df(bx), boundScale, boundOption) Then
                                            tpc3 = tpc3 + 1
                                        End If
                                    Next
                                Else
                                    For sim = 1 To numSims
                                        If nPtr(sim) = 0 Then
                                            If zstatistic(dts, bx - baseLook, sim) > ZToTBound(.BE.HiBndZ(bx), .df(bx), boundScale, boundOption) Then
                                                tpc1 = tpc1 + 1
                                                nPtr(sim) = 1
                                            End If
                                        End If
                                        If looks(0).BFE.Binding = 0 Then
                                            If nPtr(sim) = 0 Then
                                                If zstatistic(dts, bx - baseLook, sim) < ZToTBound(.BFE.LoBndZ(bx), .df(bx), boundScale, boundOption) Then
                                                    tpc3 = tpc3 + 1
                                                    nPtr(sim) = 1
                                                End If
                                            End If
                                        Else
                                            If zstatistic(dts, bx - baseLook, sim) < ZToTBound(.BFE.LoBndZ(bx), .df(bx), boundScale, boundOption) Then tpc3 = tpc3 + 1
                                        End If
                                    Next
                                End If
                                FailP2(bx) = tpc1 / numSims
                                FailP5(bx) = tpc3 / numSims
                            End If
                            RowData(5) = FormatProbability(bx, baseLook, FailP2(bx), probFormat)
                            RowData(7) = FormatProbability(bx, baseLook, FailP5(bx), probFormat)
                        Else
                            RowData(4) = ValueFormatter.FormatValue(ZToTBound(DesignModel.FormatBound(.BE.LoBndZ(bx), boundScale), .df(bx), boundScale, boundOption), boundFormat)
                            RowData(6) = ValueFormatter.FormatValue(ZToTBound(DesignModel.FormatBound(.BFE.HiBndZ(bx), boundScale), .df(bx), boundScale, boundOption), boundFormat)
                            'Terminated for overwhelming efficacy
                            If bx > baseLook Then
                                tpc1 = 0
                                tpc3 = 0
                                If countMode = 1 Then
                                    For sim = 1 To numSims
                                        If zstatistic(dts, bx - baseLook, sim) < ZToTBound(.BE.LoBndZ(bx), .df(bx), boundScale, boundOption) Then
                                            tpc1 = tpc1 + 1
                                        ElseIf zstatistic(dts, bx - baseLook, sim) > ZToTBound(.BFE.HiBndZ(bx), .df(bx), boundScale, boundOption) Then
                                            tpc3 = tpc3 + 1
                                        End If
                                    Next
                                Else
                                    For sim = 1 To numSims
                                        If nPtr(sim) = 0 Then
                                            If zstatistic(dts, bx - baseLook, sim) < ZToTBound(.BE.LoBndZ(bx), .df(bx), boundScale, boundOption) Then
                                                tpc1 = tpc1 + 1  'updating whether the trial pass the boundary
                                                nPtr(sim) = 1
                                            End If
                                        End If
                                        If looks(0).BFE.Binding = 0 Then
                                            If nPtr(sim) = 0 Then
                                                If zstatistic(dts, bx - baseLook, sim) > ZToTBound(.BFE.HiBndZ(bx), .df(bx), boundScale, boundOption) Then
                                                    tpc3 = tpc3 + 1  ' updating whether the trial pass the futility boundary
                                                    nPtr(sim) = 1
                                                End If
                                            End If
                                        Else
                                            If zstatistic(dts, bx - baseLook, sim) > ZToTBound(.BFE.HiBndZ(bx), .df(bx), boundScale, boundOption) Then tpc3 = tpc3 + 1  ' updating whether the trial pass the futility boundary
                                        End If
                                    Next
                                End If
                                FailP2(bx) = tpc1 / numSims
                                FailP5(bx) = tpc3 / numSims
                            End If
                            RowData(5) = FormatProbability(bx, baseLook, FailP2(bx), probFormat)
                            RowData(7) = FormatProbability(bx, baseLook, FailP5(bx), probFormat)

                        End If
                        ' Same weighting as case 4: futility proportions count toward the expected
                        ' sizes only when BFE.Binding is 0.
                        If looks(0).BFE.Binding = 0 Then
                            expectedN1 = expectedN1 + .N1(bx) * (FailP2(bx) + FailP5(bx))
                            expectedN2 = expectedN2 + .N2(bx) * (FailP2(bx) + FailP5(bx))
                        Else
                            expectedN1 = expectedN1 + .N1(bx) * FailP2(bx)
                            expectedN2 = expectedN2 + .N2(bx) * FailP2(bx)
                        End If
                        cumStopProb = cumStopProb + FailP2(bx)
                        If bx = numLooks Then
                            finalStopProb = FailP2(bx)
                            ' As in case 4, the residual for trials never stopped is added only
                            ' when BFE.Binding is not 0.
                            If looks(0).BFE.Binding <> 0 Then
                                expectedN1 = expectedN1 + looks(baseLook).N1(numLooks) * (1 - cumStopProb)
                                expectedN2 = expectedN2 + looks(baseLook).N2(numLooks) * (1 - cumStopProb)
                            End If
                        End If
                    End With
                ' Cases 8 and 9 repeat the four-bound logic of cases 5 and 6.
                Case 8, 9
                    With looks(baseLook)
                        ' Design 8 overwrites looks(0).AlternativeHypo with 2 on the caller's
                        ' array.
                        If looks(0).GSDesign = 8 Then looks(0).AlternativeHypo = 2

                        If looks(0).AlternativeHypo = 2 Then
                            RowData(4) = ValueFormatter.FormatValue(ZToTBound(DesignModel.FormatBound(.BE.HiBndZ(bx), boundScale), .df(bx), boundScale, boundOption), boundFormat)
                            RowData(6) = ValueFormatter.FormatValue(ZToTBound(DesignModel.FormatBound(.BFE.LoBndZ(bx), boundScale), .df(bx), boundScale, boundOption), boundFormat)
                            RowData(8) = ValueFormatter.FormatValue(ZToTBound(DesignModel.FormatBound(.BH.LoBndZ(bx), boundScale), .df(bx), boundScale, boundOption), boundFormat)
                            RowData(10) = ValueFormatter.FormatValue(ZToTBound(DesignModel.FormatBound(.BFH.HiBndZ(bx), boundScale), .df(bx), boundScale, boundOption), boundFormat)
                            'Terminated for overwhelming efficacy
                            If bx > baseLook Then
                                tpc1 = 0
                                tpc3 = 0
                                tpc2 = 0
                                tpc4 = 0
                                If countMode = 1 Then
                                    For sim = 1 To numSims
                                        If zstatistic(dts, bx - baseLook, sim) > ZToTBound(.BE.HiBndZ(bx), .df(bx), boundScale, boundOption) Then
                                            tpc1 = tpc1 + 1
                                        ElseIf zstatistic(dts, bx - baseLook, sim) < ZToTBound(.BFE.LoBndZ(bx), .df(bx), boundScale, boundOption) Then
                                            tpc3 = tpc3 + 1
                                        End If
                                        If zstatistic(dts, bx - baseLook, sim) < ZToTBound(.BH.LoBndZ(bx), .df(bx), boundScale, boundOption) Then
                                            tpc2 = tpc2 + 1
                                        ElseIf zstatistic(dts, bx - baseLook, sim) > ZToTBound(.BFH.HiBndZ(bx), .df(bx), boundScale, boundOption) Then
                                            tpc4 = tpc4 + 1
                                        End If
                                    Next
                                Else
                                    For sim = 1 To numSims
                                        If nPtr(sim) = 0 Then
                                            If zstatistic(dts, bx - baseLook, sim) > ZToTBound(.BE.HiBndZ(bx), .df(bx), boundScale, boundOption) Then
                                                tpc1 = tpc1 + 1
                                                nPtr(sim) = 1
                                            End If
                                        End If
                                        If nPtr(sim) = 0 Then
                                            If zstatistic(dts, bx - baseLook, sim) < ZToTBound(.BH.LoBndZ(bx), .df(bx), boundScale, boundOption) Then
                                                tpc2 = tpc2 + 1
                                                nPtr(sim) = 1
                                            End If
                                        End If
                                        If nPtr(sim) = 0 Then
                                            ' Same four binding combinations as in case 5. The
                                            ' joint futility crossing, with z beyond both BFE and
                                            ' BFH, is the only futility event that can set nPtr,
                                            ' and which counter it feeds depends on the
                                            ' combination.
                                            If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                                If zstatistic(dts, bx - baseLook, sim) < ZToTBound(.BFE.LoBndZ(bx), .df(bx), boundScale, boundOption) And zstatistic(dts, bx - baseLook, sim) > ZToTBound(.BFH.HiBndZ(bx), .df(bx), boundScale, boundOption) Then
                                                    tpc3 = tpc3 + 1
                                                    tpc4 = tpc4 + 1
                                                    nPtr(sim) = 1
                                                End If
                                            ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                                If zstatistic(dts, bx - baseLook, sim) < ZToTBound(.BFE.LoBndZ(bx), .df(bx), boundScale, boundOption) And zstatistic(dts, bx - baseLook, sim) > ZToTBound(.BFH.HiBndZ(bx), .df(bx), boundScale, boundOption) Then
                                                    tpc3 = tpc3 + 1
                                                    nPtr(sim) = 1
                                                End If
                                                If zstatistic(dts, bx - baseLook, sim) > ZToTBound(.BFH.HiBndZ(bx), .df(bx), boundScale, boundOption) Then
                                                    tpc4 = tpc4 + 1
                                                End If
                                            ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                                If zstatistic(dts, bx - baseLook, sim) < ZToTBound(.BFE.LoBndZ(bx), .df(bx), boundScale, boundOption) Then
                                                    tpc3 = tpc3 + 1
                                                End If
                                                If zstatistic(dts, bx - baseLook, sim) < ZToTBound(.BFE.LoBndZ(bx), .df(bx), boundScale, boundOption) And zstatistic(dts, bx - baseLook, sim) > ZToTBound(.BFH.HiBndZ(bx), .df(bx), boundScale, boundOption) Then
                                                    tpc4 = tpc4 + 1
                                                    nPtr(sim) = 1
                                                End If
                                            Else
                                                If zstatistic(dts, bx - baseLook, sim) < ZToTBound(.BFE.LoBndZ(bx), .df(bx), boundScale, boundOption) Then
                                                    tpc3 = tpc3 + 1
                                                End If
                                                If zstatistic(dts, bx - baseLook, sim) > ZToTBound(.BFH.HiBndZ(bx), .df(bx), boundScale, boundOption) Then
                                                    tpc4 = tpc4 + 1
                                                End If
                                            End If
                                        End If
                                    Next
                                End If
                                FailP2(bx) = tpc1 / numSims
                                FailP5(bx) = tpc3 / numSims
                                FailP4(bx) = tpc2 / numSims
                                FailP6(bx) = tpc4 / numSims
                            End If
                            RowData(5) = FormatProbability(bx, baseLook, FailP2(bx), probFormat)
                            RowData(7) = FormatProbability(bx, baseLook, FailP5(bx), probFormat)
                            RowData(9) = FormatProbability(bx, baseLook, FailP4(bx), probFormat)
                            RowData(11) = FormatProbability(bx, baseLook, FailP6(bx), probFormat)
                        Else
                            RowData(4) = ValueFormatter.FormatValue(ZToTBound(DesignModel.FormatBound(.BE.LoBndZ(bx), boundScale), .df(bx), boundScale, boundOption), boundFormat)
                            RowData(6) = ValueFormatter.FormatValue(ZToTBound(DesignModel.FormatBound(.BFE.HiBndZ(bx), boundScale), .df(bx), boundScale, boundOption), boundFormat)
                            RowData(8) = ValueFormatter.FormatValue(ZToTBound(DesignModel.FormatBound(.BH.HiBndZ(bx), boundScale), .df(bx), boundScale, boundOption), boundFormat)
                            RowData(10) = ValueFormatter.FormatValue(ZToTBound(DesignModel.FormatBound(.BFH.LoBndZ(bx), boundScale), .df(bx), boundScale, boundOption), boundFormat)
                            'Terminated for overwhelming efficacy
                            If bx > baseLook Then
                                tpc1 = 0
                                tpc3 = 0
                                tpc2 = 0
                                tpc4 = 0
                                If countMode = 1 Then
                                    For sim = 1 To numSims
                                        If zstatistic(dts, bx - baseLook, sim) < ZToTBound(.BE.LoBndZ(bx), .df(bx), boundScale, boundOption) Then
                                            tpc1 = tpc1 + 1
                                        ElseIf zstatistic(dts, bx - baseLook, sim) > ZToTBound(.BFE.HiBndZ(bx), .df(bx), boundScale, boundOption) Then
                                            tpc3 = tpc3 + 1
                                        End If
                                        If zstatistic(dts, bx - baseLook, sim) > ZToTBound(.BH.HiBndZ(bx), .df(bx), boundScale, boundOption) Then
                                            tpc2 = tpc2 + 1
                                        ElseIf zstatistic(dts, bx - baseLook, sim) < ZToTBound(.BFH.LoBndZ(bx), .df(bx), boundScale, boundOption) Then
                                            tpc4 = tpc4 + 1
                                        End If
                                    Next
                                Else
                                    For sim = 1 To numSims
                                        If nPtr(sim) = 0 Then
                                            If zstatistic(dts, bx - baseLook, sim) < ZToTBound(.BE.LoBndZ(bx), .df(bx), boundScale, boundOption) Then
                                                tpc1 = tpc1 + 1
                                                nPtr(sim) = 1
                                            End If
                                        End If
                                        If nPtr(sim) = 0 Then
                                            If zstatistic(dts, bx - baseLook, sim) > ZToTBound(.BH.HiBndZ(bx), .df(bx), boundScale, boundOption) Then
                                                tpc2 = tpc2 + 1
                                                nPtr(sim) = 1
                                            End If
                                        End If
                                        If nPtr(sim) = 0 Then
                                            If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                                                If zstatistic(dts, bx - baseLook, sim) > ZToTBound(.BFE.HiBndZ(bx), .df(bx), boundScale, boundOption) And zstatistic(dts, bx - baseLook, sim) < ZToTBound(.BFH.LoBndZ(bx), .df(bx), boundScale, boundOption) Then
                                                    tpc3 = tpc3 + 1
                                                    tpc4 = tpc4 + 1
                                                    nPtr(sim) = 1
                                                End If
                                            ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                                                If zstatistic(dts, bx - baseLook, sim) > ZToTBound(.BFE.HiBndZ(bx), .df(bx), boundScale, boundOption) And zstatistic(dts, bx - baseLook, sim) < ZToTBound(.BFH.LoBndZ(bx), .df(bx), boundScale, boundOption) Then
                                                    tpc3 = tpc3 + 1
                                                    nPtr(sim) = 1
                                                End If
                                                If zstatistic(dts, bx - baseLook, sim) < ZToTBound(.BFH.LoBndZ(bx), .df(bx), boundScale, boundOption) Then
                                                    tpc4 = tpc4 + 1
                                                End If
                                            ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                                                If zstatistic(dts, bx - baseLook, sim) > ZToTBound(.BFE.HiBndZ(bx), .df(bx), boundScale, boundOption) Then
                                                    tpc3 = tpc3 + 1
                                                End If
                                                If zstatistic(dts, bx - baseLook, sim) > ZToTBound(.BFE.HiBndZ(bx), .df(bx), boundScale, boundOption) And zstatistic(dts, bx - baseLook, sim) < ZToTBound(.BFH.LoBndZ(bx), .df(bx), boundScale, boundOption) Then
                                                    tpc4 = tpc4 + 1
                                                    nPtr(sim) = 1
                                                End If
                                            Else
                                                If zstatistic(dts, bx - baseLook, sim) > ZToTBound(.BFE.HiBndZ(bx), .df(bx), boundScale, boundOption) Then
                                                    tpc3 = tpc3 + 1
                                                End If
                                                If zstatistic(dts, bx - baseLook, sim) < ZToTBound(.BFH.LoBndZ(bx), .df(bx), boundScale, boundOption) Then
                                                    tpc4 = tpc4 + 1
                                                End If
                                            End If
                                        End If
                                    Next
                                End If

                                ' Same mapping as before: tpc2 feeds FailP4 for BH, and tpc4 feeds
                                ' FailP6 for BFH.
                                FailP2(bx) = tpc1 / numSims
                                FailP5(bx) = tpc3 / numSims
                                FailP4(bx) = tpc2 / numSims
                                FailP6(bx) = tpc4 / numSims
                            End If
                            RowData(5) = FormatProbability(bx, baseLook, FailP2(bx), probFormat)
                            RowData(7) = FormatProbability(bx, baseLook, FailP5(bx), probFormat)
                            RowData(9) = FormatProbability(bx, baseLook, FailP4(bx), probFormat)
                            RowData(11) = FormatProbability(bx, baseLook, FailP6(bx), probFormat)
                        End If

                        ' Expected-size weighting follows the same binding table as cases 5 and 6.
                        If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                            expectedN1 = expectedN1 + .N1(bx) * FailP2(bx)
                            expectedN2 = expectedN2 + .N2(bx) * FailP2(bx)
                            expectedN1 = expectedN1 + .N1(bx) * FailP5(bx)
                            expectedN2 = expectedN2 + .N2(bx) * FailP5(bx)
                            expectedN1 = expectedN1 + .N1(bx) * FailP4(bx)
                            expectedN2 = expectedN2 + .N2(bx) * FailP4(bx)
                        ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                            expectedN1 = expectedN1 + .N1(bx) * FailP2(bx)
                            expectedN2 = expectedN2 + .N2(bx) * FailP2(bx)
                            expectedN1 = expectedN1 + .N1(bx) * FailP5(bx)
                            expectedN2 = expectedN2 + .N2(bx) * FailP5(bx)
                            expectedN1 = expectedN1 + .N1(bx) * FailP4(bx)
                            expectedN2 = expectedN2 + .N2(bx) * FailP4(bx)
                        ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                            expectedN1 = expectedN1 + .N1(bx) * FailP2(bx)
                            expectedN2 = expectedN2 + .N2(bx) * FailP2(bx)
                            expectedN1 = expectedN1 + .N1(bx) * FailP6(bx)
                            expectedN2 = expectedN2 + .N2(bx) * FailP6(bx)
                            expectedN1 = expectedN1 + .N1(bx) * FailP4(bx)
                            expectedN2 = expectedN2 + .N2(bx) * FailP4(bx)
                        Else
                            expectedN1 = expectedN1 + .N1(bx) * FailP2(bx)
                            expectedN2 = expectedN2 + .N2(bx) * FailP2(bx)
                            expectedN1 = expectedN1 + .N1(bx) * FailP4(bx)
                            expectedN2 = expectedN2 + .N2(bx) * FailP4(bx)
                        End If

                        cumStopProb = cumStopProb + (FailP2(bx) + FailP4(bx))
                        If bx = numLooks Then
                            finalStopProb = FailP2(bx) + FailP4(bx)

                            ' As in cases 5 and 6, only the combination that falls through to Else
                            ' adds the final-look residual to the expected sizes.
                            If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                            ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                            ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                            Else
                                expectedN1 = expectedN1 + looks(baseLook).N1(numLooks) * (1 - cumStopProb)
                                expectedN2 = expectedN2 + looks(baseLook).N2(numLooks) * (1 - cumStopProb)
                            End If
                        End If
                    End With
            End Select
            ' Copies all 21 cells, including those the design left unset, so rows(bx, c) is empty
            ' wherever no bound or proportion applies.
            For di = 0 To 20
                rows(bx, di) = RowData(di)
            Next
        Next
    End Sub
End Module
