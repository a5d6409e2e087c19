Imports GroupSequential
Imports GroupSequential.PlotStructures

Namespace Global.Pass2023
    ''' <summary>Edits how far one axis line stands off the data area (Adjust, side AxisIndex).</summary>
    Class AxisExtendFrm
        Inherits PlotDialog
        Public AxisName As String
        Public Adjust As MetaType
        Public AxisIndex As Integer
        Private ReadOnly Amount As New NumericUpDown With {.Dock = DockStyle.Top, .Maximum = 500}

        Public Sub New()
            Controls.Add(Amount)
            AddHandler Amount.ValueChanged, Sub()
                                                SetExtend(CInt(Amount.Value))
                                                GhostReset()
                                            End Sub
        End Sub

        ''' <summary>The extension of the edited side: 0 left, 1 right, 2 top, 3 bottom.</summary>
        Private Function GetExtend() As Integer
            Select Case AxisIndex
                Case 0 : Return Adjust.ExtendXLeft
                Case 1 : Return Adjust.ExtendXRight
                Case 2 : Return Adjust.ExtendYBottom
                Case Else : Return Adjust.ExtendYTop
            End Select
        End Function

        Private Sub SetExtend(ByVal v As Integer)
            Select Case AxisIndex
                Case 0 : Adjust.ExtendXLeft = v
                Case 1 : Adjust.ExtendXRight = v
                Case 2 : Adjust.ExtendYBottom = v
                Case Else : Adjust.ExtendYTop = v
            End Select
        End Sub

        Protected Overrides Sub OnLoad(e As EventArgs)
            If AxisName IsNot Nothing Then CCaption = AxisName
            Amount.Value = Math.Max(0, Math.Min(500, GetExtend()))
            MyBase.OnLoad(e)
        End Sub

        Protected Overrides Sub DrawPreview(ByVal g As Graphics, ByVal box As Rectangle)
            Dim d As Integer = GetExtend()
            g.DrawRectangle(Pens.Gray, box.Left + 40, box.Top + 20, box.Width - 80, box.Height - 40)
            Select Case AxisIndex
                Case 0 : g.DrawLine(Pens.Black, box.Left + 40 - d, box.Top, box.Left + 40 - d, box.Bottom)
                Case 1 : g.DrawLine(Pens.Black, box.Right - 40 + d, box.Top, box.Right - 40 + d, box.Bottom)
                Case 2 : g.DrawLine(Pens.Black, box.Left, box.Top + 20 - d, box.Right, box.Top + 20 - d)
                Case Else : g.DrawLine(Pens.Black, box.Left, box.Bottom - 20 + d, box.Right, box.Bottom - 20 + d)
            End Select
        End Sub
    End Class
End Namespace
