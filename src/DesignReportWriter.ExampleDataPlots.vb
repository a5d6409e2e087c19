' Builds a fixed 60-subject paired example data set, derives means, sums of squares, a correlation
' and limits of agreement from it, and then draws group sequential boundary plots for each plot
' option switched on in the panel object array. InitializeGroupSeqDesign fills gs and subjects
' first and passes them, together with looks, panelObjs, maxZ, method and colsInUse, to up to
' three plot builders, which run in a fixed order. BuildBoundaryPlot maps the design number in
' looks(0) to a plot and an edit panel object. It fills one plot row per stage with the observed Z
' and four boundary values, and hands the rows to DesignModel.BuildPanelOutput, which receives
' gs.NumPlots1 by reference.
Partial Module DesignReportWriter

    ''' <summary>
    ''' subjects is reallocated here, so the caller gets back a 61-element array whose element 0
    ''' stays at its defaults and whose rows 1 to 60 hold data; gs is filled before any plot builder
    ''' reads it.
    ''' </summary>
    Private Sub InitializeGroupSeqDesign(ByRef currentLook As Integer, ByRef gs As DesignModel.GroupSequentialType, ByRef subjects() As DesignModel.GSSubjectType, ByRef looks() As DesignModel.LookType, ByRef maxZ As Double, ByRef method As Integer, ByRef panel As Pass2023.PanelFrm, ByRef panelObjs() As PanelObjects.PanelObjType, ByRef colsInUse() As Integer)
        Dim c1 As Integer, CV As Double
        Dim CurrGraph As String
        '        currentLook = current look
        '        looks = look characteristics array
        '        maxZ = z value for checking for max value (MAXX) indicating out of defined study time
        '        method = 2=standard error, 1=cl width, 3=conditional power
        '        panel = PanelFrm variable
        '        panelObjs = panel object array of variables
        '        colsInUse = array of in use cols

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
        ' CILevel 95 gives CIAlpha = 0.05 and CV = 0.025; the inverse normal of 0.025 is about
        ' -1.96, and Math.Abs turns it into the positive two-sided critical value that matches the
        ' ZMult settings above.
        gs.CIAlpha = 1 - gs.CILevel / 100
        CV = gs.CIAlpha / 2
        gs.D.ZCIAlpha = Math.Abs(DistributionFunctions.InverseNormalNewtonRefined(CV))
        gs.X.ZCIAlpha = gs.D.ZCIAlpha
        gs.Y.ZCIAlpha = gs.D.ZCIAlpha
        gs.CLAlphaStr = Format(gs.CILevel, StringTable.GetResourceString(27325))
        gs.Corr = Globals.NullValue

        gs.NumSubjects = 0 : gs.NumMeasurements = 0
        gs.NumRows = 60
        ' The upper bound is NumRows, so index 0 exists but every loop starts at 1.
        ReDim subjects(gs.NumRows)
        For c1 = 1 To gs.NumRows
            With subjects(c1)
                .Row = c1
                .SubjectNo = c1
                .X.mi = 1
                .Y.mi = 1
                ReDim .X1(1)
                ReDim .X2(1)
                ReDim .Diff(1)

                ' For c1 = 1 this gives X1 = ln 1 = 0 and X2 = ln 3 ≈ 1.0986; X2 always exceeds X1
                ' by ln((c1 + 2) / c1), a gap that shrinks as c1 grows, so the example pairs are
                ' not constant shifts.
                .X1(1) = Math.Log(c1)
                .X2(1) = Math.Log(c1 + 2)
                .X.Mean = .X1(1)
                .Y.Mean = .X2(1)
                .Diff(1) = MathHelper.SafeDifference(.X1(1), -.X2(1))
                .D.Mean = MathHelper.SafeDifference(.X.Mean, -.Y.Mean)
            End With
        Next
        gs.NumSubjects = gs.NumRows
        ' Each subject contributes two values, so 60 rows give 120 measurements.
        gs.NumMeasurements = 2 * gs.NumRows

        Dim NumFieldsBySubject() As Integer, Label() As String, Y0() As Double, Y1() As Double, Y2() As Double
        Dim mf() As Double, sf() As Double, f1() As Double, f2() As Double
        Dim Y5() As Double, mf2() As Double, f5() As Double
        Dim Y8() As Double
        Dim Sx As FisherTypes.Record, Sy As FisherTypes.Record, Sxy As FisherTypes.Record, SUMZ As Double
        Dim Xi As Double, yi As Double
        ' Y0 and Y1 both hold X1, and Y2 and Y8 both hold X2; Y0, Y2 and Y5 are sorted later,
        ' while Y1 and Y8 keep subject order so the cross products below pair each subject's own
        ' two values.
        ReDim Y0(gs.NumRows), Y2(gs.NumRows), Y1(gs.NumRows), Y8(gs.NumRows)
        ReDim Y5(gs.NumRows) : ReDim NumFieldsBySubject(gs.NumRows) : ReDim Label(gs.NumRows)
        DesignModel.InitMeasurement(gs.M1) : DesignModel.InitMeasurement(gs.M2) : DesignModel.InitMeasurement(gs.Diff)
        gs.M1.N = gs.NumRows : gs.M2.N = gs.NumRows : gs.Diff.N = gs.NumRows
        For c1 = 1 To gs.NumSubjects
            Y0(c1) = subjects(c1).X1(1) : Y2(c1) = subjects(c1).X2(1) : Y1(c1) = subjects(c1).X1(1) : Y8(c1) = subjects(c1).X2(1)
            Y5(c1) = subjects(c1).Diff(1)
            ' These Mean fields hold running sums until they are divided by N inside the NumRows >
            ' 0 block.
            gs.M1.Mean += subjects(c1).X1(1)
            gs.M2.Mean += subjects(c1).X2(1)

            gs.Diff.Mean = gs.Diff.Mean + subjects(c1).Diff(1)
            Label(c1) = subjects(c1).Row.ToString
            NumFieldsBySubject(c1) = 1
        Next

        SUMZ = 0
        ' The guard prevents division by a zero N when there are no rows, and SUMZ then stays 0.
        If gs.NumRows > 0 Then
            gs.M1.Mean = gs.M1.Mean / gs.M1.N
            gs.M2.Mean = gs.M2.Mean / gs.M2.N
            gs.Diff.Mean = gs.Diff.Mean / gs.Diff.N

            For c1 = 1 To gs.NumRows
                Xi = Y1(c1) - gs.M1.Mean
                yi = Y8(c1) - gs.M2.Mean
                ' SUMZ accumulates the cross deviations about the two means; it is later divided
                ' by the square roots of both sums of squares to give the correlation.
                SUMZ = SUMZ + Xi * yi
            Next
        End If

        CurrGraph = ""
        If gs.M1.N > 0 Then
            ' N equals NumRows here, so ReDim Preserve keeps the same size; only the copies Y0, Y2
            ' and Y5 are passed to SortValues.
            ReDim Preserve Y0(gs.M1.N), Y1(gs.M1.N), Y8(gs.M1.N) : ArrayHelpers.SortValues(gs.M1.N, Y0)
            ReDim Preserve Y2(gs.M2.N) : DataFileUtils.HandleExpiredTrial()
            ArrayHelpers.SortValues(gs.M2.N, Y2) : DataFileUtils.HandleExpiredTrial()

            ReDim Preserve Y5(gs.Diff.N)
            ArrayHelpers.SortValues(gs.Diff.N, Y5)

        End If

        gs.M1.Alpha = gs.CIAlpha
        gs.M2.Alpha = gs.CIAlpha
        gs.Diff.Alpha = gs.CIAlpha

        Global.ArrayHelpers.ResetOutput(Sx) : Global.ArrayHelpers.ResetOutput(Sy) : Global.ArrayHelpers.ResetOutput(Sxy)
        If (gs.M1.N <= 0) Then
            Exit Sub
        Else

            ' Element 2 of each returned mf, sf and mf2 array is what is stored as the sum of
            ' squares below.
            DesignModel.ComputeMeanStatistics(gs.M1.N, Y0, gs.M1.Mean, Sx.Count, mf, f1, panel)
            DesignModel.ComputeMeanStatistics(gs.M2.N, Y2, gs.M2.Mean, Sy.Count, sf, f2, panel)
            DesignModel.ComputeMeanStatistics(gs.Diff.N, Y5, gs.Diff.Mean, Sxy.Count, mf2, f5, panel)

            gs.M1.SumSquares = mf(2) : gs.M2.SumSquares = sf(2)
            gs.Diff.SumSquares = mf2(2)
            ' Both sums of squares must be positive to avoid dividing by zero; otherwise Corr
            ' keeps Globals.NullValue set earlier.
            If mf(2) > 0 And sf(2) > 0 Then
                gs.Corr = SUMZ / (Math.Sqrt(mf(2))) / (Math.Sqrt(sf(2)))
            End If

            DesignModel.FinalizeMeasurement(gs.M1)
            DesignModel.FinalizeMeasurement(gs.M2)
            DesignModel.FinalizeMeasurement(gs.Diff)

            ' The limits are built from the difference results only and land in Sxy.
            Global.ArrayHelpers.ComputeLimitsOfAgreement(gs.Diff.N, mf2, f5, Sxy)
        End If

        Dim x1 As PanelObjects.SettingsSetY
        x1.Count = gs.M1.N
        x1.DF = 1
        x1.FrmType = 0
        x1.Mean = 0
        x1.MissingValue = -1
        x1.Visible = 1
        x1.Style = 2

        ' Plot counters start at zero before any builder runs, because BuildPanelOutput receives
        ' NumPlots1 by reference.
        gs.NumPlots = 0 : gs.NumPlots1 = 0

        ' Each builder runs only when Values2(0) of its own panel object is nonzero, so none, some
        ' or all three may draw.
        If panelObjs(1166).Values2(0) <> 0 Then
            BuildBoundaryPlot(currentLook, looks, panelObjs, gs, subjects, maxZ, method, colsInUse, panel)
            Call DataFileUtils.HandleExpiredTrial()
        End If

        If panelObjs(1109).Values2(0) <> 0 Then
            BuildBoundaryPlot2(currentLook, looks, panelObjs, gs, subjects, maxZ, method, colsInUse, panel)
            Call DataFileUtils.HandleExpiredTrial()
        End If

        If panelObjs(1163).Values2(0) <> 0 Then
            BuildBoundaryPlotWithSampleSize(currentLook, looks, panelObjs, gs, subjects, maxZ, method, colsInUse, panel)
            Call DataFileUtils.HandleExpiredTrial()
        End If
    End Sub

    Private Sub BuildBoundaryPlot(ByRef currentLook As Integer, ByRef looks() As DesignModel.LookType, ByRef panelObjs() As PanelObjects.PanelObjType, ByRef gs As DesignModel.GroupSequentialType, ByRef subjects() As DesignModel.GSSubjectType, ByRef maxZ As Double, ByRef method As Integer, ByRef colsInUse() As Integer, ByRef panel As Pass2023.PanelFrm)
        Dim numStages As Integer, plotIndex As Integer, look As Integer
        Dim plotIn As PlotDrawing.SpInParmsType2
        '        currentLook = current look
        '        looks = look characteristics array
        '        panelObjs() as array of panel object
        '        gs = GS info
        '        subjects = subject char array
        '        maxZ = z-critical value for checking max params
        '        method = method param 2=std error, 1=cl width, 3=conditional power
        '        colsInUse() as array of panel cols in use
        '        panel = Panelfrm
        numStages = looks(0).NumStages
        ' A zero stage count passes this check, but the row loop then does nothing and the output
        ' call is skipped.
        If numStages < 0 Then
            Exit Sub
        End If
        plotIn.CurveFitFlag = 3
        plotIn.Formtype = PlotDrawing.FormType.Standard
        'lets show no labels for the moment.
        plotIn.VariableLabels = 0

        Dim editIndex As Integer
        ' Design 1 maps to 1167/1168 and designs 2 to 9 map to pairs from 1280 upward in steps of
        ' two, with the edit index always one past the plot index; any other value leaves both at
        ' 0, so panelObjs(0) is read.
        Select Case looks(0).GSDesign
            Case 1
                plotIndex = 1167 : editIndex = 1168
            Case 2
                plotIndex = 1280 : editIndex = 1281
            Case 3
                plotIndex = 1282 : editIndex = 1283
            Case 4
                plotIndex = 1284 : editIndex = 1285
            Case 5
                plotIndex = 1286 : editIndex = 1287
            Case 6
                plotIndex = 1288 : editIndex = 1289
            Case 7
                plotIndex = 1290 : editIndex = 1291
            Case 8
                plotIndex = 1292 : editIndex = 1293
            Case 9
                plotIndex = 1294 : editIndex = 1295
        End Select

        plotIn.NumGroups = 1
        ' The upper bound NumGroups = 1 creates two elements, so the single group name goes at
        ' index 1 to match .Group = 1 in the rows.
        plotIn.GroupName = New String(plotIn.NumGroups) {}
        plotIn.GroupName(1) = StringTable.GetResourceString(268918)

        plotIn.EditInteractive = panelObjs(editIndex).Values2(0)
        plotIn.Overlay = 0 'one of (none, all, by groups)
        plotIn.Labels.XVar = StringTable.GetResourceString(74411)
        plotIn.Labels.YVar = StringTable.GetResourceString(268948)
        plotIn.Labels.T = StringTable.GetResourceString(268963)
        plotIn.DataLabelVar = 0
        plotIn.Labels.X = plotIn.Labels.XVar
        plotIn.Labels.Y = plotIn.Labels.YVar
        plotIn.Labels.T1 = ""
        plotIn.OutMsg = plotIn.Labels.T
        plotIn.Labels.XVarDataType = PlotDrawing.VariableDataType.Numeric
        plotIn.Labels.YVarDataType = PlotDrawing.VariableDataType.Numeric
        Dim plotRows() As PlotDrawing.PlotArrayType2
        With panelObjs(plotIndex)
            plotIn.PlotSubType = .PlotSubType : plotIn.ShowRadiusPct = .ShowRadiusPct : plotIn.ShowNoInt = .ShowNoInt
        End With
        plotIn.NumRows = numStages
        ReDim plotRows(numStages)
        ' Plot type, direction and labels are set on the result of Clone rather than on gs.GSParms
        ' itself.
        plotIn.GSParms = CType(gs.GSParms.Clone, PlotDrawing.SPL_GSType)
        plotIn.GSParms.GSPlotType = 3
        plotIn.GSParms.CrossedEfficacy = 3
        plotIn.GSParms.CrossedFutility = 2
        plotIn.GSParms.GSDesign = looks(0).GSDesign
        plotIn.GSParms.GSDirection = looks(0).AlternativeHypo
        ' Only labels 1 to 7 are filled. Designs 1 and 4 override label 2, and designs 4 and 7
        ' override label 4, so design 4 gets both overrides.
        ReDim plotIn.GSParms.OrigLabel(9)
        ReDim plotIn.GSParms.ActiveLabel(9)
        plotIn.GSParms.OrigLabel(1) = StringTable.GetResourceString(269084)
        plotIn.GSParms.OrigLabel(2) = StringTable.GetResourceString(55301)
        plotIn.GSParms.OrigLabel(3) = StringTable.GetResourceString(55330)
        plotIn.GSParms.OrigLabel(4) = StringTable.GetResourceString(55359)
        plotIn.GSParms.OrigLabel(5) = StringTable.GetResourceString(55388)
        plotIn.GSParms.OrigLabel(6) = StringTable.GetResourceString(269099)

        plotIn.GSParms.OrigLabel(7) = StringTable.GetResourceString(269138)
        If looks(0).GSDesign = 1 Or looks(0).GSDesign = 4 Then
            plotIn.GSParms.OrigLabel(2) = StringTable.GetResourceString(74792)

        End If

        If looks(0).GSDesign = 7 Or looks(0).GSDesign = 4 Then
            plotIn.GSParms.OrigLabel(4) = StringTable.GetResourceString(74827)
        End If

        ' This is called only after every OrigLabel override, so it sees the final label text.
        plotIn.GSParms.BuildActiveLabels()
        ReDim plotIn.GSParms.LineUpDown(9)
        LoadInfoFractions(plotIn, looks)

        For look = 1 To numStages
            With plotRows(look)

                .Text = subjects(look).Row.ToString : .W = 1 : .F = 1
                ' Stages up to currentLook show their observed Z; later stages get -1.7E+308, the
                ' same marker used below for boundaries that were not found.
                If look <= currentLook Then
                    .Y = looks(look).Z
                Else
                    .Y = -1.7E+308
                End If
                .Group = 1
                ReDim .GS(0) 'need array index location

                With .GS(0)
                    ' The direction decides whether the Hi or Lo bound of each boundary set is
                    ' used, with Lower mirroring Upper; any other direction leaves all four values
                    ' at 0.
                    Select Case looks(currentLook).BE.TestDirection
                        Case CSpTestDir1.Upper
                            .Eff1 = StepTowards(looks(currentLook).BE.HiBndZ(look), looks(currentLook).df(look), maxZ, method)
                            .Eff2 = StepTowards(looks(currentLook).BH.LoBndZ(look), looks(currentLook).df(look), maxZ, method)
                            .Fut1 = StepTowards(looks(currentLook).BFE.LoBndZ(look), looks(currentLook).df(look), maxZ, method)
                            .Fut2 = StepTowards(looks(currentLook).BFH.HiBndZ(look), looks(currentLook).df(look), maxZ, method)
                        Case CSpTestDir1.Lower
                            .Eff1 = StepTowards(looks(currentLook).BE.LoBndZ(look), looks(currentLook).df(look), maxZ, method)
                            .Eff2 = StepTowards(looks(currentLook).BH.HiBndZ(look), looks(currentLook).df(look), maxZ, method)
                            .Fut1 = StepTowards(looks(currentLook).BFE.HiBndZ(look), looks(currentLook).df(look), maxZ, method)
                            .Fut2 = StepTowards(looks(currentLook).BFH.LoBndZ(look), looks(currentLook).df(look), maxZ, method)
                    End Select

                    ' A StepTowards result exactly equal to +maxZ or -maxZ is treated as no
                    ' boundary and replaced with the marker value.
                    If .Fut1 = maxZ Or .Fut1 = -maxZ Then
                        'no values found big error or maxx
                        .Fut1 = -1.7E+308
                    End If

                    If .Fut2 = maxZ Or .Fut2 = -maxZ Then
                        'no values found big error or maxx
                        .Fut2 = -1.7E+308
                    End If

                    If .Eff1 = maxZ Or .Eff1 = -maxZ Then
                        'no values found big error or maxx
                        .Eff1 = -1.7E+308
                    End If
                    If .Eff2 = maxZ Or .Eff2 = -maxZ Then
                        'no values found big error or maxx
                        .Eff2 = -1.7E+308
                    End If

                    .Info = looks(currentLook).InfoVal(look)

                    ' N is the total of both groups at this stage, and N1 and N2 keep the parts.
                    .N = looks(currentLook).N1(look) + looks(currentLook).N2(look)
                    .N1 = looks(currentLook).N1(look)
                    .N2 = looks(currentLook).N2(look)
                    .Look = look
                    ' colsInUse is indexed by stage number, so it needs at least numStages + 1
                    ' elements.
                    .ZType = colsInUse(look)

                End With
                ' Both branches yield looks(currentLook).InfoVal(look), since .Info was set from
                ' it just above.
                If look > currentLook Then
                    .X = looks(currentLook).InfoVal(look)
                Else
                    .X = .GS(0).Info
                End If

            End With
        Next

        ' Output is built only when at least one stage row exists.
        If numStages > 0 Then
            plotIn.NumRows = numStages
            DesignModel.BuildPanelOutput(0, plotIn, plotRows, gs.NumPlots1, gs.WmfName1, panelObjs(plotIndex).Values2(0), panel)

        End If

    End Sub

End Module
