' Builds a fixed paired example of 60 subjects and turns it into means, sums of squares, a
' correlation and limits of agreement stored on design. It then draws whichever group-sequential
' plots the panel flags request. BuildCorrelationReport fills subjects and design, then passes the
' same looks, panelObjs, subjects, boundLimit, maxZLookup and zTypes on to the plot builders.
' BuildBoundaryPlot turns each look's observed Z and its efficacy and futility bounds into one
' plot point, and hands the filled parameter block to DesignModel.BuildPanelOutput.
Imports System.Math

Partial Module BoundaryCalculator2
	''' <summary>
	''' Fills design with a fixed 60-subject paired example, computes means, sums of squares,
	''' correlation and limits of agreement, then draws each plot whose panel flag is set.
	''' </summary>
	Private Sub BuildCorrelationReport(ByRef currentLook As Integer, ByRef design As DesignModel.GroupSequentialType, ByRef subjects() As DesignModel.GSSubjectType, ByRef looks() As DesignModel.LookType, ByRef boundLimit As Double, ByRef maxZLookup As Integer, ByRef panel As Pass2023.PanelFrm, ByRef panelObjs() As PanelObjects.PanelObjType, ByRef zTypes() As Integer)

		With design
			.Layout = 1
			.MeanDiffType = 0
			.LoaCiType = 1
			.NumVars1 = 1
			.NumVars1 = 2
			.CILevel = 95.0
			.D.ZMult = 1.96
			.X.ZMult = 1.96
			.Y.ZMult = 1.96
			.AlphaAssumptions = 0.05
			.Alpha = .AlphaAssumptions
			' CIAlpha comes from CILevel: 95 gives 1 - 0.95 = 0.05.
			.CIAlpha = 1.0 - .CILevel / 100.0

			With .D
				' The quantile is taken at half of CIAlpha, 0.025, which is about -1.96; Abs makes
				' it positive to match the ZMult values set above.
				.ZCIAlpha = System.Math.Abs(DistributionFunctions.InverseNormalNewtonRefined(design.CIAlpha / 2.0))
			End With
			.X.ZCIAlpha = .D.ZCIAlpha
			.Y.ZCIAlpha = .D.ZCIAlpha
			.CLAlphaStr = Format(design.CILevel, StringTable.GetResourceString(27325))
			.Corr = Globals.NullValue

			.NumSubjects = 0
			.NumMeasurements = 0
			.NumRows = 60
			' subjects is sized 0 to NumRows and filled from 1, so slot 0 stays unused; every Temp
			' array below follows the same 1-based layout.
			ReDim subjects(.NumRows)

			Dim I As Integer
			For I = 1 To .NumRows
				With subjects(I)
					.Row = I
					.SubjectNo = I
					.X.mi = 1
					.Y.mi = 1
					ReDim .X1(1)
					ReDim .X2(1)
					ReDim .Diff(1)
					' Each subject has one value per method, ln(I) and ln(I+2). Subject 1 gives 0
					' and about 1.099, and subject 60 gives about 4.094 and 4.127, so both rise
					' together with I.
					.X1(1) = Log(I)
					.X2(1) = Log((I + 2))
					.X.Mean = .X1(1)
					.Y.Mean = .X2(1)
					' The per-subject difference and mean difference both go through
					' ValueConverter.SafeDifference with the second value negated; the means equal
					' the single values here because mi is 1.
					.Diff(1) = ValueConverter.SafeDifference(.X1(1), -.X2(1))
					.D.Mean = ValueConverter.SafeDifference(.X.Mean, -.Y.Mean)
				End With
			Next I
			.NumSubjects = .NumRows
			.NumMeasurements = 2 * .NumRows

			'Now compute summary statistics
			Dim TempX1(.NumRows) As Double
			Dim TempX2(.NumRows) As Double
			' TempX1 and TempX2 are later sorted each on its own, which breaks the pairing by
			' subject; these unsorted copies keep pairs matched for the cross-product sum.
			Dim TempX1a(.NumRows) As Double
			Dim TempX2a(.NumRows) As Double
			Dim TempDif(.NumRows) As Double
			Dim ID(.NumRows) As Integer
			Dim Label(.NumRows) As String
			Dim Cov As Double

			DesignModel.InitMeasurement(.M1)
			DesignModel.InitMeasurement(.M2)
			DesignModel.InitMeasurement(.Diff)
			With .M1
				.N = design.NumRows
			End With
			With .M2
				.N = design.NumRows
			End With
			With .Diff
				.N = design.NumRows
			End With
			For I = 1 To .NumSubjects
				With subjects(I)
					TempX1(I) = .X1(1)
					TempX2(I) = .X2(1)
					TempX1a(I) = .X1(1)
					TempX2a(I) = .X2(1)
					TempDif(I) = .Diff(1)
					' Means are first accumulated as sums here and become averages only through
					' the division by N further down.
					design.M1.Mean += .X1(1)
					design.M2.Mean += .X2(1)
					design.Diff.Mean += .Diff(1)
					Label(I) = .Row.ToString()
					ID(I) = 1
				End With
			Next
			Cov = 0.0
			If (.NumRows > 0) Then
				With .M1
					.Mean = .Mean / .N
				End With
				With .M2
					.Mean = .Mean / .N
				End With
				With .Diff
					.Mean = .Mean / .N
				End With
				Dim DistFromMean1, DistFromMean2 As Double
				For I = 1 To .NumRows
					DistFromMean1 = TempX1a(I) - .M1.Mean
					DistFromMean2 = TempX2a(I) - .M2.Mean
					' Cov is the raw sum of cross-products of deviations, not divided by N, so it
					' matches the undivided sums of squares in the correlation below.
					Cov = Cov + DistFromMean1 * DistFromMean2
				Next I
			End If


			'Sorting Routine
			Dim Temp As String
			Temp = ""
			If (.M1.N > 0) Then
				' Preserving to N keeps every entry here, because N equals NumRows, the size the
				' arrays were declared with.
				ReDim Preserve TempX1(.M1.N)
				ReDim Preserve TempX1a(.M1.N)
				ReDim Preserve TempX2a(.M1.N)
				ArrayOps.SortValues(.M1.N, TempX1)
				ReDim Preserve TempX2(.M2.N)
				DataFileUtils.HandleExpiredTrial()
				ArrayOps.SortValues(.M2.N, TempX2)
				DataFileUtils.HandleExpiredTrial()
				ReDim Preserve TempDif(.Diff.N)
				ArrayOps.SortValues(.Diff.N, TempDif)
			End If

			.M1.Alpha = .CIAlpha
			.M2.Alpha = .CIAlpha
			.Diff.Alpha = .CIAlpha
			Dim M1Report, M2Report, DiffReport As FisherTypes.Record
			Dim Fitx1(), Fitx2(), FitDiff() As Double
			Dim Esterrorx1(), Esterrorx2(), ErrDiff() As Double
			ArrayHelpers.ResetOutput(M1Report)
			ArrayHelpers.ResetOutput(M2Report)
			ArrayHelpers.ResetOutput(DiffReport)

			' With no rows the method ends before any statistics or plots are produced.
			If .M1.N <= 0 Then Exit Sub

			' The sorted values are passed in; element 2 of each returned fit array is stored as
			' that measurement's sum of squares and feeds the correlation.
			DesignModel.ComputeMeanStatistics(.M1.N, TempX1, .M1.Mean, M1Report.Count, Fitx1, Esterrorx1, panel)
			DesignModel.ComputeMeanStatistics(.M2.N, TempX2, .M2.Mean, M2Report.Count, Fitx2, Esterrorx2, panel)
			DesignModel.ComputeMeanStatistics(.Diff.N, TempDif, .Diff.Mean, DiffReport.Count, FitDiff, ErrDiff, panel)
			.M1.SumSquares = Fitx1(2)
			.M2.SumSquares = Fitx2(2)
			.Diff.SumSquares = FitDiff(2)
			' Corr becomes Cov divided by the root of each sum of squares only when both are
			' positive, so a constant variable leaves Corr at NullValue instead of dividing by
			' zero.
			If Fitx1(2) > 0.0 And Fitx2(2) > 0.0 Then .Corr = Cov / Sqrt(Fitx1(2)) / Sqrt(Fitx2(2))

			DesignModel.FinalizeMeasurement(.M1)
			DesignModel.FinalizeMeasurement(.M2)
			DesignModel.FinalizeMeasurement(.Diff)
			' Limits of agreement are computed from the difference fit and error arrays after all
			' three measurements are finalized.
			ArrayHelpers.ComputeLimitsOfAgreement(.Diff.N, FitDiff, ErrDiff, DiffReport)

			Dim ZType As ReportTypes.PanelCell
			ZType.L1 = CInt(.M1.N)
			ZType.R1 = 1
			ZType.R2 = 0
			ZType.K = 0
			ZType.D4 = -1
			ZType.A = 1
			ZType.B = 2

			' Plot counts are reset here before any of the optional plots below run.
			.NumPlots = 0
			.NumPlots1 = 0

			' Each plot is drawn only when the first value of its panel entry is non-zero; the
			' plots run in this fixed order and share the same looks and bounds.
			If panelObjs(1166).Values2(0) <> 0 Then
				BuildBoundaryPlot(currentLook, looks, panelObjs, design, subjects, boundLimit, maxZLookup, zTypes, panel)
				DataFileUtils.HandleExpiredTrial()
			End If

			If panelObjs(1109).Values2(0) <> 0 Then
				BuildBoundaryPlot2(currentLook, looks, panelObjs, design, subjects, boundLimit, maxZLookup, zTypes, panel)
				DataFileUtils.HandleExpiredTrial()
			End If

			If panelObjs(1163).Values2(0) <> 0 Then
				BuildPowerPlot(currentLook, looks, panelObjs, design, subjects, boundLimit, maxZLookup, zTypes, panel)
				DataFileUtils.HandleExpiredTrial()
			End If

		End With

	End Sub
	''' <summary>
	''' Plots one point per planned look: x is the look's information value from looks(currentLook),
	''' y is the observed Z up to currentLook, and each point carries the bounds planned at
	''' currentLook. looks, subjects and zTypes must reach index NumStages.
	''' </summary>
	Private Sub BuildBoundaryPlot(ByRef currentLook As Integer, ByRef looks() As DesignModel.LookType, ByRef panelObjs() As PanelObjects.PanelObjType, ByRef design As DesignModel.GroupSequentialType, ByRef subjects() As DesignModel.GSSubjectType, ByRef boundLimit As Double, ByRef maxZLookup As Integer, ByRef zTypes() As Integer, ByRef panel As Pass2023.PanelFrm)
		Dim I As Integer
		Dim NR As Integer
		Dim DisplayNum As Integer


		With looks(0)
			NR = .NumStages
			' A negative stage count exits at once; zero passes here but produces no output below.
			If NR < 0 Then Exit Sub
		End With


		Dim SpInParms As PlotDrawing.SpInParmsType2
		Dim XY() As PlotDrawing.PlotArrayType2
		With SpInParms
			.CurveFitFlag = 3
			.Formtype = PlotDrawing.FormType.Standard

			.VariableLabels = 0

			' GSDesign 1 to 9 picks panel entry I, whose plot settings are copied and whose flag
			' goes to the output, and DisplayNum, whose flag sets interactive editing. Any other
			' value leaves both at 0.
			Select Case looks(0).GSDesign
			Case 1
				I = 1167
				DisplayNum = 1168
			Case 2
				I = 1280
				DisplayNum = 1281
			Case 3
				I = 1282
				DisplayNum = 1283
			Case 4
				I = 1284
				DisplayNum = 1285
			Case 5
				I = 1286
				DisplayNum = 1287
			Case 6
				I = 1288
				DisplayNum = 1289
			Case 7
				I = 1290
				DisplayNum = 1291
			Case 8
				I = 1292
				DisplayNum = 1293
			Case 9
				I = 1294
				DisplayNum = 1295
			End Select

			.NumGroups = 1
			ReDim .GroupName(.NumGroups)
			.GroupName(1) = StringTable.GetResourceString(268918)
			.EditInteractive = panelObjs(DisplayNum).Values2(0)
			.Overlay = 0
			.Labels.XVar = StringTable.GetResourceString(74411)
			.Labels.YVar = StringTable.GetResourceString(268948)
			.Labels.T = StringTable.GetResourceString(268963)
			.DataLabelVar = 0
			.Labels.X = .Labels.XVar
			.Labels.Y = .Labels.YVar
			.Labels.T1 = ""

			.OutMsg = .Labels.T
			.Labels.XVarDataType = PlotDrawing.VariableDataType.Numeric
			.Labels.YVarDataType = PlotDrawing.VariableDataType.Numeric

			With panelObjs(I)
				SpInParms.PlotSubType = .PlotSubType
				SpInParms.ShowRadiusPct = .ShowRadiusPct
				SpInParms.ShowNoInt = .ShowNoInt
			End With

			.NumRows = NR
			ReDim XY(.NumRows)

			.GSParms = CType(design.GSParms.Clone, PlotDrawing.SPL_GSType)
			.GSParms.GSPlotType = 3
			.GSParms.CrossedEfficacy = 3
			.GSParms.CrossedFutility = 2
			.GSParms.GSDesign = looks(0).GSDesign
			.GSParms.GSDirection = looks(0).AlternativeHypo
			ReDim .GSParms.OrigLabel(9)
			ReDim .GSParms.ActiveLabel(9)
			'Setup other Labels
			.GSParms.OrigLabel(1) = StringTable.GetResourceString(269084)
			.GSParms.OrigLabel(2) = StringTable.GetResourceString(55301)
			.GSParms.OrigLabel(3) = StringTable.GetResourceString(55330)
			.GSParms.OrigLabel(4) = StringTable.GetResourceString(55359)
			.GSParms.OrigLabel(5) = StringTable.GetResourceString(55388)
			.GSParms.OrigLabel(6) = StringTable.GetResourceString(269099)
			.GSParms.OrigLabel(7) = StringTable.GetResourceString(269138)

			' Design 4 meets both this condition and the next, so it gets replacement labels for
			' both slot 2 and slot 4.
			If (looks(0).GSDesign = 1) Or (looks(0).GSDesign = 4) Then
				.GSParms.OrigLabel(2) = StringTable.GetResourceString(74792)
			End If

			If (looks(0).GSDesign = 7) Or (looks(0).GSDesign = 4) Then
				.GSParms.OrigLabel(4) = StringTable.GetResourceString(74827)
			End If

			' Active labels are built only after every OrigLabel override, so they include those
			' replacements.
			.GSParms.BuildActiveLabels()
			ReDim .GSParms.LineUpDown(9)
			CPMAssignGSLabels2(SpInParms, looks)

			Dim PointNum As Integer
			For PointNum = 1 To NR
				With XY(PointNum)
					.Text = subjects(PointNum).Row.ToString()
					.W = 1.0
					.F = 1.0
					' Looks after currentLook have no observed statistic yet. They get -1.7E+308, the
					' same marker used below for infinite bounds.
					If PointNum <= currentLook Then
						.Y = looks(PointNum).Z
					Else
						.Y = -1.7E+308
					End If

					.Group = 1
					ReDim .GS(0)
					With .GS(0)
						' Only directions 1 and 0 fill the bounds. Direction 0 swaps every Hi and
						' Lo source relative to 1; for example, Eff1 takes BE.LoBndZ instead of
						' BE.HiBndZ.
						Select Case looks(currentLook).BE.TestDirection
							Case 1
								' Bounds for every look are read from looks(currentLook), so later
								' looks show the bounds planned as of the current look.
								.Eff1 = BoundedAdjust(looks(currentLook).BE.HiBndZ(PointNum), looks(currentLook).df(PointNum), boundLimit, maxZLookup)
								.Eff2 = BoundedAdjust(looks(currentLook).BH.LoBndZ(PointNum), looks(currentLook).df(PointNum), boundLimit, maxZLookup)
								.Fut1 = BoundedAdjust(looks(currentLook).BFE.LoBndZ(PointNum), looks(currentLook).df(PointNum), boundLimit, maxZLookup)
								.Fut2 = BoundedAdjust(looks(currentLook).BFH.HiBndZ(PointNum), looks(currentLook).df(PointNum), boundLimit, maxZLookup)
							Case 0
								.Eff1 = BoundedAdjust(looks(currentLook).BE.LoBndZ(PointNum), looks(currentLook).df(PointNum), boundLimit, maxZLookup)
								.Eff2 = BoundedAdjust(looks(currentLook).BH.HiBndZ(PointNum), looks(currentLook).df(PointNum), boundLimit, maxZLookup)
								.Fut1 = BoundedAdjust(looks(currentLook).BFE.HiBndZ(PointNum), looks(currentLook).df(PointNum), boundLimit, maxZLookup)
								.Fut2 = BoundedAdjust(looks(currentLook).BFH.LoBndZ(PointNum), looks(currentLook).df(PointNum), boundLimit, maxZLookup)
						End Select
						' A bound that BoundedAdjust returned as exactly plus or minus boundLimit
						' gets the same -1.7E+308 marker used for looks with no observed Z.
						If .Fut1 = (boundLimit) Or .Fut1 = (-boundLimit) Then .Fut1 = -1.7E+308
						If .Fut2 = (boundLimit) Or .Fut2 = (-boundLimit) Then .Fut2 = -1.7E+308
						If .Eff1 = (boundLimit) Or .Eff1 = (-boundLimit) Then .Eff1 = -1.7E+308
						If .Eff2 = (boundLimit) Or .Eff2 = (-boundLimit) Then .Eff2 = -1.7E+308
						.Info = looks(currentLook).InfoVal(PointNum)
						.N = looks(currentLook).N1(PointNum)
						.N1 = looks(currentLook).N1(PointNum)
						.N2 = looks(currentLook).N2(PointNum)
						.Look = PointNum
						.ZType = zTypes(PointNum)
					End With
					' Both branches read InfoVal(PointNum) from looks(currentLook), since
					' .GS(0).Info was set from that same entry above.
					If PointNum > currentLook Then
						.X = looks(currentLook).InfoVal(PointNum)
					Else
						.X = .GS(0).Info
					End If

				End With
			Next PointNum
			' Output is built only when there is at least one look; with NR of zero, XY holds only
			' the unused slot 0.
			If NR > 0 Then
				.NumRows = NR
				Call DesignModel.BuildPanelOutput(0, SpInParms, XY, design.NumPlots1, design.WmfName1, panelObjs(I).Values2(0), panel)
			End If
		End With

	End Sub

End Module
