Partial Module BoundaryReportModule
    ''' <summary>
    ''' Resets the error code and iteration count, reads rows 1 to 7 of column col of inputs into
    ''' the ByRef outputs and derives the two group sizes n1 and n2. Rows 5 and 6 are read
    ''' differently for each SampleSizeMode, and spare1 and spare2 are left as passed in.
    ''' </summary>
    Private Sub ComputeStageParameters(ByRef errorCode As Integer, ByRef iterations As Integer, ByRef col As Integer, ByRef lowerResult As Double, ByRef upperResult As Double, ByRef input1 As Double, ByRef input2 As Double, ByRef input7 As Double, ByRef spare1 As Double, ByRef spare2 As Double, ByRef input3 As Double, ByRef input4 As Double, ByRef n1 As Double, ByRef n2 As Double, ByRef inputs(,) As Double, ByRef oneMinusInput4 As Double, ByRef settings As PanelObjects.SettingsSetQ)

        errorCode = 0
        iterations = 0
        input1 = inputs(1, col)
        input2 = inputs(2, col)
        input3 = inputs(3, col)
        input4 = inputs(4, col)
        ' For a SampleSizeMode other than 0, 1 or 2, n1 and n2 keep their incoming values, and
        ' only the floor on n2 below is applied.
        Select Case settings.SampleSizeMode
            Case 0

                n1 = MathHelper.AbsValue(inputs(5, col))
                If (n1 < 1) Then
                    n1 = 1
                End If
                n2 = MathHelper.AbsValue(inputs(6, col))

            Case 1

                n1 = MathHelper.AbsValue(inputs(5, col))
                If (n1 < 1) Then
                    n1 = 1
                End If
                ' Row 6 acts as a ratio of n2 to n1. With rows 5 and 6 at 20 and 1.5, n1 is 20 and
                ' n2 is 30.
                n2 = Math.Abs(MathHelper.AbsValue(n1 * inputs(6, col)))

            Case 2
                If (settings.SolveForIndex = 4) Then
                    ' Row 5 is a total and row 6 is n1's percentage of it. With 200 and 25, n1 is
                    ' 50 and n2 is 150.
                    n1 = Math.Abs(MathHelper.AbsValue(MathHelper.AbsValue(inputs(5, col)) * inputs(6, col) / 100))
                    If (n1 < 1) Then
                        n1 = 1
                    End If
                    n2 = Math.Abs(inputs(5, col) - n1)
                Else
                    n1 = MathHelper.AbsValue(inputs(5, col))
                    If (n1 < 1) Then
                        n1 = 1
                    End If
                    ' Row 6 is n1's percentage of the total. With n1 at 30 and a percentage of 25,
                    ' the total is 120 and n2 is 90. A zero in row 6 divides by zero.
                    n2 = Math.Abs(MathHelper.AbsValue(n1 / (inputs(6, col) / 100)) - n1)
                End If
        End Select

        ' This floor applies after every case, so n2 is at least 1 whenever a mode case ran.
        If (n2 < 1) Then
            n2 = 1
        End If
        input7 = Math.Abs(inputs(7, col))
        oneMinusInput4 = 1 - input4

        ' Both results start at the same near-minimum Double sentinel that ComputeVariance returns
        ' on failure.
        lowerResult = -1.7E+308
        upperResult = -1.7E+308

    End Sub
    Private Sub ComputeInformation(ByRef look As DesignModel.LookType, ByRef varianceType As Integer)

        ' The arrays get NumStages + 1 slots, indexed 0 to NumStages. Slot 0 holds the
        ' design-level value.
        look.InfoVal = New Double(look.NumStages) {}
        look.InfoMaxVal = New Double(look.NumStages) {}
        For stage = 1 To look.NumStages

            ' Stage sizes scale the slot-0 totals by each stage's proportion. For example, 100 ×
            ' 0.5 gives 50.
            look.N1(stage) = look.N1(0) * look.InfoPropsAct(stage)
            look.N2(stage) = look.N2(0) * look.InfoPropsAct(stage)
            ' The maximum information uses the slot-0 sizes, so it is the same at every stage.
            ' Only InfoVal varies, through the proportion.
            look.InfoMaxVal(stage) = ComputeVariance(look.Mean1Design, look.Mean2Design, look.N1(0), look.N2(0), varianceType)
            look.InfoVal(stage) = look.InfoPropsAct(stage) * look.InfoMaxVal(stage)

        Next
        ' Slot 0 mirrors the final stage. If NumStages is 0 the loop does nothing and slot 0 stays
        ' 0.
        look.InfoMaxVal(0) = look.InfoMaxVal(look.NumStages)

    End Sub
    Private Sub CloneLookTypes(ByVal upperIndex As Integer, ByVal divisor As Double, ByRef source() As DesignModel.LookType, ByRef target() As DesignModel.LookType)

        For idx = 0 To upperIndex
            target(idx) = source(idx).Clone()
        Next

    End Sub
    ''' <summary>
    ''' Each variant copies entries 0 to upperIndex, makes them one-sided with AlternativeHypo 2 and
    ''' divides the test level by divisor. For example, 0.05 / 2 gives 0.025.
    ''' </summary>
    Private Sub CloneOneSidedTests(ByVal upperIndex As Integer, ByVal divisor As Double, ByRef source() As DesignModel.LookType, ByRef target() As DesignModel.LookType)

        For idx = 0 To upperIndex
            target(idx) = source(idx).Clone()
            target(idx).Sides = 1
            target(idx).TestAlpha = target(idx).TestAlpha / divisor
            target(idx).AlternativeHypo = 2
        Next

    End Sub
    ''' <summary>
    ''' BE is replaced by a clone of BH.
    ''' </summary>
    Private Sub CloneWithAlphaSpending(ByVal upperIndex As Integer, ByVal divisor As Double, ByRef source() As DesignModel.LookType, ByRef target() As DesignModel.LookType)

        For idx = 0 To upperIndex
            target(idx) = source(idx).Clone()
            target(idx).Sides = 1
            target(idx).TestAlpha = target(idx).TestAlpha / divisor
            target(idx).AlternativeHypo = 2
            target(idx).BE = target(idx).BH.Clone()
        Next

    End Sub
    ''' <summary>
    ''' TestAlpha is taken from TestBeta, and BE is replaced from BFE.
    ''' </summary>
    Private Sub CloneWithBetaSpending(ByVal upperIndex As Integer, ByVal divisor As Double, ByRef source() As DesignModel.LookType, ByRef target() As DesignModel.LookType)

        For idx = 0 To upperIndex
            target(idx) = source(idx).Clone()
            target(idx).Sides = 1
            target(idx).TestAlpha = target(idx).TestBeta / divisor
            target(idx).AlternativeHypo = 2
            target(idx).BE = target(idx).BFE.Clone()
        Next

    End Sub
    ''' <summary>
    ''' As with beta spending, TestAlpha is taken from TestBeta, but BE comes from BFH.
    ''' </summary>
    Private Sub CloneWithFutilitySpending(ByVal upperIndex As Integer, ByVal divisor As Double, ByRef source() As DesignModel.LookType, ByRef target() As DesignModel.LookType)

        For idx = 0 To upperIndex
            target(idx) = source(idx).Clone()
            target(idx).Sides = 1
            target(idx).TestAlpha = target(idx).TestBeta / divisor
            target(idx).AlternativeHypo = 2
            target(idx).BE = target(idx).BFH.Clone()
        Next

    End Sub
    ''' <summary>
    ''' Returns the reciprocal of variance1/size1 + variance2/size2. For example, 4/10 + 6/20 = 0.7
    ''' gives about 1.4286.
    ''' </summary>
    Private Function ComputeVariance(ByVal variance1 As Double, ByVal variance2 As Double, ByVal size1 As Double, ByVal size2 As Double, ByVal varianceType As Integer) As Double

        Dim total As Double

        If size1 > 0 And size2 > 0 Then
            total = variance1 / size1 + variance2 / size2
        Else
            total = 0
        End If
        If total > 0 Then
            ComputeVariance = 1 / total
        Else
            ' A non-positive size or total returns the sentinel instead of dividing by zero.
            ComputeVariance = -1.7E+308
        End If

    End Function
End Module
