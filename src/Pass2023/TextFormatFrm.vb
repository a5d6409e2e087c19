Imports GroupSequential
Imports GroupSequential.PlotStructures

Namespace Global.Pass2023
    ''' <summary>Edits a text line (TextLine): its text in the box above the preview, its font
    ''' and colour through the font dialog opened by clicking the preview. FormatMode 1 edits
    ''' the format only, so the text box is read-only.</summary>
    Class TextFormatFrm
        Inherits PlotDialog

        Public TextLine As TextLineStructure
        Public FormatMode As Integer
        Public IncludeTab As Integer
        Public ExcludeTab As Boolean
        Protected ReadOnly TextBox As New TextBox With {.Dock = DockStyle.Top}

        Public Sub New()
            Controls.Add(TextBox)
            AddHandler TextBox.TextChanged, Sub()
                                                TextLine.Text = TextBox.Text
                                                GhostReset()
                                            End Sub
            AddHandler Preview.Click, Sub()
                                          Using d As New FontDialog With {.ShowColor = True, .Font = TextMeasure.CreateTextFont(TextLine), .Color = Color.FromArgb(TextLine.Color)}
                                              If d.ShowDialog(Me) = DialogResult.OK Then
                                                  TextLine.Font.FontName = d.Font.Name
                                                  TextLine.Font.Size = d.Font.SizeInPoints
                                                  TextLine.Font.Bold = If(d.Font.Bold, 1, 0)
                                                  TextLine.Font.Italics = If(d.Font.Italic, 1, 0)
                                                  TextLine.Font.Underline = If(d.Font.Underline, 1, 0)
                                                  TextLine.Color = d.Color.ToArgb
                                                  GhostReset()
                                              End If
                                          End Using
                                      End Sub
        End Sub

        Public WriteOnly Property CaptionText As String
            Set(value As String)
                CCaption = value
            End Set
        End Property

        Protected Overrides Sub OnLoad(e As EventArgs)
            TextBox.Text = TextLine.Text
            TextBox.ReadOnly = FormatMode = 1
            MyBase.OnLoad(e)
        End Sub

        ''' <summary>Font size, and the colour through the colour chooser (its button shows the colour).</summary>
        Protected Overrides Sub AddFields()
            AddNumber("Size", 4, 96, CInt(TextLine.Font.Size), Sub(v) TextLine.Font.Size = v)
            Dim colorButton As Button = AddTool(New Button With {.Text = "Color", .AutoSize = True})
            AddHandler colorButton.Click, Sub()
                                              ArrowRenderer.ChooseColor(colorButton, TextLine.Color, 17)
                                              GhostReset()
                                          End Sub
        End Sub

        Protected Overrides Sub DrawPreview(ByVal g As Graphics, ByVal box As Rectangle)
            If Len(TextLine.Text) = 0 Then Exit Sub
            Dim w, h As Single
            TextMeasure.MeasureText(TextLine, w, h, g)
            PlotRenderer.DrawRotatedTextLine(TextLine, w, h, CInt(box.Left + (box.Width - w) / 2), CInt(box.Top + (box.Height - h) / 2), 4, g)
        End Sub
    End Class
End Namespace
