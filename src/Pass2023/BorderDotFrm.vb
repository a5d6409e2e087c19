Imports GroupSequential
Imports GroupSequential.PlotStructures

Namespace Global.Pass2023
    ''' <summary>Edits the border dot plot of a scatter plot (Private_Border).</summary>
    Class BorderDotFrm
        Inherits PlotDialog
        Public Private_Border As BorderDotPlotType
        Public cPrivate_FormTag As Integer
        Public LineGroups As LineGroupsStructure
        Public LineGroup As Object
        Public Fill As Object

        Protected Overrides Sub DrawPreview(ByVal g As Graphics, ByVal box As Rectangle)
            DrawFilledBox(g, box, Private_Border.Fill, Private_Border.FillTransparency, Private_Border.Frame)
        End Sub
    End Class
End Namespace
