Imports GroupSequential
Imports GroupSequential.PlotStructures

Namespace Global.Pass2023
    ''' <summary>Edits a data bar style (Private_Type) of bar Private_No.</summary>
    Class BarsFrm
        Inherits PlotDialog
        Public Private_No As Integer
        Public Private_Type As BarType
        Public cPrivate_FormTag As Integer
        Public cPrivate_UseLine As Boolean

        Protected Overrides Sub ApplyPick(ByVal changed As Integer)
            Private_Type.Fill = If(changed = 0, SFillStructure, PaletteFill(icolor))
        End Sub

        Protected Overrides Sub DrawPreview(ByVal g As Graphics, ByVal box As Rectangle)
            TextMeasure.FillRectangleArea(Private_Type.FillTransparency, Private_Type.Fill, box.Left, box.Right, box.Top + box.Height \ 3, box.Bottom - box.Height \ 3, g)
        End Sub
    End Class
End Namespace
