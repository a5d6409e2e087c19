' Builds the group sequential plots for the boundary report. SetupGroupSequential fills the shared
' gs record with fixed defaults and sixty generated paired measurements. It then computes their
' means, sums of squares and correlation, and calls each plot builder whose panel flag is nonzero.
' AddBoundaryPlot and AddSamplePlot follow the same steps: pick a style and an edit panel object
' by design code, fill the plot parameters and labels, turn each stage into a plot point carrying
' the latest look's boundaries, and hand the result to DesignModel.BuildPanelOutput. They differ
' in plot type, x-axis label and what the x coordinate holds.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.ControlChars
Partial Module BoundaryReport4
	
#Region "GroupedPlots"
	''' <summary>
	''' Runs in a fixed order: defaults, generated data, means, sorting, statistics, then plots. The
	''' plot builders read gs and subjects, so they must run last. All arrays are 1-based and
	''' element 0 is left unused.
	''' </summary>
	Private Sub SetupGroupSequential(ByRef numLooks As Integer, ByRef gs As DesignModel.GroupSequentialType, ByRef subjects() As DesignModel.GSSubjectType, ByRef looks() As DesignModel.LookType, ByRef infValue As Double, ByRef panel As Pass2023.PanelFrm, ByRef panelObjs() As PanelObjects.PanelObjType, ByRef zTypes() As Integer)
        Dim rowIndx As Integer
        Dim diffValues() As Double
        Dim groupFlags() As Integer
        Dim stats1() As Double
        Dim stats2() As Double
        Dim statsDiff() As Double
        Dim rec1 As FisherTypes.Record
        Dim rec2 As FisherTypes.Record
        Dim recDiff As FisherTypes.Record
        Dim rowLabels() As String
        Dim msg As String
        Dim settings As PanelObjects.SettingsSetY
        Dim measure1() As Double
        Dim sorted1() As Double
        Dim sums1() As Double
        Dim sums2() As Double
        Dim sumsDiff() As Double
        Dim sorted2() As Double
        Dim measure2() As Double
        Dim crossSum As Double
        Dim dev1 As Double
        Dim dev2 As Double

        gs.Layout = enmLayout.Horizontal
        gs.MeanDiffType = DesignModel.enmMeanDiffType.Difference
        gs.LoaCiType = DesignModel.enmCIType.Ratio
        gs.NumVars1 = 1
        gs.NumVars2 = 2

        ' CILevel drives CIAlpha below, so changing it changes every ZCIAlpha as well.
        gs.CILevel = 95.0#

        gs.D.ZMult = 1.96
        gs.X.ZMult = 1.96
        gs.Y.ZMult = 1.96

        gs.AlphaAssumptions = 0.05#
        gs.Alpha = gs.AlphaAssumptions

        ' With CILevel 95 this gives 1 - 95/100 = 0.05. Half of it, 0.025, is passed to the
        ' inverse normal routine, and the absolute value of the result becomes the shared CI
        ' multiplier.
        gs.CIAlpha = 1.0 - (gs.CILevel / 100.0#)

        With gs.D
            .ZCIAlpha = Math.Abs(DistributionFunctions.InverseNormalNewtonRefined((gs.CIAlpha / 2.0#)))
        End With
        ' X and Y reuse the multiplier computed for D, so all three stay equal.
        gs.X.ZCIAlpha = gs.D.ZCIAlpha
        gs.Y.ZCIAlpha = gs.D.ZCIAlpha

        gs.CLAlphaStr = Format(gs.CILevel, StringTable.GetResourceString(27325))
        ' Corr keeps Globals.NullValue unless both sums of squares turn out positive further down.
        gs.Corr = Globals.NullValue

        gs.NumSubjects = 0
        gs.NumMeasurements = 0

        'Get Data 
        gs.NumRows = 60
        ' The data are generated, not read. Each of the 60 rows gets one value per variable, X1 =
        ' ln(row) and X2 = ln(row + 2). Row 1 gives 0 and about 1.0986, and row 60 gives about
        ' 4.0943 and 4.1271.
        ReDim subjects(gs.NumRows)
        For rowIndx = 1 To gs.NumRows
            With subjects(rowIndx)
                .Row = rowIndx
                .SubjectNo = rowIndx
                .X.mi = 1
                .Y.mi = 1
                ReDim .X1(1)
                ReDim .X2(1)
                ReDim .Diff(1)
                .X1(1) = Math.Log(rowIndx)
                .X2(1) = Math.Log(rowIndx + 2)
                .X.Mean = .X1(1)
                .Y.Mean = .X2(1)
                ' Diff and D.Mean both come from MathHelper.SafeDifference with the second value
                ' negated. With one measurement per subject, .X.Mean equals .X1(1) and .Y.Mean
                ' equals .X2(1), so the two results match.
                .Diff(1) = MathHelper.SafeDifference(.X1(1), -.X2(1))
                .D.Mean = MathHelper.SafeDifference(.X.Mean, -.Y.Mean)
            End With
        Next rowIndx
        gs.NumSubjects = gs.NumRows
        ' Two measurements per subject, so 60 rows give 120.
        gs.NumMeasurements = 2 * gs.NumRows

        ' The sorted copies are handed to SortValues later and lose the row pairing. The measure
        ' copies keep row order for the cross products.
        ReDim sorted1(gs.NumRows)
        ReDim sorted2(gs.NumRows)
        ReDim measure1(gs.NumRows)
        ReDim measure2(gs.NumRows)
        ReDim diffValues(gs.NumRows)
        ReDim groupFlags(gs.NumRows)
        ReDim rowLabels(gs.NumRows)
        ' Mean is used as a running total on top of whatever InitMeasurement leaves, and is then
        ' divided by N below.
        DesignModel.InitMeasurement(gs.M1)
        DesignModel.InitMeasurement(gs.M2)
        DesignModel.InitMeasurement(gs.Diff)
        gs.M1.N = gs.NumRows
        gs.M2.N = gs.NumRows
        gs.Diff.N = gs.NumRows

        For rowIndx = 1 To gs.NumSubjects
            With subjects(rowIndx)
                sorted1(rowIndx) = .X1(1)
                sorted2(rowIndx) = .X2(1)
                measure1(rowIndx) = .X1(1)
                measure2(rowIndx) = .X2(1)
                diffValues(rowIndx) = .Diff(1)
                gs.M1.Mean = gs.M1.Mean + .X1(1)
                gs.M2.Mean = gs.M2.Mean + .X2(1)
                gs.Diff.Mean = gs.Diff.Mean + .Diff(1)
                rowLabels(rowIndx) = .Row.ToString
                groupFlags(rowIndx) = 1
            End With
        Next rowIndx
        crossSum = 0.0#
        ' The guard keeps the divisions by N from running on an empty data set.
        If (gs.NumRows > 0) Then
            gs.M1.Mean = gs.M1.Mean / (gs.M1.N)
            gs.M2.Mean = gs.M2.Mean / (gs.M2.N)
            gs.Diff.Mean = gs.Diff.Mean / (gs.Diff.N)

            ' Cross products use the unsorted measure arrays, so each X1 deviation meets the X2
            ' deviation of the same row. Using the sorted arrays here would break that pairing.
            For rowIndx = 1 To gs.NumRows
                dev1 = (measure1(rowIndx) - (gs.M1.Mean))
                dev2 = (measure2(rowIndx) - (gs.M2.Mean))
                crossSum = crossSum + (dev1 * dev2)
            Next
        End If

        msg = ""
        If (gs.M1.N > 0.0#) Then
            ' Sizes the working arrays to N entries past index 0. With N equal to NumRows the
            ' sizes stay the same.
            ReDim Preserve sorted1(gs.M1.N)
            ReDim Preserve measure1(gs.M1.N)
            ReDim Preserve measure2(gs.M1.N)
            ' Each series is passed to SortValues together with its own count: sorted1, then
            ' sorted2, then diffValues.
            ArrayHelpers.SortValues(CInt(gs.M1.N), sorted1)

            ReDim Preserve sorted2(gs.M2.N)
            DataFileUtils.HandleExpiredTrial()
            ArrayHelpers.SortValues(CInt(gs.M2.N), sorted2)
            DataFileUtils.HandleExpiredTrial()

            ReDim Preserve diffValues(gs.Diff.N)
            ArrayHelpers.SortValues(CInt(gs.Diff.N), diffValues)

        End If

        gs.M1.Alpha = gs.CIAlpha
        gs.M2.Alpha = gs.CIAlpha
        gs.Diff.Alpha = gs.CIAlpha
        Global.ArrayHelpers.ResetOutput(rec1)
        Global.ArrayHelpers.ResetOutput(rec2)
        Global.ArrayHelpers.ResetOutput(recDiff)
        ' Stops before statistics and plotting when there is no data. With the 60 generated rows
        ' this never triggers.
        If gs.M1.N <= 0.0# Then Exit Sub

        ' Each call receives one series' sorted values and mean and fills its sums and stats
        ' arrays. Element 2 of each sums array is then stored as that series' sum of squares.
        DesignModel.ComputeMeanStatistics(gs.M1.N, sorted1, gs.M1.Mean, rec1.Count, sums1, stats1, panel)
        DesignModel.ComputeMeanStatistics(gs.M2.N, sorted2, gs.M2.Mean, rec2.Count, sums2, stats2, panel)
        DesignModel.ComputeMeanStatistics(gs.Diff.N, diffValues, gs.Diff.Mean, recDiff.Count, sumsDiff, statsDiff, panel)

        gs.M1.SumSquares = sums1(2)
        gs.M2.SumSquares = sums2(2)
        gs.Diff.SumSquares = sumsDiff(2)

        ' The cross-product sum divided by the square roots of both sums of squares gives a
        ' Pearson correlation when those sums are squared deviations from the mean. The positivity
        ' check avoids dividing by zero and otherwise leaves Corr at its null value.
        If sums1(2) > 0.0# And sums2(2) > 0.0# Then gs.Corr = crossSum / Math.Sqrt(sums1(2)) / Math.Sqrt(sums2(2))

        DesignModel.FinalizeMeasurement(gs.M1)
        DesignModel.FinalizeMeasurement(gs.M2)
        DesignModel.FinalizeMeasurement(gs.Diff)
        ' Limits of agreement come from the difference series only, after FinalizeMeasurement has
        ' run on all three series.
        Global.ArrayHelpers.ComputeLimitsOfAgreement(gs.Diff.N, sumsDiff, statsDiff, recDiff)

        settings.NumDataPoints = CInt(gs.M1.N)
        settings.IndepVarType = 1 'enmXVar.VariableData
        settings.NumGroups = 0
        settings.DataVarType = 0 'enmDataVarType.QuantData
        settings.ZMult = -1
        settings.DataVarNo = 1
        settings.GroupVarNo = 2

        ' Plot counters start at zero before the builders run. AddBoundaryPlot and AddSamplePlot
        ' pass gs.NumPlots1 and gs.WmfName1 on to DesignModel.BuildPanelOutput.
        gs.NumPlots = 0
        gs.NumPlots1 = 0

        ' Each plot is built only when the first Values2 entry of its panel object is nonzero. Any
        ' combination of the three may be produced, always in this order.
        If panelObjs(1166).Values2(0) <> 0 Then
            AddBoundaryPlot(numLooks, looks, panelObjs, gs, subjects, infValue, zTypes, panel)
            DataFileUtils.HandleExpiredTrial()
        End If
        If panelObjs(1109).Values2(0) <> 0 Then
            AddSamplePlot(numLooks, looks, panelObjs, gs, subjects, infValue, zTypes, panel)
            DataFileUtils.HandleExpiredTrial()
        End If

        If panelObjs(1163).Values2(0) <> 0 Then
            BuildGroupSequentialPlot(numLooks, looks, panelObjs, gs, subjects, infValue, zTypes, panel)
            DataFileUtils.HandleExpiredTrial()
        End If
    End Sub
	
	''' <summary>
	''' Plots the z statistic of each stage against information, together with the efficacy and
	''' futility boundaries of looks(numLooks). numStages comes from looks(0). subjects, zTypes and
	''' the boundary and information arrays must hold at least numStages entries past index 0, and
	''' looks must reach numLooks.
	''' </summary>
	Private Sub AddBoundaryPlot(ByRef numLooks As Integer, ByRef looks() As DesignModel.LookType, ByRef panelObjs() As PanelObjects.PanelObjType, ByRef gs As DesignModel.GroupSequentialType, ByRef subjects() As DesignModel.GSSubjectType, ByRef infValue As Double, ByRef zTypes() As Integer, ByRef panel As Pass2023.PanelFrm)
        Dim numStages As Integer = looks(0).NumStages
        ' A negative stage count ends the method. Zero passes through, runs no loop passes and
        ' skips the output call at the end.
        If numStages < 0 Then Exit Sub
		
        'locals 
        Dim lookcount As PlotDrawing.SpInParmsType2
        Dim crvpts, editItemIndex As Integer
        Dim styleItemIndex As Integer

        With lookcount
            .CurveFitFlag = 3
            .Formtype = PlotDrawing.FormType.Standard
            .VariableLabels = 0
            ' The design code selects two panel objects. styleItemIndex supplies the plot style and
            ' the display flag, and editItemIndex supplies the interactive-edit flag. Any design
            ' code outside 1 to 9 leaves both indexes at 0.
            Select Case looks(0).GSDesign
                'OBF
                Case 1
                    styleItemIndex = 1167
                    editItemIndex = 1168
                    'Pocock
                Case 2
                    styleItemIndex = 1280
                    editItemIndex = 1281
                    'ED
                Case 3
                    styleItemIndex = 1282
                    editItemIndex = 1283
                    'Wang - Tsiatis
                Case 4
                    styleItemIndex = 1284
                    editItemIndex = 1285
                    'Fleming - Harrington
                Case 5
                    styleItemIndex = 1286
                    editItemIndex = 1287
                    'Inverse Normal
                Case 6
                    styleItemIndex = 1288
                    editItemIndex = 1289
                    'Beta Spending 
                Case 7
                    styleItemIndex = 1290
                    editItemIndex = 1291
                Case 8
                    styleItemIndex = 1292
                    editItemIndex = 1293
                Case 9
                    styleItemIndex = 1294
                    editItemIndex = 1295
            End Select

            .NumGroups = 1
            ReDim .GroupName(.NumGroups)
            .GroupName(1) = StringTable.GetResourceString(268918)
            .EditInteractive = CInt(panelObjs(editItemIndex).Values2(0))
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

            ' Style settings come from the same panel object whose Values2(0) is passed to
            ' BuildPanelOutput at the end.
            .PlotSubType = panelObjs(styleItemIndex).PlotSubType
            .ShowRadiusPct = panelObjs(styleItemIndex).ShowRadiusPct
            .ShowNoInt = panelObjs(styleItemIndex).ShowNoInt
            .NumRows = numStages
        End With


        'arrays 

        Dim kvalue() As PlotDrawing.PlotArrayType2
        ReDim kvalue(numStages)


        ' The plot edits the object returned by gs.GSParms.Clone, not gs.GSParms itself.
        ' GSPlotType 3 marks the boundary plot; AddSamplePlot sets 1 here.
        lookcount.GSParms = CType(gs.GSParms.Clone, PlotDrawing.SPL_GSType)
        lookcount.GSParms.GSPlotType = 3
        lookcount.GSParms.CrossedEfficacy = 3 'adjusted efficacy boundary; line3 
        lookcount.GSParms.CrossedFutility = 2 'adjusted futility boundary; line 2 

        lookcount.GSParms.GSDesign = looks(0).GSDesign
        lookcount.GSParms.GSDirection = looks(0).AlternativeHypo

        With lookcount.GSParms
            ' Label arrays run from 0 to 9, but only entries 1 to 7 are filled.
            ReDim .OrigLabel(9)
            ReDim .ActiveLabel(9)
            .OrigLabel(1) = StringTable.GetResourceString(55286)
            .OrigLabel(2) = StringTable.GetResourceString(55301)
            .OrigLabel(3) = StringTable.GetResourceString(55330)
            .OrigLabel(4) = StringTable.GetResourceString(55359)
            .OrigLabel(5) = StringTable.GetResourceString(55388)
            .OrigLabel(6) = StringTable.GetResourceString(269006)
            .OrigLabel(7) = StringTable.GetResourceString(269045)
            ' Design codes 1 and 4 replace label 2, and codes 7 and 4 replace label 4, so code 4
            ' gets both replacements. BuildActiveLabels runs after these swaps so the active
            ' labels include them.
            If looks(0).GSDesign = 1 Or looks(0).GSDesign = 4 Then
                .OrigLabel(2) = StringTable.GetResourceString(74792)
            End If
            If looks(0).GSDesign = 7 Or looks(0).GSDesign = 4 Then
                .OrigLabel(4) = StringTable.GetResourceString(74827)
            End If
            .BuildActiveLabels()

            ' LineUpDown is re-dimensioned to ten entries after the labels are built.
            ReDim .LineUpDown(9)


        End With
        ' ConfigureLookLabels runs only after the GSParms labels are in place.
        ConfigureLookLabels(lookcount, looks)


        For crvpts = 1 To numStages
            With kvalue(crvpts)
                .Text = subjects(crvpts).Row.ToString
                .W = 1.0#
                .F = 1.0#
                ' Only stages up to numLooks take an observed z from their own look. Later stages
                ' get -1.7E+308, the same value that replaces infinite boundaries below.
                If crvpts <= numLooks Then
                    .Y = looks(crvpts).Z

                Else
                    .Y = -1.7E+308
                End If
                .Group = 1
                ReDim .GS(0)

                With .GS(0)
                    ' Every stage reads its boundaries from looks(numLooks), the last look, not
                    ' from the look of that stage. Direction 1 takes efficacy from BE's high bound
                    ' and BH's low bound; direction 0 swaps high and low. Any other direction
                    ' assigns none of the four fields.
                    Select Case looks(numLooks).BE.TestDirection
                        Case 1 'upper one-tailed test
                            .Eff1 = looks(numLooks).BE.HiBndZ(crvpts)
                            .Eff2 = looks(numLooks).BH.LoBndZ(crvpts)
                            .Fut1 = looks(numLooks).BFE.LoBndZ(crvpts)
                            .Fut2 = looks(numLooks).BFH.HiBndZ(crvpts)
                        Case 0 'lower one-tailed test
                            .Eff1 = looks(numLooks).BE.LoBndZ(crvpts)
                            .Eff2 = looks(numLooks).BH.HiBndZ(crvpts)
                            .Fut1 = looks(numLooks).BFE.HiBndZ(crvpts)
                            .Fut2 = looks(numLooks).BFH.LoBndZ(crvpts)
                    End Select
					
                    ' Both +infValue and -infValue become -1.7E+308, so an infinite upper bound is
                    ' also stored as a large negative value.
                    If .Fut1 = infValue Or .Fut1 = -infValue Then .Fut1 = -1.7E+308
                    If .Fut2 = infValue Or .Fut2 = -infValue Then .Fut2 = -1.7E+308
                    If .Eff1 = infValue Or .Eff1 = -infValue Then .Eff1 = -1.7E+308
                    If .Eff2 = infValue Or .Eff2 = -infValue Then .Eff2 = -1.7E+308

                    .Info = looks(numLooks).InfoVal(crvpts)
                    ' N is filled from N1, so N and N1 always match.
                    .N = looks(numLooks).N1(crvpts)
                    .N1 = looks(numLooks).N1(crvpts)
                    .N2 = looks(numLooks).N2(crvpts)
                    .Look = crvpts
                    .ZType = zTypes(crvpts)
                End With
                ' Both branches yield the same number, because .GS(0).Info was just set to
                ' looks(numLooks).InfoVal(crvpts). The x coordinate is therefore the stage's
                ' information value.
                If crvpts > numLooks Then
                    .X = looks(numLooks).InfoVal(crvpts)
                Else
                    .X = .GS(0).Info
                End If
            End With
        Next crvpts

        ' The first argument is 0 here and 1 in AddSamplePlot. The style object's Values2(0) is
        ' passed along with it.
        If numStages > 0 Then
            lookcount.NumRows = numStages
            DesignModel.BuildPanelOutput(0, lookcount, kvalue, gs.NumPlots1, gs.WmfName1, panelObjs(styleItemIndex).Values2(0), panel)
        End If

    End Sub
	
	''' <summary>
	''' Builds the same per-stage points and boundaries as AddBoundaryPlot, with the same
	''' preconditions on numStages, subjects, zTypes and looks. It places each point at its stage
	''' number on the x axis and uses its own range of panel objects, from 1110 to 1255. It also
	''' sets plot type 1 and passes 1 as the first argument to BuildPanelOutput.
	''' </summary>
	Private Sub AddSamplePlot(ByRef numLooks As Integer, ByRef looks() As DesignModel.LookType, ByRef panelObjs() As PanelObjects.PanelObjType, ByRef gs As DesignModel.GroupSequentialType, ByRef subjects() As DesignModel.GSSubjectType, ByRef infValue As Double, ByRef zTypes() As Integer, ByRef panel As Pass2023.PanelFrm)
        Dim numStages As Integer = looks(0).NumStages
        If numStages < 0 Then Exit Sub
		
        'locals 
        Dim lookcount As PlotDrawing.SpInParmsType2
        Dim crvpts, editItemIndex As Integer
        Dim styleItemIndex As Integer

        With lookcount
            .CurveFitFlag = 3
            .Formtype = PlotDrawing.FormType.Standard
            .VariableLabels = 0
            ' Design codes 1 to 9 select style and edit objects from this plot's own range. Any
            ' other code leaves both indexes at 0, so panel object 0 is read.
            Select Case looks(0).GSDesign
                'OBF
                Case 1
                    styleItemIndex = 1110
                    editItemIndex = 1111
                    'Pocock
                Case 2
                    styleItemIndex = 1240
                    editItemIndex = 1241
                    'ED
                Case 3
                    styleItemIndex = 1242
                    editItemIndex = 1243
                    'Wang - Tsiatis
                Case 4
                    styleItemIndex = 1244
                    editItemIndex = 1245
                    'Fleming - Harrington
                Case 5
                    styleItemIndex = 1246
                    editItemIndex = 1247
                    'Inverse Normal
                Case 6
                    styleItemIndex = 1248
                    editItemIndex = 1249
                    'Beta Spending 
                Case 7
                    styleItemIndex = 1250
                    editItemIndex = 1251
                Case 8
                    styleItemIndex = 1252
                    editItemIndex = 1253
                Case 9
                    styleItemIndex = 1254
                    editItemIndex = 1255
            End Select

            .NumGroups = 1
            ReDim .GroupName(.NumGroups)
            .GroupName(1) = StringTable.GetResourceString(268918)
            .EditInteractive = CInt(panelObjs(editItemIndex).Values2(0))
            .Overlay = 0


            ' Only the x-axis label differs from the boundary plot. The y label, title and group
            ' name use the same resources.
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

            .PlotSubType = panelObjs(styleItemIndex).PlotSubType
            .ShowRadiusPct = panelObjs(styleItemIndex).ShowRadiusPct
            .ShowNoInt = panelObjs(styleItemIndex).ShowNoInt
            .NumRows = numStages
        End With


        'arrays 

        Dim kvalue() As PlotDrawing.PlotArrayType2
        ReDim kvalue(numStages)


        ' GSPlotType 1 marks the sample plot; efficacy and futility line numbers match the
        ' boundary plot.
        lookcount.GSParms = CType(gs.GSParms.Clone, PlotDrawing.SPL_GSType)
        lookcount.GSParms.GSPlotType = 1
        lookcount.GSParms.CrossedEfficacy = 3 'adjusted efficacy boundary; line3 
        lookcount.GSParms.CrossedFutility = 2 'adjusted futility boundary; line 2 

        lookcount.GSParms.GSDesign = looks(0).GSDesign
        lookcount.GSParms.GSDirection = looks(0).AlternativeHypo

        With lookcount.GSParms
            ReDim .OrigLabel(9)
            ReDim .ActiveLabel(9)
            .OrigLabel(1) = StringTable.GetResourceString(55286)
            .OrigLabel(2) = StringTable.GetResourceString(55301)
            .OrigLabel(3) = StringTable.GetResourceString(55330)
            .OrigLabel(4) = StringTable.GetResourceString(55359)
            .OrigLabel(5) = StringTable.GetResourceString(55388)
            .OrigLabel(6) = StringTable.GetResourceString(269006)
            .OrigLabel(7) = StringTable.GetResourceString(269045)
            ' Same label swaps as the boundary plot: codes 1 and 4 change label 2, and codes 7 and
            ' 4 change label 4.
            If looks(0).GSDesign = 1 Or looks(0).GSDesign = 4 Then
                .OrigLabel(2) = StringTable.GetResourceString(74792)
            End If
            If looks(0).GSDesign = 7 Or looks(0).GSDesign = 4 Then
                .OrigLabel(4) = StringTable.GetResourceString(74827)
            End If
            .BuildActiveLabels()

            ReDim .LineUpDown(9)


        End With
        ConfigureLookLabels(lookcount, looks)

        For crvpts = 1 To numStages
            With kvalue(crvpts)
                .Text = subjects(crvpts).Row.ToString
                .W = 1.0#
                .F = 1.0#
                ' X is the stage index, so stages sit at 1, 2, 3 and so on, whatever their
                ' information values.
                .X = crvpts
                If crvpts <= numLooks Then
                    .Y = looks(crvpts).Z

                Else
                    .Y = -1.7E+308
                End If
                .Group = 1
                ReDim .GS(0)

                With .GS(0)
                    ' As in AddBoundaryPlot, every stage reads its boundaries from the last look,
                    ' and an unmatched direction assigns nothing.
                    Select Case looks(numLooks).BE.TestDirection
                        Case 1 'upper one-tailed test
                            .Eff1 = looks(numLooks).BE.HiBndZ(crvpts)
                            .Eff2 = looks(numLooks).BH.LoBndZ(crvpts)
                            .Fut1 = looks(numLooks).BFE.LoBndZ(crvpts)
                            .Fut2 = looks(numLooks).BFH.HiBndZ(crvpts)
                        Case 0 'lower one-tailed test
                            .Eff1 = looks(numLooks).BE.LoBndZ(crvpts)
                            .Eff2 = looks(numLooks).BH.HiBndZ(crvpts)
                            .Fut1 = looks(numLooks).BFE.HiBndZ(crvpts)
                            .Fut2 = looks(numLooks).BFH.LoBndZ(crvpts)
                    End Select
                    ' Infinite bounds of either sign become -1.7E+308, matching the y value of
                    ' stages past numLooks.
                    If .Fut1 = infValue Or .Fut1 = -infValue Then .Fut1 = -1.7E+308
                    If .Fut2 = infValue Or .Fut2 = -infValue Then .Fut2 = -1.7E+308
                    If .Eff1 = infValue Or .Eff1 = -infValue Then .Eff1 = -1.7E+308
                    If .Eff2 = infValue Or .Eff2 = -infValue Then .Eff2 = -1.7E+308

                    .Info = looks(numLooks).InfoVal(crvpts)
                    .N = looks(numLooks).N1(crvpts)
                    .N1 = looks(numLooks).N1(crvpts)
                    .N2 = looks(numLooks).N2(crvpts)
                    .Look = crvpts
                    .ZType = zTypes(crvpts)
                End With
            End With
        Next

        ' Output is built only when at least one stage exists.
        If numStages > 0 Then
            lookcount.NumRows = numStages
            DesignModel.BuildPanelOutput(1, lookcount, kvalue, gs.NumPlots1, gs.WmfName1, panelObjs(styleItemIndex).Values2(0), panel)
        End If

    End Sub
#End Region

End Module
