Imports GroupSequential
Imports GroupSequential.PlotStructures

Namespace Global.Pass2023
    ''' <summary>Edits the default line style of a line group.</summary>
    Class LineDefaultStyleFrm
        Inherits PlotDialog
        Public LineGroups As LineGroupsStructure
        Public LineAddEnds As LineAddEndsType
        Public Group As Integer
        Public NoDefaultOption As Boolean
        Public Fill As Object
        Public Property LineDefaultStyleCanceled As Boolean
            Get
                Return Cancelled
            End Get
            Set(value As Boolean)
                Cancelled = value
            End Set
        End Property

        Protected Overrides Sub AddFields()
            AddLineFields(LineGroups.Group, Group)
        End Sub

        Protected Overrides Sub DrawPreview(ByVal g As Graphics, ByVal box As Rectangle)
            Dim noSymbols As SymbolGroupsStructure
            DrawLineSample(g, box, LineGroups, noSymbols)
        End Sub
    End Class
End Namespace
