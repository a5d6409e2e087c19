Partial Module BoundaryReport

    ''' <summary>
    ''' The probability cell of a boundary-report row. Looks up to currentLook are already observed
    ''' and get no simulated probability, so their cell is blank; later looks show prob in fmt.
    ''' </summary>
    Public Function FormatProbability(ByVal look As Integer, ByVal currentLook As Integer, ByVal prob As Double, ByVal fmt As String) As String
        If look <= currentLook Then Return ""
        Return NumberFormatter.FormatValue(prob, fmt)
    End Function

    ' The same cell under the names the other report modules call it by.
    Public Function FormatStageProbability(ByVal look As Integer, ByVal currentLook As Integer, ByVal prob As Double, ByVal fmt As String) As String
        Return FormatProbability(look, currentLook, prob, fmt)
    End Function
    Public Function FormatLookProbability(ByVal look As Integer, ByVal currentLook As Integer, ByVal prob As Double, ByVal fmt As String) As String
        Return FormatProbability(look, currentLook, prob, fmt)
    End Function
    Public Function FormatStopProbability(ByVal look As Integer, ByVal currentLook As Integer, ByVal prob As Double, ByVal fmt As String) As String
        Return FormatProbability(look, currentLook, prob, fmt)
    End Function
    Public Function FormatSpending(ByVal look As Integer, ByVal currentLook As Integer, ByVal prob As Double, ByVal fmt As String) As String
        Return FormatProbability(look, currentLook, prob, fmt)
    End Function
    Public Function FormatDecisionProbability(ByVal look As Integer, ByVal currentLook As Integer, ByVal prob As Double, ByVal fmt As String) As String
        Return FormatProbability(look, currentLook, prob, fmt)
    End Function
    Public Function FormatCrossProb(ByVal look As Integer, ByVal currentLook As Integer, ByVal prob As Double, ByVal fmt As String) As String
        Return FormatProbability(look, currentLook, prob, fmt)
    End Function
    Public Function FmtBeta(ByVal look As Integer, ByVal currentLook As Integer, ByVal prob As Double, ByVal fmt As String) As String
        Return FormatProbability(look, currentLook, prob, fmt)
    End Function
    Public Function CumProbUp(ByVal look As Integer, ByVal currentLook As Integer, ByVal prob As Double, ByVal fmt As String) As String
        Return FormatProbability(look, currentLook, prob, fmt)
    End Function
    Public Function Stop_At(ByVal look As Integer, ByVal currentLook As Integer, ByVal prob As Double, ByVal fmt As String) As String
        Return FormatProbability(look, currentLook, prob, fmt)
    End Function
    Public Function DiscrepancyRuleString(ByVal look As Integer, ByVal currentLook As Integer, ByVal prob As Double, ByVal fmt As String) As String
        Return FormatProbability(look, currentLook, prob, fmt)
    End Function

End Module
