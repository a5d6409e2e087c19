' Sets up the drop-down grids of split buttons and drop-down buttons: each routine first sizes the
' grid through the DDWT properties, then draws one image into each button slot from the global
' palette or preset lists. Buttons are filled from index 1, and each category of palette entries
' is placed straight after the one before it, so a slot's index is its position within its
' category plus the counts of the categories before it. ApplyButtonTheme is called before the
' layout is set, and the layout is set before any image is drawn.
Imports SplitButtonControls

Partial Module ArrowRenderer
    ''' <summary>
    ''' Builds a 70-slot text colour grid from the integer colours in ColorPalette, turning each one
    ''' into a solid-brush fill before drawing its 25 by 25 swatch on a light grey background.
    ''' </summary>
    Public Sub ConfigureColorButtons(ByRef ccd As SplitButtonControls.SplitButton)
        ApplyButtonTheme(ccd)


        With ccd
            .DDWT.ButtonHeightInc = 7
            .DDWT.ButtonWidthInc = 7
            ' 70 buttons in 10 columns is seven full rows. The Standard, Default and Custom counts
            ' of ColorPalette together are expected to fit in these slots.
            .DDWT.ButtonCount = 70
            .DDWT.ColumnCount = 10
            .DDWT.ButtonHeight = 26
            .DDWT.ButtonWidth = 26
            .DDWT.CustomButtonText = "Text Color Picker"
            .DDWT.LabelLayoutString = "aAAAAAAAAA"
            .DDWT.LabelTextString = "Text Color"
            .DDWT.CustomButtonHeight = 26
            .DDWT.CustomButtonImageAlign = ContentAlignment.MiddleLeft
            .DDWT.CustomButtonPadding.All = 0
        End With
        Dim X As Integer
        Dim e As PlotStructures.FillStructure

        Dim iImageWidth As Integer = 25
        Dim iImageHeight As Integer = iImageWidth
        Const FirstIndex As Integer = 1
        For X = FirstIndex To Globals.ColorPalette.StandardCount
            ' SolidBrush Standard Colors
            e = DataFileUtils.DeepClone(Globals.PaletteColors.StandardItems(1))
            ' Color.FromArgb with a single Integer reads it as a packed 32-bit ARGB value.
            e.SolidColor = Color.FromArgb(Globals.ColorPalette.StandardItems(X))
            e.BrushType = 1
            RenderSwatchImage(0, iImageWidth, iImageHeight, Color.LightGray, _
                e, ccd.DDWT.B(X).Image)
        Next X
        For X = FirstIndex To Globals.ColorPalette.DefaultCount
            ' SolidBrush Default0 Colors
            e = DataFileUtils.DeepClone(Globals.PaletteColors.StandardItems(1))
            e.SolidColor = Color.FromArgb(Globals.ColorPalette.DefaultItems(X))
            e.BrushType = 1
            RenderSwatchImage(0, iImageWidth, iImageHeight, Color.LightGray, _
                e, ccd.DDWT.B(X + Globals.ColorPalette.StandardCount).Image)
        Next X
        For X = FirstIndex To Globals.ColorPalette.CustomCount
            ' SolidBrush Custom Colors
            e = DataFileUtils.DeepClone(Globals.PaletteColors.StandardItems(1))
            e.SolidColor = Color.FromArgb(Globals.ColorPalette.CustomItems(X))
            e.BrushType = 1
            RenderSwatchImage(0, iImageWidth, iImageHeight, Color.LightGray, _
                e, ccd.DDWT.B(X + Globals.ColorPalette.StandardCount + Globals.ColorPalette.DefaultCount).Image)
        Next X

    End Sub

    ''' <summary>
    ''' Sets the 41-button arrow grid on the control itself rather than through DDWT, with no custom
    ''' button, and draws one arrow icon per slot.
    ''' </summary>
    Public Sub ConfigureDropDownButtonPalette(ByRef ccd As SplitButtonControls.DropDownButton)
        Dim i As Integer

        With ccd
            .ButtonCount = 41
            .ColumnCount = 5
            .ButtonHeight = 24
            .ButtonWidth = 30
            .ButtonLayoutString = "aAAAA"
            .SeparatorHeight = 0
            .BorderWidth = 1
            .CustomButtonShow = False
        End With
        ' Icon indices run from 0 to 40 while button slots run from 1 to 41, hence the i + 1. The
        ' upper bound must stay in step with ButtonCount.
        For i = 0 To 40
            ' The icon is sized from the button's own width and height, 30 by 24, so changing
            ' those properties above also resizes the icons.
            CreateSizedArrowIcon(i, False, _
                ccd.ButtonWidth, ccd.ButtonHeight, ccd.DDWT.B(i + 1).Image)
        Next
    End Sub

    ''' <summary>
    ''' Fills a 100-slot line colour grid. Unlike the text colour grid, the PaletteColors entries
    ''' are passed to the renderer unchanged, and the renderer's first argument is 1 rather than 0.
    ''' </summary>
    Public Sub ConfigureButtonsWith100Colors(ByRef ccd As SplitButtonControls.SplitButton)
        Dim iImageWidth As Integer = 25
        Dim iImageHeight As Integer = iImageWidth
        Dim Standard, Default0, Custom As Integer

        ApplyButtonTheme(ccd)


        With ccd
            .DDWT.ButtonHeightInc = 7
            .DDWT.ButtonWidthInc = 7
            .DDWT.ButtonCount = 100
            .DDWT.ColumnCount = 10
            .DDWT.ButtonHeight = 26
            .DDWT.ButtonWidth = 26
            .DDWT.CustomButtonText = "Box Border"
            .DDWT.LabelLayoutString = "ABCDEFGHI"
            .DDWT.LabelTextString = "Line Color"
            .DDWT.CustomButtonHeight = 26
            .DDWT.CustomButtonImageAlign = ContentAlignment.MiddleLeft
            .DDWT.CustomButtonPadding.All = 0
        End With
        ' Standard Colors
        For Standard = 1 To Globals.PaletteColors.StandardCount
            ' Standard entries occupy B(1) to B(StandardCount). The Default and Custom loops below
            ' shift their slots by the counts of the blocks before them.
            RenderSwatchImage(1, iImageWidth, iImageHeight, Color.LightGray, _
                Globals.PaletteColors.StandardItems(Standard), ccd.DDWT.B(Standard).Image)
        Next Standard
        ' Default0 Colors
        For Default0 = 1 To Globals.PaletteColors.DefaultCount
            RenderSwatchImage(1, iImageWidth, iImageHeight, Color.LightGray, _
                Globals.PaletteColors.DefaultItems(Default0), ccd.DDWT.B(Globals.PaletteColors.StandardCount + Default0).Image)
        Next Default0
        ' Custom Colors
        For Custom = 1 To Globals.PaletteColors.CustomCount
            RenderSwatchImage(1, iImageWidth, iImageHeight, Color.LightGray, _
                Globals.PaletteColors.CustomItems(Custom), ccd.DDWT.B(Globals.PaletteColors.StandardCount + Globals.PaletteColors.DefaultCount + Custom).Image)
        Next Custom

    End Sub


    ''' <summary>
    ''' Same layout and drawing as the SplitButton overload, applied to a DropDownButton, so a
    ''' change to either should normally be made to both.
    ''' </summary>
    Public Sub ConfigureButtonsWith100Colors(ByRef ccd As SplitButtonControls.DropDownButton)
        Dim iImageWidth As Integer = 25
        Dim iImageHeight As Integer = iImageWidth
        Dim Standard, Default0, Custom As Integer

        ApplyButtonTheme(ccd)


        With ccd
            .DDWT.ButtonHeightInc = 7
            .DDWT.ButtonWidthInc = 7
            .DDWT.ButtonCount = 100
            .DDWT.ColumnCount = 10
            .DDWT.ButtonHeight = 26
            .DDWT.ButtonWidth = 26
            .DDWT.CustomButtonText = "Box Border"
            .DDWT.LabelLayoutString = "ABCDEFGHI"
            .DDWT.LabelTextString = "Line Color"
            .DDWT.CustomButtonHeight = 26
            .DDWT.CustomButtonImageAlign = ContentAlignment.MiddleLeft
            .DDWT.CustomButtonPadding.All = 0
        End With
        ' Standard Colors
        For Standard = 1 To Globals.PaletteColors.StandardCount
            RenderSwatchImage(1, iImageWidth, iImageHeight, Color.LightGray, _
                Globals.PaletteColors.StandardItems(Standard), ccd.DDWT.B(Standard).Image)
        Next Standard
        ' Default0 Colors
        For Default0 = 1 To Globals.PaletteColors.DefaultCount
            RenderSwatchImage(1, iImageWidth, iImageHeight, Color.LightGray, _
                Globals.PaletteColors.DefaultItems(Default0), ccd.DDWT.B(Globals.PaletteColors.StandardCount + Default0).Image)
        Next Default0
        ' Custom Colors
        For Custom = 1 To Globals.PaletteColors.CustomCount
            RenderSwatchImage(1, iImageWidth, iImageHeight, Color.LightGray, _
                Globals.PaletteColors.CustomItems(Custom), ccd.DDWT.B(Globals.PaletteColors.StandardCount + Globals.PaletteColors.DefaultCount + Custom).Image)
        Next Custom
    End Sub


    ''' <summary>
    ''' Fills a 70-slot fill colour grid from FillColors. Each stored item goes through
    ''' NumberParser.ToFillStructure before it is drawn, and no custom button text is set here.
    ''' </summary>
    Public Sub ConfigureButtonsWith70Colors(ByRef ccd As SplitButtonControls.SplitButton)
        Dim Standard, Default0, Custom As Integer

        ApplyButtonTheme(ccd)

        ' The same as Border Color Categories:
        ' Default, Standard, Custom
        ' but ordering the categories as:
        ' Custom, Default, Standard
        With ccd
            .DDWT.ButtonHeightInc = 7
            .DDWT.ButtonWidthInc = 7
            .DDWT.ButtonCount = 70
            .DDWT.ColumnCount = 10
            .DDWT.ButtonHeight = 26
            .DDWT.ButtonWidth = 26
            .DDWT.LabelLayoutString = "aAAAAAAAAA"
            .DDWT.LabelTextString = "FillInteriorColorText"
            .DDWT.CustomButtonHeight = 26
            .DDWT.CustomButtonImageAlign = ContentAlignment.MiddleLeft
            .DDWT.CustomButtonPadding.All = 0
        End With
        Dim iImageWidth As Integer = 25
        Dim iImageHeight As Integer = iImageWidth
        ' Custom Colors
        For Custom = 1 To Globals.FillColors.StandardCount
            RenderSwatchImage(0, iImageWidth, iImageHeight, Color.LightGray, _
                NumberParser.ToFillStructure(Globals.FillColors.StandardItems(Custom)), ccd.DDWT.B(Custom).Image)
        Next Custom
        ' Default0 Colors
        For Default0 = 1 To Globals.FillColors.DefaultCount
            RenderSwatchImage(0, iImageWidth, iImageHeight, Color.LightGray, _
                NumberParser.ToFillStructure(Globals.FillColors.DefaultItems(Default0)), ccd.DDWT.B(Default0 + Globals.FillColors.StandardCount).Image)
        Next Default0
        ' Standard Colors
        For Standard = 1 To Globals.FillColors.CustomCount
            RenderSwatchImage(0, iImageWidth, iImageHeight, Color.LightGray, _
                NumberParser.ToFillStructure(Globals.FillColors.CustomItems(Standard)), ccd.DDWT.B(Standard + Globals.FillColors.StandardCount + Globals.FillColors.DefaultCount).Image)
        Next Standard
    End Sub

    ''' <summary>
    ''' DropDownButton twin of the SplitButton routine above, with an identical layout and drawing
    ''' order.
    ''' </summary>
    Public Sub ConfigureButtonsWith70Colors(ByRef ccd As SplitButtonControls.DropDownButton)
        Dim Standard, Default0, Custom As Integer

        ApplyButtonTheme(ccd)

        ' The same as Border Color Categories:
        ' Default, Standard, Custom
        ' but ordering the categories as:
        ' Custom, Default, Standard
        With ccd
            .DDWT.ButtonHeightInc = 7
            .DDWT.ButtonWidthInc = 7
            .DDWT.ButtonCount = 70
            .DDWT.ColumnCount = 10
            .DDWT.ButtonHeight = 26
            .DDWT.ButtonWidth = 26
            .DDWT.LabelLayoutString = "aAAAAAAAAA"
            .DDWT.LabelTextString = "FillInteriorColorText"
            .DDWT.CustomButtonHeight = 26
            .DDWT.CustomButtonImageAlign = ContentAlignment.MiddleLeft
            .DDWT.CustomButtonPadding.All = 0
        End With
        Dim iImageWidth As Integer = 25
        Dim iImageHeight As Integer = iImageWidth
        ' Custom Colors
        For Custom = 1 To Globals.FillColors.StandardCount
            RenderSwatchImage(0, iImageWidth, iImageHeight, Color.LightGray, _
                NumberParser.ToFillStructure(Globals.FillColors.StandardItems(Custom)), ccd.DDWT.B(Custom).Image)
        Next Custom
        ' Default0 Colors
        For Default0 = 1 To Globals.FillColors.DefaultCount
            RenderSwatchImage(0, iImageWidth, iImageHeight, Color.LightGray, _
                NumberParser.ToFillStructure(Globals.FillColors.DefaultItems(Default0)), ccd.DDWT.B(Default0 + Globals.FillColors.StandardCount).Image)
        Next Default0
        ' Standard Colors
        For Standard = 1 To Globals.FillColors.CustomCount
            RenderSwatchImage(0, iImageWidth, iImageHeight, Color.LightGray, _
                NumberParser.ToFillStructure(Globals.FillColors.CustomItems(Standard)), ccd.DDWT.B(Standard + Globals.FillColors.StandardCount + Globals.FillColors.DefaultCount).Image)
        Next Standard
    End Sub

    ''' <summary>
    ''' Draws line style previews from ArrowPresets into a 100-slot grid of wide buttons (61 by 21).
    ''' BorderType decides which of the three preset blocks are redrawn.
    ''' </summary>
    Public Sub ConfigureSplitButtonByMode(ByVal BorderType As Integer, ByRef ccd As SplitButtonControls.SplitButton)
        Dim iImageWidth As Integer = 20
        Dim iImageHeight As Integer = 60
        Dim iLineWidth As Integer = 2
        Dim Standard, Default0, i As Integer

        ' Only types 0 and 3 apply the theme and the layout and draw the Standard block. Types 1
        ' and 2 leave the existing layout and Standard images in place.
        If BorderType = 0 Or BorderType = 3 Then
            ApplyButtonTheme(ccd)

            With ccd
                .DDWT.ButtonHeightInc = 7
                .DDWT.ButtonWidthInc = 7
                .DDWT.ButtonCount = 100
                .DDWT.ColumnCount = 10
                .DDWT.ButtonHeight = 21
                .DDWT.ButtonWidth = 61
                ' Type 0 shows a custom button with its text. Type 3 hides the custom button but
                ' otherwise gets the same grid.
                If BorderType = 0 Then
                    .DDWT.CustomButtonText = "Inside Border Type"
                    .DDWT.CustomButtonHeight = 26
                    .DDWT.CustomButtonImageAlign = ContentAlignment.MiddleLeft
                    .DDWT.CustomButtonPadding.All = 0
                Else
                    .DDWT.CustomButtonShow = False
                End If
                .DDWT.LabelLayoutString = "ABCDEFGHI"
                .DDWT.LabelTextString = "InsideBorderTypeText"
            End With
            ' Standard Colors
            For Standard = 1 To Globals.ArrowPresets.StandardCount
                ' The bitmap is 20 wide and 60 tall with a line width of 2, although the button is
                ' 61 wide and 21 tall.
                RenderLineStyleBitmap(iImageWidth, iImageHeight, iLineWidth, Color.LightGray, 1, Globals.ArrowPresets.StandardItems(Standard), ccd.DDWT.B(Standard).Image)
            Next Standard
        End If
        ' The Default block is gated on MatchesAnyOf with 0, 3 and 2. Its slots keep the
        ' StandardCount offset, so they line up with the full layout even when the Standard block
        ' was not redrawn.
        If MatchesAnyOf(BorderType, 0, 3, 2) Then
            ' Default0 Colors
            For Default0 = 1 To Globals.ArrowPresets.DefaultCount
                RenderLineStyleBitmap(iImageWidth, iImageHeight, iLineWidth, Color.LightGray, 1, Globals.ArrowPresets.DefaultItems(Default0), ccd.DDWT.B(Globals.ArrowPresets.StandardCount + Default0).Image)
            Next Default0
        End If
        ' The Custom block is gated on MatchesAnyOf with 0, 3 and 1, and is offset by both earlier
        ' counts.
        If MatchesAnyOf(BorderType, 0, 3, 1) Then
            ' Custom Colors
            For i = 1 To Globals.ArrowPresets.CustomCount
                RenderLineStyleBitmap(iImageWidth, iImageHeight, iLineWidth, Color.LightGray, 1, Globals.ArrowPresets.CustomItems(i), ccd.DDWT.B(Globals.ArrowPresets.StandardCount + Globals.ArrowPresets.DefaultCount + i).Image)
            Next i
        End If
    End Sub

    ''' <summary>
    ''' Draws extended line style previews into a grid whose size depends on BorderType: 130 slots
    ''' for types 0 and 3, otherwise 90. Every slot is drawn from ExtendedArrowPresets.StandardItems
    ''' in order.
    ''' </summary>
    Public Sub ConfigureSplitButtonByLayout(ByVal BorderType As Integer, ByRef ccd As SplitButtonControls.SplitButton)
        Dim iImageWidth As Integer = 14
        Dim iImageHeight As Integer = 60
        Dim iLineWidth As Integer = 2
        Dim i As Integer

        ApplyButtonTheme(ccd)

        With ccd
            ' For types 0 and 3 the 130-slot layout is used, so ExtendedArrowPresets.StandardItems
            ' needs at least 130 entries.
            If BorderType = 0 Or BorderType = 3 Then
                .DDWT.ButtonCount = 130
                .DDWT.LabelLayoutString = "aabbccddeeffg"
                .DDWT.LabelTextString = "Outside        Inside"
            Else
                .DDWT.ButtonCount = 90
                .DDWT.LabelLayoutString = "ABCDEFGHI"
                .DDWT.LabelTextString = "aSideAndTB Borders"
            End If
            .DDWT.ButtonHeightInc = 7
            .DDWT.ButtonWidthInc = 7
            .DDWT.ColumnCount = 10
            .DDWT.ButtonHeight = 15
            .DDWT.ButtonWidth = 61
            ' This test differs from the one above. Type 3 gets 130 slots but no custom button,
            ' while type 4 gets 90 slots with the custom button shown.
            If BorderType = 0 Or BorderType = 4 Then
                .DDWT.CustomButtonText = "Inside Border Type"
                .DDWT.CustomButtonHeight = 26
                .DDWT.CustomButtonImageAlign = ContentAlignment.MiddleLeft
                .DDWT.CustomButtonPadding.All = 0
            Else
                .DDWT.CustomButtonShow = False
            End If
            ' ButtonCount is assigned first so that this ReDim uses the new count. ReDim without
            ' Preserve replaces the array, giving upper bound ButtonCount (131 elements for 130),
            ' and slot 0 is never drawn by the loop below.
            ReDim .DDWT.B(.DDWT.ButtonCount)
        End With

        ' Slots run from 1 to ButtonCount, and each takes the preset with the same index.
        For i = 1 To ccd.DDWT.ButtonCount
            RenderLineStyleBitmap(iImageWidth, iImageHeight, iLineWidth, Color.LightGray, 1, Globals.ExtendedArrowPresets.StandardItems(i), ccd.DDWT.B(i).Image)
        Next i

    End Sub


End Module
