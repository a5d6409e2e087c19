''' <summary>
''' Equivalence of two cluster-randomized means by two one-sided tests at level Alpha against the
''' limits EL and EU. Power is P(T_L &gt; c) - P(T_U &gt;= -c), floored at 0, with T_L and T_U the
''' statistics against EL and EU. See CrMeanPowerModule for the variance.
''' </summary>
Module CrMeanEquivalenceModule

    Public Sub CalculateCrMeanEquivalencePower(ByRef c As WinRatioTypes.CRMeanType)
        Dim power As Double
        If Not CrMeanPowerModule.SetupClusterMeans(c) Then Exit Sub
        c.TCrit = CrMeanPowerModule.Critical(c, c.Alpha) : c.Xa = c.TCrit
        power = CrMeanPowerModule.StatCdf(c, -c.TCrit, (c.Delta - c.EU) / c.SigmaXbar) - CrMeanPowerModule.StatCdf(c, c.TCrit, (c.Delta - c.EL) / c.SigmaXbar)
        c.PowerTrial = Math.Min(1.0#, Math.Max(0.0#, power))
        c.BetaTrial = 1.0# - c.PowerTrial
    End Sub

End Module
