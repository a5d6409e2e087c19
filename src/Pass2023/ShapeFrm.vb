Imports GroupSequential
Imports GroupSequential.PlotStructures

Namespace Global.Pass2023
    ''' <summary>Edits a symbol shape (Symbol.Shape) shown on its preview symbol.</summary>
    Class ShapeFrm
        Inherits PlotDialog
        Public Symbol As SymbolStructure
        Public IncludeTab As Integer
        Public Property UserCancelled As Boolean
            Get
                Return Cancelled
            End Get
            Set(value As Boolean)
                Cancelled = value
            End Set
        End Property

        Protected Overrides Sub AddFields()
            AddNumber("Shape", -15, -3, Symbol.Shape.Value, Sub(v) Symbol.Shape.Value = v)
        End Sub

        Protected Overrides Sub DrawPreview(ByVal g As Graphics, ByVal box As Rectangle)
            ArrowRenderer.DrawSymbol(Symbol, box.Left + box.Width / 2.0F, box.Top + box.Height / 2.0F, g)
        End Sub
    End Class
End Namespace
