' Builds the pen used to draw a line with arrowheads, with its fill brush stretched over a box
' that covers the line plus both caps. ComputeArrowBounds picks a bounds formula from the rotation
' code. It gets cap sizes and a scale from ConnectorMath, and writes the bounds and fill angle
' onto FS, the result of DeepClone of the line's fill. It then builds a brush from FS, wraps it in
' a new pen with width, caps and dash pattern, and hands that pen back through ThisPen.
Partial Module ArrowRenderer

#Region "Rectangle Objects"
    'public 'sub' procedure for creating graphic objects
    'used by calling module 

    Public Sub ComputeArrowBounds(ByVal rotation As Integer, ByRef LineFormatS As PlotStructures.LineFormatStructure, ByRef LinePointS As PlotStructures.LinePointsStructure, ByRef ThisPen As System.Drawing.Pen)
        Dim ECAMax, ECAS, ECAE As ConnectorMath.PenCapAdjStructure
        ' Bounds, Angle and LineWidth are changed on FS rather than on LineFormatS.Fill itself.
        Dim FS As PlotStructures.FillStructure = DataFileUtils.DeepClone(LineFormatS.Fill)
        Dim a, b As Single
        Dim DeltY As Single = Math.Abs(LinePointS.BY1 - LinePointS.BY2)
        Dim DeltX As Single = Math.Abs(LinePointS.BX1 - LinePointS.BX2)

        Dim YadjWidth, XadjWidth As Single
        Dim CapLenY, p, q As Single
        Dim RotateCapLenX, RotateCapLenY As Single
        '==========================================================
        'this tedious piece of math just stretches a fill to cover 
        'the entire objects bounding box.

        Dim ThisPenBrush As System.Drawing.Brush


        ' A plain one-pixel line with no arrows at either end forces the fill line width to 1.
        If LineFormatS.Style.Width = 1 And LineFormatS.Style.BeginArrow = 0 And LineFormatS.Style.EndArrow = 0 Then FS.LineWidth = 1


        ' Rotation 0 and 1 use the X1..Y2 points, 5 and 3 use the BX/BY points, and 2 uses
        ' GetRotatedBounds; any other value leaves FS.Bounds as cloned.
        Select Case rotation
            '__________________________________________________________________________________________________________________________________
            'off
            Case 0

                ConnectorMath.GetCapAdjust(LineFormatS.Style.BeginArrow, ECAS, LineFormatS.Style.Width)
                ConnectorMath.GetCapAdjust(LineFormatS.Style.EndArrow, ECAE, LineFormatS.Style.Width)

                ' The wider cap wins, with ties going to the begin cap; its LCType alone sets
                ' CapLenY for both ends.
                If ECAS.CapWidth >= ECAE.CapWidth Then
                    ECAMax = DataFileUtils.DeepClone(ECAS)
                Else
                    ECAMax = DataFileUtils.DeepClone(ECAE)
                End If
                CapLenY = ConnectorMath.GetCapScale(ECAMax.LCType, LineFormatS.Style.Width)
                ' Worked numbers: X1=10, X2=50, begin CapLength 2, end CapLength 3, CapLenY 4 give
                ' X = 10-8-0.5 = 1.5 and Width = 40+20+1 = 61. The box spans 1.5 to 62.5, leaving
                ' half a pixel of padding beyond each scaled cap.
                FS.Bounds.X = Min2(LinePointS.X1, LinePointS.X2) - ECAS.CapLength * CapLenY - 0.5
                FS.Bounds.Width = (Math.Abs(LinePointS.X2 - LinePointS.X1)) + (ECAS.CapLength + ECAE.CapLength) * CapLenY + 1

                ' With no cap width the box is CapLenY tall, centred on the smaller Y. For
                ' example, min Y 20 and CapLenY 4 give Y 17.5 and Height 5.
                If ECAMax.CapWidth = 0 Then
                    FS.Bounds.Y = Min2(LinePointS.Y1, LinePointS.Y2) - CapLenY / 2 - 0.5
                    FS.Bounds.Height = CapLenY + 1
                Else
                    ' Otherwise the box is centred on the smaller Y and is as tall as the wider
                    ' scaled cap, plus one pixel.
                    FS.Bounds.Y = Min2(LinePointS.Y1, LinePointS.Y2) - Max2(ECAS.CapWidth, ECAE.CapWidth) / 2 * CapLenY - 0.5
                    FS.Bounds.Height = Max2(ECAS.CapWidth, ECAE.CapWidth) * CapLenY + 1
                End If

            '__________________________________________________________________________________________________________________________________
            'arrows
            'Block of code that handles todays arrows
            '-----------------------------------------
            Case 5

                ConnectorMath.GetCapAdjust(LineFormatS.Style.BeginArrow, ECAS, LineFormatS.Style.Width)
                ConnectorMath.GetCapAdjust(LineFormatS.Style.EndArrow, ECAE, LineFormatS.Style.Width)

                If ECAS.CapWidth >= ECAE.CapWidth Then
                    ECAMax = DataFileUtils.DeepClone(ECAS)
                Else
                    ECAMax = DataFileUtils.DeepClone(ECAE)
                End If
                CapLenY = ConnectorMath.GetCapScale(ECAMax.LCType, LineFormatS.Style.Width)

                ' GetCapLengths returns RotateCapLenX and RotateCapLenY through ByRef. X is pushed
                ' left by the first, and Width grows by the second only.
                ConnectorMath.GetCapLengths(ECAS.CapLength, ECAE.CapLength, RotateCapLenX, RotateCapLenY)
                XadjWidth = Max2(ECAS.CapWidth, ECAE.CapWidth) / 2
                ' The floor of 1 keeps a capless line from getting a box no taller than its points
                ' span.
                If XadjWidth <= 0 Then XadjWidth = 1

                FS.Bounds.X = Min2(LinePointS.BX1, LinePointS.BX2) - RotateCapLenX * CapLenY - 0.5
                FS.Bounds.Width = Math.Abs(LinePointS.BX2 - LinePointS.BX1) + RotateCapLenY * CapLenY + 1
                FS.Bounds.Y = Min2(LinePointS.BY1, LinePointS.BY2) - XadjWidth * CapLenY - 0.5
                FS.Bounds.Height = Math.Abs(LinePointS.BY2 - LinePointS.BY1) + XadjWidth * 2.0 * CapLenY + 1

                '--------------------------------------------------------------------------------------------------------------------------------------
                'vertical lines
            Case 1

                ' Vertical case: the fill is turned 90 degrees, and the bounds mirror case 0 with
                ' the X and Y roles swapped.
                FS.Angle = FS.Angle + 90

                ConnectorMath.GetCapAdjust(LineFormatS.Style.BeginArrow, ECAS, LineFormatS.Style.Width)
                ConnectorMath.GetCapAdjust(LineFormatS.Style.EndArrow, ECAE, LineFormatS.Style.Width)

                If ECAS.CapWidth >= ECAE.CapWidth Then
                    ECAMax = DataFileUtils.DeepClone(ECAS)
                Else
                    ECAMax = DataFileUtils.DeepClone(ECAE)
                End If
                CapLenY = ConnectorMath.GetCapScale(ECAMax.LCType, LineFormatS.Style.Width)
                FS.Bounds.Y = Min2(LinePointS.Y1, LinePointS.Y2) - ECAS.CapLength * CapLenY - 0.5
                FS.Bounds.Height = Math.Abs(LinePointS.Y2 - LinePointS.Y1) + (ECAS.CapLength + ECAE.CapLength) * CapLenY + 1

                If ECAMax.CapWidth = 0 Then
                    FS.Bounds.X = Min2(LinePointS.X1, LinePointS.X2) - CapLenY / 2 - 0.5
                    FS.Bounds.Width = CapLenY + 1
                Else
                    FS.Bounds.X = Min2(LinePointS.X1, LinePointS.X2) - Max2(ECAS.CapWidth, ECAE.CapWidth) / 2 * CapLenY - 0.5
                    FS.Bounds.Width = Max2(ECAS.CapWidth, ECAE.CapWidth) * CapLenY + 1
                End If

            Case 3

                FS.Angle = FS.Angle + 90

                ConnectorMath.GetCapAdjust(LineFormatS.Style.BeginArrow, ECAS, LineFormatS.Style.Width)
                ConnectorMath.GetCapAdjust(LineFormatS.Style.EndArrow, ECAE, LineFormatS.Style.Width)

                If ECAS.CapWidth >= ECAE.CapWidth Then
                    ECAMax = DataFileUtils.DeepClone(ECAS)
                Else
                    ECAMax = DataFileUtils.DeepClone(ECAE)
                End If
                CapLenY = ConnectorMath.GetCapScale(ECAMax.LCType, LineFormatS.Style.Width)
                ' Here the full wider cap width is used and halved only for the X offset, with the
                ' same floor of 1.
                YadjWidth = Max2(ECAS.CapWidth, ECAE.CapWidth)
                If YadjWidth <= 0 Then YadjWidth = 1

                FS.Bounds.Y = Min2(LinePointS.BY1, LinePointS.BY2) - ECAS.CapLength * CapLenY - 0.5
                FS.Bounds.Height = Math.Abs(LinePointS.BY2 - LinePointS.BY1) + (ECAS.CapLength + ECAE.CapLength) * CapLenY + 1
                FS.Bounds.X = Min2(LinePointS.BX1, LinePointS.BX2) - YadjWidth / 2 * CapLenY - 0.5
                FS.Bounds.Width = Math.Abs(LinePointS.BX2 - LinePointS.BX1) + YadjWidth * CapLenY + 1

                '--------------------------------------------
                'handle arrows
                '-------------
            Case 2

                ' The diagonal case turns the fill 45 degrees.
                FS.Angle = FS.Angle + 45

                'get X and Y adjust for arrows and caps
                ConnectorMath.GetCapAdjust(LineFormatS.Style.BeginArrow, ECAS, LineFormatS.Style.Width)
                ConnectorMath.GetCapAdjust(LineFormatS.Style.EndArrow, ECAE, LineFormatS.Style.Width)

                ' GetRotatedBounds returns the X extent in a and b and the Y extent in p and q
                ' through ByRef.
                ConnectorMath.GetRotatedBounds(LinePointS.X1, LinePointS.Y1, LinePointS.X2, LinePointS.Y2, LineFormatS.Style.Width, ECAS, ECAE, a, b, p, q)

                ' A gradient brush (BrushType 2 with a nonzero GradientType) gets the exact
                ' extent. Every other fill gets half a pixel of padding on each side.
                If FS.BrushType = 2 And FS.GradientType <> 0 Then
                    FS.Bounds.Y = p
                    FS.Bounds.Height = Math.Abs(p - q)
                    FS.Bounds.X = a
                    FS.Bounds.Width = Math.Abs(a - b)
                Else
                    FS.Bounds.Y = p - 0.5
                    FS.Bounds.Height = Math.Abs(q - p) + 1
                    FS.Bounds.X = a - 0.5
                    FS.Bounds.Width = Math.Abs(b - a) + 1
                End If

        End Select

        '=======================================================
        'finally draw it

        CreateFillBrushWithTransparency(1, FS, LineFormatS.Transparency, ThisPenBrush)
        ' The pen takes its colour and pattern from the brush just built and its width from the
        ' line style.
        ThisPen = New Pen(ThisPenBrush, LineFormatS.Style.Width)
        ' Index 0 sets the begin cap and index 1 the end cap, each from its own arrow choice.
        ApplyArrowCap(0, LineFormatS.Style.BeginArrow, ThisPen)
        ApplyArrowCap(1, LineFormatS.Style.EndArrow, ThisPen)
        ApplyDashPattern(LineFormatS.Style.Pattern.PatternChoice, ThisPen)
        ' The brush is disposed only after the pen has been constructed and fully configured.
        ThisPenBrush.Dispose()

    End Sub

#End Region

End Module
