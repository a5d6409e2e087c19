Option Strict Off
Option Explicit On
''' <summary>
''' Every record here is a Structure, so plain assignment copies the scalar fields but shares every
''' array the record holds: a change made through one copy's array shows in the other. Only the
''' records with a Clone method give an independent copy of their arrays. With Option Strict Off,
''' narrowing conversions between these fields, such as Double into Integer, compile without a cast
''' and are checked only at run time.
''' </summary>
Module WinRatioTypes
    ''' <summary>
    ''' Binary serialization writes this record only if every field's type is serializable too. It
    ''' records fields by name, so renaming or removing a field stops data written under the old
    ''' layout from reading back into the new one. In a Structure, members declared with Dim are
    ''' Public.
    ''' </summary>
    <Serializable()>
    Public Structure MultipleEndpointVariableType
        Implements ICloneable
        Dim N As Integer
        ''' <summary>
        ''' Mean1, Mean2, SD and R start as Nothing in a new record, and reading an element of one
        ''' before it has been created with ReDim or assigned an array throws
        ''' NullReferenceException. Nothing in the structure makes the four arrays the same length,
        ''' so one record can hold, for example, three Mean1 values and five SD values. After `b =
        ''' a`, `b.Mean1(0) = 7` also changes `a.Mean1(0)`. Only a record produced by Clone escapes
        ''' that sharing.
        ''' </summary>
        Dim Mean1() As Double
        Dim Mean2() As Double
        Dim SD() As Double
        Dim R() As Double
        ''' <summary>
        ''' ICloneable.Clone returns Object, so callers must CType the result back to
        ''' MultipleEndpointVariableType; what comes back is a boxed copy.
        ''' </summary>
        Public Function Clone() As Object Implements ICloneable.Clone
            ' Result starts with N = 0 and every array Nothing. A source array that is Nothing
            ' therefore stays Nothing in the copy, and any field added to the structure but not
            ' assigned below comes back as its default rather than the source value.
            Dim Result As MultipleEndpointVariableType
            ' The IsNot Nothing test has to come first because calling Clone on an array that is
            ' Nothing throws NullReferenceException. Each of the four arrays has its own guard, so
            ' a record with Mean1 filled and Mean2 Nothing still copies Mean1 and leaves the other
            ' three as they are, without stopping at the first Nothing.
            If Mean1 IsNot Nothing Then
                ' Array.Clone makes a shallow copy, which is a full copy here because Double
                ' elements are values rather than references.
                Result.Mean1 = CType(Mean1.Clone(), Double())
            End If
            ' Mean2 gets the same guarded copy as Mean1. For a source Mean2 of {4.0, 5.5},
            ' Result.Mean2 becomes a new two-element array holding the same values, and
            ' `Result.Mean2 Is Mean2` is False.
            If Mean2 IsNot Nothing Then
                Result.Mean2 = CType(Mean2.Clone(), Double())
            End If
            ' SD is copied independently of the means. An SD that is Nothing while Mean1 and Mean2
            ' are filled comes out the same way in the copy.
            If SD IsNot Nothing Then
                Result.SD = CType(SD.Clone(), Double())
            End If
            ' R is the last array copied. The order of the four guarded copies carries no meaning
            ' because none of them reads from Result.
            If R IsNot Nothing Then
                Result.R = CType(R.Clone(), Double())
            End If
            ' N is copied as it stands; nothing here ties it to the lengths of Mean1, Mean2, SD or
            ' R.
            Result.N = N
            ' The caller turns the Object back into the record with `CType(x.Clone(),
            ' MultipleEndpointVariableType)`. Naming a different structure in that CType still
            ' compiles under Option Strict Off but throws InvalidCastException at run time. Worked
            ' example: cloning a record whose Mean1 is {1.5, 2.5} gives a copy with a new Mean1.
            ' Setting `copy.Mean1(0) = 9` then leaves the source's Mean1(0) at 1.5.
            Return Result
        End Function
    End Structure

    ''' <summary>
    ''' Holds a three-level tree: Time and SubTime are arrays of PassMarkovIterType, each of those
    ''' holds a Group array of PassMarkovGrpType, and each of those holds its own arrays. Clone
    ''' copies the whole tree level by level, so the copy shares no array with the source at any
    ''' depth.
    ''' </summary>
    <Serializable()>
    Public Structure PassMarkovType
        Implements ICloneable
        ''' <summary>
        ''' D is the only top-level array in PassMarkovType that holds plain Double values. One
        ''' Array.Clone call in Clone is therefore enough to copy it, while Time and SubTime need
        ''' element-by-element work.
        ''' </summary>
        Dim D() As Double
        Dim NumGroups As Integer
        Dim NumIntervals As Integer
        Dim NumStates As Integer
        Dim NumSubTimes As Integer
        Dim NumTimes As Integer
        ''' <summary>
        ''' Time and SubTime share the element type PassMarkovIterType, and each element owns a
        ''' Group array. Writing `Time(i).Group(k).Hazard = x` changes the stored element in place.
        ''' For Each over Time, however, hands out copies of the elements, so scalar changes made to
        ''' the loop variable do not reach the array. A change made inside the loop variable's Group
        ''' does reach it, because that copy still points at the same Group array.
        ''' </summary>
        Dim Time() As PassMarkovIterType
        Dim SubTime() As PassMarkovIterType
        Dim TimeValue_Renamed As Double
        Dim Haz1 As Double
        Dim Haz2 As Double
        Dim Loss1 As Double
        Dim Loss2 As Double
        Dim DropIn As Double
        Dim NonCompliance As Double
        ''' <summary>
        ''' Scalars are copied by assignment and each array level calls the Clone of the level
        ''' below. A field added to this structure must be added here too, or the copy gets 0 or
        ''' Nothing for it.
        ''' </summary>
        Public Function Clone() As Object Implements ICloneable.Clone
            ' Result starts with every count 0 and every array Nothing, so a source array that is
            ' Nothing is left as Nothing.
            Dim Result As PassMarkovType
            ' A Nothing D leaves Result.D as Nothing. An empty D behaves differently: Clone of a
            ' zero-length array returns a new zero-length array, so the copy gets an empty array
            ' rather than Nothing.
            If D IsNot Nothing Then
                Result.D = CType(D.Clone(), Double())
            End If
            ' These counts are copied as they stand; the Time and SubTime copies below take their
            ' sizes from the source arrays, not from NumTimes or NumSubTimes, so a count that
            ' disagrees with its array still disagrees in the copy.
            Result.NumGroups = NumGroups
            Result.NumIntervals = NumIntervals
            Result.NumStates = NumStates
            Result.NumSubTimes = NumSubTimes
            Result.NumTimes = NumTimes
            ' All four names are Integer: in VB one trailing As in a declaration list applies to
            ' every name in it.
            Dim TimeUpper, i, SubTimeUpper, j As Integer
            ' Array.Clone on Time would copy each PassMarkovIterType by value but leave its Group
            ' array shared with the source, so every element is cloned one at a time instead.
            If Time IsNot Nothing Then
                ' For an empty array GetUpperBound(0) is -1; ReDim with -1 makes an empty array
                ' and the loop does not run, so an empty source gives an empty copy, not Nothing.
                ' Example: 3 elements give upper bound 2, so ReDim Result.Time(2) makes slots 0 to
                ' 2.
                TimeUpper = Time.GetUpperBound(0)
                ' ReDim always makes a zero-based array, so indexes line up with the source only
                ' while Time is zero-based, as every VB array made with Dim or ReDim is.
                ReDim Result.Time(TimeUpper)
                ' Trace for a Time of two elements. TimeUpper is 1, so `ReDim Result.Time(1)`
                ' makes two default elements whose Group arrays are Nothing. The loop then
                ' replaces each element with the unboxed Clone of the matching source element, so
                ' afterwards `Result.Time(0).Group` and `Time(0).Group` are different arrays
                ' holding equal values.
                For i = 0 To TimeUpper
                    ' Element Clone returns Object, so CType unboxes it back to PassMarkovIterType
                    ' before it is stored.
                    Result.Time(i) = CType(Time(i).Clone(), PassMarkovIterType)
                Next
            End If
            ' Same element-by-element copy as Time, for the same reason: each element carries its
            ' own Group array.
            If SubTime IsNot Nothing Then
                ' SubTime is sized from its own array and not from Time. With Time holding 3
                ' elements and SubTime 5, TimeUpper is 2 and SubTimeUpper is 4, so the copies come
                ' out with 3 and 5 elements. Each of the 5 passes calls PassMarkovIterType.Clone,
                ' which in turn makes new Group arrays.
                SubTimeUpper = SubTime.GetUpperBound(0)
                ReDim Result.SubTime(SubTimeUpper)
                For j = 0 To SubTimeUpper
                    Result.SubTime(j) = CType(SubTime(j).Clone(), PassMarkovIterType)
                Next
            End If
            ' These Double scalars are copied after the arrays. That order has no effect, since no
            ' statement in this method reads from Result before the Return.
            Result.TimeValue_Renamed = TimeValue_Renamed
            Result.Haz1 = Haz1
            Result.Haz2 = Haz2
            Result.Loss1 = Loss1
            Result.Loss2 = Loss2
            Result.DropIn = DropIn
            Result.NonCompliance = NonCompliance
            ' By this point every array reachable from Result was made during this call, at the D,
            ' Time, SubTime and Group levels alike. Writing through the returned copy at any depth
            ' therefore leaves the source untouched.
            Return Result
        End Function
    End Structure

    ''' <summary>
    ''' Middle level of the PassMarkovType tree; each element owns its Group array, which is why
    ''' PassMarkovType clones these one at a time.
    ''' </summary>
    <Serializable()>
    Public Structure PassMarkovIterType
        Implements ICloneable
        ''' <summary>
        ''' Group is the only array in PassMarkovIterType. The other eight fields are five Double
        ''' and three Integer scalars, and they travel with the record on any assignment.
        ''' </summary>
        Dim Group() As PassMarkovGrpType
        Dim Phi As Double
        Dim Rho As Double
        Dim Theta As Double
        Dim Gamma As Double
        Dim Neta As Double
        ''' <summary>
        ''' Tm, Interval and Seg are Integer, while Phi through Neta above are Double. Under Option
        ''' Strict Off a Double stored into one of these three rounds half to even: 1.5 becomes 2,
        ''' and 2.5 also becomes 2.
        ''' </summary>
        Dim Tm As Integer
        Dim Interval As Integer
        Dim Seg As Integer
        ''' <summary>
        ''' Group is copied element by element because Array.Clone would leave each
        ''' PassMarkovGrpType's T0, T and OccProb arrays shared between source and copy.
        ''' </summary>
        Public Function Clone() As Object Implements ICloneable.Clone
            ' Result starts with Group Nothing, so a source with Group Nothing gives a copy with
            ' Group Nothing, not an empty array.
            Dim Result As PassMarkovIterType
            ' GroupUpper is assigned only inside the If. When Group is Nothing it stays at its
            ' initial 0 and is never read, so nothing is ReDimmed and Result.Group stays Nothing.
            Dim GroupUpper, i As Integer
            If Group IsNot Nothing Then
                ' An empty Group gives upper bound -1, an empty copy and no loop passes; a Group
                ' of 4 gives upper bound 3 and slots 0 to 3.
                GroupUpper = Group.GetUpperBound(0)
                ReDim Result.Group(GroupUpper)
                ' Each pass calls PassMarkovGrpType.Clone, which builds new T0, T and OccProb
                ' arrays for that group. The CType unboxes the Object so it can be stored in the
                ' typed Group slot; without it, Option Strict Off would still convert at run time,
                ' but only to this one structure type.
                For i = 0 To GroupUpper
                    Result.Group(i) = CType(Group(i).Clone(), PassMarkovGrpType)
                Next
            End If
            Result.Phi = Phi
            Result.Rho = Rho
            Result.Theta = Theta
            Result.Gamma = Gamma
            Result.Neta = Neta
            Result.Tm = Tm
            Result.Interval = Interval
            Result.Seg = Seg
            ' Returning Result boxes it. PassMarkovType.Clone unboxes it straight into the
            ' matching Time or SubTime slot, so the boxed copy is never seen by outside code.
            Return Result
        End Function
    End Structure

    ''' <summary>
    ''' Leaf level of the PassMarkovType tree. Its arrays hold only Double, so Array.Clone on each
    ''' is enough for a copy that shares no storage.
    ''' </summary>
    <Serializable()>
    Public Structure PassMarkovGrpType
        Implements ICloneable
        ''' <summary>
        ''' T0 and OccProb are one-dimensional and T is two-dimensional. Nothing in this record ties
        ''' their lengths to each other or to the counts stored in PassMarkovType. A group can
        ''' therefore hold, say, 4 T0 values and 6 OccProb values.
        ''' </summary>
        Dim T0() As Double
        ''' <summary>
        ''' T is a rectangular array. `T.GetUpperBound(0)` and `T.GetUpperBound(1)` give its two
        ''' upper bounds, and `T.Length` is the product of the two sizes, so a 3 by 5 T has Length
        ''' 15. Reading `T(i)` with a single index does not compile. ReDim Preserve on T may change
        ''' only the second dimension.
        ''' </summary>
        Dim T(,) As Double
        Dim Deaths As Double
        Dim Censors As Double
        Dim Active As Double
        Dim AtRisks As Double
        Dim Hazard As Double
        Dim P As Double
        Dim OccProb() As Double ' holds occupancy probability
        ''' <summary>
        ''' A field added to this structure must be added here too, or the copy gets its default (0
        ''' or Nothing).
        ''' </summary>
        Public Function Clone() As Object Implements ICloneable.Clone
            Dim Result As PassMarkovGrpType
            ' T0, T and OccProb each have their own Nothing guard, so any mix of Nothing and
            ' filled arrays is carried into the copy exactly as it stands in the source.
            If T0 IsNot Nothing Then
                Result.T0 = CType(T0.Clone(), Double())
            End If
            If T IsNot Nothing Then
                ' Clone of a two-dimensional array keeps both dimensions and their bounds, so a 3
                ' by 5 T comes back 3 by 5; the CType target must stay Double(,) to match.
                Result.T = CType(T.Clone(), Double(,))
            End If
            Result.Deaths = Deaths
            Result.Censors = Censors
            Result.Active = Active
            Result.AtRisks = AtRisks
            Result.Hazard = Hazard
            Result.P = P
            If OccProb IsNot Nothing Then
                ' OccProb is copied separately from T0 and T; each of the three gets its own new
                ' array.
                Result.OccProb = CType(OccProb.Clone(), Double())
            End If
            ' The boxed result goes back to PassMarkovIterType.Clone, which unboxes it into a
            ' Group slot. The scalars Deaths through P were copied by plain assignment along the
            ' way.
            Return Result
        End Function
    End Structure

    ''' <summary>
    ''' Clone copies the scalar settings and the per-set and per-stratum arrays it lists; a field
    ''' left out of Clone comes back as 0 or Nothing in the copy.
    ''' </summary>
    <Serializable()>
    Public Structure WinRatioStrataDetailType
        Implements ICloneable
        ''' <summary>
        ''' The first eighteen fields, Alpha through BoundaryCheck, are scalars, and Clone assigns
        ''' all eighteen before any array. Alpha, KpKw, Ptie, PctN1, N, NhK, Power, Sides and
        ''' PowerTrial are Double; the other nine are Integer.
        ''' </summary>
        Dim Alpha As Double
        Dim AltHypo As Integer
        Dim KpKw As Double
        Dim Ptie As Double
        Dim PctN1 As Double
        Dim MaxSets As Integer
        ''' <summary>
        ''' N is Double here, while MaxSets and NumStrata beside it are Integer. Copying N into an
        ''' Integer under Option Strict Off rounds half to even, so 100.5 becomes 100 and 101.5
        ''' becomes 102.
        ''' </summary>
        Dim N As Double
        Dim NhK As Double
        Dim NumStrata As Integer
        Dim MultipleTreatmentSets As Integer
        Dim Power As Double
        ''' <summary>
        ''' Sides is Double in this record, and also in MCcntlPropDetailType, CIOnePropType,
        ''' MCcntlPropType, PASSMCCType and WinRatioStrataType. Records such as KappaType and
        ''' PASSLogRankType declare it Integer. Copying between the two kinds compiles without a
        ''' cast and rounds any fraction.
        ''' </summary>
        Dim Sides As Double
        Dim InAllocP As Integer
        Dim InputSampleSize As Integer
        Dim SolveFor As Integer
        Dim InAllocN As Integer
        Dim PowerTrial As Double
        Dim BoundaryCheck As Integer
        ''' <summary>
        ''' vSA, vNh, vN1, vN2, vSC, vPW, vPL, vWR and vWt are nine separate Double arrays. Nothing
        ''' in this record checks that they have the same length. Clone copies each at whatever
        ''' length it has, including zero.
        ''' </summary>
        Dim vSA() As Double
        Dim vNh() As Double
        Dim vN1() As Double
        Dim vN2() As Double
        Dim vSC() As Double
        Dim vPW() As Double
        Dim vPL() As Double
        Dim vWR() As Double
        Dim vWt() As Double
        Dim SetId() As Double
        Dim ARatio() As Double
        Dim MultSet() As Double
        Dim NCalc() As Double
        ''' <summary>
        ''' NStrata, NiSet, Gcnt and FirstStrataInSet are Integer arrays, unlike the Double arrays
        ''' around them. A Double stored into one of their elements rounds half to even.
        ''' </summary>
        Dim NStrata() As Integer
        Dim Nh() As Double
        Dim N1() As Double
        Dim N2() As Double
        Dim NiSet() As Integer
        Dim Pcnt() As Double
        Dim PcntSet() As Double
        Dim PowerCalc() As Double
        Dim PSet() As Double
        Dim P() As Double
        Dim SDi() As Double
        Dim HRi() As Double
        Dim Gcnt() As Integer
        Dim FirstStrataInSet() As Integer
        ''' <summary>
        ''' SetLab is the record's only String array. After ReDim its elements are Nothing, not
        ''' empty strings. VB's `=` treats Nothing as equal to "", but calling a member such as
        ''' `.Length` on an unset element throws NullReferenceException.
        ''' </summary>
        Dim SetLab() As String
        ''' <summary>
        ''' Scalars are assigned first and arrays second. The order has no effect because no step
        ''' reads back from Result. Every array here holds Double, Integer or String, so Array.Clone
        ''' gives copies whose elements cannot be changed through the source.
        ''' </summary>
        Public Function Clone() As Object Implements ICloneable.Clone
            ' Result starts with every scalar 0 and every array Nothing; a source array that is
            ' Nothing stays Nothing.
            Dim Result As WinRatioStrataDetailType
            Result.Alpha = Alpha
            Result.Ptie = Ptie
            Result.PctN1 = PctN1
            Result.KpKw = KpKw
            Result.AltHypo = AltHypo
            Result.MaxSets = MaxSets
            Result.N = N
            Result.NhK = NhK
            Result.InAllocN = InAllocN
            Result.NumStrata = NumStrata
            Result.MultipleTreatmentSets = MultipleTreatmentSets
            Result.Power = Power
            Result.Sides = Sides
            Result.InAllocP = InAllocP
            Result.InputSampleSize = InputSampleSize
            Result.SolveFor = SolveFor
            Result.PowerTrial = PowerTrial
            Result.BoundaryCheck = BoundaryCheck
            ' From here on each array gets its own guard and its own Array.Clone. Example: a vSA
            ' of {0.2, 0.3} becomes a new {0.2, 0.3} in Result, and `Result.vSA Is vSA` is False.
            If vSA IsNot Nothing Then
                Result.vSA = CType(vSA.Clone(), Double())
            End If
            If vNh IsNot Nothing Then
                Result.vNh = CType(vNh.Clone(), Double())
            End If
            If vN1 IsNot Nothing Then
                Result.vN1 = CType(vN1.Clone(), Double())
            End If
            If vN2 IsNot Nothing Then
                Result.vN2 = CType(vN2.Clone(), Double())
            End If
            If vSC IsNot Nothing Then
                Result.vSC = CType(vSC.Clone(), Double())
            End If
            If vPW IsNot Nothing Then
                Result.vPW = CType(vPW.Clone(), Double())
            End If
            If vPL IsNot Nothing Then
                Result.vPL = CType(vPL.Clone(), Double())
            End If
            If vWR IsNot Nothing Then
                Result.vWR = CType(vWR.Clone(), Double())
            End If
            If vWt IsNot Nothing Then
                Result.vWt = CType(vWt.Clone(), Double())
            End If
            If SetId IsNot Nothing Then
                Result.SetId = CType(SetId.Clone(), Double())
            End If
            If SDi IsNot Nothing Then
                Result.SDi = CType(SDi.Clone(), Double())
            End If
            If ARatio IsNot Nothing Then
                Result.ARatio = CType(ARatio.Clone(), Double())
            End If
            If MultSet IsNot Nothing Then
                Result.MultSet = CType(MultSet.Clone(), Double())
            End If
            If NCalc IsNot Nothing Then
                Result.NCalc = CType(NCalc.Clone(), Double())
            End If
            ' The CType target must match the element type. `NStrata.Clone()` returns an Integer()
            ' inside an Object, and `CType(..., Double())` would compile under Option Strict Off
            ' but throw InvalidCastException. Arrays of different value types never convert into
            ' each other.
            If NStrata IsNot Nothing Then
                Result.NStrata = CType(NStrata.Clone(), Integer())
            End If
            If Nh IsNot Nothing Then
                Result.Nh = CType(Nh.Clone(), Double())
            End If
            If N1 IsNot Nothing Then
                Result.N1 = CType(N1.Clone(), Double())
            End If
            If N2 IsNot Nothing Then
                Result.N2 = CType(N2.Clone(), Double())
            End If
            If NiSet IsNot Nothing Then
                Result.NiSet = CType(NiSet.Clone(), Integer())
            End If
            If Pcnt IsNot Nothing Then
                Result.Pcnt = CType(Pcnt.Clone(), Double())
            End If
            If PcntSet IsNot Nothing Then
                Result.PcntSet = CType(PcntSet.Clone(), Double())
            End If
            If PowerCalc IsNot Nothing Then
                Result.PowerCalc = CType(PowerCalc.Clone(), Double())
            End If
            If PSet IsNot Nothing Then
                Result.PSet = CType(PSet.Clone(), Double())
            End If
            If Gcnt IsNot Nothing Then
                Result.Gcnt = CType(Gcnt.Clone(), Integer())
            End If
            If P IsNot Nothing Then
                Result.P = CType(P.Clone(), Double())
            End If
            If SetLab IsNot Nothing Then
                ' Array.Clone shares the String objects themselves, but .NET strings are
                ' immutable, so changing a label in one copy replaces that element without
                ' touching the other copy.
                Result.SetLab = CType(SetLab.Clone(), String())
            End If
            If FirstStrataInSet IsNot Nothing Then
                Result.FirstStrataInSet = CType(FirstStrataInSet.Clone(), Integer())
            End If
            ' Returned boxed. The caller needs `CType(x.Clone(), WinRatioStrataDetailType)` to use
            ' the copy as the record type.
            Return Result
        End Function
    End Structure

    ''' <summary>
    ''' Clone copies the scalar inputs and the per-group and per-set arrays it lists; a field left
    ''' out of Clone comes back as 0 or Nothing in the copy.
    ''' </summary>
    <Serializable()>
    Public Structure MCcntlPropDetailType
        Implements ICloneable
        ''' <summary>
        ''' Most scalars are declared first and the arrays follow. N and SD are declared after the
        ''' arrays, and Clone likewise copies them near its end. AltHypo, MaxSets, NumGroups,
        ''' MultipleTreatmentSets, InputPower, InputSampleSize, SolveFor, Nsearch and UsedAnM are
        ''' Integer.
        ''' </summary>
        Dim Alpha As Double
        Dim AdjAlpha As Double
        Dim AltHypo As Integer
        Dim Delta As Double
        Dim DU As Double
        Dim DL As Double
        Dim StandardDeviation As Double
        Dim Pev As Double
        Dim COV As Double
        Dim NIM As Double
        Dim P0 As Double
        Dim R0 As Double
        Dim ORR0 As Double
        Dim MaxSets As Integer
        Dim TotalSampleSize As Double
        Dim NBase As Double
        Dim NumGroups As Integer
        Dim MultipleTreatmentSets As Integer
        Dim Power As Double
        ''' <summary>
        ''' Sides is Double here, as in WinRatioStrataDetailType, so a value such as 2 or 1 is held
        ''' as a Double. It becomes an Integer only by conversion, which under Option Strict Off
        ''' happens silently at run time.
        ''' </summary>
        Dim Sides As Double
        ''' <summary>
        ''' InputPower, InputSampleSize and SolveFor are Integer. Under Option Strict Off a Boolean
        ''' assigned to one of them is stored as -1 for True and 0 for False, not as 1.
        ''' </summary>
        Dim InputPower As Integer
        Dim InputSampleSize As Integer
        Dim SolveFor As Integer
        Dim Nsearch As Integer
        Dim M As Double
        Dim UsedAnM As Integer
        Dim KTot As Double
        Dim KBase As Double
        Dim ICC As Double
        ''' <summary>
        ''' The arrays from ARatio onward are independent of each other. Nothing in this record ties
        ''' their lengths to NumGroups or MaxSets. NGroups, NiSet, KiSet, GroupCounts, FirstGrpInSet
        ''' and Gcnt are Integer arrays; SetLab holds Strings; the rest hold Doubles.
        ''' </summary>
        Dim ARatio() As Double
        Dim MultSet() As Double
        Dim NCalc() As Double
        Dim NGroups() As Integer
        Dim GroupSizes() As Double
        Dim NSi() As Double
        Dim Ki() As Double
        Dim Mi() As Double
        Dim ControlSizes() As Double
        Dim NiSet() As Integer
        Dim KiSet() As Integer
        Dim MSet() As Double
        Dim Pcnt() As Double
        Dim PcntSet() As Double
        Dim PowerCalc() As Double
        Dim PSet() As Double
        Dim PevSet() As Double
        Dim Pevi() As Double
        Dim GroupProportions() As Double
        Dim SDset() As Double
        Dim GroupSdValues() As Double
        Dim HRi() As Double
        Dim GroupCounts() As Integer
        Dim FirstGrpInSet() As Integer
        Dim SetLab() As String
        ''' <summary>
        ''' N and SD sit after the arrays in the declaration. Unlike the arrays, they are copied by
        ''' plain assignment in Clone because they are scalars.
        ''' </summary>
        Dim N As Double
        Dim SD As Double
        Dim Ni() As Double
        Dim Nc() As Double
        Dim P() As Double
        Dim Gcnt() As Integer
        Dim SDi() As Double
        ''' <summary>
        ''' Every array copied here holds Double, Integer or String, so Array.Clone yields arrays
        ''' whose contents cannot be altered through the source.
        ''' </summary>
        Public Function Clone() As Object Implements ICloneable.Clone
            ' Result starts with every field at 0 or Nothing; a source array that is Nothing stays
            ' Nothing in the copy.
            Dim Result As MCcntlPropDetailType
            ' The scalars are copied first, in an order different from the declaration. That makes
            ' no difference, since each statement writes one field of Result and reads only from
            ' the source.
            Result.Alpha = Alpha
            Result.Delta = Delta
            Result.DU = DU
            Result.DL = DL
            Result.R0 = R0
            Result.P0 = P0
            Result.M = M
            Result.KTot = KTot
            Result.M = M
            Result.StandardDeviation = StandardDeviation
            Result.COV = COV
            Result.NIM = NIM
            Result.UsedAnM = UsedAnM
            Result.ORR0 = ORR0
            Result.AdjAlpha = AdjAlpha
            Result.AltHypo = AltHypo
            Result.MaxSets = MaxSets
            Result.TotalSampleSize = TotalSampleSize
            Result.NBase = NBase
            Result.Nsearch = Nsearch
            Result.NumGroups = NumGroups
            Result.MultipleTreatmentSets = MultipleTreatmentSets
            Result.Power = Power
            Result.Sides = Sides
            Result.InputPower = InputPower
            Result.InputSampleSize = InputSampleSize
            Result.SolveFor = SolveFor
            Result.M = M
            Result.KTot = KTot
            Result.KBase = KBase
            Result.ICC = ICC
            ' The array copies do not follow declaration order either. Each guard and copy stands
            ' alone, so moving one does not affect the others.
            If MSet IsNot Nothing Then
                Result.MSet = CType(MSet.Clone(), Double())
            End If
            ' KiSet is Integer, so its target is Integer(). The same rule holds for NGroups,
            ' NiSet, GroupCounts, FirstGrpInSet and Gcnt below.
            If KiSet IsNot Nothing Then
                Result.KiSet = CType(KiSet.Clone(), Integer())
            End If
            If GroupSdValues IsNot Nothing Then
                Result.GroupSdValues = CType(GroupSdValues.Clone(), Double())
            End If
            If GroupSdValues IsNot Nothing Then
                Result.GroupSdValues = CType(GroupSdValues.Clone(), Double())
            End If
            If SDset IsNot Nothing Then
                Result.SDset = CType(SDset.Clone(), Double())
            End If
            If ARatio IsNot Nothing Then
                Result.ARatio = CType(ARatio.Clone(), Double())
            End If
            If MultSet IsNot Nothing Then
                Result.MultSet = CType(MultSet.Clone(), Double())
            End If
            If NCalc IsNot Nothing Then
                Result.NCalc = CType(NCalc.Clone(), Double())
            End If
            If NGroups IsNot Nothing Then
                Result.NGroups = CType(NGroups.Clone(), Integer())
            End If
            If Mi IsNot Nothing Then
                Result.Mi = CType(Mi.Clone(), Double())
            End If
            If Ki IsNot Nothing Then
                Result.Ki = CType(Ki.Clone(), Double())
            End If
            If GroupSizes IsNot Nothing Then
                Result.GroupSizes = CType(GroupSizes.Clone(), Double())
            End If
            If NSi IsNot Nothing Then
                Result.NSi = CType(NSi.Clone(), Double())
            End If
            If ControlSizes IsNot Nothing Then
                Result.ControlSizes = CType(ControlSizes.Clone(), Double())
            End If
            If NiSet IsNot Nothing Then
                Result.NiSet = CType(NiSet.Clone(), Integer())
            End If
            If Pcnt IsNot Nothing Then
                Result.Pcnt = CType(Pcnt.Clone(), Double())
            End If
            If PcntSet IsNot Nothing Then
                Result.PcntSet = CType(PcntSet.Clone(), Double())
            End If
            If PowerCalc IsNot Nothing Then
                Result.PowerCalc = CType(PowerCalc.Clone(), Double())
            End If
            If PSet IsNot Nothing Then
                Result.PSet = CType(PSet.Clone(), Double())
            End If
            If GroupCounts IsNot Nothing Then
                Result.GroupCounts = CType(GroupCounts.Clone(), Integer())
            End If
            If GroupProportions IsNot Nothing Then
                Result.GroupProportions = CType(GroupProportions.Clone(), Double())
            End If
            If SetLab IsNot Nothing Then
                ' The label strings are shared after Array.Clone, which has no effect on either
                ' copy because strings cannot be modified in place.
                Result.SetLab = CType(SetLab.Clone(), String())
            End If
            If FirstGrpInSet IsNot Nothing Then
                Result.FirstGrpInSet = CType(FirstGrpInSet.Clone(), Integer())
            End If
            If PevSet IsNot Nothing Then
                Result.PevSet = CType(PevSet.Clone(), Double())
            End If
            If Pevi IsNot Nothing Then
                Result.Pevi = CType(Pevi.Clone(), Double())
            End If
            Result.N = N
            Result.SD = SD
            ' From here the single-line If form is used. It behaves exactly like the block form
            ' above: one guard and one copy per array, with a Nothing source giving Nothing in
            ' Result.
            If Ni IsNot Nothing Then Result.Ni = CType(Ni.Clone(), Double())
            If Nc IsNot Nothing Then Result.Nc = CType(Nc.Clone(), Double())
            If P IsNot Nothing Then Result.P = CType(P.Clone(), Double())
            If Gcnt IsNot Nothing Then Result.Gcnt = CType(Gcnt.Clone(), Integer())
            If SDi IsNot Nothing Then Result.SDi = CType(SDi.Clone(), Double())
            ' Boxed on return. Under Option Strict Off, reading `.Alpha` directly from the Object
            ' result is resolved by late binding at run time, so callers normally CType it back to
            ' MCcntlPropDetailType first.
            Return Result
        End Function
    End Structure

    ''' <summary>
    ''' Has no Clone and holds only scalars, so plain assignment already gives a fully independent
    ''' copy.
    ''' </summary>
    <Serializable()>
    Public Structure MALoopParmsType
        ''' <summary>
        ''' Lower and Upper are Double. InitDefaults sets them to 2 and to Globals.MaxIterations2. A
        ''' record made with Dim and never passed through InitDefaults has both at 0.
        ''' </summary>
        Dim Lower As Double
        Dim Upper As Double
        ''' <summary>
        ''' iter and Finish are Integer and are 0 both in a new record and after InitDefaults.
        ''' InitDefaults therefore changes them only on a record that has already been used.
        ''' </summary>
        Dim iter As Integer
        Dim Finish As Integer
        ''' <summary>
        ''' LogicType is an Integer that InitDefaults always sets to the same value, 2, whatever it
        ''' held before.
        ''' </summary>
        Dim LogicType As Integer
        Dim ParmDbl As Double
        ''' <summary>
        ''' Old1 and Old2 start at 0 in a new record and at -1.7E+308 after InitDefaults. Code that
        ''' reads them before InitDefaults runs sees 0.
        ''' </summary>
        Dim Old1 As Double
        Dim Old2 As Double
        Dim MinPower As Double
        Dim TrialNt As Double
        ''' <summary>
        ''' Resets Lower, Upper, iter, Finish, LogicType, Old1, Old2 and TrialNt. ParmDbl and
        ''' MinPower are left as they are: 0 on a new record, their last values on a reused one.
        ''' </summary>
        Public Sub InitDefaults()
            ' InitDefaults writes through Me. On a Structure that changes the variable it was
            ' called on, including an array element called as `arr(i).InitDefaults()`. Calling it
            ' on the loop variable of a For Each, or on any other copy, leaves the original record
            ' unchanged.
            Lower = 2
            ' Reads Globals.MaxIterations2 once, when InitDefaults runs; a later change to that
            ' global does not reach this record until InitDefaults is called again.
            Upper = Globals.MaxIterations2
            ' iter goes back to 0 on every call, whatever a previous run left in it.
            iter = 0
            Finish = 0
            ' Every call stores 2, so LogicType does not depend on any earlier state of the
            ' record.
            LogicType = 2
            ' -1.7E+308 lies just above the most negative finite Double (about -1.797E+308), so
            ' any finite result compares greater than these starting values.
            Old1 = -1.7E+308
            Old2 = -1.7E+308
            ' TrialNt is the last field reset. ParmDbl and MinPower, declared between the reset
            ' fields, are skipped and keep whatever they held.
            TrialNt = 0
        End Sub
    End Structure

    ''' <summary>
    ''' All arrays here hold Double or Integer, so Clone's per-array Array.Clone gives a copy that
    ''' shares no storage with the source.
    ''' </summary>
    <Serializable()>
    Public Structure FlemingMultiStageType
        Implements ICloneable
        ''' <summary>
        ''' ASN_P0, ASN_P1, P0, P1 and N are Double scalars. Clone copies them first, in declaration
        ''' order.
        ''' </summary>
        Dim ASN_P0 As Double
        Dim ASN_P1 As Double
        Dim P0 As Double
        Dim P1 As Double
        Dim N As Double
        ''' <summary>
        ''' Ni, NMult and NPcnt are Double arrays. Nothing in the record makes them equal in length
        ''' or ties any of them to N.
        ''' </summary>
        Dim Ni() As Double
        Dim NMult() As Double
        Dim NPcnt() As Double
        Dim Alpha As Double
        Dim Power As Double
        Dim ActualAlpha As Double
        Dim ActualPower As Double
        ''' <summary>
        ''' Ag and Rg are the record's Integer arrays, and Clone casts them back to Integer().
        ''' Example: Ag = {0, 1, 3} clones into a new {0, 1, 3}, and setting `Result.Ag(2) = 4`
        ''' leaves the source's Ag(2) at 3.
        ''' </summary>
        Dim Ag() As Integer
        Dim Rg() As Integer
        ''' <summary>
        ''' CalcCheck is an Integer scalar. Clone copies it together with Alpha, Power, ActualAlpha
        ''' and ActualPower, between the two groups of arrays.
        ''' </summary>
        Dim CalcCheck As Integer
        ''' <summary>
        ''' Result starts with every field at 0 or Nothing; a source array that is Nothing stays
        ''' Nothing, and a field missing from this method comes back as its default.
        ''' </summary>
        Public Function Clone() As Object Implements ICloneable.Clone
            Dim Result As FlemingMultiStageType
            Result.ASN_P0 = ASN_P0
            Result.ASN_P1 = ASN_P1
            Result.P0 = P0
            Result.P1 = P1
            Result.N = N
            ' Ni, NMult and NPcnt each have their own guard, so one of them being Nothing does not
            ' affect the copying of the others.
            If Ni IsNot Nothing Then
                Result.Ni = CType(Ni.Clone(), Double())
            End If
            If NMult IsNot Nothing Then
                Result.NMult = CType(NMult.Clone(), Double())
            End If
            If NPcnt IsNot Nothing Then
                Result.NPcnt = CType(NPcnt.Clone(), Double())
            End If
            Result.Alpha = Alpha
            Result.Power = Power
            Result.ActualAlpha = ActualAlpha
            Result.ActualPower = ActualPower
            ' Scalars and arrays are interleaved in this method. No step reads from Result, so the
            ' order does not matter.
            Result.CalcCheck = CalcCheck
            If Ag IsNot Nothing Then
                Result.Ag = CType(Ag.Clone(), Integer())
            End If
            If Rg IsNot Nothing Then
                Result.Rg = CType(Rg.Clone(), Integer())
            End If
            ' Boxed on return; `CType(x.Clone(), FlemingMultiStageType)` recovers the record.
            Return Result
        End Function
    End Structure

    ''' <summary>
    ''' Holds only value-type fields, so plain assignment gives the same independent copy that Clone
    ''' does.
    ''' </summary>
    <Serializable()>
    Public Structure SurvivalHazardType
        Implements ICloneable
        ''' <summary>
        ''' StartTime and SurvTime are Double and the other three fields are Integer. Clone copies
        ''' all five, and plain assignment copies all five just as well.
        ''' </summary>
        Dim StartTime As Double
        Dim SurvTime As Double
        Dim Event1Censor0 As Integer
        Dim HasStarted As Integer
        Dim IsPatient As Integer
        ''' <summary>
        ''' Clone is Friend, so outside this assembly it can be called only through an ICloneable
        ''' reference.
        ''' </summary>
        Friend Function Clone() As Object Implements ICloneable.Clone
            ' Result starts with all five fields at 0. Every field is then overwritten, so no
            ' default value survives into the copy.
            Dim Result As SurvivalHazardType
            Result.StartTime = StartTime
            Result.SurvTime = SurvTime
            Result.Event1Censor0 = Event1Censor0
            Result.HasStarted = HasStarted
            Result.IsPatient = IsPatient
            ' Returned boxed. Through an ICloneable reference, `CType(obj.Clone(),
            ' SurvivalHazardType)` gets the record back.
            Return Result
        End Function
    End Structure

    ''' <summary>
    ''' A single Double field. A new record holds 0, and assignment copies the value in full.
    ''' </summary>
    <Serializable()>
    Public Structure AccrualType
        Dim something As Double
    End Structure

    ''' <summary>
    ''' Holds Double, Integer and String fields plus C, Dropout and P. The String fields start as
    ''' Nothing and the numbers at 0, and the record has no array fields.
    ''' </summary>
    <Serializable()>
    Public Structure BayesianType
        Dim Alpha As Double
        Dim AB As Double
        ''' <summary>
        ''' AlphaStr and Alpha are separate fields, and so are BetaStr and Beta. Nothing here
        ''' converts one into the other, so each must be set on its own. Under Option Strict Off,
        ''' assigning a non-numeric string to Alpha compiles but throws InvalidCastException.
        ''' </summary>
        Dim AlphaStr As String
        Dim AltHypo As Integer
        Dim Beta As Double
        Dim BetaStr As String
        Dim C As PanelObjects.PassChartType
        Dim DecimalMeans As Integer
        Dim DecimalRptProbs As Integer
        Dim DecimalPower As Integer
        Dim DecimalAlpha As Integer
        Dim DecimalRatio As Integer
        Dim DecimalPercent As Integer
        Dim DecimalTargetPower As Integer
        Dim DecimalPlotPower As Integer
        Dim DecimalPlotAlpha As Integer
        Dim Grouping As Integer
        Dim HortAxis As Integer
        Dim Hypostr As String
        ''' <summary>
        ''' AlphaB, BetaB, AlphaF and BetaF are four more independent Doubles. Nothing in the record
        ''' derives them from Alpha or Beta.
        ''' </summary>
        Dim AlphaB As Double
        Dim BetaB As Double
        Dim AlphaF As Double
        Dim BetaF As Double
        Dim Theta As Double
        Dim P1 As Double
        Dim P2 As Double
        Dim N As Double
        Dim Dropout As DropoutTables.DropoutType
        Dim P As PanelObjects.PassPlotType
        Dim Power As Double
        Dim ShowCompare As Integer
        Dim ShowDefs As Integer
        Dim ShowReports As Integer
        Dim ShowRef As Integer
        Dim SolveFor As Integer
        Dim Statement As Integer
        Dim TestType As Integer
    End Structure

    ''' <summary>
    ''' Apart from C, Dropout and P, every field is Double or Integer. The record has no arrays, and
    ''' a new one has all its numbers at 0.
    ''' </summary>
    <Serializable()>
    Public Structure BlandAltmanType
        Dim DeltaOrP1 As Integer
        Dim C As PanelObjects.PassChartType
        Dim Grouping As Integer
        Dim HortAxis As Integer
        Dim Power As Double
        Dim PowerTrial As Double
        Dim Alpha As Double
        Dim LoAP As Double
        Dim CP0 As Double
        Dim CP1 As Double
        Dim CLLoA As Double
        Dim CLCI As Double
        Dim Mu As Double
        Dim N As Double
        Dim Delta As Double
        Dim D As Double
        Dim SD As Double
        Dim Gam As Double
        Dim Dropout As DropoutTables.DropoutType
        Dim P As PanelObjects.PassPlotType
        Dim ShowCompare As Integer
        Dim ShowDefs As Integer
        Dim ShowReports As Integer
        Dim ShowRef As Integer
        Dim SolveFor As Integer
        Dim Statement As Integer
    End Structure

    ''' <summary>
    ''' Three Double fields and one Integer. Assignment gives a fully independent copy, and a new
    ''' record holds all zeros.
    ''' </summary>
    <Serializable()>
    Public Structure BridgingSenseDetailType
        Dim DL As Double
        Dim Rm As Double
        Dim Rs As Double
        Dim Iter As Integer
    End Structure

    ''' <summary>
    ''' RmStr and RsStr are the only String fields. The other scalars are Integer. J and RptActive
    ''' are the record's arrays, and any assignment of the record shares them.
    ''' </summary>
    <Serializable()>
    Public Structure BridgingSenseType
        Dim RmStr As String
        Dim RsStr As String
        Dim SolveFor As Integer
        Dim HortAxis As Integer
        Dim Grouping As Integer
        Dim Search As Integer
        Dim Statement As Integer
        Dim RptNumber As Integer
        Dim ShowReports As Integer
        Dim ShowDefs As Integer
        Dim ShowDetail As Integer
        Dim ShowRef As Integer
        Dim DecimalRptProbs As Integer
        Dim DecimalMeans As Integer
        Dim DecimalES As Integer
        Dim DecimalRatio As Integer
        Dim DecimalTime As Integer
        Dim DecimalBound As Integer
        Dim DecimalInfo As Integer
        Dim C As PanelObjects.PassChartType
        Dim P As PanelObjects.PassPlotType
        ''' <summary>
        ''' J starts as Nothing and needs ReDim before use. ReDim Preserve on a five-dimensional
        ''' array may change only the last dimension; changing any other one fails at run time.
        ''' </summary>
        Dim J(,,,,) As StatisticsModule.TableCell
        ''' <summary>
        ''' RptActive and NumRptColumns are separate fields. Nothing here sets the count from
        ''' RptActive's length, so the two can disagree.
        ''' </summary>
        Dim RptActive() As Integer
        Dim NumRptColumns As Integer
    End Structure

    ''' <summary>
    ''' Mostly Strings and Integers, with Sim1, Dropout, C and P typed from other modules. RptActive
    ''' and J are its only arrays. Sides is Double here while NumInt and Method are Integer.
    ''' </summary>
    <Serializable()>
    Public Structure CIOnePropType
        Dim Sim1 As PanelObjects.PairEntry
        Dim SType As Integer
        Dim Mean1Str As String
        Dim Mean2Str As String
        Dim Sigma1str As String
        Dim Sigma2str As String
        Dim UseR As Integer
        Dim TestType As Integer
        Dim TestName0 As String
        Dim TestName1 As String
        Dim TestName As String
        Dim PrevStr As String
        Dim HighMeans As Integer
        Dim CC As Integer
        Dim CC1 As Integer
        Dim SearchType As Integer
        Dim WidthStr As String
        Dim BEHStr As String
        Dim BALstr As String
        Dim APstr As String
        Dim PctileStr As String
        Dim SDStr As String
        Dim P0Str As String
        Dim PrecStr As String
        Dim PrecProbStr As String
        Dim SDSource As Integer
        ''' <summary>
        ''' SDSS, Sides, Atom, PopN and B0 are the Double scalars among the many String inputs.
        ''' Nothing converts a String field such as SDStr into SDSS.
        ''' </summary>
        Dim SDSS As Double
        Dim Sides As Double
        Dim NumInt As Integer
        Dim Atom As Double
        Dim Pstr As String
        Dim P1Str As String
        Dim RSquaredstr As String
        Dim PopN As Double
        Dim B0 As Double
        Dim DiffStr As String
        Dim SXstr As String
        Dim SYstr As String
        Dim Method As Integer
        Dim AlphaStr As String
        Dim BetaStr As String
        Dim Nstr As String
        Dim N1Str As String
        Dim N2Str As String
        Dim Dropout As DropoutTables.DropoutType
        Dim SigmasKnown As Integer
        Dim SigmasEqual As Integer
        Dim NsEqual As Integer
        Dim AltHypo As Integer
        Dim Nonparm As Integer
        Dim SolveFor As Integer
        Dim SolveType As Integer
        Dim HortAxis As Integer
        Dim Grouping As Integer
        Dim Search As Integer
        Dim Statement As Integer
        Dim ShowReports As Integer
        Dim ShowDefs As Integer
        Dim ShowDetail As Integer
        Dim ShowRef As Integer
        Dim DecimalRptProbs As Integer
        Dim DecimalMeans As Integer
        Dim DecimalES As Integer
        Dim DecimalRatio As Integer
        Dim DecimalTime As Integer
        Dim DecimalBound As Integer
        Dim DecimalInfo As Integer
        Dim RptActive() As Integer
        ''' <summary>
        ''' J has five dimensions. `ReDim J(1, 2, 3, 4, 5)` makes 2*3*4*5*6 = 720 cells, and every
        ''' element access needs five indexes. Like RptActive, it is Nothing in a new record.
        ''' </summary>
        Dim J(,,,,) As StatisticsModule.TableCell
        Dim NumRptColumns As Integer
        Dim C As PanelObjects.PassChartType
        Dim P As PanelObjects.PassPlotType
    End Structure

    ''' <summary>
    ''' No arrays. Every field is a String, an Integer or one of Dropout, C and P, so a new record
    ''' has Nothing in its strings and 0 in its Integers.
    ''' </summary>
    <Serializable()>
    Public Structure CI_CpType
        Dim CpStr As String
        Dim TestType As Integer
        Dim WidthStr As String
        Dim CCStr As String
        Dim NStr As String
        Dim Dropout As DropoutTables.DropoutType
        Dim AltHypo As Integer
        Dim SolveFor As Integer
        Dim HortAxis As Integer
        Dim Grouping As Integer
        Dim Search As Integer
        Dim Statement As Integer
        Dim ShowReports As Integer
        Dim ShowDefs As Integer
        Dim ShowDetail As Integer
        Dim ShowRef As Integer
        Dim DecimalRptProbs As Integer
        Dim DecimalMeans As Integer
        Dim DecimalES As Integer
        Dim DecimalRatio As Integer
        Dim DecimalTime As Integer
        Dim DecimalBound As Integer
        Dim DecimalInfo As Integer
        Dim C As PanelObjects.PassChartType
        Dim P As PanelObjects.PassPlotType
    End Structure

    ''' <summary>
    ''' PercentCensor is the only Double. The rest are Strings, Integers, C, P and the two arrays J
    ''' and RptActive.
    ''' </summary>
    <Serializable()>
    Public Structure CI_ExponentialType
        Dim MeanStr As String
        Dim PropEventStr As String
        Dim PctileStr As String
        Dim TimeStr As String
        Dim TestType As Integer
        Dim WidthStr As String
        Dim HzRtStr As String
        Dim PercentCensor As Double
        Dim CCStr As String
        Dim EventsStr As String
        Dim AltHypo As Integer
        Dim SolveFor As Integer
        Dim SolveType As Integer
        Dim HortAxis As Integer
        Dim Grouping As Integer
        Dim Search As Integer
        Dim Statement As Integer
        Dim RptNumber As Integer
        Dim ShowReports As Integer
        Dim ShowDefs As Integer
        Dim ShowDetail As Integer
        Dim ShowRef As Integer
        Dim DecimalRptProbs As Integer
        Dim DecimalMeans As Integer
        Dim DecimalES As Integer
        Dim DecimalRatio As Integer
        Dim DecimalTime As Integer
        Dim DecimalBound As Integer
        Dim DecimalInfo As Integer
        Dim C As PanelObjects.PassChartType
        Dim P As PanelObjects.PassPlotType
        ''' <summary>
        ''' Five dimensions again. `J.GetUpperBound(4)` gives the last dimension's bound and
        ''' `J.Rank` is 5, but both throw NullReferenceException while J is still Nothing.
        ''' </summary>
        Dim J(,,,,) As StatisticsModule.TableCell
        Dim RptActive() As Integer
        Dim NumRptColumns As Integer
    End Structure

    ''' <summary>
    ''' All thirteen fields are scalars: eleven Double plus Finish and Iter as Integer. Assignment
    ''' copies the whole record.
    ''' </summary>
    <Serializable()>
    Public Structure CI_WeibullShapeType
        Dim Events As Double
        Dim N As Double
        Dim CL As Double
        Dim CC As Double
        Dim HalfWidth As Double
        Dim Width As Double
        Dim WidthTrial As Double
        Dim PropCensored As Double
        ''' <summary>
        ''' Old1 and Old2 start at 0 here. No method in this record sets them to -1.7E+308 the way
        ''' MALoopParmsType.InitDefaults does.
        ''' </summary>
        Dim Old1 As Double
        Dim Old2 As Double
        Dim Finish As Integer
        Dim Iter As Integer
        Dim C22 As Double
    End Structure

    ''' <summary>
    ''' Every field is a Double or Integer scalar. Assignment copies the record fully, and a new
    ''' record is all zeros.
    ''' </summary>
    <Serializable()>
    Public Structure CRCountDetailType
        Dim Alpha As Double
        Dim AltHypo As Integer
        Dim Beta As Double
        Dim BetaTrial As Double
        Dim CSAve As Double
        Dim CSCV As Double
        Dim D As Double
        Dim D0 As Double
        Dim D1 As Double
        Dim Finish As Integer
        Dim iter As Integer
        ''' <summary>
        ''' J here is a plain Integer, not the five-dimensional TableCell array that several other
        ''' records declare under the same name.
        ''' </summary>
        Dim J As Integer
        Dim N As Double
        Dim N1 As Double
        Dim N2 As Double
        Dim K As Double
        Dim K1 As Double
        Dim K2 As Double
        Dim KK2 As Double
        Dim L1 As Double
        Dim L10 As Double
        Dim L11 As Double
        Dim L2 As Double
        Dim L1orD As Double
        Dim L1orDFlag As Integer
        Dim MM2 As Double
        Dim NumClusters As Integer
        Dim Old1 As Double
        Dim Old2 As Double
        Dim Power As Double
        Dim PowerTrial As Double
        Dim R0 As Double
        Dim R1 As Double
        Dim Rho As Double
        Dim RVal As Double
        Dim VE0 As Double
        Dim VE1 As Double
    End Structure

    ''' <summary>
    ''' T holds Prop1TestType elements, which contain only Integer, Double and String fields.
    ''' Array.Clone on T would therefore give elements that cannot be changed through the source.
    ''' Plain assignment of this record still shares T and NumVars.
    ''' </summary>
    <Serializable()>
    Public Structure CRCountType
        ''' <summary>
        ''' NumTests is stored apart from T. Nothing here sets it from T's length, so code that
        ''' loops to NumTests relies on T having at least that many elements.
        ''' </summary>
        Dim NumTests As Integer
        Dim T() As Prop1TestType
        Dim AlphaStr As String
        Dim BetaStr As String
        Dim K1str As String
        Dim K2str As String
        Dim L1orDStr As String
        Dim L11orD1Str As String
        Dim L10orD0Str As String
        Dim L2Str As String
        Dim CSAveStr As String
        Dim CSCVStr As String
        Dim ICCstr As String
        ''' <summary>
        ''' Alpha and Beta sit beside AlphaStr and BetaStr as separate fields. A change to one of
        ''' the pair does not reach the other.
        ''' </summary>
        Dim Alpha As Double
        ''' <summary>
        ''' Enum fields start at 0 in a new record, whether or not the enum names a member with that
        ''' value.
        ''' </summary>
        Dim AltHypo As Pass2023.Enums._AltHypo
        Dim AltHypo2 As Pass2023.Enums._AltHypo2
        Dim AltHypoDirection As Pass2023.Enums._AltHypoDirection2
        Dim Beta As Double
        Dim C As PanelObjects.PassChartType
        Dim CC As Integer
        Dim CC1 As Integer
        Dim ComputeAllTests As Integer
        Dim DecimalNMeans As Integer
        Dim DecimalNs As Integer
        Dim DecimalRptProbs As Integer
        Dim DecimalPower As Integer
        Dim DecimalAlpha As Integer
        Dim DecimalRatio As Integer
        Dim DecimalM As Integer
        Dim DecimalPercent As Integer
        Dim DecimalTargetPower As Integer
        Dim DecimalOther As Integer
        Dim DecimalN As Integer
        Dim DecimalRho As Integer
        Dim DecimalR As Integer
        Dim DecimalDelta As Integer
        Dim DecimalSigma As Integer
        Dim DecimalK As Integer
        Dim DecimalNSD As Integer
        Dim DecimalNCV As Integer
        Dim DecimalPctN As Integer
        Dim DecimalPlotPower As Integer
        Dim DecimalPlotAlpha As Integer
        Dim DecimalPlotProps As Integer
        Dim DecimalPlotDiff As Integer
        Dim DecimalPlotD_R_OR As Integer
        Dim DecimalPlotRatio As Integer
        Dim DecimalPlotOddsRatio As Integer
        Dim DecimalPlotM As Integer
        Dim DecimalPlotK As Integer
        Dim DecimalPlotRho As Integer
        Dim DecimalPlotPercent1 As Integer
        Dim DecimalPlotOther As Integer
        Dim EqualNs As Integer
        Dim F2 As Double
        Dim Grouping As Integer
        Dim HortAxis As Integer
        Dim Hypostr As String
        Dim Hypostr0 As String
        Dim Lambda As Double
        Dim L1orDFlag As Integer
        Dim N As Double
        Dim Dropout As DropoutTables.DropoutType
        Dim NumDF As Double
        Dim NumStrata As Integer
        Dim NumVars() As Integer
        Dim P As PanelObjects.PassPlotType
        Dim Power As Double
        Dim PropTypeLabel As String
        Dim Search As Integer
        Dim ShowCompare As Integer
        Dim ShowDefs As Integer
        Dim ShowRef As Integer
        Dim ShowReports As Integer
        Dim ShowPowerAlphaReport As Integer
        Dim SolveFor As Integer
        Dim Statement As Integer
        Dim TestType As Integer
        Dim UseR As Integer
        Dim WhichTest As Integer    ' 1 = L1, 2 = L Diff
    End Structure

    ''' <summary>
    ''' Integer, Double and String scalars, plus NumVars, C and P. NumVars is the record's only
    ''' array.
    ''' </summary>
    <Serializable()>
    Public Structure CRERType
        Dim ActAlpha As Double
        Dim Active As Integer
        Dim Alpha As Double
        Dim AlphaStr As String
        Dim AltHypo As Integer
        Dim Beta As Double
        Dim BetaTrial As Double
        Dim BetaStr As String
        Dim C As PanelObjects.PassChartType
        Dim CC As Integer
        Dim CC1 As Integer
        Dim Cov1Str As String
        Dim Cov2Str As String
        Dim S1Str As String
        Dim S2Str As String
        Dim DecimalNs As Integer
        Dim DecimalPower As Integer
        Dim DecimalAlpha As Integer
        Dim DecimalLambda As Integer
        Dim DecimalRatio As Integer
        Dim DecimalCOV As Integer
        Dim DecimalM As Integer
        Dim Df1 As Double
        Dim Df2 As Double
        Dim L1Str As String
        Dim Grouping As Integer
        Dim HortAxis As Integer
        Dim KiStr As String
        Dim MiStr As String
        Dim N As Double
        Dim Name As String
        Dim NumVars() As Integer
        Dim P As PanelObjects.PassPlotType
        Dim ParmType As Integer
        Dim Power As Double
        Dim PowerTrial As Double
        Dim PowerStr As String
        Dim DiffStr As String
        Dim RatioStr As String
        Dim RateType As Integer
        Dim Search As Integer
        Dim ShortName As String
        Dim ShowDefs As Integer
        Dim ShowRef As Integer
        Dim ShowReports As Integer
        Dim L2Str As String
        Dim SolveFor As Integer
        Dim Statement As Integer
    End Structure

    ''' <summary>
    ''' Twenty-five scalar fields; only AltHypo and RateType are Integer. Assignment gives an
    ''' independent copy.
    ''' </summary>
    <Serializable()>
    Public Structure CREvRtType
        Dim Alpha As Double
        Dim AltHypo As Integer
        Dim Beta As Double
        Dim BetaTrial As Double
        Dim CVM As Double
        Dim Cov1 As Double
        Dim Cov2 As Double
        Dim CCov2 As Double
        Dim SD1 As Double
        Dim SD2 As Double
        Dim Diff As Double
        Dim L1 As Double
        Dim L2 As Double
        Dim K As Double
        Dim Ki As Double
        Dim KK2 As Double
        Dim MM2 As Double
        Dim M As Double
        Dim N As Double
        Dim N1 As Double
        Dim N2 As Double
        Dim Power As Double
        Dim PowerTrial As Double
        Dim RateType As Integer
        Dim Ratio As Double
    End Structure

    ''' <summary>
    ''' Holds many Integer fields beside the String inputs and a few Doubles. NumVars is the only
    ''' array, and Dropout, C and P are typed from other modules.
    ''' </summary>
    <Serializable()>
    Public Structure CRM2Type
        Dim ActAlpha As Double
        Dim Active As Integer
        Dim Alpha As Double
        Dim AlphaStr As String
        Dim AltHypo As Integer
        Dim Beta As Double
        Dim BetaTrial As Double
        Dim BetaStr As String
        Dim C As PanelObjects.PassChartType
        Dim CC As Integer
        Dim CC1 As Integer
        Dim ComputeAllTests As Integer
        Dim COVStr As String
        Dim CV2Str As String
        Dim DecimalMeans As Integer
        Dim DecimalNs As Integer
        Dim DecimalRptProbs As Integer
        Dim DecimalCL As Integer
        Dim DecimalHW As Integer
        Dim DecimalK As Integer
        Dim DecimalPower As Integer
        Dim DecimalAlpha As Integer
        Dim DecimalDelta As Integer
        Dim DecimalRho As Integer
        Dim DecimalSigma As Integer
        Dim DecimalP As Integer
        Dim DecimalCOV As Integer
        Dim DecimalS1S2 As Integer
        Dim DecimalHR As Integer
        Dim DecimalM As Integer
        Dim DecimalPlotPower As Integer
        Dim DecimalPlotAlpha As Integer
        Dim DecimalPlotCOV As Integer
        Dim DecimalPlotDelta As Integer
        Dim DecimalPlotRho As Integer
        Dim DecimalPlotSigma As Integer
        Dim DecimalPlotHR As Integer
        Dim DecimalPlotS1S2 As Integer
        Dim DecimalPlotM As Integer
        Dim Df1 As Double
        Dim Df2 As Double
        Dim DeltaStr As String
        Dim Dropout As DropoutTables.DropoutType
        Dim ELStr As String
        Dim EUStr As String
        Dim Epsilonstr As String
        Dim EqualNs As Integer
        Dim Grouping As Integer
        Dim HighMeans As Integer
        Dim HortAxis As Integer
        Dim HRStr As String
        Dim Hypostr As String
        Dim K1Str As String
        Dim K2Str As String
        Dim Lambda As Double
        Dim LimitsEqual As Integer
        Dim M1Str As String
        Dim M2Str As String
        Dim N As Double
        Dim Name As String
        Dim N1Str As String
        Dim N2Str As String
        Dim NStr As String
        Dim NIMstr As String
        ''' <summary>
        ''' NumDF is Double while NumStrata beside it is Integer. Copying NumDF into NumStrata under
        ''' Option Strict Off rounds half to even.
        ''' </summary>
        Dim NumDF As Double
        Dim NumStrata As Integer
        Dim NumVars() As Integer
        Dim P As PanelObjects.PassPlotType
        Dim ParmType As Integer
        Dim Power As Double
        Dim PowerTrial As Double
        Dim PowerStr As String
        Dim RhoStr As String
        Dim Search As Integer
        Dim ShortName As String
        Dim ShowCompare As Integer
        Dim ShowDefs As Integer
        Dim ShowRef As Integer
        Dim ShowReports As Integer
        Dim SigmasKnown As Integer
        Dim SigmasEqual As Integer
        Dim SigmaStr As String
        Dim SolveFor As Integer
        Dim Statement As Integer
        Dim SurvType As Integer
        'below are variables for survival
        Dim S1Str As String
        Dim S2Str As String
        Dim SampleSizeType As Integer
        Dim TestType As Integer
        Dim TestName0 As String
        Dim TestName1 As String
    End Structure

    ''' <summary>
    ''' Every field is a scalar. iError, LimitsEqual, AltHypo and TestType are Integer and the rest
    ''' Double, so assignment copies the whole record.
    ''' </summary>
    <Serializable()>
    Public Structure CRMeanType
        Dim Alpha As Double
        Dim AltHypo As Integer
        Dim Beta As Double
        Dim BetaTrial As Double
        Dim CL As Double
        Dim COV As Double
        Dim DE1 As Double
        Dim DE2 As Double
        Dim Delta As Double
        Dim DF As Double
        Dim iError As Integer
        Dim EL As Double
        Dim EU As Double
        Dim HW As Double
        Dim ICC As Double
        Dim K1 As Double
        Dim LimitsEqual As Integer
        Dim K As Double
        Dim K2 As Double
        Dim KK2 As Double
        Dim MM2 As Double
        Dim M As Double
        Dim M1 As Double
        Dim M2 As Double
        Dim N As Double
        Dim N1 As Double
        Dim N2 As Double
        Dim NIM As Double
        Dim P As Double
        Dim Power As Double
        Dim PowerTrial As Double
        Dim Ratio As Double
        Dim RE1 As Double
        Dim RE2 As Double
        Dim Rho As Double
        Dim S As Double
        Dim Sigma As Double
        Dim SigmaXbar As Double
        Dim TCrit As Double
        Dim TestType As Integer
        Dim Xa As Double
        Dim Xa1 As Double
        Dim Xa2 As Double
    End Structure

    ''' <summary>
    ''' Every field is a scalar. K is Integer here, while CRMeanType declares K as Double, so
    ''' copying CRMeanType.K into this field rounds half to even: 4.5 becomes 4.
    ''' </summary>
    <Serializable()>
    Public Structure CRSurvType
        Dim Alpha As Double
        Dim AltHypo As Integer
        Dim Beta As Double
        Dim BetaTrial As Double
        Dim COV As Double
        Dim DE1 As Double
        Dim DE2 As Double
        Dim DF As Double
        Dim EL As Double
        Dim EU As Double
        Dim HR As Double
        Dim ICC As Double
        Dim K1 As Double
        Dim LimitsEqual As Integer
        Dim K As Integer
        Dim K2 As Double
        Dim KK2 As Double
        Dim MM2 As Double
        Dim M As Double
        Dim M1 As Double
        Dim M2 As Double
        Dim N As Double
        Dim N1 As Double
        Dim N2 As Double
        Dim NIM As Double
        Dim Power As Double
        Dim PowerTrial As Double
        Dim Ratio As Double
        Dim Rho As Double
        Dim S1 As Double
        Dim S2 As Double
        Dim SigmaXbar As Double
        Dim SurvType As Integer
        Dim TCrit As Double
        Dim TestType As Integer
        Dim Xa As Double
        Dim Xa1 As Double
        Dim Xa2 As Double
    End Structure

    ''' <summary>
    ''' Four Double fields and one String. Decision is Nothing in a new record, and comparing it
    ''' with "" in VB gives True.
    ''' </summary>
    <Serializable()>
    Public Structure Chi2TestType
        Dim Alpha As Double
        Dim Value As Double
        Dim Chi2 As Double
        Dim ProbLevel As Double
        Dim Decision As String
    End Structure

    ''' <summary>
    ''' Holds seven Double arrays: Contrast, Mean, Ri, D, Ni, Prop and PropSet. Term, Dropout, C and
    ''' P are typed from other modules. With no Clone, every one of those arrays is shared after
    ''' assignment.
    ''' </summary>
    <Serializable()>
    Public Structure CochArmitageType
        Dim AlphaStr As String
        Dim BetaStr As String
        Dim C As PanelObjects.PassChartType
        Dim CFlag As Integer
        Dim Contrast() As Double
        Dim ContrastStr As String
        Dim DecimalDose As Integer
        Dim DecimalP As Integer
        Dim DecimalRptProbs As Integer
        Dim Grouping As Integer
        Dim HortAxis As Integer
        Dim KStr As String
        Dim MCType_Renamed As Integer
        Dim Mean() As Double
        Dim MinDiffStr As String
        Dim NPatternStr As String
        Dim NStr As String
        Dim Dropout As DropoutTables.DropoutType
        Dim P As PanelObjects.PassPlotType
        Dim Precision As Double
        Dim Term As ModelTypes.MTermType
        Dim Ri() As Double
        Dim ShowDefs As Integer
        Dim ShowRef As Integer
        Dim ShowReports As Integer
        Dim SmFlag As Integer
        Dim SolveFor As Integer
        Dim Statement As Integer
        Dim TestType As Integer
        Dim TestStr As String
        Dim AltHyp As Integer
        Dim AltHypTypeStr As String
        Dim AltHypStr As String
        Dim DeltaStr As String
        Dim Propstr As String
        Dim Dosestr As String
        Dim D() As Double
        Dim Ni() As Double
        Dim Prop() As Double
        Dim PropSet() As Double
        Dim AveProp As Double
        ''' <summary>
        ''' numgroups and ArrayN are separate Integer fields. Nothing here ties either one to the
        ''' lengths of D, Ni or Prop. VB is case-insensitive, so `numgroups` can also be written
        ''' `NumGroups`.
        ''' </summary>
        Dim numgroups As Integer
        Dim ArrayN As Integer
        Dim Delta As Double
        ''' <summary>
        ''' SumN and N1 are Integer, while SumDN, SumD, SumNDD, SumNPDD and SumNP are Double. A
        ''' Double assigned into SumN rounds half to even, and a value above 2,147,483,647 throws
        ''' OverflowException.
        ''' </summary>
        Dim SumN As Integer
        Dim SumDN As Double
        Dim Dbar As Double
        Dim SumD As Double
        Dim SumNDD As Double
        Dim N1 As Integer
        Dim SumNPDD As Double
        Dim SumNP As Double
        Dim Pprob As Double
        Dim Qprob As Double
        Dim VarU0 As Double
        Dim VarU As Double
        Dim ZAlpha As Double
        Dim MaxGroupNExact As Integer
        Dim MaxMultNExact As Integer
        Dim EqualSpaceDose As Integer
    End Structure

    ''' <summary>
    ''' All scalars. AltHypo, CalcType, Ecode, Finish, iter, j, ParmType and UseR are Integer and
    ''' the rest Double.
    ''' </summary>
    <Serializable()>
    Public Structure CompDetailType
        Dim Alpha As Double
        Dim AltHypo As Integer
        Dim Beta As Double
        Dim BetaTrial As Double
        Dim CalcType As Integer
        Dim Ecode As Integer
        Dim Finish As Integer
        Dim iter As Integer
        Dim j As Integer
        Dim N1 As Double
        Dim N2 As Double
        Dim Old1 As Double
        Dim Old2 As Double
        Dim P1 As Double
        Dim P2 As Double
        Dim ParmType As Integer
        Dim Power As Double
        Dim PowerTrial As Double
        Dim RR As Double
        Dim S1 As Double
        Dim S2 As Double
        Dim TCrit As Double
        Dim U1 As Double
        Dim U2 As Double
        Dim Diff As Double
        Dim UseR As Integer
        Dim VEBOI As Double
        Dim VE As Double
        Dim ZCrit As Double
    End Structure

    ''' <summary>
    ''' No arrays. Apart from Dropout, C and P, the fields are Integer, Double or String.
    ''' </summary>
    <Serializable()>
    Public Structure CompType
        Dim AllocType As Integer
        Dim Alpha As Double
        Dim AltHypo As Integer
        Dim Beta As Double
        Dim ChType As Integer
        Dim C As PanelObjects.PassChartType
        Dim DecimalMeans As Integer
        Dim DecimalNs As Integer
        Dim DecimalRptProbs As Integer
        Dim DecimalPower As Integer
        Dim DecimalAlpha As Integer
        Dim DecimalPs As Integer
        Dim DecimalVERR As Integer
        Dim DecimalRatio As Integer
        Dim DecimalPercent As Integer
        Dim DecimalTargetPower As Integer
        Dim DecimalN As Integer
        Dim DecimalSD As Integer
        Dim DecimalDif As Integer
        Dim DecimalPlotPower As Integer
        Dim DecimalPlotAlpha As Integer
        Dim DecimalPlotProps As Integer
        Dim DecimalPlotDiff As Integer
        Dim DecimalPlotD_R_OR As Integer
        Dim DecimalPlotRatio As Integer
        Dim DecimalPlotPercent1 As Integer
        Dim Grouping As Integer
        Dim HortAxis As Integer
        Dim Hypostr As String
        Dim Hypostr0 As String
        Dim N As Double
        Dim N1Str As String
        Dim N2Str As String
        Dim NStr As String
        Dim Dropout As DropoutTables.DropoutType
        Dim P As PanelObjects.PassPlotType
        Dim ParmType As Integer
        Dim SampleSizeType As Integer
        Dim SDInType As Integer
        Dim Search As Integer
        Dim ShowDefs As Integer
        Dim ShowRef As Integer
        Dim ShowReports As Integer
        Dim SolveFor As Integer
        Dim Statement As Integer
        Dim TestType As Integer
        Dim UseR As Integer
    End Structure

    ''' <summary>
    ''' X, Z12, Z1 and Z2 are Double arrays that assignment shares. H's type comes from
    ''' PairwiseComparison. Old1 and Old2 start at 0.
    ''' </summary>
    <Serializable()>
    Public Structure Corr1SimIterType
        Dim X() As Double
        Dim Alpha As Double
        Dim Alpha1 As Double
        Dim Corr0 As Double
        Dim Corr1 As Double
        Dim Z12() As Double
        Dim Z1() As Double
        Dim Z2() As Double
        Dim H As PairwiseComparison.BetaHoldType
        Dim Beta As Double
        Dim Power As Double
        Dim N As Double
        Dim Old1 As Double
        Dim Old2 As Double
    End Structure

    ''' <summary>
    ''' TestActive is an Integer array, and TestName, TestName1, TestName2 and Str_Renamed are
    ''' String arrays. Nothing here keeps their lengths equal to NumTests.
    ''' </summary>
    <Serializable()>
    Public Structure Corr1SimRunType
        Dim BivariateNormal As Integer
        Dim SimAlpha As Double
        Dim SimAlphaX As PairwiseComparison.SimDataType
        Dim SimPowerX As PairwiseComparison.SimDataType
        Dim SimAlphaY As PairwiseComparison.SimDataType
        Dim SimPowerY As PairwiseComparison.SimDataType
        Dim Test As String
        Dim TestPlotName As String
        Dim NumTests As Integer
        Dim TestType As Integer
        Dim TestActive() As Integer
        Dim TestName() As String
        Dim TestName1() As String
        Dim TestName2() As String
        Dim Str_Renamed() As String
        Dim UseR As Integer
        Dim AlphaStr As String
        Dim BetaStr As String
        Dim NStr As String
        Dim Dropout As DropoutTables.DropoutType
        Dim AltHypo As Integer
        Dim SolveFor As Integer
        Dim HortAxis As Integer
        Dim Grouping As Integer
        Dim Search As Integer
        Dim Statement As Integer
        Dim ShowReports As Integer
        Dim ShowCI As Integer
        Dim ShowDefs As Integer
        Dim ShowRef As Integer
        Dim ShowDetail As Integer
        Dim ShowCompare As Integer
        Dim ShowComparePlots As Integer
        Dim DecimalRptProbs As Integer
        Dim DecimalMeans As Integer
        Dim DecimalES As Integer
        Dim DecimalRatio As Integer
        Dim C As PanelObjects.PassChartType
        Dim P As PanelObjects.PassPlotType
    End Structure

    ''' <summary>
    ''' All scalars, four of them Integer: AltHypo, HiHaz, VEType and EventRatesEqual. VB names are
    ''' case-insensitive, so d1, d2 and d could not sit beside fields named D1, D2 or D.
    ''' </summary>
    <Serializable()>
    Public Structure CoxRegType
        Dim AltHypo As Integer
        Dim Alpha As Double
        Dim B As Double
        Dim Beta As Double
        Dim BetaTrial As Double
        Dim d1 As Double
        Dim d2 As Double
        Dim d As Double
        Dim Events As Double
        Dim Events1 As Double
        Dim Events2 As Double
        Dim HiHaz As Integer
        Dim HR As Double
        Dim HR0 As Double
        Dim HR1 As Double
        Dim VE0 As Double
        Dim VE1 As Double
        Dim VEType As Integer
        Dim EventRatesEqual As Integer
        Dim HRMargin As Double
        Dim N As Double
        Dim N1 As Double
        Dim N2 As Double
        Dim P1 As Double
        Dim P2 As Double
        Dim Power As Double
        Dim PowerTrial As Double
        Dim ZAlpha As Double
    End Structure

    ''' <summary>
    ''' Strings, Integers and one Double, T0. Sides is Integer here, unlike the Double Sides of
    ''' CIOnePropType.
    ''' </summary>
    <Serializable()>
    Public Structure CureModel1SType
        Dim AlphaStr As String
        Dim PowerStr As String
        Dim NStr As String
        Dim Dropout As DropoutTables.DropoutType
        Dim TaStr As String
        Dim TfStr As String
        Dim KStr As String
        Dim Lm0inStr As String
        Dim Lm1inStr As String
        Dim LinType As Integer
        Dim AltHypo As Integer
        Dim Grouping As Integer
        Dim HortAxis As Integer
        Dim Hypostr As String
        Dim SearchLower As Integer
        Dim Sides As Integer
        Dim SolveFor As Integer
        Dim T0 As Double
        Dim ShowReports As Integer
        Dim ShowDefs As Integer
        Dim ShowRef As Integer
        Dim Statement As Integer
        Dim DecimalPower As Integer
        Dim DecimalAlpha As Integer
        Dim DecimalE1 As Integer
        Dim DecimalP1 As Integer
        Dim DecimalLambda As Integer
        Dim DecimalHR As Integer
        Dim DecimalMS As Integer
        Dim DecimalSP As Integer
        Dim DecimalK As Integer
        Dim DecimalTime As Integer
        Dim C As PanelObjects.PassChartType
        Dim P As PanelObjects.PassPlotType
    End Structure

    ''' <summary>
    ''' Has the same search field names as MALoopParmsType, but no InitDefaults. A new record
    ''' therefore starts with Old1 and Old2 at 0 rather than -1.7E+308, and with Lower at 0 rather
    ''' than 2.
    ''' </summary>
    <Serializable()>
    Public Structure CureModel1SdType
        Dim AltHypo As Integer
        Dim Alpha As Double
        Dim Power As Double
        Dim PowerTrial As Double
        Dim Ta As Double
        Dim Tf As Double
        Dim k As Double
        Dim L0 As Double
        Dim L1 As Double
        Dim HR As Double
        Dim M0 As Double
        Dim M1 As Double
        Dim Pi0 As Double
        Dim Pi1 As Double
        Dim S0 As Double
        Dim S1 As Double
        Dim T0 As Double
        Dim E1 As Double
        Dim P1 As Double
        Dim T As Double
        Dim SearchLower As Integer
        Dim SolveFor As Integer
        Dim LinType As Integer
        Dim Finish As Integer
        Dim LogicType As Integer
        Dim Upper As Double
        Dim Lower As Double
        Dim iter As Integer
        ''' <summary>
        ''' MaxIters is Double here, while MCProbType and PassROC2Type declare it as Integer.
        ''' </summary>
        Dim MaxIters As Double
        Dim N As Double
        Dim Old1 As Double ' previous Beta or Power, previous value
        Dim Old2 As Double
        Dim ParmDbl As Double
        Dim Sides As Integer
    End Structure

    ''' <summary>
    ''' No arrays. The numbers are Double or Integer, and Dropout, C and P come from other modules.
    ''' </summary>
    <Serializable()>
    Public Structure DemRegType
        Dim C As PanelObjects.PassChartType
        Dim Grouping As Integer
        Dim HortAxis As Integer
        Dim Search As Integer
        Dim CVorSD As Integer
        Dim SumOfSquares As Integer
        Dim Power As Double
        Dim PowerTrial As Double
        Dim PowerTrialB As Double
        Dim PowerTrialA As Double
        Dim Alpha As Double
        Dim Slope As Double
        Dim Intercept As Double
        Dim CV As Double
        Dim SD As Double
        Dim Xm As Double
        Dim N As Double
        Dim MinX As Double
        Dim MaxX As Double
        Dim Dropout As DropoutTables.DropoutType
        Dim P As PanelObjects.PassPlotType
        Dim ShowCompare As Integer
        Dim ShowDefs As Integer
        Dim ShowReports As Integer
        Dim ShowRef As Integer
        Dim SolveFor As Integer
        Dim Statement As Integer
    End Structure

    ''' <summary>
    ''' Entries can hold values of mixed types; anything placed in it must be serializable for this
    ''' record to serialize.
    ''' </summary>
    <Serializable()>
    Public Structure DetailType
        ''' <summary>
        ''' Entries starts as Nothing. `ReDim Entries(2)` makes three slots that are each Nothing. A
        ''' Double stored in one is boxed, and reading it back into a Double under Option Strict Off
        ''' unboxes it by a run-time conversion.
        ''' </summary>
        Dim Entries() As Object
    End Structure

    ''' <summary>
    ''' All scalars; LossHazRatesEqual is the only Integer. Assignment gives an independent copy.
    ''' </summary>
    <Serializable()>
    Public Structure ExpoHazRateDiffType
        Dim Accrual As Double
        Dim Alpha As Double
        Dim Beta As Double
        Dim BetaTrial As Double
        Dim D As Double
        Dim Diff As Double
        Dim Ed1 As Double
        Dim Ed2 As Double
        Dim Events As Double
        Dim Events1 As Double
        Dim Events2 As Double
        Dim EntryParm As Double
        Dim FollowUp As Double
        Dim Gamma As Double
        Dim h1 As Double
        Dim h2 As Double
        Dim HR As Double
        Dim Lh1 As Double
        Dim Lh2 As Double
        Dim LossHazRatesEqual As Integer
        Dim MarginDelta As Double
        Dim MarginH2 As Double
        Dim MarginHR As Double
        Dim N As Double
        Dim N1 As Double
        Dim N2 As Double
        Dim Power As Double
        Dim PowerTrial As Double
        Dim PropGroup1 As Double
        Dim S1 As Double
        Dim S2 As Double
        Dim ZAlpha As Double
    End Structure

    ''' <summary>
    ''' PropVals is two-dimensional and PropSet one-dimensional, and assignment shares both. CI is
    ''' typed from ConfidenceCalculator. Sides and TestType are Integer.
    ''' </summary>
    <Serializable()>
    Public Structure KappaDetailType
        Dim AltHyp As Integer
        Dim CC As Double
        Dim CI As ConfidenceCalculator.ProportionBounds
        Dim Kappa As Double
        Dim N As Double
        Dim NumGroups As Integer
        Dim PE As Double
        Dim PO As Double
        Dim PropVals(,) As Double
        Dim PropSet() As Double
        Dim SD As Double
        Dim SE As Double
        Dim Sides As Integer
        Dim TestType As Integer
        Dim W As Double
        Dim WTrial As Double
    End Structure

    ''' <summary>
    ''' Ri, Prop and PropSet are Double arrays that assignment shares. numgroups and ArrayN are
    ''' stored apart from them.
    ''' </summary>
    <Serializable()>
    Public Structure KappaType
        Dim AlphaStr As String
        Dim BetaStr As String
        Dim C As PanelObjects.PassChartType
        Dim CCStr As String
        Dim CFlag As Integer
        Dim DecimalDose As Integer
        Dim DecimalP As Integer
        Dim DecimalRptProbs As Integer
        Dim Grouping As Integer
        Dim HortAxis As Integer
        Dim KStr As String
        Dim MinDiffStr As String
        Dim NStr As String
        Dim Dropout As DropoutTables.DropoutType
        Dim PrecStr As String
        Dim P As PanelObjects.PassPlotType
        Dim PE As Double
        Dim PO As Double
        Dim POStr As String
        Dim Precision As Double
        Dim SD As Double
        Dim SDStr As String
        Dim SE As Double
        Dim Sides As Integer
        Dim Term As ModelTypes.MTermType
        Dim WStr As String
        Dim Ri() As Double
        Dim ShowDefs As Integer
        Dim ShowRef As Integer
        Dim ShowReports As Integer
        Dim SolveFor As Integer
        Dim Statement As Integer
        Dim TestType As Integer
        Dim TestStr As String
        Dim AltHyp As Integer
        Dim AltHypTypeStr As String
        Dim AltHypStr As String
        Dim Propstr As String    ' proportion output
        Dim Kappa1str As String
        Dim Kappa0str As String ' kappa input value
        Dim Prop() As Double ' Proportion output
        Dim PropSet() As Double
        Dim AveProp As Double
        Dim numgroups As Integer
        Dim ArrayN As Integer
        Dim Delta As Double
        Dim Search As Integer
        ''' <summary>
        ''' N1 is Integer here, while many other records declare N1 as Double. A Double copied into
        ''' it rounds half to even.
        ''' </summary>
        Dim N1 As Integer
        Dim ZAlpha As Double
    End Structure

    ''' <summary>
    ''' Every field is Double except InputType, which is Integer. Assignment gives a full copy.
    ''' </summary>
    <Serializable()>
    Public Structure LinsConCorrDetailType
        Dim Alpha As Double
        Dim Beta As Double
        Dim Cb As Double
        Dim CCC0 As Double
        Dim CCC1 As Double
        Dim InputType As Integer
        Dim N As Double
        Dim Power As Double
        Dim R2x As Double
        Dim Rc As Double
        Dim Rca As Double
        Dim Rho0 As Double
        Dim Rho1 As Double
        Dim Rho2 As Double
        Dim S As Double
        Dim S1 As Double
        Dim S2 As Double
        Dim S3 As Double
        Dim SS As Double
        Dim TargetBeta As Double
        Dim TargetPower As Double
        Dim U0 As Double
        Dim U1 As Double
        Dim V0 As Double
        Dim V1 As Double
        Dim X As Double
        Dim Z As Double
        Dim Za As Double
        Dim Zb As Double
        Dim Zca As Double
    End Structure

    ''' <summary>
    ''' No arrays. Precision is the only Double, and the rest are Strings, Integers, C and P.
    ''' </summary>
    <Serializable()>
    Public Structure LinsConCorrType
        Dim AlphaStr As String
        Dim BetaStr As String
        Dim C As PanelObjects.PassChartType
        Dim DecimalES As Integer
        Dim DecimalMeans As Integer
        Dim DecimalRptProbs As Integer
        Dim DecimalPower As Integer
        Dim DecimalAlpha As Integer
        Dim DecimalCCC As Integer
        Dim DecimalRho As Integer
        Dim DecimalUV As Integer
        Dim Grouping As Integer
        Dim HortAxis As Integer
        Dim InputType As Integer
        Dim NStr As String
        Dim P As PanelObjects.PassPlotType
        Dim Precision As Double
        Dim Rho0Str As String
        Dim Rho1Str As String
        Dim ShowDefs As Integer
        Dim ShowRef As Integer
        Dim ShowReports As Integer
        Dim SolveFor As Integer
        Dim Statement As Integer
        Dim U0Str As String
        Dim U1Str As String
        Dim V0Str As String
        Dim V1Str As String
    End Structure

    ''' <summary>
    ''' Strings, Integers and the Double T0, plus the arrays RptActive and five-dimensional J.
    ''' Assignment shares both arrays.
    ''' </summary>
    <Serializable()>
    Public Structure LogRank1SType
        Dim AlphaStr As String
        Dim PowerStr As String
        Dim NStr As String
        Dim TaStr As String
        Dim TfStr As String
        Dim KStr As String
        Dim Lm0inStr As String
        Dim Lm1inStr As String
        Dim LinType As Integer
        Dim AccType As Integer
        Dim AltHypo As Integer
        Dim Grouping As Integer
        Dim HortAxis As Integer
        Dim Hypostr As String
        Dim SearchLower As Integer
        Dim Sides As Integer
        Dim SolveFor As Integer
        Dim T0 As Double
        Dim ShowReports As Integer
        Dim ShowDefs As Integer
        Dim ShowRef As Integer
        Dim Statement As Integer
        Dim DecimalPower As Integer
        Dim DecimalAlpha As Integer
        Dim DecimalE1 As Integer
        Dim DecimalP1 As Integer
        Dim DecimalLambda As Integer
        Dim DecimalHR As Integer
        Dim DecimalMS As Integer
        Dim DecimalSP As Integer
        Dim DecimalK As Integer
        Dim DecimalRa As Integer
        Dim DecimalTime As Integer
        Dim RptActive() As Integer
        Dim J(,,,,) As StatisticsModule.TableCell
        Dim NumRptColumns As Integer

        Dim C As PanelObjects.PassChartType
        Dim P As PanelObjects.PassPlotType
    End Structure

    ''' <summary>
    ''' Lower, Upper, iter, Finish, LogicType, Old1, Old2 and ParmDbl carry the same names as
    ''' MALoopParmsType. No method here resets them, so a new record leaves all of them at 0.
    ''' </summary>
    <Serializable()>
    Public Structure LogRank1SdType
        Dim AltHypo As Integer
        Dim Alpha As Double
        Dim Power As Double
        Dim PowerTrial As Double
        Dim Ta As Double
        Dim Ta0 As Double
        Dim Ra0 As Double
        Dim Tf As Double
        Dim k As Double
        Dim H0 As Double
        Dim H1 As Double
        Dim L0 As Double
        Dim L1 As Double
        Dim HR As Double
        Dim M0 As Double
        Dim M1 As Double
        Dim S0 As Double
        Dim S1 As Double
        Dim T0 As Double

        Dim E1 As Double
        Dim P1 As Double
        Dim T As Double
        Dim Theta0 As Double
        Dim Theta1 As Double
        Dim SearchLower As Integer
        Dim SolveFor As Integer
        Dim AccType As Integer
        Dim LinType As Integer
        Dim Finish As Integer
        Dim LogicType As Integer
        Dim Upper As Double
        Dim Lower As Double
        Dim iter As Integer
        Dim MaxIters As Double
        Dim N As Double
        Dim Old1 As Double ' previous Beta or Power, previous value
        Dim Old2 As Double
        Dim ParmDbl As Double
        Dim Sides As Integer
    End Structure

    ''' <summary>
    ''' All scalars; NumSides is the only Integer. Assignment copies the whole record.
    ''' </summary>
    <Serializable()>
    Public Structure LogRegNormType
        Dim Alpha As Double
        Dim Intercept2 As Double
        Dim Slope2 As Double
        Dim Beta As Double
        Dim Effect As Double
        Dim Gamma As Double
        Dim MeanXy0 As Double
        Dim MeanXy1 As Double
        Dim N As Double
        Dim N0 As Double
        Dim N1 As Double
        Dim NumSides As Integer
        Dim Orr As Double 'proportion odds ratio
        Dim P1 As Double
        Dim Power As Double
        Dim Py0 As Double
        Dim Py1 As Double
        Dim P1X As Double
        Dim Tau As Double
        Dim Var0 As Double
        Dim Var1 As Double
        Dim Zalf As Double
        Dim Zpwr As Double
    End Structure

    ''' <summary>
    ''' Thirteen Double arrays, including C, all shared by assignment because there is no Clone.
    ''' NDim, MaxIters, Precision and the other Integer fields are stored apart from the array
    ''' lengths.
    ''' </summary>
    <Serializable()>
    Public Structure MCProbType
        Dim A() As Double
        Dim AH() As Double
        Dim B() As Double
        Dim Bh() As Double
        Dim C() As Double
        Dim CCEps As Double
        Dim DFerror As Double
        Dim DFError2 As Double
        Dim DFErrorMax As Double
        Dim DEps As Double
        Dim Fact1() As Double
        Dim Fact2() As Double
        Dim LGDFE As Double
        Dim IFact As Integer
        ''' <summary>
        ''' InitFlag is 0 in a new record, and nothing in this record changes it.
        ''' </summary>
        Dim InitFlag As Integer
        Dim MaxIters As Integer
        Dim NDim As Integer
        Dim PD As Integer
        Dim Ph() As Double
        Dim Pl() As Double
        Dim Precision As Integer
        Dim Sqr2 As Double
        Dim Wh() As Double
        Dim WhLn() As Double
        Dim Wl() As Double

        Dim ZH() As Double
    End Structure

    ''' <summary>
    ''' NCount, PCount and Cnt are two-dimensional Integer arrays, and Pairs is one-dimensional.
    ''' `NCount(i, j)` needs both indexes.
    ''' </summary>
    <Serializable()>
    Public Structure MCSimDetailType
        Dim NCount(,) As Integer
        Dim PCount(,) As Integer
        Dim Cnt(,) As Integer
        Dim Pairs() As Integer
    End Structure

    ''' <summary>
    ''' Same field names as MCSimDetailType, but NCount and PCount are one-dimensional here. Code
    ''' written as `NCount(i, j)` against one record does not compile against the other's
    ''' `NCount(i)`.
    ''' </summary>
    <Serializable()>
    Public Structure MCSimDetailTypec
        Dim NCount() As Integer
        Dim PCount() As Integer
        Dim Cnt(,) As Integer
        Dim Pairs() As Integer
    End Structure

    ''' <summary>
    ''' Al and Pwr hold structures that each own two-dimensional and one-dimensional arrays;
    ''' Array.Clone on Al or Pwr would copy the elements but still share those inner arrays.
    ''' </summary>
    <Serializable()>
    Public Structure MCSimOutType
        ''' <summary>
        ''' Al and Pwr are independent arrays. Nothing requires them to have the same length.
        ''' </summary>
        Dim Al() As MCSimDetailType
        Dim Pwr() As MCSimDetailType
    End Structure

    ''' <summary>
    ''' Same shape as MCSimOutType but with MCSimDetailTypec elements. The two records cannot be
    ''' assigned to each other, even under Option Strict Off, because no conversion exists between
    ''' the element types.
    ''' </summary>
    <Serializable()>
    Public Structure MCSimOutTypec
        Dim Al() As MCSimDetailTypec
        Dim Pwr() As MCSimDetailTypec
    End Structure

    ''' <summary>
    ''' Wraps a single Double array. As the element of MCcntlPropValType.PS, it lets each PS(i).PSet
    ''' have its own length, so PS(0).PSet could hold 3 values and PS(1).PSet 5.
    ''' </summary>
    <Serializable()>
    Public Structure MCcntlPropPSetType
        Dim PSet() As Double
    End Structure

    ''' <summary>
    ''' Sides and MaxIters are Double here. NumSet and ActiveSet are Integer arrays, TrialResults
    ''' and T are Prop1TestType arrays, and TestName and TestNameTitle are String arrays. Assignment
    ''' shares all of them.
    ''' </summary>
    <Serializable()>
    Public Structure MCcntlPropType
        Dim Sides As Double
        Dim MaxIters As Double
        Dim SolveFor As Integer
        Dim HortAxis As Integer
        Dim Grouping As Integer
        Dim NumSet() As Integer
        ''' <summary>
        ''' NumActiveSets is stored apart from ActiveSet. Nothing here keeps it equal to ActiveSet's
        ''' length.
        ''' </summary>
        Dim NumActiveSets As Integer
        Dim ActiveSet() As Integer
        Dim NumGroups As Integer
        Dim WhichTest As Integer
        Dim SigmaMultActive As Integer
        Dim ExactTests As Integer
        Dim ParmType As Integer
        Dim CC As Double
        Dim CC1 As Double
        Dim BonferroniOption As Integer
        Dim BonferroniValue As Double
        Dim AdjAlpha As Double
        Dim AltHypo As Integer
        Dim MaxNExactPower As Double
        Dim ForceApprox As Integer
        Dim CalcApproxPower As Integer
        Dim ApproxUsedForExact As Integer

        Dim ZeroMethod As Integer
        Dim ZeroValue As Double
        Dim HigherMeans As Integer

        Dim NumTests As Integer
        ''' <summary>
        ''' TrialResults and T have the same element type but are separate arrays. Filling one
        ''' leaves the other Nothing, and an assignment between them shares rather than copies.
        ''' </summary>
        Dim TrialResults() As Prop1TestType
        Dim TestName() As String
        Dim TestNameTitle() As String
        Dim Dropout As DropoutTables.DropoutType

        Dim Statement As Integer
        Dim ShowReports As Integer
        Dim ShowRef As Integer
        Dim ShowDefs As Integer
        Dim ShowDetailRpt As Integer
        Dim DecimalRptProbs As Integer
        Dim DecimalMeans As Integer
        Dim DecimalSD As Integer
        Dim C As PanelObjects.PassChartType
        Dim P As PanelObjects.PassPlotType
        Dim T() As Prop1TestType
    End Structure

    ''' <summary>
    ''' PS is an array of MCcntlPropPSetType, and each element owns its own PSet array, so
    ''' Array.Clone on PS alone would leave every PSet shared between the copies.
    ''' </summary>
    <Serializable()>
    Public Structure MCcntlPropValType
        ''' <summary>
        ''' Eighteen Double arrays plus PS, all shared by assignment. Example: after `v2 = v1`,
        ''' writing `v2.Alpha(0) = 0.01` also changes `v1.Alpha(0)`.
        ''' </summary>
        Dim Alpha() As Double
        Dim Power() As Double
        Dim N() As Double
        Dim NBase() As Double
        Dim Delta() As Double
        Dim DU() As Double
        Dim DL() As Double
        Dim SD() As Double
        Dim NIM() As Double 'Non inferiority margin
        Dim Pev() As Double
        Dim M() As Double
        Dim COV() As Double
        Dim ICC() As Double
        Dim KTot() As Double
        Dim KBase() As Double
        Dim R0() As Double
        Dim P0() As Double
        Dim ORR0() As Double
        Dim PS() As MCcntlPropPSetType
    End Structure

    ''' <summary>
    ''' Fields typed Object accept any value. Binary serialization then depends on the runtime type
    ''' stored in them, and with Option Strict Off, arithmetic or member access on them is resolved
    ''' by late binding at run time.
    ''' </summary>
    <Serializable()>
    Public Structure MannWhitneytype
        ''' <summary>
        ''' G1 and G2 are the only Integer fields and Diff0 the only Double. Every other field is an
        ''' Object, a String array or a Hypo2Type.
        ''' </summary>
        Dim G1 As Integer
        Dim G2 As Integer
        Dim Diff0 As Double
        ''' <summary>
        ''' N, U, Wnmean and SumRanks are arrays of Object, so each element can hold a different
        ''' run-time type. Under Option Strict Off, `N(0) + 1` is resolved by late binding and
        ''' throws InvalidCastException if the element holds a non-numeric string.
        ''' </summary>
        Dim N() As Object
        Dim VarName() As String
        Dim U() As Object
        Dim Wnmean() As Object
        Dim SumRanks() As Object
        Dim Multiplicity As Object
        Dim NumTieSets As Object
        Dim wnsigma As Object
        Dim Z As Object
        Dim ZProb As PanelObjects.Hypo2Type
        Dim zProbcc As PanelObjects.Hypo2Type
        Dim ExactProb As PanelObjects.Hypo2Type
        Dim zcc As PanelObjects.Hypo2Type
        Dim ksmaxdiff12 As Object
        Dim ksmaxdiff21 As Object
        Dim KSMaxdiffAbs As Object
        Dim KSProb95 As Object
        Dim ksprobExact As Object
    End Structure

    ''' <summary>
    ''' No arrays. Most fields are Double, MType, XType and DataType are Integer, and Dropout, C and
    ''' P come from other modules.
    ''' </summary>
    <Serializable()>
    Public Structure MediationType
        Dim Alpha As Double
        Dim AB As Double
        Dim AlphaStr As String
        Dim AltHypo As Integer
        Dim Beta As Double
        Dim BetaStr As String
        Dim C As PanelObjects.PassChartType
        Dim DecimalMeans As Integer
        Dim DecimalRptProbs As Integer
        Dim DecimalPower As Integer
        Dim DecimalAlpha As Integer
        Dim DecimalRatio As Integer
        Dim DecimalPercent As Integer
        Dim DecimalTargetPower As Integer
        Dim DecimalPlotPower As Integer
        Dim DecimalPlotAlpha As Integer
        Dim Grouping As Integer
        Dim HortAxis As Integer
        Dim Hypostr As String
        Dim ThetaX As Double
        Dim BetaX As Double
        Dim BetaM As Double
        Dim CorrXM As Double
        Dim SigmaX As Double
        Dim SigmaM As Double
        Dim SigmaE As Double
        Dim SigmaAB As Double
        Dim DE As Double
        Dim R2M1 As Double
        Dim R2M2 As Double
        Dim EY As Double
        Dim FX As Double
        Dim FM As Double
        Dim Prev As Double
        Dim Psi As Double
        Dim MType As Integer
        Dim XType As Integer
        Dim DataType As Integer
        Dim N As Double
        Dim Dropout As DropoutTables.DropoutType
        Dim P As PanelObjects.PassPlotType
        Dim Power As Double
        Dim ShowCompare As Integer
        Dim ShowDefs As Integer
        Dim ShowReports As Integer
        Dim ShowRef As Integer
        Dim SolveFor As Integer
        Dim Statement As Integer
        Dim TestType As Integer
    End Structure

    ''' <summary>
    ''' Ni and PropSet are Double arrays and PropVals is two-dimensional. CIVMax and CIKm share the
    ''' same ConfidenceCalculator type. NGroups is stored apart from Ni's length.
    ''' </summary>
    <Serializable()>
    Public Structure MichaelisMentenDetailType
        Dim AltHyp As Integer
        Dim CC As Double
        Dim CIVMax As ConfidenceCalculator.ProportionBounds
        Dim CIKm As ConfidenceCalculator.ProportionBounds
        Dim VMax As Double
        Dim VMaxWidth As Double
        Dim VMaxWidthTrial As Double
        Dim Km As Double
        Dim KmWidth As Double
        Dim KmWidthTrial As Double
        Dim Sigma As Double
        Dim N As Double
        Dim Ni() As Double
        Dim NGroups As Integer
        Dim WhichParm As Integer
        Dim PE As Double
        Dim PO As Double
        Dim PropVals(,) As Double
        Dim PropSet() As Double
        Dim SD As Double
        Dim SE As Double
        Dim Sides As Integer
        Dim TestType As Integer
        Dim W As Double
        Dim WTrial As Double
    End Structure

    ''' <summary>
    ''' Si, Ri, Prop and PropSet are Double arrays that assignment shares. NGroups and ArrayN are
    ''' separate Integer fields.
    ''' </summary>
    <Serializable()>
    Public Structure MichaelisMentenType
        Dim AllocType As Integer
        Dim AlphaStr As String
        Dim BetaStr As String
        Dim C As PanelObjects.PassChartType
        Dim CCStr As String
        Dim CFlag As Integer
        Dim DecimalDose As Integer
        Dim DecimalP As Integer
        Dim DecimalRptProbs As Integer
        Dim Grouping As Integer
        Dim HortAxis As Integer
        Dim KmStr As String
        Dim KmWidthStr As String
        Dim MinDiffStr As String
        Dim NStr As String
        Dim Dropout As DropoutTables.DropoutType
        Dim WhichParm As Integer
        Dim P As PanelObjects.PassPlotType
        Dim PE As Double
        Dim PO As Double
        Dim POStr As String
        Dim Precision As Double
        Dim SD As Double
        Dim SigmaStr As String
        Dim Si() As Double
        Dim SE As Double
        Dim Sides As Integer
        Dim Term As ModelTypes.MTermType
        Dim VMaxStr As String
        Dim VMaxWidthStr As String
        Dim Ri() As Double
        Dim ShowDefs As Integer
        Dim ShowRef As Integer
        Dim ShowReports As Integer
        Dim SolveFor As Integer
        Dim Statement As Integer
        Dim TestType As Integer
        Dim TestStr As String
        Dim AltHyp As Integer
        Dim AltHypTypeStr As String
        Dim AltHypStr As String
        Dim Propstr As String
        Dim Kappa1str As String
        Dim Kappa0str As String
        Dim Prop() As Double
        Dim PropSet() As Double
        Dim AveProp As Double
        Dim NGroups As Integer
        Dim ArrayN As Integer
        Dim Delta As Double
        Dim Search As Integer
        Dim N1 As Integer
        Dim ZAlpha As Double
    End Structure

    ''' <summary>
    ''' Every field is Double except AltHypo. Assignment copies the whole record.
    ''' </summary>
    <Serializable()>
    Public Structure Mix3MeanLevel1Type
        Dim Alpha As Double
        Dim AltHypo As Integer
        Dim Beta As Double
        Dim BetaTrial As Double
        Dim C As Double
        Dim Delta As Double
        Dim K As Double
        Dim M1 As Double
        Dim M2 As Double
        Dim MM2 As Double
        Dim N As Double
        Dim N1 As Double
        Dim N2 As Double
        Dim Power As Double
        Dim PowerTrial As Double
        Dim Ratio As Double
        Dim Rho1 As Double
        Dim Rho2 As Double
        Dim Sigma As Double
    End Structure

    ''' <summary>
    ''' AltHypo and Slopetype are Integer and everything else is Double. VB names are
    ''' case-insensitive, so `Slopetype` and `SlopeType` are the same identifier.
    ''' </summary>
    <Serializable()>
    Public Structure Mix3MeanLevel2Type
        Dim Alpha As Double
        Dim AltHypo As Integer
        Dim Beta As Double
        Dim BetaTrial As Double
        Dim C As Double
        Dim Delta As Double
        Dim K1 As Double
        Dim K2 As Double
        Dim KK2 As Double
        Dim M As Double
        Dim N As Double
        Dim N1 As Double
        Dim N2 As Double
        Dim Power As Double
        Dim PowerTrial As Double
        Dim Ratio As Double
        Dim Rho1 As Double
        Dim Rho2 As Double
        Dim Sigma As Double
        Dim Slopetype As Integer
    End Structure

    ''' <summary>
    ''' AltHypo and SlopeType are Integer and everything else is Double. No arrays.
    ''' </summary>
    <Serializable()>
    Public Structure Mix3MeanLevel3Type
        Dim Alpha As Double
        Dim AltHypo As Integer
        Dim Beta As Double
        Dim BetaTrial As Double
        Dim C1 As Double
        Dim C2 As Double
        Dim CC2 As Double
        Dim Delta As Double
        Dim K As Double
        Dim M As Double
        Dim N As Double
        Dim N1 As Double
        Dim N2 As Double
        Dim Power As Double
        Dim PowerTrial As Double
        Dim Ratio As Double
        Dim Rho1 As Double
        Dim Rho2 As Double
        Dim Sigma As Double
        Dim SlopeType As Integer
    End Structure

    ''' <summary>
    ''' P1H1 is a P2ParmType, four Doubles embedded by value. Assigning this record copies those
    ''' four as well, so the copy's P1H1 is independent of the source's.
    ''' </summary>
    <Serializable()>
    Public Structure Mix3PropLevel1Type
        Dim Alpha As Double
        Dim AltHypo As Integer
        Dim Beta As Double
        Dim BetaTrial As Double
        Dim Difference As Double
        Dim C As Double
        Dim K As Double
        Dim M1 As Double
        Dim M2 As Double
        Dim MM2 As Double
        Dim N As Double
        Dim N1 As Double
        Dim N2 As Double
        Dim OddsRatio As Double
        Dim P1 As Double
        Dim P2 As Double
        Dim ParmType As Integer
        Dim Power As Double
        Dim PowerTrial As Double
        ''' <summary>
        ''' `r.P1H1.Value = 0.3` changes the field in place when r is a variable or an array
        ''' element. Applied to a record returned by a function or property, the same statement does
        ''' not compile, because that record is a temporary value.
        ''' </summary>
        Dim P1H1 As P2ParmType
        Dim Ratio As Double
        Dim Rho1 As Double
        Dim Rho2 As Double
    End Structure

    ''' <summary>
    ''' AltHypo and ParmType are Integer, P1H1 is a P2ParmType, and the rest are Double. No arrays.
    ''' </summary>
    <Serializable()>
    Public Structure Mix3PropLevel2Type
        Dim Alpha As Double
        Dim AltHypo As Integer
        Dim Beta As Double
        Dim BetaTrial As Double
        Dim K1 As Double
        Dim K2 As Double
        Dim KK2 As Double
        Dim Difference As Double
        Dim C As Double
        Dim M As Double
        Dim N As Double
        Dim N1 As Double
        Dim N2 As Double
        Dim OddsRatio As Double
        Dim P1 As Double
        Dim P2 As Double
        Dim ParmType As Integer
        Dim Power As Double
        Dim PowerTrial As Double
        Dim P1H1 As P2ParmType
        Dim Ratio As Double
        Dim Rho1 As Double
        Dim Rho2 As Double
    End Structure

    ''' <summary>
    ''' Same field kinds as Mix3PropLevel2Type, with C1, C2 and CC2 in place of K1, K2 and KK2. No
    ''' arrays.
    ''' </summary>
    <Serializable()>
    Public Structure Mix3PropLevel3Type
        Dim Alpha As Double
        Dim AltHypo As Integer
        Dim Beta As Double
        Dim BetaTrial As Double
        Dim C1 As Double
        Dim C2 As Double
        Dim CC2 As Double
        Dim Difference As Double
        Dim K As Double
        Dim M As Double
        Dim N As Double
        Dim N1 As Double
        Dim N2 As Double
        Dim OddsRatio As Double
        Dim P1 As Double
        Dim P2 As Double
        Dim ParmType As Integer
        Dim Power As Double
        Dim PowerTrial As Double
        Dim P1H1 As P2ParmType
        Dim Ratio As Double
        Dim Rho1 As Double
        Dim Rho2 As Double
    End Structure

    ''' <summary>
    ''' Only NumVars is an array. The rest are Integer, Double and String scalars plus C and P.
    ''' </summary>
    <Serializable()>
    Public Structure MixC4Type
        Dim ActAlpha As Double
        Dim Active As Integer
        Dim Alpha As Double '/// Type I error
        Dim AlphaStr As String
        Dim AltHypo As Integer '/// Two or One sided test
        Dim Beta As Double '/// Type II error
        Dim BetaTrial As Double
        Dim BetaStr As String
        Dim C As PanelObjects.PassChartType
        Dim CC As Integer
        Dim CC1 As Integer
        Dim ComputeAllTests As Integer
        Dim K1Str As String
        Dim K2Str As String
        Dim DecimalMeans As Integer
        Dim DecimalNs As Integer
        Dim DecimalRptProbs As Integer
        Dim DecimalPower As Integer
        Dim DecimalAlpha As Integer
        Dim DecimalDelta As Integer
        Dim DecimalRho As Integer
        Dim DecimalrT As Integer
        Dim DecimalSigma As Integer
        Dim DecimalC As Integer
        Dim DecimalM As Integer
        Dim DecimalK As Integer
        Dim DecimalProps As Integer
        Dim DecimalRatio As Integer
        Dim DecimalDiff As Integer
        Dim DecimalPlotPower As Integer
        Dim DecimalPlotAlpha As Integer
        Dim DecimalPlotDelta As Integer
        Dim DecimalPlotRho As Integer
        Dim DecimalPlotSigma As Integer
        Dim DecimalPlotM As Integer
        Dim DeltaStr As String
        Dim Grouping As Integer
        Dim HortAxis As Integer
        Dim C00Str As String
        Dim C01Str As String
        Dim C10Str As String
        Dim C11Str As String
        Dim M1Str As String
        Dim M2Str As String
        Dim N As Double
        Dim Name As String
        Dim NumVars() As Integer
        Dim P As PanelObjects.PassPlotType
        Dim ParmType As Integer
        Dim Power As Double
        Dim PowerTrial As Double
        Dim PowerStr As String
        Dim RandomLevel As Integer
        Dim RhoStr As String
        Dim Search As Integer
        Dim ShortName As String
        Dim ShowCompare As Integer
        Dim ShowDefs As Integer
        Dim ShowRef As Integer
        Dim ShowReports As Integer
        Dim SigmaStr As String
        Dim SolveFor As Integer
        Dim Statement As Integer
        Dim SlopeType As Integer
    End Structure

    ''' <summary>
    ''' Same layout as MixC4Type, but with K00Str to K11Str and C1Str and C2Str where that record
    ''' has C00Str to C11Str and K1Str and K2Str. NumVars is the only array.
    ''' </summary>
    <Serializable()>
    Public Structure MixK4Type
        Dim ActAlpha As Double
        Dim Active As Integer
        Dim Alpha As Double
        Dim AlphaStr As String
        Dim AltHypo As Integer
        Dim Beta As Double
        Dim BetaTrial As Double
        Dim BetaStr As String
        Dim C As PanelObjects.PassChartType
        Dim CC As Integer
        Dim CC1 As Integer
        Dim ComputeAllTests As Integer
        Dim C1Str As String
        Dim C2Str As String
        Dim DecimalMeans As Integer
        Dim DecimalNs As Integer
        Dim DecimalRptProbs As Integer
        Dim DecimalPower As Integer
        Dim DecimalAlpha As Integer
        Dim DecimalDelta As Integer
        Dim DecimalRho As Integer
        Dim DecimalrT As Integer
        Dim DecimalSigma As Integer
        Dim DecimalC As Integer
        Dim DecimalS1S2 As Integer
        Dim DecimalHR As Integer
        Dim DecimalM As Integer
        Dim DecimalK As Integer
        Dim DecimalProps As Integer
        Dim DecimalRatio As Integer
        Dim DecimalDiff As Integer
        Dim DecimalPlotPower As Integer
        Dim DecimalPlotAlpha As Integer
        Dim DecimalPlotDelta As Integer
        Dim DecimalPlotRho As Integer
        Dim DecimalPlotSigma As Integer
        Dim DecimalPlotM As Integer
        Dim DeltaStr As String
        Dim Grouping As Integer
        Dim HortAxis As Integer
        Dim K00Str As String
        Dim K01Str As String
        Dim K10Str As String
        Dim K11Str As String
        Dim M1Str As String
        Dim M2Str As String
        Dim N As Double
        Dim Name As String
        Dim NumVars() As Integer
        Dim P As PanelObjects.PassPlotType
        Dim ParmType As Integer
        Dim Power As Double
        Dim PowerTrial As Double
        Dim PowerStr As String
        Dim RandomLevel As Integer
        Dim RhoStr As String
        Dim Search As Integer
        Dim ShortName As String
        Dim ShowCompare As Integer
        Dim ShowDefs As Integer
        Dim ShowRef As Integer
        Dim ShowReports As Integer
        Dim SigmaStr As String
        Dim SolveFor As Integer
        Dim Statement As Integer
        Dim SlopeType As Integer
    End Structure

    ''' <summary>
    ''' NumVars is the only array. NumDF and NumStrata are separate scalars, the first Double and
    ''' the second Integer.
    ''' </summary>
    <Serializable()>
    Public Structure MixM2Type
        Dim ActAlpha As Double
        Dim Active As Integer
        Dim Alpha As Double '/// Type I error
        Dim AlphaStr As String
        Dim AltHypo As Integer '/// Two or One sided test
        Dim Beta As Double '/// Type II error
        Dim BetaTrial As Double
        Dim BetaStr As String
        Dim C As PanelObjects.PassChartType
        Dim CC As Integer
        Dim CC1 As Integer
        Dim ComputeAllTests As Integer
        Dim COVStr As String
        Dim CV2Str As String
        Dim DecimalMeans As Integer
        Dim DecimalNs As Integer
        Dim DecimalRptProbs As Integer
        Dim DecimalPower As Integer
        Dim DecimalAlpha As Integer
        Dim DecimalDelta As Integer
        Dim DecimalRho As Integer
        Dim DecimalrT As Integer
        Dim DecimalSigma As Integer
        Dim DecimalCOV As Integer
        Dim DecimalC As Integer
        Dim DecimalS1S2 As Integer
        Dim DecimalHR As Integer
        Dim DecimalM As Integer
        Dim DecimalK As Integer
        Dim DecimalProps As Integer
        Dim DecimalRatio As Integer
        Dim DecimalOR As Integer
        Dim DecimalDiff As Integer
        Dim DecimalPlotPower As Integer
        Dim DecimalPlotAlpha As Integer
        Dim DecimalPlotCOV As Integer
        Dim DecimalPlotDelta As Integer
        Dim DecimalPlotRho As Integer
        Dim DecimalPlotSigma As Integer
        Dim DecimalPlotHR As Integer
        Dim DecimalPlotS1S2 As Integer
        Dim DecimalPlotM As Integer
        Dim Df1 As Double
        Dim Df2 As Double
        Dim DeltaStr As String
        Dim ELStr As String
        Dim EUStr As String
        Dim Epsilonstr As String
        Dim EqualNs As Integer
        Dim Grouping As Integer
        Dim HighMeans As Integer
        Dim HortAxis As Integer
        Dim HRStr As String
        Dim Hypostr As String
        Dim K1Str As String
        Dim K2Str As String
        Dim Lambda As Double
        Dim LimitsEqual As Integer
        Dim M1Str As String
        Dim M2Str As String
        Dim N As Double
        Dim Name As String
        Dim N1Str As String
        Dim N2Str As String
        Dim NStr As String
        Dim NIMstr As String
        Dim NumDF As Double
        Dim NumStrata As Integer
        Dim NumVars() As Integer
        Dim P As PanelObjects.PassPlotType
        Dim ParmType As Integer
        Dim Power As Double
        Dim PowerTrial As Double
        Dim PowerStr As String
        Dim RandomLevel As Integer
        Dim RhoStr As String
        Dim Search As Integer
        Dim ShortName As String
        Dim ShowCompare As Integer
        Dim ShowDefs As Integer
        Dim ShowRef As Integer
        Dim ShowReports As Integer
        Dim SigmasKnown As Integer
        Dim SigmasEqual As Integer
        Dim SigmaStr As String
        Dim SolveFor As Integer
        Dim Statement As Integer
        Dim SurvType As Integer
        'below are variables for survival only
        Dim S1Str As String
        Dim S2Str As String
        Dim SampleSizeType As Integer
        Dim SlopeType As Integer
        Dim TestName0 As String
        Dim TestName1 As String
    End Structure

    ''' <summary>
    ''' NumVars is the only array, and the other fields are scalars or C and P. M00Str through
    ''' M11Str are four separate String fields.
    ''' </summary>
    <Serializable()>
    Public Structure MixM4Type
        Dim ActAlpha As Double
        Dim Active As Integer
        Dim Alpha As Double '/// Type I error
        Dim AlphaStr As String
        Dim AltHypo As Integer '/// Two or One sided test
        Dim Beta As Double '/// Type II error
        Dim BetaTrial As Double
        Dim BetaStr As String
        Dim C As PanelObjects.PassChartType
        Dim CC As Integer
        Dim CC1 As Integer
        Dim ComputeAllTests As Integer
        Dim DecimalMeans As Integer
        Dim DecimalNs As Integer
        Dim DecimalRptProbs As Integer
        Dim DecimalPower As Integer
        Dim DecimalAlpha As Integer
        Dim DecimalDelta As Integer
        Dim DecimalRho As Integer
        Dim DecimalrT As Integer
        Dim DecimalSigma As Integer
        Dim DecimalC As Integer
        Dim DecimalS1S2 As Integer
        Dim DecimalHR As Integer
        Dim DecimalM As Integer
        Dim DecimalK As Integer
        Dim DecimalProps As Integer
        Dim DecimalRatio As Integer
        Dim DecimalDiff As Integer
        Dim DecimalPlotPower As Integer
        Dim DecimalPlotAlpha As Integer
        Dim DecimalPlotDelta As Integer
        Dim DecimalPlotRho As Integer
        Dim DecimalPlotSigma As Integer
        Dim DecimalPlotM As Integer
        Dim DeltaStr As String
        Dim Grouping As Integer
        Dim HortAxis As Integer
        Dim M00Str As String
        Dim M01Str As String
        Dim M10Str As String
        Dim M11Str As String
        Dim C1Str As String
        Dim C2Str As String
        Dim K1Str As String
        Dim K2Str As String
        Dim N As Double
        Dim Name As String
        Dim NumVars() As Integer
        Dim P As PanelObjects.PassPlotType
        Dim ParmType As Integer
        Dim Power As Double
        Dim PowerTrial As Double
        Dim PowerStr As String
        Dim RandomLevel As Integer

        Dim RhoStr As String
        Dim Search As Integer
        Dim ShortName As String
        Dim ShowCompare As Integer
        Dim ShowDefs As Integer
        Dim ShowRef As Integer
        Dim ShowReports As Integer
        Dim SigmaStr As String
        Dim SolveFor As Integer
        Dim Statement As Integer
        Dim SlopeType As Integer
    End Structure

    ''' <summary>
    ''' All scalars; AltHypo, RandLevel and SlopeType are Integer. Assignment gives an independent
    ''' copy.
    ''' </summary>
    <Serializable()>
    Public Structure MixMeanC4Type
        Dim Alpha As Double '/// Type I error
        Dim AltHypo As Integer
        Dim Beta As Double
        Dim BetaTrial As Double
        Dim C As Double
        Dim C00 As Double
        Dim C01 As Double
        Dim CC01 As Double
        Dim C10 As Double
        Dim CC10 As Double
        Dim C11 As Double
        Dim CC11 As Double
        Dim Delta As Double
        Dim K As Double
        Dim K1 As Double
        Dim K2 As Double
        Dim KK2 As Double
        Dim MM2 As Double
        Dim M As Double
        Dim M1 As Double
        Dim M2 As Double
        Dim N As Double
        Dim Power As Double
        Dim PowerTrial As Double
        Dim Ratio As Double
        Dim RandLevel As Integer
        Dim Rho1 As Double
        Dim Rho2 As Double
        Dim rT As Double
        Dim Sigma As Double
        Dim SlopeType As Integer
    End Structure

    ''' <summary>
    ''' All scalars. AltHypo, LimitsEqual, SlopeType and RandLevel are Integer and the rest Double.
    ''' </summary>
    <Serializable()>
    Public Structure MixMeanK4Type
        Dim Alpha As Double '/// Type I error
        Dim AltHypo As Integer
        Dim Beta As Double
        Dim BetaTrial As Double
        Dim C As Double
        Dim C1 As Double
        Dim C2 As Double
        Dim CC2 As Double
        Dim Delta As Double
        Dim K00 As Double
        Dim LimitsEqual As Integer
        Dim K As Double
        Dim K01 As Double
        Dim KK01 As Double
        Dim K10 As Double
        Dim KK10 As Double
        Dim K11 As Double
        Dim KK11 As Double
        Dim MM2 As Double
        Dim M As Double
        Dim M1 As Double
        Dim M2 As Double
        Dim N As Double
        Dim Power As Double
        Dim PowerTrial As Double
        Dim Ratio As Double
        Dim Rho As Double
        Dim Rho2 As Double
        Dim rT As Double
        Dim Sigma As Double
        Dim SlopeType As Integer
        Dim RandLevel As Integer
    End Structure

    ''' <summary>
    ''' All scalars, with the same Integer fields as MixMeanK4Type. No arrays.
    ''' </summary>
    <Serializable()>
    Public Structure MixMeanM4Type
        Dim Alpha As Double '/// Type I error
        Dim AltHypo As Integer
        Dim Beta As Double
        Dim BetaTrial As Double
        Dim Delta As Double
        Dim M00 As Double
        Dim LimitsEqual As Integer
        Dim C As Double
        Dim C1 As Double
        Dim C2 As Double

        Dim CC2 As Double
        Dim M01 As Double
        Dim MM01 As Double
        Dim M10 As Double
        Dim MM10 As Double
        Dim M11 As Double
        Dim MM11 As Double
        Dim KK2 As Double

        Dim K As Double
        Dim K1 As Double
        Dim K2 As Double

        Dim N As Double
        Dim Power As Double
        Dim PowerTrial As Double
        Dim Ratio As Double
        Dim Rho As Double
        Dim rT As Double
        Dim Sigma As Double
        Dim SlopeType As Integer
        Dim RandLevel As Integer
    End Structure

    ''' <summary>
    ''' All scalars. AltHypo, LimitsEqual, SlopeType and RandLevel are Integer and the rest Double.
    ''' </summary>
    <Serializable()>
    Public Structure MixMeanType
        Dim Alpha As Double '/// Type I error
        Dim AltHypo As Integer
        Dim Beta As Double
        Dim BetaTrial As Double
        Dim COV As Double
        Dim DE1 As Double
        Dim DE2 As Double
        Dim Delta As Double
        Dim DF As Double
        Dim EL As Double
        Dim EU As Double
        Dim ICC As Double
        Dim K1 As Double
        Dim LimitsEqual As Integer
        Dim K As Double
        Dim K2 As Double
        Dim KK2 As Double
        Dim MM2 As Double
        Dim M As Double
        Dim M1 As Double
        Dim M2 As Double
        Dim N As Double
        Dim N1 As Double
        Dim N2 As Double
        Dim NIM As Double
        Dim Power As Double
        Dim PowerTrial As Double
        Dim Ratio As Double
        Dim RE1 As Double
        Dim RE2 As Double
        Dim Rho As Double
        Dim rT As Double
        Dim Sigma As Double
        Dim SigmaXbar As Double
        Dim SlopeType As Integer
        Dim TCrit As Double
        Dim RandLevel As Integer
        Dim Xa As Double
        Dim Xa1 As Double
        Dim Xa2 As Double
    End Structure

    ''' <summary>
    ''' No arrays. Every input is a String, an Integer, Dropout, C or P.
    ''' </summary>
    <Serializable()>
    Public Structure MulticenterMeansType
        Dim DiffStr As String
        Dim SigmaStr As String
        Dim RhoStr As String
        Dim AlphaStr As String
        Dim PowerStr As String
        Dim NStr As String
        Dim Dropout As DropoutTables.DropoutType
        Dim SolveFor As Integer
        Dim HortAxis As Integer
        Dim Grouping As Integer
        Dim AltHypo As Integer
        Dim Hypostr As String
        Dim ShowReports As Integer
        Dim ShowDefs As Integer
        Dim ShowRef As Integer
        Dim Statement As Integer
        Dim C As PanelObjects.PassChartType
        Dim P As PanelObjects.PassPlotType
    End Structure

    ''' <summary>
    ''' Has no Clone: assigning this record shares V1 and V2, and through them the arrays inside
    ''' each MultipleEndpointVariableType. A separate copy needs new V1 and V2 arrays filled with
    ''' each element's Clone.
    ''' </summary>
    <Serializable()>
    Public Structure MultipleEndpointType
        Dim N As Integer
        ''' <summary>
        ''' V1 and V2 are separate arrays that may differ in length. Nothing here ties N to either
        ''' one.
        ''' </summary>
        Dim V1() As MultipleEndpointVariableType
        Dim V2() As MultipleEndpointVariableType
    End Structure

    ''' <summary>
    ''' All scalars, so Array.Clone on an NTestType array gives a fully separate copy. That applies
    ''' to NormalityTestType.NTest.
    ''' </summary>
    <Serializable()>
    Public Structure NTestType
        Dim Active As Integer
        Dim Alpha As Double
        Dim NMin As Integer
        Dim NMax As Integer
        Dim Reject As Integer
        Dim ZAlpha As Double
        Dim ZAlpha2 As Double
    End Structure

    ''' <summary>
    ''' N and NDbl are separate fields; nothing in this record keeps them equal, so whichever code
    ''' sets one must set the other.
    ''' </summary>
    <Serializable()>
    Public Structure NormalityTestType
        Dim N As Integer
        Dim NDbl As Double '    Double value of N
        Dim LogN As Double
        Dim N2 As Integer
        ''' <summary>
        ''' A, ACut2, C1 through C9 and G are Double arrays, and ACoef2 is two-dimensional.
        ''' Assignment shares all of them.
        ''' </summary>
        Dim A() As Double
        Dim ACoef2(,) As Double
        Dim ACut2() As Double
        Dim CInit As Integer
        Dim C1() As Double
        Dim C2() As Double
        Dim C3() As Double
        Dim C4() As Double
        Dim C5() As Double
        Dim C6() As Double
        Dim C7() As Double
        Dim C8() As Double
        Dim C9() As Double
        Dim G() As Double
        Dim NumTests As Integer
        ''' <summary>
        ''' NumTests is stored apart from NTest. Nothing here sets one from the other.
        ''' </summary>
        Dim NTest() As NTestType
        Dim Z90 As Double
        Dim Z95 As Double
        Dim Z99 As Double
        Dim Small As Double
    End Structure

    ''' <summary>
    ''' All scalars; Tail is the only Integer.
    ''' </summary>
    <Serializable()>
    Public Structure ORProbType
        Dim M1 As Double
        Dim N As Double
        Dim N1 As Double
        Dim N2 As Double
        Dim OddsRatio As Double
        Dim Prob As Double
        Dim Tail As Integer
        Dim X As Double
    End Structure

    ''' <summary>
    ''' Four Doubles and nothing else. A P2ParmType field inside another record is copied whenever
    ''' that record is.
    ''' </summary>
    <Serializable()>
    Public Structure P2ParmType
        Dim Value As Double
        Dim Difference As Double
        Dim Ratio As Double
        Dim OddsRatio As Double
    End Structure

    ''' <summary>
    ''' Every field is a scalar, an enum or a P2ParmType value, so plain assignment gives a fully
    ''' independent copy. P1H0L, P1H0U, P1H0 and P1H1 are four separate P2ParmType fields.
    ''' </summary>
    <Serializable()>
    Public Structure P2Type
        Dim Alpha As Double
        ''' <summary>
        ''' Enum fields start at 0 in a new record, whether or not the enum names a member with that
        ''' value.
        ''' </summary>
        Dim AltHypo As Pass2023.Enums._AltHypo
        Dim AltHypo2 As Pass2023.Enums._AltHypo2
        Dim Beta As Double
        Dim BetaTrial As Double
        Dim CovM As Double
        Dim Difference As Double
        Dim E1 As Double
        Dim E2 As Double
        Dim ICC As Double
        Dim K1 As Double
        Dim MM1 As Double
        Dim K As Double
        Dim K2 As Double
        Dim KK2 As Double
        Dim MM2 As Double
        Dim M As Double
        Dim M1 As Double
        Dim M2 As Double
        Dim N As Double
        Dim N1 As Double
        Dim N2 As Double
        Dim NRatio As Double
        Dim OddsRatio As Double
        Dim P1 As Double
        Dim P2 As Double
        Dim ParmType As Integer
        Dim Power As Double
        Dim PowerTrial As Double
        Dim P1H0L As P2ParmType
        Dim P1H0U As P2ParmType
        Dim P1H0 As P2ParmType
        Dim P1H1 As P2ParmType
        Dim Ratio As Double
        Dim Rho As Double
        Dim S1 As Double
        Dim S2 As Double
        Dim TCrit As Double
        Dim ZCrit As Double
    End Structure

    ''' <summary>
    ''' Pct is the only array. The remaining fields are Strings, Integers, one Double NRatio,
    ''' Dropout, C and P.
    ''' </summary>
    <Serializable()>
    Public Structure PASSBioMeanType
        Dim AlphaStr As String
        Dim AltHypo As Integer
        Dim BetaStr As String
        Dim C As PanelObjects.PassChartType
        Dim COType As Integer
        Dim DecimalMeans As Integer
        Dim DecimalPct As Integer
        Dim DecimalRatio As Integer
        Dim DecimalRptProbs As Integer
        Dim DesignType As Integer
        Dim Grouping As Integer
        Dim HighMeans As Integer
        Dim HortAxis As Integer
        Dim LimitsEqual As Integer
        Dim LowerLimitStr As String
        Dim N1Str As String
        Dim N2Str As String
        Dim Dropout As DropoutTables.DropoutType
        Dim NRatio As Double
        Dim P As PanelObjects.PassPlotType
        ''' <summary>
        ''' Pct holds Integers, so a Double stored into an element rounds half to even: 12.5 becomes
        ''' 12.
        ''' </summary>
        Dim Pct() As Integer
        Dim RefMeanStr As String
        Dim Search As Integer
        Dim ShowDefs As Integer
        Dim ShowRef As Integer
        Dim ShowReports As Integer
        Dim CVestr As String
        Dim CVbstr As String
        Dim SigmaStr As String
        Dim Sigma1Str As String
        Dim Sigma2Str As String
        Dim CorrStr As String
        Dim SolveFor As Integer
        Dim Statement As Integer
        Dim SType As Integer
        Dim TestName As String
        Dim TestName0 As String
        Dim TestName1 As String
        Dim TestType As Integer
        Dim TrtMeanStr As String
        Dim UpperLimitStr As String
        Dim UseR As Integer
        Dim SampleSizeType As Integer
        Dim DecimalPower As Integer
        Dim DecimalAlpha As Integer
        Dim DecimalEquivLimits As Integer
        Dim DecimalTrueDiff As Integer
        Dim DecimalTrueRatio As Integer
        Dim DecimalSD As Integer
        Dim DecimalCorr As Integer
        Dim DecimalCOV As Integer
        Dim DecimalAllocRatio As Integer
        Dim DecimalPercent As Integer
        Dim DecimalTargetPower As Integer
        Dim DecimalPlotPower As Integer
        Dim DecimalPlotAlpha As Integer
        Dim DecimalPlotEquivLimits As Integer
        Dim DecimalPlotTrueDiff As Integer
        Dim DecimalPlotTrueRatio As Integer
        Dim DecimalPlotSD As Integer
        Dim DecimalPlotCOV As Integer
        Dim DecimalPlotAllocRatio As Integer
        Dim DecimalPlotPercent1 As Integer
    End Structure

    ''' <summary>
    ''' All scalars; DFlag and AltHypo are the only Integers.
    ''' </summary>
    <Serializable()>
    Public Structure PASSCAType
        Dim Alpha As Double
        Dim AltHypo As Integer
        Dim Beta As Double
        Dim BetaTrial As Double
        Dim K1 As Double
        Dim K2 As Double
        ''' <summary>
        ''' K2Hold, N2Hold and CA20Hold are plain Doubles. Nothing in the record copies K2, N2 or
        ''' CA20 into them.
        ''' </summary>
        Dim K2Hold As Double
        Dim N2Hold As Double
        Dim CA20Hold As Double
        Dim N1 As Double
        Dim N2 As Double
        Dim Phi As Double
        Dim CA1 As Double
        Dim CA20 As Double
        Dim CA21 As Double
        Dim Power As Double
        Dim PowerTrial As Double
        Dim DFlag As Integer
    End Structure

    ''' <summary>
    ''' Input_type is typed by CompetingRisksReport.InputType. The Double inputs Input_Ev1 to
    ''' Input_Cr2 are separate from the String fields EV1str to CR2str.
    ''' </summary>
    <Serializable()>
    Public Structure PASSCompetingRisksType
        Dim AccrualStr As String
        Dim AlphaStr As String
        Dim AltHypo As Integer
        Dim BetaStr As String
        Dim FollowupStr As String
        Dim Grouping As Integer
        Dim HortAxis As Integer
        Dim Hypostr As String
        Dim Loss As Double
        Dim NStr As String
        Dim UseR As Integer
        Dim PropGrp1Str As String
        Dim SolveFor As Integer
        Dim EV1str As String
        Dim EV2str As String
        Dim CR1str As String
        Dim CR2str As String
        Dim TimePeriod As Double
        Dim Input_type As CompetingRisksReport.InputType
        Dim Input_Ev1 As Double
        Dim Input_Ev2 As Double
        Dim Input_Cr1 As Double
        Dim Input_Cr2 As Double
        Dim HazardRatio As Double
        Dim Lambda_ev1 As Double
        Dim Lambda_ev2 As Double
        Dim Lambda_cr1 As Double
        Dim Lambda_cr2 As Double
        Dim Accrual As Double
        Dim FollowUp As Double
        Dim ProportionInGroup1 As Double
        Dim ShowNumericReport As Integer
        Dim ShowDetail As Integer
        Dim ShowDefs As Integer
        Dim ShowRef As Integer
        Dim Statement As Integer
        Dim DecimalIncidences As Integer
        Dim DecimalTimes As Integer
        Dim DecimalP1 As Integer
        Dim DecimalEvents As Integer
        Dim DecimalRptProbs As Integer
        Dim DecimalAlpha As Integer
        Dim C As PanelObjects.PassChartType
        Dim P As PanelObjects.PassPlotType
    End Structure

    ''' <summary>
    ''' A has elements that each own X and Y arrays, so even Array.Clone on A would leave those
    ''' inner arrays shared between copies.
    ''' </summary>
    <Serializable()>
    Public Structure PASSLogRank3Type
        Dim A() As PassArrayType
        Dim Accrual As Double
        Dim AccrualId As Integer
        ''' <summary>
        ''' AcPrct and CenPrct are Double arrays that assignment shares. Their lengths are not tied
        ''' to NumAccrual or NumIntervals.
        ''' </summary>
        Dim AcPrct() As Double
        Dim Alpha As Double
        Dim AltHypo As Integer
        Dim Beta As Double
        Dim BetaTrial As Double
        Dim CenPrct() As Double
        Dim ColumnWidth As Double
        Dim DGamma As Double
        Dim DPhi As Double
        Dim DPhiTheta As Double
        Dim DropIn As Double
        Dim E0 As Double
        Dim E1 As Double
        Dim Ed As Double
        Dim Events As Double
        Dim Events1 As Double
        Dim Events2 As Double
        Dim Events0 As Double
        Dim Events10 As Double
        Dim Events20 As Double
        Dim Finish As Integer
        Dim FollowUp As Double
        Dim Hazard1 As Double
        Dim Haz2Type As Integer
        Dim Hazard2 As Double
        Dim HR As Double
        Dim HR0 As Double
        Dim iter As Integer
        Dim j As Integer
        Dim LogicType As Integer
        Dim Loss1 As Double
        Dim Loss2 As Double
        Dim Lower As Double
        Dim MaxIters As Double
        Dim Mort1 As Double
        Dim Mort2 As Double
        Dim MR As Double
        Dim MST1 As Double
        Dim MST2 As Double
        Dim N As Double
        Dim N1 As Double
        Dim N2 As Double
        ''' <summary>
        ''' NumA is stored apart from A, and nothing here derives it from A's length.
        ''' </summary>
        Dim NumA As Integer
        Dim NonComp As Double
        Dim NumAccrual As Integer
        Dim NumAccrualInts As Integer
        Dim NumFollowup As Integer
        Dim NumFollowUpInts As Integer
        Dim NumInts As Integer
        Dim NumIntervals As Integer
        Dim NumTotalTime As Integer
        ''' <summary>
        ''' Oh is an array of Object. Under Option Strict Off its elements are used through late
        ''' binding, and each one must be serializable for this record to serialize.
        ''' </summary>
        Dim Oh() As Object
        ''' <summary>
        ''' Old1 and Old2 start at 0. No method here starts them at -1.7E+308 as
        ''' MALoopParmsType.InitDefaults does.
        ''' </summary>
        Dim Old1 As Double
        Dim Old2 As Double
        Dim PC As Double
        Dim PE As Double
        Dim PPC As Double
        Dim PPE As Double
        Dim ParmDbl As Double
        Dim PDeaths As Double
        Dim Power As Double
        Dim PowerTrial As Double
        Dim Prop1 As Double
        Dim Prop2 As Double
        Dim SearchLower As Integer
        Dim Surv1 As Double
        Dim Surv2 As Double
        Dim Sides As Integer
        Dim TotalTime As Double
        Dim T0 As Double
        ''' <summary>
        ''' Brackets escape the reserved word Type in the declaration; after a member-access dot the
        ''' name can be written without them.
        ''' </summary>
        Dim [Type] As Integer
        Dim Uniform As Integer
        Dim Upper As Double
        Dim UseDatabase As Integer
        Dim V0 As Double
        Dim V1 As Double
        Dim Xa As Double
        Dim Z0 As Double
    End Structure

    ''' <summary>
    ''' No arrays. InputType is typed by the enum _LRType, and Sides is Integer.
    ''' </summary>
    <Serializable()>
    Public Structure PASSLogRankType
        Dim AccrualStr As String
        Dim AccrualTimeStr As String
        Dim AlphaStr As String
        Dim AltHypo As Integer
        Dim AltHypoDirection As Integer
        Dim BetaStr As String
        Dim d1Str As String
        Dim d2Str As String
        Dim DiffStr As String
        Dim DiffLowerStr As String
        Dim DiffUpperStr As String
        Dim DropinStr As String
        Dim EntryParm As Double
        Dim EqualNs As Integer
        Dim FollowupStr As String
        Dim FollowUpTimeStr As String
        Dim Gamma As Double
        Dim Grouping As Integer
        Dim H2EqualH1 As Integer
        Dim Haz1str As String
        Dim Haz2Type As Integer
        Dim Haz2str As String
        Dim Haz2LowerStr As String
        Dim Haz2UpperStr As String
        Dim HiHaz As Integer
        Dim HortAxis As Integer
        Dim HR0Str As String
        Dim HRLowerStr As String
        Dim HRUpperStr As String
        Dim Hypostr As String
        Dim InputType As Pass2023.Enums._LRType
        Dim KStr As String
        ''' <summary>
        ''' Loss1 and Loss1str, and likewise Loss2 and Loss2str, are separate fields. Nothing here
        ''' keeps a Double in step with its String.
        ''' </summary>
        Dim Loss1 As Double
        Dim Loss1str As String
        Dim Loss2 As Double
        Dim Loss2str As String
        Dim MarginRatioStr As String
        Dim MarginDeltaLowerStr As String
        Dim MarginDeltaUpperStr As String
        Dim MarginRatioLowerStr As String
        Dim MarginRatioUpperStr As String
        Dim MarginRateLowerStr As String
        Dim MarginRateUpperStr As String
        Dim NStr As String
        Dim UseR As Integer
        Dim SampleSizeType As Integer
        Dim NonCompStr As String
        Dim NumIntervals As Integer
        Dim PropGrp1Str As String
        Dim SearchLower As Integer
        Dim Sides As Integer
        Dim SolveFor As Integer
        Dim Surv1str As String
        Dim Surv2str As String
        Dim TimePeriod As Double
        Dim TotalTimeStr As String
        Dim VEType As Integer
        Dim ShowReports As Integer
        Dim ShowReports1 As Integer
        Dim ShowDetail As Integer
        Dim ShowDefs As Integer
        Dim ShowRef As Integer
        Dim Statement As Integer
        Dim DecimalEvents As Integer
        Dim DecimalRptProbs As Integer
        Dim DecimalRptProbs1 As Integer
        Dim DecimalHazRates As Integer
        Dim DecimalHazRatio As Integer
        Dim DecimalMargin As Integer
        Dim DecimalMeans As Integer
        Dim DecimalTimes As Integer
        Dim DecimalAlpha As Integer
        Dim DecimalPower As Integer
        Dim DecimalD As Integer
        Dim C As PanelObjects.PassChartType
        Dim P As PanelObjects.PassPlotType
    End Structure

    ''' <summary>
    ''' Sides and MaxIters are Double here, while BonferroniT, TestType and SolveFor are Integer. No
    ''' arrays.
    ''' </summary>
    <Serializable()>
    Public Structure PASSMCCType
        Dim P0str As String
        Dim OddsRatioStr As String
        Dim Corrstr As String
        Dim AlphaStr As String
        Dim BetaStr As String
        Dim NStr As String
        Dim MStr As String
        Dim Dropout As DropoutTables.DropoutType
        Dim Sides As Double
        Dim R0str As String
        Dim Dstr As String
        Dim AStr As String
        Dim TestType As Integer
        Dim MaxIters As Double
        Dim SolveFor As Integer
        Dim HortAxis As Integer
        Dim Grouping As Integer
        Dim BonferroniT As Integer
        Dim Statement As Integer
        Dim ShowReports As Integer
        Dim ShowRef As Integer
        Dim ShowDefs As Integer
        Dim DecimalRptProbs As Integer
        Dim DecimalMeans As Integer
        Dim DecimalM As Integer
        Dim DecimalPower As Integer
        Dim DecimalAlpha As Integer
        Dim DecimalAlphaT As Integer
        Dim C As PanelObjects.PassChartType
        Dim P As PanelObjects.PassPlotType
    End Structure

    ''' <summary>
    ''' Eleven String fields, all Nothing in a new record. Strings are immutable, so copies made by
    ''' assignment cannot affect each other.
    ''' </summary>
    <Serializable()>
    Public Structure PASSP2TitleType
        Dim T1 As String
        Dim T2 As String
        Dim T3 As String
        Dim T4 As String
        Dim T5 As String
        Dim T6 As String
        Dim T7 As String
        Dim T7U As String
        Dim T8 As String
        Dim T9 As String
        Dim T10 As String
    End Structure

    ''' <summary>
    ''' Tests and T are both Prop1TestType arrays held separately. NumTests is not tied to either
    ''' one's length.
    ''' </summary>
    <Serializable()>
    Public Structure PASSProp1aType
        Dim Alpha As Double
        Dim ActAlpha As Double
        Dim Beta As Double
        Dim BetaTrial As Double
        Dim ProdRiskActual As Double
        Dim ProdRiskTarget As Double
        Dim ConsRiskActual As Double
        Dim ConsRiskTarget As Double
        Dim Finish As Integer
        Dim iter As Integer
        Dim SampleSize As Double
        Dim NumTests As Integer
        Dim Old1 As Double
        Dim Old2 As Double
        Dim PB As Double
        Dim ControlProportion As Double
        Dim P01 As Double
        Dim P02 As Double
        Dim TreatmentProportion As Double
        Dim P2 As Double
        Dim Power As Double
        Dim PowerTrial As Double
        Dim CutoffCount As Double
        Dim RejectCount As Double
        Dim LowerRejectCount As Double
        Dim UpperRejectCount As Double
        Dim Tests() As Prop1TestType
        Dim V As Double
        Dim N As Double
        Dim P0 As Double
        Dim P1 As Double
        Dim R0 As Double
        Dim R01 As Double
        Dim R02 As Double
        Dim T() As Prop1TestType
    End Structure

    ''' <summary>
    ''' Besides many scalars, holds the arrays TestActive, TestName, TestName1, TestName2,
    ''' Str_Renamed, Grps, Ri, PUsed and Used. Tm2 is an Object, and Con is typed from
    ''' DesignCalculations.
    ''' </summary>
    <Serializable()>
    Public Structure Pass1WaySimType
        Dim Alpha As Double
        Dim Alpha1 As Double
        Dim j As Integer
        Dim Test As String
        Dim TestPlotName As String
        Dim NumTests As Integer
        Dim TestType As Integer
        Dim TestActive() As Integer
        Dim TestName() As String
        Dim TestName1() As String
        Dim TestName2() As String
        Dim Str_Renamed() As String
        Dim AlphaStr As String
        Dim BetaStr As String
        Dim NStr As String
        Dim Dropout As DropoutTables.DropoutType
        Dim NPatternStr As String
        Dim Grps() As Integer
        Dim Ri() As Double
        Dim NGroups As Integer
        Dim AltHypo As Integer
        Dim PUsed() As Integer
        Dim CFlag As Integer
        Dim SolveFor As Integer
        Dim HortAxis As Integer
        Dim Grouping As Integer
        Dim Search As Integer
        Dim Statement As Integer
        Dim MinDiff As Double
        Dim Used() As Integer
        ''' <summary>
        ''' NumUsed is separate from Used, and nothing ties it to Used's length. NumJs is Double.
        ''' </summary>
        Dim NumUsed As Integer
        Dim NumJs As Double
        Dim NotesShown As Integer
        Dim TimeShown As Integer
        Dim H0Dist As String
        Dim H1Dist As String
        ''' <summary>
        ''' Tm2 is typed Object. Under Option Strict Off, a member called on it is bound at run
        ''' time, so a missing member fails then rather than at compile time.
        ''' </summary>
        Dim Tm2 As Object
        Dim Con As DesignCalculations.GridSpec
        Dim PlotFlag As Integer
        Dim RptTitle As String
        Dim ShowReports As Integer
        Dim ShowCI As Integer
        Dim ShowDefs As Integer
        Dim ShowRef As Integer
        Dim ShowDetail As Integer
        Dim ShowER As Integer
        Dim ShowIP As Integer
        Dim ShowCompare As Integer
        Dim ShowLC As Integer
        Dim ShowComparePlots As Integer
        Dim DecimalRptProbs As Integer
        Dim DecimalMeans As Integer
        Dim DecimalES As Integer
        Dim DecimalRatio As Integer
        Dim C As PanelObjects.PassChartType
        Dim P As PanelObjects.PassPlotType
    End Structure

    ''' <summary>
    ''' N is stored apart from X and Y; nothing here ties it to their lengths.
    ''' </summary>
    <Serializable()>
    Public Structure PassArrayType
        Dim ColFlag As Integer
        Dim N As Integer
        ''' <summary>
        ''' X and Y may have different lengths. Nothing in this record requires them to match.
        ''' </summary>
        Dim X() As Double
        Dim Y() As Double
    End Structure

    ''' <summary>
    ''' Five Double arrays and one String, grp. Assignment shares all five arrays.
    ''' </summary>
    <Serializable()>
    Public Structure PassCATrendType
        Dim Mean() As Double
        Dim Ri() As Double
        Dim Ni() As Double
        Dim Contrast() As Double
        Dim Prop() As Double
        Dim grp As String
    End Structure

    ''' <summary>
    ''' No arrays. Every field is an Integer or String apart from C and P.
    ''' </summary>
    <Serializable()>
    Public Structure PassExpo1Type
        Dim Et0Theta As Integer
        Dim Replacement As Integer
        Dim Termination As Integer
        Dim AltHypo As Integer
        Dim SolveFor As Integer
        Dim HortAxis As Integer
        Dim Grouping As Integer
        Dim Search As Integer
        Dim Statement As Integer
        Dim UseR As Integer
        Dim SampleSizeType As Integer
        Dim N1Str As String
        Dim N2Str As String
        Dim ShowReports As Integer
        Dim ShowDefs As Integer
        Dim ShowRef As Integer
        Dim ShowDetail As Integer
        Dim DecimalRptProbs As Integer
        Dim DecimalMeans As Integer
        Dim DecimalES As Integer
        Dim DecimalRatio As Integer
        Dim DecimalTime As Integer
        Dim DecimalBound As Integer
        Dim DecimalInfo As Integer
        Dim DecimalPower As Integer
        Dim DecimalAlpha As Integer
        Dim DecimalThetas As Integer
        Dim DecimalAllocRatio As Integer
        Dim DecimalPercent As Integer
        Dim DecimalTargetPower As Integer
        Dim DecimalPlotPower As Integer
        Dim DecimalPlotAlpha As Integer
        Dim DecimalPlotThetas As Integer
        Dim DecimalPlotRatio As Integer
        Dim DecimalPlotPercent1 As Integer
        Dim C As PanelObjects.PassChartType
        Dim P As PanelObjects.PassPlotType
    End Structure

    ''' <summary>
    ''' A1, A2 and Phi are the Double scalars. There are no arrays.
    ''' </summary>
    <Serializable()>
    Public Structure PassLogRegType
        Dim P0str As String
        Dim P1Str As String
        Dim BStr As String
        Dim SStr As String
        Dim P1orOR As Integer
        Dim XType As Integer
        Dim A1 As Double
        Dim A2 As Double
        Dim Phi As Double
        Dim ORstr As String
        Dim RSquaredstr As String
        Dim UseR As Integer
        Dim AlphaStr As String
        Dim BetaStr As String
        Dim NStr As String
        Dim Dropout As DropoutTables.DropoutType
        Dim AltHypo As Integer
        Dim SolveFor As Integer
        Dim HortAxis As Integer
        Dim Grouping As Integer
        Dim Search As Integer
        Dim Statement As Integer
        Dim ShowReports As Integer
        Dim ShowDefs As Integer
        Dim ShowRef As Integer
        Dim DecimalRptProbs As Integer
        Dim DecimalRptAlpha As Integer
        Dim DecimalMeans As Integer
        Dim DecimalES As Integer
        Dim DecimalRatio As Integer
        Dim C As PanelObjects.PassChartType
        Dim P As PanelObjects.PassPlotType
    End Structure

    ''' <summary>
    ''' No arrays. PowConverge, PopN and B0 are the Double fields among Strings and Integers.
    ''' </summary>
    <Serializable()>
    Public Structure PassMATtest2Type
        Dim Sim1 As PanelObjects.PairEntry
        Dim SType As Integer
        Dim Mean1Str As String
        Dim Mean2Str As String
        Dim Sigma1str As String
        Dim Sigma2str As String
        Dim CorrStr As String
        Dim UseR As Integer
        Dim SampleSizeType As Integer
        Dim TestType As Integer
        Dim TestName0 As String
        Dim TestName1 As String
        Dim TestName As String
        Dim HighMeans As Integer
        Dim CC As Integer
        Dim CC1 As Integer
        Dim PrecStr As String
        Dim Pstr As String
        Dim P1Str As String
        Dim RSquaredstr As String
        Dim PopN As Double
        Dim B0 As Double
        Dim DiffStr As String
        Dim SXstr As String
        Dim SYstr As String
        Dim Method As Integer
        Dim AlphaStr As String
        Dim BetaStr As String
        Dim GeneNumStr As String
        Dim TrueNumDiffStr As String
        Dim NumDetectStr As String
        Dim N1Str As String
        Dim N2Str As String
        Dim Dropout As DropoutTables.DropoutType
        Dim SigmasKnown As Integer
        Dim SigmasEqual As Integer
        Dim PowerType As Integer
        Dim PowerDetail As Integer
        Dim AlphaType As Integer
        Dim NsEqual As Integer
        Dim AltHypo As Integer
        Dim Nonparm As Integer
        Dim SolveFor As Integer
        Dim HortAxis As Integer
        Dim Grouping As Integer
        Dim Search As Integer
        Dim Statement As Integer
        Dim PowConverge As Double
        Dim ShowReports As Integer
        Dim ShowDefs As Integer
        Dim ShowDetail As Integer
        Dim ShowRef As Integer
        Dim DecimalRptProbs As Integer
        Dim DecimalMeans As Integer
        Dim DecimalES As Integer
        Dim DecimalAlphaInd As Integer
        Dim DecimalAlphaAll As Integer
        Dim DecimalRatio As Integer
        Dim DecimalTime As Integer
        Dim DecimalBound As Integer
        Dim DecimalInfo As Integer
        Dim DecimalPower As Integer
        Dim DecimalAlpha As Integer
        Dim DecimalDiff As Integer
        Dim DecimalFDR As Integer
        Dim DecimalSD As Integer
        Dim DecimalCorr As Integer
        Dim DecimalPercent As Integer
        Dim DecimalTargetPower As Integer
        Dim DecimalPlotPower As Integer
        Dim DecimalPlotAlpha As Integer
        Dim DecimalPlotDiff As Integer
        Dim DecimalPlotSD As Integer
        Dim DecimalPlotRatio As Integer
        Dim DecimalPlotPercent1 As Integer
        Dim C As PanelObjects.PassChartType
        Dim P As PanelObjects.PassPlotType
    End Structure

    ''' <summary>
    ''' All scalars; ID is the only Integer.
    ''' </summary>
    <Serializable()>
    Public Structure PassP2CType
        Dim ActAlpha As Double
        Dim CondPower As Double
        Dim ID As Integer
        Dim M As Double
        Dim N As Double
        Dim N1 As Double
        Dim N2 As Double
        Dim P1 As Double
        Dim P2 As Double
        Dim Pm As Double
        Dim PMAlpha As Double
        Dim Power As Double
        Dim Prob As Double
        Dim TargetAlpha As Double
    End Structure

    ''' <summary>
    ''' T and NumVars are the arrays. AltHypo, AltHypo2 and AltHypoDirection are enum fields that
    ''' Option Strict Off lets code assign from any Integer, whether or not the enum names that
    ''' value.
    ''' </summary>
    <Serializable()>
    Public Structure PassP2Type
        Dim NumTests As Integer
        Dim T() As Prop1TestType
        Dim AllocType As Integer
        Dim Alpha As Double
        Dim AlphaStr As String
        Dim AltHypo As Pass2023.Enums._AltHypo
        Dim AltHypo2 As Pass2023.Enums._AltHypo2
        Dim AltHypoDirection As Pass2023.Enums._AltHypoDirection2
        Dim ApproxUsedForExact As Integer
        Dim Beta As Double
        Dim BetaStr As String
        Dim CalcApproxPower As Integer
        Dim ChActive As Integer
        Dim ChStr As String
        Dim ChType As Integer
        Dim CLStr As String
        Dim C As PanelObjects.PassChartType
        Dim CC As Integer
        Dim CC1 As Integer
        Dim ComputeAllTests As Integer
        Dim DecimalMeans As Integer
        Dim DecimalNs As Integer
        Dim DecimalRptProbs As Integer
        Dim DecimalPower As Integer
        Dim DecimalAlpha As Integer
        Dim DecimalPsandDiffs As Integer
        Dim DecimalRsandORs As Integer
        Dim DecimalRatio As Integer
        Dim DecimalM As Integer
        Dim DecimalPercent As Integer
        Dim DecimalTargetPower As Integer
        Dim DecimalOther As Integer
        Dim DecimalP As Integer
        Dim DecimalK As Integer
        Dim DecimalK0 As Integer
        Dim DecimalN As Integer
        Dim DecimalRho As Integer
        Dim DecimalOr As Integer
        Dim DecimalDif As Integer
        Dim DecimalD As Integer
        Dim DecimalSD As Integer
        Dim DecimalCV As Integer
        Dim DecimalCL As Integer
        Dim DecimalPlotPower As Integer
        Dim DecimalPlotAlpha As Integer
        Dim DecimalPlotProps As Integer
        Dim DecimalPlotDiff As Integer
        Dim DecimalPlotD_R_OR As Integer
        Dim DecimalPlotRatio As Integer
        Dim DecimalPlotOddsRatio As Integer
        Dim DecimalPlotM As Integer
        Dim DecimalPlotK As Integer
        Dim DecimalPlotRho As Integer
        Dim DecimalPlotPercent1 As Integer
        Dim DecimalPlotOther As Integer
        Dim DecimalPlotCV As Integer
        Dim Df1 As Double
        Dim Df2 As Double
        Dim Epsilonstr As String
        Dim EqualNs As Integer
        Dim ExactTests As Integer
        Dim F2 As Double
        Dim ForceApprox As Integer
        Dim Grouping As Integer
        Dim HortAxis As Integer
        Dim Hypostr As String
        Dim Hypostr0 As String
        Dim HwStr As String
        Dim InKType As Integer
        Dim ICCstr As String
        Dim K1Str As String
        Dim K2Str As String
        Dim KStr As String
        Dim KType As Integer
        Dim Lambda As Double
        Dim M1Str As String
        Dim M2Str As String
        Dim MhStr As String
        Dim MhType As Integer
        Dim MaxNExactPower As Double
        Dim N As Double
        Dim N1Str As String
        Dim N2Str As String
        Dim NStr As String
        Dim Dropout As DropoutTables.DropoutType
        Dim NumDF As Double
        Dim NumStrata As Integer
        Dim NumVars() As Integer
        Dim P As PanelObjects.PassPlotType
        Dim ParmType As Integer
        Dim Power As Double
        Dim PhType As Integer
        Dim PhStr As String
        Dim P10str As String
        Dim P11str As String
        Dim Prop1str As String
        Dim Prop2str As String
        Dim PropsEqual As Integer
        Dim PropType As Integer
        Dim PropTypeLabel As String
        Dim RelRisk As Integer
        Dim Rstr As String
        Dim RhoStr As String
        Dim SampleSizeType As Integer
        Dim Search As Integer
        Dim ShowCompare As Integer
        Dim ShowDefs As Integer
        Dim ShowRef As Integer
        Dim ShowReports As Integer
        Dim ShowPowerAlphaReport As Integer
        Dim SolveFor As Integer
        Dim Statement As Integer
        Dim TestType As Integer
        Dim UseR As Integer
        Dim VEinput As Integer
        Dim VE1str As String
        Dim VE0str As String
        Dim WhichTest As Integer
        Dim ZeroMethod As Integer
        Dim ZeroValue As Double
    End Structure

    ''' <summary>
    ''' Doses, Lethality, Mean, Ni, W, Y and Ri are Double arrays. NumDoses is a separate Integer
    ''' and is not tied to Doses's length.
    ''' </summary>
    <Serializable()>
    Public Structure PassProbitType
        Dim AlphaStr As String
        Dim BetaStr As String
        Dim C As PanelObjects.PassChartType
        Dim DecimalES As Integer
        Dim DecimalMeans As Integer
        Dim DecimalRptProbs As Integer
        Dim Doses() As Double
        Dim DoseStr As String
        Dim Grouping As Integer
        Dim HortAxis As Integer
        Dim Lethality() As Double
        Dim LethalityStr As String
        Dim Mean() As Double
        Dim MinDiffStr As String
        Dim Ni() As Double
        Dim NumDoses As Integer
        Dim NStr As String
        Dim NCovStr As String
        Dim P As PanelObjects.PassPlotType
        Dim Precision As Double
        Dim Model As Integer
        Dim SumW As Double
        Dim W() As Double
        Dim Y() As Double
        Dim RhoStr As String
        Dim Ri() As Double
        Dim ShowDefs As Integer
        Dim ShowRef As Integer
        Dim ShowReports As Integer
        Dim SlopesStr As String
        Dim DosesOrSlopes As Integer
        Dim SolveFor As Integer
        Dim Statement As Integer
    End Structure

    ''' <summary>
    ''' No arrays. The three AltHypo fields use the Pass2023 enums.
    ''' </summary>
    <Serializable()>
    Public Structure PassProp1Type
        Dim ActName As String
        Dim ParmStr As String
        Dim MarginStr As String
        Dim MarginName As String
        Dim MarginName1 As String
        Dim MarginNameS As String
        Dim CalcApproxPower As Integer
        ''' <summary>
        ''' MaxNExactPower is Integer here, while PassP2Type, MCcntlPropType, StrataWMWType and
        ''' VEType declare it Double.
        ''' </summary>
        Dim MaxNExactPower As Integer
        Dim ApproxUsedForExact As Integer
        Dim ComputeAllTests As Integer
        Dim ParmType As Integer
        Dim MarginType As Integer
        Dim ParmName As String 'proportion or rate or risk ratio
        Dim ParmNameS As String 'short version of proportion or rate or risk ratio
        Dim Prop0str As String
        Dim Prop1str As String
        Dim Se0Str As String 'sensitivity null value
        Dim Se1Str As String
        Dim Se2Str As String
        Dim Sp0Str As String
        Dim Sp1Str As String
        Dim PrevalenceStr As String
        Dim PopN As Double
        Dim WhichTest As Integer
        Dim Known As Integer
        Dim VScale As Integer
        Dim UseR As Integer
        Dim MStr As String
        Dim Dstr As String
        Dim SStr As String
        Dim Rstr As String
        Dim N1Str As String
        Dim N2Str As String
        Dim Dropout As DropoutTables.DropoutType
        Dim SampleSizeType As Integer
        Dim R1Str As String
        Dim Mean1Str As String
        Dim Mean2Str As String
        Dim Sigmastr As String
        Dim P21Str As String
        Dim P12Str As String
        Dim DiscordantStr As String
        Dim OddsRatioStr As String
        Dim DeltaStr As String
        Dim WhichParms As Integer
        Dim ApproxN As Double
        Dim Hortaxis1 As Integer
        Dim Grouping1 As Integer
        Dim SolveFor1 As Integer
        Dim SolveForPid As Integer
        Dim PowerFlag As Integer
        Dim Wstr As String
        Dim DFstr As String
        Dim Corr0str As String
        Dim Corr1str As String
        Dim KStr As String
        Dim AlphaStr As String
        Dim BetaStr As String
        Dim NStr As String
        Dim SolveFor As Integer
        Dim HortAxis As Integer
        Dim Grouping As Integer
        Dim AltHypo As Pass2023.Enums._AltHypo
        Dim Hypostr As String
        Dim Hypostr0 As String
        Dim Search As Integer
        Dim AltHypo2 As Pass2023.Enums._AltHypo2
        Dim AltHypoDirection As Pass2023.Enums._AltHypoDirection2
        Dim WhichReports As Integer
        Dim ShowReports As Integer
        Dim ShowPowerAlphaReport As Integer
        Dim ShowDefs As Integer
        Dim ShowCompare As Integer
        Dim ShowRef As Integer
        Dim Statement As Integer
        Dim DecimalRptProbs As Integer
        Dim DecimalPower As Integer
        Dim DecimalAlpha As Integer
        Dim DecimalVars As Integer
        Dim DecimalRatio As Integer
        Dim DecimalPercent As Integer
        Dim DecimalTargetPower As Integer
        Dim DecimalPlotPower As Integer
        Dim DecimalPlotAlpha As Integer
        Dim DecimalPlotVar As Integer
        Dim DecimalPlotRatio As Integer
        Dim DecimalPlotPercent1 As Integer
        Dim DecimalMeans As Integer
        Dim DecimalES As Integer
        Dim DecimalPlotProps As Integer
        Dim DecimalRptProps As Integer

        Dim C As PanelObjects.PassChartType
        Dim P As PanelObjects.PassPlotType
    End Structure

    ''' <summary>
    ''' R2 and NumVars are the arrays. r is a String field. Because VB names are case-insensitive,
    ''' no other member of this record could be named R.
    ''' </summary>
    <Serializable()>
    Public Structure PassProp2Type
        Dim Alpha As Double
        Dim AlphaStr As String
        Dim AltHypo As Integer
        Dim Beta As Double
        Dim BetaStr As String
        Dim C As PanelObjects.PassChartType
        Dim CC As Integer
        Dim CC1 As Integer
        Dim Corr1str As String
        Dim Corr2str As String
        Dim DecimalMeans As Integer
        Dim DecimalRptProbs As Integer
        Dim DecimalPower As Integer
        Dim DecimalAlpha As Integer
        Dim DecimalCorrs As Integer
        Dim DecimalRatio As Integer
        Dim DecimalPercent As Integer
        Dim DecimalTargetPower As Integer
        Dim DecimalPlotPower As Integer
        Dim DecimalPlotAlpha As Integer
        Dim DecimalPlotCorr As Integer
        Dim DecimalPlotRatio As Integer
        Dim DecimalPlotPercent1 As Integer
        Dim Df1 As Double
        Dim Df2 As Double
        Dim Epsilonstr As String
        Dim EqualNs As Integer
        Dim ES As Double
        Dim F2 As Double
        Dim Grouping As Integer
        Dim HortAxis As Integer
        Dim Hypostr As String
        Dim Lambda As Double
        Dim ModelType As Integer
        Dim N As Double
        Dim N1Str As String
        Dim N2Str As String
        Dim NStr As String
        Dim Dropout As DropoutTables.DropoutType
        Dim NumDF As Double
        Dim NumVars() As Integer
        Dim P As PanelObjects.PassPlotType
        Dim ParmType As Integer
        Dim Power As Double
        Dim Prop1str As String
        Dim Prop2str As String
        Dim PropsEqual As Integer
        Dim PropType As Integer
        Dim PropTypeLabel As String
        Dim r As String
        Dim R2() As Double
        Dim R2AB As Double
        Dim R2ABC As Double
        Dim R2Str As String
        Dim RelRisk As Integer
        Dim Search As Integer
        Dim ShowCompare As Integer
        Dim ShowDefs As Integer
        Dim ShowReports As Integer
        Dim ShowRef As Integer
        Dim SolveFor As Integer
        Dim Statement As Integer
        Dim TestType As Integer
        Dim TotalR12 As Double
        Dim TotalR2 As Double
        Dim UseR As Integer
        Dim SampleSizeType As Integer
        Dim WhichTest As Integer
        Dim ZeroMethod As Integer
        Dim ZeroValue As Double
    End Structure

    ''' <summary>
    ''' NumVars is the only array. MaxIters is Integer here, and CorrP and CorrN are Double.
    ''' </summary>
    <Serializable()>
    Public Structure PassROC2Type
        Dim AUC1str As String
        Dim AUC2str As String
        Dim AUCsEqual As Integer
        Dim B As Double
        Dim B1 As Double
        Dim B2 As Double
        Dim FPR1 As Double
        Dim FPR2 As Double
        Dim MaxIters As Integer
        Dim AlphaStr As String
        Dim BetaStr As String
        Dim NdStr As String
        Dim NcStr As String
        Dim Dropout As DropoutTables.DropoutType
        Dim SampleSizeType As Integer
        Dim r As String
        Dim CorrP As Double
        Dim CorrN As Double
        Dim UseR As Integer
        Dim DataType As Integer
        Dim SolveFor As Integer
        Dim HortAxis As Integer
        Dim Grouping As Integer
        Dim AltHypo As Integer
        Dim EqualNs As Integer
        Dim Hypostr As String
        Dim NumVars() As Integer
        Dim Alpha As Double
        Dim Beta As Double
        Dim Power As Double
        Dim Search As Integer
        Dim ShowReports As Integer
        Dim ShowDefs As Integer
        Dim ShowRef As Integer
        Dim Statement As Integer
        Dim DecimalRptProbs As Integer
        Dim DecimalMeans As Integer
        Dim DecimalPower As Integer
        Dim DecimalAlpha As Integer
        Dim DecimalAUCs As Integer
        Dim DecimalRatio As Integer
        Dim DecimalPercent As Integer
        Dim DecimalTargetPower As Integer
        Dim DecimalPlotPower As Integer
        Dim DecimalPlotAlpha As Integer
        Dim DecimalPlotAUC As Integer
        Dim DecimalPlotRatio As Integer
        Dim DecimalPlotPercent1 As Integer
        Dim C As PanelObjects.PassChartType
        Dim P As PanelObjects.PassPlotType
    End Structure

    ''' <summary>
    ''' Holds one-dimensional arrays, the two-dimensional Means, Vc and VCinMat, and Term, an array
    ''' of PassTermType. With no Clone, assignment shares every one of them.
    ''' </summary>
    <Serializable()>
    Public Structure PassRndBlkType
        Dim A As Double
        Dim Alpha() As Double
        Dim AlphaIn As Double
        Dim Beta() As Double
        Dim BetaIn As Double
        Dim CovBar As Double
        Dim DecimalEffectSize As Integer
        Dim DecimalMeans As Integer
        Dim DecimalRptProbs As Integer
        Dim DecimalTimes As Integer
        Dim DecimalPower As Integer
        Dim DecimalAlpha As Integer
        Dim DecimalBeta As Integer
        Dim DecimalN As Integer
        Dim DecimalSM As Integer
        Dim DecimalS As Integer
        Dim Dfs() As Double
        Dim E2Sum As Double
        Dim ECalc As Double
        Dim Eigen() As Double
        Dim Epsilon As Double
        Dim ErrMsg As String
        Dim ES() As Double
        Dim ESum As Double
        Dim Find As Integer
        Dim G1 As Double
        Dim Grouping As Integer
        Dim GroupLab As String
        Dim HortAxis As Integer
        Dim IntLab As String
        Dim Levels() As Integer
        Dim Levels1 As Double
        Dim Levels3 As Double
        Dim MaxTimeDiff As Double
        ''' <summary>
        ''' Means is two-dimensional here, while MeansIn is a one-dimensional Integer array. The two
        ''' are separate fields.
        ''' </summary>
        Dim Means(,) As Double
        Dim MeansIn() As Integer
        Dim MeanVarsIn As String
        Dim Model() As Integer
        Dim MSB As Double
        Dim MSBin As Double
        Dim MSW As Double
        Dim MSWin As Double
        Dim NStr As String
        Dim Dropout As DropoutTables.DropoutType
        Dim NTm As Integer
        Dim NumTerms As Integer
        Dim NumCells As Integer
        Dim NumFactors As Integer
        Dim NumVCVars As Integer
        Dim Rho As Double
        Dim Rho2 As Double
        Dim S1In As String
        Dim S2In As String
        Dim SArray() As Double
        Dim SearchTerm As Integer
        Dim SFirst As Double
        Dim ShowCorr As Integer
        Dim ShowDefs As Integer
        Dim ShowES As Integer
        Dim ShowNR As Integer
        Dim ShowRef As Integer
        Dim Sigma As Double
        Dim SigmaB As Double
        Dim SigmaIn As String
        Dim SigmaM() As Double
        Dim Sigmastr As String
        Dim SigmaW As Double
        Dim SLast As Double
        Dim SolveFor As Integer
        Dim SSteps As Double
        Dim Statement As Integer
        Dim SType As Integer
        ''' <summary>
        ''' Each PassTermType element owns a Means array. An Array.Clone of Term copies the elements
        ''' but leaves every Means shared, so a separate copy needs each element's Means cloned as
        ''' well.
        ''' </summary>
        Dim Term() As PassTermType
        Dim TimeLab As String
        Dim Tm() As Double
        Dim TMetric As String
        Dim V As Double
        Dim VarBar As Double
        Dim Vc(,) As Double
        Dim VCEigenNeg As Integer
        Dim VCinMat(,) As Double
        Dim VCType As Integer
        Dim VCVars() As Integer
        Dim VCVarsIn As String

        Dim C As PanelObjects.PassChartType
        Dim P As PanelObjects.PassPlotType
    End Structure

    ''' <summary>
    ''' ParmType is typed by the enum _ParmType. Nothing else in the record is an array.
    ''' </summary>
    <Serializable()>
    Public Structure PassTADType
        Dim Sigmastr As String
        Dim DeltaStr As String
        Dim ParmType As Pass2023.Enums._ParmType
        Dim P1Str As String
        Dim P2Str As String
        Dim Search As Integer
        Dim PhiStr As String
        Dim MuStr As String
        Dim RRStr As String
        Dim TestType As Integer
        Dim StatType As Integer
        Dim N1Str As String
        Dim N2Str As String
        Dim Dropout As DropoutTables.DropoutType
        Dim AlphaStr As String
        Dim BetaStr As String
        Dim UseR As Integer
        Dim NumRMstr As String
        Dim RhoStr As String
        Dim CovType As Integer
        Dim Grouping As Integer
        Dim HortAxis As Integer
        Dim ShowReports As Integer
        Dim ShowDefs As Integer
        Dim ShowDetail As Integer
        Dim ShowRef As Integer
        Dim SolveFor As Integer
        Dim Statement As Integer
        Dim DecimalRptAlphaRho As Integer
        Dim DecimalRptBeta As Integer
        Dim DecimalRptDS As Integer
        Dim DecimalPltAlphaRho As Integer
        Dim DecimalPltDS As Integer
        Dim DecimalPltBeta As Integer
        Dim DecimalRptProbs As Integer
        Dim DecimalES As Integer
        Dim DecimalRptOR As Integer
        Dim DecimalPltOR As Integer
        Dim SampleSizeType As Integer
        Dim DecimalRatio As Integer
        Dim DecimalPercent As Integer
        Dim DecimalTargetPower As Integer
        Dim DecimalPlotRatio As Integer
        Dim DecimalPlotPercent1 As Integer
        Dim C As PanelObjects.PassChartType
        Dim P As PanelObjects.PassPlotType
    End Structure

    ''' <summary>
    ''' Sim and Sim2 are arrays of PairwiseComparison.SimDataType. TestActive and the String arrays
    ''' sit beside them, and NumTests is separate from all of them.
    ''' </summary>
    <Serializable()>
    Public Structure PassTSimSeqType
        Dim SimAlpha As Double
        Dim Sim() As PairwiseComparison.SimDataType
        Dim Sim2() As PairwiseComparison.SimDataType
        Dim Test As String
        Dim TestPlotName As String
        Dim NumTests As Integer
        Dim TestType As Integer
        Dim ParmType As Pass2023.Enums._ParmType
        Dim TestActive() As Integer
        Dim TestName() As String
        Dim TestName1() As String
        Dim TestName2() As String
        Dim Str_Renamed() As String
        Dim NIMStr As String
        Dim UseR As Integer
        Dim SampleSizeType As Integer
        Dim UseGrp1 As Integer
        Dim UsePercents As Integer
        Dim AlphaStr As String
        Dim BetaStr As String
        Dim N1Str As String
        Dim N2Str As String
        Dim AltHypo As Integer
        Dim SolveFor As Integer
        Dim HortAxis As Integer
        Dim Grouping As Integer
        Dim Search As Integer
        Dim Statement As Integer
        Dim InputType As Pass2023.Enums._LRType
        Dim ShowReports As Integer
        Dim ShowSummary As Integer
        Dim ShowCI As Integer
        Dim ShowDefs As Integer
        Dim ShowRef As Integer
        Dim ShowDetail As Integer
        Dim ShowInputDetail As Integer
        Dim ShowLookDetail As Integer
        Dim ShowBoundary95CIs As Integer
        Dim ShowCompare As Integer
        Dim ShowComparePlots As Integer
        Dim ShowBoundaryPlots As Integer
        Dim DecimalRptProbs As Integer
        Dim DecimalInfoPercent As Integer
        Dim DecimalMeans As Integer
        Dim DecimalNIMPercent As Integer
        Dim DecimalES As Integer
        Dim DecimalRatio As Integer
        Dim DecimalTimes As Integer
        Dim DecimalAvgTimes As Integer
        Dim DecimalAvgCounts As Integer
        Dim DecimalPower As Integer
        Dim DecimalAlpha As Integer
        Dim DecimalDiffs As Integer
        Dim DecimalSD As Integer
        Dim DecimalOther As Integer
        Dim DecimalBoundaries As Integer
        Dim DecimalPlotPower As Integer
        Dim DecimalPlotAlpha As Integer
        Dim DecimalPlotMeans As Integer
        Dim DecimalPlotSD As Integer
        Dim DecimalPlotRatio As Integer
        Dim DecimalPlotPercent1 As Integer
        Dim DecimalPlotProps As Integer
        Dim C As PanelObjects.PassChartType
        Dim P As PanelObjects.PassPlotType
        Dim AccrualStr As String
        Dim AccrualTimeStr As String
        Dim TotalTimeStr As String
        Dim h1Str As String
        Dim h2Str As String
        Dim Loss1Str As String
        Dim Loss2Str As String
        Dim h2Type As Integer
        Dim NonComplianceRate1Str As String
        Dim NonComplianceHazRate1Str As String
        Dim NonComplianceRate2Str As String
        Dim NonComplianceHazRate2Str As String
        Dim NC1Copyh2 As Integer
        Dim NC2Copyh1 As Integer
        Dim TrtLossH0 As Integer
        Dim TrtNoncomplianceH0 As Integer
        Dim NCh1Start As Integer
        Dim NCh2Start As Integer
        Dim pexponent As Double
        Dim qexponent As Double
    End Structure

    ''' <summary>
    ''' SimDist is typed by the enum _SimDist. Sim and Sim2, TestActive, the String arrays,
    ''' RptActive and five-dimensional J are its arrays.
    ''' </summary>
    <Serializable()>
    Public Structure PassTSimType
        Dim SimAlpha As Double
        Dim SimType As Integer
        Dim SimDist As Pass2023.Enums._SimDist
        Dim SimDistName As String
        Dim Sim() As PairwiseComparison.SimDataType
        Dim Sim2() As PairwiseComparison.SimDataType
        Dim Trim_Renamed As Double
        Dim Test As String
        Dim TestPlotName As String
        Dim NumTests As Integer
        Dim TestType As Integer
        Dim TestActive() As Integer
        Dim TestName() As String
        Dim TestName1() As String
        Dim TestName2() As String
        Dim EquivTestProc As Integer
        Dim Str_Renamed() As String
        Dim UseR As Integer
        Dim SampleSizeType As Integer
        Dim SDType As Integer
        Dim NormalType As Integer
        Dim AlphaStr As String
        Dim BetaStr As String
        Dim M1Str As String
        Dim M2Str As String
        Dim M3Str As String
        Dim N1Str As String
        Dim N2Str As String
        Dim N3Str As String
        Dim NBstr As String
        Dim Dropout As DropoutTables.DropoutType
        Dim AltHypo As Integer
        Dim SolveFor As Integer
        Dim HortAxis As Integer
        Dim Grouping As Integer
        Dim Search As Integer
        Dim Statement As Integer
        Dim ShowReports As Integer
        Dim ShowCI As Integer
        Dim ShowDefs As Integer
        Dim ShowRef As Integer
        Dim ShowDetail As Integer
        Dim ShowCompare As Integer
        Dim ShowComparePlots As Integer
        Dim DecimalRptProbs As Integer
        Dim DecimalMeans As Integer
        Dim DecimalES As Integer
        Dim DecimalRatio As Integer
        Dim DecimalSigma As Integer
        Dim DecimalM As Integer
        Dim DecimalR As Integer
        Dim DecimalPower As Integer
        Dim DecimalAlpha As Integer
        Dim DecimalDiffs As Integer
        Dim DecimalOther As Integer
        Dim DecimalPlotPower As Integer
        Dim DecimalPlotAlpha As Integer
        Dim DecimalPlotOther As Integer
        Dim DecimalPlotMeans As Integer
        Dim DecimalPlotSD As Integer
        Dim DecimalPlotRatio As Integer
        Dim DecimalPlotPercent1 As Integer
        Dim RptActive() As Integer
        Dim J(,,,,) As StatisticsModule.TableCell
        Dim NumRptColumns As Integer
        Dim C As PanelObjects.PassChartType
        Dim P As PanelObjects.PassPlotType
    End Structure

    <Serializable()>
    Public Structure PassTermType
        ''' <summary>
        ''' Brackets escape the reserved word Type; after a dot, as in term.Type, no brackets are
        ''' needed.
        ''' </summary>
        Dim [Type] As Integer
        ''' <summary>
        ''' Means is the record's only array, and plain assignment of a PassTermType shares it.
        ''' </summary>
        Dim Means() As Double
    End Structure

    ''' <summary>
    ''' All scalars. N1, N2, N3, R1, R2, R3 and Ok are Integer.
    ''' </summary>
    <Serializable()>
    Public Structure PassThreeStageType
        Dim AveN As Double
        Dim Pet As Double
        Dim PET1 As Double
        Dim PET2 As Double
        Dim N1 As Integer
        Dim N2 As Integer
        Dim N3 As Integer
        Dim R1 As Integer
        Dim R2 As Integer
        Dim R3 As Integer
        Dim TAlpha As Double
        Dim TBeta As Double
        Dim Ok As Integer
    End Structure

    ''' <summary>
    ''' All scalars. r and R1 are Double here, while Ok, iTSD and OptType are Integer.
    ''' </summary>
    <Serializable()>
    Public Structure PassTwoStageType
        Dim AveN As Double
        Dim Pet As Double
        Dim N As Double
        Dim N1 As Double
        Dim r As Double
        Dim R1 As Double
        Dim TAlpha As Double
        Dim TBeta As Double
        Dim Ok As Integer
        Dim iTSD As Integer
        Dim OptType As Integer
    End Structure

    ''' <summary>
    ''' No arrays. N, Pr and CL are the only Doubles.
    ''' </summary>
    <Serializable()>
    Public Structure PilotProblemType
        Dim Dropout As DropoutTables.DropoutType
        Dim N As Double
        Dim Pr As Double
        Dim CL As Double
        Dim SolveFor As Integer
        Dim HortAxis As Integer
        Dim Grouping As Integer
        Dim Statement As Integer
        Dim ShowReports As Integer
        Dim ShowDefs As Integer
        Dim ShowDetail As Integer
        Dim ShowRef As Integer
        Dim C As PanelObjects.PassChartType
        Dim P As PanelObjects.PassPlotType
    End Structure

    ''' <summary>
    ''' No arrays. The Doubles CL through DF come first, followed by Integers, C and P.
    ''' </summary>
    <Serializable()>
    Public Structure PilotUCLType
        Dim Dropout As DropoutTables.DropoutType
        Dim CL As Double
        Dim Np As Double
        Dim Nm As Double
        Dim Nt As Double
        Dim Ra As Double
        Dim Alpha As Double
        Dim Power As Double
        Dim Delta As Double
        Dim SdPilot As Double
        Dim SdMain As Double
        Dim Mult As Double
        Dim DF As Double
        Dim SolveFor As Integer
        Dim HortAxis As Integer
        Dim Grouping As Integer
        Dim Search As Integer
        Dim Statement As Integer
        Dim ShowReports As Integer
        Dim ShowDefs As Integer
        Dim ShowDetail As Integer
        Dim ShowRef As Integer
        Dim DecimalRptProbs As Integer
        Dim DecimalMeans As Integer
        Dim DecimalES As Integer
        Dim DecimalRatio As Integer
        Dim C As PanelObjects.PassChartType
        Dim P As PanelObjects.PassPlotType
    End Structure

    ''' <summary>
    ''' Only Integer, Double and String fields, so Array.Clone of a Prop1TestType array yields
    ''' elements that cannot be changed through the source. In a new element, Name and ShortName are
    ''' Nothing.
    ''' </summary>
    <Serializable()>
    Public Structure Prop1TestType
        Dim Active As Integer
        Dim ActAlpha As Double
        Dim ActAlphaL As Double
        Dim ActAlphaU As Double
        Dim Beta As Double
        Dim BetaTrial As Double
        Dim ForceApprox As Integer
        Dim Name As String
        Dim ShortName As String
        Dim Power As Double
        Dim PowerTrial As Double
        Dim ZCalc As Double
        Dim ZCalcL As Double
        Dim ZCalcU As Double
        Dim ZCrit As Double
    End Structure

    ''' <summary>
    ''' Four Double arrays that assignment shares. Nothing ties their lengths together.
    ''' </summary>
    <Serializable()>
    Public Structure RM1WayDType
        Dim Mean() As Double
        Dim Ri() As Double
        Dim Ni() As Double
        Dim Contrast() As Double
    End Structure

    ''' <summary>
    ''' Corr and V are two-dimensional Double arrays. Contrast, Hs, Mean, Ni and Ri are
    ''' one-dimensional. Simulation and SR are typed from other modules.
    ''' </summary>
    <Serializable()>
    Public Structure RM1WayType
        Dim AlphaStr As String
        Dim AltHypo As Integer
        Dim BetaStr As String
        Dim C As PanelObjects.PassChartType
        Dim CFlag As Integer
        Dim Contrast() As Double
        Dim ContrastStr As String
        Dim Corr(,) As Double
        Dim DecimalES As Integer
        Dim DecimalMeans As Integer
        Dim DecimalRptProbs As Integer
        Dim Grouping As Integer
        Dim Gstr As String
        Dim HortAxis As Integer
        Dim Hs() As Double
        Dim KStr As String
        Dim MStr As String
        Dim MCType_Renamed As Integer
        Dim Mean() As Double
        Dim MeanStr As String
        Dim MinDiffStr As String
        Dim Ni() As Double
        Dim NPatternStr As String
        Dim NStr As String
        Dim Dropout As DropoutTables.DropoutType
        Dim NWithin As Integer
        Dim NumMeans As Integer
        Dim NCovStr As String
        Dim P As PanelObjects.PassPlotType
        Dim Precision As Double
        Dim R2Str As String
        Dim RhoStr As String
        Dim RhoType As Integer
        Dim Simulation As StatisticsModule.SimulationSettingsType
        Dim TestType As Integer
        Dim V(,) As Double
        Dim Ri() As Double
        Dim ShowDefs As Integer
        Dim ShowRef As Integer
        Dim ShowReports As Integer
        Dim SigmaMstr As String
        Dim Sigmastr As String
        Dim SmFlag As Integer
        Dim SolveFor As Integer
        Dim Statement As Integer
        Dim SR As RM1WaySRType
    End Structure

    ''' <summary>
    ''' Mean and Coef are Double arrays. M is Integer here, while most other records declare M as
    ''' Double.
    ''' </summary>
    <Serializable()>
    Public Structure RMContrastType
        Dim Alpha As Double
        Dim AltHypo As Integer
        Dim CuValue As Double
        Dim CovarianceSum As Double
        Dim Delta As Double
        Dim Dist As Double
        Dim StdDev2 As Double
        Dim Hypothesis As Double
        Dim Sm2 As Double
        Dim Rho3 As Double
        Dim K As Double
        Dim SampleSize As Double
        Dim Power As Double
        Dim PowerTrial As Double
        Dim BetaTrial As Double
        Dim NumMeans2 As Integer
        Dim Mean() As Double
        Dim Coef() As Double
        Dim RhoType As Integer
        Dim TestType As Integer
        Dim M As Integer
        Dim N As Double
        Dim S As Double
        Dim H As Double
        Dim Rho As Double
        Dim CU As Double
        Dim CVC As Double
    End Structure

    ''' <summary>
    ''' Each Is...Cols Integer sits beside a single Double value and a Double array. Every record
    ''' holds both forms, and nothing here clears one when the other is set.
    ''' </summary>
    <Serializable()>
    Public Structure RandSurvivalType
        Dim IsHazardCols As Integer
        Dim HazardVal As Double
        Dim HazardColVals() As Double
        Dim AccrualTime As Double
        Dim TotalTime As Double
        Dim AccrualPattern As Integer
        Dim AccrualPatternColVals() As Double
        Dim IsLossCols As Integer
        Dim LossVal As Double
        Dim LossColVals() As Double
        Dim IsNCCols As Integer
        Dim NCVal As Double
        Dim NCColVals() As Double
        Dim IsNCHazardCols As Integer
        Dim NCHazardVal As Double
        Dim NCHazardColVals() As Double
        Dim NChStart As Integer
    End Structure

    ''' <summary>
    ''' No arrays. VB names are case-insensitive, so nStr can be written NStr.
    ''' </summary>
    <Serializable()>
    Public Structure RefIntType
        Dim CLStr As String
        Dim nStr As String
        Dim Dropout As DropoutTables.DropoutType
        Dim MEStr As String
        Dim RefIntStr As String
        Dim RefLmtStr As String
        Dim Design As Integer
        Dim B As Double
        Dim RI As Double
        Dim CL As Double
        Dim MoE As Double
        Dim N As Double
        Dim Wcl As Double
        Dim Wri As Double
        Dim AlphaStr As String
        Dim BetaStr As String
        Dim SolveFor As Integer
        Dim HortAxis As Integer
        Dim Grouping As Integer
        Dim Search As Integer
        Dim Statement As Integer
        Dim ShowReports As Integer
        Dim ShowDefs As Integer
        Dim ShowDetail As Integer
        Dim ShowRef As Integer
        Dim DecimalRptProbs As Integer
        Dim DecimalMeans As Integer
        Dim DecimalES As Integer
        Dim DecimalRatio As Integer
        Dim DecimalTime As Integer
        Dim DecimalBound As Integer
        Dim DecimalInfo As Integer
        Dim DecWidth As Integer
        Dim DecRI As Integer
        Dim DecCL As Integer
        Dim DecME As Integer
        Dim C As PanelObjects.PassChartType
        Dim P As PanelObjects.PassPlotType
    End Structure

    ''' <summary>
    ''' Ns is the only array. NumClusters is a separate Integer, and Old1 and Old2 start at 0.
    ''' </summary>
    <Serializable()>
    Public Structure SCRMeanDetailType
        Dim Alpha As Double
        Dim AltHypo As Integer
        Dim Beta As Double
        Dim BetaTrial As Double
        Dim Finish As Integer
        Dim iter As Integer
        Dim J As Integer
        Dim N As Double
        Dim Ns() As Double
        Dim NumClusters As Integer
        Dim Old1 As Double
        Dim Old2 As Double
        Dim Delta As Double
        Dim Power As Double
        Dim PowerTrial As Double
        Dim Rho As Double
        Dim RVal As Double
        Dim Sigma As Double
    End Structure

    ''' <summary>
    ''' T and NumVars are the arrays. The three AltHypo fields are typed by Pass2023 enums.
    ''' </summary>
    <Serializable()>
    Public Structure SCRMeanType
        Dim NumTests As Integer
        Dim T() As Prop1TestType

        Dim Alpha As Double
        Dim AlphaStr As String
        Dim AltHypo As Pass2023.Enums._AltHypo
        Dim AltHypo2 As Pass2023.Enums._AltHypo2
        Dim AltHypoDirection As Pass2023.Enums._AltHypoDirection2
        Dim Beta As Double
        Dim BetaStr As String
        Dim C As PanelObjects.PassChartType
        Dim CC As Integer
        Dim CC1 As Integer
        Dim ComputeAllTests As Integer
        Dim DecimalNMeans As Integer
        Dim DecimalNs As Integer
        Dim DecimalRptProbs As Integer
        Dim DecimalPower As Integer
        Dim DecimalAlpha As Integer
        Dim DecimalRatio As Integer
        Dim DecimalM As Integer
        Dim DecimalPercent As Integer
        Dim DecimalTargetPower As Integer
        Dim DecimalOther As Integer
        Dim DecimalN As Integer
        Dim DecimalRho As Integer
        Dim DecimalR As Integer
        Dim DecimalDelta As Integer
        Dim DecimalSigma As Integer
        Dim DecimalNSD As Integer
        Dim DecimalNCV As Integer
        Dim DecimalPctN As Integer
        Dim DecimalPlotPower As Integer
        Dim DecimalPlotAlpha As Integer
        Dim DecimalPlotProps As Integer
        Dim DecimalPlotDiff As Integer
        Dim DecimalPlotD_R_OR As Integer
        Dim DecimalPlotRatio As Integer
        Dim DecimalPlotOddsRatio As Integer
        Dim DecimalPlotM As Integer
        Dim DecimalPlotK As Integer
        Dim DecimalPlotRho As Integer
        Dim DecimalPlotPercent1 As Integer
        Dim DecimalPlotOther As Integer
        Dim EqualNs As Integer
        Dim F2 As Double
        Dim Grouping As Integer
        Dim HortAxis As Integer
        Dim Hypostr As String
        Dim Hypostr0 As String
        Dim ICCstr As String
        Dim Lambda As Double
        Dim N As Double
        Dim NStr As String
        Dim Dropout As DropoutTables.DropoutType
        Dim NumDF As Double
        Dim NumStrata As Integer
        Dim NumVars() As Integer
        Dim P As PanelObjects.PassPlotType
        Dim Power As Double
        Dim DeltaStr As String
        Dim PropTypeLabel As String
        Dim Rstr As String
        Dim Search As Integer
        Dim ShowCompare As Integer
        Dim ShowDefs As Integer
        Dim ShowRef As Integer
        Dim ShowReports As Integer
        Dim ShowPowerAlphaReport As Integer
        Dim SigmaStr As String
        Dim SolveFor As Integer
        Dim Statement As Integer
        Dim TestType As Integer
        Dim UseR As Integer
        Dim WhichTest As Integer    '1=z, 2=z', 3=t, 4=t'
    End Structure

    ''' <summary>
    ''' Most setting fields are typed by ClusterSampleCalculator enums. DesignPatternMatrix and
    ''' DesignPatternMatrixCompute are two-dimensional Double arrays that assignment shares.
    ''' </summary>
    <Serializable()>
    Public Structure SWCRTInType
        Dim AlphaStr As String
        Dim AltHypo As Pass2023.Enums._AltHypo
        Dim BetaStr As String
        Dim DecimalPower As Integer
        Dim DecimalAlpha As Integer
        Dim DecimalPsandDiffs As Integer
        Dim DecimalRsandORs As Integer
        Dim DecimalRatio As Integer
        Dim DecimalOther As Integer
        Dim Decimal_m_Ave As Integer
        Dim DecimalPlotPower As Integer
        Dim DecimalPlotAlpha As Integer
        Dim DecimalPlotProps As Integer
        Dim DecimalPlotRatio As Integer
        Dim DecimalPlotOther As Integer
        Dim DecimalPlot_m_Ave As Integer
        Dim Grouping As Integer
        Dim HortAxis As Integer
        Dim Hypostr As String
        Dim ProcType As ClusterSampleCalculator.Priority
        Dim DesignType As ClusterSampleCalculator.DesignKind
        Dim VarianceUsageType As ClusterSampleCalculator.VarianceUsageKind
        Dim VarianceCalcType As Integer
        Dim ClustVarInputType As ClusterSampleCalculator.ClustVarInputKind
        ''' <summary>
        ''' ClustVarCalcType has the same enum type as ClustVarInputType, so one can be assigned to
        ''' the other with no conversion.
        ''' </summary>
        Dim ClustVarCalcType As ClusterSampleCalculator.ClustVarInputKind
        Dim ICCstr As String
        Dim SDstr As String
        Dim COVstr As String
        Dim T_K_S_Str As String
        Dim ClusterSizeEntryType As ClusterSampleCalculator.ClusterSizeEntryKind
        Dim DesignEntryType As ClusterSampleCalculator.DesignEntryKind
        Dim M_mStr As String
        Dim R_T_S_Str As String
        Dim MaxCustomTries As Integer
        Dim CustomDesignPatternType As ClusterSampleCalculator.DesignPatternKind
        Dim DesignPatternTypeOut As ClusterSampleCalculator.DesignPatternKind
        Dim P As PanelObjects.PassPlotType
        Dim ParmType As Integer
        Dim Mu1_EffectSizeStr As String
        Dim Mu2str As String
        Dim Search As Integer
        Dim ShowDefs As Integer
        Dim ShowRef As Integer
        Dim ShowReports As Integer
        Dim ShowDetail As Integer
        Dim ShowDesignPatternMatrix As Integer
        ''' <summary>
        ''' DesignPatternMatrix and DesignPatternMatrixCompute are separate arrays. Nothing here
        ''' copies one into the other.
        ''' </summary>
        Dim DesignPatternMatrix(,) As Double
        Dim DesignPatternMatrixCompute(,) As Double
        Dim SolveFor As Integer
        Dim Statement As Integer
        Dim UseR As Integer
    End Structure

    ''' <summary>
    ''' All scalars, plus the AltHypo enum. Assignment gives an independent copy.
    ''' </summary>
    <Serializable()>
    Public Structure SWCRTType
        Dim Alpha As Double
        Dim AltHypo As Pass2023.Enums._AltHypo
        Dim Beta As Double
        Dim BetaTrial As Double
        Dim ICC As Double
        Dim COV As Double
        Dim K As Double
        Dim T As Double
        Dim S As Double
        Dim R As Double
        Dim m_ave As Double
        Dim M_total As Double
        Dim N As Double
        Dim P1 As Double
        Dim P2 As Double
        Dim M1 As Double
        Dim M2 As Double
        Dim R1 As Double
        Dim R2 As Double
        Dim Diff As Double
        Dim Ratio As Double
        Dim OddsRatio As Double
        Dim Sigma1 As Double
        Dim Sigma2 As Double
        Dim Tau_Squared As Double
        Dim SigmaY_Squared As Double
        Dim SigmaW_Squared As Double
        Dim ParmType As Integer
        Dim Power As Double
        Dim PowerTrial As Double
    End Structure

    ''' <summary>
    ''' DesignPatternMatrix is two-dimensional and Oh is an array of Object. Assignment shares both.
    ''' </summary>
    <Serializable()>
    Public Structure SWDetailType
        Dim DesignPatternMatrix(,) As Double
        Dim DesignPatternTypeOut As ClusterSampleCalculator.DesignPatternKind
        Dim Oh() As Object
    End Structure

    ''' <summary>
    ''' T and TSp are separate Sens1TestType arrays. NumTests is not tied to either one.
    ''' </summary>
    <Serializable()>
    Public Structure Sens1PType
        Dim Alpha As Double
        Dim ActAlpha As Double
        Dim ActAlphaSp As Double
        Dim Beta As Double
        Dim BetaTrial As Double
        Dim BetaTrialSp As Double
        Dim Finish As Integer
        Dim iter As Integer
        Dim N As Double
        Dim N1 As Double
        Dim N2 As Double
        Dim NumTests As Integer
        Dim Old1 As Double
        Dim Old2 As Double
        Dim P0 As Double
        Dim P01 As Double
        Dim P02 As Double
        Dim P1 As Double
        Dim P2 As Double
        Dim Prev As Double
        Dim Power As Double
        Dim PowerTrial As Double
        Dim PowerTrialSp As Double
        Dim R0 As Double
        Dim R0Sp As Double
        Dim R01 As Double
        Dim R02 As Double
        Dim R01Sp As Double
        Dim R02Sp As Double

        Dim Se0 As Double
        Dim Se1 As Double
        Dim Sp0 As Double
        Dim Sp1 As Double

        Dim T() As Sens1TestType
        Dim TSp() As Sens1TestType
        Dim V As Double
    End Structure

    ''' <summary>
    ''' T is the only array. Prev and PopN are Doubles.
    ''' </summary>
    <Serializable()>
    Public Structure Sens1SubType
        Dim Alpha As Double
        Dim ActAlpha As Double
        Dim AltHypo As Integer
        Dim Beta As Double
        Dim BetaTrial As Double
        Dim N As Double
        Dim NumTests As Integer
        Dim PopN As Double
        Dim P0 As Double
        Dim P1 As Double
        Dim Prev As Double ' prevalence
        Dim Power As Double
        Dim PowerTrial As Double
        Dim R0 As Double
        Dim R01 As Double
        Dim R02 As Double
        Dim T() As Sens1TestType
        Dim WhichTest As Integer
    End Structure

    ''' <summary>
    ''' Field for field the same names and types as Prop1TestType, yet a separate structure. A
    ''' Prop1TestType value cannot be assigned to a Sens1TestType, even under Option Strict Off.
    ''' </summary>
    <Serializable()>
    Public Structure Sens1TestType
        Dim Active As Integer
        Dim ActAlpha As Double
        Dim ActAlphaL As Double
        Dim ActAlphaU As Double
        Dim Beta As Double
        Dim BetaTrial As Double
        Dim ForceApprox As Integer
        Dim Name As String
        Dim ShortName As String
        Dim Power As Double
        Dim PowerTrial As Double
        Dim ZCalc As Double
        Dim ZCalcL As Double
        Dim ZCalcU As Double
        Dim ZCrit As Double
    End Structure

    ''' <summary>
    ''' PSe and PSp are two separate fields of the same plot type. Sides does not appear in this
    ''' record.
    ''' </summary>
    <Serializable()>
    Public Structure Sens1Type
        Dim AlphaStr As String
        Dim AltHypo As Integer
        Dim AltHypoSp As Integer
        Dim BetaStr As String
        Dim Grouping As Integer
        Dim GroupingSp As Integer
        Dim HortAxis As Integer
        Dim HortAxisSp As Integer
        Dim Hypostr As String
        Dim HypostrSp As String
        Dim PrevalenceStr As String
        Dim PopN As Double ' Population size
        Dim PowerFlag As Integer
        Dim NStr As String
        Dim Dropout As DropoutTables.DropoutType
        Dim SolveFor As Integer
        Dim SolveForSp As Integer
        Dim Se0Str As String
        Dim Se1Str As String
        Dim Sp0Str As String
        Dim Sp1Str As String
        Dim Search As Integer
        Dim WhichTest As Integer
        Dim ShowReports As Integer
        Dim ShowDefs As Integer
        Dim ShowRef As Integer
        Dim ShowSensitivityPlot As Integer
        Dim ShowSpecificityPlot As Integer
        Dim Statement As Integer
        Dim DecimalRptProbs As Integer
        Dim DecimalMeans As Integer
        Dim DecimalES As Integer

        Dim C As PanelObjects.PassChartType
        Dim PSe As PanelObjects.PassPlotType
        Dim PSp As PanelObjects.PassPlotType
    End Structure

    ''' <summary>
    ''' All scalars. Finish, Iter, j and AltHypo are Integer.
    ''' </summary>
    <Serializable()>
    Public Structure Sens2CType
        Dim Alpha As Double
        Dim AltHypo As Integer
        Dim ApproxN As Double
        Dim Beta As Double
        Dim BetaTrial As Double
        Dim Diff As Double
        Dim Dis As Double    'Discordant proportion  P01+P10
        Dim Finish As Integer
        Dim Iter As Integer
        Dim j As Integer
        Dim N As Double
        Dim NN As Double
        Dim OddsRatio As Double
        Dim Old1 As Double
        Dim Old2 As Double
        Dim P00 As Double
        Dim P01 As Double
        Dim P10 As Double
        Dim P11 As Double
        Dim Power As Double
        Dim PowerTrial As Double
        Dim Prevalence As Double
        Dim Se1 As Double
        Dim Se2 As Double
    End Structure

    ''' <summary>
    ''' Every field is a scalar or a P2ParmType, so assignment copies everything. P1H0L, P1H0U, P1H0
    ''' and P1H1 are independent values.
    ''' </summary>
    <Serializable()>
    Public Structure Sens2PType
        Dim Alpha As Double
        Dim AltHypo As Integer
        Dim Beta As Double
        Dim BetaTrial As Double
        Dim Difference As Double
        Dim ICC As Double
        Dim K1 As Double
        Dim MM1 As Double
        Dim K2 As Double
        Dim MM2 As Double
        Dim M As Double
        Dim M1 As Double
        Dim M2 As Double
        Dim N As Double
        Dim N1 As Double
        Dim N2 As Double
        Dim NRatio As Double
        Dim OddsRatio As Double
        Dim P1 As Double
        Dim P2 As Double
        Dim ParmType As Integer
        Dim Power As Double
        Dim PowerTrial As Double
        Dim Prevalence As Double
        Dim P1H0L As P2ParmType
        Dim P1H0U As P2ParmType
        Dim P1H0 As P2ParmType
        Dim P1H1 As P2ParmType
        Dim Ratio As Double
        Dim TCrit As Double
        Dim ZCrit As Double
    End Structure

    ''' <summary>
    ''' T holds Sens1TestType elements, and NumVars holds Integers. NumTests is stored apart from T.
    ''' </summary>
    <Serializable()>
    Public Structure Sens2Type
        Dim NumTests As Integer
        Dim T() As Sens1TestType
        Dim Alpha As Double
        Dim AlphaStr As String
        Dim AltHypo As Integer '/// Two or One sided test
        Dim Beta As Double '/// Type II error
        Dim BetaStr As String
        Dim C As PanelObjects.PassChartType
        Dim CC As Integer
        Dim CC1 As Integer
        Dim ComputeAllTests As Integer
        Dim DecimalMeans As Integer
        Dim DecimalNs As Integer
        Dim DecimalRptProbs As Integer
        Dim DecimalPower As Integer
        Dim DecimalAlpha As Integer
        Dim DecimalPrev As Integer
        Dim DecimalSens As Integer
        Dim DecimalRatio As Integer
        Dim DecimalPercent As Integer
        Dim DecimalTargetPower As Integer
        Dim DecimalPlotPower As Integer
        Dim DecimalPlotAlpha As Integer
        Dim DecimalPlotPrev As Integer
        Dim DecimalPlotSens As Integer
        Dim DecimalPlotRatio As Integer
        Dim DecimalPlotPercent1 As Integer
        Dim Df1 As Double
        Dim Df2 As Double
        Dim Epsilonstr As String
        Dim EqualNs As Integer
        Dim ExactTests As Integer
        Dim F2 As Double
        Dim ForceApprox As Integer
        Dim Grouping As Integer
        Dim HortAxis As Integer
        Dim Hypostr As String
        Dim K1Str As String
        Dim K2Str As String
        Dim Lambda As Double
        Dim M1Str As String
        Dim M2Str As String
        Dim MaxNExact As Double
        Dim N As Double
        Dim N1Str As String
        Dim N2Str As String
        Dim NStr As String
        Dim Dropout As DropoutTables.DropoutType
        Dim NumDF As Double
        Dim NumStrata As Integer
        Dim NumVars() As Integer
        Dim P As PanelObjects.PassPlotType
        Dim ParmType As Integer
        Dim Power As Double
        Dim PrevStr As String
        Dim Prop1str As String
        Dim Prop2str As String
        Dim PropsEqual As Integer
        Dim PropType As Integer
        Dim PropTypeLabel As String
        Dim RelRisk As Integer
        Dim Rstr As String
        Dim Search As Integer
        Dim ShowCompare As Integer
        Dim ShowDefs As Integer
        Dim ShowRef As Integer
        Dim ShowReports As Integer
        Dim SolveFor As Integer
        Dim Statement As Integer
        Dim TestType As Integer
        Dim UseR As Integer
        Dim SampleSizeType As Integer
        Dim WhichTest As Integer
        Dim ZeroMethod As Integer
        Dim ZeroValue As Double
    End Structure

    ''' <summary>
    ''' Every array here is shared by plain assignment, as this record has no Clone. The counts
    ''' stored beside the arrays are not tied to the array lengths by anything in this record.
    ''' </summary>
    <Serializable()>
    Public Structure SequentialParmsType
        Dim BetaSearchIncrement As Double
        Dim LastLookMaxIters As Integer
        Dim NumLooks As Integer
        ''' <summary>
        ''' N1Subs, N2Subs and LookType are Integer arrays. Props and the rest below are Double
        ''' arrays.
        ''' </summary>
        Dim N1Subs() As Integer
        Dim N2Subs() As Integer
        Dim LookType() As Integer
        Dim Props() As Double
        Dim SimpleOrCustom As Integer
        Dim FutFlag As Integer
        Dim EarlyFinishFlag As Integer

        Dim AlphaSpendingFunc As Integer
        Dim AlphaC As Double
        Dim AlphaPercents() As Double

        ''' <summary>
        ''' Alphab and AlphabCum are separate arrays, and nothing in this record recomputes
        ''' AlphabCum when Alphab changes.
        ''' </summary>
        Dim Alphab() As Double
        Dim AlphabCum() As Double
        Dim AlphaSpent() As Double
        Dim AlphaSpentCum() As Double

        Dim nalphab As Integer
        Dim Zb() As Double

        Dim ZbU() As Double
        Dim ZbL() As Double
        Dim ZbActualCL() As Double
        Dim nzb As Integer

        Dim OneMinusAlphaInc() As Double
        Dim OneMinusAlphaCum() As Double

        Dim TypeOfFutBoundary As Integer
        Dim NumFutSkipped As Integer
        Dim FutBoundariesUsing As Integer

        Dim BetaSpendingFunc As Integer
        Dim BetaC As Double
        Dim BetaPercents() As Double

        Dim Betaa() As Double
        Dim BetaaCum() As Double
        Dim BetaSpent() As Double
        Dim BetaSpentCum() As Double
        Dim nbetaa As Integer
        Dim Za() As Double
        Dim ZaU() As Double
        Dim ZaL() As Double
        Dim ZaActualCL() As Double
        Dim nza As Integer

        Dim PowerInc() As Double
        Dim PowerCum() As Double
        Dim TimeSubs() As Double
    End Structure

    ''' <summary>
    ''' All scalars. G, Finish, Iter and P1InputType are Integer.
    ''' </summary>
    <Serializable()>
    Public Structure SimonsBestDetailType
        Dim G As Integer
        Dim Ni As Double
        Dim Nt As Double
        Dim P0 As Double
        Dim P1 As Double
        Dim Pr As Double
        Dim ActualPr As Double
        Dim Diff As Double
        Dim Old1 As Double
        Dim Old2 As Double
        Dim Finish As Integer
        Dim Iter As Integer
        Dim P1InputType As Integer
    End Structure

    ''' <summary>
    ''' J is five-dimensional and RptActive is one-dimensional. Assignment shares both.
    ''' </summary>
    <Serializable()>
    Public Structure SimonsBestType
        Dim ProbStr As String
        Dim P0Str As String
        Dim DStr As String
        Dim NiStr As String
        Dim GStr As String
        Dim TestType As Integer
        Dim AltHypo As Integer
        Dim SolveFor As Integer
        Dim SolveType As Integer
        Dim HortAxis As Integer
        Dim Grouping As Integer
        Dim Search As Integer
        Dim Statement As Integer
        Dim P1InputType As Integer
        Dim RptNumber As Integer
        Dim ShowReports As Integer
        Dim ShowDefs As Integer
        Dim ShowDetail As Integer
        Dim ShowRef As Integer
        Dim DecimalRptProbs As Integer
        Dim DecimalMeans As Integer
        Dim DecimalES As Integer
        Dim DecimalRatio As Integer
        Dim DecimalTime As Integer
        Dim DecimalBound As Integer
        Dim DecimalInfo As Integer
        Dim C As PanelObjects.PassChartType
        Dim P As PanelObjects.PassPlotType
        Dim J(,,,,) As StatisticsModule.TableCell
        Dim RptActive() As Integer
        Dim NumRptColumns As Integer
    End Structure

    ''' <summary>
    ''' No arrays. KM2 and KMN2 are Integer, and the other numbers are mostly Double.
    ''' </summary>
    <Serializable()>
    Public Structure SingleCaseType
        Dim C As PanelObjects.PassChartType
        Dim Grouping As Integer
        Dim HortAxis As Integer
        Dim Search As Integer
        Dim Power As Double
        Dim PowerTrial As Double
        Dim AltHypo As Integer
        Dim Sides As Integer
        Dim Alpha As Double
        Dim M As Double
        Dim Delta As Double
        Dim KM2 As Integer
        Dim KMN2 As Integer
        Dim N As Double
        Dim K As Double
        Dim Phi As Double
        Dim Rho As Double
        Dim Tau2 As Double
        Dim Sig2 As Double
        Dim ParmA As Double
        Dim ParmB As Double
        Dim ParmCc As Double
        Dim ParmH As Double
        Dim Lambda As Double
        Dim Dropout As DropoutTables.DropoutType
        Dim P As PanelObjects.PassPlotType
        Dim ShowCompare As Integer
        Dim ShowDefs As Integer
        Dim ShowReports As Integer
        Dim ShowRef As Integer
        Dim SolveFor As Integer
        Dim Statement As Integer
    End Structure

    ''' <summary>
    ''' All scalars. NStrata, iSet, jStrata, MStrata, SDorCVflag, CC, Grp and First are Integer.
    ''' </summary>
    <Serializable()>
    Public Structure StrataType
        Dim Frac As Double
        Dim N As Double
        Dim N1 As Double
        Dim N2 As Double
        Dim R1 As Double
        Dim R2 As Double
        Dim NStrata As Integer
        Dim iSet As Integer
        Dim jStrata As Integer
        Dim MStrata As Integer
        Dim P1 As Double
        Dim P2 As Double
        Dim NMean As Double
        Dim NCV As Double
        Dim NSD As Double
        Dim SDorCVflag As Integer
        Dim P10 As Double
        Dim P11 As Double
        Dim CC As Integer
        Dim Tj As Double
        Dim Sj As Double
        Dim Grp As Integer
        Dim First As Integer
        Dim W As Double
    End Structure

    ''' <summary>
    ''' Holds many arrays and has no Clone, so an assigned copy shares all of them with the source.
    ''' </summary>
    <Serializable()>
    Public Structure StrataWMWType
        Dim i1 As Integer
        Dim i2 As Integer
        Dim i3 As Integer
        Dim i4 As Integer
        Dim i5 As Integer
        Dim i6 As Integer
        Dim i7 As Integer
        Dim i8 As Integer
        ''' <summary>
        ''' ALval through SAPval are nine Double arrays. The Set and Strata arrays below are
        ''' separate too, and nothing ties NumSets or NumStrata to any of their lengths.
        ''' </summary>
        Dim ALval() As Double
        Dim GAPval() As Double
        Dim Nval() As Double
        Dim N0val() As Double
        Dim N1val() As Double
        Dim N2val() As Double
        Dim P1val() As Double
        Dim PWval() As Double
        Dim SAPval() As Double
        Dim RptActive() As Integer
        Dim SAPnType As Integer
        Dim SAPpType As Integer
        Dim SAPType As Integer
        Dim GAPnType As Integer
        Dim GAPpType As Integer
        Dim GAPType As Integer
        Dim P1Type As Integer
        Dim N1Type As Integer
        Dim N2Type As Integer
        Dim NumSets As Integer
        Dim NumStrata As Integer
        Dim SetRow() As Integer
        Dim SetNumStrata() As Integer
        Dim P1Set() As Double
        Dim P1Strata() As Double
        Dim GAPSet() As Double
        Dim GAPStrata() As Double
        Dim SAPSet() As Double
        Dim SAPStrata() As Double
        Dim N1Set() As Double
        Dim N1Strata() As Double
        Dim N2Set() As Double
        Dim N2Strata() As Double
        Dim NhSet() As Double
        Dim NhStrata() As Double
        Dim iError As Integer
        Dim iErrMsg As String
        ''' <summary>
        ''' FootnoteChar is a String array whose elements are Nothing after ReDim. iFN is a separate
        ''' Integer.
        ''' </summary>
        Dim FootnoteChar() As String
        Dim iFN As Integer
        Dim FN_N1 As String
        Dim FN_N2 As String
        Dim FN_Rh As String
        Dim FN_Nh As String
        Dim FN_PN1 As String
        Dim FN_P1h As String
        Dim AltHypo As Integer
        Dim ALstr As String
        Dim C As PanelObjects.PassChartType
        Dim DecimalN As Integer
        Dim DecimalPower As Integer
        Dim DecimalAlpha As Integer
        Dim DecimalRatio As Integer
        Dim DecimalStratProp As Integer
        Dim DecimalPctN1 As Integer
        Dim DecimalP1h As Integer
        Dim DecimalPlotPower As Integer
        Dim DecimalPlotAlpha As Integer
        Dim DecimalPlotP1h As Integer
        Dim DecimalPlotPctN1 As Integer
        Dim Grouping As Integer
        Dim HortAxis As Integer
        Dim PWstr As String
        Dim SAPinType As Integer
        Dim MaxNExactPower As Double
        Dim N As Double
        Dim N0 As Double
        Dim N1Str As String
        Dim N2Str As String
        Dim NStr As String ' Total study sample size string
        Dim Dropout As DropoutTables.DropoutType
        Dim P As PanelObjects.PassPlotType
        Dim ParmType As Integer
        Dim Power As Double
        Dim P1str As String
        Dim SampleSizeType As Integer
        Dim Search As Integer
        Dim ShowDetails As Integer
        Dim ShowDefs As Integer
        Dim ShowRef As Integer
        Dim ShowReports As Integer
        Dim SolveFor As Integer
        Dim Statement As Integer
    End Structure

    ''' <summary>
    ''' Three scalars: Time is Double, and Event1Censor0 and Group are Integer.
    ''' </summary>
    <Serializable()>
    Public Structure Surv2Type
        Dim Time As Double
        Dim Event1Censor0 As Integer
        Dim Group As Integer
    End Structure

    ''' <summary>
    ''' Time, Weight, Diff and Sigma2 are Double. The six other fields are Integer.
    ''' </summary>
    <Serializable()>
    Public Structure SurvSummaryType
        Dim Time As Double
        Dim Y1 As Integer
        Dim d1 As Integer
        Dim Y2 As Integer
        Dim d2 As Integer
        Dim Y As Integer
        Dim d As Integer
        Dim Weight As Double
        Dim Diff As Double
        Dim Sigma2 As Double
    End Structure

    ''' <summary>
    ''' Counts are Double here. Assigning them to the Integer fields of forSurvivalSimSummary rounds
    ''' to the nearest whole number, with halves going to the even neighbour.
    ''' </summary>
    <Serializable()>
    Public Structure SurvivalSimSummary
        Dim N1used As Double
        Dim N2used As Double
        Dim Events1 As Double
        Dim Events2 As Double
        ''' <summary>
        ''' CumTime1 and CumTime2 are Double here and in forSurvivalSimSummary, so only the four
        ''' counts change type when copied across.
        ''' </summary>
        Dim CumTime1 As Double
        Dim CumTime2 As Double
    End Structure

    ''' <summary>
    ''' Shares its three fields with SurvivalHazardType, without HasStarted and IsPatient and
    ''' without Clone. The two structures cannot be assigned to each other.
    ''' </summary>
    <Serializable()>
    Public Structure SurvivalType
        Dim StartTime As Double
        Dim SurvTime As Double
        Dim Event1Censor0 As Integer
    End Structure

    ''' <summary>
    ''' No arrays. CL, M, DF and Mn are the Doubles.
    ''' </summary>
    <Serializable()>
    Public Structure UCLSDType
        Dim Dropout As DropoutTables.DropoutType
        Dim CL As Double
        Dim M As Double
        Dim DF As Double
        Dim Mn As Double
        Dim SolveFor As Integer
        Dim HortAxis As Integer
        Dim Grouping As Integer
        Dim Search As Integer
        Dim Statement As Integer
        Dim ShowReports As Integer
        Dim ShowDefs As Integer
        Dim ShowDetail As Integer
        Dim ShowRef As Integer
        Dim DecimalRptProbs As Integer
        Dim DecimalMeans As Integer
        Dim DecimalES As Integer
        Dim DecimalRatio As Integer
        Dim C As PanelObjects.PassChartType
        Dim P As PanelObjects.PassPlotType
    End Structure

    ''' <summary>
    ''' All scalars; Ecode, Finish, iter, j, ParmType, UseR and VEinput are Integer.
    ''' </summary>
    <Serializable()>
    Public Structure VEDetailType
        Dim Alpha As Double
        Dim Beta As Double
        Dim BetaTrial As Double
        Dim Ecode As Integer
        Dim Finish As Integer
        Dim H1 As Double
        Dim H0 As Double
        Dim iter As Integer
        Dim j As Integer
        Dim N1 As Double
        Dim N2 As Double
        Dim Old1 As Double
        Dim Old2 As Double
        Dim P11 As Double
        Dim P10 As Double
        Dim P2 As Double
        Dim ParmType As Integer
        Dim Power As Double
        Dim PowerTrial As Double
        Dim TCrit As Double
        Dim UseR As Integer
        Dim VE0 As Double
        Dim VE1 As Double
        Dim VEinput As Integer
        Dim ZCrit As Double
    End Structure

    ''' <summary>
    ''' Shares most field names with PassP2Type but has no AlphaStr or BetaStr. The two are separate
    ''' types with no conversion between them.
    ''' </summary>
    <Serializable()>
    Public Structure VEType
        Dim NumTests As Integer
        Dim T() As Prop1TestType
        Dim AllocType As Integer
        Dim Alpha As Double
        Dim AltHypo As Pass2023.Enums._AltHypo
        Dim AltHypo2 As Pass2023.Enums._AltHypo2
        Dim AltHypoDirection As Pass2023.Enums._AltHypoDirection2
        Dim ApproxUsedForExact As Integer
        Dim Beta As Double
        Dim CalcApproxPower As Integer
        Dim ChActive As Integer
        Dim ChStr As String
        Dim ChType As Integer
        Dim CLStr As String
        Dim C As PanelObjects.PassChartType
        Dim CC As Integer
        Dim CC1 As Integer
        Dim ComputeAllTests As Integer
        Dim DecimalMeans As Integer
        Dim DecimalNs As Integer
        Dim DecimalRptProbs As Integer
        Dim DecimalPower As Integer
        Dim DecimalAlpha As Integer
        Dim DecimalPsandDiffs As Integer
        Dim DecimalRsandORs As Integer
        Dim DecimalRatio As Integer
        Dim DecimalM As Integer
        Dim DecimalPercent As Integer
        Dim DecimalTargetPower As Integer
        Dim DecimalOther As Integer
        Dim DecimalP As Integer
        Dim DecimalK As Integer
        Dim DecimalK0 As Integer
        Dim DecimalN As Integer
        Dim DecimalRho As Integer
        Dim DecimalOr As Integer
        Dim DecimalDif As Integer
        Dim DecimalD As Integer
        Dim DecimalSD As Integer
        Dim DecimalCV As Integer
        Dim DecimalCL As Integer
        Dim DecimalPlotPower As Integer
        Dim DecimalPlotAlpha As Integer
        Dim DecimalPlotProps As Integer
        Dim DecimalPlotDiff As Integer
        Dim DecimalPlotD_R_OR As Integer
        Dim DecimalPlotRatio As Integer
        Dim DecimalPlotOddsRatio As Integer
        Dim DecimalPlotM As Integer
        Dim DecimalPlotK As Integer
        Dim DecimalPlotRho As Integer
        Dim DecimalPlotPercent1 As Integer
        Dim DecimalPlotOther As Integer
        Dim DecimalPlotCV As Integer
        Dim Df1 As Double
        Dim Df2 As Double
        Dim Epsilonstr As String
        Dim EqualNs As Integer
        Dim ExactTests As Integer
        Dim F2 As Double
        Dim ForceApprox As Integer
        Dim Grouping As Integer
        Dim HortAxis As Integer
        Dim Hypostr As String
        Dim Hypostr0 As String
        Dim HwStr As String
        Dim InKType As Integer
        Dim ICCstr As String
        Dim K1Str As String
        Dim K2Str As String
        Dim KStr As String
        Dim KType As Integer
        Dim Lambda As Double
        Dim M1Str As String
        Dim M2Str As String
        Dim MhStr As String
        Dim MhType As Integer
        Dim MaxNExactPower As Double
        Dim N As Double
        Dim N1Str As String
        Dim N2Str As String
        Dim NStr As String
        Dim Dropout As DropoutTables.DropoutType
        Dim NumDF As Double
        Dim NumStrata As Integer
        Dim NumVars() As Integer
        Dim P As PanelObjects.PassPlotType
        Dim ParmType As Integer
        Dim Power As Double
        Dim PhType As Integer
        Dim PhStr As String
        Dim P10str As String
        Dim P11str As String
        Dim Prop1str As String
        Dim Prop2str As String
        Dim PropsEqual As Integer
        Dim PropType As Integer
        Dim PropTypeLabel As String
        Dim RelRisk As Integer
        Dim Rstr As String
        Dim RhoStr As String
        Dim SampleSizeType As Integer
        Dim Search As Integer
        Dim ShowCompare As Integer
        Dim ShowDefs As Integer
        Dim ShowRef As Integer
        Dim ShowReports As Integer
        Dim ShowPowerAlphaReport As Integer
        Dim SolveFor As Integer
        Dim Statement As Integer
        Dim TestType As Integer
        Dim UseR As Integer
        Dim VEinput As Integer
        Dim VE1str As String
        Dim VE0str As String
        Dim WhichTest As Integer
        Dim ZeroMethod As Integer
        Dim ZeroValue As Double
    End Structure

    ''' <summary>
    ''' The Object fields take any value; serialization succeeds only if the stored runtime types
    ''' are serializable, and their use is late-bound under Option Strict Off.
    ''' </summary>
    <Serializable()>
    Public Structure WilcoxonType
        ''' <summary>
        ''' AltHypo is the only Integer. The other fields are Hypo2Type values or Objects.
        ''' </summary>
        Dim AltHypo As Integer

        Dim Z As PanelObjects.Hypo2Type
        Dim zcc As PanelObjects.Hypo2Type
        Dim HypoProb As Object
        Dim SumRanks As Object
        Dim NumTieSets As Object
        Dim NumZeros As Object
        Dim Numlowers As Object
        Dim Numuppers As Object
        Dim MeanRanks As Object
        Dim StddevRanks As Object
        Dim Multiplicity As Object
        Dim BinomProb As PanelObjects.Hypo2Type
        Dim ZProb As PanelObjects.Hypo2Type
        Dim ZccProb As PanelObjects.Hypo2Type
        Dim ExactProb As PanelObjects.Hypo2Type
    End Structure

    ''' <summary>
    ''' The Flag and In fields are Integer. Sides and MaxIters are Double. Dropout, C and P are
    ''' typed from other modules.
    ''' </summary>
    <Serializable()>
    Public Structure WinRatioStrataType
        Dim FlagSA As Integer
        Dim FlagNh As Integer
        Dim FlagSC As Integer
        Dim FlagPW As Integer
        Dim FlagWR As Integer
        Dim FlagWt As Integer
        Dim InWts As Integer
        Dim InPctG1 As Integer
        Dim InWR As Integer
        Dim KPwinFlag As Integer
        Dim KWRFlag As Integer
        Dim KFlag As Integer
        ''' <summary>
        ''' sSA through sWt are six Double arrays, and NStrata, NumSet and ActiveSet are Integer
        ''' arrays. NumStrata and NumActiveSets are stored apart from them.
        ''' </summary>
        Dim sSA() As Double
        Dim sNh() As Double
        Dim sSC() As Double
        Dim sPW() As Double
        Dim sWR() As Double
        Dim sWt() As Double
        Dim NStrata() As Integer
        Dim NumStrata As Integer
        Dim PctG1 As Double
        Dim Sides As Double
        Dim MaxIters As Double
        Dim SolveFor As Integer
        Dim HortAxis As Integer
        Dim Grouping As Integer
        Dim NumSet() As Integer
        Dim NumActiveSets As Integer
        Dim ActiveSet() As Integer
        Dim NumGroups As Integer
        Dim WhichTest As Integer
        Dim ParmType As Integer
        Dim AltHypo As Integer
        Dim Dropout As DropoutTables.DropoutType
        Dim Statement As Integer
        Dim ShowReports As Integer
        Dim ShowRef As Integer
        Dim ShowDefs As Integer
        Dim ShowDetailRpt As Integer
        Dim DecimalPower As Integer
        Dim DecimalPowerTarget As Integer
        Dim DecimalAlpha As Integer
        Dim DecimalAlloc As Integer
        Dim C As PanelObjects.PassChartType
        Dim P As PanelObjects.PassPlotType
    End Structure

    ''' <summary>
    ''' Seven Double arrays. Assignment shares them, and nothing ties their lengths together.
    ''' </summary>
    <Serializable()>
    Public Structure WinRatioStrataValType
        Dim Alpha() As Double
        Dim Power() As Double
        Dim N() As Double
        Dim Nh() As Double
        Dim Ptie() As Double
        Dim PctN1() As Double
        Dim KpKw() As Double
    End Structure

    ''' <summary>
    ''' N, G and H are Integer, and the rest are Double. No arrays.
    ''' </summary>
    <Serializable()>
    Public Structure WinsorType
        Dim N As Integer
        Dim G As Integer
        Dim H As Integer
        Dim WMean As Double
        Dim TMean As Double
        Dim SD As Double
        Dim SumT As Double
        Dim SumW As Double
        Dim Ss As Double
    End Structure

    ''' <summary>
    ''' Same field names as SurvivalSimSummary but with Integer counts. Copying Double values into
    ''' these rounds half to even under Option Strict Off: 2.5 becomes 2 and 3.5 becomes 4. A value
    ''' above 2,147,483,647 throws OverflowException.
    ''' </summary>
    <Serializable()>
    Public Structure forSurvivalSimSummary
        Dim N1used As Integer
        Dim N2used As Integer
        Dim Events1 As Integer
        Dim Events2 As Integer
        Dim CumTime1 As Double
        Dim CumTime2 As Double
    End Structure
End Module
