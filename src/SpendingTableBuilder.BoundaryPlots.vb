' Builds three group-sequential boundary plots from the stage results in LookValue and hands each
' one to BuildPanelOutput for display on PanelPtr: the X axis is the information value in
' BuildInformationPlot, the time value in BuildTimePlot and the look number in BuildLookPlot. Each
' method follows the same path. It takes a pair of PanelObj indices from the design code in
' LookValue(0).GSDesign and fills an SpInParmsType2 header with labels, panel settings and a
' private copy of GSPValue.GSParms. It then fills one PlotArrayType2 row per planned look, with
' the observed Z up to LastStage and boundaries read from the LastStage look. LookValue(0)
' supplies the design-wide values, so LastStage must index a LookValue entry whose per-look arrays
' reach NumStages.
Partial Module SpendingTableBuilder


    ''' <summary>
    ''' Plots each look against its information value; rows past LastStage still get boundaries and
    ''' an X position, but their Y is -1.7E+308.
    ''' </summary>
    Private Sub BuildInformationPlot(ByRef LastStage As Integer, ByRef LookValue() As LookType, ByRef PanelObj() As PanelObjType, ByRef GSPValue As GroupSequentialType, ByRef SubjNum() As GSSubjectType, ByRef GSInfinity As Double, ByRef GSZType() As Integer, ByRef PanelPtr As Pass2023.PanelFrm)
        ' NumStages sets both the row count and the highest index read from SubjNum, GSZType and
        ' the LastStage arrays. A negative count returns at once; zero builds the header but skips
        ' the output call at the end.
        Dim NumPlots As Integer = LookValue(0).NumStages
        If NumPlots < 0 Then Exit Sub
        Dim SPPlotPtr As SpInParmsType2
        SPPlotPtr.CurveFitFlag = 3
        SPPlotPtr.Formtype = FormType.Standard
        SPPlotPtr.VariableLabels = 0
        ' Design codes 1 to 9 select a pair of consecutive PanelObj entries. PanInd1 supplies the
        ' plot subtype, display flags and the last BuildPanelOutput argument; PanInd2 supplies the
        ' interactive-edit flag. Any other code leaves both at 0, so PanelObj(0) is read instead.
        Dim PanInd1, PanInd2 As Integer
        Select Case LookValue(0).GSDesign
            Case 1
                PanInd1 = 1167 : PanInd2 = 1168
            Case 2
                PanInd1 = 1280 : PanInd2 = 1281
            Case 3
                PanInd1 = 1282 : PanInd2 = 1283
            Case 4
                PanInd1 = 1284 : PanInd2 = 1285
            Case 5
                PanInd1 = 1286 : PanInd2 = 1287
            Case 6
                PanInd1 = 1288 : PanInd2 = 1289
            Case 7
                PanInd1 = 1290 : PanInd2 = 1291
            Case 8
                PanInd1 = 1292 : PanInd2 = 1293
            Case 9
                PanInd1 = 1294 : PanInd2 = 1295
        End Select
        SPPlotPtr.NumGroups = 1
        ' The ReDim gives indices 0..1, and only index 1 is used, matching Group = 1 on every row.
        ReDim SPPlotPtr.GroupName(SPPlotPtr.NumGroups)
        SPPlotPtr.GroupName(1) = StringTable.GetResourceString(268918)
        ' CInt throws if Values2(0) of the PanInd2 panel object cannot be converted to an integer.
        SPPlotPtr.EditInteractive = CInt(PanelObj(PanInd2).Values2(0))
        SPPlotPtr.Overlay = 0
        SPPlotPtr.Labels.XVar = StringTable.GetResourceString(74411)
        SPPlotPtr.Labels.YVar = StringTable.GetResourceString(268933)
        SPPlotPtr.Labels.T = StringTable.GetResourceString(268963)
        SPPlotPtr.DataLabelVar = 0
        SPPlotPtr.Labels.X = SPPlotPtr.Labels.XVar
        SPPlotPtr.Labels.Y = SPPlotPtr.Labels.YVar
        SPPlotPtr.Labels.T1 = ""
        SPPlotPtr.OutMsg = SPPlotPtr.Labels.T
        SPPlotPtr.Labels.XVarDataType = VariableDataType.Numeric
        SPPlotPtr.Labels.YVarDataType = VariableDataType.Numeric
        SPPlotPtr.PlotSubType = PanelObj(PanInd1).PlotSubType
        SPPlotPtr.ShowRadiusPct = PanelObj(PanInd1).ShowRadiusPct
        SPPlotPtr.ShowNoInt = PanelObj(PanInd1).ShowNoInt
        SPPlotPtr.NumRows = NumPlots
        Dim SPPlot(NumPlots) As PlotArrayType2
        ' Works on a clone, so the fields assigned and arrays re-dimensioned below change only
        ' this plot's copy. GSPValue.GSParms keeps its own values for the other two plots.
        SPPlotPtr.GSParms = CType(GSPValue.GSParms.Clone, SPL_GSType)
        SPPlotPtr.GSParms.GSPlotType = 3
        SPPlotPtr.GSParms.CrossedEfficacy = 3
        SPPlotPtr.GSParms.CrossedFutility = 2
        SPPlotPtr.GSParms.GSDesign = LookValue(0).GSDesign
        SPPlotPtr.GSParms.GSDirection = LookValue(0).AlternativeHypo
        ' Both label arrays span 0..9 and lose any contents from the clone, but only slots 1 to 7
        ' of OrigLabel are filled here.
        ReDim SPPlotPtr.GSParms.OrigLabel(9)
        ReDim SPPlotPtr.GSParms.ActiveLabel(9)
        SPPlotPtr.GSParms.OrigLabel(1) = StringTable.GetResourceString(55286)
        SPPlotPtr.GSParms.OrigLabel(2) = StringTable.GetResourceString(55301)
        SPPlotPtr.GSParms.OrigLabel(3) = StringTable.GetResourceString(55330)
        SPPlotPtr.GSParms.OrigLabel(4) = StringTable.GetResourceString(55359)
        SPPlotPtr.GSParms.OrigLabel(5) = StringTable.GetResourceString(55388)
        SPPlotPtr.GSParms.OrigLabel(6) = StringTable.GetResourceString(269006)
        SPPlotPtr.GSParms.OrigLabel(7) = StringTable.GetResourceString(269045)
        ' Design 4 matches both overrides and replaces labels 2 and 4. Designs 1 and 7 replace
        ' only label 2 and label 4 respectively.
        If LookValue(0).GSDesign = 1 Or LookValue(0).GSDesign = 4 Then SPPlotPtr.GSParms.OrigLabel(2) = StringTable.GetResourceString(74792)
        If LookValue(0).GSDesign = 7 Or LookValue(0).GSDesign = 4 Then SPPlotPtr.GSParms.OrigLabel(4) = StringTable.GetResourceString(74827)
        ' Called only after every OrigLabel slot, including the design-specific overrides, has
        ' been set.
        SPPlotPtr.GSParms.BuildActiveLabels()
        ReDim SPPlotPtr.GSParms.LineUpDown(9)
        ' Runs after GSParms is complete and before any row exists, so it sees the finished header
        ' but no plot data.
        SetUpDefault(SPPlotPtr, LookValue)
        Dim I As Integer
        ' SPPlot(0) is never filled; rows 1 to NumPlots map one to one to looks 1 to NumPlots.
        For I = 1 To NumPlots
            With SPPlot(I)
                .Text = SubjNum(I).Row.ToString
                .W = 1.0# : .F = 1.0#

                ' Example: NumStages = 5 and LastStage = 3 give rows 1 to 3 the Z of LookValue(1),
                ' (2) and (3), and rows 4 and 5 the value -1.7E+308. All five rows still take
                ' their boundaries from LookValue(3) at indices 1 to 5.
                If I <= LastStage Then
                    .Y = LookValue(I).Z
                Else
                    .Y = -1.7E+308
                End If
                .Group = 1
                ReDim .GS(0)
                With .GS(0)
                    ' TestDirection 1 takes Eff1 from BE.HiBndZ and Fut1 from BFE.LoBndZ; 0 swaps
                    ' every Hi/Lo choice for all four bounds. Any other value assigns none of the
                    ' four bounds, so they keep whatever the new GS(0) element holds.
                    Select Case LookValue(LastStage).BE.TestDirection
                        Case 1
                            .Eff1 = LookValue(LastStage).BE.HiBndZ(I)
                            .Eff2 = LookValue(LastStage).BH.LoBndZ(I)
                            .Fut1 = LookValue(LastStage).BFE.LoBndZ(I)
                            .Fut2 = LookValue(LastStage).BFH.HiBndZ(I)
                        Case 0
                            .Eff1 = LookValue(LastStage).BE.LoBndZ(I)
                            .Eff2 = LookValue(LastStage).BH.HiBndZ(I)
                            .Fut1 = LookValue(LastStage).BFE.HiBndZ(I)
                            .Fut2 = LookValue(LastStage).BFH.LoBndZ(I)
                    End Select
                    ' Both +GSInfinity and -GSInfinity become the same value, -1.7E+308, so the
                    ' sign of an infinite bound is lost. The test is exact equality, so finite
                    ' values near GSInfinity pass through unchanged.
                    If .Fut1 = GSInfinity Or .Fut1 = -GSInfinity Then .Fut1 = -1.7E+308
                    If .Fut2 = GSInfinity Or .Fut2 = -GSInfinity Then .Fut2 = -1.7E+308
                    If .Eff1 = GSInfinity Or .Eff1 = -GSInfinity Then .Eff1 = -1.7E+308
                    If .Eff2 = GSInfinity Or .Eff2 = -GSInfinity Then .Eff2 = -1.7E+308
                    .Info = LookValue(LastStage).InfoVal(I)
                    .Time = LookValue(LastStage).TimeVal(I)
                    ' N and N1 both read the N1 array; only N2 reads N2.
                    .N = LookValue(LastStage).N1(I)
                    .N1 = LookValue(LastStage).N1(I)
                    .N2 = LookValue(LastStage).N2(I)
                    .Look = I
                    .ZType = GSZType(I)
                End With
                ' Both branches yield LookValue(LastStage).InfoVal(I), because .Info was set from
                ' that same element just above.
                If I > LastStage Then
                    .X = LookValue(LastStage).InfoVal(I)
                Else
                    .X = SPPlot(I).GS(0).Info
                End If
            End With
        Next I
        ' With zero looks nothing reaches BuildPanelOutput. NumRows is reassigned the same
        ' NumPlots it already holds, and the leading 0 is what this plot passes where the other
        ' two pass 3 and 1.
        If NumPlots > 0 Then
            SPPlotPtr.NumRows = NumPlots
            BuildPanelOutput(0, SPPlotPtr, SPPlot, GSPValue.NumPlots1, GSPValue.WmfName1, PanelObj(PanInd1).Values2(0), PanelPtr)
        End If
    End Sub
    ''' <summary>
    ''' Same construction as the information plot, except for the PanelObj pair, the X-axis label
    ''' resource, GSPlotType 4, output mode 3 and X taken from the look times.
    ''' </summary>
    Private Sub BuildTimePlot(ByRef LastStage As Integer, ByRef LookValue() As LookType, ByRef PanelObj() As PanelObjType, ByRef GSPValue As GroupSequentialType, ByRef SubjNum() As GSSubjectType, ByRef GSInfinity As Double, ByRef GSZType() As Integer, ByRef PanelPtr As Pass2023.PanelFrm)
        Dim NumPlots As Integer = LookValue(0).NumStages
        If NumPlots < 0 Then Exit Sub
        Dim SPPlotPtr As SpInParmsType2
        SPPlotPtr.CurveFitFlag = 3
        SPPlotPtr.Formtype = FormType.Standard
        SPPlotPtr.VariableLabels = 0
        ' The pairs here run 1334/1335 up to 1350/1351 in steps of two. An unlisted design again
        ' falls back to PanelObj(0).
        Dim PanInd1, PanInd2 As Integer
        Select Case LookValue(0).GSDesign
            Case 1
                PanInd1 = 1334 : PanInd2 = 1335
            Case 2
                PanInd1 = 1336 : PanInd2 = 1337
            Case 3
                PanInd1 = 1338 : PanInd2 = 1339
            Case 4
                PanInd1 = 1340 : PanInd2 = 1341
            Case 5
                PanInd1 = 1342 : PanInd2 = 1343
            Case 6
                PanInd1 = 1344 : PanInd2 = 1345
            Case 7
                PanInd1 = 1346 : PanInd2 = 1347
            Case 8
                PanInd1 = 1348 : PanInd2 = 1349
            Case 9
                PanInd1 = 1350 : PanInd2 = 1351
        End Select
        SPPlotPtr.NumGroups = 1
        ReDim SPPlotPtr.GroupName(SPPlotPtr.NumGroups)
        SPPlotPtr.GroupName(1) = StringTable.GetResourceString(268918)
        SPPlotPtr.EditInteractive = CInt(PanelObj(PanInd2).Values2(0))
        SPPlotPtr.Overlay = 0
        SPPlotPtr.Labels.XVar = StringTable.GetResourceString(74457)
        SPPlotPtr.Labels.YVar = StringTable.GetResourceString(268933)
        SPPlotPtr.Labels.T = StringTable.GetResourceString(268963)
        SPPlotPtr.DataLabelVar = 0
        SPPlotPtr.Labels.X = SPPlotPtr.Labels.XVar
        SPPlotPtr.Labels.Y = SPPlotPtr.Labels.YVar
        SPPlotPtr.Labels.T1 = ""
        SPPlotPtr.OutMsg = SPPlotPtr.Labels.T
        SPPlotPtr.Labels.XVarDataType = VariableDataType.Numeric
        SPPlotPtr.Labels.YVarDataType = VariableDataType.Numeric
        SPPlotPtr.PlotSubType = PanelObj(PanInd1).PlotSubType
        SPPlotPtr.ShowRadiusPct = PanelObj(PanInd1).ShowRadiusPct
        SPPlotPtr.ShowNoInt = PanelObj(PanInd1).ShowNoInt
        SPPlotPtr.NumRows = NumPlots
        Dim SPPlot(NumPlots) As PlotArrayType2
        ' The clone keeps this plot's GSPlotType of 4 and its relabelled arrays away from the
        ' shared GSPValue.GSParms.
        SPPlotPtr.GSParms = CType(GSPValue.GSParms.Clone, SPL_GSType)
        SPPlotPtr.GSParms.GSPlotType = 4
        SPPlotPtr.GSParms.CrossedEfficacy = 3
        SPPlotPtr.GSParms.CrossedFutility = 2
        SPPlotPtr.GSParms.GSDesign = LookValue(0).GSDesign
        SPPlotPtr.GSParms.GSDirection = LookValue(0).AlternativeHypo
        ReDim SPPlotPtr.GSParms.OrigLabel(9)
        ReDim SPPlotPtr.GSParms.ActiveLabel(9)
        SPPlotPtr.GSParms.OrigLabel(1) = StringTable.GetResourceString(55286)
        SPPlotPtr.GSParms.OrigLabel(2) = StringTable.GetResourceString(55301)
        SPPlotPtr.GSParms.OrigLabel(3) = StringTable.GetResourceString(55330)
        SPPlotPtr.GSParms.OrigLabel(4) = StringTable.GetResourceString(55359)
        SPPlotPtr.GSParms.OrigLabel(5) = StringTable.GetResourceString(55388)
        SPPlotPtr.GSParms.OrigLabel(6) = StringTable.GetResourceString(269006)
        SPPlotPtr.GSParms.OrigLabel(7) = StringTable.GetResourceString(269045)
        ' The same design-specific label overrides as the information plot; both must precede
        ' BuildActiveLabels.
        If LookValue(0).GSDesign = 1 Or LookValue(0).GSDesign = 4 Then SPPlotPtr.GSParms.OrigLabel(2) = StringTable.GetResourceString(74792)
        If LookValue(0).GSDesign = 7 Or LookValue(0).GSDesign = 4 Then SPPlotPtr.GSParms.OrigLabel(4) = StringTable.GetResourceString(74827)
        SPPlotPtr.GSParms.BuildActiveLabels()
        ReDim SPPlotPtr.GSParms.LineUpDown(9)
        SetUpDefault(SPPlotPtr, LookValue)
        Dim I As Integer
        For I = 1 To NumPlots
            With SPPlot(I)
                .Text = SubjNum(I).Row.ToString
                .W = 1.0#
                .F = 1.0#
                ' Looks beyond LastStage get Y = -1.7E+308, so only completed looks carry an
                ' observed Z.
                If I <= LastStage Then
                    .Y = LookValue(I).Z
                Else
                    .Y = -1.7E+308
                End If
                .Group = 1
                ReDim .GS(0)
                With .GS(0)
                    ' The boundaries come from the LastStage look for every row, even rows at or
                    ' before LastStage, whose Y comes from their own look.
                    Select Case LookValue(LastStage).BE.TestDirection
                        Case 1
                            .Eff1 = LookValue(LastStage).BE.HiBndZ(I)
                            .Eff2 = LookValue(LastStage).BH.LoBndZ(I)
                            .Fut1 = LookValue(LastStage).BFE.LoBndZ(I)
                            .Fut2 = LookValue(LastStage).BFH.HiBndZ(I)
                        Case 0
                            .Eff1 = LookValue(LastStage).BE.LoBndZ(I)
                            .Eff2 = LookValue(LastStage).BH.HiBndZ(I)
                            .Fut1 = LookValue(LastStage).BFE.HiBndZ(I)
                            .Fut2 = LookValue(LastStage).BFH.LoBndZ(I)
                    End Select
                    ' Any bound equal to either infinity marker is replaced with -1.7E+308 before
                    ' plotting, whichever sign it had.
                    If .Fut1 = GSInfinity Or .Fut1 = -GSInfinity Then .Fut1 = -1.7E+308
                    If .Fut2 = GSInfinity Or .Fut2 = -GSInfinity Then .Fut2 = -1.7E+308
                    If .Eff1 = GSInfinity Or .Eff1 = -GSInfinity Then .Eff1 = -1.7E+308
                    If .Eff2 = GSInfinity Or .Eff2 = -GSInfinity Then .Eff2 = -1.7E+308
                    .Info = LookValue(LastStage).InfoVal(I)
                    .Time = LookValue(LastStage).TimeVal(I)
                    .N = LookValue(LastStage).N1(I)
                    .N1 = LookValue(LastStage).N1(I)
                    .N2 = LookValue(LastStage).N2(I)
                    .Look = I
                    .ZType = GSZType(I)
                End With
                ' Either branch gives TimeVal(I) of the LastStage look, since .Time was just
                ' copied from it. Example: TimeVal = {_, 0.25, 0.5, 1.0} places rows 1 to 3 at X =
                ' 0.25, 0.5 and 1.0.
                If I > LastStage Then
                    .X = LookValue(LastStage).TimeVal(I)
                Else
                    .X = SPPlot(I).GS(0).Time
                End If
            End With
        Next I
        ' Mode 3 and the PanInd1 panel object's Values2(0) are passed with the filled header and
        ' rows.
        If NumPlots > 0 Then
            SPPlotPtr.NumRows = NumPlots
            BuildPanelOutput(3, SPPlotPtr, SPPlot, GSPValue.NumPlots1, GSPValue.WmfName1, PanelObj(PanInd1).Values2(0), PanelPtr)
        End If
    End Sub
    ''' <summary>
    ''' Plots each look at its look number on the X axis, using the PanelObj pairs 1110/1111 and
    ''' 1240/1241 to 1254/1255 and GSPlotType 1.
    ''' </summary>
    Private Sub BuildLookPlot(ByRef LastStage As Integer, ByRef LookValue() As LookType, ByRef PanelObj() As PanelObjType, ByRef GSPValue As GroupSequentialType, ByRef SubjNum() As GSSubjectType, ByRef GSInfinity As Double, ByRef GSZType() As Integer, ByRef PanelPtr As Pass2023.PanelFrm)
        Dim NumPlots As Integer = LookValue(0).NumStages
        If NumPlots < 0 Then Exit Sub
        Dim SPPlotPtr As SpInParmsType2
        SPPlotPtr.CurveFitFlag = 3
        SPPlotPtr.Formtype = FormType.Standard
        SPPlotPtr.VariableLabels = 0
        Dim PanInd1, PanInd2 As Integer
        Select Case LookValue(0).GSDesign
            Case 1
                PanInd1 = 1110 : PanInd2 = 1111
            Case 2
                PanInd1 = 1240 : PanInd2 = 1241
            Case 3
                PanInd1 = 1242 : PanInd2 = 1243
            Case 4
                PanInd1 = 1244 : PanInd2 = 1245
            Case 5
                PanInd1 = 1246 : PanInd2 = 1247
            Case 6
                PanInd1 = 1248 : PanInd2 = 1249
            Case 7
                PanInd1 = 1250 : PanInd2 = 1251
            Case 8
                PanInd1 = 1252 : PanInd2 = 1253
            Case 9
                PanInd1 = 1254 : PanInd2 = 1255
        End Select
        SPPlotPtr.NumGroups = 1
        ReDim SPPlotPtr.GroupName(SPPlotPtr.NumGroups)
        SPPlotPtr.GroupName(1) = StringTable.GetResourceString(268918)
        ' The interactive-edit setting comes from the second PanelObj of the pair, and the display
        ' settings below come from the first.
        SPPlotPtr.EditInteractive = CInt(PanelObj(PanInd2).Values2(0))
        SPPlotPtr.Overlay = 0
        SPPlotPtr.Labels.XVar = StringTable.GetResourceString(74400)
        SPPlotPtr.Labels.YVar = StringTable.GetResourceString(268933)
        SPPlotPtr.Labels.T = StringTable.GetResourceString(268963)
        SPPlotPtr.DataLabelVar = 0
        SPPlotPtr.Labels.X = SPPlotPtr.Labels.XVar
        SPPlotPtr.Labels.Y = SPPlotPtr.Labels.YVar
        SPPlotPtr.Labels.T1 = ""
        SPPlotPtr.OutMsg = SPPlotPtr.Labels.T
        SPPlotPtr.Labels.XVarDataType = VariableDataType.Numeric
        SPPlotPtr.Labels.YVarDataType = VariableDataType.Numeric
        SPPlotPtr.PlotSubType = PanelObj(PanInd1).PlotSubType
        SPPlotPtr.ShowRadiusPct = PanelObj(PanInd1).ShowRadiusPct
        SPPlotPtr.ShowNoInt = PanelObj(PanInd1).ShowNoInt
        SPPlotPtr.NumRows = NumPlots
        Dim SPPlot(NumPlots) As PlotArrayType2
        ' The cloned parameters get GSPlotType 1 and the same crossed-efficacy and
        ' crossed-futility codes as the other two plots.
        SPPlotPtr.GSParms = CType(GSPValue.GSParms.Clone, SPL_GSType)
        SPPlotPtr.GSParms.GSPlotType = 1
        SPPlotPtr.GSParms.CrossedEfficacy = 3
        SPPlotPtr.GSParms.CrossedFutility = 2
        SPPlotPtr.GSParms.GSDesign = LookValue(0).GSDesign
        SPPlotPtr.GSParms.GSDirection = LookValue(0).AlternativeHypo
        ReDim SPPlotPtr.GSParms.OrigLabel(9)
        ReDim SPPlotPtr.GSParms.ActiveLabel(9)
        SPPlotPtr.GSParms.OrigLabel(1) = StringTable.GetResourceString(55286)
        SPPlotPtr.GSParms.OrigLabel(2) = StringTable.GetResourceString(55301)
        SPPlotPtr.GSParms.OrigLabel(3) = StringTable.GetResourceString(55330)
        SPPlotPtr.GSParms.OrigLabel(4) = StringTable.GetResourceString(55359)
        SPPlotPtr.GSParms.OrigLabel(5) = StringTable.GetResourceString(55388)
        SPPlotPtr.GSParms.OrigLabel(6) = StringTable.GetResourceString(269006)
        SPPlotPtr.GSParms.OrigLabel(7) = StringTable.GetResourceString(269045)
        If LookValue(0).GSDesign = 1 Or LookValue(0).GSDesign = 4 Then SPPlotPtr.GSParms.OrigLabel(2) = StringTable.GetResourceString(74792)
        If LookValue(0).GSDesign = 7 Or LookValue(0).GSDesign = 4 Then SPPlotPtr.GSParms.OrigLabel(4) = StringTable.GetResourceString(74827)
        SPPlotPtr.GSParms.BuildActiveLabels()
        ReDim SPPlotPtr.GSParms.LineUpDown(9)
        SetUpDefault(SPPlotPtr, LookValue)
        Dim I As Integer
        ' Unlike the other two plots, X is set before the Y branch and does not depend on
        ' LastStage.
        For I = 1 To NumPlots
            With SPPlot(I)
                .Text = SubjNum(I).Row.ToString
                .W = 1.0#
                .F = 1.0#
                ' Example: five looks give X = 1, 2, 3, 4, 5, evenly spaced whatever their
                ' information or time values.
                .X = I
                If I <= LastStage Then
                    .Y = LookValue(I).Z
                Else
                    .Y = -1.7E+308
                End If
                .Group = 1
                ReDim .GS(0)
                With .GS(0)
                    Select Case LookValue(LastStage).BE.TestDirection
                        Case 1
                            .Eff1 = LookValue(LastStage).BE.HiBndZ(I)
                            .Eff2 = LookValue(LastStage).BH.LoBndZ(I)
                            .Fut1 = LookValue(LastStage).BFE.LoBndZ(I)
                            .Fut2 = LookValue(LastStage).BFH.HiBndZ(I)
                        Case 0
                            .Eff1 = LookValue(LastStage).BE.LoBndZ(I)
                            .Eff2 = LookValue(LastStage).BH.HiBndZ(I)
                            .Fut1 = LookValue(LastStage).BFE.HiBndZ(I)
                            .Fut2 = LookValue(LastStage).BFH.LoBndZ(I)
                    End Select
                    If .Fut1 = GSInfinity Or .Fut1 = -GSInfinity Then .Fut1 = -1.7E+308
                    If .Fut2 = GSInfinity Or .Fut2 = -GSInfinity Then .Fut2 = -1.7E+308
                    If .Eff1 = GSInfinity Or .Eff1 = -GSInfinity Then .Eff1 = -1.7E+308
                    If .Eff2 = GSInfinity Or .Eff2 = -GSInfinity Then .Eff2 = -1.7E+308
                    ' Info and Time are stored on each row even though this plot's X does not use
                    ' them.
                    .Info = LookValue(LastStage).InfoVal(I)
                    .Time = LookValue(LastStage).TimeVal(I)
                    .N = LookValue(LastStage).N1(I)
                    .N1 = LookValue(LastStage).N1(I)
                    .N2 = LookValue(LastStage).N2(I)
                    .Look = I
                    .ZType = GSZType(I)
                End With
            End With
        Next I
        ' Mode 1 marks this plot in BuildPanelOutput. GSPValue.NumPlots1 and GSPValue.WmfName1 are
        ' passed exactly as in the other two methods.
        If NumPlots > 0 Then
            SPPlotPtr.NumRows = NumPlots
            BuildPanelOutput(1, SPPlotPtr, SPPlot, GSPValue.NumPlots1, GSPValue.WmfName1, PanelObj(PanInd1).Values2(0), PanelPtr)
        End If
    End Sub
End Module
