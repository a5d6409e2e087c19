Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Module GroupSequentialPlotBuilder

#Region "Processing for GS plot designs"

    ''' <summary>
    ''' Builds the chart of Z and the efficacy and futility bounds against information for every
    ''' planned look. Z is shown only for looks up to currentLook, while the bounds come from the set held
    ''' by looks(currentLook).
    ''' </summary>
    Private Sub BuildInformationPlot(ByRef currentLook As Integer, ByRef looks() As LookType, ByRef panelObjects() As PanelObjType, ByRef groupSeq As GroupSequentialType, ByRef subjects() As GSSubjectType, ByRef boundLimit As Double, ByRef zTypes() As Integer, ByRef panel As Pass2023.PanelFrm)
        'get codes for Z curve, eff and futility bound curves
        'set parameters specific to SPL for plots here
        Dim MaxStages As Integer
        Dim sptype As SpInParmsType2
        Dim pltsubtype As Integer
        Dim EditInteractive As Integer
        Dim GSDesign As Integer
        Dim Que() As PlotArrayType2
        Dim Stage2 As Integer

        MaxStages = looks(0).NumStages
        ' Zero stages passes this check. The setup still runs, the loop does nothing, and the
        ' MaxStages > 0 test at the end skips the panel output.
        If MaxStages < 0 Then Exit Sub

        'get indexes to the data in control arrays
        GSDesign = looks(0).GSDesign

        ' Only designs 1 to 9 are mapped. Any other value leaves pltsubtype and EditInteractive at
        ' 0, so panelObjects(0) is read below. Each design uses a pair of control indexes, with
        ' EditInteractive one above pltsubtype.
        Select Case GSDesign
            Case 1
                pltsubtype = 1167
                EditInteractive = 1168
            Case 2
                pltsubtype = 1280
                EditInteractive = 1281
            Case 3
                pltsubtype = 1282
                EditInteractive = 1283
            Case 4
                pltsubtype = 1284
                EditInteractive = 1285
            Case 5
                pltsubtype = 1286
                EditInteractive = 1287
            Case 6
                pltsubtype = 1288
                EditInteractive = 1289
            Case 7
                pltsubtype = 1290
                EditInteractive = 1291
            Case 8
                pltsubtype = 1292
                EditInteractive = 1293
            Case 9
                pltsubtype = 1294
                EditInteractive = 1295
        End Select

        'setup the SPL structure for the whole plot
        With sptype
            .CurveFitFlag = 3
            .Formtype = FormType.Standard
            .VariableLabels = 0
            .NumGroups = 1
            ' GroupName is sized 0 to 1 and only index 1 is used. Every row is placed in group 1
            ' below.
            ReDim .GroupName(.NumGroups)
            .GroupName(1) = StringTable.GetResourceString(268918)
            ' Values2(0) is converted with CInt, which rounds a fractional value to the nearest
            ' integer and rounds halves to even.
            .EditInteractive = CInt(panelObjects(EditInteractive).Values2(0))
            .Overlay = 0
            .Labels.XVar = StringTable.GetResourceString(74411)
            .Labels.YVar = StringTable.GetResourceString(268933)
            .Labels.T = StringTable.GetResourceString(268963)
            .DataLabelVar = 0
            ' The axis titles are copies of the variable names.
            .Labels.X = .Labels.XVar
            .Labels.Y = .Labels.YVar
            .Labels.T1 = ""
            .OutMsg = .Labels.T
            .Labels.XVarDataType = VariableDataType.Numeric
            .Labels.YVarDataType = VariableDataType.Numeric
        End With

        With panelObjects(pltsubtype)
            sptype.PlotSubType = .PlotSubType
            sptype.ShowRadiusPct = .ShowRadiusPct
            sptype.ShowNoInt = .ShowNoInt
        End With

        sptype.NumRows = MaxStages

        'build plot array
        ReDim Que(MaxStages)

        With sptype
            'GSDESIGNS are 1..9
            'Both GSDesign and AlternativeHypo must be set or else lablio
            'is called over and over until there is a stack overflow.

            sptype.GSParms = groupSeq.GSParms.Clone

            ' Plot settings are written to the value returned by Clone, not to groupSeq.GSParms.
            ' GSPlotType is 3 for information, 4 for time and 1 for look number.
            sptype.GSParms.GSPlotType = 3
            sptype.GSParms.CrossedEfficacy = 3  'define plot type 3. Note this is erased by LabLIO
            sptype.GSParms.CrossedFutility = 2  'define plot type 2. Note this is erased by LabLIO


            sptype.GSParms.GSDesign = looks(0).GSDesign
            sptype.GSParms.GSDirection = looks(0).AlternativeHypo 'PASS label
            'NOTES:
            'reference arrays are from 1..n so index 0 and index n+1 can be used as temp storage short array to pass down many routines wherie callers.
            'LABLIO212 is passed this short array and this short array length must be 4 > than n because OriginLabel arrays are referenced by LABLIO212 at indexes of n+3 for certain graph numbers.
            ReDim .GSParms.OrigLabel(9)
            ReDim .GSParms.ActiveLabel(9)

            .GSParms.OrigLabel(1) = StringTable.GetResourceString(55286)
            .GSParms.OrigLabel(2) = StringTable.GetResourceString(55301)
            .GSParms.OrigLabel(3) = StringTable.GetResourceString(55330)
            .GSParms.OrigLabel(4) = StringTable.GetResourceString(55359)
            .GSParms.OrigLabel(5) = StringTable.GetResourceString(55388)
            .GSParms.OrigLabel(6) = StringTable.GetResourceString(269006)
            .GSParms.OrigLabel(7) = StringTable.GetResourceString(269045)
            'p value scale
            'note one of these is p and the other (1-p) depends on design, tail, Efficacy, futility bound shape)

            If looks(0).GSDesign = 1 Or looks(0).GSDesign = 4 Then .GSParms.OrigLabel(2) = StringTable.GetResourceString(74792)        'O'Brien-Fleming LB
            ' Design 4 takes both the lower and the upper override. Keep both overrides above
            ' BuildActiveLabels.
            If looks(0).GSDesign = 7 Or looks(0).GSDesign = 4 Then .GSParms.OrigLabel(4) = StringTable.GetResourceString(74827)      'O'Brien-Fleming UB

            ' BuildActiveLabels is called only after OrigLabel and ActiveLabel are sized and
            ' entries 1 to 7 are filled. Entries 0, 8 and 9 stay empty.
            .GSParms.BuildActiveLabels()

            ReDim .GSParms.LineUpDown(9)
        End With

        ' CreateArraySPL receives sptype once its GSParms are complete and before any rows are
        ' filled.
        CreateArraySPL(sptype, looks)

        ' Only rows 1 to MaxStages are filled, and Que(0) stays empty. looks, subjects and
        ' zTypes need indexes up to MaxStages, and so do the bound, InfoVal, TimeVal, N1 and
        ' N2 arrays of looks(currentLook).
        For Stage2 = 1 To MaxStages
            With Que(Stage2)
                .Text = subjects(Stage2).Row.ToString

                .W = 1
                .F = 1
                If Stage2 <= currentLook Then
                    .Y = looks(Stage2).Z
                Else
                    ' A look past currentLook gets -1.7E+308 instead of a Z value. With currentLook 2 of 4
                    ' planned looks, for example, rows 3 and 4 carry only boundary data.
                    .Y = -1.7E+308
                End If

                .Group = 1
                ReDim .GS(0)

                With .GS(0)
                    'set up eff and fut dataset
                    'NOTE EFF/FUT DATASET CAN BE DELETED ON OUTPUT SPL, DO NOT CHANGE INDEX NUMBER!!
                    'BF and BFH are already ordered Lo to High always (verified GSANPW1)
                    Select Case looks(currentLook).BE.TestDirection
                        ' TestDirection 1 takes efficacy from the high side of BE and futility
                        ' from the low side of BFE, and 0 swaps every Hi and Lo. Any other value
                        ' leaves all four bounds at zero, from the fresh ReDim of GS.
                        Case 1
                            ' Every bound is read from looks(currentLook), the current look, at index
                            ' Stage2, while Z comes from looks(Stage2). The whole boundary curve is
                            ' therefore drawn from the latest look's set.
                            .Eff1 = looks(currentLook).BE.HiBndZ(Stage2)
                            .Eff2 = looks(currentLook).BH.LoBndZ(Stage2)
                            .Fut1 = looks(currentLook).BFE.LoBndZ(Stage2)
                            .Fut2 = looks(currentLook).BFH.HiBndZ(Stage2)
                        Case 0
                            .Eff1 = looks(currentLook).BE.LoBndZ(Stage2)
                            .Eff2 = looks(currentLook).BH.HiBndZ(Stage2)
                            .Fut1 = looks(currentLook).BFE.HiBndZ(Stage2)
                            .Fut2 = looks(currentLook).BFH.LoBndZ(Stage2)
                    End Select

                    ' An infinite bound gets the same -1.7E+308 used for looks not yet reached, so
                    ' it is left off the chart. Both signs of the passed boundLimit are checked.
                    If .Fut1 = boundLimit Or .Fut1 = -boundLimit Then .Fut1 = -1.7E+308 ' Don't plot this bound
                    If .Fut2 = boundLimit Or .Fut2 = -boundLimit Then .Fut2 = -1.7E+308 ' Don't plot this bound
                    If .Eff1 = boundLimit Or .Eff1 = -boundLimit Then .Eff1 = -1.7E+308 ' Don't plot this bound
                    If .Eff2 = boundLimit Or .Eff2 = -boundLimit Then .Eff2 = -1.7E+308 ' Don't plot this bound
                    .Info = looks(currentLook).InfoVal(Stage2)
                    .Time = looks(currentLook).TimeVal(Stage2)
                    ' Total sample size at the look. For example, N1 = 40 and N2 = 45 give N = 85.
                    .N = looks(currentLook).N1(Stage2) + looks(currentLook).N2(Stage2)
                    .N1 = looks(currentLook).N1(Stage2)
                    .N2 = looks(currentLook).N2(Stage2)
                    .Look = Stage2
                    ' zTypes is indexed by the plotted look, not by the current stage.
                    .ZType = zTypes(Stage2)

                    If Stage2 > currentLook Then
                        ' Both branches give looks(currentLook).InfoVal(Stage2), because .Info was just
                        ' set from it. Que(Stage2) is named in full because the inner With refers
                        ' to GS(0).
                        Que(Stage2).X = looks(currentLook).InfoVal(Stage2)
                    Else
                        Que(Stage2).X = Que(Stage2).GS(0).Info
                    End If
                End With
            End With
        Next

        If MaxStages > 0 Then
            ' This repeats the row count set before the rows were built.
            sptype.NumRows = MaxStages
            ' The first argument is 0 here, 3 for the time chart and 1 for the boundary chart. The
            ' last argument is the first value of the plot-subtype control.
            Call BuildPanelOutput(0, sptype, Que, groupSeq.NumPlots1, groupSeq.WmfName1, panelObjects(pltsubtype).Values2(0), panel)
        End If
    End Sub

    ''' <summary>
    ''' Builds the same chart as the information plot but against time. Z is shown only for looks up
    ''' to currentLook, and the bounds come from looks(currentLook).
    ''' </summary>
    Private Sub BuildTimePlot(ByRef currentLook As Integer, ByRef looks() As LookType, ByRef panelObjects() As PanelObjType, ByRef groupSeq As GroupSequentialType, ByRef subjects() As GSSubjectType, ByRef boundLimit As Double, ByRef zTypes() As Integer, ByRef panel As Pass2023.PanelFrm)
        'get codes for Z curve, eff and futility bound curves
        'set parameters specific to SPL for plots here
        Dim MaxStages As Integer
        Dim sptype As SpInParmsType2
        Dim pltsubtype As Integer
        Dim EditInteractive As Integer
        Dim GSDesign As Integer

        Dim Que() As PlotArrayType2
        Dim Stage2 As Integer

        MaxStages = looks(0).NumStages
        If MaxStages < 0 Then Exit Sub

        'get indexes to the data in control arrays
        GSDesign = looks(0).GSDesign

        ' The time chart uses its own block of control indexes, 1334 to 1351, two per design.
        Select Case GSDesign
            Case 1
                pltsubtype = 1334
                EditInteractive = 1335
            Case 2
                pltsubtype = 1336
                EditInteractive = 1337
            Case 3
                pltsubtype = 1338
                EditInteractive = 1339
            Case 4
                pltsubtype = 1340
                EditInteractive = 1341
            Case 5
                pltsubtype = 1342
                EditInteractive = 1343
            Case 6
                pltsubtype = 1344
                EditInteractive = 1345
            Case 7
                pltsubtype = 1346
                EditInteractive = 1347
            Case 8
                pltsubtype = 1348
                EditInteractive = 1349
            Case 9
                pltsubtype = 1350
                EditInteractive = 1351
        End Select

        'setup the SPL structure for the whole plot
        With sptype
            .CurveFitFlag = 3
            .Formtype = FormType.Standard
            .VariableLabels = 0
            .NumGroups = 1
            ReDim .GroupName(.NumGroups)
            .GroupName(1) = StringTable.GetResourceString(268918)
            .EditInteractive = CInt(panelObjects(EditInteractive).Values2(0))
            .Overlay = 0
            .Labels.XVar = StringTable.GetResourceString(74457)
            .Labels.YVar = StringTable.GetResourceString(268933)
            .Labels.T = StringTable.GetResourceString(268963)
            .DataLabelVar = 0
            .Labels.X = .Labels.XVar
            .Labels.Y = .Labels.YVar
            .Labels.T1 = ""
            .OutMsg = .Labels.T
            .Labels.XVarDataType = VariableDataType.Numeric
            .Labels.YVarDataType = VariableDataType.Numeric
        End With

        With panelObjects(pltsubtype)
            sptype.PlotSubType = .PlotSubType
            sptype.ShowRadiusPct = .ShowRadiusPct
            sptype.ShowNoInt = .ShowNoInt
        End With

        sptype.NumRows = MaxStages

        'build plot array
        ReDim Que(MaxStages)

        With sptype
            'GSDESIGNS are 1..9
            'Both GSDesign and AlternativeHypo must be set or else lablio
            'is called over and over until there is a stack overflow.

            sptype.GSParms = groupSeq.GSParms.Clone

            ' GSPlotType 4 marks the time chart. It is set on the cloned parameters only.
            sptype.GSParms.GSPlotType = 4
            sptype.GSParms.CrossedEfficacy = 3  'define plot type 3. Note this is erased by LabLIO
            sptype.GSParms.CrossedFutility = 2  'define plot type 2. Note this is erased by LabLIO


            sptype.GSParms.GSDesign = looks(0).GSDesign
            sptype.GSParms.GSDirection = looks(0).AlternativeHypo 'PASS label
            'NOTES:
            'reference arrays are from 1..n so index 0 and index n+1 can be used as temp storage short array to pass down many routines wherie callers.
            'LABLIO212 is passed this short array and this short array length must be 4 > than n because OriginLabel arrays are referenced by LABLIO212 at indexes of n+3 for certain graph numbers.
            ReDim .GSParms.OrigLabel(9)
            ReDim .GSParms.ActiveLabel(9)

            .GSParms.OrigLabel(1) = StringTable.GetResourceString(55286)
            .GSParms.OrigLabel(2) = StringTable.GetResourceString(55301)
            .GSParms.OrigLabel(3) = StringTable.GetResourceString(55330)
            .GSParms.OrigLabel(4) = StringTable.GetResourceString(55359)
            .GSParms.OrigLabel(5) = StringTable.GetResourceString(55388)
            .GSParms.OrigLabel(6) = StringTable.GetResourceString(269006)
            .GSParms.OrigLabel(7) = StringTable.GetResourceString(269045)
            'p value scale
            'note one of these is p and the other (1-p) depends on design, tail, Efficacy, futility bound shape)

            If looks(0).GSDesign = 1 Or looks(0).GSDesign = 4 Then .GSParms.OrigLabel(2) = StringTable.GetResourceString(74792)        'O'Brien-Fleming LB
            If looks(0).GSDesign = 7 Or looks(0).GSDesign = 4 Then .GSParms.OrigLabel(4) = StringTable.GetResourceString(74827)      'O'Brien-Fleming UB

            .GSParms.BuildActiveLabels()

            ReDim .GSParms.LineUpDown(9)
        End With

        CreateArraySPL(sptype, looks)

        ' The same row layout as the information chart is used. Only X is taken from time instead
        ' of information.
        For Stage2 = 1 To MaxStages
            With Que(Stage2)
                .Text = subjects(Stage2).Row.ToString

                .W = 1
                .F = 1
                If Stage2 <= currentLook Then
                    .Y = looks(Stage2).Z
                Else
                    .Y = -1.7E+308
                End If

                .Group = 1
                ReDim .GS(0)

                With .GS(0)
                    'set up eff and fut dataset
                    'NOTE EFF/FUT DATASET CAN BE DELETED ON OUTPUT SPL, DO NOT CHANGE INDEX NUMBER!!
                    'BF and BFH are already ordered Lo to High always (verified GSANPW1)
                    Select Case looks(currentLook).BE.TestDirection
                        Case 1
                            .Eff1 = looks(currentLook).BE.HiBndZ(Stage2)
                            .Eff2 = looks(currentLook).BH.LoBndZ(Stage2)
                            .Fut1 = looks(currentLook).BFE.LoBndZ(Stage2)
                            .Fut2 = looks(currentLook).BFH.HiBndZ(Stage2)
                        Case 0
                            .Eff1 = looks(currentLook).BE.LoBndZ(Stage2)
                            .Eff2 = looks(currentLook).BH.HiBndZ(Stage2)
                            .Fut1 = looks(currentLook).BFE.HiBndZ(Stage2)
                            .Fut2 = looks(currentLook).BFH.LoBndZ(Stage2)
                    End Select

                    If .Fut1 = boundLimit Or .Fut1 = -boundLimit Then .Fut1 = -1.7E+308 ' Don't plot this bound
                    If .Fut2 = boundLimit Or .Fut2 = -boundLimit Then .Fut2 = -1.7E+308 ' Don't plot this bound
                    If .Eff1 = boundLimit Or .Eff1 = -boundLimit Then .Eff1 = -1.7E+308 ' Don't plot this bound
                    If .Eff2 = boundLimit Or .Eff2 = -boundLimit Then .Eff2 = -1.7E+308 ' Don't plot this bound
                    .Info = looks(currentLook).InfoVal(Stage2)
                    .Time = looks(currentLook).TimeVal(Stage2)
                    .N = looks(currentLook).N1(Stage2) + looks(currentLook).N2(Stage2)
                    .N1 = looks(currentLook).N1(Stage2)
                    .N2 = looks(currentLook).N2(Stage2)
                    .Look = Stage2
                    .ZType = zTypes(Stage2)

                    If Stage2 > currentLook Then
                        ' Both branches give looks(currentLook).TimeVal(Stage2), because .Time was just
                        ' set from it. Que(Stage2) is named in full because the inner With refers
                        ' to GS(0).
                        Que(Stage2).X = looks(currentLook).TimeVal(Stage2)
                    Else
                        Que(Stage2).X = Que(Stage2).GS(0).Time
                    End If
                End With
            End With
        Next

        If MaxStages > 0 Then
            sptype.NumRows = MaxStages
            Call BuildPanelOutput(3, sptype, Que, groupSeq.NumPlots1, groupSeq.WmfName1, panelObjects(pltsubtype).Values2(0), panel)
        End If
    End Sub

    ''' <summary>
    ''' Builds the chart of Z and bounds against look number. Z is shown only for looks up to currentLook,
    ''' and the bounds come from looks(currentLook).
    ''' </summary>
    Private Sub BuildBoundaryPlot(ByRef currentLook As Integer, ByRef looks() As LookType, ByRef panelObjects() As PanelObjType, ByRef groupSeq As GroupSequentialType, ByRef subjects() As GSSubjectType, ByRef boundLimit As Double, ByRef zTypes() As Integer, ByRef panel As Pass2023.PanelFrm)
        'get codes for Z curve, eff and futility bound curves
        'set parameters specific to SPL for plots here
        Dim MaxStages As Integer
        Dim sptype As SpInParmsType2
        Dim pltsubtype As Integer
        Dim EditInteractive As Integer
        Dim GSDesign As Integer

        Dim Que() As PlotArrayType2
        Dim Stage2 As Integer

        MaxStages = looks(0).NumStages
        If MaxStages < 0 Then Exit Sub

        'get indexes to the data in control arrays
        GSDesign = looks(0).GSDesign

        ' The boundary chart uses 1110 and 1111 for design 1, then 1240 to 1255 for designs 2 to
        ' 9.
        Select Case GSDesign
            Case 1
                pltsubtype = 1110
                EditInteractive = 1111
            Case 2
                pltsubtype = 1240
                EditInteractive = 1241
            Case 3
                pltsubtype = 1242
                EditInteractive = 1243
            Case 4
                pltsubtype = 1244
                EditInteractive = 1245
            Case 5
                pltsubtype = 1246
                EditInteractive = 1247
            Case 6
                pltsubtype = 1248
                EditInteractive = 1249
            Case 7
                pltsubtype = 1250
                EditInteractive = 1251
            Case 8
                pltsubtype = 1252
                EditInteractive = 1253
            Case 9
                pltsubtype = 1254
                EditInteractive = 1255
        End Select

        'setup the SPL structure for the whole plot
        With sptype
            .CurveFitFlag = 3
            .Formtype = FormType.Standard
            .VariableLabels = 0
            .NumGroups = 1
            ReDim .GroupName(.NumGroups)
            .GroupName(1) = StringTable.GetResourceString(268918)
            .EditInteractive = CInt(panelObjects(EditInteractive).Values2(0))
            .Overlay = 0
            .Labels.XVar = StringTable.GetResourceString(74400)
            .Labels.YVar = StringTable.GetResourceString(268933)
            .Labels.T = StringTable.GetResourceString(268963)
            .DataLabelVar = 0
            .Labels.X = .Labels.XVar
            .Labels.Y = .Labels.YVar
            .Labels.T1 = ""
            .OutMsg = .Labels.T
            .Labels.XVarDataType = VariableDataType.Numeric
            .Labels.YVarDataType = VariableDataType.Numeric
        End With

        With panelObjects(pltsubtype)
            sptype.PlotSubType = .PlotSubType
            sptype.ShowRadiusPct = .ShowRadiusPct
            sptype.ShowNoInt = .ShowNoInt
        End With

        sptype.NumRows = MaxStages

        'build plot array
        ReDim Que(MaxStages)

        With sptype
            'GSDESIGNS are 1..9
            'Both GSDesign and AlternativeHypo must be set or else lablio
            'is called over and over until there is a stack overflow.

            sptype.GSParms = groupSeq.GSParms.Clone

            ' GSPlotType 1 marks the look-number chart. It is set on the cloned parameters only.
            sptype.GSParms.GSPlotType = 1
            sptype.GSParms.CrossedEfficacy = 3  'define plot type 3. Note this is erased by LabLIO
            sptype.GSParms.CrossedFutility = 2  'define plot type 2. Note this is erased by LabLIO


            sptype.GSParms.GSDesign = looks(0).GSDesign
            sptype.GSParms.GSDirection = looks(0).AlternativeHypo 'PASS label
            'NOTES:
            'reference arrays are from 1..n so index 0 and index n+1 can be used as temp storage short array to pass down many routines wherie callers.
            'LABLIO212 is passed this short array and this short array length must be 4 > than n because OriginLabel arrays are referenced by LABLIO212 at indexes of n+3 for certain graph numbers.
            ReDim .GSParms.OrigLabel(9)
            ReDim .GSParms.ActiveLabel(9)

            .GSParms.OrigLabel(1) = StringTable.GetResourceString(55286)
            .GSParms.OrigLabel(2) = StringTable.GetResourceString(55301)
            .GSParms.OrigLabel(3) = StringTable.GetResourceString(55330)
            .GSParms.OrigLabel(4) = StringTable.GetResourceString(55359)
            .GSParms.OrigLabel(5) = StringTable.GetResourceString(55388)
            .GSParms.OrigLabel(6) = StringTable.GetResourceString(269006)
            .GSParms.OrigLabel(7) = StringTable.GetResourceString(269045)
            'p value scale
            'note one of these is p and the other (1-p) depends on design, tail, Efficacy, futility bound shape)

            If looks(0).GSDesign = 1 Or looks(0).GSDesign = 4 Then .GSParms.OrigLabel(2) = StringTable.GetResourceString(74792)        'O'Brien-Fleming LB
            If looks(0).GSDesign = 7 Or looks(0).GSDesign = 4 Then .GSParms.OrigLabel(4) = StringTable.GetResourceString(74827)      'O'Brien-Fleming UB

            .GSParms.BuildActiveLabels()

            ReDim .GSParms.LineUpDown(9)
        End With

        CreateArraySPL(sptype, looks)

        ' The same row layout as the other charts is used, except that X is set up front from the
        ' look number.
        For Stage2 = 1 To MaxStages
            With Que(Stage2)
                .Text = subjects(Stage2).Row.ToString

                .W = 1
                .F = 1
                ' X is the look number, so looks are spaced evenly whatever their information or
                ' time.
                .X = Stage2
                If Stage2 <= currentLook Then
                    .Y = looks(Stage2).Z
                Else
                    .Y = -1.7E+308
                End If

                .Group = 1
                ReDim .GS(0)

                With .GS(0)
                    'set up eff and fut dataset
                    'NOTE EFF/FUT DATASET CAN BE DELETED ON OUTPUT SPL, DO NOT CHANGE INDEX NUMBER!!
                    'BF and BFH are already ordered Lo to High always (verified GSANPW1)
                    Select Case looks(currentLook).BE.TestDirection
                        Case 1
                            .Eff1 = looks(currentLook).BE.HiBndZ(Stage2)
                            .Eff2 = looks(currentLook).BH.LoBndZ(Stage2)
                            .Fut1 = looks(currentLook).BFE.LoBndZ(Stage2)
                            .Fut2 = looks(currentLook).BFH.HiBndZ(Stage2)
                        Case 0
                            .Eff1 = looks(currentLook).BE.LoBndZ(Stage2)
                            .Eff2 = looks(currentLook).BH.HiBndZ(Stage2)
                            .Fut1 = looks(currentLook).BFE.HiBndZ(Stage2)
                            .Fut2 = looks(currentLook).BFH.LoBndZ(Stage2)
                    End Select

                    If .Fut1 = boundLimit Or .Fut1 = -boundLimit Then .Fut1 = -1.7E+308 ' Don't plot this bound
                    If .Fut2 = boundLimit Or .Fut2 = -boundLimit Then .Fut2 = -1.7E+308 ' Don't plot this bound
                    If .Eff1 = boundLimit Or .Eff1 = -boundLimit Then .Eff1 = -1.7E+308 ' Don't plot this bound
                    If .Eff2 = boundLimit Or .Eff2 = -boundLimit Then .Eff2 = -1.7E+308 ' Don't plot this bound
                    .Info = looks(currentLook).InfoVal(Stage2)
                    .Time = looks(currentLook).TimeVal(Stage2)
                    .N = looks(currentLook).N1(Stage2) + looks(currentLook).N2(Stage2)
                    .N1 = looks(currentLook).N1(Stage2)
                    .N2 = looks(currentLook).N2(Stage2)
                    .Look = Stage2
                    .ZType = zTypes(Stage2)

                End With
            End With
        Next

        If MaxStages > 0 Then
            sptype.NumRows = MaxStages
            Call BuildPanelOutput(1, sptype, Que, groupSeq.NumPlots1, groupSeq.WmfName1, panelObjects(pltsubtype).Values2(0), panel)
        End If
    End Sub

#End Region

End Module
