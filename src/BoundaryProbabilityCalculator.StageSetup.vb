' Unpacks one column of an input matrix into scalar stage parameters and fills per-stage sample
' sizes and information for a look. It also copies arrays of looks into one-sided variants, with
' the error rate divided by a divisor and, in three variants, a different spending function placed
' in BE. ComputeInformation relies on InverseBinomialVariance for the maximum information at each
' stage.
Partial Module BoundaryProbabilityCalculator

    Private Sub LoadStageInputs(ByRef statusCode As Integer, ByRef counter As Integer, ByRef column As Integer, ByRef lowerLimit As Double, ByRef upperLimit As Double, ByRef param1 As Double, ByRef param2 As Double, ByRef param6 As Double, ByRef extra1 As Double, ByRef extra2 As Double, ByRef param3 As Double, ByRef param4 As Double, ByRef param5 As Double, ByRef param5Copy As Double, ByRef inputs(,) As Double, ByRef complement4 As Double, ByRef options As PanelObjects.SettingsSetQ)
        statusCode = 0
        counter = 0
        param1 = inputs(1, column)
        param2 = inputs(2, column)
        param3 = inputs(3, column)
        param4 = inputs(4, column)
        ' The fifth parameter is made non-negative and then raised to at least 1, so -0.4 becomes
        ' 0.4 and then 1; param5Copy keeps that clamped value.
        param5 = MathHelper.AbsValue(inputs(5, column))
        If (param5 < 1) Then
            param5 = 1
        End If
        param5Copy = param5
        param6 = System.Math.Abs(inputs(6, column))
        complement4 = 1 - param4
        ' Both limits start at -1.7E308, a very large negative value that InverseBinomialVariance
        ' also returns.
        lowerLimit = -1.7 * (10 ^ (308))
        upperLimit = -1.7 * (10 ^ (308))
    End Sub

    Private Sub ComputeInformation(ByRef look As DesignModel.LookType, ByRef index As Integer)
        Dim stage As Integer
        ' VB array bounds are inclusive, so these hold NumStages + 1 entries; index 0 receives the
        ' maximum after the loop.
        look.InfoVal = New Double(look.NumStages) {}
        look.InfoMaxVal = New Double(look.NumStages) {}
        For stage = 1 To look.NumStages
            ' Stage sizes scale the totals in index 0 by the stage's information proportion, e.g.
            ' N1(0) = 200 at proportion 0.5 gives 100.
            look.N1(stage) = look.N1(0) * look.InfoPropsAct(stage)
            look.N2(stage) = look.N2(0) * look.InfoPropsAct(stage)
            ' Every stage gets the same maximum, from Mean2Design and the total N1(0); with p =
            ' 0.5 and n = 100 the variance is 0.0025, giving 400.
            look.InfoMaxVal(stage) = InverseBinomialVariance(look.Mean2Design, look.N1(0))
            ' Continuing the example, proportion 0.5 gives information 200.
            look.InfoVal(stage) = look.InfoPropsAct(stage) * look.InfoMaxVal(stage)
        Next
        look.InfoMaxVal(0) = look.InfoMaxVal(look.NumStages)
    End Sub

    Private Sub CloneLookTypes(ByVal count As Integer, ByVal divisor As Double, ByRef source() As DesignModel.LookType, ByRef target() As DesignModel.LookType)
        Dim i As Integer
        ' The loop includes count, so both arrays need an upper bound of at least count.
        For i = 0 To count
            target(i) = CType(source(i).Clone(), DesignModel.LookType)
        Next
    End Sub

    Private Sub CloneAndScaleAlpha(ByVal count As Integer, ByVal divisor As Double, ByRef source() As DesignModel.LookType, ByRef target() As DesignModel.LookType)
        Dim i As Integer
        For i = 0 To count
            target(i) = CType(source(i).Clone(), DesignModel.LookType)
            target(i).Sides = 1
            ' The stored alpha is split, e.g. 0.05 with divisor 2 becomes 0.025 for each one-sided
            ' test.
            target(i).TestAlpha = target(i).TestAlpha / divisor
            target(i).AlternativeHypo = 2
        Next i
    End Sub

    Private Sub CloneWithBoundaryH(ByVal count As Integer, ByVal divisor As Double, ByRef source() As DesignModel.LookType, ByRef target() As DesignModel.LookType)
        Dim i As Integer
        For i = 0 To count
            target(i) = CType(source(i).Clone(), DesignModel.LookType)
            target(i).Sides = 1
            target(i).TestAlpha = target(i).TestAlpha / divisor
            target(i).AlternativeHypo = 2
            target(i).BE = CType(target(i).BH.Clone(), DesignModel.SpendingFnType)
        Next i
    End Sub

    Private Sub CloneWithFutilityE(ByVal count As Integer, ByVal divisor As Double, ByRef source() As DesignModel.LookType, ByRef target() As DesignModel.LookType)
        Dim i As Integer
        For i = 0 To count
            target(i) = CType(source(i).Clone(), DesignModel.LookType)
            target(i).Sides = 1
            ' The futility variants take TestBeta, not TestAlpha, as the split error rate.
            target(i).TestAlpha = target(i).TestBeta / divisor
            target(i).AlternativeHypo = 2
            target(i).BE = CType(target(i).BFE.Clone(), DesignModel.SpendingFnType)
        Next i
    End Sub

    Private Sub CloneWithFutilityH(ByVal count As Integer, ByVal divisor As Double, ByRef source() As DesignModel.LookType, ByRef target() As DesignModel.LookType)
        Dim i As Integer
        For i = 0 To count
            target(i) = CType(source(i).Clone(), DesignModel.LookType)
            target(i).Sides = 1
            target(i).TestAlpha = target(i).TestBeta / divisor
            target(i).AlternativeHypo = 2
            target(i).BE = CType(target(i).BFH.Clone(), DesignModel.SpendingFnType)
        Next i
    End Sub

    Private Function InverseBinomialVariance(ByVal p As Double, ByVal n As Double) As Double
        ' Purpose:      Calculates Information for a Z test (proportions)
        ' Arguments:    p = proportion
        '               n = sample size
        Dim variance As Double
        ' A sample size of zero or less yields variance 0 and avoids division by zero.
        If (n > 0) Then
            variance = (p * (1 - p)) / n
        Else
            variance = 0
        End If
        If (variance > 0) Then
            InverseBinomialVariance = 1 / variance
        Else
            ' When p is 0 or 1, or n is not positive, the variance is 0 and the -1.7E308 value is
            ' returned in place of infinite information.
            InverseBinomialVariance = -1.7 * (10 ^ (308))
        End If
    End Function

End Module
