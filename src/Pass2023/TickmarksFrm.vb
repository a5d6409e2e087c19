Imports GroupSequential
Imports GroupSequential.PlotStructures

Namespace Global.Pass2023
    ''' <summary>Edits the tick marks (Tickmarks) of an axis line (LineGroups).</summary>
    Class TickmarksFrm
        Inherits PlotDialog
        Public LineGroups As LineGroupsStructure
        Public Tickmarks As TickmarkStructure
        Public CallingGroup As Integer
        Public AxisIndex As Integer
        Public IncludeTab As Integer
        Public ChangeEntireGroup As Boolean
        Public Fill As Object
        Public Property Tickmark As TickmarkStructure
            Get
                Return Tickmarks
            End Get
            Set(value As TickmarkStructure)
                Tickmarks = value
            End Set
        End Property
        Public Property Axis As Integer
            Get
                Return AxisIndex
            End Get
            Set(value As Integer)
                AxisIndex = value
            End Set
        End Property
        Public Property UserCancelled As Boolean
            Get
                Return Cancelled
            End Get
            Set(value As Boolean)
                Cancelled = value
            End Set
        End Property
        Public WriteOnly Property TitleText As String
            Set(value As String)
                CCaption = value
            End Set
        End Property
        Public WriteOnly Property CaptionText As String
            Set(value As String)
                CCaption = value
            End Set
        End Property

        Protected Overrides Sub AddFields()
            AddCheck("Show", Tickmarks.Active, Sub(v) Tickmarks.Active = v)
            AddNumber("Length", 0, 50, Tickmarks.Length, Sub(v) Tickmarks.Length = v)
            AddNumber("Width", 1, 20, Tickmarks.Width, Sub(v) Tickmarks.Width = v)
            AddNumber("Position", 0, 2, Tickmarks.Position, Sub(v) Tickmarks.Position = v)
        End Sub

        Protected Overrides Sub DrawPreview(ByVal g As Graphics, ByVal box As Rectangle)
            If LineGroups.Group Is Nothing Then Exit Sub
            Using bmp As New Bitmap(box.Width, box.Height)
                ArrowRenderer.DrawTickmark(If(AxisIndex <= 1, 0, 1), box.Width, box.Height, LineGroups, Tickmarks, bmp)
                g.DrawImage(bmp, box.Location)
            End Using
        End Sub
    End Class
End Namespace
