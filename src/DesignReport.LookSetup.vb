' Derives per-column design parameters and per-stage look quantities for a group-sequential design
' report. Accrued sample sizes come from ComputeStageAlpha, using uniform accrual when the shape
' is zero and truncated-exponential accrual otherwise. ComputeInformation combines these with
' ComputeInformationRatio to fill each stage's information values and its fraction of the maximum.
' The Clone helpers copy look arrays and turn entries into one-sided variants, swapping in a
' chosen boundary set.
Partial Module DesignReport
    ''' <summary>
    ''' Reads rows 1 to 6 of the chosen column and resets status and count to zero. Both limits get
    ''' the -1.7E+308 sentinel.
    ''' </summary>
    Private Sub ReadColumnParameters(ByRef status As Integer, ByRef count As Integer, ByRef column As Integer, ByRef lowerLimit As Double, ByRef upperLimit As Double, ByRef alpha As Double, ByRef secondValue As Double, ByRef sixthValue As Double, ByRef reserved1 As Double, ByRef reserved2 As Double, ByRef thirdValue As Double, ByRef power As Double, ByRef ratio As Double, ByRef ratioCopy As Double, ByRef values As Double(,), ByRef beta As Double, ByRef settings As PanelObjects.SettingsSetQ)
        status = 0 : count = 0
        ' Ratio becomes its absolute value with a floor of 1, so -0.5 becomes 0.5 and then 1.0.
        alpha = values(1, column) : secondValue = values(2, column) : thirdValue = values(3, column) : power = values(4, column) : ratio = MathHelper.AbsValue(values(5, column)) : If ratio < 1.0# Then ratio = 1.0#
        ' Beta is the complement of power, so a power of 0.9 gives a beta of 0.1.
        ratioCopy = ratio : sixthValue = System.Math.Abs(values(6, column)) : beta = 1 - power : lowerLimit = -1.7E+308 : upperLimit = -1.7E+308
    End Sub
    ''' <summary>
    ''' Stage 0 holds the totals: N1(0) and N2(0) are scaled to each stage's time fraction. N1, N2,
    ''' InfoPropsActTime, InfoPropsAct and TimeVal must already have at least NumStages+1 slots,
    ''' because only the two Info arrays are resized here.
    ''' </summary>
    Private Sub ComputeInformation(ByRef look As DesignModel.LookType, ByRef flag As Integer, ByRef dropoutRate As Double, ByRef reserved As Double, ByRef accrualTime As Double, ByRef studyTime As Double, ByRef shapeMode As Integer, ByRef shapeParam As Double, ByRef shapeValue As Double)
        ' ReDim without Preserve discards any earlier information values.
        Dim index As Integer : ReDim look.InfoVal(look.NumStages) : ReDim look.InfoMaxVal(look.NumStages)
        For index = 1 To look.NumStages
            look.N1(index) = ComputeStageAlpha(look.N1(0), look.InfoPropsActTime(index), accrualTime, studyTime, shapeMode, shapeParam, shapeValue)
            look.N2(index) = ComputeStageAlpha(look.N2(0), look.InfoPropsActTime(index), accrualTime, studyTime, shapeMode, shapeParam, shapeValue)
            ' The maximum uses the full N1(0) and studyTime, so it is the same for every stage.
            ' The stage value uses the accrued N1(index) and the elapsed time.
            look.InfoMaxVal(index) = ComputeInformationRatio(look.Mean2Design, look.N1(0), dropoutRate, accrualTime, studyTime, shapeMode, shapeParam, shapeValue) : look.InfoVal(index) = ComputeInformationRatio(look.Mean2Design, look.N1(index), dropoutRate, accrualTime, (look.InfoPropsActTime(index) * studyTime), shapeMode, shapeParam, shapeValue)
            ' When the maximum is zero, InfoPropsAct keeps its previous value instead of dividing
            ' by zero.
            If look.InfoMaxVal(index) <> 0.0# Then look.InfoPropsAct(index) = look.InfoVal(index) / look.InfoMaxVal(index)
            look.TimeVal(index) = look.InfoPropsActTime(index) * studyTime
        Next : look.InfoMaxVal(0) = look.InfoMaxVal(look.NumStages)
    End Sub
    ''' <summary>
    ''' Copies entries 0 through lastIndex. The target needs at least lastIndex+1 slots.
    ''' </summary>
    Private Sub CloneLookTypes(ByVal lastIndex As Integer, ByVal divisor As Double, ByRef source As DesignModel.LookType(), ByRef target As DesignModel.LookType())
        For index As Integer = 0 To lastIndex : target(index) = source(index).Clone : Next
    End Sub
    Private Sub CloneOneSidedLooks(ByVal lastIndex As Integer, ByVal divisor As Double, ByRef source As DesignModel.LookType(), ByRef target As DesignModel.LookType())
        ' Each copy becomes one-sided with its alpha split, so 0.05 with a divisor of 2 gives
        ' 0.025.
        For index As Integer = 0 To lastIndex : target(index) = source(index).Clone : target(index).Sides = 1.0# : target(index).TestAlpha = target(index).TestAlpha / divisor : target(index).AlternativeHypo = 2 : Next
    End Sub
    Private Sub CloneWithBhSpending(ByVal lastIndex As Integer, ByVal divisor As Double, ByRef source As DesignModel.LookType(), ByRef target As DesignModel.LookType())
        ' Same as CloneOneSidedLooks, except that BE is replaced by a clone of BH.
        For index As Integer = 0 To lastIndex : target(index) = source(index).Clone : target(index).Sides = 1.0# : target(index).TestAlpha = target(index).TestAlpha / divisor : target(index).AlternativeHypo = 2 : target(index).BE = target(index).BH.Clone : Next
    End Sub
    Private Sub CloneWithBfeSpending(ByVal lastIndex As Integer, ByVal divisor As Double, ByRef source As DesignModel.LookType(), ByRef target As DesignModel.LookType())
        ' Alpha is taken from TestBeta rather than TestAlpha, and BE comes from BFE.
        For index As Integer = 0 To lastIndex : target(index) = source(index).Clone : target(index).Sides = 1.0# : target(index).TestAlpha = target(index).TestBeta / divisor : target(index).AlternativeHypo = 2 : target(index).BE = target(index).BFE.Clone : Next
    End Sub
    Private Sub CloneWithBfhSpending(ByVal lastIndex As Integer, ByVal divisor As Double, ByRef source As DesignModel.LookType(), ByRef target As DesignModel.LookType())
        ' Like CloneWithBfeSpending, but BE comes from BFH.
        For index As Integer = 0 To lastIndex : target(index) = source(index).Clone : target(index).Sides = 1.0# : target(index).TestAlpha = target(index).TestBeta / divisor : target(index).AlternativeHypo = 2 : target(index).BE = target(index).BFH.Clone : Next
    End Sub
    ''' <summary>
    ''' Returns the number accrued by the elapsed time, capped at total once accrual has ended.
    ''' </summary>
    Private Function ComputeStageAlpha(ByVal total As Double, ByRef timeFraction As Double, ByRef accrualTime As Double, ByRef studyTime As Double, ByRef shapeMode As Integer, ByRef shapeParam As Double, ByRef shapeValue As Double) As Double
        Dim elapsed As Double = timeFraction * studyTime : Dim fullTerm As Double : Dim partTerm As Double : Dim shape As Double
        If shapeMode = 0 Then shape = Calculator.GetAccrualShape(accrualTime, shapeParam) Else shape = shapeValue
        If elapsed >= accrualTime Then Return total
        ' Uniform accrual: with a total of 100, an accrual time of 10 and an elapsed time of 4,
        ' the result is 40.
        If shape = 0.0# Then Return 1.0# / accrualTime * elapsed * total
        ' For a nonzero shape, the accrued fraction is (1-e^(-s·t))/(1-e^(-s·A)).
        partTerm = 1 - System.Math.Exp(-(shape * elapsed))
        ' An elapsed time of zero makes the function return the -1.7E+308 sentinel rather than 0.
        If elapsed <> 0.0# Then fullTerm = 1 - System.Math.Exp(-(shape * accrualTime)) Else fullTerm = -1.7E+308
        If fullTerm <> -1.7E+308 Then Return total * (partTerm / fullTerm) Else Return -1.7E+308
    End Function
    ''' <summary>
    ''' Computes information per unit of hazard under exponential events with dropout, then returns
    ''' sampleSize divided by that information. Accrual ends at the earlier of accrualTime and
    ''' studyTime.
    ''' </summary>
    Private Function ComputeInformationRatio(ByVal hazard As Double, ByVal sampleSize As Double, ByRef dropoutRate As Double, ByRef accrualTime As Double, ByRef studyTime As Double, ByRef shapeMode As Integer, ByRef shapeParam As Double, ByRef shapeValue As Double) As Double
        Dim accrualSpan As Double = accrualTime : If accrualSpan > studyTime Then accrualSpan = studyTime
        Dim accrualTerm As Double : Dim totalRate As Double : Dim rateDifference As Double : Dim scale As Double : Dim growth As Double, shape As Double
        If shapeMode = 0 Then shape = Calculator.GetAccrualShape(accrualSpan, shapeParam) Else shape = shapeValue
        Dim correction As Double : Dim information As Double
        If shape <> 0.0# Then
            scale = hazard * shape * System.Math.Exp(-(hazard + dropoutRate) * studyTime) : growth = 1 - System.Math.Exp((hazard + dropoutRate - shape) * accrualSpan) : accrualTerm = 1 - System.Math.Exp(-shape * accrualSpan) : totalRate = hazard + dropoutRate : rateDifference = hazard + dropoutRate - shape
            ' If any denominator is zero, information stays 0, and the function returns 0.
            If accrualTerm <> 0.0# And totalRate <> 0.0# And rateDifference <> 0.0# Then
                correction = scale * growth / (accrualTerm * totalRate * rateDifference)
                information = hazard * hazard / (hazard / totalRate + correction)
            End If
        Else
            ' Uniform-accrual form of the same correction, where the accrual term is the span
            ' itself.
            scale = hazard * System.Math.Exp(-(hazard + dropoutRate) * studyTime) : growth = 1 - System.Math.Exp((hazard + dropoutRate) * accrualSpan) : accrualTerm = accrualSpan : totalRate = hazard + dropoutRate : rateDifference = hazard + dropoutRate
            If accrualTerm <> 0.0# And totalRate <> 0.0# And rateDifference <> 0.0# Then
                correction = scale * growth / (accrualTerm * totalRate * rateDifference)
                information = hazard * hazard / (hazard / totalRate + correction)
            End If
        End If
        ' With an information of 2 and a sampleSize of 100, the ratio 0.02 is inverted to 50.
        ' Non-positive ratios are returned unchanged.
        Dim result As Double = information / sampleSize : If result > 0.0# Then result = 1.0# / result
        Return result
    End Function
End Module
