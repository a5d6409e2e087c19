Imports GroupSequential
Imports GroupSequential.PlotStructures

Namespace Global.Pass2023
    ''' <summary>Edits the border histogram of a scatter plot (Private_Border).</summary>
    Class BorderHistoFrm
        Inherits PlotDialog
        Public Private_Border As BorderHistoType
        Public cPrivate_FormTag As Integer
        Public LineGroups As LineGroupsStructure
        Public LineGroup As Object
        Public Fill As Object

        Protected Overrides Sub DrawPreview(ByVal g As Graphics, ByVal box As Rectangle)
            DrawFilledBox(g, box, Private_Border.HistoFill, Private_Border.HistoFillTransparency, Private_Border.HistoFrame)
        End Sub
    End Class
End Namespace
