' Sets up per-stage state for the boundary calculation. It unpacks one column of a parameter
' matrix into ByRef scalars, fills each look's sample sizes and information values from stage-0
' totals and information proportions, and builds one-sided copies of an array of looks.
' ComputeInformation takes its information values from ComputeInverseVariance. The copy routines
' clone every entry before editing it, then set Sides, TestAlpha and AlternativeHypo, and some
' also replace the BE spending function. -1.7E+308 serves as a very low starting value or marker
' in both InitializeStageState and ComputeInverseVariance.
Partial Module BoundaryCalculator4

#Region "Global Chunks"
#Region "Computer Sensitivity Coefficients"
    Private Sub InitializeStageState(ByRef I As Integer, ByRef J As Integer, ByRef K As Integer, ByRef Y As Double, ByRef Z As Double, ByRef W As Double, ByRef V As Double, ByRef U As Double, ByRef S As Double, ByRef R As Double, _
ByRef Q As Double, ByRef P As Double, ByRef O As Double, ByRef NN As Double, ByRef M As Double(,), ByRef L As Double, ByRef M1 As PanelObjects.SettingsSetQ)
        I = 0
        J = 0
        W = M(1, K)
        V = M(2, K)
        Q = M(3, K)
        P = M(4, K)
        ' Row 5 is taken as an absolute value and floored at 1, so 0.3 or -0.3 becomes 1, and NN
        ' starts equal to it.
        O = MathHelper.AbsValue(M(5, K))
        If O < 1.0# Then O = 1.0#
        NN = O
        U = System.Math.Abs(M(6, K))
        L = 1.0# - P
        ' -1.7E+308 is close to the most negative Double, so Y and Z start below any real value.
        Y = -1.7E+308
        Z = -1.7E+308
    End Sub
#End Region

#Region "SetInfoVals"
    Private Sub ComputeInformation(ByRef look As DesignModel.LookType, ByRef I As Integer)
        '////////////////////////////////////////////////////////////
        '            Set Expected Sample Size and Information Values
        '////////////////////////////////////////////////////////////
        ReDim look.InfoVal(look.NumStages)
        ReDim look.InfoMaxVal(look.NumStages)
        For AB As Integer = 1 To look.NumStages
            look.N1(AB) = look.N1(0) * look.InfoPropsAct(AB)
            look.N2(AB) = look.N2(0) * look.InfoPropsAct(AB)
            ' Every stage gets the same maximum information, taken from stage 0's sample size.
            ' With Mean2Design 0.5 and N1(0) 100 it is 1/(0.25/100) = 400, and a proportion of 0.5
            ' makes InfoVal 200.
            look.InfoMaxVal(AB) = ComputeInverseVariance(look.Mean2Design, look.N1(0))
            look.InfoVal(AB) = look.InfoPropsAct(AB) * look.InfoMaxVal(AB)
        Next AB
        look.InfoMaxVal(0) = look.InfoMaxVal(look.NumStages)
    End Sub
#End Region

#Region "ChgLooksBoundaries"

    Private Sub CloneLookTable(ByVal lastIndex As Integer, ByVal alphaDivisor As Double, ByRef sourceLooks() As DesignModel.LookType, ByRef targetLooks() As DesignModel.LookType)

        ' The loop bound is inclusive, so targetLooks must hold at least lastIndex+1 entries.
        For I As Integer = 0 To lastIndex
            targetLooks(I) = sourceLooks(I).Clone
        Next

    End Sub

    Private Sub CopyOneSidedTests(ByVal lastIndex As Integer, ByVal alphaDivisor As Double, ByRef sourceLooks() As DesignModel.LookType, ByRef targetLooks() As DesignModel.LookType)

        For I As Integer = 0 To lastIndex
            ' Each entry is cloned first, so the edits below leave sourceLooks unchanged.
            targetLooks(I) = sourceLooks(I).Clone
            targetLooks(I).Sides = 1.0#
            ' TestAlpha 0.05 with alphaDivisor 2 gives 0.025.
            targetLooks(I).TestAlpha = targetLooks(I).TestAlpha / alphaDivisor
            targetLooks(I).AlternativeHypo = 2
        Next

    End Sub

    Private Sub CopyAlphaSpending(ByVal lastIndex As Integer, ByVal alphaDivisor As Double, ByRef sourceLooks() As DesignModel.LookType, ByRef targetLooks() As DesignModel.LookType)

        For I As Integer = 0 To lastIndex
            targetLooks(I) = sourceLooks(I).Clone
            targetLooks(I).Sides = 1.0#
            targetLooks(I).TestAlpha = targetLooks(I).TestAlpha / alphaDivisor
            targetLooks(I).AlternativeHypo = 2
            ' BE becomes a clone of BH, so later edits to the copy's BE leave its BH unchanged.
            targetLooks(I).BE = CType(targetLooks(I).BH.Clone, DesignModel.SpendingFnType)

        Next

    End Sub

    Private Sub CopyBetaSpending(ByVal lastIndex As Integer, ByVal alphaDivisor As Double, ByRef sourceLooks() As DesignModel.LookType, ByRef targetLooks() As DesignModel.LookType)

        For I As Integer = 0 To lastIndex
            targetLooks(I) = sourceLooks(I).Clone
            targetLooks(I).Sides = 1.0#
            ' Beta versions store TestBeta/alphaDivisor in the TestAlpha field.
            targetLooks(I).TestAlpha = targetLooks(I).TestBeta / alphaDivisor
            targetLooks(I).AlternativeHypo = 2
            ' BE is taken from BFE here and from BFH in CopyBetaFutility, and the two routines
            ' otherwise match.
            targetLooks(I).BE = CType(targetLooks(I).BFE.Clone, DesignModel.SpendingFnType)
        Next

    End Sub

    Private Sub CopyBetaFutility(ByVal lastIndex As Integer, ByVal alphaDivisor As Double, ByRef sourceLooks() As DesignModel.LookType, ByRef targetLooks() As DesignModel.LookType)

        For I As Integer = 0 To lastIndex
            targetLooks(I) = sourceLooks(I).Clone
            targetLooks(I).Sides = 1.0#
            targetLooks(I).TestAlpha = targetLooks(I).TestBeta / alphaDivisor
            targetLooks(I).AlternativeHypo = 2
            targetLooks(I).BE = CType(targetLooks(I).BFH.Clone, DesignModel.SpendingFnType)
        Next

    End Sub
#End Region

    Private Function ComputeInverseVariance(ByVal Mean As Double, ByVal N As Double) As Double
        Dim Variance As Double
        ' This is the variance of a proportion, Mean*(1-Mean)/N, and an N of 0 or less makes it 0.
        If N > 0.0# Then
            Variance = Mean * (1.0# - Mean) / N
        Else
            Variance = 0.0#
        End If
        Dim Info As Double
        If Variance > 0.0# Then
            Info = 1.0# / Variance
        Else
            ' A zero variance, from N of 0 or less or a Mean of 0 or 1, returns the -1.7E+308
            ' marker instead of dividing by zero. Mean 0.2 with N 50 gives 1/0.0032 = 312.5.
            Info = -1.7E+308
        End If
        Return Info
    End Function

#End Region 'GLOBAL CHUNKS

End Module
