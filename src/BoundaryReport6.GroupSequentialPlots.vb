' Builds a fixed demonstration data set of 60 paired subjects, summarizes it, and then passes the
' design to the group-sequential plot builders. SetupGroupSequentialDesign first sets the design
' defaults. It then fills the subject rows and the M1, M2 and Diff measurement summaries,
' including the correlation of the two measurements. Finally it calls each plot builder whose
' panel flag is nonzero. AddGroupSequentialPlot turns the looks array into one plot row per stage,
' with the observed Z up to currentLook and the efficacy and futility bounds of the current look.
' State moves only through ByRef parameters, so the plots read the same design and subjects filled
' here.
Partial Module BoundaryReport6
    ''' <summary>
    ''' Every parameter is ByRef, so the design and subjects filled here are the ones the plot
    ''' builders read; currentLook, looks, boundLimit, boundOption and zTypes are only passed on to
    ''' them.
    ''' </summary>
    Private Sub SetupGroupSequentialDesign(ByRef currentLook As Integer, ByRef design As DesignModel.GroupSequentialType, ByRef subjects As DesignModel.GSSubjectType(), ByRef looks As DesignModel.LookType(), ByRef boundLimit As Double, ByRef boundOption As Integer, ByRef panel As Pass2023.PanelFrm, ByRef panelItems As PanelObjects.PanelObjType(), ByRef zTypes As Integer())
        Dim row As Integer
        Dim diffValues() As Double
        Dim sortedX1(), sortedX2(), valuesX1(), valuesX2() As Double
        Dim recordM1 As FisherTypes.Record
        Dim recordM2 As FisherTypes.Record
        Dim recordDiff As FisherTypes.Record

        Dim sumsM1() As Double
        Dim sumsM2() As Double
        Dim sumsDiff() As Double

        Dim detailM1() As Double
        Dim detailM2() As Double
        Dim detailDiff() As Double

        Dim crossProducts As Double
        Dim devX1 As Double
        Dim devX2 As Double

        design.Layout = 1
        design.MeanDiffType = 0
        design.LoaCiType = 1
        design.NumVars1 = 1 : design.NumVars2 = 2
        ' The Z multipliers are fixed at 1.96 alongside the 95 percent CILevel; changing CILevel
        ' alone leaves them as they are, while ZCIAlpha below is recomputed from it.
        design.CILevel = 95.0# : design.D.ZMult = 1.96# : design.X.ZMult = 1.96# : design.Y.ZMult = 1.96#
        design.AlphaAssumptions = 0.05# : design.Alpha = design.AlphaAssumptions

        ' With CILevel 95 this gives CIAlpha = 1 - 0.95 = 0.05, so the inverse normal is asked for
        ' 0.025; Abs keeps the result positive whichever tail sign comes back, and X and Y share
        ' the same value.
        design.CIAlpha = 1.0# - (design.CILevel / 100.0#)
        design.D.ZCIAlpha = System.Math.Abs(DistributionFunctions.InverseNormalNewtonRefined(design.CIAlpha / 2.0#))
        design.X.ZCIAlpha = design.D.ZCIAlpha
        design.Y.ZCIAlpha = design.D.ZCIAlpha
        design.CLAlphaStr = Format(design.CILevel, StringTable.GetResourceString(27325))

        ' Corr keeps NullValue unless both sums of squares later turn out positive.
        design.Corr = Globals.NullValue

        design.NumSubjects = 0
        design.NumMeasurements = 0
        ' Subjects are indexed from 1; ReDim to NumRows gives slots 0 to 60, and slot 0 is left
        ' unused.
        design.NumRows = 60
        ReDim subjects(design.NumRows)
        For row = 1 To design.NumRows
            subjects(row).Row = row
            subjects(row).SubjectNo = row

            subjects(row).X.mi = 1
            subjects(row).Y.mi = 1

            ReDim subjects(row).X1(1), subjects(row).X2(1), subjects(row).Diff(1)
            ' Each subject has one value per method: row 1 gives X1 = ln 1 = 0 and X2 = ln 3, row
            ' 60 gives ln 60 and ln 62, so X2 exceeds X1 in every row.
            subjects(row).X1(1) = System.Math.Log(row + 0)
            subjects(row).X2(1) = System.Math.Log(row + 2)
            subjects(row).X.Mean = subjects(row).X1(1)
            subjects(row).Y.Mean = subjects(row).X2(1)
            ' The second argument is the negated X2, and the same call on the means keeps D.Mean
            ' in step with Diff(1) because each subject's mean is its single value.
            subjects(row).Diff(1) = MathHelper.SafeDifference(subjects(row).X1(1), -subjects(row).X2(1))
            subjects(row).D.Mean = MathHelper.SafeDifference(subjects(row).X.Mean, -subjects(row).Y.Mean)
        Next row
        design.NumSubjects = design.NumRows
        ' Each subject contributes two measurements, so 60 rows give 120.
        design.NumMeasurements = 2 * design.NumRows

        ' The sortedX arrays are sorted later for the statistics, while the valuesX arrays keep
        ' row order so that X1 and X2 stay paired for the cross products.
        ReDim sortedX1(design.NumRows), valuesX1(design.NumRows), sortedX2(design.NumRows), valuesX2(design.NumRows), diffValues(design.NumRows)

        DesignModel.InitMeasurement(design.M1)
        DesignModel.InitMeasurement(design.M2)
        DesignModel.InitMeasurement(design.Diff)

        design.M1.N = design.NumRows
        design.M2.N = design.NumRows
        design.Diff.N = design.NumRows
        For row = 1 To design.NumSubjects
            sortedX1(row) = subjects(row).X1(1)
            sortedX2(row) = subjects(row).X2(1)
            valuesX1(row) = subjects(row).X1(1)
            valuesX2(row) = subjects(row).X2(1)
            diffValues(row) = subjects(row).Diff(1)
            ' The means are built as running sums on top of what InitMeasurement left and are
            ' divided by N after the loop.
            design.M1.Mean += subjects(row).X1(1)
            design.M2.Mean += subjects(row).X2(1)
            design.Diff.Mean += subjects(row).Diff(1)
        Next row
        crossProducts = 0.0#
        ' The guard avoids dividing by a zero count; with NumRows set to 60 above, it always
        ' passes here.
        If design.NumRows > 0 Then
            design.M1.Mean /= design.M1.N
            design.M2.Mean /= design.M2.N
            design.Diff.Mean /= design.Diff.N
            For row = 1 To design.NumRows
                ' Deviations use the unsorted valuesX arrays so that each X1 is matched with the
                ' X2 of the same subject; the sum of their products becomes the numerator of Corr
                ' below.
                devX1 = valuesX1(row) - design.M1.Mean : devX2 = valuesX2(row) - design.M2.Mean
                crossProducts += (devX1 * devX2)
            Next row
        End If

        If design.M1.N > 0.0# Then
            ' N equals NumRows here, so these resizes keep the upper bound at 60 and Preserve
            ' keeps the values; each sort is handed only its own array.
            ReDim Preserve sortedX1(CInt(design.M1.N))
            ReDim Preserve valuesX1(CInt(design.M1.N))
            ReDim Preserve valuesX2(CInt(design.M1.N))
            ArrayHelpers.SortValues(CInt(design.M1.N), sortedX1)
            ReDim Preserve sortedX2(CInt(design.M2.N))
            DataFileUtils.HandleExpiredTrial()
            ArrayHelpers.SortValues(CInt(design.M2.N), sortedX2)
            DataFileUtils.HandleExpiredTrial()
            ReDim Preserve diffValues(CInt(design.Diff.N))
            ArrayHelpers.SortValues(CInt(design.Diff.N), diffValues)
        End If

        design.M1.Alpha = design.CIAlpha : design.M2.Alpha = design.CIAlpha : design.Diff.Alpha = design.CIAlpha
        'reallocate result arrays
        Global.ArrayHelpers.ResetOutput(recordM1)
        Global.ArrayHelpers.ResetOutput(recordM2)
        Global.ArrayHelpers.ResetOutput(recordDiff)

        If design.M1.N > 0.0# Then
            ' Each summary reads the sorted values and the mean computed above; element 2 of each
            ' returned sums array is stored as that measurement's SumSquares.
            DesignModel.ComputeMeanStatistics(design.M1.N, sortedX1, design.M1.Mean, recordM1.Count, sumsM1, detailM1, panel)
            DesignModel.ComputeMeanStatistics(design.M2.N, sortedX2, design.M2.Mean, recordM2.Count, sumsM2, detailM2, panel)
            DesignModel.ComputeMeanStatistics(design.Diff.N, diffValues, design.Diff.Mean, recordDiff.Count, sumsDiff, detailDiff, panel)

            design.M1.SumSquares = sumsM1(2) : design.M2.SumSquares = sumsM2(2) : design.Diff.SumSquares = sumsDiff(2)
            ' Corr is crossProducts divided by the square roots of both sums; if either sum is not
            ' positive, the division is skipped and Corr keeps NullValue.
            If (sumsM1(2) > 0.0#) And (sumsM2(2) > 0.0#) Then
                design.Corr = crossProducts / System.Math.Sqrt(sumsM1(2)) / System.Math.Sqrt(sumsM2(2))
            End If
            DesignModel.FinalizeMeasurement(design.M1)
            DesignModel.FinalizeMeasurement(design.M2)
            DesignModel.FinalizeMeasurement(design.Diff)
            ' The limits of agreement are computed from the Diff sums and detail arrays only after
            ' all three measurements are finalized.
            Global.ArrayHelpers.ComputeLimitsOfAgreement(design.Diff.N, sumsDiff, detailDiff, recordDiff)

            ' The plot counters are reset before any builder runs, so the builders below start
            ' counting from zero.
            design.NumPlots = 0 : design.NumPlots1 = 0

            ' Each plot is built only when its panel item's first Values2 entry is nonzero; they
            ' run in this fixed order and share the same design, looks and counters.
            If panelItems(1166).Values2(0) <> 0 Then
                AddGroupSequentialPlot(currentLook, looks, panelItems, design, subjects, boundLimit, boundOption, zTypes, panel)
                DataFileUtils.HandleExpiredTrial()
            End If
            If panelItems(1109).Values2(0) <> 0 Then
                BuildBoundaryPlot(currentLook, looks, panelItems, design, subjects, boundLimit, boundOption, zTypes, panel)
                DataFileUtils.HandleExpiredTrial()
            End If

            If panelItems(1163).Values2(0) <> 0 Then
                BuildSampleSizePlot(currentLook, looks, panelItems, design, subjects, boundLimit, boundOption, zTypes, panel)
                DataFileUtils.HandleExpiredTrial()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds one plot row per stage of looks(0); looks up to currentLook carry their observed Z,
    ''' and later looks carry only the bounds.
    ''' </summary>
    Private Sub AddGroupSequentialPlot(ByRef currentLook As Integer, ByRef looks As DesignModel.LookType(), ByRef panelItems As PanelObjects.PanelObjType(), ByRef design As DesignModel.GroupSequentialType, ByRef subjects As DesignModel.GSSubjectType(), ByRef boundLimit As Double, ByRef boundOption As Integer, ByRef zTypes As Integer(), ByRef panel As Pass2023.PanelFrm)
        Dim plotIndex, editIndex, look, numStages As Integer

        numStages = looks(0).NumStages
        ' A negative stage count ends the routine; zero stages still fill the settings but skip
        ' the output at the end.
        If numStages < 0 Then Exit Sub
        Dim plotParms As PlotDrawing.SpInParmsType2
        Dim plotRows() As PlotDrawing.PlotArrayType2

        plotParms.CurveFitFlag = 3
        plotParms.Formtype = PlotDrawing.FormType.Standard
        plotParms.VariableLabels = 0

        ' GSDesign 1 to 9 selects the panel items holding the plot settings and the
        ' interactive-edit flag; for any other value both indices stay at 0.
        Select Case looks(0).GSDesign
            Case 1 : plotIndex = 1167 : editIndex = 1168
            Case 2 : plotIndex = 1280 : editIndex = 1281
            Case 3 : plotIndex = 1282 : editIndex = 1283
            Case 4 : plotIndex = 1284 : editIndex = 1285
            Case 5 : plotIndex = 1286 : editIndex = 1287
            Case 6 : plotIndex = 1288 : editIndex = 1289
            Case 7 : plotIndex = 1290 : editIndex = 1291
            Case 8 : plotIndex = 1292 : editIndex = 1293
            Case 9 : plotIndex = 1294 : editIndex = 1295
        End Select

        plotParms.NumGroups = 1
        ReDim plotParms.GroupName(plotParms.NumGroups)
        plotParms.GroupName(1) = StringTable.GetResourceString(268918)
        plotParms.EditInteractive = CInt(panelItems(editIndex).Values2(0))
        plotParms.Overlay = 0
        plotParms.Labels.XVar = StringTable.GetResourceString(74411) : plotParms.Labels.YVar = StringTable.GetResourceString(268948)
        plotParms.Labels.T = StringTable.GetResourceString(268963)
        plotParms.DataLabelVar = 0 : plotParms.Labels.X = plotParms.Labels.XVar
        plotParms.Labels.Y = plotParms.Labels.YVar : plotParms.Labels.T1 = ""
        plotParms.OutMsg = plotParms.Labels.T
        plotParms.Labels.XVarDataType = PlotDrawing.VariableDataType.Numeric
        plotParms.Labels.YVarDataType = PlotDrawing.VariableDataType.Numeric
        plotParms.PlotSubType = panelItems(plotIndex).PlotSubType : plotParms.ShowRadiusPct = panelItems(plotIndex).ShowRadiusPct : plotParms.ShowNoInt = panelItems(plotIndex).ShowNoInt

        plotParms.NumRows = numStages
        ReDim plotRows(numStages)

        ' The settings start from design.GSParms.Clone and are then overridden for this plot type.
        plotParms.GSParms = CType(design.GSParms.Clone, PlotDrawing.SPL_GSType)
        plotParms.GSParms.GSPlotType = 3
        plotParms.GSParms.CrossedEfficacy = 3
        plotParms.GSParms.CrossedFutility = 2
        plotParms.GSParms.GSDesign = looks(0).GSDesign
        plotParms.GSParms.GSDirection = looks(0).AlternativeHypo

        ReDim plotParms.GSParms.OrigLabel(9)
        ReDim plotParms.GSParms.ActiveLabel(9)
        plotParms.GSParms.OrigLabel(1) = StringTable.GetResourceString(269084)
        plotParms.GSParms.OrigLabel(2) = StringTable.GetResourceString(55301)
        plotParms.GSParms.OrigLabel(3) = StringTable.GetResourceString(55330)
        plotParms.GSParms.OrigLabel(4) = StringTable.GetResourceString(55359)
        plotParms.GSParms.OrigLabel(5) = StringTable.GetResourceString(55388)
        plotParms.GSParms.OrigLabel(6) = StringTable.GetResourceString(269099)
        plotParms.GSParms.OrigLabel(7) = StringTable.GetResourceString(269138)
        ' Designs 1 and 4 use different text for label 2, and designs 7 and 4 for label 4, so
        ' design 4 gets both; BuildActiveLabels runs only after every OrigLabel is set.
        If (looks(0).GSDesign = 1) Or (looks(0).GSDesign = 4) Then plotParms.GSParms.OrigLabel(2) = StringTable.GetResourceString(74792)
        If (looks(0).GSDesign = 7) Or (looks(0).GSDesign = 4) Then plotParms.GSParms.OrigLabel(4) = StringTable.GetResourceString(74827)
        plotParms.GSParms.BuildActiveLabels()
        ReDim plotParms.GSParms.LineUpDown(9)

        ' Look options are applied once GSParms is filled and before any row is built.
        ApplyLookOptions(plotParms, looks)

        For look = 1 To numStages
            ' The subjects array must hold at least numStages rows; with the setup above, subject
            ' look has Row equal to look.
            plotRows(look).Text = subjects(look).Row.ToString
            plotRows(look).W = 1.0# : plotRows(look).F = 1.0#
            ' Looks not yet reached get -1.7E+308 as Y, the same value the bound checks below
            ' assign.
            If look <= currentLook Then
                plotRows(look).Y = looks(look).Z
            Else
                plotRows(look).Y = -1.7E+308
            End If
            plotRows(look).Group = 1
            ReDim plotRows(look).GS(0)
            ' The bounds come from the current look's arrays at index look. TestDirection 1 takes
            ' efficacy from BE high and BH low, and futility from BFE low and BFH high; 0 swaps
            ' every high and low.
            Select Case looks(currentLook).BE.TestDirection
                Case 1
                    plotRows(look).GS(0).Eff1 = ResolveBoundedValue(looks(currentLook).BE.HiBndZ(look), looks(currentLook).df(look), boundLimit, boundOption)
                    plotRows(look).GS(0).Eff2 = ResolveBoundedValue(looks(currentLook).BH.LoBndZ(look), looks(currentLook).df(look), boundLimit, boundOption)
                    plotRows(look).GS(0).Fut1 = ResolveBoundedValue(looks(currentLook).BFE.LoBndZ(look), looks(currentLook).df(look), boundLimit, boundOption)
                    plotRows(look).GS(0).Fut2 = ResolveBoundedValue(looks(currentLook).BFH.HiBndZ(look), looks(currentLook).df(look), boundLimit, boundOption)
                Case 0
                    plotRows(look).GS(0).Eff1 = ResolveBoundedValue(looks(currentLook).BE.LoBndZ(look), looks(currentLook).df(look), boundLimit, boundOption)
                    plotRows(look).GS(0).Eff2 = ResolveBoundedValue(looks(currentLook).BH.HiBndZ(look), looks(currentLook).df(look), boundLimit, boundOption)
                    plotRows(look).GS(0).Fut1 = ResolveBoundedValue(looks(currentLook).BFE.HiBndZ(look), looks(currentLook).df(look), boundLimit, boundOption)
                    plotRows(look).GS(0).Fut2 = ResolveBoundedValue(looks(currentLook).BFH.LoBndZ(look), looks(currentLook).df(look), boundLimit, boundOption)
            End Select
            ' A bound that resolves to exactly plus or minus boundLimit is replaced by -1.7E+308;
            ' for example, with boundLimit 8 a Fut1 of -8 becomes -1.7E+308, while -7.9 is kept.
            If (plotRows(look).GS(0).Fut1 = boundLimit) Or (plotRows(look).GS(0).Fut1 = -boundLimit) Then plotRows(look).GS(0).Fut1 = -1.7E+308
            If (plotRows(look).GS(0).Fut2 = boundLimit) Or (plotRows(look).GS(0).Fut2 = -boundLimit) Then plotRows(look).GS(0).Fut2 = -1.7E+308
            If (plotRows(look).GS(0).Eff1 = boundLimit) Or (plotRows(look).GS(0).Eff1 = -boundLimit) Then plotRows(look).GS(0).Eff1 = -1.7E+308
            If (plotRows(look).GS(0).Eff2 = boundLimit) Or (plotRows(look).GS(0).Eff2 = -boundLimit) Then plotRows(look).GS(0).Eff2 = -1.7E+308
            plotRows(look).GS(0).Info = looks(currentLook).InfoVal(look)
            ' N and N1 both take N1(look) from the current look, while N2 takes N2(look).
            plotRows(look).GS(0).N = looks(currentLook).N1(look)
            plotRows(look).GS(0).N1 = looks(currentLook).N1(look)
            plotRows(look).GS(0).N2 = looks(currentLook).N2(look)
            plotRows(look).GS(0).Look = look
            plotRows(look).GS(0).ZType = zTypes(look)

            ' Both branches give X the current look's InfoVal(look), since Info was set from it
            ' above.
            If look > currentLook Then
                plotRows(look).X = looks(currentLook).InfoVal(look)
            Else
                plotRows(look).X = plotRows(look).GS(0).Info
            End If

        Next look
        ' Output is built only when there is at least one stage; the design's NumPlots1 and
        ' WmfName1 are passed along with the plot item's panel value.
        If numStages > 0 Then
            plotParms.NumRows = numStages
            DesignModel.BuildPanelOutput(0, plotParms, plotRows, design.NumPlots1, design.WmfName1, panelItems(plotIndex).Values2(0), panel)
        End If

    End Sub
End Module
