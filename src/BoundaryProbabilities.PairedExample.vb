' Builds a fixed 60-subject paired-measurement example, computes means, sums of squares, the
' correlation and limits of agreement for the two measurements and their difference, and then
' draws whichever group sequential boundary plots the panel flags turn on. BuildSequentialReport
' fills gsData and subjects in place and passes them, together with the look data, boundary limit,
' solve method and Z types, to the plot builders. AddBoundaryPlot turns each stage's boundary Z
' values from the current look into plot points and hands them to DesignModel.BuildPanelOutput.
' The steps must run in order: subject data, then summary statistics, then plots.
Partial Module BoundaryProbabilities

    ''' <summary>
    ''' All arguments are ByRef, so the caller sees the rebuilt gsData and subjects arrays.
    ''' currentLook, looks, boundLimit, solveMethod and zTypes are not read here; they are only
    ''' forwarded to the plot routines.
    ''' </summary>
    Private Sub BuildSequentialReport(ByRef currentLook As Integer, ByRef gsData As DesignModel.GroupSequentialType, ByRef subjects As DesignModel.GSSubjectType(), ByRef looks As DesignModel.LookType(), ByRef boundLimit As Double, ByRef solveMethod As Integer, ByRef panel As Pass2023.PanelFrm, ByRef panelObjects As PanelObjects.PanelObjType(), ByRef zTypes As Integer())
        Dim row As Integer
        Dim sortedX1() As Double, measureCounts() As Integer, x1Values() As Double
        Dim devX1 As Double, sumCrossProducts As Double, sortedX2() As Double
        Dim x2Values() As Double, diffValues() As Double
        Dim x1Result As FisherTypes.Record
        Dim x2Result As FisherTypes.Record
        Dim diffResult As FisherTypes.Record
        Dim rowLabels() As String, outputText As String
        Dim rocCell As ReportTypes.PanelCell, x1Stats() As Double
        Dim x1Work() As Double, x2Stats() As Double
        Dim devX2 As Double, x2Work() As Double, diffStats() As Double, diffWork() As Double
        Dim halfAlpha As Double

        'Two sample paired t-test

        gsData.Layout = 1
        gsData.MeanDiffType = 0 'Paired mean difference type- Regular Mean Difference

        gsData.LoaCiType = 1 'Using ZAlpha2, Two Sided Limits of agreement CI Type
        'Ratio Log Limits of Agreement CI Type
        '1=Using Z(alpha/2)
        '2=Using Z(alpha/1.13223)/2
        '3=Using Tnu(1-alpha/2)

        gsData.NumVars1 = 1
        gsData.NumVars1 = 2
        gsData.CILevel = 95.0#
        gsData.D.ZMult = 1.96
        gsData.X.ZMult = 1.96
        gsData.Y.ZMult = 1.96
        gsData.AlphaAssumptions = 0.05
        gsData.Alpha = gsData.AlphaAssumptions
        ' The CI alpha comes from the percentage level: 95 gives 1 - 0.95 = 0.05.
        gsData.CIAlpha = 1.0# - gsData.CILevel / 100.0#

        'With statement allow to you take value as reference instead of Value copy
        With gsData.D
            halfAlpha = gsData.CIAlpha / 2.0#
            ' halfAlpha is 0.05 / 2 = 0.025. Abs keeps the two-sided multiplier positive whichever
            ' tail sign the inverse returns.
            .ZCIAlpha = Math.Abs(DistributionFunctions.InverseNormalNewtonRefined(halfAlpha))
        End With

        ' X and Y share the difference's critical value because all three use the same CI level.
        gsData.X.ZCIAlpha = gsData.D.ZCIAlpha
        gsData.Y.ZCIAlpha = gsData.D.ZCIAlpha

        gsData.CLAlphaStr = Format(gsData.CILevel, StringTable.GetResourceString(27325))
        gsData.Corr = Globals.NullValue
        gsData.NumSubjects = 0
        gsData.NumMeasurements = 0
        gsData.NumRows = 60
        ' ReDim to NumRows gives indices 0 to 60. Element 0 is left unused and every loop here
        ' runs from 1.
        ReDim subjects(gsData.NumRows)
        For row = 1 To gsData.NumRows
            With subjects(row)
                .Row = row
                .SubjectNo = row
                .X.mi = 1
                .Y.mi = 1
                ReDim .X1(1)
                ReDim .X2(1)
                ReDim .Diff(1)
                ' The example values are X1 = ln(row) and X2 = ln(row + 2). For row 1 that gives 0
                ' and ln 3, about 1.0986. Each subject holds one measurement per variable,
                ' matching mi = 1.
                .X1(1) = Math.Log(row)
                .X2(1) = Math.Log(row + 2)
                .X.Mean = .X1(1)
                .Y.Mean = .X2(1)
                .Diff(1) = ValueConverter.SafeDifference(.X1(1), -.X2(1))
                .D.Mean = ValueConverter.SafeDifference(.X.Mean, -.Y.Mean)
            End With
        Next row

        gsData.NumSubjects = gsData.NumRows
        gsData.NumMeasurements = 2 * gsData.NumRows
        ' These arrays are 1-based like subjects. The sorted copies feed the statistics, while
        ' x1Values and x2Values keep subject order for the cross products.
        ReDim sortedX1(gsData.NumRows), sortedX2(gsData.NumRows), x1Values(gsData.NumRows), x2Values(gsData.NumRows), diffValues(gsData.NumRows)
        ReDim measureCounts(gsData.NumRows), rowLabels(gsData.NumRows)
        DesignModel.InitMeasurement(gsData.M1)
        DesignModel.InitMeasurement(gsData.M2)
        DesignModel.InitMeasurement(gsData.Diff)

        gsData.M1.N = gsData.NumRows
        gsData.M2.N = gsData.NumRows
        gsData.Diff.N = gsData.NumRows
        ' The Mean fields act as running sums here and are divided by N below, so they depend on
        ' the starting values left by InitMeasurement.
        For row = 1 To gsData.NumSubjects
            With subjects(row)
                sortedX1(row) = .X1(1)
                sortedX2(row) = .X2(1)
                x1Values(row) = .X1(1)
                x2Values(row) = .X2(1)
                diffValues(row) = .Diff(1)
                gsData.M1.Mean = gsData.M1.Mean + .X1(1)
                gsData.M2.Mean = gsData.M2.Mean + .X2(1)
                gsData.Diff.Mean = gsData.Diff.Mean + .Diff(1)
                rowLabels(row) = .Row.ToString
                measureCounts(row) = 1
            End With
        Next row

        ' sumCrossProducts gathers the sum of (x1 - mean1)(x2 - mean2), the numerator of the
        ' correlation computed further down.
        sumCrossProducts = 0.0#
        ' This guards the division by N. With zero rows the means stay as sums and the cross
        ' product stays 0.
        If gsData.NumRows > 0 Then
            gsData.M1.Mean = gsData.M1.Mean / gsData.M1.N
            gsData.M2.Mean = gsData.M2.Mean / gsData.M2.N
            gsData.Diff.Mean = gsData.Diff.Mean / gsData.Diff.N
            For row = 1 To gsData.NumRows
                devX1 = x1Values(row) - gsData.M1.Mean
                devX2 = x2Values(row) - gsData.M2.Mean
                sumCrossProducts = sumCrossProducts + devX1 * devX2
            Next row
        End If

        outputText = ""
        If gsData.M1.N > 0 Then
            ' N equals NumRows here, so these Preserve resizes keep every element. Only sortedX1,
            ' sortedX2 and diffValues are sorted; the cross products were already taken from
            ' unsorted data.
            ReDim Preserve sortedX1(gsData.M1.N), x1Values(gsData.M1.N), x2Values(gsData.M1.N)
            ArrayOps.SortValues(CInt(gsData.M1.N), sortedX1)
            ReDim Preserve sortedX2(gsData.M2.N)
            Call DataFileUtils.HandleExpiredTrial()
            ArrayOps.SortValues(CInt(gsData.M2.N), sortedX2)
            Call DataFileUtils.HandleExpiredTrial()
            ReDim Preserve diffValues(gsData.Diff.N)
            ArrayOps.SortValues(CInt(gsData.Diff.N), diffValues)
        End If

        gsData.M1.Alpha = gsData.CIAlpha
        gsData.M2.Alpha = gsData.CIAlpha
        gsData.Diff.Alpha = gsData.CIAlpha
        Call ArrayHelpers.ResetOutput(x1Result)
        Call ArrayHelpers.ResetOutput(x2Result)
        Call ArrayHelpers.ResetOutput(diffResult)

        'Tolerance limits and related parameters
        If gsData.M1.N > 0 Then
            ' Each call receives the sorted values and the mean, and fills a stats array and a
            ' work array. Element 2 of each stats array is what this routine then stores as the
            ' sum of squares.
            Call DesignModel.ComputeMeanStatistics(gsData.M1.N, sortedX1, gsData.M1.Mean, x1Result.Count, x1Stats, x1Work, panel)
            Call DesignModel.ComputeMeanStatistics(gsData.M2.N, sortedX2, gsData.M2.Mean, x2Result.Count, x2Stats, x2Work, panel)
            Call DesignModel.ComputeMeanStatistics(gsData.Diff.N, diffValues, gsData.Diff.Mean, diffResult.Count, diffStats, diffWork, panel)
            gsData.M1.SumSquares = x1Stats(2)
            gsData.M2.SumSquares = x2Stats(2)
            gsData.Diff.SumSquares = diffStats(2)
            ' r = Sxy / sqrt(Sxx) / sqrt(Syy) is formed only when both sums of squares are
            ' positive. Otherwise Corr keeps the NullValue set earlier, which avoids a division by
            ' zero for a constant variable.
            If x1Stats(2) > 0.0# And x2Stats(2) > 0.0# Then
                gsData.Corr = sumCrossProducts / Math.Sqrt(x1Stats(2)) / Math.Sqrt(x2Stats(2))
            End If
            Call DesignModel.FinalizeMeasurement(gsData.M1)
            Call DesignModel.FinalizeMeasurement(gsData.M2)
            Call DesignModel.FinalizeMeasurement(gsData.Diff)
            ' Limits of agreement are built from the difference statistics only and written into
            ' diffResult.
            Call ArrayHelpers.ComputeLimitsOfAgreement(gsData.Diff.N, diffStats, diffWork, diffResult)

            'INput ROC Values
            rocCell.n = CInt(gsData.M1.N)
            rocCell.rstart = 1
            rocCell.StudyType = 0
            rocCell.RocType = 0
            rocCell.RocTransType = -1
            rocCell.NumColumns = 1
            rocCell.NumRocColumns = 2
            ' The plot counters are reset so the plot routines start from zero. AddBoundaryPlot
            ' passes NumPlots1 on to BuildPanelOutput.
            gsData.NumPlots = 0
            gsData.NumPlots1 = 0

            ' Each plot is drawn only when its panel flag Values2(0) is non-zero. The three checks
            ' are independent, so any combination of the plots can be produced.
            If panelObjects(1166).Values2(0) <> 0 Then
                Call AddBoundaryPlot(currentLook, looks, panelObjects, gsData, subjects, boundLimit, solveMethod, zTypes, panel)
                Call DataFileUtils.HandleExpiredTrial()
            End If

            If panelObjects(1109).Values2(0) <> 0 Then
                Call BuildBoundaryPlot(currentLook, looks, panelObjects, gsData, subjects, boundLimit, solveMethod, zTypes, panel)
                Call DataFileUtils.HandleExpiredTrial()
            End If

            If panelObjects(1163).Values2(0) <> 0 Then
                Call BuildSampleSizeBoundaryPlot(currentLook, looks, panelObjects, gsData, subjects, boundLimit, solveMethod, zTypes, panel)
                Call DataFileUtils.HandleExpiredTrial()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds one point per stage for a boundary-versus-information plot. Stages up to currentLook
    ''' show their observed Z, and every stage carries the efficacy and futility bounds taken from
    ''' looks(currentLook).
    ''' </summary>
    Private Sub AddBoundaryPlot(ByRef currentLook As Integer, ByRef looks As DesignModel.LookType(), ByRef panelObjects As PanelObjects.PanelObjType(), ByRef gsData As DesignModel.GroupSequentialType, ByRef subjects As DesignModel.GSSubjectType(), ByRef boundLimit As Double, ByRef solveMethod As Integer, ByRef zTypes As Integer(), ByRef panel As Pass2023.PanelFrm)
        Dim plotParms As PlotDrawing.SpInParmsType2
        Dim points As PlotDrawing.PlotArrayType2()
        Dim editIndex As Integer
        Dim plotIndex As Integer
        Dim numStages As Integer
        Dim look As Integer

        numStages = looks(0).NumStages
        ' A negative stage count exits at once. A count of zero still fills the parameters but
        ' skips the output call at the end.
        If numStages < 0 Then Exit Sub

        plotParms.CurveFitFlag = 3
        plotParms.Formtype = PlotDrawing.FormType.Standard
        plotParms.VariableLabels = 0
        ' GSDesign 1 to 9 selects a pair of panel objects: plotIndex holds the plot settings and
        ' output target, and editIndex holds the interactive-edit flag. Any other design leaves
        ' both indices at zero, so element 0 is read.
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
        plotParms.NumGroups = 1
        ReDim plotParms.GroupName(plotParms.NumGroups)
        plotParms.GroupName(1) = StringTable.GetResourceString(268918)  'GS Stage
        plotParms.EditInteractive = panelObjects(editIndex).Values2(0)
        plotParms.Overlay = 0
        plotParms.Labels.XVar = StringTable.GetResourceString(74411)
        plotParms.Labels.YVar = StringTable.GetResourceString(268948)
        plotParms.Labels.T = StringTable.GetResourceString(268963)
        plotParms.DataLabelVar = 0
        plotParms.Labels.X = plotParms.Labels.XVar
        plotParms.Labels.Y = plotParms.Labels.YVar
        plotParms.Labels.T1 = ""
        plotParms.OutMsg = plotParms.Labels.T
        plotParms.Labels.XVarDataType = PlotDrawing.VariableDataType.Numeric
        plotParms.Labels.YVarDataType = PlotDrawing.VariableDataType.Numeric
        plotParms.PlotSubType = panelObjects(plotIndex).PlotSubType
        plotParms.ShowRadiusPct = panelObjects(plotIndex).ShowRadiusPct
        plotParms.ShowNoInt = panelObjects(plotIndex).ShowNoInt
        plotParms.NumRows = numStages
        ReDim points(numStages)
        plotParms.GSParms = gsData.GSParms.Clone
        plotParms.GSParms.GSPlotType = 3
        plotParms.GSParms.CrossedEfficacy = 3
        plotParms.GSParms.CrossedFutility = 2
        plotParms.GSParms.GSDesign = looks(0).GSDesign
        plotParms.GSParms.GSDirection = looks(0).AlternativeHypo
        ' The label arrays span 0 to 9, but only 1 to 7 are set here.
        ReDim plotParms.GSParms.OrigLabel(9)
        ReDim plotParms.GSParms.ActiveLabel(9)
        plotParms.GSParms.OrigLabel(1) = StringTable.GetResourceString(269084)
        plotParms.GSParms.OrigLabel(2) = StringTable.GetResourceString(55301)
        plotParms.GSParms.OrigLabel(3) = StringTable.GetResourceString(55330)
        plotParms.GSParms.OrigLabel(4) = StringTable.GetResourceString(55359)
        plotParms.GSParms.OrigLabel(5) = StringTable.GetResourceString(55388)
        plotParms.GSParms.OrigLabel(6) = StringTable.GetResourceString(269099)
        plotParms.GSParms.OrigLabel(7) = StringTable.GetResourceString(269138)
        ' Design 4 meets both conditions, so it replaces labels 2 and 4. These overrides come
        ' before BuildActiveLabels so the active labels pick them up.
        If looks(0).GSDesign = 1 Or looks(0).GSDesign = 4 Then
            plotParms.GSParms.OrigLabel(2) = StringTable.GetResourceString(74792)
        End If
        If looks(0).GSDesign = 7 Or looks(0).GSDesign = 4 Then
            plotParms.GSParms.OrigLabel(4) = StringTable.GetResourceString(74827)
        End If
        plotParms.GSParms.BuildActiveLabels()
        ' LineUpDown is sized before SetLineUpDown fills it from the look data.
        ReDim plotParms.GSParms.LineUpDown(9)
        Call SetLineUpDown(plotParms, looks)
        For look = 1 To numStages
            With points(look)
                ' Point text comes from subjects(look).Row, so subjects must hold at least
                ' numStages entries. With the 60-row example, stage k is labelled "k".
                .Text = subjects(look).Row.ToString
                .W = 1.0#
                .F = 1.0#
                ' Observed Z is plotted only for looks already reached. Later stages get the VoidY
                ' value -1.7E+308.
                If (look <= currentLook) Then
                    .Y = looks(look).Z
                Else
                    .Y = -1.7E+308 'VoidY
                End If
                .Group = 1
                ReDim .GS(0)
                With .GS(0)
                    ' Direction 1 takes the hi efficacy and lo harm/futility bounds, and direction
                    ' 0 swaps hi and lo. Any other value leaves the four bounds at the defaults of
                    ' the freshly ReDimmed element.
                    Select Case looks(currentLook).BE.TestDirection
                        Case 1
                            ' Every stage reads its bounds and df from looks(currentLook), not
                            ' looks(look). Each Z bound is converted by SolveBounded using the
                            ' stage df, boundLimit and solveMethod.
                            .Eff1 = SolveBounded(looks(currentLook).BE.HiBndZ(look), looks(currentLook).df(look), boundLimit, solveMethod)
                            .Eff2 = SolveBounded(looks(currentLook).BH.LoBndZ(look), looks(currentLook).df(look), boundLimit, solveMethod)
                            .Fut1 = SolveBounded(looks(currentLook).BFE.LoBndZ(look), looks(currentLook).df(look), boundLimit, solveMethod)
                            .Fut2 = SolveBounded(looks(currentLook).BFH.HiBndZ(look), looks(currentLook).df(look), boundLimit, solveMethod)
                        Case 0
                            .Eff1 = SolveBounded(looks(currentLook).BE.LoBndZ(look), looks(currentLook).df(look), boundLimit, solveMethod)
                            .Eff2 = SolveBounded(looks(currentLook).BH.HiBndZ(look), looks(currentLook).df(look), boundLimit, solveMethod)
                            .Fut1 = SolveBounded(looks(currentLook).BFE.HiBndZ(look), looks(currentLook).df(look), boundLimit, solveMethod)
                            .Fut2 = SolveBounded(looks(currentLook).BFH.LoBndZ(look), looks(currentLook).df(look), boundLimit, solveMethod)
                    End Select
                    ' A result equal to plus or minus boundLimit is treated as no boundary and
                    ' replaced by VoidY. For example, with boundLimit 8, a result of -8 becomes
                    ' -1.7E+308.
                    If .Fut1 = boundLimit Or .Fut1 = -boundLimit Then .Fut1 = -1.7E+308 'VoidY = -1.7e+308
                    If .Fut2 = boundLimit Or .Fut2 = -boundLimit Then .Fut2 = -1.7E+308 'VoidY = -1.7e+308
                    If .Eff1 = boundLimit Or .Eff1 = -boundLimit Then .Eff1 = -1.7E+308 'VoidY = -1.7e+308
                    If .Eff2 = boundLimit Or .Eff2 = -boundLimit Then .Eff2 = -1.7E+308 'VoidY = -1.7e+308
                    .Info = looks(currentLook).InfoVal(look)
                    .N = looks(currentLook).N1(look)
                    .N1 = looks(currentLook).N1(look)
                    .N2 = looks(currentLook).N2(look)
                    .Look = look
                    .ZType = zTypes(look)
                End With
                ' Both branches give the same X, because .GS(0).Info was just set from
                ' looks(currentLook).InfoVal(look). The x axis is therefore always the current
                ' look's information value for that stage.
                If look > currentLook Then
                    .X = looks(currentLook).InfoVal(look)
                Else
                    .X = .GS(0).Info
                End If
            End With
        Next look
        ' Output is produced only when there is at least one stage. The panel target comes from
        ' panelObjects(plotIndex).Values2(0), and gsData.NumPlots1 is passed as the plot counter.
        If numStages > 0 Then
            plotParms.NumRows = numStages
            Call DesignModel.BuildPanelOutput(0, plotParms, points, gsData.NumPlots1, gsData.WmfName1, panelObjects(plotIndex).Values2(0), panel)
        End If
    End Sub

End Module
