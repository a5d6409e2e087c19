' Builds a 60-subject example data set of paired log values, computes means, sums of squares and a
' correlation, passes the difference statistics to ComputeLimitsOfAgreement, and then draws
' whichever plots the panel flags request. InitializeDesign fills gsData and subjects, resets the
' plot counters, and then calls BuildCrossingPlot, BuildBoundaryPlot and BuildGroupSequentialPlot
' with the same arguments. The two plot builders shown follow one pattern. Each picks a panel
' index pair from the design number and fills a cloned parameter block with labels. It then builds
' one PlotArray row per look from the bounds, information and sample sizes stored on
' looks(currentLook), and hands the rows to DesignModel.BuildPanelOutput together with
' gsData.NumPlots1 and gsData.WmfName1.
Option Strict Off
Option Explicit On

Imports GroupSequential.DesignModel
Imports GroupSequential.PanelObjects
Imports GroupSequential.PlotDrawing
Imports Pass2023

Partial Module BoundaryProbabilityCalculator


    ''' <summary>
    ''' Fills gsData with fixed example settings and 60 synthetic subjects and derives the summary
    ''' statistics. It then calls each plot builder whose panel flag is nonzero. Arrays are 1-based
    ''' throughout: ReDim to NumRows gives indices 0..NumRows, and index 0 is never filled.
    ''' </summary>
    Private Sub InitializeDesign(ByRef currentLook As Integer, ByRef gsData As GroupSequentialType, ByRef subjects() As GSSubjectType, ByRef looks() As LookType, ByRef boundLimit As Double, ByRef panel As PanelFrm, ByRef panelObjs() As PanelObjType, ByRef zTypes() As Integer)

        gsData.Layout = 1
        gsData.MeanDiffType = 0
        gsData.LoaCiType = 1
        gsData.NumVars1 = 1
        gsData.NumVars1 = 2


        ' With CILevel 95, CIAlpha below works out to 1 - 95/100 = 0.05, matching
        ' AlphaAssumptions.
        gsData.CILevel = 95
        gsData.D.ZMult = 1.96
        gsData.X.ZMult = 1.96
        gsData.Y.ZMult = 1.96
        gsData.AlphaAssumptions = 0.05
        gsData.Alpha = gsData.AlphaAssumptions
        gsData.CIAlpha = 1 - (gsData.CILevel / 100)

        ' The argument is CIAlpha/2 = 0.025. Abs keeps the multiplier positive even when the
        ' returned lower-tail quantile is negative.
        gsData.D.ZCIAlpha = Math.Abs(DistributionFunctions.InverseNormalNewtonRefined(gsData.CIAlpha / 2))
        gsData.X.ZCIAlpha = gsData.D.ZCIAlpha
        gsData.Y.ZCIAlpha = gsData.D.ZCIAlpha
        gsData.CLAlphaStr = Format(gsData.CILevel, StringTable.GetResourceString(27325))


        ' Corr stays at NullValue unless both sums of squares later turn out positive.
        gsData.Corr = Globals.NullValue

        gsData.NumSubjects = 0
        gsData.NumMeasurements = 0

        gsData.NumRows = 60

        ' subjects gets indices 0..60. The loop below fills only 1..60, so the plot builders can
        ' index subjects(I) by look number from 1.
        ReDim subjects(gsData.NumRows)

        Dim I As Integer
        For I = 1 To gsData.NumRows
            With subjects(I)
                .Row = I
                .SubjectNo = I

                .X.mi = 1
                .Y.mi = 1

                ' Each subject holds exactly one measurement per variable (mi = 1), stored at
                ' index 1 of arrays sized 0..1.
                ReDim .X1(1)
                ReDim .X2(1)
                ReDim .Diff(1)
                ' Worked values: subject 1 gets X1 = ln 1 = 0 and X2 = ln 3, about 1.0986. Subject
                ' 60 gets ln 60 and ln 62, so every value is finite and the two series rise
                ' together.
                .X1(1) = Math.Log(I)
                .X2(1) = Math.Log(I + 2)
                .X.Mean = .X1(1)
                .Y.Mean = .X2(1)
                .Diff(1) = MathHelper.SafeDifference(.X1(1), -.X2(1))
                .D.Mean = MathHelper.SafeDifference(.X.Mean, -.Y.Mean)
            End With
        Next I

        gsData.NumSubjects = gsData.NumRows
        ' Two measurements per subject, so 60 rows give 120 measurements.
        gsData.NumMeasurements = 2 * gsData.NumRows

        Dim C() As Double, D() As Double, X() As Double, Y() As Double
        Dim Censored() As Double, IsOk() As Integer, ts() As String
        ReDim C(gsData.NumRows)
        ReDim D(gsData.NumRows)
        ReDim X(gsData.NumRows)
        ReDim Y(gsData.NumRows)

        ReDim Censored(gsData.NumRows)
        ReDim IsOk(gsData.NumRows)
        ReDim ts(gsData.NumRows)

        DesignModel.InitMeasurement(gsData.M1)
        DesignModel.InitMeasurement(gsData.M2)
        DesignModel.InitMeasurement(gsData.Diff)
        gsData.M1.N = gsData.NumRows
        gsData.M2.N = gsData.NumRows
        gsData.Diff.N = gsData.NumRows

        ' C and D are copies that get sorted below, while X and Y keep each subject's pair aligned
        ' for the cross-product. Until the division further down, the Mean fields hold running
        ' sums, not means.
        For I = 1 To gsData.NumSubjects
            With subjects(I)
                C(I) = .X1(1)
                D(I) = .X2(1)
                X(I) = .X1(1)
                Y(I) = .X2(1)
                Censored(I) = .Diff(1)
                gsData.M1.Mean = gsData.M1.Mean + .X1(1)
                gsData.M2.Mean = gsData.M2.Mean + .X2(1)
                gsData.Diff.Mean = gsData.Diff.Mean + .Diff(1)
                ts(I) = .Row.ToString
                IsOk(I) = 1
            End With
        Next I

        Dim SumXY As Double : SumXY = 0
        Dim DevX As Double, DevY As Double

        ' The guard avoids dividing by a zero N. With NumRows fixed at 60, it always passes here.
        If gsData.NumRows > 0 Then
            gsData.M1.Mean = gsData.M1.Mean / gsData.M1.N
            gsData.M2.Mean = gsData.M2.Mean / gsData.M2.N
            gsData.Diff.Mean = gsData.Diff.Mean / gsData.Diff.N

            ' SumXY accumulates the cross-products of deviations from the means just computed. It
            ' must use the unsorted X and Y, because sorting C or D would break the pairing.
            For I = 1 To gsData.NumRows
                DevX = X(I) - gsData.M1.Mean
                DevY = Y(I) - gsData.M2.Mean
                SumXY = SumXY + DevX * DevY
            Next I
        End If

        If gsData.M1.N > 0 Then
            ' N equals NumRows here, so these Preserve resizes keep every element. Sorting happens
            ' in place on C, D and Censored only.
            ReDim Preserve C(gsData.M1.N)
            ReDim Preserve X(gsData.M1.N)
            ReDim Preserve Y(gsData.M1.N)
            Call ArrayHelpers.SortValues(gsData.M1.N, C)

            ReDim Preserve D(gsData.M2.N)
            Call DataFileUtils.HandleExpiredTrial()
            Call ArrayHelpers.SortValues(gsData.M2.N, D)
            Call DataFileUtils.HandleExpiredTrial()

            ReDim Preserve Censored(gsData.Diff.N)
            Call ArrayHelpers.SortValues(gsData.Diff.N, Censored)
        End If

        gsData.M1.Alpha = gsData.CIAlpha
        gsData.M2.Alpha = gsData.CIAlpha
        gsData.Diff.Alpha = gsData.CIAlpha

        Dim SpM1 As FisherTypes.Record
        Dim SpM2 As FisherTypes.Record
        Dim SpDiff As FisherTypes.Record

        Global.ArrayHelpers.ResetOutput(SpM1)
        Global.ArrayHelpers.ResetOutput(SpM2)
        Global.ArrayHelpers.ResetOutput(SpDiff)

        ' If M1.N is zero or less, the sub exits here: Corr keeps NullValue, the plot counters
        ' below are never reset, and no plot is built.
        If gsData.M1.N <= 0 Then Exit Sub

        Dim SsM1() As Double, SsM2() As Double, SsDiff() As Double
        Dim ResM1() As Double, ResM2() As Double, ResDiff() As Double

        ' Each call receives the sorted copy and the mean of one series and fills its Ss and Res
        ' arrays. Index 2 of each Ss array is read as that series' sum of squares just below.
        Call DesignModel.ComputeMeanStatistics(gsData.M1.N, C, gsData.M1.Mean, SpM1.Count, SsM1, ResM1, panel)
        Call DesignModel.ComputeMeanStatistics(gsData.M2.N, D, gsData.M2.Mean, SpM2.Count, SsM2, ResM2, panel)
        Call DesignModel.ComputeMeanStatistics(gsData.Diff.N, Censored, gsData.Diff.Mean, SpDiff.Count, SsDiff, ResDiff, panel)

        gsData.M1.SumSquares = SsM1(2)
        gsData.M2.SumSquares = SsM2(2)
        gsData.Diff.SumSquares = SsDiff(2)

        ' The correlation is SumXY divided by the square roots of both sums of squares. It is
        ' skipped when either sum is zero, which would divide by zero, and Corr then keeps
        ' NullValue.
        If (SsM1(2) > 0) And (SsM2(2) > 0) Then
            gsData.Corr = SumXY / Math.Sqrt(SsM1(2)) / Math.Sqrt(SsM2(2))
        End If


        DesignModel.FinalizeMeasurement(gsData.M1)
        DesignModel.FinalizeMeasurement(gsData.M2)
        DesignModel.FinalizeMeasurement(gsData.Diff)

        ' Uses the Ss and Res arrays produced for the differences and writes into SpDiff.
        Call Global.ArrayHelpers.ComputeLimitsOfAgreement(gsData.Diff.N, SsDiff, ResDiff, SpDiff)

        ' Both counters restart at zero before the plot builders run. gsData.NumPlots1 is passed
        ' to BuildPanelOutput.
        gsData.NumPlots = 0

        gsData.NumPlots1 = 0

        ' Each plot is built only when its panel flag holds a nonzero value at Values2(0). The
        ' three builders run in this fixed order and all receive gsData.
        If panelObjs(1166).Values2(0) <> 0 Then 'Tj vs Look
            Call BuildCrossingPlot(currentLook, looks, panelObjs, gsData, subjects, boundLimit, zTypes, panel)
            Call DataFileUtils.HandleExpiredTrial()
        End If
        If panelObjs(1109).Values2(0) <> 0 Then 'Z vs Look
            Call BuildBoundaryPlot(currentLook, looks, panelObjs, gsData, subjects, boundLimit, zTypes, panel)
            Call DataFileUtils.HandleExpiredTrial()
        End If
        If panelObjs(1163).Values2(0) <> 0 Then 'Zf vs Look
            Call BuildGroupSequentialPlot(currentLook, looks, panelObjs, gsData, subjects, boundLimit, zTypes, panel)
            Call DataFileUtils.HandleExpiredTrial()
        End If

    End Sub

    ''' <summary>
    ''' Plots the observed Z of each look against its information value, with efficacy and futility
    ''' bounds attached to each row. It exits on a negative stage count and skips output when there
    ''' are zero stages.
    ''' </summary>
    Private Sub BuildCrossingPlot(ByRef currentLook As Integer, ByRef looks() As LookType, ByRef panelObjs() As PanelObjType, ByRef gsData As GroupSequentialType, ByRef subjects() As GSSubjectType, ByRef boundLimit As Double, ByRef zTypes() As Integer, ByRef panel As PanelFrm)
        Dim SpInParms As SpInParmsType2
        Dim I As Integer
        Dim IsPanel As Integer, IsPanelNum As Integer

        Dim NumLooks As Integer : NumLooks = looks(0).NumStages
        If NumLooks < 0 Then Exit Sub

        SpInParms.CurveFitFlag = 3

        SpInParms.Formtype = FormType.Standard
        SpInParms.VariableLabels = 0

        ' For design k from 2 to 9, IsPanelNum is 1280 + 2*(k - 2) and IsPanel is one higher; for
        ' example, design 5 gives 1286 and 1287. Any other design leaves both at 0, so
        ' panelObjs(0) is read below.
        Select Case looks(0).GSDesign
            Case 1
                IsPanelNum = 1167
                IsPanel = 1168
            Case 2
                IsPanelNum = 1280
                IsPanel = 1281
            Case 3
                IsPanelNum = 1282
                IsPanel = 1283
            Case 4
                IsPanelNum = 1284
                IsPanel = 1285
            Case 5
                IsPanelNum = 1286
                IsPanel = 1287
            Case 6
                IsPanelNum = 1288
                IsPanel = 1289
            Case 7
                IsPanelNum = 1290
                IsPanel = 1291
            Case 8
                IsPanelNum = 1292
                IsPanel = 1293
            Case 9
                IsPanelNum = 1294
                IsPanel = 1295
        End Select

        SpInParms.NumGroups = 1
        ReDim SpInParms.GroupName(SpInParms.NumGroups)
        SpInParms.GroupName(1) = StringTable.GetResourceString(268918)
        ' IsPanel supplies only the interactive-edit flag. IsPanelNum supplies the plot subtype,
        ' radius and interval settings and the final argument to BuildPanelOutput.
        SpInParms.EditInteractive = panelObjs(IsPanel).Values2(0)
        SpInParms.Overlay = 0
        SpInParms.Labels.XVar = StringTable.GetResourceString(74411)
        SpInParms.Labels.YVar = StringTable.GetResourceString(268933)
        SpInParms.Labels.T = StringTable.GetResourceString(268963)
        SpInParms.DataLabelVar = 0
        SpInParms.Labels.X = SpInParms.Labels.XVar
        SpInParms.Labels.Y = SpInParms.Labels.YVar

        SpInParms.Labels.T1 = ""
        SpInParms.OutMsg = SpInParms.Labels.T

        SpInParms.Labels.XVarDataType = VariableDataType.Numeric
        SpInParms.Labels.YVarDataType = VariableDataType.Numeric

        With panelObjs(IsPanelNum)
            SpInParms.PlotSubType = .PlotSubType
            SpInParms.ShowRadiusPct = .ShowRadiusPct
            SpInParms.ShowNoInt = .ShowNoInt
        End With

        SpInParms.NumRows = NumLooks

        Dim PlotArray() As PlotArrayType2
        ReDim PlotArray(NumLooks)

        ' The plot-specific settings below are written to this clone, not to gsData.GSParms.
        SpInParms.GSParms = DirectCast(gsData.GSParms.Clone, SPL_GSType)
        ' Plot type 3 marks this as the crossing plot; BuildBoundaryPlot sets 1 on its own clone.
        SpInParms.GSParms.GSPlotType = 3
        SpInParms.GSParms.CrossedEfficacy = 3
        SpInParms.GSParms.CrossedFutility = 2
        SpInParms.GSParms.GSDesign = looks(0).GSDesign
        SpInParms.GSParms.GSDirection = looks(0).AlternativeHypo


        ' Labels occupy indices 1..7 of arrays sized 0..9. ActiveLabel and LineUpDown are sized
        ' the same way.
        ReDim SpInParms.GSParms.OrigLabel(9)
        ReDim SpInParms.GSParms.ActiveLabel(9)

        SpInParms.GSParms.OrigLabel(1) = StringTable.GetResourceString(55286)
        SpInParms.GSParms.OrigLabel(2) = StringTable.GetResourceString(55301)
        SpInParms.GSParms.OrigLabel(3) = StringTable.GetResourceString(55330)

        SpInParms.GSParms.OrigLabel(4) = StringTable.GetResourceString(55359)
        SpInParms.GSParms.OrigLabel(5) = StringTable.GetResourceString(55388)
        SpInParms.GSParms.OrigLabel(6) = StringTable.GetResourceString(269006)

        SpInParms.GSParms.OrigLabel(7) = StringTable.GetResourceString(269045)

        ' Design 4 matches both conditions, so it replaces labels 2 and 4. Designs 1 and 7 replace
        ' only one each.
        If looks(0).GSDesign = 1 Or looks(0).GSDesign = 4 Then SpInParms.GSParms.OrigLabel(2) = StringTable.GetResourceString(74792)
        If looks(0).GSDesign = 7 Or looks(0).GSDesign = 4 Then SpInParms.GSParms.OrigLabel(4) = StringTable.GetResourceString(74827)

        ' Runs after every OrigLabel override, so the active labels reflect the design-specific
        ' replacements.
        SpInParms.GSParms.BuildActiveLabels()

        ReDim SpInParms.GSParms.LineUpDown(9)

        GetBoundsLabels(SpInParms, looks)

        ' subjects(I) is read for each look, so NumLooks must not exceed the number of
        ' subjects. looks(currentLook) bound arrays must reach index NumLooks.
        For I = 1 To NumLooks
            With PlotArray(I)
                .Text = subjects(I).Row.ToString
                .W = 1
                .F = 1
                ' Only looks up to currentLook have an observed Z. Later looks get -1.7E+308
                ' so they carry no point value.
                If I <= currentLook Then
                    .Y = looks(I).Z
                Else
                    .Y = -1.7E+308
                End If
                .Group = 1
                ReDim .GS(0)

                With .GS(0)

                    ' TestDirection 1 takes efficacy from the upper BE bound and futility from the
                    ' lower BFE bound. Direction 0 mirrors every Hi and Lo choice. Any other value
                    ' leaves all four bounds unassigned.
                    Select Case looks(currentLook).BE.TestDirection
                        Case 1
                            .Eff1 = looks(currentLook).BE.HiBndZ(I)
                            .Eff2 = looks(currentLook).BH.LoBndZ(I)
                            .Fut1 = looks(currentLook).BFE.LoBndZ(I)
                            .Fut2 = looks(currentLook).BFH.HiBndZ(I)
                        Case 0
                            .Eff1 = looks(currentLook).BE.LoBndZ(I)
                            .Eff2 = looks(currentLook).BH.HiBndZ(I)
                            .Fut1 = looks(currentLook).BFE.HiBndZ(I)
                            .Fut2 = looks(currentLook).BFH.LoBndZ(I)
                    End Select

                    ' A bound equal to plus or minus boundLimit gets the same -1.7E+308 mark as
                    ' a missing Z.
                    If (.Fut1 = boundLimit) Or (.Fut1 = -boundLimit) Then .Fut1 = -1.7E+308
                    If (.Fut2 = boundLimit) Or (.Fut2 = -boundLimit) Then .Fut2 = -1.7E+308
                    If (.Eff1 = boundLimit) Or (.Eff1 = -boundLimit) Then .Eff1 = -1.7E+308
                    If (.Eff2 = boundLimit) Or (.Eff2 = -boundLimit) Then .Eff2 = -1.7E+308


                    ' Every look takes its bounds, information and sizes from
                    ' looks(currentLook), not from looks(I).
                    .Info = looks(currentLook).InfoVal(I)
                    .N = looks(currentLook).N1(I)
                    .N1 = looks(currentLook).N1(I)
                    .N2 = looks(currentLook).N2(I)

                    .Look = I

                    ' zTypes must have an entry for every look up to NumLooks.
                    .ZType = zTypes(I)


                End With
                ' Both branches give looks(currentLook).InfoVal(I), because .Info was just set
                ' from it.
                If I > currentLook Then .X = looks(currentLook).InfoVal(I) _
                Else .X = PlotArray(I).GS(0).Info
            End With
        Next I

        ' With zero looks, PlotArray holds only its unused index 0, so no output is requested.
        If NumLooks > 0 Then
            SpInParms.NumRows = NumLooks
            ' The leading 0 is what separates this call from the 1 passed by BuildBoundaryPlot.
            ' The rest of the argument pattern is the same.
            Call DesignModel.BuildPanelOutput(0, SpInParms, PlotArray, gsData.NumPlots1, gsData.WmfName1, panelObjs(IsPanelNum).Values2(0), panel)
        End If
    End Sub

    ''' <summary>
    ''' Plots each look's observed Z against the look number itself, with the same bound,
    ''' information and size fields as BuildCrossingPlot. Only the panel indices, x-axis label, plot
    ''' type and the first argument to BuildPanelOutput differ.
    ''' </summary>
    Private Sub BuildBoundaryPlot(ByRef currentLook As Integer, ByRef looks() As LookType, ByRef panelObjs() As PanelObjType, ByRef gsData As GroupSequentialType, ByRef subjects() As GSSubjectType, ByRef boundLimit As Double, ByRef zTypes() As Integer, ByRef panel As PanelFrm)
        Dim SpInParms As SpInParmsType2
        Dim I As Integer
        Dim IsPanel As Integer, IsPanelNum As Integer

        Dim NumLooks As Integer : NumLooks = looks(0).NumStages
        If NumLooks < 0 Then Exit Sub


        SpInParms.CurveFitFlag = 3

        SpInParms.Formtype = FormType.Standard
        SpInParms.VariableLabels = 0

        ' For design k from 2 to 9, IsPanelNum is 1240 + 2*(k - 2) and IsPanel is one higher; for
        ' example, design 5 gives 1246 and 1247. Any other design leaves both at 0.
        Select Case looks(0).GSDesign
            Case 1
                IsPanelNum = 1110
                IsPanel = 1111
            Case 2
                IsPanelNum = 1240
                IsPanel = 1241
            Case 3
                IsPanelNum = 1242
                IsPanel = 1243
            Case 4
                IsPanelNum = 1244
                IsPanel = 1245
            Case 5
                IsPanelNum = 1246
                IsPanel = 1247
            Case 6
                IsPanelNum = 1248
                IsPanel = 1249
            Case 7
                IsPanelNum = 1250
                IsPanel = 1251
            Case 8
                IsPanelNum = 1252
                IsPanel = 1253
            Case 9
                IsPanelNum = 1254
                IsPanel = 1255
        End Select


        SpInParms.NumGroups = 1
        ReDim SpInParms.GroupName(SpInParms.NumGroups)
        SpInParms.GroupName(1) = StringTable.GetResourceString(268918)
        SpInParms.EditInteractive = panelObjs(IsPanel).Values2(0)
        SpInParms.Overlay = 0
        ' This x-axis label resource differs from the crossing plot's, matching an x value that is
        ' the look number rather than information.
        SpInParms.Labels.XVar = StringTable.GetResourceString(74400)
        SpInParms.Labels.YVar = StringTable.GetResourceString(268933)
        SpInParms.Labels.T = StringTable.GetResourceString(268963)
        SpInParms.DataLabelVar = 0
        SpInParms.Labels.X = SpInParms.Labels.XVar
        SpInParms.Labels.Y = SpInParms.Labels.YVar

        SpInParms.Labels.T1 = ""
        SpInParms.OutMsg = SpInParms.Labels.T

        SpInParms.Labels.XVarDataType = VariableDataType.Numeric
        SpInParms.Labels.YVarDataType = VariableDataType.Numeric

        With panelObjs(IsPanelNum)
            SpInParms.PlotSubType = .PlotSubType
            SpInParms.ShowRadiusPct = .ShowRadiusPct
            SpInParms.ShowNoInt = .ShowNoInt
        End With

        SpInParms.NumRows = NumLooks

        Dim PlotArray() As PlotArrayType2
        ReDim PlotArray(NumLooks)

        ' Plot type 1 here contrasts with 3 in BuildCrossingPlot. The efficacy and futility
        ' crossing settings are the same in both.
        SpInParms.GSParms = DirectCast(gsData.GSParms.Clone, SPL_GSType)
        SpInParms.GSParms.GSPlotType = 1
        SpInParms.GSParms.CrossedEfficacy = 3
        SpInParms.GSParms.CrossedFutility = 2
        SpInParms.GSParms.GSDesign = looks(0).GSDesign
        SpInParms.GSParms.GSDirection = looks(0).AlternativeHypo

        ReDim SpInParms.GSParms.OrigLabel(9)
        ReDim SpInParms.GSParms.ActiveLabel(9)

        SpInParms.GSParms.OrigLabel(1) = StringTable.GetResourceString(55286)
        SpInParms.GSParms.OrigLabel(2) = StringTable.GetResourceString(55301)
        SpInParms.GSParms.OrigLabel(3) = StringTable.GetResourceString(55330)

        SpInParms.GSParms.OrigLabel(4) = StringTable.GetResourceString(55359)
        SpInParms.GSParms.OrigLabel(5) = StringTable.GetResourceString(55388)
        SpInParms.GSParms.OrigLabel(6) = StringTable.GetResourceString(269006)

        SpInParms.GSParms.OrigLabel(7) = StringTable.GetResourceString(269045)

        ' As in the crossing plot, design 4 replaces both labels 2 and 4.
        If looks(0).GSDesign = 1 Or looks(0).GSDesign = 4 Then SpInParms.GSParms.OrigLabel(2) = StringTable.GetResourceString(74792)
        If looks(0).GSDesign = 7 Or looks(0).GSDesign = 4 Then SpInParms.GSParms.OrigLabel(4) = StringTable.GetResourceString(74827)

        SpInParms.GSParms.BuildActiveLabels()

        ReDim SpInParms.GSParms.LineUpDown(9)

        ' Called after BuildActiveLabels, so it sees the finished label set.
        GetBoundsLabels(SpInParms, looks)

        For I = 1 To NumLooks
            With PlotArray(I)
                .Text = subjects(I).Row.ToString
                .W = 1
                .F = 1
                ' The x position is the look index, so points are evenly spaced whatever the
                ' information values are.
                .X = I

                ' Looks after currentLook are not yet observed, so their Z is marked with
                ' -1.7E+308.
                If I <= currentLook Then
                    .Y = looks(I).Z
                Else
                    .Y = -1.7E+308
                End If

                .Group = 1
                ReDim .GS(0)

                With .GS(0)

                    ' Bounds are read from looks(currentLook) for every look. A TestDirection
                    ' other than 0 or 1 assigns none of them.
                    Select Case looks(currentLook).BE.TestDirection
                        Case 1
                            .Eff1 = looks(currentLook).BE.HiBndZ(I)
                            .Eff2 = looks(currentLook).BH.LoBndZ(I)
                            .Fut1 = looks(currentLook).BFE.LoBndZ(I)
                            .Fut2 = looks(currentLook).BFH.HiBndZ(I)
                        Case 0
                            .Eff1 = looks(currentLook).BE.LoBndZ(I)
                            .Eff2 = looks(currentLook).BH.HiBndZ(I)
                            .Fut1 = looks(currentLook).BFE.HiBndZ(I)
                            .Fut2 = looks(currentLook).BFH.LoBndZ(I)
                    End Select

                    ' Plus or minus boundLimit is treated like a missing point.
                    If (.Fut1 = boundLimit) Or (.Fut1 = -boundLimit) Then .Fut1 = -1.7E+308
                    If (.Fut2 = boundLimit) Or (.Fut2 = -boundLimit) Then .Fut2 = -1.7E+308
                    If (.Eff1 = boundLimit) Or (.Eff1 = -boundLimit) Then .Eff1 = -1.7E+308
                    If (.Eff2 = boundLimit) Or (.Eff2 = -boundLimit) Then .Eff2 = -1.7E+308

                    ' These index looks(currentLook) by I, so its InfoVal, N1 and N2 arrays must
                    ' reach NumLooks.
                    .Info = looks(currentLook).InfoVal(I)
                    .N = looks(currentLook).N1(I)
                    .N1 = looks(currentLook).N1(I)
                    .N2 = looks(currentLook).N2(I)

                    .Look = I

                    ' zTypes must have an entry for each look from 1 to NumLooks.
                    .ZType = zTypes(I)


                End With
            End With
        Next I

        ' Zero looks produce no output; a negative count already exited at the top.
        If NumLooks > 0 Then
            SpInParms.NumRows = NumLooks
            Call DesignModel.BuildPanelOutput(1, SpInParms, PlotArray, gsData.NumPlots1, gsData.WmfName1, panelObjs(IsPanelNum).Values2(0), panel)
        End If

    End Sub

End Module
