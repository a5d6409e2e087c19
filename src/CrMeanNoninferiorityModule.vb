''' <summary>
''' Non-inferiority test of two cluster-randomized means: the difference is tested against the
''' margin NIM, which the callers pass already signed; AltHypo 2 tests for a difference below NIM,
''' any other value for one above it. See CrMeanPowerModule for the variance.
''' </summary>
Module CrMeanNoninferiorityModule

    Public Sub CalculateCrMeanNoninferiorityPower(ByRef c As WinRatioTypes.CRMeanType)
        If CrMeanPowerModule.SetupClusterMeans(c) Then CrMeanPowerModule.ShiftPower(c, c.NIM, If(c.AltHypo = 2, 2, 1))
    End Sub

End Module
