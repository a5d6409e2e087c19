' Fills plot fill and gradient records with fixed stop layouts, and draws small line previews onto
' split buttons and bitmaps. The Set routines write every field of a FillStructure. Its gradient's
' Color and Position arrays are sized with ReDim to N, giving N+1 slots, so stops live at indexes
' 1 to N and index 0 stays unused. The Apply routines do the same on a bare GradientStructure, and
' their Argb variants first convert packed Integers with Color.FromArgb. The line renderers share
' one sequence: lay out LinePoints from the target size, let a styling routine prepare the pen,
' set width, caps and dash, draw one antialiased horizontal line into a new Bitmap, then hand that
' bitmap to a button or the caller.
Imports SplitButtonControls
Imports GroupSequential.PlotStructures

Partial Module ArrowRenderer

    ''' <summary>
    ''' Builds a three-stop fill with stops at 0, 0.5 and 1 and the centre fixed at 50,50. The first
    ''' colour is also stored as SolidColor, and the angle is written last.
    ''' </summary>
    Sub SetThreeStopGradient(ByRef Fill As FillStructure, ByRef Angle As Single, ByRef BkgrColor1 As Color, ByRef BkgrColor2 As Color, ByRef BkgrColor3 As Color)
        ' Initialized and Version 0 are set on every call, so a reused FillStructure gets the same
        ' header values whatever it held before.
        Fill.Initialized = True
        Fill.Version = 0
        Fill.SolidColor = BkgrColor1
        Fill.BrushType = 2
        Fill.GradientType = 0
        Fill.Center.X = 50
        Fill.Center.Y = 50
        ' CenterLast is copied from Center, so both hold 50,50 after this call.
        Fill.CenterLast = Fill.Center
        Fill.Gradient.N = 3
        ' ReDim to 3 gives indexes 0 to 3; only 1 to 3 are filled, so readers of the gradient must
        ' start at index 1.
        ReDim Fill.Gradient.Color(Fill.Gradient.N)
        Fill.Gradient.Color(1) = BkgrColor1
        Fill.Gradient.Color(2) = BkgrColor2
        Fill.Gradient.Color(3) = BkgrColor3
        ReDim Fill.Gradient.Position(Fill.Gradient.N)
        Fill.Gradient.Position(1) = 0.0F
        Fill.Gradient.Position(2) = 0.5F
        Fill.Gradient.Position(3) = 1.0F
        Fill.Angle = Angle
    End Sub

    ''' <summary>
    ''' Same layout as SetThreeStopGradient with two stops at 0 and 1; Color1 doubles as SolidColor.
    ''' </summary>
    Sub SetTwoStopGradient(ByRef Fill As FillStructure, ByRef Angle As Single, ByRef Color1 As Color, ByRef Color2 As Color)
        Fill.Angle = Angle
        Fill.Initialized = True
        Fill.Version = 0
        Fill.SolidColor = Color1
        Fill.BrushType = 2
        Fill.GradientType = 0
        Fill.Center.X = 50
        Fill.Center.Y = 50
        Fill.CenterLast = Fill.Center
        Fill.Gradient.N = 2
        ReDim Fill.Gradient.Color(Fill.Gradient.N)
        Fill.Gradient.Color(1) = Color1
        Fill.Gradient.Color(2) = Color2
        ReDim Fill.Gradient.Position(Fill.Gradient.N)
        Fill.Gradient.Position(1) = 0.0F
        Fill.Gradient.Position(2) = 1.0F
    End Sub

    ''' <summary>
    ''' Unlike the other fill setters, this one takes GradientType and the centre from the caller;
    ''' the colours arrive as packed ARGB Integers with alpha in the high byte.
    ''' </summary>
    Sub SetGradientFromArgb(ByRef Fill As FillStructure, GradientType As Integer, Angle As Single, CenterX As Single, CenterY As Single, ByRef FromColor As Integer, ByRef ToColor As Integer)
        Dim Color1 As Color = Color.FromArgb(FromColor)
        Dim Color2 As Color = Color.FromArgb(ToColor)
        Fill.Angle = Angle
        Fill.Initialized = True
        Fill.Version = 0
        Fill.SolidColor = Color1
        Fill.BrushType = 2
        ' This GradientType is overwritten two lines later by the parameter, so only the caller's
        ' value remains when the routine returns.
        Fill.GradientType = 7
        Fill.BrushType = 2
        Fill.GradientType = GradientType
        Fill.Center.X = CenterX
        Fill.Center.Y = CenterY
        Fill.CenterLast = Fill.Center
        Fill.Gradient.N = 2
        ReDim Fill.Gradient.Color(Fill.Gradient.N)
        Fill.Gradient.Color(1) = Color1
        Fill.Gradient.Color(2) = Color2
        ReDim Fill.Gradient.Position(Fill.Gradient.N)
        Fill.Gradient.Position(1) = 0.0F
        Fill.Gradient.Position(2) = 1.0F
    End Sub

    ''' <summary>
    ''' Fixed two-stop variant: angle 0, centre 50,50 and GradientType 0, with the colours taken
    ''' from packed ARGB Integers.
    ''' </summary>
    Sub SetTwoStopGradientArgb(ByRef Fill As FillStructure, ByRef FromColor As Integer, ByRef ToColor As Integer)
        Dim Color1 As Color
        Dim Color2 As Color
        Color1 = Color.FromArgb(FromColor)
        Color2 = Color.FromArgb(ToColor)
        Fill.Angle = 0.0F
        Fill.Initialized = True
        Fill.Version = 0
        Fill.SolidColor = Color1
        Fill.BrushType = 2
        Fill.GradientType = 0
        Fill.Center.X = 50
        Fill.Center.Y = 50
        Fill.CenterLast = Fill.Center
        Fill.Gradient.N = 2
        ReDim Fill.Gradient.Color(Fill.Gradient.N)
        Fill.Gradient.Color(1) = Color1
        Fill.Gradient.Color(2) = Color2
        ReDim Fill.Gradient.Position(Fill.Gradient.N)
        Fill.Gradient.Position(1) = 0.0F
        Fill.Gradient.Position(2) = 1.0F
    End Sub

    ''' <summary>
    ''' Sets BrushType 1 instead of the 2 written by the gradient setters. It still fills a two-stop
    ''' gradient running from the given colour to white, so the Gradient arrays are never left
    ''' empty.
    ''' </summary>
    Sub SetSolidBrush(ByRef Fill As FillStructure, ByRef FromColorTransparent As Color)
        Dim ToColor As Color
        Fill.Angle = 0.0F
        Fill.Initialized = True
        Fill.Version = 0
        Fill.SolidColor = FromColorTransparent
        Fill.BrushType = 1
        Fill.GradientType = 0
        Fill.Center.X = 50
        Fill.Center.Y = 50
        Fill.CenterLast = Fill.Center
        Fill.Gradient.N = 2
        ReDim Fill.Gradient.Color(Fill.Gradient.N)
        Fill.Gradient.Color(1) = FromColorTransparent
        ToColor = Color.White
        Fill.Gradient.Color(2) = ToColor
        ReDim Fill.Gradient.Position(Fill.Gradient.N)
        Fill.Gradient.Position(1) = 0.0F
        Fill.Gradient.Position(2) = 1.0F
    End Sub

    ''' <summary>
    ''' Packed-ARGB form of SetSolidBrush, with the same BrushType 1 and white second stop.
    ''' </summary>
    Sub SetSolidBrushArgb(ByRef Fill As FillStructure, ByRef FromColor As Integer)
        Dim Color1 As Color = Color.FromArgb(FromColor)
        Dim Color2 As Color
        Fill.Angle = 0.0F
        Fill.Initialized = True
        Fill.Version = 0
        Fill.SolidColor = Color1
        Fill.BrushType = 1
        Fill.GradientType = 0
        Fill.Center.X = 50
        Fill.Center.Y = 50
        Fill.CenterLast = Fill.Center
        Fill.Gradient.N = 2
        ReDim Fill.Gradient.Color(Fill.Gradient.N)
        Fill.Gradient.Color(1) = Color1
        Color2 = Color.White
        Fill.Gradient.Color(2) = Color2
        ReDim Fill.Gradient.Position(Fill.Gradient.N)
        Fill.Gradient.Position(1) = 0.0F
        Fill.Gradient.Position(2) = 1.0F
    End Sub

    ''' <summary>
    ''' &amp;HFF000000 has full alpha and zero colour channels. BrushType is 0 here, distinct from
    ''' the 1 and 2 used above, and the gradient again runs from that colour to white.
    ''' </summary>
    Sub SetBlackBrush(ByRef Fill As FillStructure)
        Dim Color1 As Color
        Dim Color2 As Color
        Color1 = Color.FromArgb(&HFF000000)
        Fill.Angle = 0.0F
        Fill.Initialized = True
        Fill.Version = 0
        Fill.SolidColor = Color1
        Fill.BrushType = 0
        Fill.GradientType = 0
        Fill.Center.X = 50
        Fill.Center.Y = 50
        Fill.CenterLast = Fill.Center
        Fill.Gradient.N = 2
        ReDim Fill.Gradient.Color(Fill.Gradient.N)
        Fill.Gradient.Color(1) = Color1
        Color2 = Color.White
        Fill.Gradient.Color(2) = Color2
        ReDim Fill.Gradient.Position(Fill.Gradient.N)
        Fill.Gradient.Position(1) = 0.0F
        Fill.Gradient.Position(2) = 1.0F
    End Sub

    ''' <summary>
    ''' Converts the gradient record into a fill with NumberParser.GradientToFill, then passes it to
    ''' RenderPreviewBox with 0 as both the first and last arguments.
    ''' </summary>
    Sub FillPictureBox(ByRef BkgrColor As Color, ByRef Style As Integer, ByRef Bitmap As PictureBox, ByRef St As GradientStructure)
        Dim Fill As FillStructure = NumberParser.GradientToFill(St)
        RenderPreviewBox(0, BkgrColor, Style, Bitmap, Fill, 0)
    End Sub

    ''' <summary>
    ''' Each Argb wrapper only converts its packed Integers with Color.FromArgb and forwards them,
    ''' in the same order, to the matching Color overload below.
    ''' </summary>
    Sub ApplySixStopArgb(ByRef Gradient As GradientStructure, ByRef f1 As Integer, ByRef f2 As Integer, ByRef f3 As Integer, ByRef f4 As Integer, ByRef f5 As Integer, ByRef f6 As Integer)
        ApplySixStopColors(Gradient, Color.FromArgb(f1), Color.FromArgb(f2), Color.FromArgb(f3), Color.FromArgb(f4), Color.FromArgb(f5), Color.FromArgb(f6))
    End Sub

    Sub ApplyFiveStopArgb(ByRef Gradient As GradientStructure, ByRef f1 As Integer, ByRef f2 As Integer, ByRef f3 As Integer, ByRef f4 As Integer, ByRef f5 As Integer)
        ApplyFiveStopColors(Gradient, Color.FromArgb(f1), Color.FromArgb(f2), Color.FromArgb(f3), Color.FromArgb(f4), Color.FromArgb(f5))
    End Sub

    Sub ApplyFourStopArgb(ByRef Gradient As GradientStructure, ByRef f1 As Integer, ByRef f2 As Integer, ByRef f3 As Integer, ByRef f4 As Integer)
        ApplyFourStopColors(Gradient, Color.FromArgb(f1), Color.FromArgb(f2), Color.FromArgb(f3), Color.FromArgb(f4))
    End Sub

    Sub ApplyThreeStopArgb(ByRef Gradient As GradientStructure, ByRef f1 As Integer, ByRef f2 As Integer, ByRef f3 As Integer)
        ApplyThreeStopColors(Gradient, Color.FromArgb(f1), Color.FromArgb(f2), Color.FromArgb(f3))
    End Sub

    Sub ApplyTwoStopArgb(ByRef Gradient As GradientStructure, ByRef f1 As Integer, ByRef f2 As Integer)
        ApplyTwoStopColors(Gradient, Color.FromArgb(f1), Color.FromArgb(f2))
    End Sub

    ''' <summary>
    ''' Replaces N, Color and Position entirely, so any earlier stops are discarded; positions are
    ''' k/5 for k from 0 to 5, that is 0, 0.2, 0.4, 0.6, 0.8 and 1.
    ''' </summary>
    Sub ApplySixStopColors(ByRef Gradient As GradientStructure, ByRef ByrFromColor As Color, ByRef ByrToColor As Color, ByRef ByrColor3 As Color, ByRef ByrColor4 As Color, ByRef ByrColor5 As Color, ByRef ByrColor6 As Color)
        Gradient.Version = 0
        Gradient.N = 6
        ReDim Gradient.Color(Gradient.N)
        Gradient.Color(1) = ByrFromColor
        Gradient.Color(2) = ByrToColor
        Gradient.Color(3) = ByrColor3
        Gradient.Color(4) = ByrColor4
        Gradient.Color(5) = ByrColor5
        Gradient.Color(6) = ByrColor6
        ReDim Gradient.Position(Gradient.N)
        Gradient.Position(1) = 0.0F
        Gradient.Position(2) = 1.0F / 5.0F
        Gradient.Position(3) = 2.0F / 5.0F
        Gradient.Position(4) = 3.0F / 5.0F
        Gradient.Position(5) = 4.0F / 5.0F
        Gradient.Position(6) = 5.0F / 5.0F
    End Sub

    ''' <summary>
    ''' Five evenly spaced stops at k/4: 0, 0.25, 0.5, 0.75 and 1.
    ''' </summary>
    Sub ApplyFiveStopColors(ByRef Gradient As GradientStructure, ByRef ByrFromColor As Color, ByRef ByrToColor As Color, ByRef ByrColor3 As Color, ByRef ByrColor4 As Color, ByRef ByrColor5 As Color)
        Gradient.Version = 0
        Gradient.N = 5
        ReDim Gradient.Color(Gradient.N)
        Gradient.Color(1) = ByrFromColor
        Gradient.Color(2) = ByrToColor
        Gradient.Color(3) = ByrColor3
        Gradient.Color(4) = ByrColor4
        Gradient.Color(5) = ByrColor5
        ReDim Gradient.Position(Gradient.N)
        Gradient.Position(1) = 0.0F
        Gradient.Position(2) = 1.0F / 4.0F
        Gradient.Position(3) = 2.0F / 4.0F
        Gradient.Position(4) = 3.0F / 4.0F
        Gradient.Position(5) = 4.0F / 4.0F
    End Sub

    ''' <summary>
    ''' Positions are the literals 0.33 and 0.67 rather than computed thirds, so the middle gap is
    ''' 0.34 against 0.33 at each end.
    ''' </summary>
    Sub ApplyFourStopColors(ByRef Gradient As GradientStructure, ByRef ByrFromColor As Color, ByRef ByrToColor As Color, ByRef ByrColor3 As Color, ByRef ByrColor4 As Color)
        Gradient.Version = 0
        Gradient.N = 4
        ReDim Gradient.Color(Gradient.N)
        Gradient.Color(1) = ByrFromColor
        Gradient.Color(2) = ByrToColor
        Gradient.Color(3) = ByrColor3
        Gradient.Color(4) = ByrColor4
        ReDim Gradient.Position(Gradient.N)
        Gradient.Position(1) = 0.0F
        Gradient.Position(2) = 0.33F
        Gradient.Position(3) = 0.67F
        Gradient.Position(4) = 1.0F
    End Sub

    ''' <summary>
    ''' Stops at k/2, giving 0, 0.5 and 1, the same spacing SetThreeStopGradient writes into a fill.
    ''' </summary>
    Sub ApplyThreeStopColors(ByRef Gradient As GradientStructure, ByRef ByrFromColor As Color, ByRef ByrToColor As Color, ByRef ByrColor3 As Color)
        Gradient.Version = 0
        Gradient.N = 3
        ReDim Gradient.Color(Gradient.N)
        Gradient.Color(1) = ByrFromColor
        Gradient.Color(2) = ByrToColor
        Gradient.Color(3) = ByrColor3
        ReDim Gradient.Position(Gradient.N)
        Gradient.Position(1) = 0.0F / 2.0F
        Gradient.Position(2) = 1.0F / 2.0F
        Gradient.Position(3) = 2.0F / 2.0F
    End Sub

    Sub ApplyTwoStopColors(ByRef Gradient As GradientStructure, ByRef ByrFromColor As Color, ByRef ByrToColor As Color)
        Gradient.Version = 0
        Gradient.N = 2
        ReDim Gradient.Color(Gradient.N)
        Gradient.Color(1) = ByrFromColor
        Gradient.Color(2) = ByrToColor
        ReDim Gradient.Position(Gradient.N)
        Gradient.Position(1) = 0.0F
        Gradient.Position(2) = 1.0F
    End Sub

    ''' <summary>
    ''' Gives a bare gradient the same layout SetSolidBrush builds: the given colour runs to white
    ''' across stops 0 and 1.
    ''' </summary>
    Sub ApplySingleColorGradient(ByRef Gradient As GradientStructure, ByRef ByrFromColor As Color)
        Dim ByrToColor As Color
        Gradient.Version = 0
        Gradient.N = 2
        ReDim Gradient.Color(Gradient.N)
        Gradient.Color(1) = ByrFromColor
        ByrToColor = Color.White
        Gradient.Color(2) = ByrToColor
        ReDim Gradient.Position(Gradient.N)
        Gradient.Position(1) = 0.0F
        Gradient.Position(2) = 1.0F
    End Sub

    ''' <summary>
    ''' Lays out a horizontal line starting 5 pixels from the left and centred vertically.
    ''' ConnectorMath.SetLineFormatGroup, called with 0 as its first argument, prepares the pen from
    ''' WhichGroup and MyStyle1 before the line is drawn.
    ''' </summary>
    Sub RenderSplitButtonLine(ByVal WhichGroup As LineGroupsStructure, ByRef ButtonName As SplitButton, ByRef MyStyle1 As SymbolGroupsStructure)
        'draws a LINE on a BUTTON, used in formatting LINES
        Dim LinePoints As LinePointsStructure
        Dim PenLine As Pen = New Pen(Color.Black)
        ButtonName.ImageAlign = ContentAlignment.MiddleLeft
        ' Any exception inside is swallowed, so a failure leaves the button's earlier image in
        ' place and no error reaches the caller.
        Try
            Dim bm As Bitmap = Nothing
            LinePoints.X1 = 5.0F
            ' With a 24-pixel-high button, Y1 = 12 - 1 = 11; Y2 copies it, so the line is
            ' horizontal.
            LinePoints.Y1 = (ButtonName.Height / 2) - 1.0F
            ' For a width of 100, X2 = 100 - 5 - 26 = 69, leaving 31 pixels on the right free of
            ' the line.
            LinePoints.X2 = ButtonName.Width - LinePoints.X1 - 26.0F
            LinePoints.Y2 = LinePoints.Y1
            LinePoints.BX1 = 0.0F : LinePoints.BY1 = 0.0F
            LinePoints.BX2 = ButtonName.Width : LinePoints.BY2 = ButtonName.Height
            PenLine.Dispose()
            ConnectorMath.SetLineFormatGroup(0, WhichGroup, LinePoints, PenLine, MyStyle1)
            ' The bitmap is 2 pixels smaller than the button in each direction.
            bm = New Bitmap(ButtonName.Width - 2, ButtonName.Height - 2)
            Using g As Graphics = Graphics.FromImage(bm)
                g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
                g.DrawLine(PenLine, LinePoints.X1, LinePoints.Y1, LinePoints.X2, LinePoints.Y1)
            End Using
            ' The new bitmap is installed before the old image is disposed, and the identity check
            ' stops the just-assigned bitmap from being disposed.
            Dim oldImage As Image = ButtonName.Image
            ButtonName.Image = bm
            If oldImage IsNot Nothing AndAlso oldImage IsNot bm Then oldImage.Dispose()
            PenLine.Dispose()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' GroupID picks a preset line format to copy into slot Grp of WhichGroup before drawing.
    ''' Normal chooses between the ArrowPresets tables and ExtendedArrowPresets.
    ''' </summary>
    Sub DrawLineOnButton(ByVal GroupID As Integer, ByRef ButtonName As SplitButton, ByVal WhichGroup As LineGroupsStructure, Optional ByVal Normal As Boolean = False)
        'draws a LINE on a BUTTON, used in formatting LINES
        Dim LinePoints As LinePointsStructure
        Dim PenLine As Pen = New Pen(Color.Black)
        ButtonName.ImageAlign = ContentAlignment.MiddleLeft
        Dim bm As Bitmap
        If Normal = False Then
            Select Case GroupID
                ' -1 leaves the group alone and reconfigures the button through
                ' ConfigureSplitButtonByMode. 0, and any ID outside the ranges below, copies
                ' nothing, so the current group is drawn as it stands.
                Case -1
                    ConfigureSplitButtonByMode(0, ButtonName)
                Case 0
                    '   undefined
                Case 1 To &H3C
                    ' IDs 1 to 60 index LineStyleGroup directly.
                    WhichGroup.Group(WhichGroup.Grp) = CType(DataFileUtils.DeepClone(Globals.ArrowPresets.LineStyleGroup(GroupID)), LineFormatStructure)
                    ' After each copy in this branch, NumberParser.ApplyLineGroup is called on the
                    ' whole group; the Normal branch below makes no such call.
                    NumberParser.ApplyLineGroup(WhichGroup)
                Case &H3D To &H50
                    ' IDs 61 to 80 are shifted down by 60, so 65 reads LineStylePath(5).
                    WhichGroup.Group(WhichGroup.Grp) = CType(DataFileUtils.DeepClone(Globals.ArrowPresets.LineStylePath(GroupID - &H3C)), LineFormatStructure)
                    NumberParser.ApplyLineGroup(WhichGroup)
                Case &H51 To &H64
                    ' IDs 81 to 100 are shifted down by 80, so 81 reads LineStyleArrow(1).
                    WhichGroup.Group(WhichGroup.Grp) = CType(DataFileUtils.DeepClone(Globals.ArrowPresets.LineStyleArrow(GroupID - &H50)), LineFormatStructure)
                    NumberParser.ApplyLineGroup(WhichGroup)
            End Select
        Else

            Select Case GroupID
                Case -1
                    ' In the extended branch, -1 reconfigures the button through
                    ' ConfigureSplitButtonByLayout instead.
                    ConfigureSplitButtonByLayout(0, ButtonName)
                Case 0
                    '   undefined
                Case 1 To &H82
                    ' Extended IDs 1 to 130 index LineStyleGroup directly, without an offset.
                    WhichGroup.Group(WhichGroup.Grp) = CType(DataFileUtils.DeepClone(Globals.ExtendedArrowPresets.LineStyleGroup(GroupID)), LineFormatStructure)
            End Select
        End If
        Try
            ' Same layout as RenderSplitButtonLine but starting 7 pixels in, so a 100-pixel button
            ' gives X2 = 100 - 7 - 26 = 67.
            LinePoints.X1 = 7.0F
            LinePoints.Y1 = (ButtonName.Height / 2) - 1.0F
            LinePoints.X2 = ButtonName.Width - LinePoints.X1 - 26.0F
            LinePoints.Y2 = LinePoints.Y1
            LinePoints.BX1 = 0.0F : LinePoints.BY1 = 0.0F
            LinePoints.BX2 = ButtonName.Width : LinePoints.BY2 = ButtonName.Height
            ' DrawStyledLine prepares the pen first. Width, both arrow caps and the dash pattern
            ' are then set from the current group's Style, so those four settings end with these
            ' values whatever DrawStyledLine left.
            DrawStyledLine(0, WhichGroup, LinePoints, PenLine)
            With WhichGroup.Group(WhichGroup.Grp)
                PenLine.Width = CType(.Style.Width, Single)
                ' A first argument of 0 is paired with BeginArrow and 1 with EndArrow.
                ApplyArrowCap(0, .Style.BeginArrow, PenLine)
                ApplyArrowCap(1, .Style.EndArrow, PenLine)
                ApplyDashPattern(.Style.Pattern.PatternChoice, PenLine)
            End With
            bm = New Bitmap(ButtonName.Width - 2, ButtonName.Height - 2)
            Using g As Graphics = Graphics.FromImage(bm)
                g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
                ' Y1 is used for both ends, so the preview stays horizontal even if the styling
                ' call changed Y2.
                g.DrawLine(PenLine, LinePoints.X1, LinePoints.Y1, LinePoints.X2, LinePoints.Y1)
            End Using
            Dim oldImage As Image = ButtonName.Image
            ButtonName.Image = bm
            If oldImage IsNot Nothing AndAlso oldImage IsNot bm Then oldImage.Dispose()
            PenLine.Dispose()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the button renderers, this places the line at height Offset - 1 rather than
    ''' mid-height. It always styles from Group(0) regardless of Grp, and it frames the whole bitmap
    ''' with a border.
    ''' </summary>
    Sub RenderLineBitmap(ByVal HeightImage As Integer, ByVal WidthImage As Integer, ByVal Offset As Integer, ByVal ColorLine As Color, ByVal BorderSize As Integer, ByVal WhichGroup As LineGroupsStructure, ByRef LineImage As Image)
        'draws a LINE on a BITMAP, used in formatting LINES
        Dim bm As Bitmap
        Dim LinePoints As LinePointsStructure
        Dim PenB As Pen
        Dim PenLine As Pen = New Pen(Color.Black)
        ' With Offset 10 and width 100, the line runs from x 10 to x 88 at y 9.
        LinePoints.X1 = Offset : LinePoints.Y1 = Offset - 1
        LinePoints.X2 = WidthImage - Offset - 2 : LinePoints.Y2 = Offset - 1
        LinePoints.BX1 = 0.0F : LinePoints.BY1 = 0.0F
        LinePoints.BX2 = WidthImage : LinePoints.BY2 = HeightImage
        DrawStyledLine(0, WhichGroup, LinePoints, PenLine)
        With WhichGroup.Group(0).Style
            PenLine.Width = CType(.Width, Single)
            ApplyArrowCap(0, .BeginArrow, PenLine)
            ApplyArrowCap(1, .EndArrow, PenLine)
            ApplyDashPattern(.Pattern.PatternChoice, PenLine)
        End With
        bm = New Bitmap(WidthImage, HeightImage)
        Using g As Graphics = Graphics.FromImage(bm)
            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            g.DrawLine(PenLine, LinePoints.X1, LinePoints.Y1, LinePoints.X2, LinePoints.Y1)
            ' The border pen is disposed in Finally, so it is released even if DrawRectangle
            ' throws. The rectangle spans width-1 by height-1, so its right and bottom edges land
            ' on the last pixel column and row.
            PenB = New Pen(ColorLine, BorderSize)
            Try
                g.DrawRectangle(PenB, 0, 0, WidthImage - 1, HeightImage - 1)
            Finally
                If PenB IsNot Nothing Then PenB.Dispose()
            End Try
        End Using
        ' The bitmap goes to the caller through LineImage and is not disposed here, so the caller
        ' owns it.
        LineImage = bm
        PenLine.Dispose()
    End Sub

    ''' <summary>
    ''' Takes a single LineFormatStructure rather than a group and prepares the pen with
    ''' ComputeArrowBounds. The line is centred vertically and starts 13 pixels in.
    ''' </summary>
    Sub RenderLineStyleBitmap(ByVal HeightImage As Integer, ByVal WidthImage As Integer, ByVal Offset As Integer, ByVal ColorLine As Color, ByVal BorderSize As Integer, ByVal WhichGroup As LineFormatStructure, ByRef LineImage As Image)
        'draws a LINE on a BITMAP, used in formatting LINES
        Dim bm As Bitmap
        Dim LinePoints As LinePointsStructure
        Dim PenLine As Pen = New Pen(Color.Black)
        LinePoints.X1 = 13.0F
        ' For a 100 by 20 image, Y1 = 10 - 1 = 9 and X2 = 100 - 13 - 2 = 85.
        LinePoints.Y1 = (HeightImage / 2) - 1.0F
        LinePoints.X2 = WidthImage - LinePoints.X1 - 2.0F
        LinePoints.Y2 = LinePoints.Y1
        LinePoints.BX1 = 0.0F : LinePoints.BY1 = 0.0F
        LinePoints.BX2 = WidthImage : LinePoints.BY2 = HeightImage
        ComputeArrowBounds(0, WhichGroup, LinePoints, PenLine)
        With WhichGroup.Style
            PenLine.Width = CType(.Width, Single)
            ApplyArrowCap(0, .BeginArrow, PenLine)
            ApplyArrowCap(1, .EndArrow, PenLine)
            ApplyDashPattern(.Pattern.PatternChoice, PenLine)
        End With
        bm = New Bitmap(WidthImage, HeightImage)
        Using g As Graphics = Graphics.FromImage(bm)
            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            g.DrawLine(PenLine, LinePoints.X1, LinePoints.Y1, LinePoints.X2, LinePoints.Y1)
            Dim penB As New Pen(ColorLine, BorderSize)
            Try
                ' Here Offset sets the rectangle size rather than the line position: width minus
                ' Offset by height minus Offset.
                g.DrawRectangle(penB, 0, 0, WidthImage - Offset, HeightImage - Offset)
            Finally
                If penB IsNot Nothing Then penB.Dispose()
            End Try
        End Using
        ' As in RenderLineBitmap, the caller receives the bitmap and owns it.
        LineImage = bm
        PenLine.Dispose()
    End Sub

    ''' <summary>
    ''' Passes only the current group's dash pattern choice, together with the button, to
    ''' CreateDropDownArrow.
    ''' </summary>
    Sub UpdateDropDownPattern(ByRef WhichGroup As LineGroupsStructure, ByRef Button As DropDownButton)
        '   draw the line / pattern for the toolbar button.
        CreateDropDownArrow(WhichGroup.Group(WhichGroup.Grp).Style.Pattern.PatternChoice, Button)
    End Sub

End Module
