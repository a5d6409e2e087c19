' Builds three group sequential boundary plots that follow one recipe and differ only in the
' x-axis: information, time or look number. Each sub reads looks(0).GSDesign to pick two panel
' object indices, then fills plot settings and boundary labels and lets SetLineUpDown adjust the
' line directions. It then makes one data row per stage. Each row holds that stage's observed
' z-statistic up to currentLook, plus efficacy and futility bounds, information, time and sample
' sizes read from looks(currentLook). The rows and settings go to BuildPanelOutput with a setup
' size flag of 0, 3 or 1 for the information, time and look plots.
Imports RENLEVO1
Partial Module BoundaryReport

    ''' <summary>
    ''' Plots each look's z-statistic and its bounds against information level. looks, subjects and
    ''' zTypes are read at indices 1 to looks(0).NumStages. Bounds always come from the row
    ''' looks(currentLook), so currentLook must be a valid index into looks.
    ''' </summary>
    Private Sub BuildInfoBoundaryPlot(ByRef currentLook As Integer, ByRef looks As DesignModel.LookType(), ByRef panelObjs As PanelObjects.PanelObjType(), ByRef design As DesignModel.GroupSequentialType, ByRef subjects As DesignModel.GSSubjectType(), ByRef boundLimit As Double, ByRef zTypes As Integer(), ByRef panel As Pass2023.PanelFrm)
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

        ' The stage count is read from row 0 of looks, and rows 1 to NumStages hold the stages. A
        ' negative count exits before any setting is built. Zero passes this check but makes no
        ' rows, and the NumStages > 0 test at the end then skips BuildPanelOutput, so nothing is
        ' drawn.
        NumStages = looks(0).NumStages
        If NumStages < 0 Then Exit Sub

        SPIn2.CurveFitFlag = 3
        SPIn2.Formtype = PlotDrawing.FormType.Standard
        SPIn2.VariableLabels = 0

        ' Each design number 1 to 9 picks a pair of panel object indices, with NumIter = Key + 1.
        ' From design 2 on, Key = 1280 + 2 × (design − 2), so design 5 gives 1286 and 1287. Any
        ' other design value leaves both at 0, and panelObjs(0) is read below.
        Select Case looks(0).GSDesign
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
        ' There is only one group, sized by ReDim to indices 0 and 1, and every data row below is
        ' put in group 1.
        SPIn2.NumGroups = 1
        ReDim SPIn2.GroupName(SPIn2.NumGroups)
        SPIn2.GroupName(1) = StringTable.GetResourceString(268918)
        ' The edit flag comes from the NumIter object. Plot subtype, radius, interval display and
        ' the value passed to BuildPanelOutput come from the Key object, so both indices must
        ' exist in panelObjs.
        SPIn2.EditInteractive = panelObjs(NumIter).Values2(0)
        SPIn2.Overlay = 0
        SPIn2.Labels.XVar = StringTable.GetResourceString(74411)
        SPIn2.Labels.YVar = StringTable.GetResourceString(268933)
        SPIn2.Labels.T = StringTable.GetResourceString(268963)
        SPIn2.DataLabelVar = 0

        ' Axis titles reuse the variable labels, and the output message reuses the title.
        SPIn2.Labels.X = SPIn2.Labels.XVar
        SPIn2.Labels.Y = SPIn2.Labels.YVar
        SPIn2.Labels.T1 = ""
        SPIn2.OutMsg = SPIn2.Labels.T
        SPIn2.Labels.XVarDataType = PlotDrawing.VariableDataType.Numeric
        SPIn2.Labels.YVarDataType = PlotDrawing.VariableDataType.Numeric


        SPIn2.PlotSubType = panelObjs(Key).PlotSubType
        SPIn2.ShowRadiusPct = panelObjs(Key).ShowRadiusPct
        SPIn2.ShowNoInt = panelObjs(Key).ShowNoInt
        SPIn2.NumRows = NumStages
        ReDim Data2(NumStages)

        ' Settings are changed on the object returned by Clone, not on design.GSParms itself.
        ' GSPlotType 3 marks the information plot; the time and look plots set 4 and 1.
        SPIn2.GSParms = design.GSParms.Clone
        SPIn2.GSParms.GSPlotType = 3
        SPIn2.GSParms.CrossedEfficacy = 3
        SPIn2.GSParms.CrossedFutility = 2
        SPIn2.GSParms.GSDesign = looks(0).GSDesign
        SPIn2.GSParms.GSDirection = looks(0).AlternativeHypo
        ' ReDim without Preserve gives fresh arrays with indices 0 to 9, and only OrigLabel 1 to 7
        ' get text here.
        ReDim SPIn2.GSParms.OrigLabel(9)
        ReDim SPIn2.GSParms.ActiveLabel(9)
        SPIn2.GSParms.OrigLabel(1) = StringTable.GetResourceString(55286)
        SPIn2.GSParms.OrigLabel(2) = StringTable.GetResourceString(55301)
        SPIn2.GSParms.OrigLabel(3) = StringTable.GetResourceString(55330)
        SPIn2.GSParms.OrigLabel(4) = StringTable.GetResourceString(55359)
        SPIn2.GSParms.OrigLabel(5) = StringTable.GetResourceString(55388)
        SPIn2.GSParms.OrigLabel(6) = StringTable.GetResourceString(269006)
        SPIn2.GSParms.OrigLabel(7) = StringTable.GetResourceString(269045)

        ' Design 1 replaces label 2, design 7 replaces label 4, and design 4 replaces both. These
        ' overrides run before BuildActiveLabels, so that call sees the final OrigLabel values.
        If looks(0).GSDesign = 1 Or looks(0).GSDesign = 4 Then SPIn2.GSParms.OrigLabel(2) = StringTable.GetResourceString(74792)
        If looks(0).GSDesign = 7 Or looks(0).GSDesign = 4 Then SPIn2.GSParms.OrigLabel(4) = StringTable.GetResourceString(74827)
        SPIn2.GSParms.BuildActiveLabels()
        ' LineUpDown is resized to indices 0 to 9 before SetLineUpDown receives SPIn2 and looks.
        ReDim SPIn2.GSParms.LineUpDown(9)
        SetLineUpDown(SPIn2, looks)
        ' Data2 was sized 0 to NumStages. Index 0 is left unfilled and rows 1 to NumStages are the
        ' stages, so subjects and zTypes must also reach index NumStages.
        For i = 1 To NumStages
            With Data2(i)
                .Text = subjects(i).Row.ToString
                .W = 1.0
                .F = 1.0
                ' Only looks 1 to currentLook have an observed statistic. Later looks get -1.7E+308, the
                ' same value given below to bounds equal to plus or minus boundLimit.
                If i <= currentLook Then
                    ' Stage i's z-statistic comes from row i of looks, but every bound in the row
                    ' comes from row currentLook. With currentLook = 2 of 4 stages, rows 3 and 4
                    ' get -1.7E+308 for y but still carry bounds.
                    .Y = looks(i).Z
                Else
                    .Y = -1.7E+308
                End If
                .Group = 1 'C1 and Fut is group 1
                ' Each row holds one boundary record, at index 0.
                ReDim .GS(0)
                ' The test direction of looks(currentLook).BE decides which side of each boundary
                ' set is read. LOWER takes HiBndZ of BE and BFH and LoBndZ of BH and BFE, and
                ' UPPER swaps every Hi and Lo. Any other direction leaves the four bound fields at
                ' their defaults.
                Select Case looks(currentLook).BE.TestDirection
                    Case DesignModel.CRITICALVALUE1SIDEDTYPE.LOWER
                        .GS(0).Eff1 = looks(currentLook).BE.HiBndZ(i)
                        .GS(0).Eff2 = looks(currentLook).BH.LoBndZ(i)

                        .GS(0).Fut1 = looks(currentLook).BFE.LoBndZ(i)
                        .GS(0).Fut2 = looks(currentLook).BFH.HiBndZ(i)
                    Case DesignModel.CRITICALVALUE1SIDEDTYPE.UPPER
                        .GS(0).Eff1 = looks(currentLook).BE.LoBndZ(i)
                        .GS(0).Eff2 = looks(currentLook).BH.HiBndZ(i)

                        .GS(0).Fut1 = looks(currentLook).BFE.HiBndZ(i)
                        .GS(0).Fut2 = looks(currentLook).BFH.LoBndZ(i)
                End Select
                ' These are exact equality tests against +boundLimit and -boundLimit. A bound is replaced by
                ' -1.7E+308 only if it holds boundLimit exactly: with boundLimit = 1000, a bound of 999.9999 is
                ' kept.
                If .GS(0).Fut1 = boundLimit Or .GS(0).Fut1 = -boundLimit Then .GS(0).Fut1 = -1.7E+308
                If .GS(0).Fut2 = boundLimit Or .GS(0).Fut2 = -boundLimit Then .GS(0).Fut2 = -1.7E+308
                If .GS(0).Eff1 = boundLimit Or .GS(0).Eff1 = -boundLimit Then .GS(0).Eff1 = -1.7E+308
                If .GS(0).Eff2 = boundLimit Or .GS(0).Eff2 = -boundLimit Then .GS(0).Eff2 = -1.7E+308
                ' Information, time and sample sizes all come from row currentLook, indexed by
                ' stage i. N is the sum of the two groups: N1 = 40 and N2 = 45 give N = 85.
                .GS(0).Info = looks(currentLook).InfoVal(i)
                .GS(0).Time = looks(currentLook).TimeVal(i)
                .GS(0).N = looks(currentLook).N1(i) + looks(currentLook).N2(i)
                .GS(0).N1 = looks(currentLook).N1(i)
                .GS(0).N2 = looks(currentLook).N2(i)
                ' Look records the stage number i, which the look plot also uses as x.
                .GS(0).Look = i
                ' zTypes is indexed by stage, the same way as subjects.
                .GS(0).ZType = zTypes(i)
                ' Both branches resolve to looks(currentLook).InfoVal(i), so reached and later looks share
                ' one information scale.
                If i > currentLook Then
                    .X = looks(currentLook).InfoVal(i)
                Else
                    .X = .GS(0).Info
                End If

            End With
        Next i
        ' NumRows is set again to the same NumStages before output, and setup size flag 0 goes
        ' with the information plot.
        If NumStages > 0 Then
            SPIn2.NumRows = NumStages
            ss = 0
            Call BuildPanelOutput(ss, SPIn2, Data2, design.NumPlots1, design.WmfName1, panelObjs(Key).Values2(0), panel)
        End If
    End Sub

    ''' <summary>
    ''' Builds the time plot the same way as the information plot, with x taken from TimeVal,
    ''' GSPlotType 4 and setup size flag 3. The preconditions on currentLook, looks, subjects and
    ''' zTypes are the same.
    ''' </summary>
    Private Sub BuildTimeBoundaryPlot(ByRef currentLook As Integer, ByRef looks As DesignModel.LookType(), ByRef panelObjs As PanelObjects.PanelObjType(), ByRef design As DesignModel.GroupSequentialType, ByRef subjects As DesignModel.GSSubjectType(), ByRef boundLimit As Double, ByRef zTypes As Integer(), ByRef panel As Pass2023.PanelFrm)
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

        ' As in the information plot, a negative count returns at once, and zero builds no rows
        ' and skips output.
        NumStages = looks(0).NumStages
        If NumStages < 0 Then Exit Sub

        SPIn2.CurveFitFlag = 3
        SPIn2.Formtype = PlotDrawing.FormType.Standard
        SPIn2.VariableLabels = 0

        ' Here the keys run consecutively: Key = 1334 + 2 × (design − 1) and NumIter = Key + 1, so
        ' design 4 gives 1340 and 1341. Any other design value leaves both at 0.
        Select Case looks(0).GSDesign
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
        SPIn2.EditInteractive = panelObjs(NumIter).Values2(0)
        SPIn2.Overlay = 0
        ' Only the x label differs from the information plot; the y label and title use the same
        ' strings.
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


        SPIn2.PlotSubType = panelObjs(Key).PlotSubType
        SPIn2.ShowRadiusPct = panelObjs(Key).ShowRadiusPct
        SPIn2.ShowNoInt = panelObjs(Key).ShowNoInt
        SPIn2.NumRows = NumStages
        ReDim Data2(NumStages)

        SPIn2.GSParms = design.GSParms.Clone
        ' GSPlotType 4 marks the time plot; the crossed efficacy and futility values match the
        ' other two plots.
        SPIn2.GSParms.GSPlotType = 4
        SPIn2.GSParms.CrossedEfficacy = 3
        SPIn2.GSParms.CrossedFutility = 2
        SPIn2.GSParms.GSDesign = looks(0).GSDesign
        SPIn2.GSParms.GSDirection = looks(0).AlternativeHypo
        ReDim SPIn2.GSParms.OrigLabel(9)
        ReDim SPIn2.GSParms.ActiveLabel(9)
        SPIn2.GSParms.OrigLabel(1) = StringTable.GetResourceString(55286)
        SPIn2.GSParms.OrigLabel(2) = StringTable.GetResourceString(55301)
        SPIn2.GSParms.OrigLabel(3) = StringTable.GetResourceString(55330)
        SPIn2.GSParms.OrigLabel(4) = StringTable.GetResourceString(55359)
        SPIn2.GSParms.OrigLabel(5) = StringTable.GetResourceString(55388)
        SPIn2.GSParms.OrigLabel(6) = StringTable.GetResourceString(269006)
        SPIn2.GSParms.OrigLabel(7) = StringTable.GetResourceString(269045)

        ' These are the same label overrides as in the other plots, so design 4 gets both
        ' replacements.
        If looks(0).GSDesign = 1 Or looks(0).GSDesign = 4 Then SPIn2.GSParms.OrigLabel(2) = StringTable.GetResourceString(74792)
        If looks(0).GSDesign = 7 Or looks(0).GSDesign = 4 Then SPIn2.GSParms.OrigLabel(4) = StringTable.GetResourceString(74827)
        SPIn2.GSParms.BuildActiveLabels()
        ReDim SPIn2.GSParms.LineUpDown(9)
        SetLineUpDown(SPIn2, looks)
        ' Rows are filled for stages 1 to NumStages, with index 0 of Data2 left unused.
        For i = 1 To NumStages
            With Data2(i)
                .Text = subjects(i).Row.ToString
                .W = 1.0
                .F = 1.0
                If i <= currentLook Then
                    ' The observed z-statistic comes from row i of looks, while the bounds below
                    ' come from row currentLook.
                    .Y = looks(i).Z
                Else
                    .Y = -1.7E+308
                End If
                .Group = 1 'C1 and Fut is group 1
                ReDim .GS(0)
                ' The bounds are picked by test direction in the same way as in the information
                ' plot, with Hi and Lo swapped between LOWER and UPPER.
                Select Case looks(currentLook).BE.TestDirection
                    Case DesignModel.CRITICALVALUE1SIDEDTYPE.LOWER
                        .GS(0).Eff1 = looks(currentLook).BE.HiBndZ(i)
                        .GS(0).Eff2 = looks(currentLook).BH.LoBndZ(i)

                        .GS(0).Fut1 = looks(currentLook).BFE.LoBndZ(i)
                        .GS(0).Fut2 = looks(currentLook).BFH.HiBndZ(i)
                    Case DesignModel.CRITICALVALUE1SIDEDTYPE.UPPER
                        .GS(0).Eff1 = looks(currentLook).BE.LoBndZ(i)
                        .GS(0).Eff2 = looks(currentLook).BH.HiBndZ(i)

                        .GS(0).Fut1 = looks(currentLook).BFE.HiBndZ(i)
                        .GS(0).Fut2 = looks(currentLook).BFH.LoBndZ(i)
                End Select
                ' Same exact-equality test against plus or minus boundLimit as in the information plot.
                If .GS(0).Fut1 = boundLimit Or .GS(0).Fut1 = -boundLimit Then .GS(0).Fut1 = -1.7E+308
                If .GS(0).Fut2 = boundLimit Or .GS(0).Fut2 = -boundLimit Then .GS(0).Fut2 = -1.7E+308
                If .GS(0).Eff1 = boundLimit Or .GS(0).Eff1 = -boundLimit Then .GS(0).Eff1 = -1.7E+308
                If .GS(0).Eff2 = boundLimit Or .GS(0).Eff2 = -boundLimit Then .GS(0).Eff2 = -1.7E+308
                ' Info is stored here too even though x uses time, so each row carries both scales
                ' along with N = N1 + N2.
                .GS(0).Info = looks(currentLook).InfoVal(i)
                .GS(0).Time = looks(currentLook).TimeVal(i)
                .GS(0).N = looks(currentLook).N1(i) + looks(currentLook).N2(i)
                .GS(0).N1 = looks(currentLook).N1(i)
                .GS(0).N2 = looks(currentLook).N2(i)
                .GS(0).Look = i
                .GS(0).ZType = zTypes(i)
                ' Both branches resolve to looks(currentLook).TimeVal(i), so reached and later looks share
                ' one time scale.
                If i > currentLook Then
                    .X = looks(currentLook).TimeVal(i)
                Else
                    .X = .GS(0).Time
                End If

            End With
        Next i
        ' Setup size flag 3 goes with the time plot, and a stage count of zero skips output.
        If NumStages > 0 Then
            SPIn2.NumRows = NumStages
            ss = 3
            Call BuildPanelOutput(ss, SPIn2, Data2, design.NumPlots1, design.WmfName1, panelObjs(Key).Values2(0), panel)
        End If
    End Sub

    ''' <summary>
    ''' X is the look number itself. This sub has the same preconditions on looks, subjects, zTypes and
    ''' currentLook as the other two, with GSPlotType 1 and setup size flag 1.
    ''' </summary>
    Private Sub BuildGroupSeqPlotOne(ByRef currentLook As Integer, ByRef looks As DesignModel.LookType(), ByRef panelObjs As PanelObjects.PanelObjType(), ByRef design As DesignModel.GroupSequentialType, ByRef subjects As DesignModel.GSSubjectType(), ByRef boundLimit As Double, ByRef zTypes As Integer(), ByRef panel As Pass2023.PanelFrm)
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

        ' The same early exit applies: a negative count returns, and zero builds nothing and skips
        ' output.
        NumStages = looks(0).NumStages
        If NumStages < 0 Then Exit Sub

        SPIn2.CurveFitFlag = 3
        SPIn2.Formtype = PlotDrawing.FormType.Standard
        SPIn2.VariableLabels = 0

        ' Design 1 uses 1110 and 1111. From design 2 on, Key = 1240 + 2 × (design − 2) and NumIter
        ' = Key + 1, so design 3 gives 1242 and 1243.
        Select Case looks(0).GSDesign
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
        SPIn2.EditInteractive = panelObjs(NumIter).Values2(0)
        SPIn2.Overlay = 0
        ' The x label uses a different string from the information and time plots; the y label and
        ' title are shared.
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


        SPIn2.PlotSubType = panelObjs(Key).PlotSubType
        SPIn2.ShowRadiusPct = panelObjs(Key).ShowRadiusPct
        SPIn2.ShowNoInt = panelObjs(Key).ShowNoInt
        SPIn2.NumRows = NumStages
        ReDim Data2(NumStages)

        SPIn2.GSParms = design.GSParms.Clone
        ' GSPlotType 1 marks the look plot.
        SPIn2.GSParms.GSPlotType = 1
        SPIn2.GSParms.CrossedEfficacy = 3
        SPIn2.GSParms.CrossedFutility = 2
        SPIn2.GSParms.GSDesign = looks(0).GSDesign
        SPIn2.GSParms.GSDirection = looks(0).AlternativeHypo
        ReDim SPIn2.GSParms.OrigLabel(9)
        ReDim SPIn2.GSParms.ActiveLabel(9)
        SPIn2.GSParms.OrigLabel(1) = StringTable.GetResourceString(55286)
        SPIn2.GSParms.OrigLabel(2) = StringTable.GetResourceString(55301)
        SPIn2.GSParms.OrigLabel(3) = StringTable.GetResourceString(55330)
        SPIn2.GSParms.OrigLabel(4) = StringTable.GetResourceString(55359)
        SPIn2.GSParms.OrigLabel(5) = StringTable.GetResourceString(55388)
        SPIn2.GSParms.OrigLabel(6) = StringTable.GetResourceString(269006)
        SPIn2.GSParms.OrigLabel(7) = StringTable.GetResourceString(269045)

        ' Design 4 gets both label replacements, and they are made before BuildActiveLabels runs.
        If looks(0).GSDesign = 1 Or looks(0).GSDesign = 4 Then SPIn2.GSParms.OrigLabel(2) = StringTable.GetResourceString(74792)
        If looks(0).GSDesign = 7 Or looks(0).GSDesign = 4 Then SPIn2.GSParms.OrigLabel(4) = StringTable.GetResourceString(74827)
        SPIn2.GSParms.BuildActiveLabels()
        ReDim SPIn2.GSParms.LineUpDown(9)
        SetLineUpDown(SPIn2, looks)

        For i = 1 To NumStages
            With Data2(i)
                .Text = subjects(i).Row.ToString
                .W = 1.0
                .F = 1.0
                ' Stages sit evenly at x = 1 to NumStages whatever their information or time
                ' values, which are still stored in GS(0) below.
                .X = i
                ' Only looks 1 to currentLook have an observed statistic. Later looks get -1.7E+308.
                If i <= currentLook Then
                    .Y = looks(i).Z
                Else
                    .Y = -1.7E+308
                End If
                .Group = 1 'C1 and Fut is group 1
                ReDim .GS(0)
                ' Bounds again come from row currentLook for every stage, including stages already
                ' passed and stages not yet reached.
                Select Case looks(currentLook).BE.TestDirection
                    Case DesignModel.CRITICALVALUE1SIDEDTYPE.LOWER
                        .GS(0).Eff1 = looks(currentLook).BE.HiBndZ(i)
                        .GS(0).Eff2 = looks(currentLook).BH.LoBndZ(i)

                        .GS(0).Fut1 = looks(currentLook).BFE.LoBndZ(i)
                        .GS(0).Fut2 = looks(currentLook).BFH.HiBndZ(i)
                    Case DesignModel.CRITICALVALUE1SIDEDTYPE.UPPER
                        .GS(0).Eff1 = looks(currentLook).BE.LoBndZ(i)
                        .GS(0).Eff2 = looks(currentLook).BH.HiBndZ(i)

                        .GS(0).Fut1 = looks(currentLook).BFE.HiBndZ(i)
                        .GS(0).Fut2 = looks(currentLook).BFH.LoBndZ(i)
                End Select
                ' Exact equality against plus or minus boundLimit, as in the other two plots.
                If .GS(0).Fut1 = boundLimit Or .GS(0).Fut1 = -boundLimit Then .GS(0).Fut1 = -1.7E+308
                If .GS(0).Fut2 = boundLimit Or .GS(0).Fut2 = -boundLimit Then .GS(0).Fut2 = -1.7E+308
                If .GS(0).Eff1 = boundLimit Or .GS(0).Eff1 = -boundLimit Then .GS(0).Eff1 = -1.7E+308
                If .GS(0).Eff2 = boundLimit Or .GS(0).Eff2 = -boundLimit Then .GS(0).Eff2 = -1.7E+308
                ' Info, Time and the sample sizes are stored as in the other plots, even though
                ' none of them sets x here.
                .GS(0).Info = looks(currentLook).InfoVal(i)
                .GS(0).Time = looks(currentLook).TimeVal(i)
                .GS(0).N = looks(currentLook).N1(i) + looks(currentLook).N2(i)
                .GS(0).N1 = looks(currentLook).N1(i)
                .GS(0).N2 = looks(currentLook).N2(i)
                ' Look holds the same stage number as X.
                .GS(0).Look = i
                .GS(0).ZType = zTypes(i)
            End With
        Next i
        ' Setup size flag 1 goes with the look plot, and a stage count of zero skips output.
        If NumStages > 0 Then
            SPIn2.NumRows = NumStages
            ss = 1
            Call BuildPanelOutput(ss, SPIn2, Data2, design.NumPlots1, design.WmfName1, panelObjs(Key).Values2(0), panel)
        End If
    End Sub

End Module
