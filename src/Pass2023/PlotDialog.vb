Imports GroupSequential
Imports GroupSequential.PlotStructures

Namespace Global.Pass2023
    ''' <summary>
    ''' Frame shared by the plot editing dialogs: a preview of the setting being edited and OK and
    ''' Cancel. Cancelled stays True unless OK closes the dialog; GhostReset redraws the preview
    ''' from the current values; icolor and SFillStructure carry a picked palette colour and fill.
    ''' </summary>
    MustInherit Class PlotDialog
        Inherits Form

        Public Cancelled As Boolean = True
        Public CCaption As String
        Public icolor As Integer
        Public SFillStructure As FillStructure
        Protected ReadOnly Preview As New PictureBox With {.Dock = DockStyle.Fill, .BackColor = Color.White}
        Protected ReadOnly Buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .Height = 36}

        Public Sub New()
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterParent
            MaximizeBox = False : MinimizeBox = False : ShowInTaskbar = False
            ClientSize = New Size(420, 300)
            Dim cancelButton As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}
            Dim okButton As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
            Buttons.Controls.Add(cancelButton)
            Buttons.Controls.Add(okButton)
            Controls.Add(Preview)
            Controls.Add(Buttons)
            AcceptButton = okButton
            Me.CancelButton = cancelButton
        End Sub

        Protected Overrides Sub OnLoad(e As EventArgs)
            If CCaption IsNot Nothing Then Text = CCaption
            AddFields()
            MyBase.OnLoad(e)
            GhostReset()
        End Sub

        ''' <summary>Adds the dialog's fields (AddTool, AddNumber, AddCheck) once its values are set.</summary>
        Protected Overridable Sub AddFields()
        End Sub

        Private Tools As FlowLayoutPanel

        ''' <summary>Puts c, after its caption, in the row of fields and buttons above the preview.</summary>
        Protected Function AddTool(Of T As Control)(ByVal c As T, Optional ByVal caption As String = Nothing) As T
            If Tools Is Nothing Then
                Tools = New FlowLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True}
                Controls.Add(Tools)
            End If
            If caption IsNot Nothing Then Tools.Controls.Add(New Label With {.Text = caption, .AutoSize = True, .Margin = New Padding(6, 8, 0, 0)})
            Tools.Controls.Add(c)
            Return c
        End Function

        ''' <summary>A whole-number field from min to max; each change goes to setValue and redraws.</summary>
        Protected Function AddNumber(ByVal caption As String, ByVal min As Integer, ByVal max As Integer, ByVal value As Integer, ByVal setValue As Action(Of Integer)) As NumericUpDown
            Dim n As NumericUpDown = AddTool(New NumericUpDown With {.Minimum = min, .Maximum = max, .Width = 56, .Value = Math.Max(min, Math.Min(max, value))}, caption)
            AddHandler n.ValueChanged, Sub()
                                           setValue(CInt(n.Value))
                                           GhostReset()
                                       End Sub
            Return n
        End Function

        ''' <summary>A text field; each change goes to setValue and redraws.</summary>
        Protected Function AddText(ByVal caption As String, ByVal value As String, ByVal setValue As Action(Of String)) As TextBox
            Dim t As TextBox = AddTool(New TextBox With {.Text = value, .Width = 64}, caption)
            AddHandler t.TextChanged, Sub()
                                          setValue(t.Text)
                                          GhostReset()
                                      End Sub
            Return t
        End Function

        ''' <summary>Width, dash pattern and palette colour of line format i of formats, edited in place.</summary>
        Protected Sub AddLineFields(ByVal formats() As LineFormatStructure, ByVal i As Integer)
            If formats Is Nothing OrElse i < 0 OrElse i > formats.GetUpperBound(0) Then Exit Sub
            AddNumber("Width", 1, 20, formats(i).Style.Width, Sub(v) formats(i).Style.Width = v)
            AddNumber("Pattern", 1, 8, formats(i).Style.Pattern.PatternChoice, Sub(v) formats(i).Style.Pattern.PatternChoice = v)
            With Globals.ColorPalette
                AddSwatches(.Primary + .Secondary + .Tertiary, AddressOf ColorSwatch, Sub(k)
                                                                                          formats(i).FillType = FillTypes.FILL_INIT
                                                                                          ArrowRenderer.SetSolidBrush(formats(i).Fill, PaletteColor(k))
                                                                                      End Sub)
            End With
        End Sub

        ''' <summary>A swatch of entry i of the colour palette.</summary>
        Protected Shared Function ColorSwatch(ByVal i As Integer) As Image
            Dim bmp As New Bitmap(18, 18)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(PaletteColor(i))
                g.DrawRectangle(Pens.Gray, 0, 0, 17, 17)
            End Using
            Return bmp
        End Function

        ''' <summary>A swatch of entry i of the fill palette.</summary>
        Protected Shared Function FillSwatch(ByVal i As Integer) As Image
            Dim img As Image = Nothing
            ArrowRenderer.RenderSwatchImage(0, 18, 18, Color.Gray, PaletteFill(i), img)
            Return img
        End Function

        ''' <summary>A check box for a 0/1 switch; each change goes to setValue and redraws.</summary>
        Protected Function AddCheck(ByVal caption As String, ByVal value As Integer, ByVal setValue As Action(Of Integer)) As CheckBox
            Dim c As CheckBox = AddTool(New CheckBox With {.Text = caption, .AutoSize = True, .Checked = value <> 0})
            AddHandler c.CheckedChanged, Sub()
                                             setValue(If(c.Checked, 1, 0))
                                             GhostReset()
                                         End Sub
            Return c
        End Function

        Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
            Cancelled = DialogResult <> DialogResult.OK
            MyBase.OnFormClosing(e)
        End Sub

        ''' <summary>Takes over a pick made elsewhere (changed 0: the fill in SFillStructure,
        ''' otherwise the palette entry icolor) and redraws the preview, which each dialog draws
        ''' in DrawPreview.</summary>
        Public Sub GhostReset(Optional ByVal changed As Integer = -1)
            If changed >= 0 Then ApplyPick(changed)
            TakeHandedBack()
            If Preview.Width <= 0 OrElse Preview.Height <= 0 Then Exit Sub
            Dim bmp As New Bitmap(Preview.Width, Preview.Height)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
                g.Clear(Color.White)
                DrawPreview(g, New Rectangle(20, 20, bmp.Width - 40, bmp.Height - 40))
            End Using
            Dim old As Image = Preview.Image
            Preview.Image = bmp
            If old IsNot Nothing Then old.Dispose()
        End Sub

        Protected Overridable Sub ApplyPick(ByVal changed As Integer)
        End Sub

        ''' <summary>Takes in what a sub-dialog's applier last handed to this window, before each redraw.</summary>
        Protected Overridable Sub TakeHandedBack()
        End Sub

        ''' <summary>Entry i (from 1) of the 70-colour palette.</summary>
        Protected Shared Function PaletteColor(ByVal i As Integer) As Color
            With Globals.ColorPalette
                If i <= .Primary Then Return Color.FromArgb(.PrimaryIndexes(Math.Max(i, 1)))
                If i <= .Primary + .Secondary Then Return Color.FromArgb(.SecondaryIndexes(i - .Primary))
                Return Color.FromArgb(.TertiaryIndexes(Math.Min(i - .Primary - .Secondary, .Tertiary)))
            End With
        End Function

        ''' <summary>A copy of entry i (from 1) of the 100-fill palette.</summary>
        Protected Shared Function PaletteFill(ByVal i As Integer) As FillStructure
            With Globals.PaletteColors
                If i <= .Primary Then Return CType(DataFileUtils.DeepClone(.PrimaryItems(Math.Max(i, 1))), FillStructure)
                If i <= .Primary + .Secondary Then Return CType(DataFileUtils.DeepClone(.SecondaryItems(i - .Primary)), FillStructure)
                Return CType(DataFileUtils.DeepClone(.TertiaryItems(Math.Min(i - .Primary - .Secondary, .Tertiary))), FillStructure)
            End With
        End Function

        Protected Overridable Sub DrawPreview(ByVal g As Graphics, ByVal box As Rectangle)
            If SFillStructure.Initialized Then TextMeasure.FillRectangleArea(0, SFillStructure, box.Left, box.Right, box.Top, box.Bottom, g)
        End Sub

        ''' <summary>A scrolling row of swatch buttons above the preview; clicking button i runs
        ''' pick(i) and redraws the preview.</summary>
        Protected Sub AddSwatches(ByVal count As Integer, ByVal paint As Func(Of Integer, Image), ByVal pick As Action(Of Integer))
            Dim panel As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 96, .AutoScroll = True}
            For i As Integer = 1 To count
                Dim k As Integer = i
                Dim b As New Button With {.Size = New Size(26, 26), .Image = paint(k)}
                AddHandler b.Click, Sub()
                                        pick(k)
                                        GhostReset()
                                    End Sub
                panel.Controls.Add(b)
            Next
            Controls.Add(panel)
        End Sub

        ''' <summary>A fill and an optional frame in the preview box.</summary>
        Protected Shared Sub DrawFilledBox(ByVal g As Graphics, ByVal box As Rectangle, ByVal fill As FillStructure, ByVal transparency As Integer, ByVal frame As LineGroupsStructure)
            If fill.Initialized Then TextMeasure.FillRectangleArea(transparency, fill, box.Left, box.Right, box.Top, box.Bottom, g)
            If frame.Group IsNot Nothing Then TextMeasure.DrawFrameRectangle(frame.Group(0).Transparency, frame, box.Left, box.Right, box.Top, box.Bottom, g)
        End Sub

        ''' <summary>A horizontal sample of the current group's line.</summary>
        Protected Shared Sub DrawLineSample(ByVal g As Graphics, ByVal box As Rectangle, ByVal lines As LineGroupsStructure, ByVal symbols As SymbolGroupsStructure)
            If lines.Group Is Nothing Then Exit Sub
            Dim y As Integer = box.Top + box.Height \ 2
            AxisTickCalculator.DrawSegment(0, box.Left, y, box.Right, y, lines, symbols, g)
        End Sub
    End Class
End Namespace
