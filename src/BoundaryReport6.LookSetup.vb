' Prepares per-stage inputs for a boundary design. LoadStageRow reads one column of a parameter
' table into scalar outputs. CopySigmaDefaults spreads the stage-0 standard deviations over every
' stage, and InitializeInformation then reads those per-stage values, so it must run second. The
' clone routines make deep copies of a LookType array and reset each copy for a one-sided run,
' splitting either the alpha or the beta error and swapping in a chosen spending function.
#Region "Imports"

Imports System
Imports System.Math
#End Region

Partial Module BoundaryReport6

    ''' <summary>
    ''' Rows 1 to 6 of the chosen column supply the means, the shared sigma, alpha, beta and n1.
    ''' Both counters restart at zero, and n2 and sigma2 simply mirror n1 and sigma1.
    ''' </summary>
    Private Sub LoadStageRow(ByRef counter1 As Integer, ByRef counter2 As Integer, ByRef column As Integer, ByRef lowerLimit As Double, ByRef upperLimit As Double, ByRef m1 As Double, ByRef m2 As Double, ByRef sigma1 As Double, ByRef sigma2 As Double, ByRef alpha As Double, ByRef beta As Double, ByRef n1 As Double, ByRef n2 As Double, ByRef values As Double(,), ByRef targetPower As Double, ByRef settings As PanelObjects.SettingsSetQ)

        counter1 = 0
        counter2 = 0
        m1 = values(1, column)
        m2 = values(2, column)
        sigma1 = values(3, column)
        sigma2 = sigma1
        alpha = values(4, column)
        beta = values(5, column)
        n1 = MathHelper.AbsValue(values(6, column))
        ' The absolute value is floored at one. A stored -0.4 becomes 0.4 and then 1.0.
        If n1 < 1.0# Then n1 = 1.0#
        targetPower = 1.0# - beta
        n2 = n1
        ' Both limits start near the most negative finite Double.
        lowerLimit = -1.7E+308
        upperLimit = -1.7E+308
    End Sub

    ''' <summary>
    ''' Stage slots 1 to NumStages receive the index-0 values, so every array needs NumStages + 1
    ''' slots. The Stg arrays are filled from Sig1K(0) and Sig2K(0), not from their own index 0.
    ''' </summary>
    Private Sub CopySigmaDefaults(ByRef Look As DesignModel.LookType)
        Dim j As Integer
        Dim n As Integer
        n = Look.NumStages

        'Set std devs for each stage
        For j = 1 To n
            Look.Sig1K(j) = Look.Sig1K(0)
            Look.Sig2K(j) = Look.Sig2K(0)
        Next j

        For j = 1 To n
            Look.Sig1Stg(j) = Look.Sig1K(0)
            Look.Sig2Stg(j) = Look.Sig2K(0)
        Next j
    End Sub

    Private Sub InitializeInformation(ByRef Look As DesignModel.LookType, ByRef NumStages As Integer)
        Dim j As Integer


        ' ReDim without Preserve clears any earlier values. Slots 1 to NumStages are filled in the
        ' loop and slot 0 after it.
        ReDim Look.InfoVal(Look.NumStages),
				Look.InfoMaxVal(Look.NumStages),
				Look.df(Look.NumStages)

        For j = 1 To Look.NumStages
            ' For example, N1(0) = 100 and InfoPropsAct(j) = 0.5 give N1(j) = 50 and df(j) = 49.
            Look.N1(j) = Look.N1(0) * Look.InfoPropsAct(j)
            Look.N2(j) = Look.N2(0) * Look.InfoPropsAct(j)
            ' The full N1(0) is used here, not N1(j). With sig 2 this gives 100/4 = 25, and
            ' InfoVal(j) = 0.5 * 25 = 12.5.
            Look.InfoMaxVal(j) = ComputeInverseRatio(Look.Sig1K(j), Look.N1(0))
            Look.InfoVal(j) = Look.InfoPropsAct(j) * Look.InfoMaxVal(j)
            Look.df(j) = Look.N1(j) - 1
        Next j
        ' Index 0 ends up holding the last stage's maximum information.
        Look.InfoMaxVal(0) = Look.InfoMaxVal(Look.NumStages)

    End Sub

    Private Sub CloneLookTypes(ByVal lastIndex As Integer, ByVal divisor As Double, ByRef source As DesignModel.LookType(), ByRef target As DesignModel.LookType())
        Dim j As Integer

        ' Runs from 0 to lastIndex inclusive, so target needs lastIndex + 1 slots. Cloning lets target change
        ' without touching source.
        For j = 0 To lastIndex
            target(j) = DirectCast(source(j).Clone(), DesignModel.LookType)
        Next
    End Sub

    ''' <summary>
    ''' Each copy becomes one-sided with its alpha split. For example, TestAlpha 0.05 with divisor 2
    ''' becomes 0.025.
    ''' </summary>
    Private Sub CloneWithAlphaSplit(ByVal lastIndex As Integer, ByVal divisor As Double, ByRef source As DesignModel.LookType(), ByRef target As DesignModel.LookType())
        Dim j As Integer

        For j = 0 To lastIndex
            target(j) = DirectCast(source(j).Clone(), DesignModel.LookType)
            target(j).Sides = 1.0#
            target(j).TestAlpha = target(j).TestAlpha / divisor
            target(j).AlternativeHypo = 2
        Next
    End Sub

    Private Sub CloneWithBoundaryH(ByVal lastIndex As Integer, ByVal divisor As Double, ByRef source As DesignModel.LookType(), ByRef target As DesignModel.LookType())
        Dim j As Integer

        For j = 0 To lastIndex
            target(j) = DirectCast(source(j).Clone(), DesignModel.LookType)
            target(j).Sides = 1.0#
            target(j).TestAlpha = target(j).TestAlpha / divisor
            target(j).AlternativeHypo = 2
            ' BE gets its own copy of BH, so later changes to BE leave BH untouched.
            target(j).BE = DirectCast(target(j).BH.Clone(), DesignModel.SpendingFnType)

        Next
    End Sub

    Private Sub CloneWithBetaFutilityE(ByVal lastIndex As Integer, ByVal divisor As Double, ByRef source As DesignModel.LookType(), ByRef target As DesignModel.LookType())
        Dim j As Integer

        For j = 0 To lastIndex
            target(j) = DirectCast(source(j).Clone(), DesignModel.LookType)
            target(j).Sides = 1.0#
            ' Futility copies scale the beta error, not alpha, by divisor.
            target(j).TestAlpha = target(j).TestBeta / divisor
            target(j).AlternativeHypo = 2
            ' Same as above, but the spending function comes from BFE.
            target(j).BE = DirectCast(target(j).BFE.Clone(), DesignModel.SpendingFnType)

        Next
    End Sub

    Private Sub CloneWithBetaFutilityH(ByVal lastIndex As Integer, ByVal divisor As Double, ByRef source As DesignModel.LookType(), ByRef target As DesignModel.LookType())
        Dim j As Integer

        For j = 0 To lastIndex
            target(j) = DirectCast(source(j).Clone(), DesignModel.LookType)
            target(j).Sides = 1.0#
            target(j).TestAlpha = target(j).TestBeta / divisor
            target(j).AlternativeHypo = 2
            ' Same as above, but the spending function comes from BFH.
            target(j).BE = DirectCast(target(j).BFH.Clone(), DesignModel.SpendingFnType)
        Next
    End Sub

    ''' <summary>
    ''' Returns n / sig². With sig 2 and n 100, S = 0.04 and the result is 25. If sig is 0, S is 0
    ''' and 0 is returned. If n is 0 and sig is nonzero, S is infinite and the result is 0.
    ''' </summary>
    Private Function ComputeInverseRatio(ByVal sig As Double, ByVal n As Double) As Double
        Dim S As Double
        S = sig * sig / n
        If S > 0 Then S = 1 / S
        ComputeInverseRatio = S
    End Function

End Module
