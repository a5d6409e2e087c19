Imports GroupSequential

Namespace Global.Pass2023
    ''' <summary>Picks a colour (MyColor) from the 70-colour palette, or any colour through the
    ''' colour dialog opened by clicking the preview.</summary>
    Class ColorChooserFrm
        Inherits PlotDialog

        Public MyColor As Color
        Public cPrivate_FormTag As Integer

        Public Sub New()
            With Globals.ColorPalette
                Dim n As Integer = .Primary + .Secondary + .Tertiary
                AddSwatches(n, AddressOf ColorSwatch, Sub(i) MyColor = PaletteColor(i))
            End With
            AddHandler Preview.Click, Sub()
                                          Using d As New ColorDialog With {.Color = MyColor, .FullOpen = True}
                                              If d.ShowDialog(Me) = DialogResult.OK Then MyColor = d.Color : GhostReset()
                                          End Using
                                      End Sub
        End Sub

        Protected Overrides Sub DrawPreview(ByVal g As Graphics, ByVal box As Rectangle)
            Using b As New SolidBrush(MyColor)
                g.FillRectangle(b, box)
            End Using
        End Sub
    End Class
End Namespace
