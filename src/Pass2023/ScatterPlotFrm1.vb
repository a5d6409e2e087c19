Imports GroupSequential
Imports GroupSequential.PlotStructures

Namespace Global.Pass2023
    ''' <summary>
    ''' Interactive 2D scatter plot window. The caller fills the plot input under any of its three
    ''' names (PlotInput, SPI, InParms); the window draws the plot its settings string describes
    ''' and, when closed with OK, writes the settings back as InString in all three. The buttons
    ''' above the plot open the format dialogs; each result comes back through its applier
    ''' (PlotRenderer.Apply*, Set*), which hands it to this window (14) and redraws.
    ''' </summary>
    Class ScatterPlotFrm1
        Inherits PlotEditorDialog

        Public PlotInput As ScatterPlotInType
        Public SPI As ScatterPlotInType
        Public InParms As ScatterPlotInType
        Public Plot As ScatterPlotType
        Private Const FormId As Integer = 14

        Protected Overrides Sub OnLoad(e As EventArgs)
            If PlotInput.XYData Is Nothing Then PlotInput = If(SPI.XYData IsNot Nothing, SPI, InParms)
            PlotSerializer.DeserializeScatterPlot(PlotInput.InString, Plot)
            MyBase.OnLoad(e)
        End Sub

        Protected Overrides Sub AddFields()
            AddEdit("Title", Sub(b)
                                 Dim edited As TextLineStructure = Plot.Labs.TitleTop1
                                 ArrowRenderer.EditTextLine(b, edited, b.Text, 0)
                                 TakeBack = Sub() Plot.Labs.TitleTop1 = TextLine
                                 PlotRenderer.ApplyTextLine(True, FormId, edited)
                             End Sub)
            AddEdit("X label", Sub(b)
                                   Dim edited As TextLineStructure = Plot.AxisBottom.Label
                                   ArrowRenderer.EditTextLayout(1, FormId, b.Text, edited, 0)
                                   TakeBack = Sub() Plot.AxisBottom.Label = TextLine
                                   PlotRenderer.ApplyTextLine(True, FormId, edited)
                               End Sub)
            AddEdit("X ticks", Sub(b)
                                   Dim edited As TickmarkStructure = Plot.AxisBottom.TickMajor
                                   ArrowRenderer.EditTickmarks(FormId, b, Plot.AxisBottom.Line, edited, b.Text, 3, 0)
                                   TakeBack = Sub() Plot.AxisBottom.TickMajor = Tickmark
                                   PlotRenderer.ApplyTickmark(True, FormId, edited)
                               End Sub)
            AddEdit("Y ticks", Sub(b)
                                   Dim edited As TickmarkStructure = Plot.AxisLeft.TickMajor
                                   ArrowRenderer.EditTickmarks(FormId, b, Plot.AxisLeft.Line, edited, b.Text, 0, 0)
                                   TakeBack = Sub() Plot.AxisLeft.TickMajor = Tickmark
                                   PlotRenderer.ApplyTickmark(True, FormId, edited)
                               End Sub)
            AddEdit("X scale", Sub(b)
                                   Dim axis As AxisParmsType = Plot.AxisTop, opposite As AxisParmsType = Plot.AxisBottom
                                   ArrowRenderer.EditAxisScale(axis, opposite, FormId, 3, b.Text, 0)
                                   TakeBack = Sub()
                                                  Plot.AxisTop = XaxisParams
                                                  Plot.AxisBottom = YaxisParams
                                              End Sub
                                   PlotRenderer.ApplyAxisParams(True, FormId, axis, opposite)
                               End Sub)
            AddEdit("Y scale", Sub(b)
                                   Dim axis As AxisParmsType = Plot.AxisLeft, opposite As AxisParmsType = Plot.AxisRight
                                   ArrowRenderer.EditAxisScale(axis, opposite, FormId, 0, b.Text, 0)
                                   TakeBack = Sub()
                                                  Plot.AxisLeft = XaxisParams
                                                  Plot.AxisRight = YaxisParams
                                              End Sub
                                   PlotRenderer.ApplyAxisParams(True, FormId, axis, opposite)
                               End Sub)
            AddEdit("Extend", Sub(b)
                                  Dim edited As MetaType = Plot.Meta
                                  ArrowRenderer.EditAxisExtend(edited, b.Text, 3)
                                  TakeBack = Sub() Plot.Meta = Meta
                                  PlotRenderer.ApplyMetaType(True, FormId, edited)
                              End Sub)
            AddEdit("Lines", Sub(b)
                                 Dim lines As LineGroupsStructure = Plot.ConnLine.Line, ends As LineAddEndsType = Plot.ConnLine.LineAddEnds
                                 ArrowRenderer.EditLineFormat(b.Text, lines, ends, Plot.Symbols, FirstGroup)
                                 TakeBack = Sub()
                                                If AddEndsMode Then Plot.ConnLine.LineAddEnds = LineAddEnds Else Plot.ConnLine.Line = LineGroups
                                            End Sub
                                 PlotRenderer.ApplyLineGroupsToFrame(True, FormId, lines)
                                 PlotRenderer.ApplyLineAddEnds(True, FormId, ends)
                             End Sub)
            AddEdit("Axis line", Sub(b)
                                     Dim lines As LineGroupsStructure = Plot.AxisBottom.Line, ends As LineAddEndsType = Plot.AxisBottom.LineAddEnds
                                     ArrowRenderer.EditDefaultLineStyle(b.Text, b, lines, ends, Plot.Symbols, 0)
                                     TakeBack = Sub()
                                                    If AddEndsMode Then Plot.AxisBottom.LineAddEnds = LineAddEnds Else Plot.AxisBottom.Line = LineGroups
                                                End Sub
                                     PlotRenderer.ApplyLineGroupsToFrame(True, FormId, lines)
                                     PlotRenderer.ApplyLineAddEnds(True, FormId, ends)
                                 End Sub, True)
            AddEdit("Grid", Sub(b)
                                Dim lines As LineGroupsStructure = Plot.AxisBottom.GridMajor.Line
                                ArrowRenderer.ShowLineDetail(b.Text, b, lines, Plot.Symbols, 0)
                                TakeBack = Sub() Plot.AxisBottom.GridMajor.Line = LineGroups
                                PlotRenderer.ApplyLineGroupsToFrame(True, FormId, lines)
                            End Sub, True)
            AddEdit("Symbol", Sub(b)
                                  Dim g As Integer = FirstGroup
                                  Dim edited As SymbolStructure = Plot.Symbols.Group(g)
                                  PlotRenderer.EditSymbol(edited, b.Text, g, True)
                                  TakeBack = Sub() Plot.Symbols.Group(g) = Symbol
                                  PlotRenderer.ApplySymbol(True, FormId, edited)
                              End Sub)
            AddEdit("Fill", Sub(b)
                                Dim edited As FillStructure = Plot.PD.InteriorFill
                                ArrowRenderer.EditFill(b, edited, FormId)
                                TakeBack = Sub() Plot.PD.InteriorFill = SFillStructure
                                PlotRenderer.ApplyFillToFrame(True, FormId, edited)
                            End Sub, True)
            AddEdit("Show", Sub(b) PlotRenderer.ShowMetaDisplay(PlotInput.SPL))
        End Sub

        ''' <summary>The lowest group that has points: the one the line and symbol dialogs edit.</summary>
        Private ReadOnly Property FirstGroup As Integer
            Get
                Return Math.Max(1, PlotInput.XYData.Where(Function(p) p.Group > 0).Select(Function(p) p.Group).DefaultIfEmpty(1).Min())
            End Get
        End Property

        Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
            MyBase.OnFormClosing(e)
            If Not Cancelled Then PlotInput.InString = PlotSerializer.SerializeScatterPlot(Plot)
            SPI = PlotInput
            InParms = PlotInput
        End Sub

        ''' <summary>Renders the plot into its plot file (a temporary one when it has none) and
        ''' shows it scaled to the window.</summary>
        Protected Overrides Sub DrawPreview(ByVal g As Graphics, ByVal box As Rectangle)
            If PlotInput.XYData Is Nothing OrElse Plot.Order Is Nothing Then Exit Sub
            Dim input As ScatterPlotInType = CType(DataFileUtils.DeepClone(PlotInput), ScatterPlotInType)
            If Len(input.SPL.MetaFileName) = 0 Then input.SPL.MetaFileName = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName() & ".emf")
            Dim copy As ScatterPlotType = CType(DataFileUtils.DeepClone(Plot), ScatterPlotType)
            Using worker As New ComponentModel.BackgroundWorker With {.WorkerSupportsCancellation = True}
                PlotRenderer.RenderScatterPlot(input, copy, worker)
            End Using
            If Not IO.File.Exists(input.SPL.MetaFileName) Then Exit Sub
            Using mf As Image = Image.FromFile(input.SPL.MetaFileName)
                Dim scale As Single = Math.Min(box.Width / CSng(Math.Max(mf.Width, 1)), box.Height / CSng(Math.Max(mf.Height, 1)))
                g.DrawImage(mf, box.Left, box.Top, mf.Width * scale, mf.Height * scale)
            End Using
            If Len(PlotInput.SPL.MetaFileName) = 0 Then IO.File.Delete(input.SPL.MetaFileName)
        End Sub
    End Class
End Namespace
