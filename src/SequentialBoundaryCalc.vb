Module SequentialBoundaryCalc
    ''' <summary>
    ''' Holds the per-look values read by the two plot builders. Each element of the GBPlot array
    ''' they receive is one look, indexed from 1. Any field equal to -1.7E+308 keeps that point off
    ''' the plot.
    ''' </summary>
    <Serializable>
    Public Structure GroupSeqBoundaryPlotType
        ''' <summary>
        ''' Read by BuildBoundaryPlot when AltHypo is 3. The value is drawn as an upper point, and
        ''' its negation as the mirrored lower point at the same look.
        ''' </summary>
        Public TwoSidedSigZ As Double
        ''' <summary>
        ''' Read by BuildPowerPlot as the first plotted group, whatever the hypothesis type.
        ''' </summary>
        Public SigP As Double
        ''' <summary>
        ''' Read by BuildBoundaryPlot as the efficacy line whenever AltHypo is not 3, with or
        ''' without futility.
        ''' </summary>
        Public OneSidedSigZ As Double
        ''' <summary>
        ''' Plotted by BuildBoundaryPlot as a second group, and only when SP.FutFlag is nonzero and
        ''' AltHypo is not 3.
        ''' </summary>
        Public OneSidedFutZ As Double
        ''' <summary>
        ''' Plotted by BuildPowerPlot as a second group, and only when SP.FutFlag is nonzero and
        ''' AltHypo is not 3.
        ''' </summary>
        Public OneSidedFutP As Double
    End Structure


    ''' <summary>
    ''' Runs Sim.Sim(1).N simulated trials and stores one statistic per look and per trial in two
    ''' tables: SigP from the null samples and SigPSubTrue from the alternative samples. It then
    ''' picks a boundary path from SolveFor, FutFlag, SimpleOrCustom and TypeOfFutBoundary, and at
    ''' the end copies the last available cumulative power and alpha into M1.H at index
    ''' Sim.TestType. M1 and the four sample arrays must already be prepared by LoadTrialParameters
    ''' for the same design column.
    ''' </summary>
    Sub RunSimulationTrial(ByRef Test1() As Double, ByRef Test2() As Double, ByRef Frozen1() As Double, ByRef Frozen2() As Double,
                           ByRef M1 As PairwiseComparison.PASSM1SimType, ByRef Sim As WinRatioTypes.PassTSimSeqType,
                           ByRef SP As WinRatioTypes.SequentialParmsType, ByRef AlphaStart As Double, ByRef PanelObject As Pass2023.PanelFrm)

        Dim J As Integer
        Dim K As Integer
        Dim ActualAlpha As Double
        Dim CritValue As Double
        Dim WritePower As Boolean
        ' AllTrue0 is passed as the InvType2 flag to every boundary and tally routine. It starts
        ' False and nothing in this routine changes it, so those routines take their
        ' AltHypo-driven branches.
        Dim AllTrue0 As Boolean = False
        ' Copied once so that the choice of data source inside the simulation loop stays fixed for
        ' the whole run.
        Dim NMasterType As Integer

        'ARRAYS
        Dim CrossFlag1(Sim.NumTests - 1) As Integer
        Dim CrossFlag2(Sim.NumTests - 1) As Integer
        Dim NIndexCross11(Sim.NumTests - 1) As Integer
        Dim NIndexCross12(Sim.NumTests - 1) As Integer

        '----------------------------------
        M1.H.AlphaTrial = New Double(Sim.NumTests - 1) {}
        ' The three result arrays are created fresh on each call and sized by Sim.NumTests, so
        ' Sim.TestType must lie between 0 and NumTests - 1 for the writes at the end of this
        ' routine.
        M1.H.BetaTrial = New Double(Sim.NumTests - 1) {}
        M1.H.PowerTrial = New Double(Sim.NumTests - 1) {}
        '----------------------------

        Dim N1Base As Integer = CInt(M1.N1)
        Dim N2Base As Integer = CInt(M1.N2)
        ' Mu1Base is later passed as the D0 shift of every statistic. The statistics therefore
        ' measure the group mean difference minus M1.Mean1, which LoadTrialParameters sets to the
        ' null mixture-mean difference.
        Dim Mu1Base As Double = M1.Mean1
        Dim Mu2Base As Double = M1.Mean2

        ' NCnt counts completed simulated trials. It is reset here so that it equals K after each
        ' pass of the main loop.
        Sim.Sim(1).NCnt = 0
        'save original master type
        NMasterType = Sim.Sim(1).NMaster

        ' Rows are looks and columns are simulated trials, both used from index 1. A cell keeps
        ' its initial 0 when the statistic routine returns the -1.7E+308 marker for that look and
        ' trial.
        Dim SigP(SP.NumLooks, Sim.Sim(0).N) As Double
        ' Same layout as SigP, but filled from the alternative samples. It feeds the power and
        ' futility routines, while SigP feeds the efficacy boundary and alpha tallies.
        Dim SigPSubTrue(SP.NumLooks, Sim.Sim(0).N) As Double

        ' N1Subs and N2Subs give the per-group sample size at each look, indexed from 1 to
        ' NumLooks. Every later statistic call reads them.
        ReDim SP.N1Subs(SP.NumLooks)
        ReDim SP.N2Subs(SP.NumLooks)

        Dim X1Null() As Double
        Dim X1Alt() As Double
        Dim X2Null() As Double
        Dim X2Alt() As Double

        ' Interim looks use a fraction of the full size. For N1Base 100 and Props(J) 0.4, the
        ' product 40 goes through KeepNInRange before it is stored.
        For J = 1 To SP.NumLooks - 1
            SP.N1Subs(J) = MathHelper.KeepNInRange(N1Base * SP.Props(J))
            SP.N2Subs(J) = MathHelper.KeepNInRange(N2Base * SP.Props(J))
        Next
        ' The final look always uses the full sizes, whatever Props(NumLooks) holds, so the last
        ' statistic covers the whole sample.
        SP.N1Subs(SP.NumLooks) = N1Base
        SP.N2Subs(SP.NumLooks) = N2Base

        '-----------------------------------------------------------------------------------------------------
        For K = 1 To Sim.Sim(1).N

            ' Every 50 trials, a progress line with the trial count, the total and both sample
            ' sizes is appended to the panel notes, followed by the HandleExpiredTrial call.
            If K Mod 50 = 0 Then
                With PanelObject
                    RtfFormatting.AppendText(.RichTextBox_Notes, StringTable.GetResourceString(2005450) & K & StringTable.GetResourceString(71072) & Sim.Sim(1).N & StringTable.GetResourceString(2005473) & N1Base & StringTable.GetResourceString(117095) & N2Base)
                    DataFileUtils.HandleExpiredTrial()
                End With
            End If

            ' With NMaster 0, each trial draws fresh samples from the four simulation settings.
            ' Otherwise the samples come from the Test and Frozen arrays that LoadTrialParameters
            ' filled through AdjustMeanToTarget.
            If NMasterType = 0 Then
                ' Alternative samples come from the index 1 settings and null samples from the
                ' index 0 settings. Sim serves group 1 and Sim2 serves group 2.
                MixtureSimulator.ComputeMeanData(N1Base, Sim.Sim(1), X1Alt)
                MixtureSimulator.ComputeMeanData(N1Base, Sim.Sim(0), X1Null)
                MixtureSimulator.ComputeMeanData(N2Base, Sim.Sim2(1), X2Alt)
                MixtureSimulator.ComputeMeanData(N2Base, Sim.Sim2(0), X2Null)
            Else
                ' Test1 and Test2 supply the alternative samples and Frozen1 and Frozen2 the null
                ' samples, following the same pattern as the other branch so that both branches
                ' fill the same four arrays.
                MixtureSimulator.ReorderByIndex(NMasterType, N1Base, Test1, X1Alt)
                MixtureSimulator.ReorderByIndex(NMasterType, N1Base, Frozen1, X1Null)
                MixtureSimulator.ReorderByIndex(NMasterType, N2Base, Test2, X2Alt)
                MixtureSimulator.ReorderByIndex(NMasterType, N2Base, Frozen2, X2Null)
            End If


            Sim.Sim(1).NCnt = Sim.Sim(1).NCnt + 1

            ' Each look reads only the leading N1Subs(J) and N2Subs(J) values of the same full
            ' sample. The looks are therefore nested, and every later statistic includes all
            ' earlier data, as in a real sequential trial.
            For J = 1 To SP.NumLooks
                ' ActualAlpha receives a value only from the unpooled test type, where it holds
                ' the degrees of freedom, and nothing here reads it afterwards.
                Call ComputeTestStatistic(Sim.TestType, SP.N1Subs(J), SP.N2Subs(J), Mu1Base,
                                          X1Null, X2Null, Sim.AltHypo, CritValue, ActualAlpha)

                ' A marker result is not stored, so the cell keeps 0. The marker comes from too
                ' few observations or zero spread.
                If CritValue <> -1.7E+308 Then
                    SigP(J, K) = CritValue
                End If

            Next

            '------------------------------------------------------------------
            For J = 1 To SP.NumLooks
                ' The alternative pass repeats the same looks, sizes and shift on X1Alt and X2Alt.
                ' This gives the statistics against which power and futility stops are counted.
                Call ComputeTestStatistic(Sim.TestType, SP.N1Subs(J), SP.N2Subs(J), Mu1Base,
                                          X1Alt, X2Alt, Sim.AltHypo, CritValue, ActualAlpha)

                If CritValue <> -1.7E+308 Then
                    SigPSubTrue(J, K) = CritValue
                End If
            Next

        Next 'next k look at next sim

        '-----------------------end Interim analysis for type 1 calc-------------------


        If M1.D0 < 0.0# Then
            ' WritePower becomes the InvType1 flag. In the two-sided branches of the boundary
            ' routines, True selects the upper tail for rejection. A negative D0 (design Mean2
            ' below Mean1) therefore makes large positive statistics the rejecting side.
            WritePower = True
        Else
            WritePower = False
        End If

        ' SolveFor values 10 and 11 skip spending and boundary searches and only tally crossings
        ' against the SP.Zb and SP.Za already stored, so those must hold boundaries from an
        ' earlier run. Any other value recomputes the boundaries here.
        If Sim.SolveFor <> 10 And Sim.SolveFor <> 11 Then
            'solve for something other than beta
            '--------------------------------------------------------------------
            If SP.FutFlag = 0 Then 'no futility
                ' SimpleOrCustom 0 derives cumulative alpha from a spending function over
                ' SP.Props. Any other value builds it from the per-look fractions in
                ' SP.AlphaPercents. Both first divide M1.Alpha by AlphaStart to get the total to
                ' spend.
                If SP.SimpleOrCustom = 0 Then
                    Call ComputeAlphaSpending(M1.Alpha, AlphaStart, SP)
                Else
                    Call ComputeAlphaFromPercents(M1.Alpha, AlphaStart, SP)
                End If

                'COMPUTE Z-BOUNDARY
                Call ComputeAlphaBoundaries(SigP, Sim, SP, WritePower, AllTrue0)

                'WRITE TYPE I ERROR
                Call ComputeAlphaSpent2(SigP, Sim, SP, WritePower, AllTrue0)

                'WRITE BETA & POWER BY TYPE 0 METHOD
                Call ComputePowerSpending(SigPSubTrue, Sim, SP, WritePower, AllTrue0)

            Else 'Else for futility
                ' Futility runs still need the alpha increments first, because both boundary paths
                ' below read SP.Alphab.
                If SP.SimpleOrCustom = 0 Then
                    Call ComputeAlphaSpending(M1.Alpha, AlphaStart, SP)
                Else
                    Call ComputeAlphaFromPercents(M1.Alpha, AlphaStart, SP)
                End If

                ' TypeOfFutBoundary 0 fixes the efficacy boundary from null data first and then
                ' searches the futility boundary against it. Any other value searches both
                ' together, so futility stops also change which null trials remain for later
                ' efficacy cuts.
                If SP.TypeOfFutBoundary = 0 Then 'default calculate futility by type 0
                    ' Must run before ComputeBetaBoundaries, which reads SP.Zb to decide which
                    ' alternative trials are still running at each look.
                    Call ComputeAlphaBoundaries(SigP, Sim, SP, WritePower, AllTrue0)

                    ' Tries increasing trial beta values until the futility and efficacy
                    ' boundaries meet at the final look, writing SP.Za, SP.Betaa and
                    ' SP.EarlyFinishFlag.
                    Call ComputeBetaBoundaries(SigPSubTrue, Sim, SP, PanelObject, WritePower, AllTrue0)

                    'WRITE BETA & POWER
                    Call ComputePowerCumulative(SigPSubTrue, Sim, SP, WritePower, AllTrue0)

                    'WRITE TYPE I ERROR
                    Call ComputeAlphaSpent(SigP, Sim, SP, WritePower, AllTrue0)

                Else 'compute both boundaries together
                    ' Fills SP.Zb and SP.Za in one search, using the null table for Zb and the
                    ' alternative table for Za.
                    Call ComputeBoundariesBothSides(SigP, SigPSubTrue, Sim, SP, PanelObject, WritePower, AllTrue0)

                    'WRITE BETA & POWER 
                    Call ComputePowerCumulative(SigPSubTrue, Sim, SP, WritePower, AllTrue0)

                    'WRITE TYPE I ERROR
                    Call ComputeAlphaSpent(SigP, Sim, SP, WritePower, AllTrue0)

                End If
            End If

        Else  'solve for power or beta
            ' Without futility, the one-boundary tallies are used. With futility, the two-boundary
            ' tallies stop each trial at whichever boundary it crosses first.
            If SP.FutFlag = 0 Then
                'WRITE TYPE I ERROR
                Call ComputeAlphaSpent2(SigP, Sim, SP, WritePower, AllTrue0)

                'WRITE BETA & POWER BY TYPE 0 METHOD
                Call ComputePowerSpending(SigPSubTrue, Sim, SP, WritePower, AllTrue0)

            Else

                'WRITE BETA & POWER 
                Call ComputePowerCumulative(SigPSubTrue, Sim, SP, WritePower, AllTrue0)

                'WRITE TYPE I ERROR
                Call ComputeAlphaSpent(SigP, Sim, SP, WritePower, AllTrue0)

            End If
        End If

        '---------------end futility
        'SEQUENTIAL PARMS
        For J = SP.NumLooks To 1 Step -1
            ' Walks back from the final look to the last look holding a cumulative power value,
            ' skipping looks marked -1.7E+308. If every look is marked, PowerTrial keeps the 0 of
            ' its fresh array.
            If SP.PowerCum(J) <> -1.7E+308 Then
                M1.H.PowerTrial(Sim.TestType) = SP.PowerCum(J)
                Exit For
            End If
        Next

        If M1.H.PowerTrial(Sim.TestType) = -1.7E+308 Then
            M1.H.BetaTrial(Sim.TestType) = -1.7E+308
        Else
            ' A cumulative power of 0.82 at the last valid look gives a stored beta of 0.18.
            M1.H.BetaTrial(Sim.TestType) = 1.0# - M1.H.PowerTrial(Sim.TestType)
        End If

        For J = SP.NumLooks To 1 Step -1
            If SP.AlphaSpentCum(J) <> -1.7E+308 Then
                'this only works for simple designs of type1 error here
                M1.H.AlphaTrial(Sim.TestType) = SP.AlphaSpentCum(J)
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Same flow as RunSimulationTrial, except that the statistics come from
    ''' ComputeTestStatisticFromSums with D passed as both group standard deviations. That changes
    ''' the result only for test type 4 (known standard deviations); types 0 to 3 compute the same
    ''' way in both statistic routines. All other steps, flags and outputs match RunSimulationTrial,
    ''' so a change to one of the two runners usually needs the same change in the other.
    ''' </summary>
    Sub RunSimulationTrialAlt(ByRef Test1() As Double, ByRef Test2() As Double, ByRef Frozen1() As Double, ByRef Frozen2() As Double,
                              ByRef M1 As PairwiseComparison.PASSM1SimType, ByRef Sim As WinRatioTypes.PassTSimSeqType,
                              ByRef SP As WinRatioTypes.SequentialParmsType, ByRef AlphaStart As Double, ByRef D As Double, ByRef PanelObject As Pass2023.PanelFrm)

        Dim J As Integer
        Dim K As Integer
        Dim ActualAlpha As Double
        Dim CritValue As Double
        Dim WriteActualPower As Boolean
        ' AllTrue0 stays False here as well, so the boundary routines never take their InvType2
        ' branches from this caller.
        Dim AllTrue0 As Boolean = False
        ' Kept fixed for the whole run so that every trial uses the same data source.
        Dim NMasterType As Integer

        'ARRAYS
        Dim CrossFlag1(Sim.NumTests - 1) As Integer
        Dim CrossFlag2(Sim.NumTests - 1) As Integer
        Dim NIndexCross11(Sim.NumTests - 1) As Integer
        Dim NIndexCross12(Sim.NumTests - 1) As Integer

        '----------------------------------
        M1.H.AlphaTrial = New Double(Sim.NumTests - 1) {}
        M1.H.BetaTrial = New Double(Sim.NumTests - 1) {}
        M1.H.PowerTrial = New Double(Sim.NumTests - 1) {}
        '----------------------------

        Dim N1Base As Integer = CInt(M1.N1)
        Dim N2Base As Integer = CInt(M1.N2)
        Dim Mu1Base As Double = M1.Mean1
        Dim Mu2Base As Double = M1.Mean2

        ' Reset so that NCnt counts trials from zero for this run.
        Sim.Sim(1).NCnt = 0
        'save original master type
        NMasterType = Sim.Sim(1).NMaster

        ' Look-by-trial table of null statistics, used from index 1 in both dimensions. A cell
        ' stays 0 when the statistic is marked.
        Dim SigP(SP.NumLooks, Sim.Sim(0).N) As Double
        ' Same layout, filled from the alternative samples for power and futility.
        Dim SigPSubTrue(SP.NumLooks, Sim.Sim(0).N) As Double

        ReDim SP.N1Subs(SP.NumLooks)
        ReDim SP.N2Subs(SP.NumLooks)

        Dim X1Null() As Double
        Dim X1Alt() As Double
        Dim X2Null() As Double
        Dim X2Alt() As Double

        ' Interim sizes: N2Base 60 and Props(J) 0.5 give 30 before KeepNInRange.
        For J = 1 To SP.NumLooks - 1
            SP.N1Subs(J) = MathHelper.KeepNInRange(N1Base * SP.Props(J))
            SP.N2Subs(J) = MathHelper.KeepNInRange(N2Base * SP.Props(J))
        Next

        ' The final look is pinned to the full sample sizes.
        SP.N1Subs(SP.NumLooks) = N1Base
        SP.N2Subs(SP.NumLooks) = N2Base

        '-----------------------------------------------------------------------------------------------------
        For K = 1 To Sim.Sim(1).N

            ' Progress note every 50 trials, followed by the HandleExpiredTrial call.
            If K Mod 50 = 0 Then
                With PanelObject
                    RtfFormatting.AppendText(.RichTextBox_Notes, StringTable.GetResourceString(2005450) & K & StringTable.GetResourceString(71072) & Sim.Sim(1).N & StringTable.GetResourceString(2005473) & N1Base & StringTable.GetResourceString(117095) & N2Base)
                    DataFileUtils.HandleExpiredTrial()
                End With
            End If

            ' Fresh draws when NMaster is 0. Otherwise the pools built by LoadTrialParameters are
            ' used.
            If NMasterType = 0 Then
                MixtureSimulator.ComputeMeanData(N1Base, Sim.Sim(1), X1Alt)
                MixtureSimulator.ComputeMeanData(N1Base, Sim.Sim(0), X1Null)
                MixtureSimulator.ComputeMeanData(N2Base, Sim.Sim2(1), X2Alt)
                MixtureSimulator.ComputeMeanData(N2Base, Sim.Sim2(0), X2Null)
            Else
                ' Test arrays feed the alternative samples and Frozen arrays the null samples.
                MixtureSimulator.ReorderByIndex(NMasterType, N1Base, Test1, X1Alt)
                MixtureSimulator.ReorderByIndex(NMasterType, N1Base, Frozen1, X1Null)
                MixtureSimulator.ReorderByIndex(NMasterType, N2Base, Test2, X2Alt)
                MixtureSimulator.ReorderByIndex(NMasterType, N2Base, Frozen2, X2Null)
            End If


            Sim.Sim(1).NCnt = Sim.Sim(1).NCnt + 1

            ' Null pass. Each look reads the leading part of the same full sample, so the looks
            ' are nested.
            For J = 1 To SP.NumLooks
                ' D is given as both Sigma1 and Sigma2, which only test type 4 reads. Mu1Base is
                ' the shift subtracted from the mean difference, as in RunSimulationTrial.
                Call ComputeTestStatisticFromSums(Sim.TestType, SP.N1Subs(J), SP.N2Subs(J), D, D, Mu1Base,
                                                  X1Null, X2Null, Sim.AltHypo, CritValue, ActualAlpha)

                ' Marked results are not stored, so those cells keep 0.
                If CritValue <> -1.7E+308 Then
                    SigP(J, K) = CritValue
                End If

            Next


            '---------------------Interim analysis for BETA ---------------------------------------------------
            For J = 1 To SP.NumLooks
                ' Alternative pass with the same looks, sizes, standard deviations and shift.
                Call ComputeTestStatisticFromSums(Sim.TestType, SP.N1Subs(J), SP.N2Subs(J), D, D, Mu1Base,
                                                  X1Alt, X2Alt, Sim.AltHypo, CritValue, ActualAlpha)

                If CritValue <> -1.7E+308 Then
                    SigPSubTrue(J, K) = CritValue
                End If
            Next

        Next 'next k look at next sim

        '-----------------------end Interim analysis for type 1 calc-------------------

        If M1.D0 < 0.0# Then
            ' Passed as InvType1. True puts two-sided rejection on the upper tail when the design
            ' difference D0 is negative.
            WriteActualPower = True
        Else
            WriteActualPower = False
        End If

        ' SolveFor 10 and 11 reuse the stored SP.Zb and SP.Za and only tally crossings. Other
        ' values recompute the boundaries first.
        If Sim.SolveFor <> 10 And Sim.SolveFor <> 11 Then
            'solve for something other than beta
            '--------------------------------------------------------------------
            If SP.FutFlag = 0 Then 'no futility
                ' Spending-function or percentage-based alpha increments, both scaled by 1 /
                ' AlphaStart.
                If SP.SimpleOrCustom = 0 Then
                    Call ComputeAlphaSpending(M1.Alpha, AlphaStart, SP)
                Else
                    Call ComputeAlphaFromPercents(M1.Alpha, AlphaStart, SP)
                End If

                'COMPUTE Z-BOUNDARY
                Call ComputeAlphaBoundaries(SigP, Sim, SP, WriteActualPower, AllTrue0)

                'WRITE TYPE I ERROR
                Call ComputeAlphaSpent2(SigP, Sim, SP, WriteActualPower, AllTrue0)

                'WRITE BETA & POWER BY TYPE 0 METHOD
                Call ComputePowerSpending(SigPSubTrue, Sim, SP, WriteActualPower, AllTrue0)

            Else 'Else for futility
                ' Alpha increments are needed before either futility boundary path runs.
                If SP.SimpleOrCustom = 0 Then
                    Call ComputeAlphaSpending(M1.Alpha, AlphaStart, SP)
                Else
                    Call ComputeAlphaFromPercents(M1.Alpha, AlphaStart, SP)
                End If

                ' Type 0 fixes Zb first and then searches Za. Other types search both boundaries
                ' jointly.
                If SP.TypeOfFutBoundary = 0 Then 'default calculate futility by type 0
                    Call ComputeAlphaBoundaries(SigP, Sim, SP, WriteActualPower, AllTrue0)

                    ' Beta search against the fixed efficacy boundary. It also sets
                    ' SP.EarlyFinishFlag.
                    Call ComputeBetaBoundaries(SigPSubTrue, Sim, SP, PanelObject, WriteActualPower, AllTrue0)

                    'WRITE BETA & POWER
                    Call ComputePowerCumulative(SigPSubTrue, Sim, SP, WriteActualPower, AllTrue0)

                    'WRITE TYPE I ERROR
                    Call ComputeAlphaSpent(SigP, Sim, SP, WriteActualPower, AllTrue0)

                Else 'compute both boundaries together
                    ' Joint search, using null statistics for Zb and alternative statistics for
                    ' Za.
                    Call ComputeBoundariesBothSides(SigP, SigPSubTrue, Sim, SP, PanelObject, WriteActualPower, AllTrue0)

                    'WRITE BETA & POWER 
                    Call ComputePowerCumulative(SigPSubTrue, Sim, SP, WriteActualPower, AllTrue0)

                    'WRITE TYPE I ERROR
                    Call ComputeAlphaSpent(SigP, Sim, SP, WriteActualPower, AllTrue0)

                End If
            End If

        Else  'solve for power or beta
            ' Tallies only, one-boundary or two-boundary depending on FutFlag.
            If SP.FutFlag = 0 Then
                'WRITE TYPE I ERROR
                Call ComputeAlphaSpent2(SigP, Sim, SP, WriteActualPower, AllTrue0)

                'WRITE BETA & POWER BY TYPE 0 METHOD
                Call ComputePowerSpending(SigPSubTrue, Sim, SP, WriteActualPower, AllTrue0)

            Else

                'WRITE BETA & POWER 
                Call ComputePowerCumulative(SigPSubTrue, Sim, SP, WriteActualPower, AllTrue0)

                'WRITE TYPE I ERROR
                Call ComputeAlphaSpent(SigP, Sim, SP, WriteActualPower, AllTrue0)

            End If
        End If

        'SEQUENTIAL PARMS
        For J = SP.NumLooks To 1 Step -1
            ' Last look holding a cumulative power value. An all-marked run leaves PowerTrial at
            ' 0.
            If SP.PowerCum(J) <> -1.7E+308 Then
                M1.H.PowerTrial(Sim.TestType) = SP.PowerCum(J)
                Exit For
            End If
        Next

        If M1.H.PowerTrial(Sim.TestType) = -1.7E+308 Then
            M1.H.BetaTrial(Sim.TestType) = -1.7E+308
        Else
            ' Beta is the complement of the stored power.
            M1.H.BetaTrial(Sim.TestType) = 1.0# - M1.H.PowerTrial(Sim.TestType)
        End If

        For J = SP.NumLooks To 1 Step -1
            ' Last look holding a cumulative alpha value.
            If SP.AlphaSpentCum(J) <> -1.7E+308 Then
                'this only works for simple designs of type1 error here
                M1.H.AlphaTrial(Sim.TestType) = SP.AlphaSpentCum(J)
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Reads one column of DesignValues into M1, derives group sizes from the mode in Sim.UseR,
    ''' sets the critical value, pushes the design into the four simulation settings, and then
    ''' replaces M1.Mean1 and M1.Mean2 with mixture-mean differences. When NMaster is positive, it
    ''' also fills the four sample arrays that the trial runners draw from. Counter1 and Counter2
    ''' are only reset to 0.
    ''' </summary>
    Sub LoadTrialParameters(ByRef Test1() As Double, ByRef Test2() As Double, ByRef Frozen1() As Double, ByRef Frozen2() As Double,
                            ByRef Counter1 As Integer, ByRef Counter2 As Integer, ByRef ColIndex As Integer,
                            ByRef M1 As PairwiseComparison.PASSM1SimType, ByRef DesignValues(,) As Double,
                            ByRef Sim As WinRatioTypes.PassTSimSeqType, ByRef PanelObject As Pass2023.PanelFrm)

        Dim NMasterType As Integer

        Counter1 = 0
        Counter2 = 0
        M1.Mean1 = DesignValues(1, ColIndex)
        M1.Mean2 = DesignValues(2, ColIndex)
        ' D0 is taken from the design means before those means are overwritten below. Later code
        ' that tests the sign of D0 therefore sees the design difference, not the mixture-mean
        ' difference.
        M1.D0 = M1.Mean2 - M1.Mean1
        ' Rows 4 and 5 hold alpha and beta. M1.Power is derived from beta further down.
        M1.Alpha = DesignValues(4, ColIndex)
        M1.Beta = DesignValues(5, ColIndex)

        ' UseR chooses how rows 6 and 9 define the sizes. 0 gives both sizes directly, 1 gives N1
        ' and a ratio, and 2 gives a total and the percent of it in group 1.
        Select Case Sim.UseR
            Case 0
                ' AbsValue removes a negative sign, and an N1 below 1 is raised to 1 so group 1 is
                ' never empty.
                M1.N1 = MathHelper.AbsValue(DesignValues(6, ColIndex))
                If M1.N1 < 1.0# Then
                    M1.N1 = 1.0#
                End If
                M1.N2 = MathHelper.AbsValue(DesignValues(9, ColIndex))
            Case 1
                M1.N1 = MathHelper.AbsValue(DesignValues(6, ColIndex))
                If M1.N1 < 1.0# Then
                    M1.N1 = 1.0#
                End If
                ' N1 50 with a ratio of 1.5 in row 9 gives N2 = 75.
                M1.N2 = Math.Abs(MathHelper.AbsValue(M1.N1 * DesignValues(9, ColIndex)))
            Case 2
                ' A total of 200 with 40 in row 9 gives N1 = 80, and the next step gives N2 = 200
                ' - 80 = 120.
                M1.N1 = Math.Abs(MathHelper.AbsValue(MathHelper.AbsValue(DesignValues(6, ColIndex)) * DesignValues(9, ColIndex) / 100.0#))
                If M1.N1 < 1.0# Then
                    M1.N1 = 1.0#
                End If
                M1.N2 = Math.Abs(DesignValues(6, ColIndex) - M1.N1)
        End Select
        ' Every mode ends with N2 at least 1, so the statistic routines never see an empty second
        ' group from this input.
        If M1.N2 < 1.0# Then
            M1.N2 = 1.0#
        End If

        ' M1.X is sized by the parameter count of the Sim(1) setting and used from index 1. Slots
        ' not filled below stay 0.
        ReDim M1.X(Sim.Sim(1).P.LenParms)
        ' A slot is filled only when the Or of the four settings' entries at that position is
        ' nonzero, so a parameter used by any one setting is taken from the design.
        If (Sim.Sim(0).P.P(1) Or Sim.Sim(1).P.P(1) Or Sim.Sim2(0).P.P(1) Or Sim.Sim2(1).P.P(1)) <> 0 Then
            M1.X(1) = DesignValues(1, ColIndex)
        End If
        If (Sim.Sim(0).P.P(2) Or Sim.Sim(1).P.P(2) Or Sim.Sim2(0).P.P(2) Or Sim.Sim2(1).P.P(2)) <> 0 Then
            M1.X(2) = DesignValues(2, ColIndex)
        End If
        If (Sim.Sim(0).P.P(3) Or Sim.Sim(1).P.P(3) Or Sim.Sim2(0).P.P(3) Or Sim.Sim2(1).P.P(3)) <> 0 Then
            M1.X(3) = DesignValues(3, ColIndex)
        End If
        If (Sim.Sim(0).P.P(4) Or Sim.Sim(1).P.P(4) Or Sim.Sim2(0).P.P(4) Or Sim.Sim2(1).P.P(4)) <> 0 Then
            ' Slots 4 and 5 come from rows 7 and 8, not rows 4 and 5, because those rows hold
            ' alpha and beta.
            M1.X(4) = DesignValues(7, ColIndex)
        End If
        If (Sim.Sim(0).P.P(5) Or Sim.Sim(1).P.P(5) Or Sim.Sim2(0).P.P(5) Or Sim.Sim2(1).P.P(5)) <> 0 Then
            M1.X(5) = DesignValues(8, ColIndex)
        End If

        ' Power is stored as the complement of the design beta.
        M1.Power = 1.0# - M1.Beta
        ' Must come after the size and alpha assignments above, because it reads M1.N1, M1.N2 and
        ' M1.Alpha.
        Call ComputeCriticalValue(M1, Sim)
        ' Old1 and Old2 start at the marker value.
        M1.Old1 = -1.7E+308
        M1.Old2 = -1.7E+308

        ' The design is applied to all four settings before their mixture means are read in the
        ' next step.
        PowerSimulator.ApplyDesignValues(M1, Sim.Sim2(0))
        PowerSimulator.ApplyDesignValues(M1, Sim.Sim2(1))
        PowerSimulator.ApplyDesignValues(M1, Sim.Sim(0))
        PowerSimulator.ApplyDesignValues(M1, Sim.Sim(1))

        M1.MeanA0 = MixtureSimulator.ComputeMixtureMean(Sim.Sim(0))
        M1.MeanB0 = MixtureSimulator.ComputeMixtureMean(Sim.Sim2(0))
        M1.MeanA1 = MixtureSimulator.ComputeMixtureMean(Sim.Sim(1))
        M1.MeanB1 = MixtureSimulator.ComputeMixtureMean(Sim.Sim2(1))
        ' From here Mean2 is the alternative difference (Sim(1) minus Sim2(1)) and Mean1 the null
        ' difference. The trial runners pass Mean1 as the shift of every statistic.
        M1.Mean2 = M1.MeanA1 - M1.MeanB1
        M1.Mean1 = M1.MeanA0 - M1.MeanB0

        NMasterType = Sim.Sim(1).NMaster
        ' With a positive NMaster, each of the four arrays is filled in turn, each preceded by a
        ' progress note and the HandleExpiredTrial call.
        If NMasterType > 0 Then
            With PanelObject
                RtfFormatting.AppendText(.RichTextBox_Notes, StringTable.GetResourceString(2005496))
            End With
            DataFileUtils.HandleExpiredTrial()
            ' Frozen1 pairs with Sim(0), Test1 with Sim(1), Frozen2 with Sim2(0) and Test2 with
            ' Sim2(1). This must match the ReorderByIndex pairing in the trial runners, or null
            ' and alternative samples would be swapped.
            MixtureSimulator.AdjustMeanToTarget(NMasterType, Sim.Sim(0), Frozen1)
            With PanelObject
                RtfFormatting.AppendText(.RichTextBox_Notes, StringTable.GetResourceString(2005525))
            End With
            DataFileUtils.HandleExpiredTrial()
            MixtureSimulator.AdjustMeanToTarget(NMasterType, Sim.Sim(1), Test1)
            With PanelObject
                RtfFormatting.AppendText(.RichTextBox_Notes, StringTable.GetResourceString(2005554))
            End With
            DataFileUtils.HandleExpiredTrial()
            MixtureSimulator.AdjustMeanToTarget(NMasterType, Sim.Sim2(0), Frozen2)
            With PanelObject
                RtfFormatting.AppendText(.RichTextBox_Notes, StringTable.GetResourceString(2005583))
            End With
            DataFileUtils.HandleExpiredTrial()
            MixtureSimulator.AdjustMeanToTarget(NMasterType, Sim.Sim2(1), Test2)
        End If
    End Sub

    ''' <summary>
    ''' Identical to LoadTrialParameters, except that only parameter slots 1 to 3 of M1.X are taken
    ''' from the design. Settings that read slots 4 or 5 keep 0 there.
    ''' </summary>
    Sub LoadTrialParametersBasic(ByRef Test1() As Double, ByRef Test2() As Double, ByRef Frozen1() As Double, ByRef Frozen2() As Double,
                                 ByRef Counter1 As Integer, ByRef Counter2 As Integer, ByRef ColIndex As Integer,
                                 ByRef M1 As PairwiseComparison.PASSM1SimType, ByRef DesignValues(,) As Double,
                                 ByRef Sim As WinRatioTypes.PassTSimSeqType, ByRef PanelObject As Pass2023.PanelFrm)

        Dim NMasterType As Integer

        ' Counters are only reset; nothing else here reads them.
        Counter1 = 0
        Counter2 = 0
        M1.Mean1 = DesignValues(1, ColIndex)
        M1.Mean2 = DesignValues(2, ColIndex)
        ' D0 comes from the design means before they are replaced by mixture-mean differences
        ' below.
        M1.D0 = M1.Mean2 - M1.Mean1
        M1.Alpha = DesignValues(4, ColIndex)
        M1.Beta = DesignValues(5, ColIndex)

        ' Same three sizing modes as LoadTrialParameters: direct sizes, N1 with a ratio, or a
        ' total with a percent.
        Select Case Sim.UseR
            Case 0
                M1.N1 = MathHelper.AbsValue(DesignValues(6, ColIndex))
                If M1.N1 < 1.0# Then
                    M1.N1 = 1.0#
                End If
                M1.N2 = MathHelper.AbsValue(DesignValues(9, ColIndex))
            Case 1
                M1.N1 = MathHelper.AbsValue(DesignValues(6, ColIndex))
                If M1.N1 < 1.0# Then
                    M1.N1 = 1.0#
                End If
                M1.N2 = Math.Abs(MathHelper.AbsValue(M1.N1 * DesignValues(9, ColIndex)))
            Case 2
                ' A total of 150 with 60 in row 9 gives N1 = 90, leaving N2 = 60.
                M1.N1 = Math.Abs(MathHelper.AbsValue(MathHelper.AbsValue(DesignValues(6, ColIndex)) * DesignValues(9, ColIndex) / 100.0#))
                If M1.N1 < 1.0# Then
                    M1.N1 = 1.0#
                End If
                M1.N2 = Math.Abs(DesignValues(6, ColIndex) - M1.N1)
        End Select
        ' N2 is raised to 1 if it would be smaller.
        If M1.N2 < 1.0# Then
            M1.N2 = 1.0#
        End If

        ReDim M1.X(Sim.Sim(1).P.LenParms)
        ' Slots 1 to 3 are copied from rows 1 to 3 when any of the four settings uses them.
        If (Sim.Sim(0).P.P(1) Or Sim.Sim(1).P.P(1) Or Sim.Sim2(0).P.P(1) Or Sim.Sim2(1).P.P(1)) <> 0 Then
            M1.X(1) = DesignValues(1, ColIndex)
        End If
        If (Sim.Sim(0).P.P(2) Or Sim.Sim(1).P.P(2) Or Sim.Sim2(0).P.P(2) Or Sim.Sim2(1).P.P(2)) <> 0 Then
            M1.X(2) = DesignValues(2, ColIndex)
        End If
        If (Sim.Sim(0).P.P(3) Or Sim.Sim(1).P.P(3) Or Sim.Sim2(0).P.P(3) Or Sim.Sim2(1).P.P(3)) <> 0 Then
            M1.X(3) = DesignValues(3, ColIndex)
        End If

        M1.Power = 1.0# - M1.Beta
        ' Reads the sizes and alpha set above, so it must stay after them.
        Call ComputeCriticalValue(M1, Sim)
        M1.Old1 = -1.7E+308
        M1.Old2 = -1.7E+308

        ' The design reaches all four settings before their mixture means are read.
        PowerSimulator.ApplyDesignValues(M1, Sim.Sim2(0))
        PowerSimulator.ApplyDesignValues(M1, Sim.Sim2(1))
        PowerSimulator.ApplyDesignValues(M1, Sim.Sim(0))
        PowerSimulator.ApplyDesignValues(M1, Sim.Sim(1))

        M1.MeanA0 = MixtureSimulator.ComputeMixtureMean(Sim.Sim(0))
        M1.MeanB0 = MixtureSimulator.ComputeMixtureMean(Sim.Sim2(0))
        M1.MeanA1 = MixtureSimulator.ComputeMixtureMean(Sim.Sim(1))
        M1.MeanB1 = MixtureSimulator.ComputeMixtureMean(Sim.Sim2(1))
        ' Mean2 becomes the alternative difference and Mean1 the null difference used as the
        ' statistic shift.
        M1.Mean2 = M1.MeanA1 - M1.MeanB1
        M1.Mean1 = M1.MeanA0 - M1.MeanB0

        NMasterType = Sim.Sim(1).NMaster
        ' Pools are prepared only when NMaster is positive, with the same array-to-setting pairing
        ' as LoadTrialParameters.
        If NMasterType > 0 Then
            With PanelObject
                RtfFormatting.AppendText(.RichTextBox_Notes, StringTable.GetResourceString(2005496))
            End With
            DataFileUtils.HandleExpiredTrial()
            MixtureSimulator.AdjustMeanToTarget(NMasterType, Sim.Sim(0), Frozen1)
            With PanelObject
                RtfFormatting.AppendText(.RichTextBox_Notes, StringTable.GetResourceString(2005525))
            End With
            DataFileUtils.HandleExpiredTrial()
            MixtureSimulator.AdjustMeanToTarget(NMasterType, Sim.Sim(1), Test1)
            With PanelObject
                RtfFormatting.AppendText(.RichTextBox_Notes, StringTable.GetResourceString(2005554))
            End With
            DataFileUtils.HandleExpiredTrial()
            MixtureSimulator.AdjustMeanToTarget(NMasterType, Sim.Sim2(0), Frozen2)
            With PanelObject
                RtfFormatting.AppendText(.RichTextBox_Notes, StringTable.GetResourceString(2005583))
            End With
            DataFileUtils.HandleExpiredTrial()
            MixtureSimulator.AdjustMeanToTarget(NMasterType, Sim.Sim2(1), Test2)
        End If
    End Sub

    ''' <summary>
    ''' Sets M1.Alpha1 to the tail probability for the chosen hypothesis and M1.Xa to the Student t
    ''' quantile at that probability, with N1 + N2 - 2 degrees of freedom. For N1 = N2 = 20 that is
    ''' 38 degrees of freedom.
    ''' </summary>
    Sub ComputeCriticalValue(ByRef M1 As PairwiseComparison.PASSM1SimType, ByRef Sim As WinRatioTypes.PassTSimSeqType)
        Dim DF As Double = M1.N1 + M1.N2 - 2.0#

        ' AltHypo 2 uses 1 - Alpha, AltHypo 1 uses Alpha, and any other value splits Alpha over
        ' two tails. Alpha 0.05 therefore gives 0.95, 0.05 or 0.025.
        Select Case Sim.AltHypo
            Case 2
                M1.Alpha1 = 1.0# - M1.Alpha
            Case 1
                M1.Alpha1 = M1.Alpha
            Case Else
                M1.Alpha1 = M1.Alpha / 2.0#
        End Select

        Dim TValue As Double = DistributionFunctions.InverseStudentTCdf(M1.Alpha1, DF)

        ' The one-sided cases keep the signed quantile. The two-sided case takes the absolute
        ' value, so Xa is a positive cutoff whatever sign the quantile has.
        Select Case Sim.AltHypo
            Case 1, 2
                M1.Xa = TValue
            Case Else
                M1.Xa = Math.Abs(TValue)
        End Select
    End Sub

    ''' <summary>
    ''' Computes a two-sample statistic from X1(1..N1) and X2(1..N2) as (mean1 - mean2 - D0) divided
    ''' by a standard error chosen by TestType. The arrays may be longer than N1 and N2; only the
    ''' leading values are read, which is how the trial runners evaluate interim looks. CritValue is
    ''' set to -1.7E+308 when a statistic cannot be formed, VAR is written only by the unpooled
    ''' case, and an unlisted TestType leaves both outputs unchanged.
    ''' </summary>
    Sub ComputeTestStatistic(ByRef TestType As Integer, ByRef N1 As Integer, ByRef N2 As Integer, ByRef D0 As Double, ByRef X1() As Double, ByRef X2() As Double, ByRef AltHypo As Integer, ByRef CritValue As Double, ByRef VAR As Double)

        Dim X As Double
        Dim I As Integer
        Dim FN1 As Double = CDbl(N1)
        Dim FN2 As Double = CDbl(N2)  'Convert integer to floating point numbers
        Dim Mean1 As Double
        Dim Mean2 As Double
        Dim SP2 As Double
        Dim SumX1 As Double
        Dim SumX2 As Double
        Dim M1 As Double
        Dim M2 As Double

        Select Case TestType
            Case 0 'Standard N(Mu1,Sigma1)/N(Mu2,Sigma2) pooled test of Mu1=Mu2
                ' Needs at least one value in each group and three in total, so that the pooled
                ' divisor N1 + N2 - 2 is positive.
                If (N1 + N2) < 3 Or N1 < 1 Or N2 < 1 Then
                    CritValue = -1.7E+308
                    Exit Sub
                End If

                'Calculate Sample Mean and Sum of Squares for Each Group
                SumX1 = 0.0#
                M1 = 0.0#
                For I = 1 To N1
                    SumX1 = SumX1 + X1(I)
                Next I
                ' Two passes over the data: the mean first, then the squared deviations from it.
                ' This avoids the cancellation of a single-pass sum of squares.
                Mean1 = SumX1 / FN1
                For I = 1 To N1
                    X = X1(I) - Mean1
                    M1 = M1 + X * X
                Next I

                SumX2 = 0.0#
                M2 = 0.0#
                For I = 1 To N2
                    SumX2 = SumX2 + X2(I)
                Next I
                Mean2 = SumX2 / FN2
                For I = 1 To N2
                    X = X2(I) - Mean2
                    M2 = M2 + X * X
                Next I
                'Compute Pooled Variance
                SP2 = (M1 + M2) / (FN1 + FN2 - 2.0#)
                ' The pooled variance times (1/N1 + 1/N2) is the variance of the mean difference.
                ' For X1 = 1, 2, 3 and X2 = 4, 5, 6, the means are 2 and 5 and the sums of squares
                ' 2 and 2, so the pooled variance is 4/4 = 1. Times 2/3 this gives 0.667, whose
                ' root is 0.816, so with D0 = 0 the statistic is -3 / 0.816 = -3.67.
                SP2 = SP2 * (1.0# / FN1 + 1.0# / FN2)
                ' Abs keeps Sqrt defined even if rounding leaves a tiny negative value.
                SP2 = Math.Sqrt(Math.Abs(SP2))
                ' When every value in both groups is equal, the spread is zero and the marker is
                ' returned instead of dividing by zero.
                If SP2 > 0.0# Then
                    CritValue = Mean1 - Mean2 - D0
                    CritValue = CritValue / SP2
                Else
                    CritValue = -1.7E+308
                End If

            Case 1 'Standard N(Mu1,Sigma1)/N(Mu2,Sigma2) UNPOOLED test of Mu1=Mu2
                ' Same size guard as the pooled case.
                If (N1 + N2) < 3 Or N1 < 1 Or N2 < 1 Then
                    CritValue = -1.7E+308
                    Exit Sub
                End If

                'Calculate Sample Mean and Sum of Squares for Each Group
                SumX1 = 0.0#
                M1 = 0.0#
                For I = 1 To N1
                    SumX1 = SumX1 + X1(I)
                Next I
                Mean1 = SumX1 / FN1
                For I = 1 To N1
                    X = X1(I) - Mean1
                    M1 = M1 + X * X
                Next I

                SumX2 = 0.0#
                M2 = 0.0#
                For I = 1 To N2
                    SumX2 = SumX2 + X2(I)
                Next I
                Mean2 = SumX2 / FN2
                For I = 1 To N2
                    X = X2(I) - Mean2
                    M2 = M2 + X * X
                Next I
                'Compute Variance
                SumX1 = M1 / (FN1 - 1.0#)
                ' Each group's sample variance uses its own n - 1.
                SumX2 = M2 / (FN2 - 1.0#)
                ' Dividing by n turns each sample variance into the variance of that group's mean.
                M1 = SumX1 / FN1
                M2 = SumX2 / FN2
                ' The standard error is the root of the two mean variances added. For the 1, 2, 3
                ' versus 4, 5, 6 example, each mean variance is 1/3, so the error is 0.816 and the
                ' statistic is again -3.67 when the sizes are equal.
                SP2 = Math.Sqrt(M1 + M2)
                'Degrees of Freedom by the Satterthwaite procedure
                VAR = (M1 + M2) ^ 2.0#
                ' Satterthwaite degrees of freedom: (v1 + v2)^2 divided by v1^2/(n1 - 1) +
                ' v2^2/(n2 - 1). With v1 = v2 = 1/3 and n = 3, this gives 0.444 / 0.111 = 4.
                VAR = VAR / ((M1 * M1 / (FN1 - 1.0#)) + (M2 * M2 / (FN2 - 1.0#)))
                If SP2 > 0.0# Then
                    CritValue = Mean1 - Mean2 - D0
                    CritValue = CritValue / SP2
                Else
                    CritValue = -1.7E+308
                End If

            Case 2 'Wilcoxon Rank Sum of rank data
                ' Type 2 hands everything, including AltHypo, to MannWhitneyZTestBoth. No other
                ' type here uses AltHypo.
                TrialSimulation.MannWhitneyZTestBoth(N1, N2, D0, X1, X2, AltHypo, CritValue)

            Case 3 'known variance test of Mu1=Mu2
                ' Same minimum-size guard before any mean is formed.
                If (N1 + N2) < 3 Or N1 < 1 Or N2 < 1 Then
                    CritValue = -1.7E+308
                    Exit Sub
                End If

                'Calculate Sample Mean and Sum of Squares for Each Group
                SumX1 = 0.0#
                M1 = 0.0#
                For I = 1 To N1
                    SumX1 = SumX1 + X1(I)
                Next I
                Mean1 = SumX1 / FN1
                For I = 1 To N1
                    X = X1(I) - Mean1
                    M1 = M1 + X * X
                Next I

                SumX2 = 0.0#
                M2 = 0.0#
                For I = 1 To N2
                    SumX2 = SumX2 + X2(I)
                Next I
                Mean2 = SumX2 / FN2
                For I = 1 To N2
                    X = X2(I) - Mean2
                    M2 = M2 + X * X
                Next I
                SP2 = (M1 + M2) / (FN1 + FN2 - 2.0#)
                ' The standard error here is sqrt(1/N1 + 1/N2), which treats each observation as
                ' having unit variance. For N1 = N2 = 4 the divisor is 0.707, so a mean difference
                ' of 1 gives 1.41.
                SP2 = 1.0# * (1.0# / FN1 + 1.0# / FN2)
                SP2 = Math.Sqrt(Math.Abs(SP2))
                ' The divisor is positive for any valid sizes, so this branch normally forms the
                ' statistic.
                If SP2 > 0.0# Then
                    CritValue = Mean1 - Mean2 - D0
                    CritValue = CritValue / SP2
                Else
                    CritValue = -1.7E+308
                End If

            Case 4
                ' Type 4 computes the same unit-variance statistic as type 3 in this routine.
                ' ComputeTestStatisticFromSums is the version that uses given standard deviations.
                If (N1 + N2) < 3 Or N1 < 1 Or N2 < 1 Then
                    CritValue = -1.7E+308
                    Exit Sub
                End If

                'Calculate Sample Mean and Sum of Squares for Each Group
                SumX1 = 0.0#
                M1 = 0.0#
                For I = 1 To N1
                    SumX1 = SumX1 + X1(I)
                Next I
                Mean1 = SumX1 / FN1
                For I = 1 To N1
                    X = X1(I) - Mean1
                    M1 = M1 + X * X
                Next I

                SumX2 = 0.0#
                M2 = 0.0#
                For I = 1 To N2
                    SumX2 = SumX2 + X2(I)
                Next I
                Mean2 = SumX2 / FN2
                For I = 1 To N2
                    X = X2(I) - Mean2
                    M2 = M2 + X * X
                Next I
                SP2 = (M1 + M2) / (FN1 + FN2 - 2.0#)
                ' Same unit-variance standard error as type 3.
                SP2 = 1.0# * (1.0# / FN1 + 1.0# / FN2)
                SP2 = Math.Sqrt(Math.Abs(SP2))
                If SP2 > 0.0# Then
                    CritValue = Mean1 - Mean2 - D0
                    CritValue = CritValue / SP2
                Else
                    CritValue = -1.7E+308
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Computes the same statistics with the same marker rules as ComputeTestStatistic for types 0
    ''' to 3. Type 4 instead divides by sqrt(Sigma1^2/N1 + Sigma2^2/N2), built from the given
    ''' standard deviations rather than from the data. Only the leading N1 and N2 values of each
    ''' array are read, which lets the callers evaluate interim looks.
    ''' </summary>
    Sub ComputeTestStatisticFromSums(ByRef TestType As Integer, ByRef N1 As Integer, ByRef N2 As Integer, ByRef Sigma1 As Double, ByRef Sigma2 As Double, ByRef D0 As Double, ByRef X1() As Double, ByRef X2() As Double, ByRef AltHypo As Integer, ByRef CritValue As Double, ByRef VAR As Double)
        Dim PDF As Double
        Dim I As Integer
        Dim FN1 As Double = CDbl(N1)
        Dim FN2 As Double = CDbl(N2)  'Convert integer to floating point numbers
        Dim Mean1 As Double
        Dim Mean2 As Double
        Dim SP2 As Double
        Dim SumX1 As Double
        Dim SumX2 As Double
        Dim M1 As Double
        Dim M2 As Double

        Select Case TestType
            Case 0   'Standard N(Mu1,Sigma1)/N(Mu2,Sigma2) pooled test of Mu1=Mu2
                ' At least one value per group and three in total, so the pooled divisor is
                ' positive.
                If (N1 + N2) < 3 Or N1 < 1 Or N2 < 1 Then
                    CritValue = -1.7E+308
                    Exit Sub
                End If
                'Calculate sample mean and sum of squares for each group
                SumX1 = 0.0#
                M1 = 0.0#
                For I = 1 To N1
                    SumX1 = SumX1 + X1(I)
                Next I
                ' The mean is taken first so that the deviations in the next pass are measured
                ' from it.
                Mean1 = SumX1 / FN1
                For I = 1 To N1
                    PDF = X1(I) - Mean1
                    M1 = M1 + PDF * PDF
                Next I

                SumX2 = 0.0#
                M2 = 0.0#
                For I = 1 To N2
                    SumX2 = SumX2 + X2(I)
                Next I
                Mean2 = SumX2 / FN2
                For I = 1 To N2
                    PDF = X2(I) - Mean2
                    M2 = M2 + PDF * PDF
                Next I
                'compute variance
                SP2 = (M1 + M2) / (FN1 + FN2 - 2.0#)
                ' The variance of the mean difference from the pooled variance. Equal groups of
                ' size 3 scale it by 2/3.
                SP2 = SP2 * (1.0# / FN1 + 1.0# / FN2)
                SP2 = Math.Sqrt(Math.Abs(SP2))
                ' Zero spread returns the marker instead of dividing by zero.
                If SP2 > 0.0# Then
                    CritValue = Mean1 - Mean2 - D0
                    CritValue = CritValue / SP2
                Else
                    CritValue = -1.7E+308
                End If

            Case 1 'Standard N(Mu1,Sigma1)/N(Mu2,Sigma2) UNPOOLED test of Mu1=Mu2 
                If (N1 + N2) < 3 Or N1 < 1 Or N2 < 1 Then
                    CritValue = -1.7E+308
                    Exit Sub
                End If
                'Calculate sample mean and sum of squares for each group 
                SumX1 = 0.0#
                M1 = 0.0#
                For I = 1 To N1
                    SumX1 = SumX1 + X1(I)
                Next I
                Mean1 = SumX1 / FN1
                For I = 1 To N1
                    PDF = X1(I) - Mean1
                    M1 = M1 + PDF * PDF
                Next I

                SumX2 = 0.0#
                M2 = 0.0#
                For I = 1 To N2
                    SumX2 = SumX2 + X2(I)
                Next I
                Mean2 = SumX2 / FN2
                For I = 1 To N2
                    PDF = X2(I) - Mean2
                    M2 = M2 + PDF * PDF
                Next I
                'compute variance
                SumX1 = M1 / (FN1 - 1.0#)
                SumX2 = M2 / (FN2 - 1.0#)
                ' Each group's sample variance divided by its size gives the variance of its mean,
                ' so unequal variances are not pooled.
                M1 = SumX1 / FN1
                M2 = SumX2 / FN2
                SP2 = Math.Sqrt(M1 + M2)
                'degrees of Freedom
                VAR = (M1 + M2) ^ 2.0#
                ' Satterthwaite degrees of freedom from the two mean variances, returned through
                ' VAR.
                VAR = VAR / ((M1 * M1 / (FN1 - 1.0#)) + (M2 * M2 / (FN2 - 1.0#)))
                If SP2 > 0.0# Then
                    CritValue = Mean1 - Mean2 - D0
                    CritValue = CritValue / SP2
                Else
                    CritValue = -1.7E+308
                End If

            Case 2 'Wilcoxon Rank Sum of rank data
                ' The rank test is delegated entirely, with AltHypo passed through.
                TrialSimulation.MannWhitneyZTestBoth(N1, N2, D0, X1, X2, AltHypo, CritValue)

            Case 3  'known variance hypothesis test

                If (N1 + N2) < 3 Or N1 < 1 Or N2 < 1 Then
                    CritValue = -1.7E+308
                    Exit Sub
                End If
                'Calculate sample mean and sum of squares for each group
                SumX1 = 0.0#
                M1 = 0.0#
                For I = 1 To N1
                    SumX1 = SumX1 + X1(I)
                Next I
                Mean1 = SumX1 / FN1
                For I = 1 To N1
                    PDF = X1(I) - Mean1
                    M1 = M1 + PDF * PDF
                Next I

                SumX2 = 0.0#
                M2 = 0.0#
                For I = 1 To N2
                    SumX2 = SumX2 + X2(I)
                Next I
                Mean2 = SumX2 / FN2
                For I = 1 To N2
                    PDF = X2(I) - Mean2
                    M2 = M2 + PDF * PDF
                Next I
                SP2 = (M1 + M2) / (FN1 + FN2 - 2.0#)
                ' Unit-variance standard error sqrt(1/N1 + 1/N2). For N1 = N2 = 8 this is 0.5.
                SP2 = 1.0# * (1.0# / FN1 + 1.0# / FN2)
                SP2 = Math.Sqrt(Math.Abs(SP2))
                If SP2 > 0.0# Then
                    CritValue = Mean1 - Mean2 - D0
                    CritValue = CritValue / SP2
                Else
                    CritValue = -1.7E+308
                End If

            ' Known standard deviations: only the means come from the data.
            Case 4 'known standard deviations
                If (N1 + N2) < 3 Or N1 < 1 Or N2 < 1 Then
                    CritValue = -1.7E+308
                    Exit Sub
                End If
                'Calculate sample mean for each group
                SumX1 = 0.0#
                For I = 1 To N1
                    SumX1 = SumX1 + X1(I)
                Next I
                Mean1 = SumX1 / FN1

                SumX2 = 0.0#
                For I = 1 To N2
                    SumX2 = SumX2 + X2(I)
                Next I
                Mean2 = SumX2 / FN2
                ' With Sigma1 = Sigma2 = 2 and N1 = N2 = 25, the variance is 4/25 + 4/25 = 0.32
                ' and the root is 0.566, so a mean difference of 1 with D0 = 0 gives 1.77.
                SP2 = Sigma1 * Sigma1 / N1 + Sigma2 * Sigma2 / N2
                SP2 = Math.Sqrt(Math.Abs(SP2))
                ' Both standard deviations 0 give the marker.
                If SP2 > 0.0# Then
                    CritValue = Mean1 - Mean2 - D0
                    CritValue = CritValue / SP2
                Else
                    CritValue = -1.7E+308
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Fills SP.AlphabCum with the cumulative alpha at each look from the spending function chosen
    ''' by SP.AlphaSpendingFunc, evaluated at the information fractions in SP.Props. SP.Alphab
    ''' receives the per-look increments. The total to spend is Alpha divided by the Beta argument
    ''' (the trial runners pass AlphaStart), so Alpha 0.05 with AlphaStart 2 spends 0.025; an
    ''' unlisted function number leaves the cumulative values at 0.
    ''' </summary>
    Sub ComputeAlphaSpending(ByRef Alpha As Double, ByRef Beta As Double, ByRef SP As WinRatioTypes.SequentialParmsType)

        Dim AlphaSR As Double
        Dim J As Integer
        Dim Expvalue As Double

        AlphaSR = Alpha / Beta

        ' e, the base of the exponential and logarithmic spending forms below.
        Expvalue = Math.Exp(1.0#)
        ReDim SP.AlphabCum(SP.NumLooks)
        ReDim SP.Alphab(SP.NumLooks)

        'Find Alpha beta/segment
        For J = 1 To SP.NumLooks
            Select Case SP.AlphaSpendingFunc
                Case 0
                    ' With AlphaC 0 the curve is linear in Props. Otherwise it is (1 - e^(-c t)) /
                    ' (1 - e^(-c)). For c = 1 and t = 0.5 that is 0.393 / 0.632 = 0.622, so a
                    ' total of 0.05 has spent 0.031 by the halfway look.
                    If SP.AlphaC = 0.0# Then
                        SP.AlphabCum(J) = AlphaSR * SP.Props(J)
                    Else
                        SP.AlphabCum(J) = AlphaSR _
                            * (1.0# - (Expvalue ^ (-SP.AlphaC * SP.Props(J)))) _
                            / (1.0# - (Expvalue ^ (-SP.AlphaC)))
                    End If
                Case 1
                    ' 2(1 - Φ(z / sqrt(t))), where z is the upper alpha/2 normal point; it spends
                    ' very little early. Alpha 0.05 and t = 0.5 give z = 1.96 and 1.96 / 0.707 =
                    ' 2.77, so 2(1 - 0.9972) = 0.0056; at t = 1 it returns alpha itself. Props(J)
                    ' must be positive because it divides under the root.
                    SP.AlphabCum(J) = 2.0# * (1.0# - DistributionFunctions.NormalCdf2(DistributionFunctions.InverseNormalNewtonRefined(1.0# - AlphaSR / 2.0#) / Math.Sqrt(SP.Props(J))))
                Case 2
                    ' Alpha times ln(1 + (e - 1)t), which spends early. t = 0.5 gives ln(1.859) =
                    ' 0.620, so 0.031 of 0.05; t = 1 gives ln(e) = 1, the full total.
                    SP.AlphabCum(J) = AlphaSR * Math.Log(1.0 + (Expvalue - 1.0#) * SP.Props(J))
                Case 3
                    ' Cases 3 to 6 are power curves alpha * t^p with p equal to 1, 1.5, 2 or
                    ' AlphaC. At t = 0.5, p = 2 has spent a quarter of the total.
                    SP.AlphabCum(J) = AlphaSR * SP.Props(J)
                Case 4
                    SP.AlphabCum(J) = AlphaSR * (SP.Props(J) ^ 1.5)
                Case 5
                    SP.AlphabCum(J) = AlphaSR * (SP.Props(J) ^ 2)
                Case 6
                    SP.AlphabCum(J) = AlphaSR * SP.Props(J) ^ SP.AlphaC
            End Select
            ' The first increment equals the first cumulative value, and later increments are
            ' differences. Three looks at 1/3, 2/3 and 1 with case 3 and alpha 0.05 give
            ' cumulative values 0.0167, 0.0333 and 0.05, and increments of 0.0167 each.
            If J = 1 Then
                SP.Alphab(J) = SP.AlphabCum(1)
            Else
                SP.Alphab(J) = SP.AlphabCum(J) - SP.AlphabCum(J - 1)
            End If
            ' Increments are clamped into 0 to 1, so a curve that falls between looks yields a
            ' zero increment rather than a negative one. AlphabCum is left as the curve gave it.
            If SP.Alphab(J) < 0.0# Or SP.Alphab(J) > 1.0# Then
                SP.Alphab(J) = MathHelper.Min2(1.0#, SP.Alphab(J))
                SP.Alphab(J) = MathHelper.Max2(0.0#, SP.Alphab(J))
            End If
        Next J

    End Sub

    ''' <summary>
    ''' The beta counterpart of ComputeAlphaSpending. It writes SP.BetaaCum and SP.Betaa from
    ''' BetaSpendingFunc and BetaC, and spends Beta as given, without dividing it. The first
    ''' NumFutSkipped looks get the marker, so no futility boundary is formed there.
    ''' </summary>
    Sub ComputeBetaSpending(ByRef Beta As Double, ByRef SP As WinRatioTypes.SequentialParmsType)

        Dim J As Integer
        Dim Expvalue As Double
        Dim NSkip As Integer

        NSkip = SP.NumFutSkipped
        Expvalue = Math.Exp(1.0#)
        ReDim SP.BetaaCum(SP.NumLooks)
        ReDim SP.Betaa(SP.NumLooks)

        'Find Beta a/segment
        For J = 1 To NSkip
            SP.Betaa(J) = -1.7E+308
            SP.BetaaCum(J) = -1.7E+308
        Next J
        For J = NSkip + 1 To SP.NumLooks
            Select Case SP.BetaSpendingFunc
                Case 0
                    If SP.BetaC = 0.0# Then
                        SP.BetaaCum(J) = Beta * SP.Props(J)
                    Else
                        SP.BetaaCum(J) = Beta * (1.0# - (Expvalue ^ (-SP.BetaC * SP.Props(J)))) / (1.0# - (Expvalue ^ (-SP.BetaC)))
                    End If
                Case 1
                    SP.BetaaCum(J) = 2.0# * (1.0# - DistributionFunctions.NormalCdf2(DistributionFunctions.InverseNormalNewtonRefined(1.0# - Beta / 2.0#) / Math.Sqrt(SP.Props(J))))
                Case 2
                    SP.BetaaCum(J) = Beta * Math.Log(1.0 + (Expvalue - 1.0#) * SP.Props(J))
                Case 3
                    SP.BetaaCum(J) = Beta * SP.Props(J)
                Case 4
                    SP.BetaaCum(J) = Beta * (SP.Props(J) ^ 1.5)
                Case 5
                    SP.BetaaCum(J) = Beta * (SP.Props(J) ^ 2)
                Case 6
                    SP.BetaaCum(J) = Beta * SP.Props(J) ^ SP.BetaC
            End Select
            ' The first unskipped look takes its whole cumulative value as its increment, so beta
            ' the curve assigns to skipped looks is spent there. For three looks at 1/3, 2/3 and
            ' 1, case 3, beta 0.2 and one skipped look, look 2 spends 0.133 and look 3 spends
            ' 0.067.
            If J = NSkip + 1 Then
                SP.Betaa(J) = SP.BetaaCum(NSkip + 1)
            Else
                SP.Betaa(J) = SP.BetaaCum(J) - SP.BetaaCum(J - 1)
            End If
            ' Increments are clamped to 0 to 1, as in the alpha version.
            If SP.Betaa(J) < 0.0# Or SP.Betaa(J) > 1.0# Then
                SP.Betaa(J) = MathHelper.Min2(1.0#, SP.Betaa(J))
                SP.Betaa(J) = MathHelper.Max2(0.0#, SP.Betaa(J))
            End If
        Next J

    End Sub

    ''' <summary>
    ''' Builds a custom alpha split. Each look with a fraction in SP.AlphaPercents gets that share
    ''' of Alpha / Beta as its increment, and looks whose entry is the marker get none. Fractions
    ''' 0.2, 0.3 and 0.5 with a total of 0.05 give increments 0.01, 0.015 and 0.025 and cumulative
    ''' values 0.01, 0.025 and 0.05. The final cumulative value is always set to the full total,
    ''' whatever the fractions add up to.
    ''' </summary>
    Sub ComputeAlphaFromPercents(ByRef Alpha As Double, ByRef Beta As Double, ByRef SP As WinRatioTypes.SequentialParmsType)

        Dim AlphaSR As Double
        Dim J As Integer
        Dim K As Integer
        Dim Expvalue As Double

        'This section deals with user input of parameters
        AlphaSR = Alpha / Beta

        Expvalue = Math.Exp(1.0#)
        ReDim SP.AlphabCum(SP.NumLooks)
        ReDim SP.Alphab(SP.NumLooks)

        'Find Alpha beta/segment
        For J = 1 To SP.NumLooks
            ' Marked entries mean no alpha is spent at that look, and the mark is passed on to the
            ' increment.
            If SP.AlphaPercents(J) <> -1.7E+308 Then
                SP.Alphab(J) = SP.AlphaPercents(J) * AlphaSR
            Else
                SP.Alphab(J) = -1.7E+308
            End If
        Next J
        ' A look without an increment gets a marked cumulative value even when earlier looks spent
        ' alpha. Looks with increments sum all earlier unmarked increments.
        For J = 1 To SP.NumLooks - 1
            If SP.Alphab(J) <> -1.7E+308 Then
                SP.AlphabCum(J) = 0.0#
                For K = 1 To J
                    If SP.Alphab(K) <> -1.7E+308 Then
                        SP.AlphabCum(J) = SP.AlphabCum(J) + SP.Alphab(K)
                    End If
                Next K
            Else
                SP.AlphabCum(J) = -1.7E+308
            End If
        Next J
        ' The last look's cumulative value is pinned to the total, so the split always ends at
        ' Alpha / Beta.
        SP.AlphabCum(SP.NumLooks) = AlphaSR

    End Sub

    ''' <summary>
    ''' Custom beta split: each look with a fraction in SP.BetaPercents gets that share of Beta, and
    ''' marked looks get none. The cumulative values sum the unmarked increments so far, and the
    ''' last is pinned to Beta.
    ''' </summary>
    Sub ComputeBetaFromPercents(ByRef Beta As Double, ByRef SP As WinRatioTypes.SequentialParmsType)

        Dim J As Integer
        Dim K As Integer

        ReDim SP.BetaaCum(SP.NumLooks)
        ReDim SP.Betaa(SP.NumLooks)

        'Find Beta a/segment
        For J = 1 To SP.NumLooks
            ' A marked entry carries the mark into the increment, so no futility boundary is
            ' formed at that look.
            If SP.BetaPercents(J) <> -1.7E+308 Then
                SP.Betaa(J) = SP.BetaPercents(J) * Beta
            Else
                SP.Betaa(J) = -1.7E+308
            End If
        Next J
        For J = 1 To SP.NumLooks - 1
            ' A marked look gets a marked cumulative value. Other looks add up every unmarked
            ' increment up to that look.
            If SP.Betaa(J) <> -1.7E+308 Then
                SP.BetaaCum(J) = 0.0#
                For K = 1 To J
                    If SP.Betaa(K) <> -1.7E+308 Then
                        SP.BetaaCum(J) = SP.BetaaCum(J) + SP.Betaa(K)
                    End If
                Next K
            Else
                SP.BetaaCum(J) = -1.7E+308
            End If
        Next J
        ' The final cumulative beta equals the full Beta, even if the fractions do not add up to
        ' 1.
        SP.BetaaCum(SP.NumLooks) = Beta

    End Sub

    ''' <summary>
    ''' Finds the efficacy boundary SP.Zb at each look as an empirical quantile of the null
    ''' statistics z(look, trial). At look 1 all SimNum trials are sorted. At later looks only
    ''' trials that have not crossed an earlier boundary remain, and the quantile index is the alpha
    ''' increment times the full SimNum, so each boundary rejects about that share of all trials.
    ''' ZbL and ZbU bracket each boundary at positions from ComputeBinomialBounds; at the end the
    ''' routine rebuilds AlphabCum and marks every futility entry. SP.Alphab must be filled first.
    ''' </summary>
    Sub ComputeAlphaBoundaries(ByRef z As Double(,), ByRef Sim As WinRatioTypes.PassTSimSeqType, ByRef SP As WinRatioTypes.SequentialParmsType, ByVal InvType1 As Boolean, ByVal InvType2 As Boolean)

        Dim I As Integer
        Dim CI As Integer
        Dim J As Integer
        Dim K As Integer
        Dim SimNum As Integer
        Dim LowP As Double
        Dim LowCL As Double = 0.0#
        Dim HighCL As Double = 0.0#

        ' SimNum is the number of trial columns that the runners wrote into z.
        SimNum = Sim.Sim(1).N

        'SET UP ARRAY FOR CROSSING FLAGS
        Dim ZCritValue(SimNum - 1) As Double
        ' Indexed by trial from 1. A False entry means the trial already crossed a boundary and is
        ' left out of every later quantile.
        Dim PassTestAllLooks(SimNum) As Boolean

        For I = 1 To SimNum
            PassTestAllLooks(I) = True    'initialize all tests to true
        Next I

        'ALLOCATE RULER DATA

        ReDim SP.Zb(SP.NumLooks)
        ReDim SP.ZbL(SP.NumLooks)
        ReDim SP.ZbU(SP.NumLooks)
        ReDim SP.ZbActualCL(SP.NumLooks)
        ' PowerInc is cleared here and refilled later by the tally routines.
        ReDim SP.PowerInc(SP.NumLooks)

        'TEST1 BOUNDARY
        If SP.Alphab(1) <> -1.7E+308 Then
            ' The index CInt(Alphab(1) * SimNum) must be a valid position in the 0-based sorted
            ' array. SimNum 1000 and an increment of 0.025 give 25; CInt rounds halves to even, so
            ' 0.0025 * 1000 = 2.5 becomes 2.
            If CInt(SP.Alphab(1) * SimNum) < SimNum Then  'make sure we have at least one row
                For CI = 1 To SimNum
                    ZCritValue(CI - 1) = z(1, CI)
                Next CI
                'Sort the criticalvalues
                ArrayHelpers.QSort1DI(SimNum - 1, ZCritValue)
                If InvType2 Then
                    ' After the ascending sort, position n has exactly n values strictly below it.
                    ' The lower-tail boundary therefore rejects n trials with statistics below Zb.
                    SP.Zb(1) = ZCritValue(CInt(SP.Alphab(1) * SimNum))
                    ' LowP is the share of trials below the boundary. It is the proportion passed
                    ' to ComputeBinomialBounds together with the sample size.
                    LowP = CDbl(CInt(SP.Alphab(1) * SimNum)) / CDbl(SimNum)
                    Call DistributionFunctions.ComputeBinomialBounds(SimNum - 1, LowP, 0.05, LowCL, HighCL, SP.ZbActualCL(1))
                Else
                    Select Case Sim.AltHypo
                        Case 1
                            ' Upper tail: position SimNum - n - 1 leaves exactly n values above
                            ' it. SimNum 1000 and n = 25 give position 974, with positions 975 to
                            ' 999 above the boundary.
                            SP.Zb(1) = ZCritValue(SimNum - CInt(SP.Alphab(1) * SimNum) - 1)
                            ' For the upper tail, LowP is the share at or below the boundary:
                            ' 975/1000 in the example.
                            LowP = CDbl(SimNum - CInt(SP.Alphab(1) * SimNum)) / CDbl(SimNum)
                            Call DistributionFunctions.ComputeBinomialBounds(SimNum - 1, LowP, 0.05, LowCL, HighCL, SP.ZbActualCL(1))
                        Case 2
                            SP.Zb(1) = ZCritValue(CInt(SP.Alphab(1) * SimNum))
                            LowP = CDbl(CInt(SP.Alphab(1) * SimNum)) / CDbl(SimNum)
                            Call DistributionFunctions.ComputeBinomialBounds(SimNum - 1, LowP, 0.05, LowCL, HighCL, SP.ZbActualCL(1))
                        Case Else
                            ' Any other AltHypo uses one tail, chosen by InvType1: True takes the
                            ' upper tail and False the lower.
                            If InvType1 Then
                                SP.Zb(1) = ZCritValue(SimNum - CInt(SP.Alphab(1) * SimNum) - 1)
                                LowP = CDbl(SimNum - CInt(SP.Alphab(1) * SimNum)) / CDbl(SimNum)
                                Call DistributionFunctions.ComputeBinomialBounds(SimNum - 1, LowP, 0.05, LowCL, HighCL, SP.ZbActualCL(1))
                            Else
                                SP.Zb(1) = ZCritValue(CInt(SP.Alphab(1) * SimNum))
                                LowP = CDbl(CInt(SP.Alphab(1) * SimNum)) / CDbl(SimNum)
                                Call DistributionFunctions.ComputeBinomialBounds(SimNum - 1, LowP, 0.05, LowCL, HighCL, SP.ZbActualCL(1))
                            End If
                    End Select
                End If
                ' LowCL and HighCL are used as positions in the sorted array to read the lower and
                ' upper limits. If they add up to 0, the limits and the reported level are marked
                ' instead.
                If (LowCL + HighCL) > 0.0# Then
                    SP.ZbL(1) = ZCritValue(CInt(LowCL))
                    SP.ZbU(1) = ZCritValue(CInt(HighCL))
                Else
                    SP.ZbL(1) = -1.7E+308
                    SP.ZbU(1) = -1.7E+308
                    SP.ZbActualCL(1) = -1.7E+308
                End If
            Else
                ' If the increment covers every trial, no quantile position exists, so the look is
                ' marked.
                SP.Zb(1) = -1.7E+308
                SP.ZbL(1) = -1.7E+308
                SP.ZbU(1) = -1.7E+308
                SP.ZbActualCL(1) = -1.7E+308
            End If 'end if alphaB(1)<simnum
        Else
            SP.Zb(1) = -1.7E+308
            SP.ZbL(1) = -1.7E+308
            SP.ZbU(1) = -1.7E+308
            SP.ZbActualCL(1) = -1.7E+308
        End If

        'ZB TEST BOUNDARY
        If SP.NumLooks > 1 Then
            ' Later looks reuse PassTestAllLooks, so a trial removed at one look stays out of all
            ' the looks after it.
            For I = 2 To SP.NumLooks
                If SP.Alphab(I) <> -1.7E+308 Then
                    K = 0
                    J = 0
                    ' A fresh buffer for each look; only survivors are written into its leading
                    ' positions.
                    ReDim ZCritValue(SimNum - 1)

                    For CI = 1 To SimNum
                        If PassTestAllLooks(CI) Then      ' do test if had not crossed boundary
                            If InvType2 Then
                                ' Under InvType2 a trial continues while its previous-look
                                ' statistic is at or above the previous boundary. A marked
                                ' previous boundary is so low that every trial continues.
                                If z((I - 1), CI) >= SP.Zb(I - 1) Then  'no cross so far 
                                    K = K + 1
                                    ZCritValue(K - 1) = z(I, CI)
                                Else
                                    PassTestAllLooks(CI) = False
                                End If
                            Else
                                Select Case Sim.AltHypo
                                    Case 1
                                        ' The upper-tail rule needs an explicit marker check,
                                        ' because no statistic is at or below -1.7E+308; without
                                        ' the check, every trial would drop out after a marked
                                        ' look.
                                        If SP.Zb(I - 1) = -1.7E+308 OrElse z((I - 1), CI) <= SP.Zb(I - 1) Then
                                            K = K + 1
                                            ZCritValue(K - 1) = z(I, CI)
                                        Else
                                            PassTestAllLooks(CI) = False
                                        End If
                                    Case 2
                                        ' No marker check is needed here, because every statistic
                                        ' is at or above -1.7E+308, so a marked look keeps all
                                        ' trials running.
                                        If z((I - 1), CI) >= SP.Zb(I - 1) Then
                                            K = K + 1
                                            ZCritValue(K - 1) = z(I, CI)
                                        Else
                                            PassTestAllLooks(CI) = False
                                        End If
                                    Case Else
                                        If InvType1 Then
                                            If SP.Zb(I - 1) = -1.7E+308 OrElse z((I - 1), CI) <= SP.Zb(I - 1) Then 'no cross so far 
                                                K = K + 1
                                                ZCritValue(K - 1) = z(I, CI)
                                            Else
                                                PassTestAllLooks(CI) = False
                                            End If
                                        Else
                                            If z((I - 1), CI) >= SP.Zb(I - 1) Then 'no cross so far 
                                                K = K + 1
                                                ZCritValue(K - 1) = z(I, CI)
                                            Else
                                                PassTestAllLooks(CI) = False
                                            End If
                                        End If
                                End Select
                            End If
                        End If 'if not crossed
                    Next 'next sim
                    ' The buffer is trimmed to the K survivors before sorting, so unused zero
                    ' slots do not enter the quantile.
                    ReDim Preserve ZCritValue(K - 1)

                    ArrayHelpers.QSort1DI(K - 1, ZCritValue)
                    If InvType2 Then
                        ' The index uses the increment times the full SimNum, not times K. With
                        ' SimNum 1000, 950 survivors and an increment of 0.01, position 10 leaves
                        ' 10 survivors below the boundary, which is 1% of all trials.
                        SP.Zb(I) = ZCritValue(CInt(SP.Alphab(I) * SimNum))
                        ' LowP here is conditional on the survivors: 10/950 in the example.
                        LowP = CDbl(CInt(SP.Alphab(I) * SimNum)) / CDbl(K)
                        Call DistributionFunctions.ComputeBinomialBounds(K - 1, LowP, 0.05, LowCL, HighCL, SP.ZbActualCL(I))
                    Else
                        Select Case Sim.AltHypo
                            Case 1
                                ' Upper tail among survivors: 950 - 10 - 1 = 939 leaves 10 of the
                                ' original 1000 trials above the boundary.
                                SP.Zb(I) = ZCritValue(K - CInt(SP.Alphab(I) * SimNum) - 1)
                                LowP = CDbl(K - CInt(SP.Alphab(I) * SimNum)) / CDbl(K)
                                Call DistributionFunctions.ComputeBinomialBounds(K - 1, LowP, 0.05, LowCL, HighCL, SP.ZbActualCL(I))
                            Case 2
                                SP.Zb(I) = ZCritValue(CInt(SP.Alphab(I) * SimNum))
                                LowP = CDbl(CInt(SP.Alphab(I) * SimNum)) / CDbl(K)
                                Call DistributionFunctions.ComputeBinomialBounds(K - 1, LowP, 0.05, LowCL, HighCL, SP.ZbActualCL(I))
                            Case Else
                                If InvType1 Then
                                    SP.Zb(I) = ZCritValue(K - CInt(SP.Alphab(I) * SimNum) - 1)
                                    LowP = CDbl(K - CInt(SP.Alphab(I) * SimNum)) / CDbl(K)
                                    Call DistributionFunctions.ComputeBinomialBounds(K - 1, LowP, 0.05, LowCL, HighCL, SP.ZbActualCL(I))
                                Else
                                    SP.Zb(I) = ZCritValue(CInt(SP.Alphab(I) * SimNum))
                                    LowP = CDbl(CInt(SP.Alphab(I) * SimNum)) / CDbl(K)
                                    Call DistributionFunctions.ComputeBinomialBounds(K - 1, LowP, 0.05, LowCL, HighCL, SP.ZbActualCL(I))
                                End If
                        End Select
                    End If
                    ' Limits are read from the survivors' sorted values, or marked when
                    ' ComputeBinomialBounds returns no positions.
                    If (LowCL + HighCL) > 0.0# Then
                        SP.ZbL(I) = ZCritValue(CInt(LowCL))
                        SP.ZbU(I) = ZCritValue(CInt(HighCL))
                    Else
                        SP.ZbL(I) = -1.7E+308
                        SP.ZbU(I) = -1.7E+308
                        SP.ZbActualCL(I) = -1.7E+308
                    End If
                Else 'no alpha spent at this look
                    ' Looks with no alpha increment get no efficacy boundary, so the tallies
                    ' reject nothing there.
                    SP.Zb(I) = -1.7E+308
                    SP.ZbL(I) = -1.7E+308
                    SP.ZbU(I) = -1.7E+308
                    SP.ZbActualCL(I) = -1.7E+308
                End If
            Next 'next look
        End If
        ' Rebuilt from the increments, skipping marked ones. A marked look gets a marked
        ' cumulative value, but later looks still include the earlier increments.
        ReDim SP.AlphabCum(SP.NumLooks)
        For I = 1 To SP.NumLooks
            If SP.Alphab(I) <> -1.7E+308 Then
                SP.AlphabCum(I) = 0.0#
                For CI = 1 To I
                    If SP.Alphab(CI) <> -1.7E+308 Then
                        SP.AlphabCum(I) = SP.AlphabCum(I) + SP.Alphab(CI)
                    End If
                Next CI
            Else
                SP.AlphabCum(I) = -1.7E+308
            End If
        Next I


        '----------------------------------------------------------------

        'OPTIMAL Z - BETA
        ReDim SP.Za(SP.NumLooks)
        ' Futility arrays are marked at every look, so later code sees no futility boundary.
        ' ComputeBetaBoundaries overwrites them when futility is requested.
        ReDim SP.Betaa(SP.NumLooks)
        ReDim SP.BetaaCum(SP.NumLooks)
        For I = 1 To SP.NumLooks
            SP.Za(I) = -1.7E+308
            SP.Betaa(I) = -1.7E+308
            SP.BetaaCum(I) = -1.7E+308
        Next

    End Sub

    ''' <summary>
    ''' Searches for the futility boundary SP.Za on the alternative statistics z, with SP.Zb already
    ''' fixed. Each pass sets a trial beta, spends it over the looks, and at each look takes the
    ''' quantile of the trials still between the two boundaries. A pass succeeds when the final
    ''' futility cut reaches the final efficacy cut, and the two are then made equal; otherwise the
    ''' trial beta grows by BetaSearchIncrement, up to 1. EarlyFinishFlag reports the outcome: 0 for
    ''' success, 1 when too few trials remain at some look, and 2 when beta reaches 1 without
    ''' success.
    ''' </summary>
    Sub ComputeBetaBoundaries(ByRef z As Double(,), ByRef Sim As WinRatioTypes.PassTSimSeqType, ByRef SP As WinRatioTypes.SequentialParmsType, ByRef PanelObject As Pass2023.PanelFrm, ByVal InvType1 As Boolean, ByVal InvType2 As Boolean)

        'A note about incrementing type 0 Beta.  If problems exist, user should increase the
        'initial step to increase convergence.

        Dim TrialBeta As Double
        Dim NumIterationsNeeded As Integer
        Dim Flag As Boolean = False
        Dim I As Integer
        Dim CI As Integer
        Dim NTypeSims As Integer
        Dim SimNum As Integer = Sim.Sim(1).N
        Dim J As Integer
        Dim LowP As Double
        Dim LowCL As Double
        Dim HighCL As Double

        ' The search starts at one increment. With an increment of 0.01 the loop tries 0.01, 0.02
        ' and so on, so at most about 100 passes.
        TrialBeta = SP.BetaSearchIncrement
        NumIterationsNeeded = 0
        ' Cleared so that a value left by a previous call cannot end this search early.
        SP.EarlyFinishFlag = 0

        Do While Not (Flag)
            With PanelObject
                ' Each pass writes 1 - TrialBeta, the power being tried, to the panel notes.
                RtfFormatting.AppendText(.RichTextBox_Notes, StringTable.GetResourceString(2005612) & (1.0# - TrialBeta))
            End With
            DataFileUtils.HandleExpiredTrial()
            NumIterationsNeeded = NumIterationsNeeded + 1

            ' The trial beta is spread over the looks by the same simple or custom choice used for
            ' alpha.
            If SP.SimpleOrCustom = 0 Then
                Call ComputeBetaSpending(TrialBeta, SP)
            Else
                Call ComputeBetaFromPercents(TrialBeta, SP)
            End If

            LowCL = 0.0#
            HighCL = 0.0#

            ' New arrays on every pass, so survivors from a failed pass do not carry over.
            Dim ZeroErrorBound(SimNum - 1) As Double
            Dim PassTestAllLooks(SimNum) As Boolean

            For I = 1 To SimNum
                PassTestAllLooks(I) = True    'initialize all tests to pass
            Next I

            ' The futility arrays are reset each pass because they depend on the trial beta.
            ReDim SP.Za(SP.NumLooks)
            ReDim SP.ZaL(SP.NumLooks)
            ReDim SP.ZaU(SP.NumLooks)
            ReDim SP.ZaActualCL(SP.NumLooks)

            'ZA TEST 1 BOUNDARY
            If SP.Betaa(1) <> -1.7E+308 Then
                ' Same guard as for alpha: the beta count must be a valid position in the sorted
                ' array.
                If CInt(SP.Betaa(1) * SimNum) < SimNum Then
                    For CI = 1 To SimNum
                        ZeroErrorBound(CI - 1) = z(1, CI)
                    Next

                    ArrayHelpers.QSort1DI(SimNum - 1, ZeroErrorBound)
                    If InvType2 Then
                        ' Under InvType2 the futility cut is on the upper tail, the side opposite
                        ' to the lower-tail efficacy cut chosen by the same flag.
                        SP.Za(1) = ZeroErrorBound(SimNum - CInt(SP.Betaa(1) * SimNum) - 1)
                        LowP = CDbl(SimNum - CInt(SP.Betaa(1) * SimNum)) / CDbl(SimNum)
                        Call DistributionFunctions.ComputeBinomialBounds(SimNum - 1, LowP, 0.05, LowCL, HighCL, SP.ZaActualCL(1))
                    Else
                        Select Case Sim.AltHypo
                            Case 1
                                ' For AltHypo 1 the efficacy cut is on the upper tail, so the
                                ' futility cut takes the lower tail. Position n leaves n
                                ' alternative trials below Za(1); SimNum 1000 and Betaa(1) 0.05
                                ' give position 50.
                                SP.Za(1) = ZeroErrorBound(CInt(SP.Betaa(1) * SimNum))
                                LowP = CDbl(CInt(SP.Betaa(1) * SimNum)) / CDbl(SimNum)
                                Call DistributionFunctions.ComputeBinomialBounds(SimNum - 1, LowP, 0.05, LowCL, HighCL, SP.ZaActualCL(1))
                            Case 2
                                ' AltHypo 2 mirrors this: efficacy is on the lower tail and
                                ' futility on the upper.
                                SP.Za(1) = ZeroErrorBound(SimNum - CInt(SP.Betaa(1) * SimNum) - 1)
                                LowP = CDbl(SimNum - CInt(SP.Betaa(1) * SimNum)) / CDbl(SimNum)
                                Call DistributionFunctions.ComputeBinomialBounds(SimNum - 1, LowP, 0.05, LowCL, HighCL, SP.ZaActualCL(1))
                            Case Else
                                ' Other hypotheses follow InvType1 and take the side opposite to
                                ' the one ComputeAlphaBoundaries used for efficacy.
                                If InvType1 Then
                                    SP.Za(1) = ZeroErrorBound(CInt(SP.Betaa(1) * SimNum))
                                    LowP = CDbl(CInt(SP.Betaa(1) * SimNum)) / CDbl(SimNum)
                                    Call DistributionFunctions.ComputeBinomialBounds(SimNum - 1, LowP, 0.05, LowCL, HighCL, SP.ZaActualCL(1))
                                Else
                                    SP.Za(1) = ZeroErrorBound(SimNum - CInt(SP.Betaa(1) * SimNum) - 1)
                                    LowP = CDbl(SimNum - CInt(SP.Betaa(1) * SimNum)) / CDbl(SimNum)
                                    Call DistributionFunctions.ComputeBinomialBounds(SimNum - 1, LowP, 0.05, LowCL, HighCL, SP.ZaActualCL(1))
                                End If
                        End Select
                    End If
                    ' Limits come from the positions returned by ComputeBinomialBounds, or are
                    ' marked when it returns none.
                    If (LowCL + HighCL) > 0.0# Then
                        SP.ZaL(1) = ZeroErrorBound(CInt(LowCL))
                        SP.ZaU(1) = ZeroErrorBound(CInt(HighCL))
                    Else
                        SP.ZaL(1) = -1.7E+308
                        SP.ZaU(1) = -1.7E+308
                        SP.ZaActualCL(1) = -1.7E+308
                    End If
                Else
                    ' A beta count covering every trial leaves no quantile, so look 1 gets no
                    ' futility boundary.
                    SP.Za(1) = -1.7E+308
                    SP.ZaL(1) = -1.7E+308
                    SP.ZaU(1) = -1.7E+308
                    SP.ZaActualCL(1) = -1.7E+308
                End If

            Else
                SP.Za(1) = -1.7E+308
                SP.ZaL(1) = -1.7E+308
                SP.ZaU(1) = -1.7E+308
                SP.ZaActualCL(1) = -1.7E+308
            End If

            'ZA TEST BOUNDARY
            If SP.NumLooks > 1 Then
                For I = 2 To SP.NumLooks
                    If SP.Betaa(I) <> -1.7E+308 Then

                        NTypeSims = 0

                        ReDim ZeroErrorBound(SimNum - 1)
                        ' A trial stays in when its previous-look statistic lies on the continue
                        ' side of both Zb(I-1) and Za(I-1). A marked efficacy boundary is skipped,
                        ' and only the futility side is tested.
                        For CI = 1 To SimNum        'We use zb(I-1,ci) as upper bound for zalpha beta (I)
                            If PassTestAllLooks(CI) Then      'do test if had not crossed boundary yet
                                If InvType2 Then
                                    If SP.Zb(I - 1) <> -1.7E+308 Then
                                        If z((I - 1), CI) >= SP.Zb(I - 1) Then
                                            If SP.Za(I - 1) <> -1.7E+308 Then
                                                If z((I - 1), CI) <= SP.Za(I - 1) Then   'we have not crossed acceptance
                                                    NTypeSims = NTypeSims + 1
                                                    ZeroErrorBound(NTypeSims - 1) = z(I, CI)
                                                Else
                                                    PassTestAllLooks(CI) = False
                                                End If
                                            Else
                                                NTypeSims = NTypeSims + 1
                                                ZeroErrorBound(NTypeSims - 1) = z(I, CI)
                                            End If
                                        Else
                                            PassTestAllLooks(CI) = False
                                        End If
                                    Else
                                        If z((I - 1), CI) <= SP.Za(I - 1) Then
                                            NTypeSims = NTypeSims + 1
                                            ZeroErrorBound(NTypeSims - 1) = z(I, CI)
                                        Else
                                            PassTestAllLooks(CI) = False
                                        End If
                                    End If
                                Else
                                    Select Case Sim.AltHypo
                                        Case 1
                                            ' For AltHypo 1, a trial continues when it is at or
                                            ' below the efficacy cut and at or above the futility
                                            ' cut. With Zb 2.5 and Za 0.3, statistics from 0.3 to
                                            ' 2.5 inclusive continue.
                                            If SP.Zb(I - 1) <> -1.7E+308 Then
                                                If z((I - 1), CI) <= SP.Zb(I - 1) Then
                                                    If SP.Za(I - 1) <> -1.7E+308 Then
                                                        If z((I - 1), CI) >= SP.Za(I - 1) Then   'have we crossed zab or not
                                                            NTypeSims = NTypeSims + 1
                                                            ZeroErrorBound(NTypeSims - 1) = z(I, CI)
                                                        Else
                                                            PassTestAllLooks(CI) = False
                                                        End If
                                                    Else
                                                        NTypeSims = NTypeSims + 1
                                                        ZeroErrorBound(NTypeSims - 1) = z(I, CI)
                                                    End If
                                                Else
                                                    PassTestAllLooks(CI) = False
                                                End If
                                            Else
                                                If z((I - 1), CI) >= SP.Za(I - 1) Then
                                                    NTypeSims = NTypeSims + 1
                                                    ZeroErrorBound(NTypeSims - 1) = z(I, CI)
                                                Else
                                                    PassTestAllLooks(CI) = False
                                                End If
                                            End If
                                        Case 2
                                            ' AltHypo 2 reverses the sides: a trial continues at
                                            ' or above Zb and at or below Za.
                                            If SP.Zb(I - 1) <> -1.7E+308 Then
                                                If z((I - 1), CI) >= SP.Zb(I - 1) Then
                                                    If SP.Za(I - 1) <> -1.7E+308 Then
                                                        If z((I - 1), CI) <= SP.Za(I - 1) Then   'have we crossed zab or not
                                                            NTypeSims = NTypeSims + 1
                                                            ZeroErrorBound(NTypeSims - 1) = z(I, CI)
                                                        Else
                                                            PassTestAllLooks(CI) = False
                                                        End If
                                                    Else
                                                        NTypeSims = NTypeSims + 1
                                                        ZeroErrorBound(NTypeSims - 1) = z(I, CI)
                                                    End If
                                                Else
                                                    PassTestAllLooks(CI) = False
                                                End If
                                            Else
                                                If z((I - 1), CI) <= SP.Za(I - 1) Then
                                                    NTypeSims = NTypeSims + 1
                                                    ZeroErrorBound(NTypeSims - 1) = z(I, CI)
                                                Else
                                                    PassTestAllLooks(CI) = False
                                                End If
                                            End If
                                        Case Else   'this is really two sided
                                            ' InvType1 True applies the AltHypo 1 pattern and
                                            ' False the AltHypo 2 pattern, matching the sides
                                            ' chosen for the boundaries.
                                            If InvType1 Then
                                                If SP.Zb(I - 1) <> -1.7E+308 Then
                                                    If z((I - 1), CI) <= SP.Zb(I - 1) Then
                                                        If SP.Za(I - 1) <> -1.7E+308 Then
                                                            If z((I - 1), CI) >= SP.Za(I - 1) Then 'check for crossing into accept zone
                                                                NTypeSims = NTypeSims + 1
                                                                ZeroErrorBound(NTypeSims - 1) = z(I, CI)
                                                            Else
                                                                PassTestAllLooks(CI) = False
                                                            End If
                                                        Else
                                                            NTypeSims = NTypeSims + 1
                                                            ZeroErrorBound(NTypeSims - 1) = z(I, CI)
                                                        End If
                                                    Else
                                                        PassTestAllLooks(CI) = False
                                                    End If
                                                Else
                                                    If z((I - 1), CI) >= SP.Za(I - 1) Then
                                                        NTypeSims = NTypeSims + 1
                                                        ZeroErrorBound(NTypeSims - 1) = z(I, CI)
                                                    Else
                                                        PassTestAllLooks(CI) = False
                                                    End If
                                                End If
                                            Else
                                                If SP.Zb(I - 1) <> -1.7E+308 Then
                                                    If z((I - 1), CI) >= SP.Zb(I - 1) Then
                                                        If SP.Za(I - 1) <> -1.7E+308 Then
                                                            If z((I - 1), CI) <= SP.Za(I - 1) Then
                                                                NTypeSims = NTypeSims + 1
                                                                ZeroErrorBound(NTypeSims - 1) = z(I, CI)
                                                            Else
                                                                PassTestAllLooks(CI) = False
                                                            End If
                                                        Else
                                                            NTypeSims = NTypeSims + 1
                                                            ZeroErrorBound(NTypeSims - 1) = z(I, CI)
                                                        End If
                                                    Else
                                                        PassTestAllLooks(CI) = False
                                                    End If
                                                Else
                                                    If z((I - 1), CI) <= SP.Za(I - 1) Then
                                                        NTypeSims = NTypeSims + 1
                                                        ZeroErrorBound(NTypeSims - 1) = z(I, CI)
                                                    Else
                                                        PassTestAllLooks(CI) = False
                                                    End If
                                                End If
                                            End If
                                    End Select
                                End If
                            End If 'if had not crossed boundary
                        Next 'next sim

                        ' A look is used only when the survivors outnumber the beta count plus
                        ' one. SimNum 1000 and an increment of 0.05 need more than 51 survivors;
                        ' otherwise the remaining looks are marked and the search stops.
                        If NTypeSims > CInt(SP.Betaa(I) * SimNum) + 1 Then    'So there is at least one row
                            ReDim Preserve ZeroErrorBound(NTypeSims - 1)
                            ArrayHelpers.QSort1DI(NTypeSims - 1, ZeroErrorBound)
                            If InvType2 Then
                                ' As with alpha, the position uses the full SimNum count, so the
                                ' futility stops at this look are about the increment times all
                                ' trials.
                                SP.Za(I) = ZeroErrorBound(NTypeSims - CInt(SP.Betaa(I) * SimNum) - 1)
                                LowP = CDbl(NTypeSims - CInt(SP.Betaa(I) * SimNum)) / CDbl(NTypeSims)
                                Call DistributionFunctions.ComputeBinomialBounds(NTypeSims - 1, LowP, 0.05, LowCL, HighCL, SP.ZaActualCL(I))
                            Else
                                Select Case Sim.AltHypo
                                    Case 1
                                        SP.Za(I) = ZeroErrorBound(CInt(SP.Betaa(I) * SimNum))
                                        LowP = CDbl(CInt(SP.Betaa(I) * SimNum)) / CDbl(NTypeSims)
                                        Call DistributionFunctions.ComputeBinomialBounds(NTypeSims - 1, LowP, 0.05, LowCL, HighCL, SP.ZaActualCL(I))
                                    Case 2
                                        SP.Za(I) = ZeroErrorBound(NTypeSims - CInt(SP.Betaa(I) * SimNum) - 1)
                                        LowP = CDbl(NTypeSims - CInt(SP.Betaa(I) * SimNum)) / CDbl(NTypeSims)
                                        Call DistributionFunctions.ComputeBinomialBounds(NTypeSims - 1, LowP, 0.05, LowCL, HighCL, SP.ZaActualCL(I))
                                    Case Else
                                        If InvType1 Then
                                            SP.Za(I) = ZeroErrorBound(CInt(SP.Betaa(I) * SimNum))
                                            LowP = CDbl(CInt(SP.Betaa(I) * SimNum)) / CDbl(NTypeSims)
                                            Call DistributionFunctions.ComputeBinomialBounds(NTypeSims - 1, LowP, 0.05, LowCL, HighCL, SP.ZaActualCL(I))
                                        Else
                                            SP.Za(I) = ZeroErrorBound(NTypeSims - CInt(SP.Betaa(I) * SimNum) - 1)
                                            LowP = CDbl(NTypeSims - CInt(SP.Betaa(I) * SimNum)) / CDbl(NTypeSims)
                                            Call DistributionFunctions.ComputeBinomialBounds(NTypeSims - 1, LowP, 0.05, LowCL, HighCL, SP.ZaActualCL(I))
                                        End If
                                End Select
                            End If

                            If (LowCL + HighCL) > 0.0# Then
                                SP.ZaL(I) = ZeroErrorBound(CInt(LowCL))
                                SP.ZaU(I) = ZeroErrorBound(CInt(HighCL))
                            Else
                                SP.ZaL(I) = -1.7E+308
                                SP.ZaU(I) = -1.7E+308
                                SP.ZaActualCL(I) = -1.7E+308
                            End If
                        Else 'too few sims left
                            ' Flag 1 marks this look and every later one and leaves the look loop.
                            ' The convergence test below is then skipped and the search ends.
                            SP.EarlyFinishFlag = 1
                            For J = I To SP.NumLooks
                                SP.Za(J) = -1.7E+308
                                SP.ZaL(J) = -1.7E+308
                                SP.ZaU(J) = -1.7E+308
                                SP.ZaActualCL(J) = -1.7E+308
                            Next
                            Exit For
                        End If
                    Else 'no beta spent at this look
                        SP.Za(I) = -1.7E+308
                        SP.ZaL(I) = -1.7E+308
                        SP.ZaU(I) = -1.7E+308
                        SP.ZaActualCL(I) = -1.7E+308
                    End If
                Next
            End If 'if numlooks>1 then
            '-----------------------------------------------------------------
            If SP.EarlyFinishFlag <> 1 Then 'skip if early termination
                ' Convergence test at the final look: the futility cut must reach the efficacy cut
                ' from its own side. Under InvType2 futility lies above and efficacy below, so
                ' success means Za is at most Zb.
                If InvType2 Then
                    If SP.Za(SP.NumLooks) <= SP.Zb(SP.NumLooks) Then 'success
                        ' Setting Za equal to Zb at the final look leaves no gap, so every trial
                        ' still running at the end falls on one side of a single cut.
                        SP.Za(SP.NumLooks) = SP.Zb(SP.NumLooks)
                        Flag = True
                    Else
                        ' The 1.00001 allowance absorbs rounding from repeated additions, so that
                        ' an increment of 0.01 can still reach a trial beta of 1.0.
                        If (TrialBeta + SP.BetaSearchIncrement) <= 1.00001 Then
                            TrialBeta = TrialBeta + SP.BetaSearchIncrement
                        Else
                            ' Beta cannot grow further, so the search stops with the last
                            ' boundaries and flag 2.
                            SP.EarlyFinishFlag = 2 'fewer than min betasearch increment remaining
                            Flag = True
                        End If
                    End If
                Else
                    Select Case Sim.AltHypo
                        Case 1
                            ' For AltHypo 1 futility lies below efficacy, so success means Za is
                            ' at or above Zb.
                            If SP.Za(SP.NumLooks) >= SP.Zb(SP.NumLooks) Then
                                SP.Za(SP.NumLooks) = SP.Zb(SP.NumLooks)
                                Flag = True
                            Else
                                If (TrialBeta + SP.BetaSearchIncrement) <= 1.00001 Then
                                    TrialBeta = TrialBeta + SP.BetaSearchIncrement
                                Else
                                    SP.EarlyFinishFlag = 2
                                    Flag = True
                                End If
                            End If
                        Case 2
                            ' For AltHypo 2 futility lies above, so success means Za is at most
                            ' Zb.
                            If SP.Za(SP.NumLooks) <= SP.Zb(SP.NumLooks) Then
                                SP.Za(SP.NumLooks) = SP.Zb(SP.NumLooks)
                                Flag = True
                            Else
                                If (TrialBeta + SP.BetaSearchIncrement) <= 1.00001 Then
                                    TrialBeta = TrialBeta + SP.BetaSearchIncrement
                                Else
                                    SP.EarlyFinishFlag = 2
                                    Flag = True
                                End If
                            End If
                        Case Else
                            If InvType1 Then
                                ' The two-sided cases follow InvType1, using the AltHypo 1 test
                                ' when it is True.
                                If SP.Za(SP.NumLooks) >= SP.Zb(SP.NumLooks) Then
                                    SP.Za(SP.NumLooks) = SP.Zb(SP.NumLooks)
                                    Flag = True
                                Else
                                    If (TrialBeta + SP.BetaSearchIncrement) <= 1.00001 Then
                                        TrialBeta = TrialBeta + SP.BetaSearchIncrement
                                    Else
                                        SP.EarlyFinishFlag = 2
                                        Flag = True
                                    End If
                                End If
                            Else
                                ' InvType1 False uses the AltHypo 2 direction.
                                If SP.Za(SP.NumLooks) <= SP.Zb(SP.NumLooks) Then
                                    SP.Za(SP.NumLooks) = SP.Zb(SP.NumLooks)
                                    Flag = True
                                Else
                                    If (TrialBeta + SP.BetaSearchIncrement) <= 1.00001 Then
                                        TrialBeta = TrialBeta + SP.BetaSearchIncrement
                                    Else
                                        SP.EarlyFinishFlag = 2
                                        Flag = True
                                    End If
                                End If
                            End If
                    End Select
                End If
            Else
                ' An early finish (flag 1) keeps the boundaries of this pass and ends the search.
                Flag = True
            End If
        Loop


        ' Cumulative futility spending is rebuilt from the increments of the final pass, with
        ' marked looks staying marked.
        ReDim SP.BetaaCum(SP.NumLooks)
        For I = 1 To SP.NumLooks
            If SP.Betaa(I) <> -1.7E+308 Then
                SP.BetaaCum(I) = 0.0#
                For CI = 1 To I
                    If SP.Betaa(CI) <> -1.7E+308 Then
                        SP.BetaaCum(I) = SP.BetaaCum(I) + SP.Betaa(CI)
                    End If
                Next CI
            Else
                SP.BetaaCum(I) = -1.7E+308
            End If
        Next I

    End Sub

    ''' <summary>
    ''' Searches both boundaries in each pass for a given trial beta: Zb from the null statistics z
    ''' and Za from the alternative statistics y. In either table a trial continues only while it
    ''' lies between both previous-look boundaries. Because futility stops also remove null trials,
    ''' Zb is recomputed on every pass instead of being taken from ComputeAlphaBoundaries. Alphab
    ''' must be filled before the call; the beta search, the convergence test and the
    ''' EarlyFinishFlag values work as in ComputeBetaBoundaries.
    ''' </summary>
    Sub ComputeBoundariesBothSides(ByRef z As Double(,), ByRef y As Double(,), ByRef Sim As WinRatioTypes.PassTSimSeqType, ByRef SP As WinRatioTypes.SequentialParmsType, ByRef PanelObject As Pass2023.PanelFrm, ByVal InvType1 As Boolean, ByVal InvType2 As Boolean)
        'A note about incrementing type 0 Beta.  If problems exist, user should increase the
        'initial step to increase convergence.

        Dim TrialBeta As Double
        Dim NumIterationsNeeded As Integer
        Dim Flag As Boolean = False
        Dim I As Integer
        Dim CI As Integer
        Dim NTypeSims As Integer
        Dim SimNum As Integer = Sim.Sim(1).N
        Dim J1 As Integer
        Dim LowP As Double
        Dim LowCL As Double
        Dim HighCL As Double

        ' The search starts at one increment of beta and grows by the same step after each failed
        ' pass.
        TrialBeta = SP.BetaSearchIncrement
        NumIterationsNeeded = 0
        ' Reset so that only this search sets the finish state.
        SP.EarlyFinishFlag = 0

        Do While Not (Flag)
            With PanelObject
                RtfFormatting.AppendText(.RichTextBox_Notes, StringTable.GetResourceString(2005612) & (1.0# - TrialBeta))
            End With
            DataFileUtils.HandleExpiredTrial()
            NumIterationsNeeded = NumIterationsNeeded + 1

            If SP.SimpleOrCustom = 0 Then
                Call ComputeBetaSpending(TrialBeta, SP)
            Else
                Call ComputeBetaFromPercents(TrialBeta, SP)
            End If

            LowCL = 0.0#
            HighCL = 0.0#

            ' Both buffers and both survivor flag arrays are new on each pass. PassTestAllLooks1
            ' tracks null trials and PassTestAllLooks2 tracks alternative trials.
            Dim ZCritValue(SimNum - 1) As Double
            Dim ZeroErrorBound(SimNum - 1) As Double
            Dim PassTestAllLooks1(SimNum) As Boolean
            Dim PassTestAllLooks2(SimNum) As Boolean
            For I = 1 To SimNum
                PassTestAllLooks1(I) = True    'initialize all tests to pass
                PassTestAllLooks2(I) = True
            Next I

            ' All efficacy arrays are reset on each pass, since their survivors depend on the
            ' futility cuts of that pass.
            ReDim SP.Zb(SP.NumLooks)
            ReDim SP.ZbL(SP.NumLooks)
            ReDim SP.ZbU(SP.NumLooks)
            ReDim SP.ZbActualCL(SP.NumLooks)
            ReDim SP.PowerInc(SP.NumLooks)

            'First rejection boundary
            ReDim SP.Za(SP.NumLooks)
            ReDim SP.ZaL(SP.NumLooks)
            ReDim SP.ZaU(SP.NumLooks)
            ReDim SP.ZaActualCL(SP.NumLooks)

            'ON z REJECTION REGION USING alphaB'S
            If SP.Alphab(1) <> -1.7E+308 Then
                ' Look 1 has no earlier boundary, so Zb(1) uses all null trials, exactly as in
                ' ComputeAlphaBoundaries.
                If CInt(SP.Alphab(1) * SimNum) < SimNum Then  'make sure we have at least one row
                    For CI = 1 To SimNum
                        ZCritValue(CI - 1) = z(1, CI)
                    Next CI
                    'Sort the criticalvalues
                    ArrayHelpers.QSort1DI(SimNum - 1, ZCritValue)
                    If InvType2 Then
                        ' Lower-tail efficacy: position n leaves n null trials below Zb(1).
                        SP.Zb(1) = ZCritValue(CInt(SP.Alphab(1) * SimNum))
                        LowP = CDbl(CInt(SP.Alphab(1) * SimNum)) / CDbl(SimNum)
                        Call DistributionFunctions.ComputeBinomialBounds(SimNum - 1, LowP, 0.05, LowCL, HighCL, SP.ZbActualCL(1))
                    Else
                        Select Case Sim.AltHypo
                            Case 1
                                ' Upper tail for AltHypo 1: position SimNum - n - 1 leaves n
                                ' trials above.
                                SP.Zb(1) = ZCritValue(SimNum - CInt(SP.Alphab(1) * SimNum) - 1)
                                LowP = CDbl(SimNum - CInt(SP.Alphab(1) * SimNum)) / CDbl(SimNum)
                                Call DistributionFunctions.ComputeBinomialBounds(SimNum - 1, LowP, 0.05, LowCL, HighCL, SP.ZbActualCL(1))
                            Case 2
                                SP.Zb(1) = ZCritValue(CInt(SP.Alphab(1) * SimNum))
                                LowP = CDbl(CInt(SP.Alphab(1) * SimNum)) / CDbl(SimNum)
                                Call DistributionFunctions.ComputeBinomialBounds(SimNum - 1, LowP, 0.05, LowCL, HighCL, SP.ZbActualCL(1))
                            Case Else
                                If InvType1 Then
                                    SP.Zb(1) = ZCritValue(SimNum - CInt(SP.Alphab(1) * SimNum) - 1)
                                    LowP = CDbl(SimNum - CInt(SP.Alphab(1) * SimNum)) / CDbl(SimNum)
                                    Call DistributionFunctions.ComputeBinomialBounds(SimNum - 1, LowP, 0.05, LowCL, HighCL, SP.ZbActualCL(1))
                                Else
                                    SP.Zb(1) = ZCritValue(CInt(SP.Alphab(1) * SimNum))
                                    LowP = CDbl(CInt(SP.Alphab(1) * SimNum)) / CDbl(SimNum)
                                    Call DistributionFunctions.ComputeBinomialBounds(SimNum - 1, LowP, 0.05, LowCL, HighCL, SP.ZbActualCL(1))
                                End If
                        End Select
                    End If
                    If (LowCL + HighCL) > 0.0# Then
                        SP.ZbL(1) = ZCritValue(CInt(LowCL))
                        SP.ZbU(1) = ZCritValue(CInt(HighCL))
                    Else
                        SP.ZbL(1) = -1.7E+308
                        SP.ZbU(1) = -1.7E+308
                        SP.ZbActualCL(1) = -1.7E+308
                    End If
                Else
                    SP.Zb(1) = -1.7E+308
                    SP.ZbL(1) = -1.7E+308
                    SP.ZbU(1) = -1.7E+308
                    SP.ZbActualCL(1) = -1.7E+308
                End If 'end if alphab(1)<simnum
            Else
                SP.Zb(1) = -1.7E+308
                SP.ZbL(1) = -1.7E+308
                SP.ZbU(1) = -1.7E+308
                SP.ZbActualCL(1) = -1.7E+308
            End If

            'TEST 1 BOUNDARY ON y
            If SP.Betaa(1) <> -1.7E+308 Then
                ' Za(1) is found from all alternative trials on the tail opposite to Zb(1).
                If CInt(SP.Betaa(1) * SimNum) < SimNum Then
                    For CI = 1 To SimNum
                        ZeroErrorBound(CI - 1) = y(1, CI)
                    Next CI
                    ArrayHelpers.QSort1DI(SimNum - 1, ZeroErrorBound)
                    If InvType2 Then
                        ' Under InvType2 the futility cut is on the upper tail.
                        SP.Za(1) = ZeroErrorBound(SimNum - CInt(SP.Betaa(1) * SimNum) - 1)
                        LowP = CDbl(SimNum - CInt(SP.Betaa(1) * SimNum)) / CDbl(SimNum)
                        Call DistributionFunctions.ComputeBinomialBounds(SimNum - 1, LowP, 0.05, LowCL, HighCL, SP.ZaActualCL(1))
                    Else
                        Select Case Sim.AltHypo
                            Case 1
                                ' AltHypo 1 puts futility on the lower tail: position n leaves n
                                ' alternative trials below Za(1).
                                SP.Za(1) = ZeroErrorBound(CInt(SP.Betaa(1) * SimNum))
                                LowP = CDbl(CInt(SP.Betaa(1) * SimNum)) / CDbl(SimNum)
                                Call DistributionFunctions.ComputeBinomialBounds(SimNum - 1, LowP, 0.05, LowCL, HighCL, SP.ZaActualCL(1))
                            Case 2
                                SP.Za(1) = ZeroErrorBound(SimNum - CInt(SP.Betaa(1) * SimNum) - 1)
                                LowP = CDbl(SimNum - CInt(SP.Betaa(1) * SimNum)) / CDbl(SimNum)
                                Call DistributionFunctions.ComputeBinomialBounds(SimNum - 1, LowP, 0.05, LowCL, HighCL, SP.ZaActualCL(1))
                            Case Else
                                If InvType1 Then
                                    SP.Za(1) = ZeroErrorBound(CInt(SP.Betaa(1) * SimNum))
                                    LowP = CDbl(CInt(SP.Betaa(1) * SimNum)) / CDbl(SimNum)
                                    Call DistributionFunctions.ComputeBinomialBounds(SimNum - 1, LowP, 0.05, LowCL, HighCL, SP.ZaActualCL(1))
                                Else
                                    SP.Za(1) = ZeroErrorBound(SimNum - CInt(SP.Betaa(1) * SimNum) - 1)
                                    LowP = CDbl(SimNum - CInt(SP.Betaa(1) * SimNum)) / CDbl(SimNum)
                                    Call DistributionFunctions.ComputeBinomialBounds(SimNum - 1, LowP, 0.05, LowCL, HighCL, SP.ZaActualCL(1))
                                End If
                        End Select
                    End If
                    If (LowCL + HighCL) > 0.0# Then
                        SP.ZaL(1) = ZeroErrorBound(CInt(LowCL))
                        SP.ZaU(1) = ZeroErrorBound(CInt(HighCL))
                    Else
                        SP.ZaL(1) = -1.7E+308
                        SP.ZaU(1) = -1.7E+308
                        SP.ZaActualCL(1) = -1.7E+308
                    End If
                Else
                    SP.Za(1) = -1.7E+308
                    SP.ZaL(1) = -1.7E+308
                    SP.ZaU(1) = -1.7E+308
                    SP.ZaActualCL(1) = -1.7E+308
                End If
            Else
                SP.Za(1) = -1.7E+308
                SP.ZaL(1) = -1.7E+308
                SP.ZaU(1) = -1.7E+308
                SP.ZaActualCL(1) = -1.7E+308
            End If

            ' Within each look Zb(I) is found before Za(I), but each uses only the boundaries of
            ' look I - 1, so the order of the two blocks does not change the results.
            If SP.NumLooks > 1 Then
                For I = 2 To SP.NumLooks
                    If SP.Alphab(I) <> -1.7E+308 Then

                        NTypeSims = 0
                        ReDim ZCritValue(SimNum - 1)
                        For CI = 1 To SimNum
                            ' A null trial survives while it lies between Zb(I-1) and Za(I-1), so
                            ' trials stopped for futility no longer count toward later efficacy
                            ' cuts.
                            If PassTestAllLooks1(CI) Then           'do test if had not crossed boundary yet
                                If InvType2 Then
                                    If SP.Zb(I - 1) <> -1.7E+308 Then
                                        If z((I - 1), CI) >= SP.Zb(I - 1) Then
                                            If SP.Za(I - 1) <> -1.7E+308 Then
                                                If z((I - 1), CI) <= SP.Za(I - 1) Then   'we have not crossed acceptance
                                                    NTypeSims = NTypeSims + 1
                                                    ZCritValue(NTypeSims - 1) = z(I, CI)
                                                Else
                                                    PassTestAllLooks1(CI) = False
                                                End If
                                            Else
                                                NTypeSims = NTypeSims + 1
                                                ZCritValue(NTypeSims - 1) = z(I, CI)
                                            End If
                                        Else
                                            PassTestAllLooks1(CI) = False
                                        End If
                                    Else
                                        If z((I - 1), CI) <= SP.Za(I - 1) Then
                                            NTypeSims = NTypeSims + 1
                                            ZCritValue(NTypeSims - 1) = z(I, CI)
                                        Else
                                            PassTestAllLooks1(CI) = False
                                        End If
                                    End If
                                Else
                                    Select Case Sim.AltHypo
                                        Case 1
                                            ' AltHypo 1: continue at or below the efficacy cut and
                                            ' at or above the futility cut. A marked efficacy cut
                                            ' is skipped.
                                            If SP.Zb(I - 1) <> -1.7E+308 Then
                                                If z((I - 1), CI) <= SP.Zb(I - 1) Then
                                                    If SP.Za(I - 1) <> -1.7E+308 Then
                                                        If z((I - 1), CI) >= SP.Za(I - 1) Then   'have we crossed zab or not
                                                            NTypeSims = NTypeSims + 1
                                                            ZCritValue(NTypeSims - 1) = z(I, CI)
                                                        Else
                                                            PassTestAllLooks1(CI) = False
                                                        End If
                                                    Else
                                                        NTypeSims = NTypeSims + 1
                                                        ZCritValue(NTypeSims - 1) = z(I, CI)
                                                    End If
                                                Else
                                                    PassTestAllLooks1(CI) = False
                                                End If
                                            Else
                                                If z((I - 1), CI) >= SP.Za(I - 1) Then
                                                    NTypeSims = NTypeSims + 1
                                                    ZCritValue(NTypeSims - 1) = z(I, CI)
                                                Else
                                                    PassTestAllLooks1(CI) = False
                                                End If
                                            End If
                                        Case 2
                                            ' AltHypo 2: continue at or above Zb and at or below
                                            ' Za.
                                            If SP.Zb(I - 1) <> -1.7E+308 Then
                                                If z((I - 1), CI) >= SP.Zb(I - 1) Then
                                                    If SP.Za(I - 1) <> -1.7E+308 Then
                                                        If z((I - 1), CI) <= SP.Za(I - 1) Then   'have we crossed zab or not
                                                            NTypeSims = NTypeSims + 1
                                                            ZCritValue(NTypeSims - 1) = z(I, CI)
                                                        Else
                                                            PassTestAllLooks1(CI) = False
                                                        End If
                                                    Else
                                                        NTypeSims = NTypeSims + 1
                                                        ZCritValue(NTypeSims - 1) = z(I, CI)
                                                    End If
                                                Else
                                                    PassTestAllLooks1(CI) = False
                                                End If
                                            Else
                                                If z((I - 1), CI) <= SP.Za(I - 1) Then
                                                    NTypeSims = NTypeSims + 1
                                                    ZCritValue(NTypeSims - 1) = z(I, CI)
                                                Else
                                                    PassTestAllLooks1(CI) = False
                                                End If
                                            End If
                                        Case Else
                                            'this is really two sided
                                            If InvType1 Then
                                                If SP.Zb(I - 1) <> -1.7E+308 Then
                                                    If z((I - 1), CI) <= SP.Zb(I - 1) Then
                                                        If SP.Za(I - 1) <> -1.7E+308 Then
                                                            If z((I - 1), CI) >= SP.Za(I - 1) Then 'check for crossing into accept zone
                                                                NTypeSims = NTypeSims + 1
                                                                ZCritValue(NTypeSims - 1) = z(I, CI)
                                                            Else
                                                                PassTestAllLooks1(CI) = False
                                                            End If
                                                        Else
                                                            NTypeSims = NTypeSims + 1
                                                            ZCritValue(NTypeSims - 1) = z(I, CI)
                                                        End If
                                                    Else
                                                        PassTestAllLooks1(CI) = False
                                                    End If
                                                Else
                                                    If z((I - 1), CI) >= SP.Za(I - 1) Then
                                                        NTypeSims = NTypeSims + 1
                                                        ZCritValue(NTypeSims - 1) = z(I, CI)
                                                    Else
                                                        PassTestAllLooks1(CI) = False
                                                    End If
                                                End If
                                            Else
                                                If SP.Zb(I - 1) <> -1.7E+308 Then
                                                    If z((I - 1), CI) >= SP.Zb(I - 1) Then
                                                        If SP.Za(I - 1) <> -1.7E+308 Then
                                                            If z((I - 1), CI) <= SP.Za(I - 1) Then
                                                                NTypeSims = NTypeSims + 1
                                                                ZCritValue(NTypeSims - 1) = z(I, CI)
                                                            Else
                                                                PassTestAllLooks1(CI) = False
                                                            End If
                                                        Else
                                                            NTypeSims = NTypeSims + 1
                                                            ZCritValue(NTypeSims - 1) = z(I, CI)
                                                        End If
                                                    Else
                                                        PassTestAllLooks1(CI) = False
                                                    End If
                                                Else
                                                    If z((I - 1), CI) <= SP.Za(I - 1) Then
                                                        NTypeSims = NTypeSims + 1
                                                        ZCritValue(NTypeSims - 1) = z(I, CI)
                                                    Else
                                                        PassTestAllLooks1(CI) = False
                                                    End If
                                                End If
                                            End If
                                    End Select
                                End If
                            End If 'if had not crossed boundary
                        Next 'next sim

                        ' This test accepts survivors equal to the alpha count plus one, while the
                        ' futility test below needs more than that. With SimNum 1000 and an
                        ' increment of 0.01, 11 null survivors are enough here.
                        If NTypeSims >= CInt(SP.Alphab(I) * SimNum) + 1 Then      'So there is at least one row
                            ReDim Preserve ZCritValue(NTypeSims - 1)
                            ArrayHelpers.QSort1DI(NTypeSims - 1, ZCritValue)
                            If InvType2 Then
                                ' The position uses the increment times the full SimNum, so each
                                ' look rejects about that share of all null trials.
                                SP.Zb(I) = ZCritValue(CInt(SP.Alphab(I) * SimNum))
                                LowP = CDbl(CInt(SP.Alphab(I) * SimNum)) / CDbl(NTypeSims)
                                Call DistributionFunctions.ComputeBinomialBounds(NTypeSims - 1, LowP, 0.05, LowCL, HighCL, SP.ZbActualCL(I))
                            Else
                                Select Case Sim.AltHypo
                                    Case 1
                                        ' Upper-tail efficacy among the NTypeSims survivors.
                                        SP.Zb(I) = ZCritValue(NTypeSims - CInt(SP.Alphab(I) * SimNum) - 1)
                                        LowP = CDbl(NTypeSims - CInt(SP.Alphab(I) * SimNum)) / CDbl(NTypeSims)
                                        Call DistributionFunctions.ComputeBinomialBounds(NTypeSims - 1, LowP, 0.05, LowCL, HighCL, SP.ZbActualCL(I))
                                    Case 2
                                        SP.Zb(I) = ZCritValue(CInt(SP.Alphab(I) * SimNum))
                                        LowP = CDbl(CInt(SP.Alphab(I) * SimNum)) / CDbl(NTypeSims)
                                        Call DistributionFunctions.ComputeBinomialBounds(NTypeSims - 1, LowP, 0.05, LowCL, HighCL, SP.ZbActualCL(I))
                                    Case Else
                                        If InvType1 Then
                                            SP.Zb(I) = ZCritValue(NTypeSims - CInt(SP.Alphab(I) * SimNum) - 1)
                                            LowP = CDbl(NTypeSims - CInt(SP.Alphab(I) * SimNum)) / CDbl(NTypeSims)
                                            Call DistributionFunctions.ComputeBinomialBounds(NTypeSims - 1, LowP, 0.05, LowCL, HighCL, SP.ZbActualCL(I))
                                        Else
                                            SP.Zb(I) = ZCritValue(CInt(SP.Alphab(I) * SimNum))
                                            LowP = CDbl(CInt(SP.Alphab(I) * SimNum)) / CDbl(NTypeSims)
                                            Call DistributionFunctions.ComputeBinomialBounds(NTypeSims - 1, LowP, 0.05, LowCL, HighCL, SP.ZbActualCL(I))
                                        End If
                                End Select
                            End If
                            If (LowCL + HighCL) > 0.0# Then
                                SP.ZbL(I) = ZCritValue(CInt(LowCL))
                                SP.ZbU(I) = ZCritValue(CInt(HighCL))
                            Else
                                SP.ZbL(I) = -1.7E+308
                                SP.ZbU(I) = -1.7E+308
                                SP.ZbActualCL(I) = -1.7E+308
                            End If
                        Else 'too few sims left
                            ' Too few null survivors: every boundary from this look on is marked
                            ' and the look loop ends.
                            SP.EarlyFinishFlag = 1
                            For J1 = I To SP.NumLooks
                                SP.Zb(J1) = -1.7E+308
                                SP.Za(J1) = -1.7E+308
                                SP.ZbL(J1) = -1.7E+308
                                SP.ZaL(J1) = -1.7E+308
                                SP.ZbU(J1) = -1.7E+308
                                SP.ZaU(J1) = -1.7E+308
                                SP.ZbActualCL(J1) = -1.7E+308
                            Next
                            Exit For
                        End If
                    Else 'no alpha spent at this look
                        SP.Zb(I) = -1.7E+308
                        SP.ZbL(I) = -1.7E+308
                        SP.ZbU(I) = -1.7E+308
                        SP.ZbActualCL(I) = -1.7E+308
                    End If


                    ' The futility cut at this look comes from alternative trials that are still
                    ' between both previous-look boundaries.
                    If SP.Betaa(I) <> -1.7E+308 Then
                        NTypeSims = 0
                        ReDim ZeroErrorBound(SimNum - 1)
                        For CI = 1 To SimNum           'We use zb(I-1,ci) as upper bound for zalpha beta (I)
                            If PassTestAllLooks2(CI) Then      'do test if had not crossed boundary yet
                                If InvType2 Then
                                    If SP.Zb(I - 1) <> -1.7E+308 Then
                                        ' The same continue rules as for the null trials, applied
                                        ' to the alternative table y.
                                        If y((I - 1), CI) >= SP.Zb(I - 1) Then
                                            If SP.Za(I - 1) <> -1.7E+308 Then
                                                If y((I - 1), CI) <= SP.Za(I - 1) Then   'we have not crossed acceptance
                                                    NTypeSims = NTypeSims + 1
                                                    ZeroErrorBound(NTypeSims - 1) = y(I, CI)
                                                Else
                                                    PassTestAllLooks2(CI) = False
                                                End If
                                            Else
                                                NTypeSims = NTypeSims + 1
                                                ZeroErrorBound(NTypeSims - 1) = y(I, CI)
                                            End If
                                        Else
                                            PassTestAllLooks2(CI) = False
                                        End If
                                    Else
                                        If y((I - 1), CI) <= SP.Za(I - 1) Then
                                            NTypeSims = NTypeSims + 1
                                            ZeroErrorBound(NTypeSims - 1) = y(I, CI)
                                        Else
                                            PassTestAllLooks2(CI) = False
                                        End If
                                    End If
                                Else
                                    Select Case Sim.AltHypo
                                        Case 1
                                            ' AltHypo 1 rule for alternative trials: at or below
                                            ' Zb and at or above Za, skipping a marked Zb.
                                            If SP.Zb(I - 1) <> -1.7E+308 Then
                                                If y((I - 1), CI) <= SP.Zb(I - 1) Then
                                                    If SP.Za(I - 1) <> -1.7E+308 Then
                                                        If y((I - 1), CI) >= SP.Za(I - 1) Then   'have we crossed zab or not
                                                            NTypeSims = NTypeSims + 1
                                                            ZeroErrorBound(NTypeSims - 1) = y(I, CI)
                                                        Else
                                                            PassTestAllLooks2(CI) = False
                                                        End If
                                                    Else
                                                        NTypeSims = NTypeSims + 1
                                                        ZeroErrorBound(NTypeSims - 1) = y(I, CI)
                                                    End If
                                                Else
                                                    PassTestAllLooks2(CI) = False
                                                End If
                                            Else
                                                If y((I - 1), CI) >= SP.Za(I - 1) Then
                                                    NTypeSims = NTypeSims + 1
                                                    ZeroErrorBound(NTypeSims - 1) = y(I, CI)
                                                Else
                                                    PassTestAllLooks2(CI) = False
                                                End If
                                            End If
                                        Case 2
                                            If SP.Zb(I - 1) <> -1.7E+308 Then
                                                If y((I - 1), CI) >= SP.Zb(I - 1) Then
                                                    If SP.Za(I - 1) <> -1.7E+308 Then
                                                        If y((I - 1), CI) <= SP.Za(I - 1) Then   'have we crossed zab or not
                                                            NTypeSims = NTypeSims + 1
                                                            ZeroErrorBound(NTypeSims - 1) = y(I, CI)
                                                        Else
                                                            PassTestAllLooks2(CI) = False
                                                        End If
                                                    Else
                                                        NTypeSims = NTypeSims + 1
                                                        ZeroErrorBound(NTypeSims - 1) = y(I, CI)
                                                    End If
                                                Else
                                                    PassTestAllLooks2(CI) = False
                                                End If
                                            Else
                                                If y((I - 1), CI) <= SP.Za(I - 1) Then
                                                    NTypeSims = NTypeSims + 1
                                                    ZeroErrorBound(NTypeSims - 1) = y(I, CI)
                                                Else
                                                    PassTestAllLooks2(CI) = False
                                                End If
                                            End If
                                        Case Else   'this is really two sided
                                            If InvType1 Then
                                                If SP.Zb(I - 1) <> -1.7E+308 Then
                                                    If y((I - 1), CI) <= SP.Zb(I - 1) Then
                                                        If SP.Za(I - 1) <> -1.7E+308 Then
                                                            If y((I - 1), CI) >= SP.Za(I - 1) Then    'check for crossing into accept zone
                                                                NTypeSims = NTypeSims + 1
                                                                ZeroErrorBound(NTypeSims - 1) = y(I, CI)
                                                            Else
                                                                PassTestAllLooks2(CI) = False
                                                            End If
                                                        Else
                                                            NTypeSims = NTypeSims + 1
                                                            ZeroErrorBound(NTypeSims - 1) = y(I, CI)
                                                        End If
                                                    Else
                                                        PassTestAllLooks2(CI) = False
                                                    End If
                                                Else
                                                    If y((I - 1), CI) >= SP.Za(I - 1) Then
                                                        NTypeSims = NTypeSims + 1
                                                        ZeroErrorBound(NTypeSims - 1) = y(I, CI)
                                                    Else
                                                        PassTestAllLooks2(CI) = False
                                                    End If
                                                End If
                                            Else
                                                If SP.Zb(I - 1) <> -1.7E+308 Then
                                                    If y((I - 1), CI) >= SP.Zb(I - 1) Then
                                                        If SP.Za(I - 1) <> -1.7E+308 Then
                                                            If y((I - 1), CI) <= SP.Za(I - 1) Then
                                                                NTypeSims = NTypeSims + 1
                                                                ZeroErrorBound(NTypeSims - 1) = y(I, CI)
                                                            Else
                                                                PassTestAllLooks2(CI) = False
                                                            End If
                                                        Else
                                                            NTypeSims = NTypeSims + 1
                                                            ZeroErrorBound(NTypeSims - 1) = y(I, CI)
                                                        End If
                                                    Else
                                                        PassTestAllLooks2(CI) = False
                                                    End If
                                                Else
                                                    If y((I - 1), CI) <= SP.Za(I - 1) Then
                                                        NTypeSims = NTypeSims + 1
                                                        ZeroErrorBound(NTypeSims - 1) = y(I, CI)
                                                    Else
                                                        PassTestAllLooks2(CI) = False
                                                    End If
                                                End If
                                            End If
                                    End Select
                                End If
                            End If 'if had not crossed boundary
                        Next 'next sim

                        ' This test needs more survivors than the beta count plus one, or the
                        ' search ends early with flag 1.
                        If NTypeSims > CInt(SP.Betaa(I) * SimNum) + 1 Then    'So there is at least one row
                            ReDim Preserve ZeroErrorBound(NTypeSims - 1)
                            ArrayHelpers.QSort1DI(NTypeSims - 1, ZeroErrorBound)
                            If InvType2 Then
                                ' Upper-tail futility under InvType2: position NTypeSims - n - 1.
                                SP.Za(I) = ZeroErrorBound(NTypeSims - CInt(SP.Betaa(I) * SimNum) - 1)
                                LowP = CDbl(NTypeSims - CInt(SP.Betaa(I) * SimNum)) / CDbl(NTypeSims)
                                Call DistributionFunctions.ComputeBinomialBounds(NTypeSims - 1, LowP, 0.05, LowCL, HighCL, SP.ZaActualCL(I))
                            Else
                                Select Case Sim.AltHypo
                                    Case 1
                                        ' Lower-tail futility for AltHypo 1: n survivors lie below
                                        ' Za(I).
                                        SP.Za(I) = ZeroErrorBound(CInt(SP.Betaa(I) * SimNum))
                                        LowP = CDbl(CInt(SP.Betaa(I) * SimNum)) / CDbl(NTypeSims)
                                        Call DistributionFunctions.ComputeBinomialBounds(NTypeSims - 1, LowP, 0.05, LowCL, HighCL, SP.ZaActualCL(I))
                                    Case 2
                                        SP.Za(I) = ZeroErrorBound(NTypeSims - CInt(SP.Betaa(I) * SimNum) - 1)
                                        LowP = CDbl(NTypeSims - CInt(SP.Betaa(I) * SimNum)) / CDbl(NTypeSims)
                                        Call DistributionFunctions.ComputeBinomialBounds(NTypeSims - 1, LowP, 0.05, LowCL, HighCL, SP.ZaActualCL(I))
                                    Case Else
                                        If InvType1 Then
                                            SP.Za(I) = ZeroErrorBound(CInt(SP.Betaa(I) * SimNum))
                                            LowP = CDbl(CInt(SP.Betaa(I) * SimNum)) / CDbl(NTypeSims)
                                            Call DistributionFunctions.ComputeBinomialBounds(NTypeSims - 1, LowP, 0.05, LowCL, HighCL, SP.ZaActualCL(I))
                                        Else
                                            SP.Za(I) = ZeroErrorBound(NTypeSims - CInt(SP.Betaa(I) * SimNum) - 1)
                                            LowP = CDbl(NTypeSims - CInt(SP.Betaa(I) * SimNum)) / CDbl(NTypeSims)
                                            Call DistributionFunctions.ComputeBinomialBounds(NTypeSims - 1, LowP, 0.05, LowCL, HighCL, SP.ZaActualCL(I))
                                        End If
                                End Select
                            End If

                            If (LowCL + HighCL) > 0.0# Then
                                SP.ZaL(I) = ZeroErrorBound(CInt(LowCL))
                                SP.ZaU(I) = ZeroErrorBound(CInt(HighCL))
                            Else
                                SP.ZaL(I) = -1.7E+308
                                SP.ZaU(I) = -1.7E+308
                                SP.ZaActualCL(I) = -1.7E+308
                            End If
                        Else 'too few sims left
                            ' Too few alternative survivors: the later looks are marked for both
                            ' boundaries, and the search stops after this pass.
                            SP.EarlyFinishFlag = 1
                            For J1 = I To SP.NumLooks
                                SP.Zb(J1) = -1.7E+308
                                SP.Za(J1) = -1.7E+308
                                SP.ZbL(J1) = -1.7E+308
                                SP.ZaL(J1) = -1.7E+308
                                SP.ZbU(J1) = -1.7E+308
                                SP.ZaU(J1) = -1.7E+308
                                SP.ZaActualCL(J1) = -1.7E+308
                            Next
                            Exit For
                        End If
                    Else 'no beta spent at this look
                        SP.Za(I) = -1.7E+308
                        SP.ZaL(I) = -1.7E+308
                        SP.ZaU(I) = -1.7E+308
                        SP.ZaActualCL(I) = -1.7E+308
                    End If


                Next 'I next test
            End If

            '-----------------------------------------------------------------
            If SP.EarlyFinishFlag <> 1 Then 'skip if early termination
                ' The same final-look convergence test as ComputeBetaBoundaries, on the jointly
                ' computed boundaries.
                If InvType2 Then
                    If SP.Za(SP.NumLooks) <= SP.Zb(SP.NumLooks) Then 'success
                        ' The final cuts are made equal so that the last look has a single
                        ' decision point.
                        SP.Za(SP.NumLooks) = SP.Zb(SP.NumLooks)
                        Flag = True
                    Else
                        ' Beta grows while it stays within 1 plus the rounding allowance.
                        If (TrialBeta + SP.BetaSearchIncrement) <= 1.00001 Then
                            TrialBeta = TrialBeta + SP.BetaSearchIncrement
                        Else
                            SP.EarlyFinishFlag = 2 'fewer than min betasearch increment remaining
                            Flag = True
                        End If
                    End If
                Else
                    Select Case Sim.AltHypo
                        Case 1
                            ' AltHypo 1 succeeds when the futility cut reaches the efficacy cut
                            ' from below.
                            If SP.Za(SP.NumLooks) >= SP.Zb(SP.NumLooks) Then
                                SP.Za(SP.NumLooks) = SP.Zb(SP.NumLooks)
                                Flag = True
                            Else
                                If (TrialBeta + SP.BetaSearchIncrement) <= 1.00001 Then
                                    TrialBeta = TrialBeta + SP.BetaSearchIncrement
                                Else
                                    SP.EarlyFinishFlag = 2
                                    Flag = True
                                End If
                            End If
                        Case 2
                            If SP.Za(SP.NumLooks) <= SP.Zb(SP.NumLooks) Then
                                SP.Za(SP.NumLooks) = SP.Zb(SP.NumLooks)
                                Flag = True
                            Else
                                If (TrialBeta + SP.BetaSearchIncrement) <= 1.00001 Then
                                    TrialBeta = TrialBeta + SP.BetaSearchIncrement
                                Else
                                    SP.EarlyFinishFlag = 2
                                    Flag = True
                                End If
                            End If
                        Case Else
                            If InvType1 Then
                                If SP.Za(SP.NumLooks) >= SP.Zb(SP.NumLooks) Then
                                    SP.Za(SP.NumLooks) = SP.Zb(SP.NumLooks)
                                    Flag = True
                                Else
                                    If (TrialBeta + SP.BetaSearchIncrement) <= 1.00001 Then
                                        TrialBeta = TrialBeta + SP.BetaSearchIncrement
                                    Else
                                        SP.EarlyFinishFlag = 2
                                        Flag = True
                                    End If
                                End If
                            Else
                                If SP.Za(SP.NumLooks) <= SP.Zb(SP.NumLooks) Then
                                    SP.Za(SP.NumLooks) = SP.Zb(SP.NumLooks)
                                    Flag = True
                                Else
                                    If (TrialBeta + SP.BetaSearchIncrement) <= 1.00001 Then
                                        TrialBeta = TrialBeta + SP.BetaSearchIncrement
                                    Else
                                        SP.EarlyFinishFlag = 2
                                        Flag = True
                                    End If
                                End If
                            End If
                    End Select
                End If
            Else
                Flag = True
            End If
        Loop


        ' Both cumulative arrays are rebuilt from the increments of the last pass, with marked
        ' looks staying marked.
        ReDim SP.AlphabCum(SP.NumLooks)
        For I = 1 To SP.NumLooks
            If SP.Alphab(I) <> -1.7E+308 Then
                SP.AlphabCum(I) = 0.0#
                For CI = 1 To I
                    If SP.Alphab(CI) <> -1.7E+308 Then
                        SP.AlphabCum(I) = SP.AlphabCum(I) + SP.Alphab(CI)
                    End If
                Next CI
            Else
                SP.AlphabCum(I) = -1.7E+308
            End If
        Next I

        ' Cumulative futility spending is built the same way.
        ReDim SP.BetaaCum(SP.NumLooks)
        For I = 1 To SP.NumLooks
            If SP.Betaa(I) <> -1.7E+308 Then
                SP.BetaaCum(I) = 0.0#
                For CI = 1 To I
                    If SP.Betaa(CI) <> -1.7E+308 Then
                        SP.BetaaCum(I) = SP.BetaaCum(I) + SP.Betaa(CI)
                    End If
                Next CI
            Else
                SP.BetaaCum(I) = -1.7E+308
            End If
        Next I

    End Sub

    ''' <summary>
    ''' Counts, on the alternative statistics, how many trials first cross the efficacy boundary at
    ''' each look, with no futility stop. PowerInc holds each look's share of all SimNum trials and
    ''' PowerCum the running total, and all beta is assigned to the final look as 1 minus the total
    ''' power. SP.Zb must already be set.
    ''' </summary>
    Sub ComputePowerSpending(ByRef z As Double(,), ByRef Sim As WinRatioTypes.PassTSimSeqType, ByRef SP As WinRatioTypes.SequentialParmsType, ByVal InvType1 As Boolean, ByVal InvType2 As Boolean)

        Dim J1 As Integer
        Dim J2 As Integer
        Dim NSigPTest1 As Integer
        Dim SimNum As Integer = Sim.Sim(1).N

        'ARRAYS
        Dim PassTestAllLooks(SimNum) As Boolean

        For J1 = 1 To SimNum
            PassTestAllLooks(J1) = True    'initialize all tests to true
        Next J1

        ReDim SP.PowerInc(SP.NumLooks)

        For J1 = 1 To SP.NumLooks
            NSigPTest1 = 0
            For J2 = 1 To SimNum
                ' Trials that crossed at an earlier look are skipped, so each trial is counted at
                ' most once.
                If PassTestAllLooks(J2) Then
                    If InvType2 Then
                        ' Lower-tail rejection. A marked boundary rejects nothing, because no
                        ' statistic lies below -1.7E+308.
                        If z(J1, J2) < SP.Zb(J1) Then
                            NSigPTest1 = NSigPTest1 + 1
                            PassTestAllLooks(J2) = False
                        End If
                    Else
                        Select Case Sim.AltHypo
                            Case 1
                                ' Upper-tail rejection needs the marker check, because every
                                ' statistic exceeds -1.7E+308.
                                If SP.Zb(J1) <> -1.7E+308 AndAlso z(J1, J2) > SP.Zb(J1) Then
                                    NSigPTest1 = NSigPTest1 + 1
                                    PassTestAllLooks(J2) = False
                                End If
                            Case 2
                                If z(J1, J2) < SP.Zb(J1) Then
                                    NSigPTest1 = NSigPTest1 + 1
                                    PassTestAllLooks(J2) = False
                                End If
                            Case Else
                                ' Two-sided rejection compares absolute values: with Zb 2.4, a
                                ' statistic of -2.6 rejects and 2.3 does not. A marked boundary
                                ' has absolute value 1.7E+308, which nothing exceeds.
                                If Math.Abs(z(J1, J2)) > Math.Abs(SP.Zb(J1)) Then
                                    NSigPTest1 = NSigPTest1 + 1
                                    PassTestAllLooks(J2) = False
                                End If
                        End Select
                    End If
                End If
            Next
            ' Dividing by all SimNum trials, not by the survivors, makes the increments add up to
            ' overall power. 120, 300 and 380 crossings out of 1000 give 0.12, 0.30 and 0.38.
            SP.PowerInc(J1) = NSigPTest1 / SimNum
        Next J1

        ' Those increments accumulate to 0.12, 0.42 and 0.80.
        ReDim SP.PowerCum(SP.NumLooks)
        For J1 = 1 To SP.NumLooks
            SP.PowerCum(J1) = 0.0#
            For J2 = 1 To J1
                SP.PowerCum(J1) = SP.PowerCum(J1) + SP.PowerInc(J2)
            Next J2
        Next J1


        'BETA SPENT IS 1.0-POWER AT THE FINAL LOOK
        ReDim SP.BetaSpent(SP.NumLooks)
        ReDim SP.BetaSpentCum(SP.NumLooks)
        For J1 = 1 To SP.NumLooks - 1
            SP.BetaSpent(J1) = 0.0#
            SP.BetaSpentCum(J1) = 0.0#
        Next J1
        ' With a total power of 0.80, the final-look beta is 0.20; earlier looks spend none.
        SP.BetaSpent(SP.NumLooks) = 1.0# - SP.PowerCum(SP.NumLooks)
        SP.BetaSpentCum(SP.NumLooks) = 1.0# - SP.PowerCum(SP.NumLooks)


    End Sub

    Sub ComputeAlphaSpent2(ByRef z As Double(,), ByRef Sim As WinRatioTypes.PassTSimSeqType, ByRef SP As WinRatioTypes.SequentialParmsType, ByVal InvType1 As Boolean, ByVal InvType2 As Boolean)

        Dim J1 As Integer
        Dim J2 As Integer
        Dim NSigPTest1 As Integer
        Dim SimNum As Integer = Sim.Sim(1).N

        'ARRAYS
        Dim PassTestAllLooks(SimNum) As Boolean

        For J1 = 1 To SimNum
            PassTestAllLooks(J1) = True    'initialize all tests to true
        Next J1


        'ALPHA SPENT BY TYPE0 METHOD IS THE PROPORTION OF SIMS CROSSED

        ReDim SP.AlphaSpent(SP.NumLooks)
        For J1 = 1 To SP.NumLooks
            NSigPTest1 = 0
            For J2 = 1 To SimNum
                If PassTestAllLooks(J2) Then
                    If InvType2 Then
                        ' Lower-tail rejection. A marked boundary rejects no trial.
                        If z(J1, J2) < SP.Zb(J1) Then
                            NSigPTest1 = NSigPTest1 + 1
                            PassTestAllLooks(J2) = False
                        End If
                    Else
                        Select Case Sim.AltHypo
                            Case 1
                                ' The upper tail needs the marker check, because every statistic
                                ' is above the marker.
                                If SP.Zb(J1) <> -1.7E+308 AndAlso z(J1, J2) > SP.Zb(J1) Then
                                    NSigPTest1 = NSigPTest1 + 1
                                    PassTestAllLooks(J2) = False
                                End If
                            Case 2
                                If z(J1, J2) < SP.Zb(J1) Then
                                    NSigPTest1 = NSigPTest1 + 1
                                    PassTestAllLooks(J2) = False
                                End If
                            Case Else
                                ' Two-sided check by absolute value, so a null statistic beyond
                                ' the cut in either direction counts.
                                If Math.Abs(z(J1, J2)) > Math.Abs(SP.Zb(J1)) Then
                                    NSigPTest1 = NSigPTest1 + 1
                                    PassTestAllLooks(J2) = False
                                End If
                        End Select
                    End If
                End If
            Next
            ' Shares of all trials: 12 crossings out of 1000 give 0.012.
            SP.AlphaSpent(J1) = NSigPTest1 / SimNum
        Next J1

        ReDim SP.AlphaSpentCum(SP.NumLooks)
        For J1 = 1 To SP.NumLooks
            SP.AlphaSpentCum(J1) = 0.0#
            For J2 = 1 To J1
                SP.AlphaSpentCum(J1) = SP.AlphaSpentCum(J1) + SP.AlphaSpent(J2)
            Next J2
            ' Capped at 1 so that the complement at the final look cannot go negative.
            If SP.AlphaSpentCum(J1) > 1.0 Then SP.AlphaSpentCum(J1) = 1.0
        Next J1

        'VALUES FOR TYPE 0 METHOD FOR FUTILITY
        'IF ONE-ALPHA IS USED
        ReDim SP.OneMinusAlphaInc(SP.NumLooks)
        ReDim SP.OneMinusAlphaCum(SP.NumLooks)
        For J1 = 1 To SP.NumLooks - 1
            SP.OneMinusAlphaInc(J1) = 0.0#
            SP.OneMinusAlphaCum(J1) = 0.0#
        Next J1
        SP.OneMinusAlphaInc(SP.NumLooks) = 1.0# - SP.AlphaSpentCum(SP.NumLooks)
        SP.OneMinusAlphaCum(SP.NumLooks) = 1.0# - SP.AlphaSpentCum(SP.NumLooks)

        '-----------------------------------------------------------------------------
    End Sub

    ''' <summary>
    ''' Runs the alternative trials through both boundaries: at each look a surviving trial stops
    ''' for efficacy if it is beyond Zb, otherwise for futility if it is beyond Za. NSigPTest2
    ''' counts efficacy stops (PowerInc) and NSigPTest1 counts futility stops (BetaSpent), each as a
    ''' share of SimNum. A look whose boundary is marked gets a marked share, and the running totals
    ''' skip marked looks.
    ''' </summary>
    Sub ComputePowerCumulative(ByRef z As Double(,), ByRef Sim As WinRatioTypes.PassTSimSeqType, ByRef SP As WinRatioTypes.SequentialParmsType, ByVal InvType1 As Boolean, ByVal InvType2 As Boolean)

        Dim J1 As Integer
        Dim J2 As Integer
        Dim NSigPTest1 As Integer
        Dim NSigPTest2 As Integer
        Dim SimNum As Integer = Sim.Sim(1).N

        'ARRAYS
        Dim PassTestAllLooks(SimNum) As Boolean

        'INITIALIZE SIMULATIONS THAT STILL GO ON
        For J1 = 1 To SimNum
            PassTestAllLooks(J1) = True    'initialize all tests to true
        Next J1

        ReDim SP.PowerInc(SP.NumLooks)
        ReDim SP.BetaSpent(SP.NumLooks)
        For J1 = 1 To SP.NumLooks
            NSigPTest2 = 0
            NSigPTest1 = 0
            For J2 = 1 To SimNum
                If PassTestAllLooks(J2) Then
                    If InvType2 Then
                        If SP.Zb(J1) <> -1.7E+308 Then
                            ' The efficacy side is tested first, so a trial beyond both cuts at
                            ' the same look counts as an efficacy stop.
                            If z(J1, J2) < SP.Zb(J1) Then 'crossed down so reject
                                NSigPTest2 = NSigPTest2 + 1
                                PassTestAllLooks(J2) = False
                            Else 'didn't cross down
                                If SP.Za(J1) <> -1.7E+308 Then
                                    If z(J1, J2) > SP.Za(J1) Then 'crossed up into non rejection zone
                                        NSigPTest1 = NSigPTest1 + 1
                                        PassTestAllLooks(J2) = False
                                    End If
                                End If
                            End If
                        Else
                            If z(J1, J2) > SP.Za(J1) Then
                                NSigPTest1 = NSigPTest1 + 1
                                PassTestAllLooks(J2) = False
                            End If
                        End If

                    Else
                        Select Case Sim.AltHypo
                            Case 1
                                If SP.Zb(J1) <> -1.7E+308 Then
                                    ' AltHypo 1: efficacy above Zb and futility below Za. With Zb
                                    ' 2.4 and Za 0.5, a statistic of 2.6 stops for efficacy, 0.2
                                    ' for futility, and 1.0 continues.
                                    If z(J1, J2) > SP.Zb(J1) Then
                                        NSigPTest2 = NSigPTest2 + 1
                                        PassTestAllLooks(J2) = False
                                    Else
                                        If SP.Za(J1) <> -1.7E+308 Then
                                            If z(J1, J2) < SP.Za(J1) Then
                                                NSigPTest1 = NSigPTest1 + 1
                                                PassTestAllLooks(J2) = False
                                            End If
                                        End If
                                    End If
                                Else
                                    If z(J1, J2) < SP.Za(J1) Then
                                        NSigPTest1 = NSigPTest1 + 1
                                        PassTestAllLooks(J2) = False
                                    End If
                                End If

                            Case 2
                                If SP.Zb(J1) <> -1.7E+308 Then
                                    ' AltHypo 2 mirrors this: efficacy below Zb and futility above
                                    ' Za.
                                    If z(J1, J2) < SP.Zb(J1) Then
                                        NSigPTest2 = NSigPTest2 + 1
                                        PassTestAllLooks(J2) = False
                                    Else
                                        If SP.Za(J1) <> -1.7E+308 Then
                                            If z(J1, J2) > SP.Za(J1) Then
                                                NSigPTest1 = NSigPTest1 + 1
                                                PassTestAllLooks(J2) = False
                                            End If
                                        End If
                                    End If
                                Else
                                    If z(J1, J2) > SP.Za(J1) Then
                                        NSigPTest1 = NSigPTest1 + 1
                                        PassTestAllLooks(J2) = False
                                    End If
                                End If

                            Case Else
                                ' The two-sided cases follow InvType1, using the AltHypo 1
                                ' directions when it is True.
                                If InvType1 Then
                                    If SP.Zb(J1) <> -1.7E+308 Then
                                        If z(J1, J2) > SP.Zb(J1) Then
                                            NSigPTest2 = NSigPTest2 + 1
                                            PassTestAllLooks(J2) = False
                                        Else
                                            If SP.Za(J1) <> -1.7E+308 Then
                                                If z(J1, J2) < SP.Za(J1) Then
                                                    NSigPTest1 = NSigPTest1 + 1
                                                    PassTestAllLooks(J2) = False
                                                End If
                                            End If
                                        End If
                                    Else
                                        If z(J1, J2) < SP.Za(J1) Then
                                            NSigPTest1 = NSigPTest1 + 1
                                            PassTestAllLooks(J2) = False
                                        End If
                                    End If

                                Else
                                    If SP.Zb(J1) <> -1.7E+308 Then
                                        If z(J1, J2) < SP.Zb(J1) Then
                                            NSigPTest2 = NSigPTest2 + 1
                                            PassTestAllLooks(J2) = False
                                        Else
                                            If SP.Za(J1) <> -1.7E+308 Then
                                                If z(J1, J2) > SP.Za(J1) Then
                                                    NSigPTest1 = NSigPTest1 + 1
                                                    PassTestAllLooks(J2) = False
                                                End If
                                            End If
                                        End If
                                    Else
                                        If z(J1, J2) > SP.Za(J1) Then
                                            NSigPTest1 = NSigPTest1 + 1
                                            PassTestAllLooks(J2) = False
                                        End If
                                    End If
                                End If

                        End Select

                    End If

                End If

            Next J2

            'POWER SPENT KEPT IN PowerInc, BETA Spent in BetaSpent
            If SP.Zb(J1) <> -1.7E+308 Then
                ' 380 efficacy stops out of 1000 trials give 0.38.
                SP.PowerInc(J1) = NSigPTest2 / SimNum
            Else
                SP.PowerInc(J1) = -1.7E+308
            End If
            ' Futility stops at this look, as a share of all trials.
            If SP.Za(J1) <> -1.7E+308 Then
                SP.BetaSpent(J1) = NSigPTest1 / SimNum
            Else
                SP.BetaSpent(J1) = -1.7E+308
            End If
        Next J1

        ReDim SP.PowerCum(SP.NumLooks)
        For J1 = 1 To SP.NumLooks
            ' A marked look gets a marked cumulative value, but later looks still add up every
            ' unmarked increment before them.
            If SP.PowerInc(J1) <> -1.7E+308 Then
                SP.PowerCum(J1) = 0.0#
                For J2 = 1 To J1
                    If SP.PowerInc(J2) <> -1.7E+308 Then
                        SP.PowerCum(J1) = SP.PowerCum(J1) + SP.PowerInc(J2)
                    End If
                Next J2
            Else
                SP.PowerCum(J1) = -1.7E+308
            End If
        Next J1


        'COMPUTE BETA SPENT CUM
        ReDim SP.BetaSpentCum(SP.NumLooks)
        ' Cumulative futility stops are built the same way, so the last value is the total beta
        ' reached.
        For J1 = 1 To SP.NumLooks
            If SP.BetaSpent(J1) <> -1.7E+308 Then
                SP.BetaSpentCum(J1) = 0.0#
                For J2 = 1 To J1
                    If SP.BetaSpent(J2) <> -1.7E+308 Then
                        SP.BetaSpentCum(J1) = SP.BetaSpentCum(J1) + SP.BetaSpent(J2)
                    End If
                Next J2
            Else
                SP.BetaSpentCum(J1) = -1.7E+308
            End If
        Next J1

    End Sub

    Sub ComputeAlphaSpent(ByRef z As Double(,), ByRef Sim As WinRatioTypes.PassTSimSeqType, ByRef SP As WinRatioTypes.SequentialParmsType, ByVal InvType1 As Boolean, ByVal InvType2 As Boolean)

        Dim J1 As Integer
        Dim J2 As Integer
        Dim NSigPTest1 As Integer
        Dim NSigPTest2 As Integer
        Dim SimNum As Integer = Sim.Sim(1).N

        'ARRAYS
        Dim PassTestAllLooks(SimNum) As Boolean

        'INITIALIZE SIMULATIONS THAT STILL GO ON
        For J1 = 1 To SimNum
            PassTestAllLooks(J1) = True    'initialize all tests to true
        Next J1

        ReDim SP.OneMinusAlphaInc(SP.NumLooks)
        ReDim SP.AlphaSpent(SP.NumLooks)
        For J1 = 1 To SP.NumLooks
            NSigPTest2 = 0
            NSigPTest1 = 0
            For J2 = 1 To SimNum
                If PassTestAllLooks(J2) Then
                    If InvType2 Then
                        If SP.Zb(J1) <> -1.7E+308 Then
                            If z(J1, J2) < SP.Zb(J1) Then 'crossed down so reject
                                NSigPTest1 = NSigPTest1 + 1
                                PassTestAllLooks(J2) = False
                            Else 'didn't cross down
                                If SP.Za(J1) <> -1.7E+308 Then
                                    If z(J1, J2) > SP.Za(J1) Then 'crossed up into non rejection zone
                                        NSigPTest2 = NSigPTest2 + 1
                                        PassTestAllLooks(J2) = False
                                    End If
                                End If
                            End If
                        Else
                            If z(J1, J2) > SP.Za(J1) Then
                                NSigPTest2 = NSigPTest2 + 1
                                PassTestAllLooks(J2) = False
                            End If
                        End If

                    Else
                        Select Case Sim.AltHypo
                            Case 1
                                If SP.Zb(J1) <> -1.7E+308 Then
                                    ' AltHypo 1 directions: rejection above Zb and a futility stop
                                    ' below Za.
                                    If z(J1, J2) > SP.Zb(J1) Then
                                        NSigPTest1 = NSigPTest1 + 1
                                        PassTestAllLooks(J2) = False
                                    Else
                                        If SP.Za(J1) <> -1.7E+308 Then
                                            If z(J1, J2) < SP.Za(J1) Then
                                                NSigPTest2 = NSigPTest2 + 1
                                                PassTestAllLooks(J2) = False
                                            End If
                                        End If
                                    End If
                                Else
                                    If z(J1, J2) < SP.Za(J1) Then
                                        NSigPTest2 = NSigPTest2 + 1
                                        PassTestAllLooks(J2) = False
                                    End If
                                End If

                            Case 2
                                If SP.Zb(J1) <> -1.7E+308 Then
                                    ' AltHypo 2 directions: rejection below Zb and a futility stop
                                    ' above Za.
                                    If z(J1, J2) < SP.Zb(J1) Then
                                        NSigPTest1 = NSigPTest1 + 1
                                        PassTestAllLooks(J2) = False
                                    Else
                                        If SP.Za(J1) <> -1.7E+308 Then
                                            If z(J1, J2) > SP.Za(J1) Then
                                                NSigPTest2 = NSigPTest2 + 1
                                                PassTestAllLooks(J2) = False
                                            End If
                                        End If
                                    End If
                                Else
                                    If z(J1, J2) > SP.Za(J1) Then
                                        NSigPTest2 = NSigPTest2 + 1
                                        PassTestAllLooks(J2) = False
                                    End If
                                End If

                            Case Else
                                If InvType1 Then
                                    If SP.Zb(J1) <> -1.7E+308 Then
                                        If z(J1, J2) > SP.Zb(J1) Then
                                            NSigPTest1 = NSigPTest1 + 1
                                            PassTestAllLooks(J2) = False
                                        Else
                                            If SP.Za(J1) <> -1.7E+308 Then
                                                If z(J1, J2) < SP.Za(J1) Then
                                                    NSigPTest2 = NSigPTest2 + 1
                                                    PassTestAllLooks(J2) = False
                                                End If
                                            End If
                                        End If
                                    Else
                                        If z(J1, J2) < SP.Za(J1) Then
                                            NSigPTest2 = NSigPTest2 + 1
                                            PassTestAllLooks(J2) = False
                                        End If
                                    End If

                                Else
                                    If SP.Zb(J1) <> -1.7E+308 Then
                                        If z(J1, J2) < SP.Zb(J1) Then
                                            NSigPTest1 = NSigPTest1 + 1
                                            PassTestAllLooks(J2) = False
                                        Else
                                            If SP.Za(J1) <> -1.7E+308 Then
                                                If z(J1, J2) > SP.Za(J1) Then
                                                    NSigPTest2 = NSigPTest2 + 1
                                                    PassTestAllLooks(J2) = False
                                                End If
                                            End If
                                        End If
                                    Else
                                        If z(J1, J2) > SP.Za(J1) Then
                                            NSigPTest2 = NSigPTest2 + 1
                                            PassTestAllLooks(J2) = False
                                        End If
                                    End If
                                End If

                        End Select

                    End If

                End If
            Next J2

            'ALPHA SPENT BY TYPE0 METHOD IS THE PROPORTION OF SIMS CROSSED
            If SP.Za(J1) <> -1.7E+308 Then
                ' Null trials stopped for futility, as a share of all trials.
                SP.OneMinusAlphaInc(J1) = NSigPTest2 / SimNum
            Else
                SP.OneMinusAlphaInc(J1) = -1.7E+308
            End If
            If SP.Zb(J1) <> -1.7E+308 Then
                SP.AlphaSpent(J1) = NSigPTest1 / SimNum
            Else
                SP.AlphaSpent(J1) = -1.7E+308
            End If
        Next J1

        ReDim SP.OneMinusAlphaCum(SP.NumLooks)
        ' Running totals of futility stops, skipping marked looks.
        For J1 = 1 To SP.NumLooks
            If SP.OneMinusAlphaInc(J1) <> -1.7E+308 Then
                SP.OneMinusAlphaCum(J1) = 0.0#
                For J2 = 1 To J1
                    If SP.OneMinusAlphaInc(J2) <> -1.7E+308 Then
                        SP.OneMinusAlphaCum(J1) = SP.OneMinusAlphaCum(J1) + SP.OneMinusAlphaInc(J2)
                    End If
                Next J2
            Else
                SP.OneMinusAlphaCum(J1) = -1.7E+308
            End If
        Next J1

        ReDim SP.AlphaSpentCum(SP.NumLooks)
        For J1 = 1 To SP.NumLooks
            If SP.AlphaSpent(J1) <> -1.7E+308 Then
                SP.AlphaSpentCum(J1) = 0.0#
                For J2 = 1 To J1
                    If SP.AlphaSpent(J2) <> -1.7E+308 Then
                        SP.AlphaSpentCum(J1) = SP.AlphaSpentCum(J1) + SP.AlphaSpent(J2)
                    End If
                Next J2
            Else
                SP.AlphaSpentCum(J1) = -1.7E+308
            End If
        Next J1

    End Sub

    ''' <summary>
    ''' Turns the per-look boundary values in GBPlot into scatter-plot rows, lets the user edit the
    ''' plot settings when the IPlot panel entry asks for it, renders the plot and writes it into
    ''' the report. Rows with a marked value are left out. The report's look and increment globals
    ''' are zeroed while the plot is written and restored afterwards.
    ''' </summary>
    Sub BuildBoundaryPlot(ByRef PlotArray() As PlotStructures.PlotArrayType, ByRef Sim As WinRatioTypes.PassTSimSeqType, ByRef GBPlot() As GroupSeqBoundaryPlotType,
                          ByRef SP As WinRatioTypes.SequentialParmsType, ByVal I As Integer, ByVal IPlot As Integer, ByRef PanelO() As PanelObjects.PanelObjType,
                          ByRef PanelObject As Pass2023.PanelFrm, ByRef HeaderInfo As PanelObjects.HeType, ByRef Sect() As PanelObjects.SectionListType,
                          ByRef OldInc As Integer, ByRef OldLooks As Integer, ByRef Ruler() As PanelObjects.RulerType,
                          ByRef ColFlag() As String, ByRef JCol As Integer, ByRef CaptionFormat1 As String)

        Dim K2 As Integer
        Dim NumRowsTemp As Integer
        Dim Counter As Integer
        Dim InSpStr As PlotStructures.SpInParmsType
        Dim TempMetaFileName(1) As String

        ' AltHypo 3 draws two mirrored groups. Otherwise there is one group without futility, or
        ' two groups with it.
        If Sim.AltHypo = 3 Then
            InSpStr.NumGroups = 2
        Else
            If SP.FutFlag = 0 Then
                InSpStr.NumGroups = 1
            Else
                InSpStr.NumGroups = 2
            End If
        End If

        ' Upper bound on the number of rows: 4 looks and 2 groups give 8.
        NumRowsTemp = InSpStr.NumGroups * SP.NumLooks

        ReDim InSpStr.GroupName(InSpStr.NumGroups)
        InSpStr.NumRows = 0

        ' PlotArray is used from index 1 and trimmed to the rows actually added after the loop.
        ReDim PlotArray(NumRowsTemp)

        Dim XEach As Double
        Dim YEach As Double
        Dim GroupEach As Double
        For K2 = 1 To SP.NumLooks
            If Sim.AltHypo = 3 Then
                XEach = K2
                YEach = GBPlot(K2).TwoSidedSigZ
                GroupEach = 1
                If XEach <> -1.7E+308 And YEach <> -1.7E+308 And GroupEach <> -1.7E+308 Then
                    InSpStr.NumRows = InSpStr.NumRows + 1
                    With PlotArray(InSpStr.NumRows)
                        .X = XEach
                        .Y = YEach
                        .Group = CInt(GroupEach)
                        InSpStr.GroupName(CInt(GroupEach)) = StringTable.GetResourceString(1220322)
                    End With
                End If
                XEach = K2
                ' The lower group is the mirror image of the upper boundary at the same look.
                YEach = -GBPlot(K2).TwoSidedSigZ
                GroupEach = 2
                ' Tests the unnegated field, because negating the marker gives +1.7E+308, which a
                ' test on YEach would let through.
                If XEach <> -1.7E+308 And GBPlot(K2).TwoSidedSigZ <> -1.7E+308 And GroupEach <> -1.7E+308 Then
                    InSpStr.NumRows = InSpStr.NumRows + 1
                    With PlotArray(InSpStr.NumRows)
                        .X = XEach
                        .Y = YEach
                        .Group = CInt(GroupEach)
                        InSpStr.GroupName(CInt(GroupEach)) = StringTable.GetResourceString(1220196)
                    End With
                End If

            Else
                ' Without futility only the efficacy line is plotted.
                If SP.FutFlag = 0 Then
                    XEach = K2
                    YEach = GBPlot(K2).OneSidedSigZ
                    GroupEach = 1
                    If XEach <> -1.7E+308 And YEach <> -1.7E+308 And GroupEach <> -1.7E+308 Then
                        InSpStr.NumRows = InSpStr.NumRows + 1
                        With PlotArray(InSpStr.NumRows)
                            .X = XEach
                            .Y = YEach
                            .Group = CInt(GroupEach)
                            InSpStr.GroupName(CInt(GroupEach)) = StringTable.GetResourceString(2005643)
                        End With
                    End If
                Else

                    XEach = K2
                    YEach = GBPlot(K2).OneSidedSigZ
                    GroupEach = 1
                    If XEach <> -1.7E+308 And YEach <> -1.7E+308 And GroupEach <> -1.7E+308 Then
                        InSpStr.NumRows = InSpStr.NumRows + 1
                        With PlotArray(InSpStr.NumRows)
                            .X = XEach
                            .Y = YEach
                            .Group = CInt(GroupEach)
                            InSpStr.GroupName(CInt(GroupEach)) = StringTable.GetResourceString(2005643)
                        End With
                    End If

                    XEach = K2
                    ' The futility line is plotted as group 2 when FutFlag is set.
                    YEach = GBPlot(K2).OneSidedFutZ
                    GroupEach = 2
                    If XEach <> -1.7E+308 And YEach <> -1.7E+308 And GroupEach <> -1.7E+308 Then
                        InSpStr.NumRows = InSpStr.NumRows + 1
                        With PlotArray(InSpStr.NumRows)
                            .X = XEach
                            .Y = YEach
                            .Group = CInt(GroupEach)
                            InSpStr.GroupName(CInt(GroupEach)) = StringTable.GetResourceString(2005670)
                        End With
                    End If


                End If
            End If
        Next
        ' Trimmed so that the renderer only sees the rows that were filled.
        ReDim Preserve PlotArray(InSpStr.NumRows)
        InSpStr.Labels.T = StringTable.GetResourceString(2005697)
        InSpStr.Labels.T1 = StringTable.GetResourceString(2005697)
        InSpStr.Labels.X = StringTable.GetResourceString(1991122)
        InSpStr.Labels.Y = StringTable.GetResourceString(2005724)
        InSpStr.Labels.G = StringTable.GetResourceString(2005753)
        Counter = 1
        ' The metafile name is built from the caption format. The report paragraphs below
        ' reference it through TempMetaFileName.
        TempMetaFileName(1) = FileNameHelper.MakeFileName(CaptionFormat1, StringTable.GetResourceString(256258))
        InSpStr.MetaFileName = TempMetaFileName(1)
        ' A nonzero setting in the IPlot panel entry opens the editor before rendering.
        InSpStr.EditInteractive = CInt(PanelO(IPlot).Values2(0))
        InSpStr.FormType = 14

        If InSpStr.EditInteractive <> 0 Then
            With My.Forms.ScatterPlotFrm1
                ' The editor receives deep copies, so its changes to the data or settings do not
                ' alter InSpStr or PlotArray. Only the settings string is copied back, and only
                ' when the dialog was not cancelled.
                .InParms.SPL = CType(DataFileUtils.DeepClone(InSpStr), PlotStructures.SpInParmsType)
                .InParms.SPL.GraphicsInitType = 2
                .InParms.InString = CStr(PanelO(I).Values2(0))
                .InParms.XYData = CType(DataFileUtils.DeepClone(PlotArray), PlotStructures.PlotArrayType())
                My.Forms.ScatterPlotFrm1.ShowDialog()
                If Not My.Forms.ScatterPlotFrm1.Cancelled Then
                    PanelO(I).Values2(0) = .InParms.InString
                End If
                My.Forms.ScatterPlotFrm1.Dispose()
            End With
        End If
        ' The plot is rendered from the original data with the settings string held in panel entry
        ' I, whether or not it was edited.
        PlotRenderer.RunScatterPlotWorker(InSpStr, PlotArray, PanelO(I).Values2(0))

        With PanelObject
            RtfFormatting.AppendText(.RichTextBox_Notes, ColFlag(6))
        End With
        HeaderInfo.PictureSizeFlag = 1
        HeaderInfo.FirstSectionTitle = 1
        If Sim.ShowReports = 1 Then
            ArgumentBridge.WriteEmptyLine(HeaderInfo)
        End If
        ' The report look and increment values are saved into OldLooks and OldInc, which the
        ' caller also sees, zeroed while the picture is written, and restored afterwards.
        OldLooks = Globals.ReportNumLooks
        OldInc = Globals.ReportNumIncrement
        Globals.ReportNumLooks = 0
        Globals.ReportNumIncrement = 0
        Globals.Options2.ExitCode = -1
        Globals.Options2.LayoutPrimary = -1

        ArgumentBridge.BreakPageIfNeeded(HeaderInfo)


        ' The picture paragraph is written with the same title resource as the plot labels.
        Call ArgumentBridge.WriteRulerParagraphs(Counter, StringTable.GetResourceString(2005697), 4, 4, 1, TempMetaFileName, JCol, ColFlag, Ruler, Sect, HeaderInfo)

        Globals.ReportNumIncrement = OldInc
        Globals.ReportNumLooks = OldLooks
    End Sub

    ''' <summary>
    ''' Same flow as BuildBoundaryPlot, but it plots the SigP field and, with futility,
    ''' OneSidedFutP. AltHypo 3 gets a single group here instead of two mirrored ones. The report
    ''' section title uses a different resource string from the plot title.
    ''' </summary>
    Sub BuildPowerPlot(ByRef PlotArray() As PlotStructures.PlotArrayType, ByRef Sim As WinRatioTypes.PassTSimSeqType, ByRef GBPlot() As GroupSeqBoundaryPlotType,
                       ByRef SP As WinRatioTypes.SequentialParmsType, ByVal I As Integer, ByVal IPlot As Integer, ByRef PanelO() As PanelObjects.PanelObjType,
                       ByRef PanelObject As Pass2023.PanelFrm, ByRef HeaderInfo As PanelObjects.HeType, ByRef Sect() As PanelObjects.SectionListType,
                       ByRef OldInc As Integer, ByRef OldLooks As Integer, ByRef Ruler() As PanelObjects.RulerType,
                       ByRef ColFlag() As String, ByRef JCol As Integer, ByRef CaptionFormat1 As String)

        Dim K2 As Integer
        Dim NumRowsTemp As Integer
        Dim Counter As Integer
        Dim InSpStr As PlotStructures.SpInParmsType
        Dim TempMetaFileName(1) As String

        ' A two-sided hypothesis plots one line of values here, since there is no mirrored half.
        If Sim.AltHypo = 3 Then
            InSpStr.NumGroups = 1
        Else
            If SP.FutFlag = 0 Then
                InSpStr.NumGroups = 1
            Else
                InSpStr.NumGroups = 2
            End If
        End If
        ' Row bound: groups times looks.
        NumRowsTemp = InSpStr.NumGroups * SP.NumLooks

        ReDim InSpStr.GroupName(InSpStr.NumGroups)
        InSpStr.NumRows = 0

        ReDim PlotArray(NumRowsTemp)


        Dim XEach As Double
        Dim YEach As Double
        Dim GroupEach As Double
        For K2 = 1 To SP.NumLooks
            If Sim.AltHypo = 3 Then
                XEach = K2
                ' SigP gives group 1 for every hypothesis type.
                YEach = GBPlot(K2).SigP
                GroupEach = 1
                If XEach <> -1.7E+308 And YEach <> -1.7E+308 And GroupEach <> -1.7E+308 Then
                    InSpStr.NumRows = InSpStr.NumRows + 1
                    With PlotArray(InSpStr.NumRows)
                        .X = XEach
                        .Y = YEach
                        .Group = CInt(GroupEach)
                        InSpStr.GroupName(CInt(GroupEach)) = StringTable.GetResourceString(2005643)
                    End With
                End If
            Else
                If SP.FutFlag = 0 Then
                    XEach = K2
                    YEach = GBPlot(K2).SigP
                    GroupEach = 1
                    If XEach <> -1.7E+308 And YEach <> -1.7E+308 And GroupEach <> -1.7E+308 Then
                        InSpStr.NumRows = InSpStr.NumRows + 1
                        With PlotArray(InSpStr.NumRows)
                            .X = XEach
                            .Y = YEach
                            .Group = CInt(GroupEach)
                            InSpStr.GroupName(CInt(GroupEach)) = StringTable.GetResourceString(2005643)
                        End With
                    End If
                Else

                    XEach = K2
                    YEach = GBPlot(K2).SigP
                    GroupEach = 1
                    If XEach <> -1.7E+308 And YEach <> -1.7E+308 And GroupEach <> -1.7E+308 Then
                        InSpStr.NumRows = InSpStr.NumRows + 1
                        With PlotArray(InSpStr.NumRows)
                            .X = XEach
                            .Y = YEach
                            .Group = CInt(GroupEach)
                            InSpStr.GroupName(CInt(GroupEach)) = StringTable.GetResourceString(2005643)
                        End With
                    End If

                    XEach = K2
                    ' The futility values form group 2 only when FutFlag is set.
                    YEach = GBPlot(K2).OneSidedFutP
                    GroupEach = 2
                    If XEach <> -1.7E+308 And YEach <> -1.7E+308 And GroupEach <> -1.7E+308 Then
                        InSpStr.NumRows = InSpStr.NumRows + 1
                        With PlotArray(InSpStr.NumRows)
                            .X = XEach
                            .Y = YEach
                            .Group = CInt(GroupEach)
                            InSpStr.GroupName(CInt(GroupEach)) = StringTable.GetResourceString(2005670)
                        End With
                    End If

                End If
            End If
        Next
        ' Trimmed to the rows actually filled.
        ReDim Preserve PlotArray(InSpStr.NumRows)
        InSpStr.Labels.T = StringTable.GetResourceString(2005697)
        InSpStr.Labels.T1 = StringTable.GetResourceString(2005697)
        InSpStr.Labels.X = StringTable.GetResourceString(1991122)
        InSpStr.Labels.Y = StringTable.GetResourceString(1992249)
        InSpStr.Labels.G = StringTable.GetResourceString(2005753)
        Counter = 1
        TempMetaFileName(1) = FileNameHelper.MakeFileName(CaptionFormat1, StringTable.GetResourceString(256258))
        InSpStr.MetaFileName = TempMetaFileName(1)
        InSpStr.EditInteractive = CInt(PanelO(IPlot).Values2(0))
        InSpStr.FormType = 14
        ' Optional interactive edit on deep copies; only the settings string is written back, and
        ' only when the dialog is not cancelled.
        If InSpStr.EditInteractive <> 0 Then
            With My.Forms.ScatterPlotFrm1
                .InParms.SPL = CType(DataFileUtils.DeepClone(InSpStr), PlotStructures.SpInParmsType)
                .InParms.SPL.GraphicsInitType = 2
                .InParms.InString = CStr(PanelO(I).Values2(0))
                .InParms.XYData = CType(DataFileUtils.DeepClone(PlotArray), PlotStructures.PlotArrayType())
                My.Forms.ScatterPlotFrm1.ShowDialog()
                If Not My.Forms.ScatterPlotFrm1.Cancelled Then
                    PanelO(I).Values2(0) = .InParms.InString
                End If
                My.Forms.ScatterPlotFrm1.Dispose()
            End With
        End If

        ' Rendered with the settings string from panel entry I.
        PlotRenderer.RunScatterPlotWorker(InSpStr, PlotArray, PanelO(I).Values2(0))

        With PanelObject
            RtfFormatting.AppendText(.RichTextBox_Notes, ColFlag(6))
        End With
        HeaderInfo.PictureSizeFlag = 1
        HeaderInfo.FirstSectionTitle = 1
        If Sim.ShowReports = 1 Then
            ArgumentBridge.WriteEmptyLine(HeaderInfo)
        End If
        ' The report globals are saved, zeroed and restored around the paragraph write, as in
        ' BuildBoundaryPlot.
        OldLooks = Globals.ReportNumLooks
        OldInc = Globals.ReportNumIncrement
        Globals.ReportNumLooks = 0
        Globals.ReportNumIncrement = 0
        Globals.Options2.ExitCode = -1
        Globals.Options2.LayoutPrimary = -1

        ArgumentBridge.BreakPageIfNeeded(HeaderInfo)


        ' Unlike the plot title, the report paragraph is titled with resource 2005780.
        Call ArgumentBridge.WriteRulerParagraphs(Counter, StringTable.GetResourceString(2005780), 4, 4, 1, TempMetaFileName, JCol, ColFlag, Ruler, Sect, HeaderInfo)

        Globals.ReportNumIncrement = OldInc
        Globals.ReportNumLooks = OldLooks
    End Sub

End Module
