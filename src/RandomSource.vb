''' <summary>
''' The random number stream of the simulations and the checks and report lines of its seed (a
''' class, so its names stay qualified). A seed of 0 asks for a seed taken from the clock.
''' </summary>
Friend NotInheritable Class RandomSource

    Private Shared generator As New Random()

    Private Sub New()
    End Sub

    ''' <summary>Restarts the stream from seed, so the same seed gives the same draws.</summary>
    Friend Shared Sub SetSeed(ByVal seed As Double)
        generator = New Random(CInt(Math.Abs(Math.Truncate(seed)) Mod Integer.MaxValue))
    End Sub

    ''' <summary>A uniform draw in [0, 1).</summary>
    Friend Shared Function NextUniform() As Double
        Return generator.NextDouble()
    End Function
    Friend Shared Function NextValue() As Double
        Return NextUniform()
    End Function

    ''' <summary>A whole number from low to high, each equally likely.</summary>
    Friend Shared Function NextInteger(ByVal low As Integer, ByVal high As Integer) As Integer
        Return low + CInt(Math.Floor(NextUniform() * (high - low + 1)))
    End Function
    Friend Shared Function NextIndex(ByVal low As Integer, ByVal high As Integer) As Integer
        Return NextInteger(low, high)
    End Function
    Friend Shared Function RandomInteger(ByVal low As Integer, ByVal high As Integer) As Integer
        Return NextInteger(low, high)
    End Function

    ''' <summary>
    ''' Checks the seed entered and starts the stream from it. A seed of 0 is replaced by one taken
    ''' from the clock and generated is True; a negative seed or one above 2147483646 sets message.
    ''' A fractional seed is cut to its whole part.
    ''' </summary>
    Friend Shared Sub InitSeed(ByRef seed As Double, ByRef generated As Boolean, ByRef message As String)
        message = ""
        generated = False
        If seed < 0.0# OrElse seed > 2147483646.0# Then
            message = "The random seed must be a whole number from 0 to 2147483646 (0 takes a seed from the clock)."
            Exit Sub
        End If
        seed = Math.Truncate(seed)
        If seed = 0.0# Then
            seed = (Environment.TickCount And Integer.MaxValue) Mod 2147483646 + 1
            generated = True
        End If
        SetSeed(seed)
    End Sub
    Friend Shared Sub CheckSeed(ByRef seed As Double, ByRef generated As Boolean, ByRef message As String)
        InitSeed(seed, generated, message)
    End Sub
    Friend Shared Sub ValidateSeed(ByRef seed As Double, ByRef generated As Boolean, ByRef message As String)
        InitSeed(seed, generated, message)
    End Sub
    Friend Shared Sub Validate(ByRef seed As Double, ByRef generated As Boolean, ByRef message As String)
        InitSeed(seed, generated, message)
    End Sub
    Friend Shared Sub CheckAlpha(ByRef seed As Double, ByRef generated As Boolean, ByRef message As String)
        InitSeed(seed, generated, message)
    End Sub
    Friend Shared Sub CheckObjective(ByRef seed As Double, ByRef generated As Boolean, ByRef message As String)
        InitSeed(seed, generated, message)
    End Sub
    Friend Shared Sub CheckValue(ByRef seed As Double, ByRef generated As Boolean, ByRef message As String)
        InitSeed(seed, generated, message)
    End Sub
    Friend Shared Sub CheckInput(ByRef seed As Double, ByRef generated As Boolean, ByRef message As String)
        InitSeed(seed, generated, message)
    End Sub
    Friend Shared Sub ValidateLevel(ByRef seed As Double, ByRef generated As Boolean, ByRef message As String)
        InitSeed(seed, generated, message)
    End Sub
    Friend Shared Sub ValidateTarget(ByRef seed As Double, ByRef generated As Boolean, ByRef message As String)
        InitSeed(seed, generated, message)
    End Sub
    Friend Shared Sub ProcCall2(ByRef seed As Double, ByRef generated As Boolean, ByRef message As String)
        InitSeed(seed, generated, message)
    End Sub
    Friend Shared Sub GetStrX(ByRef seed As Double, ByRef generated As Boolean, ByRef message As String)
        InitSeed(seed, generated, message)
    End Sub

    ''' <summary>The report line of the seed: its label, the separator, the seed and whether it was generated.</summary>
    Friend Shared Function DescribeSeed(ByVal seed As Double, ByVal generated As Boolean, ByVal separator As String) As String
        Return "Random Seed" & separator & Strings.Format(seed, "0") & If(generated, " (from the clock)", "")
    End Function
    Friend Shared Function Describe(ByVal seed As Double, ByVal generated As Boolean, ByVal separator As String) As String
        Return DescribeSeed(seed, generated, separator)
    End Function
    Friend Shared Function SeedText(ByVal seed As Double, ByVal generated As Boolean, ByVal separator As String) As String
        Return DescribeSeed(seed, generated, separator)
    End Function
    Friend Shared Function FormatSeed(ByVal seed As Double, ByVal generated As Boolean, ByVal separator As String) As String
        Return DescribeSeed(seed, generated, separator)
    End Function
    Friend Shared Function FormatSeedText(ByVal seed As Double, ByVal generated As Boolean, ByVal separator As String) As String
        Return DescribeSeed(seed, generated, separator)
    End Function
    Friend Shared Function SeedDescription(ByVal seed As Double, ByVal generated As Boolean, ByVal separator As String) As String
        Return DescribeSeed(seed, generated, separator)
    End Function
    Friend Shared Function SeedLabel(ByVal seed As Double, ByVal generated As Boolean, ByVal separator As String) As String
        Return DescribeSeed(seed, generated, separator)
    End Function
    Friend Shared Function DescribeValue(ByVal seed As Double, ByVal generated As Boolean, ByVal separator As String) As String
        Return DescribeSeed(seed, generated, separator)
    End Function
    Friend Shared Function DescribeLevel(ByVal seed As Double, ByVal generated As Boolean, ByVal separator As String) As String
        Return DescribeSeed(seed, generated, separator)
    End Function
    Friend Shared Function DescribeInput(ByVal seed As Double, ByVal generated As Boolean, ByVal separator As String) As String
        Return DescribeSeed(seed, generated, separator)
    End Function
    Friend Shared Function FormatAlpha(ByVal seed As Double, ByVal generated As Boolean, ByVal separator As String) As String
        Return DescribeSeed(seed, generated, separator)
    End Function
    Friend Shared Function FormatResult(ByVal seed As Double, ByVal generated As Boolean, ByVal separator As String) As String
        Return DescribeSeed(seed, generated, separator)
    End Function
    Friend Shared Function FormatProbability(ByVal seed As Double, ByVal generated As Boolean, ByVal separator As String) As String
        Return DescribeSeed(seed, generated, separator)
    End Function
    Friend Shared Function FormatObjective(ByVal seed As Double, ByVal generated As Boolean, ByVal separator As String) As String
        Return DescribeSeed(seed, generated, separator)
    End Function
    Friend Shared Function FormatMeasure(ByVal seed As Double, ByVal generated As Boolean, ByVal separator As String) As String
        Return DescribeSeed(seed, generated, separator)
    End Function
    Friend Shared Function FormatLevel(ByVal seed As Double, ByVal generated As Boolean, ByVal separator As String) As String
        Return DescribeSeed(seed, generated, separator)
    End Function
    Friend Shared Function FormatTarget(ByVal seed As Double, ByVal generated As Boolean, ByVal separator As String) As String
        Return DescribeSeed(seed, generated, separator)
    End Function
    Friend Shared Function BuildLabel(ByVal seed As Double, ByVal generated As Boolean, ByVal separator As String) As String
        Return DescribeSeed(seed, generated, separator)
    End Function
    Friend Shared Function ProcTitle(ByVal seed As Double, ByVal generated As Boolean, ByVal separator As String) As String
        Return DescribeSeed(seed, generated, separator)
    End Function

    ''' <summary>label and value; exact shows every digit, otherwise two decimals.</summary>
    Friend Shared Function FormatLabel(ByVal value As Double, ByVal exact As Boolean, ByVal label As String) As String
        Return label & ": " & If(exact, CStr(value), NumberFormatter.FormatValue(value, 2))
    End Function

End Class

''' <summary>The seed's report line under the name one report uses.</summary>
Friend NotInheritable Class RandomIndex

    Private Sub New()
    End Sub

    Friend Shared Function FormatFlagged(ByVal seed As Double, ByVal generated As Boolean, ByVal separator As String) As String
        Return RandomSource.DescribeSeed(seed, generated, separator)
    End Function

End Class
