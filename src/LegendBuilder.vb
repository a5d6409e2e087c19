Imports GroupSequential.PlotStructures

''' <summary>
''' Legend of the 2D scatter plot: which rows it shows, their layout inside the legend box and
''' the drawing of the box, its titles, the group symbols and labels.
''' </summary>
Module LegendBuilder

    ''' <summary>Records the group count and whether the legend is shown: it must be active, and
    ''' when ActiveOnlyIfMultiGroups is set there must be more than one group.</summary>
    Public Sub SetLegendGroupCount(ByVal numGroups As Integer, ByRef legend As LegendType)
        legend.NumGroups = numGroups
        legend.ShowLegend = If(legend.Active <> 0 AndAlso (legend.ActiveOnlyIfMultiGroups = 0 OrElse numGroups > 1), 1, 0)
    End Sub

    Public Sub LegendNumLines(ByVal numGroups As Integer, ByRef legend As LegendType)
        SetLegendGroupCount(numGroups, legend)
    End Sub

    Private Function Visible(ByVal line As TextLineStructure) As Boolean
        Return line.Active <> 0 AndAlso Len(line.Text) > 0
    End Function

    ''' <summary>Counts the legend's title lines into NumEntries; LegendBox adds the rows.</summary>
    Public Sub LegendLines(ByVal pass As Integer, ByRef legend As LegendType, ByRef g As Graphics)
        legend.NumEntries = 0
        If legend.ShowLegend = 0 Then Exit Sub
        If Visible(legend.Label) Then legend.NumEntries += 1
        If Visible(legend.Label2) Then legend.NumEntries += 1
    End Sub

    ''' <summary>Rows of the legend in order: the two titles, the groups in GroupOrder, then the
    ''' shown text, value and size labels. kind 0 is a title, 1 a group, 2 to 4 the labels.</summary>
    Private Sub CollectRows(ByRef SPL As ScatterPlotType, ByVal kinds As List(Of Integer), ByVal items As List(Of Integer), ByVal texts As List(Of TextLineStructure))
        With SPL.Legend
            If Visible(.Label) Then kinds.Add(0) : items.Add(0) : texts.Add(.Label)
            If Visible(.Label2) Then kinds.Add(0) : items.Add(0) : texts.Add(.Label2)
            If .ShowGroups <> 0 Then
                For i As Integer = 1 To .NumGroups
                    Dim grp As Integer = i
                    If .GroupOrder IsNot Nothing AndAlso i <= .GroupOrder.GetUpperBound(0) AndAlso .GroupOrder(i) > 0 Then grp = .GroupOrder(i)
                    If .GLab Is Nothing OrElse grp > .GLab.GetUpperBound(0) Then Continue For
                    Dim t As TextLineStructure = .GLab(grp).TxT
                    If .GLabTextSource = 1 AndAlso SPL.Symbols.Group IsNot Nothing AndAlso grp <= SPL.Symbols.Group.GetUpperBound(0) AndAlso Len(SPL.Symbols.Group(grp).Text) > 0 Then t.Text = SPL.Symbols.Group(grp).Text
                    If .GLab(grp).Show <> 0 Then kinds.Add(1) : items.Add(grp) : texts.Add(t)
                Next
            End If
            Dim extra()() As LegendGroupType = {.TLab, .VLab, .SLab}
            For k As Integer = 0 To 2
                If extra(k) Is Nothing Then Continue For
                For i As Integer = 1 To extra(k).GetUpperBound(0)
                    If extra(k)(i).Show <> 0 AndAlso Visible(extra(k)(i).TxT) Then kinds.Add(k + 2) : items.Add(i) : texts.Add(extra(k)(i).TxT)
                Next
            Next
        End With
    End Sub

    ''' <summary>Pass 1 adds the row count to NumEntries; pass 2 fills Entry with each row's
    ''' offsets inside the box and sets BoxWidth and BoxHeight.</summary>
    Public Sub LegendBox(ByVal pass As Integer, ByRef SPL As ScatterPlotType, ByRef g As Graphics)
        If SPL.Legend.ShowLegend = 0 Then SPL.Legend.NumEntries = 0 : SPL.Legend.BoxWidth = 0 : SPL.Legend.BoxHeight = 0 : Exit Sub
        Dim kinds As New List(Of Integer), items As New List(Of Integer), texts As New List(Of TextLineStructure)
        CollectRows(SPL, kinds, items, texts)
        If pass = 1 Then SPL.Legend.NumEntries = kinds.Count : Exit Sub
        With SPL.Legend
            Dim symbolW As Integer = 0
            For r As Integer = 0 To kinds.Count - 1
                If kinds(r) = 1 Then symbolW = Math.Max(symbolW, SymbolSize(SPL, items(r)))
            Next
            Dim y As Integer = .MarginInsideTop, textW As Single = 0
            For r As Integer = 0 To kinds.Count - 1
                Dim w, h As Single
                TextMeasure.MeasureText(texts(r), w, h, g)
                Dim rowH As Integer = CInt(Math.Ceiling(Math.Max(h, If(kinds(r) = 1, SymbolSize(SPL, items(r)), 0)))) + texts(r).MarginAbove + texts(r).MarginBelow
                .Entry(r + 1).Kind = kinds(r)
                .Entry(r + 1).Group = items(r)
                .Entry(r + 1).Text = texts(r)
                .Entry(r + 1).SymbolX = .MarginInsideLeft
                .Entry(r + 1).TextX = .MarginInsideLeft + If(kinds(r) = 0, 0, symbolW + .MarginInsideBetweenSymText)
                .Entry(r + 1).Y = y
                .Entry(r + 1).Height = rowH
                y += rowH + If(.VertSpacingType = 1, 2, 0)
                textW = Math.Max(textW, .Entry(r + 1).TextX - .MarginInsideLeft + w)
            Next
            .NumEntries = kinds.Count
            .BoxWidth = CInt(Math.Ceiling(textW)) + .MarginInsideLeft + .MarginInsideRight
            .BoxHeight = y + .MarginInsideBottom
        End With
    End Sub

    Private Function SymbolSize(ByRef SPL As ScatterPlotType, ByVal grp As Integer) As Integer
        If SPL.Symbols.Group Is Nothing OrElse grp > SPL.Symbols.Group.GetUpperBound(0) Then Return 0
        With SPL.Symbols.Group(grp)
            Dim r As Single = If(SPL.Legend.GLabUseActualSymSize <> 0 AndAlso .PcntSize > 0, .Radius * .PcntSize * 0.01F, Globals.DefaultRadius)
            Return CInt(Math.Ceiling(2 * r))
        End With
    End Function

    ''' <summary>Makes room for an inside legend: the data box grows to hold it with its
    ''' margins.</summary>
    Public Sub PlotSize(ByRef dataWidth As Integer, ByRef dataHeight As Integer, ByRef legend As LegendType)
        If legend.ShowLegend = 0 OrElse legend.Inside = 0 Then Exit Sub
        dataWidth = Math.Max(dataWidth, legend.BoxWidth + legend.MarginLeft + legend.MarginRight)
        dataHeight = Math.Max(dataHeight, legend.BoxHeight + legend.MarginTop + legend.MarginBottom)
    End Sub

    ''' <summary>Draws the legend box at the corner AxisName gave it: fill, frame, then every row
    ''' with its symbol (or square) and text.</summary>
    Public Sub Plot_Symbols_In_Legend(ByRef SPL As ScatterPlotType, ByRef g As Graphics)
        With SPL.Legend
            Dim l As Integer = .BoxLeft, t As Integer = .BoxTop
            If .ShowFill <> 0 Then TextMeasure.FillRectangleArea(.Transparency, .Fill, l, l + .BoxWidth, t, t + .BoxHeight, g)
            If .ShowFrame <> 0 Then TextMeasure.DrawFrameRectangle(.Frame.Group(0).Transparency, .Frame, l, l + .BoxWidth, t, t + .BoxHeight, g)
            For r As Integer = 1 To .NumEntries
                Dim e As LegendEntryStructure = .Entry(r)
                Dim w, h As Single
                TextMeasure.MeasureText(e.Text, w, h, g)
                Dim midY As Single = t + e.Y + e.Height / 2.0F
                If e.Kind = 1 AndAlso SPL.Symbols.Group IsNot Nothing AndAlso e.Group <= SPL.Symbols.Group.GetUpperBound(0) Then
                    Dim sym As SymbolStructure = SPL.Symbols.Group(e.Group)
                    If .GLabUseActualSymSize = 0 Then sym.Radius = Globals.DefaultRadius : sym.PcntSize = 100
                    If .GLabDisplayAsSquares <> 0 Then sym.Shape.Value = -4
                    ArrowRenderer.DrawSymbol(sym, l + e.SymbolX + SymbolSize(SPL, e.Group) / 2.0F, midY, g)
                End If
                PlotRenderer.DrawRotatedTextLine(e.Text, w, h, l + e.TextX, CInt(midY - h / 2), 4, g)
            Next
        End With
    End Sub

End Module
