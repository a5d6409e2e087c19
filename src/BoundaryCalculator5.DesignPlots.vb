' Builds a fixed synthetic data set of 60 subjects, summarizes its two measurements and their
' difference, and then draws the group sequential boundary plots that are switched on in the
' panel. BuildGroupSequentialResults fills design and subjects, computes means, a cross-product
' sum and a correlation, and sorts copies of the values for the summary routines. It then calls
' the plot builders in a fixed order. BuildInfoBoundaryPlot and BuildLookBoundaryPlot build their
' points the same way: settings come from looks(0), observed Z values from looks(1) through
' looks(currentLook), and every stage's boundaries from looks(currentLook). They differ in plot
' type and horizontal axis: information in the first, look number in the second.
Option Explicit On
Imports System.Math
Imports VB = Microsoft.VisualBasic

Partial Module BoundaryCalculator5

    ''' <summary>
    ''' Rebuilds design and subjects from scratch and then passes both to each plot builder. The
    ''' steps must run in the order shown: fill subjects, accumulate means and cross products, sort
    ''' copies, compute statistics, then plot.
    ''' </summary>
    Private Sub BuildGroupSequentialResults(ByRef currentLook As Integer, ByRef design As DesignModel.GroupSequentialType, ByRef subjects() As DesignModel.GSSubjectType, ByRef looks() As DesignModel.LookType, ByRef boundLimit As Double, ByRef PanelForm As Pass2023.PanelFrm, ByRef panelItems() As PanelObjects.PanelObjType, ByRef ZTypes() As Integer)
        Dim I As Integer
        Dim DiffVals() As Double
        Dim Freq() As Integer
        Dim Work1(), Work2(), Work3() As Double
        Dim Stats1, Stats2, Stats3 As FisherTypes.Record
        Dim RowLabels() As String
        Dim MsgText As String
        Dim Sums1(), Sums2(), Sums3() As Double
        Dim CrossSum As Double
        Dim X1Sorted(), X2Sorted(), X1Vals(), X2Vals() As Double
        Dim Dev1, Dev2 As Double

        ' Fixed settings are written before any data: a 95 percent level with a 1.96 multiplier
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
        ' CIAlpha = 1 - 95/100 = 0.05, so the quantile below is taken at 0.025, and its absolute
        ' value is shared by D, X and Y.
        design.CIAlpha = 1 - design.CILevel / 100
        design.D.ZCIAlpha = Abs(DistributionFunctions.InverseNormalNewtonRefined(design.CIAlpha / 2))
        design.X.ZCIAlpha = design.D.ZCIAlpha
        design.Y.ZCIAlpha = design.D.ZCIAlpha
        design.CLAlphaStr = Format(design.CILevel, StringTable.GetResourceString(27325))
        ' Corr starts as NullValue and is replaced only when both sums at index 2 turn out
        ' positive further down.
        design.Corr = Globals.NullValue

        design.NumSubjects = 0
        design.NumMeasurements = 0

        design.NumRows = 60
        ' subjects runs from 0 to NumRows, and rows and subject numbers run from 1 to 60.
        ReDim subjects(design.NumRows)
        For I = 1 To design.NumRows
            With subjects(I)
                .Row = I
                .SubjectNo = I
                ' Each subject holds one measurement per variable, so mi is 1 and the X1, X2 and
                ' Diff arrays use only index 1.
                .X.mi = 1
                .Y.mi = 1
                ReDim .X1(1)
                ReDim .X2(1)
                ReDim .Diff(1)
                ' Subject 1 gets X1 = Log(1) = 0 and X2 = Log(3), about 1.0986. Subject 60 gets
                ' Log(60), about 4.094, and Log(62), about 4.127.
                .X1(1) = Log(I)
                .X2(1) = Log(I + 2)
                .X.Mean = .X1(1)
                .Y.Mean = .X2(1)
                ' Diff and D.Mean both pass the second value negated to SafeDifference. Because mi
                ' is 1, the per-subject means equal the single values.
                .Diff(1) = MathHelper.SafeDifference(.X1(1), -.X2(1))
                .D.Mean = MathHelper.SafeDifference(.X.Mean, -.Y.Mean)
            End With
        Next
        design.NumSubjects = design.NumRows
        ' Each subject has two measurements, so the count is 2 * 60 = 120.
        design.NumMeasurements = 2 * design.NumRows

        ' Each variable is kept twice. The Sorted arrays are reordered later for the summary
        ' routines, while X1Vals and X2Vals stay in subject order so that pairs still match for
        ' the cross-product sum.
        ReDim X1Sorted(design.NumRows)
        ReDim X2Sorted(design.NumRows)
        ReDim X1Vals(design.NumRows)
        ReDim X2Vals(design.NumRows)
        ReDim DiffVals(design.NumRows)
        ReDim Freq(design.NumRows)
        ReDim RowLabels(design.NumRows)
        DesignModel.InitMeasurement(design.M1)
        DesignModel.InitMeasurement(design.M2)
        DesignModel.InitMeasurement(design.Diff)
        design.M1.N = design.NumRows
        design.M2.N = design.NumRows
        design.Diff.N = design.NumRows
        For I = 1 To design.NumSubjects
            With subjects(I)
                X1Sorted(I) = .X1(1)
                X2Sorted(I) = .X2(1)
                X1Vals(I) = .X1(1)
                X2Vals(I) = .X2(1)
                DiffVals(I) = .Diff(1)
                ' Means are accumulated here as running sums and are divided by N only after the
                ' loop.
                design.M1.Mean = design.M1.Mean + .X1(1)
                design.M2.Mean = design.M2.Mean + .X2(1)
                design.Diff.Mean = design.Diff.Mean + .Diff(1)
                RowLabels(I) = .Row.ToString
                Freq(I) = 1
            End With
        Next
        ' CrossSum adds the product of both deviations from their means over every row, and it
        ' becomes the numerator of Corr.
        CrossSum = 0
        ' This guard keeps the divisions by N from running when there are no rows.
        If design.NumRows > 0 Then
            design.M1.Mean = design.M1.Mean / design.M1.N
            design.M2.Mean = design.M2.Mean / design.M2.N
            design.Diff.Mean = design.Diff.Mean / design.Diff.N
            For I = 1 To design.NumRows
                Dev1 = X1Vals(I) - design.M1.Mean
                Dev2 = X2Vals(I) - design.M2.Mean
                CrossSum = CrossSum + Dev1 * Dev2
            Next
        End If

        MsgText = ""
        If design.M1.N > 0 Then
            ' N equals NumRows here, so ReDim Preserve keeps every value. Each sort then works on
            ' N values of its own array.
            ReDim Preserve X1Sorted(CInt(design.M1.N))
            ReDim Preserve X1Vals(CInt(design.M1.N))
            ReDim Preserve X2Vals(CInt(design.M1.N))
            ArrayHelpers.SortValues(CInt(design.M1.N), X1Sorted)
            ReDim Preserve X2Sorted(CInt(design.M2.N))
            DataFileUtils.HandleExpiredTrial()
            ArrayHelpers.SortValues(CInt(design.M2.N), X2Sorted)
            DataFileUtils.HandleExpiredTrial()
            ReDim Preserve DiffVals(CInt(design.Diff.N))
            ArrayHelpers.SortValues(CInt(design.Diff.N), DiffVals)
        End If

        ' The same CI alpha of 0.05 goes to both measurements and to the difference.
        design.M1.Alpha = design.CIAlpha
        design.M2.Alpha = design.CIAlpha
        design.Diff.Alpha = design.CIAlpha
        ' The output records are reset before the early exit, so they are cleared even when
        ' nothing further is computed.
        Global.ArrayHelpers.ResetOutput(Stats1)
        Global.ArrayHelpers.ResetOutput(Stats2)
        Global.ArrayHelpers.ResetOutput(Stats3)
        ' With no measurements, no statistics are computed and no plot is drawn.
        If design.M1.N <= 0 Then
            Exit Sub
        End If

        ' Each call receives a sorted copy and the mean computed above, and it fills its own Sums
        ' and Work arrays. The Diff call's Sums3 and Work3 are reused for the limits of agreement
        ' below.
        DesignModel.ComputeMeanStatistics(design.M1.N, X1Sorted, design.M1.Mean, Stats1.Count, Sums1, Work1, PanelForm)
        DesignModel.ComputeMeanStatistics(design.M2.N, X2Sorted, design.M2.Mean, Stats2.Count, Sums2, Work2, PanelForm)
        DesignModel.ComputeMeanStatistics(design.Diff.N, DiffVals, design.Diff.Mean, Stats3.Count, Sums3, Work3, PanelForm)
        design.M1.SumSquares = Sums1(2)
        design.M2.SumSquares = Sums2(2)
        design.Diff.SumSquares = Sums3(2)
        ' Corr = CrossSum / Sqrt(Sums1(2)) / Sqrt(Sums2(2)). If either sum is zero or negative,
        ' Corr keeps NullValue instead of dividing by zero.
        If Sums1(2) > 0 And Sums2(2) > 0 Then
            design.Corr = CrossSum / Sqrt(Sums1(2)) / Sqrt(Sums2(2))
        End If
        DesignModel.FinalizeMeasurement(design.M1)
        DesignModel.FinalizeMeasurement(design.M2)
        DesignModel.FinalizeMeasurement(design.Diff)
        ' This call must follow the Diff statistics call, because it reads Sums3 and Work3 from it
        ' and writes into Stats3.
        Global.ArrayHelpers.ComputeLimitsOfAgreement(design.Diff.N, Sums3, Work3, Stats3)

        ' The plot counters are cleared before the builders run, and each builder passes
        ' design.NumPlots1 on to BuildPanelOutput.
        design.NumPlots = 0
        design.NumPlots1 = 0
        ' Each plot is drawn only when the first value of its panel item is nonzero. Item 1166
        ' controls the information plot, 1109 the look plot and 1163 the group sequential plot,
        ' and they are drawn in that order.
        If panelItems(1166).Values2(0) <> 0 Then
            Call BuildInfoBoundaryPlot(currentLook, looks, panelItems, design, subjects, boundLimit, ZTypes, PanelForm)
            Call DataFileUtils.HandleExpiredTrial()
        End If
        If panelItems(1109).Values2(0) <> 0 Then
            Call BuildLookBoundaryPlot(currentLook, looks, panelItems, design, subjects, boundLimit, ZTypes, PanelForm)
            Call DataFileUtils.HandleExpiredTrial()
        End If
        If panelItems(1163).Values2(0) <> 0 Then
            Call BuildGroupSequentialPlot(currentLook, looks, panelItems, design, subjects, boundLimit, ZTypes, PanelForm)
            Call DataFileUtils.HandleExpiredTrial()
        End If
    End Sub

    ''' <summary>
    ''' Draws one point per stage at that stage's information level, with the Z value observed so
    ''' far and the efficacy and futility boundaries taken from looks(currentLook). NumStages,
    ''' GSDesign and AlternativeHypo come from looks(0).
    ''' </summary>
    Private Sub BuildInfoBoundaryPlot(ByRef currentLook As Integer, ByRef looks() As DesignModel.LookType, ByRef panelItems() As PanelObjects.PanelObjType,
                        ByRef design As DesignModel.GroupSequentialType, ByRef subjects() As DesignModel.GSSubjectType,
                        ByRef boundLimit As Double, ByRef ZTypes() As Integer, ByRef PanelForm As Pass2023.PanelFrm)
        '------------------------------------------------
        Dim IBPRow, IPRow As Integer
        ' A negative NumStages stops here. Zero gets past this check but draws nothing, because
        ' output needs at least one stage.
        Dim NumStages As Integer = looks(0).NumStages
        If NumStages < 0 Then
            Exit Sub
        End If
        Dim I As Integer
        Dim InParms As PlotDrawing.SpInParmsType2
        InParms.CurveFitFlag = 3
        InParms.Formtype = PlotDrawing.FormType.Standard
        InParms.VariableLabels = 0
        '-----------------------------------------

        'Boundary Plot:
        Select Case looks(0).GSDesign

            ' Each GSDesign from 1 to 9 selects a pair of panel rows: IPRow holds the plot options
            ' and the output flag, and IBPRow holds the editing flag. Designs 2 to 9 use 1280 + 2
            ' * (GSDesign - 2) and the next row, so design 5 gives 1286 and 1287. Any other design
            ' leaves both rows at 0.
            Case 1
                IPRow = 1167               'Row
                IBPRow = 1168              'Boundary plot row

            Case 2
                IPRow = 1280
                IBPRow = 1281

            Case 3
                IPRow = 1282
                IBPRow = 1283

            Case 4
                IPRow = 1284
                IBPRow = 1285

            Case 5
                IPRow = 1286
                IBPRow = 1287

            Case 6
                IPRow = 1288
                IBPRow = 1289

            Case 7
                IPRow = 1290
                IBPRow = 1291

            Case 8
                IPRow = 1292
                IBPRow = 1293

            Case 9
                IPRow = 1294
                IBPRow = 1295
        End Select
        With InParms
            .NumGroups = 1
            ReDim .GroupName(.NumGroups)
            .GroupName(1) = StringTable.GetResourceString(268918)
            ' The editing flag is read from the IBPRow item, while the subtype and display flags
            ' below are read from IPRow.
            .EditInteractive = CInt(panelItems(IBPRow).Values2(0))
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
            .PlotSubType = panelItems(IPRow).PlotSubType
            .ShowRadiusPct = panelItems(IPRow).ShowRadiusPct
            .ShowNoInt = panelItems(IPRow).ShowNoInt

            .NumRows = NumStages
            ' Sized 0 to NumStages with slot 0 unused. subjects, ZTypes and the looks(currentLook) bound and
            ' information arrays must also reach index NumStages.
            Dim GrpSeq(NumStages) As PlotDrawing.PlotArrayType2

            .GSParms = CType(design.GSParms.Clone, PlotDrawing.SPL_GSType)
            ' GSPlotType is 3 here and 1 in the look-number plot.
            .GSParms.GSPlotType = 3
            .GSParms.CrossedEfficacy = 3
            .GSParms.CrossedFutility = 2
            .GSParms.GSDesign = looks(0).GSDesign
            .GSParms.GSDirection = looks(0).AlternativeHypo

            ReDim .GSParms.OrigLabel(9)        '   Original User defined labels
            ReDim .GSParms.ActiveLabel(9)      '   Active (if PlotBType = -1, then user edited labels)
            ' Seven of the ten label slots are filled. Designs 1 and 4 replace label 2, and
            ' designs 4 and 7 replace label 4, so design 4 changes both.
            .GSParms.OrigLabel(1) = StringTable.GetResourceString(55286)
            .GSParms.OrigLabel(2) = StringTable.GetResourceString(55301)
            .GSParms.OrigLabel(3) = StringTable.GetResourceString(55330)
            .GSParms.OrigLabel(4) = StringTable.GetResourceString(55359)
            .GSParms.OrigLabel(5) = StringTable.GetResourceString(55388)
            .GSParms.OrigLabel(6) = StringTable.GetResourceString(269006)
            .GSParms.OrigLabel(7) = StringTable.GetResourceString(269045)
            If looks(0).GSDesign = 1 Or looks(0).GSDesign = 4 Then
                .GSParms.OrigLabel(2) = StringTable.GetResourceString(74792)
            End If
            If looks(0).GSDesign = 7 Or looks(0).GSDesign = 4 Then
                .GSParms.OrigLabel(4) = StringTable.GetResourceString(74827)
            End If

            ' Active labels are built only after every original label is set, so any change to
            ' OrigLabel must come before this call.
            .GSParms.BuildActiveLabels()
            ' LineUpDown gets a fresh array with indices 0 to 9 before LabelDire is called with
            ' the parameters and looks.
            .GSParms.LineUpDown = New Integer(9) {}
            LabelDire(InParms, looks)

            For I = 1 To NumStages
                With GrpSeq(I)
                    ' Subjects built by BuildGroupSequentialResults have Row equal to their index,
                    ' so stage 3 is labeled "3".
                    .Text = subjects(I).Row.ToString

                    .W = 1
                    .F = 1
                    If I <= currentLook Then
                        .Y = looks(I).Z
                    Else
                        ' Looks after currentLook have no observed Z yet. -1.7E+308 sits near the bottom of
                        ' the Double range and marks the point as having no value.
                        .Y = -1.7E+308
                    End If

                    .Group = 1
                    ReDim .GS(0)
                    With .GS(0)
                        ' Boundaries for every stage come from the current look looks(currentLook). Direction
                        ' 1 takes the high efficacy and low futility bounds, and direction 0 takes
                        ' the mirror image. Any other direction leaves all four at zero.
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
                        ' A boundary equal to plus or minus boundLimit gets the same no-value
                        ' marker, so it is not plotted as a real boundary value.
                        If .Fut1 = boundLimit Or .Fut1 = -boundLimit Then .Fut1 = -1.7E+308
                        If .Fut2 = boundLimit Or .Fut2 = -boundLimit Then .Fut2 = -1.7E+308
                        If .Eff1 = boundLimit Or .Eff1 = -boundLimit Then .Eff1 = -1.7E+308
                        If .Eff2 = boundLimit Or .Eff2 = -boundLimit Then .Eff2 = -1.7E+308

                        ' N and N1 both take N1(I), while N2 takes N2(I).
                        .Info = looks(currentLook).InfoVal(I)
                        .N = looks(currentLook).N1(I)
                        .N1 = looks(currentLook).N1(I)
                        .N2 = looks(currentLook).N2(I)
                        .Look = I
                        .ZType = ZTypes(I)
                    End With
                    ' Both branches give looks(currentLook).InfoVal(I), since Info was just set from it, so
                    ' each point sits at the information of look I.
                    If I > currentLook Then
                        .X = looks(currentLook).InfoVal(I)
                    Else
                        .X = .GS(0).Info
                    End If
                End With

            Next I
            If NumStages > 0 Then
                .NumRows = NumStages

                ' The first argument is 0 here and 1 in the look plot. The IPRow panel value is
                ' passed along with the points, NumPlots1 and WmfName1.
                Call DesignModel.BuildPanelOutput(0, InParms, GrpSeq, design.NumPlots1, design.WmfName1, panelItems(IPRow).Values2(0), PanelForm)
            End If

        End With
    End Sub

    ''' <summary>
    ''' Builds the same points as BuildInfoBoundaryPlot, except that each stage sits at its look
    ''' number and the plot type is 1.
    ''' </summary>
    Private Sub BuildLookBoundaryPlot(ByRef currentLook As Integer, ByRef looks() As DesignModel.LookType, ByRef panelItems() As PanelObjects.PanelObjType,
                        ByRef design As DesignModel.GroupSequentialType, ByRef subjects() As DesignModel.GSSubjectType,
                        ByRef boundLimit As Double, ByRef ZTypes() As Integer, ByRef PanelForm As Pass2023.PanelFrm)
        '------------------------------------------------
        Dim IBPRow, IPRow As Integer
        Dim NumStages As Integer = looks(0).NumStages
        If NumStages < 0 Then
            Exit Sub
        End If
        Dim I As Integer
        Dim InParms As PlotDrawing.SpInParmsType2
        InParms.CurveFitFlag = 3
        InParms.Formtype = PlotDrawing.FormType.Standard
        InParms.VariableLabels = 0
        '-----------------------------------------

        'Boundary Plot:
        Select Case looks(0).GSDesign

            ' Design 1 uses rows 1110 and 1111. Designs 2 to 9 use 1240 + 2 * (GSDesign - 2) and
            ' the next row, so design 9 gives 1254 and 1255.
            Case 1
                IPRow = 1110               'Row
                IBPRow = 1111              'Boundary plot row

            Case 2
                IPRow = 1240
                IBPRow = 1241

            Case 3
                IPRow = 1242
                IBPRow = 1243

            Case 4
                IPRow = 1244
                IBPRow = 1245

            Case 5
                IPRow = 1246
                IBPRow = 1247

            Case 6
                IPRow = 1248
                IBPRow = 1249

            Case 7
                IPRow = 1250
                IBPRow = 1251

            Case 8
                IPRow = 1252
                IBPRow = 1253

            Case 9
                IPRow = 1254
                IBPRow = 1255
        End Select
        With InParms
            .NumGroups = 1
            ReDim .GroupName(.NumGroups)
            .GroupName(1) = StringTable.GetResourceString(268918)
            .EditInteractive = CInt(panelItems(IBPRow).Values2(0))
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
            .PlotSubType = panelItems(IPRow).PlotSubType
            .ShowRadiusPct = panelItems(IPRow).ShowRadiusPct
            .ShowNoInt = panelItems(IPRow).ShowNoInt

            .NumRows = NumStages
            ' Slot 0 is never filled, and points run from index 1 to NumStages.
            Dim GrpSeq(NumStages) As PlotDrawing.PlotArrayType2

            .GSParms = CType(design.GSParms.Clone, PlotDrawing.SPL_GSType)
            .GSParms.GSPlotType = 1
            .GSParms.CrossedEfficacy = 3
            .GSParms.CrossedFutility = 2
            .GSParms.GSDesign = looks(0).GSDesign
            .GSParms.GSDirection = looks(0).AlternativeHypo

            ReDim .GSParms.OrigLabel(9)        '   Original User defined labels
            ReDim .GSParms.ActiveLabel(9)      '   Active (if PlotBType = -1, then user edited labels)
            .GSParms.OrigLabel(1) = StringTable.GetResourceString(55286)
            .GSParms.OrigLabel(2) = StringTable.GetResourceString(55301)
            .GSParms.OrigLabel(3) = StringTable.GetResourceString(55330)
            .GSParms.OrigLabel(4) = StringTable.GetResourceString(55359)
            .GSParms.OrigLabel(5) = StringTable.GetResourceString(55388)
            .GSParms.OrigLabel(6) = StringTable.GetResourceString(269006)
            .GSParms.OrigLabel(7) = StringTable.GetResourceString(269045)
            If looks(0).GSDesign = 1 Or looks(0).GSDesign = 4 Then
                .GSParms.OrigLabel(2) = StringTable.GetResourceString(74792)
            End If
            If looks(0).GSDesign = 7 Or looks(0).GSDesign = 4 Then
                .GSParms.OrigLabel(4) = StringTable.GetResourceString(74827)
            End If

            .GSParms.BuildActiveLabels()
            .GSParms.LineUpDown = New Integer(9) {}
            LabelDire(InParms, looks)

            For I = 1 To NumStages
                With GrpSeq(I)
                    .Text = subjects(I).Row.ToString

                    .W = 1
                    .F = 1
                    ' The look number is the horizontal position, so stages are evenly spaced
                    ' whatever their information. Stage 3 sits at X = 3.
                    .X = I
                    If I <= currentLook Then
                        .Y = looks(I).Z
                    Else
                        ' Looks after currentLook get the same no-value marker as in the
                        ' information plot.
                        .Y = -1.7E+308
                    End If

                    .Group = 1
                    ReDim .GS(0)
                    With .GS(0)
                        ' Example: with direction 1, stage 2 takes Eff1 from BE.HiBndZ(2) and Fut1
                        ' from BFE.LoBndZ(2). With direction 0, it takes BE.LoBndZ(2) and
                        ' BFE.HiBndZ(2) instead.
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
                        ' If boundLimit is 8, a bound stored as 8 or -8 is replaced by the marker,
                        ' while a value such as 7.99 is plotted as it is.
                        If .Fut1 = boundLimit Or .Fut1 = -boundLimit Then .Fut1 = -1.7E+308
                        If .Fut2 = boundLimit Or .Fut2 = -boundLimit Then .Fut2 = -1.7E+308
                        If .Eff1 = boundLimit Or .Eff1 = -boundLimit Then .Eff1 = -1.7E+308
                        If .Eff2 = boundLimit Or .Eff2 = -boundLimit Then .Eff2 = -1.7E+308

                        .Info = looks(currentLook).InfoVal(I)
                        .N = looks(currentLook).N1(I)
                        .N1 = looks(currentLook).N1(I)
                        .N2 = looks(currentLook).N2(I)
                        .Look = I
                        .ZType = ZTypes(I)
                    End With

                End With

            Next I
            If NumStages > 0 Then
                .NumRows = NumStages

                ' This passes 1 where the information plot passes 0. Both plots write into
                ' design.NumPlots1 and design.WmfName1.
                Call DesignModel.BuildPanelOutput(1, InParms, GrpSeq, design.NumPlots1, design.WmfName1, panelItems(IPRow).Values2(0), PanelForm)
            End If

        End With
    End Sub

End Module
