' Builds a fixed 60-subject paired data set in gs (values ln(row) and ln(row+2)), derives the
' means, sums, correlation and limits of agreement for both series and their difference, and then
' optionally adds group-sequential boundary plots to the panel. InitializeGroupSequential fills gs
' and subjects in place and calls the plot builders last, because they read gs.GSParms and the
' subjects' Row labels. Each plot is enabled by a nonzero Values2(0) flag on a panel object (1166,
' 1109, 1163). BuildBoundaryPlot and BuildBoundaryIndexPlot fill the same stage-by-stage Z values
' and boundaries. They differ only in the x axis (information value against stage number), the GS
' plot type, the panel object indexes and the plotKind passed to DesignModel.BuildPanelOutput.
Partial Module BoundaryReport7
	Private Sub InitializeGroupSequential(ByRef currentLook As Integer, ByRef gs As DesignModel.GroupSequentialType, ByRef subjects() As DesignModel.GSSubjectType, ByRef looks() As DesignModel.LookType, ByRef infinityValue As Double, ByRef panel As Pass2023.PanelFrm, ByRef panelObjs() As PanelObjects.PanelObjType, ByRef zTypes() As Integer)

		Dim row As Integer
		Dim diffValues() As Double
		Dim counts() As Integer
		Dim x1Results(), x2Results(), diffResults() As Double
		Dim x1Stats, x2Stats, diffStats As FisherTypes.Record
		Dim rowLabels() As String
		Dim labelText As String
		Dim lhParms As PanelObjects.SettingsSetY
		Dim x1Sums(), x2Sums(), diffSums() As Double
		Dim crossSum As Double
		Dim x1Sorted(), x1Values(), x2Sorted(), x2Values() As Double
		Dim devX1, devX2 As Double

		gs.Layout = 1
		gs.MeanDiffType = 0
		gs.LoaCiType = 1
		gs.NumVars1 = 1
		gs.NumVars2 = 2
		gs.CILevel = 95.0#
		gs.D.ZMult = 1.96#
		gs.X.ZMult = 1.96#
		gs.Y.ZMult = 1.96#
		gs.AlphaAssumptions = 0.05#
		gs.Alpha = gs.AlphaAssumptions
		' With CILevel 95 this gives 1 - 0.95 = 0.05, which becomes the alpha of all three
		' measurements further down.
		gs.CIAlpha = 1.0# - gs.CILevel / 100.0#

		With gs.D
			' The quantile is requested at CIAlpha/2 = 0.025 (lower tail); Abs keeps the stored
			' multiplier positive whatever sign comes back, and X and Y reuse it.
			.ZCIAlpha = System.Math.Abs(DistributionFunctions.InverseNormalNewtonRefined(gs.CIAlpha / 2.0#))
			gs.X.ZCIAlpha = gs.D.ZCIAlpha
			gs.Y.ZCIAlpha = gs.D.ZCIAlpha
			gs.CLAlphaStr = Format$(gs.CILevel, StringTable.GetResourceString(27325))
			gs.Corr = Globals.NullValue
			gs.NumSubjects = 0
			gs.NumMeasurements = 0
			gs.NumRows = 60
			' subjects is 1-based: ReDim to 60 gives indexes 0..60, and index 0 is never filled.
			ReDim subjects(gs.NumRows)
			For row = 1 To gs.NumRows
				With subjects(row)
					.Row = row
					.SubjectNo = row
					.X.mi = 1
					.Y.mi = 1
					ReDim .X1(1), .X2(1), .Diff(1)
					' Synthetic data: row 1 gives X1 = ln 1 = 0 and X2 = ln 3 ≈ 1.099; row 60
					' gives ln 60 ≈ 4.094 and ln 62 ≈ 4.127.
					.X1(1) = System.Math.Log(row)
					.X2(1) = System.Math.Log(row + 2)
					.X.Mean = .X1(1)
					.Y.Mean = .X2(1)
					.Diff(1) = MathHelper.SafeDifference(.X1(1), -.X2(1))
					.D.Mean = MathHelper.SafeDifference(.X.Mean, -.Y.Mean)
				End With
			Next
			gs.NumSubjects = gs.NumRows
			gs.NumMeasurements = 2 * gs.NumRows
			ReDim x1Sorted(gs.NumRows), x2Sorted(gs.NumRows), x1Values(gs.NumRows), x2Values(gs.NumRows), diffValues(gs.NumRows), counts(gs.NumRows), rowLabels(gs.NumRows)
			DesignModel.InitMeasurement(gs.M1)
			DesignModel.InitMeasurement(gs.M2)
			DesignModel.InitMeasurement(gs.Diff)
			gs.M1.N = gs.NumRows
			gs.M2.N = gs.NumRows
			gs.Diff.N = gs.NumRows
			For row = 1 To gs.NumSubjects
				With subjects(row)
					' The sorted copies are kept apart from x1Values/x2Values, so the later
					' sorting leaves the subject pairing intact for the cross-product sum.
					x1Sorted(row) = .X1(1)
					x2Sorted(row) = .X2(1)
					x1Values(row) = .X1(1)
					x2Values(row) = .X2(1)
					diffValues(row) = .Diff(1)
					' Mean holds a running sum until the division below turns it into a mean, so
					' nothing may read it between these two points.
					gs.M1.Mean = gs.M1.Mean + .X1(1)
					gs.M2.Mean = gs.M2.Mean + .X2(1)
					gs.Diff.Mean = gs.Diff.Mean + .Diff(1)
					rowLabels(row) = .Row.ToString
					counts(row) = 1
				End With
			Next
			crossSum = 0.0#
			' Guards the divisions by N; the cross-product loop must run before the sort, because
			' it pairs x1Values(row) with x2Values(row).
			If gs.NumRows > 0 Then
				gs.M1.Mean = gs.M1.Mean / gs.M1.N
				gs.M2.Mean = gs.M2.Mean / gs.M2.N
				gs.Diff.Mean = gs.Diff.Mean / gs.Diff.N
				For row = 1 To gs.NumRows
					devX1 = x1Values(row) - gs.M1.Mean
					devX2 = x2Values(row) - gs.M2.Mean
					crossSum = crossSum + devX1 * devX2
				Next
			End If
			labelText = ""
			If gs.M1.N > 0.0# Then
				' M1.N equals NumRows here, so the Preserve keeps every element; SortValues is
				' then given the count and the array to order.
				ReDim Preserve x1Sorted(gs.M1.N), x1Values(gs.M1.N), x2Values(gs.M1.N)
				ArrayHelpers.SortValues(gs.M1.N, x1Sorted)
				ReDim Preserve x2Sorted(gs.M2.N)
				DataFileUtils.HandleExpiredTrial()
				ArrayHelpers.SortValues(gs.M2.N, x2Sorted)
				DataFileUtils.HandleExpiredTrial()
				ReDim Preserve diffValues(gs.Diff.N)
				ArrayHelpers.SortValues(gs.Diff.N, diffValues)
			End If
			gs.M1.Alpha = gs.CIAlpha
			gs.M2.Alpha = gs.CIAlpha
			gs.Diff.Alpha = gs.CIAlpha
			Global.ArrayHelpers.ResetOutput(x1Stats)
			Global.ArrayHelpers.ResetOutput(x2Stats)
			Global.ArrayHelpers.ResetOutput(diffStats)

			' Returning here also skips FinalizeMeasurement, the limits of agreement and all
			' plots.
			If gs.M1.N <= 0 Then Return
			DesignModel.ComputeMeanStatistics(gs.M1.N, x1Sorted, gs.M1.Mean, x1Stats.Count, x1Sums, x1Results, panel)

			DesignModel.ComputeMeanStatistics(gs.M2.N, x2Sorted, gs.M2.Mean, x2Stats.Count, x2Sums, x2Results, panel)

			DesignModel.ComputeMeanStatistics(gs.Diff.N, diffValues, gs.Diff.Mean, diffStats.Count, diffSums, diffResults, panel)

			' Element 2 of each sums array is stored as SumSquares and also feeds the correlation
			' below.
			gs.M1.SumSquares = x1Sums(2)
			gs.M2.SumSquares = x2Sums(2)
			gs.Diff.SumSquares = diffSums(2)

			' Both sums must be positive: a zero would divide by zero, and a negative value would
			' make Sqrt return NaN.
			If (x1Sums(2) > 0.0# And x2Sums(2) > 0.0#) Then

				' crossSum divided by the root of each sum of squares gives a Pearson-style
				' correlation, provided those sums hold squared deviations; otherwise Corr stays
				' at NullValue.
				gs.Corr = crossSum / System.Math.Sqrt(x1Sums(2)) / System.Math.Sqrt(x2Sums(2))

			End If
		End With

		DesignModel.FinalizeMeasurement(gs.M1)
		DesignModel.FinalizeMeasurement(gs.M2)
		DesignModel.FinalizeMeasurement(gs.Diff)
		' Limits of agreement come only from the difference series: its sums, results and stats
		' record.
		Global.ArrayHelpers.ComputeLimitsOfAgreement(gs.Diff.N, diffSums, diffResults, diffStats)

		With lhParms
			.Ndx = gs.M1.N
			.NumParms = 1
			.ColBase = 0
			.EstimateFlag = 0
			.VarIndex = -1
			.RowEq = 1
			.NumGroups = 2
		End With

		' The plot counters are reset before the optional builders, which receive NumPlots1
		' through BuildPanelOutput.
		gs.NumPlots = 0

		gs.NumPlots1 = 0
		' The three plots run in a fixed order (boundary, boundary-by-index, group-sequential),
		' each only when its panel flag is nonzero.
		If (panelObjs(1166).Values2(0) <> 0) Then
			BuildBoundaryPlot(currentLook, looks, panelObjs, gs, subjects, infinityValue, zTypes, panel)
			DataFileUtils.HandleExpiredTrial()
		End If

		If (panelObjs(1109).Values2(0) <> 0) Then
			BuildBoundaryIndexPlot(currentLook, looks, panelObjs, gs, subjects, infinityValue, zTypes, panel)
			DataFileUtils.HandleExpiredTrial()
		End If

		If (panelObjs(1163).Values2(0) <> 0) Then
			FillGroupSeqPlot(currentLook, looks, panelObjs, gs, subjects, infinityValue, zTypes, panel)
			DataFileUtils.HandleExpiredTrial()
		End If
	End Sub


	Private Sub BuildBoundaryPlot(ByRef currentLook As Integer, ByRef looks() As DesignModel.LookType, ByRef panelObjs() As PanelObjects.PanelObjType, ByRef gs As DesignModel.GroupSequentialType, ByRef subjects() As DesignModel.GSSubjectType, ByRef infinityValue As Double, ByRef zTypes() As Integer, ByRef panel As Pass2023.PanelFrm)
		Dim stage As Integer
		Dim plotIndex As Integer
		Dim editIndex As Integer
		Dim numStages As Integer
		Dim plotKind As Integer
		Dim plotParms As PlotDrawing.SpInParmsType2
		Dim plotData() As PlotDrawing.PlotArrayType2

		' The stage count comes from look 0; a negative count aborts, and zero runs through but
		' sends nothing to the panel.
		numStages = looks(0).NumStages
		If numStages < 0 Then Return

		With plotParms
			.CurveFitFlag = 3
			.Formtype = PlotDrawing.FormType.Standard
			.VariableLabels = 0
		End With

		' Design 1 uses panel objects 1167/1168; designs 2 to 9 use consecutive pairs from 1280,
		' e.g. design 5 gives 1280 + 2*(5-2) = 1286 and edit 1287.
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

		With plotParms
			.NumGroups = 1
			ReDim .GroupName(.NumGroups)
			.GroupName(1) = StringTable.GetResourceString(268918)
			.EditInteractive = panelObjs(editIndex).Values2(0)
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
		End With

		With panelObjs(plotIndex)
			plotParms.PlotSubType = .PlotSubType
			plotParms.ShowRadiusPct = .ShowRadiusPct
			plotParms.ShowNoInt = .ShowNoInt
		End With
		
		plotParms.NumRows = numStages

		ReDim plotData(numStages)
		' Every GS setting below is written onto the object returned by Clone and stored in
		' plotParms.
		plotParms.GSParms = CType(gs.GSParms.Clone, PlotDrawing.SPL_GSType)

		With plotParms.GSParms
			.GSPlotType = 3
			.CrossedEfficacy = 3
			.CrossedFutility = 2
			.GSDesign = looks(0).GSDesign
			.GSDirection = looks(0).AlternativeHypo
			' Both label arrays are sized 0..9, but only slots 1 to 7 get text here.
			ReDim .OrigLabel(9)
			ReDim .ActiveLabel(9)
			.OrigLabel(1) = StringTable.GetResourceString(55286)
			.OrigLabel(2) = StringTable.GetResourceString(55301)
			.OrigLabel(3) = StringTable.GetResourceString(55330)
			.OrigLabel(4) = StringTable.GetResourceString(55359)
			.OrigLabel(5) = StringTable.GetResourceString(55388)
			.OrigLabel(6) = StringTable.GetResourceString(269006)
			.OrigLabel(7) = StringTable.GetResourceString(269045)
			' Design 4 matches both overrides, so it replaces labels 2 and 4; design 1 replaces
			' only 2, and design 7 only 4.
			If (looks(0).GSDesign = 1) Or (looks(0).GSDesign = 4) Then
				.OrigLabel(2) = StringTable.GetResourceString(74792)
			End If
			If (looks(0).GSDesign = 7) Or (looks(0).GSDesign = 4) Then
				.OrigLabel(4) = StringTable.GetResourceString(74827)
			End If
			' BuildActiveLabels must run after the design overrides so that they reach the active
			' labels.
			.BuildActiveLabels()
			ReDim .LineUpDown(9)
		End With

		' The plot settings are applied once GSParms is complete and before any stage rows exist.
		ApplyGSPlotSettings(plotParms, looks)

		For stage = 1 To numStages
			With plotData(stage)
				.Text = subjects(stage).Row.ToString
				.W = 1.0#
				.F = 1.0#
				' Observed Z exists only up to the current look; later stages get -1.7E308 as a
				' no-value marker.
				If (stage <= currentLook) Then
					.Y = looks(stage).Z
				Else
					.Y = -CDbl(1.7E+308)
				End If
				.Group = 1
				ReDim .GS(0)
				With .GS(0)
					' TestDirection 1 takes the upper efficacy bound and the lower futility bound,
					' and 0 mirrors them; any other value leaves all four at their defaults.
					Select Case looks(currentLook).BE.TestDirection
						Case 1 'upper
							.Eff1 = looks(currentLook).BE.HiBndZ(stage)
							.Eff2 = looks(currentLook).BH.LoBndZ(stage)
							.Fut1 = looks(currentLook).BFE.LoBndZ(stage)
							.Fut2 = looks(currentLook).BFH.HiBndZ(stage)
						Case 0 'lower
							.Eff1 = looks(currentLook).BE.LoBndZ(stage)
							.Eff2 = looks(currentLook).BH.HiBndZ(stage)
							.Fut1 = looks(currentLook).BFE.HiBndZ(stage)
							.Fut2 = looks(currentLook).BFH.LoBndZ(stage)
					End Select

					' A boundary equal to plus or minus infinityValue is turned into the same
					' -1.7E308 marker as an unobserved Z.
					If (.Fut1 = infinityValue) Or (.Fut1 = (-infinityValue)) Then
						.Fut1 = -CDbl(1.7E+308)
					End If
					If (.Fut2 = infinityValue) Or (.Fut2 = (-infinityValue)) Then
						.Fut2 = -CDbl(1.7E+308)
					End If
					If (.Eff1 = infinityValue) Or (.Eff1 = (-infinityValue)) Then
						.Eff1 = -CDbl(1.7E+308)
					End If
					If (.Eff2 = infinityValue) Or (.Eff2 = (-infinityValue)) Then
						.Eff2 = -CDbl(1.7E+308)
					End If
					' All boundary data come from the current look's arrays, indexed by stage; N
					' and N1 both take N1.
					.Info = looks(currentLook).InfoVal(stage)
					.N = looks(currentLook).N1(stage)
					.N1 = looks(currentLook).N1(stage)
					.N2 = looks(currentLook).N2(stage)
					.Look = stage
					.ZType = zTypes(stage)
				End With
				' Both branches give looks(currentLook).InfoVal(stage), because Info was just set
				' from it, so x is the information value at every stage.
				If (stage > currentLook) Then
					.X = looks(currentLook).InfoVal(stage)
				Else
					.X = .GS(0).Info
				End If
			End With
		Next stage

		If (numStages > 0) Then

			plotParms.NumRows = numStages

			With gs
				plotKind = 0
				' plotKind 0 marks the information-scale plot; the boundary-by-index plot passes
				' 1.
				DesignModel.BuildPanelOutput(plotKind, plotParms, plotData, .NumPlots1, .WmfName1, panelObjs(plotIndex).Values2(0), panel)
			End With

		End If

	End Sub


	Private Sub BuildBoundaryIndexPlot(ByRef currentLook As Integer, ByRef looks() As DesignModel.LookType, ByRef panelObjs() As PanelObjects.PanelObjType, ByRef gs As DesignModel.GroupSequentialType, ByRef subjects() As DesignModel.GSSubjectType, ByRef infinityValue As Double, ByRef zTypes() As Integer, ByRef panel As Pass2023.PanelFrm)
		Dim stage As Integer
		Dim plotIndex As Integer
		Dim editIndex As Integer
		Dim numStages As Integer
		Dim plotKind As Integer
		Dim plotParms As PlotDrawing.SpInParmsType2
		Dim plotData() As PlotDrawing.PlotArrayType2

		numStages = looks(0).NumStages
		' Same guard as the information plot: a negative count returns, and zero produces no
		' output.
		If numStages < 0 Then Return

		With plotParms
			.CurveFitFlag = 3
			.Formtype = PlotDrawing.FormType.Standard
			.VariableLabels = 0
		End With

		' Design 1 uses panel objects 1110/1111; designs 2 to 9 use pairs from 1240, e.g. design 3
		' gives 1242/1243.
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

		With plotParms
			.NumGroups = 1
			ReDim .GroupName(.NumGroups)
			.GroupName(1) = StringTable.GetResourceString(268918)
			.EditInteractive = panelObjs(editIndex).Values2(0)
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
		End With

		With panelObjs(plotIndex)
			plotParms.PlotSubType = .PlotSubType
			plotParms.ShowRadiusPct = .ShowRadiusPct
			plotParms.ShowNoInt = .ShowNoInt
		End With

		plotParms.NumRows = numStages

		ReDim plotData(numStages)

		plotParms.GSParms = CType(gs.GSParms.Clone, PlotDrawing.SPL_GSType)

		With plotParms.GSParms
			' Plot type 1 here against 3 in the information plot; apart from this, the type, the
			' x-axis label resource and the panel indexes, the setup matches the information plot.
			.GSPlotType = 1
			.CrossedEfficacy = 3
			.CrossedFutility = 2
			.GSDesign = looks(0).GSDesign
			.GSDirection = looks(0).AlternativeHypo
			ReDim .OrigLabel(9)
			ReDim .ActiveLabel(9)
			.OrigLabel(1) = StringTable.GetResourceString(55286)
			.OrigLabel(2) = StringTable.GetResourceString(55301)
			.OrigLabel(3) = StringTable.GetResourceString(55330)
			.OrigLabel(4) = StringTable.GetResourceString(55359)
			.OrigLabel(5) = StringTable.GetResourceString(55388)
			.OrigLabel(6) = StringTable.GetResourceString(269006)
			.OrigLabel(7) = StringTable.GetResourceString(269045)
			If (looks(0).GSDesign = 1) Or (looks(0).GSDesign = 4) Then
				.OrigLabel(2) = StringTable.GetResourceString(74792)
			End If
			If (looks(0).GSDesign = 7) Or (looks(0).GSDesign = 4) Then
				.OrigLabel(4) = StringTable.GetResourceString(74827)
			End If
			.BuildActiveLabels()
			ReDim .LineUpDown(9)
		End With

		ApplyGSPlotSettings(plotParms, looks)

		For stage = 1 To numStages
			With plotData(stage)
				.Text = subjects(stage).Row.ToString
				.W = 1.0#
				.F = 1.0#
				' The x axis is the stage number itself (1, 2, …), so looks are spaced evenly
				' whatever their information values.
				.X = stage
				If (stage <= currentLook) Then
					.Y = looks(stage).Z
				Else
					.Y = -CDbl(1.7E+308)
				End If
				.Group = 1
				ReDim .GS(0)
				With .GS(0)
					Select Case looks(currentLook).BE.TestDirection
						Case 1 'upper
							.Eff1 = looks(currentLook).BE.HiBndZ(stage)
							.Eff2 = looks(currentLook).BH.LoBndZ(stage)
							.Fut1 = looks(currentLook).BFE.LoBndZ(stage)
							.Fut2 = looks(currentLook).BFH.HiBndZ(stage)
						Case 0 'lower
							.Eff1 = looks(currentLook).BE.LoBndZ(stage)
							.Eff2 = looks(currentLook).BH.HiBndZ(stage)
							.Fut1 = looks(currentLook).BFE.HiBndZ(stage)
							.Fut2 = looks(currentLook).BFH.LoBndZ(stage)
					End Select

					If (.Fut1 = infinityValue) Or (.Fut1 = (-infinityValue)) Then
						.Fut1 = -CDbl(1.7E+308)
					End If
					If (.Fut2 = infinityValue) Or (.Fut2 = (-infinityValue)) Then
						.Fut2 = -CDbl(1.7E+308)
					End If
					If (.Eff1 = infinityValue) Or (.Eff1 = (-infinityValue)) Then
						.Eff1 = -CDbl(1.7E+308)
					End If
					If (.Eff2 = infinityValue) Or (.Eff2 = (-infinityValue)) Then
						.Eff2 = -CDbl(1.7E+308)
					End If
					.Info = looks(currentLook).InfoVal(stage)
					.N = looks(currentLook).N1(stage)
					.N1 = looks(currentLook).N1(stage)
					.N2 = looks(currentLook).N2(stage)
					.Look = stage
					.ZType = zTypes(stage)
				End With
			End With
		Next stage

		If (numStages > 0) Then

			plotParms.NumRows = numStages

			With gs
				plotKind = 1
				DesignModel.BuildPanelOutput(plotKind, plotParms, plotData, .NumPlots1, .WmfName1, panelObjs(plotIndex).Values2(0), panel)
			End With

		End If

	End Sub

End Module
