' Prepares state for boundary probability calculations. InitializeStage reads one column of a
' settings table into ByRef variables. CopyFirstStageSigmas and SetupInformationFractions fill a
' look's per-stage arrays from its index-0 entries, and SetupInformationFractions reads the
' per-stage Sig1K values that CopyFirstStageSigmas copies in. The Clone routines copy a range of
' looks and change the copies for one-sided runs, each one supplying a different spending function
' and error rate.
Partial Module BoundaryProbabilities

    ''' <summary>
    ''' Resets both counters and reads rows 1 to 7 of the chosen column. Row 1 sits at index 1, so
    ''' the column must have at least eight rows.
    ''' </summary>
    Private Sub InitializeStage(ByRef firstCounter As Integer, ByRef secondCounter As Integer, ByRef column As Integer, ByRef lowerLimit As Double, ByRef upperLimit As Double, ByRef row1Value As Double, ByRef row2Value As Double, ByRef row7Value As Double, ByRef row3Value As Double, ByRef row3Copy As Double, ByRef row4Value As Double, ByRef row5Value As Double, ByRef row6Value As Double, ByRef row6Copy As Double, ByRef settingsTable(,) As Double, ByRef row5Complement As Double, ByRef options As PanelObjects.SettingsSetQ)
        firstCounter = 0
        secondCounter = 0

        row1Value = settingsTable(1, column)
        row2Value = settingsTable(2, column)
        row3Value = settingsTable(3, column)
        row3Copy = row3Value
        row4Value = settingsTable(4, column)
        row5Value = settingsTable(5, column)
        ' A negative value is made positive and then raised to at least 1. For example, -0.4
        ' becomes 0.4 and then 1.
        row6Value = MathHelper.AbsValue(settingsTable(6, column))
        If (row6Value < 1) Then
            row6Value = 1
        End If
        row6Copy = row6Value
        row7Value = System.Math.Abs(settingsTable(7, column))

        ' For example, a row 5 value of 0.2 gives 0.8.
        row5Complement = 1.0 - row5Value

        ' Both limits start near the most negative Double, about -1.797E+308.
        lowerLimit = -1.7E+308
        upperLimit = -1.7E+308

    End Sub


    ''' <summary>
    ''' Copies the index-0 sigmas to indexes 1 through NumStages of all four arrays, so each array
    ''' needs an upper bound of at least NumStages.
    ''' </summary>
    Private Sub CopyFirstStageSigmas(ByRef look As DesignModel.LookType)

        Dim stageCount As Integer
        Dim kIndex As Integer
        Dim stageIndex As Integer

        With look
            stageCount = .NumStages

            For kIndex = 1 To stageCount
                .Sig1K(kIndex) = .Sig1K(0)
                .Sig2K(kIndex) = .Sig2K(0)
            Next

            For stageIndex = 1 To stageCount
                .Sig1Stg(stageIndex) = .Sig1K(0)
                .Sig2Stg(stageIndex) = .Sig2K(0)
            Next
        End With
    End Sub

    ''' <summary>
    ''' ReDim has no Preserve, so earlier InfoVal, InfoMaxVal and df contents are lost. N1 and N2
    ''' must already hold NumStages + 1 entries.
    ''' </summary>
    Private Sub SetupInformationFractions(ByRef look As DesignModel.LookType, ByRef stageCount As Integer)

        Dim stage As Integer

        With look
            ReDim .InfoVal(.NumStages)
            ReDim .InfoMaxVal(.NumStages)
            ReDim .df(.NumStages)

            For stage = 1 To .NumStages
                .N1(stage) = .N1(0) * .InfoPropsAct(stage)
                .N2(stage) = .N2(0) * .InfoPropsAct(stage)

                ' For example, Sig1K of 2 and N1(0) of 100 give 100 / 4 = 25. With InfoPropsAct of
                ' 0.5, InfoVal is 12.5, N1 is 50 and df is 49.
                .InfoMaxVal(stage) = InvertSquaredRatio(.Sig1K(stage), .N1(0))
                .InfoVal(stage) = .InfoPropsAct(stage) * .InfoMaxVal(stage)

                .df(stage) = .N1(stage) - 1
            Next

            ' Index 0 keeps the information of the last stage.
            .InfoMaxVal(0) = .InfoMaxVal(.NumStages)

        End With
    End Sub
    ''' <summary>
    ''' Replaces target entries 0 through lastIndex with clones of the source entries, so the target
    ''' array must reach lastIndex.
    ''' </summary>
    Private Sub CloneLookTypes(ByVal lastIndex As Integer, ByVal alphaDivisor As Double, ByRef sourceLooks() As DesignModel.LookType, ByRef targetLooks() As DesignModel.LookType)
        Dim index As Integer
        For index = 0 To lastIndex
            targetLooks(index) = CType(sourceLooks(index).Clone(), DesignModel.LookType)
        Next
    End Sub
    ''' <summary>
    ''' Each clone becomes one-sided with its alpha divided by the divisor. For example, 0.05
    ''' divided by 2 gives 0.025.
    ''' </summary>
    Private Sub CloneForOneSided(ByVal lastIndex As Integer, ByVal alphaDivisor As Double, ByRef sourceLooks() As DesignModel.LookType, ByRef targetLooks() As DesignModel.LookType)
        Dim index As Integer
        For index = 0 To lastIndex
            targetLooks(index) = CType(sourceLooks(index).Clone(), DesignModel.LookType)
            With targetLooks(index)
                .Sides = 1
                .TestAlpha = .TestAlpha / alphaDivisor
                .AlternativeHypo = 2
            End With
        Next
    End Sub
    ''' <summary>
    ''' Same as CloneForOneSided, and the clone's BE is also set to a clone of BH.
    ''' </summary>
    Private Sub CloneWithAlphaSpending(ByVal lastIndex As Integer, ByVal alphaDivisor As Double, ByRef sourceLooks() As DesignModel.LookType, ByRef targetLooks() As DesignModel.LookType)
        Dim index As Integer
        For index = 0 To lastIndex
            targetLooks(index) = CType(sourceLooks(index).Clone(), DesignModel.LookType)
            With targetLooks(index)
                .Sides = 1
                .TestAlpha = .TestAlpha / alphaDivisor
                .AlternativeHypo = 2
                .BE = CType(.BH.Clone(), DesignModel.SpendingFnType)
            End With
        Next
    End Sub
    ''' <summary>
    ''' TestAlpha is taken from TestBeta, so the beta rate is split by the divisor and used with a
    ''' clone of BFE.
    ''' </summary>
    Private Sub CloneWithBetaEfficacySpending(ByVal lastIndex As Integer, ByVal alphaDivisor As Double, ByRef sourceLooks() As DesignModel.LookType, ByRef targetLooks() As DesignModel.LookType)
        Dim index As Integer
        For index = 0 To lastIndex
            targetLooks(index) = CType(sourceLooks(index).Clone(), DesignModel.LookType)
            With targetLooks(index)
                .Sides = 1
                .TestAlpha = .TestBeta / alphaDivisor
                .AlternativeHypo = 2
                .BE = CType(.BFE.Clone(), DesignModel.SpendingFnType)
            End With
        Next
    End Sub
    ''' <summary>
    ''' Same as CloneWithBetaEfficacySpending, but BE is set to a clone of BFH.
    ''' </summary>
    Private Sub CloneWithBetaFutilitySpending(ByVal lastIndex As Integer, ByVal alphaDivisor As Double, ByRef sourceLooks() As DesignModel.LookType, ByRef targetLooks() As DesignModel.LookType)
        Dim index As Integer
        For index = 0 To lastIndex
            targetLooks(index) = CType(sourceLooks(index).Clone(), DesignModel.LookType)
            With targetLooks(index)
                .Sides = 1
                .TestAlpha = .TestBeta / alphaDivisor
                .AlternativeHypo = 2
                .BE = CType(.BFH.Clone(), DesignModel.SpendingFnType)
            End With
        Next
    End Sub

    ''' <summary>
    ''' Returns sampleSize divided by sigma squared. When that ratio is not positive, it is returned
    ''' without being inverted.
    ''' </summary>
    Private Function InvertSquaredRatio(ByVal sigma As Double, ByVal sampleSize As Double) As Double
        Dim result As Double
        result = sigma * sigma / sampleSize
        If (result > 0) Then
            result = 1 / result
        End If
        InvertSquaredRatio = result
    End Function

End Module
