' Builds the chart inputs for a group-sequential boundary report. PrepareGroupSequentialData fills
' the shared GS record with fixed confidence settings and 60 generated paired subjects. It
' computes means, sums of squares, a correlation and limits of agreement for the pair, then calls
' each plot builder whose panel flag is non-zero. CreateZBoundaryPlot and CreateCrossingPlot
' follow the same recipe: they pick panel ids by design number, set labels, and fill one plot row
' per stage with that stage's Z value and the final look's bounds. They differ only in the x axis,
' GSPlotType and the first argument to BuildPanelOutput.
Partial Module BoundaryReport3

    ''' <summary>
    ''' Works in three stages: it fills GS and Subject, derives summary statistics, and then calls
    ''' the plot builders. The builders read GS, Subject and the panel flags, so GS must be complete
    ''' before any of them runs.
    ''' </summary>
    Private Sub PrepareGroupSequentialData(ByRef NumLooks As Integer, ByRef GS As DesignModel.GroupSequentialType, ByRef Subject() As DesignModel.GSSubjectType, ByRef Look() As DesignModel.LookType, ByRef boundLimit As Double, ByRef form As Pass2023.PanelFrm, ByRef PanelObj() As PanelObjects.PanelObjType, ByRef ZTypes() As Integer)
        Dim j As Integer
        Dim DiffVals() As Double
        Dim Groups() As Integer
        Dim Stats1(), Stats2(), StatsDiff() As Double
        Dim Res1, Res2, ResDiff As FisherTypes.Record
        Dim RowLabels() As String
        Dim Msg As String
        Dim Sums1(), Sums2(), SumsDiff() As Double
        Dim CrossProd As Double
        Dim X1Vals(), X1Copy(), X2Vals(), X2Copy() As Double
        Dim Dev1, Dev2 As Double

        ' These defaults are fixed here, whatever the form holds, so every later calculation uses
        ' a 95% level and 1.96 multipliers.
        GS.Layout = 1
        GS.MeanDiffType = 0
        GS.LoaCiType = 1
        GS.NumVars1 = 1
        GS.NumVars1 = 2
        GS.CILevel = 95.0
        GS.D.ZMult = 1.96
        GS.X.ZMult = 1.96
        GS.Y.ZMult = 1.96
        GS.AlphaAssumptions = 0.05
        GS.Alpha = GS.AlphaAssumptions
        ' With CILevel 95, CIAlpha = 1 - 95/100 = 0.05.
        GS.CIAlpha = 1.0 - GS.CILevel / 100.0

        ' Half of CIAlpha (0.025) goes to the inverse normal, and Abs makes the result positive,
        ' giving about 1.96 to match ZMult. X and Y share this value.
        GS.D.ZCIAlpha = Math.Abs(DistributionFunctions.InverseNormalNewtonRefined(GS.CIAlpha / 2.0))
        GS.X.ZCIAlpha = GS.D.ZCIAlpha
        GS.Y.ZCIAlpha = GS.D.ZCIAlpha
        GS.CLAlphaStr = Format(GS.CILevel, StringTable.GetResourceString(27325))
        ' Corr stays at NullValue unless both sums of squares later come out positive.
        GS.Corr = Globals.NullValue

        GS.NumSubjects = 0
        GS.NumMeasurements = 0
        GS.NumRows = 60

        ' Subject and the working arrays are indexed from 1 to NumRows, and slot 0 is left unused.
        ReDim Subject(GS.NumRows)
        For j = 1 To GS.NumRows
            With Subject(j)
                .Row = j
                .SubjectNo = j
                .X.mi = 1
                .Y.mi = 1
                ReDim .X1(1)
                ReDim .X2(1)
                ReDim .Diff(1)
                ' Each row j gets X1 = ln(j) and X2 = ln(j + 2). For j = 1 that is 0 and about
                ' 1.0986, so j must start at 1 to keep the log defined.
                .X1(1) = Math.Log(j)
                .X2(1) = Math.Log(j + 2)
                .X.Mean = .X1(1)
                .Y.Mean = .X2(1)
                ' Diff and D.Mean are both taken from SafeDifference applied to the first value
                ' and the negated second value, so the per-row and per-subject figures agree.
                .Diff(1) = MathHelper.SafeDifference(.X1(1), -.X2(1))
                .D.Mean = MathHelper.SafeDifference(.X.Mean, -.Y.Mean)
            End With
        Next j

        GS.NumSubjects = GS.NumRows
        ' Each subject contributes two measurements, so 60 rows give 120.
        GS.NumMeasurements = 2 * GS.NumRows

        ' The Vals arrays are sorted later and lose their subject pairing. The Copy arrays keep
        ' the original order for the cross product.
        ReDim X1Vals(GS.NumRows)
        ReDim X2Vals(GS.NumRows)
        ReDim X1Copy(GS.NumRows)
        ReDim X2Copy(GS.NumRows)
        ReDim DiffVals(GS.NumRows)
        ReDim Groups(GS.NumRows)
        ReDim RowLabels(GS.NumRows)

        DesignModel.InitMeasurement(GS.M1)
        DesignModel.InitMeasurement(GS.M2)
        DesignModel.InitMeasurement(GS.Diff)

        GS.M1.N = GS.NumRows
        GS.M2.N = GS.NumRows
        GS.Diff.N = GS.NumRows

        ' While this loop runs, the Mean fields hold running totals. They become averages only
        ' after the division by N below.
        For j = 1 To GS.NumSubjects
            With Subject(j)
                X1Vals(j) = .X1(1)
                X2Vals(j) = .X2(1)
                X1Copy(j) = .X1(1)
                X2Copy(j) = .X2(1)
                DiffVals(j) = .Diff(1)
                GS.M1.Mean = GS.M1.Mean + .X1(1)
                GS.M2.Mean = GS.M2.Mean + .X2(1)
                GS.Diff.Mean = GS.Diff.Mean + .Diff(1)
                RowLabels(j) = .Row.ToString
                Groups(j) = 1
            End With
        Next j

        ' The cross product pairs X1Copy(j) with X2Copy(j) in subject order. Using the sorted Vals
        ' arrays here would pair unrelated values and give the wrong correlation.
        CrossProd = 0.0
        If GS.NumRows > 0 Then
            GS.M1.Mean = GS.M1.Mean / GS.M1.N
            GS.M2.Mean = GS.M2.Mean / GS.M2.N
            GS.Diff.Mean = GS.Diff.Mean / GS.Diff.N
            For j = 1 To GS.NumRows
                Dev1 = X1Copy(j) - GS.M1.Mean
                Dev2 = X2Copy(j) - GS.M2.Mean
                CrossProd += Dev1 * Dev2
            Next j
        End If

        Msg = ""
        ' ReDim Preserve trims each array to slots 0..N and keeps the values in 1..N, so each sort
        ' sees exactly N values.
        If GS.M1.N > 0 Then
            ReDim Preserve X1Vals(CInt(GS.M1.N))
            ReDim Preserve X1Copy(CInt(GS.M1.N))
            ReDim Preserve X2Copy(CInt(GS.M1.N))
            ArrayHelpers.SortValues(CInt(GS.M1.N), X1Vals)
            ReDim Preserve X2Vals(CInt(GS.M2.N))
            DataFileUtils.HandleExpiredTrial()
            ArrayHelpers.SortValues(CInt(GS.M2.N), X2Vals)
            DataFileUtils.HandleExpiredTrial()
            ReDim Preserve DiffVals(CInt(GS.Diff.N))
            ArrayHelpers.SortValues(CInt(GS.Diff.N), DiffVals)
        End If

        GS.M1.Alpha = GS.CIAlpha
        GS.M2.Alpha = GS.CIAlpha
        GS.Diff.Alpha = GS.CIAlpha

        ' The result records are reset so their Count fields start fresh for
        ' ComputeMeanStatistics.
        Global.ArrayHelpers.ResetOutput(Res1)
        Global.ArrayHelpers.ResetOutput(Res2)
        Global.ArrayHelpers.ResetOutput(ResDiff)

        ' The statistics below are skipped when there are no values for the first measurement.
        If GS.M1.N <= 0 Then
            Exit Sub
        End If

        ' Each call receives the sorted values and the mean, and fills a Sums array and a Stats
        ' array. Sums(2) is read next as the sum of squares.
        DesignModel.ComputeMeanStatistics(GS.M1.N, X1Vals, GS.M1.Mean, Res1.Count, Sums1, Stats1, form)
        DesignModel.ComputeMeanStatistics(GS.M2.N, X2Vals, GS.M2.Mean, Res2.Count, Sums2, Stats2, form)
        DesignModel.ComputeMeanStatistics(GS.Diff.N, DiffVals, GS.Diff.Mean, ResDiff.Count, SumsDiff, StatsDiff, form)

        GS.M1.SumSquares = Sums1(2)
        GS.M2.SumSquares = Sums2(2)
        GS.Diff.SumSquares = SumsDiff(2)

        ' Pearson correlation: the cross product divided by the root of each sum of squares. The
        ' guard avoids dividing by zero when either column has no spread.
        If Sums1(2) > 0 And Sums2(2) > 0 Then
            GS.Corr = CrossProd / Math.Sqrt(Sums1(2)) / Math.Sqrt(Sums2(2))
        End If

        ' FinalizeMeasurement runs only after N, Mean, Alpha and SumSquares are set on each
        ' measurement.
        DesignModel.FinalizeMeasurement(GS.M1)
        DesignModel.FinalizeMeasurement(GS.M2)
        DesignModel.FinalizeMeasurement(GS.Diff)

        ' The limits of agreement are built from the difference column's sums and stats, and
        ' stored in ResDiff.
        Global.ArrayHelpers.ComputeLimitsOfAgreement(GS.Diff.N, SumsDiff, StatsDiff, ResDiff)

        ' The plot counters restart at zero, because each builder passes GS.NumPlots1 by reference
        ' to BuildPanelOutput.
        GS.NumPlots = 0
        GS.NumPlots1 = 0

        ' Each chart is drawn only when the first value of its panel object is non-zero. The
        ' builders run in a fixed order: the Z boundary plot, then the crossing plot, then the
        ' boundary plot.
        If PanelObj(1166).Values2(0) <> 0 Then
            CreateZBoundaryPlot(NumLooks, Look, PanelObj, GS, Subject, boundLimit, ZTypes, form)
            DataFileUtils.HandleExpiredTrial()
        End If

        If PanelObj(1109).Values2(0) <> 0 Then
            CreateCrossingPlot(NumLooks, Look, PanelObj, GS, Subject, boundLimit, ZTypes, form)
            DataFileUtils.HandleExpiredTrial()
        End If

        If PanelObj(1163).Values2(0) <> 0 Then
            BuildBoundaryPlot(NumLooks, Look, PanelObj, GS, Subject, boundLimit, ZTypes, form)
            DataFileUtils.HandleExpiredTrial()
        End If
    End Sub

    ''' <summary>
    ''' Draws the Z statistic at each stage against information, together with the efficacy and
    ''' futility bounds from the last look taken.
    ''' </summary>
    Private Sub CreateZBoundaryPlot(ByRef NumLooks As Integer, ByRef Look() As DesignModel.LookType, ByRef PanelObj() As PanelObjects.PanelObjType, ByRef GS As DesignModel.GroupSequentialType, ByRef Subject() As DesignModel.GSSubjectType, ByRef boundLimit As Double, ByRef ZTypes() As Integer, ByRef form As Pass2023.PanelFrm)
        Dim EditType, PopupType As Integer
        Dim NumStages As Integer
        Dim SINParms As PlotDrawing.SpInParmsType2
        Dim Plots() As PlotDrawing.PlotArrayType2
        Dim k As Integer

        ' A negative stage count leaves the procedure at once. A count of zero gets through this
        ' check, but the final guard stops it from producing output.
        NumStages = Look(0).NumStages
        If NumStages < 0 Then
            Exit Sub
        End If

        SINParms.CurveFitFlag = 3
        SINParms.Formtype = PlotDrawing.FormType.Standard
        SINParms.VariableLabels = 0

        ' Each design number from 1 to 9 selects its own pair of panel ids, one for popup settings
        ' and one for interactive editing. Any other value leaves both at zero, so PanelObj(0) is
        ' read.
        Select Case Look(0).GSDesign
            Case 1
                PopupType = 1167
                EditType = 1168
            Case 2
                PopupType = 1280
                EditType = 1281
            Case 3
                PopupType = 1282
                EditType = 1283
            Case 4
                PopupType = 1284
                EditType = 1285
            Case 5
                PopupType = 1286
                EditType = 1287
            Case 6
                PopupType = 1288
                EditType = 1289
            Case 7
                PopupType = 1290
                EditType = 1291
            Case 8
                PopupType = 1292
                EditType = 1293
            Case 9
                PopupType = 1294
                EditType = 1295
        End Select

        ' A single group is used, and GroupName is sized 0..1 so that index 1 holds its name.
        SINParms.NumGroups = 1
        ReDim SINParms.GroupName(SINParms.NumGroups)
        SINParms.GroupName(1) = StringTable.GetResourceString(268918)

        SINParms.EditInteractive = CInt(PanelObj(EditType).Values2(0))
        SINParms.Overlay = 0

        SINParms.Labels.XVar = StringTable.GetResourceString(74411)
        SINParms.Labels.YVar = StringTable.GetResourceString(268933)
        SINParms.Labels.T = StringTable.GetResourceString(268963)
        SINParms.DataLabelVar = 0
        SINParms.Labels.X = SINParms.Labels.XVar
        SINParms.Labels.Y = SINParms.Labels.YVar
        SINParms.Labels.T1 = ""
        SINParms.OutMsg = SINParms.Labels.T

        SINParms.Labels.XVarDataType = PlotDrawing.VariableDataType.Numeric
        SINParms.Labels.YVarDataType = PlotDrawing.VariableDataType.Numeric

        ' The subtype and display options come from the popup panel chosen above, so they depend
        ' on the design.
        SINParms.PlotSubType = PanelObj(PopupType).PlotSubType
        SINParms.ShowRadiusPct = PanelObj(PopupType).ShowRadiusPct
        SINParms.ShowNoInt = PanelObj(PopupType).ShowNoInt

        SINParms.NumRows = NumStages
        ReDim Plots(NumStages)

        ' The plot-specific settings that follow are applied to the cloned parameter set.
        SINParms.GSParms = CType(GS.GSParms.Clone, PlotDrawing.SPL_GSType)
        SINParms.GSParms.GSPlotType = 3

        SINParms.GSParms.CrossedEfficacy = 3
        SINParms.GSParms.CrossedFutility = 2

        SINParms.GSParms.GSDesign = Look(0).GSDesign
        SINParms.GSParms.GSDirection = Look(0).AlternativeHypo

        ' Both label arrays span indices 0 to 9, and only 1 to 7 are filled.
        SINParms.GSParms.OrigLabel = New String(9) {}
        SINParms.GSParms.ActiveLabel = New String(9) {}

        SINParms.GSParms.OrigLabel(1) = StringTable.GetResourceString(55286)
        SINParms.GSParms.OrigLabel(2) = StringTable.GetResourceString(55301)
        SINParms.GSParms.OrigLabel(3) = StringTable.GetResourceString(55330)
        SINParms.GSParms.OrigLabel(4) = StringTable.GetResourceString(55359)
        SINParms.GSParms.OrigLabel(5) = StringTable.GetResourceString(55388)
        SINParms.GSParms.OrigLabel(6) = StringTable.GetResourceString(269006)
        SINParms.GSParms.OrigLabel(7) = StringTable.GetResourceString(269045)

        ' Design 4 matches both conditions, so it swaps label 2 and label 4. Designs 1 and 7 each
        ' swap only one of them.
        If Look(0).GSDesign = 1 Or Look(0).GSDesign = 4 Then
            SINParms.GSParms.OrigLabel(2) = StringTable.GetResourceString(74792)
        End If
        If Look(0).GSDesign = 7 Or Look(0).GSDesign = 4 Then
            SINParms.GSParms.OrigLabel(4) = StringTable.GetResourceString(74827)
        End If

        ' The active labels are built only after the design overrides, so they reflect the
        ' replaced texts.
        SINParms.GSParms.BuildActiveLabels()

        ' LineUpDown is sized 0 to 9 before SetLineUpDown fills it from the look data.
        ReDim SINParms.GSParms.LineUpDown(9)

        SetLineUpDown(SINParms, Look)

        ' There is one plot row per planned stage, including stages that have no look yet.
        For k = 1 To NumStages

            With Plots(k)
                .Text = Subject(k).Row.ToString
                .W = 1.0
                .F = 1.0

                ' Stages after NumLooks have no observed Z, so they get the chart's no-value
                ' marker instead.
                If k <= NumLooks Then
                    .Y = Look(k).Z
                Else
                    .Y = -1.7E+308
                End If
                .Group = 1

                ReDim .GS(0)
                With .GS(0)
                    ' The bounds always come from Look(NumLooks), and TestDirection decides which
                    ' side of each bound set is used. Direction 1 takes HiBndZ for efficacy, and
                    ' direction 0 takes LoBndZ. Any other direction leaves all four bounds at
                    ' their default of zero.
                    Select Case Look(NumLooks).BE.TestDirection
                        Case 1
                            .Eff1 = Look(NumLooks).BE.HiBndZ(k)
                            .Eff2 = Look(NumLooks).BH.LoBndZ(k)
                            .Fut1 = Look(NumLooks).BFE.LoBndZ(k)
                            .Fut2 = Look(NumLooks).BFH.HiBndZ(k)
                        Case 0
                            .Eff1 = Look(NumLooks).BE.LoBndZ(k)
                            .Eff2 = Look(NumLooks).BH.HiBndZ(k)
                            .Fut1 = Look(NumLooks).BFE.HiBndZ(k)
                            .Fut2 = Look(NumLooks).BFH.LoBndZ(k)
                    End Select

                    ' boundLimit of either sign marks a bound that is not set. It is turned into the
                    ' chart's no-value marker so that no line is drawn at that value.
                    If .Fut1 = boundLimit Or .Fut1 = -boundLimit Then .Fut1 = -1.7E+308
                    If .Fut2 = boundLimit Or .Fut2 = -boundLimit Then .Fut2 = -1.7E+308

                    If .Eff1 = boundLimit Or .Eff1 = -boundLimit Then .Eff1 = -1.7E+308
                    If .Eff2 = boundLimit Or .Eff2 = -boundLimit Then .Eff2 = -1.7E+308

                    ' The information value and the sample sizes for stage k also come from the
                    ' last look. N and N1 carry the same value.
                    .Info = Look(NumLooks).InfoVal(k)
                    .N = Look(NumLooks).N1(k)
                    .N1 = Look(NumLooks).N1(k)
                    .N2 = Look(NumLooks).N2(k)
                    .Look = k
                    .ZType = ZTypes(k)
                End With

                ' In both branches X is the information value for stage k from Look(NumLooks), so
                ' stages are spaced by information rather than by index.
                If k > NumLooks Then
                    .X = Look(NumLooks).InfoVal(k)
                Else
                    .X = .GS(0).Info
                End If
            End With
        Next k

        ' SINParms, the plot rows, the plot counter and the file name are handed to
        ' BuildPanelOutput with mode 0.
        If NumStages > 0 Then
            SINParms.NumRows = NumStages
            DesignModel.BuildPanelOutput(0, SINParms, Plots, GS.NumPlots1, GS.WmfName1, PanelObj(PopupType).Values2(0), form)
        End If
    End Sub

    ''' <summary>
    ''' Builds the same stage rows as CreateZBoundaryPlot, but with the stage number on the x axis.
    ''' It uses GSPlotType 1, a different x label, and mode 1 for BuildPanelOutput.
    ''' </summary>
    Private Sub CreateCrossingPlot(ByRef NumLooks As Integer, ByRef Look() As DesignModel.LookType, ByRef PanelObj() As PanelObjects.PanelObjType, ByRef GS As DesignModel.GroupSequentialType, ByRef Subject() As DesignModel.GSSubjectType, ByRef boundLimit As Double, ByRef ZTypes() As Integer, ByRef form As Pass2023.PanelFrm)
        Dim EditType, PopupType As Integer
        Dim NumStages As Integer
        Dim SINParms As PlotDrawing.SpInParmsType2
        Dim Plots() As PlotDrawing.PlotArrayType2
        Dim k As Integer

        NumStages = Look(0).NumStages
        If NumStages < 0 Then
            Exit Sub
        End If

        SINParms.CurveFitFlag = 3
        SINParms.Formtype = PlotDrawing.FormType.Standard
        SINParms.VariableLabels = 0

        ' These ids come from a different range than the Z boundary plot (1110 and up, and 1240 to
        ' 1255), so each chart keeps its own popup and edit settings.
        Select Case Look(0).GSDesign
            Case 1
                PopupType = 1110
                EditType = 1111
            Case 2
                PopupType = 1240
                EditType = 1241
            Case 3
                PopupType = 1242
                EditType = 1243
            Case 4
                PopupType = 1244
                EditType = 1245
            Case 5
                PopupType = 1246
                EditType = 1247
            Case 6
                PopupType = 1248
                EditType = 1249
            Case 7
                PopupType = 1250
                EditType = 1251
            Case 8
                PopupType = 1252
                EditType = 1253
            Case 9
                PopupType = 1254
                EditType = 1255
        End Select

        SINParms.NumGroups = 1
        ReDim SINParms.GroupName(SINParms.NumGroups)
        SINParms.GroupName(1) = StringTable.GetResourceString(268918)

        SINParms.EditInteractive = CInt(PanelObj(EditType).Values2(0))
        SINParms.Overlay = 0

        SINParms.Labels.XVar = StringTable.GetResourceString(74400)
        SINParms.Labels.YVar = StringTable.GetResourceString(268933)
        SINParms.Labels.T = StringTable.GetResourceString(268963)
        SINParms.DataLabelVar = 0
        SINParms.Labels.X = SINParms.Labels.XVar
        SINParms.Labels.Y = SINParms.Labels.YVar
        SINParms.Labels.T1 = ""
        SINParms.OutMsg = SINParms.Labels.T

        SINParms.Labels.XVarDataType = PlotDrawing.VariableDataType.Numeric
        SINParms.Labels.YVarDataType = PlotDrawing.VariableDataType.Numeric

        SINParms.PlotSubType = PanelObj(PopupType).PlotSubType
        SINParms.ShowRadiusPct = PanelObj(PopupType).ShowRadiusPct
        SINParms.ShowNoInt = PanelObj(PopupType).ShowNoInt

        SINParms.NumRows = NumStages
        ReDim Plots(NumStages)

        SINParms.GSParms = CType(GS.GSParms.Clone, PlotDrawing.SPL_GSType)
        ' This is the one parameter-set difference from the Z boundary plot, which uses type 3.
        SINParms.GSParms.GSPlotType = 1

        SINParms.GSParms.CrossedEfficacy = 3
        SINParms.GSParms.CrossedFutility = 2

        SINParms.GSParms.GSDesign = Look(0).GSDesign
        SINParms.GSParms.GSDirection = Look(0).AlternativeHypo

        SINParms.GSParms.OrigLabel = New String(9) {}
        SINParms.GSParms.ActiveLabel = New String(9) {}

        SINParms.GSParms.OrigLabel(1) = StringTable.GetResourceString(55286)
        SINParms.GSParms.OrigLabel(2) = StringTable.GetResourceString(55301)
        SINParms.GSParms.OrigLabel(3) = StringTable.GetResourceString(55330)
        SINParms.GSParms.OrigLabel(4) = StringTable.GetResourceString(55359)
        SINParms.GSParms.OrigLabel(5) = StringTable.GetResourceString(55388)
        SINParms.GSParms.OrigLabel(6) = StringTable.GetResourceString(269006)
        SINParms.GSParms.OrigLabel(7) = StringTable.GetResourceString(269045)

        If Look(0).GSDesign = 1 Or Look(0).GSDesign = 4 Then
            SINParms.GSParms.OrigLabel(2) = StringTable.GetResourceString(74792)
        End If
        If Look(0).GSDesign = 7 Or Look(0).GSDesign = 4 Then
            SINParms.GSParms.OrigLabel(4) = StringTable.GetResourceString(74827)
        End If

        SINParms.GSParms.BuildActiveLabels()

        ReDim SINParms.GSParms.LineUpDown(9)

        SetLineUpDown(SINParms, Look)

        For k = 1 To NumStages

            With Plots(k)
                .Text = Subject(k).Row.ToString
                .W = 1.0
                .F = 1.0

                ' X is the stage index, so stages are evenly spaced: stage 3 plots at x = 3
                ' whatever its information value.
                .X = k
                If k <= NumLooks Then
                    .Y = Look(k).Z
                Else
                    .Y = -1.7E+308
                End If
                .Group = 1

                ReDim .GS(0)
                With .GS(0)
                    Select Case Look(NumLooks).BE.TestDirection
                        Case 1
                            .Eff1 = Look(NumLooks).BE.HiBndZ(k)
                            .Eff2 = Look(NumLooks).BH.LoBndZ(k)
                            .Fut1 = Look(NumLooks).BFE.LoBndZ(k)
                            .Fut2 = Look(NumLooks).BFH.HiBndZ(k)
                        Case 0
                            .Eff1 = Look(NumLooks).BE.LoBndZ(k)
                            .Eff2 = Look(NumLooks).BH.HiBndZ(k)
                            .Fut1 = Look(NumLooks).BFE.HiBndZ(k)
                            .Fut2 = Look(NumLooks).BFH.LoBndZ(k)
                    End Select

                    ' The check covers both signs. With a boundLimit of 5, for example, bounds of
                    ' 5 and -5 are both turned into the no-value marker.
                    If .Fut1 = boundLimit Or .Fut1 = -boundLimit Then .Fut1 = -1.7E+308
                    If .Fut2 = boundLimit Or .Fut2 = -boundLimit Then .Fut2 = -1.7E+308

                    If .Eff1 = boundLimit Or .Eff1 = -boundLimit Then .Eff1 = -1.7E+308
                    If .Eff2 = boundLimit Or .Eff2 = -boundLimit Then .Eff2 = -1.7E+308

                    .Info = Look(NumLooks).InfoVal(k)
                    .N = Look(NumLooks).N1(k)
                    .N1 = Look(NumLooks).N1(k)
                    .N2 = Look(NumLooks).N2(k)
                    .Look = k
                    .ZType = ZTypes(k)
                End With
            End With
        Next k

        If NumStages > 0 Then
            SINParms.NumRows = NumStages
            ' Mode 1 is passed here, where the Z boundary plot passes 0. Both write through the
            ' same GS.NumPlots1 counter and GS.WmfName1.
            DesignModel.BuildPanelOutput(1, SINParms, Plots, GS.NumPlots1, GS.WmfName1, PanelObj(PopupType).Values2(0), form)
        End If
    End Sub

End Module
