' Builds random grouped scatter data, pushes a gradient to the 3D plot form, supplies label and
' index tables, and starts a scatter render. BuildScatterPlotData fills rows group by group
' through NextRandomValue and, when Globals.Mode is Enabled, reorders each group's X and Y values
' after generation. LoadLabelNames and LoadIndexMap share the 0 to 30 label index space: the map
' selects which label slots apply in each mode. RunScatterPlotWorker assembles a ScatterPlotInType
' from its inputs, fills a ScatterPlotType from the same input string, and hands both to
' RenderScatterPlot with a new BackgroundWorker.
Imports System.ComponentModel

Partial Module PlotRenderer

    ''' <summary>
    ''' Acts only when applyGradient is True and formType is ScatterPlot3DFrm; every other
    ''' combination returns without touching the form, which is the default instance
    ''' My.Forms.SurfacePlot3DFrm.
    ''' </summary>
    Public Sub ApplyGradientToScatterForm(ByVal applyGradient As Boolean, ByVal formType As Pass2023.Enums._FormType, ByVal gradient As PlotStructures.GradientStructure)
        Dim frm As Pass2023.SurfacePlot3DFrm

        If applyGradient Then
            Select Case formType
                Case Pass2023.Enums._FormType.ScatterPlot3DFrm
                    frm = My.Forms.SurfacePlot3DFrm
                    frm.GradientsArrayIn = DataFileUtils.DeepClone(gradient)
                    ' GhostReset runs after GradientsArrayIn is assigned, so it sees the new
                    ' gradient.
                    frm.GhostReset()
                    frm = Nothing
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Returns a Double boxed as Object. Integer mode rounds the bounds with CInt, then nudges the
    ''' result one step back inside them, e.g. minValue 0.4 gives CInt 0, and a result of 0 is below
    ''' 0.4, so it becomes 1.
    ''' </summary>
    Public Function NextRandomValue(ByVal minValue As Double, ByVal maxValue As Double, ByVal intsOnly As Boolean) As Object
        Dim value As Double
        Dim range As Double = Math.Abs(maxValue - minValue)

        If intsOnly Then
            value = RandomSource.NextInteger(CInt(minValue), CInt(maxValue))
            If value < minValue Then
                value += 1
            End If
            If value > maxValue Then
                value -= 1
            End If
        Else
            ' Linear interpolation across the range, e.g. minValue 2, maxValue 10 and a uniform
            ' draw of 0.25 give 4.
            value = minValue + range * RandomSource.NextUniform()
        End If

        Return value
    End Function

    ''' <summary>
    ''' XYData and GroupName are used from index 1; slot 0 is allocated but unused. For example, 3
    ''' groups of 4 points give NumRows 12 and rows 1 to 12. ReDim without Preserve discards any
    ''' earlier contents.
    ''' </summary>
    Public Sub BuildScatterPlotData(ByRef limits As PlotStructures.DataLimitsType, ByRef plotIn As PlotStructures.ScatterPlotInType)
        plotIn.SPL.NumGroups = limits.NumGroups
        plotIn.SPL.NumRows = limits.NumGroups * limits.NumPointsPerGroup
        ReDim plotIn.XYData(plotIn.SPL.NumRows)

        Dim row, xIntsOnly As Integer
        Dim xMax As Double
        Dim xMin As Double = limits.XMin
        xMax = limits.XMax
        Dim yIntsOnly As Integer
        Dim yMax As Double
        Dim yMin As Double = limits.YMin
        yMax = limits.YMax
        xIntsOnly = limits.XIntsOnly
        yIntsOnly = limits.YIntsOnly

        ReDim plotIn.SPL.GroupName(limits.NumGroups)
        row = 0

        Dim firstRow As Integer
        Dim group, pt As Integer
        Dim xs(), ys() As Double
        Dim ix, iy As Integer

        For group = 1 To limits.NumGroups
            ' Each group name is a resource string followed by the group number, e.g. group 2 gets
            ' that string plus "2".
            plotIn.SPL.GroupName(group) = StringTable.GetResourceString(81224) & group.ToString()

            For pt = 1 To limits.NumPointsPerGroup
                ' row keeps counting across groups, so firstRow marks where the current group
                ' starts, e.g. group 2 with 4 points per group starts at row 5.
                row += 1
                If pt = 1 Then
                    firstRow = row
                End If
                With plotIn.XYData(row)
                    .Group = group
                    .X = NextRandomValue(xMin, xMax, xIntsOnly <> 0)
                    .Y = NextRandomValue(yMin, yMax, yIntsOnly <> 0)
                End With
            Next

            ' Disabled keeps the generation order; Enabled rewrites the group's rows from the
            ' ordered copies.
            Select Case Globals.Mode
                Case Globals.PlotMode.Disabled

                Case Globals.PlotMode.Enabled
                    ReDim xs(limits.NumPointsPerGroup)
                    ReDim ys(limits.NumPointsPerGroup)

                    ' Copies the current group's rows into 1-based temporary arrays, mapping ix to
                    ' row ix + firstRow - 1.
                    For ix = 1 To limits.NumPointsPerGroup
                        With plotIn.XYData(ix + firstRow - 1)
                            xs(ix) = CDbl(.X)
                            ys(ix) = CDbl(.Y)
                        End With
                    Next

                    ' X and Y are ordered independently by the same call, so the original X-Y
                    ' pairing is lost: the k-th X in order is written back beside the k-th Y in
                    ' order.
                    ArrayHelpers.SortValues(limits.NumPointsPerGroup, xs)
                    ArrayHelpers.SortValues(limits.NumPointsPerGroup, ys)

                    For iy = 1 To limits.NumPointsPerGroup
                        With plotIn.XYData(iy + firstRow - 1)
                            .X = xs(iy)
                            .Y = ys(iy)
                        End With
                    Next
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Fills 31 entries, indices 0 to 30, matching the index space used by LoadIndexMap.
    ''' </summary>
    Public Sub LoadLabelNames(ByRef labels() As String)
        ReDim labels(30)
        labels(0) = StringTable.GetResourceString(40756)
        labels(1) = StringTable.GetResourceString(65104)
        labels(2) = StringTable.GetResourceString(81252)
        labels(3) = StringTable.GetResourceString(81297)
        labels(4) = StringTable.GetResourceString(81342)
        labels(5) = StringTable.GetResourceString(81365)
        labels(6) = StringTable.GetResourceString(81392)
        labels(7) = StringTable.GetResourceString(81417)
        labels(8) = StringTable.GetResourceString(81440)
        labels(9) = StringTable.GetResourceString(81467)
        labels(10) = StringTable.GetResourceString(65130)
        labels(11) = StringTable.GetResourceString(840692)
        labels(12) = StringTable.GetResourceString(840723)
        labels(13) = StringTable.GetResourceString(840742)
        labels(14) = StringTable.GetResourceString(81866)
        labels(15) = StringTable.GetResourceString(95877)
        labels(16) = StringTable.GetResourceString(95842)
        labels(17) = StringTable.GetResourceString(205725)
        labels(18) = StringTable.GetResourceString(95896)
        labels(19) = StringTable.GetResourceString(34571)
        labels(20) = StringTable.GetResourceString(840763)
        labels(21) = StringTable.GetResourceString(840778)
        labels(22) = StringTable.GetResourceString(840793)
        labels(23) = StringTable.GetResourceString(95987)
        labels(24) = StringTable.GetResourceString(96012)
        labels(25) = StringTable.GetResourceString(96039)
        labels(26) = StringTable.GetResourceString(50425)
        labels(27) = StringTable.GetResourceString(50448)
        labels(28) = StringTable.GetResourceString(38878)
        labels(29) = StringTable.GetResourceString(81887)
        labels(30) = StringTable.GetResourceString(48325)
    End Sub

    Public Sub LoadIndexMap(ByRef count As Integer, ByRef map() As Integer)
        Select Case Globals.Mode
            Case Globals.PlotMode.Disabled
                map = New Integer() {0, 1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12, 13, 14, 15, 16, 17, 18, 19, 20, 21, 22, 23, 24, 25, 26, 27, 28, 29, 30}
            Case Globals.PlotMode.Enabled
                ' Enabled leaves out label indices 10, 15 to 18, 22 to 25 and 29.
                map = New Integer() {0, 1, 2, 3, 4, 5, 6, 7, 8, 9, 11, 12, 13, 14, 19, 20, 21, 26, 27, 28, 30}
        End Select
        ' count is the highest valid map index: 30 in Disabled mode and 20 in Enabled mode. For
        ' any other mode the caller's map is kept as passed in.
        count = map.Length - 1
    End Sub

    Public Sub RunScatterPlotWorker(ByRef spIn As PlotStructures.SpInParmsType, ByRef xyData() As PlotStructures.PlotArrayType, ByRef inString As String)
        Dim plotIn As PlotStructures.ScatterPlotInType
        Dim worker As BackgroundWorker
        Dim plot As PlotStructures.ScatterPlotType

        plotIn.SPL = DataFileUtils.DeepClone(spIn)
        plotIn.XYData = DataFileUtils.DeepClone(xyData)
        plotIn.InString = inString

        ' plot is filled from inString by reference, and the same string is also kept in
        ' plotIn.InString.
        PlotSerializer.DeserializeScatterPlot(inString, plot)

        ' A new BackgroundWorker is created on each call and passed straight to RenderScatterPlot.
        worker = New BackgroundWorker()
        RenderScatterPlot(plotIn, plot, worker)
    End Sub

End Module
