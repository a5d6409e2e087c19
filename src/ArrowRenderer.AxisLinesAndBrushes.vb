Imports GroupSequential.PlotStructures

Partial Module ArrowRenderer

    Public Enum AxisScalingEnums
        Linear = 1
        Logarithmic = 2
    End Enum

    ''' <summary>Major tick placement: automatic, a count, a unit step, or a typed list.</summary>
    Public Enum AxisTickEnums
        Automatic = 0
        Count = 1
        Unit = 2
        List = 3
    End Enum

    Private Function ReplaceText(ByVal text As String, ByVal find As String, ByVal replacement As String) As String
        Return PlotDrawing.ReplaceText(text, find, replacement)
    End Function

    Private Function FillStringWithChar(ByVal text As String, ByVal token As String, ByVal value As String) As String
        Return PlotDrawing.ReplaceText(text, token, value)
    End Function

    ''' <summary>Brush of a fill with the given alpha: a path gradient for the shaped gradient
    ''' types, a linear gradient along Angle for gradient type 0, otherwise the solid colour.
    ''' mode 0 is the screen, 1 print.</summary>
    Public Sub CreateFillBrush(ByVal alpha As Integer, ByVal mode As Integer, ByVal fill As FillStructure, ByRef brush As Brush)
        alpha = Math.Max(0, Math.Min(255, alpha))
        If fill.BrushType = BrushTypes.GradientBrush AndAlso fill.Gradient.Color IsNot Nothing Then
            If fill.GradientType <> 0 Then
                CreateGradientBrush(alpha, mode, fill, brush)
            Else
                CreateGradientBrush2(alpha, fill, brush)
            End If
        Else
            brush = New SolidBrush(Color.FromArgb(alpha * fill.SolidColor.A \ 255, fill.SolidColor))
        End If
    End Sub

    Public Sub CreateFillBrushWithTransparency(ByVal mode As Integer, ByVal fill As FillStructure, ByVal transparency As Integer, ByRef brush As Brush)
        CreateFillBrush(PlotRenderer.TransparencyToAlpha(transparency), mode, fill, brush)
    End Sub

    ''' <summary>Copies a preset's fill, style and transparency into a line format.</summary>
    Public Sub ApplyLineFormat(ByRef format As LineFormatStructure, ByVal fill As FillStructure, ByVal style As LineStyleStructure, ByVal transparency As Integer)
        format.Fill = CType(DataFileUtils.DeepClone(fill), FillStructure)
        format.Style = CType(DataFileUtils.DeepClone(style), LineStyleStructure)
        format.Transparency = transparency
    End Sub

    ''' <summary>Sets flag to 1 for a checked box and 0 otherwise.</summary>
    Public Sub ReadCheckFlag(ByVal box As CheckBox, ByRef flag As Integer)
        flag = If(box.Checked, 1, 0)
    End Sub

    ''' <summary>The n vertices of a regular polygon of the given radius around (x, y), the first
    ''' at angle degrees counterclockwise from the right (screen y points down).</summary>
    Public Sub GetPolygonVertices(ByVal n As Integer, ByVal angle As Double, ByVal radius As Single, ByVal x As Single, ByVal y As Single, ByRef vertices() As PointF)
        ReDim vertices(Math.Max(n, 1) - 1)
        For i As Integer = 0 To vertices.GetUpperBound(0)
            Dim a As Double = angle + i * 360.0 / n
            vertices(i) = New PointF(CSng(x + radius * ConnectorMath.CosDegrees(a)), CSng(y - radius * ConnectorMath.SinDegrees(a)))
        Next
    End Sub

    ''' <summary>Reads a typed list of tick values into values(1..n), sorted.</summary>
    Public Sub ParseTickList(ByVal list As String, ByRef n As Integer, ByRef values() As Double)
        Dim message As String = ""
        n = 0
        If Len(list) = 0 Then ReDim values(0) : Exit Sub
        SeriesSpecParser.ParseValueList(list, StringTable.GetResourceString(172963), -1.7E+308, 1.7E+308, n, values, message)
        If n > 1 Then ArrayHelpers.SortValues(n, values)
    End Sub

    ''' <summary>Liang-Barsky clipping of a segment to a box. result is 0 when it lies inside,
    ''' 1 when one end was cut, 2 when both were, 3 when nothing is left.</summary>
    Public Sub ClipSegment(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer,
                           ByVal minX As Integer, ByVal minY As Integer, ByVal maxX As Integer, ByVal maxY As Integer,
                           ByRef result As Integer, ByRef cx1 As Integer, ByRef cy1 As Integer, ByRef cx2 As Integer, ByRef cy2 As Integer)
        Dim dx As Double = x2 - x1, dy As Double = y2 - y1, t0 As Double = 0, t1 As Double = 1
        Dim p() As Double = {-dx, dx, -dy, dy}, q() As Double = {x1 - minX, maxX - x1, y1 - minY, maxY - y1}
        For k As Integer = 0 To 3
            If p(k) = 0 Then
                If q(k) < 0 Then result = 3 : Exit Sub
            Else
                Dim r As Double = q(k) / p(k)
                If p(k) < 0 Then
                    If r > t1 Then result = 3 : Exit Sub
                    If r > t0 Then t0 = r
                Else
                    If r < t0 Then result = 3 : Exit Sub
                    If r < t1 Then t1 = r
                End If
            End If
        Next
        cx1 = CInt(x1 + t0 * dx) : cy1 = CInt(y1 + t0 * dy)
        cx2 = CInt(x1 + t1 * dx) : cy2 = CInt(y1 + t1 * dy)
        result = If(t0 > 0, 1, 0) + If(t1 < 1, 1, 0)
    End Sub

    ''' <summary>Joins points first..n of a computed curve (axis units) with the group's line.
    ''' Points are held to the plot range; with flag 0 a segment ending at a held point is left
    ''' out, with flag 1 every segment is drawn.</summary>
    Private Sub DrawCurve(ByVal first As Integer, ByVal flag As Integer, ByVal n As Integer, ByVal grp As Integer, ByVal x() As Double, ByVal y() As Double,
                          ByVal lines As LineGroupsStructure, ByVal meta As MetaType, ByVal symbols As SymbolGroupsStructure, ByRef g As Graphics)
        Dim lastX, lastY As Integer
        lines.Grp = grp
        For k As Integer = first To Math.Min(n, Math.Min(x.GetUpperBound(0), y.GetUpperBound(0)))
            Dim xv As Double = Math.Max(Math.Min(x(k), Math.Max(meta.XMin, meta.XMax)), Math.Min(meta.XMin, meta.XMax))
            Dim yv As Double = Math.Max(Math.Min(y(k), Math.Max(meta.YMin, meta.YMax)), Math.Min(meta.YMin, meta.YMax))
            Dim held As Boolean = xv <> x(k) OrElse yv <> y(k)
            Dim px As Integer = CInt(xv * meta.SlopeX + meta.InterceptX), py As Integer = CInt(yv * meta.SlopeY + meta.InterceptY)
            If k > first AndAlso (flag = 1 OrElse Not held) Then AxisTickCalculator.DrawLine(2, lastX, lastY, px, py, lines, symbols, g)
            lastX = px : lastY = py
        Next
    End Sub

    ''' <summary>Curve computed on points 0..n (confidence limits).</summary>
    Public Sub DrawDataCurve(ByVal flag As Integer, ByVal n As Integer, ByVal grp As Integer, ByVal x() As Double, ByVal y() As Double,
                             ByVal lines As LineGroupsStructure, ByVal meta As MetaType, ByVal symbols As SymbolGroupsStructure, ByRef g As Graphics)
        DrawCurve(0, flag, n, grp, x, y, lines, meta, symbols, g)
    End Sub

    ''' <summary>Curve of a smoother on points 1..n.</summary>
    Public Sub DrawSmoothedCurve(ByVal flag As Integer, ByVal n As Integer, ByVal grp As Integer, ByVal x() As Double, ByVal y() As Double,
                                 ByVal lines As LineGroupsStructure, ByVal meta As MetaType, ByVal symbols As SymbolGroupsStructure, ByRef g As Graphics)
        DrawCurve(1, flag, n, grp, x, y, lines, meta, symbols, g)
    End Sub

    ''' <summary>Draws one part of an axis around the (extended) plot box: mode -1 its data bar,
    ''' 4 and 7 the axis line, 6 and 9 the major and minor ticks, 2 and 3 the grid lines.</summary>
    Public Sub PlotAxisLine(ByVal mode As Integer, ByRef axis As AxisParmsType, ByRef symbols As SymbolGroupsStructure, ByRef meta As MetaType, ByRef g As Graphics)
        Dim left As Integer = meta.AxisLeft - meta.ExtendXLeft, right As Integer = meta.AxisRight + meta.ExtendXRight
        Dim top As Integer = meta.AxisTop - meta.ExtendYBottom, bottom As Integer = meta.AxisBottom + meta.ExtendYTop
        Dim vertical As Boolean = axis.WhichAxis <= 1
        Dim at As Integer, outward As Integer
        Select Case axis.WhichAxis
            Case 0 : at = left : outward = -1
            Case 1 : at = right : outward = 1
            Case 2 : at = top : outward = -1
            Case Else : at = bottom : outward = 1
        End Select
        Select Case mode
            Case -1
                If axis.DataBar.Active <> 0 Then
                    Dim w As Integer = Math.Max(axis.DataBar.Width, 1) * outward
                    If vertical Then
                        TextMeasure.FillRectangleArea(axis.DataBar.FillTransparency, axis.DataBar.Fill, at, at + w, top, bottom, g)
                    Else
                        TextMeasure.FillRectangleArea(axis.DataBar.FillTransparency, axis.DataBar.Fill, left, right, at, at + w, g)
                    End If
                End If
            Case 4, 7
                If vertical Then
                    AxisTickCalculator.DrawConnector(1, at, bottom, at, top, axis.Line, axis.LineAddEnds, symbols, g)
                Else
                    AxisTickCalculator.DrawConnector(0, left, at, right, at, axis.Line, axis.LineAddEnds, symbols, g)
                End If
            Case 6, 9
                DrawAxisTicks(axis, axis.TickMajor, axis.Ref.RefValue, axis.Ref.MajorCount, vertical, at, outward, symbols, g)
                DrawAxisTicks(axis, axis.TickMinor, axis.Ref.MinorValue, axis.Ref.NumMinorValues, vertical, at, outward, symbols, g)
            Case 2, 3
                If axis.GridMajor.Active <> 0 Then DrawGridLines(axis, axis.GridMajor, axis.Ref.RefValue, axis.Ref.MajorCount, vertical, left, right, top, bottom, symbols, g)
                If axis.GridMinor.Active <> 0 Then DrawGridLines(axis, axis.GridMinor, axis.Ref.MinorValue, axis.Ref.NumMinorValues, vertical, left, right, top, bottom, symbols, g)
        End Select
    End Sub

    Private Function OnAxis(ByVal axis As AxisParmsType, ByVal value As Double) As Boolean
        Dim lo As Double = Math.Min(axis.Ref.Minimum, axis.Ref.Maximum), hi As Double = Math.Max(axis.Ref.Minimum, axis.Ref.Maximum)
        Dim eps As Double = (hi - lo) * 0.000001
        Return value >= lo - eps AndAlso value <= hi + eps
    End Function

    ''' <summary>Ticks are Length pixels long, outside the box for Position 0, inside for 1 and
    ''' across the axis for 2; their colour comes from the axis line (AxisFill 0) or TickFill.</summary>
    Private Sub DrawAxisTicks(ByVal axis As AxisParmsType, ByVal tick As TickmarkStructure, ByVal values() As Double, ByVal count As Integer,
                              ByVal vertical As Boolean, ByVal at As Integer, ByVal outward As Integer, ByVal symbols As SymbolGroupsStructure, ByRef g As Graphics)
        If tick.Active = 0 OrElse values Is Nothing Then Exit Sub
        Dim lines As LineGroupsStructure
        InitLineGroups(1, If(vertical, 0, 1), 0, 0, 1, Math.Max(tick.Width, 1), Color.Black, lines)
        If tick.AxisFill = 0 Then
            lines.Group(0).Fill = CType(DataFileUtils.DeepClone(axis.Line.Group(0).Fill), FillStructure)
            lines.Group(0).Transparency = axis.Line.Group(0).Transparency
        Else
            lines.Group(0).Fill = CType(DataFileUtils.DeepClone(tick.TickFill), FillStructure)
        End If
        Dim a, b As Integer
        Select Case tick.Position
            Case 1 : a = at : b = at - outward * tick.Length
            Case 2 : a = at - outward * tick.Length \ 2 : b = at + outward * (tick.Length - tick.Length \ 2)
            Case Else : a = at : b = at + outward * tick.Length
        End Select
        For i As Integer = 1 To Math.Min(count, values.GetUpperBound(0))
            If Not OnAxis(axis, values(i)) Then Continue For
            Dim p As Integer = TextMeasure.ValueToPixel(values(i), values(i), axis.Intercept, axis.Slope)
            If vertical Then
                AxisTickCalculator.DrawSegment(0, a, p, b, p, lines, symbols, g)
            Else
                AxisTickCalculator.DrawSegment(1, p, a, p, b, lines, symbols, g)
            End If
        Next
    End Sub

    Private Sub DrawGridLines(ByVal axis As AxisParmsType, ByVal grid As LineType, ByVal values() As Double, ByVal count As Integer, ByVal vertical As Boolean,
                              ByVal left As Integer, ByVal right As Integer, ByVal top As Integer, ByVal bottom As Integer, ByVal symbols As SymbolGroupsStructure, ByRef g As Graphics)
        If values Is Nothing Then Exit Sub
        For i As Integer = 1 To Math.Min(count, values.GetUpperBound(0))
            If Not OnAxis(axis, values(i)) Then Continue For
            Dim p As Integer = TextMeasure.ValueToPixel(values(i), values(i), axis.Intercept, axis.Slope)
            If vertical Then
                AxisTickCalculator.DrawConnector(0, left, p, right, p, grid.Line, grid.LineAddEnds, symbols, g)
            Else
                AxisTickCalculator.DrawConnector(1, p, bottom, p, top, grid.Line, grid.LineAddEnds, symbols, g)
            End If
        Next
    End Sub

End Module
