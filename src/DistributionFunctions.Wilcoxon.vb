Partial Module DistributionFunctions

    ''' <summary>
    ''' Exact null distribution of the Wilcoxon signed-rank sum W for n untied ranks, counted over
    ''' the 2^n sign patterns. mode 0 gives P(W &lt;= statistic), any other mode P(W &gt;= statistic).
    ''' </summary>
    Public Function WilcoxonCdf(ByVal mode As Integer, ByVal n As Integer, ByVal statistic As Double) As Double
        Dim maxSum As Integer = n * (n + 1) \ 2, counts(maxSum) As Double, i, k As Integer, sum As Double
        counts(0) = 1
        For i = 1 To n
            For k = maxSum To i Step -1
                counts(k) += counts(k - i)
            Next
        Next
        For k = 0 To maxSum
            If (mode = 0 And k <= statistic) Or (mode <> 0 And k >= statistic) Then sum += counts(k)
        Next
        Return sum / 2.0# ^ n
    End Function

End Module
