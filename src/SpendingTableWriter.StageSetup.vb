' Reads one column of an input matrix into means, standard deviations, alpha, beta and two group
' sizes, then prepares per-stage look records. Boundary sigma values are spread from index 0 to
' every stage, and each stage's information is derived from the combined inverse variance. The
' clone helpers copy look arrays and can switch the copies to a one-sided form with a divided test
' level.
Partial Module SpendingTableWriter

    ''' <summary>
    ''' Rows 1–9 of the column hold mean1, mean2, sigma1, sigma2, alpha, beta, a size value, a
    ''' second size value and the difference. Both message counters are reset to zero first.
    ''' </summary>
    Private Sub ComputeStageMetrics(ByRef errorNumber As Integer, ByRef warningNumber As Integer, ByRef column As Integer, ByRef lowerResult As Double, ByRef upperResult As Double, ByRef mean1 As Double, ByRef mean2 As Double, ByRef difference As Double, ByRef sigma1 As Double, ByRef sigma2 As Double, ByRef alpha As Double, ByRef beta As Double, ByRef n1 As Double, ByRef n2 As Double, ByRef inputValues As Double(,), ByRef power As Double, ByRef settings As PanelObjects.SettingsSetQ)
        errorNumber = 0 : warningNumber = 0
        mean1 = inputValues(1, column)
        mean2 = inputValues(2, column)
        sigma1 = inputValues(3, column)
        ' With equal sigmas, sigma1 is also written back into row 4, so the caller's matrix
        ' matches the value used.
        If settings.EqualSigmas <> 0 Then
            sigma2 = sigma1 : inputValues(4, column) = sigma2
        Else
            sigma2 = inputValues(4, column)
        End If
        alpha = inputValues(5, column) : beta = inputValues(6, column)
        ' UseRatio 0 reads n2 directly. UseRatio 1 treats row 8 as the n2/n1 ratio, so 20 and 1.5
        ' give n2 = 30. UseRatio 2 treats row 8 as group 1's percentage of the total.
        Select Case settings.UseRatio
            Case 0
                n1 = MathHelper.AbsValue(inputValues(7, column))
                If n1 < 1.0# Then n1 = 1.0#
                n2 = MathHelper.AbsValue(inputValues(8, column))
            Case 1
                n1 = MathHelper.AbsValue(inputValues(7, column))
                If n1 < 1.0# Then n1 = 1.0#
                n2 = Math.Abs(MathHelper.AbsValue(n1 * inputValues(8, column)))
            Case 2
                ' Here row 7 is the total: 100 at 40% gives n1 = 40 and n2 = 60. Otherwise row 7
                ' is n1, so 40 at 40% gives 100 - 40 = 60.
                If settings.SolveFor = 6 Then
                    n1 = Math.Abs(MathHelper.AbsValue(MathHelper.AbsValue(inputValues(7, column)) * inputValues(8, column) / 100.0#))
                    If n1 < 1.0# Then n1 = 1.0#
                    n2 = Math.Abs(inputValues(7, column) - n1)
                Else
                    n1 = MathHelper.AbsValue(inputValues(7, column))
                    If n1 < 1.0# Then n1 = 1.0#
                    n2 = Math.Abs(MathHelper.AbsValue(n1 / (inputValues(8, column) / 100.0#)) - n1)
                End If
        End Select
        ' Floors n2 at 1, as n1 is floored in each branch above.
        If n2 < 1.0# Then n2 = 1.0#
        difference = Math.Abs(inputValues(9, column)) : power = 1.0# - beta
        ' Both results start at -1.7E+308, close to the most negative Double.
        lowerResult = -1.7E+308 : upperResult = -1.7E+308
    End Sub

    ''' <summary>
    ''' Index 0 of Sig1K and Sig2K is the source. Every stage from 1 to NumStages, in both the K and
    ''' Stg arrays, receives it, so those arrays need NumStages + 1 slots.
    ''' </summary>
    Private Sub CopyBoundarySignals(ByRef lookType As DesignModel.LookType)
        Dim stageCount = lookType.NumStages
        For stage = 1 To stageCount
            lookType.Sig1K(stage) = lookType.Sig1K(0) : lookType.Sig2K(stage) = lookType.Sig2K(0)
        Next
        For look = 1 To stageCount
            lookType.Sig1Stg(look) = lookType.Sig1K(0) : lookType.Sig2Stg(look) = lookType.Sig2K(0)
        Next
    End Sub

    ''' <summary>
    ''' Reads Sig1K and Sig2K per stage, so those must be filled first, for example by
    ''' CopyBoundarySignals. InfoMaxVal uses the full sizes N1(0) and N2(0). With sigmas of 2 and 10
    ''' per group, it is 1/(0.4 + 0.4) = 1.25. A proportion of 0.5 then gives InfoVal = 0.625.
    ''' </summary>
    Private Sub InitializeInfoValues(ByRef lookType As DesignModel.LookType)
        Dim stage As Integer
        lookType.InfoVal = New Double(lookType.NumStages) {}
        lookType.InfoMaxVal = New Double(lookType.NumStages) {}
        For stage = 1 To lookType.NumStages
            lookType.N1(stage) = lookType.N1(0) * lookType.InfoPropsAct(stage) : lookType.N2(stage) = lookType.N2(0) * lookType.InfoPropsAct(stage)
            lookType.InfoMaxVal(stage) = CombinedInverseVariance(lookType.Sig1K(stage), lookType.Sig2K(stage), lookType.N1(0), lookType.N2(0))
            lookType.InfoVal(stage) = lookType.InfoPropsAct(stage) * lookType.InfoMaxVal(stage)
        Next
        ' Index 0 takes the last stage's maximum. With zero stages the loop is skipped and it
        ' stays 0.
        lookType.InfoMaxVal(0) = lookType.InfoMaxVal(lookType.NumStages)
    End Sub

    ''' <summary>
    ''' Fills target slots 0 to lastIndex with clones of the source, so target needs at least
    ''' lastIndex + 1 slots.
    ''' </summary>
    Private Sub CloneLookTypes(ByVal lastIndex As Integer, ByVal divisor As Double, ByRef source As DesignModel.LookType(), ByRef target As DesignModel.LookType())
        Dim index As Integer
        For index = 0 To lastIndex
            target(index) = source(index).Clone
        Next
    End Sub

    ''' <summary>
    ''' Each copy becomes one-sided: TestAlpha 0.05 with divisor 2 gives 0.025.
    ''' </summary>
    Private Sub CloneLookTypesOneSided(ByVal lastIndex As Integer, ByVal divisor As Double, ByRef source As DesignModel.LookType(), ByRef target As DesignModel.LookType())
        Dim index As Integer
        For index = 0 To lastIndex
            target(index) = source(index).Clone : target(index).Sides = 1.0# : target(index).TestAlpha = target(index).TestAlpha / divisor : target(index).AlternativeHypo = 2
        Next
    End Sub

    ''' <summary>
    ''' Same as the one-sided copy, with BE replaced by a clone of BH.
    ''' </summary>
    Private Sub CloneLookTypesWithBh(ByVal lastIndex As Integer, ByVal divisor As Double, ByRef source As DesignModel.LookType(), ByRef target As DesignModel.LookType())
        Dim index As Integer
        For index = 0 To lastIndex
            target(index) = source(index).Clone : target(index).Sides = 1.0# : target(index).TestAlpha = target(index).TestAlpha / divisor : target(index).AlternativeHypo = 2 : target(index).BE = target(index).BH.Clone
        Next
    End Sub

    ''' <summary>
    ''' The level is taken from TestBeta rather than TestAlpha, and BE comes from BFE.
    ''' </summary>
    Private Sub CloneLookTypesWithBfe(ByVal lastIndex As Integer, ByVal divisor As Double, ByRef source As DesignModel.LookType(), ByRef target As DesignModel.LookType())
        Dim index As Integer
        For index = 0 To lastIndex
            target(index) = source(index).Clone : target(index).Sides = 1.0# : target(index).TestAlpha = target(index).TestBeta / divisor : target(index).AlternativeHypo = 2 : target(index).BE = target(index).BFE.Clone
        Next
    End Sub

    ''' <summary>
    ''' Same as the BFE variant, with BE cloned from BFH.
    ''' </summary>
    Private Sub CloneLookTypesWithBfh(ByVal lastIndex As Integer, ByVal divisor As Double, ByRef source As DesignModel.LookType(), ByRef target As DesignModel.LookType())
        Dim index As Integer
        For index = 0 To lastIndex
            target(index) = source(index).Clone : target(index).Sides = 1.0# : target(index).TestAlpha = target(index).TestBeta / divisor : target(index).AlternativeHypo = 2 : target(index).BE = target(index).BFH.Clone
        Next
    End Sub

    ''' <summary>
    ''' Adds sigma² / n for both groups and inverts the sum. A sum that is not positive, such as
    ''' when both sigmas are zero, is returned as is.
    ''' </summary>
    Private Function CombinedInverseVariance(ByVal sigma1 As Double, ByVal sigma2 As Double, ByVal n1 As Double, ByVal n2 As Double) As Double
        CombinedInverseVariance = sigma1 * sigma1 / n1 + sigma2 * sigma2 / n2 : If CombinedInverseVariance > 0.0# Then CombinedInverseVariance = 1.0# / CombinedInverseVariance
    End Function
End Module
