Partial Module BoundaryReport

    ''' <summary>
    ''' Fills the line directions of the group-sequential plot from the test direction of the
    ''' design (looks(0)): LineUpDown(k) is +1 for a boundary crossed upward, -1 for one crossed
    ''' downward and 0 for the other lines. Lines 2 to 5 are the efficacy bounds Eff1 and Eff2 and
    ''' the futility bounds Fut1 and Fut2; with direction 1 efficacy lies above.
    ''' </summary>
    Public Sub SetLineUpDown(ByRef parms As PlotDrawing.SpInParmsType2, ByRef looks() As DesignModel.LookType)
        With parms.GSParms
            If .LineUpDown Is Nothing OrElse .LineUpDown.Length < 10 Then ReDim .LineUpDown(9)
            Dim up As Integer = If(CInt(looks(0).BE.TestDirection) = 1, 1, -1)
            Array.Clear(.LineUpDown, 0, .LineUpDown.Length)
            .LineUpDown(2) = up
            .LineUpDown(3) = -up
            .LineUpDown(4) = -up
            .LineUpDown(5) = up
        End With
    End Sub

    ' The same step under the names of the plot builders that call it.
    Public Sub ApplyLookSettings(ByRef parms As PlotDrawing.SpInParmsType2, ByRef looks() As DesignModel.LookType)
        SetLineUpDown(parms, looks)
    End Sub
    Public Sub ApplyGSPlotSettings(ByRef parms As PlotDrawing.SpInParmsType2, ByRef looks() As DesignModel.LookType)
        SetLineUpDown(parms, looks)
    End Sub
    Public Sub SetupGSPlotParms(ByRef parms As PlotDrawing.SpInParmsType2, ByRef looks() As DesignModel.LookType)
        SetLineUpDown(parms, looks)
    End Sub
    Public Sub CreateArraySPL(ByRef parms As PlotDrawing.SpInParmsType2, ByRef looks() As DesignModel.LookType)
        SetLineUpDown(parms, looks)
    End Sub
    Public Sub SetupBoundaryLines(ByRef parms As PlotDrawing.SpInParmsType2, ByRef looks() As DesignModel.LookType)
        SetLineUpDown(parms, looks)
    End Sub
    Public Sub SetupBoundaryAxis(ByRef parms As PlotDrawing.SpInParmsType2, ByRef looks() As DesignModel.LookType)
        SetLineUpDown(parms, looks)
    End Sub
    Public Sub SetBoundaryLineStyles(ByRef parms As PlotDrawing.SpInParmsType2, ByRef looks() As DesignModel.LookType)
        SetLineUpDown(parms, looks)
    End Sub
    Public Sub ConfigureLookLabels(ByRef parms As PlotDrawing.SpInParmsType2, ByRef looks() As DesignModel.LookType)
        SetLineUpDown(parms, looks)
    End Sub
    Public Sub ConfigureBoundaryLines(ByRef parms As PlotDrawing.SpInParmsType2, ByRef looks() As DesignModel.LookType)
        SetLineUpDown(parms, looks)
    End Sub
    Public Sub prepareGPO(ByRef parms As PlotDrawing.SpInParmsType2, ByRef looks() As DesignModel.LookType)
        SetLineUpDown(parms, looks)
    End Sub
    Public Sub CPMAssignGSLabels2(ByRef parms As PlotDrawing.SpInParmsType2, ByRef looks() As DesignModel.LookType)
        SetLineUpDown(parms, looks)
    End Sub
    Public Sub AssignStageSettings(ByRef parms As PlotDrawing.SpInParmsType2, ByRef looks() As DesignModel.LookType)
        SetLineUpDown(parms, looks)
    End Sub
    Public Sub LabelDire(ByRef parms As PlotDrawing.SpInParmsType2, ByRef looks() As DesignModel.LookType)
        SetLineUpDown(parms, looks)
    End Sub
    Public Sub PlotForm(ByRef parms As PlotDrawing.SpInParmsType2, ByRef looks() As DesignModel.LookType)
        SetLineUpDown(parms, looks)
    End Sub
    Public Sub GetBoundsLabels(ByRef parms As PlotDrawing.SpInParmsType2, ByRef looks() As DesignModel.LookType)
        SetLineUpDown(parms, looks)
    End Sub
    Public Sub ApplyLookOptions(ByRef parms As PlotDrawing.SpInParmsType2, ByRef looks() As DesignModel.LookType)
        SetLineUpDown(parms, looks)
    End Sub
    Public Sub LoadInfoFractions(ByRef parms As PlotDrawing.SpInParmsType2, ByRef looks() As DesignModel.LookType)
        SetLineUpDown(parms, looks)
    End Sub
    Public Sub SetUpDefault(ByRef parms As PlotDrawing.SpInParmsType2, ByRef looks() As DesignModel.LookType)
        SetLineUpDown(parms, looks)
    End Sub

    ''' <summary>The third group-sequential chart (panel flag 1163): observed z and the bounds
    ''' against elapsed time. The nine-argument form carries a method flag it does not need.</summary>
    Public Sub BuildGroupSequentialPlot(ByRef currentLook As Integer, ByRef looks() As DesignModel.LookType, ByRef panelObjs() As PanelObjects.PanelObjType, ByRef design As DesignModel.GroupSequentialType, ByRef subjects() As DesignModel.GSSubjectType, ByRef boundLimit As Double, ByRef zTypes() As Integer, ByRef panel As Pass2023.PanelFrm)
        BuildTimeBoundaryPlot(currentLook, looks, panelObjs, design, subjects, boundLimit, zTypes, panel)
    End Sub
    Public Sub BuildGroupSequentialPlot(ByRef currentLook As Integer, ByRef looks() As DesignModel.LookType, ByRef panelObjs() As PanelObjects.PanelObjType, ByRef design As DesignModel.GroupSequentialType, ByRef subjects() As DesignModel.GSSubjectType, ByRef boundLimit As Double, ByVal method As Integer, ByRef zTypes() As Integer, ByRef panel As Pass2023.PanelFrm)
        BuildTimeBoundaryPlot(currentLook, looks, panelObjs, design, subjects, boundLimit, zTypes, panel)
    End Sub
    Public Sub BuildGroupSeqPanel(ByRef currentLook As Integer, ByRef looks() As DesignModel.LookType, ByRef panelObjs() As PanelObjects.PanelObjType, ByRef design As DesignModel.GroupSequentialType, ByRef subjects() As DesignModel.GSSubjectType, ByRef boundLimit As Double, ByRef zTypes() As Integer, ByRef panel As Pass2023.PanelFrm)
        BuildTimeBoundaryPlot(currentLook, looks, panelObjs, design, subjects, boundLimit, zTypes, panel)
    End Sub
    Public Sub BuildGroupSequentialPanel(ByRef currentLook As Integer, ByRef looks() As DesignModel.LookType, ByRef panelObjs() As PanelObjects.PanelObjType, ByRef design As DesignModel.GroupSequentialType, ByRef subjects() As DesignModel.GSSubjectType, ByRef boundLimit As Double, ByRef zTypes() As Integer, ByRef panel As Pass2023.PanelFrm)
        BuildTimeBoundaryPlot(currentLook, looks, panelObjs, design, subjects, boundLimit, zTypes, panel)
    End Sub
    Public Sub BuildGroupSeqPlot(ByRef currentLook As Integer, ByRef looks() As DesignModel.LookType, ByRef panelObjs() As PanelObjects.PanelObjType, ByRef design As DesignModel.GroupSequentialType, ByRef subjects() As DesignModel.GSSubjectType, ByRef boundLimit As Double, ByRef zTypes() As Integer, ByRef panel As Pass2023.PanelFrm)
        BuildTimeBoundaryPlot(currentLook, looks, panelObjs, design, subjects, boundLimit, zTypes, panel)
    End Sub
    Public Sub FillGroupSeqPlot(ByRef currentLook As Integer, ByRef looks() As DesignModel.LookType, ByRef panelObjs() As PanelObjects.PanelObjType, ByRef design As DesignModel.GroupSequentialType, ByRef subjects() As DesignModel.GSSubjectType, ByRef boundLimit As Double, ByRef zTypes() As Integer, ByRef panel As Pass2023.PanelFrm)
        BuildTimeBoundaryPlot(currentLook, looks, panelObjs, design, subjects, boundLimit, zTypes, panel)
    End Sub
    Public Sub FillGroupSequentialPlot(ByRef currentLook As Integer, ByRef looks() As DesignModel.LookType, ByRef panelObjs() As PanelObjects.PanelObjType, ByRef design As DesignModel.GroupSequentialType, ByRef subjects() As DesignModel.GSSubjectType, ByRef boundLimit As Double, ByRef zTypes() As Integer, ByRef panel As Pass2023.PanelFrm)
        BuildTimeBoundaryPlot(currentLook, looks, panelObjs, design, subjects, boundLimit, zTypes, panel)
    End Sub
    Public Sub FillGroupSeqPlotParms(ByRef currentLook As Integer, ByRef looks() As DesignModel.LookType, ByRef panelObjs() As PanelObjects.PanelObjType, ByRef design As DesignModel.GroupSequentialType, ByRef subjects() As DesignModel.GSSubjectType, ByRef boundLimit As Double, ByRef zTypes() As Integer, ByRef panel As Pass2023.PanelFrm)
        BuildTimeBoundaryPlot(currentLook, looks, panelObjs, design, subjects, boundLimit, zTypes, panel)
    End Sub
    Public Sub BuildSampleSizePlot(ByRef currentLook As Integer, ByRef looks() As DesignModel.LookType, ByRef panelObjs() As PanelObjects.PanelObjType, ByRef design As DesignModel.GroupSequentialType, ByRef subjects() As DesignModel.GSSubjectType, ByRef boundLimit As Double, ByVal method As Integer, ByRef zTypes() As Integer, ByRef panel As Pass2023.PanelFrm)
        BuildTimeBoundaryPlot(currentLook, looks, panelObjs, design, subjects, boundLimit, zTypes, panel)
    End Sub
    Public Sub BuildSampleSizeBoundaryPlot(ByRef currentLook As Integer, ByRef looks() As DesignModel.LookType, ByRef panelObjs() As PanelObjects.PanelObjType, ByRef design As DesignModel.GroupSequentialType, ByRef subjects() As DesignModel.GSSubjectType, ByRef boundLimit As Double, ByVal method As Integer, ByRef zTypes() As Integer, ByRef panel As Pass2023.PanelFrm)
        BuildTimeBoundaryPlot(currentLook, looks, panelObjs, design, subjects, boundLimit, zTypes, panel)
    End Sub
    Public Sub BuildBoundaryPlotWithSampleSize(ByRef currentLook As Integer, ByRef looks() As DesignModel.LookType, ByRef panelObjs() As PanelObjects.PanelObjType, ByRef design As DesignModel.GroupSequentialType, ByRef subjects() As DesignModel.GSSubjectType, ByRef boundLimit As Double, ByVal method As Integer, ByRef zTypes() As Integer, ByRef panel As Pass2023.PanelFrm)
        BuildTimeBoundaryPlot(currentLook, looks, panelObjs, design, subjects, boundLimit, zTypes, panel)
    End Sub

    ''' <summary>The second group-sequential chart (panel flag 1109): observed z and the bounds
    ''' against the look number.</summary>
    Public Sub BuildBoundaryPlot2(ByRef currentLook As Integer, ByRef looks() As DesignModel.LookType, ByRef panelObjs() As PanelObjects.PanelObjType, ByRef design As DesignModel.GroupSequentialType, ByRef subjects() As DesignModel.GSSubjectType, ByRef boundLimit As Double, ByVal method As Integer, ByRef zTypes() As Integer, ByRef panel As Pass2023.PanelFrm)
        BuildGroupSeqPlotOne(currentLook, looks, panelObjs, design, subjects, boundLimit, zTypes, panel)
    End Sub

End Module
