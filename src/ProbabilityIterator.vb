''' <summary>
''' Per-gene two-sample t test of the false-discovery-rate design solved by
''' ContrastCalculator.SolveAlphaByBisection. Column J of A holds N1 (row 1), N2 (row 2), the mean
''' difference (row 3), the SD (row 4) and the per-test alpha (row 5); X.AltHypo 1 or 2 makes the
''' test one-sided, any other value two-sided.
''' </summary>
Module ProbabilityIterator

    ''' <summary>
    ''' Reads the design of column J: sizes N1 and N2, difference D1 (D0 = 0 under the null), the
    ''' SD's standard error factor V1 = SD·√(1/N1 + 1/N2), df L1 = N1 + N2 - 2, the per-test alpha A0
    ''' and the tail level A1 (A0 or A0/2). The remaining arguments are not used by this test.
    ''' </summary>
    Public Sub FindMinimumN(ByRef N1 As Integer, ByRef N2 As Integer, ByVal J As Integer, ByRef E1 As Double, ByRef E2 As Double, ByRef P0 As Double, ByRef P1 As Double, ByRef D0 As Double, ByRef D1 As Double, ByRef Vc As Double, ByRef Va As Double, ByRef A0 As Double, ByRef A1 As Double, ByRef A(,) As Double, ByRef F As Double, ByRef L1 As Double, ByRef L2 As Double, ByRef V1 As Double, ByRef DM0 As Double, ByRef DM1 As Double, ByRef DM2 As Double, ByRef X As WinRatioTypes.PassMATtest2Type)
        N1 = CInt(A(1, J)) : N2 = CInt(A(2, J))
        D0 = 0 : D1 = A(3, J)
        A0 = A(5, J)
        A1 = If(X.AltHypo = 1 Or X.AltHypo = 2, A0, A0 / 2.0#)
        L1 = N1 + N2 - 2.0#
        V1 = If(N1 > 0 And N2 > 0, A(4, J) * Math.Sqrt(1.0# / N1 + 1.0# / N2), 0)
    End Sub

    ''' <summary>
    ''' Trial = beta of the test set up by FindMinimumN: the noncentral t probability of staying
    ''' inside the critical values at noncentrality (D1 - D0)/V1. Trial is 1 without df or spread.
    ''' </summary>
    Public Sub FindBeta(ByRef iter As Integer, ByRef P0 As Double, ByRef P1 As Double, ByRef V1 As Double, ByRef A0 As Double, ByRef A1 As Double, ByRef A2 As Double, ByRef D0 As Double, ByRef D1 As Double, ByRef E3 As Double, ByRef DM0 As Double, ByRef DM1 As Double, ByRef DM2 As Double, ByRef L1 As Double, ByRef Trial As Double, ByRef Q0 As Double, ByRef Q1 As Double, ByRef Q2 As Double, ByRef X As WinRatioTypes.PassMATtest2Type)
        Dim ncp, t, q As Double
        iter += 1
        Trial = 1.0#
        If L1 < 1 Or V1 <= 0 Or A1 <= 0 Then Exit Sub
        ncp = (D1 - D0) / V1
        q = 1.0# - A1
        t = DistributionFunctions.InverseStudentTCdf(q, L1)
        Select Case X.AltHypo
            Case 1 : Trial = DistributionFunctions.NoncentralTCdf(t, L1, ncp)
            Case 2 : Trial = 1.0# - DistributionFunctions.NoncentralTCdf(-t, L1, ncp)
            Case Else : Trial = DistributionFunctions.NoncentralTCdf(t, L1, ncp) - DistributionFunctions.NoncentralTCdf(-t, L1, ncp)
        End Select
    End Sub

End Module
