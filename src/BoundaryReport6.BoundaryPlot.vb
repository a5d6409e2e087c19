Partial Module BoundaryReport6

    ''' <summary>The second group-sequential chart of this report (see BoundaryReport).</summary>
    Private Sub BuildBoundaryPlot(ByRef currentLook As Integer, ByRef looks() As DesignModel.LookType, ByRef panelObjs() As PanelObjects.PanelObjType, ByRef design As DesignModel.GroupSequentialType, ByRef subjects() As DesignModel.GSSubjectType, ByRef boundLimit As Double, ByVal method As Integer, ByRef zTypes() As Integer, ByRef panel As Pass2023.PanelFrm)
        BoundaryReport.BuildBoundaryPlot2(currentLook, looks, panelObjs, design, subjects, boundLimit, method, zTypes, panel)
    End Sub

End Module
