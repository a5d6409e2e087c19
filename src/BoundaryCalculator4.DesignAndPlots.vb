Imports System.Math
Partial Module BoundaryCalculator4

    ''' <summary>
    ''' Fills GSP and MSP with a demonstration paired design of 60 subjects. It then computes means,
    ''' sums of squares, correlation and limits of agreement, and builds whichever boundary plots
    ''' the panel flags enable.
    ''' </summary>
    Private Sub InitializeDesign(ByRef NumRange As Integer, _
        ByRef GSP As DesignModel.GroupSequentialType, _
        ByRef MSP As DesignModel.GSSubjectType(), _
        ByRef Lk() As DesignModel.LookType, _
        ByRef BigNumber As Double, _
        ByRef PF As Pass2023.PanelFrm, _
        ByRef PnlObj() As PanelObjects.PanelObjType, _
        ByRef ZType() As Integer)
        Dim Row As Integer
        Dim DiffValues() As Double
        Dim GroupIds() As Integer
        Dim Work1(), Work2(), WorkDiff() As Double
        Dim Stats1, Stats2, DiffStats As FisherTypes.Record
        Dim RowLabels() As String
        Dim TempStr As String
        Dim CellSettings As PanelObjects.SettingsSetY
        Dim SumSq1(), SumSq2(), SumSqDiff() As Double
        Dim CrossSum As Double
        Dim X1Sorted(), X1Values(), X2Sorted(), X2Values() As Double
        Dim Dev1, Dev2 As Double

        GSP.Layout = 1
        GSP.MeanDiffType = 0
        GSP.LoaCiType = 1
        GSP.NumVars1 = 1
        GSP.NumVars2 = 2
        GSP.CILevel = 95
        GSP.D.ZMult = 1.96
        GSP.X.ZMult = 1.96
        GSP.Y.ZMult = 1.96
        GSP.AlphaAssumptions = 0.05
        GSP.Alpha = GSP.AlphaAssumptions
        ' With CILevel 95, CIAlpha is 0.05 and ZCIAlpha is the absolute normal quantile of 0.025,
        ' about 1.96. The X and Y entries reuse the same value.
        GSP.CIAlpha = 1 - GSP.CILevel / 100
        With GSP.D
            .ZCIAlpha = Abs(DistributionFunctions.InverseNormalNewtonRefined(GSP.CIAlpha / 2))
        End With
        GSP.X.ZCIAlpha = GSP.D.ZCIAlpha
        GSP.Y.ZCIAlpha = GSP.D.ZCIAlpha
        GSP.CLAlphaStr = Format(GSP.CILevel, StringTable.GetResourceString(27325))
        GSP.Corr = Globals.NullValue
        GSP.NumSubjects = 0
        GSP.NumMeasurements = 0
        GSP.NumRows = 60

        ReDim MSP(GSP.NumRows)
        For Row = 1 To GSP.NumRows
            With MSP(Row)
                .Row = Row
                .SubjectNo = Row
                .X.mi = 1
                .Y.mi = 1
                ReDim .X1(1)
                ReDim .X2(1)
                ReDim .Diff(1)
                ' Row starts at 1, so Log never receives zero. For example, row 1 gives X1 = 0 and
                ' X2 = Log 3, about 1.099.
                .X1(1) = Log(Row)
                .X2(1) = Log(Row + 2)
                .X.Mean = .X1(1)
                .Y.Mean = .X2(1)
                .Diff(1) = MathHelper.SafeDifference(.X1(1), -.X2(1))
                .D.Mean = MathHelper.SafeDifference(.X.Mean, -.Y.Mean)
            End With
        Next Row
        GSP.NumSubjects = GSP.NumRows
        ' Each subject contributes two measurements.
        GSP.NumMeasurements = 2 * GSP.NumRows

        ' Sorted and unsorted copies are kept apart because sorting happens in place, and the
        ' cross product needs the original subject order.
        ReDim X1Sorted(GSP.NumRows)
        ReDim X2Sorted(GSP.NumRows)
        ReDim X1Values(GSP.NumRows)
        ReDim X2Values(GSP.NumRows)
        ReDim DiffValues(GSP.NumRows)
        ReDim GroupIds(GSP.NumRows)
        ReDim RowLabels(GSP.NumRows)

        DesignModel.InitMeasurement(GSP.M1)
        DesignModel.InitMeasurement(GSP.M2)
        DesignModel.InitMeasurement(GSP.Diff)
        GSP.M1.N = GSP.NumRows
        GSP.M2.N = GSP.NumRows
        GSP.Diff.N = GSP.NumRows

        For Row = 1 To GSP.NumSubjects
            With MSP(Row)
                X1Sorted(Row) = .X1(1)
                X2Sorted(Row) = .X2(1)
                X1Values(Row) = .X1(1)
                X2Values(Row) = .X2(1)
                DiffValues(Row) = .Diff(1)
                ' These are running sums; they become means only after the division by N below.
                GSP.M1.Mean = GSP.M1.Mean + .X1(1)
                GSP.M2.Mean = GSP.M2.Mean + .X2(1)
                GSP.Diff.Mean = GSP.Diff.Mean + .Diff(1)
                RowLabels(Row) = .Row.ToString
                GroupIds(Row) = 1
            End With
        Next Row

        CrossSum = 0
        ' Guards the divisions by N when there are no rows.
        If GSP.NumRows > 0 Then
            GSP.M1.Mean = GSP.M1.Mean / GSP.M1.N
            GSP.M2.Mean = GSP.M2.Mean / GSP.M2.N
            GSP.Diff.Mean = GSP.Diff.Mean / GSP.Diff.N
            For Row = 1 To GSP.NumRows
                ' Deviations use the unsorted X1Values and X2Values so that each product pairs the
                ' two measurements of one subject. The sorted copies lose that pairing once they
                ' are sorted.
                Dev1 = X1Values(Row) - GSP.M1.Mean
                Dev2 = X2Values(Row) - GSP.M2.Mean
                CrossSum += Dev1 * Dev2
            Next Row
        End If

        TempStr = ""
        ' N equals NumRows here, so these ReDim Preserve calls keep every element.
        If GSP.M1.N > 0 Then
            ReDim Preserve X1Sorted(CInt(GSP.M1.N))
            ReDim Preserve X1Values(CInt(GSP.M1.N))
            ReDim Preserve X2Values(CInt(GSP.M1.N))
            ArrayHelpers.SortValues(CInt(GSP.M1.N), X1Sorted)
            ReDim Preserve X2Sorted(CInt(GSP.M2.N))
            DataFileUtils.HandleExpiredTrial()
            ArrayHelpers.SortValues(CInt(GSP.M2.N), X2Sorted)
            DataFileUtils.HandleExpiredTrial()
            ReDim Preserve DiffValues(CInt(GSP.Diff.N))
            ArrayHelpers.SortValues(CInt(GSP.Diff.N), DiffValues)
        End If

        GSP.M1.Alpha = GSP.CIAlpha
        GSP.M2.Alpha = GSP.CIAlpha
        GSP.Diff.Alpha = GSP.CIAlpha
        Global.ArrayHelpers.ResetOutput(Stats1)
        Global.ArrayHelpers.ResetOutput(Stats2)
        Global.ArrayHelpers.ResetOutput(DiffStats)
        ' With no rows, the stats stay reset and Corr stays at Globals.NullValue.
        If GSP.M1.N <= 0 Then
            Exit Sub
        End If

        DesignModel.ComputeMeanStatistics(GSP.M1.N, X1Sorted, GSP.M1.Mean, Stats1.Count, SumSq1, Work1, PF)
        DesignModel.ComputeMeanStatistics(GSP.M2.N, X2Sorted, GSP.M2.Mean, Stats2.Count, SumSq2, Work2, PF)
        DesignModel.ComputeMeanStatistics(GSP.Diff.N, DiffValues, GSP.Diff.Mean, DiffStats.Count, SumSqDiff, WorkDiff, PF)
        GSP.M1.SumSquares = SumSq1(2)
        GSP.M2.SumSquares = SumSq2(2)
        GSP.Diff.SumSquares = SumSqDiff(2)
        If SumSq1(2) > 0 And SumSq2(2) > 0 Then
            ' Correlation is the cross-product sum divided by the roots of both sums of squares.
            ' It stays at Globals.NullValue when either sum is zero, as for a constant column.
            GSP.Corr = CrossSum / Sqrt(SumSq1(2)) / Sqrt(SumSq2(2))
        End If
        DesignModel.FinalizeMeasurement(GSP.M1)
        DesignModel.FinalizeMeasurement(GSP.M2)
        DesignModel.FinalizeMeasurement(GSP.Diff)
        Global.ArrayHelpers.ComputeLimitsOfAgreement(GSP.Diff.N, SumSqDiff, WorkDiff, DiffStats)

        CellSettings.NumRows = CInt(GSP.M1.N)
        CellSettings.NumCols = 1
        CellSettings.FirstRow = 0
        CellSettings.FirstCol = 0
        CellSettings.MissingCode = -1
        CellSettings.NumGroups = 1
        CellSettings.Decimals = 2

        ' The counters are cleared before the plot builders run, since they pass GSP.NumPlots1 to
        ' BuildPanelOutput.
        GSP.NumPlots = 0
        GSP.NumPlots1 = 0
        ' A nonzero first value in panel objects 1166, 1109 and 1163 enables the efficacy plot,
        ' the futility plot and the plot parameters respectively.
        If PnlObj(1166).Values2(0) <> 0 Then
            BuildEfficacyPlot(NumRange, Lk, PnlObj, GSP, MSP, BigNumber, ZType, PF)
            DataFileUtils.HandleExpiredTrial()
        End If
        If PnlObj(1109).Values2(0) <> 0 Then
            BuildFutilityPlot(NumRange, Lk, PnlObj, GSP, MSP, BigNumber, ZType, PF)
            DataFileUtils.HandleExpiredTrial()
        End If
        If PnlObj(1163).Values2(0) <> 0 Then
            FillGroupSeqPlotParms(NumRange, Lk, PnlObj, GSP, MSP, BigNumber, ZType, PF)
            DataFileUtils.HandleExpiredTrial()
        End If
    End Sub

    Private Sub BuildEfficacyPlot(ByRef NumRange As Integer, _
        ByRef Lk() As DesignModel.LookType, _
        ByRef PnlObj() As PanelObjects.PanelObjType, _
        ByRef GSP As DesignModel.GroupSequentialType, _
        ByRef MSP As DesignModel.GSSubjectType(), _
        ByRef BigNumber As Double, _
        ByRef ZType() As Integer, _
        ByRef PF As Pass2023.PanelFrm)
        Dim Row As Integer
        ' Zero stages passes this check but builds no output, because of the NumRows > 0 test at
        ' the end.
        Dim NumRows As Integer = Lk(0).NumStages
        If NumRows < 0 Then
            Exit Sub
        End If

        Dim GSP1 As New PlotDrawing.SpInParmsType2()
        GSP1.CurveFitFlag = 3
        GSP1.Formtype = PlotDrawing.FormType.Standard
        GSP1.VariableLabels = 0
        Dim LoopPlot, LoopPlot1 As Integer
        ' Each design from 1 to 9 has its own pair of panel objects. LoopPlot supplies the plot
        ' settings and the output flag passed to BuildPanelOutput. LoopPlot1 supplies the
        ' edit-interactive flag.
        Select Case Lk(0).GSDesign
            Case Is = 1
                LoopPlot = 1167
                LoopPlot1 = 1168
            Case Is = 2
                LoopPlot = 1280 : LoopPlot1 = 1281
            Case Is = 3
                LoopPlot = 1282 : LoopPlot1 = 1283
            Case Is = 4
                LoopPlot = 1284 : LoopPlot1 = 1285
            Case Is = 5
                LoopPlot = 1286 : LoopPlot1 = 1287
            Case Is = 6
                LoopPlot = 1288 : LoopPlot1 = 1289
            Case Is = 7
                LoopPlot = 1290 : LoopPlot1 = 1291
            Case Is = 8
                LoopPlot = 1292 : LoopPlot1 = 1293
            Case Is = 9
                LoopPlot = 1294 : LoopPlot1 = 1295
        End Select

        GSP1.NumGroups = 1
        ReDim GSP1.GroupName(GSP1.NumGroups)
        GSP1.GroupName(1) = StringTable.GetResourceString(268918)
        GSP1.EditInteractive = PnlObj(LoopPlot1).Values2(0)
        GSP1.Overlay = 0
        GSP1.Labels.XVar = StringTable.GetResourceString(74411)
        GSP1.Labels.YVar = StringTable.GetResourceString(268933)
        GSP1.Labels.T = StringTable.GetResourceString(268963)
        GSP1.DataLabelVar = 0
        GSP1.Labels.X = GSP1.Labels.XVar
        GSP1.Labels.Y = GSP1.Labels.YVar
        GSP1.Labels.T1 = ""
        GSP1.OutMsg = GSP1.Labels.T


        GSP1.Labels.XVarDataType = PlotDrawing.VariableDataType.Numeric
        GSP1.Labels.YVarDataType = PlotDrawing.VariableDataType.Numeric

        GSP1.PlotSubType = PnlObj(LoopPlot).PlotSubType
        GSP1.ShowRadiusPct = PnlObj(LoopPlot).ShowRadiusPct
        GSP1.ShowNoInt = PnlObj(LoopPlot).ShowNoInt
        GSP1.NumRows = NumRows
        ' PlotArray is filled from 1 to NumRows; element 0 is never set.
        Dim PlotArray(NumRows) As PlotDrawing.PlotArrayType2

        ' Plot type, design, direction and labels below are written to the cloned object, not to
        ' GSP.GSParms.
        Dim GS As PlotDrawing.SPL_GSType = DirectCast(GSP.GSParms.Clone, PlotDrawing.SPL_GSType)


        GSP1.GSParms = GS
        GSP1.GSParms.GSPlotType = 3
        GSP1.GSParms.CrossedEfficacy = 3
        GSP1.GSParms.CrossedFutility = 2
        GSP1.GSParms.GSDesign = Lk(0).GSDesign
        GSP1.GSParms.GSDirection = Lk(0).AlternativeHypo

        ' Nine slots are allocated and slots 1 to 7 are filled below.
        ReDim GSP1.GSParms.OrigLabel(9)
        ReDim GSP1.GSParms.ActiveLabel(9)

        GSP1.GSParms.OrigLabel(1) = StringTable.GetResourceString(55286)
        GSP1.GSParms.OrigLabel(2) = StringTable.GetResourceString(55301)
        GSP1.GSParms.OrigLabel(3) = StringTable.GetResourceString(55330)
        GSP1.GSParms.OrigLabel(4) = StringTable.GetResourceString(55359)
        GSP1.GSParms.OrigLabel(5) = StringTable.GetResourceString(55388)
        GSP1.GSParms.OrigLabel(6) = StringTable.GetResourceString(269006)
        GSP1.GSParms.OrigLabel(7) = StringTable.GetResourceString(269045)

        ' Design 4 takes both label overrides. They are set before BuildActiveLabels is called.
        If Lk(0).GSDesign = 1 Or Lk(0).GSDesign = 4 Then
            GSP1.GSParms.OrigLabel(2) = StringTable.GetResourceString(74792)
        End If
        If Lk(0).GSDesign = 7 Or Lk(0).GSDesign = 4 Then
            GSP1.GSParms.OrigLabel(4) = StringTable.GetResourceString(74827)
        End If

        GSP1.GSParms.BuildActiveLabels()
        ReDim GSP1.GSParms.LineUpDown(9)
        SetLineUpDown(GSP1, Lk)
        For Row = 1 To NumRows
            With PlotArray(Row)
                .Text = MSP(Row).Row.ToString
                .W = 1D : .F = 1D

                ' Looks after NumRange have no observed Z yet, so Y gets the -1.7E+308 marker
                ' instead of a value from Lk(Row).
                If Row <= NumRange Then
                    .Y = Lk(Row).Z
                Else
                    .Y = -1.7E+308
                End If

                .Group = 1
                ReDim .GS(0)
                With .GS(0)
                    ' Bounds for every row, including later looks, come from the arrays of look
                    ' NumRange. Direction 1 takes the efficacy bound from the high side and
                    ' futility from the low side. Direction 0 swaps the sides.
                    Select Case Lk(NumRange).BE.TestDirection
                        Case Is = 1
                            .Eff1 = Lk(NumRange).BE.HiBndZ(Row)
                            .Eff2 = Lk(NumRange).BH.LoBndZ(Row)
                            .Fut1 = Lk(NumRange).BFE.LoBndZ(Row)
                            .Fut2 = Lk(NumRange).BFH.HiBndZ(Row)
                        Case Is = 0
                            .Eff1 = Lk(NumRange).BE.LoBndZ(Row)
                            .Eff2 = Lk(NumRange).BH.HiBndZ(Row)
                            .Fut1 = Lk(NumRange).BFE.HiBndZ(Row)
                            .Fut2 = Lk(NumRange).BFH.LoBndZ(Row)
                    End Select
                    ' A bound equal to plus or minus BigNumber is replaced by -1.7E+308, the same
                    ' value that marks a look with no observed Z.
                    If .Fut1 = BigNumber Or .Fut1 = -BigNumber Then
                        .Fut1 = -1.7E+308
                    End If
                    If .Fut2 = BigNumber Or .Fut2 = -BigNumber Then
                        .Fut2 = -1.7E+308
                    End If
                    If .Eff1 = BigNumber Or .Eff1 = -BigNumber Then
                        .Eff1 = -1.7E+308
                    End If
                    If .Eff2 = BigNumber Or .Eff2 = -BigNumber Then
                        .Eff2 = -1.7E+308
                    End If

                    .Info = Lk(NumRange).InfoVal(Row)
                    ' N and N1 both take N1 of the look.
                    .N = Lk(NumRange).N1(Row)
                    .N1 = Lk(NumRange).N1(Row)
                    .N2 = Lk(NumRange).N2(Row)
                    .Look = Row
                    .ZType = ZType(Row)
                End With

                ' Both branches give Lk(NumRange).InfoVal(Row), since Info was set from it above,
                ' so this plot's X axis is information.
                If Row > NumRange Then
                    .X = Lk(NumRange).InfoVal(Row)
                Else
                    .X = .GS(0).Info
                End If
            End With
        Next Row
        If NumRows > 0 Then
            GSP1.NumRows = NumRows
            Call DesignModel.BuildPanelOutput(0, GSP1, PlotArray, GSP.NumPlots1, GSP.WmfName1, PnlObj(LoopPlot).Values2(0), PF)
        End If
    End Sub

    Private Sub BuildFutilityPlot(ByRef NumRange As Integer, _
            ByRef Lk() As DesignModel.LookType, _
            ByRef PnlObj() As PanelObjects.PanelObjType, _
            ByRef GSP As DesignModel.GroupSequentialType, _
            ByRef MSP As DesignModel.GSSubjectType(), _
            ByRef BigNumber As Double, _
            ByRef ZType() As Integer, _
            ByRef PF As Pass2023.PanelFrm)
        Dim Row As Integer
        Dim NumRows As Integer = Lk(0).NumStages
        If NumRows < 0 Then
            Exit Sub
        End If

        Dim GSP1 As New PlotDrawing.SpInParmsType2()
        GSP1.CurveFitFlag = 3
        GSP1.Formtype = PlotDrawing.FormType.Standard
        GSP1.VariableLabels = 0

        Dim LoopPlot, LoopPlot1 As Integer
        Select Case Lk(0).GSDesign
            Case Is = 1
                LoopPlot = 1110
                LoopPlot1 = 1111
            Case Is = 2
                LoopPlot = 1240 : LoopPlot1 = 1241
            Case Is = 3
                LoopPlot = 1242 : LoopPlot1 = 1243
            Case Is = 4
                LoopPlot = 1244 : LoopPlot1 = 1245
            Case Is = 5
                LoopPlot = 1246 : LoopPlot1 = 1247
            Case Is = 6
                LoopPlot = 1248 : LoopPlot1 = 1249
            Case Is = 7
                LoopPlot = 1250 : LoopPlot1 = 1251
            Case Is = 8
                LoopPlot = 1252 : LoopPlot1 = 1253
            Case Is = 9
                LoopPlot = 1254 : LoopPlot1 = 1255
        End Select

        GSP1.NumGroups = 1
        ReDim GSP1.GroupName(GSP1.NumGroups)
        GSP1.GroupName(1) = StringTable.GetResourceString(268918)
        GSP1.EditInteractive = PnlObj(LoopPlot1).Values2(0)
        GSP1.Overlay = 0
        GSP1.Labels.XVar = StringTable.GetResourceString(74400)
        GSP1.Labels.YVar = StringTable.GetResourceString(268933)
        GSP1.Labels.T = StringTable.GetResourceString(268963)
        GSP1.DataLabelVar = 0
        GSP1.Labels.X = GSP1.Labels.XVar
        GSP1.Labels.Y = GSP1.Labels.YVar
        GSP1.Labels.T1 = ""
        GSP1.OutMsg = GSP1.Labels.T

        GSP1.Labels.XVarDataType = PlotDrawing.VariableDataType.Numeric
        GSP1.Labels.YVarDataType = PlotDrawing.VariableDataType.Numeric


        GSP1.PlotSubType = PnlObj(LoopPlot).PlotSubType
        GSP1.ShowRadiusPct = PnlObj(LoopPlot).ShowRadiusPct
        GSP1.ShowNoInt = PnlObj(LoopPlot).ShowNoInt
        GSP1.NumRows = NumRows
        Dim PlotArray(NumRows) As PlotDrawing.PlotArrayType2

        Dim GS As PlotDrawing.SPL_GSType = DirectCast(GSP.GSParms.Clone, PlotDrawing.SPL_GSType)

        GSP1.GSParms = GS

        GSP1.GSParms.GSPlotType = 1
        GSP1.GSParms.CrossedEfficacy = 3
        GSP1.GSParms.CrossedFutility = 2
        GSP1.GSParms.GSDesign = Lk(0).GSDesign
        GSP1.GSParms.GSDirection = Lk(0).AlternativeHypo

        ReDim GSP1.GSParms.OrigLabel(9)
        ReDim GSP1.GSParms.ActiveLabel(9)

        GSP1.GSParms.OrigLabel(1) = StringTable.GetResourceString(55286)
        GSP1.GSParms.OrigLabel(2) = StringTable.GetResourceString(55301)
        GSP1.GSParms.OrigLabel(3) = StringTable.GetResourceString(55330)
        GSP1.GSParms.OrigLabel(4) = StringTable.GetResourceString(55359)
        GSP1.GSParms.OrigLabel(5) = StringTable.GetResourceString(55388)
        GSP1.GSParms.OrigLabel(6) = StringTable.GetResourceString(269006)
        GSP1.GSParms.OrigLabel(7) = StringTable.GetResourceString(269045)

        If Lk(0).GSDesign = 1 Or Lk(0).GSDesign = 4 Then
            GSP1.GSParms.OrigLabel(2) = StringTable.GetResourceString(74792)
        End If
        If Lk(0).GSDesign = 7 Or Lk(0).GSDesign = 4 Then
            GSP1.GSParms.OrigLabel(4) = StringTable.GetResourceString(74827)
        End If

        GSP1.GSParms.BuildActiveLabels()
        ReDim GSP1.GSParms.LineUpDown(9)
        SetLineUpDown(GSP1, Lk)
        For Row = 1 To NumRows
            With PlotArray(Row)
                .Text = MSP(Row).Row.ToString
                .W = 1D : .F = 1D
                ' Unlike the efficacy plot, X here is the look number, not information.
                .X = Row
                If Row <= NumRange Then
                    .Y = Lk(Row).Z
                Else
                    .Y = -1.7E+308
                End If
                .Group = 1
                ReDim .GS(0)
                With .GS(0)
                    Select Case Lk(NumRange).BE.TestDirection
                        Case Is = 1
                            .Eff1 = Lk(NumRange).BE.HiBndZ(Row)
                            .Eff2 = Lk(NumRange).BH.LoBndZ(Row)
                            .Fut1 = Lk(NumRange).BFE.LoBndZ(Row)
                            .Fut2 = Lk(NumRange).BFH.HiBndZ(Row)
                        Case Is = 0
                            .Eff1 = Lk(NumRange).BE.LoBndZ(Row)
                            .Eff2 = Lk(NumRange).BH.HiBndZ(Row)
                            .Fut1 = Lk(NumRange).BFE.HiBndZ(Row)
                            .Fut2 = Lk(NumRange).BFH.LoBndZ(Row)
                    End Select

                    If .Fut1 = BigNumber Or .Fut1 = -BigNumber Then
                        .Fut1 = -1.7E+308
                    End If
                    If .Fut2 = BigNumber Or .Fut2 = -BigNumber Then
                        .Fut2 = -1.7E+308
                    End If
                    If .Eff1 = BigNumber Or .Eff1 = -BigNumber Then
                        .Eff1 = -1.7E+308
                    End If
                    If .Eff2 = BigNumber Or .Eff2 = -BigNumber Then
                        .Eff2 = -1.7E+308
                    End If

                    .Info = Lk(NumRange).InfoVal(Row)
                    .N = Lk(NumRange).N1(Row)
                    .N1 = Lk(NumRange).N1(Row)
                    .N2 = Lk(NumRange).N2(Row)
                    .Look = Row
                    .ZType = ZType(Row)
                End With

            End With
        Next Row
        If NumRows > 0 Then
            GSP1.NumRows = NumRows
            ' This is the same call as in the efficacy plot apart from the first argument, 1 here
            ' and 0 there. Both pass GSP.NumPlots1 and GSP.WmfName1.
            Call DesignModel.BuildPanelOutput(1, GSP1, PlotArray, GSP.NumPlots1, GSP.WmfName1, PnlObj(LoopPlot).Values2(0), PF)
        End If
    End Sub


End Module
