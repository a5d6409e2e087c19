''' <summary>
''' Chi-square critical value of the rank tests in the one-way simulation.
''' </summary>
Module SimulationMath

    ''' <summary>
    ''' Upper alpha point of chi-square with groups - 1 df. errorFlag is 1 (value -1.7E+308) when
    ''' there is no df, else 0.
    ''' </summary>
    Public Sub ComputeCriticalValue(ByVal alpha As Double, ByVal groups As Double, ByRef critical As Double, ByRef errorFlag As Integer)
        Dim df As Double = groups - 1.0#, p As Double = 1.0# - alpha
        errorFlag = 0
        If df < 1 Then
            errorFlag = 1 : critical = -1.7E+308
        Else
            critical = DistributionFunctions.ChiSquareQuantile(p, df)
        End If
    End Sub

End Module
