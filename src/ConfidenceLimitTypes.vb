Module ConfidenceLimitTypes

    ''' <summary>
    ''' State of a bracketing search for a sample size or parameter: the bracket (under the names
    ''' each search uses), the iteration counters, the current and previous trial values and the
    ''' flags that end the search.
    ''' </summary>
    Public Structure BisectionState
        Dim Iteration As Integer
        Dim Iters As Integer
        Dim MaxIters As Integer
        Dim MaxIterations As Double
        Dim Finished As Integer
        Dim Finish As Integer
        Dim Done As Integer
        Dim SearchMode As Integer
        Dim SearchDirection As Integer
        Dim Direction As Integer
        Dim optCalc As Integer
        Dim Half As Integer
        Dim Half1 As Integer
        Dim SearchLimit As Double
        Dim Tolerance As Double
        Dim Lower As Double
        Dim Upper As Double
        Dim LowerBound As Double
        Dim UpperBound As Double
        Dim MinLimit As Double
        Dim MaxLimit As Double
        Dim ParmDbl As Double
        Dim MedMin As Double
        Dim MedMax As Double
        Dim med0 As Double
        Dim med1 As Double
        Dim LastStep As Double
        Dim Old2 As Double
        Dim Target As Double
        Dim TargetPower As Double
        Dim TrialPower As Double
        Dim AchievedPower As Double
        Dim SampleSize As Double
        Dim Current As Double
        Dim CurrentValue As Double
        Dim Result As Double
        Dim ResultLow As Double
        Dim ResultHigh As Double
        Dim OldDist As Double
        Dim OldPower As Double
    End Structure

    ''' <summary>An estimate with its standard error and confidence limits.</summary>
    Public Structure ConLimType
        Dim Value As Double
        Dim SE As Double
        Dim Lower As Double
        Dim Upper As Double
    End Structure

    Public Enum HypoType
        GreaterSuccessLower
    End Enum

    Public Structure Variable
        Dim Placeholder_ As Integer
    End Structure

End Module
