Imports RENLEVO1
Partial Module BoundaryReport

    ''' <summary>
    ''' Plots each look's z-statistic and its bounds against information level. Stage, GSSub and
    ''' ZType are read at indices 1 to Stage(0).NumStages. Bounds always come from the row
    ''' Stage(N1), so N1 must be a valid index into Stage.
    ''' </summary>
    Private Sub BuildInfoBoundaryPlot(ByRef N1 As Integer, ByRef Stage As DesignModel.LookType(), ByRef P1 As PanelObjects.PanelObjType(), ByRef GS As DesignModel.GroupSequentialType, ByRef GSSub As DesignModel.GSSubjectType(), ByRef LB As Double, ByRef ZType As Integer(), ByRef W1 As Pass2023.PanelFrm)
        'z-statistic versus information within pass
        'includes data and graph
        'x=information, y=z-statistic(effect size if poissontest), group=zbound 
        Dim NumIter, Key As Integer
        Dim NumStages As Integer
        Dim SPIn2 As PlotDrawing.SpInParmsType2
        Dim i As Integer
        Dim IC As Integer 'interactive color flag
        Dim N As Integer 'Number of stages
        Dim Data2() As PlotDrawing.PlotArrayType2
        Dim NumCol As Integer
        Dim ss As Integer 'setup size flag

        NumStages = Stage(0).NumStages
        If NumStages < 0 Then Exit Sub

        SPIn2.CurveFitFlag = 3
        SPIn2.Formtype = PlotDrawing.FormType.Standard
        SPIn2.VariableLabels = 0

        ' NumIter is always Key + 1. Key picks the panel whose plot settings and Values2(0) feed
        ' the output. NumIter picks the panel whose Values2(0) sets EditInteractive.
        Select Case Stage(0).GSDesign
            Case 1
                Key = 1167
                NumIter = 1168
            Case 2
                Key = 1280
                NumIter = 1281
            Case 3
                Key = 1282
                NumIter = 1283
            Case 4
                Key = 1284
                NumIter = 1285
            Case 5
                Key = 1286
                NumIter = 1287
            Case 6
                Key = 1288
                NumIter = 1289
            Case 7
                Key = 1290
                NumIter = 1291
            Case 8
                Key = 1292
                NumIter = 1293
            Case 9
                Key = 1294
                NumIter = 1295
        End Select
        SPIn2.NumGroups = 1
        ' The ReDim gives indices 0 and 1. Only index 1 is named, matching Group = 1 on every row.
        ReDim SPIn2.GroupName(SPIn2.NumGroups)
        SPIn2.GroupName(1) = StringTable.GetResourceString(268918)
        SPIn2.EditInteractive = P1(NumIter).Values2(0)
        SPIn2.Overlay = 0
        SPIn2.Labels.XVar = StringTable.GetResourceString(74411)
        SPIn2.Labels.YVar = StringTable.GetResourceString(268933)
        SPIn2.Labels.T = StringTable.GetResourceString(268963)
        SPIn2.DataLabelVar = 0

        SPIn2.Labels.X = SPIn2.Labels.XVar
        SPIn2.Labels.Y = SPIn2.Labels.YVar
        SPIn2.Labels.T1 = ""
        SPIn2.OutMsg = SPIn2.Labels.T
        SPIn2.Labels.XVarDataType = PlotDrawing.VariableDataType.Numeric
        SPIn2.Labels.YVarDataType = PlotDrawing.VariableDataType.Numeric


        SPIn2.PlotSubType = P1(Key).PlotSubType
        SPIn2.ShowRadiusPct = P1(Key).ShowRadiusPct
        SPIn2.ShowNoInt = P1(Key).ShowNoInt
        SPIn2.NumRows = NumStages
        ' Data2 runs 0 to NumStages, but rows start at 1, so element 0 is never filled.
        ReDim Data2(NumStages)

        SPIn2.GSParms = GS.GSParms.Clone
        ' The information plot uses 3. The time and look plots use 4 and 1.
        SPIn2.GSParms.GSPlotType = 3
        SPIn2.GSParms.CrossedEfficacy = 3
        SPIn2.GSParms.CrossedFutility = 2
        SPIn2.GSParms.GSDesign = Stage(0).GSDesign
        SPIn2.GSParms.GSDirection = Stage(0).AlternativeHypo
        ReDim SPIn2.GSParms.OrigLabel(9)
        ReDim SPIn2.GSParms.ActiveLabel(9)
        SPIn2.GSParms.OrigLabel(1) = StringTable.GetResourceString(55286)
        SPIn2.GSParms.OrigLabel(2) = StringTable.GetResourceString(55301)
        SPIn2.GSParms.OrigLabel(3) = StringTable.GetResourceString(55330)
        SPIn2.GSParms.OrigLabel(4) = StringTable.GetResourceString(55359)
        SPIn2.GSParms.OrigLabel(5) = StringTable.GetResourceString(55388)
        SPIn2.GSParms.OrigLabel(6) = StringTable.GetResourceString(269006)
        SPIn2.GSParms.OrigLabel(7) = StringTable.GetResourceString(269045)

        ' Design 4 gets both label overrides, slots 2 and 4. Slots 8 and 9 of the 0-to-9 label
        ' arrays are never filled here.
        If Stage(0).GSDesign = 1 Or Stage(0).GSDesign = 4 Then SPIn2.GSParms.OrigLabel(2) = StringTable.GetResourceString(74792)
        If Stage(0).GSDesign = 7 Or Stage(0).GSDesign = 4 Then SPIn2.GSParms.OrigLabel(4) = StringTable.GetResourceString(74827)
        SPIn2.GSParms.BuildActiveLabels()
        ReDim SPIn2.GSParms.LineUpDown(9)
        SetLineUpDown(SPIn2, Stage)
        For i = 1 To NumStages
            With Data2(i)
                .Text = GSSub(i).Row.ToString
                .W = 1.0
                .F = 1.0
                ' Only looks 1 to N1 have an observed statistic. Later looks get -1.7E+308, the
                ' same value given below to bounds equal to plus or minus LB.
                If i <= N1 Then
                    .Y = Stage(i).Z
                Else
                    .Y = -1.7E+308
                End If
                .Group = 1 'C1 and Fut is group 1
                ReDim .GS(0)
                ' Hi and Lo bounds swap roles with the test direction. For any direction other
                ' than LOWER or UPPER, none of the four bounds is assigned here.
                Select Case Stage(N1).BE.TestDirection
                    Case DesignModel.CRITICALVALUE1SIDEDTYPE.LOWER
                        .GS(0).Eff1 = Stage(N1).BE.HiBndZ(i)
                        .GS(0).Eff2 = Stage(N1).BH.LoBndZ(i)

                        .GS(0).Fut1 = Stage(N1).BFE.LoBndZ(i)
                        .GS(0).Fut2 = Stage(N1).BFH.HiBndZ(i)
                    Case DesignModel.CRITICALVALUE1SIDEDTYPE.UPPER
                        .GS(0).Eff1 = Stage(N1).BE.LoBndZ(i)
                        .GS(0).Eff2 = Stage(N1).BH.HiBndZ(i)

                        .GS(0).Fut1 = Stage(N1).BFE.HiBndZ(i)
                        .GS(0).Fut2 = Stage(N1).BFH.LoBndZ(i)
                End Select
                ' These are exact equality tests against +LB and -LB. A bound is replaced by
                ' -1.7E+308 only if it holds LB exactly: with LB = 1000, a bound of 999.9999 is
                ' kept.
                If .GS(0).Fut1 = LB Or .GS(0).Fut1 = -LB Then .GS(0).Fut1 = -1.7E+308
                If .GS(0).Fut2 = LB Or .GS(0).Fut2 = -LB Then .GS(0).Fut2 = -1.7E+308
                If .GS(0).Eff1 = LB Or .GS(0).Eff1 = -LB Then .GS(0).Eff1 = -1.7E+308
                If .GS(0).Eff2 = LB Or .GS(0).Eff2 = -LB Then .GS(0).Eff2 = -1.7E+308
                .GS(0).Info = Stage(N1).InfoVal(i)
                .GS(0).Time = Stage(N1).TimeVal(i)
                ' Total subjects at the look: N1(i) = 40 and N2(i) = 45 give N = 85.
                .GS(0).N = Stage(N1).N1(i) + Stage(N1).N2(i)
                .GS(0).N1 = Stage(N1).N1(i)
                .GS(0).N2 = Stage(N1).N2(i)
                .GS(0).Look = i
                .GS(0).ZType = ZType(i)
                ' Both branches resolve to Stage(N1).InfoVal(i), so reached and later looks share
                ' one information scale.
                If i > N1 Then
                    .X = Stage(N1).InfoVal(i)
                Else
                    .X = .GS(0).Info
                End If

            End With
        Next i
        ' A stage count of 0 passes the earlier check and builds an empty data array, but nothing
        ' is handed to BuildPanelOutput. Only a negative count leaves before any setup.
        If NumStages > 0 Then
            SPIn2.NumRows = NumStages
            ss = 0
            Call BuildPanelOutput(ss, SPIn2, Data2, GS.NumPlots1, GS.WmfName1, P1(Key).Values2(0), W1)
        End If
    End Sub

    ''' <summary>
    ''' Same data and preconditions as BuildInfoBoundaryPlot, except X is elapsed time, GSPlotType
    ''' is 4 and the setup size flag is 3.
    ''' </summary>
    Private Sub BuildTimeBoundaryPlot(ByRef N1 As Integer, ByRef Stage As DesignModel.LookType(), ByRef P1 As PanelObjects.PanelObjType(), ByRef GS As DesignModel.GroupSequentialType, ByRef GSSub As DesignModel.GSSubjectType(), ByRef LB As Double, ByRef ZType As Integer(), ByRef W1 As Pass2023.PanelFrm)
        'z-statistic versus time within pass
        'includes data and graph
        'x=time, y=z-statistic(effect size if poissontest), group=zbound 
        Dim NumIter, Key As Integer
        Dim NumStages As Integer
        Dim SPIn2 As PlotDrawing.SpInParmsType2
        Dim i As Integer
        Dim IC As Integer 'interactive color flag
        Dim N As Integer 'Number of stages
        Dim Data2() As PlotDrawing.PlotArrayType2
        Dim NumCol As Integer
        Dim ss As Integer 'setup size flag

        NumStages = Stage(0).NumStages
        If NumStages < 0 Then Exit Sub

        SPIn2.CurveFitFlag = 3
        SPIn2.Formtype = PlotDrawing.FormType.Standard
        SPIn2.VariableLabels = 0

        ' NumIter is always Key + 1, as in the information plot, but over a separate range of
        ' panel indices.
        Select Case Stage(0).GSDesign
            Case 1
                Key = 1334
                NumIter = 1335
            Case 2
                Key = 1336
                NumIter = 1337
            Case 3
                Key = 1338
                NumIter = 1339
            Case 4
                Key = 1340
                NumIter = 1341
            Case 5
                Key = 1342
                NumIter = 1343
            Case 6
                Key = 1344
                NumIter = 1345
            Case 7
                Key = 1346
                NumIter = 1347
            Case 8
                Key = 1348
                NumIter = 1349
            Case 9
                Key = 1350
                NumIter = 1351
        End Select
        SPIn2.NumGroups = 1
        ReDim SPIn2.GroupName(SPIn2.NumGroups)
        SPIn2.GroupName(1) = StringTable.GetResourceString(268918)
        SPIn2.EditInteractive = P1(NumIter).Values2(0)
        SPIn2.Overlay = 0
        SPIn2.Labels.XVar = StringTable.GetResourceString(74457)
        SPIn2.Labels.YVar = StringTable.GetResourceString(268933)
        SPIn2.Labels.T = StringTable.GetResourceString(268963)
        SPIn2.DataLabelVar = 0

        SPIn2.Labels.X = SPIn2.Labels.XVar
        SPIn2.Labels.Y = SPIn2.Labels.YVar
        SPIn2.Labels.T1 = ""
        SPIn2.OutMsg = SPIn2.Labels.T
        SPIn2.Labels.XVarDataType = PlotDrawing.VariableDataType.Numeric
        SPIn2.Labels.YVarDataType = PlotDrawing.VariableDataType.Numeric


        SPIn2.PlotSubType = P1(Key).PlotSubType
        SPIn2.ShowRadiusPct = P1(Key).ShowRadiusPct
        SPIn2.ShowNoInt = P1(Key).ShowNoInt
        SPIn2.NumRows = NumStages
        ReDim Data2(NumStages)

        SPIn2.GSParms = GS.GSParms.Clone
        SPIn2.GSParms.GSPlotType = 4
        SPIn2.GSParms.CrossedEfficacy = 3
        SPIn2.GSParms.CrossedFutility = 2
        SPIn2.GSParms.GSDesign = Stage(0).GSDesign
        SPIn2.GSParms.GSDirection = Stage(0).AlternativeHypo
        ReDim SPIn2.GSParms.OrigLabel(9)
        ReDim SPIn2.GSParms.ActiveLabel(9)
        SPIn2.GSParms.OrigLabel(1) = StringTable.GetResourceString(55286)
        SPIn2.GSParms.OrigLabel(2) = StringTable.GetResourceString(55301)
        SPIn2.GSParms.OrigLabel(3) = StringTable.GetResourceString(55330)
        SPIn2.GSParms.OrigLabel(4) = StringTable.GetResourceString(55359)
        SPIn2.GSParms.OrigLabel(5) = StringTable.GetResourceString(55388)
        SPIn2.GSParms.OrigLabel(6) = StringTable.GetResourceString(269006)
        SPIn2.GSParms.OrigLabel(7) = StringTable.GetResourceString(269045)

        If Stage(0).GSDesign = 1 Or Stage(0).GSDesign = 4 Then SPIn2.GSParms.OrigLabel(2) = StringTable.GetResourceString(74792)
        If Stage(0).GSDesign = 7 Or Stage(0).GSDesign = 4 Then SPIn2.GSParms.OrigLabel(4) = StringTable.GetResourceString(74827)
        SPIn2.GSParms.BuildActiveLabels()
        ReDim SPIn2.GSParms.LineUpDown(9)
        SetLineUpDown(SPIn2, Stage)
        For i = 1 To NumStages
            With Data2(i)
                .Text = GSSub(i).Row.ToString
                .W = 1.0
                .F = 1.0
                If i <= N1 Then
                    .Y = Stage(i).Z
                Else
                    .Y = -1.7E+308
                End If
                .Group = 1 'C1 and Fut is group 1
                ReDim .GS(0)
                ' Same direction-dependent swap of Hi and Lo bounds as in the information plot.
                ' Other directions leave the bounds unassigned.
                Select Case Stage(N1).BE.TestDirection
                    Case DesignModel.CRITICALVALUE1SIDEDTYPE.LOWER
                        .GS(0).Eff1 = Stage(N1).BE.HiBndZ(i)
                        .GS(0).Eff2 = Stage(N1).BH.LoBndZ(i)

                        .GS(0).Fut1 = Stage(N1).BFE.LoBndZ(i)
                        .GS(0).Fut2 = Stage(N1).BFH.HiBndZ(i)
                    Case DesignModel.CRITICALVALUE1SIDEDTYPE.UPPER
                        .GS(0).Eff1 = Stage(N1).BE.LoBndZ(i)
                        .GS(0).Eff2 = Stage(N1).BH.HiBndZ(i)

                        .GS(0).Fut1 = Stage(N1).BFE.HiBndZ(i)
                        .GS(0).Fut2 = Stage(N1).BFH.LoBndZ(i)
                End Select
                ' Same exact-equality test against plus or minus LB as in the information plot.
                If .GS(0).Fut1 = LB Or .GS(0).Fut1 = -LB Then .GS(0).Fut1 = -1.7E+308
                If .GS(0).Fut2 = LB Or .GS(0).Fut2 = -LB Then .GS(0).Fut2 = -1.7E+308
                If .GS(0).Eff1 = LB Or .GS(0).Eff1 = -LB Then .GS(0).Eff1 = -1.7E+308
                If .GS(0).Eff2 = LB Or .GS(0).Eff2 = -LB Then .GS(0).Eff2 = -1.7E+308
                .GS(0).Info = Stage(N1).InfoVal(i)
                .GS(0).Time = Stage(N1).TimeVal(i)
                .GS(0).N = Stage(N1).N1(i) + Stage(N1).N2(i)
                .GS(0).N1 = Stage(N1).N1(i)
                .GS(0).N2 = Stage(N1).N2(i)
                .GS(0).Look = i
                .GS(0).ZType = ZType(i)
                ' Both branches resolve to Stage(N1).TimeVal(i), so reached and later looks share
                ' one time scale.
                If i > N1 Then
                    .X = Stage(N1).TimeVal(i)
                Else
                    .X = .GS(0).Time
                End If

            End With
        Next i
        ' With zero stages nothing is passed to BuildPanelOutput.
        If NumStages > 0 Then
            SPIn2.NumRows = NumStages
            ss = 3
            Call BuildPanelOutput(ss, SPIn2, Data2, GS.NumPlots1, GS.WmfName1, P1(Key).Values2(0), W1)
        End If
    End Sub

    ''' <summary>
    ''' X is the look number itself. This sub has the same preconditions on Stage, GSSub, ZType and
    ''' N1 as the other two, with GSPlotType 1 and setup size flag 1.
    ''' </summary>
    Private Sub BuildGroupSeqPlotOne(ByRef N1 As Integer, ByRef Stage As DesignModel.LookType(), ByRef P1 As PanelObjects.PanelObjType(), ByRef GS As DesignModel.GroupSequentialType, ByRef GSSub As DesignModel.GSSubjectType(), ByRef LB As Double, ByRef ZType As Integer(), ByRef W1 As Pass2023.PanelFrm)
        'z-statistic versus look within pass
        'includes data and graph
        'x=look, y=z-statistic(effect size if poissontest), group=zbound 
        Dim NumIter, Key As Integer
        Dim NumStages As Integer
        Dim SPIn2 As PlotDrawing.SpInParmsType2
        Dim i As Integer
        Dim IC As Integer 'interactive color flag
        Dim N As Integer 'Number of stages
        Dim Data2() As PlotDrawing.PlotArrayType2
        Dim NumCol As Integer
        Dim ss As Integer 'setup size flag

        NumStages = Stage(0).NumStages
        If NumStages < 0 Then Exit Sub

        SPIn2.CurveFitFlag = 3
        SPIn2.Formtype = PlotDrawing.FormType.Standard
        SPIn2.VariableLabels = 0

        ' NumIter is always Key + 1 here as well.
        Select Case Stage(0).GSDesign
            Case 1
                Key = 1110
                NumIter = 1111
            Case 2
                Key = 1240
                NumIter = 1241
            Case 3
                Key = 1242
                NumIter = 1243
            Case 4
                Key = 1244
                NumIter = 1245
            Case 5
                Key = 1246
                NumIter = 1247
            Case 6
                Key = 1248
                NumIter = 1249
            Case 7
                Key = 1250
                NumIter = 1251
            Case 8
                Key = 1252
                NumIter = 1253
            Case 9
                Key = 1254
                NumIter = 1255
        End Select
        SPIn2.NumGroups = 1
        ReDim SPIn2.GroupName(SPIn2.NumGroups)
        SPIn2.GroupName(1) = StringTable.GetResourceString(268918)
        SPIn2.EditInteractive = P1(NumIter).Values2(0)
        SPIn2.Overlay = 0
        SPIn2.Labels.XVar = StringTable.GetResourceString(74400)
        SPIn2.Labels.YVar = StringTable.GetResourceString(268933)
        SPIn2.Labels.T = StringTable.GetResourceString(268963)
        SPIn2.DataLabelVar = 0

        SPIn2.Labels.X = SPIn2.Labels.XVar
        SPIn2.Labels.Y = SPIn2.Labels.YVar
        SPIn2.Labels.T1 = ""
        SPIn2.OutMsg = SPIn2.Labels.T
        SPIn2.Labels.XVarDataType = PlotDrawing.VariableDataType.Numeric
        SPIn2.Labels.YVarDataType = PlotDrawing.VariableDataType.Numeric


        SPIn2.PlotSubType = P1(Key).PlotSubType
        SPIn2.ShowRadiusPct = P1(Key).ShowRadiusPct
        SPIn2.ShowNoInt = P1(Key).ShowNoInt
        SPIn2.NumRows = NumStages
        ReDim Data2(NumStages)

        SPIn2.GSParms = GS.GSParms.Clone
        SPIn2.GSParms.GSPlotType = 1
        SPIn2.GSParms.CrossedEfficacy = 3
        SPIn2.GSParms.CrossedFutility = 2
        SPIn2.GSParms.GSDesign = Stage(0).GSDesign
        SPIn2.GSParms.GSDirection = Stage(0).AlternativeHypo
        ReDim SPIn2.GSParms.OrigLabel(9)
        ReDim SPIn2.GSParms.ActiveLabel(9)
        SPIn2.GSParms.OrigLabel(1) = StringTable.GetResourceString(55286)
        SPIn2.GSParms.OrigLabel(2) = StringTable.GetResourceString(55301)
        SPIn2.GSParms.OrigLabel(3) = StringTable.GetResourceString(55330)
        SPIn2.GSParms.OrigLabel(4) = StringTable.GetResourceString(55359)
        SPIn2.GSParms.OrigLabel(5) = StringTable.GetResourceString(55388)
        SPIn2.GSParms.OrigLabel(6) = StringTable.GetResourceString(269006)
        SPIn2.GSParms.OrigLabel(7) = StringTable.GetResourceString(269045)

        If Stage(0).GSDesign = 1 Or Stage(0).GSDesign = 4 Then SPIn2.GSParms.OrigLabel(2) = StringTable.GetResourceString(74792)
        If Stage(0).GSDesign = 7 Or Stage(0).GSDesign = 4 Then SPIn2.GSParms.OrigLabel(4) = StringTable.GetResourceString(74827)
        SPIn2.GSParms.BuildActiveLabels()
        ReDim SPIn2.GSParms.LineUpDown(9)
        SetLineUpDown(SPIn2, Stage)

        For i = 1 To NumStages
            With Data2(i)
                .Text = GSSub(i).Row.ToString
                .W = 1.0
                .F = 1.0
                ' Looks are evenly spaced at 1, 2, 3, and so on, whatever their information or
                ' time values. Those values are still carried in GS(0).Info and GS(0).Time.
                .X = i
                ' Only looks 1 to N1 have an observed statistic. Later looks get -1.7E+308.
                If i <= N1 Then
                    .Y = Stage(i).Z
                Else
                    .Y = -1.7E+308
                End If
                .Group = 1 'C1 and Fut is group 1
                ReDim .GS(0)
                ' Same direction-dependent choice of bounds as in the information plot.
                Select Case Stage(N1).BE.TestDirection
                    Case DesignModel.CRITICALVALUE1SIDEDTYPE.LOWER
                        .GS(0).Eff1 = Stage(N1).BE.HiBndZ(i)
                        .GS(0).Eff2 = Stage(N1).BH.LoBndZ(i)

                        .GS(0).Fut1 = Stage(N1).BFE.LoBndZ(i)
                        .GS(0).Fut2 = Stage(N1).BFH.HiBndZ(i)
                    Case DesignModel.CRITICALVALUE1SIDEDTYPE.UPPER
                        .GS(0).Eff1 = Stage(N1).BE.LoBndZ(i)
                        .GS(0).Eff2 = Stage(N1).BH.HiBndZ(i)

                        .GS(0).Fut1 = Stage(N1).BFE.HiBndZ(i)
                        .GS(0).Fut2 = Stage(N1).BFH.LoBndZ(i)
                End Select
                ' Exact equality against plus or minus LB, as in the other two plots.
                If .GS(0).Fut1 = LB Or .GS(0).Fut1 = -LB Then .GS(0).Fut1 = -1.7E+308
                If .GS(0).Fut2 = LB Or .GS(0).Fut2 = -LB Then .GS(0).Fut2 = -1.7E+308
                If .GS(0).Eff1 = LB Or .GS(0).Eff1 = -LB Then .GS(0).Eff1 = -1.7E+308
                If .GS(0).Eff2 = LB Or .GS(0).Eff2 = -LB Then .GS(0).Eff2 = -1.7E+308
                .GS(0).Info = Stage(N1).InfoVal(i)
                .GS(0).Time = Stage(N1).TimeVal(i)
                .GS(0).N = Stage(N1).N1(i) + Stage(N1).N2(i)
                .GS(0).N1 = Stage(N1).N1(i)
                .GS(0).N2 = Stage(N1).N2(i)
                .GS(0).Look = i
                .GS(0).ZType = ZType(i)
            End With
        Next i
        ' With zero stages nothing is passed to BuildPanelOutput.
        If NumStages > 0 Then
            SPIn2.NumRows = NumStages
            ss = 1
            Call BuildPanelOutput(ss, SPIn2, Data2, GS.NumPlots1, GS.WmfName1, P1(Key).Values2(0), W1)
        End If
    End Sub

End Module
