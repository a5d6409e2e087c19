Imports GroupSequential
Imports GroupSequential.PlotStructures

Namespace Global.Pass2023
    ''' <summary>Edits a plot symbol (CustomSymbol); Fill tells whether its fill may be changed.</summary>
    Class SymbolFrm
        Inherits PlotDialog
        Public CustomSymbol As SymbolStructure
        Public Shape As ShapeStructure
        Public SymbolNum As Integer
        Public Fill As Boolean
        Public Property CancelFlg As Boolean
            Get
                Return Cancelled
            End Get
            Set(value As Boolean)
                Cancelled = value
            End Set
        End Property

        Protected Overrides Sub ApplyPick(ByVal changed As Integer)
            If changed = 0 Then
                If SFillStructure.Initialized Then CustomSymbol.Fill = SFillStructure
            Else
                ArrowRenderer.SetSolidBrush(CustomSymbol.Fill, PaletteColor(icolor))
            End If
        End Sub

        Protected Overrides Sub DrawPreview(ByVal g As Graphics, ByVal box As Rectangle)
            ArrowRenderer.DrawSymbol(CustomSymbol, box.Left + box.Width / 2.0F, box.Top + box.Height / 2.0F, g)
        End Sub
    End Class
End Namespace
