Imports GroupSequential.PlotStructures

''' <summary>
''' Text measuring, the page layout of the 2D scatter plot (plot box, titles, axis labels and tick
''' labels), the value-to-pixel mapping and the filled and framed rectangles of the plot.
''' </summary>
Module TextMeasure

    ''' <summary>The GDI+ font of a text line.</summary>
    Public Function CreateTextFont(ByVal line As TextLineStructure) As Font
        Dim style As FontStyle = FontStyle.Regular
        If line.Font.Bold <> 0 Then style = style Or FontStyle.Bold
        If line.Font.Italics <> 0 Then style = style Or FontStyle.Italic
        If line.Font.Underline <> 0 Then style = style Or FontStyle.Underline
        Dim name As String = If(String.IsNullOrEmpty(line.Font.FontName), Control.DefaultFont.Name, line.Font.FontName)
        Return New Font(name, If(line.Font.Size > 0, line.Font.Size, 8.0F), style)
    End Function

    ''' <summary>Width and height of the text as drawn on one line, margins not included. A
    ''' missing Graphics measures on a screen-resolution bitmap.</summary>
    Public Sub TextHNAndVNWithoutMargin(ByVal line As TextLineStructure, ByRef width As Single, ByRef height As Single, ByVal gr As Graphics)
        Dim own As Bitmap = Nothing
        If gr Is Nothing Then own = New Bitmap(1, 1) : gr = Graphics.FromImage(own)
        Using f As Font = CreateTextFont(line)
            Dim size As SizeF = gr.MeasureString(If(line.Text, ""), f)
            width = size.Width
            height = If(size.Height > 0, size.Height, f.GetHeight(gr))
        End Using
        If own IsNot Nothing Then gr.Dispose() : own.Dispose()
    End Sub

    ''' <summary>The box the text takes on the page: at 90 or 270 degrees width and height swap,
    ''' at other angles the rotated rectangle's bounds are taken.</summary>
    Public Sub MeasureText(ByVal line As TextLineStructure, ByRef width As Single, ByRef height As Single, ByVal gr As Graphics)
        Dim w, h As Single
        TextHNAndVNWithoutMargin(line, w, h, gr)
        Dim c As Double = Math.Abs(ConnectorMath.CosDegrees(line.Rotation)), s As Double = Math.Abs(ConnectorMath.SinDegrees(line.Rotation))
        width = CSng(w * c + h * s)
        height = CSng(w * s + h * c)
    End Sub

    ''' <summary>Size of an axis tick label in whole pixels.</summary>
    Public Sub CalculateLabelSize(ByVal line As TextLineStructure, ByRef width As Single, ByRef height As Single, ByVal gr As Graphics)
        MeasureText(line, width, height, gr)
        width = CSng(Math.Ceiling(width))
        height = CSng(Math.Ceiling(height))
    End Sub

    ''' <summary>Linear map from axis units to pixels.</summary>
    Public Function Con_Y(ByVal value As Double, ByVal raw As Double, ByVal intercept As Double, ByVal slope As Double) As Double
        Return value * slope + intercept
    End Function

    Public Function ValueToPixel(ByVal value As Double, ByVal raw As Double, ByVal intercept As Double, ByVal slope As Double) As Integer
        Return CInt(Con_Y(value, raw, intercept, slope))
    End Function

    ''' <summary>Line through (minValue, minPixel) and (maxValue, maxPixel); an empty range maps
    ''' everything to minPixel.</summary>
    Public Sub CalcInterceptSlope(ByVal minValue As Double, ByVal maxValue As Double, ByVal minPixel As Integer, ByVal maxPixel As Integer, ByRef intercept As Double, ByRef slope As Double)
        If maxValue = minValue Then
            slope = 0 : intercept = minPixel
        Else
            slope = (maxPixel - minPixel) / (maxValue - minValue)
            intercept = minPixel - slope * minValue
        End If
    End Sub

    ''' <summary>GDI-era brush character setup, kept as a no-op like ApplyPen: symbols are drawn
    ''' with GDI+ brushes made from their fills.</summary>
    Public Sub SetBrushChar(ByRef brush As BrushType)
    End Sub

    Private Function SpanRect(ByVal x1 As Integer, ByVal x2 As Integer, ByVal y1 As Integer, ByVal y2 As Integer) As RectangleF
        Return New RectangleF(Math.Min(x1, x2), Math.Min(y1, y2), Math.Abs(x2 - x1), Math.Abs(y2 - y1))
    End Function

    ''' <summary>Fills the rectangle between the two x and the two y pixels.</summary>
    Public Sub FillRectangleArea(ByVal transparency As Integer, ByVal fill As FillStructure, ByVal x1 As Integer, ByVal x2 As Integer, ByVal y1 As Integer, ByVal y2 As Integer, ByRef g As Graphics)
        Dim r As RectangleF = SpanRect(x1, x2, y1, y2)
        If r.Width <= 0 OrElse r.Height <= 0 Then Exit Sub
        fill.Bounds = r
        Dim br As Brush = Nothing
        ArrowRenderer.CreateFillBrushWithTransparency(0, fill, transparency, br)
        g.FillRectangle(br, r)
        br.Dispose()
    End Sub

    Public Sub FillAreaSquare(ByVal transparency As Integer, ByVal fill As FillStructure, ByVal x1 As Integer, ByVal x2 As Integer, ByVal y1 As Integer, ByVal y2 As Integer, ByRef g As Graphics)
        FillRectangleArea(transparency, fill, x1, x2, y1, y2, g)
    End Sub

    ''' <summary>Draws sides of the rectangle with the line style of group 0. Code 0 leaves the
    ''' left side open, 1 the right, 2 the top, 3 the bottom; any other code draws all four.</summary>
    Public Sub DrawFrameLines(ByVal transparency As Integer, ByVal lines As LineGroupsStructure, ByVal x1 As Integer, ByVal x2 As Integer, ByVal y1 As Integer, ByVal y2 As Integer, ByVal lineCode As Integer, ByRef g As Graphics)
        Dim l As Integer = Math.Min(x1, x2), r As Integer = Math.Max(x1, x2), t As Integer = Math.Min(y1, y2), b As Integer = Math.Max(y1, y2)
        Dim noSymbols As SymbolGroupsStructure
        lines.Grp = 0
        If lineCode <> 0 Then AxisTickCalculator.DrawSegment(3, l, b, l, t, lines, noSymbols, g)
        If lineCode <> 1 Then AxisTickCalculator.DrawSegment(3, r, b, r, t, lines, noSymbols, g)
        If lineCode <> 2 Then AxisTickCalculator.DrawSegment(5, l, t, r, t, lines, noSymbols, g)
        If lineCode <> 3 Then AxisTickCalculator.DrawSegment(5, l, b, r, b, lines, noSymbols, g)
    End Sub

    Public Sub DrawFrameRectangle(ByVal transparency As Integer, ByVal lines As LineGroupsStructure, ByVal x1 As Integer, ByVal x2 As Integer, ByVal y1 As Integer, ByVal y2 As Integer, ByRef g As Graphics)
        DrawFrameLines(transparency, lines, x1, x2, y1, y2, -1, g)
    End Sub

    Public Sub FillLineAreaSquare(ByVal transparency As Integer, ByVal lines As LineGroupsStructure, ByVal x1 As Integer, ByVal x2 As Integer, ByVal y1 As Integer, ByVal y2 As Integer, ByRef g As Graphics)
        DrawFrameLines(transparency, lines, x1, x2, y1, y2, -1, g)
    End Sub

    ''' <summary>Per-group bar styles: the fill comes from the group's symbol unless the bar's
    ''' FillType is 1 (its own fill); the border line takes the bar's border colour and width.
    ''' Orientation 0 bars run horizontally, 1 vertically.</summary>
    Public Sub InitDataBars(ByVal orientation As Integer, ByVal numGroups As Integer, ByVal bar As BarType, ByRef bars() As BarType, ByRef barLines() As LineGroupsStructure, ByVal symbols As SymbolGroupsStructure)
        ReDim bars(numGroups)
        ReDim barLines(numGroups)
        For grp As Integer = 0 To numGroups
            bars(grp) = CType(DataFileUtils.DeepClone(bar), BarType)
            If bar.FillType <> 1 AndAlso symbols.Group IsNot Nothing AndAlso grp <= symbols.Group.GetUpperBound(0) Then
                bars(grp).Fill = CType(DataFileUtils.DeepClone(symbols.Group(grp).Fill), FillStructure)
            End If
            ArrowRenderer.InitLineGroupsFromArgb(1, orientation, 0, 0, Math.Max(bar.BorderType, 1), Math.Max(bar.BorderWidth, 1), bar.BorderColor, barLines(grp))
            barLines(grp).Group(0).Transparency = bar.BorderColorTransparency
        Next
    End Sub

    ''' <summary>Draws the bar of one point from its side of the plot to the point: side 0 from
    ''' the left edge, 1 to the right edge, 2 from the top edge, 3 to the bottom edge. The bar is
    ''' Width pixels thick and starts half an axis line inside the edge.</summary>
    Public Sub DrawDataBar(ByVal side As Integer, ByVal grp As Integer, ByVal px As Integer, ByVal x1 As Integer, ByVal x2 As Integer,
                           ByVal py As Integer, ByVal y1 As Integer, ByVal y2 As Integer, ByVal axisWidth As Integer, ByVal axisActive As Integer,
                           ByVal bar As BarType, ByVal groupBar As BarType, ByVal groupLine As LineGroupsStructure, ByRef g As Graphics)
        Dim half As Integer = Math.Max(bar.Width, 1) \ 2
        Dim inset As Integer = If(axisActive = 0, 0, axisWidth \ 2)
        Dim l, r, t, b As Integer
        Select Case side
            Case 0 : l = x1 + inset : r = px : t = py - half : b = py + half
            Case 1 : l = px : r = x2 - inset : t = py - half : b = py + half
            Case 2 : l = px - half : r = px + half : t = y2 + inset : b = py
            Case Else : l = px - half : r = px + half : t = py : b = y1 - inset
        End Select
        FillRectangleArea(groupBar.FillTransparency, groupBar.Fill, l, r, t, b, g)
        If bar.BorderWidth > 0 Then DrawFrameRectangle(bar.BorderColorTransparency, groupLine, l, r, t, b, g)
    End Sub

    ''' <summary>Line style of a group's data tick: width from the tickmark, colour from the axis
    ''' line (AxisFill 0), the group's symbol (1) or the tick fill; the fill angle follows the
    ''' tick direction.</summary>
    Public Sub InitDataTick(ByVal grp As Integer, ByVal tick As TickmarkStructure, ByRef tickLines As LineGroupsStructure, ByVal axisLine As LineFormatStructure, ByVal symbol As SymbolStructure, ByVal angle As Single)
        With tickLines.Group(grp)
            .Style.Width = Math.Max(tick.Width, 1)
            .FillType = FillTypes.FILL_INIT
            .TransparencyType = TransparencyTypes.TRANS_INIT
            Select Case tick.AxisFill
                Case 0
                    .Fill = CType(DataFileUtils.DeepClone(axisLine.Fill), FillStructure)
                    .Transparency = axisLine.Transparency
                Case 1
                    .Fill = CType(DataFileUtils.DeepClone(symbol.Fill), FillStructure)
                    .Transparency = symbol.FillTransparency
                Case Else
                    .Fill = CType(DataFileUtils.DeepClone(tick.TickFill), FillStructure)
            End Select
            .Fill.Angle = angle
        End With
    End Sub

    ''' <summary>Draws the tick labels of an axis at its major tick values, on the label line
    ''' that AxisName placed (LabelPosition).</summary>
    Public Sub Plot_Values_or_Dates(ByVal axis As AxisParmsType, ByRef g As Graphics)
        Dim vertical As Boolean = axis.WhichAxis <= 1
        Dim label As TextLineStructure = axis.Ref.Label
        For i As Integer = 1 To axis.Ref.MajorCount
            If axis.Ref.RefLab Is Nothing OrElse i > axis.Ref.RefLab.GetUpperBound(0) Then Exit For
            label.Text = axis.Ref.RefLab(i)
            If String.IsNullOrEmpty(label.Text) Then Continue For
            Dim w, h As Single
            MeasureText(label, w, h, g)
            Dim p As Integer = ValueToPixel(axis.Ref.RefValue(i), axis.Ref.RefValue(i), axis.Intercept, axis.Slope)
            Dim x, y As Integer
            If vertical Then
                y = CInt(p - h / 2)
                If axis.WhichAxis = 0 Then x = CInt(axis.LabelPosition + axis.Ref.LabWidth / 2 - w) Else x = CInt(axis.LabelPosition - axis.Ref.LabWidth / 2)
            Else
                x = CInt(p - w / 2) : y = CInt(axis.LabelPosition - h / 2)
            End If
            PlotRenderer.DrawRotatedTextLine(label, w, h, x, y, 4, g)
        Next
    End Sub

    Private Function LineHeight(ByVal line As TextLineStructure, ByVal g As Graphics) As Integer
        If line.Active = 0 OrElse Len(line.Text) = 0 Then Return 0
        Return PlotRenderer.MeasureTextLineHeight(1, line, g)
    End Function

    Private Function TickOut(ByVal axis As AxisParmsType) As Integer
        Dim t As Integer = 0
        If axis.TickMajor.Active <> 0 AndAlso axis.TickMajor.Position <> 1 Then t = axis.TickMajor.Length
        If axis.TickMinor.Active <> 0 AndAlso axis.TickMinor.Position <> 1 Then t = Math.Max(t, axis.TickMinor.Length)
        Return t
    End Function

    ''' <summary>Reserves the strip of each active border plot on one side, in the order of
    ''' BorderOrder (0 box, 1 dot, 2 density trace, 3 histogram), and gives the plot its place;
    ''' returns the position after the strips. side is 0 for left/top and 1 for right/bottom.</summary>
    Private Function PlaceBorderPlots(ByRef SPL As ScatterPlotType, ByVal vertical As Boolean, ByVal side As Integer, ByVal pos As Integer) As Integer
        Dim order() As Integer = If(vertical, SPL.BorderOrderVert, SPL.BorderOrderHort)
        If order Is Nothing Then order = New Integer() {0, 1, 2, 3}
        For Each k As Integer In order
            Select Case k
                Case 0
                    If vertical Then pos = PlaceBox(SPL.BorderBoxVert, side, pos, SPL.PD.NumGroups) Else pos = PlaceBox(SPL.BorderBoxHort, side, pos, SPL.PD.NumGroups)
                Case 1
                    If vertical Then pos = PlaceStrip(SPL.BorderDotVert.Active, SPL.BorderDotVert.Position, SPL.BorderDotVert.MarginInside, SPL.BorderDotVert.Width, SPL.BorderDotVert.MarginOutside, side, pos, SPL.BorderDotVert.LeftOrTop) Else pos = PlaceStrip(SPL.BorderDotHort.Active, SPL.BorderDotHort.Position, SPL.BorderDotHort.MarginInside, SPL.BorderDotHort.Width, SPL.BorderDotHort.MarginOutside, side, pos, SPL.BorderDotHort.LeftOrTop)
                Case 2
                    If vertical Then pos = PlaceStrip(SPL.BorderDTraceVert.Active, SPL.BorderDTraceVert.Position, SPL.BorderDTraceVert.MarginInside, SPL.BorderDTraceVert.Width, SPL.BorderDTraceVert.MarginOutside, side, pos, SPL.BorderDTraceVert.LeftOrTop) Else pos = PlaceStrip(SPL.BorderDTraceHort.Active, SPL.BorderDTraceHort.Position, SPL.BorderDTraceHort.MarginInside, SPL.BorderDTraceHort.Width, SPL.BorderDTraceHort.MarginOutside, side, pos, SPL.BorderDTraceHort.LeftOrTop)
                Case 3
                    If vertical Then pos = PlaceStrip(SPL.BorderHistoVert.Active, SPL.BorderHistoVert.Position, SPL.BorderHistoVert.MarginInside, SPL.BorderHistoVert.Width, SPL.BorderHistoVert.MarginOutside, side, pos, SPL.BorderHistoVert.LeftOrTop) Else pos = PlaceStrip(SPL.BorderHistoHort.Active, SPL.BorderHistoHort.Position, SPL.BorderHistoHort.MarginInside, SPL.BorderHistoHort.Width, SPL.BorderHistoHort.MarginOutside, side, pos, SPL.BorderHistoHort.LeftOrTop)
            End Select
        Next
        Return pos
    End Function

    Private Function PlaceBox(ByRef bp As BorderBoxPlotType, ByVal side As Integer, ByVal pos As Integer, ByVal numGroups As Integer) As Integer
        If bp.Active = 0 OrElse bp.Position <> side Then Return pos
        Dim n As Integer = If(bp.GroupType = 0, Math.Max(numGroups, 1), 1)
        Dim frameW As Integer = If(bp.BoxFrame.Group Is Nothing, 1, bp.BoxFrame.Group(0).Style.Width)
        bp.FrameLeftOrTop = pos
        bp.BoxLeftOrTop = pos + bp.MarginInside
        bp.FrameRightOrBottom = bp.BoxLeftOrTop + n * (bp.BoxWidth + bp.MarginBetween + frameW) - bp.MarginBetween + bp.MarginInside
        Return bp.FrameRightOrBottom + bp.MarginOutside
    End Function

    Private Function PlaceStrip(ByVal active As Integer, ByVal position As Integer, ByVal marginIn As Integer, ByVal width As Integer, ByVal marginOut As Integer, ByVal side As Integer, ByVal pos As Integer, ByRef leftOrTop As Integer) As Integer
        If active = 0 OrElse position <> side Then Return pos
        leftOrTop = pos + marginIn
        Return leftOrTop + width + marginOut
    End Function

    ''' <summary>Lays out the page around the data box: from each border inward come the titles,
    ''' the axis label, the tick labels and the outside ticks; the legend sits right of the plot
    ''' unless it is inside. Sets the Meta positions, each axis' LabelPosition, the legend box
    ''' corner and the page size (RightEdge, Bottom).</summary>
    Public Sub AxisName(ByRef SPL As ScatterPlotType, ByRef g As Graphics)
        Const Gap As Integer = 4
        With SPL
            Dim m As MetaType = .Meta
            Dim labW As Integer = If(.AxisLeft.Ref.Active <> 0, .AxisLeft.Ref.LabWidth, 0)
            Dim labWR As Integer = If(.AxisRight.Ref.Active <> 0, .AxisRight.Ref.LabWidth, 0)
            Dim labHT As Integer = If(.AxisTop.Ref.Active <> 0, .AxisTop.Ref.LabHeight, 0)
            Dim labHB As Integer = If(.AxisBottom.Ref.Active <> 0, .AxisBottom.Ref.LabHeight, 0)
            Dim pos As Integer

            pos = .PD.BorderTop
            m.TitleTop1 = pos : pos += LineHeight(.Labs.TitleTop1, g)
            m.TitleTop2 = pos : pos += LineHeight(.Labs.TitleTop2, g)
            m.AxisLabelTop = pos : pos += LineHeight(.AxisTop.Label, g)
            pos = PlaceBorderPlots(SPL, False, 0, pos)
            .AxisTop.LabelPosition = pos + labHT \ 2
            pos += labHT + If(labHT > 0, Gap, 0) + TickOut(.AxisTop) + m.ExtendYBottom
            m.AxisTop = pos

            pos = .PD.BorderLeft
            m.TitleLeft1 = pos : pos += LineHeight(.Labs.TitleLeft1, g)
            m.TitleLeft2 = pos : pos += LineHeight(.Labs.TitleLeft2, g)
            m.AxisLabelLeft = pos : pos += LineHeight(.AxisLeft.Label, g)
            pos = PlaceBorderPlots(SPL, True, 0, pos)
            .AxisLeft.LabelPosition = pos + labW \ 2
            pos += labW + If(labW > 0, Gap, 0) + TickOut(.AxisLeft) + m.ExtendXLeft
            m.AxisLeft = pos

            m.AxisRight = m.AxisLeft + .PD.DataWidth
            m.AxisBottom = m.AxisTop + .PD.DataHeight

            pos = m.AxisBottom + m.ExtendYTop + TickOut(.AxisBottom) + If(labHB > 0, Gap, 0)
            .AxisBottom.LabelPosition = pos + labHB \ 2
            pos += labHB
            pos = PlaceBorderPlots(SPL, False, 1, pos)
            m.AxisLabelBottom = pos : pos += LineHeight(.AxisBottom.Label, g)
            m.TitleBottom1 = pos : pos += LineHeight(.Labs.TitleBottom1, g)
            m.TitleBottom2 = pos : pos += LineHeight(.Labs.TitleBottom2, g)
            m.Bottom = pos + .PD.BorderBottom

            pos = m.AxisRight + m.ExtendXRight + TickOut(.AxisRight) + If(labWR > 0, Gap, 0)
            .AxisRight.LabelPosition = pos + labWR \ 2
            pos += labWR
            pos = PlaceBorderPlots(SPL, True, 1, pos)
            m.AxisLabelRight = pos : pos += LineHeight(.AxisRight.Label, g)
            m.TitleRight1 = pos : pos += LineHeight(.Labs.TitleRight1, g)
            m.TitleRight2 = pos : pos += LineHeight(.Labs.TitleRight2, g)
            If .Legend.ShowLegend <> 0 Then
                If .Legend.Inside <> 0 Then
                    .Legend.BoxLeft = m.AxisRight - .Legend.BoxWidth - .Legend.MarginRight + .Legend.ShiftH
                    .Legend.BoxTop = m.AxisTop + .Legend.MarginTop - .Legend.ShiftV
                Else
                    pos += .Legend.MarginLeft
                    .Legend.BoxLeft = pos + .Legend.ShiftH
                    .Legend.BoxTop = m.AxisTop + .Legend.MarginTop - .Legend.ShiftV
                    pos += .Legend.BoxWidth + .Legend.MarginRight
                    m.Bottom = Math.Max(m.Bottom, .Legend.BoxTop + .Legend.BoxHeight + .Legend.MarginBottom)
                End If
            End If
            m.RightEdge = pos + .PD.BorderRight
            m.PlotLeft = .PD.BorderLeft
            m.PlotRight = m.RightEdge - .PD.BorderRight
            .Meta = m
        End With
    End Sub

End Module
