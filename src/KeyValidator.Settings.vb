' Loads the program's saved preferences into shared state. Nearly every value is fetched with
' ActivityLog.ReadSetting, using a default built from a StringTable resource or a computed value.
' It is then converted with Val, CInt, CBool, CType or MathHelper.ParseNumber and stored in
' Globals or FormatSettings. Reads fall into groups by the first resource string after the log
' level, covering display, report, calculation, iteration, palette, series, panel, column-width
' and recent-file values. Some defaults are computed from Globals.ReportPrefix and
' Globals.LicenseStatus, so both must already be set when LoadSettings runs.
Imports Microsoft.VisualBasic.FileIO

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win

Imports System.IO.Stream
Imports System.Math

Imports System.Drawing

Imports System.Reflection
Imports System.Windows.Forms
Imports System.Net.Mail


Partial Module KeyValidator

    ''' <summary>
    ''' Reads settings one by one in a fixed order and overwrites the matching shared fields. Order
    ''' matters in places: FontText before ApplyFont, Alignment and FrameStyle before
    ''' UpdateOrientation, and ReportFontName before OutputStyle.FontName. The fourth ReadSetting
    ''' argument supplies the text used as the default.
    ''' </summary>
    Public Sub LoadSettings()
        With Globals.ContinuationState
            ' LastEntry is kept as raw text with an empty default and no trimming, unlike
            ' DefaultFolder and FontText below.
            .LastEntry = ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(68660), StringTable.GetResourceString(117055), "", 500)
        End With
        ' Val reads only the leading numeric part of the text and never throws: "12abc" gives 12,
        ' and empty or non-numeric text gives 0. Every Val-based option below therefore falls back
        ' to 0 rather than failing on corrupt input.
        Globals.DisplayOption1 = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(68660), StringTable.GetResourceString(276927), StringTable.GetResourceString(2675), 500))
        Globals.DisplayOption2 = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(68660), StringTable.GetResourceString(276952), StringTable.GetResourceString(2675), 500))
        ' Trim removes leading and trailing spaces, so a folder stored with padding comes back
        ' without it.
        Globals.DefaultFolder = Trim(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(68660), StringTable.GetResourceString(136409), "", 500))
        Globals.FontText = Trim(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(68660), StringTable.GetResourceString(135955), StringTable.GetResourceString(21503), 500))
        ' Called right after FontText is loaded, so ApplyFont sees the value just read rather than
        ' an earlier one.
        PlotSerializer.ApplyFont(Globals.FontText, Globals.FontSettings)
        Globals.DisplayOption3 = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(68660), StringTable.GetResourceString(135982), StringTable.GetResourceString(8564), 500))
        Globals.DisplayOption4 = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(68660), StringTable.GetResourceString(136110), StringTable.GetResourceString(21503), 500))
        Globals.DisplayOption5 = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(68660), StringTable.GetResourceString(276975), StringTable.GetResourceString(21503), 500))
        Globals.DisplayOption6 = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(68660), StringTable.GetResourceString(136141), StringTable.GetResourceString(21503), 500))
        Globals.DisplayOption7 = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(68660), StringTable.GetResourceString(136158), StringTable.GetResourceString(21503), 500))
        ' Colors are stored as ARGB integers in text form. Gray's ARGB value is negative because
        ' the alpha byte is 255: 0xFF808080 is -8355712. Val parses the leading minus sign, so
        ' negative color values round-trip correctly.
        Globals.GridColor = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(68660), StringTable.GetResourceString(136181), CStr(Color.Gray.ToArgb), 500))
        Globals.TextColor = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(68660), StringTable.GetResourceString(136204), CStr(Color.Black.ToArgb), 500))
        Globals.LineColor = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(68660), StringTable.GetResourceString(136229), CStr(Color.Black.ToArgb), 500))
        Globals.BorderColor = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(68660), StringTable.GetResourceString(136248), CStr(Color.Black.ToArgb), 500))
        Globals.AxisColor = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(68660), StringTable.GetResourceString(136269), CStr(Color.Black.ToArgb), 500))
        ' The header default is built from RGB 17, 78, 153 with full alpha through Color.FromArgb,
        ' then stored as its ARGB integer.
        Globals.HeaderColor = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(68660), StringTable.GetResourceString(136292), CStr(Color.FromArgb(17, 78, 153).ToArgb), 500))
        Globals.ReportEnabled = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(68660), StringTable.GetResourceString(136337), StringTable.GetResourceString(21503), 500))
        Globals.DisplayOption8 = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(68660), StringTable.GetResourceString(276996), StringTable.GetResourceString(21503), 500))
        Globals.DisplayOption9 = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(68660), StringTable.GetResourceString(136015), StringTable.GetResourceString(21503), 500))
        Globals.DisplayOption10 = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(68660), StringTable.GetResourceString(136044), StringTable.GetResourceString(2675), 500))
        Globals.DisplayOption11 = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(68660), StringTable.GetResourceString(136071), StringTable.GetResourceString(2675), 500))
        Globals.DisplayOption12 = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(68660), StringTable.GetResourceString(136386), StringTable.GetResourceString(21503), 500))
        Globals.DisplayOption13 = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(68660), StringTable.GetResourceString(135936), StringTable.GetResourceString(21503), 500))
        Globals.DisplayOption14 = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(68660), StringTable.GetResourceString(277029), StringTable.GetResourceString(2675), 500))
        ' The number read is cast straight to PictureBoxSizeMode with no range check, so any
        ' stored number becomes an enum value, even one the enum does not define.
        Globals.ImageSizeMode = CType(Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(68660), StringTable.GetResourceString(98838), StringTable.GetResourceString(9737), 500)), PictureBoxSizeMode)
        Globals.DisplayOption15 = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(68660), StringTable.GetResourceString(100311), StringTable.GetResourceString(21503), 500))
        Globals.DisplayOption16 = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(68660), StringTable.GetResourceString(68675), StringTable.GetResourceString(2675), 500))
        Globals.LogoSizeMode = CType(Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(68660), StringTable.GetResourceString(121316), StringTable.GetResourceString(9737), 500)), PictureBoxSizeMode)
        ' These four values go to FormatSettings rather than Globals, each with its own
        ' resource-based default.
        FormatSettings.DefaultRowCount = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(68660), StringTable.GetResourceString(136457), StringTable.GetResourceString(2722), 500))
        FormatSettings.DefaultColumnCount = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(68660), StringTable.GetResourceString(136428), StringTable.GetResourceString(2701), 500))
        FormatSettings.EnvironmentHandle = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(68660), StringTable.GetResourceString(136517), StringTable.GetResourceString(277044), 500))
        FormatSettings.RecordHandle = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(68660), StringTable.GetResourceString(136486), StringTable.GetResourceString(65070), 500))
        Globals.DisplayOption17 = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(68660), StringTable.GetResourceString(136548), StringTable.GetResourceString(2675), 500))
        Globals.DisplayOption18 = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(68660), StringTable.GetResourceString(168723), StringTable.GetResourceString(21503), 500))
        ' Like the size modes, Alignment and FrameStyle are cast from Val results without
        ' validation.
        Globals.Alignment = CType(Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(68660), StringTable.GetResourceString(136589), StringTable.GetResourceString(2675), 500)), ArgumentBridge.AlignmentMode)
        Globals.FrameStyle = CType(Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(68660), StringTable.GetResourceString(136614), StringTable.GetResourceString(2675), 500)), ArgumentBridge.BorderStyle2)
        ' Runs only after Alignment and FrameStyle have been loaded, so it works with the restored
        ' values.
        ArgumentBridge.UpdateOrientation(0)
        ' The stored ShowDetails value is honored only when the license kind is Test. For any
        ' other kind it is forced to 0, whatever is saved.
        If Globals.LicenseStatus.Kind = LicenseModel.myLicense.Test Then
            Globals.ShowDetails = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(68660), StringTable.GetResourceString(166897), StringTable.GetResourceString(2675), 500))
        Else
            Globals.ShowDetails = 0
        End If
        Globals.ReportOption1 = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(31298), StringTable.GetResourceString(31311), StringTable.GetResourceString(2675), 500))
        Globals.ReportOption2 = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(31298), StringTable.GetResourceString(31403), StringTable.GetResourceString(21503), 500))
        ' The default display mode is the literal 3, turned into text with CStr so ReadSetting
        ' receives a string like the other defaults.
        Globals.ReportDisplayMode = CType(Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(31298), StringTable.GetResourceString(135905), CStr(3), 500)), ActivityLog.DisplayMode)
        ' The defaults for ReportStart and ReportOption3 to ReportOption5 are computed from
        ' Globals.ReportPrefix at call time. ReportPrefix must therefore be assigned before
        ' LoadSettings, or these defaults reflect whatever it holds then.
        Globals.ReportStart = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(31298), StringTable.GetResourceString(277055), CStr(ActivityLog.ParseValue(Globals.ReportPrefix)), 500))
        Globals.ReportTitle = ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(31298), StringTable.GetResourceString(277088), "", 500)
        Globals.ReportOption3 = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(31298), StringTable.GetResourceString(177996), CStr(ActivityLog.ParseValue(Globals.ReportPrefix)), 500))
        Globals.ReportOption4 = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(31298), StringTable.GetResourceString(277133), CStr(ActivityLog.ParseValue(Globals.ReportPrefix)), 500))
        Globals.ReportOption5 = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(31298), StringTable.GetResourceString(277176), CStr(ActivityLog.ParseValue(Globals.ReportPrefix)), 500))
        ' ReportDecimals is not stored directly. It comes from MathHelper.DecimalPlaces, which
        ' combines the license's ReportSuffix, parsed and converted with CInt, with the stored
        ' value.
        Globals.ReportDecimals = MathHelper.DecimalPlaces(CInt(ActivityLog.ParseValue(Globals.LicenseStatus.ReportSuffix)), Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(31298), StringTable.GetResourceString(277239), StringTable.GetResourceString(2675), 500)))
        ' PanelCounts(0) and PanelCounts(1) each get a First and a Second value, each with its own
        ' key and default.
        With Globals.PanelCounts(0)
            .First = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(23736), StringTable.GetResourceString(277286), StringTable.GetResourceString(277323), 500))
            .Second = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(23736), StringTable.GetResourceString(277332), StringTable.GetResourceString(277367), 500))
        End With
        With Globals.PanelCounts(1)
            .First = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(23736), StringTable.GetResourceString(277376), StringTable.GetResourceString(277413), 500))
            .Second = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(23736), StringTable.GetResourceString(277422), StringTable.GetResourceString(277457), 500))
        End With
        ' CInt rounds the parsed number to the nearest integer, with halves going to the even
        ' neighbor: 2.5 becomes 2 and 3.5 becomes 4.
        Globals.CalcOption1 = CInt(MathHelper.ParseNumber(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(23736), StringTable.GetResourceString(277466), StringTable.GetResourceString(2675), 500)))
        ' CalcCounter is not persisted. It is reset to 0 on every load.
        Globals.CalcCounter = 0
        Globals.CalcOption2 = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(23736), StringTable.GetResourceString(277491), StringTable.GetResourceString(2675), 500))
        Globals.CalcOption3 = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(23736), StringTable.GetResourceString(277512), StringTable.GetResourceString(2675), 500))
        Globals.CalcOption4 = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(23736), StringTable.GetResourceString(277533), StringTable.GetResourceString(2675), 500))
        Globals.CalcValue1 = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(23736), StringTable.GetResourceString(277552), StringTable.GetResourceString(9089), 500))
        Globals.ReportFontName = ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(23736), StringTable.GetResourceString(277569), StringTable.GetResourceString(2083), 500)
        ' OutputStyle picks up the font name just read, so both fields agree after loading.
        Globals.OutputStyle.FontName = Globals.ReportFontName
        Globals.ToleranceExponent2 = CInt(MathHelper.ParseNumber(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(23736), StringTable.GetResourceString(136716), StringTable.GetResourceString(277578), 500)))
        ' The tolerance is stored as a power of ten. For example, a stored exponent of -6 gives
        ' Tolerance2 = 10 ^ -6 = 0.000001. Only the exponent is read from settings.
        Globals.Tolerance2 = 10 ^ Globals.ToleranceExponent2
        Globals.ToleranceExponent = CInt(MathHelper.ParseNumber(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(23736), StringTable.GetResourceString(136729), StringTable.GetResourceString(277578), 500)))
        ' Same derivation as Tolerance2: the integer exponent is read, then Tolerance is set to 10
        ' raised to it.
        Globals.Tolerance = 10 ^ Globals.ToleranceExponent
        ' The iteration values are read from a separate resource group (277585) from the
        ' calculation values around them.
        Globals.IterationOption1 = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(277585), StringTable.GetResourceString(277598), StringTable.GetResourceString(277627), 500))
        Globals.IterationOption2 = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(277585), StringTable.GetResourceString(277638), StringTable.GetResourceString(2740), 500))
        Globals.IterationOption3 = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(277585), StringTable.GetResourceString(277655), StringTable.GetResourceString(21503), 500))
        Globals.IterationOption4 = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(277585), StringTable.GetResourceString(277666), StringTable.GetResourceString(2701), 500))
        Globals.MaxIterations = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(277585), StringTable.GetResourceString(277695), StringTable.GetResourceString(2722), 500))
        Globals.CalcOption5 = CInt(MathHelper.ParseNumber(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(23736), StringTable.GetResourceString(23755), StringTable.GetResourceString(2675), 500)))
        Globals.CalcOption6 = CInt(MathHelper.ParseNumber(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(23736), StringTable.GetResourceString(100518), StringTable.GetResourceString(2675), 500)))
        Globals.CalcOption7 = CInt(MathHelper.ParseNumber(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(23736), StringTable.GetResourceString(31374), StringTable.GetResourceString(21503), 500)))
        Globals.CalcOption8 = CInt(MathHelper.ParseNumber(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(23736), StringTable.GetResourceString(136645), StringTable.GetResourceString(2675), 500)))
        Globals.CalcOption9 = CInt(MathHelper.ParseNumber(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(23736), StringTable.GetResourceString(136670), StringTable.GetResourceString(2675), 500)))
        With Globals.WindowPlacement
            .Force00 = CInt(MathHelper.ParseNumber(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(23736), StringTable.GetResourceString(277728), StringTable.GetResourceString(2675), 500)))
        End With
        ' PaletteIndex is read from its own group and then forced into the range 1 to 9.
        Globals.PaletteIndex = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(245042), StringTable.GetResourceString(245057), StringTable.GetResourceString(9737), 500))
        ' Any value outside 1..9 falls back to 4: a stored 0, a stored 12 and non-numeric text
        ' (which Val turns into 0) all end up as 4.
        If Globals.PaletteIndex < 1 Or Globals.PaletteIndex > 9 Then Globals.PaletteIndex = 4
        Globals.CalcValue2 = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(23736), StringTable.GetResourceString(136740), StringTable.GetResourceString(2740), 500))
        Globals.MaxIterations2 = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(23736), StringTable.GetResourceString(136767), StringTable.GetResourceString(277743), 500))
        Globals.CalcValue3 = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(23736), StringTable.GetResourceString(277758), StringTable.GetResourceString(277775), 500))
        Globals.SearchBound = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(23736), StringTable.GetResourceString(277786), StringTable.GetResourceString(277801), 500))
        Globals.CovUpperBound = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(23736), StringTable.GetResourceString(277820), StringTable.GetResourceString(277837), 500))
        Globals.CalcValue4 = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(23736), StringTable.GetResourceString(277860), StringTable.GetResourceString(277044), 500))
        Globals.CalcValue5 = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(23736), StringTable.GetResourceString(277869), StringTable.GetResourceString(277878), 500))
        Globals.CalcValue6 = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(23736), StringTable.GetResourceString(277895), StringTable.GetResourceString(277878), 500))
        Globals.CalcValue7 = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(23736), StringTable.GetResourceString(277910), StringTable.GetResourceString(2701), 500))
        Globals.CalcValue8 = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(23736), StringTable.GetResourceString(277923), StringTable.GetResourceString(2722), 500))
        Globals.CalcOption10 = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(23736), StringTable.GetResourceString(277944), StringTable.GetResourceString(2715), 500))
        ' Working variables. f receives the pieces of the series list, g and h are the key and
        ' default for column widths, and d is the recent-file count.
        Dim a As Integer, b As String, d As Integer, e As String, f() As String, g As String, h As String, i As Integer, j As Integer, k As Integer, m As Integer
        ' Gives f a single element before SplitList is called with it.
        ReDim f(0)
        b = ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(266127), StringTable.GetResourceString(266148), StringTable.GetResourceString(2675), 500)
        ' SplitList is given a, b and f, and the code then reads the series values from f.
        SeriesSpecParser.SplitList(a, b, f)
        ' f(1) is treated as the number of series entries, and the entries themselves are read
        ' from f(2) onward.
        Globals.SeriesCounts(0) = Val(f(1))
        ' When the count is 0 or negative, SeriesCounts keeps its previous size and only element 0
        ' changes.
        If Globals.SeriesCounts(0) > 0 Then
            ' ReDim Preserve resizes SeriesCounts to indices 0..count and keeps existing elements,
            ' with the count itself in slot 0. For example, a count of 3 with values 10, 20, 30
            ' gives {3, 10, 20, 30}.
            ReDim Preserve Globals.SeriesCounts(Globals.SeriesCounts(0))
            ' Reads f(i + 1) for i = 1..count, so f must hold at least count + 2 elements;
            ' otherwise the index is out of range.
            For i = 1 To Globals.SeriesCounts(0)
                Globals.SeriesCounts(i) = Val(f(i + 1))
            Next i
        End If
        ' PanelSizes indices 0 through 8 are each read under their own key in the same group, all
        ' with the same default.
        Globals.PanelSizes(0) = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(266163), StringTable.GetResourceString(266184), StringTable.GetResourceString(2675), 500))
        Globals.PanelSizes(1) = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(266163), StringTable.GetResourceString(68221), StringTable.GetResourceString(2675), 500))
        Globals.PanelSizes(2) = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(266163), StringTable.GetResourceString(107923), StringTable.GetResourceString(2675), 500))
        Globals.PanelSizes(3) = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(266163), StringTable.GetResourceString(277961), StringTable.GetResourceString(2675), 500))
        Globals.PanelSizes(4) = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(266163), StringTable.GetResourceString(277976), StringTable.GetResourceString(2675), 500))
        Globals.PanelSizes(5) = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(266163), StringTable.GetResourceString(277991), StringTable.GetResourceString(2675), 500))
        Globals.PanelSizes(6) = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(266163), StringTable.GetResourceString(278006), StringTable.GetResourceString(2675), 500))
        Globals.PanelSizes(7) = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(266163), StringTable.GetResourceString(278021), StringTable.GetResourceString(2675), 500))
        Globals.PanelSizes(8) = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(266163), StringTable.GetResourceString(278036), StringTable.GetResourceString(2675), 500))
        ' RGB(255, 255, 255) is 16777215. Str adds a leading space for positive numbers and Trim
        ' removes it, so h is "16777215", the default for every column width below.
        h = Trim(Str(RGB(255, 255, 255)))
        For j = 1 To Globals.ColumnLayout.InputCount
            ' The key is a resource prefix followed by the index: for j = 3, Trim(Str(3)) is "3",
            ' so the key is the prefix plus "3". The same prefix also appears in the recent-file
            ' keys further down, but under a different group.
            g = StringTable.GetResourceString(141158) & Trim(Str(j))
            ' Widths are saved per position in the input list, then stored at the column number
            ' that ColumnLayout.InputColumns maps that position to.
            Globals.ColumnWidths(Globals.ColumnLayout.InputColumns(j)) = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(21923), g, h, 500))
        Next j
        For k = 1 To Globals.ColumnLayout.OutputCount
            ' Output columns use a different key prefix but the same group and default as the
            ' inputs. Each width is placed at the column given by OutputColumns(k).
            g = StringTable.GetResourceString(21635) & Trim(Str(k))
            Globals.ColumnWidths(Globals.ColumnLayout.OutputColumns(k)) = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(21923), g, h, 500))
        Next k
        ' PanelLimit and OutputFormCount are fixed here and are not read from settings.
        Globals.PanelLimit = 8
        Globals.OutputFormCount = 5
        ' ReDim without Preserve creates OutputForms with indices 0..5 (six slots) and discards
        ' any forms it held before.
        ReDim Globals.OutputForms(Globals.OutputFormCount)
        ' CInt is used here instead of Val, so stored text that is not numeric raises a conversion
        ' error rather than becoming 0.
        d = CInt(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(14526), StringTable.GetResourceString(278051), StringTable.GetResourceString(2675), 500))
        ' A fresh StringCollection replaces any previous recent-file list, so entries are never
        ' carried over from an earlier load.
        Globals.RecentFiles = New System.Collections.Specialized.StringCollection
        ' When the stored count is 0 or negative, the loop does not run and the list stays empty.
        For m = 1 To d
            e = ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(14526), StringTable.GetResourceString(141158) & CStr(m), "", 500)
            ' Empty entries are skipped, so RecentFiles can end up with fewer items than the
            ' stored count d.
            If Len(e) > 0 Then
                Globals.RecentFiles.Add(e)
            End If
        Next m
        ' The default is CStr(False), which is "False". CBool accepts "True"/"False" text and
        ' numeric text, and other text raises a conversion error.
        Globals.AutoLoadRecent = CBool(ActivityLog.ReadSetting(ActivityLog.LogLevel.Main, StringTable.GetResourceString(14526), StringTable.GetResourceString(153095), CStr(False), 500))
    End Sub

End Module
