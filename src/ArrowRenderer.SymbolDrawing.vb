Imports System.Drawing.Drawing2D
Imports System.Drawing.Text

Partial Module ArrowRenderer

	''' <summary>
	''' Draws one plot symbol centred on (xp, yp) and picks the drawing path from sbsx.Shape.Value.
	''' The paths are: a circle, regular polygons, stars, a font glyph, free text, and line marks or
	''' a dot. Shape values matched by no Case, and -1, draw nothing. In each branch the Bounds,
	''' IsColorBar and sometimes Angle changes go to fs, the DeepClone result, and are never written
	''' to sbsx.Fill.
	''' </summary>
	Public Sub DrawSymbol(ByVal sbsx As PlotStructures.SymbolStructure, ByVal xp As Single, ByVal yp As Single, _
						   ByRef g As Graphics)
		Dim fs As PlotStructures.FillStructure
		Dim width As Single
		Dim scl As Single
		Dim br As Brush
		Dim rectf As RectangleF
		Dim chtx As Single
		Dim chty As Single
		Dim radius As Single
		Dim ang As Integer
		Dim rr As Single
		Dim vertsizefactor As Integer
		Dim directionflag As Integer
		Dim gradientflag As Integer

		' The Case ranges below do not overlap, so Case order does not matter. -999 sits outside
		' every numeric range and gets its own branch.
		Select Case sbsx.Shape.Value
			Case -1
			Case -3
				gradientflag = 1
				' IsColorBar is forced off here, and fs.Bounds is set to the symbol's square
				' before CreateFillBrush builds the brush from fs.
				fs = CType(DataFileUtils.DeepClone(sbsx.Fill), PlotStructures.FillStructure)
				fs.IsColorBar = False
				' Radius is scaled by PcntSize as a percentage. For example, Radius 10 and
				' PcntSize 50 give scl 5, width 10, and a bounding square starting at (xp-5,
				' yp-5). A PcntSize of zero or less ignores Radius and uses Globals.DefaultRadius
				' instead.
				scl = sbsx.Radius
				If sbsx.PcntSize > 0 Then
					scl = scl * sbsx.PcntSize * 0.01
				Else
					scl = Globals.DefaultRadius
				End If
				' A non-positive result is clamped to 1, so the ellipse and the brush bounds never
				' have zero or negative size.
				If scl <= 0 Then
					scl = 1
				End If
				width = scl + scl
				chtx = xp - scl
				chty = yp - scl
				fs.Bounds.Height = width
				fs.Bounds.Width = width
				fs.Bounds.X = chtx
				fs.Bounds.Y = chty
				' gradientflag is passed to CreateFillBrush. It stays 1 except for BrushType 2
				' with GradientType 7, where it becomes 0.
				If fs.BrushType = 2 Then
					If fs.GradientType = 7 Then
						gradientflag = 0
					End If
				End If
				CreateFillBrush(PlotRenderer.TransparencyToAlpha(sbsx.FillTransparency), gradientflag, fs, br)
				g.SmoothingMode = SmoothingMode.AntiAlias
				rectf = New RectangleF(chtx, chty, width, width)
				g.FillEllipse(br, rectf)
				' With a border, the fill brush is disposed and br is reused for a solid brush
				' built from BorderColor and its own transparency. The single Dispose at the end
				' therefore frees whichever brush br holds last.
				If sbsx.BorderWidth > 0 Then
					br.Dispose()
					br = New SolidBrush(Color.FromArgb(PlotRenderer.TransparencyToAlpha(sbsx.BorderColorTransparency), sbsx.BorderColor))
					Using pn As New Pen(br, sbsx.BorderWidth)
						g.DrawEllipse(pn, rectf)
					End Using
				End If
				br.Dispose()
			' vertsizefactor is the vertex count passed to GetPolygonVertices and ang is its start
			' angle. The values are: -4 gives 4 at 45, -5 gives 4 at 0, -6 to -9 give 3 at
			' 90/180/270/0, -10/-11 give 5 at 18/54, -12/-13 give 6 at 30/0, and -14/-15 give 8 at
			' 0/23. radius enlarges Radius per shape.
			Case -15 To -4
				directionflag = 1
				fs = CType(DataFileUtils.DeepClone(sbsx.Fill), PlotStructures.FillStructure)
				fs.CenterFlag = 1
				fs.IsColorBar = False
				radius = 1
				' For BrushType 2 with the shape's matching GradientType, directionflag is
				' cleared. Where the branch tests Angle, this happens only when fs.Angle is 0, and
				' some shapes also substitute a fixed angle. -4 clears the flag without checking
				' Angle.
				Select Case sbsx.Shape.Value
					Case -4
						vertsizefactor = 4
						ang = 45
						rr = 0.013
						radius = 1.3
						If fs.BrushType = 2 Then
							If fs.GradientType = 2 Then
								directionflag = 0
							End If
						End If
					Case -5
						vertsizefactor = 4
						ang = 0
						rr = 0.012
						radius = 1.2
						If fs.BrushType = 2 Then
							If fs.GradientType = 2 Then
								If fs.Angle = 0 Then
									fs.Angle = 45
									directionflag = 0
								End If
							End If
						End If
					Case -6
						vertsizefactor = 3
						ang = 90
						rr = 0.013
						radius = 1.3
						If fs.BrushType = 2 Then
							If fs.GradientType = 1 Then
								If fs.Angle = 0 Then
									directionflag = 0
								End If
							End If
						End If
					Case -7
						vertsizefactor = 3
						ang = 180
						rr = 0.013
						radius = 1.3
						If fs.BrushType = 2 Then
							If fs.GradientType = 1 Then
								If fs.Angle = 0 Then
									fs.Angle = 90
									directionflag = 0
								End If
							End If
						End If
					Case -8
						vertsizefactor = 3
						ang = 270
						rr = 0.013
						radius = 1.3
						If fs.BrushType = 2 Then
							If fs.GradientType = 1 Then
								If fs.Angle = 0 Then
									fs.Angle = 180
									directionflag = 0
								End If
							End If
						End If
					Case -9
						vertsizefactor = 3
						ang = 0
						rr = 0.013
						radius = 1.3
						If fs.BrushType = 2 Then
							If fs.GradientType = 1 Then
								If fs.Angle = 0 Then
									fs.Angle = -90
									directionflag = 0
								End If
							End If
						End If
					Case -10
						vertsizefactor = 5
						ang = 18
						rr = 0.01
						radius = 1.2
						If fs.BrushType = 2 Then
							If fs.GradientType = 3 Then
								If fs.Angle = 0 Then
									directionflag = 0
								End If
							End If
						End If
					Case -11
						vertsizefactor = 5
						ang = 54
						rr = 0.01
						radius = 1.2
						If fs.BrushType = 2 Then
							If fs.GradientType = 3 Then
								If fs.Angle = 0 Then
									fs.Angle = fs.Angle + 36
									directionflag = 0
								End If
							End If
						End If
					Case -12
						vertsizefactor = 6
						ang = 30
						rr = 0.011
						radius = 1.1
						If fs.BrushType = 2 Then
							If fs.GradientType = 4 Then
								If fs.Angle = 0 Then
									fs.Angle = fs.Angle + 30
									directionflag = 0
								End If
							End If
						End If
					Case -13
						vertsizefactor = 6
						ang = 0
						rr = 0.011
						radius = 1.1
						fs.CenterFlag = 1
						If fs.BrushType = 2 Then
							If fs.GradientType = 4 Then
								If fs.Angle = 0 Then
									directionflag = 0
								End If
							End If
						End If
					Case -14
						vertsizefactor = 8
						ang = 0
						rr = 0.01
						radius = 1.05
						fs.CenterFlag = 1
						If fs.BrushType = 2 Then
							If fs.GradientType = 6 Then
								If fs.Angle = 0 Then
									directionflag = 0
								End If
							End If
						End If
					Case -15
						vertsizefactor = 8
						ang = 23
						rr = 0.01
						radius = 1.05
						If fs.BrushType = 2 Then
							If fs.GradientType = 6 Then
								If fs.Angle = 0 Then
									fs.Angle = fs.Angle + 23
									directionflag = 0
								End If
							End If
						End If
				End Select
				' The shape factor is applied before the percentage. For -4 with Radius 10 and
				' PcntSize 100, scl = 10 × 1.3 × 100 × 0.01 = 13, so width is 26. If PcntSize is
				' zero or less, DefaultRadius replaces the whole product, including the shape
				' factor.
				scl = sbsx.Radius * radius
				If sbsx.PcntSize > 0 Then
					scl = scl * sbsx.PcntSize * 0.01
				Else
					scl = Globals.DefaultRadius
				End If
				If scl <= 0 Then
					scl = 1
				End If
				width = scl + scl
				chtx = xp - scl
				chty = yp - scl
				fs.Bounds.Height = width
				fs.Bounds.Width = width
				fs.Bounds.X = chtx
				fs.Bounds.Y = chty

				CreateFillBrush(PlotRenderer.TransparencyToAlpha(sbsx.FillTransparency), directionflag, fs, br)
				g.SmoothingMode = SmoothingMode.AntiAlias
				' vertices is declared without a size and receives its points from
				' GetPolygonVertices. The same array feeds both the fill and the border outline.
				Dim vertices() As PointF
				GetPolygonVertices(vertsizefactor, ang, scl, xp, yp, vertices)
				g.FillPolygon(br, vertices)
				If sbsx.BorderWidth > 0 Then
					br.Dispose()
					br = New SolidBrush(Color.FromArgb(PlotRenderer.TransparencyToAlpha(sbsx.BorderColorTransparency), sbsx.BorderColor))
					Using pn As New Pen(br, sbsx.BorderWidth)
						g.DrawPolygon(pn, vertices)
					End Using
				End If
				br.Dispose()

			' Each star is built from two point rings. s1 uses ang1 and scl, and s2 uses ang2 and
			' scl2, and their points are interleaved. ang2 - ang1 is 45 for four points and 36 for
			' five, which is half of 360/numpoints in each case.
			Case -17, -16
				directionflag = 1
				fs = CType(DataFileUtils.DeepClone(sbsx.Fill), PlotStructures.FillStructure)
				fs.IsColorBar = False
				radius = 1.1
				Dim numpoints As Integer
				Dim ang1 As Integer
				Dim ang2 As Integer
				Dim scl2 As Single
				Select Case sbsx.Shape.Value
					Case -16
						numpoints = 4
						ang1 = 0
						ang2 = 45
						rr = 0.011
						scl2 = 2.4
						If fs.BrushType = 2 Then
							If fs.GradientType = 7 Then
								directionflag = 0
							End If
						End If
					Case -17
						numpoints = 5
						ang1 = 18
						ang2 = 54
						rr = 0.012
						scl2 = 2.0
						If fs.BrushType = 2 Then
							If fs.GradientType = 7 Then
								directionflag = 0
							End If
						End If
				End Select
				' Here rr, not 0.01, scales both rings, and scl2 does not depend on Radius. For
				' -16 with Radius 10 and PcntSize 100: scl = 10 × 1.1 × 100 × 0.011 = 12.1 and
				' scl2 = 2.4 × 100 × 0.011 = 2.64. For -17: scl = 13.2 and scl2 = 2.4.
				scl = sbsx.Radius * radius
				If sbsx.PcntSize > 0 Then
					scl = scl * sbsx.PcntSize * rr
					scl2 = scl2 * sbsx.PcntSize * rr
				Else
					scl = Globals.DefaultRadius
				End If
				If scl <= 0 Then
					scl = 1
				End If
				width = scl + scl
				chtx = xp - scl
				chty = yp - scl
				fs.Bounds.Height = width
				fs.Bounds.Width = width
				fs.Bounds.X = chtx
				fs.Bounds.Y = chty
				Dim s1() As PointF
				CreateFillBrush(PlotRenderer.TransparencyToAlpha(sbsx.FillTransparency), directionflag, fs, br)
				g.SmoothingMode = SmoothingMode.AntiAlias
				GetPolygonVertices(numpoints, ang1, scl, xp, yp, s1)
				Dim s2() As PointF
				GetPolygonVertices(numpoints, ang2, scl2, xp, yp, s2)

				Dim vertices() As PointF
				' The polygon alternates s1 and s2 points, so the outline zigzags between the two
				' rings. ReDim 7 gives 8 entries for four points, and ReDim 9 gives 10 for five,
				' so s1 and s2 must each hold at least numpoints entries.
				Select Case sbsx.Shape.Value
					Case -16
						ReDim vertices(7)
						vertices(0) = s1(0)
						vertices(1) = s2(0)
						vertices(2) = s1(1)
						vertices(3) = s2(1)
						vertices(4) = s1(2)
						vertices(5) = s2(2)
						vertices(6) = s1(3)
						vertices(7) = s2(3)
					Case -17
						ReDim vertices(9)
						vertices(0) = s1(0)
						vertices(1) = s2(0)
						vertices(2) = s1(1)
						vertices(3) = s2(1)
						vertices(4) = s1(2)
						vertices(5) = s2(2)
						vertices(6) = s1(3)
						vertices(7) = s2(3)
						vertices(8) = s1(4)
						vertices(9) = s2(4)
				End Select

				g.FillPolygon(br, vertices)

				If sbsx.BorderWidth > 0 Then
					br.Dispose()
					br = New SolidBrush(Color.FromArgb(PlotRenderer.TransparencyToAlpha(sbsx.BorderColorTransparency), sbsx.BorderColor))
					Using pn As New Pen(br, sbsx.BorderWidth)
						g.DrawPolygon(pn, vertices)
					End Using
				End If
				br.Dispose()
			' The shape value itself is the character code: it passes through ToSignedWord and
			' ChrW and is drawn with the symbol's font.
			Case 0 To 98303
				Dim fontsize As Decimal
				Dim size As Single
				Dim fnt As Font
				' The font size is proportional to Radius, at 9 points when Radius equals
				' DefaultRadius. For example, PcntSize 50 then gives 4.5. A zero result, as from
				' Radius 0, becomes 9.
				fontsize = CDec(9 * sbsx.Radius / Globals.DefaultRadius)
				If fontsize = 0 Then
					fontsize = 9
				End If
				' size only sets the fill brush bounds, not the glyph. For example, Radius 10 and
				' PcntSize 100 give size 24, with the bounds origin moved 14.4 left and up from
				' the point.
				If sbsx.PcntSize > 0 Then
					size = sbsx.Radius * sbsx.PcntSize * 0.024
					fontsize = fontsize * (sbsx.PcntSize * 0.01)
				Else
					size = sbsx.Radius * 2
				End If
				fs = CType(DataFileUtils.DeepClone(sbsx.Fill), PlotStructures.FillStructure)
				fs.IsColorBar = False
				If size <= 0 Then
					size = 1
				End If
				fs.Bounds.Height = size
				fs.Bounds.Width = size
				fs.Bounds.X = xp - size * 0.6
				fs.Bounds.Y = yp - size * 0.6
				CreateFillBrush(PlotRenderer.TransparencyToAlpha(sbsx.FillTransparency), 1, fs, br)
				g.SmoothingMode = SmoothingMode.AntiAlias
				g.TextRenderingHint = TextRenderingHint.AntiAlias
				' Font creation falls back in steps: the named family in Regular, then the same
				' family in Italic, then the family named by resource string 2083 in Regular. GDI+
				' raises an exception when a family does not offer the requested style.
				Try
					fnt = New Font(sbsx.Shape.FontName, CSng(fontsize), FontStyle.Regular)
				Catch ex As Exception
					Try
						fnt = New Font(sbsx.Shape.FontName, CSng(fontsize), FontStyle.Italic)
					Catch ex2 As Exception
						fnt = New Font(StringTable.GetResourceString(2083), CSng(fontsize), FontStyle.Regular)
					End Try
				End Try
				DrawCenteredString(g, br, fnt, ChrW(ToSignedWord(sbsx.Shape.Value)), xp, yp)
				fnt.Dispose()
				br.Dispose()
			Case -999
				' Free text is drawn only when Shape.Text is non-empty. Otherwise this branch
				' draws nothing and creates no brush or font. Sizing matches the glyph branch.
				If sbsx.Shape.Text.Length > 0 Then
					Dim fontsize As Decimal
					Dim size As Single
					Dim fnt As Font
					fontsize = CDec(9 * sbsx.Radius / Globals.DefaultRadius)
					If fontsize = 0 Then
						fontsize = 9
					End If
					If sbsx.PcntSize > 0 Then
						size = sbsx.Radius * sbsx.PcntSize * 0.024
						fontsize = CSng(fontsize) * sbsx.PcntSize * 0.01
					Else
						size = sbsx.Radius * 2
					End If
					If size <= 0 Then
						size = 1
					End If
					fs = CType(DataFileUtils.DeepClone(sbsx.Fill), PlotStructures.FillStructure)
					fs.IsColorBar = False
					fs.Bounds.Height = size
					fs.Bounds.Width = size
					fs.Bounds.X = xp - size * 0.6
					fs.Bounds.Y = yp - size * 0.6
					CreateFillBrush(PlotRenderer.TransparencyToAlpha(sbsx.FillTransparency), 1, fs, br)
					g.TextRenderingHint = TextRenderingHint.AntiAlias
					g.SmoothingMode = SmoothingMode.AntiAlias
					Try
						fnt = New Font(sbsx.Shape.FontName, CSng(fontsize), FontStyle.Regular)
					Catch ex As Exception
						Try
							fnt = New Font(sbsx.Shape.FontName, CSng(fontsize), FontStyle.Italic)
						Catch ex2 As Exception
							fnt = New Font(StringTable.GetResourceString(2083), CSng(fontsize), FontStyle.Regular)
						End Try
					End Try
					DrawCenteredString(g, br, fnt, sbsx.Shape.Text, xp, yp)
					fnt.Dispose()
					br.Dispose()
				End If
			' -2 draws a filled square dot, and -18 to -34 draw line marks with a pen. temp is the
			' half-length of each stroke and linewidth is the pen width.
			Case -34 To -18, -2
				fs = CType(DataFileUtils.DeepClone(sbsx.Fill), PlotStructures.FillStructure)
				fs.IsColorBar = False
				Dim offset, temp, linewidth As Single
				' For example, Radius 10 and PcntSize 100 give offset 30, temp 12 (a 24-unit
				' stroke) and pen width 2. Without a percentage size, temp is DefaultRadius, the
				' pen width is 2 and offset is Radius × 4.
				If sbsx.PcntSize > 0 Then
					offset = sbsx.Radius * sbsx.PcntSize * 0.03
					temp = offset * 0.4
					linewidth = sbsx.PcntSize * 0.02
				Else
					linewidth = 2
					temp = Globals.DefaultRadius
					offset = sbsx.Radius * 4
				End If
				' The clamp to 1 affects only the brush bounds. temp and linewidth are left
				' unchanged.
				If offset <= 0 Then
					offset = 1
				End If
				fs.Bounds.Height = offset
				fs.Bounds.Width = offset
				fs.Bounds.X = xp - offset / 2
				fs.Bounds.Y = yp - offset / 2
				g.SmoothingMode = SmoothingMode.AntiAlias
				Dim br2 As Brush
				CreateFillBrush(PlotRenderer.TransparencyToAlpha(sbsx.FillTransparency), 1, fs, br2)
				Dim pn2 As Pen = New Pen(br2, linewidth)
				g.SmoothingMode = SmoothingMode.AntiAlias
				Select Case sbsx.Shape.Value
					' Antialiasing is switched off while the dot is filled and the caller's mode
					' is restored afterwards. With a percentage size, the square's side is
					' PcntSize × 0.01, for example 1 at 100, and temp becomes half the side so the
					' square is centred.
					Case -2
						Dim gm As SmoothingMode = g.SmoothingMode
						g.SmoothingMode = SmoothingMode.None
						If (sbsx.PcntSize > 0) Then
							linewidth = sbsx.PcntSize * 0.01
							temp = linewidth / 2
						End If
						g.FillRectangle(br2, xp - temp, yp - temp, linewidth, linewidth)
						g.SmoothingMode = gm

					Case -18
						Dim vertex0 As New PointF(xp - temp, yp)
						Dim vertex1 As New PointF(xp + temp, yp)
						g.DrawLine(pn2, vertex0, vertex1)
					Case -19
						Dim vertex0 As New PointF(xp, yp - temp)
						Dim vertex1 As New PointF(xp, yp + temp)
						g.DrawLine(pn2, vertex0, vertex1)
					Case -20
						' Dividing by 1.4142 (about √2) keeps a diagonal stroke as long as a
						' straight one. For example, temp 12 becomes 8.49 on each axis, so each
						' end stays 12 from the centre.
						temp = temp / 1.4142
						Dim vertex0 As New PointF(xp - temp, yp + temp)
						Dim vertex1 As New PointF(xp + temp, yp - temp)
						g.DrawLine(pn2, vertex0, vertex1)
					Case -21
						temp = temp / 1.4142
						Dim vertex0 As New PointF(xp - temp, yp - temp)
						Dim vertex1 As New PointF(xp + temp, yp + temp)
						g.DrawLine(pn2, vertex0, vertex1)
					' Three strokes meet at the centre: one toward -y and two toward +y
					' diagonally. The diagonal strokes are not shortened by √2.
					Case -22
						Dim vertex0 As New PointF(xp, yp - temp)
						Dim vertex3 As New PointF(xp, yp)
						g.DrawLine(pn2, vertex0, vertex3)
						Dim vertex1 As New PointF(xp - temp, yp + temp)
						Dim vertex4 As New PointF(xp, yp)
						g.DrawLine(pn2, vertex1, vertex4)
						Dim vertex2 As New PointF(xp, yp)
						Dim vertex5 As New PointF(xp + temp, yp + temp)
						g.DrawLine(pn2, vertex2, vertex5)
					Case -23
						Dim vertex0 As New PointF(xp - temp, yp)
						Dim vertex1 As New PointF(xp + temp, yp)
						g.DrawLine(pn2, vertex0, vertex1)
						Dim vertex2 As New PointF(xp, yp - temp)
						Dim vertex3 As New PointF(xp, yp + temp)
						g.DrawLine(pn2, vertex2, vertex3)
					Case -24
						temp = temp / 1.4142
						Dim vertex0 As New PointF(xp - temp, yp + temp)
						Dim vertex1 As New PointF(xp + temp, yp - temp)
						g.DrawLine(pn2, vertex0, vertex1)
						Dim vertex2 As New PointF(xp - temp, yp - temp)
						Dim vertex3 As New PointF(xp + temp, yp + temp)
						g.DrawLine(pn2, vertex2, vertex3)
					' The horizontal and vertical endpoints are computed before temp is shortened,
					' so those two strokes keep full length. Only the two diagonals use the
					' reduced temp.
					Case -25
						Dim vertex0 As New PointF(xp - temp, yp)
						Dim vertex4 As New PointF(xp + temp, yp)
						g.DrawLine(pn2, vertex0, vertex4)
						Dim vertex1 As New PointF(xp, yp - temp)
						Dim vertex5 As New PointF(xp, yp + temp)
						temp = temp / 1.4142
						g.DrawLine(pn2, vertex1, vertex5)
						Dim vertex2 As New PointF(xp - temp, yp + temp)
						Dim vertex6 As New PointF(xp + temp, yp - temp)
						g.DrawLine(pn2, vertex2, vertex6)
						Dim vertex3 As New PointF(xp - temp, yp - temp)
						Dim vertex7 As New PointF(xp + temp, yp + temp)
						g.DrawLine(pn2, vertex3, vertex7)
					' -26 to -34 draw a straight stroke after ApplyArrowCap modifies the pen. The
					' pairs -26/-27, -28/-29, -30/-31 and -32/-33 share geometry and differ only
					' in the first argument, 0 or 1. -34 is the horizontal stroke with 38 instead
					' of 18.
					Case -26
						Dim vertex0 As New PointF(xp - temp, yp)
						Dim vertex1 As New PointF(xp + temp, yp)
						ApplyArrowCap(0, 18, pn2)
						g.DrawLine(pn2, vertex0, vertex1)
					Case -27
						Dim vertex0 As New PointF(xp - temp, yp)
						Dim vertex1 As New PointF(xp + temp, yp)
						ApplyArrowCap(1, 18, pn2)
						g.DrawLine(pn2, vertex0, vertex1)
					Case -28
						Dim vertex0 As New PointF(xp, yp - temp)
						Dim vertex1 As New PointF(xp, yp + temp)
						ApplyArrowCap(0, 18, pn2)
						g.DrawLine(pn2, vertex0, vertex1)
					Case -29
						Dim vertex0 As New PointF(xp, yp - temp)
						Dim vertex1 As New PointF(xp, yp + temp)
						ApplyArrowCap(1, 18, pn2)
						g.DrawLine(pn2, vertex0, vertex1)
					Case -30
						temp = temp / 1.4142
						Dim vertex0 As New PointF(xp - temp, yp + temp)
						Dim vertex1 As New PointF(xp + temp, yp - temp)
						ApplyArrowCap(0, 18, pn2)
						g.DrawLine(pn2, vertex0, vertex1)
					Case -31
						temp = temp / 1.4142
						Dim vertex0 As New PointF(xp - temp, yp + temp)
						Dim vertex1 As New PointF(xp + temp, yp - temp)
						ApplyArrowCap(1, 18, pn2)
						g.DrawLine(pn2, vertex0, vertex1)
					Case -32
						temp = temp / 1.4142
						Dim vertex0 As New PointF(xp - temp, yp - temp)
						Dim vertex1 As New PointF(xp + temp, yp + temp)
						ApplyArrowCap(0, 18, pn2)
						g.DrawLine(pn2, vertex0, vertex1)
					Case -33
						temp = temp / 1.4142
						Dim vertex0 As New PointF(xp - temp, yp - temp)
						Dim vertex1 As New PointF(xp + temp, yp + temp)
						ApplyArrowCap(1, 18, pn2)
						g.DrawLine(pn2, vertex0, vertex1)
					Case -34
						Dim vertex0 As New PointF(xp - temp, yp)
						Dim vertex1 As New PointF(xp + temp, yp)
						ApplyArrowCap(0, 38, pn2)
						g.DrawLine(pn2, vertex0, vertex1)
				End Select
				' The line-mark branch creates br2 and pn2 itself and frees both here, after
				' whichever case ran.
				br2.Dispose()
				pn2.Dispose()
		End Select
	End Sub

End Module
