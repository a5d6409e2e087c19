' Sets up one stage of a group sequential survival design. InitializeStage reads one column of a
' settings table into the stage's hazards, error rates, durations and ratio.
' ComputeStageInformation then fills each look's enrollment, information and calendar time, and
' the Copy routines clone look arrays into one-sided variants built around a chosen spending
' function. ComputeStageInformation uses ComputeSpentAlpha for how many subjects are enrolled at a
' given time and ComputeCombinedVariance for logrank information. Both take either a rate from
' Calculator.getR2 (accrualType 0) or the caller's r2, and each look needs NumStages, N1(0), N2(0)
' and InfoPropsActTime filled beforehand.
Option Strict Off
Option Explicit On

Partial Module GroupSequentialReport
    ''' <summary>
    ''' Rows 1 to 7 of the chosen settings column hold hazard1, hazard2, alpha, power, two duration
    ''' inputs and the ratio, with rows 5 and 6 read according to options.UseRKind. For a UseRKind
    ''' other than 0, 1 or 2, stageDuration and followUp keep their passed-in values, though
    ''' followUp is still floored at 1 below.
    ''' </summary>
    Private Sub InitializeStage(ByRef iteration As Integer, ByRef errorCode As Integer, ByRef column As Integer, ByRef lowerResult As Double, ByRef upperResult As Double, ByRef hazard1 As Double, ByRef hazard2 As Double, ByRef ratio As Double, ByRef reserved1 As Double, ByRef reserved2 As Double, ByRef alpha As Double, ByRef power As Double, ByRef stageDuration As Double, ByRef followUp As Double, ByRef settings(,) As Double, ByRef beta As Double, ByRef options As PanelObjects.SettingsSetQ)
        'This procedure initializes variables
        iteration = 0
        errorCode = 0
        hazard1 = settings(1, column)
        hazard2 = settings(2, column)
        alpha = settings(3, column)
        power = settings(4, column)

        Select Case options.UseRKind
            Case 0
                'Stage Duration and Loss Rate
                stageDuration = MathHelper.AbsValue(settings(5, column))
                If stageDuration < 1 Then
                    stageDuration = 1
                End If
                followUp = MathHelper.AbsValue(settings(6, column))
            Case 1
                'Stage Duration and Survival Proportion
                stageDuration = MathHelper.AbsValue(settings(5, column))
                If stageDuration < 1 Then
                    stageDuration = 1
                End If
                ' Row 6 acts as a multiplier of the stage duration here: duration 10 and row 6 of
                ' 0.5 give a follow-up of 5.
                followUp = Math.Abs(MathHelper.AbsValue(stageDuration * settings(6, column)))
            ' Row 6 is a percentage in this case. With SolveFor 4, stageDuration is that
            ' percentage of |row 5| and follow-up is the remainder, so 24 and 50 give 12 and 12.
            ' Otherwise row 5 is the duration and follow-up is duration/(row6/100) minus duration,
            ' so 12 and 40 give 30 - 12 = 18.
            Case 2
                'Total Events and Loss Rate
                If options.SolveFor = 4 Then
                    'Accrual Rate and Total Events
                    stageDuration = Math.Abs(MathHelper.AbsValue(MathHelper.AbsValue(settings(5, column)) * settings(6, column) / 100))
                    If stageDuration < 1 Then
                        stageDuration = 1
                    End If
                    followUp = Math.Abs(settings(5, column) - stageDuration)
                Else
                    'Events Per Year
                    stageDuration = MathHelper.AbsValue(settings(5, column))
                    If stageDuration < 1 Then
                        stageDuration = 1
                    End If
                    followUp = Math.Abs(MathHelper.AbsValue(stageDuration / (settings(6, column) / 100)) - stageDuration)
                End If
        End Select

        ' This floor follows every branch, so a follow-up below one time unit, including zero,
        ' becomes 1.
        If followUp < 1 Then
            followUp = 1
        End If

        ratio = Math.Abs(settings(7, column))

        beta = 1 - power

        'The calling program will already generate these values
        lowerResult = -1.7E+308
        ' -1.7E+308 is used as a not-yet-computed marker, the same value ComputeSpentAlpha returns
        ' when it cannot form its ratio.
        upperResult = -1.7E+308
    End Sub


    ''' <summary>
    ''' Each look must already have N1, N2, InfoPropsAct, InfoPropsActTime and TimeVal sized to at
    ''' least NumStages, since only the two information arrays are resized here.
    ''' </summary>
    Private Sub ComputeStageInformation(ByRef look As DesignModel.LookType, ByRef stage As Integer, ByRef lossHazard1 As Double, ByRef lossHazard2 As Double, ByRef accrualTime As Double, ByRef totalTime As Double, ByRef accrualType As Integer, ByRef accrualParameter As Double, ByRef r2 As Double)
        Dim index As Integer

        ' ReDim without Preserve discards earlier information values, so a repeat call recomputes
        ' them from scratch.
        ReDim look.InfoVal(look.NumStages)
        ReDim look.InfoMaxVal(look.NumStages)

        For index = 1 To look.NumStages
            ' Stage enrollment is the final group size scaled by the accrual pattern at the
            ' stage's calendar time, using the same accrual inputs for both groups.
            look.N1(index) = ComputeSpentAlpha(look.N1(0), look.InfoPropsActTime(index), accrualTime, totalTime, accrualType, accrualParameter, r2) 'code dependency -- all stages will have same enrollment rates
            look.N2(index) = ComputeSpentAlpha(look.N2(0), look.InfoPropsActTime(index), accrualTime, totalTime, accrualType, accrualParameter, r2)

            'information levels
            look.InfoMaxVal(index) = ComputeCombinedVariance(look.Mean1Design, look.Mean2Design, look.N1(0), look.N2(0), lossHazard1, lossHazard2, accrualTime, totalTime, accrualType, accrualParameter, r2)
            ' Interim information uses the stage's enrolled counts and cuts the analysis at
            ' InfoPropsActTime(index) * totalTime.
            look.InfoVal(index) = ComputeCombinedVariance(look.Mean1Design, look.Mean2Design, look.N1(index), look.N2(index), lossHazard1, lossHazard2, accrualTime, look.InfoPropsActTime(index) * totalTime, accrualType, accrualParameter, r2)

            ' A zero maximum, which ComputeCombinedVariance returns when neither group yields
            ' information, skips the proportion and leaves InfoPropsAct unchanged for that stage.
            If look.InfoMaxVal(index) Then
                look.InfoPropsAct(index) = look.InfoVal(index) / look.InfoMaxVal(index)
            End If

            look.TimeVal(index) = look.InfoPropsActTime(index) * totalTime
        Next index

        ' Index 0 carries the study-wide maximum, taken from the last stage.
        look.InfoMaxVal(0) = look.InfoMaxVal(look.NumStages)
    End Sub


    ''' <summary>
    ''' Replaces target entries 0 to lastIndex with the Clone result of the matching source entries,
    ''' so target must already have those slots.
    ''' </summary>
    Private Sub CopyLooks(ByVal lastIndex As Integer, ByVal divisor As Double, ByRef source() As DesignModel.LookType, ByRef target() As DesignModel.LookType)
        Dim index As Integer

        For index = 0 To lastIndex
            target(index) = CType(source(index).Clone, DesignModel.LookType)
        Next index
    End Sub


    ''' <summary>
    ''' After the clone, each copy becomes a one-sided test with AlternativeHypo 2 and TestAlpha
    ''' divided by divisor, so 0.05 with divisor 2 becomes 0.025.
    ''' </summary>
    Private Sub CopyOneSidedLooks(ByVal lastIndex As Integer, ByVal divisor As Double, ByRef source() As DesignModel.LookType, ByRef target() As DesignModel.LookType)
        Dim index As Integer

        For index = 0 To lastIndex
            target(index) = CType(source(index).Clone, DesignModel.LookType)
            target(index).Sides = 1
            target(index).TestAlpha = target(index).TestAlpha / divisor
            target(index).AlternativeHypo = 2
        Next index
    End Sub


    Private Sub CopyAlphaSpendingLooks(ByVal lastIndex As Integer, ByVal divisor As Double, ByRef source() As DesignModel.LookType, ByRef target() As DesignModel.LookType)
        Dim index As Integer

        For index = 0 To lastIndex
            target(index) = CType(source(index).Clone, DesignModel.LookType)
            target(index).Sides = 1
            target(index).TestAlpha = target(index).TestAlpha / divisor
            target(index).AlternativeHypo = 2
            ' BE is set from a clone of BH, so the copy's BE spending function follows the BH
            ' settings.
            target(index).BE = CType(target(index).BH.Clone, DesignModel.SpendingFnType)
        Next index
    End Sub


    Private Sub CopyBetaSpendingLooks(ByVal lastIndex As Integer, ByVal divisor As Double, ByRef source() As DesignModel.LookType, ByRef target() As DesignModel.LookType)
        Dim index As Integer

        For index = 0 To lastIndex
            target(index) = CType(source(index).Clone, DesignModel.LookType)
            target(index).Sides = 1
            ' TestAlpha takes the beta value here, so a routine that reads TestAlpha and BE from
            ' this copy works on the type II error, with BE taken from BFE.
            target(index).TestAlpha = target(index).TestBeta / divisor
            target(index).AlternativeHypo = 2
            target(index).BE = CType(target(index).BFE.Clone, DesignModel.SpendingFnType)
        Next index
    End Sub


    Private Sub CopyFutilitySpendingLooks(ByVal lastIndex As Integer, ByVal divisor As Double, ByRef source() As DesignModel.LookType, ByRef target() As DesignModel.LookType)
        Dim index As Integer

        For index = 0 To lastIndex
            target(index) = CType(source(index).Clone, DesignModel.LookType)
            target(index).Sides = 1
            ' Same as the beta variant, except BE is taken from BFH.
            target(index).TestAlpha = target(index).TestBeta / divisor
            target(index).AlternativeHypo = 2
            target(index).BE = CType(target(index).BFH.Clone, DesignModel.SpendingFnType)
        Next index
    End Sub



    ''' <summary>
    ''' Returns how many of totalN subjects are enrolled by calendar time timeProportion *
    ''' totalTime.
    ''' </summary>
    Private Function ComputeSpentAlpha(ByVal totalN As Double, ByRef timeProportion As Double, ByRef accrualTime As Double, ByRef totalTime As Double, ByRef accrualType As Integer, ByRef accrualParameter As Double, ByRef r2 As Double) As Double
        Dim currentTime As Double
        Dim denominator As Double
        Dim numerator As Double
        Dim rate As Double

        currentTime = timeProportion * totalTime

        If accrualType = 0 Then
            rate = Calculator.getR2(accrualTime, accrualParameter)
        Else
            rate = r2
        End If

        ' Once accrual is over, everyone is enrolled.
        If currentTime >= accrualTime Then
            ComputeSpentAlpha = totalN
        ElseIf rate = 0 Then
            ' With zero rate, accrual is uniform: accrualTime 10, time 4 and totalN 200 give 80.
            ComputeSpentAlpha = 1 / accrualTime * currentTime * totalN
        Else
            ' With a rate, enrollment follows a truncated exponential: rate 0.1, accrualTime 10,
            ' time 5 give 0.3935 / 0.6321 = 0.6225 of totalN, or about 124.5 of 200.
            numerator = 1 - Math.Exp(-rate * currentTime)

            If currentTime <> 0 Then
                denominator = 1 - Math.Exp(-rate * accrualTime)
            Else
                ' At time zero with a nonzero rate, the result is the -1.7E+308 marker rather than
                ' 0.
                denominator = -1.7E+308
            End If

            If denominator <> -1.7E+308 Then
                ComputeSpentAlpha = numerator / denominator * totalN
            Else
                ComputeSpentAlpha = -1.7E+308
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns 1/(info1/n1 + info2/n2), built from per-group values for exponential event hazards
    ''' hazard1 and hazard2 and loss hazards lossHazard1 and lossHazard2, evaluated at analysisTime.
    ''' </summary>
    Private Function ComputeCombinedVariance(ByVal hazard1 As Double, ByVal hazard2 As Double, ByVal n1 As Double, ByVal n2 As Double, ByRef lossHazard1 As Double, ByRef lossHazard2 As Double, ByRef accrualTime As Double, ByRef analysisTime As Double, ByRef accrualType As Integer, ByRef accrualParameter As Double, ByRef r2 As Double) As Double
        'Input:
        'n1 - Sample size at end of study for group 1
        'n2 - Sample size at end of study for group 2

        'This program calculates information for the logrank test

        Dim enrollTime As Double
        Dim denominator As Double
        Dim totalRate As Double
        Dim rateDifference As Double
        Dim numerator As Double
        Dim expTerm As Double
        Dim rate As Double
        Dim term As Double
        Dim info1 As Double
        Dim info2 As Double
        Dim total As Double
        enrollTime = accrualTime

        ' Enrollment cannot run past the analysis time, so an interim look uses only the window up
        ' to that point, and for accrualType 0 the rate is also derived from this shortened
        ' window.
        If enrollTime > analysisTime Then
            enrollTime = analysisTime
        End If

        If accrualType = 0 Then
            rate = Calculator.getR2(enrollTime, accrualParameter)
        Else
            rate = r2
        End If

        ' With Option Strict Off, any nonzero rate counts as True.
        If rate Then
            'calculate information for first group
            numerator = hazard1 * rate * Math.Exp(-(hazard1 + lossHazard1) * analysisTime)
            expTerm = 1 - Math.Exp((hazard1 + lossHazard1 - rate) * enrollTime)
            denominator = 1 - Math.Exp(-rate * enrollTime)
            totalRate = hazard1 + lossHazard1
            rateDifference = hazard1 + lossHazard1 - rate

            ' If any factor is zero the group is skipped and info1 stays 0, so it adds nothing to
            ' the total.
            If Not denominator = 0 And Not totalRate = 0 And Not rateDifference = 0 Then
                term = numerator * expTerm / (denominator * totalRate * rateDifference)
                ' hazard1/totalRate + term is the fraction of subjects whose event, rather than a
                ' loss, is seen by analysisTime under this accrual, so info1 is hazard1 squared
                ' over that fraction.
                info1 = hazard1 * hazard1 / (hazard1 / totalRate + term)
            End If

            'Calculate information for second group
            numerator = hazard2 * rate * Math.Exp(-(hazard2 + lossHazard2) * analysisTime)
            expTerm = 1 - Math.Exp((hazard2 + lossHazard2 - rate) * enrollTime)
            denominator = 1 - Math.Exp(-rate * enrollTime)
            totalRate = hazard2 + lossHazard2
            rateDifference = hazard2 + lossHazard2 - rate

            If Not denominator = 0 And Not totalRate = 0 And Not rateDifference = 0 Then
                term = numerator * expTerm / (denominator * totalRate * rateDifference)
                info2 = hazard2 * hazard2 / (hazard2 / totalRate + term)
            End If
        Else
            'calculate information for first group
            numerator = hazard1 * Math.Exp(-(hazard1 + lossHazard1) * analysisTime)
            expTerm = 1 - Math.Exp((hazard1 + lossHazard1) * enrollTime)
            denominator = enrollTime
            totalRate = hazard1 + lossHazard1
            rateDifference = hazard1 + lossHazard1

            If Not denominator = 0 And Not totalRate = 0 And Not rateDifference = 0 Then
                term = numerator * expTerm / (denominator * totalRate * rateDifference)
                info1 = hazard1 * hazard1 / (hazard1 / totalRate + term)
            End If

            'calculate information for second group
            numerator = hazard2 * Math.Exp(-(hazard2 + lossHazard2) * analysisTime)
            expTerm = 1 - Math.Exp((hazard2 + lossHazard2) * enrollTime)
            denominator = enrollTime
            totalRate = hazard2 + lossHazard2
            rateDifference = hazard2 + lossHazard2

            If Not denominator = 0 And Not totalRate = 0 And Not rateDifference = 0 Then
                term = numerator * expTerm / (denominator * totalRate * rateDifference)
                info2 = hazard2 * hazard2 / (hazard2 / totalRate + term)
            End If
        End If

        ' If both groups gave 0, the total stays 0 and is returned as 0 instead of being inverted.
        total = info1 / n1 + info2 / n2
        If total > 0 Then
            total = 1 / total
        End If

        ComputeCombinedVariance = total
    End Function


End Module
