Partial Module GroupSequentialReport3
    Private Sub BuildCrossingPlot(ByRef LL As Integer, ByRef GSParms As DesignModel.LookType(), ByRef Panel As PanelObjects.PanelObjType(), ByRef GSValues As DesignModel.GroupSequentialType, ByRef info As DesignModel.GSSubjectType(), ByRef FutilityInf As Double, ByRef LookZ As Integer(), ByRef PanelF As Pass2023.PanelFrm)
        Dim J, NumRows As Integer
        Dim NumLooks As Integer = GSParms(0).NumStages

        If NumLooks < 0 Then Exit Sub
        Dim SP As PlotDrawing.SpInParmsType2
        SP.CurveFitFlag = 3 : SP.Formtype = PlotDrawing.FormType.Standard
        SP.VariableLabels = 0

        ' Any design value outside 1 to 9 leaves NumRows and J at zero, so panel entry 0 is read
        ' below.
        Select Case GSParms(0).GSDesign
            Case 1
                NumRows = 1167 : J = 1168
            Case 2
                NumRows = 1280 : J = 1281
            Case 3
                NumRows = 1282 : J = 1283
            Case 4
                NumRows = 1284 : J = 1285
            Case 5
                NumRows = 1286 : J = 1287
            Case 6
                NumRows = 1288 : J = 1289
            Case 7
                NumRows = 1290 : J = 1291
            Case 8
                NumRows = 1292 : J = 1293
            Case 9
                NumRows = 1294 : J = 1295
        End Select
        SP.NumGroups = 1
        ReDim SP.GroupName(SP.NumGroups)
        SP.GroupName(1) = StringTable.GetResourceString(268918)
        SP.EditInteractive = Panel(J).Values2(0)
        SP.Overlay = 0
        SP.Labels.XVar = StringTable.GetResourceString(74411)
        SP.Labels.YVar = StringTable.GetResourceString(268933)
        SP.Labels.T = StringTable.GetResourceString(268963)
        SP.DataLabelVar = 0
        SP.Labels.X = SP.Labels.XVar
        SP.Labels.Y = SP.Labels.YVar
        SP.Labels.T1 = ""
        SP.OutMsg = SP.Labels.T
        SP.Labels.XVarDataType = PlotDrawing.VariableDataType.Numeric
        SP.Labels.YVarDataType = PlotDrawing.VariableDataType.Numeric


        SP.PlotSubType = Panel(NumRows).PlotSubType
        SP.ShowRadiusPct = Panel(NumRows).ShowRadiusPct
        SP.ShowNoInt = Panel(NumRows).ShowNoInt
        SP.NumRows = NumLooks
        ' Looks are indexed from 1, so P(0) is never filled. With NumLooks = 0 the loop is skipped
        ' and no output is built.
        Dim P(NumLooks) As PlotDrawing.PlotArrayType2
        SP.GSParms = GSValues.GSParms.Clone()
        SP.GSParms.GSPlotType = 3
        SP.GSParms.CrossedEfficacy = 3
        SP.GSParms.CrossedFutility = 2
        SP.GSParms.GSDesign = GSParms(0).GSDesign
        SP.GSParms.GSDirection = GSParms(0).AlternativeHypo
        ReDim SP.GSParms.OrigLabel(9), SP.GSParms.ActiveLabel(9)
        SP.GSParms.OrigLabel(1) = StringTable.GetResourceString(55286)
        SP.GSParms.OrigLabel(2) = StringTable.GetResourceString(55301)
        SP.GSParms.OrigLabel(3) = StringTable.GetResourceString(55330)
        SP.GSParms.OrigLabel(4) = StringTable.GetResourceString(55359)
        SP.GSParms.OrigLabel(5) = StringTable.GetResourceString(55388)
        SP.GSParms.OrigLabel(6) = StringTable.GetResourceString(269006)
        SP.GSParms.OrigLabel(7) = StringTable.GetResourceString(269045)
        ' These two overrides must come before BuildActiveLabels so the design-specific text is
        ' there when it runs. Design 4 replaces both labels 2 and 4.
        If (GSParms(0).GSDesign = 1 Or GSParms(0).GSDesign = 4) Then SP.GSParms.OrigLabel(2) = StringTable.GetResourceString(74792)
        If (GSParms(0).GSDesign = 7 Or GSParms(0).GSDesign = 4) Then SP.GSParms.OrigLabel(4) = StringTable.GetResourceString(74827)
        SP.GSParms.BuildActiveLabels()
        ReDim SP.GSParms.LineUpDown(9)
        PlotForm(SP, GSParms)

        For J1 = 1 To NumLooks
            With P(J1)
                .Text = info(J1).Row.ToString
                .W = 1
                .F = 1
                ' An observed Z exists only for looks already reached (up to LL). Later looks get
                ' the -1.7E+308 sentinel instead of a value.
                If J1 <= LL Then
                    .Y = GSParms(J1).Z
                Else
                    .Y = -1.7E+308
                End If
                .Group = 1 : ReDim .GS(0) : With .GS(0)
                    ' Boundaries for every look come from row LL, the latest design, while each
                    ' observed Z comes from its own look's row. Direction 1 pairs the upper
                    ' efficacy bound with the lower futility bound, and direction 0 mirrors this.
                    ' Any other value leaves all four bounds at their defaults.
                    Select Case GSParms(LL).BE.TestDirection
                        Case 1
                            .Eff1 = GSParms(LL).BE.HiBndZ(J1) : .Eff2 = GSParms(LL).BH.LoBndZ(J1)
                            .Fut1 = GSParms(LL).BFE.LoBndZ(J1) : .Fut2 = GSParms(LL).BFH.HiBndZ(J1)
                        Case 0
                            .Eff1 = GSParms(LL).BE.LoBndZ(J1) : .Eff2 = GSParms(LL).BH.HiBndZ(J1)
                            .Fut1 = GSParms(LL).BFE.HiBndZ(J1) : .Fut2 = GSParms(LL).BFH.LoBndZ(J1)
                    End Select
                    ' A bound equal to plus or minus FutilityInf gets the same sentinel as an
                    ' unreached look.
                    If (.Fut1 = FutilityInf Or .Fut1 = -FutilityInf) Then .Fut1 = -1.7E+308
                    If (.Fut2 = FutilityInf Or .Fut2 = -FutilityInf) Then .Fut2 = -1.7E+308
                    If (.Eff1 = FutilityInf Or .Eff1 = -FutilityInf) Then .Eff1 = -1.7E+308
                    If (.Eff2 = FutilityInf Or .Eff2 = -FutilityInf) Then .Eff2 = -1.7E+308
                    .Info = GSParms(LL).InfoVal(J1)
                    .N = GSParms(LL).N1(J1) + GSParms(LL).N2(J1)
                    .N1 = GSParms(LL).N1(J1) : .N2 = GSParms(LL).N2(J1)
                    .Look = J1
                    .ZType = LookZ(J1)

                End With
                ' This chart's X axis is information. For looks past LL it is taken straight from
                ' row LL's planned information.
                If J1 > LL Then
                    .X = GSParms(LL).InfoVal(J1)
                Else
                    .X = .GS(0).Info
                End If
            End With
        Next
        If NumLooks > 0 Then
            SP.NumRows = NumLooks
            DesignModel.BuildPanelOutput(0, SP, P, GSValues.NumPlots1, GSValues.WmfName1, Panel(NumRows).Values2(0), PanelF)
        End If
    End Sub
    Private Sub BuildBoundaryPlot(ByRef LL As Integer, ByRef GSParms As DesignModel.LookType(), ByRef Panel As PanelObjects.PanelObjType(), ByRef GSValues As DesignModel.GroupSequentialType, ByRef info As DesignModel.GSSubjectType(), ByRef FutilityInf As Double, ByRef LookZ As Integer(), ByRef PanelF As Pass2023.PanelFrm)
        Dim J, NumRows As Integer
        Dim NumLooks As Integer = GSParms(0).NumStages
        If NumLooks < 0 Then Exit Sub
        Dim SP As PlotDrawing.SpInParmsType2

        SP.CurveFitFlag = 3 : SP.Formtype = PlotDrawing.FormType.Standard
        SP.VariableLabels = 0
        Select Case GSParms(0).GSDesign
            Case 1
                NumRows = 1110 : J = 1111
            Case 2
                NumRows = 1240 : J = 1241
            Case 3
                NumRows = 1242 : J = 1243
            Case 4
                NumRows = 1244 : J = 1245
            Case 5
                NumRows = 1246 : J = 1247
            Case 6
                NumRows = 1248 : J = 1249
            Case 7
                NumRows = 1250 : J = 1251
            Case 8
                NumRows = 1252 : J = 1253
            Case 9
                NumRows = 1254 : J = 1255
        End Select
        SP.NumGroups = 1
        ReDim SP.GroupName(SP.NumGroups)
        SP.GroupName(1) = StringTable.GetResourceString(268918)
        SP.EditInteractive = Panel(J).Values2(0) : SP.Overlay = 0
        SP.Labels.XVar = StringTable.GetResourceString(74400) : SP.Labels.YVar = StringTable.GetResourceString(268933) : SP.Labels.T = StringTable.GetResourceString(268963)
        SP.DataLabelVar = 0
        SP.Labels.X = SP.Labels.XVar : SP.Labels.Y = SP.Labels.YVar : SP.Labels.T1 = ""
        SP.OutMsg = SP.Labels.T
        SP.Labels.XVarDataType = PlotDrawing.VariableDataType.Numeric
        SP.Labels.YVarDataType = PlotDrawing.VariableDataType.Numeric

        SP.PlotSubType = Panel(NumRows).PlotSubType
        SP.ShowRadiusPct = Panel(NumRows).ShowRadiusPct
        SP.ShowNoInt = Panel(NumRows).ShowNoInt
        SP.NumRows = NumLooks
        Dim P(NumLooks) As PlotDrawing.PlotArrayType2

        SP.GSParms = GSValues.GSParms.Clone()
        SP.GSParms.GSPlotType = 1
        SP.GSParms.CrossedEfficacy = 3
        SP.GSParms.CrossedFutility = 2
        SP.GSParms.GSDesign = GSParms(0).GSDesign
        SP.GSParms.GSDirection = GSParms(0).AlternativeHypo
        ReDim SP.GSParms.OrigLabel(9), SP.GSParms.ActiveLabel(9)
        SP.GSParms.OrigLabel(1) = StringTable.GetResourceString(55286)
        SP.GSParms.OrigLabel(2) = StringTable.GetResourceString(55301)
        SP.GSParms.OrigLabel(3) = StringTable.GetResourceString(55330)
        SP.GSParms.OrigLabel(4) = StringTable.GetResourceString(55359)
        SP.GSParms.OrigLabel(5) = StringTable.GetResourceString(55388)
        SP.GSParms.OrigLabel(6) = StringTable.GetResourceString(269006)
        SP.GSParms.OrigLabel(7) = StringTable.GetResourceString(269045)
        If (GSParms(0).GSDesign = 1 Or GSParms(0).GSDesign = 4) Then SP.GSParms.OrigLabel(2) = StringTable.GetResourceString(74792)
        If (GSParms(0).GSDesign = 7 Or GSParms(0).GSDesign = 4) Then SP.GSParms.OrigLabel(4) = StringTable.GetResourceString(74827)

        SP.GSParms.BuildActiveLabels()
        ReDim SP.GSParms.LineUpDown(9)
        PlotForm(SP, GSParms)

        For J1 = 1 To NumLooks
            With P(J1)
                .Text = info(J1).Row.ToString
                .W = 1
                .F = 1
                ' This chart's X axis is the look number (1, 2, 3 and so on), not information as
                ' in the crossing plot.
                .X = J1
                If J1 <= LL Then
                    .Y = GSParms(J1).Z
                Else
                    .Y = -1.7E+308
                End If
                .Group = 1 : ReDim .GS(0) : With .GS(0)
                    Select Case GSParms(LL).BE.TestDirection
                        Case 1
                            .Eff1 = GSParms(LL).BE.HiBndZ(J1) : .Eff2 = GSParms(LL).BH.LoBndZ(J1)
                            .Fut1 = GSParms(LL).BFE.LoBndZ(J1) : .Fut2 = GSParms(LL).BFH.HiBndZ(J1)
                        Case 0
                            .Eff1 = GSParms(LL).BE.LoBndZ(J1) : .Eff2 = GSParms(LL).BH.HiBndZ(J1)
                            .Fut1 = GSParms(LL).BFE.HiBndZ(J1) : .Fut2 = GSParms(LL).BFH.LoBndZ(J1)
                    End Select
                    If (.Fut1 = FutilityInf Or .Fut1 = -FutilityInf) Then .Fut1 = -1.7E+308
                    If (.Fut2 = FutilityInf Or .Fut2 = -FutilityInf) Then .Fut2 = -1.7E+308
                    If (.Eff1 = FutilityInf Or .Eff1 = -FutilityInf) Then .Eff1 = -1.7E+308
                    If (.Eff2 = FutilityInf Or .Eff2 = -FutilityInf) Then .Eff2 = -1.7E+308
                    .Info = GSParms(LL).InfoVal(J1)
                    .N = GSParms(LL).N1(J1) + GSParms(LL).N2(J1)
                    .N1 = GSParms(LL).N1(J1) : .N2 = GSParms(LL).N2(J1)
                    .Look = J1
                    .ZType = LookZ(J1)

                End With
            End With
        Next

        If NumLooks > 0 Then
            SP.NumRows = NumLooks : DesignModel.BuildPanelOutput(1, SP, P, GSValues.NumPlots1, GSValues.WmfName1, Panel(NumRows).Values2(0), PanelF)
        End If
    End Sub

    ''' <summary>
    ''' Builds a fixed 60-row paired demonstration set, computes its summary statistics and
    ''' correlation, then draws whichever boundary charts are switched on.
    ''' </summary>
    Private Sub BuildCorrelationDesign(ByRef LL As Integer, ByRef GSValues As DesignModel.GroupSequentialType, ByRef info As DesignModel.GSSubjectType(), ByRef GSParms As DesignModel.LookType(),
                        ByRef FutilityInf As Double, ByRef PanelF As Pass2023.PanelFrm, ByRef Panel As PanelObjects.PanelObjType(), ByRef LookZ As Integer())
        Dim j As Integer
        GSValues.Layout = 1
        GSValues.MeanDiffType = 0
        GSValues.LoaCiType = 1
        GSValues.NumVars1 = 1
        GSValues.NumVars1 = 2
        GSValues.CILevel = 95.0#
        GSValues.D.ZMult = 1.96#
        GSValues.X.ZMult = 1.96#
        GSValues.Y.ZMult = 1.96#
        GSValues.AlphaAssumptions = 0.05#
        GSValues.Alpha = GSValues.AlphaAssumptions
        ' With CILevel 95 this gives CIAlpha = 1 - 95/100 = 0.05. The quantile at 0.025 is about
        ' -1.96, so ZCIAlpha is about 1.96.
        GSValues.CIAlpha = 1.0# - GSValues.CILevel / 100.0#
        GSValues.D.ZCIAlpha = Math.Abs(DistributionFunctions.InverseNormalNewtonRefined(GSValues.CIAlpha / 2.0#))
        GSValues.X.ZCIAlpha = GSValues.D.ZCIAlpha
        GSValues.Y.ZCIAlpha = GSValues.D.ZCIAlpha
        GSValues.CLAlphaStr = Format(GSValues.CILevel, StringTable.GetResourceString(27325))
        GSValues.Corr = Globals.NullValue
        GSValues.NumSubjects = 0 : GSValues.NumMeasurements = 0

        GSValues.NumRows = 60 'Observations
        ReDim info(GSValues.NumRows)
        Dim x1, x2, Sum As Double
        Dim C1(), C2(), C3(), C4(), C5(), C6() As Double
        For j = 1 To GSValues.NumRows
            With info(j)
                .Row = j : .SubjectNo = j : .X.mi = 1 : .Y.mi = 1 '1 observation per row
                ReDim .X1(1), .X2(1), .Diff(1)
                ' j starts at 1, so both logarithms have positive arguments. For example, j = 1
                ' gives X1 = 0 and X2 = Log(3), about 1.0986.
                .X1(1) = Math.Log(j) : .X2(1) = Math.Log(j + 2)
                .X.Mean = .X1(1) : .Y.Mean = .X2(1)
                .Diff(1) = MathHelper.SafeDifference(.X1(1), -.X2(1))
                .D.Mean = MathHelper.SafeDifference(.X.Mean, -.Y.Mean)
            End With
        Next j
        GSValues.NumSubjects = GSValues.NumRows
        ' Each subject contributes two measurements, so 60 rows give 120.
        GSValues.NumMeasurements = 2 * GSValues.NumRows
        Dim X1Values(GSValues.NumRows), X2Values(GSValues.NumRows), Y1Values(GSValues.NumRows), Y2Values(GSValues.NumRows), DiffValues(GSValues.NumRows) As Double
        Dim X1Missing(GSValues.NumRows) As Integer
        Dim X1Label(GSValues.NumRows) As String

        DesignModel.InitMeasurement(GSValues.M1) : DesignModel.InitMeasurement(GSValues.M2) : DesignModel.InitMeasurement(GSValues.Diff)
        GSValues.M1.N = GSValues.NumRows : GSValues.M2.N = GSValues.NumRows : GSValues.Diff.N = GSValues.NumRows
        For j = 1 To GSValues.NumSubjects
            With info(j)
                X1Values(j) = .X1(1) : X2Values(j) = .X2(1)
                ' Y1Values and Y2Values keep the unsorted pairing. X1Values and X2Values are
                ' sorted separately later, which breaks the pairing by subject.
                Y1Values(j) = .X1(1) : Y2Values(j) = .X2(1)
                DiffValues(j) = .Diff(1)
                GSValues.M1.Mean = GSValues.M1.Mean + .X1(1)
                GSValues.M2.Mean = GSValues.M2.Mean + .X2(1)
                GSValues.Diff.Mean = GSValues.Diff.Mean + .Diff(1)
                X1Label(j) = .Row.ToString
                X1Missing(j) = 1
            End With
        Next j
        Sum = 0.0#
        ' The loop above only accumulated totals. Each is divided by its N (60 here) to give the
        ' mean.
        If (GSValues.NumRows > 0) Then
            GSValues.M1.Mean = GSValues.M1.Mean / GSValues.M1.N
            GSValues.M2.Mean = GSValues.M2.Mean / GSValues.M2.N
            GSValues.Diff.Mean = GSValues.Diff.Mean / GSValues.Diff.N
            ' The cross-product sum has to be taken here, from the paired copies and before any
            ' sort. It is the numerator of the correlation below.
            For j = 1 To GSValues.NumRows
                x1 = Y1Values(j) - GSValues.M1.Mean
                x2 = Y2Values(j) - GSValues.M2.Mean
                Sum = Sum + x1 * x2
            Next j
        End If

        Dim XTitle As String = ""
        If GSValues.M1.N > 0# Then
            ' Each array is resized to its N before sorting, so the sort length matches the
            ' element count.
            ReDim Preserve X1Values(CInt(GSValues.M1.N))
            ReDim Preserve Y1Values(CInt(GSValues.M1.N))
            ReDim Preserve Y2Values(CInt(GSValues.M1.N))
            ArrayOps.SortValues(CInt(GSValues.M1.N), X1Values)
            ReDim Preserve X2Values(CInt(GSValues.M2.N))
            DataFileUtils.ReleaseCalcBuffers()
            ArrayOps.SortValues(CInt(GSValues.M2.N), X2Values)
            DataFileUtils.ReleaseCalcBuffers()
            ReDim Preserve DiffValues(CInt(GSValues.Diff.N))
            ArrayOps.SortValues(CInt(GSValues.Diff.N), DiffValues)
        End If

        GSValues.M1.Alpha = GSValues.CIAlpha : GSValues.M2.Alpha = GSValues.CIAlpha : GSValues.Diff.Alpha = GSValues.CIAlpha
        Dim C1A As FisherTypes.Record = Nothing : ArrayHelpers.ResetOutput(C1A)
        Dim C2A As FisherTypes.Record = Nothing : ArrayHelpers.ResetOutput(C2A)
        Dim C3A As FisherTypes.Record = Nothing : ArrayHelpers.ResetOutput(C3A)
        ' With no rows, the method stops before any statistics or charts are produced.
        If GSValues.M1.N <= 0# Then Exit Sub
        ' C1, C2 and C3 receive the results. Element 2 of each is used below as the sum of squares
        ' about the mean.
        DesignModel.ComputeMeanStatistics(GSValues.M1.N, X1Values, GSValues.M1.Mean, C1A.Count, C1, C4, PanelF)
        DesignModel.ComputeMeanStatistics(GSValues.M2.N, X2Values, GSValues.M2.Mean, C2A.Count, C2, C5, PanelF)
        DesignModel.ComputeMeanStatistics(GSValues.Diff.N, DiffValues, GSValues.Diff.Mean, C3A.Count, C3, C6, PanelF)
        GSValues.M1.SumSquares = C1(2) : GSValues.M2.SumSquares = C2(2) : GSValues.Diff.SumSquares = C3(2)
        ' Corr = sum of cross-products / (sqrt(SSx) * sqrt(SSy)). It is computed only when both
        ' sums of squares are positive and otherwise stays at Globals.NullValue.
        If C1(2) > 0# And C2(2) > 0# Then GSValues.Corr = Sum / Math.Sqrt(C1(2)) / Math.Sqrt(C2(2))

        DesignModel.FinalizeMeasurement(GSValues.M1) : DesignModel.FinalizeMeasurement(GSValues.M2) : DesignModel.FinalizeMeasurement(GSValues.Diff)

        ' Limits of agreement are built from the difference series only.
        ArrayHelpers.ComputeLimitsOfAgreement(GSValues.Diff.N, C3, C6, C3A)

        Dim ParmsT As PanelObjects.SettingsSetY = Nothing
        With ParmsT
            .N1 = CInt(GSValues.M1.N)
            .LookNumber = 1 : .N = 0 : .Type = 0 : .NumStages = -1
            .Test = 1 : .Alternative = 2
        End With
        ' Both plot counters are zeroed before any chart is built. Each chart is gated by its own
        ' panel switch, and buffers are released after each one.
        GSValues.NumPlots = 0 : GSValues.NumPlots1 = 0
        If Panel(1166).Values2(0) <> 0 Then BuildCrossingPlot(LL, GSParms, Panel, GSValues, info, FutilityInf, LookZ, PanelF) : DataFileUtils.ReleaseCalcBuffers()
        If Panel(1109).Values2(0) <> 0 Then BuildBoundaryPlot(LL, GSParms, Panel, GSValues, info, FutilityInf, LookZ, PanelF) : DataFileUtils.ReleaseCalcBuffers()
        If Panel(1163).Values2(0) <> 0 Then BuildGroupSequentialPlot(LL, GSParms, Panel, GSValues, info, FutilityInf, LookZ, PanelF) : DataFileUtils.ReleaseCalcBuffers()
    End Sub
End Module
