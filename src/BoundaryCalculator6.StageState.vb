' Reads one column of design inputs for a group-sequential boundary calculation, turns sample
' sizes into per-stage statistical information, and builds one-sided copies of look records.
' InitializeStageState fills its ByRef outputs from rows 1 to 7 of the chosen column.
' ComputeStageInformation scales N1 and N2 by the information fractions and gets the information
' from ComputeInformation. The clone helpers copy a LookType array; all but the plain copy also
' make each copy one-sided, with a reduced alpha and a chosen boundary copied into BE.
Imports System.Math

Partial Module BoundaryCalculator6

    Private Sub InitializeStageState(ByRef counter1 As Integer, ByRef counter2 As Integer, ByRef column As Integer, ByRef lowerLimit As Double, ByRef upperLimit As Double, ByRef value1 As Double, ByRef value2 As Double, ByRef sigma As Double, ByRef unused1 As Double, ByRef unused2 As Double, ByRef value3 As Double, ByRef beta As Double, ByRef controlMean As Double, ByRef difference As Double, ByRef inputs(,) As Double, ByRef power As Double, ByRef [options] As PanelObjects.SettingsSetQ)


        counter1 = 0 : counter2 = 0
        value1 = inputs(1, column)
        value2 = inputs(2, column)
        value3 = inputs(3, column)
        beta = inputs(4, column)

        ' Only UseR values 0, 1 and 2 are handled; any other value leaves controlMean and
        ' difference as they were passed in. Each branch floors controlMean at 1. For UseR 1, row
        ' 5 = 20 and row 6 = 0.5 give difference 10.
        Select Case [options].UseR
            Case 0 ' Mean Type To mean change 
                controlMean = MathHelper.AbsValue(inputs(5, column))
                If controlMean < 1 Then
                    controlMean = 1
                End If
                difference = MathHelper.AbsValue(inputs(6, column)) ' Change control mean alternative

            Case 1 ' Control rate based alternative
                controlMean = MathHelper.AbsValue(inputs(5, column))
                If controlMean < 1 Then
                    controlMean = 1
                End If
                difference = Abs(MathHelper.AbsValue(controlMean * inputs(6, column)))

            Case 2 ' Relative to control alternative
                ' Row 6 is read as a percentage. With SolveFor 4, row 5 = 50 and row 6 = 80 give
                ' controlMean 40 and difference 10. Otherwise the same inputs give 50 / 0.8 =
                ' 62.5, so difference is 12.5.
                If [options].SolveFor = 4 Then
                    controlMean = Abs(MathHelper.AbsValue(MathHelper.AbsValue(inputs(5, column)) * inputs(6, column) / 100)) ' max(1,[ctrl]*[variance]/100), alt = max(1,[ctrl])-max(1,[variance]/100*[ctrl])
                    If controlMean < 1 Then
                        controlMean = 1
                    End If
                    difference = Abs(inputs(5, column) - controlMean)
                Else
                    controlMean = MathHelper.AbsValue(inputs(5, column))
                    If controlMean < 1 Then
                        controlMean = 1
                    End If
                    difference = Abs(MathHelper.AbsValue(controlMean / (inputs(6, column) / 100)) - controlMean)
                End If
        End Select

        ' This floor of 1 applies after whichever branch ran.
        If difference < 1 Then
            difference = 1
        End If

        sigma = Abs(inputs(7, column))

        power = 1 - beta

        ' Both limits start at -1.7E+308, close to the lowest Double.
        lowerLimit = -1.7E+308
        upperLimit = -1.7E+308

    End Sub

    ''' <summary>
    ''' N1, N2 and InfoPropsAct must already hold NumStages + 1 entries, and N1(0) and N2(0) hold
    ''' the full sample sizes. The ReDims discard any earlier information values.
    ''' </summary>
    Private Sub ComputeStageInformation(ByRef look As LookType, ByRef infoType As Integer)

        ReDim look.InfoVal(look.NumStages)
        ReDim look.InfoMaxVal(look.NumStages)
        For stage As Integer = 1 To look.NumStages
            look.N1(stage) = look.N1(0) * look.InfoPropsAct(stage) 'Update max sample sizes by info. fractions
            look.N2(stage) = look.N2(0) * look.InfoPropsAct(stage)
            ' Every stage gets the same maximum, computed from the full sizes N1(0) and N2(0), not
            ' from that stage's scaled sizes.
            look.InfoMaxVal(stage) = ComputeInformation(look.Mean1Design, look.Mean2Design, look.N1(0), look.N2(0), infoType)
            look.InfoVal(stage) = look.InfoPropsAct(stage) * look.InfoMaxVal(stage)
        Next stage

        ' Index 0 keeps the maximum information, copied from the last stage.
        look.InfoMaxVal(0) = look.InfoMaxVal(look.NumStages)
    End Sub

    ''' <summary>
    ''' Copies elements 0 through count inclusive, so both arrays need at least count + 1 entries.
    ''' </summary>
    Private Sub CloneLookTypes(ByVal count As Integer, ByVal divisor As Double, ByRef source() As LookType, ByRef target() As LookType)


        For index As Integer = 0 To count
            target(index) = source(index).Clone()
        Next index


    End Sub

    Private Sub CloneWithTwoSidedAlpha(ByVal count As Integer, ByVal divisor As Double, ByRef source() As LookType, ByRef target() As LookType)


        For index As Integer = 0 To count
            target(index) = source(index).Clone()


            target(index).Sides = 1
            ' For example, TestAlpha 0.05 with divisor 2 becomes 0.025.
            target(index).TestAlpha = target(index).TestAlpha / divisor
            target(index).AlternativeHypo = 2

        Next index


    End Sub

    Private Sub CloneWithUpperSpending(ByVal count As Integer, ByVal divisor As Double, ByRef source() As LookType, ByRef target() As LookType)


        For index As Integer = 0 To count
            target(index) = source(index).Clone



            target(index).Sides = 1
            target(index).TestAlpha = target(index).TestAlpha / divisor
            target(index).AlternativeHypo = 2
            ' BE takes a copy of BH, so later changes to BE leave BH unchanged.
            target(index).BE = target(index).BH.Clone

        Next index


    End Sub

    Private Sub CloneWithLowerSpending(ByVal count As Integer, ByVal divisor As Double, ByRef source() As LookType, ByRef target() As LookType)


        For index As Integer = 0 To count
            target(index) = source(index).Clone

            target(index).Sides = 1
            ' Alpha here comes from TestBeta, and BE is copied from BFE.
            target(index).TestAlpha = target(index).TestBeta / divisor
            target(index).AlternativeHypo = 2
            target(index).BE = target(index).BFE.Clone

        Next index


    End Sub

    Private Sub CloneWithFutilitySpending(ByVal count As Integer, ByVal divisor As Double, ByRef source() As LookType, ByRef target() As LookType)


        For index As Integer = 0 To count
            target(index) = source(index).Clone

            target(index).Sides = 1
            ' As in CloneWithLowerSpending, alpha comes from TestBeta, but BE is copied from BFH.
            target(index).TestAlpha = target(index).TestBeta / divisor
            target(index).AlternativeHypo = 2
            target(index).BE = target(index).BFH.Clone

        Next index


    End Sub

    ''' <summary>
    ''' Returns 1 / variance. With infoType 0, the means are pooled, weighted by size. For example,
    ''' means 0.3 and 0.5 with 100 each give pooled 0.4, variance 0.0048 and information about
    ''' 208.3. Any other infoType adds the variances separately: 0.0021 + 0.0025 = 0.0046, giving
    ''' about 217.4.
    ''' </summary>
    Private Function ComputeInformation(ByVal mean1 As Double, ByVal mean2 As Double, ByVal size1 As Double, ByVal size2 As Double, ByVal infoType As Integer) As Double
        ' Modified for precision goals
        ' infoType is type
        ' infoType = 0 Precision Of mean difference
        ' infoType = 1 power Of mean difference
        Dim pooled As Double
        Dim variance As Double
        If (size1 > 0 And size2 > 0) Then
            If infoType = 0 Then ' Precision of mean difference
                pooled = (size1 * mean1 + size2 * mean2) / (size1 + size2)
                variance = pooled * (1 - pooled) * (1 / size1 + 1 / size2)
            Else ' power of mean difference
                variance = mean1 * (1 - mean1) / size1 + mean2 * (1 - mean2) / size2
            End If
        Else : variance = 0
        End If

        ' A zero or negative size, or a variance that is not positive, returns -1.7E+308 instead
        ' of dividing.
        If variance > 0 Then
            ComputeInformation = 1 / variance
        Else : ComputeInformation = -1.7E+308
        End If


    End Function


End Module
