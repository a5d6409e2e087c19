' Builds pens and small bitmaps that preview line styles, arrow caps and button looks.
' DrawStyledLine works out a fill rectangle around a line and its caps for one orientation code.
' It then turns that fill into a brush-backed pen with caps and a dash pattern. DrawTickmark
' builds a temporary one-group line structure, centres a tick in the target bitmap, and asks
' DrawStyledLine for the pen before drawing. The CreateLineIcon overloads and DrawLinePreview draw
' plain sample lines into new bitmaps, and the ApplyButtonTheme overloads give both button types
' the same colours and fonts.
Imports System.Math
Imports GroupSequential.PlotStructures
Imports GroupSequential.ConnectorMath
Imports SplitButtonControls
Partial Module ArrowRenderer
    ''' <summary>
    ''' Builds a new pen for the selected group and hands it back through linePen. The pen is not
    ''' disposed here, so disposal falls to the caller. The fill rectangle is grown by the scaled
    ''' cap length along the line and by the widest scaled cap width across it, so the brush covers
    ''' the caps as well as the line.
    ''' </summary>
    Public Sub DrawStyledLine(ByVal orientation As Integer, ByRef lineGroups As LineGroupsStructure, _
                                     ByRef points As LinePointsStructure, ByRef linePen As Pen)
        'Draw legend line sample at plot window display
        Dim capAdj As PenCapAdjStructure
        Dim beginCap As PenCapAdjStructure
        Dim endCap As PenCapAdjStructure
        Dim fill As FillStructure
        Dim grp As Integer
        Dim boxHeight As Single
        Dim capScale As Single
        Dim fillBrush As System.Drawing.Brush
        Dim boxWidth As Single
        Dim diagRight As Single
        Dim diagLeft As Single
        Dim diagBottom As Single
        Dim diagTop As Single
        Dim leadBegin As Single
        Dim leadEnd As Single
        Dim halfCapWidth As Single
        Dim capWidth As Single

        'Set points for fill rectangle

        grp = lineGroups.Grp
        ' The fill is deep-cloned so that the bounds, angle and line width changed below never
        ' alter the group's stored fill.
        fill = CType(DataFileUtils.DeepClone(lineGroups.Group(grp).Fill), FillStructure)
        boxHeight = Abs(points.BY1 - points.BY2)
        boxWidth = Abs(points.BX1 - points.BX2)
        ' LineWidth is forced to 1 only when the width is 1 and neither end has an arrow. In every
        ' other case the cloned value is kept.
        If lineGroups.Group(grp).Style.Width = 1 And lineGroups.Group(grp).Style.BeginArrow = 0 And lineGroups.Group(grp).Style.EndArrow = 0 Then
            fill.LineWidth = 1
        End If

        ' The case comments give the codes: 0 rectangle, 5 rounded rectangle, 1 vertical upper
        ' bar, 3 vertical bar, 2 diagonal/cross. Any other value leaves the cloned bounds and
        ' angle unchanged.
        Select Case orientation
            Case 0 '-----Rectangle-----

                'Get adjusted con lengths

                GetPenCapAdjustment(lineGroups.Group(grp).Style.BeginArrow, beginCap, lineGroups.Group(grp).Style.Width) 'LC
                GetPenCapAdjustment(lineGroups.Group(grp).Style.EndArrow, endCap, lineGroups.Group(grp).Style.Width)

                ' The wider cap decides capScale, and a tie goes to the begin cap. Both caps'
                ' lengths are still used separately below.
                If beginCap.CapWidth >= endCap.CapWidth Then
                    capAdj = CType(DataFileUtils.DeepClone(beginCap), PenCapAdjStructure)
                Else
                    capAdj = CType(DataFileUtils.DeepClone(endCap), PenCapAdjStructure)
                End If

                'Set controls for misc. line ends
                capScale = GetCapScale(capAdj.LCType, lineGroups.Group(grp).Style.Width)

                ' The rectangle starts the scaled begin-cap length before the leftmost point, and
                ' 0.5 lower with 1 added to the width as padding. For example, X1=10, X2=50, begin
                ' length 2, end length 3 and capScale 4 give X = 10-8-0.5 = 1.5 and Width =
                ' 40+20+1 = 61.
                fill.Bounds.X = CSng(MathHelper.Min2(points.X1, points.X2) - beginCap.CapLength * capScale - 0.5)
                fill.Bounds.Width = Abs(points.X2 - points.X1) + (beginCap.CapLength + endCap.CapLength) * capScale + 1

                ' With no cap width, capScale itself is the height, centred on the line. For
                ' example, Y=20 and capScale 4 give Y = 17.5 and Height = 5.
                If capAdj.CapWidth = 0 Then
                    fill.Bounds.Y = CSng(MathHelper.Min2(points.Y1, points.Y2) - capScale / 2 - 0.5)
                    fill.Bounds.Height = capScale + 1
                Else
                    ' Otherwise the widest cap width times capScale sets the height, centred on
                    ' the smaller Y.
                    fill.Bounds.Y = CSng(MathHelper.Min2(points.Y1, points.Y2) - MathHelper.Max2(beginCap.CapWidth, endCap.CapWidth) / 2 * capScale - 0.5)
                    fill.Bounds.Height = MathHelper.Max2(beginCap.CapWidth, endCap.CapWidth) * capScale + 1
                End If
            ' Unlike case 0, this case sizes from the box points BX/BY rather than the line
            ' points, and uses the lead lengths from GetLeadCaps instead of the raw cap lengths.
            Case 5 '-----Rounded Rectangle-----

                'Get adjusted con lengths
                GetPenCapAdjustment(lineGroups.Group(grp).Style.BeginArrow, beginCap, lineGroups.Group(grp).Style.Width) 'LC
                GetPenCapAdjustment(lineGroups.Group(grp).Style.EndArrow, endCap, lineGroups.Group(grp).Style.Width)

                If beginCap.CapWidth >= endCap.CapWidth Then
                    capAdj = CType(DataFileUtils.DeepClone(beginCap), PenCapAdjStructure)
                Else
                    capAdj = CType(DataFileUtils.DeepClone(endCap), PenCapAdjStructure)
                End If

                'Set controls for misc. line ends
                capScale = GetCapScale(capAdj.LCType, lineGroups.Group(grp).Style.Width)

                'Get the lead consx for the fill rectangled based on lead con type
                GetLeadCaps(beginCap.CapLength, endCap.CapLength, leadBegin, leadEnd)

                halfCapWidth = MathHelper.Max2(beginCap.CapWidth, endCap.CapWidth) / 2
                ' Floored at 1 so the height still gets padding on both sides when neither end has
                ' a cap width.
                If halfCapWidth <= 0 Then halfCapWidth = 1

                fill.Bounds.X = CSng(MathHelper.Min2(points.BX1, points.BX2) - leadBegin * capScale - 0.5)
                fill.Bounds.Width = CSng(Abs(points.BX2 - points.BX1) + (leadBegin + leadEnd) * capScale + 1)

                fill.Bounds.Y = CSng(MathHelper.Min2(points.BY1, points.BY2) - halfCapWidth * capScale - 0.5)
                ' The height covers the full box height plus the scaled cap width on both sides,
                ' plus 1. For example, a box height of 10, halfCapWidth 1 and capScale 4 give
                ' 10+8+1 = 19.
                fill.Bounds.Height = CSng(Abs(points.BY2 - points.BY1) + halfCapWidth * 2.0 * capScale + 1)

            ' This case mirrors case 0 with X and Y swapped, and turns the fill angle by 90
            ' degrees to follow the vertical line.
            Case 1 'Vertical Upper Bar

                'Rotate to vertical
                fill.Angle = fill.Angle + 90

                'Get adjusted con lengths
                GetPenCapAdjustment(lineGroups.Group(grp).Style.BeginArrow, beginCap, lineGroups.Group(grp).Style.Width) 'LC
                GetPenCapAdjustment(lineGroups.Group(grp).Style.EndArrow, endCap, lineGroups.Group(grp).Style.Width)

                If beginCap.CapWidth >= endCap.CapWidth Then
                    capAdj = CType(DataFileUtils.DeepClone(beginCap), PenCapAdjStructure)
                Else
                    capAdj = CType(DataFileUtils.DeepClone(endCap), PenCapAdjStructure)
                End If

                'Set controls for misc. line ends
                capScale = GetCapScale(capAdj.LCType, lineGroups.Group(grp).Style.Width)

                ' The scaled begin-cap length is taken off the top, and both lengths are added to
                ' the height, as in case 0 but along Y.
                fill.Bounds.Y = CSng(MathHelper.Min2(points.Y1, points.Y2) - beginCap.CapLength * capScale - 0.5)
                fill.Bounds.Height = Abs(points.Y2 - points.Y1) + (beginCap.CapLength + endCap.CapLength) * capScale + 1

                If capAdj.CapWidth = 0 Then
                    fill.Bounds.X = CSng(MathHelper.Min2(points.X1, points.X2) - capScale / 2 - 0.5)
                    fill.Bounds.Width = capScale + 1
                Else
                    fill.Bounds.X = CSng(MathHelper.Min2(points.X1, points.X2) - MathHelper.Max2(beginCap.CapWidth, endCap.CapWidth) / 2 * capScale - 0.5)
                    fill.Bounds.Width = MathHelper.Max2(beginCap.CapWidth, endCap.CapWidth) * capScale + 1
                End If

            ' This case mirrors case 5 with the axes swapped. It uses the raw cap lengths rather
            ' than GetLeadCaps, and a full cap width rather than a half.
            Case 3 '-----Vertical Bar-----

                'Rotate to vertical
                fill.Angle = fill.Angle + 90

                'Get adjusted con lengths
                GetPenCapAdjustment(lineGroups.Group(grp).Style.BeginArrow, beginCap, lineGroups.Group(grp).Style.Width) 'LC
                GetPenCapAdjustment(lineGroups.Group(grp).Style.EndArrow, endCap, lineGroups.Group(grp).Style.Width)

                If beginCap.CapWidth >= endCap.CapWidth Then
                    capAdj = CType(DataFileUtils.DeepClone(beginCap), PenCapAdjStructure)
                Else
                    capAdj = CType(DataFileUtils.DeepClone(endCap), PenCapAdjStructure)
                End If

                'Set controls for misc. line ends
                capScale = GetCapScale(capAdj.LCType, lineGroups.Group(grp).Style.Width)

                'Get lead cons
                capWidth = MathHelper.Max2(beginCap.CapWidth, endCap.CapWidth)
                ' Floored at 1 for the same reason as halfCapWidth in case 5.
                If capWidth <= 0 Then capWidth = 1

                fill.Bounds.Y = CSng(MathHelper.Min2(points.BY1, points.BY2) - beginCap.CapLength * capScale - 0.5)
                fill.Bounds.Height = Abs(points.BY2 - points.BY1) + (beginCap.CapLength + endCap.CapLength) * capScale + 1

                fill.Bounds.X = CSng(MathHelper.Min2(points.BX1, points.BX2) - capWidth / 2 * capScale - 0.5)
                fill.Bounds.Width = CSng(Abs(points.BX2 - points.BX1) + capWidth * capScale + 1)

            ' The fill angle is turned by 45 degrees, and the extents come from GetDiagonalBounds,
            ' which uses both caps and the pen width.
            Case 2 'diag/cross
                fill.Angle = fill.Angle + 45

                'Get adjusted con lengths
                GetPenCapAdjustment(lineGroups.Group(grp).Style.BeginArrow, beginCap, lineGroups.Group(grp).Style.Width) 'LC
                GetPenCapAdjustment(lineGroups.Group(grp).Style.EndArrow, endCap, lineGroups.Group(grp).Style.Width)

                'Get the lead consx and consy based on contype and width
                GetDiagonalBounds(points.X1, points.Y1, points.X2, points.Y2, lineGroups.Group(grp).Style.Width, beginCap, endCap, diagLeft, diagRight, diagTop, diagBottom)

                ' A gradient fill with a nonzero GradientType gets the exact diagonal extents. A
                ' solid fill, or a gradient with type 0, gets the half-pixel shift and the extra 1
                ' of padding.
                If fill.BrushType = BrushTypes.GradientBrush And Not fill.GradientType = 0 Then
                    'Set up fill rect for Gradient fill

                    fill.Bounds.Y = diagTop
                    fill.Bounds.Height = Abs(diagTop - diagBottom)
                    fill.Bounds.X = diagLeft
                    fill.Bounds.Width = Abs(diagLeft - diagRight)
                Else
                    'Set up fill rect for Solid fill

                    fill.Bounds.Y = CSng(diagTop - 0.5)
                    fill.Bounds.Height = Abs(diagBottom - diagTop) + 1
                    fill.Bounds.X = CSng(diagLeft - 0.5)
                    fill.Bounds.Width = Abs(diagRight - diagLeft) + 1
                End If
        End Select

        ' The brush is made from the finished fill and the group's transparency, so the bounds set
        ' above must be final before this call.
        CreateFillBrushWithTransparency(1, fill, lineGroups.Group(grp).Transparency, fillBrush)

        ' The pen takes the group's Style.Width, and its colour comes from the fill brush.
        linePen = New Pen(fillBrush, CType(lineGroups.Group(grp).Style.Width, Single)) 'border
        ' Index 0 sets the begin cap and index 1 sets the end cap, each from the group's arrow
        ' code.
        ApplyArrowCap(0, lineGroups.Group(grp).Style.BeginArrow, linePen)
        ApplyArrowCap(1, lineGroups.Group(grp).Style.EndArrow, linePen)
        ApplyDashPattern(lineGroups.Group(grp).Style.Pattern.PatternChoice, linePen)
        ' The brush is disposed here once the pen has been built from it. Only the pen leaves this
        ' method.
        fillBrush.Dispose()
    End Sub

    'Line style sample box
    Public Sub CreateLineIcon(ByVal lineEnd As Integer, ByVal padded As Boolean, ByVal width As Integer, ByVal height As Integer, ByRef icon As System.Drawing.Image)
        Dim samplePen As System.Drawing.Pen
        samplePen = New Pen(Color.Black)
        Dim bmp As System.Drawing.Bitmap
        bmp = New Bitmap(width - 2, height - 2)
        Dim gr As System.Drawing.Graphics = Graphics.FromImage(bmp)
        Dim startX As Integer
        Dim endX As Integer
        Dim centerY As Integer
        If padded = False Then
            endX = width - 10
            startX = 3
            ' CInt rounds halves to even. For example, height 25 gives 12.5-3 = 9.5, which becomes
            ' 10, and height 24 gives 9 unpadded or 11 padded.
            centerY = CInt((height / 2) - 3)
        Else
            ' Padding moves both ends inward. At width 100 the line spans x 3..90 unpadded and
            ' 10..80 padded, before capOffset is added.
            endX = width - 20
            startX = 10
            centerY = CInt((height / 2) - 1)
        End If
        samplePen.Width = 1
        ApplyArrowCap(0, lineEnd, samplePen)
        gr.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        Dim capOffset As Integer
        ' The start of the line is moved right by an amount set by the cap code: 4, 5 or 6 for the
        ' pairs 33/38, 34/39 and 35/40, and 1 for codes 16 to 25. Every other code, including 0,
        ' gets 2.
        Select Case lineEnd
            Case 33, 38
                capOffset = 4
            Case 34, 39
                capOffset = 5
            Case 35, 40
                capOffset = 6
            Case 20, 25
                capOffset = 1
            Case 18, 19, 23, 24
                capOffset = 1
            Case 16, 17, 21, 22
                capOffset = 1
            Case Else
                capOffset = 2
        End Select
        gr.DrawLine(samplePen, capOffset + startX, centerY, endX, centerY)
        gr.Dispose()
        samplePen.Dispose()
        icon = bmp
    End Sub

    'Check boxes or other boxes with line ends
    Public Sub CreateLineIcon(ByVal offset As Integer, ByVal lineEnd As Integer, ByRef icon As System.Drawing.Image)
        Dim samplePen As System.Drawing.Pen
        samplePen = New Pen(Color.Black)
        Dim bmp As System.Drawing.Bitmap
        bmp = New Bitmap(26, 24)
        Dim gr As System.Drawing.Graphics = Graphics.FromImage(bmp)
        samplePen.Width = 1
        ApplyArrowCap(0, lineEnd, samplePen)
        gr.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        Dim capOffset As Integer
        Select Case lineEnd
            Case 33, 38
                capOffset = 4
            Case 34, 39
                capOffset = 5
            Case 35, 40
                capOffset = 6
            Case 20, 25
                capOffset = 1
            Case 18, 19, 23, 24
                capOffset = 1
            Case 16, 17, 21, 22
                capOffset = 1
            Case Else
                capOffset = 2
        End Select
        gr.DrawLine(samplePen, capOffset + offset, 11, 17 + offset, 11)
        gr.Dispose()
        samplePen.Dispose()
        icon = bmp
    End Sub

    ''' <summary>
    ''' Each call creates two new Font objects from resource string 261 at 7.6 points, bold, and
    ''' hands them to the button's DDWT settings.
    ''' </summary>
    Public Sub ApplyButtonTheme(ByRef button As SplitButton)
        With button
            .UseVisualStyleBackColor = True
        End With

        With button.DDWT
            .SeparatorColor = Color.FromArgb(227, 236, 251)
            .SeparatorHeight = 1
            .LabelBackgroundColor = Color.FromArgb(227, 236, 251)
            .ButtonTextColor = Color.DarkBlue
            .LabelForeColor = Color.DarkBlue
            .LabelFont = New Font(StringTable.GetResourceString(261), 7.6!, FontStyle.Bold)
            .ButtonTextFont = New Font(StringTable.GetResourceString(261), 7.6!, FontStyle.Bold)
            .CustomButtonHeight = 30
        End With
    End Sub
    ''' <summary>
    ''' Applies exactly the same settings as the SplitButton overload, but to a DropDownButton.
    ''' </summary>
    Public Sub ApplyButtonTheme(ByRef button As DropDownButton)
        With button
            .UseVisualStyleBackColor = True
        End With

        With button.DDWT
            .SeparatorColor = Color.FromArgb(227, 236, 251)
            .SeparatorHeight = 1
            .LabelBackgroundColor = Color.FromArgb(227, 236, 251)
            .ButtonTextColor = Color.DarkBlue
            .LabelForeColor = Color.DarkBlue
            .LabelFont = New Font(StringTable.GetResourceString(261), 7.6!, FontStyle.Bold)
            .ButtonTextFont = New Font(StringTable.GetResourceString(261), 7.6!, FontStyle.Bold)
            .CustomButtonHeight = 30
        End With
    End Sub

    'Draw a new line/arrow
    Public Sub DrawTickmark(ByVal orientation As Integer, ByVal imageWidth As Integer, ByVal imageHeight As Integer, _
                                ByRef lineGroups As LineGroupsStructure, ByRef tickmark As TickmarkStructure, ByRef target As System.Drawing.Bitmap)
        Dim emptyFill As FillStructure
        Dim linePen As Pen
        linePen = New Pen(Color.Black)
        Dim tickGroups As LineGroupsStructure
        Dim tickPoints As LinePointsStructure
        Dim tickPen As Pen
        tickPen = New Pen(Color.Black)
        tickGroups = New LineGroupsStructure
        tickPoints = New LinePointsStructure
        InitLineGroups(1, 1, 0, 0, 1, 1, Color.Black, tickGroups)
        ' Grp is copied so the temporary structure uses the same group index as the source when
        ' the fill and width are set below.
        tickGroups.Grp = lineGroups.Grp

        ' AxisFill 0 copies the line's fill and transparency. Any other value uses the tick's own
        ' fill and keeps the transparency set by InitLineGroups.
        If tickmark.AxisFill = 0 Then 'line
            tickGroups.Group(tickGroups.Grp).Fill = CType(DataFileUtils.DeepClone(lineGroups.Group(lineGroups.Grp).Fill), FillStructure)
            tickGroups.Group(tickGroups.Grp).Transparency = lineGroups.Group(lineGroups.Grp).Transparency
        Else ' fill
            tickGroups.Group(tickGroups.Grp).Fill = CType(DataFileUtils.DeepClone(tickmark.TickFill), FillStructure)
        End If

        linePen.Width = CType(lineGroups.Group(lineGroups.Grp).Style.Width, Single)
        tickPen.Width = CType(tickmark.Width, Single)

        Dim gr As System.Drawing.Graphics
        gr = Graphics.FromImage(target)

        Try

            ' The tick is centred on the image. For example, a 40x40 image with Length 10 gives X1
            ' = X2 = 19, Y1 = 15 and Y2 = 25.
            If orientation = 1 Then 'vertical

                tickGroups.DisplayOrientation = 1
                tickGroups.Group(tickGroups.Grp).Style.Width = tickmark.Width
                tickPoints.X1 = CSng((imageWidth / 2) - 1)
                tickPoints.Y1 = CSng((imageHeight / 2) - (tickmark.Length / 2))
                tickPoints.X2 = tickPoints.X1
                tickPoints.Y2 = tickPoints.Y1 + tickmark.Length

                ' The box points equal the line ends, so DrawStyledLine sizes the fill from the
                ' tick alone.
                tickPoints.BX1 = tickPoints.X1
                tickPoints.BX2 = tickPoints.X2
                tickPoints.BY1 = tickPoints.Y1
                tickPoints.BY2 = tickPoints.Y2

                ' The first pen is disposed because DrawStyledLine replaces tickPen with a new one
                ' through ByRef. The replacement is the pen disposed at the end of this method.
                tickPen.Dispose()
                ' DisplayOrientation 1 selects the vertical-upper-bar case in DrawStyledLine.
                DrawStyledLine(tickGroups.DisplayOrientation, tickGroups, tickPoints, tickPen)

                gr.DrawLine(tickPen, tickPoints.X1, tickPoints.Y1, tickPoints.X2, tickPoints.Y2)

            Else 'horizontal
                ' DisplayOrientation 0 selects the rectangle case in DrawStyledLine, and the tick
                ' is centred horizontally instead.
                tickGroups.DisplayOrientation = 0
                tickGroups.Group(tickGroups.Grp).Style.Width = tickmark.Width
                tickPoints.X1 = CSng((imageWidth / 2) - (tickmark.Length / 2))
                tickPoints.Y1 = CSng((imageHeight / 2) - 1)
                tickPoints.X2 = tickPoints.X1 + tickmark.Length
                tickPoints.Y2 = tickPoints.Y1

                tickPoints.BX1 = tickPoints.X1
                tickPoints.BX2 = tickPoints.X2
                tickPoints.BY1 = tickPoints.Y1
                tickPoints.BY2 = tickPoints.Y2
                tickPen.Dispose()
                DrawStyledLine(tickGroups.DisplayOrientation, tickGroups, tickPoints, tickPen)
                gr.DrawLine(tickPen, tickPoints.X1, tickPoints.Y1, tickPoints.X2, tickPoints.Y2)
            End If
        Finally
            ' The Graphics is released in Finally so that it is freed even if the drawing throws.
            If gr IsNot Nothing Then
                CType(gr, IDisposable).Dispose()
            End If
        End Try

        linePen.Dispose()
        tickPen.Dispose()

    End Sub

    ''' <summary>
    ''' Draws vertical, horizontal and diagonal sample lines into a new bitmap, which replaces the
    ''' picture box's image. The pen width comes from group 0, not from Grp.
    ''' </summary>
    Public Sub DrawLinePreview(ByRef preview As PictureBox, ByVal lineGroups As LineGroupsStructure, ByRef symbolGroups As SymbolGroupsStructure)
        'Set symbol and line samples in the picture box (vertical)
        Dim areaWidth As Single
        Dim areaHeight As Single
        Dim stepSize As Single
        Dim stepCount As Integer
        Dim inset As Integer
        Dim points As LinePointsStructure
        Dim previewPen As Pen
        Dim bmp As Bitmap
        areaWidth = preview.Width - 2
        areaHeight = preview.Height - 2
        ' The margin is a sixth of the drawable width. For example, a picture box 122 wide gives
        ' areaWidth 120 and stepSize 20, so the lines sit between x = 20 and x = 100.
        stepSize = areaWidth / 6 '6 possible vertical points
        stepCount = CInt(areaWidth / 6)

        previewPen = New Pen(Color.Black, MathHelper.Max2(lineGroups.Group(0).Style.Width, 1))

        bmp = New Bitmap(CInt(areaWidth), CInt(areaHeight))

        Dim gr As System.Drawing.Graphics
        gr = Graphics.FromImage(bmp)

        Try
            gr.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias

            Dim leftX As Single
            Dim rightX As Single
            Dim bottomY As Single
            Dim topY As Single

            leftX = stepSize
            rightX = areaWidth - stepSize
            bottomY = areaHeight - stepSize
            topY = stepSize

            ' The box covers the whole bitmap and is shared by all three segments. Only the line
            ' points change between calls.
            points.BX1 = 0
            points.BY1 = 0
            points.BX2 = areaWidth
            points.BY2 = areaHeight

            'Draw the left vertical line
            points.X1 = leftX
            points.X2 = leftX
            points.Y1 = bottomY
            points.Y2 = topY
            ' Each segment's points are set before SetConnectorPen is called with its orientation
            ' code (1 vertical, 0 horizontal, 2 diagonal). The following DrawLine uses previewPen
            ' as that call leaves it.
            ConnectorMath.SetConnectorPen(1, lineGroups, points, previewPen, symbolGroups)
            gr.DrawLine(previewPen, leftX, bottomY, leftX, topY)

            'Draw the bottom horizontal line
            points.X1 = leftX
            points.X2 = rightX
            points.Y1 = bottomY
            points.Y2 = bottomY
            ConnectorMath.SetConnectorPen(0, lineGroups, points, previewPen, symbolGroups)
            gr.DrawLine(previewPen, leftX, bottomY, rightX, bottomY)

            ' The diagonal is pulled 15 pixels in from every side. With the example above it runs
            ' from x = 35 at bottomY-15 to x = 85 at topY+15.
            inset = 15
            leftX = leftX + inset
            rightX = rightX - inset
            bottomY = bottomY - inset
            topY = topY + inset

            'Draw the cross line
            points.X1 = leftX
            points.X2 = rightX
            points.Y1 = bottomY
            points.Y2 = topY
            ConnectorMath.SetConnectorPen(2, lineGroups, points, previewPen, symbolGroups)
            gr.DrawLine(previewPen, leftX, bottomY, rightX, topY)

        Finally
            If gr IsNot Nothing Then
                CType(gr, IDisposable).Dispose()
            End If
        End Try

        ' The picture box keeps the bitmap, but the pen is disposed because only the image is
        ' still needed.
        preview.Image = bmp
        previewPen.Dispose()

    End Sub

    Public Sub DrawSymbolAt(ByRef location As System.Drawing.Point, ByRef symbol As SymbolStructure, ByRef gr As System.Drawing.Graphics)
    End Sub

End Module
