Imports GroupSequential
Imports GroupSequential.PlotStructures

Namespace Global.Pass2023
    ''' <summary>Edits the scale, ticks and number format of an axis pair.</summary>
    Class TicksScaleNumberFrm
        Inherits PlotDialog
        Public PrimaryAxis As AxisParmsType
        Public SecondaryAxis As AxisParmsType
        Public GraphIndex As Integer
        Public AxisIndex As Integer
        Public Mode As Integer
        Public Property Canceled As Boolean
            Get
                Return Cancelled
            End Get
            Set(value As Boolean)
                Cancelled = value
            End Set
        End Property
        Public WriteOnly Property Caption As String
            Set(value As String)
                CCaption = value
            End Set
        End Property

        ''' <summary>Minimum and maximum (blank: from the data) and the major tick count, the same on
        ''' the axis and its opposite.</summary>
        Protected Overrides Sub AddFields()
            AddText("Minimum", PrimaryAxis.Ref.MinHold, Sub(v)
                                                            PrimaryAxis.Ref.MinHold = v
                                                            SecondaryAxis.Ref.MinHold = v
                                                        End Sub)
            AddText("Maximum", PrimaryAxis.Ref.MaxHold, Sub(v)
                                                            PrimaryAxis.Ref.MaxHold = v
                                                            SecondaryAxis.Ref.MaxHold = v
                                                        End Sub)
            AddNumber("Ticks", 1, 50, PrimaryAxis.Ref.MajorCountIn, Sub(v)
                                                                        PrimaryAxis.Ref.MajorCountIn = v
                                                                        SecondaryAxis.Ref.MajorCountIn = v
                                                                    End Sub)
        End Sub

        Protected Overrides Sub DrawPreview(ByVal g As Graphics, ByVal box As Rectangle)
            If PrimaryAxis.Ref.RefLab Is Nothing Then Exit Sub
            Dim y As Integer = box.Top
            For i As Integer = 1 To Math.Min(PrimaryAxis.Ref.MajorCount, PrimaryAxis.Ref.RefLab.GetUpperBound(0))
                g.DrawString(PrimaryAxis.Ref.RefLab(i), Font, Brushes.Black, box.Left, y) : y += Font.Height
            Next
        End Sub
    End Class
End Namespace
