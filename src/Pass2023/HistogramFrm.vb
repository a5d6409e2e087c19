Namespace Global.Pass2023
    ''' <summary>Interactive histogram window; it keeps the pieces its sub-dialogs hand back.</summary>
    Class HistogramFrm
        Inherits PlotEditorDialog
    End Class
End Namespace
