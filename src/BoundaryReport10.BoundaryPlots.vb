' Builds a fixed set of 60 paired measurements and summarises them with means, sums of squares, a
' correlation and difference statistics. It then draws group sequential boundary plots, each one
' enabled by a flag in the panel objects. The statistics routine fills GSData and then calls the
' plot builders, passing along the current look, the per-look boundaries in Looks, Inf_Max and
' ZTypes. The efficacy and futility builders follow the same steps: pick panel object indices from
' the design number, fill labels and GS parameters, build one plot row per stage, then call
' BuildPanelOutput with output mode 0 or 1. The two builders differ only in what goes on the X
' axis and in the plot type.
Partial Module BoundaryReport10

	''' <summary>
	''' Everything this routine reads comes from its own constants and generated data, so GSData is
	''' overwritten from scratch; only the plot builders at the end read the Looks, ZTypes and panel
	''' state supplied by the caller.
	''' </summary>
	Private Sub ComputeDesignStatistics(ByRef CurrentLook As Integer, ByRef GSData As DesignModel.GroupSequentialType, ByRef Subjects() As DesignModel.GSSubjectType, ByRef Looks() As DesignModel.LookType, ByRef Inf_Max As Double, ByRef Panel As Pass2023.PanelFrm, ByRef PanelObj() As PanelObjects.PanelObjType, ByRef ZTypes() As Integer)

		Dim i As Integer
        Dim CrossProd As Double
        Dim Diffs(), C1L(), C1U(), C2L(), C2U() As Double, N() As Integer
        Dim S1(), S1U(), S2(), S2U(), Sdiff(), Sdiffu() As Double
		Dim Smat() As String
		Dim M1Stats, M2Stats, DiffStats As FisherTypes.Record
		Dim PlotSettings As PanelObjects.SettingsSetY

        '=================================================================================
        GSData.Layout = 1
        GSData.MeanDiffType = 0
        GSData.LoaCiType = 1
        GSData.NumVars1 = 1
        GSData.NumVars1 = 2
        ' The interval settings are linked: with CILevel 95, CIAlpha becomes 1 - 95/100 = 0.05,
        ' and the quantile is taken at 0.025. Abs makes the shared ZCIAlpha positive before it is
        ' copied to the D, X and Y parts.
        GSData.CILevel = 95
        GSData.D.ZMult = 1.96
        GSData.X.ZMult = 1.96
        GSData.Y.ZMult = 1.96
        GSData.AlphaAssumptions = 0.05
        GSData.Alpha = GSData.AlphaAssumptions
        GSData.CIAlpha = 1 - GSData.CILevel / 100.0#
        GSData.D.ZCIAlpha = System.Math.Abs(DistributionFunctions.InverseNormalNewtonRefined(GSData.CIAlpha / 2))
        GSData.X.ZCIAlpha = GSData.D.ZCIAlpha
        GSData.Y.ZCIAlpha = GSData.D.ZCIAlpha
        ' The level is formatted with a format string from the resource table, not a literal.
        GSData.CLAlphaStr = Format(GSData.CILevel, StringTable.GetResourceString(27325))
        ' Corr stays at NullValue unless both sums of squares below are positive.
        GSData.Corr = Globals.NullValue
        '=================================================================================
        GSData.NumSubjects = 0
        GSData.NumMeasurements = 0
        ' ReDim to NumRows gives indices 0 to 60; only 1 to 60 are filled, so element 0 stays
        ' default.
        GSData.NumRows = 60
        ReDim Subjects(GSData.NumRows)
	
        For i = 1 To GSData.NumRows
            With Subjects(i)
                .Row = i
                .SubjectNo = i
                .X.mi = 1
                .Y.mi = 1
                ' ReDim (1) makes slots 0 and 1; each subject stores its single measurement in
                ' slot 1.
                ReDim .X1(1)
                ReDim .X2(1)
                ReDim .Diff(1)
                ' Generated values: subject 1 gets X1 = ln 1 = 0 and X2 = ln 3 ≈ 1.0986; subject
                ' 60 gets ln 60 ≈ 4.094 and ln 62 ≈ 4.127. Because i starts at 1, the logarithm is
                ' never taken of zero.
                .X1(1) = System.Math.Log(i)
                .X2(1) = System.Math.Log(i + 2)
                .X.Mean = .X1(1)
                .Y.Mean = .X2(1)
                ' The difference is produced by SafeDifference with the second value negated, and
                ' the subject-level D.Mean uses the same call on the means.
                .Diff(1) = MathHelper.SafeDifference(.X1(1), -.X2(1))
                .D.Mean = MathHelper.SafeDifference(.X.Mean, -.Y.Mean)
            End With
        Next i

        'SAVE DATA
        GSData.NumSubjects = GSData.NumRows
        ' Each subject contributes one X and one Y value, so 60 rows give 120 measurements.
        GSData.NumMeasurements = 2 * GSData.NumRows
        ReDim C1L(GSData.NumRows)
        ReDim C2L(GSData.NumRows)
        ReDim C1U(GSData.NumRows)
        ReDim C2U(GSData.NumRows)
        ReDim Diffs(GSData.NumRows)
        ReDim N(GSData.NumRows)
        ReDim Smat(GSData.NumRows)
        ' InitMeasurement runs before N is set and before the loop below adds into Mean, so the
        ' sums start from whatever state InitMeasurement leaves.
        DesignModel.InitMeasurement(GSData.M1)
        DesignModel.InitMeasurement(GSData.M2)
        DesignModel.InitMeasurement(GSData.Diff)
        GSData.M1.N = GSData.NumRows
        GSData.M2.N = GSData.NumRows
        GSData.Diff.N = GSData.NumRows

        ' Per subject, this copies the values into working arrays and accumulates raw sums in the
        ' Mean fields; those fields hold totals until they are divided by N after the loop.
        For i = 1 To GSData.NumSubjects
            ' C1L/C1U and C2L/C2U hold the same values. The C1 copies get sorted later, while the
            ' C2 copies keep subject order so each X stays paired with its Y for the
            ' cross-product.
            C1L(i) = Subjects(i).X1(1)
            C1U(i) = Subjects(i).X2(1)
            C2L(i) = Subjects(i).X1(1)
            C2U(i) = Subjects(i).X2(1)
            Diffs(i) = Subjects(i).Diff(1)
            GSData.M1.Mean = GSData.M1.Mean + Subjects(i).X1(1)
            GSData.M2.Mean = GSData.M2.Mean + Subjects(i).X2(1)
            GSData.Diff.Mean = GSData.Diff.Mean + Subjects(i).Diff(1)

            Smat(i) = Subjects(i).Row.ToString
            ' Each subject counts as one observation per method.
            N(i) = 1
        Next i
        CrossProd = 0

        '=======================================================================
        'PROCESS DATA

        'MEANS
        If GSData.NumRows > 0 Then
            ' The totals become means here, for example total / 60 for each measure.
            GSData.M1.Mean = GSData.M1.Mean / GSData.M1.N
            GSData.M2.Mean = GSData.M2.Mean / GSData.M2.N
            GSData.Diff.Mean = GSData.Diff.Mean / GSData.Diff.N
            ' The cross-product of deviations uses the unsorted C2 arrays. Sorting happens only
            ' after this loop, so the pairing used here is by subject.
            For i = 1 To GSData.NumRows
                Dim Dev1 As Double, Dev2 As Double
                Dev1 = C2L(i) - GSData.M1.Mean
                Dev2 = C2U(i) - GSData.M2.Mean
                CrossProd = CrossProd + Dev1 * Dev2
            Next i
        End If

		If GSData.M1.N > 0 Then
			' ReDim Preserve trims or keeps each array at N+1 slots; with N = 60 the sizes stay as
			' allocated.
			ReDim Preserve C1L(GSData.M1.N), C2L(GSData.M1.N), C2U(GSData.M1.N)
			' Sorting works on N values of the C1 copies and Diffs. The sorted arrays are what
			' ComputeMeanStatistics receives below.
			ArrayHelpers.SortValues(CInt(GSData.M1.N), C1L)
			ReDim Preserve C1U(GSData.M2.N)
			DataFileUtils.HandleExpiredTrial()
			ArrayHelpers.SortValues(CInt(GSData.M2.N), C1U)
			DataFileUtils.HandleExpiredTrial()
			ReDim Preserve Diffs(GSData.Diff.N)
			ArrayHelpers.SortValues(CInt(GSData.Diff.N), Diffs)
		End If

		
		' All three measures take the same alpha, 0.05 at the 95 level set above.
		GSData.M1.Alpha = GSData.CIAlpha
		GSData.M2.Alpha = GSData.CIAlpha
		GSData.Diff.Alpha = GSData.CIAlpha

		'C.I.S


        Global.ArrayHelpers.ResetOutput(M1Stats)
        Global.ArrayHelpers.ResetOutput(M2Stats)
        Global.ArrayHelpers.ResetOutput(DiffStats)

        ' Without at least one observation there is nothing to summarise and no plot is built.
        If GSData.M1.N <= 0 Then Exit Sub

        ' Each call fills a pair of arrays from the sorted values and the mean. Element 2 of the
        ' first array is then used as that measure's sum of squares.
        DesignModel.ComputeMeanStatistics(GSData.M1.N, C1L, GSData.M1.Mean, M1Stats.Count, S1, S1U, Panel)
        DesignModel.ComputeMeanStatistics(GSData.M2.N, C1U, GSData.M2.Mean, M2Stats.Count, S2, S2U, Panel)
        DesignModel.ComputeMeanStatistics(GSData.Diff.N, Diffs, GSData.Diff.Mean, DiffStats.Count, Sdiff, Sdiffu, Panel)
        GSData.M1.SumSquares = S1(2)
        GSData.M2.SumSquares = S2(2)
        GSData.Diff.SumSquares = Sdiff(2)
        ' Correlation is the cross-product over the square roots of the two sums of squares. If
        ' either sum of squares is 0, the division is skipped and Corr keeps NullValue.
        If (S1(2) > 0 And S2(2) > 0) Then GSData.Corr = CrossProd / System.Math.Sqrt(S1(2)) / System.Math.Sqrt(S2(2))

        ' Sums of squares are assigned before the measurements are finalized, so whatever
        ' FinalizeMeasurement derives can use them.
        DesignModel.FinalizeMeasurement(GSData.M1)
        DesignModel.FinalizeMeasurement(GSData.M2)
        DesignModel.FinalizeMeasurement(GSData.Diff)
        ' Limits of agreement come from the difference statistics arrays and are written into
        ' DiffStats.
        Global.ArrayHelpers.ComputeLimitsOfAgreement(GSData.Diff.N, Sdiff, Sdiffu, DiffStats)
        With PlotSettings
            .N = GSData.M1.N
            .Plot = 1
            .Group = 0
            .Subgroup = 0
            .Series = -1
            .Columns = 1
            .Rows = 2
        End With

        ' Plot counters are cleared before the builders, which receive GSData.NumPlots1 by
        ' reference.
        GSData.NumPlots = 0
        GSData.NumPlots1 = 0
        ' A nonzero Values2(0) in panel entry 1166 enables the efficacy plot, 1109 the futility
        ' plot and 1163 the panel output; each is independent of the others.
        If PanelObj(1166).Values2(0) <> 0 Then
            BuildEfficacyBoundaryPlot(CurrentLook, Looks, PanelObj, GSData, Subjects, Inf_Max, ZTypes, Panel)
            DataFileUtils.HandleExpiredTrial()
        End If

        If PanelObj(1109).Values2(0) <> 0 Then
            BuildFutilityBoundaryPlot(CurrentLook, Looks, PanelObj, GSData, Subjects, Inf_Max, ZTypes, Panel)
            DataFileUtils.HandleExpiredTrial()
        End If

        If PanelObj(1163).Values2(0) <> 0 Then
            BuildGroupSequentialPanel(CurrentLook, Looks, PanelObj, GSData, Subjects, Inf_Max, ZTypes, Panel)
            DataFileUtils.HandleExpiredTrial()
        End If

	End Sub

    ''' <summary>
    ''' Plots Z-values against information. Observed Z is shown only up to CurrentLook, and the
    ''' boundaries for every stage come from the current look's boundary arrays.
    ''' </summary>
    Private Sub BuildEfficacyBoundaryPlot(ByRef CurrentLook As Integer, ByRef Looks() As DesignModel.LookType, ByRef PanelObj() As PanelObjects.PanelObjType, ByRef GSData As DesignModel.GroupSequentialType, ByRef Subjects() As DesignModel.GSSubjectType, ByRef Inf_Max As Double, ByRef ZTypes() As Integer, ByRef Panel As Pass2023.PanelFrm)

        Dim B As Integer
        Dim EditObj, NumPlots As Integer, PlotObj As Integer
        Dim SpInParms As PlotDrawing.SpInParmsType2, InPlot() As PlotDrawing.PlotArrayType2
        ' The stage count comes from look 0. A negative count exits; zero builds nothing and skips
        ' BuildPanelOutput.
        NumPlots = Looks(0).NumStages
        If NumPlots < 0 Then Exit Sub
        SpInParms.CurveFitFlag = 3
        SpInParms.Formtype = PlotDrawing.FormType.Standard
        SpInParms.VariableLabels = 0
	
        ' Designs 1 to 9 each select a pair of panel entries: one holds the plot options and
        ' output flag, the other the edit flag. Any other design leaves both at 0, so entry 0 is
        ' read.
        Select Case Looks(0).GSDesign
            Case 1
                PlotObj = 1167
                EditObj = 1168
            Case 2 : PlotObj = 1280 : EditObj = 1281
            Case 3 : PlotObj = 1282 : EditObj = 1283
            Case 4 : PlotObj = 1284 : EditObj = 1285
            Case 5 : PlotObj = 1286 : EditObj = 1287
            Case 6 : PlotObj = 1288 : EditObj = 1289
            Case 7 : PlotObj = 1290 : EditObj = 1291
            Case 8 : PlotObj = 1292 : EditObj = 1293
            Case 9 : PlotObj = 1294 : EditObj = 1295
        End Select
		SpInParms.NumGroups = 1
		' ReDim to NumGroups gives slots 0 and 1; the single group name goes in slot 1.
		ReDim SpInParms.GroupName(SpInParms.NumGroups)
		SpInParms.GroupName(1) = "Sequential Design"
		SpInParms.EditInteractive = PanelObj(EditObj).Values2(0)
		SpInParms.Overlay = 0
		SpInParms.Labels.XVar = "Look Number"
		SpInParms.Labels.YVar = "Z-Value"
		SpInParms.Labels.T = "Sequential Design"
		SpInParms.DataLabelVar = 0
		SpInParms.Labels.X = SpInParms.Labels.XVar
		SpInParms.Labels.Y = SpInParms.Labels.YVar
		SpInParms.Labels.T1 = ""
		SpInParms.OutMsg = SpInParms.Labels.T
		SpInParms.Labels.XVarDataType = PlotDrawing.VariableDataType.Numeric
		SpInParms.Labels.YVarDataType = PlotDrawing.VariableDataType.Numeric
		SpInParms.PlotSubType = PanelObj(PlotObj).PlotSubType
		SpInParms.ShowRadiusPct = PanelObj(PlotObj).ShowRadiusPct
		SpInParms.ShowNoInt = PanelObj(PlotObj).ShowNoInt
		SpInParms.NumRows = NumPlots
		ReDim InPlot(NumPlots)

        ' Plot GS settings start from GSData.GSParms through Clone and are then overridden; this
        ' builder uses plot type 3.
        SpInParms.GSParms = CType(GSData.GSParms.Clone, PlotDrawing.SPL_GSType)
		SpInParms.GSParms.GSPlotType = 3
		SpInParms.GSParms.CrossedEfficacy = 3
		SpInParms.GSParms.CrossedFutility = 2
		SpInParms.GSParms.GSDesign = Looks(0).GSDesign
		SpInParms.GSParms.GSDirection = Looks(0).AlternativeHypo
		SpInParms.GSParms.OrigLabel = New String(9) {}
		SpInParms.GSParms.ActiveLabel = New String(9) {}

        ' OrigLabel must be filled before BuildActiveLabels runs. Designs 1 and 4 relabel slot 2,
        ' and designs 4 and 7 relabel slot 4, so design 4 gets both changes.
        SpInParms.GSParms.OrigLabel(1) = "Look Number"
        SpInParms.GSParms.OrigLabel(2) = "Cum. Sample Size"
        SpInParms.GSParms.OrigLabel(3) = "Cum. Sample Size/Group"
        SpInParms.GSParms.OrigLabel(4) = "Incremental Cum. Sample Size"
        SpInParms.GSParms.OrigLabel(5) = "Incremental Cum. Sample Size/Group"
        SpInParms.GSParms.OrigLabel(6) = "Information"
        SpInParms.GSParms.OrigLabel(7) = "Cum. Information"
        If Looks(0).GSDesign = 1 Or Looks(0).GSDesign = 4 Then SpInParms.GSParms.OrigLabel(2) = "Sample Size"
        If Looks(0).GSDesign = 7 Or Looks(0).GSDesign = 4 Then SpInParms.GSParms.OrigLabel(4) = "Incremental Sample Size"


        SpInParms.GSParms.BuildActiveLabels()
        ' LineUpDown is reallocated with 10 empty slots before SetupGSPlotParms is given the
        ' parameters and the looks.
        ReDim SpInParms.GSParms.LineUpDown(9)
        SetupGSPlotParms(SpInParms, Looks)

        For B = 1 To NumPlots
            With InPlot(B)
                .Text = Subjects(B).Row.ToString
                .W = 1
                .F = 1
                ' Looks after CurrentLook have no observed Z yet, so their Y gets -1.7E+308, the
                ' same value used below for infinite boundaries.
                If B <= CurrentLook Then .Y = Looks(B).Z Else .Y = -1.7E+308
                .Group = 1
                ReDim .GS(0)
                With .GS(0)
                    ' Only LOWER and UPPER directions assign boundaries. LOWER takes BE high, BH
                    ' low, BFE low and BFH high; UPPER swaps each high and low. Any other
                    ' direction leaves all four at 0.
                    Select Case Looks(CurrentLook).BE.TestDirection
                        Case DesignModel.CRITICALVALUE1SIDEDTYPE.LOWER
                            .Eff1 = Looks(CurrentLook).BE.HiBndZ(B)
                            .Eff2 = Looks(CurrentLook).BH.LoBndZ(B)
                            .Fut1 = Looks(CurrentLook).BFE.LoBndZ(B)
                            .Fut2 = Looks(CurrentLook).BFH.HiBndZ(B)
                        Case DesignModel.CRITICALVALUE1SIDEDTYPE.UPPER
                            .Eff1 = Looks(CurrentLook).BE.LoBndZ(B)
                            .Eff2 = Looks(CurrentLook).BH.HiBndZ(B)
                            .Fut1 = Looks(CurrentLook).BFE.HiBndZ(B)
                            .Fut2 = Looks(CurrentLook).BFH.LoBndZ(B)
                    End Select
                    ' A boundary equal to plus or minus Inf_Max is replaced with -1.7E+308. For
                    ' example, if Inf_Max is 1E+10 and a futility bound is -1E+10, Fut1 becomes
                    ' -1.7E+308; ordinary finite bounds pass through unchanged.
                    If .Fut1 = Inf_Max Or .Fut1 = -Inf_Max Then .Fut1 = -1.7E+308
                    If .Fut2 = Inf_Max Or .Fut2 = -Inf_Max Then .Fut2 = -1.7E+308
                    If .Eff1 = Inf_Max Or .Eff1 = -Inf_Max Then .Eff1 = -1.7E+308
                    If .Eff2 = Inf_Max Or .Eff2 = -Inf_Max Then .Eff2 = -1.7E+308
                    .Info = Looks(CurrentLook).InfoVal(B)
                    ' Total size adds both groups, for example N1 = 30 and N2 = 30 give N = 60.
                    .N = Looks(CurrentLook).N1(B) + Looks(CurrentLook).N2(B)
                    .N1 = Looks(CurrentLook).N1(B)
                    .N2 = Looks(CurrentLook).N2(B)
                    .Look = B
                    .ZType = ZTypes(B)
                End With
                ' Either branch yields the current look's InfoVal for stage B, so X is information
                ' at every stage, observed or not.
                If B > CurrentLook Then .X = Looks(CurrentLook).InfoVal(B) Else .X = .GS(0).Info
            End With
        Next B
        If NumPlots > 0 Then
            SpInParms.NumRows = NumPlots
            ' Mode 0 sends this plot to the output. Plot count and file name go back through
            ' GSData.NumPlots1 and WmfName1, and the plot entry's Values2(0) is passed along.
            DesignModel.BuildPanelOutput(0, SpInParms, InPlot, GSData.NumPlots1, GSData.WmfName1, PanelObj(PlotObj).Values2(0), Panel)
        End If

    End Sub

    ''' <summary>
    ''' Uses the same row and boundary construction as the efficacy plot, but uses plot type 1, a
    ''' different set of panel entries, look number on the X axis, and output mode 1.
    ''' </summary>
    Private Sub BuildFutilityBoundaryPlot(ByRef CurrentLook As Integer, ByRef Looks() As DesignModel.LookType, ByRef PanelObj() As PanelObjects.PanelObjType, ByRef GSData As DesignModel.GroupSequentialType, ByRef Subjects() As DesignModel.GSSubjectType, ByRef Inf_Max As Double, ByRef ZTypes() As Integer, ByRef Panel As Pass2023.PanelFrm)

        Dim B As Integer
        Dim EditObj, NumPlots As Integer, PlotObj As Integer
        Dim SpInParms As PlotDrawing.SpInParmsType2, InPlot() As PlotDrawing.PlotArrayType2
        NumPlots = Looks(0).NumStages
        If NumPlots < 0 Then Exit Sub
        SpInParms.CurveFitFlag = 3
        SpInParms.Formtype = PlotDrawing.FormType.Standard
        SpInParms.VariableLabels = 0
	
        ' Designs 1 to 9 map to the futility plot and edit entries; any other design leaves both
        ' indices at 0.
        Select Case Looks(0).GSDesign
            Case 1
                PlotObj = 1110
                EditObj = 1111
            Case 2 : PlotObj = 1240 : EditObj = 1241
            Case 3 : PlotObj = 1242 : EditObj = 1243
            Case 4 : PlotObj = 1244 : EditObj = 1245
            Case 5 : PlotObj = 1246 : EditObj = 1247
            Case 6 : PlotObj = 1248 : EditObj = 1249
            Case 7 : PlotObj = 1250 : EditObj = 1251
            Case 8 : PlotObj = 1252 : EditObj = 1253
            Case 9 : PlotObj = 1254 : EditObj = 1255
        End Select
		SpInParms.NumGroups = 1
		ReDim SpInParms.GroupName(SpInParms.NumGroups)
		SpInParms.GroupName(1) = "Sequential Design"
		SpInParms.EditInteractive = PanelObj(EditObj).Values2(0)
		SpInParms.Overlay = 0
		SpInParms.Labels.XVar = "Look Maximum"
		SpInParms.Labels.YVar = "Z-Value"
		SpInParms.Labels.T = "Sequential Design"
		SpInParms.DataLabelVar = 0
		SpInParms.Labels.X = SpInParms.Labels.XVar
		SpInParms.Labels.Y = SpInParms.Labels.YVar
		SpInParms.Labels.T1 = ""
		SpInParms.OutMsg = SpInParms.Labels.T
		SpInParms.Labels.XVarDataType = PlotDrawing.VariableDataType.Numeric
		SpInParms.Labels.YVarDataType = PlotDrawing.VariableDataType.Numeric
		SpInParms.PlotSubType = PanelObj(PlotObj).PlotSubType
		SpInParms.ShowRadiusPct = PanelObj(PlotObj).ShowRadiusPct
		SpInParms.ShowNoInt = PanelObj(PlotObj).ShowNoInt
		SpInParms.NumRows = NumPlots
		ReDim InPlot(NumPlots)

        ' Starts from the shared GS parameters via Clone, then sets plot type 1 while keeping the
        ' same crossed efficacy and futility codes as the efficacy plot.
        SpInParms.GSParms = CType(GSData.GSParms.Clone, PlotDrawing.SPL_GSType)
		SpInParms.GSParms.GSPlotType = 1
		SpInParms.GSParms.CrossedEfficacy = 3
		SpInParms.GSParms.CrossedFutility = 2
		SpInParms.GSParms.GSDesign = Looks(0).GSDesign
		SpInParms.GSParms.GSDirection = Looks(0).AlternativeHypo
		SpInParms.GSParms.OrigLabel = New String(9) {}
		SpInParms.GSParms.ActiveLabel = New String(9) {}

        SpInParms.GSParms.OrigLabel(1) = "Look Number"
        SpInParms.GSParms.OrigLabel(2) = "Cum. Sample Size"
        SpInParms.GSParms.OrigLabel(3) = "Cum. Sample Size/Group"
        SpInParms.GSParms.OrigLabel(4) = "Incremental Cum. Sample Size"
        SpInParms.GSParms.OrigLabel(5) = "Incremental Cum. Sample Size/Group"
        SpInParms.GSParms.OrigLabel(6) = "Information"
        SpInParms.GSParms.OrigLabel(7) = "Cum. Information"
        If Looks(0).GSDesign = 1 Or Looks(0).GSDesign = 4 Then SpInParms.GSParms.OrigLabel(2) = "Sample Size"
        If Looks(0).GSDesign = 7 Or Looks(0).GSDesign = 4 Then SpInParms.GSParms.OrigLabel(4) = "Incremental Sample Size"


        SpInParms.GSParms.BuildActiveLabels()
        ReDim SpInParms.GSParms.LineUpDown(9)
        SetupGSPlotParms(SpInParms, Looks)

        For B = 1 To NumPlots
            With InPlot(B)
                .Text = Subjects(B).Row.ToString
                .W = 1
                .F = 1
                .X = B 'So we plot 1-NumPlots
                ' Observed Z only up to CurrentLook; later stages get the -1.7E+308 value.
                If B <= CurrentLook Then .Y = Looks(B).Z Else .Y = -1.7E+308
                .Group = 1
                ReDim .GS(0)
                With .GS(0)
                    ' Boundary selection matches the efficacy plot exactly, so a change to the
                    ' direction mapping there must be mirrored here.
                    Select Case Looks(CurrentLook).BE.TestDirection
                        Case DesignModel.CRITICALVALUE1SIDEDTYPE.LOWER
                            .Eff1 = Looks(CurrentLook).BE.HiBndZ(B)
                            .Eff2 = Looks(CurrentLook).BH.LoBndZ(B)
                            .Fut1 = Looks(CurrentLook).BFE.LoBndZ(B)
                            .Fut2 = Looks(CurrentLook).BFH.HiBndZ(B)
                        Case DesignModel.CRITICALVALUE1SIDEDTYPE.UPPER
                            .Eff1 = Looks(CurrentLook).BE.LoBndZ(B)
                            .Eff2 = Looks(CurrentLook).BH.HiBndZ(B)
                            .Fut1 = Looks(CurrentLook).BFE.HiBndZ(B)
                            .Fut2 = Looks(CurrentLook).BFH.LoBndZ(B)
                    End Select
                    ' Infinite bounds, those equal to plus or minus Inf_Max, become -1.7E+308 just
                    ' as in the efficacy plot.
                    If .Fut1 = Inf_Max Or .Fut1 = -Inf_Max Then .Fut1 = -1.7E+308
                    If .Fut2 = Inf_Max Or .Fut2 = -Inf_Max Then .Fut2 = -1.7E+308
                    If .Eff1 = Inf_Max Or .Eff1 = -Inf_Max Then .Eff1 = -1.7E+308
                    If .Eff2 = Inf_Max Or .Eff2 = -Inf_Max Then .Eff2 = -1.7E+308
                    .Info = Looks(CurrentLook).InfoVal(B)
                    .N = Looks(CurrentLook).N1(B) + Looks(CurrentLook).N2(B)
                    .N1 = Looks(CurrentLook).N1(B)
                    .N2 = Looks(CurrentLook).N2(B)
                    .Look = B
                    .ZType = ZTypes(B)
                End With
            End With
        Next B
        If NumPlots > 0 Then
            SpInParms.NumRows = NumPlots
            ' Mode 1 distinguishes this output from the efficacy plot. It writes through the same
            ' NumPlots1 and WmfName1 fields.
            DesignModel.BuildPanelOutput(1, SpInParms, InPlot, GSData.NumPlots1, GSData.WmfName1, PanelObj(PlotObj).Values2(0), Panel)
        End If

    End Sub

End Module
