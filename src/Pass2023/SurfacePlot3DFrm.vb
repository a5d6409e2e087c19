Imports GroupSequential
Imports GroupSequential.PlotStructures
Imports Nevron.Chart.WinForm

Namespace Global.Pass2023
    ''' <summary>
    ''' Interactive 3D plot window: shows the chart its settings string (PlotInput.InString)
    ''' describes and, when closed with OK, writes the settings back. GradientsArrayIn is the
    ''' last surface gradient handed back by the gradient dialog.
    ''' </summary>
    Class SurfacePlot3DFrm
        Inherits PlotEditorDialog

        Public PlotInput As ScatterPlot3DBuilder.ScatterPlot3DInType
        Public GradientsArrayIn As GradientStructure
        Private Settings As ScatterPlot3DBuilder.ScatterPlot3DType
        Private ReadOnly Chart As New NChartControl With {.Dock = DockStyle.Fill}

        Public Sub New()
            Controls.Add(Chart)
            Chart.BringToFront()
        End Sub

        Protected Overrides Sub OnLoad(e As EventArgs)
            Settings.PlotSubType = PlotInput.PlotParams.PlotSubType
            Settings.LoadFromText(PlotInput.InString)
            If GradientsArrayIn.Color IsNot Nothing Then Settings.GradientFill3Var = GradientsArrayIn
            MyBase.OnLoad(e)
            ScatterPlot3DBuilder.RenderScatterPlot(Settings, PlotInput, Chart, True)
        End Sub

        Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
            MyBase.OnFormClosing(e)
            If Not Cancelled Then PlotInput.InString = Settings.SaveToText()
        End Sub
    End Class
End Namespace
