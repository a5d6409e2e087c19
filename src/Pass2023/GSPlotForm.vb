Imports GroupSequential

Namespace Global.Pass2023
    ''' <summary>Group-sequential plot window: keeps the settings its sub-dialogs hand back and
    ''' the page shown (ndxMultiPage).</summary>
    Class GSPlotForm
        Inherits PlotDialog

        Public ndxMultiPage As Integer
        Public XAxis As PlotDrawing.AxisParmsType2
        Public YAxis As PlotDrawing.AxisParmsType2
        Public Tickmark As PlotDrawing.TickmarkStructure2
        Public Symbol As PlotDrawing.SymbolStructure2
        Public SymbolGroup As PlotDrawing.SymbolGroupsStructure2
        Public Meta As PlotDrawing.MetaType2
        Public LineGroup As PlotDrawing.LineGroupsStructure2
        Public LineAddEnds As PlotDrawing.LineAddEndsType2
        Public BorderBoxPlot As PlotDrawing.BorderBoxPlotType2
        Public BorderDotPlot As PlotDrawing.BorderDotPlotType2
        Public BorderDTrace As PlotDrawing.BorderDTraceType2
        Public BorderHisto As PlotDrawing.BorderHistoType2
        Public Fill As PlotDrawing.FillStructure2
        Public TextLine As PlotDrawing.TextLineStructure2
    End Class
End Namespace
