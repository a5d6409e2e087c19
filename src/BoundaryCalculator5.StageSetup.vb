' Loads one stage's parameters into the caller's working variables, fills a look's per-stage
' sample sizes and information levels, and builds one-sided copies of look tables for alpha or
' beta spending. ComputeInformationLevels gets each stage's maximum information from
' ComputeInverseVariance. The clone helpers share one pattern: clone each element from 0 to
' lastIndex, then change the side count, the test level and the spending function on the copy.
' Callers must give indices that fit the arrays passed in.
Partial Module BoundaryCalculator5

    ''' <summary>
    ''' Resets both counters and reads rows 1 to 5 of the stageParameters column for this stage, so
    ''' stage must be a valid second index. Both bounds start at -1.7E+308, the same value
    ''' ComputeInverseVariance returns when the variance is not positive.
    ''' </summary>
    Private Sub InitStageState(
                                        ByRef iteration As Integer,
                                        ByRef subIteration As Integer,
                                        ByRef stage As Integer,
                                        ByRef lowerValue As Double, ByRef upperValue As Double,
                                        ByRef value1 As Double, ByRef value2 As Double,
                                        ByRef extra1 As Double, ByRef extra2 As Double,
                                        ByRef value3 As Double, ByRef value4 As Double,
                                        ByRef scale As Double, ByRef initialScale As Double,
                                        ByRef stageParameters As Double(,), ByRef complement As Double,
                                        ByRef options As PanelObjects.SettingsSetQ)
        iteration = 0
        subIteration = 0
        value1 = stageParameters(1, stage)
        value2 = stageParameters(2, stage)
        value3 = stageParameters(3, stage)
        value4 = stageParameters(4, stage)
        scale = MathHelper.AbsValue(stageParameters(5, stage))
        ' The scale is the absolute value with a floor of 1: -0.4 gives 1 and -3 gives 3.
        ' initialScale keeps that starting value.
        If scale < 1 Then scale = 1
        initialScale = scale
        ' For example, value4 = 0.2 gives complement = 0.8.
        complement = 1.0# - value4
        lowerValue = -1.7E+308
        upperValue = -1.7E+308

    End Sub

    ''' <summary>
    ''' Each array gets NumStages + 1 slots: index 0 plus stages 1 to NumStages. N1, N2 and
    ''' InfoPropsAct must have at least that many elements. Each stage scales the index-0 sizes by
    ''' its information proportion. InfoMaxVal is the same for every stage, since it uses only
    ''' Mean2Design and N1(0). For example, Mean2Design 0.5 and N1(0) = 100 give 400. A proportion
    ''' of 0.5 then gives InfoVal 200.
    ''' </summary>
    Private Sub ComputeInformationLevels(
                                                ByRef look As DesignModel.LookType, ByRef unused As Integer)
        Dim stage As Integer
        ReDim look.InfoVal(look.NumStages)
        ReDim look.InfoMaxVal(look.NumStages)
        For stage = 1 To look.NumStages
            look.N1(stage) = look.N1(0) * look.InfoPropsAct(stage)
            look.N2(stage) = look.N2(0) * look.InfoPropsAct(stage)
            look.InfoMaxVal(stage) = ComputeInverseVariance(look.Mean2Design, look.N1(0))
            look.InfoVal(stage) = look.InfoPropsAct(stage) * look.InfoMaxVal(stage)
        Next
        ' Slot 0 takes the final stage's maximum. If NumStages is 0, the loop is skipped and slot
        ' 0 is copied onto itself.
        look.InfoMaxVal(0) = look.InfoMaxVal(look.NumStages)
    End Sub
    ''' <summary>
    ''' Puts a clone of each source element from 0 to lastIndex into target, which must already have
    ''' that many slots. The other fields are left unchanged.
    ''' </summary>
    Private Sub CloneStageTable(
                                                    ByVal lastIndex As Integer,
                                                    ByVal divisor As Double,
                                                    ByRef source As DesignModel.LookType(),
                                                    ByRef target As DesignModel.LookType())
        For i As Integer = 0 To lastIndex
            target(i) = CType(source(i).Clone(), DesignModel.LookType)
        Next
    End Sub

    ''' <summary>
    ''' Each clone becomes one-sided with its alpha divided by divisor. For example, 0.05 with
    ''' divisor 2 gives 0.025.
    ''' </summary>
    Private Sub CloneTwoSidedAlpha(
                                                ByVal lastIndex As Integer,
                                                ByVal divisor As Double,
                                                ByRef source As DesignModel.LookType(),
                                                ByRef target As DesignModel.LookType())

        For i As Integer = 0 To lastIndex
            target(i) = CType(source(i).Clone(), DesignModel.LookType)
            target(i).Sides = 1.0#
            target(i).TestAlpha = target(i).TestAlpha / divisor
            target(i).AlternativeHypo = 2
        Next
    End Sub
    ''' <summary>
    ''' Same as CloneTwoSidedAlpha, but BE is also replaced by a clone of the look's BH.
    ''' </summary>
    Private Sub CloneAlphaSpendingBH(
                                                    ByVal lastIndex As Integer,
                                                    ByVal divisor As Double,
                                                    ByRef source As DesignModel.LookType(),
                                                    ByRef target As DesignModel.LookType())

        For i As Integer = 0 To lastIndex
            target(i) = CType(source(i).Clone(), DesignModel.LookType)
            target(i).Sides = 1.0#
            target(i).TestAlpha = target(i).TestAlpha / divisor
            target(i).AlternativeHypo = 2
            target(i).BE = CType(target(i).BH.Clone(), DesignModel.SpendingFnType)
        Next
    End Sub

    ''' <summary>
    ''' Puts TestBeta divided by divisor into TestAlpha, so later code that reads TestAlpha uses the
    ''' beta level. BE comes from BFE.
    ''' </summary>
    Private Sub CloneBetaSpendingBFE(
                                                ByVal lastIndex As Integer,
                                                ByVal divisor As Double,
                                                ByRef source As DesignModel.LookType(),
                                                ByRef target As DesignModel.LookType())

        For i As Integer = 0 To lastIndex
            target(i) = CType(source(i).Clone(), DesignModel.LookType)
            target(i).Sides = 1.0#
            target(i).TestAlpha = target(i).TestBeta / divisor
            target(i).AlternativeHypo = 2
            target(i).BE = CType(target(i).BFE.Clone(), DesignModel.SpendingFnType)
        Next
    End Sub
    ''' <summary>
    ''' Same as CloneBetaSpendingBFE, except BE comes from BFH.
    ''' </summary>
    Private Sub CloneBetaSpendingBFH(
                                                    ByVal lastIndex As Integer,
                                                    ByVal divisor As Double,
                                                    ByRef source As DesignModel.LookType(),
                                                    ByRef target As DesignModel.LookType())

        For i As Integer = 0 To lastIndex
            target(i) = CType(source(i).Clone(), DesignModel.LookType)
            target(i).Sides = 1.0#
            target(i).TestAlpha = target(i).TestBeta / divisor
            target(i).AlternativeHypo = 2
            target(i).BE = CType(target(i).BFH.Clone(), DesignModel.SpendingFnType)
        Next
    End Sub
    ''' <summary>
    ''' Returns 1 / (p(1 - p) / n). For example, p = 0.2 and n = 50 give variance 0.0032 and a
    ''' result of 312.5. If n is 0 or less, or p is 0 or 1, the result is -1.7E+308.
    ''' </summary>
    Private Function ComputeInverseVariance(ByVal proportion As Double, ByVal sampleSize As Double) As Double
        Dim variance As Double
        If sampleSize > 0 Then
            variance = proportion * (1.0# - proportion) / sampleSize
        Else
            variance = 0.0#
        End If
        If variance > 0.0# Then
            Return 1.0# / variance
        Else
            Return -1.7E+308
        End If
    End Function
End Module
