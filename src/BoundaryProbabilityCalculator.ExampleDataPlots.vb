Option Strict Off
Option Explicit On

Imports GroupSequential.DesignModel
Imports GroupSequential.PanelObjects
Imports GroupSequential.PlotDrawing
Imports Pass2023

Partial Module BoundaryProbabilityCalculator


    ''' <summary>
    ''' Fills a 60-subject example with two measurements per subject. It derives means, sums of
    ''' squares, the correlation and limits of agreement from that data, then builds whichever
    ''' look plots are switched on. Arrays here are 1-based, and index 0 is left unused.
    ''' </summary>
    Private Sub InitializeDesign(ByRef Data_Source As Integer, ByRef GS As GroupSequentialType, ByRef Subject() As GSSubjectType, ByRef Look() As LookType, ByRef Inf_Start As Double, ByRef GrpSeqForm As PanelFrm, ByRef IsType() As PanelObjType, ByRef SaveZType() As Integer)

        GS.Layout = 1
        GS.MeanDiffType = 0
        GS.LoaCiType = 1
        GS.NumVars1 = 1
        GS.NumVars1 = 2


        GS.CILevel = 95
        GS.D.ZMult = 1.96
        GS.X.ZMult = 1.96
        GS.Y.ZMult = 1.96
        GS.AlphaAssumptions = 0.05
        GS.Alpha = GS.AlphaAssumptions
        ' With CILevel 95 this gives 1 - 0.95 = 0.05.
        GS.CIAlpha = 1 - (GS.CILevel / 100)

        ' The 0.05 is halved to 0.025 for two sides. The inverse normal of 0.025 is about
        ' -1.96, and Abs turns it into 1.96, matching the ZMult values above.
        GS.D.ZCIAlpha = Math.Abs(DistributionFunctions.InverseNormalNewtonRefined(GS.CIAlpha / 2))
        GS.X.ZCIAlpha = GS.D.ZCIAlpha
        GS.Y.ZCIAlpha = GS.D.ZCIAlpha
        GS.CLAlphaStr = Format(GS.CILevel, StringTable.GetResourceString(27325))


        ' Stays NullValue unless both sums of squares checked further down are positive.
        GS.Corr = Globals.NullValue

        GS.NumSubjects = 0
        GS.NumMeasurements = 0

        GS.NumRows = 60

        ' Elements 1..NumRows are used. Element 0 is never filled.
        ReDim Subject(GS.NumRows)

        Dim I As Integer
        For I = 1 To GS.NumRows
            With Subject(I)
                .Row = I
                .SubjectNo = I

                .X.mi = 1
                .Y.mi = 1

                ReDim .X1(1)
                ReDim .X2(1)
                ReDim .Diff(1)
                ' The values are deterministic and grow with I. For I = 1, X1 = ln 1 = 0 and
                ' X2 = ln 3 ≈ 1.0986.
                .X1(1) = Math.Log(I)
                .X2(1) = Math.Log(I + 2)
                .X.Mean = .X1(1)
                .Y.Mean = .X2(1)
                .Diff(1) = MathHelper.SafeDifference(.X1(1), -.X2(1))
                .D.Mean = MathHelper.SafeDifference(.X.Mean, -.Y.Mean)
            End With
        Next I

        GS.NumSubjects = GS.NumRows
        GS.NumMeasurements = 2 * GS.NumRows

        ' C and D are copies that get sorted further down. X and Y keep the subject order, so
        ' the pairing stays intact.
        Dim C() As Double, D() As Double, X() As Double, Y() As Double
        Dim Censored() As Double, IsOk() As Integer, ts() As String
        ReDim C(GS.NumRows)
        ReDim D(GS.NumRows)
        ReDim X(GS.NumRows)
        ReDim Y(GS.NumRows)

        ReDim Censored(GS.NumRows)
        ReDim IsOk(GS.NumRows)
        ReDim ts(GS.NumRows)

        DesignModel.InitMeasurement(GS.M1)
        DesignModel.InitMeasurement(GS.M2)
        DesignModel.InitMeasurement(GS.Diff)
        GS.M1.N = GS.NumRows
        GS.M2.N = GS.NumRows
        GS.Diff.N = GS.NumRows

        For I = 1 To GS.NumSubjects
            With Subject(I)
                C(I) = .X1(1)
                D(I) = .X2(1)
                X(I) = .X1(1)
                Y(I) = .X2(1)
                Censored(I) = .Diff(1)
                ' These hold running sums until they are divided by N after the loop.
                GS.M1.Mean = GS.M1.Mean + .X1(1)
                GS.M2.Mean = GS.M2.Mean + .X2(1)
                GS.Diff.Mean = GS.Diff.Mean + .Diff(1)
                ts(I) = .Row.ToString
                IsOk(I) = 1
            End With
        Next I

        Dim SumXY As Double : SumXY = 0
        Dim DevX As Double, DevY As Double

        ' The means must be final before the deviations are taken. SumXY therefore runs only
        ' after the divisions.
        If GS.NumRows > 0 Then
            GS.M1.Mean = GS.M1.Mean / GS.M1.N
            GS.M2.Mean = GS.M2.Mean / GS.M2.N
            GS.Diff.Mean = GS.Diff.Mean / GS.Diff.N

            For I = 1 To GS.NumRows
                DevX = X(I) - GS.M1.Mean
                DevY = Y(I) - GS.M2.Mean
                ' This sums cross-products of deviations over paired subjects. It is done
                ' before any sorting, which would break the X/Y pairing.
                SumXY = SumXY + DevX * DevY
            Next I
        End If

        If GS.M1.N > 0 Then
            ' The size stays at N + 1, since N equals NumRows here. It keeps each sorted array
            ' matched to its own N.
            ReDim Preserve C(GS.M1.N)
            ReDim Preserve X(GS.M1.N)
            ReDim Preserve Y(GS.M1.N)
            Call ArrayHelpers.SortValues(GS.M1.N, C)

            ReDim Preserve D(GS.M2.N)
            Call DataFileUtils.HandleExpiredTrial()
            Call ArrayHelpers.SortValues(GS.M2.N, D)
            Call DataFileUtils.HandleExpiredTrial()

            ReDim Preserve Censored(GS.Diff.N)
            Call ArrayHelpers.SortValues(GS.Diff.N, Censored)
        End If

        GS.M1.Alpha = GS.CIAlpha
        GS.M2.Alpha = GS.CIAlpha
        GS.Diff.Alpha = GS.CIAlpha

        Dim SpM1 As FisherTypes.Record
        Dim SpM2 As FisherTypes.Record
        Dim SpDiff As FisherTypes.Record

        Global.ArrayHelpers.ResetOutput(SpM1)
        Global.ArrayHelpers.ResetOutput(SpM2)
        Global.ArrayHelpers.ResetOutput(SpDiff)

        ' With no rows, nothing below runs, including the plots.
        If GS.M1.N <= 0 Then Exit Sub

        Dim SsM1() As Double, SsM2() As Double, SsDiff() As Double
        Dim ResM1() As Double, ResM2() As Double, ResDiff() As Double

        Call DesignModel.ComputeMeanStatistics(GS.M1.N, C, GS.M1.Mean, SpM1.Count, SsM1, ResM1, GrpSeqForm)
        Call DesignModel.ComputeMeanStatistics(GS.M2.N, D, GS.M2.Mean, SpM2.Count, SsM2, ResM2, GrpSeqForm)
        Call DesignModel.ComputeMeanStatistics(GS.Diff.N, Censored, GS.Diff.Mean, SpDiff.Count, SsDiff, ResDiff, GrpSeqForm)

        ' Element 2 of the ComputeMeanStatistics output is the value used as the sum of
        ' squares.
        GS.M1.SumSquares = SsM1(2)
        GS.M2.SumSquares = SsM2(2)
        GS.Diff.SumSquares = SsDiff(2)

        ' If either sum of squares is zero, Corr keeps NullValue and the division by zero is
        ' avoided.
        If (SsM1(2) > 0) And (SsM2(2) > 0) Then
            GS.Corr = SumXY / Math.Sqrt(SsM1(2)) / Math.Sqrt(SsM2(2))
        End If


        DesignModel.FinalizeMeasurement(GS.M1)
        DesignModel.FinalizeMeasurement(GS.M2)
        DesignModel.FinalizeMeasurement(GS.Diff)

        Call Global.ArrayHelpers.ComputeLimitsOfAgreement(GS.Diff.N, SsDiff, ResDiff, SpDiff)

        ' Both counters restart at zero before the plot builders run. GS.NumPlots1 is passed
        ' to BuildPanelOutput.
        GS.NumPlots = 0

        GS.NumPlots1 = 0

        ' Each plot depends only on its own panel switch in Values2(0), so any combination can
        ' be built.
        If IsType(1166).Values2(0) <> 0 Then 'Tj vs Look
            Call BuildCrossingPlot(Data_Source, Look, IsType, GS, Subject, Inf_Start, SaveZType, GrpSeqForm)
            Call DataFileUtils.HandleExpiredTrial()
        End If
        If IsType(1109).Values2(0) <> 0 Then 'Z vs Look
            Call BuildBoundaryPlot(Data_Source, Look, IsType, GS, Subject, Inf_Start, SaveZType, GrpSeqForm)
            Call DataFileUtils.HandleExpiredTrial()
        End If
        If IsType(1163).Values2(0) <> 0 Then 'Zf vs Look
            Call BuildGroupSequentialPlot(Data_Source, Look, IsType, GS, Subject, Inf_Start, SaveZType, GrpSeqForm)
            Call DataFileUtils.HandleExpiredTrial()
        End If

    End Sub

    ''' <summary>
    ''' Charts the Z statistic of each look against the efficacy and futility bounds, with the
    ''' information value on the X axis.
    ''' </summary>
    Private Sub BuildCrossingPlot(ByRef Data_Source As Integer, ByRef Look() As LookType, ByRef IsType() As PanelObjType, ByRef GS As GroupSequentialType, ByRef Subject() As GSSubjectType, ByRef Inf_Start As Double, ByRef SaveZType() As Integer, ByRef GrpSeqForm As PanelFrm)
        Dim SpInParms As SpInParmsType2
        Dim I As Integer
        Dim IsPanel As Integer, IsPanelNum As Integer

        Dim NumLooks As Integer : NumLooks = Look(0).NumStages
        ' Zero looks passes this check, but it builds nothing: the loop is empty and the
        ' output call requires NumLooks > 0.
        If NumLooks < 0 Then Exit Sub

        SpInParms.CurveFitFlag = 3

        SpInParms.Formtype = FormType.Standard
        SpInParms.VariableLabels = 0

        ' The design number picks the panel pair. A design outside 1..9 leaves both indices at
        ' 0.
        Select Case Look(0).GSDesign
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
        SpInParms.EditInteractive = IsType(IsPanel).Values2(0)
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

        With IsType(IsPanelNum)
            SpInParms.PlotSubType = .PlotSubType
            SpInParms.ShowRadiusPct = .ShowRadiusPct
            SpInParms.ShowNoInt = .ShowNoInt
        End With

        SpInParms.NumRows = NumLooks

        Dim PlotArray() As PlotArrayType2
        ReDim PlotArray(NumLooks)

        ' The plot-specific settings below are written to this clone, not to GS.GSParms.
        SpInParms.GSParms = DirectCast(GS.GSParms.Clone, SPL_GSType)
        SpInParms.GSParms.GSPlotType = 3
        SpInParms.GSParms.CrossedEfficacy = 3
        SpInParms.GSParms.CrossedFutility = 2
        SpInParms.GSParms.GSDesign = Look(0).GSDesign
        SpInParms.GSParms.GSDirection = Look(0).AlternativeHypo


        ' Slots 1..7 get labels. Slots 8 and 9 stay empty.
        ReDim SpInParms.GSParms.OrigLabel(9)
        ReDim SpInParms.GSParms.ActiveLabel(9)

        SpInParms.GSParms.OrigLabel(1) = StringTable.GetResourceString(55286)
        SpInParms.GSParms.OrigLabel(2) = StringTable.GetResourceString(55301)
        SpInParms.GSParms.OrigLabel(3) = StringTable.GetResourceString(55330)

        SpInParms.GSParms.OrigLabel(4) = StringTable.GetResourceString(55359)
        SpInParms.GSParms.OrigLabel(5) = StringTable.GetResourceString(55388)
        SpInParms.GSParms.OrigLabel(6) = StringTable.GetResourceString(269006)

        SpInParms.GSParms.OrigLabel(7) = StringTable.GetResourceString(269045)

        ' Designs 1, 4 and 7 override some labels. These overrides are set before
        ' BuildActiveLabels runs.
        If Look(0).GSDesign = 1 Or Look(0).GSDesign = 4 Then SpInParms.GSParms.OrigLabel(2) = StringTable.GetResourceString(74792)
        If Look(0).GSDesign = 7 Or Look(0).GSDesign = 4 Then SpInParms.GSParms.OrigLabel(4) = StringTable.GetResourceString(74827)

        SpInParms.GSParms.BuildActiveLabels()

        ReDim SpInParms.GSParms.LineUpDown(9)

        GetBoundsLabels(SpInParms, Look)

        ' Subject(I) is read for each look, so NumLooks must not exceed the number of
        ' subjects. Look(Data_Source) bound arrays must reach index NumLooks.
        For I = 1 To NumLooks
            With PlotArray(I)
                .Text = Subject(I).Row.ToString
                .W = 1
                .F = 1
                ' Only looks up to Data_Source have an observed Z. Later looks get -1.7E+308
                ' so they carry no point value.
                If I <= Data_Source Then
                    .Y = Look(I).Z
                Else
                    .Y = -1.7E+308
                End If
                .Group = 1
                ReDim .GS(0)

                With .GS(0)

                    ' TestDirection 1 takes efficacy from the upper BE bound and futility from
                    ' the lower BFE bound. TestDirection 0 mirrors this. Any other value
                    ' assigns none of the four bounds.
                    Select Case Look(Data_Source).BE.TestDirection
                        Case 1
                            .Eff1 = Look(Data_Source).BE.HiBndZ(I)
                            .Eff2 = Look(Data_Source).BH.LoBndZ(I)
                            .Fut1 = Look(Data_Source).BFE.LoBndZ(I)
                            .Fut2 = Look(Data_Source).BFH.HiBndZ(I)
                        Case 0
                            .Eff1 = Look(Data_Source).BE.LoBndZ(I)
                            .Eff2 = Look(Data_Source).BH.HiBndZ(I)
                            .Fut1 = Look(Data_Source).BFE.HiBndZ(I)
                            .Fut2 = Look(Data_Source).BFH.LoBndZ(I)
                    End Select

                    ' A bound equal to plus or minus Inf_Start gets the same -1.7E+308 mark as
                    ' a missing Z.
                    If (.Fut1 = Inf_Start) Or (.Fut1 = -Inf_Start) Then .Fut1 = -1.7E+308
                    If (.Fut2 = Inf_Start) Or (.Fut2 = -Inf_Start) Then .Fut2 = -1.7E+308
                    If (.Eff1 = Inf_Start) Or (.Eff1 = -Inf_Start) Then .Eff1 = -1.7E+308
                    If (.Eff2 = Inf_Start) Or (.Eff2 = -Inf_Start) Then .Eff2 = -1.7E+308


                    ' Every look takes its bounds, information and sizes from
                    ' Look(Data_Source), not from Look(I).
                    .Info = Look(Data_Source).InfoVal(I)
                    .N = Look(Data_Source).N1(I)
                    .N1 = Look(Data_Source).N1(I)
                    .N2 = Look(Data_Source).N2(I)

                    .Look = I

                    ' SaveZType must have an entry for every look up to NumLooks.
                    .ZType = SaveZType(I)


                End With
                ' Both branches give Look(Data_Source).InfoVal(I), because .Info was just set
                ' from it.
                If I > Data_Source Then .X = Look(Data_Source).InfoVal(I) _
                Else .X = PlotArray(I).GS(0).Info
            End With
        Next I

        If NumLooks > 0 Then
            SpInParms.NumRows = NumLooks
            ' Output kind 0 is used for this plot. Kind 1 is used for the boundary plot.
            Call DesignModel.BuildPanelOutput(0, SpInParms, PlotArray, GS.NumPlots1, GS.WmfName1, IsType(IsPanelNum).Values2(0), GrpSeqForm)
        End If
    End Sub

    ''' <summary>
    ''' Same as BuildCrossingPlot, except the X axis is the look number and a different panel
    ''' range and plot type are used.
    ''' </summary>
    Private Sub BuildBoundaryPlot(ByRef Data_Source As Integer, ByRef Look() As LookType, ByRef IsType() As PanelObjType, ByRef GS As GroupSequentialType, ByRef Subject() As GSSubjectType, ByRef Inf_Start As Double, ByRef SaveZType() As Integer, ByRef GrpSeqForm As PanelFrm)
        Dim SpInParms As SpInParmsType2
        Dim I As Integer
        Dim IsPanel As Integer, IsPanelNum As Integer

        Dim NumLooks As Integer : NumLooks = Look(0).NumStages
        ' Zero looks passes this check but produces no output, because of the NumLooks > 0
        ' guard.
        If NumLooks < 0 Then Exit Sub


        SpInParms.CurveFitFlag = 3

        SpInParms.Formtype = FormType.Standard
        SpInParms.VariableLabels = 0

        ' A design outside 1..9 leaves both panel indices at 0.
        Select Case Look(0).GSDesign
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
        SpInParms.EditInteractive = IsType(IsPanel).Values2(0)
        SpInParms.Overlay = 0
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

        With IsType(IsPanelNum)
            SpInParms.PlotSubType = .PlotSubType
            SpInParms.ShowRadiusPct = .ShowRadiusPct
            SpInParms.ShowNoInt = .ShowNoInt
        End With

        SpInParms.NumRows = NumLooks

        Dim PlotArray() As PlotArrayType2
        ReDim PlotArray(NumLooks)

        ' Plot type 1 here differs from type 3 in the crossing plot. The crossed codes and
        ' labels are the same.
        SpInParms.GSParms = DirectCast(GS.GSParms.Clone, SPL_GSType)
        SpInParms.GSParms.GSPlotType = 1
        SpInParms.GSParms.CrossedEfficacy = 3
        SpInParms.GSParms.CrossedFutility = 2
        SpInParms.GSParms.GSDesign = Look(0).GSDesign
        SpInParms.GSParms.GSDirection = Look(0).AlternativeHypo

        ReDim SpInParms.GSParms.OrigLabel(9)
        ReDim SpInParms.GSParms.ActiveLabel(9)

        SpInParms.GSParms.OrigLabel(1) = StringTable.GetResourceString(55286)
        SpInParms.GSParms.OrigLabel(2) = StringTable.GetResourceString(55301)
        SpInParms.GSParms.OrigLabel(3) = StringTable.GetResourceString(55330)

        SpInParms.GSParms.OrigLabel(4) = StringTable.GetResourceString(55359)
        SpInParms.GSParms.OrigLabel(5) = StringTable.GetResourceString(55388)
        SpInParms.GSParms.OrigLabel(6) = StringTable.GetResourceString(269006)

        SpInParms.GSParms.OrigLabel(7) = StringTable.GetResourceString(269045)

        ' These overrides must stay before BuildActiveLabels, as in the crossing plot.
        If Look(0).GSDesign = 1 Or Look(0).GSDesign = 4 Then SpInParms.GSParms.OrigLabel(2) = StringTable.GetResourceString(74792)
        If Look(0).GSDesign = 7 Or Look(0).GSDesign = 4 Then SpInParms.GSParms.OrigLabel(4) = StringTable.GetResourceString(74827)

        SpInParms.GSParms.BuildActiveLabels()

        ReDim SpInParms.GSParms.LineUpDown(9)

        GetBoundsLabels(SpInParms, Look)

        For I = 1 To NumLooks
            With PlotArray(I)
                .Text = Subject(I).Row.ToString
                .W = 1
                .F = 1
                ' Looks are evenly spaced by number, whatever their information fraction.
                .X = I

                ' Looks after Data_Source are not yet observed, so their Z is marked with
                ' -1.7E+308.
                If I <= Data_Source Then
                    .Y = Look(I).Z
                Else
                    .Y = -1.7E+308
                End If

                .Group = 1
                ReDim .GS(0)

                With .GS(0)

                    ' Bounds are read from Look(Data_Source) for every look. A TestDirection
                    ' other than 0 or 1 assigns none of them.
                    Select Case Look(Data_Source).BE.TestDirection
                        Case 1
                            .Eff1 = Look(Data_Source).BE.HiBndZ(I)
                            .Eff2 = Look(Data_Source).BH.LoBndZ(I)
                            .Fut1 = Look(Data_Source).BFE.LoBndZ(I)
                            .Fut2 = Look(Data_Source).BFH.HiBndZ(I)
                        Case 0
                            .Eff1 = Look(Data_Source).BE.LoBndZ(I)
                            .Eff2 = Look(Data_Source).BH.HiBndZ(I)
                            .Fut1 = Look(Data_Source).BFE.HiBndZ(I)
                            .Fut2 = Look(Data_Source).BFH.LoBndZ(I)
                    End Select

                    ' Plus or minus Inf_Start is treated like a missing point.
                    If (.Fut1 = Inf_Start) Or (.Fut1 = -Inf_Start) Then .Fut1 = -1.7E+308
                    If (.Fut2 = Inf_Start) Or (.Fut2 = -Inf_Start) Then .Fut2 = -1.7E+308
                    If (.Eff1 = Inf_Start) Or (.Eff1 = -Inf_Start) Then .Eff1 = -1.7E+308
                    If (.Eff2 = Inf_Start) Or (.Eff2 = -Inf_Start) Then .Eff2 = -1.7E+308

                    .Info = Look(Data_Source).InfoVal(I)
                    .N = Look(Data_Source).N1(I)
                    .N1 = Look(Data_Source).N1(I)
                    .N2 = Look(Data_Source).N2(I)

                    .Look = I

                    .ZType = SaveZType(I)


                End With
            End With
        Next I

        If NumLooks > 0 Then
            SpInParms.NumRows = NumLooks
            Call DesignModel.BuildPanelOutput(1, SpInParms, PlotArray, GS.NumPlots1, GS.WmfName1, IsType(IsPanelNum).Values2(0), GrpSeqForm)
        End If

    End Sub

End Module
