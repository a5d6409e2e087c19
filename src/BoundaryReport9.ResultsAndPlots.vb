' Builds a fixed demonstration dataset for a group sequential report, summarizes it, and draws the
' plots the panel switches request. ComputeGroupSequentialResults fills GrpSeq with constant
' settings and sixty synthetic paired rows, then derives means, sums of squares, a correlation and
' limits of agreement. After that it calls up to three plot builders, in a fixed order.
' BuildInformationPlot and BuildLookPlot follow the same steps: choose panel indices by design,
' set labels, fill one PlotArrayType2 per stage from Looks(CurrentLook), then hand the data to
' BuildPanelOutput. They differ only in the x-axis (information value or look number), the GS plot
' type, and the first argument to BuildPanelOutput.
Partial Module BoundaryReport9

    ''' <summary>
    ''' Runs in fixed phases: constant settings, synthetic rows, per-variable arrays, means and
    ''' cross-products, sorting, summary statistics, then plots. Every array is sized to NumRows and
    ''' used from index 1, so element 0 is never filled. All parameters are ByRef, so Subjects is
    ''' re-dimensioned and GrpSeq is updated in the caller's storage.
    ''' </summary>
    Private Sub ComputeGroupSequentialResults(ByRef CurrentLook As Integer, ByRef GrpSeq As GroupSequentialType, ByRef Subjects() As GSSubjectType, ByRef Looks() As LookType, ByRef BoundLimit As Double, ByRef PanelForm As Pass2023.PanelFrm, ByRef PanelItems() As PanelObjects.PanelObjType, ByRef ZTypes() As Integer)
        Dim Row As Integer
        Dim X() As Double
        Dim Y() As Double
        Dim W() As Double
        Dim Z() As Double
        Dim Diff() As Double
        Dim DF() As Integer
        Dim Labels() As String
        Dim Corr As String
        Dim tM1 As FisherTypes.Record
        Dim tM2 As FisherTypes.Record
        Dim tDiff As FisherTypes.Record
        Dim SumSq1() As Double
        Dim SumSq2() As Double
        Dim SumSqDiff() As Double
        Dim Bounds1() As Double
        Dim Bounds2() As Double
        Dim BoundsDiff() As Double
        Dim PH As PanelObjects.SettingsSetY

        '**************  Generic Members


        GrpSeq.Layout = 1
        GrpSeq.MeanDiffType = 0
        GrpSeq.LoaCiType = 1

        '**************  Variable Members

        GrpSeq.NumVars1 = 1
        GrpSeq.NumVars2 = 2

        '**************  Measurement Members

        GrpSeq.CILevel = 95
        ' The three ZMult values are fixed at 1.96 and are not derived from CILevel. ZCIAlpha, by
        ' contrast, is computed from CILevel below.
        GrpSeq.D.ZMult = 1.96
        GrpSeq.X.ZMult = 1.96
        GrpSeq.Y.ZMult = 1.96
        GrpSeq.AlphaAssumptions = 0.05
        GrpSeq.Alpha = GrpSeq.AlphaAssumptions
        ' With CILevel 95, CIAlpha = 1 - 0.95 = 0.05. The next step passes half of it, 0.025, as
        ' the tail probability for a two-sided interval.
        GrpSeq.CIAlpha = 1 - (GrpSeq.CILevel / 100)
        With GrpSeq.D
            ' Abs keeps the multiplier positive whatever sign the inverse function gives for a
            ' lower-tail probability. X and Y then reuse the D value.
            .ZCIAlpha = Math.Abs(DistributionFunctions.InverseNormalNewtonRefined(GrpSeq.CIAlpha / 2))
        End With
        GrpSeq.X.ZCIAlpha = GrpSeq.D.ZCIAlpha
        GrpSeq.Y.ZCIAlpha = GrpSeq.D.ZCIAlpha
        GrpSeq.CLAlphaStr = Format(GrpSeq.CILevel, StringTable.GetResourceString(27325))
        ' Corr stays at NullValue unless both sums of squares turn out positive further down.
        GrpSeq.Corr = Globals.NullValue
        GrpSeq.NumSubjects = 0
        GrpSeq.NumMeasurements = 0

        '**************    Row Data

        GrpSeq.NumRows = 60
        ' ReDim Subjects(60) gives indices 0 to 60. Only 1 to 60 are filled, matching the 1-based
        ' loops used everywhere here.
        ReDim Subjects(GrpSeq.NumRows)

        For Row = 1 To GrpSeq.NumRows
            With Subjects(Row)
                .Row = Row
                .SubjectNo = Row
                .X.mi = 1
                .Y.mi = 1
                ReDim .X1(1)
                ReDim .X2(1)
                ReDim .Diff(1)
                ' Row 1 gives X1 = ln 1 = 0 and X2 = ln 3 ≈ 1.0986. Row 60 gives ln 60 ≈ 4.094 and
                ' ln 62 ≈ 4.127. Each subject has exactly one measurement per variable (mi = 1).
                .X1(1) = Math.Log(Row)
                .X2(1) = Math.Log(Row + 2)
                .X.Mean = .X1(1)
                .Y.Mean = .X2(1)
                ' Because X.Mean and Y.Mean were just set to X1(1) and X2(1), the same
                ' SafeDifference call below gives D.Mean the same value as Diff(1).
                .Diff(1) = SafeDifference(.X1(1), -.X2(1))
                .D.Mean = SafeDifference(.X.Mean, -.Y.Mean)
            End With
        Next Row

        GrpSeq.NumSubjects = GrpSeq.NumRows
        ' There are two measurements per subject, so 60 rows give 120 measurements.
        GrpSeq.NumMeasurements = 2 * GrpSeq.NumRows

        '********************** Set Aside Memory For Data Arrays

        ReDim X(GrpSeq.NumRows)
        ReDim Y(GrpSeq.NumRows)
        ReDim W(GrpSeq.NumRows)
        ReDim Z(GrpSeq.NumRows)
        ReDim Diff(GrpSeq.NumRows)
        ReDim DF(GrpSeq.NumRows)
        ReDim Labels(GrpSeq.NumRows)

        InitMeasurement(GrpSeq.M1)
        InitMeasurement(GrpSeq.M2)
        InitMeasurement(GrpSeq.Diff)
        GrpSeq.M1.N = GrpSeq.NumRows
        GrpSeq.M2.N = GrpSeq.NumRows
        GrpSeq.Diff.N = GrpSeq.NumRows
        ' X, Y and Diff are filled here and sorted later. W and Z get the same values but stay in
        ' row order, so each pair remains matched for the cross-product sum.
        For Row = 1 To GrpSeq.NumSubjects
            With Subjects(Row)
                X(Row) = .X1(1)
                Y(Row) = .X2(1)
                W(Row) = .X1(1)
                Z(Row) = .X2(1)
                Diff(Row) = .Diff(1)
                ' The means are only running totals at this point. They are divided by N after the
                ' loop, once the NumRows guard passes.
                GrpSeq.M1.Mean = GrpSeq.M1.Mean + .X1(1)
                GrpSeq.M2.Mean = GrpSeq.M2.Mean + .X2(1)
                GrpSeq.Diff.Mean = GrpSeq.Diff.Mean + .Diff(1)
                Labels(Row) = .Row.ToString
                DF(Row) = 1
            End With
        Next Row
        '*************    Calculate Summary Data
        Dim DevW As Double, DevZ As Double, SP As Double
        SP = 0
        ' The guard stops a division by zero when there are no rows. In that case the means stay
        ' as raw totals and SP stays 0.
        If GrpSeq.NumRows > 0 Then
            GrpSeq.M1.Mean = GrpSeq.M1.Mean / GrpSeq.M1.N
            GrpSeq.M2.Mean = GrpSeq.M2.Mean / GrpSeq.M2.N
            GrpSeq.Diff.Mean = GrpSeq.Diff.Mean / GrpSeq.Diff.N
            For Row = 1 To GrpSeq.NumRows
                ' The deviations come from the unsorted W and Z. Using X and Y here would pair
                ' values by rank instead of by subject, because those arrays are sorted next.
                DevW = W(Row) - GrpSeq.M1.Mean
                DevZ = Z(Row) - GrpSeq.M2.Mean
                SP = SP + (DevW * DevZ)
            Next Row
        End If
        Corr = ""
        If GrpSeq.M1.N > 0 Then
            ' ReDim Preserve to N keeps the contents. Here N equals NumRows, so the sizes do not
            ' change.
            ReDim Preserve X(GrpSeq.M1.N)
            ReDim Preserve W(GrpSeq.M1.N)
            ReDim Preserve Z(GrpSeq.M1.N)
            ' X, Y and Diff are sorted independently of each other. After this point, index k in
            ' one array no longer refers to the same subject as index k in another.
            SortValues(GrpSeq.M1.N, X)
            ReDim Preserve Y(GrpSeq.M2.N)
            DataFileUtils.HandleExpiredTrial()
            SortValues(GrpSeq.M2.N, Y)
            DataFileUtils.HandleExpiredTrial()
            ReDim Preserve Diff(GrpSeq.Diff.N)
            SortValues(GrpSeq.Diff.N, Diff)
        End If

        GrpSeq.M1.Alpha = GrpSeq.CIAlpha
        GrpSeq.M2.Alpha = GrpSeq.CIAlpha
        GrpSeq.Diff.Alpha = GrpSeq.CIAlpha
        ResetOutput(tM1)
        ResetOutput(tM2)
        ResetOutput(tDiff)
        If GrpSeq.M1.N > 0 Then
            ' Each call gets the sorted array and the mean computed above. It fills a
            ' sums-of-squares array, a bounds array and the matching output record's Count.
            Call ComputeMeanStatistics(GrpSeq.M1.N, X, GrpSeq.M1.Mean, tM1.Count, SumSq1, Bounds1, PanelForm)
            Call ComputeMeanStatistics(GrpSeq.M2.N, Y, GrpSeq.M2.Mean, tM2.Count, SumSq2, Bounds2, PanelForm)
            Call ComputeMeanStatistics(GrpSeq.Diff.N, Diff, GrpSeq.Diff.Mean, tDiff.Count, SumSqDiff, BoundsDiff, PanelForm)
            ' Element 2 of each sums-of-squares array is stored as that variable's SumSquares. The
            ' same element is the denominator of the correlation below.
            GrpSeq.M1.SumSquares = SumSq1(2)
            GrpSeq.M2.SumSquares = SumSq2(2)
            GrpSeq.Diff.SumSquares = SumSqDiff(2)
            ' Correlation is SP / √SS1 / √SS2. If either sum of squares is 0 or negative, the
            ' square root and division are skipped and Corr keeps NullValue.
            If (SumSq1(2) > 0) And (SumSq2(2) > 0) Then
                GrpSeq.Corr = SP / Math.Sqrt(SumSq1(2)) / Math.Sqrt(SumSq2(2))
            End If
            Call FinalizeMeasurement(GrpSeq.M1)
            Call FinalizeMeasurement(GrpSeq.M2)
            Call FinalizeMeasurement(GrpSeq.Diff)
            ' The limits of agreement use only the difference series: its N, sums of squares,
            ' bounds and record.
            Call ComputeLimitsOfAgreement(GrpSeq.Diff.N, SumSqDiff, BoundsDiff, tDiff)
            With PH
                .NumInc1 = GrpSeq.M1.N
                .FromDist1 = 1
                .Transform1 = 0
                .TestType = 0
                .Tails = -1
                .ModelTesting = 1
                .NumSides = 2
            End With
            ' Both plot counters are reset before any builder runs. This means the first plot
            ' built in this pass starts from zero.
            GrpSeq.NumPlots = 0
            GrpSeq.NumPlots1 = 0
            ' Each plot is built only when the first Values2 entry of its panel switch is nonzero.
            ' The three checks are independent, so any mix of plots can be produced, always in
            ' this order.
            If PanelItems(1166).Values2(0) <> 0 Then
                Call BuildInformationPlot(CurrentLook, Looks, PanelItems, GrpSeq, Subjects, BoundLimit, ZTypes, PanelForm)
                DataFileUtils.HandleExpiredTrial()
            End If
            If PanelItems(1109).Values2(0) <> 0 Then
                Call BuildLookPlot(CurrentLook, Looks, PanelItems, GrpSeq, Subjects, BoundLimit, ZTypes, PanelForm)
                DataFileUtils.HandleExpiredTrial()
            End If
            If PanelItems(1163).Values2(0) <> 0 Then
                Call BuildGroupSeqPlot(CurrentLook, Looks, PanelItems, GrpSeq, Subjects, BoundLimit, ZTypes, PanelForm)
                DataFileUtils.HandleExpiredTrial()
            End If
        End If


    End Sub

    ''' <summary>
    ''' Draws the stage statistics against information. For each stage, the observed Z is plotted up
    ''' to CurrentLook, along with the efficacy and futility boundaries taken from the current
    ''' look's recalculation.
    ''' </summary>
    Private Sub BuildInformationPlot(ByRef CurrentLook As Integer, ByRef Looks() As LookType, ByRef PanelItems() As PanelObjects.PanelObjType, ByRef GrpSeq As GroupSequentialType, ByRef Subjects() As GSSubjectType, ByRef BoundLimit As Double, ByRef ZTypes() As Integer, ByRef PanelForm As Pass2023.PanelFrm)
        Dim PlotVar As Integer
        Dim EditVar As Integer
        Dim N As Integer
        Dim Row As Integer
        Dim GrpSeqY As PlotDrawing.SpInParmsType2
        ' N is the stage count of Looks(0). Zero passes the guard and fills nothing, and the final
        ' N > 0 check then skips output.
        N = Looks(0).NumStages

        If N < 0 Then
            Exit Sub
        End If

        '***************   Set Up Parameter Array

        GrpSeqY = New PlotDrawing.SpInParmsType2
        With GrpSeqY
            .CurveFitFlag = 3
            .Formtype = PlotDrawing.FormType.Standard
            .VariableLabels = 0

            ' Only designs 1 to 9 pick panel indices. Any other value leaves both at 0, so PanelItems(0)
            ' is read.
            Select Case Looks(0).GSDesign
                Case 1
                    EditVar = 1168
                    PlotVar = 1167
                Case 2
                    EditVar = 1281
                    PlotVar = 1280
                Case 3
                    EditVar = 1283
                    PlotVar = 1282
                Case 4
                    EditVar = 1285
                    PlotVar = 1284
                Case 5
                    EditVar = 1287
                    PlotVar = 1286
                Case 6
                    EditVar = 1289
                    PlotVar = 1288
                Case 7
                    EditVar = 1291
                    PlotVar = 1290
                Case 8
                    EditVar = 1293
                    PlotVar = 1292
                Case 9
                    EditVar = 1295
                    PlotVar = 1294
            End Select
            .NumGroups = 1
            ' New String(1) {} gives indices 0 and 1. Only index 1 is named, consistent with the
            ' 1-based group numbering.
            .GroupName = New String(.NumGroups) {}
            .GroupName(1) = StringTable.GetResourceString(268918)
            ' EditVar and PlotVar come from the design switch above. The edit flag and the plot
            ' subtype settings therefore belong to the same design.
            .EditInteractive = PanelItems(EditVar).Values2(0)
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
            With PanelItems(PlotVar)
                GrpSeqY.PlotSubType = .PlotSubType
                GrpSeqY.ShowRadiusPct = .ShowRadiusPct
                GrpSeqY.ShowNoInt = .ShowNoInt
            End With

        End With 'GrpSeqY

        '***************   Fill Data Array

        GrpSeqY.NumRows = N
        ' PlotData has N + 1 elements. Stages fill elements 1 to N, and element 0 is left
        ' untouched.
        Dim PlotData(N) As PlotDrawing.PlotArrayType2

        GrpSeqY.GSParms = GrpSeq.GSParms.Clone
        With GrpSeqY.GSParms
            ' GSPlotType 3 is what separates this plot's settings from the look plot, which uses
            ' 1. The crossed markers are the same in both.
            .GSPlotType = 3
            .CrossedEfficacy = 3
            .CrossedFutility = 2
            .GSDesign = Looks(0).GSDesign
            .GSDirection = Looks(0).AlternativeHypo
            ReDim .OrigLabel(9)
            ReDim .ActiveLabel(9)
            .OrigLabel(1) = StringTable.GetResourceString(55286)
            .OrigLabel(2) = StringTable.GetResourceString(55301)
            .OrigLabel(3) = StringTable.GetResourceString(55330)
            .OrigLabel(4) = StringTable.GetResourceString(55359)
            .OrigLabel(5) = StringTable.GetResourceString(55388)
            .OrigLabel(6) = StringTable.GetResourceString(269006)
            .OrigLabel(7) = StringTable.GetResourceString(269045)
            ' Design 4 meets both conditions, so it replaces label 2 here and label 4 below.
            ' Designs 1 and 7 each replace only one.
            If Looks(0).GSDesign = 1 Or Looks(0).GSDesign = 4 Then
                .OrigLabel(2) = StringTable.GetResourceString(74792)
            End If

            If Looks(0).GSDesign = 7 Or Looks(0).GSDesign = 4 Then
                .OrigLabel(4) = StringTable.GetResourceString(74827)
            End If
            ' BuildActiveLabels runs only after every design-specific replacement, so the active
            ' labels reflect the overrides.
            Call .BuildActiveLabels()

            ' LineUpDown is sized to 0..9 before SetLineUpDown is called with the parameters and
            ' the looks.
            ReDim .LineUpDown(9)
        End With
        Call SetLineUpDown(GrpSeqY, Looks)
        For Row = 1 To N
            With PlotData(Row)
                .Text = Subjects(Row).Row.ToString
                .W = 1
                .F = 1
                'Depending on Plot Type, values on x-axis will change
                If Row <= CurrentLook Then
                    ' Only stages already reached have an observed Z. Later stages get -1.7E+308,
                    ' close to the lowest Double, which marks them as having no point.
                    .Y = Looks(Row).Z
                Else
                    .Y = -1.7E+308
                End If
                .Group = 1
                ReDim .GS(0)

                With .GS(0)
                    ' Direction 1 takes the upper efficacy and lower futility limits, and
                    ' direction 0 takes the opposite sides. Any other value leaves these four
                    ' fields unassigned by this block.
                    Select Case Looks(CurrentLook).BE.TestDirection
                        Case 1
                            .Eff1 = Looks(CurrentLook).BE.HiBndZ(Row)
                            .Eff2 = Looks(CurrentLook).BH.LoBndZ(Row)
                            .Fut1 = Looks(CurrentLook).BFE.LoBndZ(Row)
                            .Fut2 = Looks(CurrentLook).BFH.HiBndZ(Row)
                        Case 0
                            .Eff1 = Looks(CurrentLook).BE.LoBndZ(Row)
                            .Eff2 = Looks(CurrentLook).BH.HiBndZ(Row)
                            .Fut1 = Looks(CurrentLook).BFE.HiBndZ(Row)
                            .Fut2 = Looks(CurrentLook).BFH.LoBndZ(Row)
                    End Select
                    ' A boundary equal to ±BoundLimit is treated as absent and set to the same
                    ' -1.7E+308 marker. For example, if BoundLimit were 8, a futility value of -8
                    ' would become the marker.
                    If (.Fut1 = BoundLimit) Or (.Fut1 = -BoundLimit) Then
                        .Fut1 = -1.7E+308
                    End If
                    If (.Fut2 = BoundLimit) Or (.Fut2 = -BoundLimit) Then
                        .Fut2 = -1.7E+308
                    End If
                    If (.Eff1 = BoundLimit) Or (.Eff1 = -BoundLimit) Then
                        .Eff1 = -1.7E+308
                    End If
                    If (.Eff2 = BoundLimit) Or (.Eff2 = -BoundLimit) Then
                        .Eff2 = -1.7E+308
                    End If
                    ' All boundary and information values come from Looks(CurrentLook), even for
                    ' earlier stages. Only the observed Z is read from each stage's own look.
                    .Info = Looks(CurrentLook).InfoVal(Row)
                    .N = Looks(CurrentLook).N1(Row)
                    .N1 = Looks(CurrentLook).N1(Row)
                    .N2 = Looks(CurrentLook).N2(Row)
                    .Look = Row
                    .ZType = ZTypes(Row)
                End With
                If Row > CurrentLook Then
                    ' Both branches end up with Looks(CurrentLook).InfoVal(Row), because .Info was
                    ' set to that value just above. Future stages are therefore placed at their
                    ' planned information.
                    .X = Looks(CurrentLook).InfoVal(Row)
                Else
                    .X = .GS(0).Info
                End If
            End With 'PlotData(Row)
        Next Row
        If N > 0 Then
            GrpSeqY.NumRows = N
            ' The first argument is 0 for this plot and 1 for the look plot. PlotVar's first
            ' Values2 entry is passed along with the shared counter and output name.
            Call BuildPanelOutput(0, GrpSeq.NumPlots1, GrpSeqY, PlotData, GrpSeq.WmfName1, PanelItems(PlotVar).Values2(0), PanelForm)
        End If
    End Sub

    ''' <summary>
    ''' Produces the same stage and boundary data as BuildInformationPlot, but plots each stage at
    ''' its look number instead of its information value. It uses its own panel indices and GS plot
    ''' type 1.
    ''' </summary>
    Private Sub BuildLookPlot(ByRef CurrentLook As Integer, ByRef Looks() As LookType, ByRef PanelItems() As PanelObjects.PanelObjType, ByRef GrpSeq As GroupSequentialType, ByRef Subjects() As GSSubjectType, ByRef BoundLimit As Double, ByRef ZTypes() As Integer, ByRef PanelForm As Pass2023.PanelFrm)
        Dim PlotVar As Integer
        Dim EditVar As Integer
        Dim N As Integer
        Dim Row As Integer
        Dim GrpSeqY As PlotDrawing.SpInParmsType2
        ' Stage count, exit rule and array layout are the same as in BuildInformationPlot. Zero
        ' stages produce no output.
        N = Looks(0).NumStages

        If N < 0 Then
            Exit Sub
        End If

        '***************   Set Up Parameter Array

        GrpSeqY = New PlotDrawing.SpInParmsType2
        With GrpSeqY
            .CurveFitFlag = 3
            .Formtype = PlotDrawing.FormType.Standard
            .VariableLabels = 0

            ' Only designs 1 to 9 pick panel indices. Any other value leaves both at 0, so PanelItems(0)
            ' is read.
            Select Case Looks(0).GSDesign
                Case 1
                    EditVar = 1111
                    PlotVar = 1110
                Case 2
                    EditVar = 1241
                    PlotVar = 1240
                Case 3
                    EditVar = 1243
                    PlotVar = 1242
                Case 4
                    EditVar = 1245
                    PlotVar = 1244
                Case 5
                    EditVar = 1247
                    PlotVar = 1246
                Case 6
                    EditVar = 1249
                    PlotVar = 1248
                Case 7
                    EditVar = 1251
                    PlotVar = 1250
                Case 8
                    EditVar = 1253
                    PlotVar = 1252
                Case 9
                    EditVar = 1255
                    PlotVar = 1254
            End Select
            .NumGroups = 1
            .GroupName = New String(.NumGroups) {}
            .GroupName(1) = StringTable.GetResourceString(268918)
            .EditInteractive = PanelItems(EditVar).Values2(0)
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
            With PanelItems(PlotVar)
                GrpSeqY.PlotSubType = .PlotSubType
                GrpSeqY.ShowRadiusPct = .ShowRadiusPct
                GrpSeqY.ShowNoInt = .ShowNoInt
            End With

        End With 'GrpSeqY

        '***************   Fill Data Array

        GrpSeqY.NumRows = N
        Dim PlotData(N) As PlotDrawing.PlotArrayType2
        GrpSeqY.GSParms = GrpSeq.GSParms.Clone
        With GrpSeqY.GSParms
            ' GSPlotType 1 marks this as the look-number plot. The remaining GS settings and
            ' labels match the information plot exactly.
            .GSPlotType = 1
            .CrossedEfficacy = 3
            .CrossedFutility = 2
            .GSDesign = Looks(0).GSDesign
            .GSDirection = Looks(0).AlternativeHypo
            ReDim .OrigLabel(9)
            ReDim .ActiveLabel(9)
            .OrigLabel(1) = StringTable.GetResourceString(55286)
            .OrigLabel(2) = StringTable.GetResourceString(55301)
            .OrigLabel(3) = StringTable.GetResourceString(55330)
            .OrigLabel(4) = StringTable.GetResourceString(55359)
            .OrigLabel(5) = StringTable.GetResourceString(55388)
            .OrigLabel(6) = StringTable.GetResourceString(269006)
            .OrigLabel(7) = StringTable.GetResourceString(269045)
            If Looks(0).GSDesign = 1 Or Looks(0).GSDesign = 4 Then
                .OrigLabel(2) = StringTable.GetResourceString(74792)
            End If
            If Looks(0).GSDesign = 7 Or Looks(0).GSDesign = 4 Then
                .OrigLabel(4) = StringTable.GetResourceString(74827)
            End If
            Call .BuildActiveLabels()
            ReDim .LineUpDown(9)
        End With
        Call SetLineUpDown(GrpSeqY, Looks)
        ' The x value is simply the stage number Row, so stages are evenly spaced whatever their
        ' information levels.
        For Row = 1 To N
            With PlotData(Row)
                .Text = Subjects(Row).Row.ToString
                .W = 1
                .F = 1
                'Depending on Plot Type, values on x-axis will change
                .X = Row
                ' Stages after CurrentLook get the -1.7E+308 marker instead of an observed Z, so
                ' only the looks reached so far show a point.
                If Row <= CurrentLook Then
                    .Y = Looks(Row).Z
                Else
                    .Y = -1.7E+308
                End If
                .Group = 1
                ReDim .GS(0)

                With .GS(0)
                    ' The hi/lo selection per direction is identical to BuildInformationPlot. Both
                    ' plots therefore show the same boundaries for the same look.
                    Select Case Looks(CurrentLook).BE.TestDirection
                        Case 1
                            .Eff1 = Looks(CurrentLook).BE.HiBndZ(Row)
                            .Eff2 = Looks(CurrentLook).BH.LoBndZ(Row)
                            .Fut1 = Looks(CurrentLook).BFE.LoBndZ(Row)
                            .Fut2 = Looks(CurrentLook).BFH.HiBndZ(Row)
                        Case 0
                            .Eff1 = Looks(CurrentLook).BE.LoBndZ(Row)
                            .Eff2 = Looks(CurrentLook).BH.HiBndZ(Row)
                            .Fut1 = Looks(CurrentLook).BFE.HiBndZ(Row)
                            .Fut2 = Looks(CurrentLook).BFH.LoBndZ(Row)
                    End Select
                    ' Boundaries at exactly ±BoundLimit are swapped for the -1.7E+308 marker so
                    ' that they are not drawn.
                    If (.Fut1 = BoundLimit) Or (.Fut1 = -BoundLimit) Then
                        .Fut1 = -1.7E+308
                    End If
                    If (.Fut2 = BoundLimit) Or (.Fut2 = -BoundLimit) Then
                        .Fut2 = -1.7E+308
                    End If
                    If (.Eff1 = BoundLimit) Or (.Eff1 = -BoundLimit) Then
                        .Eff1 = -1.7E+308
                    End If
                    If (.Eff2 = BoundLimit) Or (.Eff2 = -BoundLimit) Then
                        .Eff2 = -1.7E+308
                    End If
                    ' Information, sample sizes and ZType are still recorded for each stage, even
                    ' though the x-axis here does not use information. .N and .N1 both take N1.
                    .Info = Looks(CurrentLook).InfoVal(Row)
                    .N = Looks(CurrentLook).N1(Row)
                    .N1 = Looks(CurrentLook).N1(Row)
                    .N2 = Looks(CurrentLook).N2(Row)
                    .Look = Row
                    .ZType = ZTypes(Row)
                End With
            End With 'PlotData(Row)
        Next Row
        If N > 0 Then
            GrpSeqY.NumRows = N
            ' Output goes through the same counter and file name as the information plot, with 1
            ' as the first argument.
            Call BuildPanelOutput(1, GrpSeq.NumPlots1, GrpSeqY, PlotData, GrpSeq.WmfName1, PanelItems(PlotVar).Values2(0), PanelForm)
        End If
    End Sub

End Module
