' Fills a parameter record from one column of Theta, chosen by ParmIndex, and writes computed
' group means back into that column. Rows are addressed through ParameterIndex. X slots are filled
' only when either simulation flags them. Alpha levels are derived next, design values are applied
' to both simulations, and their mixture means then replace Mean1 and Mean2.
Partial Module PassMeanModule
    ' Loads one parameter set from the theta table into the simulation parameters and stores the resulting group means back.
    Private Sub cPass_Theta_Search(ByRef Mn As Integer, ByRef Mx As Integer, _
        ByRef ParmIndex As Integer, ByRef Mode As PassPlotGenerator.CalcMode, _
        ByRef SigmaLow As Double, ByRef SigmaDlta As Double, ByRef _
        SigmaHi As Double, ByRef SigmaX As Double, ByRef Parms _
        As PairwiseComparison.PASSM1SimType, ByRef Theta As Double(,), _
        ByRef Pass As WinRatioTypes.PassTSimType)

        Mn = 0
        Mx = 0
        Parms.Mean1 = Theta(ParameterIndex.Mean1, ParmIndex)
        Parms.Mean2 = Theta(ParameterIndex.Mean2, ParmIndex)
        ' D0 uses the input means, e.g. 2 and 5 give 3, and is not recomputed after the means are
        ' replaced below.
        Parms.D0 = Parms.Mean2 - Parms.Mean1
        Parms.Alpha = Theta(ParameterIndex.Alpha, ParmIndex)
        Parms.Beta = Theta(ParameterIndex.Beta, ParmIndex)
        Parms.N1 = Theta(ParameterIndex.SampleSize1, ParmIndex)
        ' A sample size below 1, such as 0, is raised to 1.
        If Parms.N1 < 1 Then Parms.N1 = 1
        ' ReDim without Preserve clears X, so unflagged slots stay zero; the size comes from
        ' Sim(1) only.
        ReDim Parms.X(Pass.Sim(1).P.LenParms)
        If (Pass.Sim(0).P.P(1) Or Pass.Sim(1).P.P(1)) <> 0 Then
            Parms.X(1) = Theta(ParameterIndex.Mean1, ParmIndex)
        End If
        If (Pass.Sim(0).P.P(2) Or Pass.Sim(1).P.P(2)) <> 0 Then
            Parms.X(2) = Theta(ParameterIndex.Mean2, ParmIndex)
        End If
        If (Pass.Sim(0).P.P(3) Or Pass.Sim(1).P.P(3)) <> 0 Then
            Call PassPlotGenerator.ComputeSourceValues(ParmIndex, Mode, ParameterIndex.Spread, 10, 11, _
                SigmaLow, SigmaDlta, SigmaHi, SigmaX, Theta)
            ' X(3) takes SigmaLow as it stands after ComputeSourceValues, which receives it ByRef.
            Parms.X(3) = SigmaLow
        End If
        If (Pass.Sim(0).P.P(4) Or Pass.Sim(1).P.P(4)) <> 0 Then
            Parms.X(4) = Theta(ParameterIndex.Covariate1, ParmIndex)
        End If
        If (Pass.Sim(0).P.P(5) Or Pass.Sim(1).P.P(5)) <> 0 Then
            Parms.X(5) = Theta(ParameterIndex.Covariate2, ParmIndex)
        End If
        If (Pass.Sim(0).P.P(6) Or Pass.Sim(1).P.P(6)) <> 0 Then
            Parms.X(6) = Theta(ParameterIndex.Covariate3, ParmIndex)
        End If
        ' Beta 0.2 gives Power 0.8.
        Parms.Power = 1 - Parms.Beta

        PowerSimulator.ComputeAlphaLevels(Parms.Alpha, Parms.Alpha1, _
            Parms.N1, Parms.Xa, _
            Parms.CSLow, Parms.CSHi, Pass)

        Parms.Old1 = -1.7E+308
        Parms.Old2 = -1.7E+308

        PowerSimulator.ApplyDesignValues(Parms, Pass.Sim(0))
        PowerSimulator.ApplyDesignValues(Parms, Pass.Sim(1))

        ' This must follow ApplyDesignValues, and it overwrites the Theta means, so a second run
        ' reads these results as inputs.
        Parms.Mean2 = MixtureSimulator.ComputeMixtureMean(Pass.Sim(1))
        Parms.Mean1 = MixtureSimulator.ComputeMixtureMean(Pass.Sim(0))
        Theta(ParameterIndex.Mean1, ParmIndex) = Parms.Mean1
        Theta(ParameterIndex.Mean2, ParmIndex) = Parms.Mean2
    End Sub

    Private Enum ParameterIndex As Integer
        Mean1 = 1
        Mean2 = 2
        Spread = 3
        Alpha = 4
        Beta = 5
        SampleSize1 = 6
        Covariate1 = 7
        Covariate2 = 8
        Covariate3 = 9
        Option10 = 10
        Option11 = 11
    End Enum
End Module
