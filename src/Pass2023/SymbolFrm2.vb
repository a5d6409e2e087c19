Imports GroupSequential
Imports GroupSequential.PlotStructures

Namespace Global.Pass2023
    ''' <summary>Palette symbol picker preview (icolor, SFillStructure).</summary>
    Class SymbolFrm2
        Inherits PlotDialog
    End Class
End Namespace
