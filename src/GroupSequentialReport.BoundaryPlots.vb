' Builds three group sequential boundary charts: one over information, one over time and one over
' look number. Each routine finds a panel slot and an edit slot from the design code in looks(0),
' then fills one group of plot settings and copies GSParms. It then builds one point row per look.
' Each row holds the observed Z up to currentLook, and the bounds and sample sizes from the
' currentLook record. The result goes to DesignModel.BuildPanelOutput. The three routines share
' the same layout: slot 0 of every per-look array is skipped, and looks 1..numStages are read.
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Math
Imports System.IO.File
Imports Nevron.Chart.WinForm
Imports Nevron.Chart
Imports Microsoft.VisualBasic.PowerPacks
Partial Module GroupSequentialReport
    ''' <summary>
    ''' Draws the bounds against information. The X value of each point is the information level
    ''' that the currentLook record stores for that look. Caller arrays looks, subjects and zTypes
    ''' must all be indexable from 1 to looks(0).NumStages.
    ''' </summary>
    Private Sub BuildEfficacyPlot(ByRef currentLook As Integer, ByRef looks() As DesignModel.LookType, ByRef panelObjects() As PanelObjects.PanelObjType, ByRef groupSeq As DesignModel.GroupSequentialType, ByRef subjects() As DesignModel.GSSubjectType, ByRef boundLimit As Double, ByRef zTypes() As Integer, ByRef panel As Pass2023.PanelFrm)
        Dim panelIndex, editIndex As Integer
        Dim plotParms As PlotDrawing.SpInParmsType2
        Dim plotArray() As PlotDrawing.PlotArrayType2
        Dim look As Integer
        ' looks(0) carries the settings for the whole design (NumStages, GSDesign,
        ' AlternativeHypo), while looks(1..numStages) carry the data for each look.
        Dim numStages As Integer = looks(0).NumStages
        'Return on error
        If numStages < 0 Then Exit Sub

        plotParms.CurveFitFlag = 3
        plotParms.Formtype = PlotDrawing.FormType.Standard
        plotParms.VariableLabels = 0

        ' Designs 1 to 9 each map to a fixed pair of panel and edit indices. Any other code leaves
        ' both at 0, so the settings below are read from panelObjects(0).
        Select Case looks(0).GSDesign

            Case 1
                panelIndex = 1167
                editIndex = 1168
            Case 2
                panelIndex = 1280
                editIndex = 1281
            Case 3
                panelIndex = 1282
                editIndex = 1283
            Case 4
                panelIndex = 1284
                editIndex = 1285
            Case 5
                panelIndex = 1286
                editIndex = 1287
            Case 6
                panelIndex = 1288
                editIndex = 1289
            Case 7
                panelIndex = 1290
                editIndex = 1291
            Case 8
                panelIndex = 1292
                editIndex = 1293
            Case 9
                panelIndex = 1294
                editIndex = 1295
        End Select

        plotParms.NumGroups = 1
        ' GroupName is sized 0..1 and only slot 1 is used, matching the single group that every
        ' point is assigned to.
        ReDim plotParms.GroupName(plotParms.NumGroups)
        plotParms.GroupName(1) = StringTable.GetResourceString(268918)
        ' CInt rounds the edit object's first value to the nearest integer, with ties going to the
        ' even number, before storing it as the interactive flag.
        plotParms.EditInteractive = CInt(panelObjects(editIndex).Values2(0))
        plotParms.Overlay = 0

        plotParms.Labels.XVar = StringTable.GetResourceString(74411)
        plotParms.Labels.YVar = StringTable.GetResourceString(268933)
        plotParms.Labels.T = StringTable.GetResourceString(268963)
        plotParms.DataLabelVar = 0

        plotParms.Labels.X = plotParms.Labels.XVar
        plotParms.Labels.Y = plotParms.Labels.YVar
        plotParms.Labels.T1 = ""
        plotParms.OutMsg = plotParms.Labels.T

        plotParms.Labels.XVarDataType = PlotDrawing.VariableDataType.Numeric
        plotParms.Labels.YVarDataType = PlotDrawing.VariableDataType.Numeric

        ' These display options come from the panel object chosen by the design code, so each
        ' design keeps its own chart preferences.
        plotParms.PlotSubType = panelObjects(panelIndex).PlotSubType
        plotParms.ShowRadiusPct = panelObjects(panelIndex).ShowRadiusPct
        plotParms.ShowNoInt = panelObjects(panelIndex).ShowNoInt

        plotParms.NumRows = numStages
        ' The array spans 0..numStages, but only rows 1..numStages are filled. Row 0 keeps default
        ' values.
        ReDim plotArray(numStages)

        ' The fixed plot type and crossing codes below are written onto the object that Clone
        ' returned, not onto groupSeq.GSParms itself.
        plotParms.GSParms = groupSeq.GSParms.Clone

        plotParms.GSParms.GSPlotType = 3
        plotParms.GSParms.CrossedEfficacy = 3
        plotParms.GSParms.CrossedFutility = 2
        plotParms.GSParms.GSDesign = looks(0).GSDesign
        plotParms.GSParms.GSDirection = looks(0).AlternativeHypo

        ' Both label arrays span 0..9. Only entries 1 to 7 receive text below, so entries 0, 8 and
        ' 9 stay Nothing.
        ReDim plotParms.GSParms.OrigLabel(9)
        ReDim plotParms.GSParms.ActiveLabel(9)

        plotParms.GSParms.OrigLabel(1) = StringTable.GetResourceString(55286)
        plotParms.GSParms.OrigLabel(2) = StringTable.GetResourceString(55301)
        plotParms.GSParms.OrigLabel(3) = StringTable.GetResourceString(55330)
        plotParms.GSParms.OrigLabel(4) = StringTable.GetResourceString(55359)
        plotParms.GSParms.OrigLabel(5) = StringTable.GetResourceString(55388)
        plotParms.GSParms.OrigLabel(6) = StringTable.GetResourceString(269006)
        plotParms.GSParms.OrigLabel(7) = StringTable.GetResourceString(269045)
        ' Design 4 meets both conditions, so it replaces labels 2 and 4. Designs 1 and 7 each
        ' replace just one.
        If looks(0).GSDesign = 1 Or looks(0).GSDesign = 4 Then
            plotParms.GSParms.OrigLabel(2) = StringTable.GetResourceString(74792)
        End If
        If looks(0).GSDesign = 7 Or looks(0).GSDesign = 4 Then
            plotParms.GSParms.OrigLabel(4) = StringTable.GetResourceString(74827)
        End If

        ' Called only after every OrigLabel entry, including the design-specific replacements, has
        ' been set.
        plotParms.GSParms.BuildActiveLabels()

        ReDim plotParms.GSParms.LineUpDown(9)

        ' AssignStageSettings gets the plot settings with the label and LineUpDown arrays already
        ' sized, along with the full looks array.
        Call AssignStageSettings(plotParms, looks)

        For look = 1 To numStages

            ' The point text is the Row of the matching subject, so subjects needs an entry for
            ' every look up to numStages.
            plotArray(look).Text = subjects(look).Row.ToString
            plotArray(look).W = 1
            plotArray(look).F = 1

            ' Looks already reached show their own observed Z; later looks get -1.7E+308, close to
            ' the most negative Double. Example: with currentLook = 2 and numStages = 4, rows 1
            ' and 2 take looks(1).Z and looks(2).Z, and rows 3 and 4 take -1.7E+308.
            If look <= currentLook Then
                plotArray(look).Y = looks(look).Z
            Else
                plotArray(look).Y = -1.7E+308
            End If

            plotArray(look).Group = 1

            ReDim plotArray(look).GS(0)
            With plotArray(look).GS(0)

                ' All bounds for every row come from the currentLook record, not from the row's
                ' own look. A TestDirection other than 0 or 1 assigns nothing, so all four bounds
                ' stay 0.
                Select Case looks(currentLook).BE.TestDirection

                    Case 1  'Reject H0 when Z is above critical value

                        ' For an upper-tail test, efficacy comes from the upper BE bound and the
                        ' lower BH bound. Futility comes from the lower BFE bound and the upper
                        ' BFH bound.
                        .Eff1 = looks(currentLook).BE.HiBndZ(look)
                        .Eff2 = looks(currentLook).BH.LoBndZ(look)
                        .Fut1 = looks(currentLook).BFE.LoBndZ(look)
                        .Fut2 = looks(currentLook).BFH.HiBndZ(look)

                    Case 0  'Reject H0 when Z is below critical value

                        ' For a lower-tail test, every bound swaps to the opposite side of the
                        ' same four records.
                        .Eff1 = looks(currentLook).BE.LoBndZ(look)
                        .Eff2 = looks(currentLook).BH.HiBndZ(look)
                        .Fut1 = looks(currentLook).BFE.HiBndZ(look)
                        .Fut2 = looks(currentLook).BFH.LoBndZ(look)

                End Select
                ' A bound equal to plus or minus boundLimit is replaced with the same -1.7E+308
                ' used for unobserved Z. Example: with boundLimit = 8, a Fut1 of -8 becomes
                ' -1.7E+308, while 2.1 is kept.
                If .Fut1 = boundLimit Or .Fut1 = -boundLimit Then .Fut1 = -1.7E+308
                If .Fut2 = boundLimit Or .Fut2 = -boundLimit Then .Fut2 = -1.7E+308

                If .Eff1 = boundLimit Or .Eff1 = -boundLimit Then .Eff1 = -1.7E+308
                If .Eff2 = boundLimit Or .Eff2 = -boundLimit Then .Eff2 = -1.7E+308

                .Info = looks(currentLook).InfoVal(look)
                .Time = looks(currentLook).TimeVal(look)
                ' N is the total across both groups, for example N1 = 40 and N2 = 45 give N = 85.
                .N = looks(currentLook).N1(look) + looks(currentLook).N2(look)
                .N1 = looks(currentLook).N1(look)
                .N2 = looks(currentLook).N2(look)
                .Look = look

                ' zTypes is read per look, so it must cover indices 1 to numStages.
                .ZType = zTypes(look)
            End With

            ' Both branches give the information level for this look taken from the currentLook
            ' record, so future looks keep their planned position on the axis.
            If look > currentLook Then
                plotArray(look).X = looks(currentLook).InfoVal(look)
            Else
                plotArray(look).X = plotArray(look).GS(0).Info
            End If

        Next look

        'Check if ok to plot
        If numStages > 0 Then

            plotParms.NumRows = numStages
            ' The first argument 0 selects this chart's output kind. The chart count and file name
            ' come from the NumPlots1 and WmfName1 fields of groupSeq, and the panel object's
            ' first value is passed as well.
            DesignModel.BuildPanelOutput(0, plotParms, plotArray, groupSeq.NumPlots1, groupSeq.WmfName1, panelObjects(panelIndex).Values2(0), panel)

        End If

    End Sub
    ''' <summary>
    ''' Same construction as BuildEfficacyPlot, except for three things. The X axis uses the time
    ''' value of each look, the X label is different, and the plot type and output kind are 4 and 3.
    ''' </summary>
    Private Sub BuildTimePlot(ByRef currentLook As Integer, ByRef looks() As DesignModel.LookType, ByRef panelObjects() As PanelObjects.PanelObjType, ByRef groupSeq As DesignModel.GroupSequentialType, ByRef subjects() As DesignModel.GSSubjectType, ByRef boundLimit As Double, ByRef zTypes() As Integer, ByRef panel As Pass2023.PanelFrm)
        Dim panelIndex, editIndex As Integer
        Dim plotParms As PlotDrawing.SpInParmsType2
        Dim plotArray() As PlotDrawing.PlotArrayType2
        Dim look As Integer
        Dim numStages As Integer = looks(0).NumStages
        'Return on error
        If numStages < 0 Then Exit Sub

        plotParms.CurveFitFlag = 3
        plotParms.Formtype = PlotDrawing.FormType.Standard
        plotParms.VariableLabels = 0

        ' The panel index range differs from the other two charts, so this chart keeps its own
        ' settings for each design. Codes outside 1 to 9 again fall back to index 0.
        Select Case looks(0).GSDesign

            Case 1
                panelIndex = 1334
                editIndex = 1335
            Case 2
                panelIndex = 1336
                editIndex = 1337
            Case 3
                panelIndex = 1338
                editIndex = 1339
            Case 4
                panelIndex = 1340
                editIndex = 1341
            Case 5
                panelIndex = 1342
                editIndex = 1343
            Case 6
                panelIndex = 1344
                editIndex = 1345
            Case 7
                panelIndex = 1346
                editIndex = 1347
            Case 8
                panelIndex = 1348
                editIndex = 1349
            Case 9
                panelIndex = 1350
                editIndex = 1351
        End Select

        plotParms.NumGroups = 1
        ReDim plotParms.GroupName(plotParms.NumGroups)
        plotParms.GroupName(1) = StringTable.GetResourceString(268918)
        plotParms.EditInteractive = CInt(panelObjects(editIndex).Values2(0))
        plotParms.Overlay = 0

        plotParms.Labels.XVar = StringTable.GetResourceString(74457)
        plotParms.Labels.YVar = StringTable.GetResourceString(268933)
        plotParms.Labels.T = StringTable.GetResourceString(268963)
        plotParms.DataLabelVar = 0

        plotParms.Labels.X = plotParms.Labels.XVar
        plotParms.Labels.Y = plotParms.Labels.YVar
        plotParms.Labels.T1 = ""
        plotParms.OutMsg = plotParms.Labels.T

        plotParms.Labels.XVarDataType = PlotDrawing.VariableDataType.Numeric
        plotParms.Labels.YVarDataType = PlotDrawing.VariableDataType.Numeric

        plotParms.PlotSubType = panelObjects(panelIndex).PlotSubType
        plotParms.ShowRadiusPct = panelObjects(panelIndex).ShowRadiusPct
        plotParms.ShowNoInt = panelObjects(panelIndex).ShowNoInt

        plotParms.NumRows = numStages
        ReDim plotArray(numStages)

        plotParms.GSParms = groupSeq.GSParms.Clone

        ' Plot type 4 is the only GSParms field that separates this chart from the other two. The
        ' crossing codes, design and direction are set exactly as before.
        plotParms.GSParms.GSPlotType = 4
        plotParms.GSParms.CrossedEfficacy = 3
        plotParms.GSParms.CrossedFutility = 2
        plotParms.GSParms.GSDesign = looks(0).GSDesign
        plotParms.GSParms.GSDirection = looks(0).AlternativeHypo

        ReDim plotParms.GSParms.OrigLabel(9)
        ReDim plotParms.GSParms.ActiveLabel(9)

        plotParms.GSParms.OrigLabel(1) = StringTable.GetResourceString(55286)
        plotParms.GSParms.OrigLabel(2) = StringTable.GetResourceString(55301)
        plotParms.GSParms.OrigLabel(3) = StringTable.GetResourceString(55330)
        plotParms.GSParms.OrigLabel(4) = StringTable.GetResourceString(55359)
        plotParms.GSParms.OrigLabel(5) = StringTable.GetResourceString(55388)
        plotParms.GSParms.OrigLabel(6) = StringTable.GetResourceString(269006)
        plotParms.GSParms.OrigLabel(7) = StringTable.GetResourceString(269045)
        If looks(0).GSDesign = 1 Or looks(0).GSDesign = 4 Then
            plotParms.GSParms.OrigLabel(2) = StringTable.GetResourceString(74792)
        End If
        If looks(0).GSDesign = 7 Or looks(0).GSDesign = 4 Then
            plotParms.GSParms.OrigLabel(4) = StringTable.GetResourceString(74827)
        End If

        plotParms.GSParms.BuildActiveLabels()

        ReDim plotParms.GSParms.LineUpDown(9)

        Call AssignStageSettings(plotParms, looks)

        For look = 1 To numStages

            plotArray(look).Text = subjects(look).Row.ToString
            plotArray(look).W = 1
            plotArray(look).F = 1

            ' As in the efficacy chart, only looks up to currentLook carry an observed Z. Later
            ' rows get the -1.7E+308 value.
            If look <= currentLook Then
                plotArray(look).Y = looks(look).Z
            Else
                plotArray(look).Y = -1.7E+308
            End If

            plotArray(look).Group = 1

            ReDim plotArray(look).GS(0)
            With plotArray(look).GS(0)

                ' Bounds again come from the currentLook record, with the same upper-tail and
                ' lower-tail mapping.
                Select Case looks(currentLook).BE.TestDirection

                    Case 1  'Reject H0 when Z is above critical value

                        .Eff1 = looks(currentLook).BE.HiBndZ(look)
                        .Eff2 = looks(currentLook).BH.LoBndZ(look)
                        .Fut1 = looks(currentLook).BFE.LoBndZ(look)
                        .Fut2 = looks(currentLook).BFH.HiBndZ(look)

                    Case 0  'Reject H0 when Z is below critical value

                        .Eff1 = looks(currentLook).BE.LoBndZ(look)
                        .Eff2 = looks(currentLook).BH.HiBndZ(look)
                        .Fut1 = looks(currentLook).BFE.HiBndZ(look)
                        .Fut2 = looks(currentLook).BFH.LoBndZ(look)

                End Select
                ' Bounds at plus or minus boundLimit are replaced just as in the efficacy chart,
                ' so both charts hide the same bound points.
                If .Fut1 = boundLimit Or .Fut1 = -boundLimit Then .Fut1 = -1.7E+308
                If .Fut2 = boundLimit Or .Fut2 = -boundLimit Then .Fut2 = -1.7E+308

                If .Eff1 = boundLimit Or .Eff1 = -boundLimit Then .Eff1 = -1.7E+308
                If .Eff2 = boundLimit Or .Eff2 = -boundLimit Then .Eff2 = -1.7E+308

                .Info = looks(currentLook).InfoVal(look)
                .Time = looks(currentLook).TimeVal(look)
                .N = looks(currentLook).N1(look) + looks(currentLook).N2(look)
                .N1 = looks(currentLook).N1(look)
                .N2 = looks(currentLook).N2(look)
                .Look = look

                .ZType = zTypes(look)
            End With

            ' X is the time value that the currentLook record stores for this look. The Time field
            ' assigned above holds the same value for looks already reached.
            If look > currentLook Then
                plotArray(look).X = looks(currentLook).TimeVal(look)
            Else
                plotArray(look).X = plotArray(look).GS(0).Time
            End If

        Next look

        'Check if ok to plot
        If numStages > 0 Then

            plotParms.NumRows = numStages
            ' Output kind 3 writes into the same groupSeq plot count and file name fields as the
            ' other two charts.
            DesignModel.BuildPanelOutput(3, plotParms, plotArray, groupSeq.NumPlots1, groupSeq.WmfName1, panelObjects(panelIndex).Values2(0), panel)

        End If

    End Sub
    ''' <summary>
    ''' Same construction as the other two charts, but the X axis is the look number itself, the
    ''' plot type is 1 and the output kind is 1.
    ''' </summary>
    Private Sub BuildBoundaryPlot(ByRef currentLook As Integer, ByRef looks() As DesignModel.LookType, ByRef panelObjects() As PanelObjects.PanelObjType, ByRef groupSeq As DesignModel.GroupSequentialType, ByRef subjects() As DesignModel.GSSubjectType, ByRef boundLimit As Double, ByRef zTypes() As Integer, ByRef panel As Pass2023.PanelFrm)
        Dim panelIndex, editIndex As Integer
        Dim plotParms As PlotDrawing.SpInParmsType2
        Dim plotArray() As PlotDrawing.PlotArrayType2
        Dim look As Integer
        Dim numStages As Integer = looks(0).NumStages
        'Return on error
        If numStages < 0 Then Exit Sub

        plotParms.CurveFitFlag = 3
        plotParms.Formtype = PlotDrawing.FormType.Standard
        plotParms.VariableLabels = 0

        ' Designs 1 to 9 map to this chart's own block of panel and edit indices. Design 1 stands
        ' apart from the even-numbered run used by designs 2 to 9.
        Select Case looks(0).GSDesign

            Case 1
                panelIndex = 1110
                editIndex = 1111
            Case 2
                panelIndex = 1240
                editIndex = 1241
            Case 3
                panelIndex = 1242
                editIndex = 1243
            Case 4
                panelIndex = 1244
                editIndex = 1245
            Case 5
                panelIndex = 1246
                editIndex = 1247
            Case 6
                panelIndex = 1248
                editIndex = 1249
            Case 7
                panelIndex = 1250
                editIndex = 1251
            Case 8
                panelIndex = 1252
                editIndex = 1253
            Case 9
                panelIndex = 1254
                editIndex = 1255
        End Select

        plotParms.NumGroups = 1
        ReDim plotParms.GroupName(plotParms.NumGroups)
        plotParms.GroupName(1) = StringTable.GetResourceString(268918)
        plotParms.EditInteractive = CInt(panelObjects(editIndex).Values2(0))
        plotParms.Overlay = 0

        plotParms.Labels.XVar = StringTable.GetResourceString(74400)
        plotParms.Labels.YVar = StringTable.GetResourceString(268933)
        plotParms.Labels.T = StringTable.GetResourceString(268963)
        plotParms.DataLabelVar = 0

        plotParms.Labels.X = plotParms.Labels.XVar
        plotParms.Labels.Y = plotParms.Labels.YVar
        plotParms.Labels.T1 = ""
        plotParms.OutMsg = plotParms.Labels.T

        plotParms.Labels.XVarDataType = PlotDrawing.VariableDataType.Numeric
        plotParms.Labels.YVarDataType = PlotDrawing.VariableDataType.Numeric

        plotParms.PlotSubType = panelObjects(panelIndex).PlotSubType
        plotParms.ShowRadiusPct = panelObjects(panelIndex).ShowRadiusPct
        plotParms.ShowNoInt = panelObjects(panelIndex).ShowNoInt

        plotParms.NumRows = numStages
        ReDim plotArray(numStages)

        plotParms.GSParms = groupSeq.GSParms.Clone

        ' Plot type 1 marks this chart. The crossing codes match the other two charts.
        plotParms.GSParms.GSPlotType = 1
        plotParms.GSParms.CrossedEfficacy = 3
        plotParms.GSParms.CrossedFutility = 2
        plotParms.GSParms.GSDesign = looks(0).GSDesign
        plotParms.GSParms.GSDirection = looks(0).AlternativeHypo

        ReDim plotParms.GSParms.OrigLabel(9)
        ReDim plotParms.GSParms.ActiveLabel(9)

        plotParms.GSParms.OrigLabel(1) = StringTable.GetResourceString(55286)
        plotParms.GSParms.OrigLabel(2) = StringTable.GetResourceString(55301)
        plotParms.GSParms.OrigLabel(3) = StringTable.GetResourceString(55330)
        plotParms.GSParms.OrigLabel(4) = StringTable.GetResourceString(55359)
        plotParms.GSParms.OrigLabel(5) = StringTable.GetResourceString(55388)
        plotParms.GSParms.OrigLabel(6) = StringTable.GetResourceString(269006)
        plotParms.GSParms.OrigLabel(7) = StringTable.GetResourceString(269045)
        If looks(0).GSDesign = 1 Or looks(0).GSDesign = 4 Then
            plotParms.GSParms.OrigLabel(2) = StringTable.GetResourceString(74792)
        End If
        If looks(0).GSDesign = 7 Or looks(0).GSDesign = 4 Then
            plotParms.GSParms.OrigLabel(4) = StringTable.GetResourceString(74827)
        End If

        plotParms.GSParms.BuildActiveLabels()

        ReDim plotParms.GSParms.LineUpDown(9)

        Call AssignStageSettings(plotParms, looks)

        For look = 1 To numStages

            plotArray(look).Text = subjects(look).Row.ToString
            plotArray(look).W = 1
            plotArray(look).F = 1

            ' Using the look number for X places every row at 1, 2, 3 and so on, whether or not
            ' that look has been reached. That is why this chart needs no branch on currentLook
            ' for X.
            plotArray(look).X = look

            ' Y follows the same rule as the other charts: an observed Z up to currentLook, and
            ' -1.7E+308 after it.
            If look <= currentLook Then
                plotArray(look).Y = looks(look).Z
            Else
                plotArray(look).Y = -1.7E+308
            End If

            plotArray(look).Group = 1

            ReDim plotArray(look).GS(0)
            With plotArray(look).GS(0)

                ' Bound selection is identical to the other charts, so all three show the same
                ' bound values, just along different axes.
                Select Case looks(currentLook).BE.TestDirection

                    Case 1  'Reject H0 when Z is above critical value

                        .Eff1 = looks(currentLook).BE.HiBndZ(look)
                        .Eff2 = looks(currentLook).BH.LoBndZ(look)
                        .Fut1 = looks(currentLook).BFE.LoBndZ(look)
                        .Fut2 = looks(currentLook).BFH.HiBndZ(look)

                    Case 0  'Reject H0 when Z is below critical value

                        .Eff1 = looks(currentLook).BE.LoBndZ(look)
                        .Eff2 = looks(currentLook).BH.HiBndZ(look)
                        .Fut1 = looks(currentLook).BFE.HiBndZ(look)
                        .Fut2 = looks(currentLook).BFH.LoBndZ(look)

                End Select
                ' Bounds at plus or minus boundLimit are replaced with -1.7E+308 in the same way
                ' as in the other charts.
                If .Fut1 = boundLimit Or .Fut1 = -boundLimit Then .Fut1 = -1.7E+308
                If .Fut2 = boundLimit Or .Fut2 = -boundLimit Then .Fut2 = -1.7E+308

                If .Eff1 = boundLimit Or .Eff1 = -boundLimit Then .Eff1 = -1.7E+308
                If .Eff2 = boundLimit Or .Eff2 = -boundLimit Then .Eff2 = -1.7E+308

                .Info = looks(currentLook).InfoVal(look)
                .Time = looks(currentLook).TimeVal(look)
                .N = looks(currentLook).N1(look) + looks(currentLook).N2(look)
                .N1 = looks(currentLook).N1(look)
                .N2 = looks(currentLook).N2(look)
                .Look = look

                ' Info, Time and the sample sizes are still stored per row, even though X here is
                ' only the look number.
                .ZType = zTypes(look)
            End With
        Next look

        'Check if ok to plot
        If numStages > 0 Then

            plotParms.NumRows = numStages
            ' Output kind 1 is passed with the boundary chart's own panel object value. Nothing is
            ' written when numStages is 0.
            DesignModel.BuildPanelOutput(1, plotParms, plotArray, groupSeq.NumPlots1, groupSeq.WmfName1, panelObjects(panelIndex).Values2(0), panel)

        End If

    End Sub

End Module
