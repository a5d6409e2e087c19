Option Strict Off
Option Explicit On

''' <summary>
''' Records of the group-sequential designs (looks, spending tables, subjects, summary measures)
''' and the routines that fill them: boundaries from spending functions, simulated test
''' statistics, random draws and the shared report lines.
''' </summary>
Module DesignModel

    Public Enum HypoType
        GreaterSuccessLower = 2
    End Enum

    Public Enum SideType
        LessSide = 2
    End Enum

    ''' <summary>Test direction of a spending table: 1 tests the upper bound, 0 the lower.</summary>
    Public Enum CRITICALVALUE1SIDEDTYPE
        UPPER = 0
        LOWER = 1
    End Enum

    ''' <summary>The nine design types (GSDesign values) under their report names.</summary>
    Public Enum SSFType
        OneSidedStat = 1
        OneSidedEfficacy = 2
        OneSidedFutility = 3
        LinearTrunc = 4
        TwoSidedSymmetricEtaT = 5
        TwoSidedSymmetricEtaPower = 6
        OBFEbBFHType = 7
        TwoSidedEtaT = 8
        TwoSidedEtaPower = 9
    End Enum

    Public Enum ptype
        Superior = 1
        NonSup = 2
        Equiv = 3
        Potency = 4
        MinEffct = 5
        MultiComp = 6
        Similar = 7
        SimNonSup = 8
        SimEquiv = 9
    End Enum

    Public Enum GroupSequenceIndex
        None = 0
    End Enum

    Public Enum enmMeanDiffType
        Difference = 0
    End Enum

    Public Enum enmCIType
        Ratio = 1
    End Enum

    Public Enum enmLayout
        Horizontal = 1
    End Enum

    Public Enum CrossEffType
        EfficacyAbove = 3
    End Enum

    Public Enum CrossFutType
        FutilityBelow = 2
    End Enum

    ''' <summary>One summary measure: count, mean, sum of squares and the interval settings.</summary>
    <Serializable()>
    Public Structure MeasureType
        Dim N As Double
        Dim mi As Double
        Dim Mean As Double
        Dim SumSquares As Double
        Dim Alpha As Double
        Dim ZMult As Double
        Dim ZCIAlpha As Double
        Dim SD As Double
        Dim LowerCL As Double
        Dim UpperCL As Double
    End Structure

    ''' <summary>One effect size (delta) of a look with its boundaries per stage.</summary>
    <Serializable()>
    Public Structure DeltaType
        Dim Delta As Double
        Dim M1 As Double
        Dim M2 As Double
        Dim EffBndLow() As Double
        Dim EffBndUp() As Double
        Dim AlphaNom() As Double
    End Structure

    ''' <summary>
    ''' One spending function and its table per stage: bounds on the z scale, the error spent per
    ''' stage and cumulated (lower tail, upper tail and total), and as percent of the total.
    ''' </summary>
    <Serializable()>
    Public Structure SpendingFnType
        Implements ICloneable
        Dim Name As String
        Dim FuncID As Integer
        Dim FuncParm As Double
        Dim TestDirection As Integer
        Dim Binding As Integer
        Dim NumSkipped As Integer
        Dim KeepOverlapped As Integer
        Dim Skipped() As Integer
        Dim UserSpent() As Double
        Dim NominalLevel() As Double
        Dim LoBndZ() As Double
        Dim HiBndZ() As Double
        Dim LoSpentInc() As Double
        Dim LoSpentCum() As Double
        Dim HiSpentInc() As Double
        Dim HiSpentCum() As Double
        Dim TotSpentInc() As Double
        Dim TotSpentCum() As Double
        Dim LoSpentPctInc() As Double
        Dim LoSpentPctCum() As Double
        Dim HiSpentPctInc() As Double
        Dim HiSpentPctCum() As Double
        Dim TotSpentPctInc() As Double
        Dim TotSpentPctCum() As Double
        Public Function Clone() As Object Implements ICloneable.Clone
            Dim c As SpendingFnType = Me
            c.Skipped = CopyOf(Skipped) : c.UserSpent = CopyOf(UserSpent) : c.NominalLevel = CopyOf(NominalLevel)
            c.LoBndZ = CopyOf(LoBndZ) : c.HiBndZ = CopyOf(HiBndZ)
            c.LoSpentInc = CopyOf(LoSpentInc) : c.LoSpentCum = CopyOf(LoSpentCum)
            c.HiSpentInc = CopyOf(HiSpentInc) : c.HiSpentCum = CopyOf(HiSpentCum)
            c.TotSpentInc = CopyOf(TotSpentInc) : c.TotSpentCum = CopyOf(TotSpentCum)
            c.LoSpentPctInc = CopyOf(LoSpentPctInc) : c.LoSpentPctCum = CopyOf(LoSpentPctCum)
            c.HiSpentPctInc = CopyOf(HiSpentPctInc) : c.HiSpentPctCum = CopyOf(HiSpentPctCum)
            c.TotSpentPctInc = CopyOf(TotSpentPctInc) : c.TotSpentPctCum = CopyOf(TotSpentPctCum)
            Return c
        End Function
    End Structure

    ''' <summary>
    ''' One look (stage) of a design. Index 0 of the per-stage arrays holds the overall input; a
    ''' design is an array of looks where look 0 carries the design-wide settings.
    ''' </summary>
    <Serializable()>
    Public Structure LookType
        Implements ICloneable
        Dim GSDesign As Integer
        Dim AlternativeHypo As Integer
        Dim AlternativeHypoHold As Integer
        Dim Sides As Double
        Dim AltHypoStr As String
        Dim NumStages As Integer
        Dim NumStagesFinal As Integer
        Dim NumDels As Integer
        Dim iDelRptId As Integer
        Dim DelDesignFlag As Integer
        Dim k0 As Integer
        Dim Del() As DeltaType
        Dim BE As SpendingFnType
        Dim BH As SpendingFnType
        Dim BFE As SpendingFnType
        Dim BFH As SpendingFnType
        Dim TestAlpha As Double
        Dim TestBeta As Double
        Dim TestAlphaHold As Double
        Dim TestBetaHold As Double
        Dim Z As Double
        Dim Mean1Design As Double
        Dim Mean2Design As Double
        Dim DeltaDesign As Double
        Dim DeltaData As Double
        Dim Delta As Double
        Dim NIM As Double
        Dim M1 As MeasureType
        Dim M2 As MeasureType
        Dim InfoMaxVal() As Double
        Dim InfoVal() As Double
        Dim InfoPropsAct() As Double
        Dim InfoPropsActTime() As Double
        Dim TimeVal() As Double
        Dim df() As Double
        Dim N1() As Double
        Dim N2() As Double
        Dim N1In() As Double
        Dim N2In() As Double
        Dim Sig1K() As Double
        Dim Sig2K() As Double
        Dim Sig1Stg() As Double
        Dim Sig2Stg() As Double
        Dim Sig1KIn() As Double
        Dim Sig2KIn() As Double
        Dim Sig1StgIn() As Double
        Dim Sig2StgIn() As Double
        Dim X1() As Double
        Dim X2() As Double
        Dim X1Surv() As WinRatioTypes.SurvivalHazardType
        Dim X2Surv() As WinRatioTypes.SurvivalHazardType
        Public Function Clone() As Object Implements ICloneable.Clone
            Dim c As LookType = Me
            If Del IsNot Nothing Then
                c.Del = CType(Del.Clone(), DeltaType())
                For i As Integer = 0 To Del.Length - 1
                    c.Del(i).EffBndLow = CopyOf(Del(i).EffBndLow) : c.Del(i).EffBndUp = CopyOf(Del(i).EffBndUp) : c.Del(i).AlphaNom = CopyOf(Del(i).AlphaNom)
                Next
            End If
            c.BE = CType(BE.Clone(), SpendingFnType) : c.BH = CType(BH.Clone(), SpendingFnType)
            c.BFE = CType(BFE.Clone(), SpendingFnType) : c.BFH = CType(BFH.Clone(), SpendingFnType)
            c.InfoMaxVal = CopyOf(InfoMaxVal) : c.InfoVal = CopyOf(InfoVal) : c.InfoPropsAct = CopyOf(InfoPropsAct)
            c.InfoPropsActTime = CopyOf(InfoPropsActTime) : c.TimeVal = CopyOf(TimeVal) : c.df = CopyOf(df)
            c.N1 = CopyOf(N1) : c.N2 = CopyOf(N2) : c.N1In = CopyOf(N1In) : c.N2In = CopyOf(N2In)
            c.Sig1K = CopyOf(Sig1K) : c.Sig2K = CopyOf(Sig2K) : c.Sig1Stg = CopyOf(Sig1Stg) : c.Sig2Stg = CopyOf(Sig2Stg)
            c.Sig1KIn = CopyOf(Sig1KIn) : c.Sig2KIn = CopyOf(Sig2KIn) : c.Sig1StgIn = CopyOf(Sig1StgIn) : c.Sig2StgIn = CopyOf(Sig2StgIn)
            c.X1 = CopyOf(X1) : c.X2 = CopyOf(X2) : c.X1Surv = CopyOf(X1Surv) : c.X2Surv = CopyOf(X2Surv)
            Return c
        End Function
    End Structure

    ''' <summary>Paired-measurement summary of a group-sequential data set and its plot settings.</summary>
    Public Structure GroupSequentialType
        Dim Layout As Integer
        Dim MeanDiffType As Integer
        Dim LoaCiType As Integer
        Dim NumVars1 As Integer
        Dim NumVars2 As Integer
        Dim CILevel As Double
        Dim CIAlpha As Double
        Dim CLAlphaStr As String
        Dim AlphaAssumptions As Double
        Dim Alpha As Double
        ''' <summary>Null (Globals.NullValue) until both measurements have spread.</summary>
        Dim Corr As Object
        Dim NumSubjects As Integer
        Dim NumMeasurements As Integer
        Dim NumRows As Integer
        Dim NumPlots As Integer
        Dim NumPlots1 As Integer
        Dim WmfName1() As String
        Dim GSParms As PlotDrawing.SPL_GSType
        Dim M1 As MeasureType
        Dim M2 As MeasureType
        Dim Diff As MeasureType
        Dim X As MeasureType
        Dim Y As MeasureType
        Dim D As MeasureType
    End Structure

    ''' <summary>One subject (row) of a paired data set.</summary>
    Public Structure GSSubjectType
        Dim Row As Integer
        Dim SubjectNo As Integer
        Dim X1() As Double
        Dim X2() As Double
        Dim Diff() As Double
        Dim X As MeasureType
        Dim Y As MeasureType
        Dim D As MeasureType
    End Structure

    ''' <summary>Standard deviations and test settings of a two-mean design.</summary>
    Public Structure GSMeanType
        Dim Sigma1() As Double
        Dim Sigma2() As Double
        Dim VarEstType As Integer
        Dim CCType As Integer
        Dim ZeroMethod As Integer
        Dim ZeroValue As Double
        Dim AltHypoBasic As Integer
        Dim tType As Integer
        Public Sub Initialize()
            ReDim Sigma1(0)
            ReDim Sigma2(0)
        End Sub
    End Structure

    ''' <summary>The z value that stands for "no boundary" at a look (never crossed).</summary>
    Private Const NoBound As Double = 10.0
    Private Const Missing As Double = -1.7E+308

    ''' <summary>
    ''' Clamps a z bound for display: a bound at or beyond the infinite-bound marker shows as that
    ''' marker (so the report can leave it blank); the missing-value marker passes unchanged.
    ''' </summary>
    Public Function FormatBound(ByVal value As Double, ByVal bound As Double) As Double
        If value = Missing Then Return value
        If value >= bound Then Return bound
        If value <= -bound Then Return -bound
        Return value
    End Function

    ''' <summary>
    ''' Sets up one spending function from its panel items: FuncID (0 to 6 the built-in families,
    ''' 7 user-specified shares per look), its parameter, the looks skipped, binding and overlap
    ''' flags. Parse messages go to note.
    ''' </summary>
    Public Sub BoundariesTab(ByVal multPower As Integer, ByVal errorKind As Integer, ByVal fnIndex As Integer, ByRef funcItem As PanelObjects.PanelObjType, _
                             ByRef parm0Item As PanelObjects.PanelObjType, ByRef parm6Item As PanelObjects.PanelObjType, ByRef userItem As PanelObjects.PanelObjType, _
                             ByVal total As Double, ByRef skipItem As PanelObjects.PanelObjType, ByRef bindingItem As PanelObjects.PanelObjType, _
                             ByRef overlapItem As PanelObjects.PanelObjType, ByRef directionItem As PanelObjects.PanelObjType, ByVal altHypo As Integer, _
                             ByVal numStages As Integer, ByRef fn As SpendingFnType, ByVal testDirs As Integer, ByRef note As String)
        Dim count As Integer, values() As Double = {0.0, 0.0}, msg As String = ""
        fn.FuncID = CInt(MathHelper.ReadDouble(funcItem.Values2(0)))
        fn.FuncParm = 0.0
        Select Case fn.FuncID
            Case 0 : fn.FuncParm = MathHelper.ReadDouble(parm0Item.Values2(0))
            Case 6 : fn.FuncParm = MathHelper.ReadDouble(parm6Item.Values2(0))
        End Select
        fn.Name = SpendingName(fn.FuncID, fn.FuncParm)
        fn.TestDirection = If(altHypo = 1, 0, 1)
        ' The efficacy bound passes item 0, which holds no value: no binding, no overlap kept.
        fn.Binding = If(bindingItem.Values2 Is Nothing, 0, CInt(MathHelper.ReadDouble(bindingItem.Values2(0))))
        fn.KeepOverlapped = If(overlapItem.Values2 Is Nothing, 0, CInt(MathHelper.ReadDouble(overlapItem.Values2(0))))
        fn.LoSpentInc = Nothing : fn.NominalLevel = Nothing : fn.LoBndZ = Nothing : fn.HiBndZ = Nothing
        SizeSpending(fn, numStages)
        ' Looks listed in the skip item get no boundary; their error is carried to the next look.
        ReDim fn.Skipped(numStages)
        fn.NumSkipped = 0
        Dim skipText As String = Trim(CStr(skipItem.Values2(0)))
        count = 0
        If skipText > "" Then SeriesSpecParser.ResearchLb(skipText, "", 1, numStages, count, values, msg)
        If msg > "" Then note = msg : Return
        For i As Integer = 1 To count
            Dim k As Integer = CInt(values(i))
            If k >= 1 And k <= numStages AndAlso fn.Skipped(k) = 0 Then fn.Skipped(k) = 1 : fn.NumSkipped += 1
        Next
        ReDim fn.UserSpent(numStages)
        If fn.FuncID = 7 Then
            ' User shares of the total error per look, cumulated; the last look spends the rest.
            Dim text As String = Trim(CStr(userItem.Values2(0)))
            SeriesSpecParser.ResearchLb(text, "", 0, 1, count, values, msg)
            If msg > "" Then note = msg : Return
            fn.Name = text
            Dim cum As Double = 0
            For k As Integer = 1 To numStages
                If k <= count Then cum += values(k)
                fn.UserSpent(k) = Math.Min(cum, 1.0)
            Next
            fn.UserSpent(numStages) = 1.0
        End If
    End Sub

    ''' <summary>The name of a built-in spending function, as the design reports show it.</summary>
    Private Function SpendingName(ByVal funcID As Integer, ByVal parm As Double) As String
        Select Case funcID
            Case 0 : Return StringTable.GetResourceString(269687) & parm.ToString() & StringTable.GetResourceString(39297)
            Case 1 : Return StringTable.GetResourceString(269734)
            Case 2 : Return StringTable.GetResourceString(269779)
            Case 3 : Return StringTable.GetResourceString(269569)
            Case 4 : Return StringTable.GetResourceString(269594)
            Case 5 : Return StringTable.GetResourceString(269629)
            Case 6 : Return StringTable.GetResourceString(269660) & parm.ToString() & StringTable.GetResourceString(39297)
        End Select
        Return ""
    End Function

    ''' <summary>
    ''' Cumulative error spent by information fraction t (0 to 1) for a total error alpha:
    ''' 0 gamma family (1 - e^(-ct))/(1 - e^(-c)) (linear for c = 0), 1 O'Brien-Fleming type,
    ''' 2 Pocock type, 3 to 5 t, t^1.5, t^2, 6 t^rho, 7 the user's cumulative shares.
    ''' </summary>
    Public Function SpentFraction(ByRef fn As SpendingFnType, ByVal k As Integer, ByVal t As Double, ByVal alpha As Double) As Double
        If t <= 0 Then Return 0
        If t >= 1 Then t = 1
        Select Case fn.FuncID
            Case 0
                If fn.FuncParm = 0 Then Return alpha * t
                Return alpha * (1 - Math.Exp(-fn.FuncParm * t)) / (1 - Math.Exp(-fn.FuncParm))
            Case 1 To 5
                ' The one-sided spending of BoundaryCalculator's types 1 to 5 at the single time t.
                Dim cum(1), inc(1) As Double
                BoundaryCalculator.ComputeDefaultRates(fn.FuncID, 1, alpha, 1.0, New Double() {0.0, t}, cum, inc, 0.0)
                Return cum(1)
            Case 6 : Return alpha * t ^ fn.FuncParm
            Case 7
                If fn.UserSpent Is Nothing OrElse k > fn.UserSpent.GetUpperBound(0) Then Return alpha * t
                Return alpha * fn.UserSpent(k)
        End Select
        Return alpha * t
    End Function

    ' ---- Recursive numerical integration of the group-sequential z statistics (Armitage,
    ' McPherson and Rowe; Simpson's rule on a grid). Z_k has mean drift*sqrt(t_k) and the score
    ' Z_k*sqrt(t_k) has independent increments.

    ''' <summary>Sub-density of the statistic over the continuation region of the previous look.</summary>
    Private Structure GridState
        Dim T As Double
        Dim Z() As Double
        Dim W() As Double
    End Structure

    Private Function NewGrid(ByVal lo As Double, ByVal hi As Double) As GridState
        Dim g As GridState
        lo = Math.Max(lo, -NoBound) : hi = Math.Min(hi, NoBound)
        Dim m As Integer = 2 * CInt(Math.Ceiling(Math.Max(hi - lo, 0.0001) / 0.1))
        ReDim g.Z(m) : ReDim g.W(m)
        Dim h As Double = (hi - lo) / m
        For i As Integer = 0 To m
            g.Z(i) = lo + i * h
            ' Simpson weights h/3 * (1, 4, 2, ..., 4, 1)
            g.W(i) = h / 3.0 * If(i = 0 Or i = m, 1.0, If(i Mod 2 = 1, 4.0, 2.0))
        Next
        Return g
    End Function

    ''' <summary>Probability of reaching look k with Z_k at or above bound (upper) or at or below it.</summary>
    Private Function CrossProb(ByRef prev As GridState, ByRef dens() As Double, ByVal first As Boolean, ByVal t As Double, ByVal drift As Double, ByVal bound As Double, ByVal upper As Boolean) As Double
        If first Then
            Dim x As Double = bound - drift * Math.Sqrt(t)
            Return If(upper, 1 - DistributionFunctions.NormalCdf2(x), DistributionFunctions.NormalCdf2(x))
        End If
        Dim dt As Double = t - prev.T
        If dt <= 0 Then Return 0
        Dim sd As Double = Math.Sqrt(dt), st As Double = Math.Sqrt(t), sp As Double = Math.Sqrt(prev.T)
        Dim p As Double = 0
        For i As Integer = 0 To prev.Z.GetUpperBound(0)
            Dim x As Double = (bound * st - prev.Z(i) * sp - drift * dt) / sd
            p += prev.W(i) * dens(i) * If(upper, 1 - DistributionFunctions.NormalCdf2(x), DistributionFunctions.NormalCdf2(x))
        Next
        Return p
    End Function

    ''' <summary>Moves the sub-density to look k over the continuation region lo to hi.</summary>
    Private Sub Advance(ByRef prev As GridState, ByRef dens() As Double, ByVal first As Boolean, ByVal t As Double, ByVal drift As Double, ByVal lo As Double, ByVal hi As Double)
        Dim g As GridState = NewGrid(lo, hi)
        g.T = t
        Dim nd(g.Z.GetUpperBound(0)) As Double
        Dim st As Double = Math.Sqrt(t)
        For j As Integer = 0 To g.Z.GetUpperBound(0)
            If first Then
                Dim x As Double = g.Z(j) - drift * st
                nd(j) = DistributionFunctions.NormalDensity(x)
            Else
                Dim dt As Double = t - prev.T, sd As Double = Math.Sqrt(t - prev.T), sp As Double = Math.Sqrt(prev.T), s As Double = 0
                For i As Integer = 0 To prev.Z.GetUpperBound(0)
                    Dim x As Double = (g.Z(j) * st - prev.Z(i) * sp - drift * dt) / sd
                    s += prev.W(i) * dens(i) * DistributionFunctions.NormalDensity(x)
                Next
                nd(j) = s * st / sd
            End If
        Next
        prev = g : dens = nd
    End Sub

    ''' <summary>The bound whose crossing probability (upper or lower tail) equals target, by bisection.</summary>
    Private Function SolveBound(ByRef prev As GridState, ByRef dens() As Double, ByVal first As Boolean, ByVal t As Double, ByVal drift As Double, ByVal target As Double, ByVal upper As Boolean, ByVal twoSided As Boolean) As Double
        If target <= 0 Then Return If(upper, NoBound, -NoBound)
        Dim lo As Double = -NoBound, hi As Double = NoBound
        For it As Integer = 1 To 60
            Dim b As Double = (lo + hi) / 2
            Dim p As Double = CrossProb(prev, dens, first, t, drift, b, upper)
            If twoSided Then p += CrossProb(prev, dens, first, t, drift, -b, Not upper)
            ' The upper-tail probability falls as b rises; the lower-tail one rises.
            If (p > target) = upper Then lo = b Else hi = b
        Next
        Return (lo + hi) / 2
    End Function

    ''' <summary>Error spent at look k by a table, carrying the error of skipped looks forward.</summary>
    Private Function SpendIncrement(ByRef fn As SpendingFnType, ByVal k As Integer, ByVal t As Double, ByVal total As Double, ByVal spentSoFar As Double, ByVal skipLook As Boolean) As Double
        If skipLook Then Return 0
        Return Math.Max(SpentFraction(fn, k, t, total) - spentSoFar, 0)
    End Function

    Private Function IsSkipped(ByRef fn As SpendingFnType, ByVal k As Integer) As Boolean
        Return fn.Skipped IsNot Nothing AndAlso k <= fn.Skipped.GetUpperBound(0) AndAlso fn.Skipped(k) <> 0
    End Function

    ''' <summary>Drift of the z statistic at full information under the design difference.</summary>
    Private Function DesignDrift(ByRef look As LookType) As Double
        Dim k As Integer = look.NumStages, info As Double = 0
        If look.InfoMaxVal IsNot Nothing AndAlso k <= look.InfoMaxVal.GetUpperBound(0) Then info = look.InfoMaxVal(k)
        Dim d As Double = look.DeltaDesign
        If look.Del IsNot Nothing AndAlso look.Del.GetUpperBound(0) >= 1 Then d = look.Del(1).Delta
        If info <= 0 Then Return 0
        Return Math.Abs(d) * Math.Sqrt(info)
    End Function

    ''' <summary>Makes sure the per-stage arrays of a table and a delta hold stages 0 to n.</summary>
    Private Sub SizeTables(ByRef look As LookType)
        Dim n As Integer = look.NumStages
        If look.Del Is Nothing OrElse look.Del.GetUpperBound(0) < 1 Then ReDim Preserve look.Del(1)
        With look.Del(1)
            ReDim .EffBndUp(n) : ReDim .EffBndLow(n) : ReDim .AlphaNom(n)
        End With
        SizeSpending(look.BE, n)
    End Sub

    Private Sub SizeSpending(ByRef fn As SpendingFnType, ByVal n As Integer)
        If fn.LoSpentInc Is Nothing OrElse fn.LoSpentInc.GetUpperBound(0) < n Then
            ReDim Preserve fn.LoSpentInc(n) : ReDim Preserve fn.LoSpentCum(n) : ReDim Preserve fn.HiSpentInc(n) : ReDim Preserve fn.HiSpentCum(n)
            ReDim Preserve fn.TotSpentInc(n) : ReDim Preserve fn.TotSpentCum(n) : ReDim Preserve fn.LoSpentPctInc(n) : ReDim Preserve fn.LoSpentPctCum(n)
            ReDim Preserve fn.HiSpentPctInc(n) : ReDim Preserve fn.HiSpentPctCum(n) : ReDim Preserve fn.TotSpentPctInc(n) : ReDim Preserve fn.TotSpentPctCum(n)
        End If
        If fn.NominalLevel Is Nothing OrElse fn.NominalLevel.GetUpperBound(0) < n Then ReDim Preserve fn.NominalLevel(n)
        If fn.LoBndZ Is Nothing OrElse fn.LoBndZ.GetUpperBound(0) < n Then ReDim Preserve fn.LoBndZ(n)
        If fn.HiBndZ Is Nothing OrElse fn.HiBndZ.GetUpperBound(0) < n Then ReDim Preserve fn.HiBndZ(n)
    End Sub

    ''' <summary>Stores the error spent per look (one tail) in the Lo columns of a table, with percents of the total.</summary>
    Private Sub StoreSpent(ByRef fn As SpendingFnType, ByVal inc() As Double, ByVal n As Integer)
        Dim cum As Double = 0, total As Double = 0
        For k As Integer = 1 To n : total += inc(k) : Next
        For k As Integer = 1 To n
            cum += inc(k)
            fn.LoSpentInc(k) = inc(k) : fn.LoSpentCum(k) = cum
            fn.LoSpentPctInc(k) = If(total > 0, 100 * inc(k) / total, 0) : fn.LoSpentPctCum(k) = If(total > 0, 100 * cum / total, 0)
        Next
    End Sub

    ''' <summary>
    ''' Efficacy boundaries of every look entry: one-sided (Sides 1, upper bound for AlternativeHypo
    ''' 2, lower bound otherwise) or symmetric two-sided (Sides 2), with TestAlpha spent by BE at the
    ''' information fractions InfoPropsAct. Results go to Del(1) (EffBndUp, EffBndLow, AlphaNom) and
    ''' to BE's spent columns.
    ''' </summary>
    Public Sub SortBnd(ByRef looks() As LookType, ByRef form As Pass2023.PanelFrm)
        For ja As Integer = 0 To looks.GetUpperBound(0)
            Dim L As LookType = looks(ja)
            Dim n As Integer = L.NumStages
            If n < 1 OrElse L.InfoPropsAct Is Nothing Then Continue For
            SizeTables(L)
            Dim twoSided As Boolean = L.Sides = 2
            Dim g As GridState, dens() As Double = Nothing, spent As Double = 0
            Dim inc(n) As Double
            For k As Integer = 1 To n
                Dim t As Double = L.InfoPropsAct(k)
                ' A two-sided test spends the function of alpha / 2 on each side, as one-sided tests of alpha / 2 do.
                Dim target As Double = If(twoSided, 2, 1) * SpendIncrement(L.BE, k, t, L.TestAlpha / If(twoSided, 2, 1), spent / If(twoSided, 2, 1), IsSkipped(L.BE, k))
                Dim b As Double = SolveBound(g, dens, k = 1, t, 0, target, True, twoSided)
                Dim p As Double = CrossProb(g, dens, k = 1, t, 0, b, True)
                If twoSided Then p += CrossProb(g, dens, k = 1, t, 0, -b, False)
                spent += p
                inc(k) = If(twoSided, p / 2, p)
                With L.Del(1)
                    If twoSided Then
                        .EffBndUp(k) = b : .EffBndLow(k) = -b
                    ElseIf L.AlternativeHypo = 1 Then
                        .EffBndUp(k) = NoBound : .EffBndLow(k) = -b
                    Else
                        .EffBndUp(k) = b : .EffBndLow(k) = -NoBound
                    End If
                    .AlphaNom(k) = If(twoSided, 2, 1) * (1 - DistributionFunctions.NormalCdf2(b))
                End With
                If k < n Then Advance(g, dens, k = 1, t, 0, If(twoSided, -b, -NoBound), b)
            Next
            StoreSpent(L.BE, inc, n)
            looks(ja) = L
        Next
    End Sub

    ''' <summary>
    ''' Efficacy and futility boundaries: effLooks carry TestAlpha and the efficacy table in BE,
    ''' futLooks carry the futility error in TestAlpha and the futility table in BE. Futility is
    ''' spent under the design difference (drift); with LD OBF under the null. skipFut(ja) leading
    ''' looks have no futility bound. Efficacy ignores the futility bounds unless the futility table
    ''' is binding. Results: effLooks' Del(1) (EffBndUp efficacy, EffBndLow futility, AlphaNom) and
    ''' the spent columns of both tables.
    ''' </summary>
    Public Sub SortBnd1(ByVal pairIndex As Integer, ByRef effLooks() As LookType, ByRef futLooks() As LookType, ByRef skipFut() As Integer, ByRef form As Pass2023.PanelFrm)
        SortEfficacyFutility(effLooks, futLooks, skipFut, False)
    End Sub

    Public Sub SortBnd1LDOBF(ByVal pairIndex As Integer, ByRef effLooks() As LookType, ByRef futLooks() As LookType, ByRef skipFut() As Integer, ByRef form As Pass2023.PanelFrm)
        SortEfficacyFutility(effLooks, futLooks, skipFut, True)
    End Sub

    Private Sub SortEfficacyFutility(ByRef effLooks() As LookType, ByRef futLooks() As LookType, ByRef skipFut() As Integer, ByVal futUnderNull As Boolean)
        For ja As Integer = 0 To Math.Min(effLooks.GetUpperBound(0), futLooks.GetUpperBound(0))
            Dim E As LookType = effLooks(ja), F As LookType = futLooks(ja)
            Dim n As Integer = E.NumStages
            If n < 1 OrElse E.InfoPropsAct Is Nothing Then Continue For
            SizeTables(E) : SizeSpending(F.BE, n)
            Dim skipLead As Integer = 0
            If skipFut IsNot Nothing AndAlso ja <= skipFut.GetUpperBound(0) Then skipLead = skipFut(ja)
            Dim binding As Boolean = F.BE.Binding <> 0
            Dim drift As Double = If(futUnderNull, 0, DesignDrift(E))
            Dim g0, g1 As GridState, d0() As Double = Nothing, d1() As Double = Nothing
            Dim spentA As Double = 0, spentB As Double = 0
            Dim incA(n), incB(n) As Double
            For k As Integer = 1 To n
                Dim t As Double = E.InfoPropsAct(k)
                Dim first As Boolean = k = 1
                Dim tA As Double = SpendIncrement(E.BE, k, t, E.TestAlpha, spentA, IsSkipped(E.BE, k))
                Dim b As Double = SolveBound(g0, d0, first, t, 0, tA, True, False)
                Dim pA As Double = CrossProb(g0, d0, first, t, 0, b, True)
                Dim a As Double = -NoBound, pB As Double = 0
                If k > skipLead Then
                    Dim tB As Double = SpendIncrement(F.BE, k, t, F.TestAlpha, spentB, IsSkipped(F.BE, k))
                    If futUnderNull Then
                        a = SolveBound(g0, d0, first, t, 0, tB, False, False)
                    Else
                        a = SolveBound(g1, d1, first, t, drift, tB, False, False)
                    End If
                    ' Futility never passes efficacy, and the final look closes the region.
                    If a > b Or (k = n And Not futUnderNull) Then a = b
                    pB = If(futUnderNull, CrossProb(g0, d0, first, t, 0, a, False), CrossProb(g1, d1, first, t, drift, a, False))
                    If a <= -NoBound Then pB = 0
                End If
                spentA += pA : spentB += pB
                incA(k) = pA : incB(k) = pB
                With E.Del(1)
                    .EffBndUp(k) = b : .EffBndLow(k) = a
                    .AlphaNom(k) = 1 - DistributionFunctions.NormalCdf2(b)
                End With
                If k < n Then
                    Advance(g1, d1, first, t, drift, a, b)
                    Advance(g0, d0, first, t, 0, If(binding Or futUnderNull, a, -NoBound), b)
                End If
            Next
            StoreSpent(E.BE, incA, n) : StoreSpent(F.BE, incB, n)
            effLooks(ja) = E : futLooks(ja) = F
        Next
    End Sub

    ''' <summary>Copies look jc of a computed table (its Lo columns) to both tails of dst, the total being their sum.</summary>
    Public Sub ReverseBnd(ByVal jc As Integer, ByRef src As SpendingFnType, ByRef dst As SpendingFnType)
        Dim s As SpendingFnType = src
        CopyTail(jc, s, dst, True) : CopyTail(jc, s, dst, False)
        SumTails(jc, dst, dst, dst)
    End Sub

    ''' <summary>Copies look jc of a computed table to the upper-tail (Hi) columns of dst.</summary>
    Public Sub ReverseBndUp(ByVal jc As Integer, ByRef src As SpendingFnType, ByRef dst As SpendingFnType)
        CopyTail(jc, src, dst, True)
    End Sub

    ''' <summary>Copies look jc of a computed table to the lower-tail (Lo) columns of dst.</summary>
    Public Sub ReverseBndLow(ByVal jc As Integer, ByRef src As SpendingFnType, ByRef dst As SpendingFnType)
        CopyTail(jc, src, dst, False)
    End Sub

    ''' <summary>Total columns of dst at look jc: the upper tail of upper plus the lower tail of lower.</summary>
    Public Sub CombineHypoTestBnds(ByVal jc As Integer, ByRef upper As SpendingFnType, ByRef lower As SpendingFnType, ByRef dst As SpendingFnType)
        SumTails(jc, upper, lower, dst)
    End Sub

    Private Sub CopyTail(ByVal jc As Integer, ByRef src As SpendingFnType, ByRef dst As SpendingFnType, ByVal toUpper As Boolean)
        If src.LoSpentInc Is Nothing Then Return
        Dim n As Integer = src.LoSpentInc.GetUpperBound(0)
        SizeSpending(dst, n)
        ' The last cumulative value (the table's total) is copied along so totals can be formed
        ' before the later looks are copied.
        For Each k As Integer In {jc, n}
            If k < 0 Or k > n Then Continue For
            If toUpper Then
                dst.HiSpentInc(k) = src.LoSpentInc(k) : dst.HiSpentCum(k) = src.LoSpentCum(k)
                dst.HiSpentPctInc(k) = src.LoSpentPctInc(k) : dst.HiSpentPctCum(k) = src.LoSpentPctCum(k)
            Else
                dst.LoSpentInc(k) = src.LoSpentInc(k) : dst.LoSpentCum(k) = src.LoSpentCum(k)
                dst.LoSpentPctInc(k) = src.LoSpentPctInc(k) : dst.LoSpentPctCum(k) = src.LoSpentPctCum(k)
            End If
        Next
    End Sub

    Private Sub SumTails(ByVal jc As Integer, ByRef upper As SpendingFnType, ByRef lower As SpendingFnType, ByRef dst As SpendingFnType)
        If upper.HiSpentInc Is Nothing OrElse lower.LoSpentInc Is Nothing Then Return
        Dim n As Integer = Math.Min(upper.HiSpentInc.GetUpperBound(0), lower.LoSpentInc.GetUpperBound(0))
        If jc < 0 Or jc > n Then Return
        SizeSpending(dst, n)
        Dim total As Double = upper.HiSpentCum(n) + lower.LoSpentCum(n)
        Dim inc As Double = upper.HiSpentInc(jc) + lower.LoSpentInc(jc)
        Dim cum As Double = upper.HiSpentCum(jc) + lower.LoSpentCum(jc)
        dst.TotSpentInc(jc) = inc : dst.TotSpentCum(jc) = cum
        dst.TotSpentPctInc(jc) = If(total > 0, 100 * inc / total, 0)
        dst.TotSpentPctCum(jc) = If(total > 0, 100 * cum / total, 0)
    End Sub

    ''' <summary>
    ''' Reads the information fractions of the interim looks (or of all looks) from text into
    ''' props(1 to numStages). err: 1 wrong count, 2 a value outside (0, 1], 3 not increasing.
    ''' </summary>
    Public Sub FRead(ByVal numStages As Integer, ByVal text As String, ByRef props() As Double, ByRef err As Integer)
        Dim count As Integer, values() As Double = {0.0, 0.0}, msg As String = ""
        err = 0
        SeriesSpecParser.ResearchLb(text, "", Double.MinValue, Double.MaxValue, count, values, msg)
        If msg > "" OrElse (count <> numStages And count <> numStages - 1) Then err = 1 : Return
        If props Is Nothing OrElse props.GetUpperBound(0) < numStages Then ReDim Preserve props(numStages)
        For k As Integer = 1 To count
            If values(k) <= 0 Or values(k) > 1 Then err = 2 : Return
            If k > 1 AndAlso values(k) <= values(k - 1) Then err = 3 : Return
            props(k) = values(k)
        Next
        If count = numStages - 1 Then props(numStages) = 1.0
    End Sub

    ''' <summary>Copies the design settings of look 0 into a look entry; no statistic is observed there yet.</summary>
    Public Sub ZnIni(ByRef source As LookType, ByRef target As LookType)
        target = CType(source.Clone(), LookType)
        target.Z = Missing
    End Sub

    ''' <summary>Writes the skipped-look lines of the design's spending tables.</summary>
    Public Sub PrepareLook(ByRef look As LookType, ByRef header As PanelObjects.HeType)
        Select Case look.GSDesign
            Case 1, 2 : SkippedLine(1935380, look.BE, header)
            Case 3 : SkippedLine(1935431, look.BE, header) : SkippedLine(1935486, look.BH, header)
            Case 4, 5 : SkippedLine(1935380, look.BE, header) : SkippedLine(1935541, look.BFE, header)
            Case 6
                SkippedLine(1935431, look.BE, header) : SkippedLine(1935486, look.BH, header)
                SkippedLine(1935592, look.BFE, header) : SkippedLine(1935647, look.BFH, header)
            Case 7, 8 : SkippedLine(1935541, look.BFE, header)
            Case 9 : SkippedLine(1935592, look.BFE, header) : SkippedLine(1935647, look.BFH, header)
        End Select
    End Sub

    Private Sub SkippedLine(ByVal key As Integer, ByRef fn As SpendingFnType, ByRef header As PanelObjects.HeType)
        If fn.NumSkipped <= 0 Then Return
        Dim looks As String = ""
        For k As Integer = 1 To fn.Skipped.GetUpperBound(0)
            If fn.Skipped(k) <> 0 Then looks &= If(looks = "", "", StringTable.GetResourceString(74466)) & k.ToString()
        Next
        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(key), 0, looks, 0, header, 3)
    End Sub

    ''' <summary>
    ''' Lists the names of the design's spending functions when mode is 0; any other mode writes
    ''' one fixed line instead.
    ''' </summary>
    Public Sub WriteLookSettings(ByVal mode As Integer, ByRef look As LookType, ByRef header As PanelObjects.HeType)
        If mode <> 0 Then
            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1936127), 0, StringTable.GetResourceString(1936172), 0, header, 3)
            Return
        End If
        Select Case look.GSDesign
            Case 1, 2 : NameLine(1968605, look.BE, header)
            Case 3 : NameLine(1968654, look.BE, header) : NameLine(1968729, look.BH, header)
            Case 4, 5 : NameLine(1968605, look.BE, header) : NameLine(1968804, look.BFE, header)
            Case 6
                NameLine(1968654, look.BE, header) : NameLine(1968851, look.BFE, header)
                NameLine(1968729, look.BH, header) : NameLine(1968924, look.BFH, header)
            Case 7, 8 : NameLine(1968804, look.BFE, header)
            Case 9 : NameLine(1968851, look.BFE, header) : NameLine(1968924, look.BFH, header)
        End Select
    End Sub

    Private Sub NameLine(ByVal key As Integer, ByRef fn As SpendingFnType, ByRef header As PanelObjects.HeType)
        ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(key), 0, fn.Name, 0, header, 3)
    End Sub

    Public Sub WriteCondition(ByVal mode As Integer, ByRef look As LookType, ByRef header As PanelObjects.HeType)
        WriteLookSettings(mode, look, header)
    End Sub
    Public Sub AddLookOptions(ByVal mode As Integer, ByRef look As LookType, ByRef header As PanelObjects.HeType)
        WriteLookSettings(mode, look, header)
    End Sub
    Public Sub WriteLookInfo(ByVal mode As Integer, ByRef look As LookType, ByRef header As PanelObjects.HeType)
        WriteLookSettings(mode, look, header)
    End Sub
    Public Sub WriteLookSummary(ByVal mode As Integer, ByRef look As LookType, ByRef header As PanelObjects.HeType)
        WriteLookSettings(mode, look, header)
    End Sub
    Public Sub WriteVarianceInfo(ByVal mode As Integer, ByRef look As LookType, ByRef header As PanelObjects.HeType)
        WriteLookSettings(mode, look, header)
    End Sub
    Public Sub WriteLookDetails(ByVal mode As Integer, ByRef look As LookType, ByRef header As PanelObjects.HeType)
        WriteLookSettings(mode, look, header)
    End Sub
    Public Sub WriteDesignNotes(ByVal mode As Integer, ByRef look As LookType, ByRef header As PanelObjects.HeType)
        WriteLookSettings(mode, look, header)
    End Sub
    Public Sub GetAlphaRtop(ByVal mode As Integer, ByRef look As LookType, ByRef header As PanelObjects.HeType)
        WriteLookSettings(mode, look, header)
    End Sub

    ''' <summary>Space before a section title written at the top of the output: two empty lines.</summary>
    Public Sub WriteSectionBreak(ByVal header As PanelObjects.HeType)
        ArgumentBridge.WriteEmptyLine(header)
        ArgumentBridge.WriteEmptyLine(header)
    End Sub

    ''' <summary>Separates a plot section from the text above it.</summary>
    Public Sub WriteDesign(ByRef header As PanelObjects.HeType)
        WriteSectionBreak(header)
    End Sub

    ' ---- Summary measures of paired data

    Public Sub InitMeasurement(ByRef m As MeasureType)
        m.N = 0 : m.Mean = 0 : m.SumSquares = 0 : m.SD = 0 : m.LowerCL = 0 : m.UpperCL = 0
    End Sub

    ''' <summary>Standard deviation and the t confidence limits of the mean at level 1 - Alpha.</summary>
    Public Sub FinalizeMeasurement(ByRef m As MeasureType)
        If m.N < 2 Then Return
        m.SD = Math.Sqrt(m.SumSquares / (m.N - 1))
        Dim q As Double = 1 - m.Alpha / 2
        Dim tq As Double = DistributionFunctions.InverseStudentTCdfLargeDf(q, m.N - 1)
        m.LowerCL = m.Mean - tq * m.SD / Math.Sqrt(m.N)
        m.UpperCL = m.Mean + tq * m.SD / Math.Sqrt(m.N)
    End Sub

    ''' <summary>
    ''' Sums of values(1 to n) about mean: sums(1) sum, sums(2) sum of squared deviations,
    ''' sums(3) variance, sums(4) standard deviation, sums(5) standard error of the mean;
    ''' resid(i) the deviation of value i. count returns n.
    ''' </summary>
    Public Sub ComputeMeanStatistics(ByVal n As Double, ByRef values() As Double, ByVal mean As Double, ByRef count As Integer, ByRef sums() As Double, ByRef resid() As Double, ByRef form As Pass2023.PanelFrm)
        Dim m As Integer = CInt(n)
        count = m
        ReDim sums(5) : ReDim resid(m)
        For i As Integer = 1 To m
            resid(i) = values(i) - mean
            sums(1) += values(i)
            sums(2) += resid(i) * resid(i)
        Next
        If m > 1 Then
            sums(3) = sums(2) / (m - 1)
            sums(4) = Math.Sqrt(sums(3))
            sums(5) = sums(4) / Math.Sqrt(m)
        End If
    End Sub

    ' ---- Random draws (RandomSource's uniform stream, so a set seed repeats a run)

    ''' <summary>Exponential time with the given hazard rate; a rate of 0 or less gives the missing-value marker (no event).</summary>
    Public Function RandomExponential(ByVal rate As Double) As Double
        If rate <= 0 Then Return Missing
        Return -Math.Log(1 - RandomSource.NextUniform()) / rate
    End Function
    Public Function RandomExponentialTime(ByVal rate As Double) As Double
        Return RandomExponential(rate)
    End Function
    Public Function RandomEventTime(ByVal rate As Double) As Double
        Return RandomExponential(rate)
    End Function
    Public Function DrawEventTime(ByVal rate As Double) As Double
        Return RandomExponential(rate)
    End Function

    ''' <summary>
    ''' Entry time during an accrual period of length accrualTime: uniform when shape is 0,
    ''' otherwise truncated exponential with F(t) = (1 - e^(-shape t)) / (1 - e^(-shape T)).
    ''' </summary>
    Public Function RandomStartTime(ByVal accrualTime As Double, ByVal shape As Double) As Double
        Dim u As Double = RandomSource.NextUniform()
        If accrualTime <= 0 Then Return 0
        If shape = 0 Then Return u * accrualTime
        Return -Math.Log(1 - u * (1 - Math.Exp(-shape * accrualTime))) / shape
    End Function
    Public Function DrawStartTime(ByVal accrualTime As Double, ByVal shape As Double) As Double
        Return RandomStartTime(accrualTime, shape)
    End Function
    Public Function RandomEntryTime(ByVal accrualTime As Double, ByVal shape As Double) As Double
        Return RandomStartTime(accrualTime, shape)
    End Function
    Public Function RandomUniform(ByVal accrualTime As Double, ByVal shape As Double) As Double
        Return RandomStartTime(accrualTime, shape)
    End Function

    ' ---- Test statistics of simulated trials. The null difference is -NIM for AlternativeHypo 1
    ' and +NIM otherwise, the shift the simulations apply to the null group. A statistic that
    ' cannot be formed returns the missing-value marker.

    Private Function NullShift(ByVal altHypo As Integer, ByVal nim As Double) As Double
        Return If(altHypo = 1, -nim, nim)
    End Function

    Private Function MeanOf(ByVal n As Integer, ByRef x() As Double) As Double
        Dim s As Double = 0
        For i As Integer = 1 To n : s += x(i) : Next
        Return s / n
    End Function

    ''' <summary>One-sample z of the first n values against m0: binomial (poisson False) or Poisson variance.</summary>
    Private Function OneSampleZ(ByVal n As Integer, ByRef x() As Double, ByVal m0 As Double, ByVal poisson As Boolean) As Double
        If n <= 0 Then Return Missing
        Dim v As Double = If(poisson, m0, m0 * (1 - m0))
        If v <= 0 Then Return Missing
        Return (MeanOf(n, x) - m0) / Math.Sqrt(v / n)
    End Function

    Public Function ComputeStatistic(ByVal n As Integer, ByRef x() As Double, ByVal mean0 As Double) As Double
        Return OneSampleZ(n, x, mean0, True)
    End Function

    Public Function SimGen(ByVal n As Integer, ByRef x() As Double, ByVal mean0 As Double, ByVal altHypo As Integer, ByVal nim As Double) As Double
        Return OneSampleZ(n, x, mean0 + NullShift(altHypo, nim), True)
    End Function

    Public Function GetHypotheticalMeanData(ByVal n As Integer, ByRef x() As Double, ByVal p0 As Double) As Double
        Return OneSampleZ(n, x, p0, False)
    End Function

    Public Function ComputeTestStatistic(ByVal n As Integer, ByRef x() As Double, ByVal p0 As Double, ByVal altHypo As Integer, ByVal nim As Double) As Double
        Return OneSampleZ(n, x, p0 + NullShift(altHypo, nim), False)
    End Function

    ''' <summary>Two-sample Poisson rate z: difference of means less the null shift over the unpooled standard error.</summary>
    Public Function SimulateStatistic(ByVal n1 As Integer, ByVal n2 As Integer, ByRef x1() As Double, ByRef x2() As Double, ByVal altHypo As Integer, ByVal nim As Double) As Double
        If n1 <= 0 Or n2 <= 0 Then Return Missing
        Dim m1 As Double = MeanOf(n1, x1), m2 As Double = MeanOf(n2, x2)
        Dim se As Double = Math.Sqrt(m1 / n1 + m2 / n2)
        If se <= 0 Then Return Missing
        Return (m1 - m2 - NullShift(altHypo, nim)) / se
    End Function

    Public Function Obj_GSProb(ByVal n1 As Integer, ByVal n2 As Integer, ByRef x1() As Double, ByRef x2() As Double, ByVal altHypo As Integer, ByVal nim As Double) As Double
        Return SimulateStatistic(n1, n2, x1, x2, altHypo, nim)
    End Function

    ''' <summary>
    ''' Two-proportion z of the first n1 and n2 0/1 values. varEst 0 pools the proportions, other
    ''' values use each group's own; ccType nonzero applies the continuity correction
    ''' (1/n1 + 1/n2)/2; zeroMethod nonzero adds zeroValue to the successes and failures of a group
    ''' with none of either before the variance is formed.
    ''' </summary>
    Public Function ComputeTestStatistic(ByVal varEst As Integer, ByVal ccType As Integer, ByVal zeroMethod As Integer, ByVal zeroValue As Double, ByVal n1 As Integer, ByVal n2 As Integer, ByRef x1() As Double, ByRef x2() As Double, ByVal altHypoBasic As Integer, Optional ByVal altHypo As Integer = 0, Optional ByVal nim As Double = 0) As Double
        If n1 <= 0 Or n2 <= 0 Then Return Missing
        Dim s1 As Double = MeanOf(n1, x1) * n1, s2 As Double = MeanOf(n2, x2) * n2
        Dim p1 As Double = s1 / n1, p2 As Double = s2 / n2
        Dim d0 As Double = NullShift(altHypo, nim)
        Dim v1 As Double = p1, v2 As Double = p2, m1 As Double = n1, m2 As Double = n2
        If zeroMethod <> 0 Then
            If s1 = 0 Or s1 = n1 Then v1 = (s1 + zeroValue) / (n1 + 2 * zeroValue) : m1 = n1 + 2 * zeroValue
            If s2 = 0 Or s2 = n2 Then v2 = (s2 + zeroValue) / (n2 + 2 * zeroValue) : m2 = n2 + 2 * zeroValue
        End If
        Dim se As Double
        If varEst = 0 Then
            Dim pp As Double = (s1 + s2) / (n1 + n2)
            If zeroMethod <> 0 AndAlso (pp = 0 Or pp = 1) Then pp = (s1 + s2 + zeroValue) / (n1 + n2 + 2 * zeroValue)
            se = Math.Sqrt(pp * (1 - pp) * (1.0 / n1 + 1.0 / n2))
        Else
            se = Math.Sqrt(v1 * (1 - v1) / m1 + v2 * (1 - v2) / m2)
        End If
        If se <= 0 Then Return Missing
        Dim num As Double = p1 - p2 - d0
        If ccType <> 0 Then
            Dim cc As Double = (1.0 / n1 + 1.0 / n2) / 2
            num = Math.Sign(num) * Math.Max(Math.Abs(num) - cc, 0)
        End If
        Return num / se
    End Function

    Public Function TEST(ByVal varEst As Integer, ByVal ccType As Integer, ByVal zeroMethod As Integer, ByVal zeroValue As Double, ByVal n1 As Integer, ByVal n2 As Integer, ByRef x1() As Double, ByRef x2() As Double, ByVal altHypoBasic As Integer, ByVal altHypo As Integer, ByVal nim As Double) As Double
        Return ComputeTestStatistic(varEst, ccType, zeroMethod, zeroValue, n1, n2, x1, x2, altHypoBasic, altHypo, nim)
    End Function

    ''' <summary>
    ''' Follow-up of subject i at calendar time t: time observed (0 if not yet entered) and
    ''' whether its event has been seen.
    ''' </summary>
    Private Sub Observed(ByRef s As WinRatioTypes.SurvivalHazardType, ByVal t As Double, ByRef time As Double, ByRef isEvent As Boolean)
        Dim f As Double = t - s.StartTime
        If f <= 0 Then time = 0 : isEvent = False : Return
        isEvent = s.Event1Censor0 = 1 And s.SurvTime <= f
        time = Math.Min(s.SurvTime, f)
    End Sub

    Private Function LookTime(ByRef lookTimes() As Double, ByVal look As Integer) As Double
        If lookTimes Is Nothing OrElse look > lookTimes.GetUpperBound(0) Then Return Double.MaxValue
        Return lookTimes(look)
    End Function

    ''' <summary>
    ''' One-sample exponential test at look time: events D over exposure E against the null hazard
    ''' h0 = mean0 plus the null shift, z = (D - h0 E)/sqrt(h0 E). exposure returns E.
    ''' </summary>
    Public Function TestStatistic(ByVal n As Integer, ByVal nim As Double, ByRef subjects() As WinRatioTypes.SurvivalHazardType, ByVal look As Integer, ByRef lookTimes() As Double, ByVal altHypo As Integer, ByRef exposure As Double, ByVal mean0 As Double) As Double
        Dim t As Double = LookTime(lookTimes, look), d As Double = 0, tm As Double, ev As Boolean
        exposure = 0
        For i As Integer = 1 To n
            Observed(subjects(i), t, tm, ev)
            exposure += tm
            If ev Then d += 1
        Next
        Dim h0 As Double = mean0 + NullShift(altHypo, nim)
        If exposure <= 0 Or h0 <= 0 Then Return Missing
        Return (d - h0 * exposure) / Math.Sqrt(h0 * exposure)
    End Function

    ''' <summary>
    ''' Two-sample exponential test at look time: hazard estimates D/E per group (returned in
    ''' hazard1, hazard2), z = (h1 - h2 - shift)/sqrt(h1/E1 + h2/E2).
    ''' </summary>
    Public Function ComputeLookStatistic(ByVal n1 As Integer, ByVal n2 As Integer, ByVal nim As Double, ByRef group1() As WinRatioTypes.SurvivalHazardType, ByRef group2() As WinRatioTypes.SurvivalHazardType, ByVal look As Integer, ByRef lookTimes() As Double, ByVal altHypo As Integer, ByRef hazard1 As Double, ByRef hazard2 As Double) As Double
        Dim t As Double = LookTime(lookTimes, look), tm As Double, ev As Boolean
        Dim d1, e1, d2, e2 As Double
        For i As Integer = 1 To n1
            Observed(group1(i), t, tm, ev) : e1 += tm : If ev Then d1 += 1
        Next
        For i As Integer = 1 To n2
            Observed(group2(i), t, tm, ev) : e2 += tm : If ev Then d2 += 1
        Next
        If e1 <= 0 Or e2 <= 0 Then Return Missing
        hazard1 = d1 / e1 : hazard2 = d2 / e2
        Dim se As Double = Math.Sqrt(hazard1 / e1 + hazard2 / e2)
        If se <= 0 Then Return Missing
        Return (hazard1 - hazard2 - NullShift(altHypo, nim)) / se
    End Function

    Public Function ComputeTestStatistic(ByVal n1 As Integer, ByVal n2 As Integer, ByVal nim As Double, ByRef group1() As WinRatioTypes.SurvivalHazardType, ByRef group2() As WinRatioTypes.SurvivalHazardType, ByVal look As Integer, ByRef lookTimes() As Double, ByVal altHypo As Integer, ByRef hazard1 As Double, ByRef hazard2 As Double) As Double
        Return ComputeLookStatistic(n1, n2, nim, group1, group2, look, lookTimes, altHypo, hazard1, hazard2)
    End Function

    Public Function ComputeTestStatistic(ByVal n As Integer, ByRef subjects() As WinRatioTypes.SurvivalHazardType, ByVal look As Integer, ByRef lookTimes() As Double, ByRef exposure As Double, ByVal mean0 As Double) As Double
        Return TestStatistic(n, 0, subjects, look, lookTimes, 0, exposure, mean0)
    End Function

    Public Function ComputeTestStatistic(ByVal n1 As Integer, ByVal n2 As Integer, ByRef x1() As Double, ByRef x2() As Double) As Double
        Return SimulateStatistic(n1, n2, x1, x2, 0, 0)
    End Function

    Public Function LogRankStatistic(ByVal n1 As Integer, ByVal n2 As Integer, ByRef group1() As WinRatioTypes.SurvivalHazardType, ByRef group2() As WinRatioTypes.SurvivalHazardType, ByVal look As Integer, ByRef lookTimes() As Double, ByVal testType As Integer, ByRef events As Double, ByRef exposure As Double) As Double
        Return WeightedLogRankStatistic(n1, n2, group1, group2, look, lookTimes, testType, 0, 0, events, exposure)
    End Function

    ''' <summary>
    ''' Log-rank z at look time, (O1 - E1)/sqrt(V), weighted by Fleming-Harrington
    ''' S(t-)^rho (1 - S(t-))^gamma of the pooled Kaplan-Meier curve (rho = gamma = 0 is the plain
    ''' log-rank). events returns the events seen, exposure the follow-up time.
    ''' </summary>
    Public Function WeightedLogRankStatistic(ByVal n1 As Integer, ByVal n2 As Integer, ByRef group1() As WinRatioTypes.SurvivalHazardType, ByRef group2() As WinRatioTypes.SurvivalHazardType, ByVal look As Integer, ByRef lookTimes() As Double, ByVal testType As Integer, ByVal rho As Double, ByVal gamma As Double, ByRef events As Double, ByRef exposure As Double) As Double
        Dim t As Double = LookTime(lookTimes, look)
        Dim n As Integer = n1 + n2
        Dim tm(n - 1) As Double, ev(n - 1) As Boolean, grp(n - 1) As Integer, m As Integer = 0
        events = 0 : exposure = 0
        For i As Integer = 1 To n
            Dim x As Double, e As Boolean
            If i <= n1 Then Observed(group1(i), t, x, e) Else Observed(group2(i - n1), t, x, e)
            If x <= 0 Then Continue For
            tm(m) = x : ev(m) = e : grp(m) = If(i <= n1, 1, 2) : m += 1
            exposure += x : If e Then events += 1
        Next
        If m = 0 Or events = 0 Then Return Missing
        Dim idx(m - 1) As Integer
        For i As Integer = 0 To m - 1 : idx(i) = i : Next
        Array.Sort(Array.ConvertAll(idx, Function(i) tm(i)), idx)
        Dim atRisk1 As Double = 0, atRisk As Double = m
        For i As Integer = 0 To m - 1 : If grp(i) = 1 Then atRisk1 += 1
        Next
        Dim surv As Double = 1, num As Double = 0, v As Double = 0, j As Integer = 0
        Do While j < m
            Dim tj As Double = tm(idx(j)), d As Double = 0, d1 As Double = 0, c As Double = 0, c1 As Double = 0
            Do While j < m AndAlso tm(idx(j)) = tj
                If ev(idx(j)) Then d += 1 : If grp(idx(j)) = 1 Then d1 += 1
                c += 1 : If grp(idx(j)) = 1 Then c1 += 1
                j += 1
            Loop
            If d > 0 Then
                Dim w As Double = surv ^ rho * (1 - surv) ^ gamma
                num += w * (d1 - d * atRisk1 / atRisk)
                If atRisk > 1 Then v += w * w * d * (atRisk1 / atRisk) * (1 - atRisk1 / atRisk) * (atRisk - d) / (atRisk - 1)
                surv *= 1 - d / atRisk
            End If
            atRisk -= c : atRisk1 -= c1
        Loop
        If v <= 0 Then Return Missing
        Return num / Math.Sqrt(v)
    End Function

    ''' <summary>
    ''' Adds one group-sequential plot to the output: the observed z of each look (group 1) and the
    ''' boundaries of every look (groups 2 to 5: efficacy 1 and 2, futility 1 and 2, named by the
    ''' plot's active labels) are handed to the scatter plot, which the user may edit first when the
    ''' plot asks for it; the image goes to a temp file numbered in wmfNames from 1.
    ''' </summary>
    Public Sub BuildPanelOutput(ByVal plotKind As Integer, ByRef spl As PlotDrawing.SpInParmsType2, ByRef xy() As PlotDrawing.PlotArrayType2, ByRef numPlots As Integer, ByRef wmfNames() As String, ByRef inString As Object, ByRef form As Pass2023.PanelFrm)
        If spl.NumRows <= 0 Then Return
        Dim sp As PlotStructures.SpInParmsType
        sp.Labels = spl.Labels
        sp.EditInteractive = spl.EditInteractive
        sp.FormType = spl.Formtype
        sp.NumGroups = 5
        ReDim sp.GroupName(5)
        If spl.GroupName IsNot Nothing AndAlso spl.GroupName.GetUpperBound(0) >= 1 Then sp.GroupName(1) = spl.GroupName(1)
        For k As Integer = 2 To 5
            If spl.GSParms.ActiveLabel IsNot Nothing AndAlso k <= spl.GSParms.ActiveLabel.GetUpperBound(0) Then sp.GroupName(k) = spl.GSParms.ActiveLabel(k)
        Next
        Dim pts As New List(Of PlotStructures.PlotArrayType)
        pts.Add(Nothing)
        For r As Integer = 1 To Math.Min(spl.NumRows, xy.GetUpperBound(0))
            AddPoint(pts, xy(r).X, xy(r).Y, 1)
            If xy(r).GS IsNot Nothing Then
                With xy(r).GS(0)
                    AddPoint(pts, xy(r).X, .Eff1, 2) : AddPoint(pts, xy(r).X, .Eff2, 3)
                    AddPoint(pts, xy(r).X, .Fut1, 4) : AddPoint(pts, xy(r).X, .Fut2, 5)
                End With
            End If
        Next
        Dim data() As PlotStructures.PlotArrayType = pts.ToArray()
        sp.NumRows = data.GetUpperBound(0)
        numPlots += 1
        ReDim Preserve wmfNames(numPlots)
        wmfNames(numPlots) = FileNameHelper.BuildTempFileName(StringTable.GetResourceString(839441) & CStr(plotKind), StringTable.GetResourceString(839460))
        sp.MetaFileName = wmfNames(numPlots)
        spl.MetaFileName = sp.MetaFileName
        If sp.EditInteractive <> 0 Then
            With My.Forms.ScatterPlotFrm1
                .InParms.SPL = CType(DataFileUtils.DeepClone(sp), PlotStructures.SpInParmsType)
                .InParms.SPL.GraphicsInitType = 2
                .InParms.InString = CStr(inString)
                .InParms.XYData = CType(DataFileUtils.DeepClone(data), PlotStructures.PlotArrayType())
                .ShowDialog()
                If Not .Cancelled Then inString = .InParms.InString
            End With
            My.Forms.ScatterPlotFrm1.Dispose()
        End If
        PlotRenderer.RunScatterPlotWorker(sp, data, CStr(inString))
    End Sub

    ''' <summary>The same with the plot count given before the plot settings.</summary>
    Public Sub BuildPanelOutput(ByVal plotKind As Integer, ByRef numPlots As Integer, ByRef spl As PlotDrawing.SpInParmsType2, ByRef xy() As PlotDrawing.PlotArrayType2, ByRef wmfNames() As String, ByRef inString As Object, ByRef form As Pass2023.PanelFrm)
        BuildPanelOutput(plotKind, spl, xy, numPlots, wmfNames, inString, form)
    End Sub

    Private Sub AddPoint(ByVal pts As List(Of PlotStructures.PlotArrayType), ByVal x As Double, ByVal y As Double, ByVal group As Integer)
        If y = Missing Then Return
        Dim p As PlotStructures.PlotArrayType
        p.X = x : p.Y = y : p.Group = group
        pts.Add(p)
    End Sub

    Private Function CopyOf(Of T)(ByVal a() As T) As T()
        If a Is Nothing Then Return Nothing
        Return CType(a.Clone(), T())
    End Function

End Module
