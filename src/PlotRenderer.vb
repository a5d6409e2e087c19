' Gathers helpers for plot editing and display: it hands symbols and axis settings to shared
' dialog and plot forms, draws symbols and simple glyphs onto images, and writes metafiles and PNG
' files. Structures crossing into or out of a form go through DataFileUtils.DeepClone, so a form
' and its caller never hold the same instance. The RemoveAt overloads share one layout: an array
' whose upper bound equals the live count, closed up in place after removal. Plot output uses
' CreateMetafile for vector files and SavePlotCanvas for a bitmap trimmed to its drawn area.
Partial Module PlotRenderer
    Public Sub EditSymbol(ByRef symbol As PlotStructures.SymbolStructure, ByVal caption As String, ByVal symbolNum As Integer, Optional ByVal fill As Boolean = False)
        ' A separate copy is kept so that a cancelled dialog returns the symbol exactly as it came
        ' in, whatever the form did to its own copy.
        Dim original As PlotStructures.SymbolStructure
        original = DataFileUtils.DeepClone(symbol)
        AppHost.Forms.SymbolFrm.Text = caption
        AppHost.Forms.SymbolFrm.CustomSymbol = DataFileUtils.DeepClone(symbol)
        AppHost.Forms.SymbolFrm.SymbolNum = symbolNum
        AppHost.Forms.SymbolFrm.Fill = fill
        Dim result As System.Windows.Forms.DialogResult
        result = AppHost.Forms.SymbolFrm.ShowDialog
        ' The form's CancelFlg, not the returned DialogResult, decides whether the edited symbol
        ' is kept.
        If AppHost.Forms.SymbolFrm.CancelFlg = False Then
            symbol = DataFileUtils.DeepClone(AppHost.Forms.SymbolFrm.CustomSymbol)
        Else
            symbol = DataFileUtils.DeepClone(original)
        End If
        ' The shared form is disposed after each edit, so every call sets up caption, symbol,
        ' number and fill again before showing it.
        AppHost.Forms.SymbolFrm.Dispose()
    End Sub
    Public Sub DrawEllipseGlyph(ByRef glyph As System.Drawing.Imaging.Metafile)
        Using gr As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(glyph)
            gr.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias
            ' Draws a green outer circle across 0–100, a blue circle over 25–75 centred in it, and
            ' a red disc over 27–74 just inside the blue ring.
            Dim greenPen As System.Drawing.Pen = New System.Drawing.Pen(System.Drawing.Color.Green, 1)
            Dim bluePen As System.Drawing.Pen = New System.Drawing.Pen(System.Drawing.Color.Blue, 1)
            gr.DrawEllipse(greenPen, 0, 0, 100, 100)
            gr.DrawEllipse(bluePen, 25, 25, 50, 50)
            gr.FillEllipse(System.Drawing.Brushes.Red, 27, 27, 47, 47)
            greenPen.Dispose()
            bluePen.Dispose()
        End Using
    End Sub
    ''' <summary>
    ''' Expects the array to have slots 0 to count, since the loop reads items(i + 1) up to
    ''' items(count). Example: with count 3 and index 1, items(1) takes items(2), items(2) takes
    ''' items(3), count becomes 2 and the array is resized to bound 2.
    ''' </summary>
    Public Sub RemoveAt(ByRef count As Integer, ByVal index As Integer, ByRef items() As PlotStructures.ActiveLineStructure)
        If count <= 0 Then Exit Sub
        If index < 0 Then Exit Sub
        ' An empty count, a negative index or an index above count leaves both the array and count
        ' unchanged.
        If index > count Then Exit Sub
        Dim startIndex As Integer = index
        Dim i As Integer
        For i = startIndex To count - 1
            items(i) = DataFileUtils.DeepClone(items(i + 1))
        Next
        count -= 1
        ReDim Preserve items(count)
    End Sub
    Public Sub RemoveAt(ByRef count As Integer, ByVal index As Integer, ByRef items() As PlotStructures.LegendGroupType)
        If count <= 0 Then Exit Sub
        If index < 0 Then Exit Sub
        If index > count Then Exit Sub
        Dim startIndex As Integer = index
        Dim i As Integer
        For i = startIndex To count - 1
            items(i) = DataFileUtils.DeepClone(items(i + 1))
        Next
        count -= 1
        ReDim Preserve items(count)
    End Sub
    Public Sub RemoveAt(ByRef count As Integer, ByVal index As Integer, ByRef items() As PlotStructures.SymbolStructure)
        If count <= 0 Then Exit Sub
        If index < 0 Then Exit Sub
        If index > count Then Exit Sub
        Dim startIndex As Integer = index
        Dim i As Integer
        For i = startIndex To count - 1
            items(i) = DataFileUtils.DeepClone(items(i + 1))
        Next
        count -= 1
        ReDim Preserve items(count)
    End Sub
    Public Sub RemoveAt(ByRef count As Integer, ByVal index As Integer, ByRef items() As PlotStructures.SymbolRefStructure)
        If count <= 0 Then Exit Sub
        If index < 0 Then Exit Sub
        If index > count Then Exit Sub
        Dim startIndex As Integer = index
        Dim i As Integer
        For i = startIndex To count - 1
            items(i) = DataFileUtils.DeepClone(items(i + 1))
        Next
        count -= 1
        ReDim Preserve items(count)
    End Sub
    Public Sub RemoveAt(ByRef count As Integer, ByVal index As Integer, ByRef items() As String)
        If count <= 0 Then Exit Sub
        If index < 0 Then Exit Sub
        If index > count Then Exit Sub
        Dim startIndex As Integer = index
        Dim i As Integer
        For i = startIndex To count - 1
            ' Unlike the structure overloads, strings are copied directly, and a Nothing entry
            ' turns into an empty string as it moves down.
            If (Not IsNothing(items(i + 1))) Then
                items(i) = items(i + 1)
            Else
                items(i) = ""
            End If
        Next
        count -= 1
        ReDim Preserve items(count)
    End Sub
    Public Sub RemoveAt(ByRef count As Integer, ByVal index As Integer, ByRef items() As PlotStructures.TextLineStructure)
        If count <= 0 Then Exit Sub
        If index < 0 Then Exit Sub
        If index > count Then Exit Sub
        Dim startIndex As Integer = index
        Dim i As Integer
        For i = startIndex To count - 1
            items(i) = DataFileUtils.DeepClone(items(i + 1))
        Next
        count -= 1
        ReDim Preserve items(count)
    End Sub
    Public Sub DrawSymbolIcon(ByVal iconType As Integer, ByRef symbol As PlotStructures.SymbolStructure, ByRef icon As System.Drawing.Image)
        ' Each icon type passes its own fixed set of four numbers; any type outside 0 to 3 draws
        ' nothing and leaves icon as it was.
        Select Case iconType
            Case 0
                ArrowRenderer.RenderSymbolToImage(symbol, 17, 17, 36, 36, icon)
            Case 1
                ArrowRenderer.RenderSymbolToImage(symbol, 8, 18, 36, 16, icon)
            Case 2
                ArrowRenderer.RenderSymbolToImage(symbol, 17, 18, 36, 36, icon)
            Case 3
                ArrowRenderer.RenderSymbolToImage(symbol, 14, 13, 28, 30, icon)
        End Select
    End Sub
    Public Sub RenderSymbolToPictureBox(ByRef symbol As PlotStructures.SymbolStructure, ByRef picture As System.Windows.Forms.PictureBox)
        Dim bmp As System.Drawing.Bitmap
        Dim height As Integer = picture.Height
        Dim width As Integer = picture.Width
        ' The bitmap matches the picture box size, so the symbol is drawn at the control's own
        ' resolution.
        bmp = New System.Drawing.Bitmap(width, height)
        Dim center As System.Drawing.Point
        Dim gr As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(bmp)
        ' The centre sits 2 pixels up and left of the exact middle: for a 40 by 30 box it is (18,
        ' 13).
        center.X = CInt(width / 2.0# - 2#)
        center.Y = CInt(height / 2.0# - 2#)
        ArrowRenderer.DrawSymbolAt(center, symbol, gr)
        picture.Image = bmp
        gr.Dispose()
    End Sub
    Public Sub ShowMetaDisplay(ByVal inParams As PlotStructures.SpInParmsType)
        Dim displayForm As Pass2023.MetaDisplayFrm
        displayForm = AppHost.Forms.MetaDisplayFrm
        displayForm.SpInParams = DataFileUtils.DeepClone(inParams)
        ' A form that is not yet displayed is shown; one already on screen is reset so it uses the
        ' parameters just assigned.
        If displayForm.IsDisplayed = False Then
            displayForm.Show()
        Else
            displayForm.ResetDisplay()
        End If
        displayForm = Nothing
    End Sub
    Public Function BuildFilePath(ByVal fileName As String) As String
        Dim folder As String = Globals.DataFolder
        ' Joins the data folder, the string table entry 23199 and the file name, in that order.
        Return folder & StringTable.GetResourceString(23199) & fileName
    End Function
    Public Function CreateMetafile(ByVal fileName As String) As System.Drawing.Imaging.Metafile
        Dim gr As System.Drawing.Graphics
        gr = AppHost.Forms.MetaDisplayFrm.CreateGraphics
        ' The form's device context is passed to the Metafile constructor as the reference device
        ' for the new file.
        Dim hdc As IntPtr = gr.GetHdc
        Dim meta As System.Drawing.Imaging.Metafile
        meta = New System.Drawing.Imaging.Metafile(fileName, hdc)
        ' The handle is released before the Graphics is disposed, and the metafile stays open for
        ' the caller to draw on.
        gr.ReleaseHdc(hdc)
        gr.Dispose()
        Return meta
    End Function
    ''' <summary>Width and height of the bitmap a plot is drawn on before it is cut to its edges.</summary>
    Public Const PlotCanvasSize As Integer = 2000
    ''' <summary>Saves the drawn part of the plot bitmap (right and bottom edges in pixels) as a PNG
    ''' file under the plot file's name, on white.</summary>
    Public Sub SavePlotCanvas(ByVal canvas As System.Drawing.Bitmap, ByVal rightEdge As Integer, ByVal bottom As Integer, ByVal fileName As String)
        ' Each side is the edge plus one, at least 2 and at most PlotCanvasSize: a right edge of
        ' 499 gives 500, 0 gives 2 and 2500 gives 2000.
        Using image As New System.Drawing.Bitmap(Math.Min(Math.Max(rightEdge, 1) + 1, PlotCanvasSize), Math.Min(Math.Max(bottom, 1) + 1, PlotCanvasSize))
            Using g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(image)
                g.Clear(System.Drawing.Color.White)
                ' Drawing unscaled at the origin copies the top-left part of the canvas, and
                ' anything beyond the new size is cut off.
                g.DrawImageUnscaled(canvas, 0, 0)
            End Using
            image.Save(fileName, System.Drawing.Imaging.ImageFormat.Png)
        End Using
        ' The canvas is disposed here, so callers must not use it after saving.
        canvas.Dispose()
    End Sub
    Public Sub ApplyAxisParams(ByVal apply As Boolean, ByVal graphType As Integer, ByVal xAxis As PlotStructures.AxisParmsType, ByVal yAxis As PlotStructures.AxisParmsType)
        ' When apply is False, or the graph type is not 14, 25 or 9, no form is touched.
        If apply = True Then
            Select Case (graphType)
                Case 14
                    Dim plotForm As Pass2023.ScatterPlotFrm1
                    plotForm = AppHost.Forms.ScatterPlotFrm1
                    ' On each form the axis number is set to 0, copies of both axis parameter sets
                    ' are assigned and GhostReset runs last, after the new values are in place.
                    plotForm.AxisNumber = 0
                    plotForm.XaxisParams = DataFileUtils.DeepClone(xAxis)
                    plotForm.YaxisParams = DataFileUtils.DeepClone(yAxis)
                    plotForm.GhostReset()
                    plotForm = Nothing
                Case 25
                    Dim plotForm As Pass2023.SurfacePlot3DFrm
                    plotForm = AppHost.Forms.SurfacePlot3DFrm
                    plotForm.AxisNumber = 0
                    plotForm.XaxisParams = DataFileUtils.DeepClone(xAxis)
                    plotForm.YaxisParams = DataFileUtils.DeepClone(yAxis)
                    plotForm.GhostReset()
                    plotForm = Nothing
                Case 9
                    Dim plotForm As Pass2023.HistogramFrm
                    plotForm = AppHost.Forms.HistogramFrm
                    plotForm.AxisNumber = 0
                    plotForm.XaxisParams = DataFileUtils.DeepClone(xAxis)
                    plotForm.YaxisParams = DataFileUtils.DeepClone(yAxis)
                    plotForm.GhostReset()
                    plotForm = Nothing
            End Select
        End If
    End Sub
End Module
