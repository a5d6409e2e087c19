Module SolverData

    ''' <summary>One factor of a design model: its name and, when categorical, its number of levels.</summary>
    Public Structure FactorInfo
        Dim Name As String
        Dim LevelCount As Integer
        Dim IsCategorical As Integer
        Dim LevelValues() As Double
    End Structure

    ''' <summary>One model term: its text and the factors it multiplies (names and factor numbers).</summary>
    Public Structure TermInfo
        Dim Name As String
        Dim FactorCount As Integer
        Dim Factors() As String
        Dim FactorIndices() As Integer
    End Structure

    ''' <summary>
    ''' Settings and working values of the optimal-design search: the parsed model (factors, terms
    ''' and their combinations), the run, block and candidate counts and the determinants found.
    ''' </summary>
    Public Structure SolverState
        Dim ErrorMessage As String
        Dim FactorCount As Integer
        Dim ScaledFactorCount As Integer
        Dim TermCount As Integer
        Dim MaxOrder As Integer
        Dim ParameterCount As Integer
        Dim InterceptFlag As Integer
        Dim RunCount As Integer
        Dim ForcedRunCount As Integer
        Dim BlockCount As Integer
        Dim FixedBlockCount As Integer
        Dim PointsPerBlock As Integer
        Dim CandidateCount As Integer
        Dim CandidateSearchCount As Integer
        Dim ExchangeCount As Integer
        Dim RandomStartCount As Integer
        Dim CustomPointCount As Integer
        Dim CustomColumnCount As Integer
        Dim UseGrid As Integer
        Dim CombinationCount As Integer
        Dim Factors() As FactorInfo
        Dim Terms() As TermInfo
        Dim Combinations(,) As Integer
        Dim BlockSizes() As Integer
        Dim Determinants() As Double
    End Structure

End Module
