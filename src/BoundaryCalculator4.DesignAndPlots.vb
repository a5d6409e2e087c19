' Builds a demonstration paired-measurement design, then turns stored group sequential look
' results into efficacy and futility boundary charts. InitializeDesign fills 60 subjects from
' logarithms and derives means, sums of squares, correlation and limits of agreement. Depending on
' three panel flags, it then calls the efficacy builder, the futility builder and
' FillGroupSeqPlotParms, in that order. Both builders read stage count, design and direction from
' looks(0), observed Z values from looks 1 to currentLook, and every bound, information and sample
' size from looks(currentLook). Each builder passes a one-based PlotArray and a cloned copy of
' design.GSParms to DesignModel.BuildPanelOutput.
Imports System.Math
Partial Module BoundaryCalculator4

    ''' <summary>
    ''' Fills design and subjects with a demonstration paired design of 60 subjects. It then computes means,
    ''' sums of squares, correlation and limits of agreement, and builds whichever boundary plots
    ''' the panel flags enable.
    ''' </summary>
    Private Sub InitializeDesign(ByRef currentLook As Integer, _
        ByRef design As DesignModel.GroupSequentialType, _
        ByRef subjects As DesignModel.GSSubjectType(), _
        ByRef looks() As DesignModel.LookType, _
        ByRef boundLimit As Double, _
        ByRef panelForm As Pass2023.PanelFrm, _
        ByRef panelItems() As PanelObjects.PanelObjType, _
        ByRef zTypes() As Integer)
        Dim Row As Integer
        Dim DiffValues() As Double
        Dim GroupIds() As Integer
        Dim Work1(), Work2(), WorkDiff() As Double
        Dim Stats1, Stats2, DiffStats As FisherTypes.Record
        Dim RowLabels() As String
        Dim TempStr As String
        Dim CellSettings As PanelObjects.SettingsSetY
        Dim SumSq1(), SumSq2(), SumSqDiff() As Double
        Dim CrossSum As Double
        Dim X1Sorted(), X1Values(), X2Sorted(), X2Values() As Double
        Dim Dev1, Dev2 As Double

        ' The demonstration uses fixed settings: a 95 percent confidence level, 1.96 multipliers
        ' for D, X and Y, and alpha 0.05.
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
        ' CIAlpha = 1 - 95/100 = 0.05, so the inverse normal receives 0.025. Abs keeps ZCIAlpha
        ' non-negative whichever tail is returned, and X and Y copy the same value.
        design.CIAlpha = 1 - design.CILevel / 100
        With design.D
            .ZCIAlpha = Abs(DistributionFunctions.InverseNormalNewtonRefined(design.CIAlpha / 2))
        End With
        design.X.ZCIAlpha = design.D.ZCIAlpha
        design.Y.ZCIAlpha = design.D.ZCIAlpha
        design.CLAlphaStr = Format(design.CILevel, StringTable.GetResourceString(27325))
        ' Corr starts as Globals.NullValue and keeps it unless both sums of squares later turn out
        ' positive.
        design.Corr = Globals.NullValue
        design.NumSubjects = 0
        design.NumMeasurements = 0
        design.NumRows = 60

        ' An upper bound of 60 gives indices 0 to 60; subjects are one-based and element 0 is
        ' never filled.
        ReDim subjects(design.NumRows)
        For Row = 1 To design.NumRows
            With subjects(Row)
                .Row = Row
                .SubjectNo = Row
                .X.mi = 1
                .Y.mi = 1
                ReDim .X1(1)
                ReDim .X2(1)
                ReDim .Diff(1)
                ' Each subject has one value per method: X1 = Log(Row) and X2 = Log(Row + 2). Row
                ' 1 gives 0 and about 1.0986, and row 60 gives about 4.0943 and 4.1271. Row starts
                ' at 1, so Log never receives zero.
                .X1(1) = Log(Row)
                .X2(1) = Log(Row + 2)
                .X.Mean = .X1(1)
                .Y.Mean = .X2(1)
                .Diff(1) = MathHelper.SafeDifference(.X1(1), -.X2(1))
                .D.Mean = MathHelper.SafeDifference(.X.Mean, -.Y.Mean)
            End With
        Next Row
        ' Two measurements per subject, so 60 subjects give 120 measurements.
        design.NumSubjects = design.NumRows
        design.NumMeasurements = 2 * design.NumRows

        ' These working arrays use the same one-based layout as subjects, with element 0 unused.
        ReDim X1Sorted(design.NumRows)
        ReDim X2Sorted(design.NumRows)
        ReDim X1Values(design.NumRows)
        ReDim X2Values(design.NumRows)
        ReDim DiffValues(design.NumRows)
        ReDim GroupIds(design.NumRows)
        ReDim RowLabels(design.NumRows)

        ' The three measurement records are reset here because the next loop uses their Mean
        ' fields as running totals.
        DesignModel.InitMeasurement(design.M1)
        DesignModel.InitMeasurement(design.M2)
        DesignModel.InitMeasurement(design.Diff)
        design.M1.N = design.NumRows
        design.M2.N = design.NumRows
        design.Diff.N = design.NumRows

        ' This first pass copies each value into the sort and value arrays and adds it to its
        ' series total; the totals become means only after the loop.
        For Row = 1 To design.NumSubjects
            With subjects(Row)
                X1Sorted(Row) = .X1(1)
                X2Sorted(Row) = .X2(1)
                X1Values(Row) = .X1(1)
                X2Values(Row) = .X2(1)
                DiffValues(Row) = .Diff(1)
                design.M1.Mean = design.M1.Mean + .X1(1)
                design.M2.Mean = design.M2.Mean + .X2(1)
                design.Diff.Mean = design.Diff.Mean + .Diff(1)
                RowLabels(Row) = .Row.ToString
                GroupIds(Row) = 1
            End With
        Next Row

        ' CrossSum adds products of deviations from the two means over the unsorted values, so
        ' each product pairs the two measurements of one subject. It must run before any sorting.
        CrossSum = 0
        ' The row check keeps the three mean divisions from dividing by zero for an empty design.
        If design.NumRows > 0 Then
            design.M1.Mean = design.M1.Mean / design.M1.N
            design.M2.Mean = design.M2.Mean / design.M2.N
            design.Diff.Mean = design.Diff.Mean / design.Diff.N
            For Row = 1 To design.NumRows
                Dev1 = X1Values(Row) - design.M1.Mean
                Dev2 = X2Values(Row) - design.M2.Mean
                CrossSum += Dev1 * Dev2
            Next Row
        End If

        TempStr = ""
        ' Only the Sorted copies and DiffValues are sorted, and X1Values and X2Values keep subject
        ' order. DiffValues is sorted in place, so after this block it no longer lines up with
        ' subjects.
        If design.M1.N > 0 Then
            ReDim Preserve X1Sorted(CInt(design.M1.N))
            ReDim Preserve X1Values(CInt(design.M1.N))
            ReDim Preserve X2Values(CInt(design.M1.N))
            ArrayHelpers.SortValues(CInt(design.M1.N), X1Sorted)
            ReDim Preserve X2Sorted(CInt(design.M2.N))
            DataFileUtils.HandleExpiredTrial()
            ArrayHelpers.SortValues(CInt(design.M2.N), X2Sorted)
            DataFileUtils.HandleExpiredTrial()
            ReDim Preserve DiffValues(CInt(design.Diff.N))
            ArrayHelpers.SortValues(CInt(design.Diff.N), DiffValues)
        End If

        design.M1.Alpha = design.CIAlpha
        design.M2.Alpha = design.CIAlpha
        design.Diff.Alpha = design.CIAlpha
        ' The three result records are reset before the early exit, so a design without rows
        ' leaves them cleared and builds no charts.
        Global.ArrayHelpers.ResetOutput(Stats1)
        Global.ArrayHelpers.ResetOutput(Stats2)
        Global.ArrayHelpers.ResetOutput(DiffStats)
        If design.M1.N <= 0 Then
            Exit Sub
        End If

        ' Each call fills a sums array and a work array for one series. Element 2 of each sums
        ' array is what the code stores as SumSquares and uses for the correlation.
        DesignModel.ComputeMeanStatistics(design.M1.N, X1Sorted, design.M1.Mean, Stats1.Count, SumSq1, Work1, panelForm)
        DesignModel.ComputeMeanStatistics(design.M2.N, X2Sorted, design.M2.Mean, Stats2.Count, SumSq2, Work2, panelForm)
        DesignModel.ComputeMeanStatistics(design.Diff.N, DiffValues, design.Diff.Mean, DiffStats.Count, SumSqDiff, WorkDiff, panelForm)
        design.M1.SumSquares = SumSq1(2)
        design.M2.SumSquares = SumSq2(2)
        design.Diff.SumSquares = SumSqDiff(2)
        ' The cross-product sum is divided by the square root of each sum of squares. When either
        ' sum is zero, for example when all values in a series are equal, Corr keeps NullValue and
        ' no division happens.
        If SumSq1(2) > 0 And SumSq2(2) > 0 Then
            design.Corr = CrossSum / Sqrt(SumSq1(2)) / Sqrt(SumSq2(2))
        End If
        DesignModel.FinalizeMeasurement(design.M1)
        DesignModel.FinalizeMeasurement(design.M2)
        DesignModel.FinalizeMeasurement(design.Diff)
        ' Limits of agreement reuse the difference series' sums and work arrays from the third
        ' ComputeMeanStatistics call, so that call must come first.
        Global.ArrayHelpers.ComputeLimitsOfAgreement(design.Diff.N, SumSqDiff, WorkDiff, DiffStats)

        CellSettings.NumRows = CInt(design.M1.N)
        CellSettings.NumCols = 1
        CellSettings.FirstRow = 0
        CellSettings.FirstCol = 0
        CellSettings.MissingCode = -1
        CellSettings.NumGroups = 1
        CellSettings.Decimals = 2

        ' The counters are cleared before the plot builders run, since they pass design.NumPlots1 to
        ' BuildPanelOutput.
        design.NumPlots = 0
        design.NumPlots1 = 0
        ' Each builder runs only when its panel flag is nonzero, and all three receive design by
        ' reference.
        If panelItems(1166).Values2(0) <> 0 Then
            BuildEfficacyPlot(currentLook, looks, panelItems, design, subjects, boundLimit, zTypes, panelForm)
            DataFileUtils.HandleExpiredTrial()
        End If
        If panelItems(1109).Values2(0) <> 0 Then
            BuildFutilityPlot(currentLook, looks, panelItems, design, subjects, boundLimit, zTypes, panelForm)
            DataFileUtils.HandleExpiredTrial()
        End If
        If panelItems(1163).Values2(0) <> 0 Then
            FillGroupSeqPlotParms(currentLook, looks, panelItems, design, subjects, boundLimit, zTypes, panelForm)
            DataFileUtils.HandleExpiredTrial()
        End If
    End Sub

    Private Sub BuildEfficacyPlot(ByRef currentLook As Integer, _
        ByRef looks() As DesignModel.LookType, _
        ByRef panelItems() As PanelObjects.PanelObjType, _
        ByRef design As DesignModel.GroupSequentialType, _
        ByRef subjects As DesignModel.GSSubjectType(), _
        ByRef boundLimit As Double, _
        ByRef zTypes() As Integer, _
        ByRef panelForm As Pass2023.PanelFrm)
        Dim Row As Integer
        ' The stage count comes from looks(0). A negative count returns at once, while zero
        ' continues but skips BuildPanelOutput at the end.
        Dim NumRows As Integer = looks(0).NumStages
        If NumRows < 0 Then
            Exit Sub
        End If

        Dim GSP1 As New PlotDrawing.SpInParmsType2()
        GSP1.CurveFitFlag = 3
        GSP1.Formtype = PlotDrawing.FormType.Standard
        GSP1.VariableLabels = 0
        Dim LoopPlot, LoopPlot1 As Integer
        ' GSDesign 1 to 9 picks a pair of panel indices. LoopPlot supplies the sub-type, display
        ' options and the flag passed to BuildPanelOutput, and LoopPlot1 supplies EditInteractive.
        ' Any other design leaves both at 0, so panelItems(0) is read.
        Select Case looks(0).GSDesign
            Case Is = 1
                LoopPlot = 1167
                LoopPlot1 = 1168
            Case Is = 2
                LoopPlot = 1280 : LoopPlot1 = 1281
            Case Is = 3
                LoopPlot = 1282 : LoopPlot1 = 1283
            Case Is = 4
                LoopPlot = 1284 : LoopPlot1 = 1285
            Case Is = 5
                LoopPlot = 1286 : LoopPlot1 = 1287
            Case Is = 6
                LoopPlot = 1288 : LoopPlot1 = 1289
            Case Is = 7
                LoopPlot = 1290 : LoopPlot1 = 1291
            Case Is = 8
                LoopPlot = 1292 : LoopPlot1 = 1293
            Case Is = 9
                LoopPlot = 1294 : LoopPlot1 = 1295
        End Select

        GSP1.NumGroups = 1
        ReDim GSP1.GroupName(GSP1.NumGroups)
        GSP1.GroupName(1) = StringTable.GetResourceString(268918)
        GSP1.EditInteractive = panelItems(LoopPlot1).Values2(0)
        GSP1.Overlay = 0
        ' Only the X axis label differs from the futility chart; the Y and title labels use the
        ' same resources.
        GSP1.Labels.XVar = StringTable.GetResourceString(74411)
        GSP1.Labels.YVar = StringTable.GetResourceString(268933)
        GSP1.Labels.T = StringTable.GetResourceString(268963)
        GSP1.DataLabelVar = 0
        GSP1.Labels.X = GSP1.Labels.XVar
        GSP1.Labels.Y = GSP1.Labels.YVar
        GSP1.Labels.T1 = ""
        GSP1.OutMsg = GSP1.Labels.T


        GSP1.Labels.XVarDataType = PlotDrawing.VariableDataType.Numeric
        GSP1.Labels.YVarDataType = PlotDrawing.VariableDataType.Numeric

        GSP1.PlotSubType = panelItems(LoopPlot).PlotSubType
        GSP1.ShowRadiusPct = panelItems(LoopPlot).ShowRadiusPct
        GSP1.ShowNoInt = panelItems(LoopPlot).ShowNoInt
        GSP1.NumRows = NumRows
        ' PlotArray(NumRows) spans 0 to NumRows, and only rows 1 to NumRows are filled.
        Dim PlotArray(NumRows) As PlotDrawing.PlotArrayType2

        ' Plot type, design, direction and labels below are written to the cloned object, not to
        ' design.GSParms.
        Dim GS As PlotDrawing.SPL_GSType = DirectCast(design.GSParms.Clone, PlotDrawing.SPL_GSType)


        GSP1.GSParms = GS
        ' Plot type 3 separates this chart from the futility chart, which uses 1; the crossed
        ' markers 3 and 2 are the same in both.
        GSP1.GSParms.GSPlotType = 3
        GSP1.GSParms.CrossedEfficacy = 3
        GSP1.GSParms.CrossedFutility = 2
        GSP1.GSParms.GSDesign = looks(0).GSDesign
        GSP1.GSParms.GSDirection = looks(0).AlternativeHypo

        ' Label slots run from 0 to 9; slots 1 to 7 get text below, and the rest stay empty.
        ReDim GSP1.GSParms.OrigLabel(9)
        ReDim GSP1.GSParms.ActiveLabel(9)

        GSP1.GSParms.OrigLabel(1) = StringTable.GetResourceString(55286)
        GSP1.GSParms.OrigLabel(2) = StringTable.GetResourceString(55301)
        GSP1.GSParms.OrigLabel(3) = StringTable.GetResourceString(55330)
        GSP1.GSParms.OrigLabel(4) = StringTable.GetResourceString(55359)
        GSP1.GSParms.OrigLabel(5) = StringTable.GetResourceString(55388)
        GSP1.GSParms.OrigLabel(6) = StringTable.GetResourceString(269006)
        GSP1.GSParms.OrigLabel(7) = StringTable.GetResourceString(269045)

        ' The design-specific overrides must come before BuildActiveLabels so the active labels
        ' pick them up. Design 4 meets both conditions and replaces labels 2 and 4.
        If looks(0).GSDesign = 1 Or looks(0).GSDesign = 4 Then
            GSP1.GSParms.OrigLabel(2) = StringTable.GetResourceString(74792)
        End If
        If looks(0).GSDesign = 7 Or looks(0).GSDesign = 4 Then
            GSP1.GSParms.OrigLabel(4) = StringTable.GetResourceString(74827)
        End If

        GSP1.GSParms.BuildActiveLabels()
        ' ReDim without Preserve clears LineUpDown, so it must come before SetLineUpDown fills it
        ' from looks. Reversing the two lines would discard what SetLineUpDown wrote.
        ReDim GSP1.GSParms.LineUpDown(9)
        SetLineUpDown(GSP1, looks)
        For Row = 1 To NumRows
            With PlotArray(Row)
                ' Text is read from subjects(Row), so subjects must hold at least NumStages
                ' entries; the demonstration design holds 60.
                .Text = subjects(Row).Row.ToString
                .W = 1D : .F = 1D

                ' Looks after currentLook have no observed Z yet, so Y gets the -1.7E+308 marker
                ' instead of a value from looks(Row).
                If Row <= currentLook Then
                    ' With currentLook 3 and five stages, rows 1 to 3 take looks(1).Z to
                    ' looks(3).Z, and rows 4 and 5 get the marker.
                    .Y = looks(Row).Z
                Else
                    .Y = -1.7E+308
                End If

                .Group = 1
                ReDim .GS(0)
                With .GS(0)
                    ' Bounds for every row, including later looks, come from the arrays of look
                    ' currentLook. Direction 1 takes the efficacy bound from the high side and
                    ' futility from the low side. Direction 0 swaps the sides.
                    Select Case looks(currentLook).BE.TestDirection
                        ' A TestDirection other than 0 or 1 matches no case, so none of the four
                        ' bounds is assigned.
                        Case Is = 1
                            .Eff1 = looks(currentLook).BE.HiBndZ(Row)
                            .Eff2 = looks(currentLook).BH.LoBndZ(Row)
                            .Fut1 = looks(currentLook).BFE.LoBndZ(Row)
                            .Fut2 = looks(currentLook).BFH.HiBndZ(Row)
                        Case Is = 0
                            .Eff1 = looks(currentLook).BE.LoBndZ(Row)
                            .Eff2 = looks(currentLook).BH.HiBndZ(Row)
                            .Fut1 = looks(currentLook).BFE.HiBndZ(Row)
                            .Fut2 = looks(currentLook).BFH.LoBndZ(Row)
                    End Select
                    ' A bound equal to plus or minus boundLimit is replaced by -1.7E+308, the same
                    ' value that marks a look with no observed Z.
                    If .Fut1 = boundLimit Or .Fut1 = -boundLimit Then
                        ' The test is exact equality. With boundLimit 8, a bound of exactly 8 or
                        ' -8 becomes the marker, while 7.99 is kept.
                        .Fut1 = -1.7E+308
                    End If
                    If .Fut2 = boundLimit Or .Fut2 = -boundLimit Then
                        .Fut2 = -1.7E+308
                    End If
                    If .Eff1 = boundLimit Or .Eff1 = -boundLimit Then
                        .Eff1 = -1.7E+308
                    End If
                    If .Eff2 = boundLimit Or .Eff2 = -boundLimit Then
                        .Eff2 = -1.7E+308
                    End If

                    ' Info, N1 and N2 also come from look currentLook for every row, and N is set
                    ' equal to N1.
                    .Info = looks(currentLook).InfoVal(Row)
                    .N = looks(currentLook).N1(Row)
                    .N1 = looks(currentLook).N1(Row)
                    .N2 = looks(currentLook).N2(Row)
                    .Look = Row
                    ' zTypes needs an entry for each row from 1 to NumRows.
                    .ZType = zTypes(Row)
                End With

                ' Both branches give looks(currentLook).InfoVal(Row), since Info was set from it above,
                ' so this plot's X axis is information.
                If Row > currentLook Then
                    .X = looks(currentLook).InfoVal(Row)
                Else
                    .X = .GS(0).Info
                End If
            End With
        Next Row
        ' Zero stages reach this point with an empty array and produce no chart.
        If NumRows > 0 Then
            GSP1.NumRows = NumRows
            Call DesignModel.BuildPanelOutput(0, GSP1, PlotArray, design.NumPlots1, design.WmfName1, panelItems(LoopPlot).Values2(0), panelForm)
        End If
    End Sub

    Private Sub BuildFutilityPlot(ByRef currentLook As Integer, _
            ByRef looks() As DesignModel.LookType, _
            ByRef panelItems() As PanelObjects.PanelObjType, _
            ByRef design As DesignModel.GroupSequentialType, _
            ByRef subjects As DesignModel.GSSubjectType(), _
            ByRef boundLimit As Double, _
            ByRef zTypes() As Integer, _
            ByRef panelForm As Pass2023.PanelFrm)
        Dim Row As Integer
        ' Stage count, design and direction are read from looks(0), as in the efficacy builder,
        ' and a negative count returns at once.
        Dim NumRows As Integer = looks(0).NumStages
        If NumRows < 0 Then
            Exit Sub
        End If

        Dim GSP1 As New PlotDrawing.SpInParmsType2()
        GSP1.CurveFitFlag = 3
        GSP1.Formtype = PlotDrawing.FormType.Standard
        GSP1.VariableLabels = 0

        Dim LoopPlot, LoopPlot1 As Integer
        ' The futility chart has its own pair of panel indices for each design. An unmatched
        ' GSDesign leaves both at 0, so panelItems(0) is read.
        Select Case looks(0).GSDesign
            Case Is = 1
                LoopPlot = 1110
                LoopPlot1 = 1111
            Case Is = 2
                LoopPlot = 1240 : LoopPlot1 = 1241
            Case Is = 3
                LoopPlot = 1242 : LoopPlot1 = 1243
            Case Is = 4
                LoopPlot = 1244 : LoopPlot1 = 1245
            Case Is = 5
                LoopPlot = 1246 : LoopPlot1 = 1247
            Case Is = 6
                LoopPlot = 1248 : LoopPlot1 = 1249
            Case Is = 7
                LoopPlot = 1250 : LoopPlot1 = 1251
            Case Is = 8
                LoopPlot = 1252 : LoopPlot1 = 1253
            Case Is = 9
                LoopPlot = 1254 : LoopPlot1 = 1255
        End Select

        GSP1.NumGroups = 1
        ReDim GSP1.GroupName(GSP1.NumGroups)
        GSP1.GroupName(1) = StringTable.GetResourceString(268918)
        GSP1.EditInteractive = panelItems(LoopPlot1).Values2(0)
        GSP1.Overlay = 0
        ' The X axis label resource differs from the efficacy chart's, matching the look numbers
        ' used as X below.
        GSP1.Labels.XVar = StringTable.GetResourceString(74400)
        GSP1.Labels.YVar = StringTable.GetResourceString(268933)
        GSP1.Labels.T = StringTable.GetResourceString(268963)
        GSP1.DataLabelVar = 0
        GSP1.Labels.X = GSP1.Labels.XVar
        GSP1.Labels.Y = GSP1.Labels.YVar
        GSP1.Labels.T1 = ""
        GSP1.OutMsg = GSP1.Labels.T

        GSP1.Labels.XVarDataType = PlotDrawing.VariableDataType.Numeric
        GSP1.Labels.YVarDataType = PlotDrawing.VariableDataType.Numeric


        GSP1.PlotSubType = panelItems(LoopPlot).PlotSubType
        GSP1.ShowRadiusPct = panelItems(LoopPlot).ShowRadiusPct
        GSP1.ShowNoInt = panelItems(LoopPlot).ShowNoInt
        GSP1.NumRows = NumRows
        Dim PlotArray(NumRows) As PlotDrawing.PlotArrayType2

        ' The clone keeps the plot type, design, direction and labels set below off
        ' design.GSParms, which the efficacy builder also clones from.
        Dim GS As PlotDrawing.SPL_GSType = DirectCast(design.GSParms.Clone, PlotDrawing.SPL_GSType)

        GSP1.GSParms = GS

        ' Plot type 1 marks this as the futility chart.
        GSP1.GSParms.GSPlotType = 1
        GSP1.GSParms.CrossedEfficacy = 3
        GSP1.GSParms.CrossedFutility = 2
        GSP1.GSParms.GSDesign = looks(0).GSDesign
        GSP1.GSParms.GSDirection = looks(0).AlternativeHypo

        ReDim GSP1.GSParms.OrigLabel(9)
        ReDim GSP1.GSParms.ActiveLabel(9)

        GSP1.GSParms.OrigLabel(1) = StringTable.GetResourceString(55286)
        GSP1.GSParms.OrigLabel(2) = StringTable.GetResourceString(55301)
        GSP1.GSParms.OrigLabel(3) = StringTable.GetResourceString(55330)
        GSP1.GSParms.OrigLabel(4) = StringTable.GetResourceString(55359)
        GSP1.GSParms.OrigLabel(5) = StringTable.GetResourceString(55388)
        GSP1.GSParms.OrigLabel(6) = StringTable.GetResourceString(269006)
        GSP1.GSParms.OrigLabel(7) = StringTable.GetResourceString(269045)

        If looks(0).GSDesign = 1 Or looks(0).GSDesign = 4 Then
            GSP1.GSParms.OrigLabel(2) = StringTable.GetResourceString(74792)
        End If
        If looks(0).GSDesign = 7 Or looks(0).GSDesign = 4 Then
            GSP1.GSParms.OrigLabel(4) = StringTable.GetResourceString(74827)
        End If

        GSP1.GSParms.BuildActiveLabels()
        ReDim GSP1.GSParms.LineUpDown(9)
        SetLineUpDown(GSP1, looks)
        For Row = 1 To NumRows
            With PlotArray(Row)
                .Text = subjects(Row).Row.ToString
                .W = 1D : .F = 1D
                ' X is the look number, 1 to NumRows, whereas the efficacy chart plots information
                ' on X.
                .X = Row
                ' Z is read only from looks 1 to currentLook; later rows get the -1.7E+308 marker,
                ' so looks needs Z values only up to currentLook.
                If Row <= currentLook Then
                    .Y = looks(Row).Z
                Else
                    .Y = -1.7E+308
                End If
                .Group = 1
                ReDim .GS(0)
                With .GS(0)
                    ' The bounds use the same direction mapping as the efficacy chart and come
                    ' from look currentLook for every row.
                    Select Case looks(currentLook).BE.TestDirection
                        Case Is = 1
                            .Eff1 = looks(currentLook).BE.HiBndZ(Row)
                            .Eff2 = looks(currentLook).BH.LoBndZ(Row)
                            .Fut1 = looks(currentLook).BFE.LoBndZ(Row)
                            .Fut2 = looks(currentLook).BFH.HiBndZ(Row)
                        Case Is = 0
                            .Eff1 = looks(currentLook).BE.LoBndZ(Row)
                            .Eff2 = looks(currentLook).BH.HiBndZ(Row)
                            .Fut1 = looks(currentLook).BFE.HiBndZ(Row)
                            .Fut2 = looks(currentLook).BFH.LoBndZ(Row)
                    End Select

                    ' Bounds of exactly plus or minus boundLimit become the -1.7E+308 marker, as
                    ' in the efficacy chart.
                    If .Fut1 = boundLimit Or .Fut1 = -boundLimit Then
                        .Fut1 = -1.7E+308
                    End If
                    If .Fut2 = boundLimit Or .Fut2 = -boundLimit Then
                        .Fut2 = -1.7E+308
                    End If
                    If .Eff1 = boundLimit Or .Eff1 = -boundLimit Then
                        .Eff1 = -1.7E+308
                    End If
                    If .Eff2 = boundLimit Or .Eff2 = -boundLimit Then
                        .Eff2 = -1.7E+308
                    End If

                    ' Info is still stored for each row, although X in this chart is the look
                    ' number.
                    .Info = looks(currentLook).InfoVal(Row)
                    .N = looks(currentLook).N1(Row)
                    .N1 = looks(currentLook).N1(Row)
                    .N2 = looks(currentLook).N2(Row)
                    .Look = Row
                    .ZType = zTypes(Row)
                End With

            End With
        Next Row
        ' With zero stages the array stays empty and no chart is produced.
        If NumRows > 0 Then
            GSP1.NumRows = NumRows
            ' This is the same call as in the efficacy plot apart from the first argument, 1 here
            ' and 0 there. Both pass design.NumPlots1 and design.WmfName1.
            Call DesignModel.BuildPanelOutput(1, GSP1, PlotArray, design.NumPlots1, design.WmfName1, panelItems(LoopPlot).Values2(0), panelForm)
        End If
    End Sub


End Module
