' Builds default line-format records and turns numeric cap codes into GDI+ pen caps.
' InitLineGroups and InitLineGroupsFromArgb size a group array from a mode code and fill slot 0
' through InitLineFormat. They then copy slot 0's fill, style and transparency into every later
' slot, with those slots' type fields set to the NOT_INIT values. ApplyArrowCap stands apart: it
' maps a style code onto the start or end cap of a pen. Results come back through ByRef
' structures, so callers receive them in their own variables.
Option Strict Off
Option Explicit On

Imports System.Drawing.Drawing2D
Partial Module ArrowRenderer
	''' <summary>
	''' Writes the three given values straight into the caller's structure, with no range checks,
	''' and always resets Version to 0.
	''' </summary>
	Public Sub SetLineAddEnds(ByVal active As Integer, ByVal addToStart As Integer, ByVal addToEnd As Integer, ByRef lineAddEnds As PlotStructures.LineAddEndsType)
		lineAddEnds.Version = 0
		lineAddEnds.Active = active
		lineAddEnds.AddToStart = addToStart
		lineAddEnds.AddToEnd = addToEnd
	End Sub

	''' <summary>
	''' The mode sets the group count: 100 gives NumGroups 100, so Group is sized 0..100 (101
	''' entries), and 1 gives NumGroups 0, a single entry. Any other mode leaves NumGroups at
	''' whatever the caller's structure already held, and the array size follows that value.
	''' </summary>
	Public Sub InitLineGroups(ByVal groupMode As Integer, ByVal displayOrientation As Integer, ByVal beginArrow As Integer, ByVal endArrow As Integer, ByVal pattern As Integer, ByVal width As Integer, ByVal lineColor As Color, ByRef lineGroups As PlotStructures.LineGroupsStructure)
		lineGroups.Version = 0
		lineGroups.Grp = 0
		lineGroups.DisplayOrientation = displayOrientation

		Dim modeChoice As Integer = groupMode
		If modeChoice = 100 Then
			lineGroups.NumGroups = 100
		ElseIf modeChoice = 1 Then
			lineGroups.NumGroups = 0
		End If
		' ReDim without Preserve drops any earlier groups, so every slot is rebuilt. Valid indices
		' run from 0 to NumGroups inclusive.
		ReDim lineGroups.Group(lineGroups.NumGroups)

		' Slot 0 serves as the template and always gets transparency 0. The loop below copies from
		' it, so this call must come first.
		InitLineFormat(0, beginArrow, endArrow, pattern, width, lineColor, lineGroups.Group(0))

		Dim lp As Integer

		' With NumGroups 0 only the template exists and the copy loop is skipped; otherwise slots
		' 1..NumGroups are filled.
		If lineGroups.NumGroups > 0 Then
			For lp = 1 To lineGroups.NumGroups
				With lineGroups.Group(lp)

					' Copied slots carry real values, but their four type fields are set to the
					' NOT_INIT members, whereas slot 0's type fields are set to 0 by
					' InitLineFormat.
					.FillType = PlotStructures.FillTypes.FILL_NOT_INIT

					.StyleType = PlotStructures.StyleTypes.STYLE_NOT_INIT

					.WidthType = PlotStructures.WidthTypes.WIDTH_NOT_INIT

					.TransparencyType = PlotStructures.TransparencyTypes.TRANS_NOT_INIT

					' Fill and Style pass through DeepClone rather than plain assignment. Plain
					' structure assignment would leave reference members, such as the
					' Gradient.Color and Gradient.Position arrays, shared with slot 0.
					.Fill = DataFileUtils.DeepClone(lineGroups.Group(0).Fill)

					.Style = DataFileUtils.DeepClone(lineGroups.Group(0).Style)

					' Transparency is a value field, so plain assignment gives each slot its own
					' number.
					.Transparency = lineGroups.Group(0).Transparency

				End With

			Next lp
		End If

	End Sub

	''' <summary>
	''' Same as InitLineGroups, except the colour arrives as a packed 32-bit ARGB integer.
	''' Color.FromArgb reads alpha from the top byte, then red, green and blue, so &amp;HFF0000FF
	''' yields opaque blue.
	''' </summary>
	Public Sub InitLineGroupsFromArgb(ByVal groupMode As Integer, ByVal displayOrientation As Integer, ByVal beginArrow As Integer, ByVal endArrow As Integer, ByVal pattern As Integer, ByVal width As Integer, ByVal argb As Integer, ByRef lineGroups As PlotStructures.LineGroupsStructure)

		Dim SolidColor As Color
		SolidColor = Color.FromArgb(argb)


		lineGroups.Version = 0
		lineGroups.Grp = 0
		lineGroups.DisplayOrientation = displayOrientation

		' Same mode rule as InitLineGroups: 100 gives 101 slots, 1 gives one, and any other value
		' keeps the caller's NumGroups.
		Dim modeChoice As Integer = groupMode
		If modeChoice = 100 Then
			lineGroups.NumGroups = 100
		ElseIf modeChoice = 1 Then
			lineGroups.NumGroups = 0
		End If
		ReDim lineGroups.Group(lineGroups.NumGroups)

		' The converted colour seeds the template slot, which the loop below copies.
		InitLineFormat(0, beginArrow, endArrow, pattern, width, SolidColor, lineGroups.Group(0))

		Dim lp As Integer

		If lineGroups.NumGroups > 0 Then
			For lp = 1 To lineGroups.NumGroups
				With lineGroups.Group(lp)

					.FillType = PlotStructures.FillTypes.FILL_NOT_INIT

					.StyleType = PlotStructures.StyleTypes.STYLE_NOT_INIT

					.WidthType = PlotStructures.WidthTypes.WIDTH_NOT_INIT

					.TransparencyType = PlotStructures.TransparencyTypes.TRANS_NOT_INIT

					.Fill = DataFileUtils.DeepClone(lineGroups.Group(0).Fill)

					.Style = DataFileUtils.DeepClone(lineGroups.Group(0).Style)

					.Transparency = lineGroups.Group(0).Transparency

				End With

			Next lp
		End If

	End Sub

	''' <summary>
	''' Resets every type field to 0 and fills in both the style and the fill part. The fill is
	''' marked solid, but a gradient is also prepared, so the record always holds complete gradient
	''' data.
	''' </summary>
	Public Sub InitLineFormat(ByVal transparency As Integer, ByVal beginArrow As Integer, ByVal endArrow As Integer, ByVal pattern As Integer, ByVal width As Integer, ByVal lineColor As Color, ByRef lineFormat As PlotStructures.LineFormatStructure)

		lineFormat.Version = 0
		lineFormat.FillType = 0
		lineFormat.StyleType = 0
		lineFormat.Transparency = transparency
		lineFormat.TransparencyType = 0
		lineFormat.WidthType = 0

		' Begin and end arrow codes are stored as given; the code values in use are the ones
		' ApplyArrowCap interprets.
		lineFormat.Style.BeginArrow = beginArrow
		lineFormat.Style.EndArrow = endArrow
		lineFormat.Style.Pattern.PatternChoice = pattern
		' Space1 and Dash1 are always 2, whatever pattern is chosen.
		lineFormat.Style.Pattern.Space1 = 2
		lineFormat.Style.Pattern.Dash1 = 2
		' Width is whatever MathHelper.Max2 returns for the requested width and 1.
		lineFormat.Style.Width = MathHelper.Max2(width, 1)

		lineFormat.Fill.Initialized = True
		' The colour passes through DeepClone before it is stored, as it does for the two gradient
		' stops below.
		lineFormat.Fill.SolidColor = DataFileUtils.DeepClone(lineColor)

		lineFormat.Fill.BrushType = PlotStructures.BrushTypes.SOLID
		lineFormat.Fill.GradientType = 0
		lineFormat.Fill.Center.X = 50
		lineFormat.Fill.Center.Y = 50

		' CenterLast is assigned after Center is set, so both hold (50, 50).
		lineFormat.Fill.CenterLast = lineFormat.Fill.Center
		lineFormat.Fill.Angle = 0

		lineFormat.Fill.Gradient.N = 2


		' ReDim(2) gives indices 0..2. Only 1 and 2 are filled, so the gradient stops are 1-based
		' and index 0 stays at its default.
		ReDim lineFormat.Fill.Gradient.Color(lineFormat.Fill.Gradient.N)
		lineFormat.Fill.Gradient.Color(1) = DataFileUtils.DeepClone(lineColor)
		lineFormat.Fill.Gradient.Color(2) = DataFileUtils.DeepClone(Color.White)


		' Stop 1 at position 0 holds the line colour and stop 2 at position 1 holds white, so the
		' gradient runs from the line colour to white.
		ReDim lineFormat.Fill.Gradient.Position(lineFormat.Fill.Gradient.N)
		lineFormat.Fill.Gradient.Position(1) = 0
		lineFormat.Fill.Gradient.Position(2) = 1

	End Sub

	''' <summary>
	''' capEnd 0 sets the start cap; any other value sets the end cap. Codes from 1 to 40 use size
	''' steps 1.5, 3, 4.5, 6 and 7.5, except codes 21 to 25, which start at 2. The groups are: 1-15
	''' open chevrons, 16 built-in arrow, 17-25 filled adjustable arrows, 26-30 crossbar, 31
	''' built-in square, 32-35 filled square, 36 built-in round, and 37-40 filled circle. Code 0,
	''' and any code above 40 or below 0, leaves the pen unchanged.
	''' </summary>
	Public Sub ApplyArrowCap(ByVal capEnd As Integer, ByVal capStyle As Integer, ByRef linePen As Pen)
		Dim ArrowSize As Single

		' Only the square branches (32-35) use rect.
		Dim rect As Drawing.RectangleF

		' A new path is created on each call, and every branch adds to it at most once. The Using
		' block disposes the path on exit, after any cap built from it has been handed to the pen.
		Using GPath As New Drawing.Drawing2D.GraphicsPath(Drawing.Drawing2D.FillMode.Winding)
			Dim capChoice As Integer = capStyle
			If capChoice = 0 Then

			ElseIf capChoice = 1 Then
				'arrow
				ArrowSize = 1.5
				With GPath
					' The cap's coordinates are in pen-width units with the tip at the origin.
					' Code 1 adds two strokes from (0,0) to (-1.5,-1.5) and (1.5,-1.5), an open V
					' whose half-width equals its length.
					.AddLine(0.0!, 0.0!, -1 * ArrowSize, -1 * ArrowSize)
					.AddLine(0.0!, 0.0!, ArrowSize, -1 * ArrowSize)
				End With
				' Nothing for the fill path and GPath for the stroke path make the cap outline
				' only. The cap is disposed when the Using block ends, after it has been assigned
				' to the pen.
				Using BeginCap As New Drawing.Drawing2D.CustomLineCap(Nothing, GPath)
					If capEnd = 0 Then
						linePen.CustomStartCap = BeginCap
					Else
						linePen.CustomEndCap = BeginCap
					End If
				End Using
			ElseIf capChoice = 2 Then
				'arrow
				ArrowSize = 3
				With GPath
					.AddLine(0.0!, 0.0!, -1 * ArrowSize, -1 * ArrowSize)
					.AddLine(0.0!, 0.0!, ArrowSize, -1 * ArrowSize)
				End With
				Using BeginCap As New Drawing.Drawing2D.CustomLineCap(Nothing, GPath)
					If capEnd = 0 Then
						linePen.CustomStartCap = BeginCap
					Else
						linePen.CustomEndCap = BeginCap
					End If
				End Using
			ElseIf capChoice = 3 Then
				'arrow
				ArrowSize = 4.5
				With GPath
					.AddLine(0.0!, 0.0!, -1 * ArrowSize, -1 * ArrowSize)
					.AddLine(0.0!, 0.0!, ArrowSize, -1 * ArrowSize)
				End With
				Using BeginCap As New Drawing.Drawing2D.CustomLineCap(Nothing, GPath)
					If capEnd = 0 Then
						linePen.CustomStartCap = BeginCap
					Else
						linePen.CustomEndCap = BeginCap
					End If
				End Using
			ElseIf capChoice = 4 Then
				'arrow
				ArrowSize = 6
				With GPath
					.AddLine(0.0!, 0.0!, -1 * ArrowSize, -1 * ArrowSize)
					.AddLine(0.0!, 0.0!, ArrowSize, -1 * ArrowSize)
				End With
				Using BeginCap As New Drawing.Drawing2D.CustomLineCap(Nothing, GPath)
					If capEnd = 0 Then
						linePen.CustomStartCap = BeginCap
					Else
						linePen.CustomEndCap = BeginCap
					End If
				End Using
			ElseIf capChoice = 5 Then
				'arrow
				ArrowSize = 7.5
				With GPath
					.AddLine(0.0!, 0.0!, -1 * ArrowSize, -1 * ArrowSize)
					.AddLine(0.0!, 0.0!, ArrowSize, -1 * ArrowSize)
				End With
				Using BeginCap As New Drawing.Drawing2D.CustomLineCap(Nothing, GPath)
					If capEnd = 0 Then
						linePen.CustomStartCap = BeginCap
					Else
						linePen.CustomEndCap = BeginCap
					End If
				End Using
			ElseIf capChoice = 6 Then
				'arrow
				ArrowSize = 1.5
				With GPath
					' Codes 6-10 halve the spread, making narrower chevrons. For code 6 the arms
					' end at (-0.75,-1.5) and (0.75,-1.5).
					.AddLine(0.0!, 0.0!, -1 * (ArrowSize / 2), -1 * ArrowSize)
					.AddLine(0.0!, 0.0!, ArrowSize / 2, -1 * ArrowSize)
				End With
				Using BeginCap As New Drawing.Drawing2D.CustomLineCap(Nothing, GPath)
					If capEnd = 0 Then
						linePen.CustomStartCap = BeginCap
					Else
						linePen.CustomEndCap = BeginCap
					End If
				End Using
			ElseIf capChoice = 7 Then
				'arrow
				ArrowSize = 3
				With GPath
					.AddLine(0.0!, 0.0!, -1 * (ArrowSize / 2), -1 * ArrowSize)
					.AddLine(0.0!, 0.0!, ArrowSize / 2, -1 * ArrowSize)
				End With
				Using BeginCap As New Drawing.Drawing2D.CustomLineCap(Nothing, GPath)
					If capEnd = 0 Then
						linePen.CustomStartCap = BeginCap
					Else
						linePen.CustomEndCap = BeginCap
					End If
				End Using
			ElseIf capChoice = 8 Then
				'arrow
				ArrowSize = 4.5
				With GPath
					.AddLine(0.0!, 0.0!, -1 * (ArrowSize / 2), -1 * ArrowSize)
					.AddLine(0.0!, 0.0!, ArrowSize / 2, -1 * ArrowSize)
				End With
				Using BeginCap As New Drawing.Drawing2D.CustomLineCap(Nothing, GPath)
					If capEnd = 0 Then
						linePen.CustomStartCap = BeginCap
					Else
						linePen.CustomEndCap = BeginCap
					End If
				End Using
			ElseIf capChoice = 9 Then
				'arrow
				ArrowSize = 6
				With GPath
					.AddLine(0.0!, 0.0!, -1 * (ArrowSize / 2), -1 * ArrowSize)
					.AddLine(0.0!, 0.0!, ArrowSize / 2, -1 * ArrowSize)
				End With
				Using BeginCap As New Drawing.Drawing2D.CustomLineCap(Nothing, GPath)
					If capEnd = 0 Then
						linePen.CustomStartCap = BeginCap
					Else
						linePen.CustomEndCap = BeginCap
					End If
				End Using
			ElseIf capChoice = 10 Then
				'arrow
				ArrowSize = 7.5
				With GPath
					.AddLine(0.0!, 0.0!, -1 * (ArrowSize / 2), -1 * ArrowSize)
					.AddLine(0.0!, 0.0!, ArrowSize / 2, -1 * ArrowSize)
				End With
				Using BeginCap As New Drawing.Drawing2D.CustomLineCap(Nothing, GPath)
					If capEnd = 0 Then
						linePen.CustomStartCap = BeginCap
					Else
						linePen.CustomEndCap = BeginCap
					End If
				End Using
			ElseIf capChoice = 11 Then
				'arrow
				ArrowSize = 1.5
				With GPath
					' Codes 11-15 narrow the chevron further, to a third of its length. For code
					' 11 the arms end at (-0.5,-1.5) and (0.5,-1.5).
					.AddLine(0.0!, 0.0!, -1 * (ArrowSize / 3), -1 * ArrowSize)
					.AddLine(0.0!, 0.0!, ArrowSize / 3, -1 * ArrowSize)
				End With
				Using BeginCap As New Drawing.Drawing2D.CustomLineCap(Nothing, GPath)
					If capEnd = 0 Then
						linePen.CustomStartCap = BeginCap
					Else
						linePen.CustomEndCap = BeginCap
					End If
				End Using
			ElseIf capChoice = 12 Then
				'arrow
				ArrowSize = 3
				With GPath
					.AddLine(0.0!, 0.0!, -1 * (ArrowSize / 3), -1 * ArrowSize)
					.AddLine(0.0!, 0.0!, ArrowSize / 3, -1 * ArrowSize)
				End With
				Using BeginCap As New Drawing.Drawing2D.CustomLineCap(Nothing, GPath)
					If capEnd = 0 Then
						linePen.CustomStartCap = BeginCap
					Else
						linePen.CustomEndCap = BeginCap
					End If
				End Using
			ElseIf capChoice = 13 Then
				'arrow
				ArrowSize = 4.5
				With GPath
					.AddLine(0.0!, 0.0!, -1 * (ArrowSize / 3), -1 * ArrowSize)
					.AddLine(0.0!, 0.0!, ArrowSize / 3, -1 * ArrowSize)
				End With
				Using BeginCap As New Drawing.Drawing2D.CustomLineCap(Nothing, GPath)
					If capEnd = 0 Then
						linePen.CustomStartCap = BeginCap
					Else
						linePen.CustomEndCap = BeginCap
					End If
				End Using
			ElseIf capChoice = 14 Then
				'arrow
				ArrowSize = 6
				With GPath
					.AddLine(0.0!, 0.0!, -1 * (ArrowSize / 3), -1 * ArrowSize)
					.AddLine(0.0!, 0.0!, ArrowSize / 3, -1 * ArrowSize)
				End With
				Using BeginCap As New Drawing.Drawing2D.CustomLineCap(Nothing, GPath)
					If capEnd = 0 Then
						linePen.CustomStartCap = BeginCap
					Else
						linePen.CustomEndCap = BeginCap
					End If
				End Using
			ElseIf capChoice = 15 Then
				'arrow
				ArrowSize = 7.5
				With GPath
					.AddLine(0.0!, 0.0!, -1 * (ArrowSize / 3), -1 * ArrowSize)
					.AddLine(0.0!, 0.0!, ArrowSize / 3, -1 * ArrowSize)
				End With
				Using BeginCap As New Drawing.Drawing2D.CustomLineCap(Nothing, GPath)
					If capEnd = 0 Then
						linePen.CustomStartCap = BeginCap
					Else
						linePen.CustomEndCap = BeginCap
					End If
				End Using
			ElseIf capChoice = 16 Then
				' Code 16 uses GDI+'s built-in arrow anchor, whose size follows the pen width
				' alone.
				If capEnd = 0 Then
					linePen.StartCap = Drawing2D.LineCap.ArrowAnchor
				Else
					linePen.EndCap = Drawing2D.LineCap.ArrowAnchor
				End If
			ElseIf capChoice = 17 Then
				' The arguments are width, height and filled. Codes 17-20 give filled arrows whose
				' width equals their height, from 3 to 7.5.
				Using adcap As New AdjustableArrowCap(3.0!, 3.0!, True)
					If capEnd = 0 Then
						linePen.CustomStartCap = adcap
					Else
						linePen.CustomEndCap = adcap
					End If
				End Using
			ElseIf capChoice = 18 Then
				Using adcap As New AdjustableArrowCap(4.5!, 4.5!, True)
					If capEnd = 0 Then
						linePen.CustomStartCap = adcap
					Else
						linePen.CustomEndCap = adcap
					End If
				End Using
			ElseIf capChoice = 19 Then
				Using adcap As New AdjustableArrowCap(6.0!, 6.0!, True)
					If capEnd = 0 Then
						linePen.CustomStartCap = adcap
					Else
						linePen.CustomEndCap = adcap
					End If
				End Using
			ElseIf capChoice = 20 Then
				Using adcap As New AdjustableArrowCap(7.5!, 7.5!, True)
					If capEnd = 0 Then
						linePen.CustomStartCap = adcap
					Else
						linePen.CustomEndCap = adcap
					End If
				End Using
			ElseIf capChoice = 21 Then
				ArrowSize = 2
				' Codes 21-25 make the arrow narrower than it is long, with width equal to size
				' divided by 1.5. Code 21 gives width about 1.33 and height 2; code 25 gives width
				' 5 and height 7.5.
				Using adcap As New AdjustableArrowCap(ArrowSize / 1.5, ArrowSize, True)
					If capEnd = 0 Then
						linePen.CustomStartCap = adcap
					Else
						linePen.CustomEndCap = adcap
					End If
				End Using
			ElseIf capChoice = 22 Then
				ArrowSize = 3
				Using adcap As New AdjustableArrowCap(ArrowSize / 1.5, ArrowSize, True)
					If capEnd = 0 Then
						linePen.CustomStartCap = adcap
					Else
						linePen.CustomEndCap = adcap
					End If
				End Using
			ElseIf capChoice = 23 Then
				ArrowSize = 4.5
				Using adcap As New AdjustableArrowCap(ArrowSize / 1.5, ArrowSize, True)
					If capEnd = 0 Then
						linePen.CustomStartCap = adcap
					Else
						linePen.CustomEndCap = adcap
					End If
				End Using
			ElseIf capChoice = 24 Then
				ArrowSize = 6
				Using adcap As New AdjustableArrowCap(ArrowSize / 1.5, ArrowSize, True)
					If capEnd = 0 Then
						linePen.CustomStartCap = adcap
					Else
						linePen.CustomEndCap = adcap
					End If
				End Using
			ElseIf capChoice = 25 Then
				ArrowSize = 7.5
				Using adcap As New AdjustableArrowCap(ArrowSize / 1.5, ArrowSize, True)
					If capEnd = 0 Then
						linePen.CustomStartCap = adcap
					Else
						linePen.CustomEndCap = adcap
					End If
				End Using
			ElseIf capChoice = 26 Then
				'line
				ArrowSize = 1.5
				With GPath
					' Codes 26-30 draw two strokes out from the end point along x, forming a
					' crossbar across the line. Code 26 spans from -1.5 to 1.5, 3 units in total.
					.AddLine(0.0!, 0.0!, -1 * (ArrowSize), 0)
					.AddLine(0.0!, 0.0!, ArrowSize, 0)
				End With
				Using BeginCap As New Drawing.Drawing2D.CustomLineCap(Nothing, GPath)
					If capEnd = 0 Then
						linePen.CustomStartCap = BeginCap
					Else
						linePen.CustomEndCap = BeginCap
					End If
				End Using
			ElseIf capChoice = 27 Then
				'line
				ArrowSize = 3
				With GPath
					.AddLine(0.0!, 0.0!, -1 * (ArrowSize), 0)
					.AddLine(0.0!, 0.0!, ArrowSize, 0)
				End With
				Using BeginCap As New Drawing.Drawing2D.CustomLineCap(Nothing, GPath)
					If capEnd = 0 Then
						linePen.CustomStartCap = BeginCap
					Else
						linePen.CustomEndCap = BeginCap
					End If
				End Using
			ElseIf capChoice = 28 Then
				'line
				ArrowSize = 4.5
				With GPath
					.AddLine(0.0!, 0.0!, -1 * (ArrowSize), 0)
					.AddLine(0.0!, 0.0!, ArrowSize, 0)
				End With
				Using BeginCap As New Drawing.Drawing2D.CustomLineCap(Nothing, GPath)
					If capEnd = 0 Then
						linePen.CustomStartCap = BeginCap
					Else
						linePen.CustomEndCap = BeginCap
					End If
				End Using
			ElseIf capChoice = 29 Then
				'line
				ArrowSize = 6
				With GPath
					.AddLine(0.0!, 0.0!, -1 * (ArrowSize), 0)
					.AddLine(0.0!, 0.0!, ArrowSize, 0)
				End With
				Using BeginCap As New Drawing.Drawing2D.CustomLineCap(Nothing, GPath)
					If capEnd = 0 Then
						linePen.CustomStartCap = BeginCap
					Else
						linePen.CustomEndCap = BeginCap
					End If
				End Using
			ElseIf capChoice = 30 Then
				'line
				ArrowSize = 7.5
				With GPath
					.AddLine(0.0!, 0.0!, -1 * (ArrowSize), 0)
					.AddLine(0.0!, 0.0!, ArrowSize, 0)
				End With
				Using BeginCap As New Drawing.Drawing2D.CustomLineCap(Nothing, GPath)
					If capEnd = 0 Then
						linePen.CustomStartCap = BeginCap
					Else
						linePen.CustomEndCap = BeginCap
					End If
				End Using
			ElseIf capChoice = 31 Then
				' Code 31 uses the built-in square anchor, which is sized by the pen width.
				If capEnd = 0 Then
					linePen.StartCap = Drawing2D.LineCap.SquareAnchor
				Else
					linePen.EndCap = Drawing2D.LineCap.SquareAnchor
				End If
			ElseIf capChoice = 32 Then
				Dim symbolSize As Single

				'symbol
				symbolSize = 3
				' The square is centred on the end point. For code 32, side 3 runs from -1.5 to
				' 1.5 on both axes.
				rect = New Drawing.RectangleF((-1 * (symbolSize / 2)), (-1 * (symbolSize / 2)), symbolSize, symbolSize)
				GPath.AddRectangle(rect)
				'need to make a custom cap
				Using symbolCap As New Drawing2D.CustomLineCap(GPath, Nothing)
					If capEnd = 0 Then
						linePen.CustomStartCap = symbolCap
					Else
						linePen.CustomEndCap = symbolCap
					End If
				End Using
			ElseIf capChoice = 33 Then
				Dim symbolSize As Single

				'symbol
				symbolSize = 4.5
				rect = New Drawing.RectangleF((-1 * (symbolSize / 2)), (-1 * (symbolSize / 2)), symbolSize, symbolSize)
				GPath.AddRectangle(rect)
				'need to make a custom cap
				Using symbolCap As New Drawing2D.CustomLineCap(GPath, Nothing)
					If capEnd = 0 Then
						linePen.CustomStartCap = symbolCap
					Else
						linePen.CustomEndCap = symbolCap
					End If
				End Using
			ElseIf capChoice = 34 Then
				Dim symbolSize As Single

				'symbol
				symbolSize = 6
				rect = New Drawing.RectangleF((-1 * (symbolSize / 2)), (-1 * (symbolSize / 2)), symbolSize, symbolSize)
				GPath.AddRectangle(rect)
				'need to make a custom cap
				Using symbolCap As New Drawing2D.CustomLineCap(GPath, Nothing)
					If capEnd = 0 Then
						linePen.CustomStartCap = symbolCap
					Else
						linePen.CustomEndCap = symbolCap
					End If
				End Using
			ElseIf capChoice = 35 Then
				Dim symbolSize As Single

				'symbol
				symbolSize = 7.5
				rect = New Drawing.RectangleF((-1 * (symbolSize / 2)), (-1 * (symbolSize / 2)), symbolSize, symbolSize)
				GPath.AddRectangle(rect)
				'need to make a custom cap
				Using symbolCap As New Drawing2D.CustomLineCap(GPath, Nothing)
					If capEnd = 0 Then
						linePen.CustomStartCap = symbolCap
					Else
						linePen.CustomEndCap = symbolCap
					End If
				End Using
			ElseIf capChoice = 36 Then
				' Code 36 uses the built-in round anchor, which is sized by the pen width.
				If capEnd = 0 Then
					linePen.StartCap = Drawing2D.LineCap.RoundAnchor
				Else
					linePen.EndCap = Drawing2D.LineCap.RoundAnchor
				End If
			ElseIf capChoice = 37 Then
				Dim symbolSize As Single

				'symbol
				symbolSize = 3
				' Codes 37-40 add a circle of diameter symbolSize centred on the end point. Code
				' 37 spans -1.5 to 1.5, and the circle is used as a fill path, as the squares are.
				GPath.AddEllipse((-1 * (symbolSize / 2)), (-1 * (symbolSize / 2)), symbolSize, symbolSize)
				'need to make a custom cap
				Using symbolCap As New Drawing2D.CustomLineCap(GPath, Nothing)
					If capEnd = 0 Then
						linePen.CustomStartCap = symbolCap
					Else
						linePen.CustomEndCap = symbolCap
					End If
				End Using
			ElseIf capChoice = 38 Then
				Dim symbolSize As Single

				'symbol
				symbolSize = 4.5
				GPath.AddEllipse((-1 * (symbolSize / 2)), (-1 * (symbolSize / 2)), symbolSize, symbolSize)
				'need to make a custom cap
				Using symbolCap As New Drawing2D.CustomLineCap(GPath, Nothing)
					If capEnd = 0 Then
						linePen.CustomStartCap = symbolCap
					Else
						linePen.CustomEndCap = symbolCap
					End If
				End Using
			ElseIf capChoice = 39 Then
				Dim symbolSize As Single

				'symbol
				symbolSize = 6
				GPath.AddEllipse((-1 * (symbolSize / 2)), (-1 * (symbolSize / 2)), symbolSize, symbolSize)
				'need to make a custom cap
				Using symbolCap As New Drawing2D.CustomLineCap(GPath, Nothing)
					If capEnd = 0 Then
						linePen.CustomStartCap = symbolCap
					Else
						linePen.CustomEndCap = symbolCap
					End If
				End Using
			ElseIf capChoice = 40 Then
				Dim symbolSize As Single

				'symbol
				symbolSize = 7.5
				' Code 40 gives the largest circle, 7.5 units across, running from -3.75 to 3.75.
				GPath.AddEllipse((-1 * (symbolSize / 2)), (-1 * (symbolSize / 2)), symbolSize, symbolSize)
				'need to make a custom cap
				Using symbolCap As New Drawing2D.CustomLineCap(GPath, Nothing)
					If capEnd = 0 Then
						linePen.CustomStartCap = symbolCap
					Else
						linePen.CustomEndCap = symbolCap
					End If
				End Using
			End If
		End Using

	End Sub

End Module
