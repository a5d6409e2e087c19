' Builds two group sequential charts, one plotting Z against information and one plotting Z
' against look number, and fills a demonstration paired design that decides which charts to draw.
' Both chart builders follow the same path. They pick a pair of panel-item indices from the design
' code and fill a PlotDrawing parameter block from a clone of design.GSParms. They then add one
' point per look, with the observed Z and the boundaries read from row currentLook of looks, and
' pass the points to DesignModel.BuildPanelOutput. Row 0 of looks holds design-wide values such as
' NumStages and GSDesign, and rows 1 to NumStages hold per-look values. subjects and zTypes are
' indexed by look in the same way. BuildCorrelationDesign generates 60 rows, computes means, sums
' of squares and a correlation, then calls the chart builders whose panel flags are non-zero.
Partial Module GroupSequentialReport3
    Private Sub BuildCrossingPlot(ByRef currentLook As Integer, ByRef looks As DesignModel.LookType(), ByRef panelItems As PanelObjects.PanelObjType(), ByRef design As DesignModel.GroupSequentialType, ByRef subjects As DesignModel.GSSubjectType(), ByRef boundLimit As Double, ByRef zTypes As Integer(), ByRef panel As Pass2023.PanelFrm)
        Dim J, NumRows As Integer
        ' The look count comes from row 0, so every per-look array read below must reach index
        ' NumLooks.
        Dim NumLooks As Integer = looks(0).NumStages

        ' A negative count exits before any setup. A count of zero still runs the setup and
        ' PlotForm, but the final output step is skipped.
        If NumLooks < 0 Then Exit Sub
        Dim SP As PlotDrawing.SpInParmsType2
        SP.CurveFitFlag = 3 : SP.Formtype = PlotDrawing.FormType.Standard
        SP.VariableLabels = 0

        ' Each design code from 1 to 9 maps to a pair of adjacent panel-item indices. NumRows
        ' gives the plot subtype and output flags, and J gives the interactive-edit flag. Codes 2
        ' to 9 follow 1280 + 2·(code − 2), so code 5 gives 1286 and 1287, while code 1 uses 1167
        ' and 1168. Any other code leaves both indices at 0, so panel item 0 is read.
        Select Case looks(0).GSDesign
            Case 1
                NumRows = 1167 : J = 1168
            Case 2
                NumRows = 1280 : J = 1281
            Case 3
                NumRows = 1282 : J = 1283
            Case 4
                NumRows = 1284 : J = 1285
            Case 5
                NumRows = 1286 : J = 1287
            Case 6
                NumRows = 1288 : J = 1289
            Case 7
                NumRows = 1290 : J = 1291
            Case 8
                NumRows = 1292 : J = 1293
            Case 9
                NumRows = 1294 : J = 1295
        End Select
        SP.NumGroups = 1
        ReDim SP.GroupName(SP.NumGroups)
        SP.GroupName(1) = StringTable.GetResourceString(268918)
        SP.EditInteractive = panelItems(J).Values2(0)
        SP.Overlay = 0
        SP.Labels.XVar = StringTable.GetResourceString(74411)
        SP.Labels.YVar = StringTable.GetResourceString(268933)
        SP.Labels.T = StringTable.GetResourceString(268963)
        SP.DataLabelVar = 0
        SP.Labels.X = SP.Labels.XVar
        SP.Labels.Y = SP.Labels.YVar
        SP.Labels.T1 = ""
        SP.OutMsg = SP.Labels.T
        SP.Labels.XVarDataType = PlotDrawing.VariableDataType.Numeric
        SP.Labels.YVarDataType = PlotDrawing.VariableDataType.Numeric


        ' Here NumRows is a panel-item index, not a row count. The number of plotted rows is set
        ' separately from NumLooks.
        SP.PlotSubType = panelItems(NumRows).PlotSubType
        SP.ShowRadiusPct = panelItems(NumRows).ShowRadiusPct
        SP.ShowNoInt = panelItems(NumRows).ShowNoInt
        SP.NumRows = NumLooks
        ' P runs from 0 to NumLooks, and only entries 1 to NumLooks are filled, so entry 0 keeps
        ' its default.
        Dim P(NumLooks) As PlotDrawing.PlotArrayType2
        SP.GSParms = design.GSParms.Clone()
        ' Plot type 3 marks this as the information-axis chart, and the boundary chart uses 1. The
        ' crossing codes 3 and 2 are the same in both builders.
        SP.GSParms.GSPlotType = 3
        SP.GSParms.CrossedEfficacy = 3
        SP.GSParms.CrossedFutility = 2
        SP.GSParms.GSDesign = looks(0).GSDesign
        SP.GSParms.GSDirection = looks(0).AlternativeHypo
        ' Both label arrays get slots 0 to 9, but only slots 1 to 7 are filled, so the rest stay
        ' Nothing.
        ReDim SP.GSParms.OrigLabel(9), SP.GSParms.ActiveLabel(9)
        SP.GSParms.OrigLabel(1) = StringTable.GetResourceString(55286)
        SP.GSParms.OrigLabel(2) = StringTable.GetResourceString(55301)
        SP.GSParms.OrigLabel(3) = StringTable.GetResourceString(55330)
        SP.GSParms.OrigLabel(4) = StringTable.GetResourceString(55359)
        SP.GSParms.OrigLabel(5) = StringTable.GetResourceString(55388)
        SP.GSParms.OrigLabel(6) = StringTable.GetResourceString(269006)
        SP.GSParms.OrigLabel(7) = StringTable.GetResourceString(269045)
        ' Design 4 meets both conditions, so it replaces both label 2 and label 4. Designs 1 and 7
        ' replace only one of them each.
        If (looks(0).GSDesign = 1 Or looks(0).GSDesign = 4) Then SP.GSParms.OrigLabel(2) = StringTable.GetResourceString(74792)
        If (looks(0).GSDesign = 7 Or looks(0).GSDesign = 4) Then SP.GSParms.OrigLabel(4) = StringTable.GetResourceString(74827)
        SP.GSParms.BuildActiveLabels()
        ReDim SP.GSParms.LineUpDown(9)
        ' PlotForm receives SP before any points exist, and the points go only to
        ' BuildPanelOutput.
        PlotForm(SP, looks)

        For J1 = 1 To NumLooks
            With P(J1)
                ' Each point is labelled with its subject's row number, so subjects needs an entry
                ' for every look.
                .Text = subjects(J1).Row.ToString
                .W = 1
                .F = 1
                ' An observed Z exists only for looks already reached (up to currentLook). Later looks get
                ' the -1.7E+308 sentinel instead of a value.
                If J1 <= currentLook Then
                    .Y = looks(J1).Z
                Else
                    .Y = -1.7E+308
                End If
                .Group = 1 : ReDim .GS(0) : With .GS(0)
                    ' Boundaries for every look come from row currentLook, the latest design, while each
                    ' observed Z comes from its own look's row. Direction 1 pairs the upper
                    ' efficacy bound with the lower futility bound, and direction 0 mirrors this.
                    ' Any other value leaves all four bounds at their defaults.
                    Select Case looks(currentLook).BE.TestDirection
                        Case 1
                            .Eff1 = looks(currentLook).BE.HiBndZ(J1) : .Eff2 = looks(currentLook).BH.LoBndZ(J1)
                            .Fut1 = looks(currentLook).BFE.LoBndZ(J1) : .Fut2 = looks(currentLook).BFH.HiBndZ(J1)
                        Case 0
                            .Eff1 = looks(currentLook).BE.LoBndZ(J1) : .Eff2 = looks(currentLook).BH.HiBndZ(J1)
                            .Fut1 = looks(currentLook).BFE.HiBndZ(J1) : .Fut2 = looks(currentLook).BFH.LoBndZ(J1)
                    End Select
                    ' A bound equal to plus or minus boundLimit gets the same sentinel as an
                    ' unreached look.
                    If (.Fut1 = boundLimit Or .Fut1 = -boundLimit) Then .Fut1 = -1.7E+308
                    If (.Fut2 = boundLimit Or .Fut2 = -boundLimit) Then .Fut2 = -1.7E+308
                    If (.Eff1 = boundLimit Or .Eff1 = -boundLimit) Then .Eff1 = -1.7E+308
                    If (.Eff2 = boundLimit Or .Eff2 = -boundLimit) Then .Eff2 = -1.7E+308
                    ' Information and sample sizes are read from row currentLook at look J1, the
                    ' same source as the bounds. N is the sum of the two group sizes: N1 = 40 and
                    ' N2 = 45 give N = 85.
                    .Info = looks(currentLook).InfoVal(J1)
                    .N = looks(currentLook).N1(J1) + looks(currentLook).N2(J1)
                    .N1 = looks(currentLook).N1(J1) : .N2 = looks(currentLook).N2(J1)
                    .Look = J1
                    ' zTypes is indexed by look number, so it needs entries 1 to NumLooks.
                    .ZType = zTypes(J1)

                End With
                ' This chart's X axis is information. For looks past currentLook it is taken straight from
                ' row currentLook's planned information.
                If J1 > currentLook Then
                    .X = looks(currentLook).InfoVal(J1)
                Else
                    ' Reached looks take X from the Info value set just above. Changing how Info
                    ' is filled therefore moves these points along the axis too.
                    .X = .GS(0).Info
                End If
            End With
        Next
        ' With zero looks there are no points, so the output call is skipped. SP.NumRows is set
        ' again to the same look count before the hand-off.
        If NumLooks > 0 Then
            SP.NumRows = NumLooks
            ' The first argument 0 is what separates this chart's output call from the boundary
            ' chart's call, which passes 1.
            DesignModel.BuildPanelOutput(0, SP, P, design.NumPlots1, design.WmfName1, panelItems(NumRows).Values2(0), panel)
        End If
    End Sub
    ''' <summary>
    ''' Fills the same points as the crossing chart, except that X is the look number and the plot
    ''' type is 1. It also draws its panel items from a different block of indices.
    ''' </summary>
    Private Sub BuildBoundaryPlot(ByRef currentLook As Integer, ByRef looks As DesignModel.LookType(), ByRef panelItems As PanelObjects.PanelObjType(), ByRef design As DesignModel.GroupSequentialType, ByRef subjects As DesignModel.GSSubjectType(), ByRef boundLimit As Double, ByRef zTypes As Integer(), ByRef panel As Pass2023.PanelFrm)
        Dim J, NumRows As Integer
        Dim NumLooks As Integer = looks(0).NumStages
        If NumLooks < 0 Then Exit Sub
        Dim SP As PlotDrawing.SpInParmsType2

        SP.CurveFitFlag = 3 : SP.Formtype = PlotDrawing.FormType.Standard
        SP.VariableLabels = 0
        ' Codes 2 to 9 map to 1240 + 2·(code − 2) and the next index. For example, code 5 uses
        ' 1246 for the plot settings and 1247 for the edit flag. Code 1 uses 1110 and 1111, and
        ' any other code leaves both indices at 0.
        Select Case looks(0).GSDesign
            Case 1
                NumRows = 1110 : J = 1111
            Case 2
                NumRows = 1240 : J = 1241
            Case 3
                NumRows = 1242 : J = 1243
            Case 4
                NumRows = 1244 : J = 1245
            Case 5
                NumRows = 1246 : J = 1247
            Case 6
                NumRows = 1248 : J = 1249
            Case 7
                NumRows = 1250 : J = 1251
            Case 8
                NumRows = 1252 : J = 1253
            Case 9
                NumRows = 1254 : J = 1255
        End Select
        SP.NumGroups = 1
        ReDim SP.GroupName(SP.NumGroups)
        SP.GroupName(1) = StringTable.GetResourceString(268918)
        SP.EditInteractive = panelItems(J).Values2(0) : SP.Overlay = 0
        SP.Labels.XVar = StringTable.GetResourceString(74400) : SP.Labels.YVar = StringTable.GetResourceString(268933) : SP.Labels.T = StringTable.GetResourceString(268963)
        SP.DataLabelVar = 0
        SP.Labels.X = SP.Labels.XVar : SP.Labels.Y = SP.Labels.YVar : SP.Labels.T1 = ""
        SP.OutMsg = SP.Labels.T
        SP.Labels.XVarDataType = PlotDrawing.VariableDataType.Numeric
        SP.Labels.YVarDataType = PlotDrawing.VariableDataType.Numeric

        SP.PlotSubType = panelItems(NumRows).PlotSubType
        SP.ShowRadiusPct = panelItems(NumRows).ShowRadiusPct
        SP.ShowNoInt = panelItems(NumRows).ShowNoInt
        SP.NumRows = NumLooks
        Dim P(NumLooks) As PlotDrawing.PlotArrayType2

        SP.GSParms = design.GSParms.Clone()
        ' Plot type 1 is the only GSParms setting that differs from the crossing chart, which uses
        ' 3.
        SP.GSParms.GSPlotType = 1
        SP.GSParms.CrossedEfficacy = 3
        SP.GSParms.CrossedFutility = 2
        SP.GSParms.GSDesign = looks(0).GSDesign
        SP.GSParms.GSDirection = looks(0).AlternativeHypo
        ReDim SP.GSParms.OrigLabel(9), SP.GSParms.ActiveLabel(9)
        SP.GSParms.OrigLabel(1) = StringTable.GetResourceString(55286)
        SP.GSParms.OrigLabel(2) = StringTable.GetResourceString(55301)
        SP.GSParms.OrigLabel(3) = StringTable.GetResourceString(55330)
        SP.GSParms.OrigLabel(4) = StringTable.GetResourceString(55359)
        SP.GSParms.OrigLabel(5) = StringTable.GetResourceString(55388)
        SP.GSParms.OrigLabel(6) = StringTable.GetResourceString(269006)
        SP.GSParms.OrigLabel(7) = StringTable.GetResourceString(269045)
        If (looks(0).GSDesign = 1 Or looks(0).GSDesign = 4) Then SP.GSParms.OrigLabel(2) = StringTable.GetResourceString(74792)
        If (looks(0).GSDesign = 7 Or looks(0).GSDesign = 4) Then SP.GSParms.OrigLabel(4) = StringTable.GetResourceString(74827)

        SP.GSParms.BuildActiveLabels()
        ReDim SP.GSParms.LineUpDown(9)
        PlotForm(SP, looks)

        For J1 = 1 To NumLooks
            With P(J1)
                .Text = subjects(J1).Row.ToString
                .W = 1
                .F = 1
                ' Looks past currentLook still get an evenly spaced X position, while their Y
                ' holds the same -1.7E+308 sentinel used for unreached looks.
                .X = J1
                If J1 <= currentLook Then
                    .Y = looks(J1).Z
                Else
                    .Y = -1.7E+308
                End If
                .Group = 1 : ReDim .GS(0) : With .GS(0)
                    ' Bounds are paired by test direction exactly as in the crossing chart:
                    ' direction 1 reads HiBndZ for efficacy, and direction 0 mirrors this. Any
                    ' other direction leaves the four bounds at their defaults.
                    Select Case looks(currentLook).BE.TestDirection
                        Case 1
                            .Eff1 = looks(currentLook).BE.HiBndZ(J1) : .Eff2 = looks(currentLook).BH.LoBndZ(J1)
                            .Fut1 = looks(currentLook).BFE.LoBndZ(J1) : .Fut2 = looks(currentLook).BFH.HiBndZ(J1)
                        Case 0
                            .Eff1 = looks(currentLook).BE.LoBndZ(J1) : .Eff2 = looks(currentLook).BH.HiBndZ(J1)
                            .Fut1 = looks(currentLook).BFE.HiBndZ(J1) : .Fut2 = looks(currentLook).BFH.LoBndZ(J1)
                    End Select
                    ' A bound equal to plus or minus boundLimit gets the sentinel, matching the
                    ' crossing chart's handling.
                    If (.Fut1 = boundLimit Or .Fut1 = -boundLimit) Then .Fut1 = -1.7E+308
                    If (.Fut2 = boundLimit Or .Fut2 = -boundLimit) Then .Fut2 = -1.7E+308
                    If (.Eff1 = boundLimit Or .Eff1 = -boundLimit) Then .Eff1 = -1.7E+308
                    If (.Eff2 = boundLimit Or .Eff2 = -boundLimit) Then .Eff2 = -1.7E+308
                    .Info = looks(currentLook).InfoVal(J1)
                    .N = looks(currentLook).N1(J1) + looks(currentLook).N2(J1)
                    .N1 = looks(currentLook).N1(J1) : .N2 = looks(currentLook).N2(J1)
                    .Look = J1
                    .ZType = zTypes(J1)

                End With
            End With
        Next

        If NumLooks > 0 Then
            ' Passes 1 as the first argument, where the crossing chart passes 0. Both calls share
            ' design.NumPlots1 and design.WmfName1.
            SP.NumRows = NumLooks : DesignModel.BuildPanelOutput(1, SP, P, design.NumPlots1, design.WmfName1, panelItems(NumRows).Values2(0), panel)
        End If
    End Sub

    ''' <summary>
    ''' Resets design to fixed settings and builds 60 paired rows. It fills in per-measure means,
    ''' sums of squares and a correlation, computes limits of agreement, then runs the enabled chart
    ''' builders in order. subjects is replaced by a new array, and since it is passed ByRef, the
    ''' caller sees the new rows.
    ''' </summary>
    Private Sub BuildCorrelationDesign(ByRef currentLook As Integer, ByRef design As DesignModel.GroupSequentialType, ByRef subjects As DesignModel.GSSubjectType(), ByRef looks As DesignModel.LookType(),
                        ByRef boundLimit As Double, ByRef panel As Pass2023.PanelFrm, ByRef panelItems As PanelObjects.PanelObjType(), ByRef zTypes As Integer())
        Dim j As Integer
        design.Layout = 1
        design.MeanDiffType = 0
        design.LoaCiType = 1
        design.NumVars1 = 1
        design.NumVars1 = 2
        design.CILevel = 95.0#
        design.D.ZMult = 1.96#
        design.X.ZMult = 1.96#
        design.Y.ZMult = 1.96#
        design.AlphaAssumptions = 0.05#
        design.Alpha = design.AlphaAssumptions
        ' With CILevel 95, CIAlpha = 1 − 95/100 = 0.05, so the normal quantile is taken at 0.025.
        ' Abs makes the multiplier positive whatever sign comes back.
        design.CIAlpha = 1.0# - design.CILevel / 100.0#
        design.D.ZCIAlpha = Math.Abs(DistributionFunctions.InverseNormalNewtonRefined(design.CIAlpha / 2.0#))
        design.X.ZCIAlpha = design.D.ZCIAlpha
        design.Y.ZCIAlpha = design.D.ZCIAlpha
        design.CLAlphaStr = Format(design.CILevel, StringTable.GetResourceString(27325))
        ' Corr stays at NullValue unless both sums of squares turn out positive further down.
        design.Corr = Globals.NullValue
        design.NumSubjects = 0 : design.NumMeasurements = 0

        design.NumRows = 60 'Observations
        ' Entries 1 to 60 are filled, and entry 0 is left at its default.
        ReDim subjects(design.NumRows)
        Dim x1, x2, Sum As Double
        Dim C1(), C2(), C3(), C4(), C5(), C6() As Double
        For j = 1 To design.NumRows
            With subjects(j)
                .Row = j : .SubjectNo = j : .X.mi = 1 : .Y.mi = 1 '1 observation per row
                ReDim .X1(1), .X2(1), .Diff(1)
                ' Each row pairs ln j with ln(j+2). For example, row 1 gives X1 = 0 and X2 = ln 3
                ' ≈ 1.0986, and row 60 gives ln 60 and ln 62.
                .X1(1) = Math.Log(j) : .X2(1) = Math.Log(j + 2)
                .X.Mean = .X1(1) : .Y.Mean = .X2(1)
                .Diff(1) = MathHelper.SafeDifference(.X1(1), -.X2(1))
                .D.Mean = MathHelper.SafeDifference(.X.Mean, -.Y.Mean)
            End With
        Next j
        design.NumSubjects = design.NumRows
        design.NumMeasurements = 2 * design.NumRows
        ' The Y arrays are unsorted copies of the two measures. They keep each pair in row order
        ' for the cross-product sum, because the X arrays are sorted in place later.
        Dim X1Values(design.NumRows), X2Values(design.NumRows), Y1Values(design.NumRows), Y2Values(design.NumRows), DiffValues(design.NumRows) As Double
        Dim X1Missing(design.NumRows) As Integer
        Dim X1Label(design.NumRows) As String

        DesignModel.InitMeasurement(design.M1) : DesignModel.InitMeasurement(design.M2) : DesignModel.InitMeasurement(design.Diff)
        design.M1.N = design.NumRows : design.M2.N = design.NumRows : design.Diff.N = design.NumRows
        For j = 1 To design.NumSubjects
            With subjects(j)
                X1Values(j) = .X1(1) : X2Values(j) = .X2(1)
                Y1Values(j) = .X1(1) : Y2Values(j) = .X2(1)
                DiffValues(j) = .Diff(1)
                ' Each Mean holds a running total here and becomes an average only when it is
                ' divided by N below.
                design.M1.Mean = design.M1.Mean + .X1(1)
                design.M2.Mean = design.M2.Mean + .X2(1)
                design.Diff.Mean = design.Diff.Mean + .Diff(1)
                X1Label(j) = .Row.ToString
                X1Missing(j) = 1
            End With
        Next j
        Sum = 0.0#
        If (design.NumRows > 0) Then
            design.M1.Mean = design.M1.Mean / design.M1.N
            design.M2.Mean = design.M2.Mean / design.M2.N
            design.Diff.Mean = design.Diff.Mean / design.Diff.N
            For j = 1 To design.NumRows
                ' Sum accumulates the products of paired deviations from each mean. It is later
                ' divided by the square roots of C1(2) and C2(2) to give Corr.
                x1 = Y1Values(j) - design.M1.Mean
                x2 = Y2Values(j) - design.M2.Mean
                Sum = Sum + x1 * x2
            Next j
        End If

        Dim XTitle As String = ""
        If design.M1.N > 0# Then
            ' Resizing with Preserve to N keeps indices 0 to 60, so the sizes and contents are
            ' unchanged before sorting.
            ReDim Preserve X1Values(CInt(design.M1.N))
            ReDim Preserve Y1Values(CInt(design.M1.N))
            ReDim Preserve Y2Values(CInt(design.M1.N))
            ' Sorting happens only after Sum is complete, and only the X and Diff arrays are
            ' sorted. This means the pairing used for the correlation is never disturbed.
            ArrayOps.SortValues(CInt(design.M1.N), X1Values)
            ReDim Preserve X2Values(CInt(design.M2.N))
            DataFileUtils.ReleaseCalcBuffers()
            ArrayOps.SortValues(CInt(design.M2.N), X2Values)
            DataFileUtils.ReleaseCalcBuffers()
            ReDim Preserve DiffValues(CInt(design.Diff.N))
            ArrayOps.SortValues(CInt(design.Diff.N), DiffValues)
        End If

        design.M1.Alpha = design.CIAlpha : design.M2.Alpha = design.CIAlpha : design.Diff.Alpha = design.CIAlpha
        Dim C1A As FisherTypes.Record = Nothing : ArrayHelpers.ResetOutput(C1A)
        Dim C2A As FisherTypes.Record = Nothing : ArrayHelpers.ResetOutput(C2A)
        Dim C3A As FisherTypes.Record = Nothing : ArrayHelpers.ResetOutput(C3A)
        ' A non-positive count ends here, before any statistics are computed and before any chart
        ' is drawn.
        If design.M1.N <= 0# Then Exit Sub
        DesignModel.ComputeMeanStatistics(design.M1.N, X1Values, design.M1.Mean, C1A.Count, C1, C4, panel)
        DesignModel.ComputeMeanStatistics(design.M2.N, X2Values, design.M2.Mean, C2A.Count, C2, C5, panel)
        DesignModel.ComputeMeanStatistics(design.Diff.N, DiffValues, design.Diff.Mean, C3A.Count, C3, C6, panel)
        ' The second element of each statistics output is stored as that measure's SumSquares.
        design.M1.SumSquares = C1(2) : design.M2.SumSquares = C2(2) : design.Diff.SumSquares = C3(2)
        ' Both sums must be positive to avoid dividing by zero. Otherwise Corr keeps its
        ' NullValue.
        If C1(2) > 0# And C2(2) > 0# Then design.Corr = Sum / Math.Sqrt(C1(2)) / Math.Sqrt(C2(2))

        DesignModel.FinalizeMeasurement(design.M1) : DesignModel.FinalizeMeasurement(design.M2) : DesignModel.FinalizeMeasurement(design.Diff)

        ' Limits of agreement are computed from the difference measure's statistics and written
        ' into C3A.
        ArrayHelpers.ComputeLimitsOfAgreement(design.Diff.N, C3, C6, C3A)

        Dim ParmsT As PanelObjects.SettingsSetY = Nothing
        With ParmsT
            .N1 = CInt(design.M1.N)
            .LookNumber = 1 : .N = 0 : .Type = 0 : .NumStages = -1
            .Test = 1 : .Alternative = 2
        End With
        ' Both plot counters are cleared before any chart builder runs. The builders pass
        ' NumPlots1 on to BuildPanelOutput.
        design.NumPlots = 0 : design.NumPlots1 = 0
        ' Each chart runs only when its panel flag at 1166, 1109 or 1163 is non-zero. They run in
        ' the order crossing, boundary, group sequential, and calculation buffers are released
        ' after each one.
        If panelItems(1166).Values2(0) <> 0 Then BuildCrossingPlot(currentLook, looks, panelItems, design, subjects, boundLimit, zTypes, panel) : DataFileUtils.ReleaseCalcBuffers()
        If panelItems(1109).Values2(0) <> 0 Then BuildBoundaryPlot(currentLook, looks, panelItems, design, subjects, boundLimit, zTypes, panel) : DataFileUtils.ReleaseCalcBuffers()
        If panelItems(1163).Values2(0) <> 0 Then BuildGroupSequentialPlot(currentLook, looks, panelItems, design, subjects, boundLimit, zTypes, panel) : DataFileUtils.ReleaseCalcBuffers()
    End Sub
End Module
