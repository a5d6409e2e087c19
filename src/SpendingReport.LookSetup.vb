' Prepares per-look inputs for a staged design: it seeds search state from one column of a
' settings table, builds per-stage sample sizes and information proportions from an accrual model,
' and makes copies of look arrays recast as one-sided tests. ComputeStageInfo calls
' ComputeExitProbability for the sample size accrued at each look and ComputeInverseRatio for the
' information at that look and at study end, then stores their ratio. Both helpers pick the
' accrual shape the same way: mode 0 derives it from the accrual percent, any other mode uses the
' given shape, and a shape of 0 means uniform accrual.
Imports System.Math

Partial Module SpendingReport

    ''' <summary>
    ''' Rows 1 to 5 of the chosen column supply three parameters, the power and the step size, so
    ''' settingsTable needs at least those rows and column must be in range.
    ''' </summary>
    Private Sub InitializeSearchState(ByRef iteration As Integer, ByRef failures As Integer, ByRef column As Integer, ByRef lowValue As Double, ByRef highValue As Double, ByRef parameter1 As Double, ByRef parameter2 As Double, ByRef unused1 As Double, ByRef unused2 As Double, ByRef parameter3 As Double, ByRef power As Double, ByRef stepSize As Double, ByRef initialStep As Double, ByRef settingsTable As Double(,), ByRef beta As Double, ByRef options As PanelObjects.SettingsSetQ)
        iteration = 0
        failures = 0
        parameter1 = settingsTable(1, column)
        parameter2 = settingsTable(2, column)
        parameter3 = settingsTable(3, column)
        power = settingsTable(4, column)
        ' The step is the magnitude floored at 1, so -0.5 gives 1 and -3 gives 3.
        stepSize = MathHelper.AbsValue(settingsTable(5, column))
        If stepSize < 1 Then
            stepSize = 1
        End If

        initialStep = stepSize
        ' Power 0.9 gives beta 0.1.
        beta = 1 - power

        ' Both bounds start at the -1.7E+308 marker, the same value ComputeExitProbability returns
        ' when it has no size.
        lowValue = -1.7E+308
        highValue = -1.7E+308

    End Sub

    Private Sub ComputeStageInfo(ByRef look As DesignModel.LookType, ByRef stage As Integer, ByRef dropoutRate As Double, ByRef unused As Double, ByRef accrualTime As Double, ByRef totalTime As Double, ByRef accrualMode As Integer, ByRef accrualPercent As Double, ByRef accrualShape As Double)
        ' ReDim without Preserve drops earlier values, so both arrays restart at zero with
        ' NumStages + 1 slots; slot 0 is filled after the loop.
        ReDim look.InfoVal(look.NumStages)
        ReDim look.InfoMaxVal(look.NumStages)

        ' N1(0) and N2(0) hold the full sizes and are only read, so stages start at 1.
        For k As Integer = 1 To look.NumStages
            ' Sample size accrued by the time of this look
            look.N1(k) = ComputeExitProbability(look.N1(0), look.InfoPropsActTime(k), accrualTime, totalTime, accrualMode, accrualPercent, accrualShape)

            look.N2(k) = ComputeExitProbability(look.N2(0), look.InfoPropsActTime(k), accrualTime, totalTime, accrualMode, accrualPercent, accrualShape)

            ' Information at the end of the study
            look.InfoMaxVal(k) = ComputeInverseRatio(look.Mean2Design, look.N1(0), dropoutRate, accrualTime, totalTime, accrualMode, accrualPercent, accrualShape)
            ' Information at the time of this look
            look.InfoVal(k) = ComputeInverseRatio(look.Mean2Design, look.N1(k), dropoutRate, accrualTime, look.InfoPropsActTime(k) * totalTime, accrualMode, accrualPercent, accrualShape)

            ' Now convert the recorded full/orig info sizes into proportions
            If (look.InfoMaxVal(k) <> 0) Then
                ' When the end-of-study value is 0, InfoPropsAct(k) keeps its prior value;
                ' otherwise 40 at the look against 100 at the end gives 0.4.
                look.InfoPropsAct(k) = look.InfoVal(k) / look.InfoMaxVal(k)
            End If

            ' A time fraction of 0.5 with a total time of 24 gives 12.
            look.TimeVal(k) = look.InfoPropsActTime(k) * totalTime
        Next k

        ' With NumStages 0 the loop is skipped and slot 0 stays 0.
        look.InfoMaxVal(0) = look.InfoMaxVal(look.NumStages)
    End Sub

    ''' <summary>
    ''' Entries 0 through count are copied, so both arrays need count + 1 slots.
    ''' </summary>
    Private Sub CloneLookTypes(ByVal count As Integer, ByVal divisor As Double, ByRef source As DesignModel.LookType(), ByRef target As DesignModel.LookType())
        For f As Integer = 0 To count
            target(f) = CType(source(f).Clone(), DesignModel.LookType)
        Next
    End Sub

    ''' <summary>
    ''' A TestAlpha of 0.05 with divisor 2 becomes 0.025 on the clone; source(f) keeps its own
    ''' reference.
    ''' </summary>
    Private Sub CloneWithScaledAlpha(ByVal count As Integer, ByVal divisor As Double, ByRef source As DesignModel.LookType(), ByRef target As DesignModel.LookType())
        For f As Integer = 0 To count
            target(f) = CType(source(f).Clone(), DesignModel.LookType)
            target(f).Sides = 1
            target(f).TestAlpha = target(f).TestAlpha / divisor
            target(f).AlternativeHypo = 2
        Next
    End Sub

    Private Sub CloneWithScaledAlphaAndBoundary(ByVal count As Integer, ByVal divisor As Double, ByRef source As DesignModel.LookType(), ByRef target As DesignModel.LookType())
        For f As Integer = 0 To count
            target(f) = CType(source(f).Clone(), DesignModel.LookType)
            target(f).Sides = 1
            target(f).TestAlpha = target(f).TestAlpha / divisor
            target(f).AlternativeHypo = 2
            ' The clone's BE is replaced by a clone of its BH.
            target(f).BE = CType(target(f).BH.Clone(), DesignModel.SpendingFnType)
        Next
    End Sub

    Private Sub CloneWithScaledBetaAndFutilityBoundary(ByVal count As Integer, ByVal divisor As Double, ByRef source As DesignModel.LookType(), ByRef target As DesignModel.LookType())
        For f As Integer = 0 To count
            target(f) = CType(source(f).Clone(), DesignModel.LookType)
            target(f).Sides = 1
            ' The clone's TestAlpha is taken from TestBeta, so the one-sided test runs at the
            ' scaled beta, with BE taken from BFE.
            target(f).TestAlpha = target(f).TestBeta / divisor
            target(f).AlternativeHypo = 2
            target(f).BE = CType(target(f).BFE.Clone(), DesignModel.SpendingFnType)
        Next
    End Sub

    Private Sub CloneWithScaledBetaAndHarmBoundary(ByVal count As Integer, ByVal divisor As Double, ByRef source As DesignModel.LookType(), ByRef target As DesignModel.LookType())
        For f As Integer = 0 To count
            target(f) = CType(source(f).Clone(), DesignModel.LookType)
            target(f).Sides = 1
            target(f).TestAlpha = target(f).TestBeta / divisor
            target(f).AlternativeHypo = 2
            ' As above, but BE comes from BFH.
            target(f).BE = CType(target(f).BFH.Clone(), DesignModel.SpendingFnType)
        Next
    End Sub

    ''' <summary>
    ''' Returns the sample size accrued by the look time.
    ''' </summary>
    Private Function ComputeExitProbability(ByVal fullSize As Double, ByRef timeFraction As Double, ByRef accrualTime As Double, ByRef totalTime As Double, ByRef accrualMode As Integer, ByRef accrualPercent As Double, ByRef accrualShape As Double) As Double
        Dim elapsed As Double, normalizer As Double, accrued As Double, shape As Double

        ' Calendar time of this look
        elapsed = timeFraction * totalTime

        If accrualMode = 0 Then
            shape = Calculator.ComputeAccrualParameter(accrualTime, accrualPercent)
        Else
            shape = accrualShape
        End If

        ' At or after the end of accrual, no change
        If elapsed >= accrualTime Then
            ' This also covers an accrualTime of 0, so the uniform branch divides only when
            ' accrualTime exceeds elapsed; with accrualTime 12, totalTime 24 and fraction 0.25,
            ' elapsed is 6 and half of fullSize is returned.
            ComputeExitProbability = fullSize
        ElseIf shape = 0 Then
            ' Uniform accrual
            ComputeExitProbability = 1 / accrualTime * elapsed * fullSize
        Else
            ' The accrued share is (1 - e^(-shape*t)) / (1 - e^(-shape*accrualTime)), which
            ' reaches 1 at t = accrualTime.
            accrued = 1.0# - Exp(-shape * elapsed)

            If elapsed <> 0 Then
                normalizer = 1.0# - Exp(-shape * accrualTime)
            Else
                ' At time 0 with a nonzero shape no normalizer is formed and the -1.7E+308 marker
                ' is returned instead of a size.
                normalizer = -1.7E+308
            End If

            If normalizer <> -1.7E+308 Then
                ComputeExitProbability = (accrued / normalizer) * fullSize
            Else
                ComputeExitProbability = -1.7E+308
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns sampleSize divided by the information quantity built from hazard, dropout and
    ''' accrual.
    ''' </summary>
    Private Function ComputeInverseRatio(ByVal hazard As Double, ByVal sampleSize As Double, ByRef dropoutRate As Double, ByRef accrualTime As Double, ByRef time As Double, ByRef accrualMode As Integer, ByRef accrualPercent As Double, ByRef accrualShape As Double) As Double

        Dim info As Double, ds As Double, rate As Double, rateDiff As Double, k As Double, m As Double, y As Double
        Dim s0 As Double, d0 As Double

        ' Accrual time elapsed, at most the time of the look
        s0 = accrualTime
        ' With accrual over 12 and a look at 6, only 6 units of accrual count.
        If s0 > time Then
            s0 = time
        End If

        If accrualMode = 0 Then
            d0 = Calculator.ComputeAccrualParameter(s0, accrualPercent)
        Else
            d0 = accrualShape
        End If

        ' A nonzero shape takes the exponential-accrual form; the shape is derived from the
        ' clamped accrual time s0.
        If d0 <> 0 Then
            k = hazard * d0 * Exp(-(hazard + dropoutRate) * time)
            m = 1.0# - Exp((hazard + dropoutRate - d0) * s0)
            ds = 1.0# - Exp(-d0 * s0)
            rate = hazard + dropoutRate
            rateDiff = hazard + dropoutRate - d0
            ' If any denominator is 0, info stays 0 and the function returns 0.
            If Not (ds = 0.0#) And Not (rate = 0.0#) And Not (rateDiff = 0.0#) Then
                y = k * m / (ds * rate * rateDiff)
                info = hazard * hazard / (hazard / rate + y)
            End If
        Else
            ' Uniform accrual
            k = hazard * Exp(-(hazard + dropoutRate) * time)
            m = 1.0# - Exp((hazard + dropoutRate) * s0)
            ' Uniform accrual has no shape term, so the two rate factors are equal and ds is the
            ' clamped accrual time.
            ds = s0
            rate = hazard + dropoutRate
            rateDiff = hazard + dropoutRate
            If Not (ds = 0.0#) And Not (rate = 0.0#) And Not (rateDiff = 0.0#) Then
                y = k * m / (ds * rate * rateDiff)
                info = hazard * hazard / (hazard / rate + y)
            End If
        End If

        ' Get the reciprocal of the variance per subject
        ComputeInverseRatio = info / sampleSize
        ' Only a positive quotient is inverted, giving sampleSize / info; with sampleSize 0 and
        ' positive info the quotient is infinite and the result is 0.
        If ComputeInverseRatio > 0 Then
            ComputeInverseRatio = 1 / ComputeInverseRatio
        End If
    End Function

End Module
