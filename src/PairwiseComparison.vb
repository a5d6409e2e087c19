Module PairwiseComparison

    Public Structure BetaHoldType
        Dim AlphaTrial() As Double
        Dim BetaTrial() As Double
        Dim PowerTrial() As Double
    End Structure

    Public Structure CauchyType
        Dim Init As Integer
        Dim A As Double
        Dim Ac As Double
        Dim B As Double
        Dim BC As Double
        Dim C As Double
        Dim H As Double
        Dim P As Double
        Dim W As Double
    End Structure

    Public Structure PASSM1SimType
        Dim N() As Double
        Dim N1 As Double
        Dim N2 As Double
        Dim MaxN As Integer
        Dim Alpha As Double
        Dim Alpha1 As Double
        Dim Beta As Double
        Dim Power As Double
        Dim Corr As Double
        Dim D0 As Double
        Dim NIM As Double
        Dim Mean1 As Double
        Dim Mean2 As Double
        Dim MeanA0 As Double
        Dim MeanA1 As Double
        Dim MeanB0 As Double
        Dim MeanB1 As Double
        Dim Mn0() As Double
        Dim Mn1() As Double
        Dim Old1 As Double
        Dim Old2 As Double
        Dim EqLower As Double
        Dim EqLowerHold As Double
        Dim EqUpper As Double
        Dim Xa As Double
        Dim Xg As Double
        Dim Za As Double
        Dim FRatio0 As Double
        Dim CS0 As Integer
        Dim CSLow As Double
        Dim CSHi As Double
        Dim X() As Double
        Dim H As BetaHoldType
    End Structure

    Public Structure PASSM1SimTypeb
        Dim X() As Double
    End Structure

    Public Structure PASSM1SimTypec
        Dim X() As Double
    End Structure

    Public Structure PASSSurv2SimType
        Dim N1 As Double
        Dim N2 As Double
        Dim Alpha As Double
        Dim D0 As Double
        Dim Mean1 As Double
        Dim Mean2 As Double
        Dim Loss1 As Double
        Dim Loss2 As Double
        Dim AccrualTime As Double
        Dim TotalTime As Double
        Dim H As BetaHoldType
    End Structure

    ''' <summary>One component of a simulated mixture: its weight, probability and distributions.</summary>
    Public Structure SimCompType
        Dim V As String
        Dim Weight As TextNumberType
        Dim Prob As Double
        Dim NDist As Integer
        Dim Dist() As SimDistType
    End Structure

    Public Structure SimDataType
        Dim N As Integer
        Dim Ni As Integer
        Dim NBS As Integer
        Dim NCnt As Integer
        Dim NMaster As Integer
        Dim NComps As Integer
        Dim Comp() As SimCompType
        Dim P As SimParmsType
        Dim Mean As Double
        Dim MeanData As Double
        Dim MeanT As Double
        Dim SumT As Double
        Dim CntT As Double
        Dim SST As Double
        Dim SDData As Double
        Dim MaxIters As Integer
        Dim CorrInc As Double
        Dim UseMult As Integer
        Dim ForceInteger As Integer
        Dim ForcePositive As Integer
        Dim ForceLog As Integer
        Dim ForceSQR As Integer
        Dim ForceExp As Integer
    End Structure

    Public Structure SimDistType
        Dim V As String
        Dim DistType As Integer
        Dim opt As Integer
        Dim Coef As Double
        Dim NParms As Integer
        Dim Parms() As TextNumberType
    End Structure

    Public Structure SimParmsType
        Dim Parms As String
        Dim LenParms As Integer
        Dim NUsed As Integer
        Dim P() As Integer
        Dim Used() As Integer
    End Structure

    Public Structure TextNumberType
        Dim D As Double
        Dim DType As Integer
    End Structure

    ''' <summary>
    ''' One-sample statistic on X(1..N) against the mean Mean0. TestType 0: the t statistic
    ''' (mean - Mean0) / (s / sqrt(N)), with its lower-tail probability on N - 1 degrees of freedom
    ''' in Prob. TestType 1: the exponential chi-square 2 N mean / Mean0 on 2N degrees of freedom,
    ''' with its lower-tail probability in Prob. TestType 2: the gamma chi-square 2 N k mean / Mean0,
    ''' with the moment estimate k = mean^2 / s^2 of the shape in Prob. A statistic that cannot be
    ''' formed is -1.7E+308.
    ''' </summary>
    Public Sub ComputeTestStatistic(ByVal TestType As Integer, ByVal N As Integer, ByVal Mean0 As Double, ByRef X() As Double, ByRef Stat As Double, ByRef Prob As Double)
        Dim i As Integer
        Dim Sum, SS, Mean, SD, DF As Double
        Stat = -1.7E+308
        If N < 2 Then Exit Sub
        For i = 1 To N
            Sum += X(i)
        Next i
        Mean = Sum / N
        For i = 1 To N
            SS += (X(i) - Mean) * (X(i) - Mean)
        Next i
        SD = Math.Sqrt(SS / (N - 1))
        Select Case TestType
            Case 0
                If SD > 0 Then
                    Stat = (Mean - Mean0) / (SD / Math.Sqrt(N))
                    DF = N - 1
                    Prob = DistributionFunctions.StudentTCdf(Stat, DF)
                End If
            Case 1
                If Mean0 > 0 Then
                    Stat = 2.0# * N * Mean / Mean0
                    DF = 2.0# * N
                    Prob = DistributionFunctions.ChiSquareCdf(Stat, DF)
                End If
            Case Else
                If Mean0 > 0 And SD > 0 Then
                    Prob = Mean * Mean / (SD * SD)
                    Stat = 2.0# * N * Prob * Mean / Mean0
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Bootstrap p-value for the mean of X(1..N) against Mean0. The data are shifted to mean Mean0,
    ''' NBS resamples of size N are drawn with RandomSource, and PV is the share of resample means
    ''' at least as far from Mean0 as the observed mean: above it for AltHypo 1, below it for
    ''' AltHypo 2, either side otherwise.
    ''' </summary>
    Public Sub BootstrapPValue(ByVal N As Integer, ByVal NBS As Integer, ByVal AltHypo As Integer, ByVal Mean0 As Double, ByRef X() As Double, ByRef PV As Double)
        Dim i, b, Count As Integer
        Dim Sum, Shift, Observed, Diff As Double
        PV = 1.0#
        If N < 1 Or NBS < 1 Then Exit Sub
        For i = 1 To N
            Sum += X(i)
        Next i
        Observed = Sum / N - Mean0
        Shift = Observed
        For b = 1 To NBS
            Sum = 0
            For i = 1 To N
                Sum += X(Math.Min(N, 1 + Int(RandomSource.NextUniform() * N))) - Shift
            Next i
            Diff = Sum / N - Mean0
            Select Case AltHypo
                Case 1
                    If Diff >= Observed Then Count += 1
                Case 2
                    If Diff <= Observed Then Count += 1
                Case Else
                    If Math.Abs(Diff) >= Math.Abs(Observed) Then Count += 1
            End Select
        Next b
        PV = Count / NBS
    End Sub

End Module
