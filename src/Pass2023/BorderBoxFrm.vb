Imports GroupSequential
Imports GroupSequential.PlotStructures

Namespace Global.Pass2023
    ''' <summary>Edits the border box plot of a scatter plot (Private_Border).</summary>
    Class BorderBoxFrm
        Inherits PlotDialog
        Public Private_Border As BorderBoxPlotType
        Public cPrivate_FormTag As Integer
        Public LineGroups As LineGroupsStructure
        Public LineGroup As Object
        Public Fill As Object

        Protected Overrides Sub DrawPreview(ByVal g As Graphics, ByVal box As Rectangle)
            DrawFilledBox(g, box, Private_Border.BoxFill, Private_Border.BoxFillTransparency, Private_Border.BoxFrame)
        End Sub
    End Class
End Namespace
