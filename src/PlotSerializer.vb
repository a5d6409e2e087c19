Imports System.Runtime.Serialization.Formatters.Binary
Imports GroupSequential.PlotStructures

''' <summary>
''' Plot settings as text: every plot record is written as the Base64 form of its binary
''' serialization, so one record fits in one field of the settings strings (Base64 never holds the
''' field delimiters). Reading text that is empty or not such a record leaves the record as it
''' was. Also the font text of the options and the start-up presets of symbols and fonts.
''' </summary>
Module PlotSerializer

    Friend Function ToText(ByVal record As Object) As String
        Using s As New IO.MemoryStream
            Dim f As New BinaryFormatter
            f.Serialize(s, record)
            Return Convert.ToBase64String(s.ToArray())
        End Using
    End Function

    ''' <summary>Reads a record written by ToText into target; False, with target unchanged, when
    ''' the text is not a record of target's type.</summary>
    Friend Function FromText(Of T)(ByVal text As String, ByRef target As T) As Boolean
        If String.IsNullOrEmpty(text) Then Return False
        Try
            Using s As New IO.MemoryStream(Convert.FromBase64String(text.Trim()))
                Dim value As Object = New BinaryFormatter().Deserialize(s)
                If TypeOf value Is T Then target = CType(value, T) : Return True
            End Using
        Catch ex As FormatException
        Catch ex As Runtime.Serialization.SerializationException
        Catch ex As InvalidCastException
        End Try
        Return False
    End Function

    Public Function GetAxisString(ByVal axis As AxisParmsType) As String
        Return ToText(axis)
    End Function
    Public Sub SetAxisString(ByVal text As String, ByRef axis As AxisParmsType)
        FromText(text, axis)
    End Sub
    Public Function GetBarString(ByVal bar As BarType) As String
        Return ToText(bar)
    End Function
    Public Sub SetBarString(ByVal text As String, ByRef bar As BarType)
        FromText(text, bar)
    End Sub
    Public Function GetFillString(ByVal fill As FillStructure) As String
        Return ToText(fill)
    End Function
    Public Sub SetFillString(ByVal text As String, ByRef fill As FillStructure)
        FromText(text, fill)
    End Sub
    Public Function GetGradientFillString(ByVal gradient As GradientStructure) As String
        Return ToText(gradient)
    End Function
    Public Sub SetGradientFillString(ByVal text As String, ByRef gradient As GradientStructure)
        FromText(text, gradient)
    End Sub
    Public Function GetLegendString(ByVal legend As LegendType) As String
        Return ToText(legend)
    End Function
    Public Sub SetLegendString(ByVal text As String, ByRef legend As LegendType)
        FromText(text, legend)
    End Sub
    Public Function GetLineString(ByVal line As LineType) As String
        Return ToText(line)
    End Function
    Public Sub SetLineString(ByVal text As String, ByRef line As LineType)
        FromText(text, line)
    End Sub
    Public Function GetPlotString(ByVal plot As PlotDataType) As String
        Return ToText(plot)
    End Function
    Public Sub SetPlotString(ByVal text As String, ByRef plot As PlotDataType)
        FromText(text, plot)
    End Sub
    Public Function GetSymbolGroupString(ByVal symbols As SymbolGroupsStructure) As String
        Return ToText(symbols)
    End Function
    Public Sub SetSymbolGroupString(ByVal text As String, ByRef symbols As SymbolGroupsStructure)
        FromText(text, symbols)
    End Sub
    Public Function GetTitleString(ByVal titles As TitlesStructure) As String
        Return ToText(titles)
    End Function
    Public Sub SetTitleString(ByVal text As String, ByRef titles As TitlesStructure)
        FromText(text, titles)
    End Sub

    ''' <summary>The format text of a text line and back.</summary>
    Public Function FormatTextLine(ByVal line As TextLineStructure) As String
        Return ToText(line)
    End Function
    Public Sub ParseTextLine(ByVal text As String, ByRef line As TextLineStructure)
        FromText(text, line)
    End Sub

    ''' <summary>The settings string of a whole scatter plot and back; a string that is not one
    ''' gives the default plot.</summary>
    Public Function SerializeScatterPlot(ByRef plot As ScatterPlotType) As String
        Return ToText(plot)
    End Function
    Public Sub DeserializeScatterPlot(ByVal text As String, ByRef plot As ScatterPlotType)
        If Not FromText(text, plot) Then ArrowRenderer.InitializePlot(plot)
    End Sub

    ''' <summary>Font text of the options: name, size and the bold, italic and underline flags,
    ''' comma separated.</summary>
    Public Function define_font(ByVal line As TextLineStructure) As String
        With line.Font
            Return String.Join(",", .FontName, CStr(.Size), CStr(.Bold), CStr(.Italics), CStr(.Underline))
        End With
    End Function

    ''' <summary>Reads font text made by define_font into the text line; missing or unreadable
    ''' parts keep their values.</summary>
    Public Sub ApplyFont(ByVal fontText As String, ByRef line As TextLineStructure)
        Dim parts() As String = If(fontText, "").Split(","c)
        If parts(0).Trim().Length > 0 AndAlso parts.Length > 1 Then line.Font.FontName = parts(0).Trim()
        If parts.Length > 1 AndAlso Val(parts(1)) > 0 Then line.Font.Size = CSng(Val(parts(1)))
        If parts.Length > 2 Then line.Font.Bold = CInt(Val(parts(2)))
        If parts.Length > 3 Then line.Font.Italics = CInt(Val(parts(3)))
        If parts.Length > 4 Then line.Font.Underline = CInt(Val(parts(4)))
    End Sub

    Public Sub GetFont(ByVal line As TextLineStructure, ByRef font As FontType)
        font = line.Font
    End Sub

    ''' <summary>Height in pixels of one line of text in the given font, at screen resolution.</summary>
    Public Function MeasureLineWidth(ByVal line As TextLineStructure) As Integer
        Dim w, h As Single
        line.Text = "0"
        TextMeasure.TextHNAndVNWithoutMargin(line, w, h, Nothing)
        Return CInt(Math.Ceiling(h))
    End Function

    Private Function DefaultFont() As FontType
        DefaultFont.FontName = StringTable.GetResourceString(2083)
        DefaultFont.Size = 10
    End Function

    ''' <summary>Default font of plot titles.</summary>
    Public Sub InitializeHeaders()
        Globals.BaseFont = DefaultFont()
    End Sub

    ''' <summary>Default text of the report and print fonts.</summary>
    Public Sub InitializeStyles()
        Globals.FontDefault = DefaultFont()
        Globals.FontSettings.Font = DefaultFont()
        Globals.PrintSettings.Font = DefaultFont()
    End Sub

    ''' <summary>Default page and margin settings of plots, as a new scatter plot has them.</summary>
    Public Sub InitializeColumns()
        With Globals.MetaInfo
            .ExtendXLeftActive = 1 : .ExtendXRightActive = 1
            .ExtendYTopActive = 1 : .ExtendYBottomActive = 1
        End With
    End Sub

    ''' <summary>The two colour ramps of ternary plots: the first three palette colours and their
    ''' tints.</summary>
    Public Sub InitializeRows()
        Globals.TernaryColorsA = New Integer() {0, Color.Red.ToArgb, Color.LimeGreen.ToArgb, Color.Blue.ToArgb}
        Globals.TernaryColorsB = New Integer() {0, Color.LightSalmon.ToArgb, Color.LightGreen.ToArgb, Color.LightBlue.ToArgb}
    End Sub

    Private Function MakeSymbol(ByVal shape As Integer, ByVal fill As Color, ByVal percent As Integer) As SymbolStructure
        ArrowRenderer.InitializeSymbolDefaults(MakeSymbol)
        MakeSymbol.Shape.Value = shape
        MakeSymbol.PcntSize = percent
        MakeSymbol.BorderColor = Color.Black
        ArrowRenderer.SetSolidBrush(MakeSymbol.Fill, fill)
    End Function

    Private ReadOnly PresetColors() As Color = {Color.Red, Color.LimeGreen, Color.Blue, Color.Orange, Color.Purple,
        Color.Brown, Color.Black, Color.Gold, Color.Teal, Color.Gray}

    ''' <summary>The 100 symbol presets: 60 shapes -3 to -8 in ten colours, 20 large ones and 20
    ''' stars.</summary>
    Public Sub InitializeTemplates()
        With Globals.SymbolPresets
            .Primary = 60 : .Secondary = 20 : .Tertiary = 20
            ReDim .PrimaryItems(60) : ReDim .SecondaryItems(20) : ReDim .TertiaryItems(20)
            For i As Integer = 1 To 60
                .PrimaryItems(i) = MakeSymbol(-3 - (i - 1) \ 10, PresetColors((i - 1) Mod 10), 100)
            Next
            For i As Integer = 1 To 20
                .SecondaryItems(i) = MakeSymbol(-3 - (i - 1) \ 10, PresetColors((i - 1) Mod 10), 150)
                .TertiaryItems(i) = MakeSymbol(-16 - (i - 1) \ 10, PresetColors((i - 1) Mod 10), 100)
            Next
        End With
    End Sub

    ''' <summary>Symbol-font presets from the first characters of the symbol catalog groups.</summary>
    Public Sub InitializeFormats()
        With Globals.SymbolFontPresets
            .Primary = 60 : .Secondary = 20 : .Tertiary = 20
            ReDim .PrimaryItems(60) : ReDim .SecondaryItems(20) : ReDim .TertiaryItems(20)
            For i As Integer = 1 To 100
                Dim grp As Integer = If(i <= 60, 0, If(i <= 80, 1, 2))
                Dim k As Integer = If(i <= 60, i, If(i <= 80, i - 60, i - 80))
                Dim sym As SymbolStructure = MakeSymbol(-3, Color.Black, 100)
                With Globals.SymbolCatalog
                    If .D IsNot Nothing AndAlso grp <= .N AndAlso .D(grp).Code IsNot Nothing Then
                        sym.Shape.Value = .D(grp).Code(Math.Min(k - 1, .D(grp).N))
                        If Len(.D(grp).FixedFontName) > 0 Then sym.Shape.FontName = .D(grp).FixedFontName
                    End If
                End With
                Select Case grp
                    Case 0 : .PrimaryItems(k) = sym
                    Case 1 : .SecondaryItems(k) = sym
                    Case Else : .TertiaryItems(k) = sym
                End Select
            Next
        End With
    End Sub

    ''' <summary>The user symbol slots start as copies of the standard presets.</summary>
    Public Sub InitializeDefaults()
        Globals.CustomSymbols = Globals.SymbolPresets
        With Globals.CustomSymbols
            If .PrimaryItems IsNot Nothing Then .PrimaryItems = CType(.PrimaryItems.Clone, PlotStructures.SymbolStructure())
            If .SecondaryItems IsNot Nothing Then .SecondaryItems = CType(.SecondaryItems.Clone, PlotStructures.SymbolStructure())
            If .TertiaryItems IsNot Nothing Then .TertiaryItems = CType(.TertiaryItems.Clone, PlotStructures.SymbolStructure())
        End With
    End Sub

End Module
