Module PairwiseComparison

    Public Structure BetaHoldType
        Dim Placeholder_ As Integer
    End Structure

    Public Structure CauchyType
        Dim Placeholder_ As Integer
    End Structure

    Public Structure PASSM1SimType
        Dim Placeholder_ As Integer
    End Structure

    Public Structure PASSM1SimTypeb
        Dim Placeholder_ As Integer
    End Structure

    Public Structure PASSM1SimTypec
        Dim Placeholder_ As Integer
    End Structure

    Public Structure PASSSurv2SimType
        Dim Placeholder_ As Integer
    End Structure

    Public Structure SimDataType
        Dim Placeholder_ As Integer
    End Structure

    Public Structure SimDistType
        Dim Placeholder_ As Integer
    End Structure

    Public Structure SimParmsType
        Dim Placeholder_ As Integer
    End Structure

    Public Structure TextNumberType
        Dim Placeholder_ As Integer
    End Structure

End Module
