' Builds a fixed 60-subject data set inside a group sequential model, derives means, sums of
' squares, a correlation and limits of agreement for two measures and their difference, and then
' draws boundary charts across a series of looks. RunGroupSequentialAnalysis is the entry point.
' It sets the confidence defaults in GS, fills Subj, runs the statistics and then calls each chart
' builder whose panel switch is nonzero. Both builders shown pick panel indices from
' looks(0).GSDesign, fill a SpInParmsType2, turn each stage 1..looks(0).NumStages into one plot
' row and pass the rows to DesignModel.BuildPanelOutput along with GS.NumPlots1 and GS.WmfName1.
' Observed Z values come from looks(1..Look), boundaries come from looks(Look), and arrays are
' used from index 1.
Partial Module BoundaryReport2
    ''' <summary>
    ''' The steps run in a fixed order: defaults, synthetic subjects, means and cross-products,
    ''' sorting, statistics, correlation, finalizing, limits of agreement, then charts. The charts
    ''' read Subj and GS as this method leaves them, so Subj must keep at least as many rows as
    ''' looks(0).NumStages.
    ''' </summary>
    Private Sub RunGroupSequentialAnalysis(ByRef Look As Integer, ByRef GS As DesignModel.GroupSequentialType, ByRef Subj() As DesignModel.GSSubjectType, ByRef looks() As DesignModel.LookType,
                                           ByRef boundLimit As Double, ByRef PanelForm As Pass2023.PanelFrm, ByRef panelObjs() As PanelObjects.PanelObjType, ByRef ZType() As Integer)
        Dim j As Integer
        Dim DiffVals() As Double
        Dim Weights() As Integer
        Dim Stats1(), Stats2(), StatsDiff() As Double
        Dim Rec1, Rec2, RecDiff As FisherTypes.Record
        Dim RowLabels() As String
        Dim Msg As String
        Dim SumSq1(), SumSq2(), SumSqDiff() As Double
        Dim CrossSum As Double
        Dim X1Sorted(), X1Vals(), X2Sorted(), X2Vals() As Double
        Dim Dev1, Dev2 As Double

        GS.Layout = 1
        GS.MeanDiffType = 0
        GS.LoaCiType = 1
        GS.NumVars1 = 1
        GS.NumVars2 = 2
        ' CIAlpha below becomes 1 - 95/100 = 0.05, and GS.CIAlpha / 2 = 0.025 is passed to the
        ' inverse normal. Math.Abs keeps the two-sided multiplier positive at about 1.96.
        GS.CILevel = 95
        GS.D.ZMult = 1.96
        GS.X.ZMult = 1.96
        GS.Y.ZMult = 1.96
        GS.AlphaAssumptions = 0.05
        GS.Alpha = GS.AlphaAssumptions
        GS.CIAlpha = 1 - GS.CILevel / 100

        GS.D.ZCIAlpha = Math.Abs(DistributionFunctions.InverseNormalNewtonRefined(GS.CIAlpha / 2))
        GS.X.ZCIAlpha = GS.D.ZCIAlpha
        GS.Y.ZCIAlpha = GS.D.ZCIAlpha
        GS.CLAlphaStr = Format(GS.CILevel, StringTable.GetResourceString(27325))
        ' Corr stays at Globals.NullValue unless both sums of squares later turn out positive.
        GS.Corr = Globals.NullValue

        GS.NumSubjects = 0
        GS.NumMeasurements = 0
        GS.NumRows = 60
        ' Subj runs from 0 to 60 and only slots 1..60 are filled. Slot 0 is left unused, like
        ' every other 1-based array in this module.
        ReDim Subj(GS.NumRows)

        ' Each subject gets one measurement per variable. For j = 1, X1 = ln 1 = 0 and X2 = ln 3 ≈
        ' 1.0986, and for j = 60, X1 = ln 60 and X2 = ln 62. The two series therefore rise
        ' together but are not identical.
        For j = 1 To GS.NumRows
            With Subj(j)
                .Row = j
                .SubjectNo = j
                .X.mi = 1
                .Y.mi = 1
                ReDim .X1(1)
                ReDim .X2(1)
                ReDim .Diff(1)
                .X1(1) = Math.Log(j)
                .X2(1) = Math.Log(j + 2)
                .X.Mean = .X1(1)
                .Y.Mean = .X2(1)
                .Diff(1) = MathHelper.SafeDifference(.X1(1), -.X2(1))
                .D.Mean = MathHelper.SafeDifference(.X.Mean, -.Y.Mean)
            End With
        Next j

        GS.NumSubjects = GS.NumRows
        GS.NumMeasurements = 2 * GS.NumRows

        ' The Sorted arrays are sorted in place later. The Vals arrays stay in subject order, so
        ' the pairing of X1 and X2 for the cross-product sum holds.
        ReDim X1Sorted(GS.NumRows)
        ReDim X2Sorted(GS.NumRows)
        ReDim X1Vals(GS.NumRows)
        ReDim X2Vals(GS.NumRows)
        ReDim DiffVals(GS.NumRows)
        ReDim Weights(GS.NumRows)
        ReDim RowLabels(GS.NumRows)

        DesignModel.InitMeasurement(GS.M1)
        DesignModel.InitMeasurement(GS.M2)
        DesignModel.InitMeasurement(GS.Diff)
        GS.M1.N = GS.NumRows
        GS.M2.N = GS.NumRows
        GS.Diff.N = GS.NumRows

        For j = 1 To GS.NumSubjects
            With Subj(j)
                X1Sorted(j) = .X1(1)
                X2Sorted(j) = .X2(1)
                X1Vals(j) = .X1(1)
                X2Vals(j) = .X2(1)
                DiffVals(j) = .Diff(1)
                ' These lines build running sums that are divided by each N once the loop ends.
                GS.M1.Mean = GS.M1.Mean + .X1(1)
                GS.M2.Mean = GS.M2.Mean + .X2(1)
                GS.Diff.Mean = GS.Diff.Mean + .Diff(1)
                RowLabels(j) = .Row.ToString
                Weights(j) = 1
            End With
        Next j

        ' CrossSum is the sum of (X1 - mean1) * (X2 - mean2) over the subjects in their original
        ' order. It is computed before any sorting, which would break the pairing.
        CrossSum = 0
        If GS.NumRows > 0 Then
            GS.M1.Mean = GS.M1.Mean / GS.M1.N
            GS.M2.Mean = GS.M2.Mean / GS.M2.N
            GS.Diff.Mean = GS.Diff.Mean / GS.Diff.N
            For j = 1 To GS.NumRows
                Dev1 = X1Vals(j) - GS.M1.Mean
                Dev2 = X2Vals(j) - GS.M2.Mean
                CrossSum += Dev1 * Dev2
            Next j
        End If

        Msg = ""
        ' ReDim Preserve keeps each array at index 0..N. Here N equals NumRows, so the stored
        ' values are kept as they are before the in-place sorts.
        If GS.M1.N > 0 Then
            ReDim Preserve X1Sorted(CInt(GS.M1.N))
            ReDim Preserve X1Vals(CInt(GS.M1.N))
            ReDim Preserve X2Vals(CInt(GS.M1.N))
            ArrayHelpers.SortValues(CInt(GS.M1.N), X1Sorted)
            ReDim Preserve X2Sorted(CInt(GS.M2.N))
            DataFileUtils.HandleExpiredTrial()
            ArrayHelpers.SortValues(CInt(GS.M2.N), X2Sorted)
            DataFileUtils.HandleExpiredTrial()
            ' DiffVals is sorted in place. From this point it no longer lines up with Subj order,
            ' which matters only if code added after this line pairs it with X1Vals or X2Vals.
            ReDim Preserve DiffVals(CInt(GS.Diff.N))
            ArrayHelpers.SortValues(CInt(GS.Diff.N), DiffVals)
        End If

        GS.M1.Alpha = GS.CIAlpha
        GS.M2.Alpha = GS.CIAlpha
        GS.Diff.Alpha = GS.CIAlpha
        Global.ArrayHelpers.ResetOutput(Rec1)
        Global.ArrayHelpers.ResetOutput(Rec2)
        Global.ArrayHelpers.ResetOutput(RecDiff)

        ' With no measurements, the statistics, correlation and every chart are skipped, and Corr
        ' keeps its null value.
        If GS.M1.N <= 0 Then Exit Sub

        DesignModel.ComputeMeanStatistics(GS.M1.N, X1Sorted, GS.M1.Mean, Rec1.Count, SumSq1, Stats1, PanelForm)
        DesignModel.ComputeMeanStatistics(GS.M2.N, X2Sorted, GS.M2.Mean, Rec2.Count, SumSq2, Stats2, PanelForm)
        DesignModel.ComputeMeanStatistics(GS.Diff.N, DiffVals, GS.Diff.Mean, RecDiff.Count, SumSqDiff, StatsDiff, PanelForm)
        ' Element 2 of each array returned by ComputeMeanStatistics is stored as that measure's
        ' sum of squares. The correlation below relies on the same element.
        GS.M1.SumSquares = SumSq1(2)
        GS.M2.SumSquares = SumSq2(2)
        GS.Diff.SumSquares = SumSqDiff(2)
        ' The correlation divides CrossSum by the square roots of both sums of squares. If either
        ' is zero or negative, the division is skipped to avoid a zero or imaginary denominator.
        If SumSq1(2) > 0 And SumSq2(2) > 0 Then
            GS.Corr = CrossSum / Math.Sqrt(SumSq1(2)) / Math.Sqrt(SumSq2(2))
        End If
        DesignModel.FinalizeMeasurement(GS.M1)
        DesignModel.FinalizeMeasurement(GS.M2)
        DesignModel.FinalizeMeasurement(GS.Diff)
        ' The limits of agreement are computed only from the difference series, its sums of
        ' squares and its statistics, and the result is written into RecDiff.
        Global.ArrayHelpers.ComputeLimitsOfAgreement(GS.Diff.N, SumSqDiff, StatsDiff, RecDiff)

        ' The plot counters are reset before any builder runs. DesignModel.BuildPanelOutput
        ' receives GS.NumPlots1 from each builder.
        GS.NumPlots = 0
        GS.NumPlots1 = 0

        ' The first Values2 entry of each panel object works as an on/off switch. Each enabled
        ' chart is built in turn, in this order.
        If panelObjs(1166).Values2(0) <> 0 Then
            Call BuildInformationPlot(Look, looks, panelObjs, GS, Subj, boundLimit, ZType, PanelForm)
            DataFileUtils.HandleExpiredTrial()
        End If
        If panelObjs(1109).Values2(0) <> 0 Then
            Call BuildLookPlot(Look, looks, panelObjs, GS, Subj, boundLimit, ZType, PanelForm)
            DataFileUtils.HandleExpiredTrial()
        End If
        If panelObjs(1163).Values2(0) <> 0 Then
            Call BuildGroupSequentialPlot(Look, looks, panelObjs, GS, Subj, boundLimit, ZType, PanelForm)
            DataFileUtils.HandleExpiredTrial()
        End If
    End Sub

    ''' <summary>
    ''' Builds the boundary chart plotted against information for the current look. Subj, ZType,
    ''' looks(Look)'s bound arrays, InfoVal, N1 and N2 must all reach index NStages.
    ''' </summary>
    Private Sub BuildInformationPlot(ByRef Look As Integer, ByRef looks() As DesignModel.LookType, ByRef panelObjs() As PanelObjects.PanelObjType, ByRef GS As DesignModel.GroupSequentialType,
                                     ByRef Subj() As DesignModel.GSSubjectType, ByRef boundLimit As Double, ByRef ZType() As Integer, ByRef PanelForm As Pass2023.PanelFrm)
        ' All_Plt selects the panel that supplies the chart's subtype and display options and
        ' whose switch is passed on to BuildPanelOutput. Plt_Idx only supplies the EditInteractive
        ' flag.
        Dim i, All_Plt As Integer
        Dim Plt_Idx As Integer
        Dim PlotData() As PlotDrawing.PlotArrayType2
        Dim NStages As Integer = looks(0).NumStages

        ' If NStages is zero, the method passes this check but skips the stage loop and the output
        ' call, so no chart is drawn.
        If NStages < 0 Then Exit Sub

        Dim SPIn As PlotDrawing.SpInParmsType2
        SPIn.CurveFitFlag = 3
        SPIn.Formtype = PlotDrawing.FormType.Standard
        SPIn.VariableLabels = 0

        ' GSDesign 1 to 9 picks a panel pair where the edit flag index is always the chart index
        ' plus one. Any other value leaves both indices at 0, so panelObjs(0) is read.
        Select Case looks(0).GSDesign
            Case 1
                All_Plt = 1167: Plt_Idx = 1168
            Case 2
                All_Plt = 1280: Plt_Idx = 1281
            Case 3
                All_Plt = 1282: Plt_Idx = 1283
            Case 4
                All_Plt = 1284: Plt_Idx = 1285
            Case 5
                All_Plt = 1286: Plt_Idx = 1287
            Case 6
                All_Plt = 1288: Plt_Idx = 1289
            Case 7
                All_Plt = 1290: Plt_Idx = 1291
            Case 8
                All_Plt = 1292: Plt_Idx = 1293
            Case 9
                All_Plt = 1294: Plt_Idx = 1295
        End Select

        SPIn.NumGroups = 1
        ReDim SPIn.GroupName(SPIn.NumGroups)
        SPIn.GroupName(1) = "Primary"
        SPIn.EditInteractive = panelObjs(Plt_Idx).Values2(0)
        SPIn.Overlay = 0

        SPIn.Labels.XVar = "Sample Size" & vbCrLf & " "
        SPIn.Labels.YVar = "Power"
        SPIn.Labels.T = "Linear Boundary vs. Sample Size"
        SPIn.DataLabelVar = 0 'Data Labels?
        SPIn.Labels.X = SPIn.Labels.XVar
        SPIn.Labels.Y = SPIn.Labels.YVar
        SPIn.Labels.T1 = "" 'Y1LABEL
        SPIn.OutMsg = SPIn.Labels.T

        SPIn.Labels.XVarDataType = PlotDrawing.VariableDataType.Numeric
        SPIn.Labels.YVarDataType = PlotDrawing.VariableDataType.Numeric

        SPIn.PlotSubType = panelObjs(All_Plt).PlotSubType
        SPIn.ShowRadiusPct = panelObjs(All_Plt).ShowRadiusPct
        SPIn.ShowNoInt = panelObjs(All_Plt).ShowNoInt
        SPIn.NumRows = NStages
        ReDim PlotData(NStages)

        SPIn.GSParms = CType(GS.GSParms.Clone, PlotDrawing.SPL_GSType)
        SPIn.GSParms.GSPlotType = 3
        SPIn.GSParms.CrossedEfficacy = 3
        SPIn.GSParms.CrossedFutility = 2
        SPIn.GSParms.GSDesign = looks(0).GSDesign
        SPIn.GSParms.GSDirection = looks(0).AlternativeHypo

        ' Labels occupy slots 1..7 of arrays sized 0..9. The design-specific renames must come
        ' before BuildActiveLabels so the active labels reflect them. Design 4 gets both renames.
        ReDim SPIn.GSParms.OrigLabel(9)
        ReDim SPIn.GSParms.ActiveLabel(9)

        SPIn.GSParms.OrigLabel(1) = "Efficacy"
        SPIn.GSParms.OrigLabel(2) = "H0"
        SPIn.GSParms.OrigLabel(3) = "HA"
        SPIn.GSParms.OrigLabel(4) = "Futility"
        SPIn.GSParms.OrigLabel(5) = "1-sided tests both-rejections"
        SPIn.GSParms.OrigLabel(6) = "1-sided tests both-acceptances"
        SPIn.GSParms.OrigLabel(7) = "Net acceptance"

        If looks(0).GSDesign = 1 Or looks(0).GSDesign = 4 Then
            SPIn.GSParms.OrigLabel(2) = "Acpt H0"
        End If
        If looks(0).GSDesign = 7 Or looks(0).GSDesign = 4 Then
            SPIn.GSParms.OrigLabel(4) = "Rej H0"
        End If
        SPIn.GSParms.BuildActiveLabels()

        ' LineUpDown is replaced with a fresh 0..9 array before SetupBoundaryAxis is called with
        ' SPIn and looks.
        ReDim SPIn.GSParms.LineUpDown(9)
        Call SetupBoundaryAxis(SPIn, looks)

        For i = 1 To NStages
            With PlotData(i)
                ' Subj(i).Row was set to i in RunGroupSequentialAnalysis, so the row text is just
                ' the stage number, for example "3". NStages above Subj's upper bound would raise
                ' an index error here.
                .Text = Subj(i).Row.ToString
                .W = 1
                .F = 1
                If i <= Look Then
                    ' The observed Z comes from each look's own record looks(i), while every boundary
                    ' below is read from the latest look looks(Look), indexed by stage. Stages after
                    ' Look have no observed Z yet.
                    .Y = looks(i).Z
                Else
                    ' This large negative value marks a stage with no observed Z yet. The same
                    ' value also replaces bounds that sit at the limit, so the plot rows use one
                    ' marker for both.
                    .Y = -1.7E+308
                End If
                .Group = 1

                ReDim .GS(0)
                With .GS(0)
                    ' TestDirection 1 takes the efficacy bound from BE's high array and the
                    ' futility bound from BFE's low array, and TestDirection 0 swaps high and low.
                    ' Any other value leaves the four bounds unassigned by this block before the
                    ' limit checks run.
                    Select Case looks(Look).BE.TestDirection
                        Case 1
                            .Eff1 = looks(Look).BE.HiBndZ(i)
                            .Eff2 = looks(Look).BH.LoBndZ(i)
                            .Fut1 = looks(Look).BFE.LoBndZ(i)
                            .Fut2 = looks(Look).BFH.HiBndZ(i)

                        Case 0
                            .Eff1 = looks(Look).BE.LoBndZ(i)
                            .Eff2 = looks(Look).BH.HiBndZ(i)
                            .Fut1 = looks(Look).BFE.HiBndZ(i)
                            .Fut2 = looks(Look).BFH.LoBndZ(i)

                    End Select

                    ' The equality test is exact. With boundLimit = 8, a bound of 8 or -8 is
                    ' replaced by the marker, while 7.9999 is kept and plotted.
                    If .Fut1 = boundLimit Or .Fut1 = -boundLimit Then .Fut1 = -1.7E+308
                    If .Fut2 = boundLimit Or .Fut2 = -boundLimit Then .Fut2 = -1.7E+308
                    If .Eff1 = boundLimit Or .Eff1 = -boundLimit Then .Eff1 = -1.7E+308
                    If .Eff2 = boundLimit Or .Eff2 = -boundLimit Then .Eff2 = -1.7E+308

                    .Info = looks(Look).InfoVal(i)
                    ' N is the combined size at stage i. For example, N1 = 40 and N2 = 45 give N =
                    ' 85.
                    .N = looks(Look).N1(i) + looks(Look).N2(i)
                    .N1 = looks(Look).N1(i)
                    .N2 = looks(Look).N2(i)
                    .Look = i
                    ' ZType must have at least NStages + 1 elements because it is indexed by stage
                    ' like the bound arrays.
                    .ZType = ZType(i)
                End With

                ' Both branches give looks(Look).InfoVal(i), because Info was just set from it.
                If i > Look Then
                    .X = looks(Look).InfoVal(i)
                Else
                    .X = .GS(0).Info
                End If
            End With
        Next i

        ' Output is produced only when at least one stage exists. Mode 0 tells BuildPanelOutput
        ' that this is the information-scale chart.
        If NStages > 0 Then
            SPIn.NumRows = NStages
            Call DesignModel.BuildPanelOutput(0, SPIn, PlotData, GS.NumPlots1, GS.WmfName1, panelObjs(All_Plt).Values2(0), PanelForm)
        End If
    End Sub

    ''' <summary>
    ''' This builder mirrors BuildInformationPlot. The differences are that the x-axis is the look
    ''' number i rather than the information value, it uses its own panel indices and GSPlotType 1,
    ''' and it passes mode 1 to BuildPanelOutput.
    ''' </summary>
    Private Sub BuildLookPlot(ByRef Look As Integer, ByRef looks() As DesignModel.LookType, ByRef panelObjs() As PanelObjects.PanelObjType, ByRef GS As DesignModel.GroupSequentialType,
                              ByRef Subj() As DesignModel.GSSubjectType, ByRef boundLimit As Double, ByRef ZType() As Integer, ByRef PanelForm As Pass2023.PanelFrm)
        Dim i, All_Plt As Integer
        Dim Plt_Idx As Integer
        Dim PlotData() As PlotDrawing.PlotArrayType2
        Dim NStages As Integer = looks(0).NumStages

        If NStages < 0 Then Exit Sub

        Dim SPIn As PlotDrawing.SpInParmsType2
        SPIn.CurveFitFlag = 3
        SPIn.Formtype = PlotDrawing.FormType.Standard
        SPIn.VariableLabels = 0

        ' A GSDesign outside 1..9 leaves All_Plt and Plt_Idx at 0, so every panel setting below is
        ' read from panelObjs(0).
        Select Case looks(0).GSDesign
            Case 1
                All_Plt = 1110: Plt_Idx = 1111
            Case 2
                All_Plt = 1240: Plt_Idx = 1241
            Case 3
                All_Plt = 1242: Plt_Idx = 1243
            Case 4
                All_Plt = 1244: Plt_Idx = 1245
            Case 5
                All_Plt = 1246: Plt_Idx = 1247
            Case 6
                All_Plt = 1248: Plt_Idx = 1249
            Case 7
                All_Plt = 1250: Plt_Idx = 1251
            Case 8
                All_Plt = 1252: Plt_Idx = 1253
            Case 9
                All_Plt = 1254: Plt_Idx = 1255
        End Select

        SPIn.NumGroups = 1
        ReDim SPIn.GroupName(SPIn.NumGroups)
        SPIn.GroupName(1) = "Primary"
        ' The EditInteractive flag comes from the paired panel, while the subtype and display
        ' options below come from All_Plt.
        SPIn.EditInteractive = panelObjs(Plt_Idx).Values2(0)
        SPIn.Overlay = 0

        SPIn.Labels.XVar = "Sample Size" & vbCrLf & " "
        SPIn.Labels.YVar = "Power"
        SPIn.Labels.T = "Linear Boundary vs. Sample Size"
        SPIn.DataLabelVar = 0 'Data Labels?
        SPIn.Labels.X = SPIn.Labels.XVar
        SPIn.Labels.Y = SPIn.Labels.YVar
        SPIn.Labels.T1 = "" 'Y1LABEL
        SPIn.OutMsg = SPIn.Labels.T

        SPIn.Labels.XVarDataType = PlotDrawing.VariableDataType.Numeric
        SPIn.Labels.YVarDataType = PlotDrawing.VariableDataType.Numeric

        SPIn.PlotSubType = panelObjs(All_Plt).PlotSubType
        SPIn.ShowRadiusPct = panelObjs(All_Plt).ShowRadiusPct
        SPIn.ShowNoInt = panelObjs(All_Plt).ShowNoInt
        SPIn.NumRows = NStages
        ReDim PlotData(NStages)

        SPIn.GSParms = CType(GS.GSParms.Clone, PlotDrawing.SPL_GSType)
        ' GSPlotType 1 differs from the value 3 used by the information chart. The crossed
        ' efficacy and futility codes are the same in both charts.
        SPIn.GSParms.GSPlotType = 1
        SPIn.GSParms.CrossedEfficacy = 3
        SPIn.GSParms.CrossedFutility = 2
        SPIn.GSParms.GSDesign = looks(0).GSDesign
        SPIn.GSParms.GSDirection = looks(0).AlternativeHypo

        ReDim SPIn.GSParms.OrigLabel(9)
        ReDim SPIn.GSParms.ActiveLabel(9)

        SPIn.GSParms.OrigLabel(1) = "Efficacy"
        SPIn.GSParms.OrigLabel(2) = "H0"
        SPIn.GSParms.OrigLabel(3) = "HA"
        SPIn.GSParms.OrigLabel(4) = "Futility"
        SPIn.GSParms.OrigLabel(5) = "1-sided tests both-rejections"
        SPIn.GSParms.OrigLabel(6) = "1-sided tests both-acceptances"
        SPIn.GSParms.OrigLabel(7) = "Net acceptance"

        If looks(0).GSDesign = 1 Or looks(0).GSDesign = 4 Then
            SPIn.GSParms.OrigLabel(2) = "Acpt H0"
        End If
        If looks(0).GSDesign = 7 Or looks(0).GSDesign = 4 Then
            SPIn.GSParms.OrigLabel(4) = "Rej H0"
        End If
        ' BuildActiveLabels is called after the GSDesign-based renames so the active labels
        ' include "Acpt H0" and "Rej H0" where they apply.
        SPIn.GSParms.BuildActiveLabels()

        ReDim SPIn.GSParms.LineUpDown(9)
        ' The axis setup receives SPIn only after the labels and LineUpDown are ready, matching
        ' the order used in BuildInformationPlot.
        Call SetupBoundaryAxis(SPIn, looks)

        For i = 1 To NStages
            With PlotData(i)
                .Text = Subj(i).Row.ToString
                .W = 1
                .F = 1
                ' X is the stage index, so stage 3 is drawn at x = 3 whatever its information or
                ' sample size. Observed and future stages share the same x rule.
                .X = i
                If i <= Look Then
                    ' The observed Z comes from each look's own record looks(i). Stages after Look
                    ' get the missing marker because they have not been observed.
                    .Y = looks(i).Z
                Else
                    .Y = -1.7E+308
                End If
                .Group = 1

                ReDim .GS(0)
                With .GS(0)
                    ' The bound selection is the same as in BuildInformationPlot. TestDirection 1
                    ' reads the BE high and BFE low arrays, 0 reads the reverse, and any other
                    ' value leaves the bounds unassigned here.
                    Select Case looks(Look).BE.TestDirection
                        Case 1
                            .Eff1 = looks(Look).BE.HiBndZ(i)
                            .Eff2 = looks(Look).BH.LoBndZ(i)
                            .Fut1 = looks(Look).BFE.LoBndZ(i)
                            .Fut2 = looks(Look).BFH.HiBndZ(i)

                        Case 0
                            .Eff1 = looks(Look).BE.LoBndZ(i)
                            .Eff2 = looks(Look).BH.HiBndZ(i)
                            .Fut1 = looks(Look).BFE.HiBndZ(i)
                            .Fut2 = looks(Look).BFH.LoBndZ(i)

                    End Select

                    ' Bounds exactly equal to ±boundLimit are replaced by the marker so they are
                    ' treated the same way as unobserved values.
                    If .Fut1 = boundLimit Or .Fut1 = -boundLimit Then .Fut1 = -1.7E+308
                    If .Fut2 = boundLimit Or .Fut2 = -boundLimit Then .Fut2 = -1.7E+308
                    If .Eff1 = boundLimit Or .Eff1 = -boundLimit Then .Eff1 = -1.7E+308
                    If .Eff2 = boundLimit Or .Eff2 = -boundLimit Then .Eff2 = -1.7E+308

                    ' Info, N, N1 and N2 are still stored on each row even though this chart plots
                    ' against i, so the row carries the same data as an information-scale row.
                    .Info = looks(Look).InfoVal(i)
                    .N = looks(Look).N1(i) + looks(Look).N2(i)
                    .N1 = looks(Look).N1(i)
                    .N2 = looks(Look).N2(i)
                    .Look = i
                    .ZType = ZType(i)
                End With
            End With
        Next i

        ' Mode 1 tells BuildPanelOutput that this is the look-number chart. It updates the same
        ' GS.NumPlots1 and GS.WmfName1 used by the other builder.
        If NStages > 0 Then
            SPIn.NumRows = NStages
            Call DesignModel.BuildPanelOutput(1, SPIn, PlotData, GS.NumPlots1, GS.WmfName1, panelObjs(All_Plt).Values2(0), PanelForm)
        End If
    End Sub
End Module
