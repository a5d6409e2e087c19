' Stand-in for the Nevron chart control for Windows Forms (outside library not served here): keeps what it is given, draws it with GDI+ and exports images.
Imports Nevron.Chart
Imports Nevron.Chart.Windows
Imports Nevron.GraphicsCore

Namespace Nevron.Chart.WinForm

    ''' <summary>Chart control: Charts(0) and Legends(0) always exist after Clear; Labels hold the titles.
    ''' With a NTrackballTool in Controller.Tools, dragging with the left button turns the first chart.</summary>
    Public Class NChartControl
        Inherits Control
        Public ReadOnly Charts As New NChartCollection
        Public ReadOnly Legends As New NLegendCollection
        Public ReadOnly Labels As New NLabelCollection
        Public ReadOnly Controller As New NController
        Public ReadOnly ImageExporter As NImageExporter
        Public BackgroundFillStyle As NFillStyle = New NColorFillStyle(Color.White)
        ''' <summary>Border round the whole control; Nothing draws none.</summary>
        Public FrameStyle As NStrokeStyle
        Private dragFrom As Point?

        Public Sub New()
            DoubleBuffered = True
            ResizeRedraw = True
            ImageExporter = New NImageExporter(Me)
            Clear()
        End Sub

        ''' <summary>Back to one empty chart, one legend, no labels and no tools.</summary>
        Public Sub Clear()
            Charts.Clear()
            Charts.Add(New NChart)
            Legends.Clear()
            Legends.Add(New NLegend)
            Labels.Clear()
            Controller.Tools.Clear()
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            ChartPainter.Paint(Me, e.Graphics, ClientSize)
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            If e.Button = MouseButtons.Left AndAlso Controller.Tools.OfType(Of NTrackballTool).Any() Then dragFrom = e.Location
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If Not dragFrom.HasValue OrElse Charts.Count = 0 Then Return
            With Charts(0).Projection
                .Rotation -= (e.X - dragFrom.Value.X) * 0.5F
                .Elevation = Math.Max(-90, Math.Min(90, .Elevation + (e.Y - dragFrom.Value.Y) * 0.5F))
            End With
            dragFrom = e.Location
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            dragFrom = Nothing
        End Sub
    End Class

    Public Class NImageExporter
        Private ReadOnly owner As NChartControl

        Friend Sub New(owner As NChartControl)
            Me.owner = owner
        End Sub

        ''' <summary>Draws the control's content at the given pixel size and resolution (dpi; fonts and lines scale with it) and writes the file.</summary>
        Public Sub SaveToFile(fileName As String, size As NSize, resolution As NResolution, format As NImageFormat)
            Using bmp As New Bitmap(Math.Max(size.Width, 1), Math.Max(size.Height, 1))
                If resolution IsNot Nothing AndAlso resolution.DpiX > 0 AndAlso resolution.DpiY > 0 Then bmp.SetResolution(resolution.DpiX, resolution.DpiY)
                Using g = Graphics.FromImage(bmp)
                    ChartPainter.Paint(owner, g, bmp.Size)
                End Using
                bmp.Save(fileName, format.Format)
            End Using
        End Sub
    End Class

End Namespace

Namespace Nevron.Chart.Windows

    Public Class NController
        Public ReadOnly Tools As New NToolCollection
    End Class

    Public MustInherit Class NTool
    End Class

    Public Class NToolCollection
        Inherits List(Of NTool)

        ''' <summary>Adds the tool and returns its index.</summary>
        Public Shadows Function Add(tool As NTool) As Integer
            MyBase.Add(tool)
            Return Count - 1
        End Function
    End Class

    ''' <summary>Lets the mouse pick the chart (no further action in this stand-in).</summary>
    Public Class NSelectorTool
        Inherits NTool
    End Class

    ''' <summary>Dragging turns the chart.</summary>
    Public Class NTrackballTool
        Inherits NTool
    End Class

End Namespace
