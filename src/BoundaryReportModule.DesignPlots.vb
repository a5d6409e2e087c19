' Builds a fixed set of 60 paired subjects, derives their means, sums of squares, correlation and
' limits of agreement, then builds up to three group-sequential outputs, each chosen by a panel
' switch. InitializeDesign fills the shared design and subjects arrays, then calls the builders in
' a fixed order: stopping plot, boundary plot, group-sequential panel. BuildStoppingPlot and
' BuildBoundaryPlot share one setup. Each picks a pair of panel entries from the look's design
' number, copies the design's group-sequential parameters, and turns each stage's observed Z and
' boundaries into a point for DesignModel.BuildPanelOutput. The two plots differ in plot type
' code, x-axis label and x values: information in one, stage number in the other.
Option Strict Off
Option Explicit On
Partial Module BoundaryReportModule
	
	''' <summary>
	''' Fills the ByRef design and subjects, computes summary statistics, then dispatches to the
	''' builders; currentLook, looks, infinityValue and zTypes are only passed through to them.
	''' </summary>
	Private Sub InitializeDesign(ByRef currentLook As Integer, ByRef design As DesignModel.GroupSequentialType, ByRef subjects() As DesignModel.GSSubjectType, ByRef looks() As DesignModel.LookType, ByRef infinityValue As Double, ByRef panel As Pass2023.PanelFrm, ByRef panelObjs() As PanelObjects.PanelObjType, ByRef zTypes() As Integer)
		
		Dim j As Integer
		Dim w() As Double
		Dim ww() As Double
		Dim ymw() As Double
		Dim ymww() As Double
		Dim dw() As Double
		Dim obsw() As Integer
		Dim label() As String
		Dim temp As String
		Dim xx As FisherTypes.Record = Nothing
		Dim yy As FisherTypes.Record = Nothing
		Dim dd As FisherTypes.Record = Nothing
		Dim xw() As Double = Nothing
		Dim yw() As Double = Nothing
		Dim diffw() As Double = Nothing
		Dim xyzw() As Double = Nothing
		Dim yxyzw() As Double = Nothing
		Dim dxyzw() As Double = Nothing
		
		' set some default values
        design.Layout = 1
        design.MeanDiffType = 0
        design.LoaCiType = 1
        design.NumVars1 = 1
        design.NumVars1 = 2
        design.CILevel = 95
        design.D.ZMult = 1.96
        design.X.ZMult = 1.96
        design.Y.ZMult = 1.96
		
        design.AlphaAssumptions = 0.05
		
        design.Alpha = design.AlphaAssumptions
		
		' Calculate CIAlpha
		design.CIAlpha = 1 - (design.CILevel / 100)

        ' Compute relevant Z's
        design.D.ZCIAlpha = Math.Abs(DistributionFunctions.InverseNormalNewtonRefined(design.CIAlpha / 2))
        design.X.ZCIAlpha = design.D.ZCIAlpha
        design.Y.ZCIAlpha = design.D.ZCIAlpha

        design.CLAlphaStr = Format(design.CILevel, StringTable.GetResourceString(27325))

        ' Corr keeps this null marker unless both sums of squares later turn out positive.
        design.Corr = Globals.NullValue
        design.NumSubjects = 0
        design.NumMeasurements = 0
        ' Subjects are 1-based: subjects(0) is allocated but never filled, and every later loop
        ' runs from 1 to NumRows.
        design.NumRows = 60
        ReDim subjects(design.NumRows)
        For j = 1 To design.NumRows
            With subjects(j)
                .Row = j
                .SubjectNo = j
                .X.mi = 1
                .Y.mi = 1
                ReDim .X1(1)
                ReDim .X2(1)
                ReDim .Diff(1)
                ' Example: j = 1 gives X1 = ln 1 = 0 and X2 = ln 3 ≈ 1.099; j = 60 gives ln 60 ≈
                ' 4.094 and ln 62 ≈ 4.127. With mi = 1, each subject's mean is its single value.
                .X1(1) = Math.Log(j)
                .X2(1) = Math.Log(j + 2)
                .X.Mean = .X1(1)
                .Y.Mean = .X2(1)
                .Diff(1) = MathHelper.SafeDifference(.X1(1), -.X2(1))
                .D.Mean = MathHelper.SafeDifference(.X.Mean, -.Y.Mean)
            End With
        Next j
		
		design.NumSubjects = design.NumRows
		design.NumMeasurements = 2 * design.NumRows
		
		
        ' Working arrays, 1-based like subjects. w, ww and dw are sorted later, while ymw and ymww
        ' keep the original row order so x and y stay paired for the cross-product sum.
        ReDim w(design.NumRows)
		ReDim ww(design.NumRows)
		ReDim ymw(design.NumRows)
		ReDim ymww(design.NumRows)
		ReDim dw(design.NumRows)
        ReDim obsw(design.NumRows)
		ReDim label(design.NumRows)

        DesignModel.InitMeasurement(design.M1)
        DesignModel.InitMeasurement(design.M2)
        DesignModel.InitMeasurement(design.Diff)

        design.M1.N = design.NumRows
        design.M2.N = design.NumRows
        design.Diff.N = design.NumRows

        For j = 1 To design.NumSubjects
            With subjects(j)
                w(j) = .X1(1)
                ww(j) = .X2(1)
                ymw(j) = .X1(1)
                ymww(j) = .X2(1)
                dw(j) = .Diff(1)
                ' The Mean fields serve as running sums here and become means only after the
                ' division by N below.
                design.M1.Mean = design.M1.Mean + .X1(1)
                design.M2.Mean = design.M2.Mean + .X2(1)
                design.Diff.Mean = design.Diff.Mean + .Diff(1)
                label(j) = .Row.ToString
                obsw(j) = 1
            End With
        Next j
        ' prd is the sum over rows of (x − mean x)(y − mean y); the NumRows > 0 test guards the
        ' divisions by N.
        Dim prd As Double = 0
        If design.NumRows > 0 Then
            design.M1.Mean = design.M1.Mean / design.M1.N
            design.M2.Mean = design.M2.Mean / design.M2.N
            design.Diff.Mean = design.Diff.Mean / design.Diff.N
            For j = 1 To design.NumRows
                Dim dx As Double = ymw(j) - design.M1.Mean
                Dim dy As Double = ymww(j) - design.M2.Mean
                prd = prd + (dx * dy)
            Next j
        End If
		temp = ""
		If design.M1.N > 0 Then
            ' Since N equals NumRows here, ReDim Preserve keeps both size and contents; the sorts
            ' then work on the first N entries.
            ReDim Preserve w(design.M1.N)
            ReDim Preserve ymw(design.M1.N)
            ReDim Preserve ymww(design.M1.N)
            ArrayHelpers.SortValues(design.M1.N, w)
            ReDim Preserve ww(design.M2.N)
            DataFileUtils.HandleExpiredTrial()
            ArrayHelpers.SortValues(design.M2.N, ww)
            DataFileUtils.HandleExpiredTrial()
            ReDim Preserve dw(design.Diff.N)
            ArrayHelpers.SortValues(design.Diff.N, dw)
        End If
		design.M1.Alpha = design.CIAlpha
        design.M2.Alpha = design.CIAlpha
        design.Diff.Alpha = design.CIAlpha
		Global.ArrayHelpers.ResetOutput(xx)
		Global.ArrayHelpers.ResetOutput(yy)
		Global.ArrayHelpers.ResetOutput(dd)
		' With no rows, nothing below runs, so the sums of squares stay unset and Corr keeps its
		' null marker.
		If design.M1.N <= 0 Then Exit Sub
        DesignModel.ComputeMeanStatistics(design.M1.N, w, design.M1.Mean, xx.Count, xw, xyzw, panel)
        DesignModel.ComputeMeanStatistics(design.M2.N, ww, design.M2.Mean, yy.Count, yw, yxyzw, panel)
        DesignModel.ComputeMeanStatistics(design.Diff.N, dw, design.Diff.Mean, dd.Count, diffw, dxyzw, panel)
		' Element 2 of each statistics array is used as the sum of squares. With prd this gives
		' Corr = prd / (√Sxx · √Syy), computed only when both sums are positive, which avoids
		' division by zero.
		design.M1.SumSquares = xw(2)
		design.M2.SumSquares = yw(2)
		design.Diff.SumSquares = diffw(2)
		If (xw(2) > 0) And (yw(2) > 0) Then
			design.Corr = prd / Math.Sqrt(xw(2)) / Math.Sqrt(yw(2))
		End If
        DesignModel.FinalizeMeasurement(design.M1)
        DesignModel.FinalizeMeasurement(design.M2)
        DesignModel.FinalizeMeasurement(design.Diff)

        ' ========================================================

        Global.ArrayHelpers.ComputeLimitsOfAgreement(design.Diff.N, diffw, dxyzw, dd)

        Dim m As PanelObjects.SettingsSetY = Nothing

        m.Group = design.M1.N
		m.LabelCol = 1
        m.LineType = 0
		m.PointType = 0
		m.PlotPattern = -1
        m.StartVar = 1
		m.NumConnect = 2

        ' Counters are reset before the builders, which report through design.NumPlots1.
        design.NumPlots = 0
        design.NumPlots1 = 0
        ' Values2(0) of each of these panel entries acts as an on/off switch; any nonzero value
        ' builds the matching output.
        If panelObjs(1166).Values2(0) <> 0 Then
            BuildStoppingPlot(currentLook, looks, panelObjs, design, subjects, infinityValue, zTypes, panel)
            DataFileUtils.HandleExpiredTrial()
        End If

        If panelObjs(1109).Values2(0) <> 0 Then
            BuildBoundaryPlot(currentLook, looks, panelObjs, design, subjects, infinityValue, zTypes, panel)
            DataFileUtils.HandleExpiredTrial()
        End If

        If panelObjs(1163).Values2(0) <> 0 Then
            BuildGroupSeqPanel(currentLook, looks, panelObjs, design, subjects, infinityValue, zTypes, panel)
            DataFileUtils.HandleExpiredTrial()
        End If
	End Sub
	
	''' <summary>
	''' Builds one point per stage: observed Z up to currentLook, x at the information value,
	''' boundaries from the current look. looks needs entries 0..currentLook, and subjects, zTypes
	''' and looks(currentLook)'s arrays must reach index NumStages.
	''' </summary>
	Private Sub BuildStoppingPlot(ByRef currentLook As Integer, ByRef looks() As DesignModel.LookType, ByRef panelObjs() As PanelObjects.PanelObjType, ByRef design As DesignModel.GroupSequentialType, ByRef subjects() As DesignModel.GSSubjectType, ByRef infinityValue As Double, ByRef zTypes() As Integer, ByRef panel As Pass2023.PanelFrm)
		
		Dim j As Integer
		Dim k As Integer
        Dim x As PlotDrawing.SpInParmsType2
		Dim m As Integer
		
		' A negative stage count exits at once; zero runs the setup but skips BuildPanelOutput at
		' the end.
		m = looks(0).NumStages
		If m < 0 Then
			Exit Sub
		End If
		
		x.CurveFitFlag = 3
		x.Formtype = PlotDrawing.FormType.Standard
		x.VariableLabels = 0
		' GSDesign 1 to 9 picks a pair of consecutive panel entries: k supplies plot settings and
		' the output flag, j the interactive-edit flag. Any other value leaves both at 0, so
		' panelObjs(0) is read.
		Select Case looks(0).GSDesign
			Case 1
                k = 1167
                j = 1168
			Case 2
                k = 1280
                j = 1281
			Case 3
                k = 1282
                j = 1283
			Case 4
                k = 1284
                j = 1285
			Case 5
                k = 1286
                j = 1287
			Case 6
                k = 1288
                j = 1289
            Case 7
                k = 1290
                j = 1291
            Case 8
                k = 1292
                j = 1293
            Case 9
                k = 1294
				j = 1295
		End Select
		x.NumGroups = 1
		ReDim x.GroupName(x.NumGroups)
        x.GroupName(1) = StringTable.GetResourceString(268918)
        x.EditInteractive = panelObjs(j).Values2(0)
        x.Overlay = 0

        x.Labels.XVar = StringTable.GetResourceString(74411)
		x.Labels.YVar = StringTable.GetResourceString(268933)
		x.Labels.T = StringTable.GetResourceString(268963)
		x.DataLabelVar = 0
		x.Labels.X = x.Labels.XVar
		x.Labels.Y = x.Labels.YVar
		x.Labels.T1 = ""
		
		x.OutMsg = x.Labels.T
		x.Labels.XVarDataType = PlotDrawing.VariableDataType.Numeric
		x.Labels.YVarDataType = PlotDrawing.VariableDataType.Numeric
		Dim p(m) As PlotDrawing.PlotArrayType2
		
        x.PlotSubType = panelObjs(k).PlotSubType
        x.ShowRadiusPct = panelObjs(k).ShowRadiusPct
        x.ShowNoInt = panelObjs(k).ShowNoInt

       
		
		x.NumRows = m
		x.GSParms = design.GSParms.Clone
		' Plot type 3 here versus 1 in BuildBoundaryPlot is one of the differences between the two
		' plots; the rest of this parameter setup matches.
		x.GSParms.GSPlotType = 3
		x.GSParms.CrossedEfficacy = 3
		x.GSParms.CrossedFutility = 2
		x.GSParms.GSDesign = looks(0).GSDesign
		x.GSParms.GSDirection = looks(0).AlternativeHypo
		' Label slots 1 to 7 are filled in arrays sized 9. Designs 1 and 4 replace label 2 and
		' designs 4 and 7 replace label 4, so design 4 changes both. BuildActiveLabels must run
		' after these replacements.
		ReDim x.GSParms.OrigLabel(9)
		ReDim x.GSParms.ActiveLabel(9)
        x.GSParms.OrigLabel(1) = StringTable.GetResourceString(55286)
        x.GSParms.OrigLabel(2) = StringTable.GetResourceString(55301)
        x.GSParms.OrigLabel(3) = StringTable.GetResourceString(55330)
        x.GSParms.OrigLabel(4) = StringTable.GetResourceString(55359)
        x.GSParms.OrigLabel(5) = StringTable.GetResourceString(55388)
        x.GSParms.OrigLabel(6) = StringTable.GetResourceString(269006)
        x.GSParms.OrigLabel(7) = StringTable.GetResourceString(269045)
		If (looks(0).GSDesign = 1) Or (looks(0).GSDesign = 4) Then
            x.GSParms.OrigLabel(2) = StringTable.GetResourceString(74792)
		End If
		If (looks(0).GSDesign = 7) Or (looks(0).GSDesign = 4) Then
            x.GSParms.OrigLabel(4) = StringTable.GetResourceString(74827)
		End If
		x.GSParms.BuildActiveLabels()
        ReDim x.GSParms.LineUpDown(9)
		
		Call ApplyLookSettings(x, looks)
		
		For j = 1 To m
			With p(j)
				.Text = subjects(j).Row.ToString
				.W = 1
				.F = 1
			End With
			' Stages after currentLook get −1.7E+308, near the Double minimum, in place of an
			' observed Z; the same value replaces infinite boundaries below.
			If j <= currentLook Then
				p(j).Y = looks(j).Z
			Else
                p(j).Y = -1.7E+308
			End If
			p(j).Group = 1
			ReDim p(j).GS(0)
			With p(j).GS(0)
				' Direction 1 reads HiBndZ for Eff1 and Fut2 and LoBndZ for Eff2 and Fut1;
				' direction 0 swaps every Hi and Lo. Any other direction leaves the four bounds at
				' the defaults of the newly allocated GS(0).
				Select Case looks(currentLook).BE.TestDirection
					Case 1
						.Eff1 = looks(currentLook).BE.HiBndZ(j)
						.Eff2 = looks(currentLook).BH.LoBndZ(j)
						.Fut1 = looks(currentLook).BFE.LoBndZ(j)
						.Fut2 = looks(currentLook).BFH.HiBndZ(j)
					Case 0
						.Eff1 = looks(currentLook).BE.LoBndZ(j)
						.Eff2 = looks(currentLook).BH.HiBndZ(j)
						.Fut1 = looks(currentLook).BFE.HiBndZ(j)
						.Fut2 = looks(currentLook).BFH.LoBndZ(j)
				End Select
				' A boundary equal to infinityValue with either sign is replaced by the same
				' marker used for unreached stages.
				If (.Fut1 = infinityValue) Or (.Fut1 = -infinityValue) Then
                    ' 3/17/2016 Changed to handle infinities
                    .Fut1 = -1.7E+308
				End If
				If (.Fut2 = infinityValue) Or (.Fut2 = -infinityValue) Then
                    ' 3/17/2016 Changed to handle infinities
                    .Fut2 = -1.7E+308
				End If
				If (.Eff1 = infinityValue) Or (.Eff1 = -infinityValue) Then
                    ' 3/17/2016 Changed to handle infinities
                    .Eff1 = -1.7E+308
				End If
				If (.Eff2 = infinityValue) Or (.Eff2 = -infinityValue) Then
                    ' 3/17/2016 Changed to handle infinities
                    .Eff2 = -1.7E+308
				End If
				' Information and sample sizes come from the current look's arrays indexed by
				' stage j, not from looks(j); N is N1 + N2.
				.Info = looks(currentLook).InfoVal(j)
				.N = looks(currentLook).N1(j) + looks(currentLook).N2(j)
				.N1 = looks(currentLook).N1(j)
                .N2 = looks(currentLook).N2(j)
				.Look = j
				.ZType = zTypes(j)
				' Both branches give looks(currentLook).InfoVal(j), since Info was just set from
				' that entry.
				If j > currentLook Then
                    p(j).X = looks(currentLook).InfoVal(j)
				Else
					p(j).X = p(j).GS(0).Info
				End If
			End With 'P(j).GS(0)
		Next j
		
		' Results go into design.NumPlots1 and WmfName1, which BuildBoundaryPlot also writes; plot
		' code 0 selects this plot's layout in BuildPanelOutput.
		If (m > 0) Then
			x.NumRows = m
			Call DesignModel.BuildPanelOutput(0, x, p, design.NumPlots1, design.WmfName1, panelObjs(k).Values2(0), panel)
		End If
	End Sub
	
	''' <summary>
	''' Follows BuildStoppingPlot step for step except for the panel entries, x-axis label, plot
	''' type 1, x = stage number and plot code 1; the same index preconditions apply.
	''' </summary>
	Private Sub BuildBoundaryPlot(ByRef currentLook As Integer, ByRef looks() As DesignModel.LookType, ByRef panelObjs() As PanelObjects.PanelObjType, ByRef design As DesignModel.GroupSequentialType, ByRef subjects() As DesignModel.GSSubjectType, ByRef infinityValue As Double, ByRef zTypes() As Integer, ByRef panel As Pass2023.PanelFrm)
		
		Dim j As Integer
		Dim k As Integer
        Dim x As PlotDrawing.SpInParmsType2
		Dim m As Integer
		
		m = looks(0).NumStages
		If m < 0 Then
			Exit Sub
		End If
		
		x.CurveFitFlag = 3
		x.Formtype = PlotDrawing.FormType.Standard
		x.VariableLabels = 0
		' GSDesign 1 to 9 again picks a pair of consecutive panel entries, k for settings and
		' output flag, j for interactive editing; other values leave both at 0.
		Select Case looks(0).GSDesign
			Case 1
                k = 1110
                j = 1111
			Case 2
                k = 1240
                j = 1241
			Case 3
                k = 1242
                j = 1243
			Case 4
                k = 1244
                j = 1245
			Case 5
                k = 1246
                j = 1247
			Case 6
                k = 1248
                j = 1249
            Case 7
                k = 1250
                j = 1251
            Case 8
                k = 1252
                j = 1253
            Case 9
                k = 1254
                j = 1255

		End Select
		x.NumGroups = 1
		ReDim x.GroupName(x.NumGroups)

        x.GroupName(1) = StringTable.GetResourceString(268918)
        x.EditInteractive = panelObjs(j).Values2(0)
        x.Overlay = 0

        x.Labels.XVar = StringTable.GetResourceString(74400)
		x.Labels.YVar = StringTable.GetResourceString(268933)
		x.Labels.T = StringTable.GetResourceString(268963)
		x.DataLabelVar = 0
		x.Labels.X = x.Labels.XVar
		x.Labels.Y = x.Labels.YVar
		x.Labels.T1 = ""
		
		x.OutMsg = x.Labels.T
		x.Labels.XVarDataType = PlotDrawing.VariableDataType.Numeric
		x.Labels.YVarDataType = PlotDrawing.VariableDataType.Numeric
		Dim p(m) As PlotDrawing.PlotArrayType2
		
        x.PlotSubType = panelObjs(k).PlotSubType
        x.ShowRadiusPct = panelObjs(k).ShowRadiusPct
        x.ShowNoInt = panelObjs(k).ShowNoInt

        x.NumRows = m
		x.GSParms = design.GSParms.Clone
		x.GSParms.GSPlotType = 1
		x.GSParms.CrossedEfficacy = 3
		x.GSParms.CrossedFutility = 2
		x.GSParms.GSDesign = looks(0).GSDesign
		x.GSParms.GSDirection = looks(0).AlternativeHypo
		ReDim x.GSParms.OrigLabel(9)
		ReDim x.GSParms.ActiveLabel(9)
        x.GSParms.OrigLabel(1) = StringTable.GetResourceString(55286)
        x.GSParms.OrigLabel(2) = StringTable.GetResourceString(55301)
        x.GSParms.OrigLabel(3) = StringTable.GetResourceString(55330)
        x.GSParms.OrigLabel(4) = StringTable.GetResourceString(55359)
        x.GSParms.OrigLabel(5) = StringTable.GetResourceString(55388)
        x.GSParms.OrigLabel(6) = StringTable.GetResourceString(269006)
        x.GSParms.OrigLabel(7) = StringTable.GetResourceString(269045)
		If (looks(0).GSDesign = 1) Or (looks(0).GSDesign = 4) Then
            x.GSParms.OrigLabel(2) = StringTable.GetResourceString(74792)
		End If
		If (looks(0).GSDesign = 7) Or (looks(0).GSDesign = 4) Then
            x.GSParms.OrigLabel(4) = StringTable.GetResourceString(74827)
		End If
		x.GSParms.BuildActiveLabels()
        ReDim x.GSParms.LineUpDown(9)
		
		Call ApplyLookSettings(x, looks)
		
		For j = 1 To m
			With p(j)
				.Text = subjects(j).Row.ToString
				.W = 1
				.F = 1
			End With
            ' x is the stage number, so stages are evenly spaced whatever their information
            ' values.
            p(j).X = j
            If j <= currentLook Then
                p(j).Y = looks(j).Z

            Else
                p(j).Y = -1.7E+308

            End If
            p(j).Group = 1
			ReDim p(j).GS(0)
			With p(j).GS(0)
				' Same direction mapping as the stopping plot: direction 0 swaps every Hi and Lo,
				' and other values leave the defaults.
				Select Case looks(currentLook).BE.TestDirection
					Case 1
						.Eff1 = looks(currentLook).BE.HiBndZ(j)
						.Eff2 = looks(currentLook).BH.LoBndZ(j)
						.Fut1 = looks(currentLook).BFE.LoBndZ(j)
						.Fut2 = looks(currentLook).BFH.HiBndZ(j)
					Case 0
						.Eff1 = looks(currentLook).BE.LoBndZ(j)
						.Eff2 = looks(currentLook).BH.HiBndZ(j)
						.Fut1 = looks(currentLook).BFE.HiBndZ(j)
						.Fut2 = looks(currentLook).BFH.LoBndZ(j)
				End Select
				' Infinite boundaries get the same −1.7E+308 marker as stages after currentLook.
				If (.Fut1 = infinityValue) Or (.Fut1 = -infinityValue) Then
                    ' 3/17/2016 Changed to handle infinities
                    .Fut1 = -1.7E+308
				End If
				If (.Fut2 = infinityValue) Or (.Fut2 = -infinityValue) Then
                    ' 3/17/2016 Changed to handle infinities
                    .Fut2 = -1.7E+308
				End If
				If (.Eff1 = infinityValue) Or (.Eff1 = -infinityValue) Then
                    ' 3/17/2016 Changed to handle infinities
                    .Eff1 = -1.7E+308
				End If
				If (.Eff2 = infinityValue) Or (.Eff2 = -infinityValue) Then
                    ' 3/17/2016 Changed to handle infinities
                    .Eff2 = -1.7E+308
				End If
				.Info = looks(currentLook).InfoVal(j)
				.N = looks(currentLook).N1(j) + looks(currentLook).N2(j)
				.N1 = looks(currentLook).N1(j)
                .N2 = looks(currentLook).N2(j)
				.Look = j
				.ZType = zTypes(j)
				
			End With 'P(j).GS(0)
		Next j
		
		' Writes the same NumPlots1 and WmfName1 fields as the stopping plot, which runs first
		' when both switches are on.
		If (m > 0) Then
			x.NumRows = m
			Call DesignModel.BuildPanelOutput(1, x, p, design.NumPlots1, design.WmfName1, panelObjs(k).Values2(0), panel)
		End If
	End Sub
	
End Module
