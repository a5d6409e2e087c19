' Computes the power of a cluster trial whose treatment allocation is a row-by-column design
' pattern, and stores power and its complement in Results. Once the variances are filled in, the
' pattern selects the variance route. Parallel designs, and stepped designs whose cells are all 0
' or 1, use a closed-form variance of the treatment effect. Stepped designs with any other cell
' value use a matrix product. That variance, Diff and Alpha then give a normal-approximation
' power. Failures set CMSG and a negative sentinel instead of throwing.
Imports System.Math
Imports Extreme.Mathematics
Imports Extreme.Mathematics.LinearAlgebra
Imports Extreme.Statistics
Imports Extreme.Statistics.Distributions

Imports Pass2023.Enums


Partial Module ClusterSampleCalculator


    ''' <summary>
    ''' Results must already hold Alpha and Diff, and receives PowerTrial and BetaTrial; CMSG is set
    ''' only on failure.
    ''' </summary>
    Private Sub ComputeTrialPower( _
                                   ByRef InData As WinRatioTypes.SWCRTInType, _
                                   ByRef Results As WinRatioTypes.SWCRTType, _
                                   ByRef CMSG As String, _
                                   ByRef Panel As Pass2023.PanelFrm)

        Dim SumN As Double
        Dim SumNSq As Double, ColSumNSq As Double
        Dim Phi As Double, Zp As Double, N As Double, Z1MOp As Double
        Dim r As Integer, c As Integer
        Dim i1 As Integer, i2 As Integer
        Dim R1 As Double
        Dim C1 As Double
        Dim DesignType As Availability
        Dim AveSamplePx As Double
        Dim Nrow As Integer, Ncol As Integer
        Dim First As Double
        Dim Denom As Double
        Dim Beta As Double, E1 As Double
        Dim Z2MOp As Double

        Try
            ' This must run first, because SigmaW_Squared, m_ave and Tau_Squared read below are
            ' filled in by it.
            ComputeVariances(InData, Results)

            ' This is the sampling variance of one cell's cluster mean; a zero m_ave yields
            ' infinity or NaN rather than an exception.
            AveSamplePx = Results.SigmaW_Squared / Results.m_ave
            Nrow = InData.DesignPatternMatrixCompute.GetUpperBound(0) + 1
            Ncol = InData.DesignPatternMatrixCompute.GetUpperBound(1) + 1

            Select Case InData.DesignType
                Case DesignKind.Parallel
                    DesignType = Availability.Unavailable
                Case DesignKind.Stepped
                    DesignType = Availability.Unavailable
                    For r = 1 To Nrow
                        For c = 1 To Ncol
                            ' A value such as 0.5 sends a stepped design to the matrix route; Exit
                            ' Select leaves both loops and the Select at once.
                            If InData.DesignPatternMatrixCompute(r - 1, c - 1) <> 0 And _
                            InData.DesignPatternMatrixCompute(r - 1, c - 1) <> 1 Then
                                DesignType = Availability.Available
                                Exit Select
                            End If
                        Next
                    Next
            End Select

            ' Despite its name, N holds the variance of the treatment-effect estimate in both
            ' branches.
            Select Case DesignType
                Case Availability.Unavailable
                    For i1 = 1 To Nrow
                        R1 = 0
                        For i2 = 1 To Ncol
                            SumN = SumN + InData.DesignPatternMatrixCompute(i1 - 1, i2 - 1)
                            R1 = R1 + InData.DesignPatternMatrixCompute(i1 - 1, i2 - 1)
                        Next
                        SumNSq = SumNSq + R1 ^ 2
                    Next
                    For i2 = 1 To Ncol
                        C1 = 0
                        For i1 = 1 To Nrow
                            C1 = C1 + InData.DesignPatternMatrixCompute(i1 - 1, i2 - 1)
                        Next
                        ColSumNSq = ColSumNSq + C1 ^ 2
                    Next
                    ' Worked example: the two-row, one-column pattern [1; 0] gives SumN = 1,
                    ' SumNSq = 1 and ColSumNSq = 1. So First = 2s(s + τ²) and Denom = s, which
                    ' makes N = 2(s + τ²). With s = 1 and τ² = 0.5, N = 3.
                    First = Nrow * AveSamplePx * (AveSamplePx + Ncol * Results.Tau_Squared)
                    Denom = (Nrow * SumN - ColSumNSq) * AveSamplePx
                    Denom = Denom + (SumN ^ 2 + Nrow * Ncol * SumN - Ncol * ColSumNSq - Nrow * SumNSq) * Results.Tau_Squared
                    N = First / Denom
                Case Availability.Available
                    Dim Tpval As Double
                    Dim S As Double
                    Dim OneHotArray As Double(,)
                    Dim WeightedArray As Double(,)
                    Dim OneHotMat As Object
                    Dim WeightedMat As Object
                    Dim WeightedT As Object
                    Dim Product1 As Object
                    Dim Product2 As Object
                    Dim ResultT As Object
                    Tpval = Results.Tau_Squared
                    ' S is τ² plus the cell sampling variance; it is passed with τ² to build the
                    ' weighted matrix.
                    S = (Results.Tau_Squared + AveSamplePx)
                    OneHotArray = BuildOneHotMatrix(InData.DesignPatternMatrixCompute)
                    WeightedArray = BuildWeightedMatrix(InData.DesignPatternMatrixCompute, S, Tpval)
                    OneHotMat = Extreme.Mathematics.Matrix.Create(Of Double)(OneHotArray)
                    WeightedMat = Extreme.Mathematics.Matrix.Create(Of Double)(WeightedArray)
                    WeightedT = WeightedMat.Transpose
                    ' Invert can raise MatrixSingularException, which is caught below with its own
                    ' message.
                    Product1 = Extreme.Mathematics.Matrix.Multiply(OneHotMat.Invert, WeightedT)
                    Product2 = Extreme.Mathematics.Matrix.Multiply(Product1, OneHotMat)
                    ResultT = Product2.Transpose
                    ' Only the top-left entry of the transposed product is used as the variance.
                    N = CDbl(ResultT(0, 0))
            End Select

            ' A non-positive variance has no square root to divide by, so the sentinel is stored
            ' instead.
            If N > 0 Then

                Select Case InData.AltHypo
                    Case _AltHypo.OneSidedRight : Phi = Results.Alpha
                    Case _AltHypo.OneSidedLeft : Phi = 1 - Results.Alpha
                    Case Else : Phi = Results.Alpha / 2
                End Select
                ' OneSidedLeft passes 1 − Alpha, but Abs leaves only the magnitude; the two-sided
                ' case halves Alpha.
                Zp = Abs(DistributionFunctions.InverseNormalNewtonRefined(Phi))

                ' The effect is divided by the standard error and shifted by the critical value:
                ' Diff = 3, N = 1 and Zp = 1.96 give 1.04 and 4.96.
                Z1MOp = Results.Diff / Sqrt(N) - Zp
                Z2MOp = Results.Diff / Sqrt(N) + Zp

                Select Case InData.AltHypo
                    Case _AltHypo.OneSidedRight : E1 = DistributionFunctions.NormalCdf2(Z1MOp)
                    Case _AltHypo.OneSidedLeft : E1 = 1 - DistributionFunctions.NormalCdf2(Z2MOp)
                    Case Else : E1 = DistributionFunctions.NormalCdf2(Z1MOp) + (1 - DistributionFunctions.NormalCdf2(Z2MOp))
                End Select

                ' BetaTrial always holds 1 minus the value stored as PowerTrial.
                Beta = 1 - E1

            Else
                ' A sentinel near the most negative Double marks the power as not computable for
                ' this N.
                E1 = -1.7E+308
                Beta = -1.7E+308
            End If

            Results.PowerTrial = E1
            Results.BetaTrial = Beta

        Catch exLA As MatrixSingularException
            CMSG = "The Power Analysis section for this N could not be executed due to an error in the matrix inversion process."
            Results.PowerTrial = -1.7E+308
            Results.BetaTrial = -1.7E+308
        Catch exOM As OutOfMemoryException
            CMSG = "The Power Analysis section for this N could not be executed because the system does not have" & vbCrLf & _
                "sufficient memory to compute this problem.  This occurred in StdScalarNumCompute2S_SSA_Tr"
            ' Out of memory is flagged with −1, unlike the large negative sentinel used on the
            ' other failure paths.
            Results.PowerTrial = -1
            Results.BetaTrial = -1
        Catch ex As Exception
            CMSG = "The Power Analysis section for this N could not be executed because of an unknown error." & vbCrLf & _
                "The error occurred in StdScalarNumCompute2S_SSA_Tr"
            Results.PowerTrial = -1.7E+308
            Results.BetaTrial = -1.7E+308
        End Try

    End Sub


End Module
