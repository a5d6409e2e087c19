Imports GroupSequential
Imports GroupSequential.PlotStructures

Namespace Global.Pass2023
    ''' <summary>Palette fill picker preview (icolor, SFillStructure).</summary>
    Class FillColorFrm2
        Inherits PlotDialog
    End Class
End Namespace
