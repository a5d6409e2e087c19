' Sets up drop-down and split-button menus and fills each button slot with a preset image. Each
' Configure routine first sets grid geometry, labels and custom-button options on the control,
' usually through its DDWT part. It then renders one image per slot from a global preset table.
' Slots are 1-based, and when presets come in three groups, each group's images start after the
' slots used by the groups before it. Smaller helpers choose preset groups by index, turn a
' gradient's stops into a ColorBlend, pick a representative fill color and combine font-style
' flags.
Option Strict Off
Option Explicit On
Imports System.Math
Imports SplitButtonControls
Partial Friend Module ArrowRenderer

    ''' <summary>
    ''' The index decides which of the three ArrowPresets groups are drawn. Index 0 or 3 applies the
    ''' theme, geometry, labels and group 1. Indexes 0, 3 or 2 draw group 2, and 0, 3 or 1 draw
    ''' group 3. For example, index 2 redraws only slots Count1+1 to Count1+Count2 and leaves grid
    ''' settings and labels as they were. B is not resized here, so it must already hold all three
    ''' groups.
    ''' </summary>
    Public Sub ConfigureDropDownLayout(ByVal index As Integer, ByRef DD As DropDownButton)
        ' h, w and m are passed unchanged to RenderLineStyleBitmap for every image drawn by this
        ' routine.
        Dim h As Integer = 20
        Dim w As Integer = 60
        Dim m As Integer = 2
        Dim i As Integer

        If index = 0 Or index = 3 Then
            ApplyButtonTheme(DD)
            With DD
                .DDWT.ButtonHeightInc = 7
                .DDWT.ButtonWidthInc = 7
                .DDWT.ButtonCount = 100
                .DDWT.ColumnCount = 10
                .DDWT.ButtonHeight = 21
                .DDWT.ButtonWidth = 61

                ' Index 0 gets a custom button 26 high with its image on the left, while index 3
                ' hides it; the preset grid is the same for both.
                If index = 0 Then
                    .DDWT.CustomButtonText = StringTable.GetResourceString(264674)
                    .DDWT.CustomButtonHeight = 26
                    .DDWT.CustomButtonImageAlign = ContentAlignment.MiddleLeft
                    .DDWT.CustomButtonPadding.All = 0
                Else
                    .DDWT.CustomButtonShow = False
                End If

                .DDWT.LabelLayoutString = StringTable.GetResourceString(839737)
                .DDWT.LabelTextString = StringTable.GetResourceString(839973)
                ' Group 1 fills slots 1 to Count1.
                For i = 1 To Globals.ArrowPresets.Count1
                    RenderLineStyleBitmap(h, w, m, Color.LightGray, 1, Globals.ArrowPresets.Values1(i),
                DD.DDWT.B(i).Image)
                Next

            End With
        End If
        If MatchesAnyOf(index, 0, 3, 2) Then
            For i = 1 To Globals.ArrowPresets.Count2
                ' Second-group images start after the first ArrowPresets.Count1 slots, so that
                ' count decides where they land.
                RenderLineStyleBitmap(h, w, m, Color.LightGray, 1, Globals.ArrowPresets.Values2(i),
            DD.DDWT.B(Globals.ArrowPresets.Count1 + i).Image)
            Next
        End If
        ' Group 3 follows both earlier groups: with Count1 = 10 and Count2 = 20, its first image
        ' lands in slot 31.
        If MatchesAnyOf(index, 0, 3, 1) Then
            For i = 1 To Globals.ArrowPresets.Count3
                RenderLineStyleBitmap(h, w, m, Color.LightGray, 1, Globals.ArrowPresets.Values3(i),
            DD.DDWT.B(Globals.ArrowPresets.Count1 + Globals.ArrowPresets.Count2 + i).Image)
            Next
        End If
    End Sub


    ''' <summary>
    ''' ButtonCount depends on index 0 or 3 (130 buttons) and the custom button on index 0 or 4, so
    ''' the two choices differ. Index 3 gets 130 buttons without the custom button, and index 4 gets
    ''' 90 with it.
    ''' </summary>
    Public Sub ConfigureDropDownVariant(ByVal index As Integer, ByRef DD As DropDownButton)
        Dim h As Integer = 14
        Dim w As Integer = 60
        Dim m As Integer = 2
        Dim i As Integer
        ApplyButtonTheme(DD)

        With DD
            If index = 0 Or index = 3 Then
                .DDWT.ButtonCount = 130
                .DDWT.LabelLayoutString = StringTable.GetResourceString(840078)
                .DDWT.LabelTextString = StringTable.GetResourceString(840095)
            Else
                DD.DDWT.ButtonCount = 90
                .DDWT.LabelLayoutString = StringTable.GetResourceString(840259)
                .DDWT.LabelTextString = StringTable.GetResourceString(840270)
            End If

            .DDWT.ButtonHeightInc = 7
            .DDWT.ButtonWidthInc = 7
            .DDWT.ColumnCount = 10
            .DDWT.ButtonHeight = 16
            .DDWT.ButtonWidth = 61

            If index = 0 Or index = 4 Then
                .DDWT.CustomButtonText = StringTable.GetResourceString(264674)
                .DDWT.CustomButtonHeight = 26
                .DDWT.CustomButtonImageAlign = ContentAlignment.MiddleLeft
                .DDWT.CustomButtonPadding.All = 0
            Else
                .DDWT.CustomButtonShow = False
            End If

            ' ReDim without Preserve drops any earlier images and sizes B from 0 to ButtonCount;
            ' the loop fills only 1 to ButtonCount. ExtendedArrowPresets.Values1 must therefore
            ' have at least 130 entries for index 0 or 3.
            ReDim .DDWT.B(.DDWT.ButtonCount)
            For i = 1 To DD.DDWT.ButtonCount
                RenderLineStyleBitmap(h, w, m, Color.LightGray, 1, Globals.ExtendedArrowPresets.Values1(i), DD.DDWT.B(i).Image)
            Next
        End With

    End Sub


    ''' <summary>
    ''' Geometry is set on the control itself rather than on DDWT. The button count follows
    ''' DashPresets.Count, and slot i gets arrow image number i. B is not resized, so it must
    ''' already hold that many slots.
    ''' </summary>
    Public Sub ConfigureSmallMenu(ByRef DD As DropDownButton)
        Dim i As Integer

        With DD
            .ButtonCount = Globals.DashPresets.Count
            .ColumnCount = 5
            .ButtonHeight = 22
            .ButtonWidth = 150
            .SeparatorHeight = 0
            .BorderWidth = 1
            .CustomButtonShow = False
        End With

        For i = 1 To Globals.DashPresets.Count
            CreateArrowImage(i, DD.DDWT.B(i).Image)
        Next

    End Sub

    ''' <summary>
    ''' Five fixed buttons in one column: arrow images 1, 11, 12, 4 and 9 go to slots 1 to 5 in that
    ''' order, so that order is the menu order.
    ''' </summary>
    Public Sub ConfigureFixedImageMenu(ByRef DD As DropDownButton)
        With DD
            .ButtonCount = 5
            .ColumnCount = 1
            .ButtonHeight = 22
            .ButtonWidth = 150
            .SeparatorHeight = 0
            .BorderWidth = 1
            .CustomButtonShow = False
        End With

        CreateArrowImage(1, DD.DDWT.B(1).Image)
        CreateArrowImage(11, DD.DDWT.B(2).Image)
        CreateArrowImage(12, DD.DDWT.B(3).Image)
        CreateArrowImage(4, DD.DDWT.B(4).Image)
        CreateArrowImage(9, DD.DDWT.B(5).Image)
    End Sub

    ''' <summary>
    ''' 41 buttons in 5 columns give 8 full rows and one extra button.
    ''' </summary>
    Public Sub Configure41ButtonMenu(ByRef DD As DropDownButton)
        Dim i As Integer

        With DD
            .ButtonCount = 41
            .ColumnCount = 5
            .ButtonHeight = 24
            .ButtonWidth = 30
            .ButtonLayoutString = StringTable.GetResourceString(839855)
            .SeparatorHeight = 0
            .BorderWidth = 1
            .CustomButtonShow = False
        End With

        ' Icon numbers run 0 to 40 while slots run 1 to 41, hence i + 1. Width and height are read
        ' back from DD after being set, so each icon is drawn at 30 by 24.
        For i = 0 To 40
            CreateLineIcon(i, False, DD.ButtonWidth, DD.ButtonHeight, DD.DDWT.B(i + 1).Image)
        Next

    End Sub


    ''' <summary>
    ''' Has the same body as ConfigureDropDownButtonImages but works on a SplitButton, so a change
    ''' to one should be made in the other. After ReDim there are 100 slots, and the three
    ''' SymbolFontPresets groups are placed one after another in them. Their counts together must
    ''' therefore not exceed 100.
    ''' </summary>
    Public Sub ConfigureSplitButtonImages(ByRef Split As SplitButton)
        Dim m As Integer

        ApplyButtonTheme(Split)

        With Split
            .DDWT.ButtonHeightInc = 7
            .DDWT.ButtonWidthInc = 7
            .DDWT.ButtonCount = 100
            .DDWT.ColumnCount = 10
            .DDWT.ButtonHeight = 26
            .DDWT.ButtonWidth = 26
            .DDWT.CustomButtonText = StringTable.GetResourceString(264573)
            .DDWT.LabelLayoutString = StringTable.GetResourceString(840402)
            .DDWT.LabelTextString = StringTable.GetResourceString(840413)
            .DDWT.CustomButtonHeight = 26
            .DDWT.CustomButtonImageAlign = ContentAlignment.MiddleLeft
            .DDWT.CustomButtonPadding.All = 0
            ReDim .DDWT.B(.DDWT.ButtonCount)

            For m = 1 To Globals.SymbolFontPresets.Count1
                PlotRenderer.DrawSymbolIcon(0, Globals.SymbolFontPresets.Values1(m), Split.DDWT.B(m).Image)
            Next
            For m = 1 To Globals.SymbolFontPresets.Count2
                PlotRenderer.DrawSymbolIcon(0, Globals.SymbolFontPresets.Values2(m), Split.DDWT.B(Globals.SymbolFontPresets.Count1 + m).Image)
            Next
            For m = 1 To Globals.SymbolFontPresets.Count3
                PlotRenderer.DrawSymbolIcon(0, Globals.SymbolFontPresets.Values3(m), Split.DDWT.B(Globals.SymbolFontPresets.Count1 + Globals.SymbolFontPresets.Count2 + m).Image)
            Next
        End With
    End Sub

    ''' <summary>
    ''' Has the same layout and images as ConfigureSplitButtonImages, applied to a DropDownButton.
    ''' </summary>
    Public Sub ConfigureDropDownButtonImages(ByRef DD As DropDownButton)
        Dim m As Integer

        ApplyButtonTheme(DD)

        With DD
            .DDWT.ButtonHeightInc = 7
            .DDWT.ButtonWidthInc = 7
            .DDWT.ButtonCount = 100
            .DDWT.ColumnCount = 10
            .DDWT.ButtonHeight = 26
            .DDWT.ButtonWidth = 26
            .DDWT.CustomButtonText = StringTable.GetResourceString(264573)
            .DDWT.LabelLayoutString = StringTable.GetResourceString(840402)
            .DDWT.LabelTextString = StringTable.GetResourceString(840413)
            .DDWT.CustomButtonHeight = 26
            .DDWT.CustomButtonImageAlign = ContentAlignment.MiddleLeft
            .DDWT.CustomButtonPadding.All = 0
            ReDim .DDWT.B(.DDWT.ButtonCount)
            For m = 1 To Globals.SymbolFontPresets.Count1
                PlotRenderer.DrawSymbolIcon(0, Globals.SymbolFontPresets.Values1(m), DD.DDWT.B(m).Image)
            Next
            For m = 1 To Globals.SymbolFontPresets.Count2
                PlotRenderer.DrawSymbolIcon(0, Globals.SymbolFontPresets.Values2(m), DD.DDWT.B(Globals.SymbolFontPresets.Count1 + m).Image)
            Next
            For m = 1 To Globals.SymbolFontPresets.Count3
                PlotRenderer.DrawSymbolIcon(0, Globals.SymbolFontPresets.Values3(m), DD.DDWT.B(Globals.SymbolFontPresets.Count1 + Globals.SymbolFontPresets.Count2 + m).Image)
            Next
        End With
    End Sub

    ''' <summary>
    ''' The grid has 9 columns, size steps of 1, and one slot per entry in RemoveRibbonButtonTypes,
    ''' resized with ReDim. A single SymbolStructure template is filled once. Only its shape value
    ''' changes per slot, so fill, border, radius and size are the same on every icon.
    ''' </summary>
    Public Sub ConfigureSplitButtonShape(ByRef Split As SplitButton)
        ApplyButtonTheme(Split)

        Dim s As PlotStructures.SymbolStructure
        Dim m As Integer

        With Split

            .DDWT.ButtonHeightInc = 1
            .DDWT.ButtonWidthInc = 1
            .DDWT.ButtonCount = Globals.RemoveRibbonButtonTypes.CurrentCount
            .DDWT.ColumnCount = 9
            .DDWT.ButtonHeight = 26
            .DDWT.ButtonWidth = 26
            .DDWT.CustomButtonText = StringTable.GetResourceString(840500)
            .DDWT.LabelLayoutString = StringTable.GetResourceString(840531)
            .DDWT.LabelTextString = StringTable.GetResourceString(840542)
            .DDWT.CustomButtonHeight = 26
            .DDWT.CustomButtonImageAlign = ContentAlignment.MiddleLeft
            .DDWT.CustomButtonPadding.All = 0
            ReDim .DDWT.B(.DDWT.ButtonCount)
        End With

        ' The shape font name is set once here and reused for all icons.
        s.Shape.FontName = StringTable.GetResourceString(2083)

        s.Fill = DataFileUtils.DeepClone(Globals.PaletteColors.Values1(21))
        s.BorderColor = DataFileUtils.DeepClone(Color.Black)
        s.Radius = Globals.DefaultRadius
        s.BorderWidth = 0
        s.PcntSize = 100

        With Split
            For m = 1 To Globals.RemoveRibbonButtonTypes.CurrentCount
                s.Shape.Value = Globals.RemoveRibbonButtonTypes.Value(m)
                PlotRenderer.DrawSymbolIcon(2, s, .DDWT.B(m).Image)
            Next
        End With
    End Sub


    ''' <summary>
    ''' Each comparison is made on its own, so a match with either value gives True and no match
    ''' gives False.
    ''' </summary>
    Public Function MatchesAnyOf(ByVal index As Integer, ByVal i1 As Integer, ByVal d As Integer) As Boolean
        MatchesAnyOf = False
        If index = i1 Then MatchesAnyOf = True
        If index = d Then MatchesAnyOf = True
    End Function

    ''' <summary>
    ''' Takes three candidates: MatchesAnyOf(2, 0, 3, 2) returns True, and MatchesAnyOf(4, 0, 3, 2)
    ''' returns False.
    ''' </summary>
    Public Function MatchesAnyOf(ByVal index As Integer, ByVal i1 As Integer, ByVal d As Integer,
                             ByVal e As Integer) As Boolean
        MatchesAnyOf = False
        If index = i1 Then MatchesAnyOf = True
        If index = d Then MatchesAnyOf = True
        If index = e Then MatchesAnyOf = True
    End Function


    ''' <summary>
    ''' Compares the stop count, then positions, then colors, and exits on the first difference.
    ''' Stops are compared in stored order, so the same stops listed in a different order count as
    ''' unequal. Colors are compared by ToArgb, so a named color equals an unnamed one with the same
    ''' ARGB value. Two gradients with N = 0 are equal.
    ''' </summary>
    Public Function GradientsEqual2(ByRef g1 As PlotStructures.GradientStructure, ByRef g2 As PlotStructures.GradientStructure) As Boolean
        Dim i As Integer
        GradientsEqual2 = True
        If g1.N <> g2.N Then GradientsEqual2 = False : Exit Function
        For i = 1 To g1.N
            If g1.Position(i) <> g2.Position(i) Then GradientsEqual2 = False : Exit Function
        Next
        For i = 1 To g1.N
            If g1.Color(i).ToArgb <> g2.Color(i).ToArgb Then GradientsEqual2 = False : Exit Function
        Next
    End Function


    ''' <summary>
    ''' Puts alpha aa on every color while building the blend. With no stops it gives two white
    ''' stops at 0 and 1. With one stop it gives three copies of that color at 0, 0.5 and 1.
    ''' Otherwise it gives N + 2 stops. CBlend's Colors and Positions must already have that many
    ''' entries.
    ''' </summary>
    Public Sub ApplyGradientAlpha(ByVal aa As Integer, ByRef CBlend As System.Drawing.Drawing2D.ColorBlend, ByRef Fill As PlotStructures.FillStructure)
        Dim i As Integer
        Dim p() As Single
        Dim ord() As Integer

        Select Case Fill.Gradient.N
            Case 0
                CBlend.Colors(0) = Color.FromArgb(aa, Color.White)
                CBlend.Positions(0) = 0.0F
                CBlend.Colors(1) = Color.FromArgb(aa, Color.White)
                CBlend.Positions(1) = 1.0F
            Case 1
                CBlend.Colors(0) = Color.FromArgb(aa, Fill.Gradient.Color(1))
                CBlend.Positions(0) = 0.0F
                CBlend.Colors(1) = Color.FromArgb(aa, Fill.Gradient.Color(1))
                CBlend.Positions(1) = 0.5F
                CBlend.Colors(2) = Color.FromArgb(aa, Fill.Gradient.Color(1))
                CBlend.Positions(2) = 1.0F
            Case Else
                ' Positions are copied into a 1-based scratch array, so the helper works on a copy
                ' and not on the fill's own array.
                ReDim p(Fill.Gradient.N)
                For i = 1 To Fill.Gradient.N : p(i) = Fill.Gradient.Position(i) : Next
                ' ord(i) is then read as the index of the stop to place at slot i, so colors and
                ' positions are copied in the order the helper returns.
                ArrayHelpers.CrossAnIncreasingArrayWithOrderMap(Fill.Gradient.N, p, ord)
                For i = 1 To Fill.Gradient.N
                    CBlend.Colors(i) = Color.FromArgb(aa, Fill.Gradient.Color(ord(i)))
                    CBlend.Positions(i) = Fill.Gradient.Position(ord(i))
                Next
                ' GDI+ needs a blend's positions to start at 0 and end at 1. The first and last
                ' ordered colors are therefore repeated at 0 and 1. For example, stops at 0.2
                ' (red) and 0.8 (blue) become 0 red, 0.2 red, 0.8 blue and 1 blue.
                CBlend.Colors(0) = Color.FromArgb(aa, Fill.Gradient.Color(ord(1)))
                CBlend.Positions(0) = 0.0F
                CBlend.Colors(Fill.Gradient.N + 1) = Color.FromArgb(aa, Fill.Gradient.Color(ord(Fill.Gradient.N)))
                CBlend.Positions(Fill.Gradient.N + 1) = 1.0F
        End Select

    End Sub

    ''' <summary>
    ''' Builds the same N + 2 stop layout as the many-stop case of ApplyGradientAlpha, but keeps
    ''' each color's own alpha. Unlike that routine, it has no separate handling for zero or one
    ''' stop. CBlend must hold N + 2 entries.
    ''' </summary>
    Public Sub FillColorBlend(ByRef CBlend As System.Drawing.Drawing2D.ColorBlend, ByRef Fill As PlotStructures.FillStructure)
        Dim i As Integer
        Dim p(Fill.Gradient.N) As Single
        Dim ord() As Integer

        For i = 1 To Fill.Gradient.N : p(i) = Fill.Gradient.Position(i) : Next
        ArrayHelpers.CrossAnIncreasingArrayWithOrderMap(Fill.Gradient.N, p, ord)
        For i = 1 To Fill.Gradient.N
            CBlend.Colors(i) = Fill.Gradient.Color(ord(i))
            CBlend.Positions(i) = Fill.Gradient.Position(ord(i))
        Next
        CBlend.Colors(0) = Fill.Gradient.Color(ord(1))
        CBlend.Positions(0) = 0.0F
        CBlend.Colors(Fill.Gradient.N + 1) = Fill.Gradient.Color(ord(Fill.Gradient.N))
        CBlend.Positions(Fill.Gradient.N + 1) = 1.0F

    End Sub

    ' Usage:  c = GetFillColor(Fill)
    Public Function GetFillColor(ByRef Fill As PlotStructures.FillStructure) As Color
        ' BrushType 1 returns the solid color, and 2 returns the first stored gradient stop, which
        ' may not be the lowest position. Any other type, or a gradient with no stops, returns
        ' Color.Empty, which callers can test with IsEmpty.
        Select Case Fill.BrushType
            Case 1
                GetFillColor = DataFileUtils.DeepClone(Fill.SolidColor)
            Case 2
                If Fill.Gradient.N > 0 Then
                    GetFillColor = DataFileUtils.DeepClone(Fill.Gradient.Color(1))
                Else
                    GetFillColor = Color.Empty
                End If

            Case Else
                GetFillColor = Color.Empty
        End Select
    End Function

    ''' <summary>
    ''' Any value above zero turns a flag on, and zero or below leaves it off. Bold, Italic and
    ''' Underline are separate bits, so adding them gives the same result as Or. For example,
    ''' ToFontStyle(1, 0, 5) returns Bold plus Underline.
    ''' </summary>
    Public Function ToFontStyle(ByVal B As Integer, ByVal i As Integer, ByVal U As Integer) As FontStyle
        '   returns Font style combination for bold italic underline
        '   Usage:      f.Bit = ToFontStyle(B, I, U)

        If B > 0 Then
            If i > 0 Then
                If U > 0 Then
                    ToFontStyle = FontStyle.Bold + FontStyle.Italic + FontStyle.Underline
                Else
                    ToFontStyle = FontStyle.Bold + FontStyle.Italic
                End If
            Else
                If U > 0 Then
                    ToFontStyle = FontStyle.Bold + FontStyle.Underline
                Else
                    ToFontStyle = FontStyle.Bold
                End If
            End If
        Else
            If i > 0 Then
                If U > 0 Then
                    ToFontStyle = FontStyle.Italic + FontStyle.Underline
                Else
                    ToFontStyle = FontStyle.Italic
                End If
            Else
                If U > 0 Then
                    ToFontStyle = FontStyle.Underline
                Else
                    ToFontStyle = FontStyle.Regular
                End If
            End If
        End If
    End Function

End Module
