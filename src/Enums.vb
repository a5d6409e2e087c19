''' <summary>
''' Declares the program's shared data shapes: assembly-wide constants, plain records for
''' optimisation inputs and results, a three-level outline tree, report and licence records, and the
''' licence-kind enumeration. Nearly everything is fields with no behaviour. The only executable
''' code is the Allocate methods that size the outline arrays and the read-only LicenseInfo
''' properties that hand back existing fields under other names. Every type except the enums is a
''' Structure, so assignment copies its fields, yet array and Bitmap fields are references and stay
''' shared between copies. All fields start at zero, False or Nothing until callers fill them.
''' </summary>
Module FisherTypes
    ''' <summary>
    ''' These constants are Friend, so only code in this assembly can read them; nothing in this
    ''' file uses them.
    ''' </summary>
    Friend Const ModeKey As String = "$S"
    Friend Const TagKey As String = "ta"
    Friend Const MaxIterations As Integer = 216
    Friend Const ColumnCount As Integer = 82
    Friend Const RowCount As Integer = 195
    Friend Const SlackLimit As Integer = 212

    Public Structure Measurement
        Public Index As Integer
        Public Reading As Double
        Public Flags As Integer
    End Structure

    ''' <summary>
    ''' Header and every Component marker are stored inline, not by reference, so copying a Scenario
    ''' gives independent copies of all of them; only the String fields point at the same immutable
    ''' text.
    ''' </summary>
    Public Structure Scenario
        Public Header As FisherTableData
        Public MinX As Double
        Public MaxX As Double
        Public MinY As Double
        Public MaxY As Double
        Public LowerBound As ConfidenceLimitTypes.Variable
        Public UpperBound As ConfidenceLimitTypes.Variable
        Public FirstMarker As Component
        Public SecondMarker As Component
        Public ThirdMarker As Component
        Public FourthMarker As Component
        Public Weight As Double
        Public Cost As Double
        Public Rate As Double
        Public Ratio As Double
        Public Offset As Double
        Public Scale As Double
        Public Tolerance As Double
        Public Priority As Integer
        Public Label As String
        Public StartMarker As Component
        Public EndMarker As Component
        Public LeftMarker As Component
        Public RightMarker As Component
        Public TopMarker As Component
        Public BottomMarker As Component
        Public CenterMarker As Component
        Public NorthMarker As Component
        Public SouthMarker As Component
        Public Temperature As Double
        Public Unit As String
        Public Pressure As Double
        Public Category As String
        Public Source As String
        Public Destination As String
        Public Comment As String
        Public Density As Double
        Public Owner As String
        Public Version As Integer
        Public PrimaryHypothesis As ConfidenceLimitTypes.HypoType
        Public SecondaryHypothesis As ConfidenceLimitTypes.HypoType
        Public PrimaryLimit As ConfidenceLimitTypes.ConLimType
        Public SecondaryLimit As ConfidenceLimitTypes.ConLimType
        Public TertiaryLimit As ConfidenceLimitTypes.ConLimType
        Public QuaternaryLimit As ConfidenceLimitTypes.ConLimType
        Public FifthLimit As ConfidenceLimitTypes.ConLimType
        Public SixthLimit As ConfidenceLimitTypes.ConLimType
        Public SeventhLimit As ConfidenceLimitTypes.ConLimType
        Public EighthLimit As ConfidenceLimitTypes.ConLimType
        Public NinthLimit As ConfidenceLimitTypes.ConLimType
        Public TenthLimit As ConfidenceLimitTypes.ConLimType
        Public EleventhLimit As ConfidenceLimitTypes.ConLimType
        Public TwelfthLimit As ConfidenceLimitTypes.ConLimType
        Public Generation As Integer
        Public Note As String
        Public Revision As Integer
        Public Signature As String
        Public MinimumValue As Double
        Public MaximumValue As Double
    End Structure

    ''' <summary>
    ''' The Object fields can hold any value; numbers stored in them are boxed and must be converted
    ''' back when read, and each starts as Nothing.
    ''' </summary>
    Public Structure Record
        Public Weight As Double
        Public Count As Integer
        Public FirstValue As Object
        Public SecondValue As Object
        Public ThirdValue As Object
        Public FourthValue As Object
        Public FifthValue As Object
        Public SixthValue As Object
        Public SeventhValue As Object
        Public EighthValue As Object
        Public NinthValue As Object
        Public TenthValue As Object
        Public EleventhValue As Object
        Public TwelfthValue As Object
        Public Score As Double
    End Structure

    Public Structure VectorState
        ''' <summary>
        ''' Values is Nothing until assigned, and copying a VectorState copies only the array
        ''' reference, so both copies read and write the same elements.
        ''' </summary>
        Public Values() As Double
        Public Kind As Integer
        Public Threshold As Double
        Public Index As Integer
        Public [Step] As Integer
    End Structure

    ''' <summary>
    ''' Plain counters and a gap value; nothing in this file keeps Attempts equal to Accepted plus
    ''' Rejected.
    ''' </summary>
    Public Structure IterationInfo
        Public Gap As Double
        Public Attempts As Integer
        Public Accepted As Integer
        Public Index As Integer
        Public Rejected As Integer
    End Structure

    Public Structure CounterSet
        Public FirstCount As Integer
        Public SecondCount As Integer
        Public ThirdCount As Integer
        Public FourthCount As Integer
        Public FifthCount As Integer
        Public SixthCount As Integer
        Public SeventhCount As Integer
        Public EighthCount As Integer
    End Structure

    Public Structure Parameters
        Public Id As Integer
        Public Alpha As Double
        Public Beta As Double
        Public Gamma As Double
        Public Delta As Double
        Public Temperature As Double
        Public Epsilon As Double
        Public Zeta As Double
        Public Eta As Double
        Public Theta As Double
        Public Iota As Double
        Public Kappa As Double
        Public Lambda As Double
        Public Mu As Double
        Public Mode As Integer
        Public Nu As Double
        Public Xi As Double
        Public Omicron As Double
        Public Pi As Double
        Public Rho As Double
        Public Sigma As Double
        Public Tau As Double
        Public Upsilon As Double
        Public AlphaLimit As ConfidenceLimitTypes.ConLimType
        Public BetaLimit As ConfidenceLimitTypes.ConLimType
        Public GammaLimit As ConfidenceLimitTypes.ConLimType
        Public DeltaLimit As ConfidenceLimitTypes.ConLimType
        Public EpsilonLimit As ConfidenceLimitTypes.ConLimType
        Public ZetaLimit As ConfidenceLimitTypes.ConLimType
        Public EtaLimit As Double
        Public ThetaLimit As Double
        Public IotaLimit As Double
        Public KappaLimit As Double
        Public LambdaLimit As Double
        Public MuLimit As Double
        Public NuLimit As Double
        Public XiLimit As Double
        Public OmicronLimit As Double
        Public PiLimit As Double
        Public RhoLimit As Double
        Public SigmaLimit As Double
        Public TauLimit As Double
        ''' <summary>
        ''' Scenario is embedded by value, so a Parameters carries a whole Scenario with its
        ''' FisherTableData header and every Component; passing Parameters ByVal copies all of that.
        ''' </summary>
        Public Scenario As Scenario
        Public UpsilonLimit As Double
        Public PhiLimit As Double
        Public ChiLimit As Double
    End Structure

    Public Structure FileNames
        Public InputPath As String
        Public OutputPath As String
        Public LogPath As String
    End Structure

    Public Structure Results
        Public Objective As Double
        ''' <summary>
        ''' Solution and the other array fields are Nothing in a new Results, and a copied Results
        ''' shares these arrays with the original, so writing through one changes both.
        ''' </summary>
        Public Solution() As Double
        Public MinY As Double
        Public Residual As Double
        Public Status As String
        Public Iterations As Integer
        Public LowerBounds() As Double
        Public UpperBounds() As Double
        Public Gradient() As Double
        Public ActiveCount As Integer
        Public StepLength As Double
        Public Penalty As Double
        Public Multipliers() As Double
        Public Hessian() As Double
        Public Jacobian() As Double
        Public Direction() As Double
        Public Previous() As Double
        Public Restarts As Integer
        Public Elapsed As Double
    End Structure

    ''' <summary>
    ''' The flag and size fields are bare numbers with no enum behind them; their meaning is set by
    ''' the code that reads them.
    ''' </summary>
    Public Structure Options2
        Public Title As String
        Public Description As String
        Public FirstFlag As Integer
        Public SecondFlag As Integer
        Public ThirdFlag As Integer
        Public FourthFlag As Integer
        Public FifthFlag As Integer
        Public SixthFlag As Integer
        Public SeventhFlag As Integer
        Public EighthFlag As Integer
        Public NinthFlag As Integer
        Public TenthFlag As Integer
        Public Prefix As String
        Public Suffix As String
        Public Format As String
        Public MaxDepth As Integer
        Public MinDepth As Integer
        Public MaxWidth As Integer
        Public MinWidth As Integer
        Public Margin As Integer
        Public Padding As Integer
        Public Spacing As Integer
        Public Columns As Integer
        Public Rows As Integer
        Public Precision As Integer
        Public Timeout As Integer
        Public Retries As Integer
        Public Seed As Integer
        Public Verbosity As Integer
        Public Threads As Integer
        Public Batch As Integer
        Public Checkpoint As Integer
        Public Restart As Integer
        Public Strategy As Integer
        Public Pivot As Integer
        Public Scaling As Integer
        Public Presolve As Integer
        Public Cuts As Integer
        Public Heuristics As Integer
        Public Symmetry As Integer
        ''' <summary>
        ''' Mode is Short, unlike the Integer fields around it, so assigning an Integer outside
        ''' -32768 to 32767 raises an overflow error unless overflow checks are turned off.
        ''' </summary>
        Public Mode As Short
        Public Limit As Integer
    End Structure

    Public Structure Component
        Public Coefficient As Double
        Public Name As String
        Public LowerLimit As Double
        Public UpperLimit As Double
        Public Target As Double
        Public Slack As Double
        Public Shadow As Double
    End Structure

    ''' <summary>
    ''' Embedded in Scenario as Header, so each Scenario holds its own copy of these values.
    ''' </summary>
    Public Structure FisherTableData
        Public MinX As Double
        Public MaxX As Double
        Public MinY As Double
        Public MaxY As Double
        Public Order As Integer
        Public Weight As Double
        Public Rate As Double
        Public Offset As Double
        Public Cost As Double
        Public Ratio As Double
        Public Alpha As Double
        Public Beta As Double
        Public Gamma As Double
        Public Delta As Double
        Public Epsilon As Double
        Public Zeta As Double
        Public Eta As Double
        Public Theta As Double
        Public Iota As Double
        Public Kappa As Double
        Public Lambda As Double
        Public Mu As Double
    End Structure

End Module

''' <summary>
''' Holds the outline tree, Stage to Section to Item to Entry, and the report and licence records.
''' </summary>
Module LicenseModel
    Friend Const MaxNodes As Integer = 144
    Friend Const ExportKey As String = "CS"
    Friend Const SettingsKey As String = "eso"

    Public Structure Stage
        Public Length As Integer
        Public Sections() As Section
        ''' <summary>
        ''' VB array sizes are upper bounds, so Allocate(3) gives Sections indices 0 to 3, four
        ''' elements, while Length records 3; a loop from 0 To Length visits every slot. Each new
        ''' Section is blank with Items Nothing, and a second call discards the earlier array and
        ''' everything under it.
        ''' </summary>
        Public Sub Allocate(ByVal size As Integer)
            ' Stage is a Structure, so this changes only the instance it is called on: called on a
            ' copy returned by a function or property it leaves the stored Stage untouched, while
            ' an array element such as Sections(i) is changed in place.
            Length = size
            Sections = New Section(size) {}
        End Sub
    End Structure

    Public Structure Section
        Public Kind As Pass2023.Enums._OutLineTop
        Public Code As String
        Public Caption As String
        Public Count As Integer
        Public Items() As Item
        Public IsVisible As Boolean
        ''' <summary>
        ''' Same rule one level down: Allocate(n) sets Count to n and makes n + 1 blank Items, each
        ''' with Children Nothing, so the tree must be sized top-down, each level after its parent
        ''' slot exists.
        ''' </summary>
        Public Sub Allocate(ByVal size As Integer)
            Count = size
            Items = New Item(size) {}
        End Sub
    End Structure

    Public Structure Item
        Public Code As String
        Public Title As String
        Public Count As Integer
        Public Children() As Entry
        Public IsVisible As Boolean
        ''' <summary>
        ''' Entries need no sizing of their own, so this is the last step; Allocate(0) still yields
        ''' one Entry slot at index 0, and Allocate(-1) yields an empty array.
        ''' </summary>
        Public Sub Allocate(ByVal size As Integer)
            Count = size
            Children = New Entry(size) {}
        End Sub
    End Structure

    ''' <summary>
    ''' Off is zero, so an unset ToggleState field reads as Off.
    ''' </summary>
    Public Enum ToggleState As Integer
        Off = 0
        [On] = 1
    End Enum

    ''' <summary>
    ''' Start, End and Step are stored apart from Values, and nothing here keeps Values consistent
    ''' with them.
    ''' </summary>
    Public Structure Range2
        Public Start As Integer
        Public [End] As Integer
        Public [Step] As Integer
        Public Values() As Integer
        Public Label As String
    End Structure

    Public Structure Point2
        Public X As Double
        Public Index As Integer
        Public Y As Double
        Public Z As Double
        Public Weight As Double
        Public Radius As Double
    End Structure

    ''' <summary>
    ''' Rows and Columns are plain counts beside Cells and are not checked against it;
    ''' Cells.GetUpperBound(0) and GetUpperBound(1) give the real bounds.
    ''' </summary>
    Public Structure Matrix2
        Public Rows As Integer
        Public Columns As Integer
        Public Cells(,) As Double
    End Structure

    Public Structure Report
        Public Number As Integer
        Public Heading As String
        Public Sequence As Integer
        ''' <summary>
        ''' Both Bitmap fields are references, so copying a Report does not duplicate the images,
        ''' and disposing one through any copy disposes it for all of them.
        ''' </summary>
        Public Thumbnail As System.Drawing.Bitmap
        Public Chart As System.Drawing.Bitmap
        Public Author As String
        Public Summary As String
        Public Code As String
        Public Footer As String
        Public Header As String
        Public PageCount As Integer
        Public PageWidth As Integer
        Public Layout As HelpLauncher.HelpTopic
        Public Language As String
        Public Kind As Integer
        Public Orientation As ArgumentBridge.Orientation
        Public PrimaryPosition As Pass2023.Enums.ProcId
        Public SecondaryPosition As Pass2023.Enums.ProcId
        Public Copies As Integer
        Public Printer As String
        Public Scale As Double
        Public Margin As Double
    End Structure

    ''' <summary>
    ''' Leaf of the outline tree; it has no children and needs no Allocate.
    ''' </summary>
    Public Structure Entry
        Public Code As String
        Public Title As String
        Public IsVisible As Boolean
    End Structure

    Public Structure Names
        Public Values() As String
    End Structure

    ''' <summary>
    ''' Several read-only properties below only rename fields; writing must go to the fields
    ''' themselves.
    ''' </summary>
    Public Structure LicenseInfo
        Public Name As String
        Public Version As String
        Public Timeout As Double
        Public IsEnabled As Boolean
        Public IsTrial As Boolean
        ''' <summary>
        ''' A new LicenseInfo has License equal to zero, which is Trial_Limited_30, so Kind and its
        ''' aliases report that trial until License is set.
        ''' </summary>
        Public License As myLicense
        Public Key As String
        Public Owner As String
        Public Company As String
        Public Email As String
        Public Expiry As Double
        Public Server As String
        Public Proxy As String
        Public Port As Integer
        Public Retries As Integer
        Public MinValue As Double
        Public MaxValue As Double
        Public Level As Integer
        Public IsDirty As Boolean
        Public IsLocked As Boolean
        Public IsDefault As Boolean
        Public Options As ComplianceUpdater.ComplianceRecord
        ''' <summary>Set when the report's trial notice is not to be written.</summary>
        Public SuppressNotice As Boolean

        ''' <summary>The licence kind, as the report and settings code names it.</summary>
        Public ReadOnly Property Kind As myLicense
            Get
                Return License
            End Get
        End Property

        ''' <summary>
        ''' Reads the same License field as Kind, so the two can never disagree.
        ''' </summary>
        Public ReadOnly Property LicenseKind As myLicense
            Get
                Return License
            End Get
        End Property

        ''' <summary>
        ''' A third name for License, equal to Kind and LicenseKind at all times.
        ''' </summary>
        Public ReadOnly Property Current As myLicense
            Get
                Return License
            End Get
        End Property

        ''' <summary>The day the licence or trial ends (MinValue) and the days left to it (Level).</summary>
        Public ReadOnly Property ExpirationDate As Double
            Get
                Return MinValue
            End Get
        End Property

        ''' <summary>
        ''' A read-only view of Level; to change the days shown, set Level itself.
        ''' </summary>
        Public ReadOnly Property DaysLeft As Integer
            Get
                Return Level
            End Get
        End Property

        ''' <summary>The status line shown in window titles (the owner line).</summary>
        Public ReadOnly Property StatusText As String
            Get
                Return Owner
            End Get
        End Property

        ''' <summary>The licence version shown after the program's name in reports.</summary>
        Public ReadOnly Property ReportSuffix As String
            Get
                Return Version
            End Get
        End Property
    End Structure

    ''' <summary>
    ''' Every member whose name says Expired has a negative value and every other member a value of
    ''' zero or more, so a check for less than zero picks out exactly the expired licences and
    ''' trials. Licensed_WillExpire is 9 and stays on the non-negative side.
    ''' </summary>
    Enum myLicense
        Test = 1
        Licensed_Perpetual = 8
        Licensed_Student = 10
        Licensed_ExpiredStudent = -98
        Licensed_StudentLab = 11
        Licensed_ExpiredStudentLab = -97
        Licensed_WillExpire = 9
        Licensed_Expired = -99

        ''' <summary>
        ''' Trial_Limited_30 is zero and so is the value of any myLicense field that was never set.
        ''' </summary>
        Trial_Limited_30 = 0
        Trial_Full_7 = 4
        Trial_Full_30 = 5
        Trial_Full_7_Expired = -100
        Trial_ExpiredDate = -101
        Trial_Full_30_Expired = -102
        Trial_Limited_30_Expired = -103
        ''' <summary>
        ''' NoLicenseKey is 2, a non-negative value, so a check for less than zero does not catch
        ''' it.
        ''' </summary>
        NoLicenseKey = 2
    End Enum
End Module
