' Holds the program's shared state in one module: numeric, text and format constants, settings and
' report fields, working arrays and tables, and a few small structures, all open to every other
' module. Many read-write properties below are second names for a field, so writing through one
' name changes what every other name for that field returns. Fields with initializers, including
' the resource strings loaded through StringTable and the arrays sized from MaxReports, are set
' once, in source order, the first time any member here is touched. Until other code assigns them,
' the remaining fields keep the .NET defaults: 0, False, Nothing, or the first enum value.
' DataStore is the one class, and four of its instances are created at that same initialization.
Imports RENLEVO.Globals
Imports RENLEVO.DB
Imports RENLEVO.ManageErrors
Imports RENLEVO.ManageDialogs
Imports RENLEVO.ManageFiles
Imports RENLEVO.ManageProcedures
Imports RENLEVO.ManageStrings
Imports RENLEVO.ManageUnits
Imports RENLEVO.Constants
Imports System.Math
Imports PASSProcs
Imports System.IO

''' <summary>
''' A Module's members are shared and can be used unqualified anywhere in the project. Its field
''' initializers run top to bottom when the module is first used, so an initializer can only rely on
''' fields declared above it. For example, MaxReports must stay above Reports, NumProc, Procedures
''' and PanelForms, which read it.
''' </summary>
Module Globals

    ''' <summary>
    ''' DefaultPrecision is a field, so it can change at run time. MaxPrecision is fixed at 10 when
    ''' compiling, and nothing in this module ties the two together.
    ''' </summary>
    Public DefaultPrecision As Short = 8
    Public Const MaxPrecision As Short = 10


    Public Symbols As DropoutTables.SymbolSet
    Public SymbolTableCache As DropoutTables.SymbolSet
    Public PrimaryShape, SecondaryShape As PlotStructures.ShapeInfo


    Public PaletteColors As DropoutTables.FillSet
    Public ColorPalette As DropoutTables.ColorIndexSet
    Public Gradients As DropoutTables.GradientSet
    Public ArrowPresets, ExtendedArrowPresets As DropoutTables.LineFormatSet
    Public DashPresets As DropoutTables.SeriesGroup



    Public SelectedIndex As Integer

    Public SymbolCatalog As PlotStructures.TextSymbolStructure

    Public TitleText, SubtitleText As String

    Public FooterText As String

    Public BaseFont As PlotStructures.FontType
    Public MetaInfo As PlotStructures.MetaType

    'Default teernary coloring
    Public TernaryColorsA() As Integer
    ''' <summary>
    ''' Both ternary tables, like every array declared here with empty parentheses, stay Nothing
    ''' until code ReDims or assigns them. Reading Length or an element before then throws
    ''' NullReferenceException.
    ''' </summary>
    Public TernaryColorsB() As Integer

    'Default initial solution points for tolerances 0.0001 to 1.0
    Public InitialSolutionPoints() As Integer

    Public PreviousFit As PanelObjects.PairValues
    Public LoopCount As Integer
    Public LoopLimit As Integer
    Public LastValue As Double
    Public LastMessage As String

    Public ActiveIndex As Integer

    Public Const DefaultLabelWidth As Double = 42
    Public Const CHAR_WIDTH_SCALE As Short = 39
    Public Const CheckForUpdatesDialogWidth As Short = 330

    Public Clusters As PanelObjects.ClusterSettings

    Public Ticker As PlotDrawing.ColorPalette
    Public DrawingState As PlotDrawing.DrawState
    Public Tracker As PlotDrawing.TrackerState

    Public Const TOKEN_LINE_WIDTH As Double = 0.12 'this is the thickness of a raised line, etc...
    Public Const TOKEN_LINE_WIDTH_MAX As Double = 0.5 'this is the thickness of a raised line, etc...
    Public Const DEFAULT_FIGURE_LINE_WIDTH As Double = 1.0 'this is the std thickness of a curved line on a graph

    Public PlotDirty As Boolean

    Public Const PLOT_HORIZ_SPACING As Integer = 17

    Public SavedTracker As PlotDrawing.TrackerState
    Public Document As PlotDrawing.DocumentLayout
    Public Reporter As PlotDrawing.FillPair
    Public ColorTable As PlotDrawing.ColorTableInfo
    Public GridSettings As PlotDrawing.GridInfo
    Public RampState As PlotDrawing.RampInfo
    Public Monitor2 As PlotDrawing.SymbolTable

    Public ChangeAllActive As Boolean
    Public LineChangeAll As PlotDrawing.LineChangeAllStructure

    Public SymbolChangeAll As PlotDrawing.SymbolChangeAllStructure

    Public CommaCount As Integer 'Only allow two commas here

    Public Const ShortListLength As Integer = 5
    Public Const AlphabetLength As Integer = 26
    Public Const MaxLabelLength As Integer = 35
    ''' <summary>
    ''' These are 0 and 1, not Visual Basic's own Boolean conversion: CInt(True) is -1. Compare
    ''' against TrueValue only where the stored value was written as 1.
    ''' </summary>
    Public Const FalseValue As Integer = 0
    Public Const TrueValue As Integer = 1
    ''' <summary>
    ''' The hex literal has its high bit set, so as an Integer it holds the negative value
    ''' -2147024809. Comparisons against an HRESULT read as Integer match it, while one widened to
    ''' Long from an unsigned source would not.
    ''' </summary>
    Public Const InvalidArgumentHResult As Integer = &H80070057

    Public ErrorCode As Integer

    Public HelpUrl As String
    Public HelpFile As String
    Public HelpTopic As String

    Public HelpShown As Boolean

    Public AppFolder As String
    Public DataFolder As String
    Public TempFolder As String
    Public TemplateFolder As String
    Public OutputFolder As String
    Public SettingsFolder As String
    Public UserFolder As String
    Public LastFolder As String
    Public StartupFile As String

    Public FoldersReady As Boolean

    ''' <summary>
    ''' Every named number from here down is a Double constant, inlined wherever it is used. For
    ''' example, Ten * Ten is the Double 100 and can go straight into Math calls without conversion.
    ''' </summary>
    Public Const Zero As Double = 0
    Public Const One As Double = 1
    Public Const Two As Double = 2
    Public Const Three As Double = 3
    Public Const Four As Double = 4
    Public Const Five As Double = 5
    Public Const Six As Double = 6
    Public Const Seven As Double = 7
    Public Const Eight As Double = 8
    Public Const Nine As Double = 9
    Public Const Ten As Double = 10
    Public Const Eleven As Double = 11
    Public Const Twelve As Double = 12

    Public Const Twenty As Double = 20
    Public Const TwentyFour As Double = 24
    Public Const Thirty As Double = 30
    Public Const Sixty As Double = 60
    Public Const OneHundred As Double = 100
    Public Const OneEighty As Double = 180
    Public Const TwoFiftyFive As Double = 255
    Public Const ThreeHundred As Double = 300
    Public Const ThreeSixty As Double = 360
    Public Const OneThousandTen As Double = 1010
    Public Const NineThousand As Double = 9000


    Public Const FiveTenThousandths As Double = 0.0005
    Public Const OneHundredth As Double = 0.01
    Public Const FiveHundredths As Double = 0.05
    Public Const OneTenth As Double = 0.1
    Public Const TwoTenths As Double = 0.2
    Public Const OneQuarter As Double = 0.25
    Public Const ThreeTenths As Double = 0.3
    Public Const ThreeEighths As Double = 0.375
    Public Const FourTenths As Double = 0.4
    Public Const OneHalf As Double = 0.5
    Public Const ThreeQuarters As Double = 0.75
    Public Const FifteenSixteenths As Double = 0.9375
    ''' <summary>
    ''' OneThird carries only 15 significant digits, so Three * OneThird gives 0.999999999999999,
    ''' not exactly 1. Use One / Three where full Double precision matters.
    ''' </summary>
    Public Const OneThird As Double = 0.333333333333333

    ''' <summary>
    ''' These agree with Math.PI to 15 significant digits. Math.PI is 3.141592653589793, so mixing
    ''' the two in one equality test can differ by about 1e-15.
    ''' </summary>
    Public Const Pi As Double = 3.14159265358979
    Public Const HalfPi As Double = 1.57079632679489
    Public Const TwoPi As Double = 6.28318530717958

    ''' <summary>
    ''' Math.Exp(709) is about 8.2E+307, still finite, while Math.Exp(710) exceeds Double.MaxValue
    ''' and returns PositiveInfinity. Clamping an argument to this bound keeps results finite.
    ''' </summary>
    Public Const MaxExpArgument As Short = 709
    ''' <summary>
    ''' Math.Exp(-743) is a tiny subnormal number, still above zero. Arguments below about -745
    ''' return exactly 0, so clamping here keeps a nonzero result.
    ''' </summary>
    Public Const MinExpArgument As Short = -743
    ''' <summary>
    ''' LogOfTen is ln 10. Math.Exp(x * LogOfTen) gives 10 to the x; for example, x = 2 gives about
    ''' 100.
    ''' </summary>
    Public Const LogOfTen As Double = 2.30258509299405
    Public Const NaturalLogTwo As Double = 0.693147180559945
    ''' <summary>
    ''' The same number is also exported as AutoValue, LineMarkerValue and UnsetValue further down.
    ''' An equality test against any of those names matches this value.
    ''' </summary>
    Public Const SentinelValue As Double = 1.236784569 * 10 ^ 9 '1236784569
    ''' <summary>
    ''' Two different markers: 9.876E+300 and 9.8888E+300 differ, so a test for MissingValue does
    ''' not match MissingValue2, and the reverse.
    ''' </summary>
    Public Const MissingValue As Double = 9.876 * 10 ^ 300
    Public Const MissingValue2 As Double = 9.8888 * 10 ^ 300
    ''' <summary>
    ''' Double.MinValue is about -1.797E+308, so this value lies just inside the representable
    ''' range.
    ''' </summary>
    Public Const NegativeHuge As Double = -1.7 * 10 ^ 308

    Public Const ListLimit As Integer = 153
    Public Const ListBase As Integer = 150

    ''' <summary>
    ''' AlmostOne is exactly One - Epsilon, that is 1 - 1E-10.
    ''' </summary>
    Public Const Epsilon As Double = 0.0000000001
    Public Const AlmostOne As Double = 0.9999999999
    ''' <summary>
    ''' The # suffix types the literal as Double.
    ''' </summary>
    Public Const MissingCode As Double = 99996789.0#
    ''' <summary>
    ''' TinyValue is positive and far above Double.Epsilon, so dividing by it gives a large finite
    ''' number for modest numerators. For example, 1 / TinyValue is about 9E+299.
    ''' </summary>
    Public Const TinyValue As Double = 1.111111E-300
    Public Const SmallEpsilon As Double = 0.000000000001
    Public Const NearOne As Double = 0.9999999912345
    ''' <summary>
    ''' 24 * 60 is folded when compiling to 1440, which fits in a Short.
    ''' </summary>
    Public Const MinutesPerDay As Short = 24 * 60

    ''' <summary>
    ''' Both bounds sit inside Double's range of about ±1.797E+308. Comparing or negating them stays
    ''' finite, unlike Double.MaxValue * 2.
    ''' </summary>
    Public Const MinDouble As Double = -1.0E+308
    Public Const MaxDouble As Double = 1.0E+308
    Public Const VeryNegative As Double = -1.0E+24

    Public Const PanelWidth As Integer = 568
    Public Const PanelHeight As Integer = 610
    Public Const PanelWidth2 As Integer = 603
    Public Const PanelHeight2 As Integer = 535

    Public ResultCount As Integer
    Public LowerLimit As Double
    Public UpperLimit As Double
    Public ResultMatrix(,) As Double
    Public WorkMatrix(,) As Double
    ''' <summary>
    ''' VectorLength is a separate field. Nothing here keeps it equal to WorkVector's length, so
    ''' code that uses it as a bound must set both.
    ''' </summary>
    Public VectorLength As Integer
    Public WorkVector() As Double
    Public Const MaxFactors As Integer = 7

    'Common format strings
    Public Const SixDecimalFormat As String = "#0.000000" '0 to 1 with 6 decimal places (accuracy of 0.0000001)
    ''' <summary>
    ''' Format(0.5, FourDecimalFormat) gives "0.5000". A value above 1 such as 12.3 still formats,
    ''' as "12.3000".
    ''' </summary>
    Public Const FourDecimalFormat As String = "#0.0000"   '0 to 1 with 4 decimal places (accuracy of 0.0001)

    '1 space wider than below--used for tabular outputs of results
    Public Const OneDecimalWideFormat As String = "###########0.0"
    ''' <summary>
    ''' In .NET custom formats a # that has no digit to show prints nothing, so Format(3.14159,
    ''' TwoDecimalWideFormat) gives "3.14" with no leading spaces. The 0 before the point guarantees
    ''' at least one integer digit, so 0.5 gives "0.50".
    ''' </summary>
    Public Const TwoDecimalWideFormat As String = "###########0.00"
    Public Const ThreeDecimalFormat As String = "#########0.000"
    Public Const FourDecimalWideFormat As String = "#########0.0000"
    Public Const SixDecimalWideFormat As String = "#########0.000000"
    Public Const EightDecimalFormat As String = "#########0.00000000"
    Public Const TenDecimalFormat As String = "#########0.0000000000"
    Public Const TwoDecimalFormat As String = "###0.00" '0 to 100 with 2 decimal places
    ''' <summary>
    ''' Format(1234.6, IntegerFormat) gives "1235": there are no decimal places, so the value is
    ''' rounded.
    ''' </summary>
    Public Const IntegerFormat As String = "#########0" '0 to 999999999.
    ''' <summary>
    ''' E+000 always prints the exponent's sign and at least three digits, so Format(12345,
    ''' ScientificFormat) gives "1.2345000000000000E+004".
    ''' </summary>
    Public Const ScientificFormat As String = "0.0000000000000000E+000"
    'e.g., -1.6183728938273656E-006, 6 spaces for E sign, 4 spaces for exponent values

    'Misc Strings to eliminate literal strings
    Public Const NullChar As String = ControlChars.NullChar
    ''' <summary>
    ''' ChrW with a constant argument is allowed in a Const. These hold the single characters with
    ''' codes 1 through 7.
    ''' </summary>
    Public Const SohChar As String = ChrW(1)
    Public Const StxChar As String = ChrW(2)
    Public Const EtxChar As String = ChrW(3)
    Public Const EotChar As String = ChrW(4)
    Public Const EnqChar As String = ChrW(5)
    Public Const AckChar As String = ChrW(6)
    Public Const BellChar As String = ChrW(7)
    ''' <summary>
    ''' NewLine is the line feed alone, code 10. CrLf, further down, is the two-character carriage
    ''' return plus line feed that ControlChars.NewLine stands for.
    ''' </summary>
    Public Const NewLine As String = ControlChars.LF
    Public Const CarriageReturn As String = ControlChars.CR
    Public Const Space As String = " "
    ''' <summary>
    ''' Two characters: code 0 followed by a space.
    ''' </summary>
    Public Const NullSpace As String = NullChar & Space
    Public Const Quote As String = ControlChars.Quote
    Public Const Period As String = "."
    Public Const Comma As String = ","
    Public Const Semicolon As String = ";"
    Public Const Tab As String = ControlChars.Tab
    Public Const CrLf As String = ControlChars.NewLine
    ''' <summary>
    ''' Four groups of ten make 40 bar characters. Taking the first n characters gives n bars for n
    ''' up to 40.
    ''' </summary>
    Public Const ProgressBarText As String = "||||||||||" & "||||||||||" & "||||||||||" & "||||||||||"

    'Common end of line windows characters
    Public Const EndOfLine As Integer = 10

    ''' <summary>
    ''' All four flags start False when the module initializes.
    ''' </summary>
    Public IsLoading, IsClosing As Boolean
    Public IsRunning As Boolean
    Public IsCancelled As Boolean

    Public ContinuationState As ConfigGroup.SettingsCursor

    ''' <summary>
    ''' Mode starts as Disabled, the enum's zero value, until assigned.
    ''' </summary>
    Public Mode As PlotMode

    Public Enum PlotMode
        Disabled = 0
        Enabled = 1
        ''' <summary>
        ''' Secondary has the same value as Enabled, 1. A Select Case or equality test cannot tell
        ''' the two apart.
        ''' </summary>
        Secondary = Enabled
    End Enum

    Public ReportPrefix As String
    Public ReportNumber As Integer
    Public ReportCount As Integer
    Public ReportTitle As String
    Public ReportIndex As Integer
    Public ReportName As String
    Public LicenseStatus As LicenseModel.LicenseInfo
    Public Workflow As Logger.WorkflowState

    ''' <summary>
    ''' With no As clause, the constant takes the literal's type, Double.
    ''' </summary>
    Public Const ProductVersion = 2023.0
    Public Const TrialCode As String = "<TRIAL_CODE>"
    Public Const ProductGuid As String = "<PRODUCT_GUID_1>"
    Public Const ProductGuid2 As String = "<PRODUCT_GUID_2>"
    Public Const ProductGuid3 As String = "<PRODUCT_GUID_3>"
    Public Const ProductGuid4 As String = "<PRODUCT_GUID_4>"

    'SS Framework
    Public SheetCount As Integer
    Public ActiveSheet As Integer
    Public ActiveRow As Integer
    Public SheetChanged As Boolean
	Public ActiveColumn As Integer
    Public WindowPlacement As PanelObjects.WindowPlacementType
    Public TextStyle As PanelObjects.TextStyleEntry
    Public SheetLoaded As Boolean
	Public SheetIndex As Integer
    Public SheetName As String
    Public SheetFile As String
    Public SheetPath As String
    Public SheetTitle As String
    Public SheetFilter As String
    Public SheetFormat As String
    Public SheetNotes As String
    Public ScaleSettings As PanelObjects.FlaggedValues

    Public ResultTable As LicenseModel.Matrix2
    Public TableRows As Integer
    Public TableReady As Boolean
    Public TableColumns As Integer
    Public TableStart As Integer
    Public TableEnd As Integer
    Public TableName As String

    Public CurrentStage As LicenseModel.Stage
    ''' <summary>
    ''' DefaultMinBound and CalcValue2, further down, read and write this same field. Setting either
    ''' name changes MaxIterations.
    ''' </summary>
    Public MaxIterations As Double
    Public PanelCount As Integer
    Public ActivePanel As Integer
    Public PanelTop As Integer
    Public PanelLeft As Integer
    Public PanelScale As Double
	Public PanelTitle As String
    Public PanelName As String
    Public FontSettings As PlotStructures.TextLineStructure
    Public TextLineCount As Integer
    Public CurrentTextLine As PlotStructures.TextLineStructure

    Public OptionValue1 As Integer
    Public OptionValue2 As Integer
    Public OptionValue3 As Integer
    Public OptionValue4 As Integer
    Public OptionValue5 As Integer
    Public OptionValue6 As Integer
    Public OptionValue7 As Integer
    Public OptionValue8 As Integer
    Public OptionValue9 As Integer
    Public OptionValue10 As Integer
    Public OptionValue11 As Integer
    Public ReportEnabled As Integer
    Public OptionValue12 As Integer
    Public OptionValue13 As Integer
    Public OptionValue14 As Integer
    Public OptionValue15 As Integer
    Public OptionValue16 As Integer
    Public OptionValue17 As Integer
    Public MaxIterations2 As Double
    Public StepSize As Double
    Public StepCount As Integer
    Public StartIndex As Integer
    Public EndIndex As Integer
    Public SearchLabel As String
    Public Tolerance2 As Double
    Public Tolerance As Double
    Public SolveFor As Integer
    Public SolveMode As Integer
    Public SolveIndex As Integer
    Public SolveCount As Integer
    Public SolveStatus As Integer
    Public SolveFailed As Boolean
    Public SolveDone As Boolean

    Public LogoSizeMode As System.Windows.Forms.PictureBoxSizeMode
    Public ImageSizeMode As System.Windows.Forms.PictureBoxSizeMode

    Public CovUpperBound As Double
    Public CovCount As Integer

    Public SearchStart As Double
    Public SearchEnd As Double
    Public SearchBound As Double
    Public SearchStep As Double
    Public SearchMin As Double
    Public SearchMax As Double
    Public SearchTarget As Double
    Public SearchCalls As Long

    Public Counts As PanelObjects.CountPair
    Public CountsValid As Boolean
	Public CountIndex As Integer
    Public ShowGrid As Boolean
    Public GridRows As Integer
    Public GridColumns As Integer
    Public GridStyle As Integer
    Public GridTitle As String
    Public Alignment As ArgumentBridge.AlignmentMode
    Public GridBorder As ArgumentBridge.BorderStyle2
    Public PageOrientation As ArgumentBridge.Orientation
    Public LegendOrientation As ArgumentBridge.Orientation
    Public ShowDetails As Integer
    Public DetailLevel As Integer

    Public Options2 As PanelObjects.SettingsSetE
    Public SymbolStyle As Integer
    Public SymbolSize As Integer
    Public SymbolCount As Integer
    Public SymbolColor As Drawing.Color
    Public SymbolText As String
    Public SymbolIndex As Integer
    Public SymbolFilled As Boolean

    Public OutputForms() As Pass2023.OutputFrm
    Public MainOutputForm As Pass2023.OutputFrm
    Public SecondaryOutputForm As Pass2023.OutputFrm
    ''' <summary>
    ''' RecentFiles is Nothing until a StringCollection is created for it. MaxRecentFiles and
    ''' RecentFileCount start at 0.
    ''' </summary>
    Public RecentFiles As System.Collections.Specialized.StringCollection
    Public RecentFileCount As Integer
    Public MaxRecentFiles As Integer

    Public OutputChanged As Boolean
    Public OutputSaved As Boolean
    Public OutputPrinting As Boolean
    Public OutputIndex As Integer
    Public OutputSize As Long
    Public OutputPage As Integer
    Public Flags As ScreenActions.FlagSet
    Public PageCount As Integer
    Public PageHeader As String
    Public PageWidth As Integer
    Public PageHeight As Integer
    Public PageMargin As Integer
    Public ProgressCount As Integer

    Public ErrorMessages() As String

    ''' <summary>
    ''' ErrorCount is kept apart from ErrorMessages. The array is Nothing until sized, so the count
    ''' must not be used to index it before then.
    ''' </summary>
    Public ErrorCount As Integer
    Public InfoMessages() As String
    Public InfoCount As Integer
    Public WarningMessages() As String
    Public WarningCount As Integer
    Public NoteMessages() As String

    Public ProbabilityTypes() As String ' Stores the probability type string
    Public ProbabilityCalcTypes() As String ' Stores the probability calculation type string

    Public TestCount As Integer
    Public TestIndex As Integer
    Public TestType As Integer
    Public TestDirection As Integer
    Public NormalityTests() As WinRatioTypes.NormalityTestType

    Public AlphaValues() As Double
    Public PowerValues() As Double
    Public ValueCount As Integer

    Public ProbCalcTypes() As Pass2023.ProbCalcType

    Public GroupCount As Integer
    Public GroupIndex As Integer
    Public GroupSize As Integer

    Public UseSimulation As Boolean
    Public UseExact As Boolean
    Public UseContinuity As Boolean
    Public UseCorrection As Boolean


    Public SimulationCount As Integer
    Public SimulationLabel As String
    Public SimulationNote As String

    Public SampleCount As Integer
    Public SampleIndex As Integer

    Public LowerProportion As Double
    Public UpperProportion As Double
    ''' <summary>
    ''' 0.15 and 0.85 sum to 1 and sit symmetrically about 0.5. LowerProportion and UpperProportion
    ''' start at 0, not at these defaults, until assigned.
    ''' </summary>
    Public Const DefaultLowerProportion As Double = 0.15
    Public Const DefaultUpperProportion As Double = 0.85

    Public RangeKind As Pass2023.Enums._RangeType
    Public RangeValue As Double

    Public UpgradeChecked As Boolean
    Public UpgradeAvailable As Boolean


    Public Const UpgradeInfoUrl As String = "https://www.statsvendor.example/software/pass/pass-upgrade-info/"
    ''' <summary>
    ''' A bound of (1) gives two elements, indices 0 and 1. The same holds for PanelCounts.
    ''' </summary>
    Public UpgradeCounts(1) As PanelObjects.CountPair

    'Update check 
    Public InitMessageShownSetting As Integer
    ''' <summary>
    ''' Each of these name constants holds text identical to its own identifier. Where that text is
    ''' passed on as a lookup name, editing the string changes which entry is found, while renaming
    ''' the constant does not.
    ''' </summary>
    Public Const CheckForUpdatesInitMessageShown As String = "CheckForUpdatesInitMessageShown"

    ''' <summary>The update check, read at the start as ReportOption2 and saved by the Options window as CheckOption15.</summary>
    Property CheckForUpdatesSetting As Integer
        Get
            Return ReportOption2
        End Get
        Set(value As Integer)
            ' CheckOption15, further down, also reads and writes ReportOption2. A value set
            ' through either name is what both names return.
            ReportOption2 = value
        End Set
    End Property

    Public Const CheckForUpdates As String = "CheckForUpdates"

    Public UpdateCheckFreqSetting As ActivityLog.DisplayMode
    Public Const UpdateCheckFreq As String = "UpdateCheckFreq"
    ''' <summary>
    ''' Splitting on ";" gives nine choices, indexed 0 for "Every time the software starts" through
    ''' 8 for "Once a year". Inserting or reordering entries shifts every index after the change.
    ''' </summary>
    Public Const UpdateCheckFreqOptions As String = "Every time the software starts;Once a day;Once a week;Once every 2 weeks;Once a month;Once every 2 months;Once every 3 months;Once every 6 months;Once a year"

    'Variables for the TX session info file
    Public UpgradeBannerAdDontNotifySetting As Integer
    Public Const UpgradeProductBannerAdDontNotify As String = "UpgradeProductBannerAdDontNotify" 'Upgrade version
    Public UpgradeMessageDontNotifySetting As Integer
    Public Const UpgradeProductMessageDontNotify As String = "UpgradeProductMessageDontNotify"
    Public UpdateVersionDontNotifySetting As Integer 'New version of the software is available
    Public Const UpdateVersionDontNotify As String = "UpdateVersionDontNotify"
    Public Const UpdateChecksFailed As String = "UpdateChecksFailed"
    Public Const LastUpdateCheckDate As String = "LastUpdateCheckDate"
    Public Const LastUpdateCheckVersion As String = "LastUpdateCheckVersion"
    Public UpgradeProductMessageSetting As Integer 'Upgrade version
    Public Const UpgradeProductMessage As String = "UpgradeProductMessage"
    Public UpgradeProductAdSetting As Integer 'Upgrade product info
    Public Const UpgradeProductAd As String = "UpgradeProductAd"
    Public LatestVersionInfo As String 'Latest version info
    Public Const UpgradeBannerAdMessage As String = "UpgradeBannerAdMessage"
    Public UpgradeBannerAdText As String


    Public DefaultRadius As Single = 5


    Public ReferenceValue As Double = 8012252554.4242

    ''' <summary>
    ''' A bound of 330 gives 331 entries, indices 0 to 330.
    ''' </summary>
    Public ColumnWidths(330) As Integer

    'Options
    Public ZoomPercent As Integer = 100, ZoomStep As Integer = 2
    ''' <summary>
    ''' Computed once, when the module initializes, from the literal 100. It does not follow later
    ''' changes to ZoomPercent.
    ''' </summary>
    Public ZoomValue As Integer = ActivityLog.ScaledValue(100)
    Public StartId As Integer = 101
    Public PrintCopies As Integer = 1
	Public FileCounter As Integer = 1
    Public PageStart As Integer = 1
    Public RowStart As Integer = 1, ColumnStart As Integer = 1
    ''' <summary>
    ''' LogOfTwo is computed from Math.Log at full Double precision, while NaturalLogTwo above is a
    ''' 15-digit literal. NullValue holds DBNull.Value, the shared marker for a database null.
    ''' </summary>
    Public LogOfTwo As Double = Math.Log(2.0#), NullValue As Object = DBNull.Value
    Public SqrtOfTwo As Double = Math.Sqrt(2.0#)


    Public DefaultDigits As Integer = 6, MinDigits As Integer = 2

    ''' <summary>
    ''' A bound of 16 gives 17 entries, indices 0 to 16. TitleLabels, SubtitleLabels and NoteLabels
    ''' are sized the same way, while UnitLabels has 11.
    ''' </summary>
    Public ShortLabels(16) As String
    Public LongLabels(16) As String
    Public UnitLabels(10) As String

    ''' <summary>
    ''' Each string is fetched from StringTable while the module initializes. If any fetch throws,
    ''' the first access to any member of this module fails with TypeInitializationException.
    ''' </summary>
    Public ResourceText1 As String = StringTable.GetResourceString(66805)
    Public ResourceText2 As String = StringTable.GetResourceString(267925)
    Public ResourceText3 As String = StringTable.GetResourceString(268050)
    Public ResourceText4 As String = StringTable.GetResourceString(268059)
    Public ResourceText5 As String = StringTable.GetResourceString(268070)
    Public ResourceText6 As String = StringTable.GetResourceString(268081)
    Public ResourceText7 As String = StringTable.GetResourceString(268088)
    Public ResourceText8 As String = StringTable.GetResourceString(268101)
    Public ResourceText9 As String = StringTable.GetResourceString(268114)
    Public ResourceText10 As String = StringTable.GetResourceString(268129)
    Public ResourceText11 As String = StringTable.GetResourceString(268140)
    Public ResourceText12 As String = StringTable.GetResourceString(268147)
    Public ResourceText13 As String = StringTable.GetResourceString(268154)
    Public ResourceText14 As String = StringTable.GetResourceString(268163)
    Public ResourceText15 As String = StringTable.GetResourceString(268170)
    Public ResourceText16 As String = StringTable.GetResourceString(268179)
    Public ResourceText17 As String = StringTable.GetResourceString(268186)
    Public ResourceText18 As String = StringTable.GetResourceString(268197)
    Public ResourceText19 As String = StringTable.GetResourceString(268214)
    Public ResourceText20 As String = StringTable.GetResourceString(268227)
    Public ResourceText21 As String = StringTable.GetResourceString(268234)
    Public ResourceText22 As String = StringTable.GetResourceString(268241)
    Public ResourceText23 As String = StringTable.GetResourceString(268254)
    Public ResourceText24 As String = StringTable.GetResourceString(268261)
    Public ResourceText25 As String = StringTable.GetResourceString(268268)
    Public ResourceText26 As String = StringTable.GetResourceString(268275)
    Public ResourceText27 As String = StringTable.GetResourceString(268282)
    Public ResourceText28 As String = StringTable.GetResourceString(268291)
    Public ResourceText29 As String = StringTable.GetResourceString(268302)
    Public ResourceText30 As String = StringTable.GetResourceString(268311)
    Public ResourceText31 As String = StringTable.GetResourceString(268320)
    ''' <summary>
    ''' Delimiter comes from the same resource lookup as its neighbours, not from a literal, so its
    ''' text depends on the loaded resources.
    ''' </summary>
    Public Delimiter As String = StringTable.GetResourceString(268327)
    Public ResourceText33 As String = StringTable.GetResourceString(268334)
    Public ResourceText34 As String = StringTable.GetResourceString(268343)
    Public ResourceText35 As String = StringTable.GetResourceString(268350)
    Public ResourceText36 As String = StringTable.GetResourceString(268361)
    Public ResourceText37 As String = StringTable.GetResourceString(268368)
    Public ResourceText38 As String = StringTable.GetResourceString(268377)
    Public ResourceText39 As String = StringTable.GetResourceString(268390)
    Public ResourceText40 As String = StringTable.GetResourceString(268403)
    Public ResourceText41 As String = StringTable.GetResourceString(268414)
    Public ResourceText42 As String = StringTable.GetResourceString(268421)
    Public ResourceText43 As String = StringTable.GetResourceString(268428)
    Public ResourceText44 As String = StringTable.GetResourceString(268435)
    Public ResourceText45 As String = StringTable.GetResourceString(268442)
    Public ResourceText46 As String = StringTable.GetResourceString(268449)
    Public ResourceText47 As String = StringTable.GetResourceString(268456)
    Public ResourceText48 As String = StringTable.GetResourceString(268465)
    Public ResourceText49 As String = StringTable.GetResourceString(268472)
    Public ResourceText50 As String = StringTable.GetResourceString(268479)
    Public ResourceText51 As String = StringTable.GetResourceString(268486)
    Public ResourceText52 As String = StringTable.GetResourceString(268495)
    Public ResourceText53 As String = StringTable.GetResourceString(268506)
    Public ResourceText54 As String = StringTable.GetResourceString(268519)
    Public ResourceText55 As String = StringTable.GetResourceString(268534)
    Public ResourceText56 As String = StringTable.GetResourceString(268545)
    Public ResourceText57 As String = StringTable.GetResourceString(268558)
    Public ResourceText58 As String = StringTable.GetResourceString(268565)
    Public ResourceText59 As String = StringTable.GetResourceString(268572)
    Public ResourceText60 As String = StringTable.GetResourceString(268579)
    Public ResourceText61 As String = StringTable.GetResourceString(268588)
    Public ResourceText62 As String = StringTable.GetResourceString(268599)
    Public ResourceText63 As String = StringTable.GetResourceString(268606)
    Public ResourceText64 As String = StringTable.GetResourceString(268615)
    Public ResourceText65 As String = StringTable.GetResourceString(268628)
    Public ResourceText66 As String = StringTable.GetResourceString(268641)
    Public ResourceText67 As String = StringTable.GetResourceString(268656)
    Public ResourceText68 As String = StringTable.GetResourceString(268667)
    Public ResourceText69 As String = StringTable.GetResourceString(268678)
    Public ResourceText70 As String = StringTable.GetResourceString(268689)
    Public ResourceText71 As String = StringTable.GetResourceString(268702)
    Public ResourceText72 As String = StringTable.GetResourceString(268709)
    Public ResourceText73 As String = StringTable.GetResourceString(268716)
    Public ResourceText74 As String = StringTable.GetResourceString(268723)
    Public ResourceText75 As String = StringTable.GetResourceString(268734)
    Public ResourceText76 As String = StringTable.GetResourceString(268747)
    Public ResourceText77 As String = StringTable.GetResourceString(268754)
    Public ResourceText78 As String = StringTable.GetResourceString(268761)
    Public ResourceText79 As String = StringTable.GetResourceString(268768)
    Public ResourceText80 As String = StringTable.GetResourceString(268777)
    Public ResourceText81 As String = StringTable.GetResourceString(268788)

    ''' <summary>
    ''' MaxReports is a field, not a Const, so it can change later. The arrays sized from it below
    ''' keep the size they got at initialization.
    ''' </summary>
    Public MaxReports As Integer = 866
    Public ReportGroups As Integer = 6
    Public ReportSelected(100) As Boolean
    ''' <summary>
    ''' MaxReports + 50 is 916 at initialization, so Reports has 917 elements, indices 0 to 916.
    ''' </summary>
    Public Reports(MaxReports + 50) As LicenseModel.Report
    Public SectionOrder(8) As Integer
    Public SectionSizes(8) As Integer
    ''' <summary>
    ''' EmptyList(0) holds one element, at index 0 with value 0, so its Length is 1, not 0.
    ''' </summary>
    Public EmptyList(0) As Integer
    Public SectionFlags(8) As Integer
    Public ColumnOrder(20) As Integer

    ''' <summary>
    ''' Loaded like the resource strings above, during the same initialization.
    ''' </summary>
    Public ResourceText82 As String = StringTable.GetResourceString(268799)


    'Settings, report and display state read and written across the program
    Public HighResolution As Boolean
    Public PageBreaks As Integer
    Public NumberFormats(2) As String
    Public CurrentFontSize As Single
    Public LineWidth As Single
    Public SavedOrientation As ArgumentBridge.Orientation
    Public ColumnOffset As Integer
    Public SavedColumnOffset As Integer
    Public SavedFontSize As Single
    Public FooterFontSize As Integer
    Public TitleMode As Integer
    Public nNonInteractivePrint As Integer
    ' The report's colours are the Options window's (Color1-6): table rules in the table line colour,
    ' text in the table text colour, the top title in the page title colour and section titles in
    ' the table title colour.
    ReadOnly Property lColor As Integer
        Get
            Return LineColor
        End Get
    End Property
    Public CurrentColor As System.Drawing.Color
    ''' <summary>
    ''' lTextColor, defTextColor, DefaultTextColor and TableTextColor all read AxisColor, which
    ''' Color5 writes.
    ''' </summary>
    ReadOnly Property lTextColor As Integer
        Get
            Return AxisColor
        End Get
    End Property
    Public OutputFontSize As Integer
    Public ProcedureNumber As Integer
    Public ReportNotes As String
    Public FontSize As Integer
    Public NoteFontSize As Integer
    Public HeaderFontSize As Integer
    Public ShowPrefix As Integer
    Public ShowHeaderText As Integer
    Public HeaderText As String
    Public ShowPageNumbers As Integer
    Public PageNumbering As Integer
    Public ListNumber As Integer
    ReadOnly Property defTextColor As Integer
        Get
            Return AxisColor
        End Get
    End Property
    Public BoldFlag As Integer
    ''' <summary>
    ''' Reads BorderColor, the field that Color4 writes and PageTitleColor also returns.
    ''' </summary>
    ReadOnly Property defTopTitleTextColor As Integer
        Get
            Return BorderColor
        End Get
    End Property
    Public SelectionBackColor As System.Drawing.Color
    ''' <summary>
    ''' Reads TextColor, the field that Color2 writes and TableTitleColor also returns.
    ''' </summary>
    ReadOnly Property defSectionTitleColor As Integer
        Get
            Return TextColor
        End Get
    End Property
    Public TitleTextEnabled As Integer
    Public LastFontBoldCR As Integer
    Public LastFontItalicsCR As Integer
    Public LastFontUnderLineCR As Integer
    Public LastFontColorCR As System.Drawing.Color
    Public LastFontNameCR As String
    Public LastFontSizeCR As Single
    Public boolLastTextCR As Boolean
    Public NumberSectionTitle As Integer
    Public MyWordColor As Integer
    ReadOnly Property DefaultTextColor As Integer
        Get
            Return AxisColor
        End Get
    End Property
    Public SectionNumberMode As Integer
    Public EditorForm As Object
    Public ShowRangeNote As Boolean
    Public ScreenCount As Integer
    Public ViewModeSetting As Integer
    Public PrintSettings As PlotStructures.TextLineStructure
    Public OptIncludeInputData As Integer
    Public OptIncludeSumChecks As Integer
    Public OptIncludeOutputData As Integer
    Public OutputShown As Boolean
    Public SumCheckBox As Boolean
    Public RunDate As String
    Public AutoOpenFlag As Boolean
    Public BatchMode As Boolean
    ' The orientation choice the Options window saves (BorderOption).
    ReadOnly Property OrientationSetting As ArgumentBridge.BorderStyle2
        Get
            Return FrameStyle
        End Get
    End Property
    ' The numbered output windows' slots (OutputForms 1 to OutputFormCount).
    ReadOnly Property MultipleOutputCount As Integer
        Get
            Return OutputFormCount
        End Get
    End Property
    Public InterceptText As String
    Public SlopeText As String
    Public RSquaredText As String
    Public FillColors As DropoutTables.ColorIndexSet
    Public SymbolFontPresets As DropoutTables.SymbolSet
    Public SymbolPresets As DropoutTables.SymbolSet
    Public CustomSymbols As DropoutTables.SymbolSet
    Public RemoveRibbonButtonTypes As ShapeCodeList
    ''' <summary>An axis limit given as automatic; one sentinel under the names the plot code reads.</summary>
    Public Const AutoValue As Double = SentinelValue
    ''' <summary>
    ''' All three equal SentinelValue. A test such as x = UnsetValue is also True for a value stored
    ''' as AutoValue or LineMarkerValue.
    ''' </summary>
    Public Const LineMarkerValue As Double = SentinelValue
    Public Const UnsetValue As Double = SentinelValue
    Public LogScaled As Integer
    Public PunctuationChar As String
    Public PowerChar As String
    Public SubDownChar As String
    Public ScreenScale As Single
    Public FontDefault As PlotStructures.FontType
    Public RecordLength As Integer
    Public LogTableSize As Integer
    Public LogValues() As Double
    Public LogFactorials() As Double
    Public cancelKeyPress As Integer
    Public gColorProbability As System.Drawing.Color
    Public Int_YearCutoff As Integer = 30
    Public CalculationMode As Integer
    ''' <summary>
    ''' Set from MaxReports during initialization, so it starts at 866. MaxPanelFrmsIndex reads and
    ''' writes it, and changing it does not resize Procedures or PanelForms.
    ''' </summary>
    Public NumProc As Integer = MaxReports
    ''' <summary>The user's decimal separator (read at start as DecimalSepLocal).</summary>
    Public ReadOnly Property decimalSymbol As String
        Get
            Return DecimalSepLocal
        End Get
    End Property
    ''' <summary>Number formats by count of decimals, 0 to 16.</summary>
    Public NumericFormat() As String = Enumerable.Range(0, 17).Select(Function(d) If(d = 0, "0", "0." & New String("0"c, d))).ToArray()
    Public RangeInvertMode As Integer
    ''' <summary>The searches' iteration limit (FormLauncher.ClampSampleSize): the Options window's maximum iterations.</summary>
    Property DefaultMinBound As Double
        Get
            Return MaxIterations
        End Get
        Set(value As Double)
            MaxIterations = value
        End Set
    End Property
    Public LicenseFileName As String
    Public CalcOption1 As Integer
    Public CalcCounter As Integer
    Public CalcOption2 As Double
    Public CalcOption3 As Double
    Public CalcOption4 As Double
    Public CalcValue1 As Double
    Public ReportFontName As String
    Public OutputStyle As PlotStructures.FontType
    Public ToleranceExponent2 As Integer
    Public ToleranceExponent As Integer
    Public IterationOption1 As Double
    Public IterationOption2 As Double
    Public IterationOption3 As Double
    Public IterationOption4 As Double
    Public CalcOption5 As Integer
    Public CalcOption6 As Integer
    Public CalcOption7 As Integer
    Public CalcOption8 As Integer
    Public CalcOption9 As Integer
    Public PaletteIndex As Integer
    ''' <summary>The maximum iterations as the start reads them back from where the Options window saves them.</summary>
    Property CalcValue2 As Double
        Get
            Return MaxIterations
        End Get
        Set(value As Double)
            MaxIterations = value
        End Set
    End Property
    Public CalcValue3 As Double
    Public CalcValue4 As Double
    Public CalcValue5 As Double
    Public CalcValue6 As Double
    Public CalcValue7 As Double
    Public CalcValue8 As Double
    Public CalcOption10 As Double
    ''' <summary>
    ''' Starts with one element. SelectedPanels and SavedPanelList both replace this whole array
    ''' when assigned.
    ''' </summary>
    Public SeriesCounts(0) As Integer
    Public PanelSizes(8) As Double
    ''' <summary>
    ''' ColumnLayout is a structure, so its two arrays start as Nothing and its counts as 0 until
    ''' set.
    ''' </summary>
    Public ColumnLayout As ColumnLayoutSet
    Public PanelLimit As Integer
    Public OutputFormCount As Integer
    Public AutoLoadRecent As Boolean
    Public DisplayOption1 As Integer
    Public DisplayOption2 As Integer
    Public DefaultFolder As String
    Public FontText As String
    Public DisplayOption3 As Integer
    Public DisplayOption4 As Integer
    Public DisplayOption5 As Integer
    Public DisplayOption6 As Integer
    Public DisplayOption7 As Integer
    ''' <summary>
    ''' The six colour fields each have several names. GridColor is Color1 and PageHeaderColor.
    ''' TextColor is Color2, TableTitleColor and defSectionTitleColor. LineColor is Color3,
    ''' TableLineColor and lColor. BorderColor is Color4, PageTitleColor and defTopTitleTextColor.
    ''' AxisColor is Color5, TableTextColor and three text-colour names. HeaderColor is Color6 and
    ''' HighlightSolveForColor.
    ''' </summary>
    Public GridColor As Integer
    Public TextColor As Integer
    Public LineColor As Integer
    Public BorderColor As Integer
    Public AxisColor As Integer
    Public HeaderColor As Integer
    Public DisplayOption8 As Integer
    Public DisplayOption9 As Integer
    Public DisplayOption10 As Integer
    Public DisplayOption11 As Integer
    Public DisplayOption12 As Integer
    Public DisplayOption13 As Integer
    Public DisplayOption14 As Integer
    Public DisplayOption15 As Integer
    Public DisplayOption16 As Integer
    Public DisplayOption17 As Integer
    Public DisplayOption18 As Integer
    ''' <summary>
    ''' FrameStyle is read by OrientationSetting and PageOrientationSetting and written through
    ''' BorderOption.
    ''' </summary>
    Public FrameStyle As ArgumentBridge.BorderStyle2
    Public ReportOption1 As Integer
    ''' <summary>
    ''' Shared by CheckForUpdatesSetting and CheckOption15.
    ''' </summary>
    Public ReportOption2 As Integer
    ''' <summary>
    ''' ViewMode reads and writes this field.
    ''' </summary>
    Public ReportDisplayMode As ActivityLog.DisplayMode
    Public ReportStart As Double
    Public ReportOption3 As Integer
    Public ReportOption4 As Integer
    Public ReportOption5 As Integer
    Public ReportDecimals As Integer
    Public PanelCounts(1) As PanelObjects.CountPair
    Public DefaultFactor As Double
    Public DefaultLevel As Integer
    Public MaxPower As Integer
    ''' <summary>
    ''' PowersOfTen stays Nothing until sized. MaxPower is separate and starts at 0.
    ''' </summary>
    Public PowersOfTen() As Double
    Public TitleLabels(16) As String
    Public SubtitleLabels(16) As String
    Public NoteLabels(16) As String
    Public NormalityTestCount As Integer
    Public VFBinDir As String
    Public AvailableVariables() As String
    Public DecimalSepLocal As String
    Public SysStartCmdLine As String
    ''' <summary>
    ''' Each store is created during module initialization with Ready False and Mode 0. They stay
    ''' that way until Setup is called on them.
    ''' </summary>
    Public AlarmDB As New DataStore
    Public ReportDB As New DataStore
    Public SchemaDB As New DataStore
    Public ClsCDB As New DataStore
    ''' <summary>
    ''' One element, index 0, value 0.
    ''' </summary>
    Public OutputState(0) As Integer
    Public Ver As Integer
    Public Iter As Integer
    Public ProjectPath As String
    Public WinDir As String
    Public VFDir As String
    Public myStr As String
    Public EqpDBPrevName As String
    Public pDirType As Boolean
    Public BinDir2 As String
    Public BinDir As String
    Public CheckGen As Boolean
    Public NormalTableIndex As Integer
    Public RangeMode As Integer
    Public LanguageIndex As Integer
    Public SubscriptChar As String
    Public GAlpha As Double
    Public GOldRange As Pass2023.Enums._RangeType
    Public LastSavedFile As String
    Public NumberFormatCode As Integer
    Public LayoutVersion As Integer
    Public MaxSampleSize As Integer
    Public FootnoteFontSize As Integer
    Public ComboLists() As String
    Public TableLineStyle As Integer
    Public ReportOption6 As Integer
    ' The Options window shows the colours it saves (Color1-6).
    ReadOnly Property PageTitleColor As Integer
        Get
            Return BorderColor
        End Get
    End Property
    ''' <summary>
    ''' PageHeaderColor returns GridColor, the field that Color1 writes.
    ''' </summary>
    ReadOnly Property PageHeaderColor As Integer
        Get
            Return GridColor
        End Get
    End Property
    ReadOnly Property TableTitleColor As Integer
        Get
            Return TextColor
        End Get
    End Property
    ReadOnly Property TableLineColor As Integer
        Get
            Return LineColor
        End Get
    End Property
    ReadOnly Property TableTextColor As Integer
        Get
            Return AxisColor
        End Get
    End Property
    ''' <summary>
    ''' Returns HeaderColor, the field that Color6 writes.
    ''' </summary>
    ReadOnly Property HighlightSolveForColor As Integer
        Get
            Return HeaderColor
        End Get
    End Property
    Public ReportOption7 As Integer
    Public ReportOption8 As Integer
    Public NoReportFormatMsg As Integer
    Public ReportOption9 As Integer
    Public AutosaveProcSettings As Integer
    Public UpdateCheckFrequency As Integer
    Public ReportOption10 As Integer
    Public ReportOption11 As Integer
    Public ListSelectionDefault As Integer
    Public DefaultText As String
    ' The Options window shows the page size and orientation it saves (PaperSize, BorderOption).
    ReadOnly Property PageSizeSetting As Integer
        Get
            Return Alignment
        End Get
    End Property
    ''' <summary>
    ''' Like OrientationSetting, returns FrameStyle, converted to Integer, rather than
    ''' PageOrientation.
    ''' </summary>
    ReadOnly Property PageOrientationSetting As Integer
        Get
            Return FrameStyle
        End Get
    End Property
    Public InfoText1 As String
    Public InfoText2 As String
    Public ReportPath As String
    Public PathSetting2 As String
    Public PathSetting3 As String
    Public ExtraOption As Integer
    Public OptionsForQuickReporting As Boolean
    Public gNumActiveForms As Integer
    ''' <summary>
    ''' FormAttr is Nothing until sized. gNumActiveForms is a separate count that this module does
    ''' not keep in step with it.
    ''' </summary>
    Public FormAttr() As FormEntry
    Public gTrialGrace As String
    Public gTrialGradePlus As String
    Public IsScreenUpdating As Boolean
    Public HighlightSolvedForText As Integer
    Public FontChangeText As String
    Public SolveForTextColor As Integer
    Public AddPageBreakBetweenScenarios As Integer
    Public ProportionP0 As Double
    Public ProportionP1 As Double
    Public blnHold As Boolean
    Public ComputeCancel As Boolean
    Public CheckType As Integer
    Public Specified As Double
    Public Others As Double
    Public TextHint As Integer
    Public TextRenderingQuality As System.Drawing.Text.TextRenderingHint
    Public PanelTexts() As String
    Public LabelTitles() As String
    Public OnePage As Integer
    Public ReportNumLooks As Integer
    Public ReportNumIncrement As Integer
    ''' <summary>
    ''' A bound of 8 gives nine entries, indices 0 to 8, as with SectionOrder, SectionSizes and
    ''' SectionFlags.
    ''' </summary>
    Public RecentSlots(8) As Integer
    ''' <summary>
    ''' Sized at initialization to MaxReports + 50, so indices 0 to 916, the same bounds as Reports.
    ''' </summary>
    Public Procedures(MaxReports + 50) As ProcedureEntry
    ''' <summary>
    ''' Same bounds as Procedures and Reports, 0 to 916, with every element at its default until
    ''' assigned.
    ''' </summary>
    Public PanelForms(MaxReports + 50) As Pass2023.PanelFrm
    Public PageLayouts() As PageLayoutEntry

    ''' <summary>Names under which parts of the program read the same setting or table as a field above.</summary>
    ReadOnly Property LogFactorial As Double()
        Get
            ' Returns the LogFactorials array reference itself, so it is Nothing until that field
            ' is assigned. Later reassignment of LogFactorials is seen here at once.
            Return LogFactorials
        End Get
    End Property
    ''' <summary>
    ''' ProcedureTable, ProcedureList, Tests, VarColl, Procs and PanelStatus all return the same
    ''' Procedures array. Setting ProcedureTable(3).Title, for example, is visible as
    ''' Procs(3).Title, because array elements are stored in that one array.
    ''' </summary>
    ReadOnly Property ProcedureTable As ProcedureEntry()
        Get
            Return Procedures
        End Get
    End Property
    ReadOnly Property ProcedureList As ProcedureEntry()
        Get
            Return Procedures
        End Get
    End Property
    ReadOnly Property Tests As ProcedureEntry()
        Get
            Return Procedures
        End Get
    End Property
    ReadOnly Property VarColl As ProcedureEntry()
        Get
            Return Procedures
        End Get
    End Property
    ReadOnly Property Procs As ProcedureEntry()
        Get
            Return Procedures
        End Get
    End Property
    ReadOnly Property PanelStatus As ProcedureEntry()
        Get
            Return Procedures
        End Get
    End Property
    ''' <summary>
    ''' Second name for NumProc. Assigning it changes NumProc but does not resize Procedures or
    ''' PanelForms.
    ''' </summary>
    Property MaxPanelFrmsIndex As Integer
        Get
            Return NumProc
        End Get
        Set(value As Integer)
            NumProc = value
        End Set
    End Property
    ''' <summary>
    ''' Second name for OutputFormCount, the value MultipleOutputCount also reports.
    ''' </summary>
    Property MaxOleFrmsIndex As Integer
        Get
            Return OutputFormCount
        End Get
        Set(value As Integer)
            OutputFormCount = value
        End Set
    End Property
    ''' <summary>
    ''' TextItems, StringRows and ItemLists all return the ComboLists array, so each is Nothing
    ''' until ComboLists is assigned.
    ''' </summary>
    ReadOnly Property TextItems As String()
        Get
            Return ComboLists
        End Get
    End Property
    ReadOnly Property StringRows As String()
        Get
            Return ComboLists
        End Get
    End Property
    ReadOnly Property ItemLists As String()
        Get
            Return ComboLists
        End Get
    End Property
    ''' <summary>
    ''' SelectedPanels and SavedPanelList both replace SeriesCounts. Assigning a list to one
    ''' replaces what the other returns, since no separate copy is kept.
    ''' </summary>
    Property SelectedPanels As Integer()
        Get
            Return SeriesCounts
        End Get
        Set(value As Integer())
            SeriesCounts = value
        End Set
    End Property
    Property SavedPanelList As Integer()
        Get
            Return SeriesCounts
        End Get
        Set(value As Integer())
            SeriesCounts = value
        End Set
    End Property
    ''' <summary>
    ''' CheckOption1 to CheckOption6 map to DisplayOption13, 4, 9, 11, 6 and 7 in that order.
    ''' CheckOption8 maps to DisplayOption12 and CheckOption14 to DisplayOption17. The numbers do
    ''' not line up, so check the mapping before adding a field.
    ''' </summary>
    Property CheckOption1 As Integer
        Get
            Return DisplayOption13
        End Get
        Set(value As Integer)
            DisplayOption13 = value
        End Set
    End Property
    Property CheckOption2 As Integer
        Get
            Return DisplayOption4
        End Get
        Set(value As Integer)
            DisplayOption4 = value
        End Set
    End Property
    Property CheckOption3 As Integer
        Get
            Return DisplayOption9
        End Get
        Set(value As Integer)
            DisplayOption9 = value
        End Set
    End Property
    Property CheckOption4 As Integer
        Get
            Return DisplayOption11
        End Get
        Set(value As Integer)
            DisplayOption11 = value
        End Set
    End Property
    Property CheckOption5 As Integer
        Get
            Return DisplayOption6
        End Get
        Set(value As Integer)
            DisplayOption6 = value
        End Set
    End Property
    Property CheckOption6 As Integer
        Get
            Return DisplayOption7
        End Get
        Set(value As Integer)
            DisplayOption7 = value
        End Set
    End Property
    Property CheckOption8 As Integer
        Get
            Return DisplayOption12
        End Get
        Set(value As Integer)
            DisplayOption12 = value
        End Set
    End Property
    ''' <summary>
    ''' CheckOption9 to CheckOption13 map, in order, to CalcOption5 to CalcOption9.
    ''' </summary>
    Property CheckOption9 As Integer
        Get
            Return CalcOption5
        End Get
        Set(value As Integer)
            CalcOption5 = value
        End Set
    End Property
    Property CheckOption10 As Integer
        Get
            Return CalcOption6
        End Get
        Set(value As Integer)
            CalcOption6 = value
        End Set
    End Property
    Property CheckOption11 As Integer
        Get
            Return CalcOption7
        End Get
        Set(value As Integer)
            CalcOption7 = value
        End Set
    End Property
    Property CheckOption12 As Integer
        Get
            Return CalcOption8
        End Get
        Set(value As Integer)
            CalcOption8 = value
        End Set
    End Property
    Property CheckOption13 As Integer
        Get
            Return CalcOption9
        End Get
        Set(value As Integer)
            CalcOption9 = value
        End Set
    End Property
    Property CheckOption14 As Integer
        Get
            Return DisplayOption17
        End Get
        Set(value As Integer)
            DisplayOption17 = value
        End Set
    End Property
    ''' <summary>
    ''' Same field as CheckForUpdatesSetting.
    ''' </summary>
    Property CheckOption15 As Integer
        Get
            Return ReportOption2
        End Get
        Set(value As Integer)
            ReportOption2 = value
        End Set
    End Property
    ''' <summary>
    ''' ComboOption maps to DisplayOption10 and SpinOption to DisplayOption3.
    ''' </summary>
    Property ComboOption As Integer
        Get
            Return DisplayOption10
        End Get
        Set(value As Integer)
            DisplayOption10 = value
        End Set
    End Property
    Property SpinOption As Integer
        Get
            Return DisplayOption3
        End Get
        Set(value As Integer)
            DisplayOption3 = value
        End Set
    End Property
    ''' <summary>
    ''' Color1 to Color6 are the only writable names for the six colour fields: GridColor,
    ''' TextColor, LineColor, BorderColor, AxisColor and HeaderColor, in that order.
    ''' </summary>
    Property Color1 As Integer
        Get
            Return GridColor
        End Get
        Set(value As Integer)
            GridColor = value
        End Set
    End Property
    Property Color2 As Integer
        Get
            Return TextColor
        End Get
        Set(value As Integer)
            TextColor = value
        End Set
    End Property
    Property Color3 As Integer
        Get
            Return LineColor
        End Get
        Set(value As Integer)
            LineColor = value
        End Set
    End Property
    Property Color4 As Integer
        Get
            Return BorderColor
        End Get
        Set(value As Integer)
            BorderColor = value
        End Set
    End Property
    Property Color5 As Integer
        Get
            Return AxisColor
        End Get
        Set(value As Integer)
            AxisColor = value
        End Set
    End Property
    Property Color6 As Integer
        Get
            Return HeaderColor
        End Get
        Set(value As Integer)
            HeaderColor = value
        End Set
    End Property
    ''' <summary>
    ''' Reads and writes ReportDisplayMode.
    ''' </summary>
    Property ViewMode As ActivityLog.DisplayMode
        Get
            Return ReportDisplayMode
        End Get
        Set(value As ActivityLog.DisplayMode)
            ReportDisplayMode = value
        End Set
    End Property
    ''' <summary>
    ''' CustomText stores into DefaultFolder. Setting it changes the field read under the name
    ''' DefaultFolder.
    ''' </summary>
    Property CustomText As String
        Get
            Return DefaultFolder
        End Get
        Set(value As String)
            DefaultFolder = value
        End Set
    End Property
    ''' <summary>
    ''' BorderOption is the only writable property over FrameStyle. OrientationSetting and
    ''' PageOrientationSetting read back what it stores.
    ''' </summary>
    Property BorderOption As ArgumentBridge.BorderStyle2
        Get
            Return FrameStyle
        End Get
        Set(value As ArgumentBridge.BorderStyle2)
            FrameStyle = value
        End Set
    End Property
    ''' <summary>
    ''' Reads and writes FontText.
    ''' </summary>
    Property FontDescription As String
        Get
            Return FontText
        End Get
        Set(value As String)
            FontText = value
        End Set
    End Property

    ''' <summary>
    ''' Writes PageOrientation only. LegendOrientation, SavedOrientation and the FrameStyle read by
    ''' OrientationSetting are separate fields.
    ''' </summary>
    Property CurrentOrientation As ArgumentBridge.Orientation
        Get
            Return PageOrientation
        End Get
        Set(value As ArgumentBridge.Orientation)
            PageOrientation = value
        End Set
    End Property
    ''' <summary>
    ''' CurrentAlignment and PaperSize both write Alignment, which PageSizeSetting also reports.
    ''' Setting PaperSize therefore changes CurrentAlignment.
    ''' </summary>
    Property CurrentAlignment As ArgumentBridge.AlignmentMode
        Get
            Return Alignment
        End Get
        Set(value As ArgumentBridge.AlignmentMode)
            Alignment = value
        End Set
    End Property
    Property PaperSize As ArgumentBridge.AlignmentMode
        Get
            Return Alignment
        End Get
        Set(value As ArgumentBridge.AlignmentMode)
            Alignment = value
        End Set
    End Property
    ''' <summary>
    ''' Reads and writes RangeKind. GOldRange is a separate field of the same type.
    ''' </summary>
    Property RangeType As Pass2023.Enums._RangeType
        Get
            Return RangeKind
        End Get
        Set(value As Pass2023.Enums._RangeType)
            RangeKind = value
        End Set
    End Property
    ''' <summary>
    ''' Returns the PageLayouts array, which is Nothing until assigned.
    ''' </summary>
    ReadOnly Property Screens As PageLayoutEntry()
        Get
            Return PageLayouts
        End Get
    End Property


    ''' <summary>
    ''' ProcedureEntry is a Structure, so Dim p = Procedures(i) copies the entry. Changing p leaves
    ''' the array unchanged unless p is stored back into Procedures(i).
    ''' </summary>
    Structure ProcedureEntry
        Dim Title As String
        Dim SectionTitle As String
        Dim Desc As String
        ''' <summary>
        ''' IsEnabled is an Integer, not a Boolean, so it can hold values other than 0 and 1.
        ''' Compare against TrueValue or FalseValue as the writer intended.
        ''' </summary>
        Dim IsEnabled As Integer
    End Structure

    Structure FormEntry
        Dim Title As String
        Dim IsOpen As Integer
    End Structure

    ''' <summary>
    ''' InputCount and OutputCount are plain fields. Nothing keeps them equal to the lengths of
    ''' InputColumns and OutputColumns, which start as Nothing.
    ''' </summary>
    Structure ColumnLayoutSet
        Dim InputCount As Integer
        Dim InputColumns() As Integer
        Dim OutputCount As Integer
        Dim OutputColumns() As Integer
    End Structure

    ''' <summary>
    ''' Inside the structure, PageOrientation refers to this member, not to the module field of the
    ''' same name.
    ''' </summary>
    Structure PageLayoutEntry
        Dim PageOrientation As ArgumentBridge.Orientation
    End Structure

    ''' <summary>
    ''' CurrentCount is kept apart from Value, which is Nothing until sized, so code must size Value
    ''' before indexing it up to CurrentCount.
    ''' </summary>
    Structure ShapeCodeList
        Dim CurrentCount As Integer
        Dim Value() As Integer
    End Structure

    ''' <summary>The program keeps nothing in these stores; Setup only marks one ready, with the mode it was given.</summary>
    Class DataStore
        ''' <summary>
        ''' A new DataStore starts with Ready False and Mode 0.
        ''' </summary>
        Public Ready As Boolean
        Public Mode As Integer
        ''' <summary>
        ''' The parameter shares the field's name, so Me.Mode is needed to reach the field; without
        ''' Me the assignment would set the parameter to itself. A second call overwrites Mode and
        ''' leaves Ready True.
        ''' </summary>
        Sub Setup(Optional ByVal Mode As Integer = 0)
            Me.Mode = Mode
            Ready = True
        End Sub
    End Class


End Module
