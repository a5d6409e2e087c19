Partial Module BoundaryCalculator5

    ' This module's rows call the probability cell (BoundaryReport.FormatProbability) as Format;
    ' the two-argument form stays VB's Format.
    Private Function Format(ByVal look As Integer, ByVal currentLook As Integer, ByVal prob As Double, ByVal fmt As String) As String
        Return FormatProbability(look, currentLook, prob, fmt)
    End Function
    Private Function Format(ByVal expression As Object, Optional ByVal style As String = "") As String
        Return Strings.Format(expression, style)
    End Function

End Module
