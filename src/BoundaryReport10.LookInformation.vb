' Reads one design column of the matrix x into proportions, alpha, power and two group sizes,
' turns those sizes into per-stage information for a look, and builds altered copies of look
' arrays for one-sided runs. ExtractDesignParameters derives n1 and n2 by the mode in
' settings.UseR. ComputeStageInformation scales the base sizes at index 0 by each stage's
' InfoPropsAct and calls ComputeInformation for the inverse variance. The CloneStages variants
' clone looks 0 through count and then override sidedness, test level and the BE spending
' function. NumStages, InfoPropsAct, N1 and N2 must be filled and sized before
' ComputeStageInformation runs.
Partial Module BoundaryReport10
    ''' <summary>
    ''' Rows 1 to 7 of column col supply p1, p2, alpha, power, a size value, a second size or ratio
    ''' value, and extraParam.
    ''' </summary>
    Private Sub ExtractDesignParameters(ByRef iterations As Integer, ByRef errorCode As Integer, ByRef col As Integer, ByRef lowerLimit As Double, ByRef upperLimit As Double, ByRef p1 As Double, ByRef p2 As Double, ByRef extraParam As Double, ByRef reserved1 As Double, ByRef reserved2 As Double, ByRef alpha As Double, ByRef power As Double, ByRef n1 As Double, ByRef n2 As Double, ByRef x As Double(,), ByRef beta As Double, ByRef settings As PanelObjects.SettingsSetQ)

        iterations = 0
        errorCode = 0

        p1 = x(1, col)
        p2 = x(2, col)
        alpha = x(3, col)
        power = x(4, col)

        ' UseR decides how row 6 is read: as the second size (0), as a multiplier on n1 (1), or as
        ' a percentage (2).
        Select Case settings.UseR
            Case 0

                n1 = MathHelper.AbsValue(x(5, col))
                If n1 < 1 Then
                    n1 = 1
                End If
                n2 = MathHelper.AbsValue(x(6, col))

            Case 1

                n1 = MathHelper.AbsValue(x(5, col))
                If n1 < 1 Then
                    n1 = 1
                End If
                n2 = Math.Abs(MathHelper.AbsValue(n1 * x(6, col)))

            Case 2

                If settings.SolveFor = 4 Then

                    ' With SolveFor 4, row 5 acts as the total and row 6 as group 1's percentage
                    ' of it, and n2 is whatever remains of the total.
                    n1 = Math.Abs(MathHelper.AbsValue(MathHelper.AbsValue(x(5, col)) * x(6, col) / 100))
                    If n1 < 1 Then
                        n1 = 1
                    End If
                    n2 = Math.Abs(x(5, col) - n1)

                Else

                    n1 = MathHelper.AbsValue(x(5, col))
                    If n1 < 1 Then
                        n1 = 1
                    End If
                    ' Otherwise row 5 is n1 and row 6 is n1's percentage of the total, so the
                    ' total n1/(x6/100) minus n1 gives n2.
                    n2 = Math.Abs(MathHelper.AbsValue(n1 / (x(6, col) / 100)) - n1)

                End If

        End Select

        ' n2 is floored at 1 whatever the UseR branch.
        If n2 < 1 Then
            n2 = 1
        End If

        extraParam = Math.Abs(x(7, col))
        ' For example, power 0.9 gives beta 0.1.
        beta = 1 - power
        ' Both limits start at -1.7E+308, the same sentinel that ComputeInformation returns for
        ' non-positive information.
        lowerLimit = -1.7E+308
        upperLimit = -1.7E+308

    End Sub
    ''' <summary>
    ''' InfoMaxVal is the same full-sample information for every stage, and InfoVal is that value
    ''' times the stage's proportion, so a maximum of 50 and a proportion of 0.4 give 20.
    ''' </summary>
    Private Sub ComputeStageInformation(ByRef look As DesignModel.LookType, ByRef method As Integer)

        ' ReDim without Preserve resets both arrays to zeros, so InfoVal(0) stays 0.
        ReDim look.InfoVal(look.NumStages)
        ReDim look.InfoMaxVal(look.NumStages)

        For stage As Integer = 1 To look.NumStages

            look.N1(stage) = look.N1(0) * look.InfoPropsAct(stage)
            look.N2(stage) = look.N2(0) * look.InfoPropsAct(stage)
            look.InfoMaxVal(stage) = ComputeInformation(look.Mean1Design, look.Mean2Design,
                                                                look.N1(0), look.N2(0), method)
            look.InfoVal(stage) = look.InfoPropsAct(stage) * look.InfoMaxVal(stage)

        Next stage
        ' When NumStages is 0 the loop does not run, and this copies index 0 onto itself, leaving
        ' it 0.
        look.InfoMaxVal(0) = look.InfoMaxVal(look.NumStages)

    End Sub
    ''' <summary>
    ''' target must have slots for indexes 0 through count.
    ''' </summary>
    Private Sub CloneStages(ByVal count As Integer, ByVal divisor As Double, ByRef source As DesignModel.LookType(), ByRef target As DesignModel.LookType())

        For index As Integer = 0 To count

            target(index) = CType(source(index).Clone(), DesignModel.LookType)

        Next index

    End Sub
    ''' <summary>
    ''' TestAlpha 0.05 with divisor 2 becomes 0.025 in each copy.
    ''' </summary>
    Private Sub CloneStagesOneSided(ByVal count As Integer, ByVal divisor As Double, ByRef source As DesignModel.LookType(), ByRef target As DesignModel.LookType())

        For index As Integer = 0 To count

            target(index) = CType(source(index).Clone(), DesignModel.LookType)

            target(index).Sides = 1
            target(index).TestAlpha /= divisor
            target(index).AlternativeHypo = 2

        Next index

    End Sub
    ''' <summary>
    ''' Same as the one-sided copy, but BE is replaced by a clone of BH.
    ''' </summary>
    Private Sub CloneStagesWithAlphaSpending(ByVal count As Integer, ByVal divisor As Double, ByRef source As DesignModel.LookType(), ByRef target As DesignModel.LookType())

        For index As Integer = 0 To count

            target(index) = CType(source(index).Clone(), DesignModel.LookType)

            target(index).Sides = 1
            target(index).TestAlpha /= divisor
            target(index).AlternativeHypo = 2
            target(index).BE = CType(target(index).BH.Clone(), DesignModel.SpendingFnType)

        Next index

    End Sub
    ''' <summary>
    ''' The test level comes from TestBeta, so TestBeta 0.2 with divisor 2 gives 0.1, and BE takes a
    ''' clone of BFE.
    ''' </summary>
    Private Sub CloneStagesWithBetaFutility(ByVal count As Integer, ByVal divisor As Double, ByRef source As DesignModel.LookType(), ByRef target As DesignModel.LookType())

        For index As Integer = 0 To count

            target(index) = CType(source(index).Clone(), DesignModel.LookType)

            target(index).Sides = 1
            target(index).TestAlpha = target(index).TestBeta / divisor
            target(index).AlternativeHypo = 2
            target(index).BE = CType(target(index).BFE.Clone(), DesignModel.SpendingFnType)

        Next index

    End Sub
    ''' <summary>
    ''' Same as the BFE variant, but BE is cloned from BFH.
    ''' </summary>
    Private Sub CloneStagesWithBetaHarm(ByVal count As Integer, ByVal divisor As Double, ByRef source As DesignModel.LookType(), ByRef target As DesignModel.LookType())

        For index As Integer = 0 To count

            target(index) = CType(source(index).Clone(), DesignModel.LookType)

            target(index).Sides = 1
            target(index).TestAlpha = target(index).TestBeta / divisor
            target(index).AlternativeHypo = 2
            target(index).BE = CType(target(index).BFH.Clone(), DesignModel.SpendingFnType)

        Next index

    End Sub
    ''' <summary>
    ''' Means of 0.3 and 0.5 with 100 per group: method 0 pools p to 0.4, giving variance 0.0048 and
    ''' information about 208.3, while any other method sums 0.0021 and 0.0025 to 0.0046, giving
    ''' about 217.4.
    ''' </summary>
    Private Function ComputeInformation(ByVal mean1 As Double, ByVal mean2 As Double, ByVal n1 As Double, _
                                        ByVal n2 As Double, ByVal method As Integer) As Double

        Dim info As Double

        If n1 > 0 And n2 > 0 Then

            If method = 0 Then

                Dim p As Double

                p = (n1 * mean1 + n2 * mean2) / (n1 + n2)

                info = p * (1 - p) * (1 / n1 + 1 / n2)

            Else

                info = (mean1 * (1 - mean1) / n1) + (mean2 * (1 - mean2) / n2)

            End If

        Else

            info = 0

        End If

        ' Means of exactly 0 or 1 also give zero variance, so they return the sentinel instead of
        ' dividing by zero.
        If info > 0 Then

            Return 1 / info

        Else

            Return -1.7E+308

        End If

    End Function

End Module
