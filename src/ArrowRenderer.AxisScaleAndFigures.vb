' Helpers for plot axes and fill shapes. EditAxisScale runs a modal dialog on copies of two axis
' parameter records, then writes back either the dialog's values or the saved originals.
' BuildCircleFigure and BuildStarPath each scale a fill's bounds about their centre and store
' points in fill.X/fill.Y. Each also turns the percentage fill.Center into fill.AbsCenter and adds
' a closed figure to the caller's GraphicsPath. The remaining routines pack point pairs into a
' flat series, order and widen a range before tick calculation, and copy held text back.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Math

Partial Module ArrowRenderer

    Public Sub EditAxisScale(ByRef axisParms1 As PlotStructures.AxisParmsType, ByRef axisParms2 As PlotStructures.AxisParmsType, graphIndex As Integer, axisIndex As Integer, ByRef caption As String, mode As Integer)

        Dim p1a As PlotStructures.AxisParmsType
        Dim p2a As PlotStructures.AxisParmsType

        Dim TicksScaleNumberFrm As Pass2023.TicksScaleNumberFrm
        Dim DialogRet As DialogResult

        ' Snapshots taken before the dialog opens, so a cancel restores the caller's records from
        ' these rather than from whatever the form holds.
        p1a = DataFileUtils.DeepClone(axisParms1)
        p2a = DataFileUtils.DeepClone(axisParms2)

        TicksScaleNumberFrm = AppHost.Forms.GetTicksScaleNumberFrm()
        TicksScaleNumberFrm.Caption = caption
        TicksScaleNumberFrm.PrimaryAxis = DataFileUtils.DeepClone(axisParms1)
        TicksScaleNumberFrm.SecondaryAxis = DataFileUtils.DeepClone(axisParms2)
        TicksScaleNumberFrm.GraphIndex = graphIndex
        TicksScaleNumberFrm.AxisIndex = axisIndex
        TicksScaleNumberFrm.Mode = mode

        DialogRet = TicksScaleNumberFrm.ShowDialog()
        If TicksScaleNumberFrm.Canceled Then  'canceled
            axisParms1 = DataFileUtils.DeepClone(p1a)
            axisParms2 = DataFileUtils.DeepClone(p2a)
        Else
            ' Accepted values are copied out of the form before it is disposed below.
            axisParms1 = DataFileUtils.DeepClone(TicksScaleNumberFrm.PrimaryAxis)
            axisParms2 = DataFileUtils.DeepClone(TicksScaleNumberFrm.SecondaryAxis)
        End If

        TicksScaleNumberFrm.Dispose()
        TicksScaleNumberFrm = Nothing

    End Sub

    Public Sub BuildCircleFigure(ByRef fill As PlotStructures.FillStructure, ByRef scale As Single, ByRef path As Drawing.Drawing2D.GraphicsPath)

        Dim CircleDiameter, SmaDiameter, BigDiameter As Single
        Dim Xmax, Xmin, Ymin, Ymax As Single

        ' A circle keeps only two points, the scaled box corners (Xmin,Ymin) and (Xmax,Ymax),
        ' rather than an outline.
        fill.Nodes = 1

        ReDim fill.X(1)
        ReDim fill.Y(1)

        Dim NewWidth As Single = fill.Bounds.Width * scale
        Dim NewHeight As Single = fill.Bounds.Height * scale

        ' Scales the box about its own centre: X=10, Width=20, scale=2 gives Xmin=0 and Xmax=40,
        ' centre still 20.
        Xmin = fill.Bounds.X - fill.Bounds.Width * (scale - 1) / 2
        Ymin = fill.Bounds.Y - fill.Bounds.Height * (scale - 1) / 2
        Xmax = Xmin + fill.Bounds.Width * scale
        Ymax = Ymin + fill.Bounds.Height * scale

        ' Center is a percentage of the scaled box, so Center.X=50 lands on the midpoint.
        fill.AbsCenter.X = Xmin + (Xmax - Xmin) * fill.Center.X / 100
        fill.AbsCenter.Y = Ymin + (Ymax - Ymin) * fill.Center.Y / 100


        fill.X(0) = Xmin
        fill.Y(0) = Ymin

        fill.X(1) = Xmax
        fill.Y(1) = Ymax

        BigDiameter = MathHelper.Max2(NewWidth, NewHeight)
        SmaDiameter = MathHelper.Min2(NewWidth, NewHeight)

        ' Half the side difference, used to shift the circle so it is centred on the shorter side:
        ' width 40, height 20 gives 10, so a 40-wide circle starts 10 above Ymin.
        CircleDiameter = (BigDiameter - SmaDiameter) / 2
        If NewWidth > NewHeight Then
            path.AddEllipse(Xmin, Ymin - CircleDiameter, BigDiameter, BigDiameter)
        Else
            path.AddEllipse(Xmin - CircleDiameter, Ymin, BigDiameter, BigDiameter)
        End If

    End Sub

    Public Sub SetPolygonCoordinates(ByRef series As DropoutTables.FloatSeries, count As Integer, x1 As Single, y1 As Single, x2 As Single, y2 As Single, x3 As Single, y3 As Single, x4 As Single, y4 As Single,
                                       x5 As Single, y5 As Single, x6 As Single, y6 As Single, x7 As Single, y7 As Single, x8 As Single, y8 As Single)

        ' Index is the value count, two per point; for count 0 a one-element array is made, and a
        ' count above 8 leaves Values untouched while Index is still set.
        series.Index = count + count

        Select Case count
            Case 0
                ReDim series.Values(series.Index)
            Case 1
                series.Values = {x1, y1}
            Case 2
                series.Values = {x1, y1, x2, y2}
            Case 3
                series.Values = {x1, y1, x2, y2, x3, y3}
            Case 4
                series.Values = {x1, y1, x2, y2, x3, y3, x4, y4}
            Case 5
                series.Values = {x1, y1, x2, y2, x3, y3, x4, y4, x5, y5}
            Case 6
                series.Values = {x1, y1, x2, y2, x3, y3, x4, y4, x5, y5, x6, y6}
            Case 7
                series.Values = {x1, y1, x2, y2, x3, y3, x4, y4, x5, y5, x6, y6, x7, y7}
            Case 8
                series.Values = {x1, y1, x2, y2, x3, y3, x4, y4, x5, y5, x6, y6, x7, y7, x8, y8}
        End Select

    End Sub

    Public Sub BuildStarPath(ByRef fill As PlotStructures.FillStructure, scale As Single, ByRef path As Drawing.Drawing2D.GraphicsPath)

        Dim TextAngle As Single
        Dim DeltaAngle As Single
        Dim i1 As Integer
        Dim i2 As Integer
        Dim DeltaX As Single = 0

        ' Vertices are spaced evenly; TextAngle starts one step back because the loop adds
        ' DeltaAngle before each point, so vertex 0 sits at fill.Angle plus any offset below.
        DeltaAngle = 360 / fill.Nodes
        TextAngle = fill.Angle - DeltaAngle
        ' Shifts the 0..2*rx span onto the same scaled box as the circle: X=10, Width=20, scale=2
        ' gives dx=0, rx=20, points in 0..40.
        Dim dx As Single = (scale - 1.0F) * fill.Bounds.Width / 2 - fill.Bounds.X
        Dim dy As Single = (scale - 1.0F) * fill.Bounds.Height / 2 - fill.Bounds.Y
        Dim rx As Single = scale * fill.Bounds.Width / 2
        Dim ry As Single = scale * fill.Bounds.Height / 2

        ReDim fill.X(0 To fill.Nodes)
        ReDim fill.Y(0 To fill.Nodes)

        'Star offset for Star type brushes
        If fill.BrushType = 2 Then
            ' With Angle 0, the offsets for 3 and 5 nodes put a vertex straight up (90 degrees);
            ' other node counts get no offset.
            Select Case fill.Nodes
                Case 3
                    TextAngle = TextAngle + 90
                Case 4
                    TextAngle = TextAngle + 45
                Case 5
                    TextAngle = TextAngle + 18
                Case 7
                    TextAngle = TextAngle + 40
            End Select
        End If

        Dim CX1, CX2, CY1, CY2 As Single

        For i1 = 0 To fill.Nodes - 1

            TextAngle = TextAngle + DeltaAngle
            ' Degrees to radians; Y uses 1 - Sin so growing angles move up the screen.
            Dim angleRadians As Single = CSng(TextAngle * 0.017453293)
            fill.X(i1) = CSng(rx * (1 + Cos(angleRadians)) - dx)
            fill.Y(i1) = CSng(ry * (1 - Sin(angleRadians)) - dy)

            ' CX1/CY1 collect the largest and CX2/CY2 the smallest vertex coordinates.
            If i1 = 0 Then
                CX1 = fill.X(i1)
                CX2 = fill.X(i1)
                CY1 = fill.Y(i1)
                CY2 = fill.Y(i1)
            Else
                If CX1 < fill.X(i1) Then CX1 = fill.X(i1)
                If CX2 > fill.X(i1) Then CX2 = fill.X(i1)
                If CY1 < fill.Y(i1) Then CY1 = fill.Y(i1)
                If CY2 > fill.Y(i1) Then CY2 = fill.Y(i1)
            End If

        Next

        ' The extra slot repeats vertex 0 so the stored outline is closed.
        fill.X(fill.Nodes) = fill.X(0)
        fill.Y(fill.Nodes) = fill.Y(0)

        ' With CenterFlag 1 the centre comes from the scaled bounds box instead of the vertex
        ' extent.
        If fill.CenterFlag = 1 Then
            CX2 = fill.Bounds.X - fill.Bounds.Width * (scale - 1) / 2
            CY2 = fill.Bounds.Y - fill.Bounds.Height * (scale - 1) / 2
            CX1 = CX2 + fill.Bounds.Width * scale
            CY1 = CY2 + fill.Bounds.Height * scale
        End If

        fill.AbsCenter.X = CX2 + (CX1 - CX2) * fill.Center.X / 100
        fill.AbsCenter.Y = CY2 + (CY1 - CY2) * fill.Center.Y / 100

        path.StartFigure()

        Dim i12 As Integer

        For i12 = 0 To fill.Nodes
            fill.X(i12) = fill.X(i12) + DeltaX
            fill.Y(i12) = fill.Y(i12) + DeltaX
        Next

        ' Edges join vertices 0 to Nodes-1; CloseFigure supplies the last edge back to vertex 0.
        For i1 = 1 To fill.Nodes - 1
            i2 = i1 - 1
            path.AddLine(fill.X(i2), fill.Y(i2), fill.X(i1), fill.Y(i1))
        Next
        path.CloseFigure()


    End Sub

    Public Sub ResetAxisParams(ByRef axisIndex As Integer, ByRef axisParms As PlotStructures.AxisParmsType)

    End Sub

    Public Sub NormalizeRange(ByRef refNumbers As PlotStructures.MetaRefNumbersType)
        ' Ensures InMin <= InMax before any widening.
        If refNumbers.InMin > refNumbers.InMax Then
            MathHelper.SwapValues(refNumbers.InMin, refNumbers.InMax)
        End If
        ' A zero-width range becomes one unit wide around the value: 3 becomes 2.5 to 3.5.
        If refNumbers.InMin = refNumbers.InMax Then
            refNumbers.InMax = refNumbers.InMin + 0.5
            refNumbers.InMin = refNumbers.InMax - 1.0R
        End If

        AxisTickCalculator.ComputeGridTicks(refNumbers.InMin, refNumbers.InMax, refNumbers.NumTicks, refNumbers.X)
    End Sub

    Public Sub RestoreTextLine(ByRef textLine As PlotStructures.TextLineStructure)
        ' An empty hold leaves the current text unchanged.
        If textLine.TextHold.Length > 0 Then
            textLine.Text = textLine.TextHold
        End If
    End Sub

End Module
