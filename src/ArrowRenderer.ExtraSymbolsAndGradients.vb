' Positions captions beside extra markers, draws a scatter layer's extra markers, builds radial
' gradient brushes for symbol fills, parses numbers leniently and fills a bank of symbol-picker
' buttons with icons. Extra markers go from data values through each axis's scale transform to
' pixels, then to DrawSymbol with the style group of the same index. The two CreateGradientBrush
' overloads share one outline-and-centre routine and differ only in how the colour blend is
' filled. ApplySymbolButtons chooses a catalogue entry from a group and button index, draws one
' icon per code and hides the remaining buttons.
Imports System.Drawing.Drawing2D

Partial Module ArrowRenderer
    '
    'Calculates label position for the extra markers
    '
    Public Sub ComputeOffsets(ByVal nVersion As Integer, ByVal nPosition As Integer, ByVal nGap As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByRef nLeft As Integer, ByRef nTop As Integer)

        ' Both outputs are measured from nHeight, not from nWidth. A version other than 0 swaps
        ' the results of positions 0 and 1, and position 2 is the same in both versions. With gap
        ' 2, width 10 and height 20, version 0 position 0 gives left 22 and top 32, while version
        ' 1 position 0 gives left 18 and top 8. A position outside 0 to 2 leaves nLeft and nTop as
        ' the caller passed them.
        If nVersion = 0 Then
            Select Case nPosition
                Case 0
                    nLeft = nHeight + nGap
                    nTop = nHeight + nWidth + nGap
                Case 1
                    nLeft = nHeight - nGap
                    nTop = nHeight - nWidth - nGap
                Case 2
                    nLeft = nHeight - nWidth - nGap
                    nTop = nHeight + nWidth + nGap
            End Select
        Else
            Select Case nPosition
                Case 0
                    nLeft = nHeight - nGap
                    nTop = nHeight - nWidth - nGap
                Case 1
                    nLeft = nHeight + nGap
                    nTop = nHeight + nWidth + nGap
                Case 2
                    nLeft = nHeight - nWidth - nGap
                    nTop = nHeight + nWidth + nGap
            End Select
        End If
    End Sub

    '
    'Draw the extra symbols
    '
    Public Sub DrawExtraSymbols(ByRef oLayerArg As PlotStructures.ScatterPlotType, ByRef oGrf As Graphics)
        ' Mono refuses value arguments of 10000 bytes or more: the plot comes by reference and is copied here.
        Dim oLayer As PlotStructures.ScatterPlotType = oLayerArg
        Dim nRef As Integer
        Dim nXloc As Double
        Dim nYloc As Double
        Dim nXcoord As Integer
        Dim nYcoord As Integer

        ' References run from 1 to NumRefs, and Ref(nRef) is drawn with Group(nRef), so the two
        ' arrays are paired by index.
        For nRef = 1 To oLayer.ExtraSymbols.NumRefs
            With oLayer.ExtraSymbols.Ref(nRef)
                ' The product is nonzero only when both flags are nonzero, so a marker is drawn
                ' only if it is both active and valid.
                If .Active * .Valid Then
                    ' X is taken against the top axis and Y against the left axis. Each value
                    ' first goes through that axis's scale and log base, then through its
                    ' intercept and slope to a pixel.
                    nXloc = PlotRenderer.TransformValue(CDbl(.LocationX), oLayer.AxisTop.Scale, oLayer.AxisTop.LogBaseId)
                    nYloc = PlotRenderer.TransformValue(CDbl(.LocationY), oLayer.AxisLeft.Scale, oLayer.AxisLeft.LogBaseId)
                    nXcoord = TextMeasure.ValueToPixel(nXloc, nXloc, oLayer.AxisTop.Intercept, oLayer.AxisTop.Slope)
                    nYcoord = TextMeasure.ValueToPixel(nYloc, nYloc, oLayer.AxisLeft.Intercept, oLayer.AxisLeft.Slope)
                    DrawSymbol(oLayer.ExtraSymbols.Group(nRef), nXcoord, nYcoord, oGrf)
                End If
            End With
        Next nRef
    End Sub

    '
    'Used to convert the text SymbolStructure.Shape.Value into a number
    'as it could also contain undefined values
    '
    Public Function ParseIntOrZero(ByVal sNum As String) As Integer
        ' Any string that IsNumeric rejects yields 0 rather than an error. CInt rounds fractional
        ' text, for example 2.5 becomes 2 because it rounds to even.
        If IsNumeric(sNum) Then
            ParseIntOrZero = CInt(sNum)
        Else
            ParseIntOrZero = 0
        End If
    End Function

    ''' <summary>
    ''' Text that is not numeric yields -1.7E+308. That is far below any ordinary plotted value, so
    ''' callers can tell a failed parse apart from a real 0.
    ''' </summary>
    Public Function ParseDoubleOrSentinel(ByVal sNum As String) As Double
        If IsNumeric(sNum) Then
            ParseDoubleOrSentinel = CDbl(sNum)
        Else
            ParseDoubleOrSentinel = -1.7E+308
        End If
    End Function

    '
    'Creates a graphics path and pathgradientbrush for a symbol
    '
    Public Sub CreateGradientBrush(ByVal nAlpha As Integer, ByVal nMode As Integer, ByRef oStyle As PlotStructures.FillStructure, ByRef oBrush As Brush)
        Dim dWidth As Single
        Dim oGPath As GraphicsPath
        Dim oColorBlend As ColorBlend
        Dim oBrushC As PathGradientBrush
        Dim oCent As PointF = Nothing

        ' ReDim discards earlier contents and gives indices 0 to 8, which covers the largest node
        ' count of 8 set below.
        ReDim oStyle.X(8)
        ReDim oStyle.Y(8)

        'define width
        Select Case nMode
            'Screen
            Case 0
                dWidth = 1
                'Print
            Case 1
                dWidth = 1.8
        End Select

        oGPath = New GraphicsPath

        'close the circle
        oStyle.Nodes = 0
        ' For GradientType 1 to 6, a LineWidth of 1 gives a circle, and otherwise a star with 3 to
        ' 8 nodes respectively. Each star passes its own constant to ModeValue, for example 3.3
        ' for three nodes and 1.9 for eight. Type 7 is always a circle.
        Select Case oStyle.GradientType
            Case 1
                If oStyle.LineWidth = 1 Then
                    BuildCircleFigure(oStyle, ConnectorMath.ModeValue(nMode, 1, 1.8), oGPath)
                Else
                    oStyle.Nodes = 3
                    BuildStarPath(oStyle, ConnectorMath.ModeValue(nMode, 1, 3.3), oGPath)
                End If
            Case 2
                If oStyle.LineWidth = 1 Then
                    BuildCircleFigure(oStyle, ConnectorMath.ModeValue(nMode, 1, 1.8), oGPath)
                Else
                    oStyle.Nodes = 4
                    BuildStarPath(oStyle, ConnectorMath.ModeValue(nMode, 1, 2.5), oGPath)
                End If
            Case 3
                If oStyle.LineWidth = 1 Then
                    BuildCircleFigure(oStyle, ConnectorMath.ModeValue(nMode, 1, 1.8), oGPath)
                Else
                    oStyle.Nodes = 5
                    BuildStarPath(oStyle, ConnectorMath.ModeValue(nMode, 1, 1.95), oGPath)
                End If
            Case 4
                If oStyle.LineWidth = 1 Then
                    BuildCircleFigure(oStyle, ConnectorMath.ModeValue(nMode, 1, 1.8), oGPath)
                Else
                    oStyle.Nodes = 6
                    BuildStarPath(oStyle, ConnectorMath.ModeValue(nMode, 1, 1.95), oGPath)
                End If
            Case 5
                If oStyle.LineWidth = 1 Then
                    BuildCircleFigure(oStyle, ConnectorMath.ModeValue(nMode, 1, 1.8), oGPath)
                Else
                    oStyle.Nodes = 7
                    BuildStarPath(oStyle, ConnectorMath.ModeValue(nMode, 1, 2), oGPath)
                End If
            Case 6
                If oStyle.LineWidth = 1 Then
                    BuildCircleFigure(oStyle, ConnectorMath.ModeValue(nMode, 1, 1.8), oGPath)
                Else
                    oStyle.Nodes = 8
                    BuildStarPath(oStyle, ConnectorMath.ModeValue(nMode, 1, 1.9), oGPath)
                End If
            Case 7
                BuildCircleFigure(oStyle, ConnectorMath.ModeValue(nMode, 1, 1.8), oGPath)
        End Select
        oBrushC = New PathGradientBrush(oGPath)

        ' The gradient radiates from oStyle.AbsCenter rather than from the default centre that
        ' PathGradientBrush computes for the path.
        oCent = oStyle.AbsCenter
        oBrushC.CenterPoint = oCent


        ' The blend holds Gradient.N + 2 entries. ApplyGradientAlpha fills it using nAlpha, which
        ' is what sets this overload apart from the one without an alpha argument.
        oColorBlend = New ColorBlend(oStyle.Gradient.N + 2)
        ApplyGradientAlpha(nAlpha, oColorBlend, oStyle)
        oBrushC.InterpolationColors = oColorBlend

        ' The returned brush is a clone, so it does not depend on the path and brush disposed just
        ' below. The caller owns oBrush and must dispose it.
        oBrush = DirectCast(oBrushC.Clone(), Brush)
        oBrushC.Dispose()
        oGPath.Dispose()
    End Sub

    ''' <summary>
    ''' Follows the same outline, centre and blend-size steps as the overload above, but
    ''' FillColorBlend fills the blend without an alpha argument.
    ''' </summary>
    Public Sub CreateGradientBrush(ByVal nMode As Integer, ByRef oStyle As PlotStructures.FillStructure, ByRef oBrush As Brush)
        Dim dWidth As Single
        Dim oGPath As GraphicsPath
        Dim oColorBlend As ColorBlend
        Dim oBrushC As PathGradientBrush
        Dim oCent As PointF = Nothing

        ReDim oStyle.X(8)
        ReDim oStyle.Y(8)

        'define width
        Select Case nMode
            'Screen
            Case 0
                dWidth = 1
                'Print
            Case 1
                dWidth = 1.8
        End Select

        oGPath = New GraphicsPath

        'close the circle
        oStyle.Nodes = 0
        Select Case oStyle.GradientType
            Case 1
                If oStyle.LineWidth = 1 Then
                    BuildCircleFigure(oStyle, ConnectorMath.ModeValue(nMode, 1, 1.8), oGPath)
                Else
                    oStyle.Nodes = 3
                    BuildStarPath(oStyle, ConnectorMath.ModeValue(nMode, 1, 3.3), oGPath)
                End If
            Case 2
                If oStyle.LineWidth = 1 Then
                    BuildCircleFigure(oStyle, ConnectorMath.ModeValue(nMode, 1, 1.8), oGPath)
                Else
                    oStyle.Nodes = 4
                    BuildStarPath(oStyle, ConnectorMath.ModeValue(nMode, 1, 2.5), oGPath)
                End If
            Case 3
                If oStyle.LineWidth = 1 Then
                    BuildCircleFigure(oStyle, ConnectorMath.ModeValue(nMode, 1, 1.8), oGPath)
                Else
                    oStyle.Nodes = 5
                    BuildStarPath(oStyle, ConnectorMath.ModeValue(nMode, 1, 1.95), oGPath)
                End If
            Case 4
                If oStyle.LineWidth = 1 Then
                    BuildCircleFigure(oStyle, ConnectorMath.ModeValue(nMode, 1, 1.8), oGPath)
                Else
                    oStyle.Nodes = 6
                    BuildStarPath(oStyle, ConnectorMath.ModeValue(nMode, 1, 1.95), oGPath)
                End If
            Case 5
                If oStyle.LineWidth = 1 Then
                    BuildCircleFigure(oStyle, ConnectorMath.ModeValue(nMode, 1, 1.8), oGPath)
                Else
                    oStyle.Nodes = 7
                    BuildStarPath(oStyle, ConnectorMath.ModeValue(nMode, 1, 2), oGPath)
                End If
            Case 6
                If oStyle.LineWidth = 1 Then
                    BuildCircleFigure(oStyle, ConnectorMath.ModeValue(nMode, 1, 1.8), oGPath)
                Else
                    oStyle.Nodes = 8
                    BuildStarPath(oStyle, ConnectorMath.ModeValue(nMode, 1, 1.9), oGPath)
                End If
            Case 7
                BuildCircleFigure(oStyle, ConnectorMath.ModeValue(nMode, 1, 1.8), oGPath)
        End Select
        ' The path built by the Select above becomes the brush outline, so its shape sets the
        ' region this gradient covers.
        oBrushC = New PathGradientBrush(oGPath)

        oCent = oStyle.AbsCenter
        oBrushC.CenterPoint = oCent


        oColorBlend = New ColorBlend(oStyle.Gradient.N + 2)
        FillColorBlend(oColorBlend, oStyle)
        oBrushC.InterpolationColors = oColorBlend

        ' As in the other overload, the clone outlives the local brush and path disposed below,
        ' and the caller must dispose it.
        oBrush = DirectCast(oBrushC.Clone(), Brush)
        oBrushC.Dispose()
        oGPath.Dispose()
    End Sub

    ''' <summary>
    ''' The body is empty, so calling it changes no state.
    ''' </summary>
    Public Sub NoOperation()
    End Sub

    '
    'Called by the update procedure of the symbol group
    '
    Public Sub ApplySymbolButtons(ByVal nNumber As Integer, ByVal nButtons As Integer, ByVal sName As String, ByVal nOffset As Integer, ByRef oButt() As Button)
        Dim oSymb As PlotStructures.SymbolStructure
        Dim nShape As Integer
        Dim nS As Integer
        Dim nB As Integer

        ' Group 1 maps button indices 0 to 10 onto catalogue entries 6 to 16 in a fixed order, and
        ' group 2 maps 0 to 5 straight onto entries 0 to 5. Any other group leaves every button
        ' untouched. In group 1 or 2, an index with no branch leaves nShape at 0.
        Select Case nNumber
            Case 1
                If nButtons = 0 Then
                    nShape = 9
                ElseIf nButtons = 1 Then
                    nShape = 10
                ElseIf nButtons = 2 Then
                    nShape = 11
                ElseIf nButtons = 3 Then
                    nShape = 12
                ElseIf nButtons = 4 Then
                    nShape = 14
                ElseIf nButtons = 5 Then
                    nShape = 15
                ElseIf nButtons = 6 Then
                    nShape = 16
                ElseIf nButtons = 7 Then
                    nShape = 7
                ElseIf nButtons = 8 Then
                    nShape = 8
                ElseIf nButtons = 9 Then
                    nShape = 13
                ElseIf nButtons = 10 Then
                    nShape = 6
                End If
                '
            Case 2
                If nButtons = 0 Then
                    nShape = 0
                ElseIf nButtons = 1 Then
                    nShape = 1
                ElseIf nButtons = 2 Then
                    nShape = 2
                ElseIf nButtons = 3 Then
                    nShape = 3
                ElseIf nButtons = 4 Then
                    nShape = 4
                ElseIf nButtons = 5 Then
                    nShape = 5
                End If
                '
            Case Else
                Exit Sub
        End Select

        With oSymb

            ' The caller's offset counts only for catalogue entry 6, reached by button 10 of group
            ' 1.
            If nShape <> 6 Then
                nOffset = 0
            End If
            '
            If Globals.SymbolCatalog.D(nShape).FixedFontName.Length > 0 Then
                sName = Globals.SymbolCatalog.D(nShape).FixedFontName
            End If
            .Shape.FontName = sName

            'alternative symbols for the current number
            For nS = 0 To Globals.SymbolCatalog.D(nShape).N
                oButt(nS).Visible = True
                'append the corresponding shape number, in case the button is pressed
                .Shape.Value = Globals.SymbolCatalog.D(nShape).Code(nS) + nOffset
                ' Each code plus offset is clamped to the range 0 to 98303. For example, 98000 +
                ' 500 becomes 98303.
                If .Shape.Value > 98303 Then .Shape.Value = 98303
                If .Shape.Value < 0 Then .Shape.Value = 0
                .Fill = DataFileUtils.DeepClone(Globals.PaletteColors.Fills(21))
                .BorderColor = Color.Black
                PlotRenderer.DrawSymbolIcon(2, oSymb, oButt(nS).Image)
                ' The Tag keeps the clamped code as text, so a pressed button carries exactly the
                ' value its icon was drawn with.
                oButt(nS).Tag = CStr(.Shape.Value)
            Next nS
            'Hide the unused buttons
            For nB = Globals.SymbolCatalog.D(nShape).N + 1 To 255
                oButt(nB).Visible = False
            Next nB
        End With
    End Sub

End Module
