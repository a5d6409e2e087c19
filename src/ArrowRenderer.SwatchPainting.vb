' Fills plot-format records for lines, bars and gradient fills, and paints small square color
' swatches onto buttons and picture boxes. PaintSwatch and PaintSplitButton turn a palette index
' into a color or fill from the Globals palette tables. They size a square from the control's
' height and pass the fill to CreateFillBrushWithTransparency, or to RenderSwatchImage, which
' draws it. RenderSwatchImage and RenderPreviewBox paint two resource-string text lines on white
' when BrushType is 0, and otherwise fill with the created brush. The SetGradient overloads write
' evenly spaced gradient stops that start at index 1.
Imports SplitButtonControls

Partial Module ArrowRenderer

#Region "ApplyLineFormat"
    Public Sub ApplyLineFormat(ByVal active As Integer, ByVal groupMode As Integer, ByVal displayOrientation As Integer, ByVal lineFill As Integer, ByVal lineStyle As Integer, ByVal lineWidth As Integer, ByVal lineTransparency As Integer, ByVal lineColor As System.Drawing.Color, ByVal x1 As String, ByVal x2 As String, ByVal y1 As String, ByVal y2 As String, ByRef activeLine As PlotStructures.ActiveLineStructure)

        ' The version MUST be 0 to start with
        activeLine.Line.Version = 0

        ' Fills LineAddEnds from all-zero arguments before any other field of the record is set.
        SetLineAddEnds(0, 0, 0, activeLine.LineAddEnds)

        ' Set Active Condition and Assignments
        activeLine.Active = active
        activeLine.X1 = x1
        activeLine.X2 = x2
        activeLine.Y1 = y1
        activeLine.Y2 = y2

        ' Always 0
        activeLine.Line.Grp = 0

        ' Set Orientation and Group Data
        activeLine.Line.DisplayOrientation = displayOrientation
        ' Only 100 and 1 are mapped, to 100 and 0 groups. For any other groupMode, NumGroups keeps
        ' whatever value activeLine already held, and the ReDim below sizes the array from that
        ' value.
        Select Case groupMode
            Case 100
                activeLine.Line.NumGroups = 100
            Case 1
                activeLine.Line.NumGroups = 0
        End Select

        ' Get Color Format
        ReDim activeLine.Line.Group(activeLine.Line.NumGroups)
        ' ReDim to NumGroups gives indexes 0 to NumGroups, so 100 groups yields 101 entries. Entry
        ' 0 holds the base format built from the arguments, and the loop below copies from it, so
        ' this call must come first.
        InitLineFormat(0, lineFill, lineStyle, lineWidth, lineTransparency, lineColor, activeLine.Line.Group(0))

        If activeLine.Line.NumGroups > 0 Then

            ' Groups 1 to NumGroups get fixed type codes and take Fill and Style from group 0
            ' through DeepClone. Transparency is assigned directly from group 0. Width is not
            ' copied from group 0.
            For groupIndex As Integer = 1 To activeLine.Line.NumGroups

                With activeLine.Line.Group(groupIndex)

                    .FillType = 2
                    .StyleType = 1
                    .WidthType = 1
                    .TransparencyType = 1 ' Default Value

                    .Fill = DataFileUtils.DeepClone(activeLine.Line.Group(0).Fill)
                    .Style = DataFileUtils.DeepClone(activeLine.Line.Group(0).Style)
                    .Transparency = activeLine.Line.Group(0).Transparency

                End With

            Next groupIndex

        End If

    End Sub
#End Region

#Region "PaintSwatch"
    ''' <summary>
    ''' The result is returned through swatchArgb, which the button's image is then painted with.
    ''' With -1 the palette is applied to the button and swatchArgb is painted unchanged. With 0 it
    ''' is also painted unchanged.
    ''' </summary>
    Public Sub PaintSwatch(ByVal colorIndex As Integer, ByRef target As Button, ByRef swatchArgb As Integer)

        Dim bmp As Bitmap, imgHeight As Integer, imgWidth As Integer, fill As PlotStructures.FillStructure
        Dim gfx As Graphics, fillBrush As System.Drawing.Brush = Nothing

        '  Chooses the Right Color or Brush
        fill = DataFileUtils.DeepClone(Globals.PaletteColors.AutoFillA(1))

        ' Indexes outside -1 to 70 reach no inner case, so they leave swatchArgb as the caller
        ' passed it.
        Select Case colorIndex

            Case -1
                ApplyPaletteToSplitButton(target)

            Case 0

            ' Is = colorIndex is always true, so every value other than -1 and 0 enters the inner
            ' ranged select.
            Case Is = colorIndex
                Select Case colorIndex
                    Case 1 To 30
                        swatchArgb = Globals.ColorPalette.AutoColorA(colorIndex)
                        NumberParser.NormalizeColor(swatchArgb)

                    Case 31 To 50
                        ' The three tables are indexed from 1 after removing the range offset, so
                        ' colorIndex 35 reads AutoColorB(5) and 51 reads AutoColorC(1).
                        swatchArgb = Globals.ColorPalette.AutoColorB(colorIndex - 30)
                        NumberParser.NormalizeColor(swatchArgb)

                    Case 51 To 70
                        swatchArgb = Globals.ColorPalette.AutoColorC(colorIndex - 50)
                        NumberParser.NormalizeColor(swatchArgb)

                End Select

        End Select

        ' The swatch is a square whose side is 16 less than the button height, so a 40-pixel
        ' button gets a 24 by 24 bitmap. A button 16 pixels high or less makes the Bitmap
        ' constructor throw, because its size must be positive.
        imgHeight = target.Height - 16
        imgWidth = imgHeight
        fill.Bounds.Height = imgHeight
        fill.Bounds.Width = imgWidth
        bmp = New Bitmap(imgWidth, imgHeight)
        gfx = Graphics.FromImage(bmp)

        ' The Using block disposes only the Graphics object. The bitmap stays alive as the
        ' button's Image.
        Using gfx
            fill.IsColorBar = False
            fill.SolidColor = Color.FromArgb(swatchArgb)
            ' Code 1 is used here, which differs from the 0 that RenderSwatchImage treats as the
            ' text placeholder and the 2 that SetGradient writes.
            fill.BrushType = 1
            CreateFillBrushWithTransparency(0, fill, 0, fillBrush)
            gfx.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias
            gfx.FillRectangle(fillBrush, fill.Bounds)
            target.Image = bmp
            ' Dispose is called without a check, so CreateFillBrushWithTransparency must have set
            ' fillBrush by this point.
            fillBrush.Dispose()
        End Using

    End Sub
#End Region

#Region "PaintSwatch"
    ''' <summary>
    ''' Mirrors the Integer overload above, but returns the chosen Color through swatchColor. The
    ''' stored palette integers are turned into a Color before normalizing, and the range offsets
    ''' and the -1 and 0 handling are the same.
    ''' </summary>
    Public Sub PaintSwatch(ByVal colorIndex As Integer, ByRef target As Button, ByRef swatchColor As System.Drawing.Color)

        Dim bmp As Bitmap, imgHeight As Integer, imgWidth As Integer, fill As PlotStructures.FillStructure
        Dim gfx As Graphics, fillBrush As System.Drawing.Brush = Nothing

        '  Chooses the Right Color or Brush
        fill = DataFileUtils.DeepClone(Globals.PaletteColors.AutoFillA(1))

        Select Case colorIndex

            Case -1
                ApplyPaletteToSplitButton(target)

            Case 0

            Case Is = colorIndex
                Select Case colorIndex
                    Case 1 To 30
                        swatchColor = Color.FromArgb(Globals.ColorPalette.AutoColorA(colorIndex))
                        NumberParser.NormalizeColor(swatchColor)

                    Case 31 To 50
                        swatchColor = Color.FromArgb(Globals.ColorPalette.AutoColorB(colorIndex - 30))
                        NumberParser.NormalizeColor(swatchColor)

                    Case 51 To 70
                        swatchColor = Color.FromArgb(Globals.ColorPalette.AutoColorC(colorIndex - 50))
                        NumberParser.NormalizeColor(swatchColor)

                End Select

        End Select

        ' The same square sizing applies: the side is the button height minus 16 pixels.
        imgHeight = target.Height - 16
        imgWidth = imgHeight
        fill.Bounds.Height = imgHeight
        fill.Bounds.Width = imgWidth
        bmp = New Bitmap(imgWidth, imgHeight)
        gfx = Graphics.FromImage(bmp)

        Using gfx
            fill.IsColorBar = False
            fill.SolidColor = swatchColor
            fill.BrushType = 1
            CreateFillBrushWithTransparency(0, fill, 0, fillBrush)
            gfx.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias
            gfx.FillRectangle(fillBrush, fill.Bounds)
            target.Image = bmp
            fillBrush.Dispose()
        End Using

    End Sub
#End Region

#Region "PaintDropDownIcon"
    Public Sub PaintDropDownIcon(ByVal arrowType As Integer, ByRef dropDown As DropDownButton)

        ' Passing dropDown.Image ByRef lets Visual Basic write the image built by
        ' CreateSizedArrowIcon back into the property after the call.
        CreateSizedArrowIcon(arrowType, True, dropDown.Width, dropDown.Height, dropDown.Image)

    End Sub
#End Region

#Region "PaintSplitButton"
    ''' <summary>
    ''' Chooses a whole fill structure rather than a single color, and paints it onto the split
    ''' button through RenderSwatchImage. The chosen fill is returned to the caller through the
    ''' ByRef fill argument.
    ''' </summary>
    Public Sub PaintSplitButton(ByVal mode As Integer, ByVal paletteIndex As Integer, ByRef target As SplitButton, ByRef fill As PlotStructures.FillStructure)

        Dim imgHeight As Integer, imgWidth As Integer

        ' With -1 the button images are updated and the caller's fill is still rendered. With 0
        ' the caller's fill is rendered unchanged. Values above 100 or below -1 match no inner
        ' range and also keep the caller's fill.
        Select Case paletteIndex
            Case -1
                UpdateButtonImages(0, target)

            Case 0

            Case Else
                Select Case paletteIndex
                    Case 1 To 60
                        ' The ranges are 1 to 60, 61 to 80 and 81 to 100, each reindexed from 1,
                        ' so paletteIndex 75 reads AutoFillB(15).
                        fill = DataFileUtils.DeepClone(Globals.PaletteColors.AutoFillA(paletteIndex))
                        NumberParser.NormalizeFill(fill)

                    Case 61 To 80
                        fill = DataFileUtils.DeepClone(Globals.PaletteColors.AutoFillB(paletteIndex - 60))
                        NumberParser.NormalizeFill(fill)

                    Case 81 To 100
                        fill = DataFileUtils.DeepClone(Globals.PaletteColors.AutoFillC(paletteIndex - 80))
                        NumberParser.NormalizeFill(fill)

                End Select
        End Select

        ' The margin here goes through ActivityLog.ScaleForDpi, unlike the fixed 16 pixels used in
        ' PaintSwatch.
        imgHeight = target.Height - ActivityLog.ScaleForDpi(14)
        imgWidth = imgHeight
        fill.Bounds.Height = imgHeight
        fill.Bounds.Width = imgWidth

        ' Border color is fixed to light gray and brush mode to 1. The rendered bitmap reaches
        ' target.Image through ByRef property write-back.
        RenderSwatchImage(1, imgHeight, imgWidth, Color.LightGray, fill, target.Image)

    End Sub
#End Region

#Region "RenderSwatchImage"
    ''' <summary>
    ''' The fill is shrunk by 2 pixels so that the 1-pixel border drawn at Bounds.Width and
    ''' Bounds.Height lands inside the bitmap. A 24-pixel image gets 22-pixel bounds and a border
    ''' rectangle from 0 to 22.
    ''' </summary>
    Public Sub RenderSwatchImage(ByVal brushMode As Integer, ByVal imgHeight As Integer, ByVal imgWidth As Integer, ByVal borderColor As Color, ByVal fill As PlotStructures.FillStructure, ByRef target As Image)

        Dim bmp As Bitmap
        Dim fillBrush As Brush = Nothing

        fill.Bounds.Height = CSng(imgHeight - 2)
        fill.Bounds.Width = CSng(imgWidth - 2)
        bmp = New Bitmap(imgWidth, imgHeight)

        Using gfx = Graphics.FromImage(bmp)
            fill.IsColorBar = False
            ' The brush is created before the branch and disposed at the end, even on the
            ' BrushType 0 path that never uses it. The creation call must therefore always set
            ' fillBrush.
            CreateFillBrushWithTransparency(brushMode, fill, 0, fillBrush)
            gfx.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias
            If fill.BrushType = 0 Then

                Dim textX As Single, fontSize As Single, textFont As Font, line2Y As Single, line1Y As Single

                ' Both branches give the same values. For a 24-pixel image the bounds are 22, so
                ' textX is 2.2, line2Y is 22 / 3.5 + 3 ≈ 9.29, and line1Y is about 0.29.
                Select Case imgHeight
                    Case 25, 22
                        textX = fill.Bounds.Height / 10
                        line2Y = CSng(fill.Bounds.Height / 3.5 + 3)
                        line1Y = line2Y - 9
                        fontSize = 6

                    Case Else
                        textX = fill.Bounds.Height / 10
                        line2Y = CSng(fill.Bounds.Height / 3.5 + 3)
                        line1Y = line2Y - 9
                        fontSize = 6

                End Select

                gfx.FillRectangle(Brushes.White, fill.Bounds)
                gfx.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
                ' The font family and the two text lines all come from the string table. The text
                ' is drawn in black over a white fill instead of a brush fill.
                textFont = New Font(StringTable.GetResourceString(261), fontSize)
                gfx.DrawString(StringTable.GetResourceString(264438), textFont, Brushes.Black, textX, line1Y)
                gfx.DrawString(StringTable.GetResourceString(9368), textFont, Brushes.Black, textX, line2Y)
                textFont.Dispose()

            Else

                gfx.FillRectangle(fillBrush, fill.Bounds)

            End If

            Using borderPen = New Pen(borderColor, 1)
                gfx.DrawRectangle(borderPen, 0, 0, fill.Bounds.Width, fill.Bounds.Height)
            End Using

            fillBrush.Dispose()
        End Using

        ' The new bitmap replaces whatever image the caller passed in through the ByRef target.
        target = bmp

    End Sub
#End Region

#Region "RenderPreviewBox"
    ''' <summary>
    ''' The preview side is the box height minus 1. Changes to fill, including the gradient default
    ''' below, persist in the caller's copy because fill is passed ByRef.
    ''' </summary>
    Public Sub RenderPreviewBox(ByVal brushMode As Integer, ByRef borderColor As Color, ByRef borderWidth As Integer, ByRef preview As PictureBox, ByRef fill As PlotStructures.FillStructure, ByVal previewIndex As Integer)

        Dim imgHeight As Integer, imgWidth As Integer
        Dim bmp As Bitmap
        Dim fillBrush As Brush = Nothing

        imgHeight = preview.Height - 1
        imgWidth = imgHeight
        fill.Bounds.Height = imgHeight
        fill.Bounds.Width = imgWidth
        bmp = New Bitmap(imgWidth, imgHeight)

        Using gfx = Graphics.FromImage(bmp)
            ' A fill with no gradient stops gets a single black stop at position 0 before any
            ' brush is built. The arrays are sized to index 1, like the arrays SetGradient writes.
            If fill.Gradient.N = 0 Then
                fill.Gradient.N = 1
                ReDim fill.Gradient.Color(fill.Gradient.N)
                ReDim fill.Gradient.Position(fill.Gradient.N)
                fill.Gradient.Position(1) = 0
                fill.Gradient.Color(1) = Color.Black
            End If

            fill.IsColorBar = False
            If fill.BrushType = 0 Then

                Dim textX As Single, textFont As Font, line1Y As Single, line2Y As Single, fontSize As Integer

                ' A 90-pixel image uses larger text: textX = 90 / 4.3 + 10 ≈ 30.9, line1Y = 20,
                ' line2Y = 41, font size 10. Any other size, for example 60, gives textX = 9,
                ' line1Y ≈ 8.1 and line2Y ≈ 23.1 at font size 8.
                Select Case imgHeight
                    Case Is = 90
                        textX = CSng(fill.Bounds.Height / 4.3 + 10)
                        line1Y = CSng(fill.Bounds.Height / 3 - 10)
                        line2Y = line1Y + 21
                        fontSize = 10
                    Case Else
                        textX = fill.Bounds.Height / 10 + 3
                        line1Y = CSng(fill.Bounds.Height / 3.5 - 10 + 1)
                        line2Y = line1Y + 15
                        fontSize = 8

                End Select

                gfx.FillRectangle(Brushes.White, fill.Bounds)
                gfx.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
                textFont = New Font(StringTable.GetResourceString(261), fontSize)
                gfx.DrawString(StringTable.GetResourceString(264438), textFont, Brushes.Black, textX, line1Y)
                gfx.DrawString(StringTable.GetResourceString(9368), textFont, Brushes.Black, textX, line2Y)
                textFont.Dispose()

            Else

                ' CenterFlag is forced to 1 only while the brush is built, then restored, so the
                ' caller's ByRef fill keeps its own setting.
                Dim savedCenterFlag As Integer = fill.CenterFlag

                fill.CenterFlag = 1
                CreateFillBrushWithTransparency(brushMode, fill, 0, fillBrush)

                fill.CenterFlag = savedCenterFlag
                gfx.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias

                gfx.FillRectangle(fillBrush, fill.Bounds)
                ' In this method the brush is created and disposed only on the non-text path.
                fillBrush.Dispose()
            End If


            If borderWidth > 0 Then
                Using borderPen = New Pen(borderColor, borderWidth)
                    ' The border rectangle ends at size minus 1, so its right and bottom edges
                    ' stay inside the bitmap. A borderWidth of 0 or less draws no border.
                    gfx.DrawRectangle(borderPen, 0, 0, imgWidth - 1, imgHeight - 1)
                End Using
            End If
            preview.Image = bmp

        End Using

    End Sub
#End Region

#Region "ApplyBarStyle"
    ''' <summary>
    ''' Assigns each argument to the matching BarType field. The fill is stored through
    ''' DataFileUtils.DeepClone rather than assigned directly.
    ''' </summary>
    Public Sub ApplyBarStyle(ByVal active As Integer, ByVal borderColor As Integer, ByVal borderColorTransparency As Integer, ByVal borderType As Integer, ByVal borderWidth As Integer, ByVal fill As PlotStructures.FillStructure, ByVal fillTransparency As Integer, ByVal fillType As Integer, ByVal width As Integer, ByRef bar As PlotStructures.BarType)
        bar.Active = active
        bar.BorderColor = borderColor
        bar.BorderColorTransparency = borderColorTransparency
        bar.BorderType = borderType
        bar.BorderWidth = borderWidth
        bar.Fill = DataFileUtils.DeepClone(fill)
        bar.FillTransparency = fillTransparency
        bar.FillType = fillType
        bar.Width = width

    End Sub
#End Region

#Region "SetGradient"
    ''' <summary>
    ''' Builds a six-stop gradient with stops at 0, 0.2, 0.4, 0.6, 0.8 and 1, stored at indexes 1 to
    ''' 6; index 0 is left unset. SolidColor takes the first color, the center is placed at 50 by 50
    ''' with CenterLast matching, and BrushType becomes 2.
    ''' </summary>
    Public Sub SetGradient(ByRef fill As PlotStructures.FillStructure, ByRef angle As Single, ByRef color1 As Color, ByRef color2 As Color, ByRef color3 As Color, ByRef color4 As Color, ByRef color5 As Color, ByRef color6 As Color)
        With fill
            .Initialized = True
            .Version = 0
            .SolidColor = color1
            .BrushType = 2
            .GradientType = 0
            .Center.X = 50.0F
            .Center.Y = 50.0F
            .CenterLast = .Center
            .Gradient.N = 6
            ReDim .Gradient.Color(.Gradient.N)
            .Gradient.Color(1) = color1
            .Gradient.Color(2) = color2
            .Gradient.Color(3) = color3
            .Gradient.Color(4) = color4
            .Gradient.Color(5) = color5
            .Gradient.Color(6) = color6
            ReDim .Gradient.Position(.Gradient.N)
            .Gradient.Position(1) = 0
            .Gradient.Position(2) = 0.2
            .Gradient.Position(3) = 0.4
            .Gradient.Position(4) = 0.6
            .Gradient.Position(5) = 0.8
            .Gradient.Position(6) = 1
            .Angle = angle
        End With
    End Sub
    ''' <summary>
    ''' Same six-stop layout as the Color overload, after converting each ARGB integer with
    ''' Color.FromArgb.
    ''' </summary>
    Public Sub SetGradient(ByRef fill As PlotStructures.FillStructure, ByRef angle As Single, ByRef argb1 As Integer, ByRef argb2 As Integer, ByRef argb3 As Integer, ByRef argb4 As Integer, ByRef argb5 As Integer, ByRef argb6 As Integer)
        Dim color1 As Color = Color.FromArgb(argb1), color2 As Color = Color.FromArgb(argb2), color3 As Color = Color.FromArgb(argb3), color4 As Color = Color.FromArgb(argb4), color5 As Color = Color.FromArgb(argb5), color6 As Color = Color.FromArgb(argb6)

        With fill
            .Initialized = True
            .Version = 0
            .SolidColor = color1
            .BrushType = 2
            .GradientType = 0
            .Center.X = 50.0F
            .Center.Y = 50.0F
            .CenterLast = .Center
            .Gradient.N = 6
            ReDim .Gradient.Color(.Gradient.N)
            .Gradient.Color(1) = color1
            .Gradient.Color(2) = color2
            .Gradient.Color(3) = color3
            .Gradient.Color(4) = color4
            .Gradient.Color(5) = color5
            .Gradient.Color(6) = color6
            ReDim .Gradient.Position(.Gradient.N)
            .Gradient.Position(1) = 0
            .Gradient.Position(2) = 0.2
            .Gradient.Position(3) = 0.4
            .Gradient.Position(4) = 0.6
            .Gradient.Position(5) = 0.8
            .Gradient.Position(6) = 1
            .Angle = angle
        End With
    End Sub

    ''' <summary>
    ''' Five stops spaced a quarter apart, at 0, 0.25, 0.5, 0.75 and 1.
    ''' </summary>
    Public Sub SetGradient(ByRef fill As PlotStructures.FillStructure, ByRef angle As Single, ByRef color1 As Color, ByRef color2 As Color, ByRef color3 As Color, ByRef color4 As Color, ByRef color5 As Color)
        With fill
            .Initialized = True
            .Version = 0
            .SolidColor = color1
            .BrushType = 2
            .GradientType = 0
            .Center.X = 50.0F
            .Center.Y = 50.0F
            .CenterLast = .Center
            .Gradient.N = 5
            ReDim .Gradient.Color(.Gradient.N)
            .Gradient.Color(1) = color1
            .Gradient.Color(2) = color2
            .Gradient.Color(3) = color3
            .Gradient.Color(4) = color4
            .Gradient.Color(5) = color5
            ReDim .Gradient.Position(.Gradient.N)
            .Gradient.Position(1) = 0
            .Gradient.Position(2) = 0.25
            .Gradient.Position(3) = 0.5
            .Gradient.Position(4) = 0.75
            .Gradient.Position(5) = 1
            .Angle = angle
        End With
    End Sub
    ''' <summary>
    ''' Four stops at 0, 0.33, 0.67 and 1, which are rounded thirds rather than exact ones.
    ''' </summary>
    Public Sub SetGradient(ByRef fill As PlotStructures.FillStructure, ByRef angle As Single, ByRef color1 As Color, ByRef color2 As Color, ByRef color3 As Color, ByRef color4 As Color)
        With fill
            .Initialized = True
            .Version = 0
            .SolidColor = color1
            .BrushType = 2
            .GradientType = 0
            .Center.X = 50.0F
            .Center.Y = 50.0F
            .CenterLast = .Center
            .Gradient.N = 4
            ReDim .Gradient.Color(.Gradient.N)
            .Gradient.Color(1) = color1
            .Gradient.Color(2) = color2
            .Gradient.Color(3) = color3
            .Gradient.Color(4) = color4
            ReDim .Gradient.Position(.Gradient.N)
            .Gradient.Position(1) = 0
            .Gradient.Position(2) = 0.33
            .Gradient.Position(3) = 0.67
            .Gradient.Position(4) = 1
            .Angle = angle
        End With
    End Sub

    ''' <summary>
    ''' Three stops at 0, 0.5 and 1 from ARGB integers. The other fields are set as in the longer
    ''' overloads.
    ''' </summary>
    Public Sub SetGradient(ByRef fill As PlotStructures.FillStructure, ByRef angle As Single, ByRef argb1 As Integer, ByRef argb2 As Integer, ByRef argb3 As Integer)
        Dim color1 As Color = Color.FromArgb(argb1), color2 As Color = Color.FromArgb(argb2), color3 As Color = Color.FromArgb(argb3)

        With fill
            .Initialized = True
            .Version = 0
            .SolidColor = color1
            .BrushType = 2
            .GradientType = 0
            .Center.X = 50.0F
            .Center.Y = 50.0F
            .CenterLast = .Center
            .Gradient.N = 3
            ReDim .Gradient.Color(.Gradient.N)
            .Gradient.Color(1) = color1
            .Gradient.Color(2) = color2
            .Gradient.Color(3) = color3
            ReDim .Gradient.Position(.Gradient.N)
            .Gradient.Position(1) = 0
            .Gradient.Position(2) = 0.5
            .Gradient.Position(3) = 1
            .Angle = angle
        End With
    End Sub
#End Region

End Module
