' Stand-in for the Nevron chart object model (outside library not served here): chart, axes, walls, series, legend, labels, lighting.
Imports Nevron.GraphicsCore

Namespace Nevron.Chart

    ''' <summary>Values as the callers cast them (9 makes a mesh surface).</summary>
    Public Enum SeriesType
        Bar = 0
        Line = 1
        Point = 2
        MeshSurface = 9
    End Enum

    ''' <summary>Order of the six walls.</summary>
    Public Enum ChartWallType
        Back
        Front
        Left
        Right
        Top
        Floor
    End Enum

    Public Enum SeriesLegendMode
        None
        Series
        ''' <summary>One entry per palette zone of a surface.</summary>
        SeriesLogic
    End Enum

    Public Enum LegendMode
        Disabled
        Automatic
        Manual
    End Enum

    Public Enum SurfaceFrameMode
        Mesh = 0
        Dots = 1
        Contour = 2
        MeshContour = 3
        None = 4
    End Enum

    Public Enum SurfaceFillMode
        Zone = 0
        None = 1
        Uniform = 2
    End Enum

    Public Enum PointShape
        Sphere
        Bar
        Pyramid
        InvertedPyramid
        Cross
        DiagonalCross
        Diamond
        Star
    End Enum

    Public Enum ProjectionType
        Orthogonal
        Perspective
    End Enum

    ''' <summary>A text placed at Location (percent of the control) with ContentAlignment saying which point of the text sits there.</summary>
    Public Class NLabel
        Public Text As String = ""
        Public TextStyle As New NTextStyle
        Public Location As New PointF(50, 2)
        Public ContentAlignment As ContentAlignment = ContentAlignment.TopCenter
        Public Visible As Boolean = True

        Public Sub New()
        End Sub

        Public Sub New(text As String)
            Me.Text = text
        End Sub
    End Class

    Public Class NLabelCollection
        Inherits List(Of NLabel)

        ''' <summary>A title at the top, under those added before.</summary>
        Public Function AddHeader(text As String) As NLabel
            Dim l As New NLabel(text) With {.Location = New PointF(50, 2 + 6 * Me.Where(Function(x) x.Location.Y < 50).Count())}
            Add(l)
            Return l
        End Function

        ''' <summary>A title at the bottom, above those added before.</summary>
        Public Function AddFooter(text As String) As NLabel
            Dim l As New NLabel(text) With {.Location = New PointF(50, 98 - 6 * Me.Where(Function(x) x.Location.Y >= 50).Count()), .ContentAlignment = ContentAlignment.BottomCenter}
            Add(l)
            Return l
        End Function
    End Class

    Public Class NLegendItem
        Public Text As String = ""
        Public FillStyle As NFillStyle = New NColorFillStyle(Color.Gray)
        Public BorderStyle As New NStrokeStyle
        Public Shape As PointShape = PointShape.Bar

        Public Sub New()
        End Sub

        Public Sub New(text As String, fill As NFillStyle, Optional shape As PointShape = PointShape.Bar)
            Me.Text = text
            FillStyle = fill
            Me.Shape = shape
        End Sub
    End Class

    ''' <summary>Automatic mode lists the series (or surface palette zones); Manual lists Items. Location is the top left corner in percent.</summary>
    Public Class NLegend
        Public Mode As LegendMode = LegendMode.Automatic
        Public Items As New List(Of NLegendItem)
        Public Header As New NLabel
        Public Footer As New NLabel
        Public Location As New PointF(80, 15)
        Public FillStyle As NFillStyle = New NColorFillStyle(Color.White)
        Public BorderStyle As New NStrokeStyle(1, Color.Gray)
        Public TextStyle As New NTextStyle
        Public ColumnCount As Integer = 1
        Public MarkerSize As Single = 10
    End Class

    Public Class NLegendCollection
        Inherits List(Of NLegend)
    End Class

    Public Class NGridStyle
        Public Visible As Boolean
        Public LineStyle As New NStrokeStyle(1, Color.LightGray)
    End Class

    ''' <summary>Band of fill across the walls from Begin to End; repeated every Increment when that is above 0.</summary>
    Public Class NScaleStripStyle
        Public FillStyle As NFillStyle
        Public StrokeStyle As NStrokeStyle
        Public Begin As Double
        Public [End] As Double
        Public Increment As Double

        Public Sub New()
        End Sub

        Public Sub New(fill As NFillStyle, stroke As NStrokeStyle, begin As Double, [end] As Double, Optional increment As Double = 0)
            FillStyle = fill
            StrokeStyle = stroke
            Me.Begin = begin
            Me.End = [end]
            Me.Increment = increment
        End Sub
    End Class

    Public Class NScaleStripStyleCollection
        Inherits List(Of NScaleStripStyle)
    End Class

    ''' <summary>Look of an axis: title, labels, ticks, grid, strips and scale kind.</summary>
    Public Class NScaleConfigurator
        Public Title As String = ""
        Public TitleTextStyle As New NTextStyle
        Public LabelTextStyle As New NTextStyle
        Public LabelFormat As String = "G"
        Public ShowLabels As Boolean = True
        Public ShowMajorTicks As Boolean = True
        Public MajorTickLength As Single = 5
        Public MinorTickCount As Integer
        Public MajorTickStep As Double
        Public RulerStyle As New NStrokeStyle
        Public MajorGridStyle As New NGridStyle
        Public MinorGridStyle As New NGridStyle
        Public StripStyles As New NScaleStripStyleCollection
        Public Logarithmic As Boolean
        Public LogBase As Double = 10
        Public Invert As Boolean
        ''' <summary>Widens an automatic range out to whole major steps.</summary>
        Public RoundToTick As Boolean = True
    End Class

    ''' <summary>Axes(0) front Y, 1 back Y, 2 front X, 3 back X, 4 depth (Z).</summary>
    Public Class NAxis
        Public Visible As Boolean
        Public ScaleConfigurator As New NScaleConfigurator
        Public AutoRange As Boolean = True
        Public Min As Double
        Public Max As Double = 1
        Friend ReadOnly Index As Integer

        Friend Sub New(index As Integer)
            Me.Index = index
            Visible = index <> 1 AndAlso index <> 3
        End Sub

        Public Sub SetRange(min As Double, max As Double)
            Me.Min = min
            Me.Max = max
            AutoRange = False
        End Sub
    End Class

    Public Class NAxisCollection
        Inherits List(Of NAxis)
    End Class

    Public Class NChartWall
        Public Visible As Boolean
        Public FillStyle As NFillStyle = New NColorFillStyle(Color.White)
        Public BorderStyle As New NStrokeStyle(1, Color.Gray)
    End Class

    ''' <summary>One directional light plus ambient light; Direction points from the scene towards the light.</summary>
    Public Class NLightModel
        Public EnableLighting As Boolean = True
        Public LightColor As Color = Color.White
        Public AmbientIntensity As Single = 0.45
        Public DiffuseIntensity As Single = 0.65
        Public Direction As Single() = {-0.4F, 0.8F, -0.6F}
    End Class

    Public Class NProjection
        Public Type As ProjectionType = ProjectionType.Orthogonal
        ''' <summary>Degrees the view looks down from above.</summary>
        Public Elevation As Single = 20
        ''' <summary>Degrees the scene turns about the vertical axis; above 0 shows the inside of the left wall.</summary>
        Public Rotation As Single = 25
    End Class

    Public Class NSeriesLegend
        Public Mode As SeriesLegendMode = SeriesLegendMode.Series
        Public Format As String = "0.###"
    End Class

    Public MustInherit Class NSeries
        Public Name As String = ""
        Public Visible As Boolean = True
        Public FillStyle As NFillStyle = New NColorFillStyle(Color.SteelBlue)
        Public BorderStyle As New NStrokeStyle
        Public Legend As New NSeriesLegend
    End Class

    ''' <summary>Markers at (XValues, Values, ZValues); X and Z are the point indexes unless UseXValues / UseZValues.</summary>
    Public Class NPointSeries
        Inherits NSeries
        Public Values As New List(Of Double)
        Public XValues As New List(Of Double)
        Public ZValues As New List(Of Double)
        Public UseXValues As Boolean
        Public UseZValues As Boolean
        Public PointShape As PointShape = PointShape.Sphere
        ''' <summary>Marker size in pixels at 96 dpi.</summary>
        Public Size As Single = 8
        Public ShowMarkers As Boolean = True

        Public Sub AddPoint(x As Double, y As Double, z As Double)
            XValues.Add(x)
            Values.Add(y)
            ZValues.Add(z)
            UseXValues = True
            UseZValues = True
        End Sub

        Public Sub ClearPoints()
            Values.Clear()
            XValues.Clear()
            ZValues.Clear()
        End Sub
    End Class

    ''' <summary>Points joined by a line drawn with LineStyle; markers off by default.</summary>
    Public Class NLineSeries
        Inherits NPointSeries
        Public LineStyle As New NStrokeStyle(1, Color.Black)

        Public Sub New()
            ShowMarkers = False
        End Sub
    End Class

    ''' <summary>Bars from the bottom of the Y range up to each value; Size is the bar width in pixels.</summary>
    Public Class NBarSeries
        Inherits NPointSeries

        Public Sub New()
            Size = 12
        End Sub
    End Class

    ''' <summary>Grid of (x, y, z) points, NaN where unset.</summary>
    Public Class NMeshSurfaceData
        Friend X(-1, -1) As Double, Y(-1, -1) As Double, Z(-1, -1) As Double

        Public ReadOnly Property RowCount As Integer
            Get
                Return Y.GetLength(0)
            End Get
        End Property

        Public ReadOnly Property ColumnCount As Integer
            Get
                Return Y.GetLength(1)
            End Get
        End Property

        Public Sub SetGridSize(rows As Integer, columns As Integer)
            ReDim X(rows - 1, columns - 1), Y(rows - 1, columns - 1), Z(rows - 1, columns - 1)
            For r = 0 To rows - 1
                For c = 0 To columns - 1
                    Y(r, c) = Double.NaN
                Next
            Next
        End Sub

        Public Sub SetValue(row As Integer, column As Integer, y As Double, x As Double, z As Double)
            Me.Y(row, column) = y
            Me.X(row, column) = x
            Me.Z(row, column) = z
        End Sub

        Public Function GetValue(row As Integer, column As Integer) As Double
            Return Y(row, column)
        End Function

        Public Function Clone() As NMeshSurfaceData
            Return New NMeshSurfaceData With {.X = CType(X.Clone(), Double(,)), .Y = CType(Y.Clone(), Double(,)), .Z = CType(Z.Clone(), Double(,))}
        End Function
    End Class

    ''' <summary>Colour zones by value: each entry colours values from its Value up to the next entry's.</summary>
    Public Class NPalette
        Inherits List(Of KeyValuePair(Of Double, Color))

        Public Overloads Sub Add(value As Double, color As Color)
            Add(New KeyValuePair(Of Double, Color)(value, color))
            Sort(Function(a, b) a.Key.CompareTo(b.Key))
        End Sub
    End Class

    ''' <summary>Surface over a grid; FillMode Zone colours by Palette (or, with AutomaticPalette, PaletteSteps hues from blue to red over the data).
    ''' DrawFlat lays it on the level FlatPositionValue (NaN: the floor).</summary>
    Public Class NMeshSurfaceSeries
        Inherits NSeries
        Public Data As New NMeshSurfaceData
        Public DrawFlat As Boolean
        Public FlatPositionValue As Double = Double.NaN
        Public FrameMode As SurfaceFrameMode = SurfaceFrameMode.Mesh
        Public FillMode As SurfaceFillMode = SurfaceFillMode.Zone
        Public FrameStrokeStyle As New NStrokeStyle(1, Color.FromArgb(90, Color.Black))
        Public Palette As New NPalette
        Public AutomaticPalette As Boolean = True
        Public PaletteSteps As Integer = 8
        Public SmoothPalette As Boolean
        Public Transparency As Integer

        Public Sub New()
            Legend.Mode = SeriesLegendMode.SeriesLogic
        End Sub

        ''' <summary>The palette in use: the automatic one is rebuilt from the data range.</summary>
        Friend Function Zones() As NPalette
            If Not AutomaticPalette AndAlso Palette.Count > 0 Then Return Palette
            Dim lo = Double.MaxValue, hi = Double.MinValue
            For Each v In Data.Y
                If Not Double.IsNaN(v) Then lo = Math.Min(lo, v) : hi = Math.Max(hi, v)
            Next
            Dim p As New NPalette
            If lo > hi Then Return p
            Dim n = Math.Max(PaletteSteps, 1)
            For k = 0 To n - 1
                p.Add(lo + (hi - lo) * k / n, HueColor(240 * (1 - k / Math.Max(n - 1, 1))))
            Next
            Return p
        End Function

        Friend Function ZoneColor(value As Double, zones As NPalette) As Color
            If zones.Count = 0 Then Return FillStyle.MainColor
            Dim k = zones.FindLastIndex(Function(e) e.Key <= value)
            If k < 0 Then Return zones(0).Value
            If Not SmoothPalette OrElse k = zones.Count - 1 Then Return zones(k).Value
            Dim t = (value - zones(k).Key) / (zones(k + 1).Key - zones(k).Key)
            Dim a = zones(k).Value, b = zones(k + 1).Value
            Return Color.FromArgb(CInt(a.R + (CInt(b.R) - a.R) * t), CInt(a.G + (CInt(b.G) - a.G) * t), CInt(a.B + (CInt(b.B) - a.B) * t))
        End Function

        Private Shared Function HueColor(h As Double) As Color
            Dim f = (h / 60) - Math.Floor(h / 60), i = CInt(Math.Floor(h / 60)) Mod 6
            Dim q = CInt(255 * (1 - f)), t = CInt(255 * f)
            Select Case i
                Case 0 : Return Color.FromArgb(255, t, 0)
                Case 1 : Return Color.FromArgb(q, 255, 0)
                Case 2 : Return Color.FromArgb(0, 255, t)
                Case 3 : Return Color.FromArgb(0, q, 255)
                Case Else : Return Color.FromArgb(t, 0, 255)
            End Select
        End Function
    End Class

    Public Class NSeriesCollection
        Inherits List(Of NSeries)
        Private Shared ReadOnly Colors As Color() = {Color.SteelBlue, Color.OrangeRed, Color.SeaGreen, Color.Gold, Color.MediumPurple, Color.Sienna, Color.HotPink, Color.Gray}

        ''' <summary>Adds a new series of the given type, filled with the next default colour.</summary>
        Public Overloads Function Add(type As SeriesType) As NSeries
            Dim s As NSeries
            Select Case type
                Case SeriesType.Bar : s = New NBarSeries
                Case SeriesType.Line : s = New NLineSeries
                Case SeriesType.MeshSurface : s = New NMeshSurfaceSeries
                Case Else : s = New NPointSeries
            End Select
            s.FillStyle = New NColorFillStyle(Colors(Count Mod Colors.Length))
            Add(s)
            Return s
        End Function
    End Class

    ''' <summary>A 3D (or, with Enable3D off, front-on 2D) chart in Bounds (percent of the control); Width, Height and Depth are the box proportions.</summary>
    Public Class NChart
        Public Enable3D As Boolean = True
        Public Width As Single = 50
        Public Height As Single = 50
        Public Depth As Single = 50
        Public Bounds As New RectangleF(3, 12, 72, 76)
        Public Projection As New NProjection
        Public LightModel As New NLightModel
        Public Axes As New NAxisCollection
        Public Series As New NSeriesCollection
        Friend Walls(5) As NChartWall

        Public Sub New()
            For i = 0 To 4
                Axes.Add(New NAxis(i))
            Next
            For i = 0 To 5
                Walls(i) = New NChartWall With {.Visible = i = ChartWallType.Back OrElse i = ChartWallType.Left OrElse i = ChartWallType.Floor}
            Next
        End Sub

        Public ReadOnly Property Wall(type As ChartWallType) As NChartWall
            Get
                Return Walls(type)
            End Get
        End Property
    End Class

    Public Class NChartCollection
        Inherits List(Of NChart)
    End Class

End Namespace
