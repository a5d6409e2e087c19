Partial Module BoundaryReport2

    ''' <summary>
    ''' Gives stage look the design-wide settings of look 0 and marks its z statistic as not yet
    ''' observed (-1.7E+308).
    ''' </summary>
    Private Sub ZnIni(ByRef source As DesignModel.LookType, ByRef look As DesignModel.LookType)
        look = CType(source.Clone(), DesignModel.LookType)
        look.Z = -1.7E+308
    End Sub

    ''' <summary>
    ''' Restarts the random sequence from seed and reruns the boundary simulation of
    ''' ComputeStoppingBoundaries, so the powers it returns repeat for the same seed. seedWasRandom is
    ''' kept for the callers' signature.
    ''' </summary>
    Private Sub ComputeBoundaryPower(ByRef underAlternative As Integer, ByRef currentLook As Integer, ByRef numLooks As Integer,
     ByRef looks() As DesignModel.LookType, ByRef unusedOption As Integer, ByRef totalSpent As Double, ByRef finalSpent As Double,
      ByRef expectedN1 As Double, ByRef expectedN2 As Double, ByRef numSims As Integer, ByRef seed As Double, ByRef seedWasRandom As Boolean,
      ByRef panel As Pass2023.PanelFrm, ByRef means As DesignModel.GSMeanType, ByRef countMode As Integer, ByRef boundScale As Double,
       ByRef spentFormat As String, ByRef boundFormat As String, ByRef zFormat As String, ByRef nFormat As String, ByRef results(,) As Object,
       ByRef rulers() As PanelObjects.RulerType, ByRef heSettings As PanelObjects.HeType)
        RandomSource.SetSeed(seed)
        ComputeStoppingBoundaries(underAlternative, currentLook, numLooks, looks, unusedOption, totalSpent, finalSpent, expectedN1, expectedN2,
                                  numSims, panel, means, countMode, boundScale, spentFormat, boundFormat, zFormat, nFormat, results, rulers, heSettings)
    End Sub

End Module
