Imports GroupSequential
Imports GroupSequential.PlotStructures

Namespace Global.Pass2023
    ''' <summary>Edits the border density trace of a scatter plot (Private_Border).</summary>
    Class BorderDTraceFrm
        Inherits PlotDialog
        Public Private_Border As BorderDTraceType
        Public cPrivate_FormTag As Integer
        Public LineGroups As LineGroupsStructure
        Public LineGroup As Object
        Public Fill As Object

        Protected Overrides Sub DrawPreview(ByVal g As Graphics, ByVal box As Rectangle)
            DrawFilledBox(g, box, Private_Border.DTFill, Private_Border.DTFillTransparency, Private_Border.DTFrame)
        End Sub
    End Class
End Namespace
