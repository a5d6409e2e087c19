' Builds the input for three charts of group-sequential look data and hands each to
' DesignModel.BuildPanelOutput. The three routines are the same except for the X value of each
' row: the information value (BuildInfoPlot), the time value (BuildTimePlot) or the look number
' (BuildStagePlot). Each one picks a plot panel and an edit panel from looks(0).GSDesign and fills
' a local parms structure from those panels and from resource strings. It then works on a clone of
' groupSeq.GSParms and fills one plotData row per look from looks(currentLook) and the other
' arrays. Within each routine the label array must be complete before BuildActiveLabels runs, and
' prepareGPO runs only after GSParms is fully set.
Imports RENLEVO1
Imports Pass2023

Partial Module DesignReport
    ''' <summary>
    ''' Builds the chart whose X axis is the information value. The arrays must reach index
    ''' numStages, which is looks(0).NumStages: looks, subjects, zTypes, and the InfoVal, TimeVal,
    ''' N1, N2 and bound arrays of looks(currentLook). This method assigns none of its ByRef
    ''' arguments.
    ''' </summary>
    Private Sub BuildInfoPlot(ByRef currentLook As Integer, ByRef looks As DesignModel.LookType(), ByRef panels As PanelObjects.PanelObjType(), ByRef groupSeq As DesignModel.GroupSequentialType, ByRef subjects() As DesignModel.GSSubjectType, ByRef boundLimit As Double, ByRef zTypes() As Integer, ByRef panelForm As PanelFrm)

        Dim editIndex As Integer
        Dim plotIndex As Integer            'PlotNum
        Dim lookIndex As Integer            'Loop Counter
        Dim numStages As Integer            'StageNum
        Dim clonedParms As PlotDrawing.SPL_GSType
        Dim parms As PlotDrawing.SpInParmsType2
        Dim plotData() As PlotDrawing.PlotArrayType2

        ' A negative stage count returns before anything is built. A count of zero still runs the
        ' setup, but the loop body never runs and the check at the end skips BuildPanelOutput.
        numStages = looks(0).NumStages
        If numStages < 0 Then Exit Sub

        parms.CurveFitFlag = 3
        parms.Formtype = PlotDrawing.FormType.Standard
        parms.VariableLabels = 0
        ' Maps GSDesign 1 to 9 onto a plot/edit panel pair, where the edit index is always the
        ' plot index plus one. For any other value both indices stay 0, so panels(0) is read for
        ' the options and the flag.
        Select Case looks(0).GSDesign
            Case 1
                plotIndex = 1167
                editIndex = 1168
            Case 2
                plotIndex = 1280
                editIndex = 1281
            Case 3
                plotIndex = 1282
                editIndex = 1283
            Case 4
                plotIndex = 1284
                editIndex = 1285
            Case 5
                plotIndex = 1286
                editIndex = 1287
            Case 6
                plotIndex = 1288
                editIndex = 1289
            Case 7
                plotIndex = 1290
                editIndex = 1291
            Case 8
                plotIndex = 1292
                editIndex = 1293
            Case 9
                plotIndex = 1294
                editIndex = 1295
        End Select

        parms.NumGroups = 1
        ' ReDim to NumGroups gives indices 0 and 1. Only index 1 is named, which matches Group = 1
        ' on every row below.
        ReDim parms.GroupName(parms.NumGroups)
        parms.GroupName(1) = StringTable.GetResourceString(268918)
        ' The interactive-edit flag comes from the edit panel, while the display options below
        ' come from the plot panel.
        parms.EditInteractive = panels(editIndex).Values2(0)
        parms.Overlay = 0
        parms.Labels.XVar = StringTable.GetResourceString(74411)
        parms.Labels.YVar = StringTable.GetResourceString(268933)
        parms.Labels.T = StringTable.GetResourceString(268963)
        parms.DataLabelVar = 0
        ' Both axis titles reuse the variable labels just set, so title and variable name are the
        ' same text.
        parms.Labels.X = parms.Labels.XVar
        parms.Labels.Y = parms.Labels.YVar
        parms.Labels.T1 = ""
        parms.OutMsg = parms.Labels.T
        parms.Labels.XVarDataType = PlotDrawing.VariableDataType.Numeric
        parms.Labels.YVarDataType = PlotDrawing.VariableDataType.Numeric
        With panels(plotIndex)
            parms.PlotSubType = .PlotSubType
            parms.ShowRadiusPct = .ShowRadiusPct
            parms.ShowNoInt = .ShowNoInt
        End With
        parms.NumRows = numStages
        ' Sizes the array to numStages + 1 entries. Index 0 is never filled, and rows 1..numStages
        ' match look numbers. For example, numStages = 3 gives indices 0..3 and fills rows 1, 2
        ' and 3.
        ReDim plotData(numStages)

        ' The settings that follow are written to the object returned by Clone, not assigned onto
        ' groupSeq.GSParms itself, which the other two builders also clone.
        clonedParms = CType(groupSeq.GSParms.Clone, PlotDrawing.SPL_GSType)
        parms.GSParms = clonedParms
        ' This builder uses plot type 3. The time builder uses 4 and the stage builder uses 1.
        parms.GSParms.GSPlotType = 3
        parms.GSParms.CrossedEfficacy = CrossEffType.EfficacyAbove
        parms.GSParms.CrossedFutility = CrossFutType.FutilityBelow
        parms.GSParms.GSDesign = looks(0).GSDesign
        parms.GSParms.GSDirection = looks(0).AlternativeHypo

        ' Ten label slots are allocated. Slots 1 to 7 are filled here, and 0, 8 and 9 are left
        ' unset.
        ReDim parms.GSParms.OrigLabel(9)
        ReDim parms.GSParms.ActiveLabel(9)
        parms.GSParms.OrigLabel(1) = StringTable.GetResourceString(55286)
        parms.GSParms.OrigLabel(2) = StringTable.GetResourceString(55301)
        parms.GSParms.OrigLabel(3) = StringTable.GetResourceString(55330)
        parms.GSParms.OrigLabel(4) = StringTable.GetResourceString(55359)
        parms.GSParms.OrigLabel(5) = StringTable.GetResourceString(55388)
        parms.GSParms.OrigLabel(6) = StringTable.GetResourceString(269006)
        parms.GSParms.OrigLabel(7) = StringTable.GetResourceString(269045)

        ' Designs 1 and 4 replace label 2, and designs 7 and 4 replace label 4. Design 4 therefore
        ' gets both replacements.
        If looks(0).GSDesign = 1 Or looks(0).GSDesign = 4 Then
            parms.GSParms.OrigLabel(2) = StringTable.GetResourceString(74792)
        End If

        If looks(0).GSDesign = 7 Or looks(0).GSDesign = 4 Then
            parms.GSParms.OrigLabel(4) = StringTable.GetResourceString(74827)
        End If

        ' Runs only after every OrigLabel override, so it works from the final label texts.
        parms.GSParms.BuildActiveLabels()
        ReDim parms.GSParms.LineUpDown(9)
        ' Receives parms only once GSParms, its labels and LineUpDown are in place.
        prepareGPO(parms, looks)

        For lookIndex = 1 To numStages
            ' The row text is the subject row stored for the same look number.
            plotData(lookIndex).Text = subjects(lookIndex).Row.ToString
            plotData(lookIndex).W = 1.0#
            plotData(lookIndex).F = 1.0#
            ' Only looks up to currentLook get a Y value, taken from each look's own Z. Later
            ' looks get -1.7E+308, which is close to the most negative Double. For example, with
            ' currentLook = 2 and numStages = 4, rows 1 and 2 take Z and rows 3 and 4 take
            ' -1.7E+308.
            If lookIndex <= currentLook Then
                plotData(lookIndex).Y = looks(lookIndex).Z
            Else : plotData(lookIndex).Y = -1.7E+308
            End If
            plotData(lookIndex).Group = 1
            ReDim plotData(lookIndex).GS(0)
            With plotData(lookIndex).GS(0)
                ' All four bounds come from looks(currentLook), not looks(lookIndex), so every row
                ' shows the boundaries stored on the current look. Direction 0 swaps HiBndZ and
                ' LoBndZ in each of the four assignments compared with direction 1. Any other
                ' TestDirection value assigns none of the four here.
                Select Case looks(currentLook).BE.TestDirection
                    Case 1
                        .Eff1 = looks(currentLook).BE.HiBndZ(lookIndex)
                        .Eff2 = looks(currentLook).BH.LoBndZ(lookIndex)
                        .Fut1 = looks(currentLook).BFE.LoBndZ(lookIndex)
                        .Fut2 = looks(currentLook).BFH.HiBndZ(lookIndex)

                    Case 0
                        .Eff1 = looks(currentLook).BE.LoBndZ(lookIndex)
                        .Eff2 = looks(currentLook).BH.HiBndZ(lookIndex)
                        .Fut1 = looks(currentLook).BFE.HiBndZ(lookIndex)
                        .Fut2 = looks(currentLook).BFH.LoBndZ(lookIndex)
                End Select

                ' These checks run after both branches. They replace any bound that exactly equals
                ' +boundLimit or -boundLimit with the same -1.7E+308 used for unreached Y values.
                ' For example, with boundLimit = 8, a Fut1 of -8 is replaced but -7.99 is kept.
                If .Fut1 = boundLimit Or .Fut1 = -boundLimit Then .Fut1 = -1.7E+308
                If .Fut2 = boundLimit Or .Fut2 = -boundLimit Then .Fut2 = -1.7E+308
                If .Eff1 = boundLimit Or .Eff1 = -boundLimit Then .Eff1 = -1.7E+308
                If .Eff2 = boundLimit Or .Eff2 = -boundLimit Then .Eff2 = -1.7E+308

                .Info = looks(currentLook).InfoVal(lookIndex)
                .Time = looks(currentLook).TimeVal(lookIndex)
                ' N and N1 both take the N1 value.
                .N = looks(currentLook).N1(lookIndex)
                .N1 = looks(currentLook).N1(lookIndex)
                .N2 = looks(currentLook).N2(lookIndex)
                .Look = lookIndex
                .ZType = zTypes(lookIndex)
                ' Both branches give the same number: GS(0).Info was just set from
                ' looks(currentLook).InfoVal(lookIndex).
                If lookIndex > currentLook Then
                    plotData(lookIndex).X = looks(currentLook).InfoVal(lookIndex)
                Else
                    plotData(lookIndex).X = plotData(lookIndex).GS(0).Info
                End If
            End With
        Next
        ' NumRows is set again to the same count. The first argument 0 selects this chart, and the
        ' time and stage builders pass 3 and 1.
        If numStages > 0 Then
            parms.NumRows = numStages
            DesignModel.BuildPanelOutput(0, parms, plotData, groupSeq.NumPlots1, groupSeq.WmfName1, panels(plotIndex).Values2(0), panelForm)
        End If
    End Sub
    ''' <summary>
    ''' Builds the chart whose X axis is the time value. It has the same preconditions and row
    ''' layout as BuildInfoPlot. It differs only in its panel pairs, its X-variable label, plot type
    ''' 4, TimeVal as X, and code 3 for BuildPanelOutput.
    ''' </summary>
    Private Sub BuildTimePlot(ByRef currentLook As Integer, ByRef looks As DesignModel.LookType(), ByRef panels As PanelObjects.PanelObjType(), ByRef groupSeq As DesignModel.GroupSequentialType, ByRef subjects() As DesignModel.GSSubjectType, ByRef boundLimit As Double, ByRef zTypes() As Integer, ByRef panelForm As PanelFrm)

        Dim editIndex As Integer
        Dim plotIndex As Integer            'PlotNum
        Dim lookIndex As Integer            'Loop Counter
        Dim numStages As Integer            'StageNum
        Dim clonedParms As PlotDrawing.SPL_GSType
        Dim parms As PlotDrawing.SpInParmsType2
        Dim plotData() As PlotDrawing.PlotArrayType2

        ' A negative count exits at once. A count of zero reaches the end without calling
        ' BuildPanelOutput.
        numStages = looks(0).NumStages
        If numStages < 0 Then Exit Sub

        parms.CurveFitFlag = 3
        parms.Formtype = PlotDrawing.FormType.Standard
        parms.VariableLabels = 0
        ' GSDesign 1 to 9 select the pairs 1334/1335 to 1350/1351, where the edit index is again
        ' the plot index plus one. Other values leave both at 0.
        Select Case looks(0).GSDesign
            Case 1
                plotIndex = 1334
                editIndex = 1335
            Case 2
                plotIndex = 1336
                editIndex = 1337
            Case 3
                plotIndex = 1338
                editIndex = 1339
            Case 4
                plotIndex = 1340
                editIndex = 1341
            Case 5
                plotIndex = 1342
                editIndex = 1343
            Case 6
                plotIndex = 1344
                editIndex = 1345
            Case 7
                plotIndex = 1346
                editIndex = 1347
            Case 8
                plotIndex = 1348
                editIndex = 1349
            Case 9
                plotIndex = 1350
                editIndex = 1351
        End Select

        parms.NumGroups = 1
        ReDim parms.GroupName(parms.NumGroups)
        parms.GroupName(1) = StringTable.GetResourceString(268918)
        parms.EditInteractive = panels(editIndex).Values2(0)
        parms.Overlay = 0
        ' Only this X-variable label differs from the information-axis builder. The Y label and
        ' title use the same resources.
        parms.Labels.XVar = StringTable.GetResourceString(74457)
        parms.Labels.YVar = StringTable.GetResourceString(268933)
        parms.Labels.T = StringTable.GetResourceString(268963)
        parms.DataLabelVar = 0
        parms.Labels.X = parms.Labels.XVar
        parms.Labels.Y = parms.Labels.YVar
        parms.Labels.T1 = ""
        parms.OutMsg = parms.Labels.T
        parms.Labels.XVarDataType = PlotDrawing.VariableDataType.Numeric
        parms.Labels.YVarDataType = PlotDrawing.VariableDataType.Numeric

        With panels(plotIndex)
            parms.PlotSubType = .PlotSubType
            parms.ShowRadiusPct = .ShowRadiusPct
            parms.ShowNoInt = .ShowNoInt
        End With

        parms.NumRows = numStages
        ReDim plotData(numStages)

        ' As in the other builders, the overrides below go to the cloned object rather than being
        ' assigned onto groupSeq.GSParms.
        clonedParms = CType(groupSeq.GSParms.Clone, PlotDrawing.SPL_GSType)
        parms.GSParms = clonedParms

        ' Plot type 4 marks this chart as the time-based one in the cloned settings.
        parms.GSParms.GSPlotType = 4
        parms.GSParms.CrossedEfficacy = CrossEffType.EfficacyAbove
        parms.GSParms.CrossedFutility = CrossFutType.FutilityBelow
        parms.GSParms.GSDesign = looks(0).GSDesign
        parms.GSParms.GSDirection = looks(0).AlternativeHypo

        ReDim parms.GSParms.OrigLabel(9)
        ReDim parms.GSParms.ActiveLabel(9)
        parms.GSParms.OrigLabel(1) = StringTable.GetResourceString(55286)
        parms.GSParms.OrigLabel(2) = StringTable.GetResourceString(55301)
        parms.GSParms.OrigLabel(3) = StringTable.GetResourceString(55330)
        parms.GSParms.OrigLabel(4) = StringTable.GetResourceString(55359)
        parms.GSParms.OrigLabel(5) = StringTable.GetResourceString(55388)
        parms.GSParms.OrigLabel(6) = StringTable.GetResourceString(269006)
        parms.GSParms.OrigLabel(7) = StringTable.GetResourceString(269045)

        ' Design 4 gets both label replacements, as in the other two builders.
        If looks(0).GSDesign = 1 Or looks(0).GSDesign = 4 Then
            parms.GSParms.OrigLabel(2) = StringTable.GetResourceString(74792)
        End If

        If looks(0).GSDesign = 7 Or looks(0).GSDesign = 4 Then
            parms.GSParms.OrigLabel(4) = StringTable.GetResourceString(74827)
        End If

        ' Called after the last OrigLabel change, so it works on the final texts.
        parms.GSParms.BuildActiveLabels()
        ReDim parms.GSParms.LineUpDown(9)
        prepareGPO(parms, looks)

        For lookIndex = 1 To numStages
            plotData(lookIndex).Text = subjects(lookIndex).Row.ToString
            plotData(lookIndex).W = 1.0#
            plotData(lookIndex).F = 1.0#
            ' Looks past currentLook get -1.7E+308 instead of a Z value.
            If lookIndex <= currentLook Then
                plotData(lookIndex).Y = looks(lookIndex).Z
            Else : plotData(lookIndex).Y = -1.7E+308
            End If
            plotData(lookIndex).Group = 1
            ReDim plotData(lookIndex).GS(0)
            With plotData(lookIndex).GS(0)
                ' All bounds are read from the current look's arrays at the row's look number.
                ' Direction 1 and direction 0 swap HiBndZ and LoBndZ.
                Select Case looks(currentLook).BE.TestDirection
                    Case 1
                        .Eff1 = looks(currentLook).BE.HiBndZ(lookIndex)
                        .Eff2 = looks(currentLook).BH.LoBndZ(lookIndex)
                        .Fut1 = looks(currentLook).BFE.LoBndZ(lookIndex)
                        .Fut2 = looks(currentLook).BFH.HiBndZ(lookIndex)

                    Case 0
                        .Eff1 = looks(currentLook).BE.LoBndZ(lookIndex)
                        .Eff2 = looks(currentLook).BH.HiBndZ(lookIndex)
                        .Fut1 = looks(currentLook).BFE.HiBndZ(lookIndex)
                        .Fut2 = looks(currentLook).BFH.LoBndZ(lookIndex)
                End Select

                ' An exact match with either sign of boundLimit is replaced by -1.7E+308. Values
                ' just inside the limit are kept.
                If .Fut1 = boundLimit Or .Fut1 = -boundLimit Then .Fut1 = -1.7E+308
                If .Fut2 = boundLimit Or .Fut2 = -boundLimit Then .Fut2 = -1.7E+308
                If .Eff1 = boundLimit Or .Eff1 = -boundLimit Then .Eff1 = -1.7E+308
                If .Eff2 = boundLimit Or .Eff2 = -boundLimit Then .Eff2 = -1.7E+308

                .Info = looks(currentLook).InfoVal(lookIndex)
                .Time = looks(currentLook).TimeVal(lookIndex)
                .N = looks(currentLook).N1(lookIndex)
                .N1 = looks(currentLook).N1(lookIndex)
                .N2 = looks(currentLook).N2(lookIndex)
                .Look = lookIndex
                .ZType = zTypes(lookIndex)
                ' Both branches give looks(currentLook).TimeVal(lookIndex), because GS(0).Time was
                ' just set from that same element.
                If lookIndex > currentLook Then
                    plotData(lookIndex).X = looks(currentLook).TimeVal(lookIndex)
                Else
                    plotData(lookIndex).X = plotData(lookIndex).GS(0).Time
                End If
            End With
        Next
        ' Skipped when numStages is 0. Code 3 selects the time chart in BuildPanelOutput.
        If numStages > 0 Then
            parms.NumRows = numStages

            DesignModel.BuildPanelOutput(3, parms, plotData, groupSeq.NumPlots1, groupSeq.WmfName1, panels(plotIndex).Values2(0), panelForm)
        End If
    End Sub
    ''' <summary>
    ''' Builds the chart whose X axis is the look number itself. It shares the setup and bound
    ''' handling of the other two builders but uses plot type 1 and code 1.
    ''' </summary>
    Private Sub BuildStagePlot(ByRef currentLook As Integer, ByRef looks As DesignModel.LookType(), ByRef panels As PanelObjects.PanelObjType(), ByRef groupSeq As DesignModel.GroupSequentialType, ByRef subjects() As DesignModel.GSSubjectType, ByRef boundLimit As Double, ByRef zTypes() As Integer, ByRef panelForm As PanelFrm)

        Dim editIndex As Integer
        Dim plotIndex As Integer            'PlotNum
        Dim lookIndex As Integer            'Loop Counter
        Dim numStages As Integer            'StageNum
        Dim clonedParms As PlotDrawing.SPL_GSType
        Dim parms As PlotDrawing.SpInParmsType2
        Dim plotData() As PlotDrawing.PlotArrayType2

        ' The negative and zero stage counts behave as in the other two builders.
        numStages = looks(0).NumStages
        If numStages < 0 Then Exit Sub

        parms.CurveFitFlag = 3
        parms.Formtype = PlotDrawing.FormType.Standard
        parms.VariableLabels = 0
        ' Design 1 maps to 1110/1111 and designs 2 to 9 to 1240/1241 through 1254/1255. The edit
        ' index is always the plot index plus one.
        Select Case looks(0).GSDesign
            Case 1
                plotIndex = 1110
                editIndex = 1111
            Case 2
                plotIndex = 1240
                editIndex = 1241
            Case 3
                plotIndex = 1242
                editIndex = 1243
            Case 4
                plotIndex = 1244
                editIndex = 1245
            Case 5
                plotIndex = 1246
                editIndex = 1247
            Case 6
                plotIndex = 1248
                editIndex = 1249
            Case 7
                plotIndex = 1250
                editIndex = 1251
            Case 8
                plotIndex = 1252
                editIndex = 1253
            Case 9
                plotIndex = 1254
                editIndex = 1255
        End Select
        parms.NumGroups = 1
        ReDim parms.GroupName(parms.NumGroups)
        parms.GroupName(1) = StringTable.GetResourceString(268918)
        parms.EditInteractive = panels(editIndex).Values2(0)
        parms.Overlay = 0
        ' Only the X-variable label differs from the other two builders.
        parms.Labels.XVar = StringTable.GetResourceString(74400)
        parms.Labels.YVar = StringTable.GetResourceString(268933)
        parms.Labels.T = StringTable.GetResourceString(268963)
        parms.DataLabelVar = 0
        parms.Labels.X = parms.Labels.XVar
        parms.Labels.Y = parms.Labels.YVar
        parms.Labels.T1 = ""
        parms.OutMsg = parms.Labels.T
        parms.Labels.XVarDataType = PlotDrawing.VariableDataType.Numeric
        parms.Labels.YVarDataType = PlotDrawing.VariableDataType.Numeric
        With panels(plotIndex)
            parms.PlotSubType = .PlotSubType
            parms.ShowRadiusPct = .ShowRadiusPct
            parms.ShowNoInt = .ShowNoInt
        End With

        parms.NumRows = numStages
        ' Row 0 is left unused, so the row index equals the look number.
        ReDim plotData(numStages)

        clonedParms = CType(groupSeq.GSParms.Clone, PlotDrawing.SPL_GSType)
        parms.GSParms = clonedParms

        ' Plot type 1 marks this chart as the stage-based one.
        parms.GSParms.GSPlotType = 1
        parms.GSParms.CrossedEfficacy = CrossEffType.EfficacyAbove
        parms.GSParms.CrossedFutility = CrossFutType.FutilityBelow
        parms.GSParms.GSDesign = looks(0).GSDesign
        parms.GSParms.GSDirection = looks(0).AlternativeHypo

        ReDim parms.GSParms.OrigLabel(9)
        ReDim parms.GSParms.ActiveLabel(9)
        parms.GSParms.OrigLabel(1) = StringTable.GetResourceString(55286)
        parms.GSParms.OrigLabel(2) = StringTable.GetResourceString(55301)
        parms.GSParms.OrigLabel(3) = StringTable.GetResourceString(55330)
        parms.GSParms.OrigLabel(4) = StringTable.GetResourceString(55359)
        parms.GSParms.OrigLabel(5) = StringTable.GetResourceString(55388)
        parms.GSParms.OrigLabel(6) = StringTable.GetResourceString(269006)
        parms.GSParms.OrigLabel(7) = StringTable.GetResourceString(269045)

        If looks(0).GSDesign = 1 Or looks(0).GSDesign = 4 Then
            parms.GSParms.OrigLabel(2) = StringTable.GetResourceString(74792)
        End If

        ' Designs 7 and 4 swap in the alternate fourth label, and design 4 also had label 2
        ' replaced above.
        If looks(0).GSDesign = 7 Or looks(0).GSDesign = 4 Then
            parms.GSParms.OrigLabel(4) = StringTable.GetResourceString(74827)
        End If

        parms.GSParms.BuildActiveLabels()
        ReDim parms.GSParms.LineUpDown(9)
        prepareGPO(parms, looks)

        For lookIndex = 1 To numStages
            plotData(lookIndex).Text = subjects(lookIndex).Row.ToString
            plotData(lookIndex).W = 1.0#
            plotData(lookIndex).F = 1.0#
            ' X is set before the Y branch, so every row, reached or not, gets an integer
            ' position. For example, numStages = 3 gives X = 1, 2, 3.
            plotData(lookIndex).X = lookIndex
            If lookIndex <= currentLook Then
                plotData(lookIndex).Y = looks(lookIndex).Z
            Else : plotData(lookIndex).Y = -1.7E+308
            End If
            plotData(lookIndex).Group = 1
            ReDim plotData(lookIndex).GS(0)
            With plotData(lookIndex).GS(0)
                ' As in the other builders, the bound arrays come from looks(currentLook) and the
                ' Hi/Lo choice flips with TestDirection.
                Select Case looks(currentLook).BE.TestDirection
                    Case 1
                        .Eff1 = looks(currentLook).BE.HiBndZ(lookIndex)
                        .Eff2 = looks(currentLook).BH.LoBndZ(lookIndex)
                        .Fut1 = looks(currentLook).BFE.LoBndZ(lookIndex)
                        .Fut2 = looks(currentLook).BFH.HiBndZ(lookIndex)

                    Case 0
                        .Eff1 = looks(currentLook).BE.LoBndZ(lookIndex)
                        .Eff2 = looks(currentLook).BH.HiBndZ(lookIndex)
                        .Fut1 = looks(currentLook).BFE.HiBndZ(lookIndex)
                        .Fut2 = looks(currentLook).BFH.LoBndZ(lookIndex)
                End Select

                ' An exact match with ±boundLimit becomes -1.7E+308, the same value given to
                ' unreached Y.
                If .Fut1 = boundLimit Or .Fut1 = -boundLimit Then .Fut1 = -1.7E+308
                If .Fut2 = boundLimit Or .Fut2 = -boundLimit Then .Fut2 = -1.7E+308
                If .Eff1 = boundLimit Or .Eff1 = -boundLimit Then .Eff1 = -1.7E+308
                If .Eff2 = boundLimit Or .Eff2 = -boundLimit Then .Eff2 = -1.7E+308

                .Info = looks(currentLook).InfoVal(lookIndex)
                .Time = looks(currentLook).TimeVal(lookIndex)
                .N = looks(currentLook).N1(lookIndex)
                .N1 = looks(currentLook).N1(lookIndex)
                .N2 = looks(currentLook).N2(lookIndex)
                .Look = lookIndex
                ' Unlike the other builders, X does not depend on Info or Time here, so no branch
                ' on currentLook follows.
                .ZType = zTypes(lookIndex)
            End With
        Next
        If numStages > 0 Then
            parms.NumRows = numStages
            ' Code 1 selects the stage chart. The output count and file name come from groupSeq,
            ' and the last flag from the plot panel's Values2(0).
            DesignModel.BuildPanelOutput(1, parms, plotData, groupSeq.NumPlots1, groupSeq.WmfName1, panels(plotIndex).Values2(0), panelForm)

        End If
    End Sub
End Module
