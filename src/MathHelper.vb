''' <summary>
''' Number reading, rounding, min/max, swaps and logs shared by the procedures (a class, so its names stay
''' qualified; the unqualified Min2, Max2 and SafeDifference are in NumericHelpers). Field text is read
''' the way Val reads it: the leading number counts and the rest is ignored, so "12 cm" gives 12
''' and text without a leading number gives 0.
''' </summary>
Friend NotInheritable Class MathHelper

    Private Sub New()
    End Sub

    ''' <summary>Reads a field value as a number the way Val does. Nothing and DBNull give 0.</summary>
    Public Shared Function ReadDouble(ByVal value As Object) As Double
        If value Is Nothing OrElse IsDBNull(value) Then Return 0.0#
        Return Val(value)
    End Function

    ''' <summary>
    ''' Reads value into number as ReadDouble does. errorCode is 0 when the value is a number and 1
    ''' when it is not (the number is then what Val makes of the text).
    ''' </summary>
    Public Shared Sub TryParseNumber(ByVal value As Object, ByRef number As Double, ByRef errorCode As Integer)
        number = ReadDouble(value)
        If value Is Nothing OrElse IsDBNull(value) Then
            errorCode = 1
        ElseIf TypeOf value Is String Then
            errorCode = If(IsNumeric(Trim(CStr(value))), 0, 1)
        Else
            errorCode = If(IsNumeric(value), 0, 1)
        End If
    End Sub

    Public Shared Function ToDbl(ByVal value As Object) As Double
        Return ReadDouble(value)
    End Function
    Public Shared Function ParseDouble(ByVal value As Object) As Double
        Return ReadDouble(value)
    End Function
    Public Shared Function ParseNumber(ByVal value As Object) As Double
        Return ReadDouble(value)
    End Function
    Public Shared Function ToNumber(ByVal value As Object) As Double
        Return ReadDouble(value)
    End Function
    Public Shared Function StringToNumber(ByVal value As Object) As Double
        Return ReadDouble(value)
    End Function
    Public Shared Sub StringToNumber(ByVal value As Object, ByRef number As Double, ByRef errorCode As Integer)
        TryParseNumber(value, number, errorCode)
    End Sub
    Public Shared Function EvaluateNumber(ByVal value As Object) As Double
        Return ReadDouble(value)
    End Function
    Public Shared Function EvaluateExpression(ByVal value As Object) As Double
        Return ReadDouble(value)
    End Function
    Public Shared Function ParseValue(ByVal value As Object) As Double
        Return ReadDouble(value)
    End Function
    Public Shared Function ReadNumber(ByVal value As Object) As Double
        Return ReadDouble(value)
    End Function
    Public Shared Function ConvertToDouble(ByVal value As Object) As Double
        Return ReadDouble(value)
    End Function
    Public Shared Sub ConvertToDouble(ByVal value As Object, ByRef number As Double, ByRef errorCode As Integer)
        TryParseNumber(value, number, errorCode)
    End Sub
    Public Shared Function GetNumber(ByVal value As Object) As Double
        Return ReadDouble(value)
    End Function
    Public Shared Function GetDoubleValue(ByVal value As Object) As Double
        Return ReadDouble(value)
    End Function
    Public Shared Function ToDoubleValue(ByVal value As Object) As Double
        Return ReadDouble(value)
    End Function
    Public Shared Function ToValue(ByVal value As Object) As Double
        Return ReadDouble(value)
    End Function
    Public Shared Function NumVal(ByVal value As Object) As Double
        Return ReadDouble(value)
    End Function
    Public Shared Function NumericCheck(ByVal value As Object) As Double
        Return ReadDouble(value)
    End Function
    Public Shared Function ReadValue(ByVal value As Object) As Double
        Return ReadDouble(value)
    End Function
    Public Shared Function ObjectToDouble(ByVal value As Object) As Double
        Return ReadDouble(value)
    End Function
    Public Shared Function GetDouble(ByVal value As Object) As Double
        Return ReadDouble(value)
    End Function
    Public Shared Function ConvertValue(ByVal value As Object) As Double
        Return ReadDouble(value)
    End Function
    Public Shared Function GetNumericValue(ByVal value As Object) As Double
        Return ReadDouble(value)
    End Function
    Public Shared Function ValueOf(ByVal value As Object) As Double
        Return ReadDouble(value)
    End Function
    Public Shared Function ToNumericValue(ByVal value As Object) As Double
        Return ReadDouble(value)
    End Function
    Public Shared Function ReadSeedValue(ByVal value As Object) As Double
        Return ReadDouble(value)
    End Function
    Public Shared Function ReadSeed(ByVal value As Object) As Double
        Return ReadDouble(value)
    End Function
    Public Shared Function GetSeedValue(ByVal value As Object) As Double
        Return ReadDouble(value)
    End Function
    Public Shared Function ReadProbability(ByVal value As Object) As Double
        Return ReadDouble(value)
    End Function
    Public Shared Function ReadDoubleValue(ByVal value As Object) As Double
        Return ReadDouble(value)
    End Function
    Public Shared Function ParseObjective(ByVal value As Object) As Double
        Return ReadDouble(value)
    End Function
    Public Shared Function DblVal(ByVal value As Object) As Double
        Return ReadDouble(value)
    End Function
    Public Shared Function GetAbsDouble(ByVal value As Object) As Double
        Return Math.Abs(ReadDouble(value))
    End Function
    Public Shared Function AbsNumber(ByVal value As Object) As Double
        Return Math.Abs(ReadDouble(value))
    End Function

    Public Shared Sub FastValue(ByVal value As Object, ByRef number As Double, ByRef errorCode As Integer)
        TryParseNumber(value, number, errorCode)
    End Sub
    Public Shared Sub ParseProportion(ByVal value As Object, ByRef number As Double, ByRef errorCode As Integer)
        TryParseNumber(value, number, errorCode)
    End Sub

    ''' <summary>As TryParseNumber, but a value that is not a number also gives the -1.7E+308 sentinel.</summary>
    Public Shared Sub CheckNumVariable(ByVal value As Object, ByRef number As Double, ByRef errorCode As Integer)
        TryParseNumber(value, number, errorCode)
        If errorCode <> 0 Then number = -1.7E+308
    End Sub

    ''' <summary>Turns value into its number in place; number and errorCode as in TryParseNumber.</summary>
    Public Shared Sub make_number(ByRef value As Object, ByRef number As Double, ByRef errorCode As Integer)
        TryParseNumber(value, number, errorCode)
        value = number
    End Sub

    ''' <summary>Nonzero when the text is a number.</summary>
    Public Shared Function IsNumber(ByVal text As Object) As Integer
        Return If(IsNumeric(text), 1, 0)
    End Function
    Public Shared Function IsValidNumber(ByVal text As Object) As Integer
        Return IsNumber(text)
    End Function

    ''' <summary>A planned (possibly fractional) sample size as a whole count, rounded up: 50.2 gives 51.</summary>
    Public Shared Function RoundSampleSize(ByVal n As Double) As Integer
        Return CInt(Math.Ceiling(n))
    End Function
    Public Shared Function ToInteger(ByVal n As Double) As Integer
        Return RoundSampleSize(n)
    End Function
    Public Shared Function RoundToInteger(ByVal n As Double) As Integer
        Return RoundSampleSize(n)
    End Function
    Public Shared Function ToCount(ByVal n As Double) As Integer
        Return RoundSampleSize(n)
    End Function
    Public Shared Function ToWholeNumber(ByVal n As Double) As Integer
        Return RoundSampleSize(n)
    End Function
    Public Shared Function MakeInteger(ByVal n As Double) As Integer
        Return RoundSampleSize(n)
    End Function
    Public Shared Function ToInt(ByVal n As Double) As Integer
        Return RoundSampleSize(n)
    End Function
    Public Shared Function RoundCount(ByVal n As Double) As Integer
        Return RoundSampleSize(n)
    End Function
    Public Shared Function SampleSize(ByVal n As Double) As Integer
        Return RoundSampleSize(n)
    End Function
    Public Shared Function ToSampleSize(ByVal n As Double) As Integer
        Return RoundSampleSize(n)
    End Function
    Public Shared Function CeilInt(ByVal n As Double) As Integer
        Return RoundSampleSize(n)
    End Function
    Public Shared Function RoundUp(ByVal n As Double) As Integer
        Return RoundSampleSize(n)
    End Function
    ''' <summary>An interim sample size as a whole count of at least 1.</summary>
    Public Shared Function KeepNInRange(ByVal n As Double) As Integer
        Return Math.Max(1, RoundSampleSize(n))
    End Function

    Public Shared Function RoundTo(ByVal value As Double, ByVal digits As Integer) As Double
        Return Math.Round(value, digits)
    End Function
    Public Shared Function RoundDigits(ByVal value As Double, ByVal digits As Integer) As Double
        Return Math.Round(value, digits)
    End Function
    Public Shared Function RoundValue(ByVal value As Double) As Double
        Return Math.Round(value)
    End Function

    ''' <summary>N as the total of the two group sizes.</summary>
    Public Shared Sub ComputeSampleSizes(ByRef n As Double, ByRef n1 As Double, ByRef n2 As Double)
        n = n1 + n2
    End Sub

    Public Shared Function Max2(ByVal a As Double, ByVal b As Double) As Double
        Return If(a >= b, a, b)
    End Function
    Public Shared Function Max(ByVal a As Double, ByVal b As Double) As Double
        Return Max2(a, b)
    End Function
    Public Shared Function MaxOf(ByVal a As Double, ByVal b As Double) As Double
        Return Max2(a, b)
    End Function
    Public Shared Function MaxValue(ByVal a As Double, ByVal b As Double) As Double
        Return Max2(a, b)
    End Function
    Public Shared Function MaxInt(ByVal a As Double, ByVal b As Double) As Double
        Return Max2(a, b)
    End Function
    Public Shared Function DecimalPlaces(ByVal a As Double, ByVal b As Double) As Double
        Return Max2(a, b)
    End Function
    Public Shared Function Min2(ByVal a As Double, ByVal b As Double) As Double
        Return If(a <= b, a, b)
    End Function
    Public Shared Function Min(ByVal a As Double, ByVal b As Double) As Double
        Return Min2(a, b)
    End Function
    Public Shared Function MinOf(ByVal a As Double, ByVal b As Double) As Double
        Return Min2(a, b)
    End Function
    Public Shared Function MinOfTwoVals(ByVal a As Double, ByVal b As Double) As Double
        Return Min2(a, b)
    End Function
    Public Shared Function MinValue(ByVal a As Double, ByVal b As Double) As Double
        Return Min2(a, b)
    End Function
    Public Shared Function LimitOf(ByVal a As Double, ByVal b As Double) As Double
        Return Min2(a, b)
    End Function
    Public Shared Function LimitValue(ByVal a As Double, ByVal b As Double) As Double
        Return Min2(a, b)
    End Function

    Public Shared Function AbsValue(ByVal value As Double) As Double
        Return Math.Abs(value)
    End Function
    ''' <summary>a + b (callers pass the negated value to subtract).</summary>
    Public Shared Function SafeAdd(ByVal a As Double, ByVal b As Double) As Double
        Return a + b
    End Function
    Public Shared Function SafeDifference(ByVal a As Double, ByVal b As Double) As Double
        Return SafeAdd(a, b)
    End Function

    Public Shared Sub Swap(Of T)(ByRef a As T, ByRef b As T)
        Dim hold As T = a
        a = b
        b = hold
    End Sub
    Public Shared Sub SwapValues(Of T)(ByRef a As T, ByRef b As T)
        Swap(a, b)
    End Sub
    Public Shared Sub SwapRealCon(Of T)(ByRef a As T, ByRef b As T)
        Swap(a, b)
    End Sub
    Public Shared Sub SwapIntegerCon(Of T)(ByRef a As T, ByRef b As T)
        Swap(a, b)
    End Sub
    Public Shared Sub DoubleSwap(Of T)(ByRef a As T, ByRef b As T)
        Swap(a, b)
    End Sub
    Public Shared Sub SwitchSmall(Of T)(ByRef a As T, ByRef b As T)
        Swap(a, b)
    End Sub
    Public Shared Sub SwapIfLessThan(Of T)(ByRef a As T, ByRef b As T)
        Swap(a, b)
    End Sub
    ''' <summary>For an upper-bound search the above/below flags trade places.</summary>
    Public Shared Sub subCheckLogic1Unbounded(Of T)(ByRef a As T, ByRef b As T)
        Swap(a, b)
    End Sub
    ''' <summary>Puts the pair in ascending order.</summary>
    Public Shared Sub OrderPair(ByRef a As Integer, ByRef b As Integer)
        If a > b Then Swap(a, b)
    End Sub
    Public Shared Sub AdjustPositions(ByRef a As Integer, ByRef b As Integer)
        OrderPair(a, b)
    End Sub
    Public Shared Sub AdjustWidths(ByRef a As Integer, ByRef b As Integer)
        OrderPair(a, b)
    End Sub

    Public Shared Function Log10(ByVal value As Double) As Double
        Return Math.Log10(value)
    End Function
    Public Shared Function Log10Of(ByVal value As Double) As Double
        Return Math.Log10(value)
    End Function
    Public Shared Function SafeLog10(ByVal value As Double) As Double
        Return Math.Log10(value)
    End Function
    Public Shared Function NaturalLog(ByVal value As Double) As Double
        Return Math.Log(value)
    End Function
    ''' <summary>The logarithm of value to base; 0 when value or base is not positive (as AxisTickCalculator.LogBase).</summary>
    Public Shared Function LogBase(ByVal value As Double, ByVal base As Double) As Double
        If value > 0 AndAlso base > 0 Then Return Math.Log(value) / Math.Log(base)
        Return 0.0#
    End Function
    Public Shared Function LogN(ByVal value As Double, ByVal base As Double) As Double
        Return LogBase(value, base)
    End Function
    Public Shared Function LogToBase(ByVal value As Double, ByVal base As Double) As Double
        Return LogBase(value, base)
    End Function
    Public Shared Function SquareRoot(ByVal value As Double) As Double
        Return Math.Sqrt(value)
    End Function
    Public Shared Function ArcCos(ByVal value As Double) As Double
        Return Math.Acos(value)
    End Function
    Public Shared Function Atan2(ByVal y As Double, ByVal x As Double) As Double
        Return Math.Atan2(y, x)
    End Function
    Public Shared Function ArcTan2(ByVal y As Double, ByVal x As Double) As Double
        Return Math.Atan2(y, x)
    End Function
    Public Shared Function ArcTangent(ByVal y As Double, ByVal x As Double) As Double
        Return Math.Atan2(y, x)
    End Function
    ''' <summary>|a| with the sign of b (b = 0 counts as positive).</summary>
    Public Shared Function Sign2(ByVal a As Double, ByVal b As Double) As Double
        Return If(b >= 0.0#, Math.Abs(a), -Math.Abs(a))
    End Function
    ''' <summary>1 for an odd n, 0 for an even one.</summary>
    Public Shared Function Parity(ByVal n As Integer) As Integer
        Return Math.Abs(n Mod 2)
    End Function
    Public Shared Function IsOdd(ByVal n As Integer) As Integer
        Return Parity(n)
    End Function

    ''' <summary>ln Gamma(x) by the Lanczos series (g = 7), with the reflection formula below 0.5.</summary>
    Public Shared Function LogGamma(ByVal x As Double) As Double
        Static coef() As Double = {0.99999999999980993, 676.5203681218851, -1259.1392167224028, 771.32342877765313,
                                   -176.61502916214059, 12.507343278686905, -0.13857109526572012,
                                   0.0000099843695780195716, 0.00000015056327351493116}
        If x < 0.5 Then
            Return Math.Log(Math.PI / Math.Abs(Math.Sin(Math.PI * x))) - LogGamma(1.0# - x)
        End If
        Dim z As Double = x - 1.0#
        Dim sum As Double = coef(0)
        For i As Integer = 1 To 8
            sum += coef(i) / (z + i)
        Next
        Dim t As Double = z + 7.5
        Return 0.5 * Math.Log(2.0# * Math.PI) + (z + 0.5) * Math.Log(t) - t + Math.Log(sum)
    End Function
    Public Shared Function GammaLn(ByVal x As Double) As Double
        Return LogGamma(x)
    End Function

    ''' <summary>The look numbers first to last that a simulated table covers.</summary>
    Public Shared Function LookRange(ByVal first As Integer, ByVal last As Integer) As Integer()
        Dim looks(Math.Max(last - first, -1)) As Integer
        For i As Integer = 0 To looks.Length - 1
            looks(i) = first + i
        Next
        Return looks
    End Function
    Public Shared Function BuildLookRange(ByVal first As Integer, ByVal last As Integer) As Integer()
        Return LookRange(first, last)
    End Function
    Public Shared Function MakeLookRange(ByVal first As Integer, ByVal last As Integer) As Integer()
        Return LookRange(first, last)
    End Function
    Public Shared Function GetLookRange(ByVal first As Integer, ByVal last As Integer) As Integer()
        Return LookRange(first, last)
    End Function
    Public Shared Function LookSpan(ByVal first As Integer, ByVal last As Integer) As Integer()
        Return LookRange(first, last)
    End Function
    Public Shared Function MakeRange(ByVal first As Integer, ByVal last As Integer) As Integer()
        Return LookRange(first, last)
    End Function
    Public Shared Function BuildRange(ByVal first As Integer, ByVal last As Integer) As Integer()
        Return LookRange(first, last)
    End Function
    Public Shared Function GetLookInfo(ByVal first As Integer, ByVal last As Integer) As Integer()
        Return LookRange(first, last)
    End Function
    Public Shared Function ComputeLookInfo(ByVal first As Integer, ByVal last As Integer) As Integer()
        Return LookRange(first, last)
    End Function
    Public Shared Function GetStageRange(ByVal first As Integer, ByVal last As Integer) As Integer()
        Return LookRange(first, last)
    End Function
    Public Shared Function GetStageTable(ByVal first As Integer, ByVal last As Integer) As Integer()
        Return LookRange(first, last)
    End Function
    Public Shared Function GetBoundRange(ByVal first As Integer, ByVal last As Integer) As Integer()
        Return LookRange(first, last)
    End Function
    Public Shared Function GetInterval(ByVal first As Integer, ByVal last As Integer) As Integer()
        Return LookRange(first, last)
    End Function
    Public Shared Function Evaluate(ByVal first As Integer, ByVal last As Integer) As Integer()
        Return LookRange(first, last)
    End Function

End Class
