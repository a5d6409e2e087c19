''' <summary>
''' F critical value and the per-group summaries of the one-way simulation.
''' </summary>
Module PowerSimulator2

    ''' <summary>
    ''' Upper alpha point of F(groups - 1, total - groups). errorFlag is 1 (bound -1.7E+308) when
    ''' either df is below 1, else 0.
    ''' </summary>
    Public Sub ComputeFRatioBound(ByVal alpha As Double, ByVal groups As Double, ByVal total As Double, ByRef bound As Double, ByRef errorFlag As Integer)
        Dim df1 As Double = groups - 1.0#, df2 As Double = total - groups, p As Double = 1.0# - alpha
        errorFlag = 0
        If df1 < 1 Or df2 < 1 Then
            errorFlag = 1 : bound = -1.7E+308
        Else
            bound = DistributionFunctions.InverseBetaToF(p, df1, df2)
        End If
    End Sub

    ''' <summary>
    ''' After the trials: MeanData becomes the mean of all simulated values of each group (SumT /
    ''' CntT); group 0 gets the totals over all groups.
    ''' </summary>
    Public Sub ComputeGroupStats(ByVal groups As Integer, ByRef data() As PairwiseComparison.SimDataType)
        Dim g As Integer
        data(0).SumT = 0 : data(0).CntT = 0 : data(0).SST = 0
        For g = 1 To groups
            If data(g).CntT > 0 Then data(g).MeanData = data(g).SumT / data(g).CntT
            data(0).SumT += data(g).SumT : data(0).CntT += data(g).CntT : data(0).SST += data(g).SST
        Next
        If data(0).CntT > 0 Then data(0).MeanData = data(0).SumT / data(0).CntT
    End Sub

    ''' <summary>SDData becomes the standard deviation of all simulated values of each group and of group 0.</summary>
    Public Sub ComputeGroupSpread(ByVal groups As Integer, ByRef data() As PairwiseComparison.SimDataType)
        Dim g As Integer
        For g = 0 To groups
            With data(g)
                If .CntT > 1 Then .SDData = Math.Sqrt(Math.Abs((.SST - .SumT * .SumT / .CntT) / (.CntT - 1)))
            End With
        Next
    End Sub

End Module
