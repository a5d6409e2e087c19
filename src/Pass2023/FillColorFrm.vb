Imports GroupSequential
Imports GroupSequential.PlotStructures

Namespace Global.Pass2023
    ''' <summary>Picks a fill (cPrivate_FillEffect, also read as FillParameters) from the
    ''' 100-fill palette.</summary>
    Class FillColorFrm
        Inherits PlotDialog

        Public cPrivate_FillEffect As FillStructure
        Public cPrivate_FormTag As Integer

        Public Sub New()
            With Globals.PaletteColors
                AddSwatches(.Primary + .Secondary + .Tertiary, AddressOf FillSwatch, Sub(i) cPrivate_FillEffect = PaletteFill(i))
            End With
        End Sub

        Public Property FillParameters As FillStructure
            Get
                Return cPrivate_FillEffect
            End Get
            Set(value As FillStructure)
                cPrivate_FillEffect = value
            End Set
        End Property

        Public Property CancelClick As Boolean
            Get
                Return Cancelled
            End Get
            Set(value As Boolean)
                Cancelled = value
            End Set
        End Property

        Protected Overrides Sub DrawPreview(ByVal g As Graphics, ByVal box As Rectangle)
            If cPrivate_FillEffect.Initialized Then TextMeasure.FillRectangleArea(0, cPrivate_FillEffect, box.Left, box.Right, box.Top, box.Bottom, g)
        End Sub
    End Class
End Namespace
