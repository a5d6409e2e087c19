Imports GroupSequential.PlotStructures

''' <summary>
''' Number reading of the settings files, and the colour and fill helpers of the palette menus.
''' </summary>
Module NumberParser

    ''' <summary>The leading number of the text, read the way Val reads it.</summary>
    Public Function ParseNumber(ByVal text As String) As Double
        Return Val(text)
    End Function

    ''' <summary>A palette colour stored without alpha is made opaque.</summary>
    Public Sub NormalizeColor(ByRef argb As Integer)
        If (argb And &HFF000000) = 0 Then argb = argb Or &HFF000000
    End Sub

    Public Sub NormalizeColor(ByRef c As Color)
        If c.A = 0 Then c = Color.FromArgb(255, c)
    End Sub

    ''' <summary>A palette fill is made ready to draw: marked set up, with an opaque colour.</summary>
    Public Sub NormalizeFill(ByRef fill As FillStructure)
        NormalizeColor(fill.SolidColor)
        fill.Initialized = True
    End Sub

    ''' <summary>Puts a picked colour first among the custom colours of the palette, dropping the
    ''' oldest; a colour already there just moves to the front.</summary>
    Public Sub RememberColor(ByVal argb As Integer)
        With Globals.ColorPalette
            If .TertiaryIndexes Is Nothing OrElse .Tertiary < 1 Then Exit Sub
            Dim at As Integer = Array.IndexOf(.TertiaryIndexes, argb, 1)
            If at < 1 OrElse at > .Tertiary Then at = .Tertiary
            For i As Integer = at To 2 Step -1
                .TertiaryIndexes(i) = .TertiaryIndexes(i - 1)
            Next
            .TertiaryIndexes(1) = argb
        End With
    End Sub

    Public Sub RememberColor(ByVal c As Color)
        RememberColor(c.ToArgb)
    End Sub

    ''' <summary>A solid fill of the packed ARGB colour.</summary>
    Public Function ToFillStructure(ByVal argb As Integer) As FillStructure
        ArrowRenderer.SetSolidBrushArgb(ToFillStructure, argb)
    End Function

    ''' <summary>A linear gradient fill running through the stops of the gradient.</summary>
    Public Function GradientToFill(ByVal gradient As GradientStructure) As FillStructure
        With GradientToFill
            .Initialized = True
            .BrushType = BrushTypes.GradientBrush
            .GradientType = 0
            .Center = New PointF(50, 50)
            .CenterLast = .Center
            .Gradient = CType(DataFileUtils.DeepClone(gradient), GradientStructure)
            If gradient.N > 0 AndAlso gradient.Color IsNot Nothing Then .SolidColor = gradient.Color(1)
        End With
    End Function

    ''' <summary>After a preset line style is put in the current group, the group keeps it as
    ''' its own: fill, style, width and transparency no longer follow the group symbol.</summary>
    Public Sub ApplyLineGroup(ByRef lines As LineGroupsStructure)
        With lines.Group(lines.Grp)
            .FillType = FillTypes.FILL_INIT
            .StyleType = StyleTypes.STYLE_INIT
            .WidthType = WidthTypes.WIDTH_INIT
            .TransparencyType = TransparencyTypes.TRANS_INIT
        End With
    End Sub

    ''' <summary>Symbol presets are sized for 96 dpi; the radius is scaled to the screen.</summary>
    Public Sub ConvertSymbolUnits(ByRef symbol As SymbolStructure)
        If Globals.ScaleSettings.ScreenDpi_X > 0 Then symbol.Radius = CSng(symbol.Radius * Globals.ScaleSettings.ScreenDpi_X / 96.0)
    End Sub

    ''' <summary>Shows a type-39 item (label and button) with its stored value on the button.</summary>
    Public Sub ShowPanelObjType39(ByVal index As Integer, ByVal item As PanelObjects.PanelObjType, ByVal panel As Pass2023.PanelFrm)
        panel.Button1.Item(index).Text = CStr(item.Values2(0))
    End Sub

End Module
