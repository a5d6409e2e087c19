' Derives per-stage group sizes, calendar times and statistical information for sequential looks,
' and builds one-sided copies of look arrays for alpha, beta or futility boundary runs.
' SetupBoundaryState reads one column of a design table into stage values and the sizes of two
' groups. ComputeInformation walks each stage: ComputeSpendingProbability scales the full sizes
' N1(0) and N2(0) down to the subjects accrued by that look's time, and ComputeInformationFraction
' turns sizes and hazards into information. A stage's information proportion is its own
' information divided by the full-study information. The look arrays it fills must already be
' sized to NumStages before ComputeInformation runs.
Partial Module BoundaryReport


    ''' <summary>
    ''' Reads column stage of designTable. Rows 1 to 4 give stage number, accrual time, posterior
    ''' probability and predictive power. Rows 5 and 6 give size inputs whose meaning depends on
    ''' SampleSizeMode. n1Size ends at least 1, and so does n2Size in every listed mode. A mode
    ''' other than 0, 1 or 2 leaves n2Size as it was passed in.
    ''' </summary>
    Private Sub SetupBoundaryState(ByRef sampleSize As Integer, ByRef sampleTotal As Integer, ByRef stage As Integer, ByRef minInfo As Double, ByRef maxInfo As Double, ByRef stageNumber As Double, ByRef accrualTime As Double, ByRef reserved1 As Double, ByRef reserved2 As Double, ByRef posteriorProb As Double, ByRef predictivePower As Double, ByRef n2Size As Double, ByRef n1Size As Double, ByRef designTable As Double(,), ByRef complement As Double, ByRef settings As PanelObjects.SettingsSetQ)
        sampleSize = 0 'SAMPLE SIZE INCREMENTALLY SET TO 0
        sampleTotal = 0

        stageNumber = designTable(1, stage)  'STAGE
        accrualTime = designTable(2, stage) 'TIME WHEN SUBJECTS ARE ACCRUING BUT HAVE NOT YET GOTTEN ENOUGH FOLLOW UP TIME
        posteriorProb = designTable(3, stage) 'Posterior Probability
        predictivePower = designTable(4, stage) 'Predictive Power

        Select Case settings.SampleSizeMode

            Case 0 'fixed sample N2 Equal population size
                n2Size = MathHelper.AbsValue(designTable(5, stage)) 'N2
                If n2Size < 1 Then n2Size = 1
                n1Size = MathHelper.AbsValue(designTable(6, stage)) 'N1
            Case 1 'fixed sample N2 Equal Inc
                n2Size = MathHelper.AbsValue(designTable(5, stage)) 'N2
                If n2Size < 1 Then n2Size = 1
                ' Row 6 is a ratio here: an N2 of 50 and a row 6 of 2 give n1Size 100.
                n1Size = Math.Abs(MathHelper.AbsValue(n2Size * designTable(6, stage)))    'n1
            Case 2 'fixed sample N1 Equal % total population
                If settings.DesignKind = 4 Then
                    ' Row 5 is the total and row 6 is group 2's percent of it. Entries 200 and 20
                    ' give n2Size 40, and the n1Size line then gives 160.
                    n2Size = Math.Abs(MathHelper.AbsValue(MathHelper.AbsValue(designTable(5, stage)) * designTable(6, stage) / 100))  'n2
                    If n2Size < 1 Then n2Size = 1
                    n1Size = Math.Abs(designTable(5, stage) - n2Size)
                Else
                    n2Size = MathHelper.AbsValue(designTable(5, stage)) 'N2
                    If n2Size < 1 Then n2Size = 1
                    ' Row 6 is group 2's percent of the total, so the total is n2Size divided by
                    ' that fraction. An N2 of 40 and 20 percent give a total of 200, so n1Size is
                    ' 160.
                    n1Size = Math.Abs(MathHelper.AbsValue(n2Size / (designTable(6, stage) / 100)) - n2Size)
                End If
        End Select
        ' This runs after every case, so even an unmatched SampleSizeMode leaves n1Size at least
        ' 1.
        If n1Size < 1 Then n1Size = 1
        complement = 1 - predictivePower
        ' -1.7E+308 marks a value not yet set. ComputeSpendingProbability returns the same value
        ' when it cannot scale a size.
        minInfo = -1.7E+308
        maxInfo = -1.7E+308

    End Sub

    '==========================================================
    'COMPUTES N(i), T(i) AND K(i)
    '==========================================================
    Private Sub ComputeInformation(ByRef look As DesignModel.LookType, ByRef lookIndex As Integer, ByRef loss1 As Double, ByRef loss2 As Double, ByRef accrualTime As Double, ByRef totalTime As Double, ByRef accrualMode As Integer, ByRef accrualShape As Double, ByRef accrualRate As Double)
        ' ReDim without Preserve clears both arrays to zero over indexes 0 to NumStages. N1, N2,
        ' InfoPropsActTime, InfoPropsAct and TimeVal are not resized here, so they must already
        ' hold at least NumStages+1 entries.
        ReDim look.InfoVal(look.NumStages)
        ReDim look.InfoMaxVal(look.NumStages)

        For index As Integer = 1 To look.NumStages
            ' Index 0 holds the full planned sizes. Each stage entry is the share of them accrued
            ' by the fraction InfoPropsActTime(index) of totalTime.
            look.N1(index) = ComputeSpendingProbability(look.N1(0), look.InfoPropsActTime(index), accrualTime, totalTime, accrualMode, accrualShape, accrualRate)
            look.N2(index) = ComputeSpendingProbability(look.N2(0), look.InfoPropsActTime(index), accrualTime, totalTime, accrualMode, accrualShape, accrualRate)

            ' Full-study information uses the full sizes at totalTime, so it is the same for every
            ' stage. After the loop it is copied to index 0.
            look.InfoMaxVal(index) = ComputeInformationFraction(look.Mean1Design, look.Mean2Design, look.N1(0), look.N2(0), loss1, loss2, accrualTime, totalTime, accrualMode, accrualShape, accrualRate)
            ' Stage information uses the accrued sizes and cuts follow-up off at the look's own
            ' calendar time.
            look.InfoVal(index) = ComputeInformationFraction(look.Mean1Design, look.Mean2Design, look.N1(index), look.N2(index), loss1, loss2, accrualTime, look.InfoPropsActTime(index) * totalTime, accrualMode, accrualShape, accrualRate)
            ' When full information is 0, the proportion is not written and keeps whatever the
            ' array already held.
            If Not look.InfoMaxVal(index) = 0 Then look.InfoPropsAct(index) = look.InfoVal(index) / look.InfoMaxVal(index)
            look.TimeVal(index) = look.InfoPropsActTime(index) * totalTime

        Next
        ' With NumStages 0 the loop is skipped, and this copies index 0 onto itself, leaving it 0.
        look.InfoMaxVal(0) = look.InfoMaxVal(look.NumStages)

    End Sub

    ''' <summary>
    ''' Copies entries 0 to count of source into target through Clone. target must have at least
    ''' count+1 slots.
    ''' </summary>
    Private Sub CloneLooks(ByVal count As Integer, ByVal factor As Double, ByRef source As DesignModel.LookType(), ByRef target As DesignModel.LookType())
        For index As Integer = 0 To count
            target(index) = DirectCast((source(index).Clone), DesignModel.LookType)
        Next

    End Sub

    ''' <summary>
    ''' Copies as CloneLooks does, then makes each look one-sided with AlternativeHypo 2 and
    ''' TestAlpha divided by factor. For example, a TestAlpha of 0.05 with factor 2 becomes 0.025.
    ''' </summary>
    Private Sub CloneWithAlpha(ByVal count As Integer, ByVal factor As Double, ByRef source As DesignModel.LookType(), ByRef target As DesignModel.LookType())
        For index As Integer = 0 To count
            target(index) = DirectCast((source(index).Clone), DesignModel.LookType)
            target(index).Sides = 1
            target(index).TestAlpha = target(index).TestAlpha / factor
            target(index).AlternativeHypo = 2
        Next
    End Sub


    Private Sub CloneWithAlphaSpending(ByVal count As Integer, ByVal factor As Double, ByRef source As DesignModel.LookType(), ByRef target As DesignModel.LookType())
        For index As Integer = 0 To count
            target(index) = DirectCast((source(index).Clone), DesignModel.LookType)
            target(index).Sides = 1
            target(index).TestAlpha = target(index).TestAlpha / factor
            target(index).AlternativeHypo = 2
            ' BE is replaced by a clone of BH, so BE now carries the BH spending function.
            target(index).BE = DirectCast((target(index).BH.Clone), DesignModel.SpendingFnType)
        Next

    End Sub


    Private Sub CloneWithBetaSpending(ByVal count As Integer, ByVal factor As Double, ByRef source As DesignModel.LookType(), ByRef target As DesignModel.LookType())
        For index As Integer = 0 To count
            target(index) = DirectCast((source(index).Clone), DesignModel.LookType)
            target(index).Sides = 1
            ' The test level comes from TestBeta rather than TestAlpha, so each copy tests at beta
            ' over factor, with BE taken from BFE.
            target(index).TestAlpha = target(index).TestBeta / factor
            target(index).AlternativeHypo = 2
            target(index).BE = DirectCast((target(index).BFE.Clone), DesignModel.SpendingFnType)
        Next

    End Sub

    Private Sub CloneWithFutilitySpending(ByVal count As Integer, ByVal factor As Double, ByRef source As DesignModel.LookType(), ByRef target As DesignModel.LookType())
        For index As Integer = 0 To count
            target(index) = DirectCast((source(index).Clone), DesignModel.LookType)
            target(index).Sides = 1
            target(index).TestAlpha = target(index).TestBeta / factor
            target(index).AlternativeHypo = 2
            ' This differs from CloneWithBetaSpending only in taking BE from BFH instead of BFE.
            target(index).BE = DirectCast((target(index).BFH.Clone), DesignModel.SpendingFnType)
        Next

    End Sub


    ''' <summary>
    ''' Returns how many of the baseSize subjects are expected to be enrolled by time
    ''' infoProportion*totalTime. Enrolment is full once that time reaches accrualTime and linear
    ''' when the rate is 0. Otherwise it follows a truncated exponential curve, scaled so the count
    ''' reaches baseSize at accrualTime.
    ''' </summary>
    Private Function ComputeSpendingProbability(ByVal baseSize As Double, ByRef infoProportion As Double, ByRef accrualTime As Double, ByRef totalTime As Double, ByRef accrualMode As Integer, ByRef accrualShape As Double, ByRef accrualRate As Double) As Double
        Dim accruedFraction, result, elapsed, rate As Double

        elapsed = infoProportion * totalTime

        If accrualMode = 0 Then
            ' Mode 0 derives the rate from the accrual time and shape; any other mode uses the
            ' given rate directly.
            rate = Calculator.ComputeAccrualRate(accrualTime, accrualShape)
        Else
            rate = accrualRate
        End If
        'CALCULATES PROPORTION OF INFO AVAILABLE AT TIME AFTER ACCRUMENT HAS STOPED AND SUBJECTS HAVE NOT YET GOT ENOUGH FOLLOW UP TIME
        If elapsed >= accrualTime Then
            result = baseSize
        ElseIf rate = 0 Then
            ' For uniform accrual, an accrualTime of 24, elapsed of 12 and baseSize of 100 give
            ' 50.
            result = 1 / accrualTime * elapsed * baseSize
        Else
            ' This is the share of the accrual curve passed by the elapsed time. The next steps
            ' reuse elapsed to hold the share passed by accrualTime.
            accruedFraction = 1 - System.Math.Exp(-rate * elapsed)
            If elapsed <> 0 Then
                elapsed = (1 - System.Math.Exp(-rate * accrualTime))
            Else
                ' An elapsed time of 0, with a nonzero rate and a positive accrualTime, yields the
                ' -1.7E+308 marker instead of a size.
                elapsed = -1.7E+308
            End If
            If elapsed <> -1.7E+308 Then
                ' Example: a rate of ln 2, elapsed of 1 and accrualTime of 2 give 0.5 over 0.75,
                ' so two thirds of baseSize.
                result = accruedFraction / elapsed * baseSize
            Else
                result = -1.7E+308
            End If
        End If

        Return result

    End Function

    ''' <summary>
    ''' Returns the information for comparing two groups with event hazards mean1 and mean2 and loss
    ''' hazards loss1 and loss2. size1 and size2 subjects are accrued over accrualTime and followed
    ''' to totalTime. For each group, mean/(mean+loss) plus the correction term is the chance that a
    ''' subject has an observed event, and mean squared over that chance is a per-subject variance.
    ''' The result is one over the sum of each variance divided by its size.
    ''' </summary>
    Private Function ComputeInformationFraction(ByVal mean1 As Double, ByVal mean2 As Double, ByVal size1 As Double, ByVal size2 As Double, ByRef loss1 As Double, ByRef loss2 As Double, ByRef accrualTime As Double, ByRef totalTime As Double, ByRef accrualMode As Integer, ByRef accrualShape As Double, ByRef accrualRate As Double) As Double
        Dim effectiveAccrual As Double = accrualTime
        ' Accrual cannot run past the end of follow-up, so it is capped at totalTime.
        If effectiveAccrual > totalTime Then effectiveAccrual = totalTime

        Dim accrualTerm, totalHazard, netHazard, scale, tailTerm, rate As Double
        If accrualMode = 0 Then
            rate = Calculator.ComputeAccrualRate(effectiveAccrual, accrualShape)
        Else
            rate = accrualRate
        End If

        Dim correction, info1, info2 As Double
        If rate <> 0 Then
            scale = mean1 * rate * System.Math.Exp(-(mean1 + loss1) * totalTime)
            tailTerm = 1 - System.Math.Exp((mean1 + loss1 - rate) * effectiveAccrual)
            accrualTerm = 1 - System.Math.Exp(-rate * effectiveAccrual)
            totalHazard = mean1 + loss1
            netHazard = mean1 + loss1 - rate
            ' A zero denominator skips this group and leaves its variance at 0, so only the other
            ' group's variance enters the sum.
            If accrualTerm <> 0 And totalHazard <> 0 And netHazard <> 0 Then
                correction = scale * tailTerm / (accrualTerm * totalHazard * netHazard)
                info1 = mean1 * mean1 / (mean1 / totalHazard + correction)
            End If
            scale = mean2 * rate * System.Math.Exp(-(mean2 + loss2) * totalTime)
            tailTerm = 1 - System.Math.Exp((mean2 + loss2 - rate) * effectiveAccrual)
            accrualTerm = 1 - System.Math.Exp(-rate * effectiveAccrual)
            totalHazard = mean2 + loss2
            netHazard = mean2 + loss2 - rate
            If accrualTerm <> 0 And totalHazard <> 0 And netHazard <> 0 Then
                correction = scale * tailTerm / (accrualTerm * totalHazard * netHazard)
                info2 = mean2 * mean2 / (mean2 / totalHazard + correction)
            End If
        Else
            ' A rate of zero means uniform accrual. The accrual term becomes the accrual length,
            ' and both hazard factors equal mean plus loss.
            scale = mean1 * System.Math.Exp(-(mean1 + loss1) * totalTime)
            tailTerm = 1 - System.Math.Exp((mean1 + loss1) * effectiveAccrual)
            accrualTerm = effectiveAccrual
            totalHazard = mean1 + loss1
            netHazard = mean1 + loss1
            If accrualTerm <> 0 And totalHazard <> 0 And netHazard <> 0 Then
                correction = scale * tailTerm / (accrualTerm * totalHazard * netHazard)
                info1 = mean1 * mean1 / (mean1 / totalHazard + correction)
            End If
            scale = mean2 * System.Math.Exp(-(mean2 + loss2) * totalTime)
            tailTerm = 1 - System.Math.Exp((mean2 + loss2) * effectiveAccrual)
            accrualTerm = effectiveAccrual
            totalHazard = mean2 + loss2
            netHazard = mean2 + loss2
            If accrualTerm <> 0 And totalHazard <> 0 And netHazard <> 0 Then
                correction = scale * tailTerm / (accrualTerm * totalHazard * netHazard)
                info2 = mean2 * mean2 / (mean2 / totalHazard + correction)
            End If
        End If

        Dim result As Double = (info1 / size1 + info2 / size2)
        ' Only a positive sum is inverted. When both groups are skipped, the sum is 0 and 0 is
        ' returned, which ComputeInformation treats as no full information.
        If result > 0 Then result = 1 / result

        Return result

    End Function

End Module
