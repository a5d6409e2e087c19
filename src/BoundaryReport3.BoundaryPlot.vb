Partial Module BoundaryReport3

    ''' <summary>The third group-sequential chart of this report (see BoundaryReport).</summary>
    Private Sub BuildBoundaryPlot(ByRef currentLook As Integer, ByRef looks() As DesignModel.LookType, ByRef panelObjs() As PanelObjects.PanelObjType, ByRef design As DesignModel.GroupSequentialType, ByRef subjects() As DesignModel.GSSubjectType, ByRef boundLimit As Double, ByRef zTypes() As Integer, ByRef panel As Pass2023.PanelFrm)
        BoundaryReport.BuildGroupSequentialPlot(currentLook, looks, panelObjs, design, subjects, boundLimit, zTypes, panel)
    End Sub

End Module
