' Helpers for option dialogs that give a pen a preset dash pattern, draw a border into a picture
' box, set radio-button groups from an index, draw symbol and line icons onto buttons, and measure
' a symbol's width. Text symbols (shape value -999) are measured by sizing a font from the
' symbol's radius and percent size, then measuring the text; other shapes are measured by their
' diameter.
Imports System.Drawing.Drawing2D

Partial Module ArrowRenderer

    ''''' <summary>
    ''''' Make a custom dash style
    ''''' </summary>
    Public Sub ApplyDashPattern(ByVal dashIndex As Integer, ByRef pen As Pen)
        ' Indexes 0 and 1 leave the pen's existing dash style unchanged; only higher indexes apply
        ' a preset series.
        If dashIndex > 1 Then
            pen.DashStyle = DashStyle.Custom
            pen.DashPattern = CType(DataFileUtils.DeepClone(Globals.DashPresets.Series(dashIndex).Values), Single())
        End If
    End Sub

    ''''' <summary>
    ''''' Draw the content of outline box on the symbol preview box
    ''''' </summary>
    Public Sub DrawPictureBorder(ByRef borderColor As Color, ByRef borderWidth As Integer,
                                 ByRef pictureBox As PictureBox)
        Dim image As Bitmap
        Dim boxWidth As Integer = pictureBox.Width()
        Dim boxHeight As Integer = pictureBox.Height
        ' Each call makes a new bitmap, so a zero width still replaces the image with a blank one
        ' of the box's size.
        image = New Bitmap(boxWidth, boxHeight)
        If borderWidth > 0 Then
            Using canvas = Graphics.FromImage(image)
                Using borderPen = New Pen(borderColor, borderWidth)
                    ' Subtracting one keeps the right and bottom edges of the stroke inside the
                    ' bitmap.
                    canvas.DrawRectangle(borderPen, 0, 0, (boxWidth - 1), (boxHeight - 1))
                End Using
            End Using
        End If
        pictureBox.Image = image
    End Sub
    Public Sub SelectTwoRadioButtons(ByVal selectedValue As Integer, ByVal firstValue As Integer, ByRef firstButton As RadioButton, ByRef secondButton As RadioButton)
        ' Any value other than firstValue checks the second button.
        If selectedValue = firstValue Then
            firstButton.Checked = True
            secondButton.Checked = False
        Else
            firstButton.Checked = False
            secondButton.Checked = True
        End If
    End Sub
    Public Sub SelectThreeRadioButtons(ByVal index As Integer, ByRef firstButton As RadioButton, ByRef secondButton As RadioButton, ByRef thirdButton As RadioButton)
        ' Indexes outside 0 to 2 leave all three buttons as they were.
        Select Case index
            Case 0 : firstButton.Checked = True : secondButton.Checked = False : thirdButton.Checked = False
            Case 1 : firstButton.Checked = False : secondButton.Checked = True : thirdButton.Checked = False
            Case 2 : firstButton.Checked = False : secondButton.Checked = False : thirdButton.Checked = True
        End Select
    End Sub

    Public Sub ApplySymbolStyle(ByRef button As Button,
                                ByVal symbol As PlotStructures.SymbolStructure)
        ' Before the icon is drawn, the symbol is reset to the default radius, 100 percent size
        ' and a solid black fill.
        With symbol
            .Radius = Globals.DefaultRadius
            .PcntSize = 100
            .Fill.Initialized = False
            SetSolidBrush(.Fill, Color.Black)
        End With
        PlotRenderer.DrawSymbolIcon(1, symbol, button.Image)
    End Sub

    Public Sub ApplyDropDownStyle(ByVal lineStyle As Integer, ByRef dropDown As SplitButtonControls.DropDownButton)
        CreateLineIcon(lineStyle, True, dropDown.Width, dropDown.Height, dropDown.Image)
    End Sub
    Public Function MeasureSymbolSize(ByVal symbol As PlotStructures.SymbolStructure,
                                      ByVal canvas As Graphics) As Single

        If symbol.Shape.Value = -999 Then
            If symbol.Shape.Text.Length > 0 Then
                ' For example, a radius twice the default gives a font size of 18, and a PcntSize
                ' of 50 then halves it to 9.
                Dim fontSize = New Decimal(9.0! * symbol.Radius / Globals.DefaultRadius)
                ' A zero radius would give a zero font size, so 9 is used instead.
                If fontSize = 0 Then fontSize = 9
                Dim symbolHeight As Single
                If symbol.PcntSize > 0 Then
                    symbolHeight = CSng(symbol.Radius * symbol.PcntSize * 0.034)
                    fontSize = CDec(fontSize * symbol.PcntSize * 0.01)
                Else
                    symbolHeight = CType(symbol.Radius * 2, Single)
                End If
                If symbolHeight <= 0 Then symbolHeight = 1
                Dim measuredWidth As Single
                Dim measuredHeight As Single
                Dim textLine As PlotStructures.TextLineStructure
                textLine.Font.FontName = symbol.Shape.FontName
                textLine.Font.Size = CInt(fontSize)
                textLine.Text = symbol.Shape.Text
                TextMeasure.MeasureText(textLine, measuredWidth, measuredHeight, canvas)
                Return measuredWidth
            End If
            ' A text symbol with no text measures as zero width.
            Return 0
        End If
        Return symbol.Radius * 2
    End Function
End Module
