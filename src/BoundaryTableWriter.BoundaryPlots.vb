' Builds group sequential output by first filling a design record with fixed defaults and a
' synthetic 60-row paired data set, then computing means, a correlation and summary statistics
' from it. It then runs each plot builder whose panel flag is set. The two boundary plot builders
' share one pattern: map the design number to a pair of panel item indices, set labels, and fill
' one plot row per stage. Each row takes its observed Z from that look's own record and its
' boundaries from the current look's record. The finished parameters and rows go to
' DesignModel.BuildPanelOutput, which is given design.NumPlots1 and design.WmfName1.
Option Strict Off
Option Explicit On

Partial Module BoundaryTableWriter
	
	''' <summary>
	''' Overwrites design and subjects with defaults and generated data. It exits before any plot is
	''' built when design.M1.N is not positive. The looks, currentLook, boundLimit and zTypes
	''' arguments are only passed on to the plot builders.
	''' </summary>
	Private Sub PopulateGroupSequentialDesign(ByRef currentLook As Integer, ByRef design As DesignModel.GroupSequentialType, ByRef subjects() As DesignModel.GSSubjectType, ByRef looks() As DesignModel.LookType, ByRef boundLimit As Double, ByRef panel As Pass2023.PanelFrm, ByRef panelItems() As PanelObjects.PanelObjType, ByRef zTypes() As Integer)
		Dim index As Integer
		Dim m1Stats() As Double
		Dim m2Stats() As Double
		Dim m1Sums(), m2Sums(), diffSums() As Double
		Dim diffValues() As Double
		Dim rowFlags() As Integer
		Dim m1Record, m2Record, diffRecord As FisherTypes.Record
		Dim rowLabels() As String
		Dim title As String
		Dim cell As PanelObjects.SettingsSetY
		Dim diffStats() As Double
		Dim m1Data(), m1Sorted(), m2Data(), m2Sorted() As Double
		Dim dev1, dev2 As Double
		
		'Set defaults...
		design.Layout = 1
		design.MeanDiffType = 0
		design.LoaCiType = 1
		design.NumVars1 = 1
		design.NumVars2 = 2
		design.CILevel = 95
		design.D.ZMult = 1.96
		design.X.ZMult = 1.96
		design.Y.ZMult = 1.96
		
		design.AlphaAssumptions = 0.05
		design.Alpha = design.AlphaAssumptions
		' With CILevel 95 this gives 1 - 95/100 = 0.05, and the next line turns 0.05/2 = 0.025
		' into a Z of about 1.96, matching the ZMult defaults above.
		design.CIAlpha = 1 - ((design.CILevel) / 100)
		' The inverse normal of a lower-tail 0.025 is about -1.96, so Abs keeps the multiplier
		' positive.
		design.D.ZCIAlpha = System.Math.Abs(DistributionFunctions.InverseNormalNewtonRefined(design.CIAlpha / 2))
		design.X.ZCIAlpha = design.D.ZCIAlpha
		design.Y.ZCIAlpha = design.D.ZCIAlpha

		design.CLAlphaStr = CStr(Format(design.CILevel, StringTable.GetResourceString(27325)))
		
		' Corr keeps this null marker unless both sums checked further down are positive.
		design.Corr = Globals.NullValue
		
		design.NumSubjects = 0
		design.NumMeasurements = 0
		
		' Arrays are sized to NumRows and used from index 1, so slot 0 is never filled.
		design.NumRows = 60
		
		'Generate the data...
		ReDim subjects(design.NumRows)
		For index = 1 To design.NumRows
			With subjects(index)
				.Row = index
				.SubjectNo = index
				.X.mi = 1
				.Y.mi = 1
				ReDim .X1(1)
				ReDim .X2(1)
				ReDim .Diff(1)
				' For example, row 1 gives X1 = ln 1 = 0 and X2 = ln 3 ≈ 1.0986, and row 60 gives
				' about 4.094 and 4.127.
				.X1(1) = System.Math.Log(index)
				.X2(1) = System.Math.Log(index + 2)
				.X.Mean = .X1(1)
				.Y.Mean = .X2(1)
				' SafeDifference receives X1 and the negated X2. D.Mean uses the same pair because
				' each subject has a single measurement per variable.
				.Diff(1) = MathHelper.SafeDifference(.X1(1), -.X2(1))
				.D.Mean = MathHelper.SafeDifference(.X.Mean, -.Y.Mean)
			End With
		Next index
		design.NumSubjects = design.NumRows
		' Two measurements per subject, so 120 for the 60 rows.
		design.NumMeasurements = 2 * design.NumRows
		
		ReDim m1Sorted(design.NumRows)
		ReDim m2Sorted(design.NumRows)
		ReDim m1Data(design.NumRows)
		ReDim m2Data(design.NumRows)
		
		ReDim diffValues(design.NumRows)
		ReDim rowFlags(design.NumRows)
		ReDim rowLabels(design.NumRows)
		
		DesignModel.InitMeasurement(design.M1)
		DesignModel.InitMeasurement(design.M2)
		DesignModel.InitMeasurement(design.Diff)
		
		design.M1.N = design.NumRows
		design.M2.N = design.NumRows
		design.Diff.N = design.NumRows
		
		' The Sorted arrays are sorted in place later, while the Data arrays keep row order for
		' the covariance. The Mean fields hold running sums here until they are divided below.
		For index = 1 To design.NumSubjects
			With subjects(index)
				m1Sorted(index) = .X1(1)
				m2Sorted(index) = .X2(1)
				m1Data(index) = .X1(1)
				m2Data(index) = .X2(1)
				diffValues(index) = .Diff(1)
				design.M1.Mean = design.M1.Mean + .X1(1)
				design.M2.Mean = design.M2.Mean + .X2(1)
				design.Diff.Mean = design.Diff.Mean + .Diff(1)
				rowLabels(index) = .Row.ToString
				rowFlags(index) = 1
			End With
		Next index
		' 
		'OK, we should now have lists of X's AND Y's.
		' 
		Dim covariance As Double = 0
		
		If (design.NumRows > 0) Then
			' Get the M1 mean.
			design.M1.Mean = design.M1.Mean / design.M1.N
			' Get the M2 mean.
			design.M2.Mean = design.M2.Mean / design.M2.N
			' Get the Diff mean.
			design.Diff.Mean = design.Diff.Mean / design.Diff.N
			For index = 1 To design.NumRows
				dev1 = m1Data(index) - design.M1.Mean
				dev2 = m2Data(index) - design.M2.Mean
				' Accumulates the sum of cross-products without dividing by N. The division
				' cancels in the correlation ratio computed later.
				covariance = (covariance + (dev1 * dev2))
			Next index
		End If
		title = ""
		If (design.M1.N > 0) Then
			' N equals NumRows here, so Preserve leaves the lengths unchanged and keeps each array
			' sized to the count passed to SortValues.
			ReDim Preserve m1Sorted(CInt(design.M1.N))
			ReDim Preserve m1Data(CInt(design.M1.N))
			ReDim Preserve m2Data(CInt(design.M1.N))
			ArrayHelpers.SortValues(CInt(design.M1.N), m1Sorted)
			ReDim Preserve m2Sorted(CInt(design.M2.N))
			DataFileUtils.HandleExpiredTrial()
			ArrayHelpers.SortValues(CInt(design.M2.N), m2Sorted)
			DataFileUtils.HandleExpiredTrial()
			ReDim Preserve diffValues(CInt(design.Diff.N))
			' diffValues is sorted in place, so after this call the row-ordered differences are no
			' longer available.
			ArrayHelpers.SortValues(CInt(design.Diff.N), diffValues)
		End If
		With design.M1
			.Alpha = design.CIAlpha
		End With
		With design.M2
			.Alpha = design.CIAlpha
		End With
		With design.Diff
			.Alpha = design.CIAlpha
		End With
		'Create the plot information...
		Global.ArrayHelpers.ResetOutput(m1Record)
		Global.ArrayHelpers.ResetOutput(m2Record)
		Global.ArrayHelpers.ResetOutput(diffRecord)
		' Stops before statistics and plots when there are no rows.
		If design.M1.N <= 0 Then Exit Sub
		' Each call fills a record's Count, a sums array and a stats array. Element 2 of each sums
		' array is then stored as the measurement's SumSquares.
		DesignModel.ComputeMeanStatistics(design.M1.N, m1Sorted, design.M1.Mean, m1Record.Count, m1Sums, m1Stats, panel)
		DesignModel.ComputeMeanStatistics(design.M2.N, m2Sorted, design.M2.Mean, m2Record.Count, m2Sums, m2Stats, panel)
		DesignModel.ComputeMeanStatistics(design.Diff.N, diffValues, design.Diff.Mean, diffRecord.Count, diffSums, diffStats, panel)
		design.M1.SumSquares = m1Sums(2)
		design.M2.SumSquares = m2Sums(2)
		design.Diff.SumSquares = diffSums(2)
		If ((m1Sums(2) > 0) And (m2Sums(2) > 0)) Then
			' Divides the cross-product sum by the square roots of both element-2 sums. The guard
			' above prevents a zero divisor.
			design.Corr = (covariance / System.Math.Sqrt(m1Sums(2))) / System.Math.Sqrt(m2Sums(2))
		End If
		DesignModel.FinalizeMeasurement(design.M1)
		DesignModel.FinalizeMeasurement(design.M2)
		DesignModel.FinalizeMeasurement(design.Diff)
		' Uses the sums and stats of the sorted differences computed above.
		Global.ArrayHelpers.ComputeLimitsOfAgreement(design.Diff.N, diffSums, diffStats, diffRecord)
		cell.RowCount = CInt(design.M1.N)
		cell.ColumnCount = 1
		cell.RowOffset = 0
		cell.ColumnOffset = 0
		cell.EndIndex = -1
		cell.DisplayMode = 1
		cell.DecimalPlaces = 2
		design.NumPlots = 0
		design.NumPlots1 = 0
		' Each flag is checked independently, so any combination of the three plots can be built,
		' always in this order.
		If (panelItems(1166).Values2(0) <> 0) Then
			BuildZBoundaryPlot(currentLook, looks, panelItems, design, subjects, boundLimit, zTypes, panel)
			DataFileUtils.HandleExpiredTrial()
		End If
		If (panelItems(1109).Values2(0) <> 0) Then
			BuildSequentialZPlot(currentLook, looks, panelItems, design, subjects, boundLimit, zTypes, panel)
			DataFileUtils.HandleExpiredTrial()
		End If
		If (panelItems(1163).Values2(0) <> 0) Then
			BuildGroupSequentialPlot(currentLook, looks, panelItems, design, subjects, boundLimit, zTypes, panel)
			DataFileUtils.HandleExpiredTrial()
		End If
	End Sub
	
	''' <summary>
	''' Plots observed Z and boundaries against the information value of each stage.
	''' </summary>
	Private Sub BuildZBoundaryPlot(ByRef currentLook As Integer, ByRef looks() As DesignModel.LookType, ByRef panelItems() As PanelObjects.PanelObjType, ByRef design As DesignModel.GroupSequentialType, ByRef subjects() As DesignModel.GSSubjectType, ByRef boundLimit As Double, ByRef zTypes() As Integer, ByRef panel As Pass2023.PanelFrm)
		Dim editIndex As Integer
		Dim plotIndex As Integer
		Dim numStages As Integer
		numStages = looks(0).NumStages
		
		' A negative stage count aborts. A zero count still fills parms, but the output call at
		' the end is skipped.
		If (numStages < 0) Then Exit Sub
		
		Dim parms As PlotDrawing.SpInParmsType2
		
		With parms
			.CurveFitFlag = 3
			.Formtype = PlotDrawing.FormType.Standard
			.VariableLabels = 0
			
			' Each design number 1 to 9 selects its own plot and edit item pair. Any other value
			' leaves both indices at zero, so panelItems(0) is read.
			Select Case looks(0).GSDesign
				Case 1
					plotIndex = (1167)
					editIndex = (1168)
				Case 2
					plotIndex = (1280)
					editIndex = (1281)
				Case 3
					plotIndex = (1282)
					editIndex = (1283)
				Case 4
					plotIndex = (1284)
					editIndex = (1285)
				Case 5
					plotIndex = (1286)
					editIndex = (1287)
				Case 6
					plotIndex = (1288)
					editIndex = (1289)
				Case 7
					plotIndex = (1290)
					editIndex = (1291)
				Case 8
					plotIndex = (1292)
					editIndex = (1293)
				Case 9
					plotIndex = (1294)
					editIndex = (1295)
			End Select
			.NumGroups = 1
			ReDim .GroupName(.NumGroups)
			.GroupName(1) = StringTable.GetResourceString(268918)
			
			' Interactive editing follows the value of the edit item chosen above.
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
			Dim plotData() As PlotDrawing.PlotArrayType2
			Dim look As Integer
			With panelItems(plotIndex)
				parms.PlotSubType = .PlotSubType
				parms.ShowRadiusPct = .ShowRadiusPct
				parms.ShowNoInt = .ShowNoInt
			End With
			' Dimension the plot array...
			.NumRows = numStages
			ReDim plotData(.NumRows)
			' The plot-specific settings below are applied to the object returned by Clone rather
			' than to design.GSParms itself.
			.GSParms = DirectCast(design.GSParms.Clone(), PlotDrawing.SPL_GSType)
			.GSParms.GSPlotType = 3
			.GSParms.CrossedEfficacy = 3
			.GSParms.CrossedFutility = 2
			.GSParms.GSDesign = looks(0).GSDesign
			.GSParms.GSDirection = looks(0).AlternativeHypo
			' Slots 0 to 9 are allocated, but only 1 to 7 receive labels.
			ReDim .GSParms.OrigLabel(9)
			ReDim .GSParms.ActiveLabel(9)
			.GSParms.OrigLabel(1) = (StringTable.GetResourceString(55286))
			.GSParms.OrigLabel(2) = (StringTable.GetResourceString(55301))
			.GSParms.OrigLabel(3) = (StringTable.GetResourceString(55330))
			.GSParms.OrigLabel(4) = (StringTable.GetResourceString(55359))
			.GSParms.OrigLabel(5) = (StringTable.GetResourceString(55388))
			.GSParms.OrigLabel(6) = (StringTable.GetResourceString(269006))
			.GSParms.OrigLabel(7) = (StringTable.GetResourceString(269045))
			' Designs 1 and 4 replace label 2, and designs 4 and 7 replace label 4, so design 4
			' gets both replacements.
			If ((looks(0).GSDesign = 1) Or (looks(0).GSDesign = 4)) Then
				.GSParms.OrigLabel(2) = StringTable.GetResourceString(74792)
			End If
			If ((looks(0).GSDesign = 7) Or (looks(0).GSDesign = 4)) Then
				.GSParms.OrigLabel(4) = StringTable.GetResourceString(74827)
			End If
			' Runs only after the original labels, including the design-specific replacements, are
			' in place.
			.GSParms.BuildActiveLabels()
			ReDim .GSParms.LineUpDown(9)
			ApplyLookSettings(parms, looks)
			' One 1-based plot row per stage. subjects(look) supplies only the row's text label.
			For look = 1 To numStages
				With plotData(look)
					.Text = subjects(look).Row.ToString
					.W = 1
					.F = 1
					' Looks up to currentLook show the Z stored in that look's own record. Later
					' looks get the sentinel -1.7E+308.
					If (look <= currentLook) Then
						.Y = looks(look).Z
					Else
						.Y = -1.7E+308
					End If
					.Group = 1
					ReDim .GS(0)
					With .GS(0)
						' Every bound comes from the current look's record. Direction 1 pairs the
						' BE high side with the BH low side, and direction 0 swaps them. Any other
						' direction leaves all four bounds at their defaults.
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
						
						' A bound equal to either +boundLimit or -boundLimit is replaced by the
						' same sentinel used for unreached looks. For example, with a boundLimit
						' of 10, both 10 and -10 are replaced.
						If (.Fut1 = boundLimit) Or (.Fut1 = -boundLimit) Then .Fut1 = -1.7E+308
						If (.Fut2 = boundLimit) Or (.Fut2 = -boundLimit) Then .Fut2 = -1.7E+308
						If (.Eff1 = boundLimit) Or (.Eff1 = -boundLimit) Then .Eff1 = -1.7E+308
						If (.Eff2 = boundLimit) Or (.Eff2 = -boundLimit) Then .Eff2 = -1.7E+308
						
						.Info = looks(currentLook).InfoVal(look)
						' Total sample size is the sum of the two per-stage counts.
						.N = looks(currentLook).N1(look) + looks(currentLook).N2(look)
						.N1 = looks(currentLook).N1(look)
						.N2 = looks(currentLook).N2(look)
						.Look = look
						.ZType = zTypes(look)
					End With
					' Both branches yield looks(currentLook).InfoVal(look), because Info was set
					' from it above.
					If (look > currentLook) Then
						.X = looks(currentLook).InfoVal(look)
					Else
						.X = .GS(0).Info
					End If
				End With
			Next look
			If numStages > 0 Then
				parms.NumRows = numStages
				' Mode 0 marks this as the information-scale plot. The count and file name are
				' taken from design.NumPlots1 and design.WmfName1.
				DesignModel.BuildPanelOutput(0, parms, plotData, design.NumPlots1, design.WmfName1, panelItems(plotIndex).Values2(0), panel)
			End If
		End With
		
	End Sub
	
	''' <summary>
	''' Builds the same rows and boundaries as the information-scale plot, but places each stage at
	''' its look number. It uses plot type 1, its own index table, a different X label and output
	''' mode 1.
	''' </summary>
	Private Sub BuildSequentialZPlot(ByRef currentLook As Integer, ByRef looks() As DesignModel.LookType, ByRef panelItems() As PanelObjects.PanelObjType, ByRef design As DesignModel.GroupSequentialType, ByRef subjects() As DesignModel.GSSubjectType, ByRef boundLimit As Double, ByRef zTypes() As Integer, ByRef panel As Pass2023.PanelFrm)
		Dim editIndex As Integer
		Dim plotIndex As Integer
		Dim numStages As Integer
		
		numStages = looks(0).NumStages
		
		If (numStages < 0) Then Exit Sub
		
		Dim parms As PlotDrawing.SpInParmsType2

		With parms
			.CurveFitFlag = 3
			.Formtype = PlotDrawing.FormType.Standard
			.VariableLabels = 0
			
			' Maps design numbers 1 to 9 to this plot's item pairs. An unmatched value again
			' leaves both indices at zero.
			Select Case looks(0).GSDesign
				Case 1
					plotIndex = (1110)
					editIndex = (1111)
				Case 2
					plotIndex = (1240)
					editIndex = (1241)
				Case 3
					plotIndex = (1242)
					editIndex = (1243)
				Case 4
					plotIndex = (1244)
					editIndex = (1245)
				Case 5
					plotIndex = (1246)
					editIndex = (1247)
				Case 6
					plotIndex = (1248)
					editIndex = (1249)
				Case 7
					plotIndex = (1250)
					editIndex = (1251)
				Case 8
					plotIndex = (1252)
					editIndex = (1253)
				Case 9
					plotIndex = (1254)
					editIndex = (1255)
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
			Dim plotData() As PlotDrawing.PlotArrayType2
			Dim look As Integer
			With panelItems(plotIndex)
				parms.PlotSubType = .PlotSubType
				parms.ShowRadiusPct = .ShowRadiusPct
				parms.ShowNoInt = .ShowNoInt
			End With
			' Dimension the plot array...
			.NumRows = numStages
			ReDim plotData(.NumRows)
			.GSParms = DirectCast(design.GSParms.Clone(), PlotDrawing.SPL_GSType)
			.GSParms.GSPlotType = 1
			.GSParms.CrossedEfficacy = 3
			.GSParms.CrossedFutility = 2
			.GSParms.GSDesign = looks(0).GSDesign
			.GSParms.GSDirection = looks(0).AlternativeHypo
			ReDim .GSParms.OrigLabel(9)
			ReDim .GSParms.ActiveLabel(9)
			.GSParms.OrigLabel(1) = (StringTable.GetResourceString(55286))
			.GSParms.OrigLabel(2) = (StringTable.GetResourceString(55301))
			.GSParms.OrigLabel(3) = (StringTable.GetResourceString(55330))
			.GSParms.OrigLabel(4) = (StringTable.GetResourceString(55359))
			.GSParms.OrigLabel(5) = (StringTable.GetResourceString(55388))
			.GSParms.OrigLabel(6) = (StringTable.GetResourceString(269006))
			.GSParms.OrigLabel(7) = (StringTable.GetResourceString(269045))
			If ((looks(0).GSDesign = 1) Or (looks(0).GSDesign = 4)) Then
				.GSParms.OrigLabel(2) = StringTable.GetResourceString(74792)
			End If
			If ((looks(0).GSDesign = 7) Or (looks(0).GSDesign = 4)) Then
				.GSParms.OrigLabel(4) = StringTable.GetResourceString(74827)
			End If
			.GSParms.BuildActiveLabels()
			ReDim .GSParms.LineUpDown(9)
			ApplyLookSettings(parms, looks)
			For look = 1 To numStages
				With plotData(look)
					.Text = subjects(look).Row.ToString
					.W = 1
					.F = 1
					' Using the look number puts stages at equal spacing, whatever their
					' information values are.
					.X = look
					If (look <= currentLook) Then
						.Y = looks(look).Z
					Else
						.Y = -1.7E+308
					End If
					.Group = 1
					ReDim .GS(0)
					With .GS(0)
						' Same direction-dependent choice of bounds from the current look's record
						' as in the information-scale plot.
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
						
						If (.Fut1 = boundLimit) Or (.Fut1 = -boundLimit) Then .Fut1 = -1.7E+308
						If (.Fut2 = boundLimit) Or (.Fut2 = -boundLimit) Then .Fut2 = -1.7E+308
						If (.Eff1 = boundLimit) Or (.Eff1 = -boundLimit) Then .Eff1 = -1.7E+308
						If (.Eff2 = boundLimit) Or (.Eff2 = -boundLimit) Then .Eff2 = -1.7E+308
						
						.Info = looks(currentLook).InfoVal(look)
						.N = looks(currentLook).N1(look) + looks(currentLook).N2(look)
						.N1 = looks(currentLook).N1(look)
						.N2 = looks(currentLook).N2(look)
						.Look = look
						.ZType = zTypes(look)
					End With
				End With
			Next look
			If numStages > 0 Then
				parms.NumRows = numStages
				' Mode 1 tells BuildPanelOutput this is the look-number plot. The same
				' design.NumPlots1 and design.WmfName1 are passed again.
				DesignModel.BuildPanelOutput(1, parms, plotData, design.NumPlots1, design.WmfName1, panelItems(plotIndex).Values2(0), panel)
			End If
		End With
		
	End Sub
	
End Module
