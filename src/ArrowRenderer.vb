' Draws the small images used on split and drop-down buttons: colour swatches for the palette
' drop-down grid, and line samples styled with an arrow cap or a dash pattern. The palette
' routines first set up the button's drop-down widget grid and then fill its buttons in three
' back-to-back runs: base, object and dictionary colours. A colour's button index is therefore its
' position plus the counts of the runs before it. Each line routine builds a pen, styles it with
' ApplyArrowCap or ApplyDashPattern, and draws one horizontal line on a new bitmap. The bitmap is
' returned through a ByRef image or replaces the button's own image.
Option Strict Off
Option Explicit On
Imports SplitButtonControls
Imports System.Math
Imports VB = Microsoft.VisualBasic
Imports VBRUN = Microsoft.VisualBasic
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win.Spread.CellType
Imports System.Data.OleDb
Imports System.Drawing.Drawing2D
Partial Module ArrowRenderer
    ''' <summary>
    ''' Sets a grid of 70 buttons in 10 columns, giving 7 rows. Every swatch is drawn with mode 0
    ''' from a solid-brush FillStructure. The loop counts come from Globals.ColorPalette, while the
    ''' template structure comes from Globals.PaletteColors.
    ''' </summary>
    Public Sub ApplyPaletteToSplitButton(ByRef button As SplitButton)
        ApplyButtonTheme(button)
        With button
            .DDWT.ButtonHeightInc = 7
            .DDWT.ButtonWidthInc = 7
            .DDWT.ButtonCount = 70
            .DDWT.ColumnCount = 10
            .DDWT.ButtonHeight = 26
            .DDWT.ButtonWidth = 26
            .DDWT.CustomButtonText = StringTable.GetResourceString(839618)
            .DDWT.LabelLayoutString = StringTable.GetResourceString(839647)
            .DDWT.LabelTextString = StringTable.GetResourceString(839658)
            .DDWT.CustomButtonHeight = 26
            .DDWT.CustomButtonImageAlign = System.Drawing.ContentAlignment.MiddleLeft
            .DDWT.CustomButtonPadding.All = 0
            Dim Padding As Integer
            Dim PaddingBty As Integer
            Padding = 36
            PaddingBty = Padding

            ' Example: with 20 base and 30 object colours, dictionary colour 1 is drawn on B(51),
            ' because the three runs share one index sequence.
            For I = 1 To Globals.ColorPalette.pd_Palette_Main_Background_Base_Count
                Dim FS As PlotStructures.FillStructure
                ' Each pass starts from a new clone of the first base entry, and only BrushType
                ' and SolidColor are changed on it.
                FS = DataFileUtils.DeepClone(Globals.PaletteColors.pd_Palette_Main_Background_Base_Values(1))
                FS.BrushType = 1
                ' Color.FromArgb(Integer) reads the stored value as 32-bit ARGB, with alpha in the
                ' high byte.
                FS.SolidColor = Color.FromArgb(Globals.ColorPalette.pd_Palette_Main_Background_Base_Values(I))
                ' Set a button in the DropDownButtonWidget.
                RenderSwatchImage(0, Padding, PaddingBty, System.Drawing.Color.LightGray, FS, button.DDWT.B(I).Image)
            Next

            For I = 1 To Globals.ColorPalette.pd_Palette_Main_Background_Object_Count
                Dim FS As PlotStructures.FillStructure
                FS = DataFileUtils.DeepClone(Globals.PaletteColors.pd_Palette_Main_Background_Base_Values(1))
                FS.BrushType = 1
                FS.SolidColor = Color.FromArgb(Globals.ColorPalette.pd_Palette_Main_Background_Object_Values(I))
                ' Set a button in the DropDownButtonWidget.
                RenderSwatchImage(0, Padding, PaddingBty, System.Drawing.Color.LightGray, FS, button.DDWT.B(I + Globals.ColorPalette.pd_Palette_Main_Background_Base_Count).Image)
            Next

            For I = 1 To Globals.ColorPalette.pd_Palette_Main_Background_Dictionary_Count
                Dim FS As PlotStructures.FillStructure
                FS = DataFileUtils.DeepClone(Globals.PaletteColors.pd_Palette_Main_Background_Base_Values(1))
                FS.BrushType = 1
                FS.SolidColor = Color.FromArgb(Globals.ColorPalette.pd_Palette_Main_Background_Dictionary_Values(I))
                ' Set a button in the DropDownButtonWidget.
                RenderSwatchImage(0, Padding, PaddingBty, System.Drawing.Color.LightGray, FS, button.DDWT.B(I + Globals.ColorPalette.pd_Palette_Main_Background_Base_Count + Globals.ColorPalette.pd_Palette_Main_Background_Object_Count).Image)
            Next
        End With
    End Sub
    ''' <summary>
    ''' Draws on a fixed 26x24 bitmap at y = 11, from x = 1 to x = i. The line style picks i so the
    ''' cap fits. The pen and graphics are disposed here, but the bitmap passes to the caller, who
    ''' must dispose it.
    ''' </summary>
    Public Sub CreateArrowIcon(ByVal lineStyle As Integer, ByRef image As Image)
        Dim pen As Pen
        pen = New Pen(System.Drawing.Color.Black)
        Dim bmp As Bitmap
        bmp = New Bitmap(26, 24)
        Dim gfx As Graphics
        gfx = Graphics.FromImage(bmp)
        pen.Width = 1
        ApplyArrowCap(1, lineStyle, pen)
        gfx.SmoothingMode = SmoothingMode.AntiAlias

        ' index of drawline parameter
        Dim i As Integer
        ' Here i is the end x itself. Style 33 ends at 14, styles 16-19 and 21-24 end at 20, and
        ' any unlisted style ends at 16.
        Select Case lineStyle
            Case 33, 38 : i = 14
            Case 34, 39 : i = 13
            Case 35, 40 : i = 12
            Case 20, 25 : i = 19
            Case 18, 19, 23, 24 : i = 20
            Case 16, 17, 21, 22 : i = 20
            Case Else : i = 16
        End Select
        gfx.DrawLine(pen, 1, 11, i, 11)
        gfx.Dispose()
        pen.Dispose()
        image = bmp
    End Sub
    ''' <summary>
    ''' The bitmap is 2 pixels smaller than the panel in each direction. A panel of 2 pixels or less
    ''' in either size makes the Bitmap constructor throw ArgumentException.
    ''' </summary>
    Public Sub CreateSizedArrowIcon(ByVal lineStyle As Integer, ByVal isInset As Boolean, ByVal PanelWidth As Integer, ByVal PanelHeight As Integer, ByRef image As Image)
        Dim pen As Pen
        pen = New Pen(System.Drawing.Color.Black)
        Dim bmp As Bitmap
        bmp = New Bitmap(PanelWidth - 2, PanelHeight - 2)
        Dim gfx As Graphics
        gfx = Graphics.FromImage(bmp)
        pen.Width = 1
        ApplyArrowCap(1, lineStyle, pen)
        gfx.SmoothingMode = SmoothingMode.AntiAlias

        Dim StartLineX As Integer
        Dim StartLineY As Integer
        Dim EndLineX As Integer
        ' Outside inset mode the line is longer and 2 pixels higher. Inset mode pulls both ends
        ' inward: the start moves from 5 to 11, and the end margin grows from 6 to 16.
        If isInset = False Then
            ' With Option Strict Off, "/" yields a Double that is converted implicitly to Integer
            ' using banker's rounding. A height of 25 gives 9.5, which becomes 10.
            StartLineY = PanelHeight / 2 - 3
            StartLineX = 5
            EndLineX = PanelWidth - 6
        Else
            StartLineY = PanelHeight / 2 - 1
            StartLineX = 11
            EndLineX = PanelWidth - 16
        End If

        ' index of drawline parameter
        Dim i As Integer
        ' Unlike CreateArrowIcon, i is subtracted from the end here, so a larger i shortens the
        ' line. Example: a 100x30 panel, not inset, style 35: y = 12 and the line runs from x = 5
        ' to 94 - 8 = 86.
        Select Case lineStyle
            Case 33, 38 : i = 6
            Case 34, 39 : i = 7
            Case 35, 40 : i = 8
            Case 20, 25 : i = 1
            Case 18, 19, 23, 24 : i = 0
            Case 16, 17, 21, 22 : i = 0
            Case Else : i = 4
        End Select
        gfx.DrawLine(pen, StartLineX, StartLineY, EndLineX - i, StartLineY)
        gfx.Dispose()
        pen.Dispose()
        image = bmp
    End Sub
    ''' <summary>
    ''' Section 0 reconfigures the grid (100 buttons, 10 columns) and redraws all three runs.
    ''' Section 2 redraws only the object swatches and section 1 only the dictionary swatches. Any
    ''' other value changes nothing. Sections 1 and 2 rely on a grid already set up by an earlier
    ''' section-0 call.
    ''' </summary>
    Public Sub UpdateButtonImages(ByVal paletteSection As Integer, ByRef button As SplitButton)
        Dim Padding As Integer
        Dim PaddingBty As Integer
        Padding = 36
        PaddingBty = Padding
        If paletteSection = 0 Then
            ApplyButtonTheme(button)
            With button
                .DDWT.ButtonHeightInc = 7
                .DDWT.ButtonWidthInc = 7
                .DDWT.ButtonCount = 100
                .DDWT.ColumnCount = 10
                .DDWT.ButtonHeight = 0
                .DDWT.ButtonWidth = 0
                .DDWT.CustomButtonText = StringTable.GetResourceString(264916)
                .DDWT.LabelLayoutString = StringTable.GetResourceString(839737)
                .DDWT.LabelTextString = StringTable.GetResourceString(839752)
                .DDWT.CustomButtonHeight = 36
                .DDWT.CustomButtonImageAlign = System.Drawing.ContentAlignment.MiddleLeft
                .DDWT.CustomButtonPadding.All = 0

                For i = 1 To Globals.PaletteColors.pd_Palette_Main_Background_Base_Count
                    ' Unlike ApplyPaletteToSplitButton, the stored FillStructures are passed
                    ' unchanged and drawn with mode 1.
                    RenderSwatchImage(1, Padding, PaddingBty, System.Drawing.Color.LightGray, Globals.PaletteColors.pd_Palette_Main_Background_Base_Values(i), button.DDWT.B(i).Image)
                Next
            End With
        End If

        ' The object run is redrawn for sections 0 and 2. Its indices start right after the base
        ' count.
        If MatchesAnyOf(paletteSection, 0, 2) = True Then
            For i = 1 To Globals.PaletteColors.pd_Palette_Main_Background_Object_Count
                RenderSwatchImage(1, Padding, PaddingBty, System.Drawing.Color.LightGray, Globals.PaletteColors.pd_Palette_Main_Background_Object_Values(i), button.DDWT.B(Globals.PaletteColors.pd_Palette_Main_Background_Base_Count + i).Image)
            Next
        End If

        ' The dictionary run is redrawn for sections 0 and 1. Its offset is the base count plus
        ' the object count.
        If MatchesAnyOf(paletteSection, 0, 1) = True Then
            For i = 1 To Globals.PaletteColors.pd_Palette_Main_Background_Dictionary_Count
                RenderSwatchImage(1, Padding, PaddingBty, System.Drawing.Color.LightGray, Globals.PaletteColors.pd_Palette_Main_Background_Dictionary_Values(i), button.DDWT.B(Globals.PaletteColors.pd_Palette_Main_Background_Base_Count + Globals.PaletteColors.pd_Palette_Main_Background_Object_Count + i).Image)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Fills a bitmap the size of the whole button with a 2-pixel dashed line at mid-height, from x
    ''' = 15 to Width - 30. A 120-pixel-wide button gets a line from 15 to 90.
    ''' </summary>
    Public Sub CreateSplitButtonArrow(ByVal lineStyle As Integer, ByRef button As SplitButton)
        Dim midY As Single
        midY = button.Height / 2
        Dim bmp As Bitmap
        Dim gfx As Graphics
        Dim pen As Pen
        pen = New Pen(System.Drawing.Color.Black)
        pen.Width = 2
        ApplyDashPattern(lineStyle, pen)
        bmp = New Bitmap(button.Width, button.Height)
        gfx = Graphics.FromImage(bmp)
        gfx.SmoothingMode = SmoothingMode.AntiAlias
        gfx.DrawLine(pen, 15, midY, button.Width - 30, midY)
        gfx.Dispose()
        ' The old image is kept until the new bitmap is assigned, so the button never holds a
        ' disposed image. The replaced image is disposed here.
        Dim oldImage As Image = button.Image
        button.Image = bmp
        If oldImage IsNot Nothing Then oldImage.Dispose()
        pen.Dispose()
    End Sub
    ''' <summary>
    ''' Works the same as CreateSplitButtonArrow but ends at Width - 20. On a drop-down button of
    ''' the same width, the line reaches 10 pixels further right.
    ''' </summary>
    Public Sub CreateDropDownArrow(ByVal lineStyle As Integer, ByRef button As DropDownButton)
        Dim midY As Single
        midY = button.Height / 2
        Dim bmp As Bitmap
        Dim gfx As Graphics
        Dim pen As Pen
        pen = New Pen(System.Drawing.Color.Black)
        pen.Width = 2
        ApplyDashPattern(lineStyle, pen)
        bmp = New Bitmap(button.Width, button.Height)
        gfx = Graphics.FromImage(bmp)
        gfx.SmoothingMode = SmoothingMode.AntiAlias
        gfx.DrawLine(pen, 15, midY, button.Width - 20, midY)
        gfx.Dispose()
        Dim oldImage As Image = button.Image
        button.Image = bmp
        If oldImage IsNot Nothing Then oldImage.Dispose()
        pen.Dispose()
    End Sub
    ''' <summary>
    ''' Draws a 2-pixel dashed line from (10,10) to (140,10) on a fixed 150x22 bitmap, leaving a
    ''' 10-pixel margin at each end. The caller receives the bitmap and owns it.
    ''' </summary>
    Public Sub CreateArrowImage(ByVal lineStyle As Integer, ByRef image As Image)
        Dim pen As New Pen(System.Drawing.Color.Black)
        pen.Width = 2
        ApplyDashPattern(lineStyle, pen)
        Dim bmp As New Bitmap(150, 22)
        Dim gfx As Graphics
        gfx = Graphics.FromImage(bmp)
        gfx.SmoothingMode = SmoothingMode.AntiAlias
        gfx.DrawLine(pen, 10, 10, 140, 10)
        gfx.Dispose()
        image = bmp
        pen.Dispose()
    End Sub
End Module
