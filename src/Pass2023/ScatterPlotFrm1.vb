Imports GroupSequential
Imports GroupSequential.PlotStructures

Namespace Global.Pass2023
    ''' <summary>
    ''' Interactive 2D scatter plot window. The caller fills the plot input under any of its three
    ''' names (PlotInput, SPI, InParms); the window draws the plot its settings string describes
    ''' and, when closed with OK, writes the settings back as InString in all three.
    ''' </summary>
    Class ScatterPlotFrm1
        Inherits PlotEditorDialog

        Public PlotInput As ScatterPlotInType
        Public SPI As ScatterPlotInType
        Public InParms As ScatterPlotInType
        Public Plot As ScatterPlotType

        Protected Overrides Sub OnLoad(e As EventArgs)
            If PlotInput.XYData Is Nothing Then PlotInput = If(SPI.XYData IsNot Nothing, SPI, InParms)
            PlotSerializer.DeserializeScatterPlot(PlotInput.InString, Plot)
            MyBase.OnLoad(e)
        End Sub

        Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
            MyBase.OnFormClosing(e)
            If Not Cancelled Then PlotInput.InString = PlotSerializer.SerializeScatterPlot(Plot)
            SPI = PlotInput
            InParms = PlotInput
        End Sub

        ''' <summary>Renders the plot into a temporary metafile and shows it scaled to the window.</summary>
        Protected Overrides Sub DrawPreview(ByVal g As Graphics, ByVal box As Rectangle)
            If PlotInput.XYData Is Nothing OrElse Plot.Order Is Nothing Then Exit Sub
            Dim input As ScatterPlotInType = CType(DataFileUtils.DeepClone(PlotInput), ScatterPlotInType)
            input.SPL.MetaFileName = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName() & ".emf")
            Dim copy As ScatterPlotType = CType(DataFileUtils.DeepClone(Plot), ScatterPlotType)
            Using worker As New ComponentModel.BackgroundWorker With {.WorkerSupportsCancellation = True}
                PlotRenderer.RenderScatterPlot(input, copy, worker)
            End Using
            If Not IO.File.Exists(input.SPL.MetaFileName) Then Exit Sub
            Using mf As Image = Image.FromFile(input.SPL.MetaFileName)
                Dim scale As Single = Math.Min(box.Width / CSng(Math.Max(mf.Width, 1)), box.Height / CSng(Math.Max(mf.Height, 1)))
                g.DrawImage(mf, box.Left, box.Top, mf.Width * scale, mf.Height * scale)
            End Using
            IO.File.Delete(input.SPL.MetaFileName)
        End Sub
    End Class
End Namespace
