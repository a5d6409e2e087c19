Imports Pass2023

''' <summary>
''' Every type here is a Structure, so assignment copies value fields but leaves array and Object
''' fields shared between the two copies. Types that implement ICloneable hand back separate copies
''' of their arrays. The others, such as PassPlotType and the settings sets, share them on
''' assignment.
''' </summary>
Module PanelObjects
    ''' <summary>
    ''' Members of a Module can be named anywhere in the assembly without the PanelObjects prefix,
    ''' and that holds for these constants and for every structure below. Friend keeps the constants
    ''' out of reach of other assemblies. Each value is fixed when the code is built, so changing
    ''' one means rebuilding every part of the assembly that uses it.
    ''' </summary>
    Friend Const CodeValue119 As Integer = 119
    Friend Const CodeValue132 As Integer = 132
    Friend Const CodeValue151 As Integer = 151
    Friend Const CodeValue204 As Integer = 204
    Friend Const CodeValue125 As Integer = 125
    Friend Const CodeValue153 As Integer = 153
    Friend Const CodeValue106 As Integer = 106
    Friend Const CodeValue64 As Integer = 64
    Friend Const CodeValue59 As Integer = 59
    Friend Const CodeValue167 As Integer = 167
    Friend Const CodeValue214 As Integer = 214
    ''' <summary>
    ''' FunctionPrefix is the only String among these constants. Because it is a Const, it can
    ''' appear where a constant expression is required, such as a Case label or an attribute
    ''' argument.
    ''' </summary>
    Friend Const FunctionPrefix As String = "Fn#"
    Friend Const CodeValue198 As Integer = 198
    Friend Const CodeValue140 As Integer = 140
    Friend Const CodeValue71 As Integer = 71
    Friend Const CodeValue219 As Integer = 219

    ''' <summary>
    ''' All three fields are value types, so a plain assignment already gives an independent
    ''' CovItem1Type. Clone returns the same content boxed as Object, and CovItemType.Clone unboxes
    ''' that result for each element it copies.
    ''' </summary>
    <Serializable()> Structure CovItem1Type : Implements ICloneable
        Dim [Type] As Integer

        Dim Value As Double

        Dim Percentile As Double

        Public Function Clone() As Object Implements System.ICloneable.Clone
            ' Returning Me boxes a copy of the structure. All three fields are value types, so the
            ' boxed copy shares nothing with this instance.
            Return Me
        End Function

    End Structure

    ''' <summary>
    ''' Holds a count plus an array of covariance items. Assigning one CovItemType to another shares
    ''' the CovItem array; only Clone gives each copy its own.
    ''' </summary>
    <Serializable()> Structure CovItemType : Implements ICloneable
        Dim NumCovItems As Integer

        Dim CovItem() As CovItem1Type

        Public Function Clone() As Object Implements System.ICloneable.Clone
            Dim N As Integer
            Dim i As Integer
            ' R is a local structure, so the copy is built apart from Me. Nothing in this method
            ' writes to Me or to Me's CovItem array.
            Dim R As CovItemType
            ' MemberwiseClone copies NumCovItems and, for the moment, the reference to the source
            ' CovItem array. The ReDim below replaces that reference before any element is
            ' written.
            R = DirectCast(Me.MemberwiseClone, CovItemType)
            ' When CovItem is Nothing, the copy keeps Nothing too. NumCovItems is copied as is and
            ' is never checked against the array length.
            If Not CovItem Is Nothing Then
                ' GetUpperBound(0) is -1 for a zero-length array, so ReDim R.CovItem(-1) yields an
                ' empty copy and the loop does not run. A two-element source gives N = 1 and two
                ' slots.
                N = CovItem.GetUpperBound(0)
                ' ReDim without Preserve gives R its own new array, so the loop below never writes
                ' into the source. Writing into R.CovItem before this line, or using ReDim
                ' Preserve, would change the source through the shared reference that
                ' MemberwiseClone copied.
                ReDim R.CovItem(N)
                ' The loop covers every slot that ReDim created, from 0 to N inclusive, so the
                ' copy has no element left at its default value. When the source array is empty, N
                ' is -1 and the body does not run.
                For i = 0 To N
                    ' Each element is cloned rather than just assigned, so the copy stays separate
                    ' even if CovItem1Type later gains array or object fields.
                    R.CovItem(i) = CType(CovItem(i).Clone, CovItem1Type)
                Next i
            End If
            ' Assigning to the function name sets the return value, and R is boxed into an Object
            ' at this point. Callers unbox it with CType or DirectCast to CovItemType, as
            ' MxM_InVarType.Clone does.
            Clone = R
        End Function

    End Structure

    ''' <summary>
    ''' NumCat, NCust1 and NCust2 are stored apart from the three arrays that they appear to count.
    ''' Code that resizes Categories, Cust1 or Cust2 has to update the matching count itself,
    ''' because nothing in this structure does.
    ''' </summary>
    <Serializable()> Structure ClassItemType : Implements ICloneable
        Dim BaseId As Integer

        Dim Base As String

        Dim Categories() As String

        Dim C_Type As Integer

        Dim Cust1() As Double

        Dim Cust2() As Double

        Dim NCust1 As Integer

        Dim NCust2 As Integer

        Dim NumCat As Integer

        ''' <summary>Cat is the Categories array under the name some procedures use.</summary>
        Property Cat As String()
            Get
                ' The getter hands out the array itself, not a copy. Writing Cat(0) = "x" through
                ' the property therefore also changes Categories(0).
                Return Categories
            End Get
            Set(value As String())
                ' The setter keeps the caller's array rather than a copy, so later writes by the
                ' caller to that array show up in Categories. Setting Cat to Nothing clears
                ' Categories, and Clone then leaves the copy's Categories as Nothing too.
                Categories = value
            End Set
        End Property
        Public Function Clone() As Object Implements System.ICloneable.Clone
            Dim R As ClassItemType
            ' MemberwiseClone boxes a field-by-field copy, including the array references, and
            ' DirectCast unboxes it into R. BaseId, Base, C_Type and the three counts are then
            ' final, and the three array fields are replaced below.
            R = DirectCast(Me.MemberwiseClone, ClassItemType)
            ' Categories, Cust1 and Cust2 are copied one level deep. Strings are immutable, so a
            ' shallow copy of Categories is enough. NCust1, NCust2 and NumCat are copied as they
            ' are and not checked against the array lengths.
            If Not Categories Is Nothing Then
                R.Categories = CType(Categories.Clone, String())
            End If
            If Not Cust1 Is Nothing Then
                R.Cust1 = CType(Cust1.Clone, Double())
            End If
            If Not Cust2 Is Nothing Then
                R.Cust2 = CType(Cust2.Clone, Double())
            End If
            ' Return R boxes the finished copy. The caller gets an Object and has to unbox it to
            ' ClassItemType, as MxM_InVarType.Clone does.
            Return R
        End Function

    End Structure

    ''' <summary>
    ''' Each of the two nested structures holds arrays. Copying an MxM_InVarType by assignment
    ''' therefore shares four arrays with the source (CovItem, Categories, Cust1 and Cust2), and
    ''' only Clone separates all of them.
    ''' </summary>
    <Serializable()> Structure MxM_InVarType : Implements ICloneable
        Dim Covariance As CovItemType

        Dim Class_Item As ClassItemType

        ''' <summary>COV is the Covariance field under the name some procedures use.</summary>
        Property COV As CovItemType
            Get
                ' The getter returns a copy of the structure whose CovItem array is the same
                ' object as in Covariance. Writing COV.CovItem(0).Value through the result changes
                ' this field. Setting a value field such as NumCovItems on the returned copy does
                ' not reach Covariance.
                Return Covariance
            End Get
            Set(value As CovItemType)
                ' The setter copies the value fields of the incoming structure but keeps a
                ' reference to its CovItem array. After the call, the caller's variable and this
                ' field share that array.
                Covariance = value
            End Set
        End Property
        Public Function Clone() As Object Implements System.ICloneable.Clone
            Dim R As MxM_InVarType
            ' At this point R's Covariance and Class_Item still point at the source's arrays,
            ' because MemberwiseClone copied only their references. The two lines below replace
            ' both nested structures.
            R = DirectCast(Me.MemberwiseClone, MxM_InVarType)
            ' MemberwiseClone alone would leave both nested structures sharing their arrays with
            ' the source. These two Clone calls replace them with separate copies.
            R.Covariance = CType(Me.Covariance.Clone, CovItemType)
            ' Class_Item goes through ClassItemType.Clone, which copies Categories, Cust1 and
            ' Cust2. If this call were removed, the copy would keep sharing those three arrays
            ' with the source while its covariance items were separate.
            R.Class_Item = CType(Me.Class_Item.Clone, ClassItemType)
            ' Return R boxes the copy. FactorType.Clone unboxes it with CType when it copies
            ' MixedModel.
            Return R
        End Function

    End Structure

    ''' <summary>
    ''' Describes one factor. Clone copies its arrays and nested MixedModel, so edits to the copy do
    ''' not reach the source. The exceptions are the elements of Coefficients, Ref and Varin, which
    ''' stay shared.
    ''' </summary>
    <Serializable()> Structure FactorType : Implements ICloneable
        Dim CatVarIdUsed As Integer

        ''' <summary>
        ''' Contrast and MixedContrast are two-dimensional. NumContrasts and NumMixedContrasts are
        ''' separate Integer fields, and nothing in this structure reconciles them with the arrays'
        ''' bounds.
        ''' </summary>
        Dim Contrast(,) As Double

        Dim C_Type As Integer

        Dim CTypeDef As Integer

        Dim DecimalPlaces As Integer

        Dim Fixed As Integer

        Dim Coefficients() As Object

        Dim ConfidenceIndexes() As Integer

        Dim ConfidenceIndexSet() As Integer

        Dim MixedModel As MxM_InVarType

        Dim HasMissing As Integer

        Dim inputtype As Integer

        Dim IntervalIndex As Integer

        Dim IntervalMin As Double

        Dim IntervalWidth As Double

        ''' <summary>
        ''' Levels and NumLevels are stored apart, and nothing here keeps NumLevels equal to the
        ''' length of Levels. The same applies to Values and NumValues.
        ''' </summary>
        Dim Levels() As Integer

        Dim MixedContrast(,) As Double

        Dim NumValues As Integer

        Dim Mean As Double

        Dim MeanCnt As Double

        Dim NumCs As Integer

        Dim NumIntervals As Integer

        Dim NumValueLabels As Integer

        Dim NumLevels As Integer

        Dim NumMixedContrasts As Integer

        Dim NumContrasts As Integer

        Dim RefIndex As Integer

        Dim RefFlag As Integer

        Dim RefDef As Integer

        Dim Ref As Object

        Dim SubjectType As Integer

        Dim UpperLimits As String

        ''' <summary>
        ''' Var is copied in Clone through its own Clone method and unboxed with CType. If that
        ''' method returned an object of another type, the CType would throw InvalidCastException.
        ''' </summary>
        Dim Var As ConfigValues.ValueType

        Dim VarName As String

        Dim VarLabel As String

        Dim Varin As Object

        Dim Values() As Double

        ''' <summary>MxM is the MixedModel field under the name some procedures use.</summary>
        Property MxM As MxM_InVarType
            Get
                ' The getter returns a copy of MixedModel whose nested arrays are the same objects
                ' as this factor's. Writing an array element through the result changes this
                ' factor, while setting a value field on the result does not.
                Return MixedModel
            End Get
            Set(value As MxM_InVarType)
                ' The setter stores the incoming structure's value fields and shares its arrays.
                ' To give a factor mixed-model arrays of its own, assign a cloned value, for
                ' example f.MxM = CType(m.Clone, MxM_InVarType).
                MixedModel = value
            End Set
        End Property
        Public Function Clone() As Object Implements System.ICloneable.Clone
            Dim R As FactorType
            ' MemberwiseClone copies every value field and the string fields UpperLimits, VarName
            ' and VarLabel. Strings are immutable, so those need no separate copy.
            R = DirectCast(Me.MemberwiseClone, FactorType)
            ' Each array field below gets its own copy when it is not Nothing and stays Nothing
            ' when it is. Arrays are copied one level deep.
            If Not Me.Contrast Is Nothing Then
                ' Clone on a Double(,) keeps both dimensions and their bounds and copies every
                ' value. The copy's Contrast has no link to the source.
                R.Contrast = CType(Me.Contrast.Clone, Double(,))
            End If
            If Not Me.Coefficients Is Nothing Then
                ' Array.Clone is shallow, so the new Object() holds the same element references.
                ' Mutable objects held in Coefficients are still shared by both factors.
                R.Coefficients = CType(Me.Coefficients.Clone, Object())
            End If
            ' Integer and Double arrays hold plain values, so this one-level copy fully separates
            ' ConfidenceIndexes from the source. The same is true of the other Integer and Double
            ' array copies in this method.
            If Not Me.ConfidenceIndexes Is Nothing Then
                R.ConfidenceIndexes = CType(Me.ConfidenceIndexes.Clone, Integer())
            End If
            If Not Me.ConfidenceIndexSet Is Nothing Then
                R.ConfidenceIndexSet = CType(Me.ConfidenceIndexSet.Clone, Integer())
            End If
            ' MixedModel is a structure that holds arrays. Without this call, the copy would share
            ' the CovItem, Categories, Cust1 and Cust2 arrays with the source.
            R.MixedModel = CType(Me.MixedModel.Clone, MxM_InVarType)
            If Not Me.Levels Is Nothing Then
                R.Levels = CType(Me.Levels.Clone, Integer())
            End If
            If Not Me.MixedContrast Is Nothing Then
                ' Array.Clone keeps both dimensions and their bounds. A MixedContrast built as
                ' Double(2, 3) comes back as a new 3-by-4 array with the same twelve values.
                R.MixedContrast = CType(Me.MixedContrast.Clone, Double(,))
            End If
            ' Ref and Varin are Object fields, so only the reference is copied. Both factors point
            ' at the same object.
            R.Ref = Me.Ref
            ' Var is copied through its own Clone and not left as the MemberwiseClone copy.
            R.Var = CType(Me.Var.Clone, ConfigValues.ValueType)
            R.Varin = Me.Varin
            If Not Me.Values Is Nothing Then
                ' Each copy in this method writes a different field of R and reads only Me, so the
                ' steps can run in any order without one affecting another.
                R.Values = CType(Me.Values.Clone, Double())
            End If
            ' Return R boxes the copy as Object. Callers unbox it with CType(f.Clone, FactorType).
            Return R
        End Function

    End Structure

    ''' <summary>
    ''' ProbabilityState stores one two-by-two table and its derived numbers as plain fields. Every
    ''' field is an Integer or a Double, so an assignment gives a fully independent copy. The many
    ''' properties add no storage of their own; they are extra names for a smaller set of fields.
    ''' </summary>
    Structure ProbabilityState : Implements ICloneable
        ''' <summary>
        ''' Count through Value16 have no property aliases. They are reached only by their own
        ''' names, and Clone copies them one by one like the table fields.
        ''' </summary>
        Dim Count As Integer
        Dim Value1 As Double
        Dim Value2 As Double
        Dim Value3 As Double
        Dim Value4 As Double
        Dim Value5 As Double
        Dim Value6 As Double
        Dim Value7 As Double
        Dim Value8 As Double
        Dim Value9 As Double
        Dim Kind As Integer
        Dim Value10 As Double
        Dim Param69 As Double
        Dim Value11 As Double
        Dim Param10 As Double
        Dim Param11 As Double
        Dim Param12 As Double
        Dim Param20 As Double
        Dim Param21 As Double
        Dim PValue As Double
        Dim Value12 As Double
        Dim Value13 As Double
        Dim Value14 As Double
        Dim Value15 As Double
        Dim Iterations As Integer
        Dim Value16 As Double

        ''' <summary>
        ''' Success1, X1 and aCasesCnt all read and write Iota, so setting any one of them changes
        ''' what the other two return.
        ''' </summary>
        Property Success1 As Double
            Get
                Return Iota
            End Get
            Set(value As Double)
                Iota = value
            End Set
        End Property
        ''' <summary>
        ''' Failure1, Y1 and cControlsCnt all read and write Kappa. A value stored under one name is
        ''' returned under the other two.
        ''' </summary>
        Property Failure1 As Double
            Get
                Return Kappa
            End Get
            Set(value As Double)
                Kappa = value
            End Set
        End Property
        ''' <summary>
        ''' Success2, X2 and bCasesCnt all read and write Lambda.
        ''' </summary>
        Property Success2 As Double
            Get
                Return Lambda
            End Get
            Set(value As Double)
                Lambda = value
            End Set
        End Property
        ''' <summary>
        ''' Failure2, Y2 and dControlsCnt all read and write Mu.
        ''' </summary>
        Property Failure2 As Double
            Get
                Return Mu
            End Get
            Set(value As Double)
                Mu = value
            End Set
        End Property
        ''' <summary>
        ''' Total1 shares Cost with N1 and with Marginal1. For example, after Marginal1 = 40, both
        ''' Total1 and N1 return 40.
        ''' </summary>
        Property Total1 As Double
            Get
                Return Cost
            End Get
            Set(value As Double)
                Cost = value
            End Set
        End Property
        ''' <summary>
        ''' Total2 and N2 both read and write Ratio.
        ''' </summary>
        Property Total2 As Double
            Get
                Return Ratio
            End Get
            Set(value As Double)
                Ratio = value
            End Set
        End Property
        ''' <summary>
        ''' Marginal1 reads and writes Cost, the field behind Total1 and N1. Marginal2 reads and
        ''' writes Rate, the field behind M1. So Marginal1 and M1 name different fields, while
        ''' Marginal2 and M1 name the same one.
        ''' </summary>
        Property Marginal1 As Double
            Get
                Return Cost
            End Get
            Set(value As Double)
                Cost = value
            End Set
        End Property
        Property Marginal2 As Double
            Get
                Return Rate
            End Get
            Set(value As Double)
                Rate = value
            End Set
        End Property
        ''' <summary>
        ''' Initialized, Normalized, Adjustment, Adjust and DesignType are five names for the single
        ''' field IsComputed. Writing DesignType = 2 makes the other four return 2 as well, so these
        ''' names can never hold separate values at the same time.
        ''' </summary>
        Property Initialized As Integer
            Get
                Return IsComputed
            End Get
            Set(value As Integer)
                IsComputed = value
            End Set
        End Property
        Property Normalized As Integer
            Get
                Return IsComputed
            End Get
            Set(value As Integer)
                IsComputed = value
            End Set
        End Property
        Property Adjustment As Integer
            Get
                Return IsComputed
            End Get
            Set(value As Integer)
                IsComputed = value
            End Set
        End Property
        ''' <summary>2x2 table: cells Iota, Kappa (row 1) and Lambda, Mu (row 2); row totals Cost, Ratio; column totals Rate, Offset; grand total Weight; row-1 and row-2 proportions Alpha, Delta; pooled proportion RowProbability. The properties below name the same fields as the callers do.</summary>
        Dim IsComputed As Integer
        ''' <summary>
        ''' ZeroMode is reached only through ZeroMethod; no other property in this structure touches
        ''' it.
        ''' </summary>
        Dim ZeroMode As Integer
        Dim Iota As Double
        Dim Kappa As Double
        Dim Lambda As Double
        Dim Mu As Double
        Dim Cost As Double
        Dim Ratio As Double
        Dim Rate As Double
        Dim Offset As Double
        ''' <summary>
        ''' Weight, the grand total, can be reached as both N and M. Because they are one field,
        ''' setting M = 100 also makes N return 100.
        ''' </summary>
        Dim Weight As Double
        Dim Alpha As Double
        Dim Delta As Double
        Dim RowProbability As Double
        Dim ZeroAdjustment As Double
        ''' <summary>
        ''' Continuity has no property alias in this structure. It is reached by its own name, and
        ''' Clone copies it like every other field.
        ''' </summary>
        Dim Continuity As Double
        ''' <summary>
        ''' The properties from X1 onward repeat the cell mapping under a second set of names. Clone
        ''' copies only the fields, and that carries every alias along with them.
        ''' </summary>
        Property X1 As Double
            Get
                Return Iota
            End Get
            Set(value As Double)
                Iota = value
            End Set
        End Property
        Property aCasesCnt As Double
            Get
                Return Iota
            End Get
            Set(value As Double)
                Iota = value
            End Set
        End Property
        Property Y1 As Double
            Get
                Return Kappa
            End Get
            Set(value As Double)
                Kappa = value
            End Set
        End Property
        Property cControlsCnt As Double
            Get
                Return Kappa
            End Get
            Set(value As Double)
                Kappa = value
            End Set
        End Property
        Property X2 As Double
            Get
                Return Lambda
            End Get
            Set(value As Double)
                Lambda = value
            End Set
        End Property
        Property bCasesCnt As Double
            Get
                Return Lambda
            End Get
            Set(value As Double)
                Lambda = value
            End Set
        End Property
        Property Y2 As Double
            Get
                Return Mu
            End Get
            Set(value As Double)
                Mu = value
            End Set
        End Property
        Property dControlsCnt As Double
            Get
                Return Mu
            End Get
            Set(value As Double)
                Mu = value
            End Set
        End Property
        Property N1 As Double
            Get
                Return Cost
            End Get
            Set(value As Double)
                Cost = value
            End Set
        End Property
        Property N2 As Double
            Get
                Return Ratio
            End Get
            Set(value As Double)
                Ratio = value
            End Set
        End Property
        Property M1 As Double
            Get
                Return Rate
            End Get
            Set(value As Double)
                Rate = value
            End Set
        End Property
        ''' <summary>
        ''' M2 is the only property that reaches Offset; it reads and writes that field.
        ''' </summary>
        Property M2 As Double
            Get
                Return Offset
            End Get
            Set(value As Double)
                Offset = value
            End Set
        End Property
        Property N As Double
            Get
                Return Weight
            End Get
            Set(value As Double)
                Weight = value
            End Set
        End Property
        Property M As Double
            Get
                Return Weight
            End Get
            Set(value As Double)
                Weight = value
            End Set
        End Property
        Property P1 As Double
            Get
                Return Alpha
            End Get
            Set(value As Double)
                Alpha = value
            End Set
        End Property
        Property P2 As Double
            Get
                Return Delta
            End Get
            Set(value As Double)
                Delta = value
            End Set
        End Property
        ''' <summary>
        ''' PBar and pave are one field, RowProbability. Writing pave = 0.25 makes PBar return 0.25.
        ''' </summary>
        Property PBar As Double
            Get
                Return RowProbability
            End Get
            Set(value As Double)
                RowProbability = value
            End Set
        End Property
        Property pave As Double
            Get
                Return RowProbability
            End Get
            Set(value As Double)
                RowProbability = value
            End Set
        End Property
        Property ZeroValue As Double
            Get
                Return ZeroAdjustment
            End Get
            Set(value As Double)
                ZeroAdjustment = value
            End Set
        End Property
        Property Adjust As Integer
            Get
                Return IsComputed
            End Get
            Set(value As Integer)
                IsComputed = value
            End Set
        End Property
        Property DesignType As Integer
            Get
                Return IsComputed
            End Get
            Set(value As Integer)
                IsComputed = value
            End Set
        End Property
        Property ZeroMethod As Integer
            Get
                Return ZeroMode
            End Get
            Set(value As Integer)
                ZeroMode = value
            End Set
        End Property
        ''' <summary>
        ''' Each field is copied by hand into R, which starts zero-initialised. A field added to the
        ''' structure but not to this list comes back as 0 in the clone, with no compile error.
        ''' </summary>
        Public Function Clone() As Object Implements System.ICloneable.Clone
            Dim R As ProbabilityState
            ' Every field is an Integer or a Double, so these plain assignments give the same
            ' result MemberwiseClone would. The properties need no line here because they store
            ' nothing of their own.
            R.Count = Me.Count
            R.Value1 = Me.Value1
            R.Value2 = Me.Value2
            R.Value3 = Me.Value3
            R.Value4 = Me.Value4
            R.Value5 = Me.Value5
            R.Value6 = Me.Value6
            R.Value7 = Me.Value7
            R.Value8 = Me.Value8
            R.Value9 = Me.Value9
            R.Kind = Me.Kind
            R.Value10 = Me.Value10
            R.Param69 = Me.Param69
            R.Value11 = Me.Value11
            R.Param10 = Me.Param10
            R.Param11 = Me.Param11
            R.Param12 = Me.Param12
            R.Param20 = Me.Param20
            R.Param21 = Me.Param21
            R.PValue = Me.PValue
            R.Value12 = Me.Value12
            R.Value13 = Me.Value13
            R.Value14 = Me.Value14
            R.Value15 = Me.Value15
            R.Iterations = Me.Iterations
            R.Value16 = Me.Value16
            R.IsComputed = Me.IsComputed
            R.ZeroMode = Me.ZeroMode
            R.Iota = Me.Iota
            R.Kappa = Me.Kappa
            R.Lambda = Me.Lambda
            R.Mu = Me.Mu
            R.Cost = Me.Cost
            R.Ratio = Me.Ratio
            R.Rate = Me.Rate
            R.Offset = Me.Offset
            R.Weight = Me.Weight
            R.Alpha = Me.Alpha
            R.Delta = Me.Delta
            R.RowProbability = Me.RowProbability
            R.ZeroAdjustment = Me.ZeroAdjustment
            R.Continuity = Me.Continuity
            ' Return R boxes the copy. No field of the result is shared with Me.
            Return R
        End Function

    End Structure

    ''' <summary>
    ''' HeType mixes value fields, strings, a Color and three nested structures. A plain assignment
    ''' shares TitleRuler's TabPositions and Style arrays with the source, and Clone gives the copy
    ''' its own arrays.
    ''' </summary>
    <Serializable()> Structure HeType : Implements ICloneable
        Dim Id As Integer

        Dim Arg1 As Integer

        Dim Bold As Integer

        Dim Italics As Integer

        Dim Underline As Integer

        Dim Size As Integer

        ''' <summary>
        ''' System.Drawing.Color is a structure, so each copy of HeType carries its own Color value.
        ''' Changing the Color of one copy does not affect another.
        ''' </summary>
        Dim Color As System.Drawing.Color

        Dim WmfName As String

        Dim BeforeTab As Integer

        Dim AfterLF As Integer

        Dim PictureHeight As Double

        Dim PictureWidth As Double

        Dim DisplayRatio As Double


        Dim PictureSizeFlag As Integer

        Dim TitleRuler As RulerType

        Dim SkipBlankLine As Integer

        Dim PageTitle As PageTitleType

        Dim FirstTopTitle As Integer

        Dim FirstSectionTitle As Integer

        Dim IsMinorSectionTitle As Integer

        Dim AutoReport As ArgumentBridge.AutoReportType

        ''' <summary>
        ''' Friend limits direct calls to this assembly, but any caller holding the value as
        ''' ICloneable still reaches this method.
        ''' </summary>
        Friend Function Clone() As Object Implements System.ICloneable.Clone
            Dim R As HeType
            ' MemberwiseClone covers the value fields, Color and the strings. The three nested
            ' structures either hold arrays or have their own Clone, so each is cloned separately
            ' below.
            R = DirectCast(Me.MemberwiseClone, HeType)
            ' TitleRuler.Clone copies TabPositions and Style, so ruler edits made through the copy
            ' stay on the copy.
            R.TitleRuler = CType(Me.TitleRuler.Clone, RulerType)
            R.PageTitle = CType(Me.PageTitle.Clone, PageTitleType)
            ' CType unboxes the result of AutoReport's own Clone. If that method returned an
            ' object that is not an AutoReportType, this line would throw InvalidCastException.
            R.AutoReport = CType(Me.AutoReport.Clone, ArgumentBridge.AutoReportType)
            ' Return R boxes the copy, which the caller unboxes to HeType.
            Return R
        End Function

    End Structure

    ''' <summary>
    ''' TabPositions holds Single values, which keep about seven significant digits. Style holds
    ''' Integers. NumItems is a separate count beside the two arrays.
    ''' </summary>
    <Serializable()> Structure RulerType : Implements ICloneable
        Dim NumItems As Integer

        Dim TabPositions() As Single

        Dim Style() As Integer

        ''' <summary>
        ''' Friend limits direct calls to this assembly; calls through an ICloneable reference still
        ''' reach this method.
        ''' </summary>
        Friend Function Clone() As Object Implements System.ICloneable.Clone
            Dim R As RulerType
            ' MemberwiseClone brings NumItems across and, until they are replaced below, the two
            ' array references of the source.
            R = DirectCast(Me.MemberwiseClone, RulerType)
            ' TabPositions and Style each get their own copy and stay Nothing when the source is
            ' Nothing. NumItems is copied as is and is not checked against either array's length.
            If Not Me.TabPositions Is Nothing Then
                R.TabPositions = CType(Me.TabPositions.Clone, Single())
            End If
            If Not Me.Style Is Nothing Then
                R.Style = CType(Me.Style.Clone, Integer())
            End If
            ' Return R boxes the copy. HeType.Clone unboxes it with CType to RulerType.
            Return R
        End Function


    End Structure

    ''' <summary>
    ''' CHType holds plain graph data and one number-to-text helper. Its GroupName array is shared
    ''' on assignment, and NumGroups is stored beside it with no link to its length.
    ''' </summary>
    <Serializable()> Structure CHType

        Dim NumSets As Integer

        Dim NumPoints As Integer

        Dim ThisSet As Integer

        Dim ThisPoint As Integer

        ''' <summary>
        ''' GraphData is a single Double, not an array, so each CHType value holds only one data
        ''' number under this name.
        ''' </summary>
        Dim GraphData As Double

        Dim ThickLines As Integer

        Dim PatternData As Integer

        Dim ImageFile As String

        Dim RightTitle As String

        Dim BottomTitle As String

        Dim LeftTitle As String

        Dim GraphTitle As String

        Dim MetaFileName As String

        Dim NumRows As Integer

        Dim NumGroups As Integer

        Dim GroupName() As String

        Sub GraphDataLabel(ByVal i As Integer, ByVal c As String)

        End Sub

        Sub GraphDataSet(ByVal i As Integer, ByVal x As Double)

        End Sub

        Sub SetLegendInCh(ByVal i As Integer, ByVal v As String)

        End Sub

        Sub SetLabelInCh(ByVal Ix As Integer, ByVal St As String)

        End Sub

        ''' <summary>
        ''' CStr formats the Integer using the current culture's rules. It gives "42" for 42 and
        ''' "-7" for -7, with no padding and no group separators.
        ''' </summary>
        Function IntToString(i As Integer) As String
            Return CStr(i)
        End Function

    End Structure

    ''' <summary>
    ''' Five numbered pairs of lines (a and b) sit beside five Bold fields with the same numbers.
    ''' Nothing in the structure links Bold3 to Line3a or Line3b except the numbering. All fields
    ''' are strings and integers, so an assignment already gives an independent copy.
    ''' </summary>
    <Serializable()> Structure PageTitleType : Implements ICloneable
        Dim Title As String

        Dim Line1a As String

        Dim Line1b As String

        Dim Line2a As String

        Dim Line2b As String

        Dim Line3a As String

        Dim Line3b As String

        Dim Line4a As String

        Dim Line4b As String

        Dim Line5a As String

        Dim Line5b As String

        Dim Bold1 As Integer

        Dim Bold2 As Integer

        Dim Bold3 As Integer

        Dim Bold4 As Integer

        Dim Bold5 As Integer


        Friend Function Clone() As Object Implements ICloneable.Clone
            ' Returning Me boxes a copy of the structure. The fields are strings and integers, and
            ' strings are immutable, so no deeper copy is needed.
            Return Me
        End Function

    End Structure

    ''' <summary>
    ''' Assigning a PassPlotType, or any structure that embeds one (ScatterPlotCreateType.P and the
    ''' Plot field of each settings set), shares every array it holds, including the ones stored by
    ''' FillPlotData.
    ''' </summary>
    <Serializable()> Structure PassPlotType

        ''' <summary>
        ''' ShowPlots, Show3VarPlots and Show4VarPlots each have a second field ending in 2 further
        ''' down. The two sets are separate fields, and nothing in this structure keeps them in
        ''' step.
        ''' </summary>
        Dim ShowPlots As Integer

        ''' <summary>
        ''' The DecimalPlt fields are independent Integers. Each starts at 0 in a new record, and
        ''' FillPlotData leaves all of them alone.
        ''' </summary>
        Dim DecimalPltCL As Integer

        Dim DecimalPltD As Integer

        Dim DecimalPltProbs As Integer

        Dim DecimalPltPower As Integer

        Dim DecimalPltAlpha As Integer

        Dim DecimalPltC As Integer

        Dim DecimalPltCorr As Integer

        Dim DecimalPltParm As Integer

        Dim DecimalPltRho As Integer

        Dim DecimalPltrT As Integer

        Dim DecimalPltSigma As Integer

        Dim DecimalPltDelta As Integer

        Dim DecimalPltLambda As Integer

        Dim DecimalPltProps As Integer

        Dim DecimalPltDiff As Integer

        Dim DecimalPltRatio As Integer

        Dim DecimalPltOR As Integer

        Dim DecimalPltCOV As Integer

        Dim DecimalPltHR As Integer

        Dim DecimalPltS1S2 As Integer

        Dim DecimalPltSP As Integer

        Dim DecimalPltMS As Integer

        Dim DecimalPltTime As Integer

        Dim DecimalPltK As Integer

        Dim DecimalPltM As Integer

        Dim DecimalPltRa As Integer

        Dim DecimalPltEvent As Integer

        Dim Interactive As Integer

        Dim NumParameters As Integer

        Dim PowerId As Integer

        ''' <summary>
        ''' PowerDisplay, PlotSubType and ShowWhen are enum fields. In a new record they hold 0,
        ''' whether or not 0 is a named member of their enums.
        ''' </summary>
        Dim PowerDisplay As ChartBuilder.PowerDisplayModes

        Dim Show3VarPlots As Integer

        Dim Show4VarPlots As Integer

        Dim DisplayEvents As Integer

        Dim DisplayTotalN As Integer

        Dim PlotSubType As ChartBuilder.PlotSubTypeKind

        Dim iYAxisParm As Integer

        Dim iXAxisParm As Integer

        Dim iZAxisParm As Integer

        Dim iLegendParm As Integer

        Dim ShowWhen As ChartBuilder.ShowWhenMode

        '// Parms saved by EvaluateExpression for use by PlotGrapeCity
        Dim ProcIDNum As Enums.ProcId

        Dim IgnoreXAxis As Integer

        Dim IgnoreZAxis As Integer

        Dim jStartAxes As Integer

        Dim UseR As Enums._UseRType

        ''' <summary>
        ''' FillPlotData sets this flag together with TargetBetaPower. The flag and the array are
        ''' stored independently, so the flag can be True while the stored array is Nothing.
        ''' </summary>
        Dim UseTargetBetaPower As Boolean

        '// 0= dont include pass " 1=     include pass date  "
        Dim TitleType As Integer

        Dim PlotDataInputType As Enums._PlotDataInputType

        Dim SampleSizeType As Enums._SampleSizeType

        Dim GroupSequentialSolveForAdjustIndex As Integer

        Dim InVal1 As Double

        Dim InVal2 As Double

        Dim SampleSize1Index As Integer

        Dim iN2_R_Perc As Integer

        Dim N1_is_TotalN_if_Using_Percent As Boolean

        Dim iN2_alt_if_Using_Percent As Integer

        Dim TitleAddText As String

        Dim TotalNTitle As String

        Dim ShowPlots2 As Integer

        Dim Show3VarPlots2 As Integer

        Dim Show4VarPlots2 As Integer

        ''' <summary>
        ''' FillPlotData writes NumJs from a Double through CInt. Nothing checks NumJs against the
        ''' bounds of Num, Indx or DataValues.
        ''' </summary>
        Dim NumJs As Integer

        ''' <summary>
        ''' Num, FormatIndexes, Indx, DataValues, GroupLabels, ParmIdStr, LabelIdStr,
        ''' TargetBetaPower and ChartTitles are written together by FillPlotData. The arrays among
        ''' them are the caller's own arrays, not copies.
        ''' </summary>
        Dim Num() As Integer

        Dim FormatIndexes() As Integer

        ''' <summary>
        ''' Indx, DataValues and GroupLabels are two-dimensional. Their bounds are whatever the
        ''' caller built, and this structure checks no agreement of shape between them.
        ''' </summary>
        Dim Indx(,) As Integer

        Dim DataValues(,) As Double

        Dim GroupLabels(,) As String

        Dim ParmIdStr() As String

        Dim LabelIdStr() As String

        Dim TargetBetaPower() As Double

        Dim ChartTitles As PassChartTitlesType

        ''' <summary>
        ''' FillPlotData does not touch NumPlots or FileNames. Refilling the plot data therefore
        ''' leaves an earlier file list and count in place.
        ''' </summary>
        Dim NumPlots As Integer

        Dim FileNames() As String

        ''' <summary>
        ''' This is a Sub on a structure, so it changes only the variable it is called on. Calling
        ''' it on a copy, such as a value returned by a function or property, leaves the original
        ''' untouched.
        ''' </summary>
        Sub FillPlotData(ByVal NumJs As Double, _
                         ByVal Num() As Integer, _
                         ByVal iFmt() As Integer, _
                         ByVal Indx(,) As Integer, _
                         ByVal D(,) As Double, _
                         ByVal G(,) As String, _
                         ByVal ParmIdStr() As String, _
                         ByVal LabelIdStr() As String, _
                         ByVal Ct As PassChartTitlesType, _
                         ByVal TargetBetaPower() As Double, _
                         ByVal UseTargetBetaPower As Boolean)
            ' CInt rounds half to even, so a NumJs of 2.5 gives 2 and 3.5 gives 4. A value outside
            ' the Integer range throws OverflowException.
            Me.NumJs = CInt(NumJs)
            ' The caller's arrays are stored by reference, not copied. Later writes by the caller
            ' to Num, iFmt, Indx, D, G, ParmIdStr, LabelIdStr or TargetBetaPower show up in this
            ' plot record.
            Me.Num = Num
            Me.FormatIndexes = iFmt
            ' Here the parameter Indx has the same name as a field and hides that field inside
            ' this Sub, so Me. is needed on the left. Without it, the line would assign the
            ' parameter to itself, and the field would keep its old array. Num, ParmIdStr,
            ' LabelIdStr, TargetBetaPower and UseTargetBetaPower work the same way.
            Me.Indx = Indx
            ' D is stored by reference. If the caller later writes elements of its D, this record
            ' sees the change. If the caller instead runs ReDim on its D, that makes a new array,
            ' and this record keeps the old one.
            Me.DataValues = D
            Me.GroupLabels = G
            Me.ParmIdStr = ParmIdStr
            Me.LabelIdStr = LabelIdStr
            ' Ct is a structure passed ByVal, so its value fields are copied here, while its
            ' Percentages array stays shared with the caller.
            Me.ChartTitles = Ct
            ' When TargetBetaPower is Nothing, the field also becomes Nothing and drops any array
            ' stored by an earlier call. The other array fields behave the same way.
            Me.TargetBetaPower = TargetBetaPower
            Me.UseTargetBetaPower = UseTargetBetaPower
        End Sub

        'New signature without group name or hue group name
        Sub FillPlotData(ByVal NumJs As Double, _
                         ByVal Num() As Integer, _
                         ByVal iFmt() As Integer, _
                         ByVal Indx(,) As Integer, _
                         ByVal D(,) As Double, _
                         ByVal ParmIdStr() As String, _
                         ByVal Ct As PassChartTitlesType, _
                         ByVal TargetBetaPower() As Double, _
                         ByVal UseTargetBetaPower As Boolean)
            ' G is a 1 x 1 array and LabelIdStr a one-element array, each element Nothing. After
            ' this overload, GroupLabels and LabelIdStr are never Nothing.
            Dim G(0, 0) As String
            ' Both locals are created afresh on every call. Two records filled through this
            ' overload therefore never share GroupLabels or LabelIdStr with each other, unlike the
            ' arrays the caller passes in.
            Dim LabelIdStr(0) As String
            ' NumJs is still passed on as a Double, so the CInt conversion happens once, in the
            ' full overload.
            Call FillPlotData(NumJs, Num, iFmt, Indx, D, G, ParmIdStr, LabelIdStr, Ct, TargetBetaPower, UseTargetBetaPower)
        End Sub


        ''' <summary>
        ''' NP has no storage of its own. Reading or writing it goes straight to NumParameters, so
        ''' the two names always show the same value.
        ''' </summary>
        Property NP As Integer
            Get
                Return NumParameters
            End Get
            Set(value As Integer)
                NumParameters = value
            End Set
        End Property
        ''' <summary>The procedures fill a plot record under these names; each is the nine-argument FillPlotData.</summary>
        Sub AlphaBetaArray(ByVal NumJs As Double, ByVal Num() As Integer, ByVal iFmt() As Integer, ByVal Indx(,) As Integer, ByVal D(,) As Double, ByVal ParmIdStr() As String, ByVal Ct As PassChartTitlesType, ByVal TargetBetaPower() As Double, ByVal UseTargetBetaPower As Boolean)
            ' Going through the nine-argument overload means that any group labels stored by an
            ' earlier full FillPlotData call are replaced by the blank placeholder arrays.
            FillPlotData(NumJs, Num, iFmt, Indx, D, ParmIdStr, Ct, TargetBetaPower, UseTargetBetaPower)
        End Sub
        ''' <summary>
        ''' On a variable's field, as in S.Plot.AssignPlotData(...), this updates S.Plot in place,
        ''' because a field of a variable is itself a variable. On the value of a property or
        ''' function, it fills a temporary copy, and that copy is then discarded.
        ''' </summary>
        Sub AssignPlotData(ByVal NumJs As Double, ByVal Num() As Integer, ByVal iFmt() As Integer, ByVal Indx(,) As Integer, ByVal D(,) As Double, ByVal ParmIdStr() As String, ByVal Ct As PassChartTitlesType, ByVal TargetBetaPower() As Double, ByVal UseTargetBetaPower As Boolean)
            FillPlotData(NumJs, Num, iFmt, Indx, D, ParmIdStr, Ct, TargetBetaPower, UseTargetBetaPower)
        End Sub
        Sub ComputeArrays1a(ByVal NumJs As Double, ByVal Num() As Integer, ByVal iFmt() As Integer, ByVal Indx(,) As Integer, ByVal D(,) As Double, ByVal ParmIdStr() As String, ByVal Ct As PassChartTitlesType, ByVal TargetBetaPower() As Double, ByVal UseTargetBetaPower As Boolean)
            FillPlotData(NumJs, Num, iFmt, Indx, D, ParmIdStr, Ct, TargetBetaPower, UseTargetBetaPower)
        End Sub
        Sub DataProb(ByVal NumJs As Double, ByVal Num() As Integer, ByVal iFmt() As Integer, ByVal Indx(,) As Integer, ByVal D(,) As Double, ByVal ParmIdStr() As String, ByVal Ct As PassChartTitlesType, ByVal TargetBetaPower() As Double, ByVal UseTargetBetaPower As Boolean)
            FillPlotData(NumJs, Num, iFmt, Indx, D, ParmIdStr, Ct, TargetBetaPower, UseTargetBetaPower)
        End Sub
        Sub DoSetup(ByVal NumJs As Double, ByVal Num() As Integer, ByVal iFmt() As Integer, ByVal Indx(,) As Integer, ByVal D(,) As Double, ByVal ParmIdStr() As String, ByVal Ct As PassChartTitlesType, ByVal TargetBetaPower() As Double, ByVal UseTargetBetaPower As Boolean)
            FillPlotData(NumJs, Num, iFmt, Indx, D, ParmIdStr, Ct, TargetBetaPower, UseTargetBetaPower)
        End Sub
        Sub FillInPlotArrays(ByVal NumJs As Double, ByVal Num() As Integer, ByVal iFmt() As Integer, ByVal Indx(,) As Integer, ByVal D(,) As Double, ByVal ParmIdStr() As String, ByVal Ct As PassChartTitlesType, ByVal TargetBetaPower() As Double, ByVal UseTargetBetaPower As Boolean)
            FillPlotData(NumJs, Num, iFmt, Indx, D, ParmIdStr, Ct, TargetBetaPower, UseTargetBetaPower)
        End Sub
        Sub FillDefaultPlotDataInput(ByVal NumJs As Double, ByVal Num() As Integer, ByVal iFmt() As Integer, ByVal Indx(,) As Integer, ByVal D(,) As Double, ByVal ParmIdStr() As String, ByVal Ct As PassChartTitlesType, ByVal TargetBetaPower() As Double, ByVal UseTargetBetaPower As Boolean)
            FillPlotData(NumJs, Num, iFmt, Indx, D, ParmIdStr, Ct, TargetBetaPower, UseTargetBetaPower)
        End Sub
        Sub FinishCurveWork(ByVal NumJs As Double, ByVal Num() As Integer, ByVal iFmt() As Integer, ByVal Indx(,) As Integer, ByVal D(,) As Double, ByVal ParmIdStr() As String, ByVal Ct As PassChartTitlesType, ByVal TargetBetaPower() As Double, ByVal UseTargetBetaPower As Boolean)
            FillPlotData(NumJs, Num, iFmt, Indx, D, ParmIdStr, Ct, TargetBetaPower, UseTargetBetaPower)
        End Sub
        Sub LoadCaseData(ByVal NumJs As Double, ByVal Num() As Integer, ByVal iFmt() As Integer, ByVal Indx(,) As Integer, ByVal D(,) As Double, ByVal ParmIdStr() As String, ByVal Ct As PassChartTitlesType, ByVal TargetBetaPower() As Double, ByVal UseTargetBetaPower As Boolean)
            FillPlotData(NumJs, Num, iFmt, Indx, D, ParmIdStr, Ct, TargetBetaPower, UseTargetBetaPower)
        End Sub
        Sub LoadData(ByVal NumJs As Double, ByVal Num() As Integer, ByVal iFmt() As Integer, ByVal Indx(,) As Integer, ByVal D(,) As Double, ByVal ParmIdStr() As String, ByVal Ct As PassChartTitlesType, ByVal TargetBetaPower() As Double, ByVal UseTargetBetaPower As Boolean)
            FillPlotData(NumJs, Num, iFmt, Indx, D, ParmIdStr, Ct, TargetBetaPower, UseTargetBetaPower)
        End Sub
        Sub LoadPlotArrays(ByVal NumJs As Double, ByVal Num() As Integer, ByVal iFmt() As Integer, ByVal Indx(,) As Integer, ByVal D(,) As Double, ByVal ParmIdStr() As String, ByVal Ct As PassChartTitlesType, ByVal TargetBetaPower() As Double, ByVal UseTargetBetaPower As Boolean)
            FillPlotData(NumJs, Num, iFmt, Indx, D, ParmIdStr, Ct, TargetBetaPower, UseTargetBetaPower)
        End Sub
        Sub LoadPlotValues(ByVal NumJs As Double, ByVal Num() As Integer, ByVal iFmt() As Integer, ByVal Indx(,) As Integer, ByVal D(,) As Double, ByVal ParmIdStr() As String, ByVal Ct As PassChartTitlesType, ByVal TargetBetaPower() As Double, ByVal UseTargetBetaPower As Boolean)
            FillPlotData(NumJs, Num, iFmt, Indx, D, ParmIdStr, Ct, TargetBetaPower, UseTargetBetaPower)
        End Sub
        Sub LoadResults(ByVal NumJs As Double, ByVal Num() As Integer, ByVal iFmt() As Integer, ByVal Indx(,) As Integer, ByVal D(,) As Double, ByVal ParmIdStr() As String, ByVal Ct As PassChartTitlesType, ByVal TargetBetaPower() As Double, ByVal UseTargetBetaPower As Boolean)
            FillPlotData(NumJs, Num, iFmt, Indx, D, ParmIdStr, Ct, TargetBetaPower, UseTargetBetaPower)
        End Sub
        Sub LoadUserParameters(ByVal NumJs As Double, ByVal Num() As Integer, ByVal iFmt() As Integer, ByVal Indx(,) As Integer, ByVal D(,) As Double, ByVal ParmIdStr() As String, ByVal Ct As PassChartTitlesType, ByVal TargetBetaPower() As Double, ByVal UseTargetBetaPower As Boolean)
            FillPlotData(NumJs, Num, iFmt, Indx, D, ParmIdStr, Ct, TargetBetaPower, UseTargetBetaPower)
        End Sub
        Sub MediationPlot(ByVal NumJs As Double, ByVal Num() As Integer, ByVal iFmt() As Integer, ByVal Indx(,) As Integer, ByVal D(,) As Double, ByVal ParmIdStr() As String, ByVal Ct As PassChartTitlesType, ByVal TargetBetaPower() As Double, ByVal UseTargetBetaPower As Boolean)
            FillPlotData(NumJs, Num, iFmt, Indx, D, ParmIdStr, Ct, TargetBetaPower, UseTargetBetaPower)
        End Sub
        Sub PassPlotSetup(ByVal NumJs As Double, ByVal Num() As Integer, ByVal iFmt() As Integer, ByVal Indx(,) As Integer, ByVal D(,) As Double, ByVal ParmIdStr() As String, ByVal Ct As PassChartTitlesType, ByVal TargetBetaPower() As Double, ByVal UseTargetBetaPower As Boolean)
            FillPlotData(NumJs, Num, iFmt, Indx, D, ParmIdStr, Ct, TargetBetaPower, UseTargetBetaPower)
        End Sub
        Sub PlotBuild(ByVal NumJs As Double, ByVal Num() As Integer, ByVal iFmt() As Integer, ByVal Indx(,) As Integer, ByVal D(,) As Double, ByVal ParmIdStr() As String, ByVal Ct As PassChartTitlesType, ByVal TargetBetaPower() As Double, ByVal UseTargetBetaPower As Boolean)
            FillPlotData(NumJs, Num, iFmt, Indx, D, ParmIdStr, Ct, TargetBetaPower, UseTargetBetaPower)
        End Sub
        Sub PreparePlot(ByVal NumJs As Double, ByVal Num() As Integer, ByVal iFmt() As Integer, ByVal Indx(,) As Integer, ByVal D(,) As Double, ByVal ParmIdStr() As String, ByVal Ct As PassChartTitlesType, ByVal TargetBetaPower() As Double, ByVal UseTargetBetaPower As Boolean)
            FillPlotData(NumJs, Num, iFmt, Indx, D, ParmIdStr, Ct, TargetBetaPower, UseTargetBetaPower)
        End Sub
        Sub ProcessPlotData(ByVal NumJs As Double, ByVal Num() As Integer, ByVal iFmt() As Integer, ByVal Indx(,) As Integer, ByVal D(,) As Double, ByVal ParmIdStr() As String, ByVal Ct As PassChartTitlesType, ByVal TargetBetaPower() As Double, ByVal UseTargetBetaPower As Boolean)
            FillPlotData(NumJs, Num, iFmt, Indx, D, ParmIdStr, Ct, TargetBetaPower, UseTargetBetaPower)
        End Sub
        Sub SetAnalyticOutput(ByVal NumJs As Double, ByVal Num() As Integer, ByVal iFmt() As Integer, ByVal Indx(,) As Integer, ByVal D(,) As Double, ByVal ParmIdStr() As String, ByVal Ct As PassChartTitlesType, ByVal TargetBetaPower() As Double, ByVal UseTargetBetaPower As Boolean)
            FillPlotData(NumJs, Num, iFmt, Indx, D, ParmIdStr, Ct, TargetBetaPower, UseTargetBetaPower)
        End Sub
        Sub SetPlotArrays(ByVal NumJs As Double, ByVal Num() As Integer, ByVal iFmt() As Integer, ByVal Indx(,) As Integer, ByVal D(,) As Double, ByVal ParmIdStr() As String, ByVal Ct As PassChartTitlesType, ByVal TargetBetaPower() As Double, ByVal UseTargetBetaPower As Boolean)
            FillPlotData(NumJs, Num, iFmt, Indx, D, ParmIdStr, Ct, TargetBetaPower, UseTargetBetaPower)
        End Sub
        Sub SetPlotData(ByVal NumJs As Double, ByVal Num() As Integer, ByVal iFmt() As Integer, ByVal Indx(,) As Integer, ByVal D(,) As Double, ByVal ParmIdStr() As String, ByVal Ct As PassChartTitlesType, ByVal TargetBetaPower() As Double, ByVal UseTargetBetaPower As Boolean)
            FillPlotData(NumJs, Num, iFmt, Indx, D, ParmIdStr, Ct, TargetBetaPower, UseTargetBetaPower)
        End Sub
        Sub SetPlotPoints(ByVal NumJs As Double, ByVal Num() As Integer, ByVal iFmt() As Integer, ByVal Indx(,) As Integer, ByVal D(,) As Double, ByVal ParmIdStr() As String, ByVal Ct As PassChartTitlesType, ByVal TargetBetaPower() As Double, ByVal UseTargetBetaPower As Boolean)
            FillPlotData(NumJs, Num, iFmt, Indx, D, ParmIdStr, Ct, TargetBetaPower, UseTargetBetaPower)
        End Sub
        Sub StorePlotData(ByVal NumJs As Double, ByVal Num() As Integer, ByVal iFmt() As Integer, ByVal Indx(,) As Integer, ByVal D(,) As Double, ByVal ParmIdStr() As String, ByVal Ct As PassChartTitlesType, ByVal TargetBetaPower() As Double, ByVal UseTargetBetaPower As Boolean)
            FillPlotData(NumJs, Num, iFmt, Indx, D, ParmIdStr, Ct, TargetBetaPower, UseTargetBetaPower)
        End Sub
        Sub StoreResults(ByVal NumJs As Double, ByVal Num() As Integer, ByVal iFmt() As Integer, ByVal Indx(,) As Integer, ByVal D(,) As Double, ByVal ParmIdStr() As String, ByVal Ct As PassChartTitlesType, ByVal TargetBetaPower() As Double, ByVal UseTargetBetaPower As Boolean)
            FillPlotData(NumJs, Num, iFmt, Indx, D, ParmIdStr, Ct, TargetBetaPower, UseTargetBetaPower)
        End Sub

    End Structure

    ''' <summary>
    ''' Index is a Short and holds -32768 to 32767. Under the default overflow checks, CShort(40000)
    ''' throws OverflowException. In arrays such as ChildIndexType.Item or PanelObjType.Parent,
    ''' writing Item(i).Enabled = 1 changes the array slot itself. Copying Item(i) to a local and
    ''' editing the local leaves the array unchanged.
    ''' </summary>
    <Serializable()> Structure ChildDetailType

        '// index of child object
        Dim Index As Short

        '// is child object enabled?
        Dim Enabled As Integer

    End Structure

    ''' <summary>
    ''' NItem is held apart from Item, and nothing in this structure ties it to the array's length.
    ''' </summary>
    <Serializable()> Structure ChildIndexType

        '// list of child names/index/flags
        Dim Item() As ChildDetailType

        '// number of child objects of a given type
        Dim NItem As Integer

    End Structure

    ''' <summary>
    ''' The structure holds three strings and a count. Strings cannot be changed in place, so a copy
    ''' made by assignment shares nothing that can be altered.
    ''' </summary>
    <Serializable()> Structure DistTitleType

        Dim Label As String

        Dim Word1 As String

        Dim Word2 As String

        Dim SampleCount As Integer

    End Structure

    ''' <summary>
    ''' The structure holds three Doubles only, so copies made by assignment are fully independent.
    ''' </summary>
    <Serializable()> Structure Hypo2Type

        Dim Upper As Double

        Dim Lower As Double

        Dim Both As Double

    End Structure

    ''' <summary>
    ''' Every field is an Integer, so a copy made by assignment is fully independent. Fields ending
    ''' in Lb sit beside fields with the same stem, but nothing in this structure links a field to
    ''' its Lb partner.
    ''' </summary>
    <Serializable()> Structure InStraClusType

        Dim Indent As Integer

        Dim Linc As Integer

        Dim Linc0 As Integer

        Dim L0 As Integer

        Dim L1 As Integer

        Dim L2 As Integer

        Dim L3 As Integer

        Dim L4 As Integer

        Dim L5 As Integer

        Dim L6 As Integer

        Dim W1 As Integer

        Dim W2 As Integer

        '//   set
        Dim iSetLb As Integer

        '//   sample size
        Dim iSN As Integer

        '//   common mean
        Dim iRh As Integer

        '//   p - subjects per cluster (end all by L0)
        Dim iPh As Integer

        Dim iPhLb As Integer

        '//   k - # of clusters per group
        Dim iKh As Integer

        Dim iKhLb As Integer

        '//   M
        Dim iMh As Integer

        Dim iMhLb As Integer

        '//        rho
        Dim iRhLb As Integer

        Dim iCh As Integer

        Dim iChLb As Integer

        Dim iSs As Integer

        Dim iSsLb As Integer

        '// Group 1
        Dim iG1Lb As Integer

        Dim iG2 As Integer

        Dim iG2Lb As Integer

    End Structure

    ''' <summary>
    ''' InStraMWType uses the same leading layout as InStraClusType (Indent, Linc, Linc0, L0 to L6,
    ''' W1 and W2) and then adds its own item fields. The two types are separate, so changing one
    ''' leaves the other as it is.
    ''' </summary>
    <Serializable()> Structure InStraMWType

        Dim Indent As Integer

        Dim Linc As Integer

        Dim Linc0 As Integer

        Dim L0 As Integer

        Dim L1 As Integer

        Dim L2 As Integer

        Dim L3 As Integer

        Dim L4 As Integer

        Dim L5 As Integer

        Dim L6 As Integer

        Dim W1 As Integer

        Dim W2 As Integer

        '//   sets
        Dim iSt As Integer

        '//   sample size
        Dim iNS As Integer

        '//   tie prob
        Dim iAPp As Integer

        '//   prop in group 1
        Dim iAPs As Integer

        '//   prop in group 1
        Dim iP1 As Integer

        Dim iP1Lb As Integer

        '//   Coord Adj
        Dim iSC As Integer

        Dim iSCLb As Integer

        Dim iGPp As Integer

        Dim iGPs As Integer

        Dim iGPpLb As Integer

        Dim iGPsLb As Integer

        Dim iAPpLb As Integer

        Dim iAPsLb As Integer

        '// Group 1
        Dim iG1 As Integer

        Dim iG1Lb As Integer

        Dim iG2 As Integer

        Dim iG2Lb As Integer

    End Structure

    ''' <summary>
    ''' InStraWMWType repeats the same leading layout and is all Integers too. Passing it ByVal
    ''' gives the callee a full copy, and edits made to that copy do not come back to the caller.
    ''' </summary>
    <Serializable()> Structure InStraWMWType

        '//   input outline for straight interactive input

        Dim Indent As Integer

        Dim Linc As Integer

        Dim Linc0 As Integer

        Dim L0 As Integer

        Dim L1 As Integer

        Dim L2 As Integer

        Dim L3 As Integer

        Dim L4 As Integer

        Dim L5 As Integer

        Dim L6 As Integer

        Dim W1 As Integer

        Dim W2 As Integer

        '//   set
        Dim iSet As Integer

        Dim iNSp As Integer

        '//   tie prob
        Dim iAPp As Integer

        '//   AdjP1
        Dim iP1p As Integer

        '//   p group adj
        Dim iGAp As Integer

        '//   Coord Adj
        Dim iSCp As Integer

        Dim iG1N As Integer

        Dim iG2N As Integer

        Dim iNSs As Integer

        '//   tie probsmean HRT
        Dim iAPs As Integer

        Dim iGAs As Integer

        Dim iP1s As Integer

        Dim iSetLb As Integer

        '//       lbl for iSet
        Dim iNSpLb As Integer

        '//       lbl for iAPp
        Dim iAPpLb As Integer

        '//       lbl for iP1p
        Dim iP1pLb As Integer

        '//       lbl for iGap
        Dim iGApLb As Integer

        '//       lbl for iSete
        Dim iSCpLb As Integer

        '//       lbl for iG1N
        Dim iG1NLb As Integer

        '//       lbl for iG2N
        Dim iG2NLb As Integer

        '//       lbl for iNSs
        Dim iNSsLb As Integer

        '//       lbl for iAPs
        Dim iAPsLb As Integer

        '//       lbl for iGAs
        Dim iGAsLb As Integer

        '//       lbl for iP1s
        Dim iP1sLb As Integer

    End Structure

    ''' <summary>
    ''' Every field is a Double or an Integer. Passing this structure ByVal hands the callee a full
    ''' independent copy, so ByRef is needed for any values set by the callee to reach the caller.
    ''' </summary>
    <Serializable()> Structure LogRankFreedmanStructure

        Dim Alpha As Double

        Dim AltHypo As Integer

        Dim Beta As Double

        Dim MeansEqual As Integer

        Dim Mu1 As Double

        Dim I As Double

        Dim ORInputType As Integer

        Dim HRInputType As Integer

        Dim Theta As Double

        Dim N1 As Double

        Dim N2 As Double

        Dim Power As Double

        Dim PowerTrial As Double

        Dim BetaTrial As Double

        Dim UseR As Integer

        Dim iter As Integer

        Dim j As Integer

        Dim Old1 As Double

        Dim Old2 As Double

        Dim S1 As Double

        Dim S2 As Double

        Dim P1 As Double

        Dim P2 As Double

        Dim Loss1 As Double

        Dim N As Double

        Dim Prop1 As Double

        Dim E As Double

        Dim E1 As Double

        Dim E2 As Double

        Dim Delta As Double

        Dim HazardRatio As Double

        Dim Phi As Double

    End Structure

    ''' <summary>
    ''' SampleCount is a Double here, so a count such as 25 is held as 25.0. WilliamsStructure also
    ''' keeps SampleCount as a Double, while DistTitleType keeps it as an Integer.
    ''' </summary>
    <Serializable()> Structure MeanType

        Dim Alpha As Double

        Dim LowerConfidenceLimit As Double

        Dim LCLMedian As Double

        Dim Mean As Double

        Dim median As Double

        Dim SampleCount As Double

        Dim StandardError As Double

        Dim StdDev As Double

        Dim SumSquares As Double

        Dim TAlpha As Double

        Dim UpperConfidenceLimit As Double

        Dim UCLMedian As Double

    End Structure

    ''' <summary>
    ''' NullVarianceType is a plain Integer, so nothing in this structure rejects values other than
    ''' 1 or 2. UseR, AltHypo and RatioSearchDirection are enum fields that hold 0 in a new value.
    ''' </summary>
    <Serializable()> Structure NegBin2Structure

        Dim Alpha As Double

        Dim Power As Double

        Dim MuT As Double

        Dim N1 As Double

        Dim N2 As Double

        Dim UseR As Enums._UseRType

        Dim L1 As Double

        Dim L2 As Double

        Dim Ratio As Double

        Dim k As Double

        Dim AltHypo As Enums._AltHypo2

        Dim NullVarianceType As Integer '(1 or 2)

        Dim L2EntryType As Integer

        Dim RatioSearchDirection As Enums._Search

    End Structure

    ''' <summary>
    ''' The six arrays PC0, PC1, P1, P2, Qc and Qe are shared by assignment, and NumCats is stored
    ''' apart from their lengths. This structure has no Clone, so a copy that will be changed needs
    ''' each array cloned by hand.
    ''' </summary>
    <Serializable()> Structure OrderCategoryStructure

        Dim Alpha As Double

        Dim AltHypo As Integer

        Dim Beta As Double

        Dim PC0() As Double

        Dim PC1() As Double

        Dim P1() As Double

        Dim P2() As Double

        Dim Qc() As Double

        Dim Qe() As Double

        Dim MeansEqual As Integer

        Dim Mu1 As Double

        Dim I As Double

        Dim ORInputType As Integer

        Dim LogOR As Double

        Dim ORR As Double

        Dim Theta As Double

        Dim N1 As Double

        Dim N2 As Double

        Dim NumCats As Integer

        Dim Power As Double

        Dim UseR As Integer

        Dim ScoreDiff As Double

        Dim Score1 As Double

        Dim Score2 As Double

    End Structure

    ''' <summary>
    ''' PanelObjType has no Clone method. Copying it by assignment shares all nine of its arrays
    ''' with the source: Values2, Data, ChildIndex, Parent, CommonListVals, MultiListVals,
    ''' QuickListVals, ControlType and XHide.
    ''' </summary>
    <Serializable()> Structure PanelObjType

        Dim NumDimensions As Integer

        Dim Values2() As Object

        '//   defaults

        Dim Data() As Object

        Dim NChild As Integer

        ''' <summary>
        ''' Each ChildIndex element holds its own Item array, so this is an array of structures that
        ''' each point to a further array. NChild is stored apart from both levels.
        ''' </summary>
        Dim ChildIndex() As ChildIndexType

        Dim ChildType As Integer

        '// Is control Active Word 2=Enabled/Disabled  3=Visible/Invisible

        Dim Active As Short

        '//   Lblactive=1 if control is active, 2 if invisible

        Dim LblActive As Short

        '//   btnactive=1 if a solve for button, 2 if invisible

        Dim BtnActive As Short

        Dim Btn1Active As Short

        Dim NParent As Integer

        Dim MParent As Integer

        Dim Parent() As ChildDetailType

        Dim [Type] As Integer

        ''' <summary>
        ''' In a new PanelObjType, RangeType holds 0, RangeMin and RangeMax hold 0.0, and
        ''' RangeString is Nothing.
        ''' </summary>
        Dim RangeType As Enums._RangeType

        '//   range min

        Dim RangeMin As Double

        '//   range max

        Dim RangeMax As Double

        Dim RangeString As String

        Dim CommonListVals() As Object

        Dim MultiListVals() As Object

        Dim QuickListVals() As Object

        Dim KMBaseLetter As String

        Dim KMtype As Integer

        '//   user variables

        Dim NumControls As Integer

        Dim ControlType() As Integer

        Dim XHide() As Integer

        ''' <summary>
        ''' NumXHide and XHideFlag go with XHide but are written separately. Nothing here keeps
        ''' NumXHide equal to the length of XHide, or XHideFlag in step with either of them.
        ''' </summary>
        Dim NumXHide As Integer

        Dim XHideFlag As Boolean

        Dim Disabled As Integer

        '// 0= Enabled            1=Disabled

        Dim Enabled As Integer

        '//         0=Invisible      1=Visible

        Dim CurrentOption As Integer

        '//   Working variables for locking the screen:

        Dim Page As Integer

        '//   MAYBE TEMPORARY

        Dim Top As Integer

        Dim LeftEdge As Integer

        Dim Height As Integer

        Dim Width As Integer

        Dim Tag As String

        Dim TabIndex As Integer

        Dim ComboList As Integer

        Dim LblFlag As Short

        Dim LblWidth As Integer


        Dim LblCaption As String

        Dim LblColor As Integer

        '// Set two special textboxes TBFONT Tbtarg

        Dim SpinInc As Integer

        Dim SpinMax As Integer

        Dim SpinMin As Integer

        Dim NewVersion As Integer

        Dim LeftEdge2 As Integer

        Dim InvisibleAllowed As Integer

        Dim PlotSubType As Integer

        Dim LblCaptionOut As String

        Dim TrialDisable As Boolean

        Dim ShowNoInt As Integer

        Dim ShowRadiusPct As Integer

        '//   If editing objects in plot instead of solving plot, the Btns check this value to know if
        '//   they want to re-solve the plot, or simply restore the original object back again.

        Dim EditPlotDuringRunIndex As Integer

        ''' <summary>V is Values2 under the name some procedures use.</summary>
        ReadOnly Property V As Object()
            Get
                ' V has no setter, so assigning a new array through V does not compile. V(i) = x
                ' still writes into Values2, because the getter returns the array itself rather
                ' than a copy.
                Return Values2
            End Get
        End Property

    End Structure

    ''' <summary>
    ''' Percentages is the only array in this structure; every other field is an Integer or a
    ''' String. Once Percentages is cloned by hand, a copy shares nothing with its source.
    ''' </summary>
    <Serializable()> Structure PassChartTitlesType

        Dim ARatio As Integer

        Dim Format2 As Integer

        Dim IdSkip As Integer

        Dim IdBeta As Integer

        Dim IdPower As Integer

        Dim IdUniform As Integer

        Dim KFlag As Integer

        Dim K23Flag As Integer

        Dim K2Flag As Integer

        Dim K3Flag As Integer

        Dim KFmt As Integer

        Dim Kjt As Integer

        Dim K2jt As Integer

        Dim K3jt As Integer

        Dim KStr As String

        Dim LeadFlag As Integer

        Dim LeadStr As String

        Dim MFlag As Integer

        Dim ManovaPlot2Flag As Integer

        Dim MStr As String

        Dim MFmt As Integer

        Dim Mjt As Integer

        Dim NumTails As Integer

        Dim NumParmIdStrs As Integer

        Dim Percentages() As Integer

        Dim PctFlag As Integer

        Dim S1 As String

        Dim Special As Integer

        Dim TailID As Integer

        Dim TailStr As String

        Dim TestName As String

        Dim WithFlag As Integer

        Dim LimitFlag As Integer

        Dim Fmt As Integer
    End Structure

    ''' <summary>
    ''' This structure holds two Integers only, so the many PassChartType fields in the settings
    ''' sets are copied in full by assignment.
    ''' </summary>
    <Serializable()> Structure PassChartType

        Dim Interactive As Integer

        Dim PowerDisplay As Integer

    End Structure

    ''' <summary>
    ''' All fields are Doubles, Integers or enums, which are value types, so the structure copies
    ''' completely on assignment. TestType is a plain Integer here, while Poisson2Structure declares
    ''' a field of the same name as PowerSearch2.TestKind.
    ''' </summary>
    <Serializable()> Structure PoisDif2Structure

        Dim Alpha As Double

        Dim Power As Double

        Dim PowerTrial As Double

        Dim L1 As Double

        Dim L2 As Double

        Dim Diff As Double

        Dim Ratio As Double

        Dim MuT As Double

        Dim k As Double

        Dim N1 As Double

        Dim N2 As Double

        Dim UseR As Enums._UseRType

        Dim AltHypo As Enums._AltHypo2

        Dim TestType As Integer

        Dim L2EntryType As Integer

        Dim RatioSearchDirection As Enums._Search

    End Structure

    ''' <summary>
    ''' N is an Integer here, while Poisson2DiffStructure keeps N as a Double. Converting a
    ''' non-whole Double with CInt rounds half to even, so 10.5 becomes 10 and 11.5 becomes 12.
    ''' </summary>
    <Serializable()> Structure Poisson1Structure

        Dim AlphaActual As Double

        Dim AlphaTarget As Double

        Dim AltHypo As Integer

        Dim Beta As Double

        Dim I As Double

        Dim Mean0 As Double

        Dim Mean1 As Double

        Dim N As Integer

        Dim Power As Double

    End Structure

    ''' <summary>
    ''' N, N1 and N2 are independent Doubles, so nothing in this structure makes N equal N1 + N2.
    ''' </summary>
    <Serializable()> Structure Poisson2DiffStructure

        Dim Alpha As Double

        Dim Diff As Double

        Dim L1 As Double

        Dim L2 As Double

        Dim N As Double

        Dim N1 As Double

        Dim N2 As Double

        Dim Power As Double

        Dim RatioNi As Double

        Dim RatioLm As Double

        Dim PctG1 As Double

        Dim PowerTrial As Double

    End Structure

    ''' <summary>
    ''' AltHypo, AltHypoDirectionNI, UseR and RatioSearchDirection are enum-typed and hold 0 in a
    ''' fresh value, whether or not 0 is a named member. LimitsEqual is a plain Integer.
    ''' </summary>
    <Serializable()> Structure Poisson2Structure

        Dim Alpha As Double

        Dim Power As Double

        Dim T1 As Double

        Dim T2 As Double

        Dim N1 As Double

        Dim N2 As Double

        Dim UseR As Enums._UseRType

        Dim L1 As Double

        Dim L20 As Double

        Dim L21 As Double

        Dim VE0 As Double

        Dim VE1 As Double

        Dim L2a As Double

        Dim RRa As Double

        Dim RR0 As Double

        Dim RL As Double

        Dim RU As Double

        Dim Disp As Double

        Dim AltHypo As Enums._AltHypo2

        Dim AltHypoDirectionNI As Enums._AltHypoDirection3

        Dim TestType As PowerSearch2.TestKind

        Dim L2EntryType As Integer

        Dim RatioSearchDirection As Enums._Search

        Dim LimitsEqual As Integer

    End Structure

    ''' <summary>
    ''' InLab, OutLab, InText and OutText are four separate string arrays, all shared on assignment.
    ''' Nothing here requires InLab and InText, or OutLab and OutText, to have the same length.
    ''' </summary>
    <Serializable()> Structure ProbCalcType

        '// object id within hierarchy

        Dim HelpId As Integer

        '// capitalized name of the probability

        Dim ProbName As String

        '// labels for the input cells

        Dim InLab() As String

        '// labels for the output cells

        Dim OutLab() As String

        '// default values for the input cells

        Dim InText() As String

        Dim OutText() As String

        '// label for the input cell frame

        Dim InFrameLab As String

        Dim OutFrameLab As String

    End Structure

    ''' <summary>
    ''' NumSettings is held apart from Label and Value, and nothing here keeps it equal to either
    ''' array's length.
    ''' </summary>
    <Serializable()> Structure ProcSettingsPageType

        Dim Title As String

        Dim NumSettings As Integer

        Dim Label() As String

        ''' <summary>
        ''' Value is a String array, so settings values are kept as text. Any numeric use of them
        ''' needs a conversion by the code that reads them.
        ''' </summary>
        Dim Value() As String

    End Structure

    ''' <summary>
    ''' NumPages is held apart from Page, and nothing here ties it to the array's length.
    ''' </summary>
    <Serializable()> Structure ProcSettingsReportType

        Dim NumPages As Integer

        ''' <summary>
        ''' Each Page element is a ProcSettingsPageType with its own Label and Value arrays. A
        ''' copied report therefore shares arrays two levels deep: the Page array itself and,
        ''' through it, every page's lists.
        ''' </summary>
        Dim Page() As ProcSettingsPageType

    End Structure

    ''' <summary>
    ''' The fields iFmt, NumJs, Num, Indx, D, ParmIdStr and Ct mirror the parameters of
    ''' PassPlotType.FillPlotData. P is a separate PassPlotType, so its arrays are not the same
    ''' variables as these fields unless a caller makes them so.
    ''' </summary>
    <Serializable()> Structure ScatterPlotCreateType

        Dim PlotSubType As ChartBuilder.PlotSubTypeKind

        Dim InPlotString As String

        Dim EditInteractive As Integer

        Dim NumVaryingParms As Integer

        Dim iYAxisParm As Integer

        Dim iXAxisParm As Integer

        Dim iZAxisParm As Integer

        Dim iLegendParm As Integer

        Dim iFmt() As Integer

        ''' <summary>
        ''' NumJs is an Integer here, while FillPlotData takes a Double. Passing it widens without
        ''' loss, and the CInt inside FillPlotData gives back the same number: 7 becomes 7.0 and
        ''' then 7 again.
        ''' </summary>
        Dim NumJs As Integer

        Dim Num() As Integer

        Dim Indx(,) As Integer

        Dim D(,) As Double

        Dim ParmIdStr() As String

        Dim Ct As PassChartTitlesType

        Dim P As PassPlotType

        ''' <summary>
        ''' Num2DPlots and Num3DPlots are stored apart from FileNames2D and FileNames3D. Nothing
        ''' here keeps each count equal to the length of its array.
        ''' </summary>
        Dim Num2DPlots As Integer

        Dim Num3DPlots As Integer

        Dim FileNames2D() As String

        Dim FileNames3D() As String

    End Structure

    ''' <summary>
    ''' The structure holds two Integers, so copies made by assignment are independent.
    ''' </summary>
    <Serializable()> Structure SectionListType

        Dim SectionId As Integer

        Dim Id As Integer

    End Structure

    ''' <summary>
    ''' Apart from the eMessage string and the Integer AltHypo, every field is a Double, so the
    ''' structure copies completely on assignment. The Trial, Lower and Upper variants are separate
    ''' fields, each starting at 0.
    ''' </summary>
    <Serializable()> Structure TolIntType

        Dim A As Double

        Dim Ap As Double

        Dim AltHypo As Integer

        Dim AlfPrm As Double

        Dim AlfPrmTrial As Double

        Dim Atom As Double

        Dim B As Double

        Dim Bp As Double

        Dim C As Double

        Dim CapK1 As Double

        Dim CapK2 As Double

        Dim ConfidenceLevel As Double

        Dim CovDelta As Double

        Dim CovDelta1 As Double

        Dim CovDeltaTrial As Double

        Dim CovProb As Double

        Dim CovProbTrial As Double

        Dim Delta As Double

        Dim DF As Double

        ''' <summary>
        ''' In a new TolIntType value, eMessage starts as Nothing.
        ''' </summary>
        Dim eMessage As String

        Dim K As Double

        Dim K0 As Double

        Dim K1 As Double

        Dim K1p As Double

        Dim K1Lower As Double

        Dim K1pLower As Double

        Dim K1Upper As Double

        Dim K1pUpper As Double

        Dim K2 As Double

        Dim K2p As Double

        Dim LastCovDelta As Double

        Dim Lower As Double

        Dim N As Double

        Dim R As Double

        Dim R0 As Double

        Dim Rk1 As Double

        Dim Rk2 As Double

        Dim Rk1p As Double

        Dim Rk2p As Double

        Dim Rk2pLower As Double

        Dim Rk2pUpper As Double

        Dim Rp As Double

        Dim Tolerance As Double

        Dim Upper As Double

    End Structure

    <Serializable()> Structure WilliamsStructure

        Dim Alpha As Double

        Dim AlphaType As Integer

        Dim Beta As Double

        Dim Delta As Double

        Dim G As Integer

        Dim SampleCount As Double

        Dim Power As Double

        Dim Sigma As Double

    End Structure

    ''' <summary>
    ''' Every member is an Integer or a WindowSize of five Integers. Assigning one placement to
    ''' another copies all eleven window records at once, and nothing is shared.
    ''' </summary>
    <Serializable()> Structure WindowPlacementType

        Dim Force00 As Integer

        Dim PASSHome As WindowSize

        Dim Output As WindowSize

        Dim PanelFrm As WindowSize

        Dim Spreadsheet_Input As WindowSize

        Dim Spreadsheet_Output As WindowSize

        Dim SigmaFrm As WindowSize

        Dim OddsRatioFrm As WindowSize

        Dim ProbCalcFrm As WindowSize

        Dim ChiSquareFrm As WindowSize

        Dim SurviveFrm As WindowSize

        Dim Means2SmFrm As WindowSize

    End Structure

    ''' <summary>
    ''' In a new SettingsSetA, every String field is Nothing, every Integer and enum field is 0, and
    ''' every array inside Plot is Nothing. Code that reads Plot.Num or Plot.DataValues before
    ''' FillPlotData runs therefore gets Nothing.
    ''' </summary>
    Structure SettingsSetA
        Dim AlphaLabel As String
        Dim Label1 As String
        Dim Label2 As String
        Dim Label3 As String
        Dim Label4 As String
        Dim Label5 As String
        Dim Dropout As DropoutTables.DropoutType
        ''' <summary>
        ''' BoundaryKind is typed Enums._UseRType here and in SettingsSetB, SettingsSetN and
        ''' SettingsSetT, but it is an Integer in the other structures that have it.
        ''' </summary>
        Dim BoundaryKind As Enums._UseRType
        Dim Label6 As String
        Dim Label7 As String
        Dim Label8 As String
        Dim Label9 As String
        Dim Label10 As String
        Dim Label11 As String
        Dim Label12 As String
        Dim Label13 As String
        Dim Label14 As String
        Dim Label15 As String
        Dim Setting1 As Integer
        Dim Label16 As String
        ''' <summary>
        ''' TestType2 is a PowerSearch2.TestKind here, but an Integer in SettingsSetB, J, L, O, Q
        ''' and W. Moving it between sets is a conversion between types, not a plain copy of a
        ''' number.
        ''' </summary>
        Dim TestType2 As PowerSearch2.TestKind
        Dim Setting2 As Integer
        Dim SearchDirection As Enums._Search
        Dim AltHypoType As Enums._AltHypo2
        Dim AltDirection As Enums._AltHypoDirection2
        Dim AltDirection3 As Enums._AltHypoDirection3
        Dim Label17 As String
        Dim Setting3 As Integer
        Dim ParamSelector As Integer
        Dim MaxRows As Integer
        Dim ReportFlag As Integer
        Dim HasExtraPlot As Integer
        Dim Setting4 As Integer
        Dim ShowDetail As Integer
        Dim Setting5 As Integer
        Dim Setting6 As Integer
        Dim Setting7 As Integer
        Dim Setting8 As Integer
        Dim Setting9 As Integer
        Dim Setting10 As Integer
        Dim FirstParam As Integer
        Dim SecondParam As Integer
        Dim Setting11 As Integer
        Dim Setting12 As Integer
        Dim Setting13 As Integer
        Dim Setting14 As Integer
        Dim Setting15 As Integer
        Dim Setting16 As Integer
        Dim Setting17 As Integer
        Dim Setting18 As Integer
        Dim Setting19 As Integer
        Dim Setting20 As Integer
        Dim Setting21 As Integer
        Dim Sections As PassChartType
        Dim Plot As PassPlotType
    End Structure

    ''' <summary>
    ''' HypoDirection here has the same type, Enums._AltHypoDirection2, as AltDirection in
    ''' SettingsSetA, but under a different name. Code that copies between the two sets has to map
    ''' them field by field.
    ''' </summary>
    Structure SettingsSetB
        Dim AlphaLabel As String
        Dim Label1 As String
        Dim Label6 As String
        Dim Label18 As String
        Dim Label19 As String
        Dim Label20 As String
        Dim Label4 As String
        Dim Label5 As String
        Dim Dropout As DropoutTables.DropoutType
        Dim BoundaryKind As Enums._UseRType
        Dim TestType2 As Integer
        Dim Setting2 As Integer
        Dim SearchDirection As Enums._Search
        Dim AltHypoType As Enums._AltHypo2
        Dim HypoDirection As Enums._AltHypoDirection2
        Dim Label17 As String
        Dim Setting3 As Integer
        Dim ParamSelector As Integer
        Dim MaxRows As Integer
        Dim ReportFlag As Integer
        Dim HasExtraPlot As Integer
        Dim Setting4 As Integer
        Dim ShowDetail As Integer
        Dim FirstParam As Integer
        Dim SecondParam As Integer
        Dim Setting6 As Integer
        Dim Setting9 As Integer
        Dim Setting22 As Integer
        Dim Setting23 As Integer
        Dim Setting8 As Integer
        Dim Setting11 As Integer
        Dim Setting12 As Integer
        Dim Setting13 As Integer
        Dim Setting14 As Integer
        Dim Setting15 As Integer
        Dim Setting16 As Integer
        Dim Setting24 As Integer
        Dim Setting25 As Integer
        Dim Setting19 As Integer
        Dim Setting20 As Integer
        Dim Setting21 As Integer
        Dim Sections As PassChartType
        Dim Plot As PassPlotType
    End Structure

    ''' <summary>
    ''' AltHypoType is a plain Integer here, while SettingsSetA, B, N and T type it as
    ''' Enums._AltHypo2.
    ''' </summary>
    Structure SettingsSetC
        Dim BoundaryKind As Integer
        Dim Setting3 As Integer
        Dim Label21 As String
        Dim Setting26 As Integer
        Dim AlphaLabel As String
        Dim BetaLabel As String
        Dim NLabel2 As String
        Dim Label22 As String
        Dim Dropout As DropoutTables.DropoutType
        Dim Setting27 As Integer
        Dim AltHypoType As Integer
        Dim ParamSelector As Integer
        Dim Setting28 As Integer
        Dim XAxisIndex As Integer
        Dim LegendIndex As Integer
        Dim Setting29 As Integer
        Dim MaxRows As Integer
        Dim Setting30 As Integer
        Dim ReportFlag As Integer
        Dim HasExtraPlot As Integer
        Dim Setting4 As Integer
        Dim ShowDetail As Integer
        Dim Setting31 As Integer
        Dim Setting9 As Integer
        Dim Setting32 As Integer
        Dim Setting33 As Integer
        Dim FirstParam As Integer
        Dim SecondParam As Integer
        Dim Setting13 As Integer
        Dim Setting14 As Integer
        Dim Setting34 As Integer
        Dim Setting16 As Integer
        Dim Setting21 As Integer
        Dim Sections As PassChartType
        Dim Plot As PassPlotType
    End Structure

    Structure SettingsSetD
        Dim Label23 As String
        Dim Label24 As String
        Dim Label25 As String
        Dim AlphaLabel As String
        Dim Setting35 As Integer
        Dim Param1 As Double
        Dim Setting36 As Integer
        Dim BetaLabel As String
        Dim Label26 As String
        Dim Dropout As DropoutTables.DropoutType
        Dim ParamSelector As Integer
        Dim XAxisIndex As Integer
        Dim LegendIndex As Integer
        Dim Setting29 As Integer
        Dim MaxRows As Integer
        Dim ReportFlag As Integer
        Dim HasExtraPlot As Integer
        Dim Setting4 As Integer
        Dim ShowDetail As Integer
        Dim Setting5 As Integer
        Dim ThirdParam As Integer
        Dim Setting37 As Integer
        Dim Setting9 As Integer
        Dim Setting38 As Integer
        Dim Sections As PassChartType
        Dim Plot As PassPlotType
    End Structure

    ''' <summary>
    ''' Every field is a Double, an Integer or a Boolean, and this set has no Plot field. Unlike the
    ''' sets that hold a Plot, assigning a SettingsSetE gives a copy that shares nothing with the
    ''' source.
    ''' </summary>
    Structure SettingsSetE
        Dim Param2 As Double
        Dim Setting39 As Integer
        Dim Setting40 As Integer
        Dim Setting41 As Integer
        Dim Setting42 As Integer
        Dim Setting43 As Integer
        Dim Setting44 As Integer
        Dim Setting45 As Integer
        Dim Flag1 As Boolean
        Dim Setting46 As Integer
        Dim LayoutPrimary As Integer
        Dim LayoutSecondary As Integer
        Dim LayoutTertiary As Integer
        Dim Height As Integer
        Dim Margin As Integer
        Dim PictureLines As Integer
        Dim CurrentLineNo As Integer
        Dim NumLines As Integer
        Dim PendingOutput As Integer
        Dim TopBlankLines As Integer
        Dim ExitCode As Integer
        Dim TitleLines As Integer
        Dim PageBroken As Integer
        Dim OutlineLevel As Integer
        Dim LineMode As Integer
        Dim LineColumn As Integer
        Dim bContinuation As Integer
        Dim CharScale As Double
        Dim LinesPerInch As Double
        Dim SuppressSectionBreak As Boolean
        Dim bBlankLine As Boolean
        Dim TitleDone As Boolean
        Dim SkipDesign As Boolean
        Dim NoFit As Boolean
    End Structure

    ''' <summary>
    ''' The set holds only Doubles and Integers and has no Plot field, so assignment copies it
    ''' fully. The same holds for SettingsSetH.
    ''' </summary>
    Structure SettingsSetF
        Dim Param3 As Double
        Dim Param4 As Double
        Dim Param5 As Double
        Dim Param6 As Double
        Dim Param7 As Double
        Dim Param1 As Double
        Dim Param8 As Double
        Dim Param9 As Double
        Dim Param10 As Double
        Dim Param11 As Double
        Dim Param12 As Double
        Dim Param13 As Double
        Dim Param14 As Double
        Dim Setting47 As Integer
        Dim AltHypoType As Integer
        Dim BoundaryKind As Integer
        Dim ParamSelector As Integer
        Dim Param15 As Double
        Dim Setting48 As Integer
    End Structure

    Structure SettingsSetG
        Dim Setting49 As Integer
        Dim Label27 As String
        Dim EffectLabel As String
        Dim TestTitle As String
        Dim HighMeans As Integer
        Dim AlphaLabel As String
        Dim BetaLabel As String
        Dim Label26 As String
        Dim AltHypoType As Integer
        Dim ParamSelector As Integer
        Dim XAxisIndex As Integer
        Dim LegendIndex As Integer
        Dim Setting29 As Integer
        Dim MaxRows As Integer
        Dim ReportFlag As Integer
        Dim HasExtraPlot As Integer
        Dim Setting4 As Integer
        Dim ShowDetail As Integer
        Dim Setting5 As Integer
        Dim ThirdParam As Integer
        Dim Setting37 As Integer
        Dim Setting9 As Integer
        Dim Setting38 As Integer
        Dim Sections As PassChartType
        Dim Plot As PassPlotType
    End Structure

    Structure SettingsSetH
        Dim Param16 As Double
        Dim Param17 As Double
        Dim Param18 As Double
        Dim Param19 As Double
        Dim Param15 As Double
        Dim Param20 As Double
        Dim Param21 As Double
        Dim Param1 As Double
        Dim Param9 As Double
        Dim Param22 As Double
        Dim Param10 As Double
        Dim Param11 As Double
        Dim Param12 As Double
        Dim Param23 As Double
        Dim Param24 As Double
        Dim Param25 As Double
        Dim Param26 As Double
        Dim BoundaryKind As Integer
        Dim Setting50 As Integer
    End Structure

    ''' <summary>
    ''' IndexList1 to IndexList5, IndexedEntries and the two-dimensional Matrix1 are all arrays.
    ''' Assignment shares all seven with the source and copies only the Integer settings.
    ''' </summary>
    Structure ClusterSettings
        Dim IndexList1() As Integer
        Dim IndexList2() As Integer
        Dim IndexList3() As Integer
        Dim Setting51 As Integer
        Dim IndexedEntries() As IndexedEntry
        Dim Setting52 As Integer
        Dim Setting53 As Integer
        Dim Setting54 As Integer
        Dim Setting55 As Integer
        Dim IndexList4() As Integer
        Dim Setting56 As Integer
        Dim Setting57 As Integer
        Dim Setting58 As Integer
        Dim Matrix1(,) As Integer
        Dim IndexList5() As Integer
    End Structure

    Structure SettingsSetI
        Dim Setting49 As Integer
        Dim Label23 As String
        Dim Label28 As String
        Dim SigmaLabel As String
        Dim ModeLabel As String
        Dim BoundaryKind As Integer
        Dim AltTitle As String
        Dim NullTitle As String
        Dim TestTitle As String
        Dim HighMeans As Integer
        Dim AlphaLabel As String
        Dim BetaLabel As String
        Dim NLabel2 As String
        Dim Label22 As String
        Dim Dropout As DropoutTables.DropoutType
        Dim ExtraFlag As Integer
        Dim EqualVariances As Integer
        Dim Setting27 As Integer
        Dim AltHypoType As Integer
        Dim ParamSelector As Integer
        Dim XAxisIndex As Integer
        Dim LegendIndex As Integer
        Dim Setting29 As Integer
        Dim MaxRows As Integer
        Dim ReportFlag As Integer
        Dim HasExtraPlot As Integer
        Dim Setting4 As Integer
        Dim ShowDetail As Integer
        Dim Setting5 As Integer
        Dim ThirdParam As Integer
        Dim Setting37 As Integer
        Dim Setting9 As Integer
        Dim Setting59 As Integer
        Dim Setting60 As Integer
        Dim Setting38 As Integer
        Dim Setting3 As Integer
        Dim FirstParam As Integer
        Dim SecondParam As Integer
        Dim Setting61 As Integer
        Dim Setting62 As Integer
        Dim Setting32 As Integer
        Dim Setting33 As Integer
        Dim Setting13 As Integer
        Dim Setting14 As Integer
        Dim Setting63 As Integer
        Dim Setting64 As Integer
        Dim Setting16 As Integer
        Dim Setting21 As Integer
        Dim Sections As PassChartType
        Dim Plot As PassPlotType
    End Structure

    ''' <summary>
    ''' Groups holds GroupEntryB values. Each of those has a Sections array of IndexArrayEntry, and
    ''' each of those has its own Data1 array, so data here sits three arrays deep. Cloning only the
    ''' top Groups array would still leave the inner arrays shared.
    ''' </summary>
    Structure GroupSettings
        Dim Data1() As Integer
        Dim Setting65 As Integer
        Dim Setting66 As Integer
        Dim Setting67 As Integer
        Dim Groups() As GroupEntryB
    End Structure

    Structure FlagSet
        Dim Flag2 As Integer
        Dim Flag3 As Integer
        Dim Flag4 As Integer
        Dim Flag5 As Integer
        Dim Flag6 As Integer
        Dim Flag7 As Integer
        Dim Flag8 As Integer
        Dim Flag9 As Integer
    End Structure

    Structure ParameterSetA
        Dim Param1 As Double
        Dim Param27 As Double
        Dim Param8 As Double
        Dim Param9 As Double
        Dim Param28 As Double
        Dim Param20 As Double
        Dim Param10 As Double
        Dim Param11 As Double
        Dim Param12 As Double
        Dim Param29 As Double
        Dim Param13 As Double
        Dim Setting68 As Integer
        Dim Setting69 As Integer
        Dim Param30 As Double
        Dim Param31 As Double
        Dim AltHypoType As Integer
        Dim Setting70 As Integer
        Dim BoundaryKind As Integer
    End Structure

    ''' <summary>
    ''' WindowSize holds five Integers and nothing else. WindowPlacementType nests eleven of these
    ''' by value.
    ''' </summary>
    Structure WindowSize
        Dim Extent1 As Integer
        Dim Extent2 As Integer
        Dim Extent3 As Integer
        Dim Extent4 As Integer
        Dim Extent5 As Integer
    End Structure

    ''' <summary>
    ''' Item and Extra are Object references and stay shared on assignment, while Key and Setting71
    ''' are copied. FactorType.Clone copies a ConfigValues.ValueType through its own Clone, but this
    ''' structure has no Clone, so Value is copied only as assignment copies it.
    ''' </summary>
    Structure ValueEntry
        Dim Key As Integer
        Dim Setting71 As Integer
        Dim Item As Object
        Dim Value As ConfigValues.ValueType
        Dim Extra As Object
    End Structure

    Structure LabelEntry
        Dim Setting72 As Integer
        Dim Setting73 As Integer
        Dim Setting74 As Integer
        Dim Setting75 As Integer
        Dim Label29 As String
    End Structure

    Structure TextSet
        Dim Setting76 As Integer
        Dim Label30 As String
        Dim Label31 As String
        Dim Label32 As String
        Dim Label33 As String
        Dim Label34 As String
        Dim Label35 As String
        Dim Label36 As String
        Dim Label37 As String
        Dim Label38 As String
    End Structure

    Structure IndexSet
        Dim Setting77 As Integer
        Dim Setting78 As Integer
        Dim Setting79 As Integer
        Dim Setting80 As Integer
        Dim Setting81 As Integer
    End Structure

    ''' <summary>
    ''' MainEntry is nested by value. Its Key is copied, but its Item and Extra objects are shared.
    ''' EntryList is an array of ValueEntry and is shared as a whole.
    ''' </summary>
    Structure ChildEntry
        Dim Setting82 As Integer
        Dim MainEntry As ValueEntry
        Dim EntryList() As ValueEntry
    End Structure

    Structure ParameterSetB
        Dim Setting83 As Integer
        Dim Param32 As Double
        Dim Param33 As Double
        Dim Param34 As Double
        Dim Param35 As Double
        Dim Param36 As Double
        Dim Param37 As Double
        Dim Param38 As Double
        Dim Param39 As Double
        Dim Param1 As Double
        Dim Param9 As Double
        Dim Param22 As Double
        Dim Param40 As Double
        Dim Param10 As Double
        Dim Param11 As Double
        Dim Param12 As Double
        Dim Param23 As Double
        Dim Param24 As Double
        Dim Param25 As Double
        Dim Param26 As Double
        Dim BoundaryKind As Integer
        Dim Setting50 As Integer
    End Structure

    Structure IndexedEntry
        Dim Key As Integer
        Dim Setting84 As Integer
        Dim Setting85 As Integer
    End Structure

    Structure SettingsSetJ
        Dim Label39 As String
        Dim Label40 As String
        Dim Label21 As String
        Dim Label41 As String
        Dim TestType2 As Integer
        Dim AltTitle As String
        Dim NullTitle As String
        Dim TestTitle As String
        Dim AlphaLabel As String
        Dim Label42 As String
        Dim Label43 As String
        Dim Label44 As String
        Dim AltHypoType As Integer
        Dim ParamSelector As Integer
        Dim XAxisIndex As Integer
        Dim LegendIndex As Integer
        Dim Setting29 As Integer
        Dim MaxRows As Integer
        Dim ReportFlag As Integer
        Dim HasExtraPlot As Integer
        Dim Setting4 As Integer
        Dim ShowDetail As Integer
        Dim FirstParam As Integer
        Dim SecondParam As Integer
        Dim Setting31 As Integer
        Dim Setting86 As Integer
        Dim Setting87 As Integer
        Dim Sections As PassChartType
        Dim Plot As PassPlotType
    End Structure

    Structure PairIndex
        Dim Setting85 As Integer
        Dim Setting88 As Integer
    End Structure

    Structure ParameterSetC
        Dim Param41 As Double
        Dim Param42 As Double
        Dim Param43 As Double
        Dim Param44 As Double
        Dim Param45 As Double
        Dim Param46 As Double
        Dim Param12 As Double
        Dim Param47 As Double
        Dim Param48 As Double
        Dim Param49 As Double
        Dim Param50 As Double
        Dim Param51 As Double
        Dim Param1 As Double
        Dim Param27 As Double
        Dim Param8 As Double
        Dim Param28 As Double
        Dim Param9 As Double
        Dim Setting69 As Integer
    End Structure

    ''' <summary>
    ''' Matrix2 is two-dimensional and shared on assignment. Key is a String here, unlike the
    ''' Integer Key in ValueEntry, IndexedEntry and GroupEntry.
    ''' </summary>
    Structure TableEntry
        Dim Setting89 As Integer
        Dim Setting90 As Integer
        Dim Label45 As String
        Dim Key As String
        Dim Setting91 As Integer
        Dim Matrix2(,) As Integer
        Dim Setting92 As Integer
        Dim Setting93 As Integer
    End Structure

    Structure SettingsSetK
        Dim Setting94 As Integer
        Dim Label21 As String
        Dim Label46 As String
        Dim Label47 As String
        Dim BoundaryKind As Integer
        Dim ParamList() As Double
        Dim AlphaLabel As String
        Dim BetaLabel As String
        Dim NLabel2 As String
        Dim Label22 As String
        Dim Dropout As DropoutTables.DropoutType
        Dim Setting3 As Integer
        Dim ParamSelector As Integer
        Dim XAxisIndex As Integer
        Dim LegendIndex As Integer
        Dim Setting95 As Integer
        Dim Setting29 As Integer
        Dim MaxRows As Integer
        Dim Setting96 As Integer
        Dim Setting97 As Integer
        Dim Setting98 As Integer
        ''' <summary>
        ''' MuList1 and MuList2 are separate arrays. Assigning one to the other makes both names
        ''' refer to the same array, so a later element write through either name shows through
        ''' both.
        ''' </summary>
        Dim MuList1() As StatisticsModule.GeeMuiType
        Dim MuList2() As StatisticsModule.GeeMuiType
        Dim Setting99 As Integer
        Dim Setting100 As Integer
        Dim Setting101 As Integer
        Dim Setting102 As Integer
        Dim Setting103 As Integer
        Dim Label48 As String
        Dim Setting104 As Integer
        Dim ReportFlag As Integer
        Dim HasExtraPlot As Integer
        Dim Setting4 As Integer
        Dim ShowDetail As Integer
        Dim Setting5 As Integer
        Dim FirstParam As Integer
        Dim SecondParam As Integer
        Dim Setting105 As Integer
        Dim Setting8 As Integer
        Dim Setting106 As Integer
        Dim Setting86 As Integer
        Dim Setting107 As Integer
        Dim Setting108 As Integer
        Dim Setting9 As Integer
        Dim Setting32 As Integer
        Dim Setting33 As Integer
        Dim Setting109 As Integer
        Dim Setting13 As Integer
        Dim Setting14 As Integer
        Dim Setting110 As Integer
        Dim Setting111 As Integer
        Dim Setting112 As Integer
        Dim Setting19 As Integer
        Dim Setting16 As Integer
        Dim Setting21 As Integer
        Dim IndexList6() As Integer
        ''' <summary>
        ''' Cells has five dimensions. ReDim can change every bound but not the number of
        ''' dimensions, and ReDim Preserve can change only the last bound.
        ''' </summary>
        Dim Cells(,,,,) As StatisticsModule.TableCell
        Dim Setting113 As Integer
        Dim Sections As PassChartType
        Dim Plot As PassPlotType
    End Structure

    ''' <summary>
    ''' Param12 is an Integer here, although every other structure in this module that has a Param12
    ''' holds it as a Double. Assigning one of those values here needs a narrowing conversion, which
    ''' rounds half to even.
    ''' </summary>
    Structure ColorScheme
        '// colors for extreme points
        Dim Color1 As System.Drawing.Color
        Dim Color2 As System.Drawing.Color
        Dim Color3 As System.Drawing.Color
        Dim Color4 As System.Drawing.Color
        Dim Color5 As System.Drawing.Color
        Dim Setting114 As Integer
        Dim Setting115 As Integer
        ''' <summary>
        ''' GroupList holds GroupEntry values, and their Sections arrays hold ValueEntryB. A copied
        ''' ColorScheme therefore shares both levels with its source, while the five Colors are
        ''' copied by value.
        ''' </summary>
        Dim GroupList() As GroupEntry
        Dim Setting116 As Integer
        Dim Setting69 As Integer
        Dim Setting117 As Integer
        Dim Setting118 As Integer
        Dim Param12 As Integer
        Dim Setting119 As Integer
    End Structure

    Structure SettingsSetL
        Dim Setting49 As Integer
        Dim Label27 As String
        Dim EffectLabel As String
        Dim Label23 As String
        Dim Label49 As String
        Dim Setting120 As Integer
        Dim Label24 As String
        Dim Label50 As String
        Dim Label51 As String
        Dim Label52 As String
        Dim BoundaryKind As Integer
        Dim TestType2 As Integer
        Dim AltTitle As String
        Dim NullTitle As String
        Dim TestTitle As String
        Dim AlphaLabel As String
        Dim Label42 As String
        Dim Label26 As String
        Dim Label53 As String
        Dim ExtraFlag As Integer
        Dim AltHypoType As Integer
        Dim ParamSelector As Integer
        Dim XAxisIndex As Integer
        Dim LegendIndex As Integer
        Dim Setting29 As Integer
        Dim MaxRows As Integer
        Dim ReportFlag As Integer
        Dim HasExtraPlot As Integer
        Dim Setting4 As Integer
        Dim ShowDetail As Integer
        Dim Setting5 As Integer
        Dim ThirdParam As Integer
        Dim Setting121 As Integer
        Dim SecondParam As Integer
        Dim Setting37 As Integer
        Dim Sections As PassChartType
        Dim Plot As PassPlotType
    End Structure

    Structure StringEntry
        Dim Setting122 As Integer
        Dim Label54 As String
    End Structure

    Structure SettingsSetM
        Dim Setting123 As Integer
        Dim Setting124 As Integer
        Dim Setting125 As Integer
        Dim Setting126 As Integer
        Dim Element() As GroupEntryB
        Dim Setting127 As Integer
        Dim Setting128 As Integer
        Dim Setting129 As Integer
        Dim Setting130 As Integer
        Dim Setting131 As Integer
        Dim Setting132 As Integer
        Dim Setting133 As Integer
        Dim Setting134 As Short
        Dim Label55 As String
        Dim Setting135 As Integer
        Dim Setting136 As Integer
        Dim Series() As IndexArrayEntry
        Dim Setting137 As Integer
        Dim Setting138 As Integer
        Dim Setting139 As Integer
        Dim Setting140 As Integer
        Dim Setting141 As Integer
        Dim Setting142 As Integer
        Dim Setting143 As Integer
        Dim Setting144 As Integer
        Dim Setting145 As Integer
        Dim Setting146 As Integer
        Dim Setting147 As Integer
        Dim Setting148 As Integer
        Dim Setting149 As Integer
        Dim Setting150 As Integer
        Dim Setting151 As Integer
        Dim Setting152 As Integer
        Dim Setting153 As Integer
        Dim Label56 As String
        Dim Setting154 As Integer
        Dim Setting155 As Integer
        Dim Setting156 As Integer
        Dim Setting157 As Integer
        ''' <summary>
        ''' Total is an Integer here, while the Total inside Data is a Double. They are separate
        ''' fields.
        ''' </summary>
        Dim Total As Integer
        Dim Setting159 As Integer
        Dim Setting160 As Integer
        Dim Setting161 As Integer
        Dim Setting162 As Integer
        Dim Setting163 As Integer
        Dim Setting164 As Integer
        Dim Setting165 As Integer
        Dim Setting166 As Integer
        Dim Setting167 As Integer
        Dim Setting168 As Integer
        Dim Label57 As String
        Dim Setting169 As Integer
        Dim Setting170 As Integer
        ''' <summary>
        ''' DataSet here names the structure declared near the end of this module, not
        ''' System.Data.DataSet, because a type in the enclosing module is found before imported
        ''' namespaces. Its IndexList9 and Numbers2 arrays are shared when a SettingsSetM is copied.
        ''' </summary>
        Dim Data As DataSet
    End Structure

    Structure IndexListEntry
        Dim Setting84 As Integer
        Dim IndexList7() As Integer
    End Structure

    Structure SizeEntry
        Dim Kind As Integer
        Dim Extent2 As Integer
        Dim Extent1 As Integer
    End Structure

    Structure NamedEntry
        Dim Setting171 As Integer
        Dim Element As Integer
        Dim Label58 As String
        Dim RangeCaption As String
        Dim GrNumber As Integer
        Dim ValNumber As Integer
    End Structure

    ''' <summary>
    ''' Size is a SizeSet nested by value, holding five Integers and a String. A copied
    ''' TextStyleEntry therefore shares nothing that can be changed.
    ''' </summary>
    Structure TextStyleEntry
        Dim Label45 As String
        Dim Size As SizeSet
        Dim Kind As Integer
    End Structure

    Structure SettingsSetN
        Dim AlphaLabel As String
        Dim Label1 As String
        Dim Label59 As String
        Dim Label4 As String
        Dim Label5 As String
        Dim Dropout As DropoutTables.DropoutType
        Dim BoundaryKind As Enums._UseRType
        Dim Label6 As String
        Dim Label18 As String
        Dim Label60 As String
        Dim Label61 As String
        Dim Setting172 As Integer
        Dim Setting2 As Integer
        Dim SearchDirection As Enums._Search
        Dim AltHypoType As Enums._AltHypo2
        Dim AltDirection As Enums._AltHypoDirection2
        Dim Label17 As String
        Dim Setting3 As Integer
        Dim ParamSelector As Integer
        Dim MaxRows As Integer
        Dim ReportFlag As Integer
        Dim HasExtraPlot As Integer
        Dim Setting4 As Integer
        Dim ShowDetail As Integer
        Dim FirstParam As Integer
        Dim SecondParam As Integer
        Dim Setting6 As Integer
        Dim Setting9 As Integer
        Dim Setting7 As Integer
        Dim Setting23 As Integer
        Dim Setting8 As Integer
        Dim Setting11 As Integer
        Dim Setting12 As Integer
        Dim Setting13 As Integer
        Dim Setting14 As Integer
        Dim Setting15 As Integer
        Dim Setting16 As Integer
        Dim Setting18 As Integer
        Dim Setting25 As Integer
        Dim Setting19 As Integer
        Dim Setting20 As Integer
        Dim Setting21 As Integer
        Dim Sections As PassChartType
        Dim Plot As PassPlotType
    End Structure

    Structure PairEntry
        Dim Setting173 As Integer
        Dim Setting174 As Integer
    End Structure

    Structure SettingsSetO
        Dim EffectLabel As String
        Dim CovLabel As String
        Dim Setting120 As Integer
        Dim Label49 As String
        Dim Label50 As String
        Dim Label51 As String
        Dim BoundaryKind As Integer
        Dim Setting175 As Integer
        Dim TestType2 As Integer
        Dim AltTitle As String
        Dim NullTitle As String
        Dim TestTitle As String
        Dim AlphaLabel As String
        Dim Label42 As String
        Dim NLabel2 As String
        Dim Label22 As String
        Dim Label62 As String
        Dim Label63 As String
        Dim Label64 As String
        Dim ExtraFlag As Integer
        Dim EqualVariances As Integer
        Dim AltHypoType As Integer
        Dim ParamSelector As Integer
        Dim XAxisIndex As Integer
        Dim LegendIndex As Integer
        Dim Setting29 As Integer
        Dim MaxRows As Integer
        Dim ReportFlag As Integer
        Dim HasExtraPlot As Integer
        Dim Setting4 As Integer
        Dim ShowDetail As Integer
        Dim Setting5 As Integer
        Dim SecondParam As Integer
        Dim ThirdParam As Integer
        Dim Setting37 As Integer
        Dim Setting9 As Integer
        Dim Setting59 As Integer
        Dim Setting60 As Integer
        Dim Setting38 As Integer
        Dim Sections As PassChartType
        Dim Plot As PassPlotType
    End Structure

    ''' <summary>
    ''' The structure holds only Doubles and Integers. Data1 is a single Double here, while
    ''' GroupSettings and IndexArrayEntry use the name Data1 for Integer arrays.
    ''' </summary>
    Structure ParameterSetD
        Dim Data1 As Double
        Dim AltHypothesis As Integer
        Dim Setting49 As Integer
        Dim Setting70 As Integer
        Dim Setting68 As Integer
        Dim Setting69 As Integer
        Dim Param30 As Double
        Dim Param31 As Double
        Dim Param19 As Double
        Dim Param52 As Double
        Dim Param53 As Double
        Dim Param54 As Double
        Dim Param1 As Double
        Dim Param27 As Double
        Dim Param28 As Double
        Dim Param9 As Double
        Dim Param10 As Double
        Dim Param11 As Double
        Dim Param55 As Double
        Dim Param8 As Double
        Dim Param56 As Double
        Dim Param57 As Double
        Dim Param58 As Double
        Dim Param59 As Double
        Dim Param60 As Double
        Dim Setting176 As Integer
        Dim Param61 As Double
        Dim Param62 As Double
        Dim Param63 As Double
        Dim Param64 As Double
        Dim Param65 As Double
    End Structure

    ''' <summary>
    ''' Besides Plot's arrays, this set carries the five-dimensional Cells and IndexList6, so a copy
    ''' shares all of these with its source.
    ''' </summary>
    Structure SettingsSetP
        Dim AlphaLabel As String
        Dim BetaLabel As String
        Dim NLabel2 As String
        Dim Label22 As String
        Dim Setting49 As Integer
        Dim Label65 As String
        Dim Label66 As String
        Dim Label67 As String
        Dim Label20 As String
        Dim Label68 As String
        Dim Label69 As String
        Dim Label70 As String
        Dim Label71 As String
        Dim Label72 As String
        Dim Setting177 As Integer
        Dim BoundaryKind As Integer
        Dim Setting3 As Integer
        Dim Dropout As DropoutTables.DropoutType
        Dim ExtraFlag As Integer
        Dim EqualVariances As Integer
        Dim Setting27 As Integer
        Dim AltHypoType As Integer
        ''' <summary>
        ''' AltHypothesis is typed Enums._AltHypo2, while AltHypoType just above is a plain Integer.
        ''' They are separate fields, so setting one leaves the other at its old value.
        ''' </summary>
        Dim AltHypothesis As Enums._AltHypo2
        Dim AltDirection As Enums._AltHypoDirection2
        Dim Setting178 As Integer
        Dim ParamSelector As Integer
        Dim Setting28 As Integer
        Dim XAxisIndex As Integer
        Dim Setting179 As Integer
        Dim LegendIndex As Integer
        Dim Setting29 As Integer
        Dim MaxRows As Integer
        Dim Setting30 As Integer
        Dim ReportFlag As Integer
        Dim HasExtraPlot As Integer
        Dim Setting4 As Integer
        Dim ShowDetail As Integer
        Dim FirstParam As Integer
        Dim SecondParam As Integer
        Dim Setting180 As Integer
        Dim Setting181 As Integer
        Dim Setting182 As Integer
        Dim Setting183 As Integer
        Dim Setting184 As Integer
        Dim Setting185 As Integer
        Dim Setting186 As Integer
        Dim Setting187 As Integer
        Dim Setting13 As Integer
        Dim Setting14 As Integer
        Dim Setting188 As Integer
        Dim Setting189 As Integer
        Dim Setting190 As Integer
        Dim Setting191 As Integer
        Dim Setting192 As Integer
        Dim Setting193 As Integer
        Dim Setting194 As Integer
        Dim Setting195 As Integer
        Dim Sections As PassChartType
        Dim Plot As PassPlotType
        Dim Cells(,,,,) As StatisticsModule.TableCell
        Dim IndexList6() As Integer
        Dim Setting113 As Integer
    End Structure

    ''' <summary>
    ''' Passing a SettingsSetQ ByVal, or returning it from a function, copies every one of its
    ''' several hundred fields. ByRef avoids that copy, and it is also the only way for a called
    ''' procedure to change the caller's set.
    ''' </summary>
    Structure SettingsSetQ
        Dim Pair As PairEntry
        Dim Setting49 As Integer
        Dim EffectLabel As String
        Dim CovLabel As String
        Dim NoteLabel As String
        Dim SigmaLabel As String
        Dim ModeLabel As String
        Dim BoundaryKind As Integer
        Dim Setting3 As Integer
        Dim TestType2 As Integer
        Dim Setting196 As Integer
        Dim Label73 As String
        Dim Label74 As String
        Dim AltTitle As String
        Dim NullTitle As String
        Dim TestTitle As String
        Dim HighMeans As Integer
        Dim Setting197 As Integer
        Dim Setting198 As Integer
        Dim Label75 As String
        Dim Label76 As String
        Dim Label21 As String
        Dim Label52 As String
        Dim StartValue As Double
        Dim Param41 As Double
        Dim Label20 As String
        Dim Label77 As String
        Dim Label78 As String
        Dim Label79 As String
        Dim Label80 As String
        Dim Label81 As String
        Dim Label82 As String
        Dim Label83 As String
        Dim Label84 As String
        Dim Setting199 As Integer
        Dim Setting200 As Integer
        Dim Setting26 As Integer
        Dim ProbabilityKind As Integer
        Dim Setting201 As Integer
        Dim AlphaLabel As String
        Dim BetaLabel As String
        Dim NLabel2 As String
        Dim Label22 As String
        Dim Dropout As DropoutTables.DropoutType
        Dim ExtraFlag As Integer
        Dim EqualVariances As Integer
        Dim Setting27 As Integer
        Dim AltHypoType As Integer
        Dim AltHypothesis As Enums._AltHypo2
        Dim AltDirection As Enums._AltHypoDirection2
        Dim Setting178 As Integer
        Dim ParamSelector As Integer
        Dim Setting28 As Integer
        Dim XAxisIndex As Integer
        Dim Setting179 As Integer
        Dim LegendIndex As Integer
        Dim Setting29 As Integer
        Dim MaxRows As Integer
        Dim Setting30 As Integer
        Dim ReportFlag As Integer
        Dim HasExtraPlot As Integer
        Dim Setting4 As Integer
        Dim ShowDetail As Integer
        Dim Setting5 As Integer
        Dim ThirdParam As Integer
        Dim Setting202 As Integer
        Dim Setting37 As Integer
        Dim Setting9 As Integer
        Dim Setting32 As Integer
        Dim Setting33 As Integer
        Dim Setting59 As Integer
        Dim Setting60 As Integer
        Dim Setting38 As Integer
        Dim Setting203 As Integer
        Dim FirstParam As Integer
        Dim SecondParam As Integer
        Dim Setting204 As Integer
        Dim Setting205 As Integer
        Dim Setting121 As Integer
        Dim FourthParam As Integer
        Dim Setting206 As Integer
        Dim Setting207 As Integer
        Dim Setting31 As Integer
        Dim Setting208 As Integer
        Dim Setting209 As Integer
        Dim Setting210 As Integer
        Dim Setting211 As Integer
        Dim Setting212 As Integer
        Dim Setting213 As Integer
        Dim Setting214 As Integer
        Dim Setting215 As Integer
        Dim Setting216 As Integer
        Dim Setting13 As Integer
        Dim Setting14 As Integer
        Dim Setting64 As Integer
        Dim Setting217 As Integer
        Dim Setting218 As Integer
        Dim Setting16 As Integer
        Dim Setting21 As Integer
        Dim Setting219 As Integer
        Dim Setting220 As Integer
        Dim Setting221 As Integer
        Dim Setting222 As Integer
        Dim Setting223 As Integer
        Dim Setting224 As Integer
        Dim Setting225 As Integer
        Dim Sections As PassChartType
        Dim Plot As PassPlotType
        Dim Cells(,,,,) As StatisticsModule.TableCell
        Dim IndexList6() As Integer
        Dim Setting113 As Integer
        Dim ABType As Integer
        Dim AfVar As String
        Dim AllocationMode As Integer
        Dim AllocationType As Integer
        Dim AlphaDecimals As Integer
        Dim AlphaDecPlaces As Integer
        Dim AlphaPlotDecimals As Integer
        Dim AlphaPowerDecimals As Integer
        Dim AlphaPreference As String
        Dim AlphaStr As String
        Dim AlphaString As String
        Dim Alt2DirectionType As Integer
        Dim AltFlag As Integer
        Dim AltHypo_In As String
        Dim AltHypothesisType2 As Integer
        Dim ArraySizeValue As Integer
        Dim AutoStr As String
        Dim AVar_Str As String
        Dim AxisDecimals1 As Integer
        Dim AxisDecimals3 As Integer
        Dim AxisDecimals4 As Integer
        Dim AxisDecimals6A As Integer
        Dim AxisDecimals6B As Integer
        Dim BCensor As Integer
        Dim bE_N_or_Power As String
        Dim BetaDecimals As Integer
        Dim BetaPreference As String
        Dim BetaStr As String
        Dim BfVar As String
        Dim BoundaryDecimals As Integer
        Dim BoundDecimals As Integer
        Dim BP_DecPlaces As Integer
        Dim BRF As Integer
        Dim BVar_Str As String
        Dim CA_DecPlaces As Integer
        Dim cCovD As Integer
        Dim cCovN As Integer
        ''' <summary>
        ''' Chart, ChartData, ChartInfo, ChartSettings and ChartType are PassChartType values of two
        ''' Integers each, like Sections, GroupArray and LookUp_Type. Assigning between them copies
        ''' both numbers and shares nothing.
        ''' </summary>
        Dim Chart As PassChartType
        Dim ChartData As PassChartType
        Dim ChartInfo As PassChartType
        Dim ChartSettings As PassChartType
        Dim ChartType As PassChartType
        Dim CIReference As Integer
        Dim ClineExt As Integer
        Dim ClineInc As Integer
        Dim ColumnSet As Integer
        Dim ComputeStr As String
        Dim ConsoleKey As String
        Dim ControlClick As Integer
        Dim CovDisplayType As Integer
        Dim CovVParmType As Integer
        Dim dDiffTAlphaValue As Integer
        Dim dDiffTPowerValue As Integer
        Dim DecimalAlpha As Integer
        Dim DecimalAlphas As Integer
        Dim DecimalAR1 As Integer
        Dim DecimalAR1Pct As Integer
        Dim DecimalAR1R As Integer
        Dim DecimalAxisLabelsX As Integer
        Dim DecimalCorrelation As Integer
        Dim DecimalCrit As Integer
        Dim DecimalCrit1 As Integer
        Dim DecimalCrit2 As Integer
        Dim DecimalDelta As Integer
        Dim DecimalEffectSize As Integer
        Dim DecimalIterate As Integer
        Dim DecimalNcStr As Integer
        Dim DecimalNP2 As Integer
        Dim DecimalNP2R As Integer
        Dim DecimalPlaces As Integer
        Dim DecimalPlaces2 As Integer
        Dim DecimalPlaces3 As Integer
        Dim DecimalPlaces4 As Integer
        Dim DecimalPlaces5 As Integer
        Dim DecimalPlaces7 As Integer
        Dim DecimalPlaces9 As Integer
        Dim DecimalPowers As Integer
        Dim DecimalProb1 As Integer
        Dim DecimalProbs As Integer
        Dim DecimalR2 As Integer
        Dim DecimalRatioR2 As Integer
        Dim Decimals1 As Integer
        Dim Decimals3 As Integer
        Dim DecimalsAllocation As Integer
        Dim DecimalsAlpha As Integer
        Dim DecimalSampleSize As Integer
        Dim DecimalsBeta As Integer
        Dim DecimalsBetween As Integer
        Dim DecimalsBook As Integer
        Dim DecimalsBound As Integer
        Dim DecimalsBoundary As Integer
        Dim DecimalsCorr As Integer
        Dim DecimalsDiff As Integer
        Dim DecimalsEffect As Integer
        Dim DecimalSeriesLabel As Integer
        Dim DecimalsEvents As Integer
        Dim DecimalsExternal As Integer
        Dim DecimalsIR As Integer
        Dim DecimalsMax As Integer
        Dim DecimalsMean As Integer
        Dim DecimalsMeanDiff As Integer
        Dim DecimalsMeanParm As Integer
        Dim DecimalsMeanRatio As Integer
        Dim DecimalsMeans As Integer
        Dim DecimalsMin As Integer
        Dim DecimalsMisc As Integer
        Dim DecimalsN As Integer
        Dim DecimalsN2 As Integer
        Dim DecimalSolveFor As Integer
        Dim DecimalsOther As Integer
        Dim DecimalsPercent As Integer
        Dim DecimalsPercentPlot As Integer
        Dim DecimalsPlotAlpha As Integer
        Dim DecimalsPlotMean As Integer
        Dim DecimalsPlotN As Integer
        Dim DecimalsPlotProbs As Integer
        Dim DecimalsPlotSD As Integer
        Dim DecimalsPower As Integer
        Dim DecimalsPowerPlot As Integer
        Dim DecimalsProb As Integer
        Dim DecimalsProbability As Integer
        Dim DecimalsProbs As Integer
        Dim DecimalsProportion As Integer
        Dim DecimalsRatio As Integer
        Dim DecimalsRatioPlot As Integer
        Dim DecimalsRho As Integer
        Dim DecimalsRows As Integer
        Dim DecimalsSampleSize As Integer
        Dim DecimalsSD As Integer
        Dim DecimalsSDRatio As Integer
        Dim DecimalsSigma As Integer
        Dim DecimalsSigmaParm As Integer
        Dim DecimalsSize As Integer
        Dim DecimalsSpending As Integer
        Dim DecimalsStatistic As Integer
        Dim DecimalsStdDev As Integer
        Dim DecimalsTarget As Integer
        Dim DecimalsTargetPower As Integer
        Dim DecimalStd1 As Integer
        Dim DecimalStd2 As Integer
        Dim DecimalsTime As Integer
        Dim DecimalsTotalN As Integer
        Dim DecimalSum1 As Integer
        Dim DecimalsVarianceRatio As Integer
        Dim DecimalsWithin As Integer
        Dim DecimalTotalN As Integer
        Dim DecMax As Integer
        Dim DecPlacesSampleSize As Integer
        Dim DecPlcs12 As Integer
        Dim DecPlcs2 As Integer
        Dim DecPlcs3 As Integer
        Dim DeltaDecimals As Integer
        Dim DeltaPreference As String
        Dim DesignType As Integer
        Dim DetailReportCount As Integer
        Dim DetailRowLimit As Integer
        Dim DigBetas As Integer
        Dim Digits4Beta As Integer
        Dim Digits4Sig As Integer
        Dim DigitsForGS As Integer
        Dim DisplayDiffs As Integer
        Dim dLPowerValue As Integer
        Dim dR1Value As Integer
        Dim dXAxisValue As Integer
        Dim dYPowerValue As Integer
        Dim dZAlphaValue As Integer
        Dim dZBetaValue As Integer
        Dim EffectDecimals As Integer
        Dim EqualSigmas As Integer
        Dim ExpectedNDecimals As Integer
        Dim ExtraDecimals1 As Integer
        Dim ExtraDecimals2 As Integer
        Dim FindParm As Integer
        Dim FindType As Integer
        Dim FNum As String
        Dim Format12 As Integer
        Dim Format34 As Integer
        Dim Format5 As Integer
        Dim Format6 As Integer
        Dim Format8Percent As Integer
        Dim Format8Ratio As Integer
        Dim GetGSInfo As Integer
        Dim GraphType As Integer
        Dim GroupAllocation As Integer
        Dim GroupArray As PassChartType
        Dim HypothesisType As Integer
        Dim HypoType As Integer
        Dim iCov As Integer
        Dim iDrValue As Integer
        Dim iDrValue2 As Integer
        Dim iDsValue As Integer
        Dim iDsValue2 As Integer
        ''' <summary>
        ''' iLegendParm, iXAxisParm, NumPlots and PowerId here are separate from the fields of the
        ''' same names inside each nested PassPlotType. Setting Q.iXAxisParm does not change
        ''' Q.Plot.iXAxisParm.
        ''' </summary>
        Dim iLegendParm As Integer
        Dim IndexDecimals As Integer
        Dim IniTestType As Integer
        Dim iNp As Integer
        Dim Input1Text As String
        Dim Input2Text As String
        Dim Input3Text As String
        Dim Input4Text As String
        Dim Input5Text As String
        Dim Input6Text As String
        Dim Input7Text As String
        Dim InputRatio As Integer
        Dim iP As Integer
        Dim iSim_Beta As Integer
        Dim iSim_Max As Integer
        Dim iT As Integer
        Dim iV As Integer
        Dim iVarPlots As Integer
        Dim iXAxisParm As Integer
        Dim JTAGDecimals As Integer
        Dim Label1Title As String
        Dim Label2Title As String
        Dim Legend As Integer
        Dim LegendEndOffset As Integer
        Dim LegendFontSize As Integer
        Dim LegendParm As Integer
        Dim LegendVarNum As Integer
        Dim LFEOffSetOverride As Integer
        Dim LineLimit As Integer
        Dim LookDecimals As Integer
        Dim LookSetting As Integer
        Dim LookType_In As String
        Dim LookUp_Type As PassChartType
        Dim LowerNTitle As String
        Dim MaxCasesForOutput As Integer
        Dim MaxDetailCount As Integer
        Dim MaxDetailReports As Integer
        Dim MaxNoteRows As Integer
        Dim MaxReportRows As Integer
        Dim MaxReports As Integer
        Dim MaxStoredRows As Integer
        Dim MaxSummaries As Integer
        Dim MaxSummary As Integer
        Dim MaxSummaryRows As Integer
        Dim Mean1Str As String
        Dim Mean2Str As String
        Dim MeanDecimals As Integer
        Dim MeanOptStr As String
        Dim MeanPlotDecimals As Integer
        Dim MinDiff_DecPlaces As Integer
        Dim MinNumber As Integer
        Dim N1Spec As String
        Dim N1Str As String
        Dim N1Text As String
        Dim N1Val As Integer
        Dim N2Decimals As Integer
        Dim N2Spec As String
        Dim N2Str As String
        Dim N2Text As String
        Dim NDecimals As Integer
        Dim NIMMethod As Integer
        Dim NMNum As String
        Dim NMultDecimals As Integer
        Dim NoteFNum As Integer
        Dim NotesOption As Integer
        Dim NSim As Integer
        Dim NSpec As String
        Dim NStr As String
        Dim NString As String
        Dim NTNum As String
        Dim NTotalDecimals As Integer
        Dim NullMean_In As String
        Dim NullMeanVal As Integer
        Dim NumBasePlots As Integer
        Dim NumFoundStr As String
        Dim NumOfGroups As Integer
        Dim NumOfVarPlots As Integer
        Dim NumPlots As Integer
        Dim NumSim As Integer
        Dim NumSkip As Integer
        Dim NumSkipNote As Integer
        Dim NumSPF_DecPlaces As Integer
        Dim NumSummaries As Integer
        Dim NumTimes_DecPlaces As Integer
        Dim NumToReport As Integer
        Dim NumTTests As Integer
        Dim OrigN1Val As Integer
        Dim OrigNVal As Integer
        Dim OutputDecimals As Integer
        Dim Param1Spec As String
        Dim Param1Str As String
        Dim Param1Text As String
        Dim Param1Values As String
        Dim Param2Spec As String
        Dim Param2Str As String
        Dim Param2Text As String
        Dim Param2Values As String
        Dim Param3Decimals As Integer
        Dim Param3PlotDecimals As Integer
        Dim Param3Spec As String
        Dim Param3Str As String
        Dim Param3Text As String
        Dim Param3Values As String
        Dim Param4Decimals As Integer
        Dim Param4Fixed As Integer
        Dim Param4Spec As String
        Dim Param4Str As String
        Dim Param4Text As String
        Dim Param4Values As String
        Dim Param5List As String
        Dim Param5Spec As String
        Dim Param5Str As String
        Dim Param5Text As String
        Dim Param5Values As String
        Dim Param6List As String
        Dim Param6PercentDecimals As Integer
        Dim Param6RatioDecimals As Integer
        Dim Param6Spec As String
        Dim Param6Str As String
        Dim Param6Text As String
        Dim Param6Values As String
        Dim Param7Str As String
        Dim Param7Text As String
        Dim Param8Str As String
        Dim Param8Text As String
        Dim Param9Str As String
        Dim Param9Text As String
        Dim ParamDecimals As Integer
        Dim ParamFormatDecimals As Integer
        Dim ParamList1 As String
        Dim ParamList2 As String
        Dim ParamList3 As String
        Dim ParamList4 As String
        Dim ParamText1 As String
        Dim ParamText2 As String
        Dim ParamText3 As String
        Dim ParamText4 As String
        Dim ParamText5 As String
        Dim ParamText6 As String
        Dim ParamText7 As String
        Dim Parm3Decimals As Integer
        ''' <summary>
        ''' Seven fields in this set are PassPlotType: Plot, PassPlot, PlotData, PlotInfo, PlotPref,
        ''' PlotSettings and PowerPlotType. Each holds its own array references, so assigning one to
        ''' another, for example PlotData = Plot, leaves both sharing the same data arrays.
        ''' </summary>
        Dim PassPlot As PassPlotType
        Dim PercentDecimals As Integer
        Dim PercentDecimals2 As Integer
        Dim PercentParamDecimals As Integer
        Dim PercentPlotDecimals As Integer
        Dim PercentVarDecimals As Integer
        Dim PIndex As Integer
        Dim PlotAlphaDecimals As Integer
        Dim PlotBoldLineWidth As Integer
        Dim PlotData As PassPlotType
        Dim PlotDecimals As Integer
        Dim PlotHeightEnterPos As Integer
        Dim PlotInfo As PassPlotType
        Dim PlotMeanDecimals As Integer
        Dim PlotPowerDecimals As Integer
        Dim PlotPref As PassPlotType
        Dim PlotProbDecimals As Integer
        Dim PlotPtsAmt As Integer
        Dim PlotSampleSizeType As Integer
        Dim PlotSaveIndex As Integer
        Dim PlotSettings As PassPlotType
        Dim PlotSides As Integer
        Dim Power_DecPlaces As Integer
        Dim PowerDecimals As Integer
        Dim PowerDecimalsPlot As Integer
        Dim PowerId As Integer
        Dim PowerPlotType As PassPlotType
        Dim PowerSetting As Integer
        Dim PowerString As String
        Dim PrecisionStr As String
        Dim PrintVerbose As Integer
        Dim Priority As Integer
        Dim Prob_DecPlaces As Integer
        Dim ProbDecimals As Integer
        Dim ProbPlotDecimals As Integer
        Dim ProbStr As String
        Dim ProcTitle As String
        Dim ProportionDecimals As Integer
        Dim QNpType As Integer
        Dim QVarVParmType As Integer
        Dim RatioApp As Integer
        Dim RatioDecimals As Integer
        Dim RatioDecimals2 As Integer
        Dim RatioParamDecimals As Integer
        Dim RatioPlotDecimals As Integer
        Dim RatioText As String
        Dim RatioVarDecimals As Integer
        Dim rCovD As Integer
        Dim rCovN As Integer
        Dim RegVar As Integer
        Dim ReportDecimals As Integer
        Dim ReportDigits As Integer
        Dim Rho_DecPlaces As Integer
        Dim RowsForIList As Integer
        Dim RPreference As String
        Dim RString As String
        Dim S0Type As Integer
        Dim SameSigma As Integer
        Dim SampleDecimals As Integer
        Dim SampleMode As Integer
        Dim SampleRatio As Integer
        Dim SampleSizeCode As Integer
        Dim SampleSizeKind As Integer
        Dim SampleSizeMax As Integer
        Dim SampleSizeMode As Integer
        Dim SampleSizeStr As String
        Dim SampleSizeText As String
        Dim SampleSizeType As Integer
        Dim SampleSizeTypeFlag As Integer
        Dim SampleSizeTypeValue As Integer
        Dim SampleType As Integer
        Dim SaveAlphaBeta As Integer
        Dim SaveAlphaBetaDif As Integer
        Dim SaveCovD As Integer
        Dim SaveCovN As Integer
        Dim SaveDiffs As Integer
        Dim SaveNumTests As Integer
        Dim SaveRelativeCovD As Integer
        Dim SaveRelativeCovN As Integer
        Dim SdDecimals As Integer
        Dim SDStr As String
        Dim SecondaryDecimals As Integer
        Dim SecondPowerDecimals As Integer
        Dim ShowBoundaryNotes As Integer
        Dim ShowDefinitions As Integer
        Dim ShowFooterNotes As Integer
        Dim ShowFootnotes As Integer
        Dim ShowIterationTable As Integer
        Dim ShowNotes As Integer
        Dim ShowNotesSection As Integer
        Dim ShowNumericReport As Integer
        Dim ShowNumericResults As Integer
        Dim ShowQC As Integer
        Dim ShowReferences As Integer
        Dim ShowReport As Integer
        Dim ShowSummaryStatements As Integer
        Dim ShowZFrom As Integer
        Dim Sides As Integer
        Dim SigmaDecimals As Integer
        Dim Sim_Caption As Integer
        Dim SizeType As Integer
        Dim SkipParam4 As Integer
        Dim Smax As Integer
        Dim Solve4gPreference As String
        Dim SolveFor As Integer
        Dim SolveForIndex As Integer
        Dim SolveForMode As Integer
        Dim Spec1 As String
        Dim Spec2 As String
        Dim Spec3 As String
        Dim Spec4 As String
        Dim SpecText1 As String
        Dim SpecText2 As String
        Dim SpecText3 As String
        Dim SpecText4 As String
        Dim SpecText5 As String
        Dim SSPType As Integer
        Dim StatDecimals As Integer
        Dim StdDevDecimals As Integer
        Dim StdDevPopStr As Integer
        Dim SummaryCount As Integer
        Dim TableOption1 As Integer
        Dim TableOption2 As Integer
        Dim TargetDecimals As Integer
        Dim TargetIsAverage As Integer
        Dim TargetPowerDecimals As Integer
        Dim TargetToVary As Integer
        Dim TestDirection As Integer
        Dim TestResultTitle As String
        Dim TestString As String
        Dim TestType As Integer
        Dim TextFontSize As Integer
        Dim TimeDecimals As Integer
        Dim TNum As String
        Dim TobitBf As Integer
        Dim Top As Integer
        Dim TotalN_DecPlaces As Integer
        Dim TStatType As Integer
        Dim TwoTailFlag As Integer
        Dim UIDNum As String
        Dim UpperNTitle As String
        Dim UseAR1 As Integer
        Dim UseComputedVarRatio As Integer
        Dim UseNormal As Integer
        Dim UsePredictedRatio As Integer
        Dim UseR As Integer
        Dim UseRatio As Integer
        Dim UseRCode As Integer
        Dim UseRFlag As Integer
        Dim UseRIndex As Integer
        Dim UseRKind As Integer
        Dim UseRType As Integer
        Dim UseRValue As Integer
        Dim V1Name As String
        Dim V2Name As String
        Dim V3Name As String
        Dim V4Name As String
        Dim V5Name As String
        Dim V6Name As String
        Dim ValueDecimals As Integer
        Dim VarDecimals1 As Integer
        Dim VarDecimals3 As Integer
        Dim VarDecimals4 As Integer
        Dim Variability As Integer
        Dim Variable_In As String
        Dim VW1 As Integer
        Dim WDS_1 As String
        Dim WDS_2 As String
        Dim WhichPower As Integer
        Dim WhichVarToSolve As Integer
        Dim Xaxis As String
        Dim XAxisMax As Integer
        Dim XAxisMin As Integer
        Dim XAxisParm As Integer
        Dim xCAxis As Integer
        Dim xCntrlPct As String
        Dim xColForCntl As String
        Dim xColForPower As String
        Dim xIAxis As Integer
        Dim xLHypo1 As String
        Dim xLHypo2 As String
        Dim XP_Opt As Integer
        Dim xPowerPct As String
        Dim xRefCntrl As String
        Dim xRefPower As String
        Dim XTitleNum As Integer
        Dim XType As Integer
        Dim YAxis As String
        Dim YAxisParm As Integer
        Dim YType As Integer
        Dim ZAxisParm As Integer
        Dim DesignKind As Integer
        Dim TDFCorrection As Integer
    End Structure

    Structure DensityParams
        Dim Param61 As Double
        Dim Param62 As Double
        Dim Param66 As Double
        Dim Setting226 As Integer
        Dim Setting227 As Integer
        Dim Data1 As Double
        Dim Param67 As Double
        Dim Param68 As Double
        Dim Param69 As Double
        Dim Param70 As Double
        Dim Param71 As Double
        Dim Param72 As Double
        Dim Param73 As Double
        Dim Param74 As Double
        Dim Param75 As Double
        Dim Param76 As Double
        Dim DensityType As Integer
        Dim MaxIterations As Integer
        Dim LowerLimit As Double
        Dim UpperLimit As Double
        Dim Tolerance As Double
        Dim Intercept As Double
        Dim Slope As Double
        Dim Location1 As Double
        Dim Location2 As Double
        Dim Scale1 As Double
        Dim Scale2 As Double
        Dim Accrual As Double
        Dim FollowUp As Double
        Dim HazardScale As Double
        Dim Rate As Double
        Dim Shape As Double
        ''' <summary>
        ''' FunctionId has no storage of its own; reading or writing it gives the same number as
        ''' DensityType.
        ''' </summary>
        Property FunctionId As Integer
            Get
                Return DensityType
            End Get
            Set(value As Integer)
                DensityType = value
            End Set
        End Property
        ''' <summary>
        ''' Mean and Intercept are one field. After d.Mean = 5, d.Intercept also returns 5, and a
        ''' later write to Intercept changes Mean.
        ''' </summary>
        Property Mean As Double
            Get
                Return Intercept
            End Get
            Set(value As Double)
                Intercept = value
            End Set
        End Property
        ''' <summary>
        ''' Sigma reads and writes Slope, so Slope = 0.5 makes Sigma return 0.5. Using the two names
        ''' for different quantities would let one overwrite the other.
        ''' </summary>
        Property Sigma As Double
            Get
                Return Slope
            End Get
            Set(value As Double)
                Slope = value
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Apart from IndexList8, every field is an Integer or a Double, so only that one array is
    ''' shared when a SettingsSetR is copied.
    ''' </summary>
    Structure SettingsSetR
        Dim Setting228 As Integer
        Dim Setting229 As Integer
        Dim Setting230 As Integer
        Dim Setting231 As Integer
        Dim Setting232 As Integer
        Dim Setting233 As Integer
        Dim Setting234 As Integer
        Dim Setting235 As Integer
        Dim Setting236 As Integer
        Dim Setting237 As Integer
        Dim Setting238 As Integer
        Dim Setting239 As Integer
        Dim Setting240 As Integer
        Dim Setting241 As Integer
        Dim Setting242 As Integer
        Dim Setting243 As Integer
        Dim Setting244 As Integer
        Dim Setting245 As Integer
        Dim Setting246 As Integer
        Dim Setting247 As Integer
        Dim Setting248 As Integer
        Dim Setting249 As Integer
        Dim Setting250 As Integer
        Dim Setting251 As Integer
        Dim Setting252 As Integer
        Dim Setting253 As Integer
        Dim Setting254 As Integer
        Dim Setting255 As Integer
        Dim Setting256 As Integer
        Dim Setting257 As Integer
        Dim Setting258 As Integer
        Dim Setting259 As Integer
        Dim Setting260 As Integer
        Dim Setting261 As Integer
        Dim Setting262 As Integer
        Dim Setting263 As Integer
        Dim Setting264 As Integer
        Dim Setting265 As Integer
        Dim Setting266 As Integer
        Dim Setting267 As Integer
        Dim Setting268 As Integer
        Dim Setting269 As Integer
        Dim Setting270 As Integer
        Dim Setting271 As Integer
        Dim Setting272 As Integer
        Dim Setting273 As Integer
        Dim Setting274 As Integer
        Dim Setting275 As Integer
        Dim IndexList8() As Integer
        Dim Setting276 As Integer
        Dim Setting277 As Integer
        Dim Setting278 As Integer
        Dim Setting279 As Integer
        Dim Param77 As Double
        Dim Param78 As Double
        Dim Setting280 As Integer
        Dim Param79 As Double
        Dim Setting281 As Integer
        Dim Setting282 As Integer
        Dim Setting283 As Integer
        Dim Setting284 As Integer
        Dim Setting285 As Integer
        Dim Setting286 As Integer
        Dim Setting287 As Integer
        Dim Setting288 As Integer
        Dim Setting289 As Integer
        Dim Setting290 As Integer
        Dim Setting291 As Integer
        Dim Setting292 As Integer
        Dim Setting293 As Integer
        Dim Setting294 As Integer
    End Structure

    Structure CountPair
        Dim Extent4 As Integer
        Dim Extent3 As Integer
        Dim First As Double
        Dim Second As Double
    End Structure

    ''' <summary>
    ''' The structure wraps a single Integer array. An array of these, as in GroupEntryB.Sections
    ''' and SettingsSetM.Series, is jagged: each element's Data1 can have its own length or be
    ''' Nothing.
    ''' </summary>
    Structure IndexArrayEntry
        Dim Data1() As Integer
    End Structure

    Structure StringSetA
        Dim Label85 As String
        Dim Label86 As String
        Dim Label29 As String
        Dim Label87 As String
        Dim Label88 As String
    End Structure

    Structure SettingsSetS
        Dim AlphaLabel As String
        Dim AltHypoType As Integer
        Dim BetaLabel As String
        Dim NLabel2 As String
        Dim Label22 As String
        Dim Label23 As String
        Dim EffectLabel As String
        Dim CovLabel As String
        Dim Label89 As String
        Dim Label24 As String
        Dim Label90 As String
        Dim Label91 As String
        Dim TestTitle As String
        Dim Dropout As DropoutTables.DropoutType
        Dim Setting50 As Integer
        Dim ParamSelector As Integer
        Dim Setting295 As Integer
        Dim XAxisIndex As Integer
        Dim Setting179 As Integer
        Dim LegendIndex As Integer
        Dim MaxRows As Integer
        Dim ReportFlag As Integer
        Dim HasExtraPlot As Integer
        Dim Setting4 As Integer
        Dim ShowDetail As Integer
        Dim Sections As PassChartType
        Dim Plot As PassPlotType
    End Structure

    Structure LabelSet
        Dim Setting296 As Integer
        Dim Setting297 As Integer
        Dim Setting298 As Integer
        Dim Label92 As String
    End Structure

    Structure ValueSet
        Dim Setting299 As Integer
        Dim Setting300 As Integer
        Dim Setting301 As Integer
        Dim Setting302 As Integer
        Dim Setting303 As Integer
        Dim Setting304 As Integer
        Dim Setting305 As Integer
        Dim CellValue As ConfigValues.ValueType
    End Structure

    ''' <summary>
    ''' All four fields are arrays, so a copy of an ArraySet is a second handle on the same four
    ''' arrays. Items and Values are Object arrays whose elements may themselves be shared
    ''' references.
    ''' </summary>
    Structure ArraySet
        Dim Numbers() As Double
        Dim Items() As Object
        Dim Values() As Object
        Dim Codes() As Integer
    End Structure

    ''' <summary>
    ''' The Amount fields are 64-bit Longs that can exceed the Integer range. Under the default
    ''' overflow checks, CInt throws OverflowException for any value above 2,147,483,647.
    ''' </summary>
    Structure LongSet
        Dim Amount1 As Long
        Dim Amount2 As Long
        Dim Label93 As String
        Dim Label94 As String
        Dim Setting306 As Integer
        Dim Amount3 As Long
        Dim Amount4 As Long
        Dim Amount5 As Long
    End Structure

    Structure SettingsSetT
        Dim AlphaLabel As String
        Dim Label1 As String
        Dim Label95 As String
        Dim Label96 As String
        Dim Label97 As String
        Dim Label98 As String
        Dim Label4 As String
        Dim Label5 As String
        Dim Dropout As DropoutTables.DropoutType
        Dim BoundaryKind As Enums._UseRType
        Dim Setting307 As Integer
        Dim AltHypoType As Enums._AltHypo2
        Dim AltDirection As Enums._AltHypoDirection2
        Dim AltDirection3 As Enums._AltHypoDirection3
        Dim Label17 As String
        Dim Setting3 As Integer
        Dim ParamSelector As Integer
        Dim MaxRows As Integer
        Dim ReportFlag As Integer
        Dim HasExtraPlot As Integer
        Dim Setting4 As Integer
        Dim ShowDetail As Integer
        Dim Setting5 As Integer
        Dim Setting106 As Integer
        Dim Setting8 As Integer
        Dim Setting308 As Integer
        Dim FirstParam As Integer
        Dim SecondParam As Integer
        Dim Setting11 As Integer
        Dim Setting12 As Integer
        Dim Setting13 As Integer
        Dim Setting14 As Integer
        Dim Setting309 As Integer
        Dim Setting310 As Integer
        Dim Setting19 As Integer
        Dim Setting20 As Integer
        Dim Setting21 As Integer
        Dim Sections As PassChartType
        Dim Plot As PassPlotType
    End Structure

    ''' <summary>
    ''' Target is an Object reference, so copying an ObjectEntry copies only the reference, and both
    ''' copies reach the same object. A value type stored in Target is boxed, and the box is then
    ''' shared.
    ''' </summary>
    Structure ObjectEntry
        Dim Target As Object
    End Structure

    Structure GroupEntry
        Dim Sections() As ValueEntryB
        Dim Label99 As String
        Dim Setting117 As Integer
        Dim Setting66 As Integer
        Dim Key As Integer
        Dim Item As Integer
    End Structure

    Structure SizeSet
        Dim Setting311 As Integer
        Dim Setting312 As Integer
        Dim Setting313 As Integer
        Dim Setting314 As Integer
        Dim Setting315 As Integer
        Dim Label100 As String
    End Structure

    Structure ParameterSetF
        Dim Param80 As Double
        Dim Param81 As Double
        Dim Param82 As Double
        Dim Param83 As Double
        Dim PValue As Double
        Dim Param84 As Double
        Dim Param85 As Double
        Dim Param86 As Double
        Dim Setting316 As Integer
    End Structure

    Structure FlaggedValues
        Dim Scale1 As Single
        Dim Scale2 As Single
        Dim Scale3 As Single
        Dim Scale4 As Single
        Dim Param87 As Double
        Dim Param88 As Double
        Dim Flag10 As Boolean
        ''' <summary>
        ''' XDPI and YDPI are separate from ScreenDpi_X and ScreenDpi_Y; no property in this
        ''' structure links them.
        ''' </summary>
        Dim XDPI As Single
        Dim YDPI As Single
        Dim ScreenDpi_X As Single
        Dim ScreenDpi_Y As Single
        Dim XScreenToPrinterResol As Double
        Dim YScreenToPrinterResol As Double
        Dim DpiResolutionNonStandard As Boolean
        Dim CharsPerInch As Double
        ''' <summary>
        ''' DotPerCell2 and ScreenWidth both read and write ScreenDpi_X. Setting ScreenWidth = 1920
        ''' makes DotPerCell2 and ScreenDpi_X return 1920 as well.
        ''' </summary>
        Property DotPerCell2 As Single
            Get
                Return ScreenDpi_X
            End Get
            Set(value As Single)
                ScreenDpi_X = value
            End Set
        End Property
        ''' <summary>
        ''' DotPerCell4 and ScreenHeight both read and write ScreenDpi_Y, so a value written under
        ''' either name is returned by the other.
        ''' </summary>
        Property DotPerCell4 As Single
            Get
                Return ScreenDpi_Y
            End Get
            Set(value As Single)
                ScreenDpi_Y = value
            End Set
        End Property
        Property ScreenWidth As Single
            Get
                Return ScreenDpi_X
            End Get
            Set(value As Single)
                ScreenDpi_X = value
            End Set
        End Property
        Property ScreenHeight As Single
            Get
                Return ScreenDpi_Y
            End Get
            Set(value As Single)
                ScreenDpi_Y = value
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' The structure holds eleven strings, and all of them start as Nothing in a new value.
    ''' </summary>
    Structure StringSetB
        Dim Label101 As String
        Dim Label102 As String
        Dim Label103 As String
        Dim Label104 As String
        Dim Label105 As String
        Dim Label106 As String
        Dim BeforeDecimalPlaceSetting As String
        Dim FirstDecimalPlaceSetting As String
        Dim SigFigsSetting As String
        Dim LargeValuesSetting As String
        Dim SmallValuesSetting As String
    End Structure

    Structure SettingsSetU
        Dim Setting83 As Integer
        Dim AlphaLabel As String
        Dim AltHypoType As Integer
        Dim Label17 As String
        Dim Label1 As String
        Dim NLabel2 As String
        Dim Label22 As String
        Dim Label107 As String
        Dim Label23 As String
        Dim Label108 As String
        Dim Label109 As String
        Dim Label110 As String
        Dim Label111 As String
        Dim TestTitle As String
        Dim Dropout As DropoutTables.DropoutType
        Dim Setting50 As Integer
        Dim ParamSelector As Integer
        Dim Setting295 As Integer
        Dim XAxisIndex As Integer
        Dim Setting179 As Integer
        Dim LegendIndex As Integer
        Dim MaxRows As Integer
        Dim ReportFlag As Integer
        Dim HasExtraPlot As Integer
        Dim Setting4 As Integer
        Dim ShowDetail As Integer
        Dim Sections As PassChartType
        Dim Plot As PassPlotType
    End Structure

    Structure IndexSetB
        Dim Setting85 As Integer
        Dim Setting317 As Integer
        Dim Setting52 As Integer
        Dim Setting318 As Integer
        Dim Setting319 As Integer
    End Structure

    Structure GroupEntryB
        Dim Setting320 As Integer
        Dim Sections() As IndexArrayEntry
        Dim Setting321 As Integer
    End Structure

    Structure ParameterSetG
        Dim Param89 As Double
        Dim Param90 As Double
        Dim Param91 As Double
        Dim Param92 As Double
        Dim Param93 As Double
        Dim Param94 As Double
        Dim Param95 As Double
        Dim Param96 As Double
        Dim Param97 As Double
        Dim Param1 As Double
        Dim Param9 As Double
        Dim Param22 As Double
        Dim Setting1 As Integer
        Dim Param40 As Double
        Dim Param10 As Double
        Dim Param11 As Double
        Dim Param12 As Double
        Dim Param23 As Double
        Dim Param24 As Double
        Dim Param25 As Double
        Dim Param26 As Double
        Dim BoundaryKind As Integer
        Dim Setting50 As Integer
    End Structure

    Structure ValueEntryB
        Dim Setting322 As Integer
        Dim Setting323 As Integer
        Dim Setting324 As Integer
        Dim Param98 As Double
        Dim Label112 As String
        Dim Setting321 As Integer
    End Structure

    ''' <summary>
    ''' Intercept and Slope here are plain fields with no Mean or Sigma aliases, unlike those in
    ''' DensityParams.
    ''' </summary>
    Structure PairValues
        Dim Param41 As Double
        Dim Param42 As Double
        Dim Setting325 As Integer
        Dim Intercept As Double
        Dim Slope As Double
        Dim Pending As Integer
    End Structure

    ''' <summary>
    ''' Element and Color are both System.Drawing.Color values, held in separate fields. FontInfo is
    ''' nested by value.
    ''' </summary>
    Structure FontEntry
        Dim FontInfo As PlotStructures.FontType
        Dim Element As System.Drawing.Color
        Dim Setting326 As Integer
        Dim Setting327 As Integer
        Dim Color As System.Drawing.Color
        Dim Decimals As Integer
    End Structure

    Structure SettingsSetV
        Dim Label21 As String
        Dim Label46 As String
        Dim Label113 As String
        Dim Label114 As String
        Dim Label49 As String
        Dim BoundaryKind As Integer
        Dim Setting175 As Integer
        Dim Setting328 As Integer
        Dim AltTitle As String
        Dim NullTitle As String
        Dim TestTitle As String
        Dim AlphaLabel As String
        Dim Label42 As String
        Dim NLabel2 As String
        Dim Label22 As String
        Dim Label62 As String
        Dim Label63 As String
        Dim Label64 As String
        Dim AltHypoType As Integer
        Dim ParamSelector As Integer
        Dim XAxisIndex As Integer
        Dim LegendIndex As Integer
        Dim Setting29 As Integer
        Dim MaxRows As Integer
        Dim ReportFlag As Integer
        Dim HasExtraPlot As Integer
        Dim Setting4 As Integer
        Dim ShowDetail As Integer
        Dim Setting106 As Integer
        Dim SecondParam As Integer
        Dim ThirdParam As Integer
        Dim Setting37 As Integer
        Dim Sections As PassChartType
        Dim Plot As PassPlotType
    End Structure

    Structure SettingsSetW
        Dim Label115 As String
        Dim Label116 As String
        Dim Label49 As String
        Dim TestType2 As Integer
        Dim AltTitle As String
        Dim NullTitle As String
        Dim TestTitle As String
        Dim AlphaLabel As String
        Dim Label42 As String
        Dim Label26 As String
        Dim Label53 As String
        Dim AltHypoType As Integer
        Dim ParamSelector As Integer
        Dim XAxisIndex As Integer
        Dim LegendIndex As Integer
        Dim Setting29 As Integer
        Dim MaxRows As Integer
        Dim ReportFlag As Integer
        Dim HasExtraPlot As Integer
        Dim Setting4 As Integer
        Dim ShowDetail As Integer
        Dim Setting5 As Integer
        Dim Setting202 As Integer
        Dim SecondParam As Integer
        Dim Setting37 As Integer
        Dim Sections As PassChartType
        Dim Plot As PassPlotType
    End Structure

    ''' <summary>
    ''' Children holds ChildEntry values. Each of those has an EntryList array of ValueEntry, whose
    ''' Item and Extra are objects, so a copied ChildSet shares data at three levels.
    ''' </summary>
    Structure ChildSet
        Dim Setting329 As Integer
        Dim Children() As ChildEntry
    End Structure

    Structure SettingsSetX
        Dim AlphaLabel As String
        Dim AltHypoType As Integer
        Dim Label1 As String
        Dim NLabel2 As String
        Dim Label22 As String
        Dim Label107 As String
        Dim Label23 As String
        Dim Label117 As String
        Dim Label118 As String
        Dim Label119 As String
        Dim Label120 As String
        Dim Label121 As String
        Dim Label122 As String
        Dim Label123 As String
        Dim Label124 As String
        Dim Label125 As String
        Dim Label28 As String
        Dim Setting1 As Integer
        Dim TestTitle As String
        Dim Dropout As DropoutTables.DropoutType
        Dim Setting50 As Integer
        Dim ParamSelector As Integer
        Dim Setting295 As Integer
        Dim XAxisIndex As Integer
        Dim Setting179 As Integer
        Dim LegendIndex As Integer
        Dim MaxRows As Integer
        Dim ReportFlag As Integer
        Dim HasExtraPlot As Integer
        Dim Setting4 As Integer
        Dim ShowDetail As Integer
        Dim Sections As PassChartType
        Dim Plot As PassPlotType
    End Structure

    ''' <summary>
    ''' Series is a Double here, while SettingsSetM uses the name Series for an array of
    ''' IndexArrayEntry and SettingsSetY uses it for an Integer. The three are unrelated fields.
    ''' </summary>
    Structure DataSet
        Dim Series As Double
        Dim Setting330 As Integer
        Dim IndexList9() As Integer
        Dim Numbers2() As Double
        Dim Total As Double
    End Structure

    ''' <summary>
    ''' Plot is an Integer here, not a PassPlotType, so unlike the other settings sets a
    ''' SettingsSetY has no plot arrays to share. Its only Doubles are Param79, Param99, Param100,
    ''' N, Mean, MissingValue and ZMult.
    ''' </summary>
    Structure SettingsSetY
        Dim Setting331 As Integer
        Dim Setting332 As Integer
        Dim Setting333 As Integer
        Dim Setting58 As Integer
        Dim Setting35 As Integer
        Dim Setting334 As Integer
        Dim Param79 As Double
        Dim Setting335 As Integer
        Dim Setting336 As Integer
        Dim Setting337 As Integer
        Dim Setting338 As Integer
        Dim Setting339 As Integer
        Dim Setting340 As Integer
        Dim Setting341 As Integer
        Dim Setting342 As Integer
        Dim Param99 As Double
        Dim Param100 As Double
        Dim Setting343 As Integer
        Dim Label126 As String
        Dim Setting344 As Integer
        Dim Setting345 As Integer
        Dim Setting279 As Integer
        Dim Setting346 As Integer
        Dim Setting347 As Integer
        Dim Setting348 As Integer
        Dim Setting349 As Integer
        Dim Setting350 As Integer
        Dim Setting351 As Integer
        Dim Setting352 As Integer
        Dim Label127 As String
        Dim Label128 As String
        Dim Label129 As String
        Dim Alternative As Integer
        Dim ColBase As Integer
        Dim ColOffset As Integer
        Dim ColumnCount As Integer
        Dim ColumnOffset As Integer
        Dim Columns As Integer
        Dim Count As Integer
        Dim DataVarNo As Integer
        Dim DataVarType As Integer
        Dim DecimalPlaces As Integer
        Dim Decimals As Integer
        Dim DF As Integer
        Dim DisplayMode As Integer
        Dim EndIndex As Integer
        Dim EstimateFlag As Integer
        Dim FirstCol As Integer
        Dim FirstRow As Integer
        Dim FrmType As Integer
        Dim FromDist1 As Integer
        Dim Group As Integer
        Dim GroupCount As Integer
        Dim GroupVarNo As Integer
        Dim IndepVarType As Integer
        Dim LabelCol As Integer
        Dim LineType As Integer
        Dim LookNumber As Integer
        Dim MissingCode As Integer
        Dim Mode As Integer
        Dim ModelTesting As Integer
        Dim N1 As Integer
        Dim Ndx As Integer
        Dim NumCols As Integer
        Dim NumConnect As Integer
        Dim NumDataPoints As Integer
        Dim NumGroups As Integer
        Dim NumInc1 As Integer
        Dim NumParms As Integer
        Dim NumRows As Integer
        Dim NumSides As Integer
        Dim NumStages As Integer
        Dim Plot As Integer
        Dim PlotPattern As Integer
        Dim PointType As Integer
        Dim RowCount As Integer
        Dim RowEq As Integer
        Dim RowOffset As Integer
        Dim Rows As Integer
        Dim Series As Integer
        Dim StartVar As Integer
        Dim Style As Integer
        Dim Subgroup As Integer
        Dim Tails As Integer
        Dim Test As Integer
        Dim TestType As Integer
        Dim Type As Integer
        Dim VariableCount As Integer
        Dim VarIndex As Integer
        Dim Visible As Integer
        Dim N As Double
        Dim Mean As Double
        Dim MissingValue As Double
        Dim ZMult As Double
        Dim Transform1 As Integer
    End Structure
End Module
