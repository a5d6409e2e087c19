' Stand-in for the Nevron chart rendering (outside library not served here): a plain GDI+ painter, orthographic or simple perspective 3D.
Imports System.Drawing.Drawing2D
Imports Nevron.Chart
Imports Nevron.GraphicsCore

Namespace Nevron.Chart.WinForm

    ''' <summary>Draws background, charts (walls, strips, grid, series by depth, axes), labels, legends and frame.
    ''' Box coordinates run from -0.5 to 0.5; x from Axes(2), y from Axes(0), z from Axes(4).</summary>
    Friend NotInheritable Class ChartPainter
        Private Shared ReadOnly AxisCoord As Integer() = {1, 1, 0, 0, 2}
        Private Shared ReadOnly AxisBase As Double()() = {New Double() {-0.5, 0, -0.5}, New Double() {0.5, 0, -0.5}, New Double() {0, -0.5, -0.5}, New Double() {0, 0.5, -0.5}, New Double() {0.5, -0.5, 0}}
        ' ChartWallType order: fixed coordinate and its value
        Private Shared ReadOnly WallCoord As Integer() = {2, 2, 0, 0, 1, 1}
        Private Shared ReadOnly WallValue As Double() = {0.5, -0.5, -0.5, 0.5, 0.5, -0.5}
        Private ReadOnly g As Graphics
        Private ReadOnly px As Single
        Private ch As NChart
        Private ReadOnly rng(4)() As Double
        Private ca, sa, ce, se, lx, ly, lz, scl, cx, cy As Double
        Private persp As Boolean
        Private prims As New List(Of KeyValuePair(Of Double, Action))

        Private Sub New(g As Graphics)
            Me.g = g
            px = g.DpiX / 96.0F
        End Sub

        Friend Shared Sub Paint(ctl As NChartControl, g As Graphics, size As Size)
            g.SmoothingMode = SmoothingMode.AntiAlias
            g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
            Dim all As New RectangleF(0, 0, size.Width, size.Height)
            Dim p As New ChartPainter(g)
            If ctl.BackgroundFillStyle IsNot Nothing Then
                Using b = ctl.BackgroundFillStyle.CreateBrush(all, Function(c) c)
                    g.FillRectangle(b, all)
                End Using
            End If
            For Each c In ctl.Charts
                p.DrawChart(c, all)
            Next
            For Each l In ctl.Labels
                If l.Visible Then p.DrawText(l.Text, l.TextStyle, New PointF(l.Location.X * all.Width / 100, l.Location.Y * all.Height / 100), l.ContentAlignment)
            Next
            For Each lg In ctl.Legends
                p.DrawLegend(lg, ctl.Charts, all)
            Next
            If ctl.FrameStyle IsNot Nothing AndAlso ctl.FrameStyle.Visible Then
                Using pen = ctl.FrameStyle.CreatePen(p.px)
                    g.DrawRectangle(pen, 0, 0, size.Width - 1, size.Height - 1)
                End Using
            End If
        End Sub

        Private Sub DrawChart(c As NChart, all As RectangleF)
            ch = c
            prims.Clear()
            For i = 0 To 4
                rng(i) = AxisRange(i)
            Next
            For i = 1 To 3 Step 2
                If ch.Axes(i).AutoRange Then rng(i) = rng(i - 1)
            Next
            ' box proportions and view
            Dim m = Math.Max(Math.Max(ch.Width, ch.Height), Math.Max(ch.Depth, 1))
            lx = ch.Width / m : ly = ch.Height / m : lz = If(ch.Enable3D, ch.Depth / m, 0)
            Dim r = If(ch.Enable3D, ch.Projection.Rotation * Math.PI / 180, 0), e = If(ch.Enable3D, ch.Projection.Elevation * Math.PI / 180, 0)
            ca = Math.Cos(r) : sa = Math.Sin(r) : ce = Math.Cos(e) : se = Math.Sin(e)
            persp = ch.Enable3D AndAlso ch.Projection.Type = ProjectionType.Perspective
            Dim area As New RectangleF(all.Width * ch.Bounds.X / 100, all.Height * ch.Bounds.Y / 100, all.Width * ch.Bounds.Width / 100, all.Height * ch.Bounds.Height / 100)
            area.Inflate(-45 * px, -30 * px)
            If area.Width < 10 OrElse area.Height < 10 Then Return
            scl = 1 : cx = 0 : cy = 0
            Dim x0 = Double.MaxValue, x1 = Double.MinValue, y0 = Double.MaxValue, y1 = Double.MinValue
            For k = 0 To 7
                Dim q = Proj(New Double() {If((k And 1) = 0, -0.5, 0.5), If((k And 2) = 0, -0.5, 0.5), If((k And 4) = 0, -0.5, 0.5)})
                x0 = Math.Min(x0, q.X) : x1 = Math.Max(x1, q.X) : y0 = Math.Min(y0, q.Y) : y1 = Math.Max(y1, q.Y)
            Next
            scl = Math.Min(area.Width / Math.Max(x1 - x0, 0.0001), area.Height / Math.Max(y1 - y0, 0.0001))
            cx = area.X + area.Width / 2 - (x0 + x1) / 2 * scl
            cy = area.Y + area.Height / 2 - (y0 + y1) / 2 * scl
            DrawWalls()
            For Each s In ch.Series
                If Not s.Visible Then Continue For
                If TypeOf s Is NMeshSurfaceSeries Then AddSurface(DirectCast(s, NMeshSurfaceSeries)) Else AddPoints(DirectCast(s, NPointSeries))
            Next
            For Each pr In prims.OrderByDescending(Function(kv) kv.Key)
                pr.Value.Invoke()
            Next
            For i = 0 To 4
                If ch.Axes(i).Visible AndAlso (i <> 4 OrElse ch.Enable3D) Then DrawAxis(i)
            Next
        End Sub

#Region "Scale"
        Private Function AxisRange(i As Integer) As Double()
            Dim a = ch.Axes(i), sc = a.ScaleConfigurator, lg = sc.Logarithmic
            Dim lo = a.Min, hi = a.Max
            If a.AutoRange Then
                lo = Double.MaxValue : hi = Double.MinValue
                For Each s In ch.Series
                    If Not s.Visible Then Continue For
                    For Each v In Values(s, AxisCoord(i))
                        If Not Double.IsNaN(v) AndAlso Not Double.IsInfinity(v) AndAlso (Not lg OrElse v > 0) Then lo = Math.Min(lo, v) : hi = Math.Max(hi, v)
                    Next
                Next
                If lo > hi Then lo = If(lg, 1, 0) : hi = If(lg, sc.LogBase, 1)
                If lo = hi Then
                    If lg Then lo /= sc.LogBase : hi *= sc.LogBase Else lo -= Math.Max(Math.Abs(lo) / 2, 0.5) : hi = 2 * hi - lo
                End If
                If sc.RoundToTick Then
                    If lg Then
                        lo = Math.Pow(sc.LogBase, Math.Floor(Math.Log(lo, sc.LogBase) + 0.000000001)) : hi = Math.Pow(sc.LogBase, Math.Ceiling(Math.Log(hi, sc.LogBase) - 0.000000001))
                    Else
                        Dim st = StepOf(sc, lo, hi)
                        lo = Math.Floor(lo / st + 0.000000001) * st : hi = Math.Ceiling(hi / st - 0.000000001) * st
                    End If
                End If
            End If
            If lg AndAlso lo <= 0 Then lo = hi / 1000
            If hi <= lo Then hi = lo + 1
            Return {lo, hi}
        End Function

        Private Shared Function StepOf(sc As NScaleConfigurator, lo As Double, hi As Double) As Double
            If sc.MajorTickStep > 0 AndAlso (hi - lo) / sc.MajorTickStep < 500 Then Return sc.MajorTickStep
            Dim raw = (hi - lo) / 5, p = Math.Pow(10, Math.Floor(Math.Log10(raw))), f = raw / p
            Return p * If(f < 1.5, 1, If(f < 3, 2, If(f < 7, 5, 10)))
        End Function

        Private Shared Iterator Function Values(s As NSeries, coord As Integer) As IEnumerable(Of Double)
            Dim ms = TryCast(s, NMeshSurfaceSeries)
            If ms IsNot Nothing Then
                Dim d = ms.Data
                For r = 0 To d.RowCount - 1
                    For c = 0 To d.ColumnCount - 1
                        If Not Double.IsNaN(d.Y(r, c)) Then Yield If(coord = 0, d.X(r, c), If(coord = 1, d.Y(r, c), d.Z(r, c)))
                    Next
                Next
                Return
            End If
            Dim ps = DirectCast(s, NPointSeries)
            For i = 0 To ps.Values.Count - 1
                If coord = 1 Then
                    Yield ps.Values(i)
                ElseIf coord = 0 Then
                    Yield If(ps.UseXValues AndAlso i < ps.XValues.Count, ps.XValues(i), i)
                ElseIf ps.UseZValues AndAlso i < ps.ZValues.Count Then
                    Yield ps.ZValues(i)
                End If
            Next
        End Function

        ''' <summary>Value on axis i to box coordinate (-0.5 to 0.5).</summary>
        Private Function Norm(i As Integer, v As Double) As Double
            Dim r = rng(i), sc = ch.Axes(i).ScaleConfigurator, t As Double
            If sc.Logarithmic Then t = (Math.Log(Math.Max(v, Double.Epsilon)) - Math.Log(r(0))) / (Math.Log(r(1)) - Math.Log(r(0))) Else t = (v - r(0)) / (r(1) - r(0))
            Return If(sc.Invert, 0.5 - t, t - 0.5)
        End Function

        Private Function Ticks(i As Integer) As List(Of Double)
            Dim r = rng(i), sc = ch.Axes(i).ScaleConfigurator, l As New List(Of Double)
            If sc.Logarithmic Then
                For k = Math.Ceiling(Math.Log(r(0), sc.LogBase) - 0.000000001) To Math.Floor(Math.Log(r(1), sc.LogBase) + 0.000000001)
                    l.Add(Math.Pow(sc.LogBase, k))
                Next
            Else
                Dim st = StepOf(sc, r(0), r(1))
                For v = Math.Ceiling(r(0) / st - 0.000000001) * st To r(1) + st * 0.000000001 Step st
                    l.Add(If(Math.Abs(v) < st * 0.000000001, 0, v))
                Next
            End If
            Return l
        End Function
#End Region

#Region "Projection"
        ''' <summary>Box point to screen; Z of the result is the depth (larger is farther).</summary>
        Private Function Proj3(q As Double()) As Double()
            Dim x = q(0) * lx, y = q(1) * ly, z = q(2) * lz
            Dim x1 = x * ca + z * sa, z1 = -x * sa + z * ca
            Dim y2 = y * ce + z1 * se, z2 = z1 * ce - y * se
            Dim f = If(persp, 2.5 / (2.5 + z2), 1)
            Return {cx + x1 * f * scl, cy - y2 * f * scl, z2}
        End Function

        Private Function Proj(q As Double()) As PointF
            Dim p = Proj3(q)
            Return New PointF(CSng(p(0)), CSng(p(1)))
        End Function

        ''' <summary>Quad on the plane coordinate fixC = fixV, coordinate c from lo to hi, the third across the box.</summary>
        Private Function Face(fixC As Integer, fixV As Double, c As Integer, lo As Double, hi As Double) As PointF()
            Dim o = 3 - fixC - c, pts(3) As PointF
            For k = 0 To 3
                Dim q(2) As Double
                q(fixC) = fixV : q(c) = If(k = 0 OrElse k = 3, lo, hi) : q(o) = If(k < 2, -0.5, 0.5)
                pts(k) = Proj(q)
            Next
            Return pts
        End Function
#End Region

#Region "Walls and axes"
        Private Sub DrawWalls()
            Dim order = Enumerable.Range(0, 6).Where(Function(w) ch.Walls(w).Visible AndAlso (ch.Enable3D OrElse w = ChartWallType.Back)).
                OrderByDescending(Function(w)
                                      Dim q(2) As Double
                                      q(WallCoord(w)) = WallValue(w)
                                      Return Proj3(q)(2)
                                  End Function).ToList()
            For Each w In order
                Dim wl = ch.Walls(w), pts = Face(WallCoord(w), WallValue(w), (WallCoord(w) + 1) Mod 3, -0.5, 0.5)
                FillPoly(pts, wl.FillStyle, wl.BorderStyle, Nothing)
            Next
            ' strips and grid lines on the back, left and floor walls
            For Each w In order.Where(Function(x) x = ChartWallType.Back OrElse x = ChartWallType.Left OrElse x = ChartWallType.Floor)
                For i = 0 To 4
                    Dim c = AxisCoord(i), sc = ch.Axes(i).ScaleConfigurator
                    If c = WallCoord(w) OrElse (i = 4 AndAlso Not ch.Enable3D) Then Continue For
                    For Each st In sc.StripStyles
                        Dim b = st.Begin, n = 0
                        Do While b <= rng(i)(1) AndAlso n < 1000
                            Dim lo = Math.Max(-0.5, Math.Min(0.5, Norm(i, b))), hi = Math.Max(-0.5, Math.Min(0.5, Norm(i, b + st.End - st.Begin)))
                            If lo <> hi Then FillPoly(Face(WallCoord(w), WallValue(w), c, lo, hi), st.FillStyle, st.StrokeStyle, Nothing)
                            If st.Increment <= 0 Then Exit Do
                            b += st.Increment : n += 1
                        Loop
                    Next
                    If sc.MajorGridStyle.Visible Then
                        Using pen = sc.MajorGridStyle.LineStyle.CreatePen(px)
                            For Each t In Ticks(i)
                                Dim f = Face(WallCoord(w), WallValue(w), c, Norm(i, t), Norm(i, t))
                                g.DrawLine(pen, f(0), f(3))
                            Next
                        End Using
                    End If
                Next
            Next
        End Sub

        Private Sub DrawAxis(i As Integer)
            Dim sc = ch.Axes(i).ScaleConfigurator, c = AxisCoord(i)
            Dim at = Function(t As Double)
                         Dim q = CType(AxisBase(i).Clone(), Double())
                         q(c) = t
                         Return Proj(q)
                     End Function
            Dim a = at(-0.5), b = at(0.5), mid = at(0), ctr = Proj(New Double() {0, 0, 0})
            ' outward direction: from the box centre, across the axis
            Dim ux = b.X - a.X, uy = b.Y - a.Y, ul = Math.Sqrt(ux * ux + uy * uy) + 0.000001
            ux /= ul : uy /= ul
            Dim dx = mid.X - ctr.X, dy = mid.Y - ctr.Y, dd = dx * ux + dy * uy
            dx -= dd * ux : dy -= dd * uy
            Dim dl = Math.Sqrt(dx * dx + dy * dy)
            If dl < 0.001 Then dx = -uy : dy = ux : dl = 1
            dx /= dl : dy /= dl
            If sc.RulerStyle.Visible Then
                Using pen = sc.RulerStyle.CreatePen(px)
                    g.DrawLine(pen, a, b)
                End Using
            End If
            Dim len = sc.MajorTickLength * px, ext As Single = 0
            Dim horiz = Math.Abs(dx) > Math.Abs(dy)
            Dim al = If(horiz, If(dx > 0, ContentAlignment.MiddleLeft, ContentAlignment.MiddleRight), If(dy > 0, ContentAlignment.TopCenter, ContentAlignment.BottomCenter))
            Using pen = sc.RulerStyle.CreatePen(px)
                Dim tk = Ticks(i)
                For j = 0 To tk.Count - 1
                    Dim p = at(Norm(i, tk(j)))
                    If sc.ShowMajorTicks Then g.DrawLine(pen, p.X, p.Y, CSng(p.X + dx * len), CSng(p.Y + dy * len))
                    If sc.MinorTickCount > 0 AndAlso j < tk.Count - 1 Then
                        For k = 1 To sc.MinorTickCount
                            Dim v = If(sc.Logarithmic, tk(j) * (1 + (sc.LogBase - 1) * k / (sc.MinorTickCount + 1)), tk(j) + (tk(j + 1) - tk(j)) * k / (sc.MinorTickCount + 1))
                            Dim pm = at(Norm(i, v))
                            g.DrawLine(pen, pm.X, pm.Y, CSng(pm.X + dx * len / 2), CSng(pm.Y + dy * len / 2))
                        Next
                    End If
                    If sc.ShowLabels Then
                        Dim sz = DrawText(tk(j).ToString(sc.LabelFormat), sc.LabelTextStyle, New PointF(CSng(p.X + dx * (len + 3 * px)), CSng(p.Y + dy * (len + 3 * px))), al)
                        ext = CSng(Math.Max(ext, Math.Abs(sz.Width * dx) + Math.Abs(sz.Height * dy)))
                    End If
                Next
            End Using
            If sc.Title = "" Then Return
            Dim off = len + 6 * px + ext
            Dim tp As New PointF(CSng(mid.X + dx * off), CSng(mid.Y + dy * off))
            If Math.Abs(uy) > Math.Abs(ux) Then
                ' along a vertical axis: text turned to read upwards
                Dim st = g.Save()
                g.TranslateTransform(tp.X, tp.Y)
                g.RotateTransform(-90)
                DrawText(sc.Title, sc.TitleTextStyle, PointF.Empty, If(dx < 0, ContentAlignment.BottomCenter, ContentAlignment.TopCenter))
                g.Restore(st)
            Else
                DrawText(sc.Title, sc.TitleTextStyle, tp, al)
            End If
        End Sub
#End Region

#Region "Series"
        Private Function Shade(c As Color, n As Double()) As Color
            Dim lm = ch.LightModel
            If Not lm.EnableLighting OrElse n Is Nothing Then Return c
            Dim d = lm.Direction, dl = Math.Sqrt(d(0) * d(0) + d(1) * d(1) + d(2) * d(2)) + 0.000001, nl = Math.Sqrt(n(0) * n(0) + n(1) * n(1) + n(2) * n(2)) + 0.000001
            Dim f = lm.AmbientIntensity + lm.DiffuseIntensity * Math.Abs((n(0) * d(0) + n(1) * d(1) + n(2) * d(2)) / dl / nl)
            Return Color.FromArgb(c.A, CInt(Math.Min(255, c.R * f * lm.LightColor.R / 255)), CInt(Math.Min(255, c.G * f * lm.LightColor.G / 255)), CInt(Math.Min(255, c.B * f * lm.LightColor.B / 255)))
        End Function

        Private Sub FillPoly(pts As PointF(), fill As NFillStyle, stroke As NStrokeStyle, normal As Double())
            If fill IsNot Nothing Then
                Dim bx = pts.Min(Function(p) p.X), by = pts.Min(Function(p) p.Y)
                Using br = fill.CreateBrush(New RectangleF(bx, by, pts.Max(Function(p) p.X) - bx, pts.Max(Function(p) p.Y) - by), Function(c) Shade(c, normal))
                    g.FillPolygon(br, pts)
                End Using
            End If
            If stroke IsNot Nothing AndAlso stroke.Visible Then
                Using pen = stroke.CreatePen(px)
                    g.DrawPolygon(pen, pts)
                End Using
            End If
        End Sub

        Private Sub AddSurface(s As NMeshSurfaceSeries)
            Dim d = s.Data, zones = s.Zones()
            Dim flat = If(Double.IsNaN(s.FlatPositionValue), -0.5, Norm(0, s.FlatPositionValue))
            Dim alpha = Math.Max(0, Math.Min(255, CInt(255 * (100 - s.Transparency) / 100)))
            Dim lines = s.FrameMode = SurfaceFrameMode.Mesh OrElse s.FrameMode = SurfaceFrameMode.MeshContour
            Dim contour = s.FrameMode = SurfaceFrameMode.Contour OrElse s.FrameMode = SurfaceFrameMode.MeshContour
            For r = 0 To d.RowCount - 2
                For c = 0 To d.ColumnCount - 2
                    Dim ri = {r, r, r + 1, r + 1}, ci = {c, c + 1, c + 1, c}
                    Dim ys = Enumerable.Range(0, 4).Select(Function(k) d.Y(ri(k), ci(k))).ToArray()
                    If ys.Any(Function(y) Double.IsNaN(y)) Then Continue For
                    Dim m = Enumerable.Range(0, 4).Select(Function(k) New Double() {Norm(2, d.X(ri(k), ci(k))), If(s.DrawFlat, flat, Norm(0, ys(k))), If(ch.Enable3D, Norm(4, d.Z(ri(k), ci(k))), 0)}).ToArray()
                    Dim pts = m.Select(Function(q) Proj(q)).ToArray()
                    Dim depth = m.Average(Function(q) Proj3(q)(2))
                    Dim u = {(m(1)(0) - m(0)(0)) * lx, (m(1)(1) - m(0)(1)) * ly, (m(1)(2) - m(0)(2)) * lz}
                    Dim v = {(m(3)(0) - m(0)(0)) * lx, (m(3)(1) - m(0)(1)) * ly, (m(3)(2) - m(0)(2)) * lz}
                    Dim n = {u(1) * v(2) - u(2) * v(1), u(2) * v(0) - u(0) * v(2), u(0) * v(1) - u(1) * v(0)}
                    Dim fill As NFillStyle = Nothing
                    If s.FillMode = SurfaceFillMode.Zone Then fill = New NColorFillStyle(Color.FromArgb(alpha, s.ZoneColor(ys.Average(), zones)))
                    If s.FillMode = SurfaceFillMode.Uniform Then fill = New NColorFillStyle(Color.FromArgb(alpha, s.FillStyle.MainColor))
                    Dim cells As New List(Of PointF())
                    If contour Then
                        For Each z In zones.Skip(1)
                            Dim cut As New List(Of PointF)
                            For k = 0 To 3
                                Dim a = ys(k) - z.Key, b = ys((k + 1) Mod 4) - z.Key
                                If (a < 0) <> (b < 0) Then
                                    Dim t = a / (a - b), q1 = m(k), q2 = m((k + 1) Mod 4)
                                    cut.Add(Proj(New Double() {q1(0) + (q2(0) - q1(0)) * t, If(s.DrawFlat, flat, Norm(0, z.Key)), q1(2) + (q2(2) - q1(2)) * t}))
                                End If
                            Next
                            If cut.Count >= 2 Then cells.Add({cut(0), cut(1)})
                            If cut.Count = 4 Then cells.Add({cut(2), cut(3)})
                        Next
                    End If
                    prims.Add(New KeyValuePair(Of Double, Action)(depth, Sub()
                        FillPoly(pts, fill, If(lines, s.FrameStrokeStyle, Nothing), n)
                        If cells.Count > 0 Then
                            Using pen = New NStrokeStyle(s.FrameStrokeStyle.Width, If(s.FillMode = SurfaceFillMode.Zone, s.FrameStrokeStyle.Color, s.BorderStyle.Color)).CreatePen(px)
                                For Each sg In cells
                                    g.DrawLine(pen, sg(0), sg(1))
                                Next
                            End Using
                        End If
                        If s.FrameMode = SurfaceFrameMode.Dots Then
                            Using br As New SolidBrush(s.FrameStrokeStyle.Color)
                                For Each p In pts
                                    g.FillEllipse(br, p.X - 1.5F * px, p.Y - 1.5F * px, 3 * px, 3 * px)
                                Next
                            End Using
                        End If
                    End Sub))
                Next
            Next
        End Sub

        Private Sub AddPoints(s As NPointSeries)
            Dim all As New List(Of Double())
            For i = 0 To s.Values.Count - 1
                Dim x = If(s.UseXValues AndAlso i < s.XValues.Count, s.XValues(i), i)
                Dim z = If(ch.Enable3D AndAlso s.UseZValues AndAlso i < s.ZValues.Count, Norm(4, s.ZValues(i)), 0)
                If Not Double.IsNaN(s.Values(i)) Then all.Add({Norm(2, x), Norm(0, s.Values(i)), z})
            Next
            Dim ln = TryCast(s, NLineSeries)
            If ln IsNot Nothing AndAlso all.Count > 1 Then
                Dim pts = all.Select(Function(q) Proj(q)).ToArray()
                prims.Add(New KeyValuePair(Of Double, Action)(all.Average(Function(q) Proj3(q)(2)), Sub()
                    Using pen = ln.LineStyle.CreatePen(px)
                        g.DrawLines(pen, pts)
                    End Using
                End Sub))
            End If
            Dim size = s.Size * px
            For Each q In all
                Dim p3 = Proj3(q), p As New PointF(CSng(p3(0)), CSng(p3(1)))
                If TypeOf s Is NBarSeries Then
                    Dim b = Proj(New Double() {q(0), -0.5, q(2)})
                    Dim pts = {New PointF(b.X - size / 2, b.Y), New PointF(b.X + size / 2, b.Y), New PointF(p.X + size / 2, p.Y), New PointF(p.X - size / 2, p.Y)}
                    prims.Add(New KeyValuePair(Of Double, Action)(p3(2), Sub() FillPoly(pts, s.FillStyle, s.BorderStyle, Nothing)))
                ElseIf s.ShowMarkers Then
                    prims.Add(New KeyValuePair(Of Double, Action)(p3(2), Sub() DrawMarker(s.PointShape, p, size, s.FillStyle, s.BorderStyle)))
                End If
            Next
        End Sub

        Private Sub DrawMarker(shape As PointShape, c As PointF, size As Single, fill As NFillStyle, stroke As NStrokeStyle)
            Dim r = size / 2
            If shape = PointShape.Sphere Then
                Using br = fill.CreateBrush(New RectangleF(c.X - r, c.Y - r, size, size), Function(x) x)
                    g.FillEllipse(br, c.X - r, c.Y - r, size, size)
                End Using
                If stroke IsNot Nothing AndAlso stroke.Visible Then
                    Using pen = stroke.CreatePen(px)
                        g.DrawEllipse(pen, c.X - r, c.Y - r, size, size)
                    End Using
                End If
                Return
            End If
            Dim pol As Double()
            Select Case shape
                Case PointShape.Pyramid : pol = {0, -1, 1, 1, -1, 1}
                Case PointShape.InvertedPyramid : pol = {0, 1, 1, -1, -1, -1}
                Case PointShape.Diamond : pol = {0, -1, 1, 0, 0, 1, -1, 0}
                Case PointShape.Cross, PointShape.DiagonalCross
                    pol = {-0.3, -1, 0.3, -1, 0.3, -0.3, 1, -0.3, 1, 0.3, 0.3, 0.3, 0.3, 1, -0.3, 1, -0.3, 0.3, -1, 0.3, -1, -0.3, -0.3, -0.3}
                Case PointShape.Star
                    pol = Enumerable.Range(0, 20).Select(Function(k) If(k Mod 2 = 0, Math.Cos(-Math.PI / 2 + Math.PI * (k \ 2) / 5), Math.Sin(-Math.PI / 2 + Math.PI * (k \ 2) / 5)) * If((k \ 2) Mod 2 = 0, 1, 0.45)).ToArray()
                Case Else : pol = {-1, -1, 1, -1, 1, 1, -1, 1}
            End Select
            Dim turn = If(shape = PointShape.DiagonalCross, Math.PI / 4, 0)
            Dim pts = Enumerable.Range(0, pol.Length \ 2).Select(Function(k) New PointF(CSng(c.X + r * (pol(2 * k) * Math.Cos(turn) - pol(2 * k + 1) * Math.Sin(turn))), CSng(c.Y + r * (pol(2 * k) * Math.Sin(turn) + pol(2 * k + 1) * Math.Cos(turn))))).ToArray()
            FillPoly(pts, fill, stroke, Nothing)
        End Sub
#End Region

#Region "Text and legend"
        ''' <summary>Draws text so that the point of it named by al sits at pt; returns its size.</summary>
        Private Function DrawText(text As String, style As NTextStyle, pt As PointF, al As ContentAlignment) As SizeF
            If String.IsNullOrEmpty(text) OrElse style Is Nothing Then Return SizeF.Empty
            Using f = PixelFont(style.Font), br As New SolidBrush(style.Color)
                Dim sz = g.MeasureString(text, f)
                Dim a = CInt(al)
                Dim x = pt.X - If((a And &H111) <> 0, 0, If((a And &H222) <> 0, sz.Width / 2, sz.Width))
                Dim y = pt.Y - If(a < &H10, 0, If(a < &H100, sz.Height / 2, sz.Height))
                g.DrawString(text, f, br, x, y)
                Return sz
            End Using
        End Function

        ''' <summary>The font sized in pixels for this resolution, so text scales with the image on every platform.</summary>
        Private Function PixelFont(font As Font) As Font
            Return New Font(font.FontFamily, font.SizeInPoints * 96 / 72 * px, font.Style, GraphicsUnit.Pixel)
        End Function

        Private Function Measure(text As String, font As Font) As SizeF
            Using f = PixelFont(font)
                Return g.MeasureString(text, f)
            End Using
        End Function

        Private Shared Function AutoItems(charts As NChartCollection) As List(Of NLegendItem)
            Dim l As New List(Of NLegendItem)
            For Each c In charts
                For Each s In c.Series
                    If Not s.Visible OrElse s.Legend.Mode = SeriesLegendMode.None Then Continue For
                    Dim ms = TryCast(s, NMeshSurfaceSeries)
                    If ms IsNot Nothing AndAlso s.Legend.Mode = SeriesLegendMode.SeriesLogic Then
                        For Each z In ms.Zones()
                            l.Add(New NLegendItem(z.Key.ToString(s.Legend.Format), New NColorFillStyle(z.Value)))
                        Next
                    Else
                        Dim ln = TryCast(s, NLineSeries)
                        If ln IsNot Nothing AndAlso Not ln.ShowMarkers Then
                            l.Add(New NLegendItem(s.Name, New NColorFillStyle(ln.LineStyle.Color)))
                        Else
                            l.Add(New NLegendItem(s.Name, s.FillStyle, If(TypeOf s Is NPointSeries AndAlso Not TypeOf s Is NBarSeries, DirectCast(s, NPointSeries).PointShape, PointShape.Bar)))
                        End If
                    End If
                Next
            Next
            Return l
        End Function

        Private Sub DrawLegend(lg As NLegend, charts As NChartCollection, all As RectangleF)
            If lg.Mode = LegendMode.Disabled Then Return
            Dim items = If(lg.Mode = LegendMode.Manual, lg.Items, AutoItems(charts))
            Dim hs = If(lg.Header.Visible AndAlso lg.Header.Text <> "", Measure(lg.Header.Text, lg.Header.TextStyle.Font), SizeF.Empty)
            Dim fs = If(lg.Footer.Visible AndAlso lg.Footer.Text <> "", Measure(lg.Footer.Text, lg.Footer.TextStyle.Font), SizeF.Empty)
            If items.Count = 0 AndAlso hs.IsEmpty AndAlso fs.IsEmpty Then Return
            Dim mk = lg.MarkerSize * px, pad = 4 * px, cols = Math.Max(1, lg.ColumnCount)
            Dim rowsN = CInt(Math.Ceiling(items.Count / cols))
            Dim tw = If(items.Count = 0, 0, items.Max(Function(it) Measure(it.Text, lg.TextStyle.Font).Width))
            Dim rowH = Math.Max(Measure("Ag", lg.TextStyle.Font).Height, mk) + 2 * px
            Dim colW = mk + pad + tw + 2 * pad
            Dim w = Math.Max(cols * colW, Math.Max(hs.Width, fs.Width)) + 2 * pad
            Dim h = hs.Height + rowsN * rowH + fs.Height + 2 * pad
            Dim box As New RectangleF(lg.Location.X * all.Width / 100, lg.Location.Y * all.Height / 100, w, h)
            If lg.FillStyle IsNot Nothing Then
                Using br = lg.FillStyle.CreateBrush(box, Function(c) c)
                    g.FillRectangle(br, box)
                End Using
            End If
            If lg.BorderStyle IsNot Nothing AndAlso lg.BorderStyle.Visible Then
                Using pen = lg.BorderStyle.CreatePen(px)
                    g.DrawRectangle(pen, box.X, box.Y, box.Width, box.Height)
                End Using
            End If
            DrawText(lg.Header.Text, If(hs.IsEmpty, Nothing, lg.Header.TextStyle), New PointF(box.X + w / 2, box.Y + pad), ContentAlignment.TopCenter)
            For k = 0 To items.Count - 1
                Dim x = box.X + pad + (k Mod cols) * colW, y = box.Y + pad + hs.Height + (k \ cols) * rowH
                DrawMarker(items(k).Shape, New PointF(x + mk / 2, y + rowH / 2), mk, items(k).FillStyle, items(k).BorderStyle)
                DrawText(items(k).Text, lg.TextStyle, New PointF(x + mk + pad, y + rowH / 2), ContentAlignment.MiddleLeft)
            Next
            DrawText(lg.Footer.Text, If(fs.IsEmpty, Nothing, lg.Footer.TextStyle), New PointF(box.X + w / 2, box.Bottom - pad), ContentAlignment.BottomCenter)
        End Sub
#End Region

    End Class

End Namespace
