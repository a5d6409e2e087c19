' Builds sample group-sequential statistics and then draws whichever boundary plots the panel
' switches request. PopulateGroupSequentialDesign fills the design with 60 log-scaled subjects,
' summary moments and a correlation, then calls each plot builder whose panel flag is nonzero.
' BuildConditionalPowerPlot and BuildBoundaryPlot share one pattern: read stage settings from
' looks(0), take boundaries from looks(currentLook), fill one plot row per stage, and pass the
' rows to DesignModel.BuildPanelOutput. The two builders differ in their panel-object indexes,
' axis label, plot type code, x values and the first output argument.
Option Strict Off
Option Explicit On

Partial Module GroupSequentialPlotBuilder2


    ''' <summary>
    ''' Every argument is ByRef, so changes to design, subjects and the plot counters are seen by
    ''' the caller. currentLook is the latest look reached; later looks are drawn as unreached.
    ''' </summary>
    Private Sub PopulateGroupSequentialDesign(ByRef currentLook As Integer, ByRef design As DesignModel.GroupSequentialType, ByRef subjects() As DesignModel.GSSubjectType, ByRef looks() As DesignModel.LookType, ByRef missingValue As Double, ByRef panel As Pass2023.PanelFrm, ByRef panelObjects() As PanelObjects.PanelObjType, ByRef zTypes() As Integer)


        ' All fields below are design defaults set up front, so the statistics and plots always
        ' start from the same settings.
        With design
            .Layout = 1
            .MeanDiffType = 0
            .LoaCiType = 1
            .NumVars1 = 1
            .NumVars1 = 2
            .CILevel = 95
            .D.ZMult = 1.96
            .X.ZMult = 1.96
            .Y.ZMult = 1.96
            ' Alpha copies AlphaAssumptions, so both hold 0.05 here.
            .AlphaAssumptions = 0.05#
            .Alpha = .AlphaAssumptions
            ' For CILevel 95 this gives 1 - 0.95 = 0.05, and half of it (0.025) goes to the
            ' inverse-normal call below.
            .CIAlpha = 1 - (.CILevel / 100)
            With .D
                ' Math.Abs keeps the multiplier positive whichever tail the function returns. The
                ' X and Y components reuse this one value.
                .ZCIAlpha = Math.Abs(DistributionFunctions.InverseNormalNewtonRefined(design.CIAlpha / 2))
            End With
            .X.ZCIAlpha = .D.ZCIAlpha
            .Y.ZCIAlpha = .D.ZCIAlpha
            ' The confidence level is formatted with a resource-supplied pattern for display.
            .CLAlphaStr = Format(.CILevel, StringTable.GetResourceString(27325))
            ' Corr stays at this null marker unless both sums of squares turn out positive below.
            .Corr = Globals.NullValue
            .NumSubjects = 0
            .NumMeasurements = 0
            ' Sixty rows are fixed here, so everything sized from NumRows has 61 slots, and index
            ' 0 is never filled.
            .NumRows = 60


            ' ReDim replaces any array the caller passed in, so subjects(1..60) are rebuilt from
            ' scratch.
            ReDim subjects(.NumRows)

            Dim i As Integer
            ' Each subject gets one measurement per variable: X1 = ln(i) and X2 = ln(i + 2). For i
            ' = 1 that is 0 and ln 3 ≈ 1.0986. The per-subject means equal those single values.
            For i = 1 To .NumRows
                With subjects(i)
                    .Row = i
                    .SubjectNo = i
                    .X.mi = 1
                    .Y.mi = 1
                    ReDim .X1(1)
                    ReDim .X2(1)
                    ReDim .Diff(1)
                    .X1(1) = Math.Log(CDbl(i))
                    .X2(1) = Math.Log(CDbl(i + 2))
                    .X.Mean = .X1(1)
                    .Y.Mean = .X2(1)
                    .Diff(1) = ValueConverter.SafeDifference(.X1(1), -.X2(1))
                    .D.Mean = ValueConverter.SafeDifference(.X.Mean, -.Y.Mean)
                End With
            Next i

            ' Two measurements per subject gives 120 measurements for 60 rows.
            .NumSubjects = .NumRows
            .NumMeasurements = .NumRows * 2


            ' XX1, XX2 and DD1 are sorted later for the moment calls. Xs1 and Xs2 keep subject
            ' order so the cross-product sum pairs the same subject's values.
            Dim XX1(), XX2() As Double
            Dim Xs1(), Xs2() As Double
            Dim DD1() As Double
            Dim ModeN() As Integer
            Dim RowName() As String
            ReDim XX1(.NumRows)


            ReDim XX2(.NumRows)


            ReDim Xs1(.NumRows)


            ReDim Xs2(.NumRows)


            ReDim DD1(.NumRows)

            ReDim ModeN(.NumRows)

            ReDim RowName(.NumRows)

            ' The measurement summaries are reset before their Mean fields are used as running
            ' sums in the next loop.
            DesignModel.InitMeasurement(.M1)
            DesignModel.InitMeasurement(.M2)
            DesignModel.InitMeasurement(.Diff)
            .M1.N = .NumRows
            .M2.N = .NumRows
            .Diff.N = .NumRows

            ' Mean fields gather sums here and become averages only after the divide below. Code
            ' that reads them between these two steps sees totals.
            For i = 1 To .NumSubjects
                With subjects(i)
                    XX1(i) = .X1(1)
                    XX2(i) = .X2(1)
                    Xs1(i) = .X1(1)
                    Xs2(i) = .X2(1)
                    DD1(i) = .Diff(1)

                    design.M1.Mean = design.M1.Mean + .X1(1)
                    design.M2.Mean = design.M2.Mean + .X2(1)
                    design.Diff.Mean = design.Diff.Mean + .Diff(1)

                    RowName(i) = .Row.ToString
                    ModeN(i) = 1
                End With
            Next i


            Dim crossSum As Double
            crossSum = 0
            Dim deviation1, deviation2 As Double
            ' Dividing by N = 60 turns the sums into averages. The crossSum loop then adds (X1 -
            ' mean1)·(X2 - mean2) over all rows, using the unsorted copies.
            If .NumRows > 0 Then
                .M1.Mean = .M1.Mean / .M1.N
                .M2.Mean = .M2.Mean / .M2.N
                .Diff.Mean = .Diff.Mean / .Diff.N


                For i = 1 To .NumRows
                    deviation1 = Xs1(i) - .M1.Mean
                    deviation2 = Xs2(i) - .M2.Mean
                    crossSum = crossSum + deviation1 * deviation2
                Next i
            End If

            Dim str As String
            str = ""


            ' ReDim Preserve to N keeps the 60 values (N equals NumRows). Each array is then
            ' sorted in place before ComputeMeanStatistics reads it.
            If .M1.N > 0 Then
                ReDim Preserve XX1(CInt(.M1.N))
                ReDim Preserve Xs1(CInt(.M1.N))
                ReDim Preserve Xs2(CInt(.M1.N))
                ArrayOps.SortValues(CInt(.M1.N), XX1)


                ReDim Preserve XX2(CInt(.M2.N))
                DataFileUtils.HandleExpiredTrial()


                ArrayOps.SortValues(CInt(.M2.N), XX2)
                DataFileUtils.HandleExpiredTrial()
                ReDim Preserve DD1(CInt(.Diff.N))


                ArrayOps.SortValues(CInt(.Diff.N), DD1)
            End If
            ' Each measurement carries the same alpha as the confidence level, 0.05 for 95%.
            .M1.Alpha = .CIAlpha
            .M2.Alpha = .CIAlpha
            .Diff.Alpha = .CIAlpha

            Dim M1Stats, M2Stats, DiffStats As FisherTypes.Record
            Call Global.ArrayHelpers.ResetOutput(M1Stats)
            Call Global.ArrayHelpers.ResetOutput(M2Stats)
            Call Global.ArrayHelpers.ResetOutput(DiffStats)

            ' Stopping here skips the moments, the correlation and every plot. With NumRows fixed
            ' at 60, it can only happen if N is changed.
            If .M1.N <= 0 Then
                Exit Sub
            End If
            Dim residuals1(), residuals2(), residualsDiff() As Double
            Dim Moments1(), Moments2(), MomentsDiff() As Double


            ' The moment and residual arrays are declared without size and indexed at 2 right
            ' after these calls, so ComputeMeanStatistics must allocate them.
            Call DesignModel.ComputeMeanStatistics(.M1.N, XX1, .M1.Mean, M1Stats.Count, Moments1, residuals1, panel)
            Call DesignModel.ComputeMeanStatistics(.M2.N, XX2, .M2.Mean, M2Stats.Count, Moments2, residuals2, panel)
            Call DesignModel.ComputeMeanStatistics(.Diff.N, DD1, .Diff.Mean, DiffStats.Count, MomentsDiff, residualsDiff, panel)

            ' Moments(2) is stored as each measurement's sum of squares, and the correlation below
            ' relies on that meaning.
            .M1.SumSquares = Moments1(2)
            .M2.SumSquares = Moments2(2)
            .Diff.SumSquares = MomentsDiff(2)

            ' The cross-product sum is divided by the square root of each sum of squares. If
            ' either spread is zero the division is skipped and Corr keeps its null value.
            If Moments1(2) > 0 And Moments2(2) > 0 Then
                .Corr = crossSum / Math.Sqrt(Moments1(2)) / Math.Sqrt(Moments2(2))
            End If
            ' Each measurement is finalized only after its SumSquares has been assigned, so the
            ' finalize step sees the computed spread.
            DesignModel.FinalizeMeasurement(.M1)
            DesignModel.FinalizeMeasurement(.M2)
            DesignModel.FinalizeMeasurement(.Diff)

            ' Limits of agreement come from the difference moments and residuals and are written
            ' into DiffStats.
            Call Global.ArrayHelpers.ComputeLimitsOfAgreement(.Diff.N, MomentsDiff, residualsDiff, DiffStats)


            Dim ProbType As ReportTypes.PanelCell
            With ProbType
                .N1 = CInt(design.M1.N)
                .MeanDiffTest = 1
                .A1 = 0
                .P1 = 0
                .P2 = -1
                .PSW = 1
                .YP = 2

            End With


            ' Both plot counters are reset before any builder runs, so each call to this routine
            ' counts its plots from zero.
            .NumPlots = 0


            .NumPlots1 = 0
            ' Three panel switches choose the plots, built in a fixed order: conditional power,
            ' boundary, then group-sequential. Each builder gets the same looks, boundaries and z
            ' types.
            If panelObjects(1166).V(0) <> 0 Then

                BuildConditionalPowerPlot(currentLook, looks, panelObjects, design, subjects, missingValue, zTypes, panel)
                DataFileUtils.HandleExpiredTrial()
            End If

            If panelObjects(1109).V(0) <> 0 Then

                BuildBoundaryPlot(currentLook, looks, panelObjects, design, subjects, missingValue, zTypes, panel)
                DataFileUtils.HandleExpiredTrial()
            End If

            If panelObjects(1163).V(0) <> 0 Then

                BuildGroupSequentialPlot(currentLook, looks, panelObjects, design, subjects, missingValue, zTypes, panel)
                DataFileUtils.HandleExpiredTrial()
            End If
        End With

    End Sub


    ''' <summary>
    ''' Draws one point per stage, with the observed Z on the y-axis against the information value
    ''' on the x-axis. The stage's efficacy and futility boundaries are attached to each point.
    ''' </summary>
    Private Sub BuildConditionalPowerPlot(ByRef currentLook As Integer, ByRef looks() As DesignModel.LookType, ByRef panelObjects() As PanelObjects.PanelObjType, ByRef design As DesignModel.GroupSequentialType, ByRef subjects() As DesignModel.GSSubjectType, ByRef missingValue As Double, ByRef zTypes() As Integer, ByRef panel As Pass2023.PanelFrm)

        Dim rsg As Integer


        ' looks(0) supplies the stage count, design code and direction, while the boundaries come
        ' from looks(currentLook).
        With looks(0)


            Dim lbl1 As Integer


            Dim numrows As Integer


            Dim cc As Integer

            ' NumStages sets the number of plot rows. cc runs up to it, so subjects, looks, zTypes
            ' and the boundary arrays need at least that many entries.
            numrows = .NumStages


            ' Only a negative count exits. Zero continues but produces no output, because
            ' BuildPanelOutput runs only when numrows > 0.
            If numrows < 0 Then
                Exit Sub
            End If
            Dim SPI As PlotDrawing.SpInParmsType2
            With SPI
                .CurveFitFlag = 3
                .Formtype = PlotDrawing.FormType.Standard
                .VariableLabels = 0

            End With


            ' The design code picks a pair of panel-object indexes: plot settings and the
            ' interactive-edit flag. If the code is outside 1–9, both stay 0 and panelObjects(0)
            ' is read.
            Select Case .GSDesign
                Case 1 : rsg = 1167 : lbl1 = 1168
                Case 2 : rsg = 1280 : lbl1 = 1281
                Case 3 : rsg = 1282 : lbl1 = 1283
                Case 4 : rsg = 1284 : lbl1 = 1285
                Case 5 : rsg = 1286 : lbl1 = 1287
                Case 6 : rsg = 1288 : lbl1 = 1289
                Case 7 : rsg = 1290 : lbl1 = 1291
                Case 8 : rsg = 1292 : lbl1 = 1293
                Case 9 : rsg = 1294 : lbl1 = 1295
            End Select


            ' A single group holds all stages. GroupName is sized 0..1 and only slot 1 is named.
            SPI.NumGroups = 1


            ReDim SPI.GroupName(SPI.NumGroups)

            SPI.GroupName(1) = StringTable.GetResourceString(268918)

            ' The interactive-edit setting comes from the label panel object chosen by the design
            ' code.
            SPI.EditInteractive = CInt(panelObjects(lbl1).V(0))
            SPI.Overlay = 0
            SPI.Labels.XVar = StringTable.GetResourceString(74411)
            SPI.Labels.YVar = StringTable.GetResourceString(268933)
            SPI.Labels.T = StringTable.GetResourceString(268963)
            SPI.DataLabelVar = 0

            SPI.Labels.X = SPI.Labels.XVar
            SPI.Labels.Y = SPI.Labels.YVar
            SPI.Labels.T1 = ""
            SPI.OutMsg = SPI.Labels.T

            SPI.Labels.XVarDataType = PlotDrawing.VariableDataType.Numeric
            SPI.Labels.YVarDataType = PlotDrawing.VariableDataType.Numeric

            ' Subtype and display options come from the selected settings panel object, so each
            ' design code keeps its own plot options.
            With panelObjects(rsg)


                SPI.PlotSubType = .PlotSubType

                SPI.ShowRadiusPct = .ShowRadiusPct
                SPI.ShowNoInt = .ShowNoInt
            End With

            SPI.NumRows = numrows


            ' Plt is sized 0..numrows and only entries 1..numrows are filled, matching the 1-based
            ' stage numbering.
            Dim Plt(numrows) As PlotDrawing.PlotArrayType2


            ' Clone returns an Object, so it is cast back to SPL_GSType before the plot fields are
            ' overwritten.
            With design
                SPI.GSParms = CType(.GSParms.Clone, PlotDrawing.SPL_GSType)
                With SPI.GSParms


                    .GSPlotType = 3
                    .CrossedEfficacy = 3
                    .CrossedFutility = 2
                    .GSDesign = looks(0).GSDesign
                    .GSDirection = looks(0).AlternativeHypo

                    ' Nine label slots are allocated and slots 1–7 get defaults. Design codes 1
                    ' and 4 replace label 2, and codes 4 and 7 replace label 4.
                    ReDim .OrigLabel(9), .ActiveLabel(9)

                    .OrigLabel(1) = StringTable.GetResourceString(55286)
                    .OrigLabel(2) = StringTable.GetResourceString(55301)
                    .OrigLabel(3) = StringTable.GetResourceString(55330)
                    .OrigLabel(4) = StringTable.GetResourceString(55359)
                    .OrigLabel(5) = StringTable.GetResourceString(55388)
                    .OrigLabel(6) = StringTable.GetResourceString(269006)
                    .OrigLabel(7) = StringTable.GetResourceString(269045)



                    If looks(0).GSDesign = 1 Or looks(0).GSDesign = 4 Then
                        .OrigLabel(2) = StringTable.GetResourceString(74792)
                    End If

                    If looks(0).GSDesign = 7 Or looks(0).GSDesign = 4 Then
                        .OrigLabel(4) = StringTable.GetResourceString(74827)
                    End If

                    ' Active labels are built only after the design-specific overrides, so they
                    ' pick up the replaced text.
                    Call .BuildActiveLabels()

                    ' LineUpDown gets nine slots, like the labels, before SetBoundaryLineStyles
                    ' receives SPI.
                    ReDim .LineUpDown(9)

                    SetBoundaryLineStyles(SPI, looks)

                    For cc = 1 To numrows

                        With Plt(cc)
                            .Text = subjects(cc).Row.ToString()

                            .W = 1
                            .F = 1


                            ' Stages up to currentLook show their observed Z. Later stages get
                            ' -1.7E+308, the same value used for missing boundaries.
                            If cc <= currentLook Then
                                .Y = looks(cc).Z
                            Else


                                .Y = -1.7E+308
                            End If

                            .Group = 1
                            ' ReDim gives each row a fresh single-element GS array, so boundary
                            ' fields not set below keep their default values.
                            ReDim .GS(0)

                            With .GS(0)
                                ' TestDirection 1 takes the high efficacy bound and the low
                                ' futility bound; 0 takes the opposite sides. Any other value
                                ' leaves all four boundaries unassigned.
                                Select Case looks(currentLook).BE.TestDirection
                                    Case 1
                                        .Eff1 = looks(currentLook).BE.HiBndZ(cc)
                                        .Eff2 = looks(currentLook).BH.LoBndZ(cc)
                                        .Fut1 = looks(currentLook).BFE.LoBndZ(cc)
                                        .Fut2 = looks(currentLook).BFH.HiBndZ(cc)
                                    Case 0
                                        .Eff1 = looks(currentLook).BE.LoBndZ(cc)
                                        .Eff2 = looks(currentLook).BH.HiBndZ(cc)
                                        .Fut1 = looks(currentLook).BFE.HiBndZ(cc)
                                        .Fut2 = looks(currentLook).BFH.LoBndZ(cc)
                                End Select

                                ' A missing boundary of either sign is turned into the -1.7E+308
                                ' sentinel. This is the only special value the row passes on.
                                If .Fut1 = missingValue Or .Fut1 = -missingValue Then .Fut1 = -1.7E+308
                                If .Fut2 = missingValue Or .Fut2 = -missingValue Then .Fut2 = -1.7E+308
                                If .Eff1 = missingValue Or .Eff1 = -missingValue Then .Eff1 = -1.7E+308
                                If .Eff2 = missingValue Or .Eff2 = -missingValue Then .Eff2 = -1.7E+308

                                ' Information and sample sizes come from the current look's arrays
                                ' at index cc. N and N1 both take N1(cc).
                                .Info = looks(currentLook).InfoVal(cc)
                                .N = looks(currentLook).N1(cc)
                                .N1 = looks(currentLook).N1(cc)
                                .N2 = looks(currentLook).N2(cc)
                                .Look = cc
                                .ZType = zTypes(cc)

                            End With

                            ' Both branches set X to looks(currentLook).InfoVal(cc), since Info
                            ' was assigned that value just above.
                            If cc > currentLook Then
                                .X = looks(currentLook).InfoVal(cc)
                            Else

                                .X = .GS(0).Info

                            End If
                        End With
                    Next cc

                End With

            End With


            ' NumRows is set again just before output, and BuildPanelOutput updates the shared
            ' NumPlots1 and WmfName1 fields on design.
            If numrows > 0 Then
                SPI.NumRows = numrows


                ' The first argument is 0 here and 1 in BuildBoundaryPlot. The settings object's
                ' V(0) is passed along with the rows.
                Call DesignModel.BuildPanelOutput(0, SPI, Plt, design.NumPlots1, design.WmfName1, panelObjects(rsg).V(0), panel)

            End If
        End With

    End Sub


    ''' <summary>
    ''' Draws the same per-stage Z values and boundaries as BuildConditionalPowerPlot, but the
    ''' x-axis is the look number. It also uses its own panel indexes, axis label, plot type 1 and
    ''' output argument 1.
    ''' </summary>
    Private Sub BuildBoundaryPlot(ByRef currentLook As Integer, ByRef looks() As DesignModel.LookType, ByRef panelObjects() As PanelObjects.PanelObjType, ByRef design As DesignModel.GroupSequentialType, ByRef subjects() As DesignModel.GSSubjectType, ByRef missingValue As Double, ByRef zTypes() As Integer, ByRef panel As Pass2023.PanelFrm)

        Dim rsg As Integer


        With looks(0)


            Dim lbl1 As Integer


            Dim numrows As Integer


            Dim cc As Integer

            ' Same rule as the other builder: a negative stage count exits, and zero yields no
            ' output.
            numrows = .NumStages


            If numrows < 0 Then
                Exit Sub
            End If
            Dim SPI As PlotDrawing.SpInParmsType2
            With SPI
                .CurveFitFlag = 3
                .Formtype = PlotDrawing.FormType.Standard
                .VariableLabels = 0

            End With


            ' This design-code table uses a separate index range from the conditional-power one,
            ' so the two plots keep separate settings. Codes outside 1–9 leave both indexes at 0.
            Select Case .GSDesign
                Case 1 : rsg = 1110 : lbl1 = 1111
                Case 2 : rsg = 1240 : lbl1 = 1241
                Case 3 : rsg = 1242 : lbl1 = 1243
                Case 4 : rsg = 1244 : lbl1 = 1245
                Case 5 : rsg = 1246 : lbl1 = 1247
                Case 6 : rsg = 1248 : lbl1 = 1249
                Case 7 : rsg = 1250 : lbl1 = 1251
                Case 8 : rsg = 1252 : lbl1 = 1253
                Case 9 : rsg = 1254 : lbl1 = 1255
            End Select


            SPI.NumGroups = 1


            ReDim SPI.GroupName(SPI.NumGroups)

            SPI.GroupName(1) = StringTable.GetResourceString(268918)

            SPI.EditInteractive = CInt(panelObjects(lbl1).V(0))
            SPI.Overlay = 0
            SPI.Labels.XVar = StringTable.GetResourceString(74400)
            SPI.Labels.YVar = StringTable.GetResourceString(268933)
            SPI.Labels.T = StringTable.GetResourceString(268963)
            SPI.DataLabelVar = 0

            SPI.Labels.X = SPI.Labels.XVar
            SPI.Labels.Y = SPI.Labels.YVar
            SPI.Labels.T1 = ""
            SPI.OutMsg = SPI.Labels.T

            SPI.Labels.XVarDataType = PlotDrawing.VariableDataType.Numeric
            SPI.Labels.YVarDataType = PlotDrawing.VariableDataType.Numeric

            With panelObjects(rsg)


                SPI.PlotSubType = .PlotSubType

                SPI.ShowRadiusPct = .ShowRadiusPct
                SPI.ShowNoInt = .ShowNoInt
            End With

            SPI.NumRows = numrows


            Dim Plt(numrows) As PlotDrawing.PlotArrayType2


            With design
                SPI.GSParms = CType(.GSParms.Clone, PlotDrawing.SPL_GSType)
                With SPI.GSParms


                    ' Plot type 1 is set here where the other builder sets 3. The crossing codes
                    ' and labels are the same in both.
                    .GSPlotType = 1
                    .CrossedEfficacy = 3
                    .CrossedFutility = 2
                    .GSDesign = looks(0).GSDesign
                    .GSDirection = looks(0).AlternativeHypo

                    ReDim .OrigLabel(9), .ActiveLabel(9)

                    .OrigLabel(1) = StringTable.GetResourceString(55286)
                    .OrigLabel(2) = StringTable.GetResourceString(55301)
                    .OrigLabel(3) = StringTable.GetResourceString(55330)
                    .OrigLabel(4) = StringTable.GetResourceString(55359)
                    .OrigLabel(5) = StringTable.GetResourceString(55388)
                    .OrigLabel(6) = StringTable.GetResourceString(269006)
                    .OrigLabel(7) = StringTable.GetResourceString(269045)



                    If looks(0).GSDesign = 1 Or looks(0).GSDesign = 4 Then
                        .OrigLabel(2) = StringTable.GetResourceString(74792)
                    End If

                    If looks(0).GSDesign = 7 Or looks(0).GSDesign = 4 Then
                        .OrigLabel(4) = StringTable.GetResourceString(74827)
                    End If

                    Call .BuildActiveLabels()

                    ReDim .LineUpDown(9)

                    SetBoundaryLineStyles(SPI, looks)

                    For cc = 1 To numrows

                        With Plt(cc)
                            .Text = subjects(cc).Row.ToString()

                            .W = 1
                            .F = 1
                            ' The x value is the stage number, so stage 3 sits at x = 3 whatever
                            ' its information value.
                            .X = cc


                            ' Stages after currentLook are drawn with the -1.7E+308 sentinel in
                            ' place of an observed Z.
                            If cc <= currentLook Then
                                .Y = looks(cc).Z
                            Else


                                .Y = -1.7E+308
                            End If

                            .Group = 1
                            ReDim .GS(0)

                            With .GS(0)
                                ' Boundary sides follow the same TestDirection rule as the
                                ' conditional-power plot, read from the current look.
                                Select Case looks(currentLook).BE.TestDirection
                                    Case 1
                                        .Eff1 = looks(currentLook).BE.HiBndZ(cc)
                                        .Eff2 = looks(currentLook).BH.LoBndZ(cc)
                                        .Fut1 = looks(currentLook).BFE.LoBndZ(cc)
                                        .Fut2 = looks(currentLook).BFH.HiBndZ(cc)
                                    Case 0
                                        .Eff1 = looks(currentLook).BE.LoBndZ(cc)
                                        .Eff2 = looks(currentLook).BH.HiBndZ(cc)
                                        .Fut1 = looks(currentLook).BFE.HiBndZ(cc)
                                        .Fut2 = looks(currentLook).BFH.LoBndZ(cc)
                                End Select

                                ' Missing boundaries, matched by either sign of missingValue,
                                ' become the -1.7E+308 sentinel.
                                If .Fut1 = missingValue Or .Fut1 = -missingValue Then .Fut1 = -1.7E+308
                                If .Fut2 = missingValue Or .Fut2 = -missingValue Then .Fut2 = -1.7E+308
                                If .Eff1 = missingValue Or .Eff1 = -missingValue Then .Eff1 = -1.7E+308
                                If .Eff2 = missingValue Or .Eff2 = -missingValue Then .Eff2 = -1.7E+308

                                .Info = looks(currentLook).InfoVal(cc)
                                .N = looks(currentLook).N1(cc)
                                .N1 = looks(currentLook).N1(cc)
                                .N2 = looks(currentLook).N2(cc)
                                .Look = cc
                                .ZType = zTypes(cc)

                            End With
                        End With
                    Next cc

                End With

            End With


            ' Output happens only for a positive stage count, and it updates the same NumPlots1
            ' and WmfName1 on design as the other builder.
            If numrows > 0 Then
                SPI.NumRows = numrows


                ' The leading 1 is the only output argument that differs from the
                ' conditional-power call.
                Call DesignModel.BuildPanelOutput(1, SPI, Plt, design.NumPlots1, design.WmfName1, panelObjects(rsg).V(0), panel)

            End If
        End With

    End Sub

End Module
