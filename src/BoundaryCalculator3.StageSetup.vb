Partial Module BoundaryCalculator3


    ''' <summary>
    ''' Reads rows 1 to 7 of the given column of settings. The ByRef outputs are overwritten for
    ''' every InfoSpendingMode except that infoSoFar and sampleSizeSoFar keep their incoming values
    ''' when the mode is not 0, 1 or 2.
    ''' </summary>
    Private Sub InitializeStageState(ByRef useBasic As Integer, ByRef stageAdj As Integer, ByRef column As Integer, ByRef tMax As Double, ByRef NMax As Double, ByRef patientsPerMonth As Double, ByRef startTime As Double, ByRef totalInfo As Double, ByRef spareValue1 As Double, ByRef spareValue2 As Double, ByRef minFollow As Double, ByRef maxFollow As Double, ByRef infoSoFar As Double, ByRef sampleSizeSoFar As Double, ByRef settings As Double(,), ByRef followComplement As Double, ByRef options As PanelObjects.SettingsSetQ)
        'Setting the Variables to zero for the next analysis
        useBasic = 0
        stageAdj = 0
        'Setting up the info counts prior to the look to be equal to either 1 or the values of total enrolled through previous look for the Basic required info vector.

        patientsPerMonth = settings(1, column) 'Patients Per Month
        startTime = settings(2, column) 'Start Time
        minFollow = settings(3, column) 'Min Follow
        maxFollow = settings(4, column) 'Max Follow

        'If the information level isnt being spent proportional to the Actual Information then doing the plan that is affordable is done else it is done proportional to the actual.
        Select Case options.NumTTests
            Case 0
                'infoSoFar = Info so far.
                infoSoFar = MathHelper.AbsValue(settings(5, column)) 'Info so far
                If infoSoFar < 1 Then infoSoFar = 1

                'sampleSizeSoFar = SS so far
                sampleSizeSoFar = MathHelper.AbsValue(settings(6, column)) 'Sample Size So Far
            Case 1
                'infoSoFar = Info so far.
                infoSoFar = MathHelper.AbsValue(settings(5, column)) 'Info So Far
                If infoSoFar < 1 Then infoSoFar = 1

                'sampleSizeSoFar = SS so far
                sampleSizeSoFar = Math.Abs(MathHelper.AbsValue(infoSoFar * settings(6, column))) 'Sample Size So Far
            Case 2
                If options.NumOfGroups = 4 Then
                    'infoSoFar = X count to so far
                    infoSoFar = Math.Abs(MathHelper.AbsValue(MathHelper.AbsValue(settings(5, column)) * settings(6, column) / 100)) 'X count So Far
                    If infoSoFar < 1 Then infoSoFar = 1
                    'sampleSizeSoFar = SS so far
                    sampleSizeSoFar = Math.Abs(settings(5, column) - infoSoFar) 'Sample Size So Far
                Else
                    'infoSoFar = Info so far.
                    infoSoFar = MathHelper.AbsValue(settings(5, column)) 'Info So Far
                    If infoSoFar < 1 Then infoSoFar = 1

                    'sampleSizeSoFar = SS so far
                    sampleSizeSoFar = Math.Abs(MathHelper.AbsValue(infoSoFar / (settings(6, column) / 100)) - infoSoFar) 'Sample Size So Far
                End If
        End Select

        ' This applies to every mode, so the sample size so far is never below 1, even for an
        ' unhandled mode.
        If sampleSizeSoFar < 1 Then sampleSizeSoFar = 1

        'totalInfo = total info for analysis
        totalInfo = Math.Abs(settings(7, column)) 'Total Information For Analysis

        followComplement = 1 - maxFollow

        'Setting tMax and NMax to extremely low figures
        tMax = -1.7E+308
        NMax = -1.7E+308
    End Sub


    Private Sub ComputeStageInformation(ByRef look As DesignModel.LookType, ByRef infoType As Integer)
        'Minimum and Maximum Information Levels
        look.InfoVal = New Double(look.NumStages) {}
        look.InfoMaxVal = New Double(look.NumStages) {}

        'Setting up the N's Required and the Total Information Levels depending on the Actual Information
        Dim firstStage As Integer = 1
        Dim lastStage As Integer = look.NumStages
        For stage As Integer = firstStage To lastStage
            ' Index 0 holds the full-design size and is never scaled here. For example, N1(0) =
            ' 100 with proportion 0.5 gives 50. N1, N2 and InfoPropsAct need NumStages + 1
            ' entries.
            look.N1(stage) = look.N1(0) * look.InfoPropsAct(stage)
            look.N2(stage) = look.N2(0) * look.InfoPropsAct(stage)
            ' This uses the full-design sizes N1(0) and N2(0), so every stage gets the same
            ' maximum information.
            look.InfoMaxVal(stage) = ComputeInformation(look.Mean1Design, look.Mean2Design, look.N1(0), look.N2(0), infoType)
            look.InfoVal(stage) = look.InfoPropsAct(stage) * look.InfoMaxVal(stage)
        Next
        ' Index 0 mirrors the final stage. With NumStages below 1 the loop is skipped and this
        ' reads the default 0.
        look.InfoMaxVal(0) = look.InfoMaxVal(look.NumStages)
    End Sub
    'Looking Null Only
    Private Sub CloneLookTypes(ByVal lastIndex As Integer, ByVal alphaDivisor As Double, ByRef sourceLooks As DesignModel.LookType(), ByRef targetLooks As DesignModel.LookType())
        Dim startIndex As Integer = 0
        ' The range is inclusive, so targetLooks needs lastIndex + 1 slots.
        For lookIndex As Integer = startIndex To lastIndex
            targetLooks(lookIndex) = CType(sourceLooks(lookIndex).Clone(), DesignModel.LookType)
        Next
    End Sub
    'Looking Two Equal Tails
    Private Sub CloneLookTypesTwoSided(ByVal lastIndex As Integer, ByVal alphaDivisor As Double, ByRef sourceLooks As DesignModel.LookType(), ByRef targetLooks As DesignModel.LookType())
        Dim startIndex As Integer = 0
        For lookIndex As Integer = startIndex To lastIndex
            targetLooks(lookIndex) = CType(sourceLooks(lookIndex).Clone(), DesignModel.LookType)
            targetLooks(lookIndex).Sides = 1
            ' This splits the two-sided alpha across tails. For example, 0.05 / 2 = 0.025.
            targetLooks(lookIndex).TestAlpha = targetLooks(lookIndex).TestAlpha / alphaDivisor
            targetLooks(lookIndex).AlternativeHypo = 2
        Next
    End Sub

    'Looking E Scale
    Private Sub CloneLookTypesWithBoundary(ByVal lastIndex As Integer, ByVal alphaDivisor As Double, ByRef sourceLooks As DesignModel.LookType(), ByRef targetLooks As DesignModel.LookType())
        Dim startIndex As Integer = 0
        For lookIndex As Integer = startIndex To lastIndex
            targetLooks(lookIndex) = CType(sourceLooks(lookIndex).Clone(), DesignModel.LookType)
            targetLooks(lookIndex).Sides = 1
            targetLooks(lookIndex).TestAlpha = targetLooks(lookIndex).TestAlpha / alphaDivisor
            targetLooks(lookIndex).AlternativeHypo = 2
            targetLooks(lookIndex).BE = CType(targetLooks(lookIndex).BH.Clone(), DesignModel.SpendingFnType) 'BE is set up with the same parameters as BH to start with
        Next
    End Sub

    Private Sub CloneLookTypesWithFutilityEfficacy(ByVal lastIndex As Integer, ByVal betaDivisor As Double, ByRef sourceLooks As DesignModel.LookType(), ByRef targetLooks As DesignModel.LookType())
        Dim startIndex As Integer = 0
        For lookIndex As Integer = startIndex To lastIndex
            targetLooks(lookIndex) = CType(sourceLooks(lookIndex).Clone(), DesignModel.LookType)
            targetLooks(lookIndex).Sides = 1
            ' The futility boundary is tested one-sided at beta, so TestBeta is placed in
            ' TestAlpha.
            targetLooks(lookIndex).TestAlpha = targetLooks(lookIndex).TestBeta / betaDivisor
            targetLooks(lookIndex).AlternativeHypo = 2
            targetLooks(lookIndex).BE = CType(targetLooks(lookIndex).BFE.Clone(), DesignModel.SpendingFnType) 'BE is set up with the same parameters as BFE to start with
        Next
    End Sub

    Private Sub CloneLookTypesWithFutilityHarm(ByVal lastIndex As Integer, ByVal betaDivisor As Double, ByRef sourceLooks As DesignModel.LookType(), ByRef targetLooks As DesignModel.LookType())
        Dim startIndex As Integer = 0
        For lookIndex As Integer = startIndex To lastIndex
            targetLooks(lookIndex) = CType(sourceLooks(lookIndex).Clone(), DesignModel.LookType)
            targetLooks(lookIndex).Sides = 1
            targetLooks(lookIndex).TestAlpha = targetLooks(lookIndex).TestBeta / betaDivisor
            targetLooks(lookIndex).AlternativeHypo = 2
            targetLooks(lookIndex).BE = CType(targetLooks(lookIndex).BFH.Clone(), DesignModel.SpendingFnType) 'BE is set up with the same parameters as BFH to start with
        Next
    End Sub


    ''' <summary>
    ''' Information = 1 / (mean1/n1 + mean2/n2). For example, 4/100 + 4/100 = 0.08 gives 12.5.
    ''' </summary>
    Private Function ComputeInformation(ByVal mean1 As Double, ByVal mean2 As Double, ByVal n1 As Double, ByVal n2 As Double, ByVal infoType As Integer) As Double
        Dim varianceSum As Double
        If n1 > 0 And n2 > 0 Then
            varianceSum = (mean1 / n1) + (mean2 / n2)
        Else
            varianceSum = 0
        End If
        Dim information As Double
        If varianceSum > 0 Then
            information = 1 / varianceSum
        Else
            ' Non-positive sizes or variance return this sentinel instead of dividing by zero.
            information = -1.7E+308
        End If
        Return information
    End Function


End Module
