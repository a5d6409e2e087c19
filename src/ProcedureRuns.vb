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
            Case 92, 94 To 99, 119, 120, 121, 123, 441, 442, 151, 152 : BoundaryReport4.BuildPanelReport(procNum, objs, frm)
            Case 93 : BoundaryCalculator5.GeneratePowerPlotReport(procNum, objs, frm)
            Case 100 To 108 : BoundaryCalculator4.BuildGroupSequentialReport(procNum, objs, frm)
            Case 520 To 526 : BoundaryProbabilityCalculator.GenerateSampleSizeReport(procNum, objs, frm)
            Case 527 To 533 : BoundaryReport3.Generate(procNum, objs, frm)
            Case 553, 554, 555, 575, 578, 582 : BoundaryReport9.BuildPlotReport(procNum, objs, frm)
            Case 550, 618 : BoundaryReport6.BuildReport(procNum, objs, frm)
            Case 625 To 629, 659 : BoundaryReport7.BuildSampleSizeReport(procNum, objs, frm)
            Case 660 : BoundaryCalculator2.BuildGroupSequentialReport(procNum, objs, frm)
            Case 661 : BoundaryProbabilities.BuildSequentialReport(procNum, objs, frm)
            Case 662 : GroupSequentialPlotBuilder2.BuildPanelReport(procNum, objs, frm)
            Case 663 : ReportWriter.BuildPassReport(procNum, objs, frm)
            Case 664, 665, 726, 730 : SpendingReport.BuildGroupSequentialReport(procNum, objs, frm)
            Case 670, 672, 673 : DesignReport.GeneratePanelReport(procNum, objs, frm)
            Case 674 To 677 : SpendingTableBuilder.GenerateSequentialReport(procNum, objs, frm)
            Case 162 : PassCalculator3.GenerateReport(procNum, objs, frm)
            Case 217 : RatioTestPowerFunctions.RunAssuranceAnalysis(procNum, objs, frm)
            Case 307 : ConfidenceIntervalReport.GenerateReport(procNum, objs, frm)
            Case 319, 320 : ExperimentRunner.ExecuteAnalysis(procNum, objs, frm)
            Case 350, 358 : PowerSeriesHelpers.RunAnalysisFromPanel(procNum, objs, frm)
            Case 355 : PowerReportModule7.BuildPowerReport(procNum, objs, frm)
            Case 390 : ClusterPowerStandard.BuildPowerReport(procNum, objs, frm)
            Case 484 : PowerSheetReport.BuildPowerReport(procNum, objs, frm)
            Case 511 : PanelRouter.RoutePanelByState(procNum, objs, frm)
            Case 534 : MediationReport.RunMediationAnalysis(procNum, objs, frm)
            Case 536, 538 : MediationReport2.GenerateReport(procNum, objs, frm)
            Case 720, 722, 723, 724, 725, 727, 728, 729, 732, 733, 734, 736, 737, 738, 740, 742, 743, 744, 746 : BoundaryTableWriter.BuildReport(procNum, objs, frm)
            Case 721 : GroupSequentialReport3.GenerateReport(procNum, objs, frm)
            Case 731, 739, 741, 745, 751, 753, 759 : BoundaryReport10.BuildReport(procNum, objs, frm)
            Case 735 : BoundaryCalculator6.BuildPlotReport(procNum, objs, frm)
            Case 760, 762, 763, 764, 765 : BoundaryReport2.BuildReport(procNum, objs, frm)
            Case 761 : DesignReportWriter.GeneratePassReport(procNum, objs, frm)
            Case 770, 772 To 779 : SpendingTableWriter.BuildPlotReport(procNum, objs, frm)
            Case 771 : BoundaryReport5.BuildReport(procNum, objs, frm)
            Case 780, 782 To 789 : GroupSequentialReport2.GenerateReport(procNum, objs, frm)
            Case 781 : BoundaryReport8.BuildReport(procNum, objs, frm)
            Case 790, 792 To 799 : GroupSequentialReport.BuildPassReport(procNum, objs, frm)
            Case 791 : GroupSequentialPlotBuilder.BuildPassReport(procNum, objs, frm)
            Case 800 To 809 : BoundaryReport.GenerateReport(procNum, objs, frm)
            Case 810, 812 To 819 : BoundaryReportModule.GeneratePassReport(procNum, objs, frm)
            Case 811 : BoundaryCalculator3.BuildReport(procNum, objs, frm)
            Case 823 : ReportBuilder11.GenerateReport(procNum, objs, frm)
            Case 861 : SingleCasePower.BuildPowerReport(procNum, objs, frm)
            Case Else : Return False
        End Select
        Return True
    End Function
End Module
