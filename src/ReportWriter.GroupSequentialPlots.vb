' Fills a group sequential design record with fixed defaults and 60 synthetic paired measurements,
' then derives their means, sums of squares and correlation. After that it builds the boundary
' plots whose panel switches are on. InitializeGroupSequential is the entry point and calls
' BuildCrossedBoundaryPlot and BuildBoundaryPlot, which share the looks array, the current look
' index and boundLimit. The two builders fill plot parameters and one point per stage the same
' way. They differ in plot type code, panel indices, x-axis label, x value and the first argument
' passed to BuildPanelOutput.
Option Strict Off
Option Explicit On

Partial Module ReportWriter
	''' <summary>
	''' Every argument is ByRef, so the caller sees the filled gs record and the subjects array that
	''' is redimensioned here.
	''' </summary>
	Private Sub InitializeGroupSequential(ByRef currentLook As Integer, ByRef gs As DesignModel.GroupSequentialType, ByRef subjects() As DesignModel.GSSubjectType, ByRef looks() As DesignModel.LookType, ByRef boundLimit As Double, ByRef panel As Pass2023.PanelFrm, ByRef panelObj() As PanelObjects.PanelObjType, ByRef zTypes() As Integer)
		Dim row As Integer
		Dim diffs() As Double
		Dim weights() As Integer
		Dim stats1() As Double
		Dim stats2() As Double
		Dim diffStats() As Double
		Dim record1 As FisherTypes.Record
		Dim record2 As FisherTypes.Record
		Dim diffRecord As FisherTypes.Record
		Dim rowLabels() As String
		Dim message As String
		Dim settings As PanelObjects.SettingsSetY
		Dim sumSq1() As Double
		Dim sumSq2() As Double
		Dim diffSumSq() As Double
		Dim crossProduct As Double
		Dim sorted1() As Double
		Dim values1() As Double
		Dim sorted2() As Double
		Dim values2() As Double
		Dim dev1 As Double
		Dim dev2 As Double
		Dim halfAlpha As Double

		gs.Layout = 1
		gs.MeanDiffType = 0
		gs.LoaCiType = 1
		gs.NumVars1 = 1
		gs.NumVars1 = 2
		gs.CILevel = 95
		gs.D.ZMult = 1.96
		gs.X.ZMult = 1.96
		gs.Y.ZMult = 1.96
		gs.AlphaAssumptions = 0.05
		gs.Alpha = gs.AlphaAssumptions
		' With CILevel 95, CIAlpha is 1 - 95/100 = 0.05, and halfAlpha is 0.025, the tail
		' probability on each side of a two-sided interval.
		gs.CIAlpha = 1.0# - gs.CILevel / 100.0#
		halfAlpha = gs.CIAlpha / 2
		' Abs keeps the multiplier positive whatever sign the function returns for a lower-tail
		' probability; the same value is copied to X and Y.
		gs.D.ZCIAlpha = System.Math.Abs(DistributionFunctions.InverseNormalNewtonRefined(halfAlpha))
		gs.X.ZCIAlpha = gs.D.ZCIAlpha
		gs.Y.ZCIAlpha = gs.D.ZCIAlpha
		gs.CLAlphaStr = Format(gs.CILevel, StringTable.GetResourceString(27325))
		' Corr keeps this null value unless both sums of squares turn out positive further down.
		gs.Corr = Globals.NullValue
		gs.NumSubjects = 0
		gs.NumMeasurements = 0
		gs.NumRows = 60
		' ReDim gives indices 0 to 60; every loop here starts at 1, so element 0 is left at its
		' defaults.
		ReDim subjects(gs.NumRows)
		For row = 1 To gs.NumRows
			subjects(row).Row = row
			subjects(row).SubjectNo = row
			subjects(row).X.mi = 1
			subjects(row).Y.mi = 1
			ReDim subjects(row).X1(1)
			ReDim subjects(row).X2(1)
			ReDim subjects(row).Diff(1)
			' Each subject has one measurement (mi = 1), so its mean equals that value; for row 1,
			' X1 = ln 1 = 0 and X2 = ln 3 ≈ 1.0986.
			subjects(row).X1(1) = System.Math.Log(row)
			subjects(row).X2(1) = System.Math.Log(row + 2)
			subjects(row).X.Mean = subjects(row).X1(1)
			subjects(row).Y.Mean = subjects(row).X2(1)
			subjects(row).Diff(1) = MathHelper.SafeDifference(subjects(row).X1(1), -subjects(row).X2(1))
			subjects(row).D.Mean = MathHelper.SafeDifference(subjects(row).X.Mean, -subjects(row).Y.Mean)
		Next 

		gs.NumSubjects = gs.NumRows
		gs.NumMeasurements = 2 * gs.NumRows
		ReDim sorted1(gs.NumRows)
		ReDim sorted2(gs.NumRows)
		ReDim values1(gs.NumRows)
		ReDim values2(gs.NumRows)
		ReDim diffs(gs.NumRows)
		ReDim weights(gs.NumRows)
		ReDim rowLabels(gs.NumRows)
		Call DesignModel.InitMeasurement(gs.M1)
		Call DesignModel.InitMeasurement(gs.M2)
		Call DesignModel.InitMeasurement(gs.Diff)
		gs.M1.N = gs.NumRows
		gs.M2.N = gs.NumRows
		gs.Diff.N = gs.NumRows
		' The Mean fields hold running totals until they are divided below, so this loop relies on
		' the InitMeasurement calls above having run first.
		For row = 1 To gs.NumSubjects
			sorted1(row) = subjects(row).X1(1)
			sorted2(row) = subjects(row).X2(1)
			values1(row) = subjects(row).X1(1)
			values2(row) = subjects(row).X2(1)
			diffs(row) = subjects(row).Diff(1)
			gs.M1.Mean = gs.M1.Mean + subjects(row).X1(1)
			gs.M2.Mean = gs.M2.Mean + subjects(row).X2(1)
			gs.Diff.Mean = gs.Diff.Mean + subjects(row).Diff(1)
			rowLabels(row) = subjects(row).Row.ToString
			weights(row) = 1
		Next 
		crossProduct = 0.0#
		' Guards the divisions by N and the deviation loop against an empty data set.
		If gs.NumRows > 0 Then
			gs.M1.Mean = gs.M1.Mean / gs.M1.N
			gs.M2.Mean = gs.M2.Mean / gs.M2.N
			gs.Diff.Mean = gs.Diff.Mean / gs.Diff.N
			' compute statistics
			For row = 1 To gs.NumRows
				' Deviations use values1 and values2, which stay in subject order, so each pair
				' still belongs to the same subject; the summed products form the numerator of the
				' correlation.
				dev1 = values1(row) - gs.M1.Mean
				dev2 = values2(row) - gs.M2.Mean
				crossProduct = crossProduct + dev1 * dev2
			Next 
		End If
		message = ""

		' Only the sorted copies and diffs are reordered. N equals NumRows here, so the Preserve
		' resizes keep the same lengths.
		If gs.M1.N > 0 Then
			ReDim Preserve sorted1(CInt(gs.M1.N))
			ReDim Preserve values1(CInt(gs.M1.N))
			ReDim Preserve values2(CInt(gs.M1.N))
			ArrayHelpers.SortValues(CInt(gs.M1.N), sorted1)
			ReDim Preserve sorted2(CInt(gs.M2.N))
			DataFileUtils.HandleExpiredTrial()
			ArrayHelpers.SortValues(CInt(gs.M2.N), sorted2)
			DataFileUtils.HandleExpiredTrial()
			ReDim Preserve diffs(CInt(gs.Diff.N))
			ArrayHelpers.SortValues(CInt(gs.Diff.N), diffs)
		End If

		gs.M1.Alpha = gs.CIAlpha
		gs.M2.Alpha = gs.CIAlpha
		gs.Diff.Alpha = gs.CIAlpha
		Call Global.ArrayHelpers.ResetOutput(record1)
		Call Global.ArrayHelpers.ResetOutput(record2)
		Call Global.ArrayHelpers.ResetOutput(diffRecord)
		' Leaving here skips the statistics, leaves Corr null and builds no plots.
		If gs.M1.N <= 0 Then Exit Sub
		' Element 2 of each returned sum-of-squares array is taken as that series' sum of squares
		' below.
		Call DesignModel.ComputeMeanStatistics(gs.M1.N, sorted1, gs.M1.Mean, record1.Count, sumSq1, stats1, panel)
		Call DesignModel.ComputeMeanStatistics(gs.M2.N, sorted2, gs.M2.Mean, record2.Count, sumSq2, stats2, panel)
		Call DesignModel.ComputeMeanStatistics(gs.Diff.N, diffs, gs.Diff.Mean, diffRecord.Count, diffSumSq, diffStats, panel)
		gs.M1.SumSquares = sumSq1(2)
		gs.M2.SumSquares = sumSq2(2)
		gs.Diff.SumSquares = diffSumSq(2)
		If sumSq1(2) > 0.0# And sumSq2(2) > 0.0# Then
			' Dividing by each square root in turn equals dividing by the square root of their
			' product, giving the Pearson coefficient from the cross product.
			gs.Corr = crossProduct / System.Math.Sqrt(sumSq1(2)) / System.Math.Sqrt(sumSq2(2))
		End If
		Call DesignModel.FinalizeMeasurement(gs.M1)
		Call DesignModel.FinalizeMeasurement(gs.M2)
		Call DesignModel.FinalizeMeasurement(gs.Diff)
		' Limits of agreement come from the difference series' statistics, after all three
		' measurements are finalized.
		Call Global.ArrayHelpers.ComputeLimitsOfAgreement(gs.Diff.N, diffSumSq, diffStats, diffRecord)

		settings.Count = CInt(gs.M1.N)
		settings.Mode = 1
		settings.RowOffset = 0
		settings.ColOffset = 0
		settings.DecimalPlaces = -1
		settings.GroupCount = 1
		settings.VariableCount = 2
		' The plot counters are reset before any builder runs, so they count only plots made in
		' this call.
		gs.NumPlots = 0
		gs.NumPlots1 = 0
		' Each builder runs only when its panel switch holds a non-zero value, in the order
		' crossed boundary, boundary, then fill.
		If panelObj(1166).Values2(0) <> 0 Then
			Call BuildCrossedBoundaryPlot(currentLook, looks, panelObj, gs, subjects, boundLimit, zTypes, panel)
			DataFileUtils.HandleExpiredTrial()
		End If
		If panelObj(1109).Values2(0) <> 0 Then
			Call BuildBoundaryPlot(currentLook, looks, panelObj, gs, subjects, boundLimit, zTypes, panel)
			DataFileUtils.HandleExpiredTrial()
		End If

		If panelObj(1163).Values2(0) <> 0 Then
			Call FillGroupSequentialPlot(currentLook, looks, panelObj, gs, subjects, boundLimit, zTypes, panel)
			DataFileUtils.HandleExpiredTrial()
		End If
	End Sub
	''' <summary>
	''' Builds a plot of observed Z values against information, with efficacy and futility bounds
	''' for every stage taken from the current look.
	''' </summary>
	Private Sub BuildCrossedBoundaryPlot(ByRef currentLook As Integer, ByRef looks() As DesignModel.LookType, ByRef panelObj() As PanelObjects.PanelObjType, ByRef gs As DesignModel.GroupSequentialType, ByRef subjects() As DesignModel.GSSubjectType, ByRef boundLimit As Double, ByRef zTypes() As Integer, ByRef panel As Pass2023.PanelFrm)
		Dim editIndex As Integer
		Dim plotIndex As Integer
		Dim look As Integer
		Dim numStages As Integer

		Dim parms As PlotDrawing.SpInParmsType2

		Dim points() As PlotDrawing.PlotArrayType2
		numStages = CInt(looks(0).NumStages)
		' A stage count of zero passes this guard, but then no points are filled and no output is
		' produced.
		If numStages < 0 Then Exit Sub
		parms.CurveFitFlag = 3
		parms.Formtype = PlotDrawing.FormType.Standard
		parms.VariableLabels = 0

		' Design codes 1 to 9 each select a plot index and the edit index after it; any other code
		' leaves both at 0.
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
		parms.NumGroups = 1
		ReDim parms.GroupName(parms.NumGroups)
		parms.GroupName(1) = StringTable.GetResourceString(268918)
		parms.EditInteractive = CInt(panelObj(editIndex).Values2(0))
		parms.Overlay = 0

		parms.Labels.XVar = StringTable.GetResourceString(74411)
		parms.Labels.YVar = StringTable.GetResourceString(268933)
		parms.Labels.T = StringTable.GetResourceString(268963)
		parms.DataLabelVar = 0
		parms.Labels.X = parms.Labels.XVar
		parms.Labels.Y = parms.Labels.YVar
		parms.Labels.T1 = ""
		parms.OutMsg = parms.Labels.T
		parms.Labels.XVarDataType = PlotDrawing.VariableDataType.Numeric
		parms.Labels.YVarDataType = PlotDrawing.VariableDataType.Numeric
		With panelObj(plotIndex)
			parms.PlotSubType = .PlotSubType
			parms.ShowRadiusPct = .ShowRadiusPct
			parms.ShowNoInt = .ShowNoInt
		End With
		parms.NumRows = numStages
		ReDim points(numStages)
		' The settings below are applied to the object Clone returns, not written directly into
		' gs.GSParms.
		parms.GSParms = CType(gs.GSParms.Clone, PlotDrawing.SPL_GSType)
		' Plot type 3 here; BuildBoundaryPlot uses 1 with otherwise identical GS settings.
		parms.GSParms.GSPlotType = 3
		parms.GSParms.CrossedEfficacy = 3
		parms.GSParms.CrossedFutility = 2
		parms.GSParms.GSDesign = looks(0).GSDesign
		parms.GSParms.GSDirection = looks(0).AlternativeHypo
		ReDim parms.GSParms.OrigLabel(9)
		ReDim parms.GSParms.ActiveLabel(9)
		parms.GSParms.OrigLabel(1) = StringTable.GetResourceString(55286)
		parms.GSParms.OrigLabel(2) = StringTable.GetResourceString(55301)
		parms.GSParms.OrigLabel(3) = StringTable.GetResourceString(55330)
		parms.GSParms.OrigLabel(4) = StringTable.GetResourceString(55359)
		parms.GSParms.OrigLabel(5) = StringTable.GetResourceString(55388)
		parms.GSParms.OrigLabel(6) = StringTable.GetResourceString(269006)
		parms.GSParms.OrigLabel(7) = StringTable.GetResourceString(269045)
		' Design 4 meets both conditions, so it replaces labels 2 and 4.
		If looks(0).GSDesign = 1 Or looks(0).GSDesign = 4 Then
			parms.GSParms.OrigLabel(2) = StringTable.GetResourceString(74792)
		End If
		If looks(0).GSDesign = 7 Or looks(0).GSDesign = 4 Then
			parms.GSParms.OrigLabel(4) = StringTable.GetResourceString(74827)
		End If
		' Runs only after every OrigLabel entry, including the design overrides, has been set.
		parms.GSParms.BuildActiveLabels()
		ReDim parms.GSParms.LineUpDown(9)
		Call SetupBoundaryLines(parms, looks)
		' Points use indices 1 to numStages, so subjects, zTypes and looks must each have at least
		' numStages + 1 elements.
		For look = 1 To numStages
			With points(look)
				.Text = subjects(look).Row.ToString
				.W = 1.0#
				.F = 1.0#
				' Only stages already reached carry an observed Z. With currentLook 2 of 4 stages,
				' stages 3 and 4 get -1.7E+308, the marker the code treats as missing.
				If look <= currentLook Then
					.Y = looks(look).Z
				Else
					.Y = -1.7E+308
				End If
				.Group = 1
				ReDim .GS(0)
				With .GS(0)
					' TestDirection 1 takes efficacy from the BE high and BH low bounds and
					' futility from the BFE low and BFH high bounds. 0 mirrors every side, and any
					' other value leaves the four fields at their defaults.
					Select Case looks(currentLook).BE.TestDirection
						Case 1
							.Eff1 = looks(currentLook).BE.HiBndZ(look)
							.Eff2 = looks(currentLook).BH.LoBndZ(look)
							.Fut1 = looks(currentLook).BFE.LoBndZ(look)
							.Fut2 = looks(currentLook).BFH.HiBndZ(look)
						Case 0
							.Eff1 = looks(currentLook).BE.LoBndZ(look)
							.Eff2 = looks(currentLook).BH.HiBndZ(look)
							.Fut1 = looks(currentLook).BFE.HiBndZ(look)
							.Fut2 = looks(currentLook).BFH.LoBndZ(look)
					End Select
					' A bound sitting exactly at plus or minus boundLimit is treated as no bound
					' and plotted as missing.
					If .Fut1 = boundLimit Or .Fut1 = -boundLimit Then .Fut1 = -1.7E+308 ' missing value
					If .Fut2 = boundLimit Or .Fut2 = -boundLimit Then .Fut2 = -1.7E+308 ' missing value
					If .Eff1 = boundLimit Or .Eff1 = -boundLimit Then .Eff1 = -1.7E+308 ' missing value
					If .Eff2 = boundLimit Or .Eff2 = -boundLimit Then .Eff2 = -1.7E+308 ' missing value
					' Info and sample sizes come from the current look's arrays; N and N1 both
					' take the N1 value.
					.Info = looks(currentLook).InfoVal(look)
					.N = looks(currentLook).N1(look)
					.N1 = looks(currentLook).N1(look)
					.N2 = looks(currentLook).N2(look)
					.Look = look
					.ZType = zTypes(look)
				End With
				' Both branches yield the information value of this stage as stored on the current
				' look, since .GS(0).Info was set from that same array.
				If look > currentLook Then
					.X = looks(currentLook).InfoVal(look)
				Else
					.X = .GS(0).Info
				End If
			End With
		Next 
		' Output is produced only when there is at least one stage; the first argument is 0 here
		' and 1 in BuildBoundaryPlot.
		If numStages > 0 Then
			parms.NumRows = numStages
			Call DesignModel.BuildPanelOutput(0, parms, points, gs.NumPlots1, gs.WmfName1, panelObj(plotIndex).Values2(0), panel)
		End If
	End Sub
	''' <summary>
	''' Same construction as BuildCrossedBoundaryPlot, but the x value is the stage number, the plot
	''' type is 1 and the panel indices come from a different range.
	''' </summary>
	Private Sub BuildBoundaryPlot(ByRef currentLook As Integer, ByRef looks() As DesignModel.LookType, ByRef panelObj() As PanelObjects.PanelObjType, ByRef gs As DesignModel.GroupSequentialType, ByRef subjects() As DesignModel.GSSubjectType, ByRef boundLimit As Double, ByRef zTypes() As Integer, ByRef panel As Pass2023.PanelFrm)
		Dim editIndex As Integer
		Dim plotIndex As Integer
		Dim look As Integer
		Dim numStages As Integer

		Dim parms As PlotDrawing.SpInParmsType2

		Dim points() As PlotDrawing.PlotArrayType2
		numStages = CInt(looks(0).NumStages)
		If numStages < 0 Then Exit Sub
		parms.CurveFitFlag = 3
		parms.Formtype = PlotDrawing.FormType.Standard
		parms.VariableLabels = 0

		' Design 1 maps to 1110 and 1111; designs 2 to 9 map to consecutive pairs from 1240 to
		' 1255.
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
		parms.NumGroups = 1
		ReDim parms.GroupName(parms.NumGroups)
		parms.GroupName(1) = StringTable.GetResourceString(268918)
		parms.EditInteractive = CInt(panelObj(editIndex).Values2(0))
		parms.Overlay = 0

		parms.Labels.XVar = StringTable.GetResourceString(74400)
		parms.Labels.YVar = StringTable.GetResourceString(268933)
		parms.Labels.T = StringTable.GetResourceString(268963)
		parms.DataLabelVar = 0
		parms.Labels.X = parms.Labels.XVar
		parms.Labels.Y = parms.Labels.YVar
		parms.Labels.T1 = ""
		parms.OutMsg = parms.Labels.T
		parms.Labels.XVarDataType = PlotDrawing.VariableDataType.Numeric
		parms.Labels.YVarDataType = PlotDrawing.VariableDataType.Numeric
		With panelObj(plotIndex)
			parms.PlotSubType = .PlotSubType
			parms.ShowRadiusPct = .ShowRadiusPct
			parms.ShowNoInt = .ShowNoInt
		End With
		parms.NumRows = numStages
		ReDim points(numStages)
		parms.GSParms = CType(gs.GSParms.Clone, PlotDrawing.SPL_GSType)
		parms.GSParms.GSPlotType = 1
		parms.GSParms.CrossedEfficacy = 3
		parms.GSParms.CrossedFutility = 2
		parms.GSParms.GSDesign = looks(0).GSDesign
		parms.GSParms.GSDirection = looks(0).AlternativeHypo
		ReDim parms.GSParms.OrigLabel(9)
		ReDim parms.GSParms.ActiveLabel(9)
		parms.GSParms.OrigLabel(1) = StringTable.GetResourceString(55286)
		parms.GSParms.OrigLabel(2) = StringTable.GetResourceString(55301)
		parms.GSParms.OrigLabel(3) = StringTable.GetResourceString(55330)
		parms.GSParms.OrigLabel(4) = StringTable.GetResourceString(55359)
		parms.GSParms.OrigLabel(5) = StringTable.GetResourceString(55388)
		parms.GSParms.OrigLabel(6) = StringTable.GetResourceString(269006)
		parms.GSParms.OrigLabel(7) = StringTable.GetResourceString(269045)
		If looks(0).GSDesign = 1 Or looks(0).GSDesign = 4 Then
			parms.GSParms.OrigLabel(2) = StringTable.GetResourceString(74792)
		End If
		If looks(0).GSDesign = 7 Or looks(0).GSDesign = 4 Then
			parms.GSParms.OrigLabel(4) = StringTable.GetResourceString(74827)
		End If
		parms.GSParms.BuildActiveLabels()
		ReDim parms.GSParms.LineUpDown(9)
		Call SetupBoundaryLines(parms, looks)
		For look = 1 To numStages
			With points(look)
				.Text = subjects(look).Row.ToString
				.W = 1.0#
				.F = 1.0#
				' The stage number is the x value, so stages are equally spaced, unlike the
				' information scale in the crossed plot.
				.X = look
				If look <= currentLook Then
					.Y = looks(look).Z
				Else
					.Y = -1.7E+308
				End If
				.Group = 1
				ReDim .GS(0)
				With .GS(0)
					' Same bound selection by test direction as in the crossed plot; other
					' directions leave the bounds at their defaults.
					Select Case looks(currentLook).BE.TestDirection
						Case 1
							.Eff1 = looks(currentLook).BE.HiBndZ(look)
							.Eff2 = looks(currentLook).BH.LoBndZ(look)
							.Fut1 = looks(currentLook).BFE.LoBndZ(look)
							.Fut2 = looks(currentLook).BFH.HiBndZ(look)
						Case 0
							.Eff1 = looks(currentLook).BE.LoBndZ(look)
							.Eff2 = looks(currentLook).BH.HiBndZ(look)
							.Fut1 = looks(currentLook).BFE.HiBndZ(look)
							.Fut2 = looks(currentLook).BFH.LoBndZ(look)
					End Select
					' As before, bounds at plus or minus boundLimit become the missing-value
					' marker.
					If .Fut1 = boundLimit Or .Fut1 = -boundLimit Then .Fut1 = -1.7E+308 ' missing value
					If .Fut2 = boundLimit Or .Fut2 = -boundLimit Then .Fut2 = -1.7E+308 ' missing value
					If .Eff1 = boundLimit Or .Eff1 = -boundLimit Then .Eff1 = -1.7E+308 ' missing value
					If .Eff2 = boundLimit Or .Eff2 = -boundLimit Then .Eff2 = -1.7E+308 ' missing value
					.Info = looks(currentLook).InfoVal(look)
					.N = looks(currentLook).N1(look)
					.N1 = looks(currentLook).N1(look)
					.N2 = looks(currentLook).N2(look)
					.Look = look
					.ZType = zTypes(look)
				End With
			End With
		Next 
		' Passes 1 as the first argument, where the crossed plot passes 0, and uses the same
		' gs.NumPlots1 and gs.WmfName1 fields.
		If numStages > 0 Then
			parms.NumRows = numStages
			Call DesignModel.BuildPanelOutput(1, parms, points, gs.NumPlots1, gs.WmfName1, panelObj(plotIndex).Values2(0), panel)
		End If
	End Sub
End Module
