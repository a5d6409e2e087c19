Imports GroupSequential
Imports GroupSequential.PlotStructures

Namespace Global.Pass2023
    ''' <summary>Edits the line of one group (Group) of a line group set.</summary>
    Class LineDetailFrm
        Inherits PlotDialog
        Public Groups As LineGroupsStructure
        Public SymbolGroups As SymbolGroupsStructure
        Public Group As Integer
        Public NoDefaultOption As Boolean
        Public Property LineDetailCanceled As Boolean
            Get
                Return Cancelled
            End Get
            Set(value As Boolean)
                Cancelled = value
            End Set
        End Property
        Public WriteOnly Property FormText As String
            Set(value As String)
                CCaption = value
            End Set
        End Property

        Protected Overrides Sub AddFields()
            AddLineFields(Groups.Group, Group)
        End Sub

        Protected Overrides Sub DrawPreview(ByVal g As Graphics, ByVal box As Rectangle)
            Groups.Grp = Group
            DrawLineSample(g, box, Groups, SymbolGroups)
        End Sub
    End Class
End Namespace
