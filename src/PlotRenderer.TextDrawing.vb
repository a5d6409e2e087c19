' Draws the plot's user-defined line segments and its text elements onto a GDI+ Graphics object,
' and provides small helpers for measuring, range checks, number parsing and alpha conversion.
' Active lines go from data values to pixel coordinates through the axis scaling and the MetaType
' slope and intercept, are clipped to the axis rectangle, and are then drawn. The text routines
' share one pattern: build a Font from the bold, italic and underline flags, build a brush whose
' alpha comes from TransparencyToAlpha, set the context's TextRenderingHint, move the anchor by
' ShiftH and ShiftV, and call DrawString. The rotating routines change the context's transform
' through TranslateTransform and RotateAboutPoint, then call ResetTransform, so any transform the
' caller had set is lost. MeasureTextLineHeight and AdvanceTextLine act as a vertical layout
' cursor for stacking text lines.
Option Strict Off
Option Explicit On

Imports System.Drawing.Imaging
Imports System.Drawing.Text
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Printing
Imports System
Imports System.Drawing.Drawing2D


Partial Module PlotRenderer

    ''' <summary>
    ''' Draws each active line whose four endpoint values are numeric. The line is converted to
    ''' pixels and clipped to the plot area before drawing. The clip region is narrowed to the axis
    ''' rectangle while the lines are drawn and is restored before returning.
    ''' </summary>
    Public Sub DrawActiveLines(ByVal lNumActiveLines As Integer, ByVal ActiveLinesArray() As PlotStructures.ActiveLineStructure, ByVal lMeta As PlotStructures.MetaType, ByVal lYAxis As PlotStructures.AxisParmsType, ByVal lXAxis As PlotStructures.AxisParmsType, ByRef lGraphicsContext As Drawing.Graphics)
        '**************************************************************************************
        '*  DrawActiveLines Subroutine
        '*    This subroutine draws the active lines
        '*
        '*    Parameters
        '*      Inputs
        '*        lNumActiveLines                      Passed Integer
        '*        ActiveLinesArray                     Passed Array of ActiveLineStructures
        '*      Outputs
        '*        None
        '*
        '**************************************************************************************
        Dim clipRect As Drawing.RectangleF
        Dim clipResult As Integer
        ' The caller's clip is saved here so the restore at the end leaves the context as it was
        ' found.
        Dim oldClip As Drawing.RectangleF = lGraphicsContext.ClipBounds
        Dim clipHeight, clipWidth As Single
        ' Minimum and maximum are taken because the pixel axis ends can come in either order. For
        ' example, AxisBottom 400 and AxisTop 50 give minY 50 and maxY 400, so the clip rectangle
        ' starts at y 50 with height 350.
        Dim minX As Single = MathHelper.Min2(lMeta.AxisLeft, lMeta.AxisRight)
        Dim maxX As Single = MathHelper.Max2(lMeta.AxisLeft, lMeta.AxisRight)
        Dim minY As Single = MathHelper.Min2(lMeta.AxisBottom, lMeta.AxisTop)
        Dim maxY As Single = MathHelper.Max2(lMeta.AxisBottom, lMeta.AxisTop)
        ' Each clip side is at least one pixel, so an axis with equal ends still gives a non-empty
        ' clip rectangle.
        clipHeight = MathHelper.Max2(maxY - minY, 1.0F)
        clipWidth = MathHelper.Max2(maxX - minX, 1.0F)
        clipRect = New Drawing.RectangleF(minX, minY, clipWidth, clipHeight)
        lGraphicsContext.SetClip(clipRect)
        Dim clipX1, clipX2, clipY1, clipY2 As Integer
        Dim lineIndex, x1Pixel, x2Pixel, y1Pixel, y2Pixel As Integer
        ' The loop is 1-based, so element 0 of ActiveLinesArray is never read. The array must have
        ' an upper bound of at least lNumActiveLines, and a count of zero or less draws nothing.
        For lineIndex = 1 To lNumActiveLines
            With ActiveLinesArray(lineIndex)
                If (.Active <> 0) Then
                    ' A line is skipped unless Active is nonzero and all four endpoints pass
                    ' IsNumeric. This keeps blank or text entries out of the scaling arithmetic.
                    If IsNumeric(.Y1) Then
                        If IsNumeric(.Y2) Then
                            If IsNumeric(.X1) Then
                                If IsNumeric(.X2) Then
                                    ' Each endpoint is mapped as scaled value times slope plus
                                    ' intercept, and CInt rounds to the nearest integer with ties
                                    ' going to even. For example, a scaled Y of 2.5 with SlopeY
                                    ' -40 and InterceptY 400 gives pixel 300.
                                    y1Pixel = CInt(ScaledAxisValue(.Y1, lYAxis.Scale, lYAxis.LogBaseId) * lMeta.SlopeY + lMeta.InterceptY)
                                    y2Pixel = CInt(ScaledAxisValue(.Y2, lYAxis.Scale, lYAxis.LogBaseId) * lMeta.SlopeY + lMeta.InterceptY)
                                    x1Pixel = CInt(ScaledAxisValue(.X1, lXAxis.Scale, lXAxis.LogBaseId) * lMeta.SlopeX + lMeta.InterceptX)
                                    x2Pixel = CInt(ScaledAxisValue(.X2, lXAxis.Scale, lXAxis.LogBaseId) * lMeta.SlopeX + lMeta.InterceptX)
                                    ' ClipSegment takes the segment and the integer axis bounds,
                                    ' and returns a result code in clipResult and the clipped
                                    ' endpoints in clipX1, clipY1, clipX2 and clipY2.
                                    ArrowRenderer.ClipSegment(x1Pixel, y1Pixel, x2Pixel, y2Pixel, CInt(minX), CInt(minY), CInt(maxX), CInt(maxY), clipResult, clipX1, clipY1, clipX2, clipY2)
                                    ' Result codes 0, 1 and 2 each draw the clipped endpoints in
                                    ' the same way. Any other code leaves that line undrawn.
                                    Select Case clipResult
                                        Case 0
                                            ArrowRenderer.DrawGuardedLine(2, clipX1, clipY1, clipX2, clipY2, .Line, lGraphicsContext)
                                        Case 1
                                            ArrowRenderer.DrawGuardedLine(2, clipX1, clipY1, clipX2, clipY2, .Line, lGraphicsContext)
                                        Case 2
                                            ArrowRenderer.DrawGuardedLine(2, clipX1, clipY1, clipX2, clipY2, .Line, lGraphicsContext)
                                    End Select
                                End If
                            End If
                        End If
                    End If
                End If
            End With
        Next lineIndex
        ' Restoring the saved clip here means later drawing on the same context is not limited to
        ' the axis rectangle.
        lGraphicsContext.SetClip(oldClip)
    End Sub

    ''' <summary>
    ''' Rotates later drawing about the device point (viewPortX, viewPortY) by composing onto
    ''' whatever transform is already set. A zero angle leaves the transform unchanged. Callers are
    ''' expected to call ResetTransform once the rotated drawing is done.
    ''' </summary>
    Public Sub RotateAboutPoint(ByRef lGraphicsContext As Drawing.Graphics, ByVal viewPortX As Integer, ByVal viewPortY As Integer, ByVal sngDegreesOfRotation As Single)
        '**************************************************************************************
        '*  RotateAboutPoint Subroutine
        '*    This subroutine sets up the transform to rotate the coordinate system
        '*
        '*    Parameters
        '*      Inputs
        '*        lGraphicsContext                     Passed Graphics
        '*        viewPortX                            Passed Integer
        '*        viewPortY                            Passed Integer
        '*        sngDegreesOfRotation                 Passed Single
        '*      Outputs
        '*        None
        '*
        '**************************************************************************************
        If (sngDegreesOfRotation <> 0) Then
            ' With MatrixOrder.Append the three steps are applied in this order: move the pivot to
            ' the origin, rotate, then move back. For a 90 degree angle, a point 10 pixels right
            ' of the pivot ends up 10 pixels below it, because GDI+ y grows downward.
            lGraphicsContext.TranslateTransform(-viewPortX, -viewPortY, System.Drawing.Drawing2D.MatrixOrder.Append)
            lGraphicsContext.RotateTransform(sngDegreesOfRotation, System.Drawing.Drawing2D.MatrixOrder.Append)
            lGraphicsContext.TranslateTransform(viewPortX, viewPortY, System.Drawing.Drawing2D.MatrixOrder.Append)
        End If
    End Sub

    ''' <summary>
    ''' Returns the pixel height of a text line, rounded up by the 0.9 bias, using the height
    ''' measured by TextMeasure.TextHNAndVNWithoutMargin. The line's margins are included only for
    ''' box row 1.
    ''' </summary>
    Public Function MeasureTextLineHeight(ByVal lBoxRow As Integer, ByRef lTextLine As PlotStructures.TextLineStructure, ByRef lGraphicsContext As Drawing.Graphics) As Integer
        '**************************************************************************************
        '*  MeasureTextLineHeight Function
        '*    This function returns the height of a line of text, with its margins in a box
        '*
        '*    Parameters
        '*      Inputs
        '*        lBoxRow                              Passed Integer
        '*        lTextLine                            Passed TextLineStructure
        '*      Outputs
        '*        MeasureTextLineHeight                Set Integer
        '*
        '**************************************************************************************
        Dim textHeight As Single
        Dim textWidth As Single
        '
        TextMeasure.TextHNAndVNWithoutMargin(lTextLine, textWidth, textHeight, lGraphicsContext)
        ' Only the first row of a box carries MarginAbove and MarginBelow. Other rows, and callers
        ' passing 0 such as AdvanceTextLine and DrawAxisLabel, get the bare text height.
        If (lBoxRow = 1) Then
            ' Adding 0.9 before CInt pushes most fractional heights up a pixel. A height of 12.3
            ' gives 13, and 12.0 gives 12.9 and then 13. A height of 12.6 gives 13.5, which CInt
            ' rounds to the even value 14.
            MeasureTextLineHeight = CInt(textHeight + 0.9R) + lTextLine.MarginAbove + lTextLine.MarginBelow
        Else
            MeasureTextLineHeight = CInt(textHeight + 0.9R)
        End If
        '
    End Function


    ''' <summary>
    ''' Moves a running vertical position past one text line and reports where that line's text
    ''' starts. Lines with empty text, or that are not active, leave both lPosition and lLineTop
    ''' untouched.
    ''' </summary>
    Public Sub AdvanceTextLine(ByRef lPosition As Integer, ByRef lLineTop As Integer, ByRef lGraphicsContext As Drawing.Graphics, ByRef lTextLine As PlotStructures.TextLineStructure)
        '**************************************************************************************
        '*  AdvanceTextLine Subroutine
        '*    This subroutine moves the vertical position past an active line of text
        '*    and its margins and returns the top of the line
        '*
        '*    Parameters
        '*      Inputs
        '*        lPosition                            Passed Integer
        '*        lTextLine                            Passed TextLineStructure
        '*      Outputs
        '*        lPosition                            Set Integer
        '*        lLineTop                             Set Integer
        '*
        '**************************************************************************************
        '
        If ((Len(lTextLine.Text) > 0) And (lTextLine.Active)) Then
            '  the label is defined and the label is active
            lPosition = lPosition + lTextLine.MarginAbove
            ' The line top is recorded after the top margin, so it marks where the text itself
            ' begins.
            lLineTop = lPosition
            ' The height is requested with row 0 so it excludes margins, which are added
            ' separately here. For example, position 100 with MarginAbove 4, height 13 and
            ' MarginBelow 2 gives lLineTop 104 and a new lPosition of 119.
            lPosition = lPosition + MeasureTextLineHeight(0, lTextLine, lGraphicsContext)
            lPosition = lPosition + lTextLine.MarginBelow
        End If
        '
    End Sub

    ''' <summary>
    ''' Draws one text line inside a layout rectangle whose left edge, width and top come from the
    ''' passed pixel values and the text's measured size. Horizontal placement inside the rectangle
    ''' follows HortAlign. LineAlignment keeps the StringFormat default.
    ''' </summary>
    Public Sub DrawTextLineInBox(ByVal Line As PlotStructures.TextLineStructure, ByVal x1Pixel As Integer, ByVal x2Pixel As Integer, ByVal y1Pixel As Integer, ByVal y2Pixel As Integer, ByVal xAxisPixel As Integer, ByVal yAxisPixel As Integer, ByRef lGraphicsContext As Drawing.Graphics)
        '*****************************************************************************
        '*   DrawTextLineInBox Subroutine
        '*    This subroutine displays the plot legend
        '*
        '*     Parameters
        '*       Inputs
        '*         Line                                  Passed structure
        '*         x1Pixel                               Passed Integer
        '*         x2Pixel                               Passed Integer
        '*         y1Pixel                               Passed Integer
        '*         y2Pixel                               Passed Integer
        '*         xAxisPixel                            Passed Integer
        '*         yAxisPixel                            Passed Integer
        '*       Outputs
        '*         None
        '*
        '*****************************************************************************
        Dim boxWidth As Single
        Dim textBrush As Drawing.Brush
        Dim boxHeight As Single
        Dim textFont As Drawing.Font
        Dim textStyle As Drawing.FontStyle
        ' Only horizontal alignment is taken from the line. The rectangle is exactly textHeight
        ' tall, so vertical alignment has little room to act.
        Dim textFormat As New Drawing.StringFormat
        '
        textFormat.Alignment = Line.HortAlign
        ' set the text characteristics and then create the font object
        textStyle = FontStyle.Regular
        ' The style flags are OR-ed together. Bold plus Italics, for example, gives FontStyle.Bold
        ' Or FontStyle.Italic.
        If (Line.Font.Bold <> 0) Then
            textStyle = textStyle Or Drawing.FontStyle.Bold
        End If
        If (Line.Font.Italics <> 0) Then
            textStyle = textStyle Or Drawing.FontStyle.Italic
        End If
        If (Line.Font.Underline <> 0) Then
            textStyle = textStyle Or Drawing.FontStyle.Underline
        End If
        textFont = New Drawing.Font(Line.Font.FontName, Line.Font.Size, textStyle)
        ' Color.FromArgb(alpha, color) keeps the red, green and blue of Line.Color and replaces
        ' its alpha with the converted transparency.
        textBrush = New Drawing.SolidBrush(Drawing.Color.FromArgb(TransparencyToAlpha(Line.Transparency), Drawing.Color.FromArgb(Line.Color)))
        ' set the text quality
        lGraphicsContext.TextRenderingHint = Globals.TextRenderingQuality
        Dim posX As Integer
        Dim posY As Integer
        posX = x1Pixel
        ' The top of the text rectangle is taken from xAxisPixel, not from y1Pixel or y2Pixel.
        posY = xAxisPixel
        ' ShiftH moves the text right. ShiftV is subtracted because pixel y grows downward, so a
        ' positive ShiftV moves the text up.
        posX = posX + Line.ShiftH
        posY = posY - Line.ShiftV
        Dim rectLeft, textHeight, textWidth As Single
        Dim startX As Single = posX
        Dim startY As Single = posY
        ' The measured width decides which rectangle is used below, and the measured height sets
        ' the rectangle's height.
        TextMeasure.TextHNAndVNWithoutMargin(Line, textWidth, textHeight, lGraphicsContext)
        boxWidth = System.Math.Abs(x1Pixel - x2Pixel)
        boxHeight = System.Math.Abs(y1Pixel - y2Pixel)
        '
        If (boxWidth > textWidth) Then
            rectLeft = posX
        Else
            rectLeft = y1Pixel
            boxWidth = boxHeight
        End If
        ' The rectangle height is the bare text height, so text that wraps past one line is
        ' clipped by DrawString's layout rectangle.
        Dim textRect As New Drawing.RectangleF(rectLeft, posY, boxWidth, textHeight)
        lGraphicsContext.DrawString(Line.Text, textFont, textBrush, textRect, textFormat)
        ' cleanup
        textBrush.Dispose()
        textFont.Dispose()
        textFormat.Dispose()
    End Sub


    ''' <summary>
    ''' Draws a text line anchored at a single point rather than in a rectangle. The point's x comes
    ''' from x1Pixel and its y from x2Pixel, each moved by the line's shifts.
    ''' </summary>
    Public Sub DrawTextAt(ByRef lGraphicsContext As Drawing.Graphics, ByVal TextLine As PlotStructures.TextLineStructure, ByVal x1Pixel As Integer, ByVal x2Pixel As Integer, ByVal y1Pixel As Integer, ByVal y2Pixel As Integer, ByVal xAxisPixel As Integer, ByVal yAxisPixel As Integer)
        '*****************************************************************************
        '*   DrawTextAt Subroutine
        '*    This subroutine displays the text lines of the legend
        '*
        '*     Parameters
        '*       Inputs
        '*         lGraphicsContext                       Passed Graphics
        '*         TextLine                               Passed Structure
        '*         x1Pixel                                Passed Integer
        '*         x2Pixel                                Passed Integer
        '*         y1Pixel                                Passed Integer
        '*         y2Pixel                                Passed Integer
        '*         xAxisPixel                             Passed Integer
        '*         yAxisPixel                             Passed Integer
        '*       Outputs
        '*         None
        '*
        '*****************************************************************************
        ' create the brush for the text
        Dim textBrush As Drawing.Brush
        Dim textFont As Drawing.Font
        Dim textStyle As Drawing.FontStyle
        Dim textFormat As New Drawing.StringFormat
        '
        textFormat.Alignment = TextLine.HortAlign
        ' With the point overload of DrawString, Alignment and LineAlignment are measured from the
        ' anchor point. For example, Center and Center center the text on the point.
        textFormat.LineAlignment = TextLine.VertAlign
        '
        ' set the text characteristics and then create the font object
        textStyle = FontStyle.Regular
        If (TextLine.Font.Bold <> 0) Then
            textStyle = textStyle Or Drawing.FontStyle.Bold
        End If
        If (TextLine.Font.Italics <> 0) Then
            textStyle = textStyle Or Drawing.FontStyle.Italic
        End If
        If (TextLine.Font.Underline <> 0) Then
            textStyle = textStyle Or Drawing.FontStyle.Underline
        End If
        textFont = New Drawing.Font(TextLine.Font.FontName, TextLine.Font.Size, textStyle)
        textBrush = New Drawing.SolidBrush(Drawing.Color.FromArgb(TransparencyToAlpha(TextLine.Transparency), Drawing.Color.FromArgb(TextLine.Color)))
        ' The rendering hint is set on the shared context and stays in effect for later drawing on
        ' it.
        lGraphicsContext.TextRenderingHint = Globals.TextRenderingQuality
        Dim posX As Integer
        Dim posY As Integer
        posX = x1Pixel
        ' The vertical anchor is read from x2Pixel.
        posY = x2Pixel
        posX = posX + TextLine.ShiftH
        posY = posY - TextLine.ShiftV
        lGraphicsContext.DrawString(TextLine.Text, textFont, textBrush, posX, posY, textFormat)
        ' cleanup
        textBrush.Dispose()
        textFont.Dispose()
        textFormat.Dispose()
        '
    End Sub

    Public Sub DrawTextAt(ByRef lGraphicsContext As Drawing.Graphics, ByRef text As String, ByRef x1Pixel As Integer, ByRef x2Pixel As Integer, ByRef y1Pixel As Integer, ByRef y2Pixel As Integer, ByRef xAxisPixel As Integer, ByRef yAxisPixel As Integer)
        '*****************************************************************************
        '*   DrawTextAt Subroutine
        '*    This subroutine displays the text lines of the legend
        '*
        '*     Parameters
        '*       Inputs
        '*         lGraphicsContext                       Passed Graphics
        '*         text                                   Passed String
        '*         x1Pixel                                Passed Integer
        '*         x2Pixel                                Passed Integer
        '*         y1Pixel                                Passed Integer
        '*         y2Pixel                                Passed Integer
        '*         xAxisPixel                             Passed Integer
        '*         yAxisPixel                             Passed Integer
        '*       Outputs
        '*         None
        '*
        '*****************************************************************************
    End Sub
    Public Sub DrawTextAt(ByRef lGraphicsContext As Integer, ByRef text As String, ByRef x1Pixel As Integer, ByRef x2Pixel As Integer, ByRef y1Pixel As Integer, ByRef y2Pixel As Integer, ByRef xAxisPixel As Integer, ByRef yAxisPixel As Integer)
        '*****************************************************************************
        '*   DrawTextAt Subroutine
        '*    This subroutine displays the text lines of the legend
        '*
        '*     Parameters
        '*       Inputs
        '*         lGraphicsContext                       Passed Integer
        '*         text                                   Passed String
        '*         x1Pixel                                Passed Integer
        '*         x2Pixel                                Passed Integer
        '*         y1Pixel                                Passed Integer
        '*         y2Pixel                                Passed Integer
        '*         xAxisPixel                             Passed Integer
        '*         yAxisPixel                             Passed Integer
        '*       Outputs
        '*         None
        '*
        '*****************************************************************************
    End Sub
    ''' <summary>
    ''' Draws a text line in a rectangle of the given measured size, rotated about an anchor that
    ''' depends on lPositionCase and the line's Rotation in degrees. For non-special angles, the
    ''' anchor offsets come from trigonometry or AxisTickCalculator.RotatePoint. The routine ends
    ''' with ResetTransform, which clears every transform on the context.
    ''' </summary>
    Public Sub DrawRotatedTextLine(ByVal lTextLine As PlotStructures.TextLineStructure, ByVal textWidth As Single, ByVal textHeight As Single, ByVal lPosX As Integer, ByVal lPosY As Integer, ByVal lPositionCase As Integer, ByRef lGraphicsContext As Drawing.Graphics)
        '*****************************************************************************
        '*   DrawRotatedTextLine Subroutine
        '*    This subroutine draws the string of characters at the set position allowing for
        '*       rotation.
        '*
        '*     Parameters
        '*       Inputs
        '*         lTextLine                              Passed TextLineStructure
        '*         textWidth                              Passed Single
        '*         textHeight                             Passed Single
        '*         lPosX                                  Passed Integer
        '*         lPosY                                  Passed Integer
        '*         lPositionCase                          Passed Integer
        '*         lGraphicsContext                       Passed Graphics
        '*       Outputs
        '*         None
        '*
        '*****************************************************************************
        '
        Dim degreesOfRotation As Single
        Dim rotation As Integer
        Dim textBrush As Drawing.Brush
        Dim textFont As Drawing.Font
        Dim textStyle As Drawing.FontStyle
        Dim textFormat As Drawing.StringFormat
        Dim posX, posY As Integer
        Dim textRect As Drawing.RectangleF
        Dim shiftH As Integer = lTextLine.ShiftH
        Dim shiftV As Integer = lTextLine.ShiftV
        rotation = lTextLine.Rotation
        ' The stored angle is turned into 360 minus itself before being given to GDI+. GDI+ turns
        ' positive angles clockwise on screen, so a Rotation of 90 becomes 270 and the text reads
        ' counterclockwise, bottom to top.
        degreesOfRotation = 360 - rotation

        ' create a format object to control placement of the string
        textFormat = New Drawing.StringFormat
        ' These alignments act inside the textWidth by textHeight rectangle built after the
        ' transform is set.
        textFormat.Alignment = lTextLine.HortAlign
        textFormat.LineAlignment = lTextLine.VertAlign

        ' set the text characteristics and then create the font object
        textStyle = FontStyle.Regular
        If (lTextLine.Font.Bold <> 0) Then
            textStyle = textStyle Or Drawing.FontStyle.Bold
        End If
        If (lTextLine.Font.Italics <> 0) Then
            textStyle = textStyle Or Drawing.FontStyle.Italic
        End If
        If (lTextLine.Font.Underline <> 0) Then
            textStyle = textStyle Or Drawing.FontStyle.Underline
        End If
        textFont = New Drawing.Font(lTextLine.Font.FontName, lTextLine.Font.Size, textStyle)

        textBrush = New Drawing.SolidBrush(Drawing.Color.FromArgb(TransparencyToAlpha(lTextLine.Transparency), Drawing.Color.FromArgb(lTextLine.Color)))

        ' set the text quality
        lGraphicsContext.TextRenderingHint = Globals.TextRenderingQuality

        Dim Bx As Integer = 0

        ' position the string
        posX = lPosX
        posY = lPosY
        Dim offsetX, offsetY As Integer

        ' now draw the text, depending upon how it is justified;
        Select Case lPositionCase
            ' Position case 1: the anchor is shifted only. Plus or minus 90 degrees also centers
            ' the rotated text along the anchor's vertical, and other angles lift it by half its
            ' height.
            Case 1
                Select Case rotation
                    ' At 90 degrees, the unrotated text runs along the vertical after rotation.
                    ' Adding half the width to y centers it. For example, width 80 moves the
                    ' anchor down 40 before the upward ShiftV.
                    Case 90
                        posX = posX + shiftH
                        posY = posY - (shiftV - textWidth / 2)
                    Case -90
                        posX = posX + (shiftH + textHeight)
                        posY = posY - (shiftV + textWidth / 2)
                    ' The half-height translation is appended before the rotation, so it moves the
                    ' text in its own frame. This centers the text's height on the anchor.
                    Case Else
                        posX = posX + shiftH
                        posY = posY - shiftV
                        lGraphicsContext.TranslateTransform(0, -textHeight / 2, System.Drawing.Drawing2D.MatrixOrder.Append)
                End Select
            ' Position case 0: the text sits to the left of the anchor. At other angles, the
            ' translation by the full width and half the height makes the text end at the anchor
            ' and centers it vertically.
            Case 0
                ' the element is in the left margin and text is centered vertically
                Select Case rotation
                    Case 90
                        ' At 90 degrees, the rotated text occupies the strip to the left of x, so
                        ' the anchor moves left by one text height.
                        posX = posX + (shiftH - textHeight)
                        posY = posY - (shiftV - textWidth / 2)
                    Case -90
                        posX = posX + shiftH
                        posY = posY - (shiftV + textWidth / 2)
                    Case Else
                        posX = posX + shiftH
                        posY = posY - shiftV
                        lGraphicsContext.TranslateTransform(-textWidth, -textHeight / 2, System.Drawing.Drawing2D.MatrixOrder.Append)
                End Select
            ' Position case 2: for angle 0, the text is centered horizontally on the anchor and
            ' raised by its full height.
            Case 2
                ' the element is positioned in the bottom margin and text is centered horizontally
                Select Case rotation
                    Case 0
                        posX = posX + (shiftH - textWidth / 2)
                        posY = posY - (shiftV + textHeight)
                    Case Else
                        ' For positive angles, the offset is half the text height projected with
                        ' sine and cosine of 90 minus the angle. offsetX and offsetY are Integer,
                        ' so the results are rounded. For example, height 14 at 45 degrees gives
                        ' about -4.95 and 4.95, stored as -5 and 5.
                        If rotation > 0 Then
                            offsetX = -textHeight / 2 * ConnectorMath.SinDegrees(90 - rotation)
                            offsetY = textHeight / 2 * ConnectorMath.CosDegrees(90 - rotation)
                        Else
                            ' Negative angles get the offset from RotatePoint applied to (half
                            ' height, width) at 90 plus the angle.
                            AxisTickCalculator.RotatePoint(
                                textHeight / 2, textWidth, 90 + rotation, offsetX, offsetY)

                        End If
                        posX = posX + (shiftH + offsetX)
                        posY = posY - (shiftV + offsetY)
                End Select
            ' Position case 3: angle 0 centers the text horizontally on the anchor. Other angles
            ' get an offset from RotatePoint, using a different starting point for negative and
            ' positive angles.
            Case 3
                ' the element is positioned in the left margin and text is rotated
                Select Case rotation
                    Case 0
                        posX = posX + (shiftH - textWidth / 2)
                        posY = posY - shiftV
                    Case Else
                        If rotation < 0 Then
                            AxisTickCalculator.RotatePoint(0, textHeight / 2, rotation, offsetX, offsetY)

                        Else
                            AxisTickCalculator.RotatePoint(-textWidth + textHeight / 6, textHeight / 3, rotation, offsetX, offsetY)

                        End If

                        posX = posX + (shiftH + offsetX)
                        posY = posY - (shiftV + offsetY)
                End Select
        End Select

        ' set the rotation point for the string
        RotateAboutPoint(lGraphicsContext, posX, posY, degreesOfRotation)

        ' The rectangle's top-left corner is the pivot used by RotateAboutPoint, so the rotation
        ' swings the text about that corner.
        textRect = New Drawing.RectangleF(posX, posY, textWidth, textHeight)
        lGraphicsContext.DrawString(lTextLine.Text, textFont, textBrush, textRect, textFormat)
        If (Bx = 1) Then
            Dim outlineRect As New Drawing.Rectangle(textRect.X, textRect.Y, textRect.Width, textRect.Height)
            lGraphicsContext.DrawRectangle(Drawing.Pens.Crimson, outlineRect)
            Dim cornerRect As New Drawing.Rectangle(textRect.X, textRect.Y, 3, 3)
            lGraphicsContext.FillRectangle(Drawing.Brushes.Purple, cornerRect)

        End If
        ' ResetTransform sets the identity transform, undoing the translations and rotation above
        ' along with any transform the caller had set.
        lGraphicsContext.ResetTransform()
        textBrush.Dispose()
        textFont.Dispose()
        textFormat.Dispose()

    End Sub
    ''' <summary>
    ''' Works like DrawRotatedTextLine, with one difference: position case 1 applies only ShiftH and
    ''' ShiftV. There is no angle-dependent centering and no half-height translation, so the
    ''' rectangle's corner sits exactly at the shifted anchor.
    ''' </summary>
    Public Sub DrawTextLineAlternate(ByVal lTextLine As PlotStructures.TextLineStructure, ByVal textWidth As Single, ByVal textHeight As Single, ByVal lPosX As Integer, ByVal lPosY As Integer, ByVal lPositionCase As Integer, ByRef lGraphicsContext As Drawing.Graphics)
        '*****************************************************************************
        '*   DrawTextLineAlternate Subroutine
        '*    This subroutine draws the string of characters at the set position allowing for
        '*       rotation.
        '*
        '*     Parameters
        '*       Inputs
        '*         lTextLine                              Passed TextLineStructure
        '*         textWidth                              Passed Single
        '*         textHeight                             Passed Single
        '*         lPosX                                  Passed Integer
        '*         lPosY                                  Passed Integer
        '*         lPositionCase                          Passed Integer
        '*         lGraphicsContext                       Passed Graphics
        '*       Outputs
        '*         None
        '*
        '*****************************************************************************
        '
        Dim degreesOfRotation As Single
        Dim rotation As Integer
        Dim textBrush As Drawing.Brush
        Dim textFont As Drawing.Font
        Dim textStyle As Drawing.FontStyle
        Dim textFormat As Drawing.StringFormat
        Dim posX, posY As Integer
        Dim textRect As Drawing.RectangleF
        Dim shiftH As Integer = lTextLine.ShiftH
        Dim shiftV As Integer = lTextLine.ShiftV
        rotation = lTextLine.Rotation
        degreesOfRotation = 360 - rotation

        ' create a format object to control placement of the string
        textFormat = New Drawing.StringFormat
        textFormat.Alignment = lTextLine.HortAlign
        textFormat.LineAlignment = lTextLine.VertAlign

        ' set the text characteristics and then create the font object
        textStyle = FontStyle.Regular
        If (lTextLine.Font.Bold <> 0) Then
            textStyle = textStyle Or Drawing.FontStyle.Bold
        End If
        If (lTextLine.Font.Italics <> 0) Then
            textStyle = textStyle Or Drawing.FontStyle.Italic
        End If
        If (lTextLine.Font.Underline <> 0) Then
            textStyle = textStyle Or Drawing.FontStyle.Underline
        End If
        textFont = New Drawing.Font(lTextLine.Font.FontName, lTextLine.Font.Size, textStyle)

        textBrush = New Drawing.SolidBrush(Drawing.Color.FromArgb(TransparencyToAlpha(lTextLine.Transparency), Drawing.Color.FromArgb(lTextLine.Color)))

        ' set the text quality
        lGraphicsContext.TextRenderingHint = Globals.TextRenderingQuality

        Dim Bx As Integer = 0

        ' position the string
        posX = lPosX
        posY = lPosY
        Dim offsetX, offsetY As Integer

        ' now draw the text, depending upon how it is justified;
        Select Case lPositionCase
            ' Without the extra offset, a rotated line in case 1 pivots about the plain shifted
            ' anchor.
            Case 1
                posX = posX + shiftH
                posY = posY - shiftV
            Case 0
                Select Case rotation
                    Case 90
                        posX = posX + (shiftH - textHeight)
                        posY = posY - (shiftV - textWidth / 2)
                    Case -90
                        posX = posX + shiftH
                        posY = posY - (shiftV + textWidth / 2)
                    Case Else
                        posX = posX + shiftH
                        posY = posY - shiftV
                        ' This translation is appended before RotateAboutPoint, so it shifts the
                        ' text in its unrotated frame.
                        lGraphicsContext.TranslateTransform(-textWidth, -textHeight / 2, System.Drawing.Drawing2D.MatrixOrder.Append)
                End Select
            Case 2
                ' the element is positioned in the bottom margin and text is centered horizontally
                Select Case rotation
                    Case 0
                        posX = posX + (shiftH - textWidth / 2)
                        posY = posY - (shiftV + textHeight)
                    Case Else
                        ' This uses the same half-height projection as DrawRotatedTextLine, again
                        ' rounded into Integer offsets.
                        If rotation > 0 Then
                            offsetX = -textHeight / 2 * ConnectorMath.SinDegrees(90 - rotation)
                            offsetY = textHeight / 2 * ConnectorMath.CosDegrees(90 - rotation)
                        Else
                            AxisTickCalculator.RotatePoint(
                                textHeight / 2, textWidth, 90 + rotation, offsetX, offsetY)
                        End If
                        posX = posX + (shiftH + offsetX)
                        posY = posY - (shiftV + offsetY)
                End Select
            Case 3
                ' the element is positioned in the left margin and text is rotated
                Select Case rotation
                    Case 0
                        posX = posX + (shiftH - textWidth / 2)
                        posY = posY - shiftV
                    Case Else
                        If rotation < 0 Then
                            AxisTickCalculator.RotatePoint(0, textHeight / 2, rotation, offsetX, offsetY)
                        Else
                            AxisTickCalculator.RotatePoint(-textWidth + textHeight / 6, textHeight / 3, rotation, offsetX, offsetY)
                        End If

                        posX = posX + (shiftH + offsetX)
                        posY = posY - (shiftV + offsetY)
                End Select
        End Select

        ' set the rotation point for the string
        RotateAboutPoint(lGraphicsContext, posX, posY, degreesOfRotation)

        textRect = New Drawing.RectangleF(posX, posY, textWidth, textHeight)
        lGraphicsContext.DrawString(lTextLine.Text, textFont, textBrush, textRect, textFormat)
        If (Bx = 1) Then
            Dim outlineRect As New Drawing.Rectangle(textRect.X, textRect.Y, textRect.Width, textRect.Height)
            lGraphicsContext.DrawRectangle(Drawing.Pens.Crimson, outlineRect)
            Dim cornerRect As New Drawing.Rectangle(textRect.X, textRect.Y, 3, 3)
            lGraphicsContext.FillRectangle(Drawing.Brushes.Purple, cornerRect)

        End If
        ' The transform is cleared before disposal so later drawing on the context starts from
        ' identity.
        lGraphicsContext.ResetTransform()
        textBrush.Dispose()
        textFont.Dispose()
        textFormat.Dispose()

    End Sub

    ''' <summary>
    ''' Draws an axis title in a vertical strip that is one text line wide and spans y1Pixel to
    ''' y2Pixel, starting at the shifted (xPixel, y1Pixel). lAxisCase chooses between two axis
    ''' sides, 0 and 1, which differ mainly in which long edge of the strip the text is aligned to.
    ''' Here lTextLine.Rotation is read as a mode from 0 to 3, not as degrees. Other modes and other
    ''' axis cases draw nothing.
    ''' </summary>
    Public Sub DrawAxisLabel(ByVal lTextLine As PlotStructures.TextLineStructure, ByVal xPixel As Integer, ByVal y1Pixel As Integer, ByVal y2Pixel As Integer, ByVal lAxisCase As Integer, ByRef lGraphicsContext As Drawing.Graphics)

        Dim textBrush As Drawing.Brush
        Dim labelLength As Single
        Dim textFont As Drawing.Font
        Dim textStyle As Drawing.FontStyle
        Dim textFormat As New Drawing.StringFormat
        '
        ' set the text font characteristics and then create the font object
        textStyle = FontStyle.Regular
        If (lTextLine.Font.Bold <> 0) Then
            textStyle = textStyle Or Drawing.FontStyle.Bold
        End If
        If (lTextLine.Font.Italics <> 0) Then
            textStyle = textStyle Or Drawing.FontStyle.Italic
        End If
        If (lTextLine.Font.Underline <> 0) Then
            textStyle = textStyle Or Drawing.FontStyle.Underline
        End If
        textFont = New Drawing.Font(lTextLine.Font.FontName, lTextLine.Font.Size, textStyle)
        textBrush = New Drawing.SolidBrush(Drawing.Color.FromArgb(TransparencyToAlpha(lTextLine.Transparency), Drawing.Color.FromArgb(lTextLine.Color)))
        ' set the text quality
        lGraphicsContext.TextRenderingHint = Globals.TextRenderingQuality
        Dim posX As Integer
        Dim posY As Integer
        posX = xPixel
        posY = y1Pixel
        Dim lineHeight As Single
        Dim labelRect As Drawing.RectangleF
        ' The bare line height, without margins, becomes the strip's width.
        lineHeight = MeasureTextLineHeight(0, lTextLine, lGraphicsContext)
        labelLength = System.Math.Abs(y1Pixel - y2Pixel)
        posX = posX + lTextLine.ShiftH
        posY = posY - lTextLine.ShiftV
        ' The strip is lineHeight wide and as tall as the axis span. For example, y1Pixel 50 and
        ' y2Pixel 350 give a 300 pixel tall strip.
        labelRect = New Drawing.RectangleF(posX, posY, lineHeight, labelLength)
        ' position the string; text is rotated
        If (lAxisCase = 0) Then
            Dim charIndex As Integer
            Dim lastIndex As Integer
            Dim stackedText As String
            '
            Select Case lTextLine.Rotation
                ' Mode 0: vertical text flipped 180 degrees so it reads bottom to top.
                Case 0
                    textFormat.FormatFlags = StringFormatFlags.DirectionVertical
                    ' Near and Far are swapped because the 180 degree flip reverses the direction
                    ' along the strip. Center stays Center.
                    Select Case lTextLine.HortAlign
                        Case StringAlignment.Far
                            textFormat.Alignment = StringAlignment.Near
                        Case StringAlignment.Near
                            textFormat.Alignment = StringAlignment.Far
                        Case StringAlignment.Center
                            textFormat.Alignment = StringAlignment.Center
                    End Select
                    textFormat.LineAlignment = StringAlignment.Far
                    ' Rotating 180 degrees about the strip's top-left corner moves it up and left
                    ' by its own size. The appended translation by (lineHeight, labelLength) puts
                    ' the flipped strip back over its original place.
                    RotateAboutPoint(lGraphicsContext, posX, posY, 180)
                    lGraphicsContext.TranslateTransform(lineHeight, labelLength, Drawing.Drawing2D.MatrixOrder.Append)
                    lGraphicsContext.DrawString(lTextLine.Text, textFont, textBrush, labelRect, textFormat)

                ' Mode 1: upright characters stacked one per line.
                Case 1
                    ' draw vertically without rotating the characters, so
                    ' the string "Sequence number" is drawn like this
                    '              S
                    '              e
                    '              q
                    '              u
                    ' etc
                    stackedText = ""
                    ' For empty text, lastIndex is -1, the loop does not run, and an empty string
                    ' is drawn. Text must not be Nothing, because Length is read directly.
                    lastIndex = lTextLine.Text.Length - 1
                    For charIndex = 0 To lastIndex
                        stackedText = stackedText & lTextLine.Text.Substring(charIndex, 1)
                        If (charIndex < lastIndex) Then
                            ' A carriage return is added between characters but not after the last
                            ' one. For example, "Seq" becomes S, CR, e, CR, q.
                            stackedText = stackedText & Chr(13)
                        End If
                    Next charIndex
                    ' HortAlign is used as LineAlignment so the line's alignment setting decides
                    ' where the stack sits along the strip's height. Center alignment keeps each
                    ' character centered across the strip.
                    textFormat.LineAlignment = lTextLine.HortAlign
                    textFormat.Alignment = StringAlignment.Center
                    lGraphicsContext.DrawString(stackedText, textFont, textBrush, labelRect, textFormat)
                    stackedText = ""
                ' Mode 2: vertical text drawn top to bottom without the flip, aligned along the
                ' strip by HortAlign and placed against the Near edge.
                Case 2
                    textFormat.FormatFlags = StringFormatFlags.DirectionVertical
                    textFormat.Alignment = lTextLine.HortAlign
                    textFormat.LineAlignment = StringAlignment.Near
                    lGraphicsContext.DrawString(lTextLine.Text, textFont, textBrush, labelRect, textFormat)

                ' Mode 3: the text is drawn horizontally at its measured size. Its top comes from
                ' VertPosition minus ShiftV rather than from y1Pixel.
                Case 3
                    Dim textSize As SizeF
                    Dim textRect As RectangleF
                    textFormat.LineAlignment = StringAlignment.Far
                    textSize = lGraphicsContext.MeasureString(lTextLine.Text, textFont)
                    ' posY is recomputed here, replacing the value derived from y1Pixel.
                    posY = lTextLine.VertPosition - lTextLine.ShiftV
                    textRect = New RectangleF(posX, posY, textSize.Width, textSize.Height)
                    lGraphicsContext.DrawString(lTextLine.Text, textFont, textBrush, textRect, textFormat)
            End Select
        ElseIf (lAxisCase = 1) Then
            Dim charIndex As Integer
            Dim lastIndex As Integer
            Dim stackedText As String
            Dim textSize As SizeF
            Dim textRect As RectangleF
            Select Case lTextLine.Rotation
                ' Same flip as axis case 0, but LineAlignment Near places the text against the
                ' strip's other long edge.
                Case 0
                    textFormat.FormatFlags = StringFormatFlags.DirectionVertical
                    Select Case lTextLine.HortAlign
                        Case StringAlignment.Far
                            textFormat.Alignment = StringAlignment.Near
                        Case StringAlignment.Near
                            textFormat.Alignment = StringAlignment.Far
                        Case StringAlignment.Center
                            textFormat.Alignment = StringAlignment.Center
                    End Select
                    textFormat.LineAlignment = StringAlignment.Near
                    RotateAboutPoint(lGraphicsContext, posX, posY, 180)
                    lGraphicsContext.TranslateTransform(lineHeight, labelLength, Drawing.Drawing2D.MatrixOrder.Append)
                    lGraphicsContext.DrawString(lTextLine.Text, textFont, textBrush, labelRect, textFormat)
                Case 1
                    textFormat.LineAlignment = lTextLine.HortAlign
                    textFormat.Alignment = StringAlignment.Center
                    stackedText = ""
                    lastIndex = lTextLine.Text.Length - 1
                    For charIndex = 0 To lastIndex
                        stackedText = stackedText & lTextLine.Text.Substring(charIndex, 1)
                        If (charIndex < lastIndex) Then
                            stackedText = stackedText & Chr(13)
                        End If
                    Next charIndex
                    lGraphicsContext.DrawString(stackedText, textFont, textBrush, labelRect, textFormat)
                    stackedText = ""
                ' Mode 2 for this side uses Far, the opposite edge from axis case 0's Near.
                Case 2
                    textFormat.FormatFlags = StringFormatFlags.DirectionVertical
                    textFormat.Alignment = lTextLine.HortAlign
                    textFormat.LineAlignment = StringAlignment.Far
                    lGraphicsContext.DrawString(lTextLine.Text, textFont, textBrush, labelRect, textFormat)
                ' Unlike axis case 0, mode 3 here leaves LineAlignment at its default. The
                ' rectangle is exactly the measured text size, so this has little visible effect.
                Case 3
                    textSize = lGraphicsContext.MeasureString(lTextLine.Text, textFont)
                    posY = lTextLine.VertPosition - lTextLine.ShiftV
                    textRect = New RectangleF(posX, posY, textSize.Width, textSize.Height)
                    lGraphicsContext.DrawString(lTextLine.Text, textFont, textBrush, textRect, textFormat)
            End Select
        End If
        '
        lGraphicsContext.ResetTransform()
        textBrush.Dispose()
        textFont.Dispose()
        textFormat.Dispose()
    End Sub

    ''' <summary>
    ''' Returns True when lNumber lies between the two limits inclusive, whichever order they are
    ''' given in. For example, (5, 10, 2) takes the second branch, and since 5 is neither above 10
    ''' nor below 2 the result is True. Equal limits accept only that exact value.
    ''' </summary>
    Public Function IsWithinRange(ByVal lNumber As Integer, ByVal lTheEnd As Integer, ByVal lOther As Integer) As Boolean
        '**************************************************************************************
        '*  IsWithinRange Function
        '*    This function checks whether lNumber is between the limits lTheEnd and lOther
        '*
        '*    Parameters
        '*      Inputs
        '*        lNumber                              Passed Integer
        '*        lTheEnd                              Passed Integer
        '*        lOther                               Passed Integer
        '*      Outputs
        '*        IsWithinRange                        Set Boolean
        '*
        '**************************************************************************************
        IsWithinRange = True
        '
        If (lTheEnd < lOther) Then
            ' With ascending limits, both ends are inclusive. Values equal to either limit pass.
            If (lNumber < lTheEnd) Then IsWithinRange = False
            If (lNumber > lOther) Then IsWithinRange = False
            'lTheEnd is less than lOther
        Else
            ' With descending or equal limits, the same test is applied with the roles swapped.
            If (lNumber > lTheEnd) Then IsWithinRange = False
            If (lNumber < lOther) Then IsWithinRange = False
        End If
    End Function


    Public Sub ApplyScatterPlotKind(ByRef TheScatterPlotType As PlotStructures.ScatterPlotType)
        '**************************************************************************************
        '*  ApplyScatterPlotKind Subroutine
        '*
        '*    Parameters
        '*      Inputs
        '*        Byref TheScatterPlotType             Passed ScatterPlotType
        '*      Outputs
        '*        None
        '*
        '**************************************************************************************
        '

    End Sub


    ''' <summary>
    ''' Converts a string to Double, returning the sentinel -1.7E+308 for Nothing, empty or
    ''' non-numeric input. This lets callers tell a missing value apart from an ordinary number.
    ''' </summary>
    Public Function ParseDoubleOrMinValue(ByVal sValue As String) As Double
        '**************************************************************************************
        '*  ParseDoubleOrMinValue Function
        '**************************************************************************************

        ParseDoubleOrMinValue = -1.7E+308
        ' The Nothing check comes before reading Length, so a null string returns the sentinel
        ' instead of throwing.
        If (IsNothing(sValue) = False) Then
            If (sValue.Length > 0) Then
                ' IsNumeric and CDbl both follow the current culture, so a string accepted by one
                ' is converted by the other. For example, "3.5" becomes 3.5 where the decimal
                ' separator is a period.
                If IsNumeric(sValue) Then _
                    ParseDoubleOrMinValue = CDbl(sValue)
            End If
        End If
    End Function


    ''' <summary>
    ''' Converts a transparency percentage into a GDI+ alpha value, where 0 percent is fully opaque
    ''' (255) and 100 percent is fully transparent (0). Color.FromArgb rejects alpha outside 0 to
    ''' 255, so callers need to pass transparency within 0 to 100.
    ''' </summary>
    Public Function TransparencyToAlpha(ByVal lTransparency As Integer) As Integer
        If (lTransparency = 0) Then
            TransparencyToAlpha = 255
        Else
            ' Each percentage point removes 2.55 alpha. For example, transparency 40 gives 255 -
            ' 102 = 153, and 100 gives 0.
            TransparencyToAlpha = CInt(255 - lTransparency * 2.55)
        End If

    End Function

End Module
