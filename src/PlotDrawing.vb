''' <summary>
''' Records of the group-sequential plot, the dialog record wrappers, and the start-up presets:
''' dash patterns, colour palettes, fills and line styles.
''' </summary>
Module PlotDrawing

    ''' <summary>Dialog copies of the plot records; they are handed around only by Clone.</summary>
    <Serializable()> Public MustInherit Class PlotRecord2
        Implements ICloneable
        Public Function Clone() As Object Implements ICloneable.Clone
            Return DataFileUtils.DeepClone(Me)
        End Function
    End Class

    <Serializable()> Public Class AxisParmsType2 : Inherits PlotRecord2 : End Class
    <Serializable()> Public Class BorderBoxPlotType2 : Inherits PlotRecord2 : End Class
    <Serializable()> Public Class BorderDTraceType2 : Inherits PlotRecord2 : End Class
    <Serializable()> Public Class BorderDotPlotType2 : Inherits PlotRecord2 : End Class
    <Serializable()> Public Class BorderHistoType2 : Inherits PlotRecord2 : End Class
    <Serializable()> Public Class FillStructure2 : Inherits PlotRecord2 : End Class
    <Serializable()> Public Class LineAddEndsType2 : Inherits PlotRecord2 : End Class
    <Serializable()> Public Class LineGroupsStructure2 : Inherits PlotRecord2 : End Class
    <Serializable()> Public Class MetaType2 : Inherits PlotRecord2 : End Class
    <Serializable()> Public Class ShapeStructure2 : Inherits PlotRecord2 : End Class
    <Serializable()> Public Class SymbolGroupsStructure2 : Inherits PlotRecord2 : End Class
    <Serializable()> Public Class SymbolStructure2 : Inherits PlotRecord2 : End Class
    <Serializable()> Public Class TextLineStructure2 : Inherits PlotRecord2 : End Class
    <Serializable()> Public Class TickmarkStructure2 : Inherits PlotRecord2 : End Class

    Public Enum ColorPalette
        CustomCount
        DefaultCount
        StandardCount
        pd_Palette_Main_Background_Base_Count
        pd_Palette_Main_Background_Dictionary_Count
        pd_Palette_Main_Background_Object_Count
    End Enum

    Public Structure ColorTableInfo
        Dim Placeholder_ As Integer
    End Structure

    Public Structure DocumentLayout
        Dim Placeholder_ As Integer
    End Structure

    Public Structure DrawState
        Dim Placeholder_ As Integer
    End Structure

    Public Structure FillPair
        Dim Placeholder_ As Integer
    End Structure

    Public Enum FormType
        Axis
        BorderBoxPlot
        BorderDTracePlot
        BorderDotPlot
        BorderHistoPlot
        LineDefaultStyle
        LineFormat
        Standard
        Symbol
    End Enum

    Public Structure GridInfo
        Dim Placeholder_ As Integer
    End Structure

    Public Structure LineChangeAllStructure
        Dim Placeholder_ As Integer
    End Structure

    Public Structure RampInfo
        Dim Placeholder_ As Integer
    End Structure

    Public Structure SymbolChangeAllStructure
        Dim Placeholder_ As Integer
    End Structure

    Public Structure SymbolTable
        Dim Placeholder_ As Integer
    End Structure

    Public Structure TrackerState
        Dim Placeholder_ As Integer
    End Structure

    Public Enum VariableDataType
        Alphanumeric
        Numeric
    End Enum

    ''' <summary>Boundaries of one look: efficacy and futility z on both sides, its information,
    ''' time, sample sizes and z type.</summary>
    <Serializable()> Public Structure GrpSeqDataType
        Dim Eff1 As Double
        Dim Eff2 As Double
        Dim Fut1 As Double
        Dim Fut2 As Double
        Dim Info As Double
        Dim Time As Double
        Dim N As Double
        Dim N1 As Double
        Dim N2 As Double
        Dim Look As Integer
        Dim ZType As Integer
    End Structure

    ''' <summary>One point of the group-sequential plot with its label, weight, frequency and the
    ''' boundaries of its look.</summary>
    <Serializable()> Public Structure PlotArrayType2
        Dim X As Double
        Dim Y As Double
        Dim Group As Integer
        Dim Text As String
        Dim W As Double
        Dim F As Double
        Dim GS() As GrpSeqDataType
    End Structure

    ''' <summary>Group-sequential settings of one plot: the boundary labels, line directions and
    ''' design. ActiveLabel holds the labels shown, taken from OrigLabel.</summary>
    <Serializable()> Public Structure SPL_GSType
        Dim GSPlotType As Integer
        Dim GSDesign As Integer
        Dim GSDirection As Integer
        Dim CrossedEfficacy As Integer
        Dim CrossedFutility As Integer
        Dim OrigLabel() As String
        Dim ActiveLabel() As String
        Dim LineUpDown() As Integer

        Public Function Clone() As Object
            Return DataFileUtils.DeepClone(Me)
        End Function

        Public Sub BuildActiveLabels()
            If OrigLabel Is Nothing Then Exit Sub
            If ActiveLabel Is Nothing OrElse ActiveLabel.Length < OrigLabel.Length Then ReDim ActiveLabel(OrigLabel.GetUpperBound(0))
            For i As Integer = 0 To OrigLabel.GetUpperBound(0)
                ActiveLabel(i) = If(OrigLabel(i), "")
            Next
        End Sub
    End Structure

    <Serializable()> Public Structure SpInParmsType2
        Dim MetaFileName As String
        Dim CurveFitFlag As Integer
        Dim Formtype As FormType
        Dim VariableLabels As Integer
        Dim EditInteractive As Integer
        Dim Overlay As Integer
        Dim DataLabelVar As Integer
        Dim OutMsg As String
        Dim NumGroups As Integer
        Dim GroupName() As String
        Dim NumRows As Integer
        Dim PlotSubType As Integer
        Dim ShowRadiusPct As Integer
        Dim ShowNoInt As Integer
        Dim Labels As PlotStructures.LabelsStructure
        Dim GSParms As SPL_GSType
    End Structure

    Public Function ReplaceText(ByVal text As String, ByVal find As String, ByVal replacement As String) As String
        Return NumberFormatter.ReplaceText(text, find, replacement)
    End Function

    ''' <summary>Dash patterns 2 to 8 in pen-width units; 1 is the solid line.</summary>
    Public Sub InitializePresets()
        Dim patterns()() As Single = {New Single() {1}, New Single() {1}, New Single() {4, 2}, New Single() {1, 2},
            New Single() {6, 2, 1, 2}, New Single() {6, 2, 1, 2, 1, 2}, New Single() {8, 4}, New Single() {2, 4}}
        With Globals.DashPresets
            .Count3 = patterns.Length - 1
            ReDim .Series(.Count3)
            For i As Integer = 0 To .Count3
                .Series(i).Index = i
                .Series(i).Values = patterns(i)
            Next
        End With
    End Sub

    Private ReadOnly StandardColors() As Color = {Color.Black, Color.White, Color.Red, Color.LimeGreen, Color.Blue,
        Color.Yellow, Color.Magenta, Color.Cyan, Color.Orange, Color.Purple, Color.Brown, Color.Gray, Color.DarkRed,
        Color.DarkGreen, Color.Navy, Color.Olive, Color.Teal, Color.Maroon, Color.Gold, Color.Pink, Color.LightBlue,
        Color.LightGreen, Color.Salmon, Color.SkyBlue, Color.Khaki, Color.Plum, Color.Tan, Color.SteelBlue,
        Color.DarkOrange, Color.Silver}

    ''' <summary>Mixes c with the target colour by the fraction t (0 keeps c).</summary>
    Private Function Blend(ByVal c As Color, ByVal target As Color, ByVal t As Double) As Color
        Return Color.FromArgb(255, CInt(c.R + (CInt(target.R) - c.R) * t), CInt(c.G + (CInt(target.G) - c.G) * t), CInt(c.B + (CInt(target.B) - c.B) * t))
    End Function

    ''' <summary>70 colours: 30 standard ones, 20 light tints and 20 dark shades of colours 3 to
    ''' 22. Tables are used from index 1.</summary>
    Public Sub BuildPalettes()
        With Globals.ColorPalette
            .PrimaryColor = Color.Black
            .SecondaryColor = Color.White
            .Primary = 30 : .Secondary = 20 : .Tertiary = 20
            ReDim .PrimaryIndexes(30) : ReDim .SecondaryIndexes(20) : ReDim .TertiaryIndexes(20)
            For i As Integer = 1 To 30
                .PrimaryIndexes(i) = StandardColors(i - 1).ToArgb
            Next
            For i As Integer = 1 To 20
                .SecondaryIndexes(i) = Blend(StandardColors(i + 1), Color.White, 0.55).ToArgb
                .TertiaryIndexes(i) = Blend(StandardColors(i + 1), Color.Black, 0.45).ToArgb
            Next
        End With
    End Sub

    ''' <summary>100 fills: 30 solid standard colours and 30 colour-to-white gradients, then 20
    ''' solid tints and 20 colour-to-black gradients.</summary>
    Public Sub BuildFills()
        With Globals.PaletteColors
            .Primary = 60 : .Secondary = 20 : .Tertiary = 20
            ReDim .PrimaryItems(60) : ReDim .SecondaryItems(20) : ReDim .TertiaryItems(20)
            For i As Integer = 1 To 30
                ArrowRenderer.SetSolidBrush(.PrimaryItems(i), StandardColors(i - 1))
                ArrowRenderer.SetTwoStopGradient(.PrimaryItems(i + 30), 0.0F, StandardColors(i - 1), Color.White)
            Next
            For i As Integer = 1 To 20
                ArrowRenderer.SetSolidBrush(.SecondaryItems(i), Blend(StandardColors(i + 1), Color.White, 0.55))
                ArrowRenderer.SetTwoStopGradient(.TertiaryItems(i), 90.0F, StandardColors(i + 1), Color.Black)
            Next
        End With
    End Sub

    ''' <summary>Line styles: 60 plain lines (10 colours by widths 1 to 3, solid and dashed), 20
    ''' with arrow heads, 20 with dash patterns; the extended table holds 130 lines (13 colours by
    ''' 5 widths, solid and dashed).</summary>
    Public Sub BuildDefaultLines()
        With Globals.ArrowPresets
            .Primary = 60 : .Secondary = 20 : .Tertiary = 20
            ReDim .PrimaryItems(60) : ReDim .SecondaryItems(20) : ReDim .TertiaryItems(20)
            For i As Integer = 1 To 60
                Dim k As Integer = (i - 1) \ 10
                ArrowRenderer.InitLineFormat(0, 0, 0, If(k Mod 2 = 0, 1, 3), k \ 2 + 1, StandardColors((i - 1) Mod 10), .PrimaryItems(i))
            Next
            For i As Integer = 1 To 20
                ArrowRenderer.InitLineFormat(0, If(i > 10, 2, 0), 2, 1, 2, StandardColors((i - 1) Mod 10), .SecondaryItems(i))
                ArrowRenderer.InitLineFormat(0, 0, 0, 2 + (i - 1) Mod 6, 2, StandardColors((i - 1) \ 6 + 2), .TertiaryItems(i))
            Next
        End With
        With Globals.ExtendedArrowPresets
            .Primary = 130 : .Secondary = 0 : .Tertiary = 0
            ReDim .PrimaryItems(130) : ReDim .SecondaryItems(0) : ReDim .TertiaryItems(0)
            For i As Integer = 1 To 130
                Dim k As Integer = (i - 1) \ 13
                ArrowRenderer.InitLineFormat(0, 0, 0, If(k Mod 2 = 0, 1, 3), k \ 2 + 1, StandardColors((i - 1) Mod 13), .PrimaryItems(i))
            Next
        End With
    End Sub

End Module
