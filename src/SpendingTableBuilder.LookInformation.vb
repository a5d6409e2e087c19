' Sets up per-stage working values, derives information levels for each look of a design, and
' builds adjusted copies of look arrays. ComputeInformation calls ComputeSpendingProbability to
' scale the stage-0 sizes N1 and N2 to each look's elapsed time, then ComputeInfoRatio for the
' information at that time and at the full sample. The five copy routines clone source elements
' into target; four of them switch to one-sided settings and divide the test level, and three also
' replace BE with a cloned spending function. In both calculations the rate comes from
' Calculator.ComputeRate when rateFixed is 0, otherwise from fixedRate.
Partial Module SpendingTableBuilder

    Private Sub InitializeStage(ByRef counterA As Integer, ByRef counterB As Integer, ByRef column As Integer, _
    ByRef lowerValue As Double, ByRef upperValue As Double, ByRef value1 As Double, ByRef value2 As Double, _
    ByRef value6 As Double, ByRef unusedJ As Double, ByRef unusedK As Double, ByRef value3 As Double, _
    ByRef value4 As Double, ByRef value5 As Double, ByRef value5Copy As Double, ByRef settings(,) As Double, _
    ByRef complement As Double, ByRef options As PanelObjects.SettingsSetQ)

        ' Resets both counters and reads rows 1 to 6 of the chosen settings column; lowerValue and
        ' upperValue both start at -1.7E+308, the same marker value the functions below return.
        counterA = 0
        counterB = 0
        value1 = settings(1, column)
        value2 = settings(2, column)
        value3 = settings(3, column)
        value4 = settings(4, column)
        value5 = MathHelper.AbsValue(settings(5, column))
        ' Floors value5 at 1, so if MathHelper.AbsValue gives 0.3, value5 and value5Copy become 1,
        ' while 3 is kept.
        If value5 < 1 Then
            value5 = 1
        End If
        value5Copy = value5
        value6 = Math.Abs(settings(6, column))
        complement = 1 - value4
        lowerValue = -1.7E+308
        upperValue = -1.7E+308
    End Sub

    Private Sub ComputeInformation(ByRef look As DesignModel.LookType, ByRef unusedB As Integer, _
    ByRef dropRate As Double, ByRef unusedE As Double, ByRef accrualTime As Double, ByRef totalTime As Double, _
    ByRef rateFixed As Integer, ByRef accrualParam As Double, ByRef fixedRate As Double)

        ' New Double(n) {} has n+1 slots, so indices 0 to NumStages exist; slot 0 of InfoMaxVal is
        ' filled only after the loop.
        look.InfoVal = New Double(look.NumStages) {}
        look.InfoMaxVal = New Double(look.NumStages) {}
        For k As Integer = 1 To look.NumStages
            ' N1(0) and N2(0) hold the full-study values; each look k gets them scaled by how much
            ' accrual has happened by InfoPropsActTime(k) times totalTime.
            look.N1(k) = ComputeSpendingProbability(look.N1(0), look.InfoPropsActTime(k), accrualTime, totalTime, rateFixed, accrualParam, fixedRate)
            look.N2(k) = ComputeSpendingProbability(look.N2(0), look.InfoPropsActTime(k), accrualTime, totalTime, rateFixed, accrualParam, fixedRate)
            ' Uses N1(0) and the full totalTime, so InfoMaxVal is the same for every k, which is
            ' why the last one can be copied into slot 0.
            look.InfoMaxVal(k) = ComputeInfoRatio(look.Mean2Design, look.N1(0), dropRate, accrualTime, totalTime, rateFixed, accrualParam, fixedRate)
            look.InfoVal(k) = ComputeInfoRatio(look.Mean2Design, look.N1(k), dropRate, accrualTime, look.InfoPropsActTime(k) * totalTime, rateFixed, accrualParam, fixedRate)
            ' When the maximum is 0, InfoPropsAct(k) keeps whatever value it already held.
            If look.InfoMaxVal(k) <> 0 Then
                look.InfoPropsAct(k) = look.InfoVal(k) / look.InfoMaxVal(k)
            End If
            look.TimeVal(k) = look.InfoPropsActTime(k) * totalTime
        Next
        look.InfoMaxVal(0) = look.InfoMaxVal(look.NumStages)
    End Sub

    Private Sub CopyLookTypes(ByVal upper As Integer, ByVal divisor As Double, _
    ByRef source() As DesignModel.LookType, ByRef target() As DesignModel.LookType)

        ' Runs 0 to upper inclusive, so both arrays need at least upper+1 elements; divisor is not
        ' used here.
        For f As Integer = 0 To upper
            target(f) = CType(source(f).Clone(), DesignModel.LookType)
        Next
    End Sub

    Private Sub CopyOneSided(ByVal upper As Integer, ByVal divisor As Double, _
    ByRef source() As DesignModel.LookType, ByRef target() As DesignModel.LookType)

        For f As Integer = 0 To upper
            target(f) = CType(source(f).Clone(), DesignModel.LookType)
            target(f).Sides = 1
            ' Divides the level by divisor, e.g. 0.05 with divisor 2 becomes 0.025.
            target(f).TestAlpha = target(f).TestAlpha / divisor
            target(f).AlternativeHypo = 2
        Next
    End Sub

    Private Sub CopyAlphaSpending(ByVal upper As Integer, ByVal divisor As Double, _
    ByRef source() As DesignModel.LookType, ByRef target() As DesignModel.LookType)

        For f As Integer = 0 To upper
            target(f) = CType(source(f).Clone(), DesignModel.LookType)
            target(f).Sides = 1
            target(f).TestAlpha = target(f).TestAlpha / divisor
            target(f).AlternativeHypo = 2
            target(f).BE = CType(target(f).BH.Clone(), DesignModel.SpendingFnType)
        Next
    End Sub

    Private Sub CopyBetaSpendingFE(ByVal upper As Integer, ByVal divisor As Double, _
    ByRef source() As DesignModel.LookType, ByRef target() As DesignModel.LookType)

        For f As Integer = 0 To upper
            target(f) = CType(source(f).Clone(), DesignModel.LookType)
            target(f).Sides = 1
            ' The beta copies put TestBeta, not TestAlpha, into TestAlpha, e.g. 0.2 with divisor 2
            ' gives 0.1.
            target(f).TestAlpha = target(f).TestBeta / divisor
            target(f).AlternativeHypo = 2
            target(f).BE = CType(target(f).BFE.Clone(), DesignModel.SpendingFnType)
        Next
    End Sub

    Private Sub CopyBetaSpendingFH(ByVal upper As Integer, ByVal divisor As Double, _
    ByRef source() As DesignModel.LookType, ByRef target() As DesignModel.LookType)

        For f As Integer = 0 To upper
            target(f) = CType(source(f).Clone(), DesignModel.LookType)
            target(f).Sides = 1
            target(f).TestAlpha = target(f).TestBeta / divisor
            target(f).AlternativeHypo = 2
            target(f).BE = CType(target(f).BFH.Clone(), DesignModel.SpendingFnType)
        Next
    End Sub

    Private Function ComputeSpendingProbability(ByVal baseValue As Double, ByRef timeFraction As Double, _
    ByRef accrualTime As Double, ByRef totalTime As Double, ByRef rateFixed As Integer, _
    ByRef accrualParam As Double, ByRef fixedRate As Double) As Double

        Dim elapsed As Double = timeFraction * totalTime
        Dim fullPart, partPart, rate As Double
        If rateFixed = 0 Then
            rate = Calculator.ComputeRate(accrualTime, accrualParam)
        Else
            rate = fixedRate
        End If
        Dim result As Double
        ' Once elapsed time reaches the accrual period, the whole baseValue is returned.
        If elapsed >= accrualTime Then
            result = baseValue
        ElseIf rate = 0 Then
            ' With zero rate accrual is uniform: accrualTime 2, elapsed 1 and baseValue 100 give
            ' 50.
            result = 1 / accrualTime * elapsed * baseValue
        Else
            ' With nonzero rate the accrued share is (1 - e^(-rate*elapsed)) / (1 -
            ' e^(-rate*accrualTime)).
            partPart = 1 - Math.Exp(-rate * elapsed)
            ' At elapsed 0 the -1.7E+308 marker is returned instead of 0, because fullPart is set
            ' to the marker.
            If elapsed <> 0 Then
                fullPart = 1 - Math.Exp(-rate * accrualTime)
            Else
                fullPart = -1.7E+308
            End If
            If fullPart <> -1.7E+308 Then
                result = partPart / fullPart * baseValue
            Else
                result = -1.7E+308
            End If
        End If
        Return result
    End Function

    Private Function ComputeInfoRatio(ByVal hazard As Double, ByVal sampleSize As Double, ByRef dropRate As Double, _
    ByRef accrualTime As Double, ByRef totalTime As Double, ByRef rateFixed As Integer, _
    ByRef accrualParam As Double, ByRef fixedRate As Double) As Double

        Dim accrual As Double = accrualTime
        ' Caps accrual at totalTime, so a look before accrual ends treats the elapsed time as the
        ' whole accrual period.
        If accrual > totalTime Then
            accrual = totalTime
        End If
        Dim denom1, denom2, denom3, factor, expPart, rate As Double
        If rateFixed = 0 Then
            rate = Calculator.ComputeRate(accrual, accrualParam)
        Else
            rate = fixedRate
        End If
        Dim correction, information As Double
        If rate <> 0 Then
            factor = hazard * rate * Math.Exp(-(hazard + dropRate) * totalTime)
            expPart = 1 - Math.Exp((hazard + dropRate - rate) * accrual)
            denom1 = 1 - Math.Exp(-rate * accrual)
            denom2 = hazard + dropRate
            denom3 = hazard + dropRate - rate
            ' If any denominator is 0, information stays 0 and the function returns 0 divided by
            ' sampleSize without inverting it.
            If denom1 <> 0 And denom2 <> 0 And denom3 <> 0 Then
                correction = factor * expPart / (denom1 * denom2 * denom3)
                information = hazard * hazard / (hazard / denom2 + correction)
            End If
        Else
            factor = hazard * Math.Exp(-(hazard + dropRate) * totalTime)
            expPart = 1 - Math.Exp((hazard + dropRate) * accrual)
            denom1 = accrual
            denom2 = hazard + dropRate
            denom3 = hazard + dropRate
            If denom1 <> 0 And denom2 <> 0 And denom3 <> 0 Then
                correction = factor * expPart / (denom1 * denom2 * denom3)
                information = hazard * hazard / (hazard / denom2 + correction)
            End If
        End If
        ' Inverts only a positive ratio, so a normal result is sampleSize divided by information.
        Dim ratio As Double = information / sampleSize
        If ratio > 0 Then
            ratio = 1 / ratio
        End If
        Return ratio
    End Function

End Module
