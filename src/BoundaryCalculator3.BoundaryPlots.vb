' Sets up a fixed demonstration data set, summarises it and draws group sequential boundary plots
' from it. ConfigureDesign fills the shared design record with 95% confidence settings and builds
' 60 synthetic subjects from logarithms. It then computes means, sums of squares, a correlation
' and limits of agreement, and finally calls up to three plot builders in a fixed order, each
' switched on by its own panel item. BuildCrossedBoundaryPlot and BuildBoundaryPlot follow the
' same path: map the design number to panel indices, set up a copy of the group sequential
' parameters, and fill one plot row per stage. The rows take observed Z values and boundaries from
' the looks array, and are then passed to DesignModel.BuildPanelOutput. All state moves through
' ByRef arguments, so every builder sees the design, looks and panel items as ConfigureDesign left
' them.
Partial Module BoundaryCalculator3

#Region "Public Routines"

    ''' <summary>
    ''' Every argument is ByRef: design is overwritten field by field, and subjects is
    ''' re-dimensioned, so the caller's array is replaced with the 60 synthetic rows built here
    ''' before any plot reads them.
    ''' </summary>
    Private Sub ConfigureDesign(ByRef currentLook As Integer, ByRef design As DesignModel.GroupSequentialType, ByRef subjects As DesignModel.GSSubjectType(), ByRef looks As DesignModel.LookType(), ByRef boundLimit As Double, ByRef panelForm As Pass2023.PanelFrm, ByRef panelItems As PanelObjects.PanelObjType(), ByRef zTypes As Integer())

        Dim row As Integer
        Dim crossProducts As Double
        Dim halfAlpha As Double
        Dim deviation1 As Double
        Dim deviation2 As Double

        design.Layout = 1
        design.MeanDiffType = 0
        design.LoaCiType = 1
        design.NumVars1 = 1
        design.NumVars1 = 2

        ' CIAlpha is derived from this level: 1 - 95 / 100 = 0.05, so halfAlpha below is 0.025.
        design.CILevel = 95.0#
        design.D.ZMult = 1.96
        design.X.ZMult = 1.96
        design.Y.ZMult = 1.96
        design.AlphaAssumptions = 0.05
        design.Alpha = design.AlphaAssumptions
        design.CIAlpha = 1 - design.CILevel / 100.0#

        halfAlpha = design.CIAlpha / 2.0#
        ' Takes the absolute value of the quantile at halfAlpha, giving a positive two-sided
        ' multiplier that D, X and Y all share; the ZMult fields above are set to 1.96 separately
        ' and are not derived from it.
        design.D.ZCIAlpha = Math.Abs(DistributionFunctions.InverseNormalNewtonRefined(halfAlpha))
        design.X.ZCIAlpha = design.D.ZCIAlpha
        design.Y.ZCIAlpha = design.D.ZCIAlpha
        design.CLAlphaStr = Format(design.CILevel, StringTable.GetResourceString(27325))
        ' Corr stays at Globals.NullValue unless both sums of squares later turn out positive.
        design.Corr = Globals.NullValue

        design.NumSubjects = 0
        design.NumMeasurements = 0
        ' Arrays are sized 0 to NumRows and every loop runs from 1, so index 0 is left unused
        ' throughout.
        design.NumRows = 60
        ReDim subjects(design.NumRows)
        With design
            For row = 1 To .NumRows
                With subjects(row)
                    .Row = row
                    .SubjectNo = row
                    .X.mi = 1
                    .Y.mi = 1
                    ReDim .X1(1)
                    ReDim .X2(1)
                    ReDim .Diff(1)
                    ' Each subject holds one value per variable (mi = 1). For example, row 1 gives
                    ' X1 = ln 1 = 0 and X2 = ln 3 ≈ 1.0986, while row 60 gives ln 60 ≈ 4.094 and
                    ' ln 62 ≈ 4.127.
                    .X1(1) = Math.Log(row)
                    .X2(1) = Math.Log(row + 2)
                    .X.Mean = .X1(1)
                    .Y.Mean = .X2(1)
                    ' Both Diff(1) and D.Mean come from SafeDifference with the second value
                    ' negated; with one value per subject the means equal the values, so the two
                    ' results match.
                    .Diff(1) = MathHelper.SafeDifference(.X1(1), -.X2(1))
                    .D.Mean = MathHelper.SafeDifference(.X.Mean, -.Y.Mean)
                End With
            Next row
        End With
        design.NumSubjects = design.NumRows
        design.NumMeasurements = 2 * design.NumRows
        ' Five parallel arrays: the sorted copies feed the statistics routines, while the unsorted
        ' x1Values and x2Values keep each subject's pair aligned by row for the cross products.
        Dim sortedX1(design.NumRows) As Double
        Dim sortedX2(design.NumRows) As Double
        Dim x1Values(design.NumRows) As Double
        Dim x2Values(design.NumRows) As Double
        Dim diffValues(design.NumRows) As Double
        DesignModel.InitMeasurement(design.M1)
        DesignModel.InitMeasurement(design.M2)
        DesignModel.InitMeasurement(design.Diff)
        design.M1.N = design.NumRows
        design.M2.N = design.NumRows
        design.Diff.N = design.NumRows
        For row = 1 To design.NumSubjects
            With subjects(row)
                sortedX1(row) = .X1(1)
                sortedX2(row) = .X2(1)
                x1Values(row) = .X1(1)
                x2Values(row) = .X2(1)
                diffValues(row) = .Diff(1)
                ' The Mean fields hold running totals here and become means only after the
                ' division by N below.
                design.M1.Mean = design.M1.Mean + .X1(1)
                design.M2.Mean = design.M2.Mean + .X2(1)
                design.Diff.Mean = design.Diff.Mean + .Diff(1)
            End With
        Next row
        crossProducts = 0.0#
        ' Guards the divisions by N and the cross-product loop against an empty data set.
        If design.NumRows > 0 Then
            design.M1.Mean = design.M1.Mean / design.M1.N
            design.M2.Mean = design.M2.Mean / design.M2.N
            design.Diff.Mean = design.Diff.Mean / design.Diff.N
            For row = 1 To design.NumRows
                ' Deviations come from the unsorted arrays, so crossProducts becomes the sum of
                ' (x1 - mean1)(x2 - mean2) over matching subjects, which is the numerator of the
                ' correlation.
                deviation1 = x1Values(row) - design.M1.Mean
                deviation2 = x2Values(row) - design.M2.Mean
                crossProducts = crossProducts + deviation1 * deviation2
            Next row
        End If
        If design.M1.N > 0.0# Then
            ' Trims each array to its measurement count; since every N here equals NumRows, the
            ' sizes are unchanged in this data set.
            ReDim Preserve sortedX1(CInt(design.M1.N))
            ReDim Preserve x1Values(CInt(design.M1.N))
            ReDim Preserve x2Values(CInt(design.M1.N))
            ' Sorting comes after the cross products are finished; diffValues is sorted in place
            ' because nothing later needs its row order.
            ArrayHelpers.SortValues(CInt(design.M1.N), sortedX1)
            ReDim Preserve sortedX2(CInt(design.M2.N))
            DataFileUtils.HandleExpiredTrial()
            ArrayHelpers.SortValues(CInt(design.M2.N), sortedX2)
            DataFileUtils.HandleExpiredTrial()
            ReDim Preserve diffValues(CInt(design.Diff.N))
            ArrayHelpers.SortValues(CInt(design.Diff.N), diffValues)
        End If

        ' Each measurement uses the confidence alpha (0.05 here) rather than AlphaAssumptions; the
        ' two happen to hold the same value in this setup.
        design.M1.Alpha = design.CIAlpha
        design.M2.Alpha = design.CIAlpha
        design.Diff.Alpha = design.CIAlpha

        Dim diffStats As FisherTypes.Record
        Dim m2Stats As FisherTypes.Record
        Dim m1Stats As FisherTypes.Record
        Dim m1Sums() As Double = Nothing
        Dim m2Sums() As Double = Nothing
        Dim diffSums() As Double = Nothing
        Dim m1Work() As Double = Nothing
        Dim m2Work() As Double = Nothing
        Dim diffWork() As Double = Nothing
        ' The three records are reset before the early exit, so they are defined even when there
        ' is no data.
        Global.ArrayHelpers.ResetOutput(m1Stats)
        Global.ArrayHelpers.ResetOutput(m2Stats)
        Global.ArrayHelpers.ResetOutput(diffStats)
        ' With no measurements, no statistics, limits of agreement or plots are produced.
        If design.M1.N <= 0.0# Then Exit Sub

        ' Each call fills a sums array, and element 2 is read as the sum of squares; the work
        ' arrays it fills are needed later by ComputeLimitsOfAgreement for the differences.
        DesignModel.ComputeMeanStatistics(design.M1.N, sortedX1, design.M1.Mean, m1Stats.Count, m1Sums, m1Work, panelForm)
        DesignModel.ComputeMeanStatistics(design.M2.N, sortedX2, design.M2.Mean, m2Stats.Count, m2Sums, m2Work, panelForm)
        DesignModel.ComputeMeanStatistics(design.Diff.N, diffValues, design.Diff.Mean, diffStats.Count, diffSums, diffWork, panelForm)
        design.M1.SumSquares = m1Sums(2)
        design.M2.SumSquares = m2Sums(2)
        design.Diff.SumSquares = diffSums(2)
        ' Correlation = crossProducts / sqrt(SS1) / sqrt(SS2); if either sum of squares is zero,
        ' Corr keeps its null value instead of dividing by zero.
        If m1Sums(2) > 0.0# And m2Sums(2) > 0.0# Then design.Corr = crossProducts / Math.Sqrt(m1Sums(2)) / Math.Sqrt(m2Sums(2))
        DesignModel.FinalizeMeasurement(design.M1)
        DesignModel.FinalizeMeasurement(design.M2)
        DesignModel.FinalizeMeasurement(design.Diff)
        ' Limits of agreement are computed from the difference sums and work arrays only after all
        ' three measurements are finalized.
        Global.ArrayHelpers.ComputeLimitsOfAgreement(design.Diff.N, diffSums, diffWork, diffStats)

        With design
            ' The plot counters are reset so the builders start from zero; NumPlots1 is passed on
            ' to BuildPanelOutput along with WmfName1.
            .NumPlots = 0
            .NumPlots1 = 0

            ' ********************************************************* FIRST PLOT
            If panelItems(1166).Values2(0) <> 0 Then
                ' Each plot is switched on by its own panel value, and the three checks are
                ' independent, so any combination may be drawn, always in the order crossed
                ' boundary, boundary, then group sequential.
                BuildCrossedBoundaryPlot(currentLook, looks, panelItems, design, subjects, boundLimit, zTypes, panelForm)
                DataFileUtils.HandleExpiredTrial()
            End If
            ' ******************************************************** SECOND PLOT
            If panelItems(1109).Values2(0) <> 0 Then
                BuildBoundaryPlot(currentLook, looks, panelItems, design, subjects, boundLimit, zTypes, panelForm)
                DataFileUtils.HandleExpiredTrial()
            End If
            ' ****************************************************** THIRD PLOT
            If panelItems(1163).Values2(0) <> 0 Then
                BuildGroupSeqPlot(currentLook, looks, panelItems, design, subjects, boundLimit, zTypes, panelForm)
                DataFileUtils.HandleExpiredTrial()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Builds the crossed-boundary plot, whose X axis is the information value at each stage. Looks
    ''' up to lookIndex show their observed Z; later looks show boundaries only.
    ''' </summary>
    Private Sub BuildCrossedBoundaryPlot(ByRef lookIndex As Integer, ByRef looks As DesignModel.LookType(), ByRef panelItems As PanelObjects.PanelObjType(), ByRef design As DesignModel.GroupSequentialType, ByRef subjects As DesignModel.GSSubjectType(), ByRef boundLimit As Double, ByRef zTypes As Integer(), ByRef panelForm As Pass2023.PanelFrm)

        Dim editIndex As Integer
        Dim numStages As Integer
        Dim plotIndex As Integer
        Dim look As Integer
        Dim plotParms As PlotDrawing.SpInParmsType2
        Dim plotRows As PlotDrawing.PlotArrayType2()
        Dim gsParms As PlotDrawing.SPL_GSType
        Dim outputKind As Integer

        numStages = looks(0).NumStages
        ' A negative stage count exits at once. Zero stages still build the parameters, but
        ' nothing is output because of the check at the end.
        If numStages < 0 Then Exit Sub

        With plotParms
            .CurveFitFlag = 3
            .Formtype = PlotDrawing.FormType.Standard
            .VariableLabels = 0
            ' Maps design numbers 1 to 9 onto pairs of plot and edit panel indices. For any other
            ' value both indices stay 0, so panelItems(0) is read.
            Select Case looks(0).GSDesign
                Case 1
                    plotIndex = 1167
                    editIndex = 1168
                Case 2
                    plotIndex = 1280
                    editIndex = 1281
                Case 3
                    plotIndex = 1282
                    editIndex = 1283
                Case 4
                    plotIndex = 1284
                    editIndex = 1285
                Case 5
                    plotIndex = 1286
                    editIndex = 1287
                Case 6
                    plotIndex = 1288
                    editIndex = 1289
                Case 7
                    plotIndex = 1290
                    editIndex = 1291
                Case 8
                    plotIndex = 1292
                    editIndex = 1293
                Case 9
                    plotIndex = 1294
                    editIndex = 1295
            End Select

            .NumGroups = 1
            ReDim .GroupName(.NumGroups)
            .GroupName(1) = StringTable.GetResourceString(268918)

            .EditInteractive = CInt(panelItems(editIndex).Values2(0))
            .Overlay = 0
            .Labels.XVar = StringTable.GetResourceString(74411)
            .Labels.YVar = StringTable.GetResourceString(268933)
            .Labels.T = StringTable.GetResourceString(268963)

            .DataLabelVar = 0
            .Labels.X = .Labels.XVar
            .Labels.Y = .Labels.YVar
            .Labels.T1 = ""
            .OutMsg = .Labels.T
            .Labels.XVarDataType = PlotDrawing.VariableDataType.Numeric
            .Labels.YVarDataType = PlotDrawing.VariableDataType.Numeric
            .PlotSubType = panelItems(plotIndex).PlotSubType
            .ShowRadiusPct = panelItems(plotIndex).ShowRadiusPct
            .ShowNoInt = panelItems(plotIndex).ShowNoInt
            .NumRows = numStages
            ReDim plotRows(.NumRows)
            ' The plot works on the result of design.GSParms.Clone(), and the settings below are
            ' applied to that result rather than to design.GSParms.
            gsParms = CType(design.GSParms.Clone(), PlotDrawing.SPL_GSType)
            .GSParms = gsParms

            ' Plot type 3 is what sets this builder apart from BuildBoundaryPlot, which uses type
            ' 1 with the same crossing codes.
            .GSParms.GSPlotType = 3
            .GSParms.CrossedEfficacy = 3
            .GSParms.CrossedFutility = 2
            .GSParms.GSDesign = looks(0).GSDesign
            .GSParms.GSDirection = looks(0).AlternativeHypo
            .GSParms.OrigLabel = New String(9) {}
            .GSParms.ActiveLabel = New String(9) {}
            .GSParms.OrigLabel(1) = StringTable.GetResourceString(55286)
            .GSParms.OrigLabel(2) = StringTable.GetResourceString(55301)
            .GSParms.OrigLabel(3) = StringTable.GetResourceString(55330)
            .GSParms.OrigLabel(4) = StringTable.GetResourceString(55359)
            .GSParms.OrigLabel(5) = StringTable.GetResourceString(55388)
            .GSParms.OrigLabel(6) = StringTable.GetResourceString(269006)
            .GSParms.OrigLabel(7) = StringTable.GetResourceString(269045)

            ' These label overrides for designs 1, 4 and 7 must come before BuildActiveLabels so
            ' that the active labels pick them up.
            If looks(0).GSDesign = 1 Or looks(0).GSDesign = 4 Then .GSParms.OrigLabel(2) = StringTable.GetResourceString(74792)
            If looks(0).GSDesign = 7 Or looks(0).GSDesign = 4 Then .GSParms.OrigLabel(4) = StringTable.GetResourceString(74827)
            .GSParms.BuildActiveLabels()
            .GSParms.LineUpDown = New Integer(9) {}

            ' ApplyLookSettings receives plotParms with labels, rows count and GS parameters
            ' already set, and before any row data exists.
            ApplyLookSettings(plotParms, looks)
            For look = 1 To numStages
                With plotRows(look)
                    ' Row text comes from the subjects array, so it must hold at least numStages
                    ' entries.
                    .Text = subjects(look).Row.ToString()
                    .W = 1.0#
                    .F = 1.0#
                End With
                ' Only looks already reached have an observed Z; later stages get -1.7E+308 as the
                ' no-value marker.
                If look <= lookIndex Then
                    plotRows(look).Y = looks(look).Z
                Else
                    plotRows(look).Y = -1.7E+308
                End If

                plotRows(look).Group = 1
                plotRows(look).GS = New PlotDrawing.GrpSeqDataType(0) {}

                With plotRows(look).GS(0)

                    ' Direction 1 takes efficacy from BE's upper and BH's lower bounds and
                    ' futility from BFE's lower and BFH's upper; direction 0 mirrors each choice.
                    ' Any other direction leaves the four bounds at their defaults.
                    Select Case looks(lookIndex).BE.TestDirection
                        Case 1
                            .Eff1 = looks(lookIndex).BE.HiBndZ(look)
                            .Eff2 = looks(lookIndex).BH.LoBndZ(look)
                            .Fut1 = looks(lookIndex).BFE.LoBndZ(look)
                            .Fut2 = looks(lookIndex).BFH.HiBndZ(look)
                        Case 0
                            .Eff1 = looks(lookIndex).BE.LoBndZ(look)
                            .Eff2 = looks(lookIndex).BH.HiBndZ(look)
                            .Fut1 = looks(lookIndex).BFE.HiBndZ(look)
                            .Fut2 = looks(lookIndex).BFH.LoBndZ(look)

                    End Select

                    ' A bound equal to ±boundLimit is replaced by the no-value marker. For
                    ' example, with boundLimit 8, a Fut1 of -8 becomes -1.7E+308.
                    If .Fut1 = boundLimit Or .Fut1 = -boundLimit Then .Fut1 = -1.7E+308
                    If .Fut2 = boundLimit Or .Fut2 = -boundLimit Then .Fut2 = -1.7E+308
                    If .Eff1 = boundLimit Or .Eff1 = -boundLimit Then .Eff1 = -1.7E+308
                    If .Eff2 = boundLimit Or .Eff2 = -boundLimit Then .Eff2 = -1.7E+308
                    .Info = looks(lookIndex).InfoVal(look)
                    ' The total N is the sum of the two group sizes at this stage, taken from the
                    ' current look.
                    .N = looks(lookIndex).N1(look) + looks(lookIndex).N2(look)
                    .N1 = looks(lookIndex).N1(look)
                    .N2 = looks(lookIndex).N2(look)
                    .Look = look
                    .ZType = zTypes(look)
                End With

                ' Both branches give InfoVal(look) of the current look, because Info was just set
                ' from it, so every stage is placed at its information value.
                If look > lookIndex Then
                    plotRows(look).X = looks(lookIndex).InfoVal(look)
                Else
                    plotRows(look).X = plotRows(look).GS(0).Info
                End If

            Next look
            If numStages > 0 Then
                .NumRows = numStages
                outputKind = 0
                ' Output kind 0 marks this as the crossed-boundary plot; the plot panel's value is
                ' passed along with the shared plot counter and file name.
                DesignModel.BuildPanelOutput(outputKind, plotParms, plotRows, design.NumPlots1, design.WmfName1, panelItems(plotIndex).Values2(0), panelForm)
            End If
        End With

    End Sub

    ''' <summary>
    ''' Builds the boundary plot against stage number. It follows the same steps as the
    ''' crossed-boundary builder but uses plot type 1, its own panel indices and X label, an X value
    ''' equal to the stage index, and output kind 1.
    ''' </summary>
    Private Sub BuildBoundaryPlot(ByRef lookIndex As Integer, ByRef looks As DesignModel.LookType(), ByRef panelItems As PanelObjects.PanelObjType(), ByRef design As DesignModel.GroupSequentialType, ByRef subjects As DesignModel.GSSubjectType(), ByRef boundLimit As Double, ByRef zTypes As Integer(), ByRef panelForm As Pass2023.PanelFrm)

        Dim editIndex As Integer
        Dim numStages As Integer
        Dim plotIndex As Integer
        Dim look As Integer
        Dim plotParms As PlotDrawing.SpInParmsType2
        Dim plotRows As PlotDrawing.PlotArrayType2()
        Dim gsParms As PlotDrawing.SPL_GSType
        Dim outputKind As Integer

        numStages = looks(0).NumStages
        If numStages < 0 Then Exit Sub

        With plotParms
            .CurveFitFlag = 3
            .Formtype = PlotDrawing.FormType.Standard
            .VariableLabels = 0
            ' Design numbers 1 to 9 map to this plot's own panel pairs; any other value leaves
            ' both indices at 0.
            Select Case looks(0).GSDesign
                Case 1
                    plotIndex = 1110
                    editIndex = 1111
                Case 2
                    plotIndex = 1240
                    editIndex = 1241
                Case 3
                    plotIndex = 1242
                    editIndex = 1243
                Case 4
                    plotIndex = 1244
                    editIndex = 1245
                Case 5
                    plotIndex = 1246
                    editIndex = 1247
                Case 6
                    plotIndex = 1248
                    editIndex = 1249
                Case 7
                    plotIndex = 1250
                    editIndex = 1251
                Case 8
                    plotIndex = 1252
                    editIndex = 1253
                Case 9
                    plotIndex = 1254
                    editIndex = 1255
            End Select

            .NumGroups = 1
            ReDim .GroupName(.NumGroups)
            .GroupName(1) = StringTable.GetResourceString(268918)

            .EditInteractive = CInt(panelItems(editIndex).Values2(0))
            .Overlay = 0
            .Labels.XVar = StringTable.GetResourceString(74400)
            .Labels.YVar = StringTable.GetResourceString(268933)
            .Labels.T = StringTable.GetResourceString(268963)

            .DataLabelVar = 0
            .Labels.X = .Labels.XVar
            .Labels.Y = .Labels.YVar
            .Labels.T1 = ""
            .OutMsg = .Labels.T
            .Labels.XVarDataType = PlotDrawing.VariableDataType.Numeric
            .Labels.YVarDataType = PlotDrawing.VariableDataType.Numeric
            .PlotSubType = panelItems(plotIndex).PlotSubType
            .ShowRadiusPct = panelItems(plotIndex).ShowRadiusPct
            .ShowNoInt = panelItems(plotIndex).ShowNoInt
            .NumRows = numStages
            ReDim plotRows(.NumRows)
            gsParms = CType(design.GSParms.Clone(), PlotDrawing.SPL_GSType)
            .GSParms = gsParms

            ' Type 1 here is the only group sequential setting that differs from the
            ' crossed-boundary builder.
            .GSParms.GSPlotType = 1
            .GSParms.CrossedEfficacy = 3
            .GSParms.CrossedFutility = 2
            .GSParms.GSDesign = looks(0).GSDesign
            .GSParms.GSDirection = looks(0).AlternativeHypo
            .GSParms.OrigLabel = New String(9) {}
            .GSParms.ActiveLabel = New String(9) {}
            .GSParms.OrigLabel(1) = StringTable.GetResourceString(55286)
            .GSParms.OrigLabel(2) = StringTable.GetResourceString(55301)
            .GSParms.OrigLabel(3) = StringTable.GetResourceString(55330)
            .GSParms.OrigLabel(4) = StringTable.GetResourceString(55359)
            .GSParms.OrigLabel(5) = StringTable.GetResourceString(55388)
            .GSParms.OrigLabel(6) = StringTable.GetResourceString(269006)
            .GSParms.OrigLabel(7) = StringTable.GetResourceString(269045)

            ' The overrides again precede BuildActiveLabels so the active labels reflect them.
            If looks(0).GSDesign = 1 Or looks(0).GSDesign = 4 Then .GSParms.OrigLabel(2) = StringTable.GetResourceString(74792)
            If looks(0).GSDesign = 7 Or looks(0).GSDesign = 4 Then .GSParms.OrigLabel(4) = StringTable.GetResourceString(74827)
            .GSParms.BuildActiveLabels()
            .GSParms.LineUpDown = New Integer(9) {}

            ApplyLookSettings(plotParms, looks)
            For look = 1 To numStages
                With plotRows(look)
                    .Text = subjects(look).Row.ToString()
                    .W = 1.0#
                    .F = 1.0#
                End With
                ' The X axis is the stage number itself, so stages are spaced evenly whatever
                ' their information values.
                plotRows(look).X = look
                ' Stages after lookIndex get the -1.7E+308 no-value marker instead of a Z.
                If look <= lookIndex Then
                    plotRows(look).Y = looks(look).Z
                Else
                    plotRows(look).Y = -1.7E+308
                End If

                plotRows(look).Group = 1
                plotRows(look).GS = New PlotDrawing.GrpSeqDataType(0) {}

                With plotRows(look).GS(0)

                    ' Bound selection by test direction matches the crossed-boundary builder,
                    ' including leaving bounds at their defaults for directions other than 0 and
                    ' 1.
                    Select Case looks(lookIndex).BE.TestDirection
                        Case 1
                            .Eff1 = looks(lookIndex).BE.HiBndZ(look)
                            .Eff2 = looks(lookIndex).BH.LoBndZ(look)
                            .Fut1 = looks(lookIndex).BFE.LoBndZ(look)
                            .Fut2 = looks(lookIndex).BFH.HiBndZ(look)
                        Case 0
                            .Eff1 = looks(lookIndex).BE.LoBndZ(look)
                            .Eff2 = looks(lookIndex).BH.HiBndZ(look)
                            .Fut1 = looks(lookIndex).BFE.HiBndZ(look)
                            .Fut2 = looks(lookIndex).BFH.LoBndZ(look)

                    End Select

                    ' Bounds sitting at ±boundLimit are hidden with the same no-value marker.
                    If .Fut1 = boundLimit Or .Fut1 = -boundLimit Then .Fut1 = -1.7E+308
                    If .Fut2 = boundLimit Or .Fut2 = -boundLimit Then .Fut2 = -1.7E+308
                    If .Eff1 = boundLimit Or .Eff1 = -boundLimit Then .Eff1 = -1.7E+308
                    If .Eff2 = boundLimit Or .Eff2 = -boundLimit Then .Eff2 = -1.7E+308
                    .Info = looks(lookIndex).InfoVal(look)
                    .N = looks(lookIndex).N1(look) + looks(lookIndex).N2(look)
                    .N1 = looks(lookIndex).N1(look)
                    .N2 = looks(lookIndex).N2(look)
                    .Look = look
                    .ZType = zTypes(look)
                End With

            Next look
            ' Zero stages reach here without output, so no boundary plot is drawn for an empty
            ' design.
            If numStages > 0 Then
                .NumRows = numStages
                outputKind = 1
                ' Output kind 1 marks this as the boundary plot for BuildPanelOutput.
                DesignModel.BuildPanelOutput(outputKind, plotParms, plotRows, design.NumPlots1, design.WmfName1, panelItems(plotIndex).Values2(0), panelForm)
            End If
        End With

    End Sub

#End Region

End Module
