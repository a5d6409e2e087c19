' Builds a fixed demonstration data set, summarizes it, then draws the group-sequential plots the
' panel asks for. InitializeDesignAndAnalyze fills the design with 95% interval settings and 60
' synthetic subjects whose two measurements are natural logs. It then computes means, sums of
' squares, a correlation and limits of agreement through DesignModel and ArrayHelpers. After that
' it calls one builder per enabled plot switch. BuildEfficacyFutilityPlot and BuildBoundaryPlot
' read the same look array, panel items and z-types to fill one plot row per stage, and differ
' only in the x axis and the output kind they pass to DesignModel.BuildPanelOutput.
Partial Module BoundaryCalculator6
    Private Sub InitializeDesignAndAnalyze(
    ByRef currentLook As Integer,
    ByRef design As DesignModel.GroupSequentialType,
    ByRef subjects() As DesignModel.GSSubjectType,
    ByRef looks() As DesignModel.LookType,
    ByRef boundLimit As Double,
    ByRef panelForm As Pass2023.PanelFrm,
    ByRef panelItems() As PanelObjects.PanelObjType,
    ByRef zTypes() As Integer)

        Dim index As Integer
        Dim halfAlpha As Double

        ' Every design setting is overwritten here, so any values the caller held in design before
        ' the call are discarded.
        With design
            .Layout = 1
            .MeanDiffType = 0
            .LoaCiType = 1

            .NumVars1 = 1
            .NumVars2 = 2

            .CILevel = 95
            .D.ZMult = 1.96
            .X.ZMult = 1.96
            .Y.ZMult = 1.96

            .AlphaAssumptions = 0.05
            .Alpha = .AlphaAssumptions
            ' With CILevel 95 this gives CIAlpha = 1 - 95/100 = 0.05. The 0.05 in AlphaAssumptions
            ' is a separate constant and is not derived from the level.
            .CIAlpha = 1 - .CILevel / 100


            ' Splits the interval alpha over two tails: 0.05 / 2 = 0.025. Abs keeps the resulting
            ' multiplier positive whatever sign the lower-tail quantile has. D, X and Y all share
            ' that one value.
            halfAlpha = .CIAlpha / 2
            .D.ZCIAlpha = System.Math.Abs(DistributionFunctions.InverseNormalNewtonRefined(halfAlpha))
            .X.ZCIAlpha = .D.ZCIAlpha
            .Y.ZCIAlpha = .D.ZCIAlpha


            .CLAlphaStr = Format(.CILevel, StringTable.GetResourceString(27325))

            ' Corr starts as Globals.NullValue. It keeps that value unless both sums of squares
            ' computed later are positive.
            .Corr = Globals.NullValue
            .NumSubjects = 0
            .NumMeasurements = 0

            .NumRows = 60

            ' Subjects are 1-based, and element 0 of the array is never filled. Each subject gets
            ' one measurement per variable, so its X1, X2 and Diff arrays are sized to hold index
            ' 1.
            ReDim subjects(.NumRows)
            For index = 1 To .NumRows
                With subjects(index)
                    .Row = index
                    .SubjectNo = index
                    .X.mi = 1
                    .Y.mi = 1
                    ReDim .X1(1)
                    ReDim .X2(1)
                    ReDim .Diff(1)
                    ' Synthetic values: subject 1 gets X1 = ln 1 = 0 and X2 = ln 3 ≈ 1.0986.
                    ' Subject 60 gets ln 60 and ln 62. The index stays at 1 or above, so Log never
                    ' sees zero.
                    .X1(1) = System.Math.Log(index)
                    .X2(1) = System.Math.Log(index + 2)
                    .X.Mean = .X1(1)
                    .Y.Mean = .X2(1)
                    ' The per-measurement difference and the subject-level D.Mean come from the
                    ' same SafeDifference call on identical inputs, so the two stay equal for
                    ' every subject.
                    .Diff(1) = MathHelper.SafeDifference(.X1(1), -.X2(1))
                    .D.Mean = MathHelper.SafeDifference(.X.Mean, -.Y.Mean)
                End With
            Next index
            .NumSubjects = .NumRows
            ' Two measurements per subject, so 60 rows give 120 measurements.
            .NumMeasurements = 2 * .NumRows

        End With

        ' Working copies are sized NumRows + 1 to match the 1-based subject array. The sorted
        ' copies are sorted in place later, while x1Values and x2Values keep subject order for the
        ' cross-product sum.
        Dim x1Sorted() As Double
        ReDim x1Sorted(design.NumRows)
        Dim x1Values() As Double
        ReDim x1Values(design.NumRows)
        Dim x2Values() As Double
        ReDim x2Values(design.NumRows)
        Dim x2Sorted() As Double
        ReDim x2Sorted(design.NumRows)
        Dim diffValues() As Double
        ReDim diffValues(design.NumRows)
        Dim rowCounts() As Integer
        ReDim rowCounts(design.NumRows)
        Dim rowLabels() As String
        ReDim rowLabels(design.NumRows)

        DesignModel.InitMeasurement(design.M1)
        DesignModel.InitMeasurement(design.M2)
        DesignModel.InitMeasurement(design.Diff)

        ' N is set before the accumulation loop because the division that turns the sums into
        ' means uses these counts.
        design.M1.N = design.NumRows
        design.M2.N = design.NumRows
        design.Diff.N = design.NumRows

        For index = 1 To design.NumSubjects
            With subjects(index)
                x1Sorted(index) = .X1(1)
                x2Sorted(index) = .X2(1)
                x1Values(index) = .X1(1)
                x2Values(index) = .X2(1)
                diffValues(index) = .Diff(1)


                ' The Mean fields hold running sums here. They become means only after the
                ' division below.
                design.M1.Mean = design.M1.Mean + .X1(1)
                design.M2.Mean = design.M2.Mean + .X2(1)
                design.Diff.Mean = design.Diff.Mean + .Diff(1)

                rowLabels(index) = .Row.ToString
                rowCounts(index) = 1
            End With
        Next index

        Dim crossSum As Double, deviation1 As Double
        Dim deviation2 As Double

        crossSum = 0.0#
        ' This guard keeps the divisions away from a zero row count. When NumRows is zero, the
        ' means stay as raw sums of nothing and crossSum stays 0.
        If design.NumRows > 0 Then
            design.M1.Mean = design.M1.Mean / design.M1.N
            design.M2.Mean = design.M2.Mean / design.M2.N
            design.Diff.Mean = design.Diff.Mean / design.Diff.N

            For index = 1 To design.NumRows
                ' The cross product uses the unsorted x1Values and x2Values. Using the sorted
                ' copies would pair values from different subjects and change the correlation.
                deviation1 = x1Values(index) - design.M1.Mean
                deviation2 = x2Values(index) - design.M2.Mean
                crossSum = crossSum + deviation1 * deviation2
            Next index
        End If

        Dim emptyText As String
        emptyText = ""

        Dim sums1() As Double, sums2() As Double, sumsDiff() As Double
        Dim details1() As Double, details2() As Double, detailsDiff() As Double


        ' Each column is resized to its own N and then sorted ascending. HandleExpiredTrial is
        ' called between the sorts, and its effect is not visible in this code.
        If design.M1.N > 0 Then
            ReDim Preserve x1Sorted(design.M1.N)
            ReDim Preserve x1Values(design.M1.N)
            ReDim Preserve x2Values(design.M1.N)
            ArrayHelpers.SortValues(design.M1.N, x1Sorted)

            ReDim Preserve x2Sorted(design.M2.N)
            DataFileUtils.HandleExpiredTrial()
            ArrayHelpers.SortValues(design.M2.N, x2Sorted)
            DataFileUtils.HandleExpiredTrial()

            ' diffValues has no unsorted copy, so after this sort the differences are no longer in
            ' subject order.
            ReDim Preserve diffValues(design.Diff.N)
            ArrayHelpers.SortValues(design.Diff.N, diffValues)
        End If

        ' All three summaries share the interval alpha, which is 0.05 with the settings above.
        design.M1.Alpha = design.CIAlpha
        design.M2.Alpha = design.CIAlpha
        design.Diff.Alpha = design.CIAlpha

        Dim result1 As FisherTypes.Record, result2 As FisherTypes.Record, resultDiff As FisherTypes.Record
        ' All three output records are reset before the early exit, so the caller never sees
        ' leftovers in them even when no statistics are computed.
        Global.ArrayHelpers.ResetOutput(result1)
        Global.ArrayHelpers.ResetOutput(result2)
        Global.ArrayHelpers.ResetOutput(resultDiff)

        ' With no rows, the routine returns before any statistics or plots are produced. In that
        ' case design.Corr stays NullValue.
        If design.M1.N <= 0.0# Then Exit Sub

        ' Each call receives a sorted column and its mean and fills a sums array and a details
        ' array. Element 2 of each sums array is read below as that column's SumSquares.
        Call DesignModel.ComputeMeanStatistics(
        design.M1.N,
        x1Sorted, design.M1.Mean,
         result1.Count,
         sums1, details1, panelForm)
        Call DesignModel.ComputeMeanStatistics(
        design.M2.N,
        x2Sorted, design.M2.Mean,
         result2.Count,
        sums2, details2, panelForm)
        Call DesignModel.ComputeMeanStatistics(
        design.Diff.N,
        diffValues, design.Diff.Mean,
         resultDiff.Count,
         sumsDiff, detailsDiff, panelForm)
        design.M1.SumSquares = sums1(2)
        design.M2.SumSquares = sums2(2)
        design.Diff.SumSquares = sumsDiff(2)
        ' The correlation is the cross-product sum divided by the square roots of the two
        ' SumSquares values. The guard avoids dividing by zero when either column has no spread.
        If sums1(2) > 0.0# And sums2(2) > 0.0# Then
            design.Corr = crossSum / System.Math.Sqrt(sums1(2)) / System.Math.Sqrt(sums2(2))
        End If

        DesignModel.FinalizeMeasurement(design.M1)
        DesignModel.FinalizeMeasurement(design.M2)
        DesignModel.FinalizeMeasurement(design.Diff)

        ' Only the difference column's sums, details and record go into the limits-of-agreement
        ' calculation, and the result is written into resultDiff.
        Call Global.ArrayHelpers.ComputeLimitsOfAgreement(design.Diff.N, sumsDiff, detailsDiff, resultDiff)

        ' Both plot counters are reset before the builders run. The builders pass NumPlots1 on to
        ' DesignModel.BuildPanelOutput.
        design.NumPlots = 0
        design.NumPlots1 = 0

        ' Each plot is drawn only when the first Values2 entry of its panel switch is nonzero. The
        ' three checks are independent, and they run in a fixed order: efficacy/futility, then
        ' boundary, then group-sequential.
        If panelItems(1166).Values2(0) <> 0 Then
            Call BuildEfficacyFutilityPlot(currentLook, looks, panelItems, design, subjects, boundLimit, zTypes, panelForm)
            DataFileUtils.HandleExpiredTrial()
        End If

        If panelItems(1109).Values2(0) <> 0 Then
            Call BuildBoundaryPlot(currentLook, looks, panelItems, design, subjects, boundLimit, zTypes, panelForm)
            DataFileUtils.HandleExpiredTrial()
        End If

        If panelItems(1163).Values2(0) <> 0 Then
            Call BuildGroupSequentialPlot(currentLook, looks, panelItems, design, subjects, boundLimit, zTypes, panelForm)
            DataFileUtils.HandleExpiredTrial()
        End If
    End Sub

    ''' <summary>
    ''' Draws boundaries against information. Each stage's x value is that stage's information value
    ''' taken from the current look.
    ''' </summary>
    Private Sub BuildEfficacyFutilityPlot(
    ByRef currentLook As Integer,
    ByRef looks() As DesignModel.LookType,
    ByRef panelItems() As PanelObjects.PanelObjType,
    ByRef design As DesignModel.GroupSequentialType,
    ByRef subjects() As DesignModel.GSSubjectType,
    ByRef boundLimit As Double, ByRef zTypes() As Integer,
    ByRef panelForm As Pass2023.PanelFrm)

        Dim editIndex As Integer, plotIndex As Integer
        Dim index As Integer, numStages As Integer
        Dim spParms As PlotDrawing.SpInParmsType2

        ' looks(0) holds the design-wide settings (stage count, design number, alternative). The
        ' later looks carry per-look data.
        numStages = looks(0).NumStages
        If numStages < 0 Then Exit Sub

        spParms.CurveFitFlag = 3
        spParms.Formtype = PlotDrawing.FormType.Standard
        spParms.VariableLabels = 0
        ' The design number picks a pair of panel items: one for the plot's own settings and
        ' switch, one for its interactive-edit flag. For example, GSDesign 3 selects items 1282
        ' and 1283.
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
        spParms.NumGroups = 1
        ReDim spParms.GroupName(spParms.NumGroups)
        spParms.GroupName(1) = StringTable.GetResourceString(268918)
        spParms.EditInteractive = panelItems(editIndex).Values2(0)
        spParms.Overlay = 0
        spParms.Labels.XVar = StringTable.GetResourceString(74411)
        spParms.Labels.YVar = StringTable.GetResourceString(268933)
        spParms.Labels.T = StringTable.GetResourceString(268963)
        spParms.DataLabelVar = 0
        spParms.Labels.X = spParms.Labels.XVar
        spParms.Labels.Y = spParms.Labels.YVar
        spParms.Labels.T1 = ""
        spParms.OutMsg = spParms.Labels.T
        spParms.Labels.XVarDataType = PlotDrawing.VariableDataType.Numeric
        spParms.Labels.YVarDataType = PlotDrawing.VariableDataType.Numeric
        spParms.PlotSubType = panelItems(plotIndex).PlotSubType
        spParms.ShowRadiusPct = panelItems(plotIndex).ShowRadiusPct
        spParms.ShowNoInt = panelItems(plotIndex).ShowNoInt

        spParms.NumRows = numStages
        Dim plotData() As PlotDrawing.PlotArrayType2
        ReDim plotData(numStages)

        ' GSParms is cloned so that the plot-specific settings below can be changed without
        ' touching design.GSParms.
        spParms.GSParms = design.GSParms.Clone()
        spParms.GSParms.GSPlotType = 3
        spParms.GSParms.CrossedEfficacy = 3
        spParms.GSParms.CrossedFutility = 2
        spParms.GSParms.GSDesign = looks(0).GSDesign
        spParms.GSParms.GSDirection = looks(0).AlternativeHypo
        ' Label slots 1 to 9 are reserved, and slots 1 to 7 are filled. Designs 1 and 4 replace
        ' label 2, and designs 7 and 4 replace label 4, so design 4 gets both replacements.
        ReDim spParms.GSParms.OrigLabel(9)
        ReDim spParms.GSParms.ActiveLabel(9)
        spParms.GSParms.OrigLabel(1) = StringTable.GetResourceString(55286)
        spParms.GSParms.OrigLabel(2) = StringTable.GetResourceString(55301)
        spParms.GSParms.OrigLabel(3) = StringTable.GetResourceString(55330)
        spParms.GSParms.OrigLabel(4) = StringTable.GetResourceString(55359)
        spParms.GSParms.OrigLabel(5) = StringTable.GetResourceString(55388)
        spParms.GSParms.OrigLabel(6) = StringTable.GetResourceString(269006)
        spParms.GSParms.OrigLabel(7) = StringTable.GetResourceString(269045)
        If looks(0).GSDesign = 1 Or looks(0).GSDesign = 4 Then
            spParms.GSParms.OrigLabel(2) = StringTable.GetResourceString(74792)
        End If
        If looks(0).GSDesign = 7 Or looks(0).GSDesign = 4 Then
            spParms.GSParms.OrigLabel(4) = StringTable.GetResourceString(74827)
        End If
        ' BuildActiveLabels runs after all OrigLabel overrides, so the active labels reflect the
        ' design-specific text. The LineUpDown array is sized before ConfigureBoundaryLines is
        ' called.
        spParms.GSParms.BuildActiveLabels()
        ReDim spParms.GSParms.LineUpDown(9)
        Call ConfigureBoundaryLines(spParms, looks)

        ' One plot row per stage. The row's text comes from subjects(index).Row, so subjects must
        ' have at least numStages entries.
        For index = 1 To numStages
            With plotData(index)
                .Text = subjects(index).Row.ToString
                .W = 1.0#
                .F = 1.0#
                ' Only stages up to currentLook have an observed z value, read from that stage's
                ' own look. Later stages get -1.7E+308, the same value used below for boundaries
                ' at ±boundLimit.
                If index <= currentLook Then
                    .Y = looks(index).Z
                Else
                    .Y = -1.7E+308
                End If
                .Group = 1
                ReDim .GS(0 + 0)
                With .GS(0)
                    ' The boundaries always come from the current look, which holds arrays for
                    ' every stage. Direction 1 takes the upper efficacy and lower H bound, and
                    ' direction 0 takes the mirrored sides. Any other direction leaves the four
                    ' bounds as allocated.
                    Select Case looks(currentLook).BE.TestDirection
                        Case 1
                            .Eff1 = looks(currentLook).BE.HiBndZ(index)
                            .Eff2 = looks(currentLook).BH.LoBndZ(index)
                            .Fut1 = looks(currentLook).BFE.LoBndZ(index)
                            .Fut2 = looks(currentLook).BFH.HiBndZ(index)
                        Case 0
                            .Eff1 = looks(currentLook).BE.LoBndZ(index)
                            .Eff2 = looks(currentLook).BH.HiBndZ(index)
                            .Fut1 = looks(currentLook).BFE.HiBndZ(index)
                            .Fut2 = looks(currentLook).BFH.LoBndZ(index)
                    End Select
                    ' A bound equal to +boundLimit or -boundLimit is replaced by -1.7E+308. For
                    ' example, with boundLimit 8, a futility bound of -8 becomes -1.7E+308 while
                    ' -7.9 is kept.
                    If .Fut1 = boundLimit Or .Fut1 = -boundLimit Then .Fut1 = -1.7E+308
                    If .Fut2 = boundLimit Or .Fut2 = -boundLimit Then .Fut2 = -1.7E+308
                    If .Eff1 = boundLimit Or .Eff1 = -boundLimit Then .Eff1 = -1.7E+308
                    If .Eff2 = boundLimit Or .Eff2 = -boundLimit Then .Eff2 = -1.7E+308
                    .Info = looks(currentLook).InfoVal(index)
                    ' The total sample size at each stage is the sum of the two group counts, N1 +
                    ' N2, taken from the current look.
                    .N = looks(currentLook).N1(index) + looks(currentLook).N2(index)
                    .N1 = looks(currentLook).N1(index)
                    .N2 = looks(currentLook).N2(index)
                    .Look = index
                    .ZType = zTypes(index)
                End With
                ' Both branches produce the current look's InfoVal(index), because Info was just
                ' set to that value.
                If index > currentLook Then
                    .X = looks(currentLook).InfoVal(index)
                Else
                    .X = .GS(0).Info
                End If
            End With
        Next index

        ' Output kind 0 is passed for this plot. The output is produced only when at least one
        ' stage exists.
        If numStages > 0 Then
            spParms.NumRows = numStages
            Call DesignModel.BuildPanelOutput(0, spParms, plotData, design.NumPlots1, design.WmfName1, panelItems(plotIndex).Values2(0), panelForm)
        End If
    End Sub

    ''' <summary>
    ''' Draws the same boundary and z data as the efficacy/futility plot, but with the stage number
    ''' on the x axis and output kind 1.
    ''' </summary>
    Private Sub BuildBoundaryPlot(
    ByRef currentLook As Integer,
    ByRef looks() As DesignModel.LookType,
    ByRef panelItems() As PanelObjects.PanelObjType,
    ByRef design As DesignModel.GroupSequentialType,
    ByRef subjects() As DesignModel.GSSubjectType,
    ByRef boundLimit As Double, ByRef zTypes() As Integer,
    ByRef panelForm As Pass2023.PanelFrm)

        Dim editIndex As Integer, plotIndex As Integer
        Dim index As Integer, numStages As Integer
        Dim spParms As PlotDrawing.SpInParmsType2

        numStages = looks(0).NumStages
        If numStages < 0 Then Exit Sub

        spParms.CurveFitFlag = 3
        spParms.Formtype = PlotDrawing.FormType.Standard
        spParms.VariableLabels = 0
        ' The design number maps to a separate pair of panel items for this plot. For example,
        ' GSDesign 1 selects items 1110 and 1111.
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
        spParms.NumGroups = 1
        ReDim spParms.GroupName(spParms.NumGroups)
        spParms.GroupName(1) = StringTable.GetResourceString(268918)
        spParms.EditInteractive = panelItems(editIndex).Values2(0)
        spParms.Overlay = 0
        ' Only the x-axis label differs from the efficacy/futility plot. The y label and title use
        ' the same resources.
        spParms.Labels.XVar = StringTable.GetResourceString(74400)
        spParms.Labels.YVar = StringTable.GetResourceString(268933)
        spParms.Labels.T = StringTable.GetResourceString(268963)
        spParms.DataLabelVar = 0
        spParms.Labels.X = spParms.Labels.XVar
        spParms.Labels.Y = spParms.Labels.YVar
        spParms.Labels.T1 = ""
        spParms.OutMsg = spParms.Labels.T
        spParms.Labels.XVarDataType = PlotDrawing.VariableDataType.Numeric
        spParms.Labels.YVarDataType = PlotDrawing.VariableDataType.Numeric
        spParms.PlotSubType = panelItems(plotIndex).PlotSubType
        spParms.ShowRadiusPct = panelItems(plotIndex).ShowRadiusPct
        spParms.ShowNoInt = panelItems(plotIndex).ShowNoInt

        spParms.NumRows = numStages
        Dim plotData() As PlotDrawing.PlotArrayType2
        ReDim plotData(numStages)
        spParms.GSParms = design.GSParms.Clone()
        ' This plot uses plot type 1, while the efficacy/futility plot uses type 3. The
        ' crossed-boundary settings are the same in both.
        spParms.GSParms.GSPlotType = 1
        spParms.GSParms.CrossedEfficacy = 3
        spParms.GSParms.CrossedFutility = 2
        spParms.GSParms.GSDesign = looks(0).GSDesign
        spParms.GSParms.GSDirection = looks(0).AlternativeHypo
        ReDim spParms.GSParms.OrigLabel(9)
        ReDim spParms.GSParms.ActiveLabel(9)
        spParms.GSParms.OrigLabel(1) = StringTable.GetResourceString(55286)
        spParms.GSParms.OrigLabel(2) = StringTable.GetResourceString(55301)
        spParms.GSParms.OrigLabel(3) = StringTable.GetResourceString(55330)
        spParms.GSParms.OrigLabel(4) = StringTable.GetResourceString(55359)
        spParms.GSParms.OrigLabel(5) = StringTable.GetResourceString(55388)
        spParms.GSParms.OrigLabel(6) = StringTable.GetResourceString(269006)
        spParms.GSParms.OrigLabel(7) = StringTable.GetResourceString(269045)
        If looks(0).GSDesign = 1 Or looks(0).GSDesign = 4 Then
            spParms.GSParms.OrigLabel(2) = StringTable.GetResourceString(74792)
        End If
        If looks(0).GSDesign = 7 Or looks(0).GSDesign = 4 Then
            spParms.GSParms.OrigLabel(4) = StringTable.GetResourceString(74827)
        End If
        spParms.GSParms.BuildActiveLabels()
        ReDim spParms.GSParms.LineUpDown(9)
        Call ConfigureBoundaryLines(spParms, looks)

        For index = 1 To numStages
            With plotData(index)
                .Text = subjects(index).Row.ToString
                .W = 1.0#
                .F = 1.0#
                ' The x value is the look number, so stage 3 plots at x = 3 whatever its
                ' information value.
                .X = index
                If index <= currentLook Then
                    .Y = looks(index).Z
                Else
                    .Y = -1.7E+308
                End If
                .Group = 1
                ReDim .GS(0 + 0)
                With .GS(0)
                    ' The boundary selection and the replacement of ±boundLimit follow the same
                    ' rules as in BuildEfficacyFutilityPlot. A change to one routine needs the
                    ' matching change in the other to keep the two plots consistent.
                    Select Case looks(currentLook).BE.TestDirection
                        Case 1
                            .Eff1 = looks(currentLook).BE.HiBndZ(index)
                            .Eff2 = looks(currentLook).BH.LoBndZ(index)
                            .Fut1 = looks(currentLook).BFE.LoBndZ(index)
                            .Fut2 = looks(currentLook).BFH.HiBndZ(index)
                        Case 0
                            .Eff1 = looks(currentLook).BE.LoBndZ(index)
                            .Eff2 = looks(currentLook).BH.HiBndZ(index)
                            .Fut1 = looks(currentLook).BFE.HiBndZ(index)
                            .Fut2 = looks(currentLook).BFH.LoBndZ(index)
                    End Select
                    If .Fut1 = boundLimit Or .Fut1 = -boundLimit Then .Fut1 = -1.7E+308
                    If .Fut2 = boundLimit Or .Fut2 = -boundLimit Then .Fut2 = -1.7E+308
                    If .Eff1 = boundLimit Or .Eff1 = -boundLimit Then .Eff1 = -1.7E+308
                    If .Eff2 = boundLimit Or .Eff2 = -boundLimit Then .Eff2 = -1.7E+308
                    .Info = looks(currentLook).InfoVal(index)
                    .N = looks(currentLook).N1(index) + looks(currentLook).N2(index)
                    .N1 = looks(currentLook).N1(index)
                    .N2 = looks(currentLook).N2(index)
                    .Look = index
                    .ZType = zTypes(index)
                End With
            End With
        Next index

        If numStages > 0 Then
            spParms.NumRows = numStages
            ' Output kind 1 is passed, together with this plot's own switch value from
            ' panelItems(plotIndex).
            Call DesignModel.BuildPanelOutput(1, spParms, plotData, design.NumPlots1, design.WmfName1, panelItems(plotIndex).Values2(0), panelForm)
        End If
    End Sub
End Module
