' Unpacks one column of a numeric table into the inputs of a two-group, multi-stage design. It
' then fills per-stage significance values from index 0 and derives per-stage information and
' degrees of freedom. Cloning helpers produce one-sided copies of look records for the boundary
' calculations. ComputeInformationValues reads Sig1K and Sig2K for stages 1 to NumStages, which
' CopyFirstStageSignificance fills from index 0.
Partial Module BoundaryReport8
    Private Sub LoadStageValues(ByRef counter1 As Integer, ByRef counter2 As Integer, ByRef column As Integer, ByRef lowerLimit As Double, ByRef upperLimit As Double, ByRef firstValue As Double, ByRef secondValue As Double, ByRef ninthValue As Double, ByRef sigma1 As Double, ByRef sigma2 As Double, ByRef fifthValue As Double, ByRef power As Double, ByRef sampleSize1 As Double, ByRef sampleSize2 As Double, ByRef values As Double(,), ByRef beta As Double, ByRef settings As PanelObjects.SettingsSetQ)

        ' The two counters are output parameters, and this routine only ever resets them to zero.
        counter1 = 0
        counter2 = 0

        firstValue = values(1, column)
        secondValue = values(2, column)
        sigma1 = values(3, column)
        ' When sigmas are equal, row 4 of the caller's table is also overwritten, so the table
        ' stays consistent with the sigmas used here.
        If settings.EqualSigmas <> 0 Then
            sigma2 = sigma1
            values(4, column) = sigma2
        Else
            sigma2 = values(4, column)
        End If
        fifthValue = values(5, column)
        power = values(6, column)

        ' UseR sets how row 8 is read: 0 as the second group's size, 1 as a ratio to the first,
        ' and 2 as a percentage. For example, with UseR 1, row 7 of 20 and row 8 of 1.5 give a
        ' second size of 30.
        Select Case settings.UseR
            Case 0
                sampleSize1 = MathHelper.AbsValue(values(7, column))
                If sampleSize1 < 1.0# Then
                    sampleSize1 = 1.0#
                End If
                sampleSize2 = MathHelper.AbsValue(values(8, column))

            Case 1
                sampleSize1 = MathHelper.AbsValue(values(7, column))
                If sampleSize1 < 1.0# Then
                    sampleSize1 = 1.0#
                End If
                sampleSize2 = System.Math.Abs(MathHelper.AbsValue(sampleSize1 * values(8, column)))

            Case 2
                ' With SolveFor 6, row 7 is a total and row 8 is the first group's percent of it.
                ' For example, 100 and 40 give sizes of 40 and 60.
                If settings.SolveFor = 6 Then
                    sampleSize1 = System.Math.Abs(MathHelper.AbsValue(MathHelper.AbsValue(values(7, column)) * values(8, column) / 100.0#))
                    If sampleSize1 < 1.0# Then
                        sampleSize1 = 1.0#
                    End If
                    sampleSize2 = System.Math.Abs(values(7, column) - sampleSize1)
                Else
                    sampleSize1 = MathHelper.AbsValue(values(7, column))
                    If sampleSize1 < 1.0# Then
                        sampleSize1 = 1.0#
                    End If
                    ' Here row 7 is the first group's size and row 8 is its percentage of the
                    ' total. For example, 40 and 40 give a total of 100, so the second size is 60.
                    sampleSize2 = System.Math.Abs(MathHelper.AbsValue(sampleSize1 / (values(8, column) / 100.0#)) - sampleSize1)
                End If
        End Select

        ' Both sizes are floored at 1, so later divisions by sample size see at least 1.
        If sampleSize2 < 1.0# Then
            sampleSize2 = 1.0#
        End If
        ninthValue = System.Math.Abs(values(9, column))
        beta = 1.0# - power
        ' Both limits start at -1.7E+308, the low end of the Double range.
        lowerLimit = -1.7E+308
        upperLimit = -1.7E+308

    End Sub

    ''' <summary>
    ''' Index 0 is copied to stages 1 to NumStages, so each array needs at least NumStages+1
    ''' elements.
    ''' </summary>
    Private Sub CopyFirstStageSignificance(ByRef look As DesignModel.LookType)

        Dim numStages As Integer = look.NumStages
        For stage As Integer = 1 To numStages
            look.Sig1K(stage) = look.Sig1K(0)
            look.Sig2K(stage) = look.Sig2K(0)
        Next

        For stage As Integer = 1 To numStages
            look.Sig1Stg(stage) = look.Sig1K(0)
            look.Sig2Stg(stage) = look.Sig2K(0)
        Next

    End Sub

    Private Sub ComputeInformationValues(ByRef look As DesignModel.LookType, ByRef method As Integer)
        'calculates the information values
        'and degrees of freedom
        'per interim

        Dim denominator As Double
        Dim numerator As Double
        Dim variance1 As Double
        Dim variance2 As Double

        ' ReDim without Preserve discards earlier values, and leaves slots 0 to NumStages.
        ReDim look.InfoVal(look.NumStages)
        ReDim look.InfoMaxVal(look.NumStages)
        ReDim look.df(look.NumStages)

        For i As Integer = 1 To look.NumStages

            ' Index 0 holds the full sample size. For example, N1(0)=100 with proportion 0.5 gives
            ' 50 at that stage.
            look.N1(i) = look.N1(0) * look.InfoPropsAct(i)
            look.N2(i) = look.N2(0) * look.InfoPropsAct(i)

            ' Maximum information uses the full sizes with that stage's sigmas, and InfoVal scales
            ' it by the stage proportion.
            look.InfoMaxVal(i) = ComputeInverseVariance(look.Sig1K(i), look.Sig2K(i), look.N1(0), look.N2(0), method)
            look.InfoVal(i) = look.InfoPropsAct(i) * look.InfoMaxVal(i)

            If method = 0 Then 'Approximativ

                ' Each group needs at least 2, because the formula divides by n-1. Otherwise df is
                ' left as 0.
                If look.N1(i) >= 2 And look.N2(i) >= 2 Then
                    variance1 = look.Sig1K(i) * look.Sig1K(i) / look.N1(i)
                    variance2 = look.Sig2K(i) * look.Sig2K(i) / look.N2(i)
                    numerator = (variance1 + variance2) * (variance1 + variance2)
                    denominator = variance1 * variance1 / (look.N1(i) - 1.0#) + variance2 * variance2 / (look.N2(i) - 1.0#)
                    look.df(i) = numerator / denominator
                Else
                    look.df(i) = 0
                End If
            Else 'Exact
                ' The pooled-variance degrees of freedom are n1+n2-2.
                look.df(i) = look.N1(i) + look.N2(i) - 2.0#
            End If

        Next i

        ' Slot 0 ends up holding the last stage's maximum information.
        look.InfoMaxVal(0) = look.InfoMaxVal(look.NumStages)

    End Sub

    ''' <summary>
    ''' Elements 0 to lastIndex are cloned, so the target needs at least lastIndex+1 slots.
    ''' </summary>
    Private Sub CloneLookTypes(ByVal lastIndex As Integer, ByVal divisor As Double, ByRef source As DesignModel.LookType(), ByRef target As DesignModel.LookType())

        For i As Integer = 0 To lastIndex
            target(i) = source(i).Clone
        Next

    End Sub

    Private Sub CloneLookTypesWithSides(ByVal lastIndex As Integer, ByVal divisor As Double, ByRef source As DesignModel.LookType(), ByRef target As DesignModel.LookType())

        For i As Integer = 0 To lastIndex
            target(i) = source(i).Clone
            ' Each copy becomes one-sided, and its alpha is divided by divisor. For example, 0.05
            ' with divisor 2 gives 0.025.
            target(i).Sides = 1
            target(i).TestAlpha = target(i).TestAlpha / divisor
            target(i).AlternativeHypo = 2
        Next

    End Sub

    Private Sub CloneLookTypesWithSpending(ByVal lastIndex As Integer, ByVal divisor As Double, ByRef source As DesignModel.LookType(), ByRef target As DesignModel.LookType())

        For i As Integer = 0 To lastIndex
            target(i) = source(i).Clone
            target(i).Sides = 1
            target(i).TestAlpha = target(i).TestAlpha / divisor
            target(i).AlternativeHypo = 2
            ' BE takes a copy of BH.
            target(i).BE = target(i).BH.Clone
        Next

    End Sub

    Private Sub CloneLookTypesWithBetaSpending(ByVal lastIndex As Integer, ByVal divisor As Double, ByRef source As DesignModel.LookType(), ByRef target As DesignModel.LookType())

        For i As Integer = 0 To lastIndex
            target(i) = source(i).Clone
            target(i).Sides = 1
            ' Alpha is taken from TestBeta here, and BE from BFE.
            target(i).TestAlpha = target(i).TestBeta / divisor
            target(i).AlternativeHypo = 2
            target(i).BE = target(i).BFE.Clone
        Next

    End Sub

    Private Sub CloneLookTypesWithFutilitySpending(ByVal lastIndex As Integer, ByVal divisor As Double, ByRef source As DesignModel.LookType(), ByRef target As DesignModel.LookType())

        For i As Integer = 0 To lastIndex
            target(i) = source(i).Clone
            target(i).Sides = 1
            ' This matches the beta variant, except BE comes from BFH.
            target(i).TestAlpha = target(i).TestBeta / divisor
            target(i).AlternativeHypo = 2
            target(i).BE = target(i).BFH.Clone
        Next

    End Sub

    ''' <summary>
    ''' Method 0 sums each group's variance over its size. Otherwise the pooled variance is scaled
    ''' by 1/n1+1/n2. With sigmas of 1 and sizes of 10, both give 0.2, so the result is 5.
    ''' </summary>
    Private Function ComputeInverseVariance(ByVal sigma1 As Double, ByVal sigma2 As Double, ByVal n1 As Double, ByVal n2 As Double, ByVal method As Integer) As Double

        If method = 0 Then
            ComputeInverseVariance = sigma1 * sigma1 / n1 + sigma2 * sigma2 / n2
        Else
            ComputeInverseVariance = ((n1 - 1.0#) * sigma1 * sigma1 + (n2 - 1.0#) * sigma2 * sigma2) / (n1 + n2 - 2.0#)
            ComputeInverseVariance *= 1.0# / n1 + 1.0# / n2
        End If

        ' A zero or negative variance is returned unchanged, which avoids dividing by zero.
        If ComputeInverseVariance > 0 Then ComputeInverseVariance = 1.0# / ComputeInverseVariance

    End Function

End Module
