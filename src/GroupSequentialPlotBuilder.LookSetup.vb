' Builds the per-column inputs and per-stage information values for a group sequential
' time-to-event design. InitializeStageInputs reads one column of inputGrid into scalars and works
' out the two group sizes from S0Type and ABType. ComputeInformation then scales the full group
' sizes (index 0 of N1 and N2) by the share accrued at each stage with ComputeStageProbability. It
' also gets the information at that stage and at full study time from ComputeVariance and stores
' their ratio. The CloneLooks variants fill a target array with clones of looks, some also setting
' Sides to 1, dividing alpha by a divisor and replacing BE.
Partial Module GroupSequentialPlotBuilder
    ''' <summary>
    ''' Reads rows 1 to 7 of the given column; how rows 5 and 6 combine into the two group sizes
    ''' depends on settings.S0Type.
    ''' </summary>
    Private Sub InitializeStageInputs(ByRef resultCode As Integer, ByRef warningCode As Integer, ByRef column As Integer, ByRef lowerResult As Double, ByRef upperResult As Double, ByRef firstInput As Double, ByRef secondInput As Double, ByRef timeInput As Double, ByRef spareInput1 As Double, ByRef spareInput2 As Double, ByRef thirdInput As Double, ByRef survivalProb As Double, ByRef sampleSize1 As Double, ByRef sampleSize2 As Double, ByRef inputGrid As Double(,), ByRef failureProb As Double, ByRef settings As PanelObjects.SettingsSetQ)
        resultCode = 0
        warningCode = 0
        firstInput = inputGrid(1, column)
        secondInput = inputGrid(2, column)
        thirdInput = inputGrid(3, column)
        survivalProb = inputGrid(4, column)
        Select Case settings.S0Type
            Case 0
                ' Rows 5 and 6 are taken as the two group sizes directly.
                sampleSize1 = MathHelper.AbsValue(inputGrid(5, column))
                If (sampleSize1 < 1) Then
                    sampleSize1 = 1
                End If
                sampleSize2 = MathHelper.AbsValue(inputGrid(6, column))
            Case 1
                ' Row 6 acts as a multiplier on group 1, e.g. row 5 = 100 and row 6 = 1.5 give
                ' sizes 100 and 150.
                sampleSize1 = MathHelper.AbsValue(inputGrid(5, column))
                If (sampleSize1 < 1) Then
                    sampleSize1 = 1
                End If
                sampleSize2 = Math.Abs(MathHelper.AbsValue(sampleSize1 * inputGrid(6, column)))
            Case 2
                ' Row 5 is a total and row 6 the percent in group 1, e.g. 200 and 30 give 60 and
                ' 140.
                If (settings.ABType = 4) Then
                    sampleSize1 = Math.Abs(MathHelper.AbsValue(MathHelper.AbsValue(inputGrid(5, column)) * inputGrid(6, column) / 100))
                    If (sampleSize1 < 1) Then
                        sampleSize1 = 1
                    End If
                    sampleSize2 = Math.Abs(inputGrid(5, column) - sampleSize1)
                Else
                    ' Row 5 is group 1 and row 6 its percent of the total, e.g. 60 and 30 give a
                    ' total of 200, so group 2 is 140.
                    sampleSize1 = MathHelper.AbsValue(inputGrid(5, column))
                    If (sampleSize1 < 1) Then
                        sampleSize1 = 1
                    End If
                    sampleSize2 = Math.Abs(MathHelper.AbsValue(sampleSize1 / (inputGrid(6, column) / 100)) - sampleSize1)
                End If
        End Select
        ' The Select has no Case Else, so for other S0Type values both sizes keep their incoming
        ' values, and only group 2 is clamped to at least 1.
        If (sampleSize2 < 1) Then
            sampleSize2 = 1
        End If
        timeInput = Math.Abs(inputGrid(7, column))


        failureProb = 1 - survivalProb ' prob of failures for time-to-event data 

        ' Both results start at -1.7E+308, the same value ComputeStageProbability returns when it
        ' cannot compute a count.
        lowerResult = -1.7E+308
        upperResult = -1.7E+308
    End Sub
    Private Sub ComputeInformation(ByRef look As DesignModel.LookType, ByRef designIndex As Integer, ByRef dropout1 As Double, ByRef dropout2 As Double, ByRef accrualTime As Double, ByRef totalTime As Double, ByRef accrualMode As Integer, ByRef shapeInput As Double, ByRef accrualShape As Double)

        ' Arrays are sized NumStages + 1 so that stages use indexes 1 to NumStages and slot 0
        ' stays free for the maximum.
        look.InfoVal = New Double(look.NumStages) {}
        look.InfoMaxVal = New Double(look.NumStages) {}

        Dim stage As Integer

        For stage = 1 To look.NumStages

            ' N1(0) and N2(0) hold the full group sizes; each stage entry is overwritten with the
            ' count accrued by that stage's time.
            look.N1(stage) = ComputeStageProbability(look.N1(0), look.InfoPropsActTime(stage), accrualTime, totalTime, accrualMode, shapeInput, accrualShape)
            look.N2(stage) = ComputeStageProbability(look.N2(0), look.InfoPropsActTime(stage), accrualTime, totalTime, accrualMode, shapeInput, accrualShape)

            ' The arguments do not depend on the stage, so every stage gets the same full-study
            ' information, taken at totalTime with the full sizes.
            look.InfoMaxVal(stage) = ComputeVariance(look.Mean1Design, look.Mean2Design, look.N1(0), look.N2(0), dropout1, dropout2, accrualTime, totalTime, accrualMode, shapeInput, accrualShape)

            ' Information at this look uses the accrued counts and the elapsed time
            ' InfoPropsActTime(stage) * totalTime.
            look.InfoVal(stage) = ComputeVariance(look.Mean1Design, look.Mean2Design, look.N1(stage), look.N2(stage), dropout1, dropout2, accrualTime, look.InfoPropsActTime(stage) * totalTime, accrualMode, shapeInput, accrualShape)

            ' When the maximum is 0, InfoPropsAct keeps its earlier value instead of dividing by
            ' zero.
            If (look.InfoMaxVal(stage) <> 0) Then
                look.InfoPropsAct(stage) = look.InfoVal(stage) / look.InfoMaxVal(stage)
            End If

            look.TimeVal(stage) = look.InfoPropsActTime(stage) * totalTime

        Next 

        ' Slot 0 receives the last stage's maximum, which equals every other stage's maximum.
        look.InfoMaxVal(0) = look.InfoMaxVal(look.NumStages)
    End Sub

    ''' <summary>
    ''' Copies indexes 0 through lastIndex inclusive, so both arrays need at least lastIndex + 1
    ''' elements.
    ''' </summary>
    Private Sub CloneLooks(ByVal lastIndex As Integer, ByVal divisor As Double, ByRef source As DesignModel.LookType(), ByRef target As DesignModel.LookType())
        Dim first As Integer = 0, index As Integer
        For index = first To lastIndex
            target(index) = CType(source(index).Clone(), DesignModel.LookType)
        Next
    End Sub
    Private Sub CloneLooksWithSides(ByVal lastIndex As Integer, ByVal divisor As Double, ByRef source As DesignModel.LookType(), ByRef target As DesignModel.LookType())
        Dim first As Integer = 0, index As Integer
        For index = first To lastIndex
            target(index) = CType(source(index).Clone(), DesignModel.LookType)
            target(index).Sides = 1
            ' E.g. a TestAlpha of 0.05 with divisor 2 becomes 0.025 for each copied look.
            target(index).TestAlpha = target(index).TestAlpha / divisor
            target(index).AlternativeHypo = 2
        Next
    End Sub
    Private Sub CloneLooksWithBh(ByVal lastIndex As Integer, ByVal divisor As Double, ByRef source As DesignModel.LookType(), ByRef target As DesignModel.LookType())
        Dim first As Integer = 0, index As Integer
        For index = first To lastIndex
            target(index) = CType(source(index).Clone(), DesignModel.LookType)
            target(index).Sides = 1
            target(index).TestAlpha = target(index).TestAlpha / divisor
            target(index).AlternativeHypo = 2

            ' BE is replaced by the object returned by BH.Clone() on the copied look.
            target(index).BE = CType(target(index).BH.Clone(), DesignModel.SpendingFnType)
        Next
    End Sub
    Private Sub CloneLooksWithBfe(ByVal lastIndex As Integer, ByVal divisor As Double, ByRef source As DesignModel.LookType(), ByRef target As DesignModel.LookType())
        Dim first As Integer = 0, index As Integer
        For index = first To lastIndex
            target(index) = CType(source(index).Clone(), DesignModel.LookType)
            target(index).Sides = 1
            ' Unlike the BH variant, the new alpha comes from TestBeta, e.g. 0.2 / 2 gives 0.1.
            target(index).TestAlpha = target(index).TestBeta / divisor
            target(index).AlternativeHypo = 2

            ' BE takes the object returned by BFE.Clone().
            target(index).BE = CType(target(index).BFE.Clone(), DesignModel.SpendingFnType)
        Next
    End Sub
    Private Sub CloneLooksWithBfh(ByVal lastIndex As Integer, ByVal divisor As Double, ByRef source As DesignModel.LookType(), ByRef target As DesignModel.LookType())
        Dim first As Integer = 0, index As Integer
        For index = first To lastIndex
            target(index) = CType(source(index).Clone(), DesignModel.LookType)
            target(index).Sides = 1
            target(index).TestAlpha = target(index).TestBeta / divisor
            target(index).AlternativeHypo = 2

            ' BE takes the object returned by BFH.Clone(), with alpha again taken from TestBeta.
            target(index).BE = CType(target(index).BFH.Clone(), DesignModel.SpendingFnType)
        Next
    End Sub

    ''' <summary>
    ''' Returns how much of fullSize has been accrued by the elapsed time infoProportion *
    ''' totalTime.
    ''' </summary>
    Private Function ComputeStageProbability(ByVal fullSize As Double, ByRef infoProportion As Double, ByRef accrualTime As Double, ByRef totalTime As Double, ByRef accrualMode As Integer, ByRef shapeInput As Double, ByRef accrualShape As Double) As Double
        Dim elapsed As Double = infoProportion * totalTime

        Dim denominator As Double
        Dim numerator As Double
        Dim shape As Double

        ' In mode 0 the shape is derived from accrualTime and shapeInput; otherwise the supplied
        ' accrualShape is used.
        If (accrualMode = 0) Then

            shape = Calculator.ComputeAccrualShape(accrualTime, shapeInput)
        Else
            shape = accrualShape
        End If

        ' Once elapsed time reaches the accrual period, the whole group has been enrolled.
        If (elapsed >= accrualTime) Then
            ComputeStageProbability = fullSize
        ElseIf (shape = 0) Then
            ' Shape 0 means linear accrual, e.g. accrualTime 12, elapsed 6 and fullSize 100 give
            ' 50.
            ComputeStageProbability = (1 / accrualTime) * elapsed * fullSize
        Else
            ' Exponential accrual gives the fraction (1 - e^(-s t)) / (1 - e^(-s A)); s = 0.1, t =
            ' 6 and A = 12 give 0.4512 / 0.6988 = 0.6457, so 64.6 of 100.
            numerator = 1 - Math.Exp(-shape * elapsed)
            ' At elapsed 0 with a nonzero shape, the denominator is set to the marker, so
            ' -1.7E+308 is returned rather than 0.
            If (elapsed <> 0) Then
                denominator = 1 - Math.Exp(-shape * accrualTime)
            Else
                denominator = -1.7E+308
            End If
            If (denominator <> -1.7E+308) Then
                ComputeStageProbability = numerator / denominator * fullSize
            Else
                ComputeStageProbability = -1.7E+308
            End If
        End If

    End Function

    ''' <summary>
    ''' Returns 1 / (variance1 / sampleSize1 + variance2 / sampleSize2), where each group term
    ''' depends on its hazard, dropout, accrual shape and study time.
    ''' </summary>
    Private Function ComputeVariance(ByVal hazard1 As Double, ByVal hazard2 As Double, ByVal sampleSize1 As Double, ByVal sampleSize2 As Double, ByRef dropout1 As Double, ByRef dropout2 As Double, ByRef accrualTime As Double, ByRef studyTime As Double, ByRef accrualMode As Integer, ByRef shapeInput As Double, ByRef accrualShape As Double) As Double
        Dim accrualDuration As Double = accrualTime
        ' Accrual is capped at studyTime so that an interim look counts only the accrual that has
        ' happened by then.
        If (accrualDuration > studyTime) Then
            accrualDuration = studyTime
        End If
        Dim v1 As Double
        Dim v2 As Double
        Dim v3 As Double
        Dim e1 As Double
        Dim e2 As Double
        Dim variance1 As Double
        Dim variance2 As Double

        If (accrualMode = 0) Then
            e2 = Calculator.ComputeAccrualShape(accrualDuration, shapeInput)
        Else
            e2 = accrualShape
        End If
        ' A nonzero e2 uses the exponential accrual form; e2 = 0 falls through to the uniform
        ' accrual form below.
        If (e2 <> 0) Then
            v1 = hazard1 * e2 * Math.Exp(-(hazard1 + dropout1) * studyTime)
            e1 = 1 - Math.Exp((hazard1 + dropout1 - e2) * accrualDuration)
            v2 = 1 - Math.Exp(-e2 * accrualDuration)
            v3 = hazard1 + dropout1
            Dim u3 = hazard1 + dropout1 - e2
            ' If any factor of the denominator is zero, variance1 keeps its default of 0.
            If (v2 <> 0) And (v3 <> 0) And (u3 <> 0) Then
                Dim e4 As Double = v1 * e1 / (v2 * v3 * u3)
                variance1 = hazard1 * hazard1 / (hazard1 / v3 + e4)
            End If
            v1 = hazard2 * e2 * Math.Exp(-(hazard2 + dropout2) * studyTime)
            e1 = 1 - Math.Exp((hazard2 + dropout2 - e2) * accrualDuration)
            v2 = 1 - Math.Exp(-e2 * accrualDuration)
            v3 = hazard2 + dropout2
            Dim u4 = hazard2 + dropout2 - e2
            If (v2 <> 0) And (v3 <> 0) And (u4 <> 0) Then
                Dim e5 As Double = v1 * e1 / (v2 * v3 * u4)
                variance2 = hazard2 * hazard2 / (hazard2 / v3 + e5)
            End If
        Else
            ' Uniform accrual replaces the shape terms with the accrual duration itself.
            v1 = hazard1 * Math.Exp(-(hazard1 + dropout1) * studyTime)
            e1 = 1 - Math.Exp((hazard1 + dropout1) * accrualDuration)
            v2 = accrualDuration
            v3 = hazard1 + dropout1
            Dim u5 = hazard1 + dropout1
            If (v2 <> 0) And (v3 <> 0) And (u5 <> 0) Then
                Dim e4 As Double = v1 * e1 / (v2 * v3 * u5)
                variance1 = hazard1 * hazard1 / (hazard1 / v3 + e4)
            End If
            v1 = hazard2 * Math.Exp(-(hazard2 + dropout2) * studyTime)
            e1 = 1 - Math.Exp((hazard2 + dropout2) * accrualDuration)
            v2 = accrualDuration
            v3 = hazard2 + dropout2
            Dim u6 = hazard2 + dropout2
            If (v2 <> 0) And (v3 <> 0) And (u6 <> 0) Then
                Dim e5 As Double = v1 * e1 / (v2 * v3 * u6)
                variance2 = hazard2 * hazard2 / (hazard2 / v3 + e5)
            End If
        End If

        Dim n1 As Double = variance1 / sampleSize1
        Dim n2 As Double = variance2 / sampleSize2
        Dim n3 As Double = n1 + n2
        ' When both group variances are 0 the sum stays 0 and 0 is returned, which
        ' ComputeInformation checks before dividing.
        If (n3 > 0) Then
            n3 = 1 / n3
        End If
        ComputeVariance = n3

    End Function

End Module
