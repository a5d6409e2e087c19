Imports GroupSequential.PlotStructures

Partial Module PlotStatistics

    ''' <summary>
    ''' Draws the density trace of each group along one border strip: Y holds the scaled values,
    ''' CaseInGroup their ascending order and Symbols the group of each ordered value. Each trace
    ''' is scaled to its peak (DTraceType 0) or drawn with a bandwidth of PcntData percent of the
    ''' range (DTraceType 1); it rises from the low edge of the strip when Position equals Faces,
    ''' from the high edge otherwise, and is filled and outlined in its own or its symbol's colour.
    ''' </summary>
    Public Sub DrawDensityTrace(ByVal BP As BorderDTraceType, ByVal meta As MetaType, ByVal Y() As Double, ByVal CaseInGroup() As Integer, ByVal Symbols() As Integer, ByVal SymbGroups As SymbolGroupsStructure, ByRef g As Graphics)
        If BP.N < 2 Then Exit Sub
        Dim trace As DensityTraceType
        trace.NumDensities = Math.Max(BP.NumCalcs, 2)
        trace.XMin = BP.XMin
        trace.XMax = BP.XMax
        trace.DensityPercent = If(BP.DTraceType = 1, BP.PcntData, 0)
        trace.Wide = -1
        Dim data(,) As ModelTypes.DensityPoint = Nothing
        ComputeDensityTrace(BP.N, BP.NumGroups, Y, CaseInGroup, Symbols, data, trace)
        If Not trace.TraceDone Then Exit Sub

        Dim vertical As Boolean = BP.VertHort = 0
        Dim lo As Integer = BP.LeftOrTop, hi As Integer = BP.LeftOrTop + Math.Max(BP.Width, 1)
        Dim span1 As Integer = Math.Min(BP.Bound1, BP.Bound2), span2 As Integer = Math.Max(BP.Bound1, BP.Bound2)
        If BP.ShowPlotFill <> 0 Then If vertical Then TextMeasure.FillRectangleArea(BP.PlotFillTransparency, BP.PlotFill, lo, hi, span1, span2, g) Else TextMeasure.FillRectangleArea(BP.PlotFillTransparency, BP.PlotFill, span1, span2, lo, hi, g)
        Dim range As Double = BP.XMax - BP.XMin
        If range = 0 Then range = 1
        Dim fromLow As Boolean = BP.Position = BP.Faces
        Dim base As Integer = If(fromLow, lo, hi), sign As Integer = If(fromLow, 1, -1)
        Dim first As Integer = If(BP.NumGroups = 0, 0, 1)
        For grp As Integer = first To BP.NumGroups
            Dim pts(trace.NumDensities + 1) As Point
            For s As Integer = 1 To trace.NumDensities
                Dim along As Integer = CInt(span2 - (data(grp, s).X - BP.XMin) / range * (span2 - span1))
                If Not vertical Then along = CInt(span1 + (data(grp, s).X - BP.XMin) / range * (span2 - span1))
                Dim across As Integer = CInt(base + sign * data(grp, s).Y * (hi - lo))
                pts(s) = If(vertical, New Point(across, along), New Point(along, across))
            Next
            pts(0) = If(vertical, New Point(base, pts(1).Y), New Point(pts(1).X, base))
            pts(trace.NumDensities + 1) = If(vertical, New Point(base, pts(trace.NumDensities).Y), New Point(pts(trace.NumDensities).X, base))
            Dim symbolIndex As Integer = Math.Max(grp, 1)
            Dim useSymbol As Boolean = SymbGroups.Group IsNot Nothing AndAlso symbolIndex <= SymbGroups.Group.GetUpperBound(0)
            If BP.ShowDTFill <> 0 Then
                Dim fill As FillStructure = If(BP.FillColorSource = 1 AndAlso useSymbol, SymbGroups.Group(symbolIndex).Fill, BP.DTFill)
                fill.Bounds = New RectangleF(Math.Min(lo, span1), Math.Min(lo, span1), Math.Max(hi, span2), Math.Max(hi, span2))
                Dim br As Brush = Nothing
                ArrowRenderer.CreateFillBrushWithTransparency(0, fill, BP.DTFillTransparency, br)
                g.FillPolygon(br, pts)
                br.Dispose()
            End If
            If BP.ShowDTFrame <> 0 AndAlso BP.DTFrame.Group IsNot Nothing Then
                Dim frame As LineGroupsStructure = CType(DataFileUtils.DeepClone(BP.DTFrame), LineGroupsStructure)
                If BP.LineColorSource = 1 AndAlso useSymbol Then frame.Group(0).Fill = SymbGroups.Group(symbolIndex).Fill
                Dim noSymbols As SymbolGroupsStructure
                For s As Integer = If(BP.ShowFrameBaseOnly <> 0, 0, 1) To If(BP.ShowFrameBaseOnly <> 0, 0, trace.NumDensities - 1)
                    AxisTickCalculator.DrawSegment(2, pts(s).X, pts(s).Y, pts(s + 1).X, pts(s + 1).Y, frame, noSymbols, g)
                Next
            End If
        Next
        If BP.ShowPlotFrame <> 0 AndAlso BP.PlotFrame.Group IsNot Nothing Then
            If vertical Then TextMeasure.DrawFrameRectangle(BP.PlotFrame.Group(0).Transparency, BP.PlotFrame, lo, hi, span1, span2, g) Else TextMeasure.DrawFrameRectangle(BP.PlotFrame.Group(0).Transparency, BP.PlotFrame, span1, span2, lo, hi, g)
        End If
    End Sub

End Module
