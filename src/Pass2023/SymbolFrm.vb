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

        ''' <summary>Size, the shape through the shape dialog, and the colour from the palette.</summary>
        Protected Overrides Sub AddFields()
            AddNumber("Size", 10, 500, CustomSymbol.PcntSize, Sub(v) CustomSymbol.PcntSize = v)
            Dim shapeButton As Button = AddTool(New Button With {.Text = "Shape", .AutoSize = True})
            AddHandler shapeButton.Click, Sub()
                                              Dim edited As ShapeStructure = CustomSymbol.Shape
                                              ArrowRenderer.EditShape(shapeButton, edited, Text, 0)
                                              PlotRenderer.ApplyShape(True, 16, edited)
                                          End Sub
            With Globals.ColorPalette
                AddSwatches(.Primary + .Secondary + .Tertiary, AddressOf ColorSwatch, Sub(k) PlotRenderer.SetFillIndex(True, 16, k))
            End With
        End Sub

        ''' <summary>A shape handed back by the shape dialog (PlotRenderer.ApplyShape) becomes the symbol's.</summary>
        Protected Overrides Sub TakeHandedBack()
            If Shape.FontName IsNot Nothing Then CustomSymbol.Shape = Shape
        End Sub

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
