''' <summary>
''' The run command of a procedure window: calls the run entry whose panel reads match the fields
''' that procedure's layout builds (PanelBuilder.ParsePanelRecord). False for a number no entry serves.
''' </summary>
Module ProcedureRuns
    Public Function RunEntry(ByVal procNum As Integer, ByRef objs() As PanelObjects.PanelObjType, ByRef frm As Pass2023.PanelFrm) As Boolean
        Select Case procNum
            Case 6, 8 : PowerReportModule4.BuildPowerReport(procNum, objs, frm)
            Case 18, 21 : PlotReportBuilder4.RunRatioLimitReport(procNum, objs, frm)
            Case 22, 23, 24 : ReportBuilder18.BuildPlotReport(procNum, objs, frm)
            Case 69 : CompetingRisksReport.BuildReport(procNum, objs, frm)
            Case 92, 94, 95, 96, 97, 98, 99, 119, 120, 121, 123, 441, 442, 151, 152 : BoundaryReport4.BuildPanelReport(procNum, objs, frm)
            Case 93 : BoundaryCalculator5.GeneratePowerPlotReport(procNum, objs, frm)
            Case 162 : PassCalculator3.GenerateReport(procNum, objs, frm)
            Case 319, 320 : ExperimentRunner.ExecuteAnalysis(procNum, objs, frm)
            Case 350, 358 : PowerSeriesHelpers.RunAnalysisFromPanel(procNum, objs, frm)
            Case 355 : PowerReportModule7.BuildPowerReport(procNum, objs, frm)
            Case 484 : PowerSheetReport.BuildPowerReport(procNum, objs, frm)
            Case 511 : PanelRouter.RoutePanelByState(procNum, objs, frm)
            Case 534 : MediationReport.RunMediationAnalysis(procNum, objs, frm)
            Case 536, 538 : MediationReport2.GenerateReport(procNum, objs, frm)
            Case 823 : ReportBuilder11.GenerateReport(procNum, objs, frm)
            Case 861 : SingleCasePower.BuildPowerReport(procNum, objs, frm)
            Case Else : Return False
        End Select
        Return True
    End Function
End Module
