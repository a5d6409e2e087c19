' Unpacks one design's column of the design table into stage parameters and sample sizes, fills
' the per-stage significance and information arrays of a look, and builds one-sided copies of look
' arrays. ComputeInformation reads Sig1K(i) and Sig2K(i) for every stage, so
' InitializeSignificance must run first to spread the stage-0 values into those slots. The clone
' routines copy indexes 0 to lastIndex and change only the copies. Each one-sided variant sets
' Sides to 1 and AlternativeHypo to 2, divides alpha or beta by sides, and installs a chosen
' spending function as BE.
Partial Module BoundaryReport5
#Region " DesignsInitial Functions "

    ''' <summary>
    ''' Reads rows 1 to 9 of column designIndex. The two sample sizes depend on UseR. With 0, both
    ''' sizes come from rows 7 and 8. With 1, N2 is N1 times the row 8 ratio. With 2, row 8 is a
    ''' percentage. For example, with SolveFor not 6, row 7 = 40 and row 8 = 25, N1 = 40 and N2 =
    ''' 40/0.25 − 40 = 120. With SolveFor 6, row 7 is the total, so 160 and 25 give N1 = 40 and N2 =
    ''' 120. N1 is held to at least 1 inside each case, and N2 after the Select.
    ''' </summary>
    Private Sub ComputeStageValues(ByRef IntN1 As Integer, ByRef IntN2 As Integer, ByRef designIndex As Integer,
                                   ByRef Prob1 As Double, ByRef Prob2 As Double, ByRef Power As Double,
                                   ByRef Alpha As Double, ByRef InfoProp As Double, ByRef CKF1 As Double,
                                   ByRef CKF2 As Double, ByRef Sig1Hat As Double, ByRef R1 As Double,
                                   ByRef N1Size As Double, ByRef N2Size As Double,
                                   ByRef DesignData(,) As Double, ByRef RLeft As Double,
                                   ByRef settings As PanelObjects.SettingsSetQ)
        IntN1 = 0
        IntN2 = 0
        Power = DesignData(1, designIndex)
        Alpha = DesignData(2, designIndex)
        CKF1 = DesignData(3, designIndex)

        'Set CKF2 which is used only when unequal sample sizes are used
        If settings.RatioApp <> 0 Then
            CKF2 = CKF1
            ' Writes the copied value back into row 4 so the table agrees with the CKF2 that is
            ' returned.
            DesignData(4, designIndex) = CKF2
        Else
            CKF2 = DesignData(4, designIndex)
        End If

        Sig1Hat = DesignData(5, designIndex)
        R1 = DesignData(6, designIndex)

        Select Case settings.UseR
            Case 0      'Both sizes entered
                N1Size = MathHelper.AbsValue(DesignData(7, designIndex))
                If N1Size < 1 Then N1Size = 1
                N2Size = MathHelper.AbsValue(DesignData(8, designIndex))
            Case 1      'Ratio of sizes
                N1Size = MathHelper.AbsValue(DesignData(7, designIndex))
                If N1Size < 1 Then N1Size = 1
                N2Size = Math.Abs(MathHelper.AbsValue(N1Size * DesignData(8, designIndex)))
            Case 2      'Percentage
                If settings.SolveFor = 6 Then
                    N1Size = Math.Abs(MathHelper.AbsValue(MathHelper.AbsValue(DesignData(7, designIndex)) * DesignData(8, designIndex) / 100))
                    If N1Size < 1 Then N1Size = 1
                    N2Size = Math.Abs(DesignData(7, designIndex) - N1Size)
                Else
                    N1Size = MathHelper.AbsValue(DesignData(7, designIndex))
                    If N1Size < 1 Then N1Size = 1
                    N2Size = Math.Abs(MathHelper.AbsValue(N1Size / (DesignData(8, designIndex) / 100)) - N1Size)
                End If
        End Select

        If N2Size < 1 Then N2Size = 1

        InfoProp = Math.Abs(DesignData(9, designIndex))
        ' RLeft is the complement of R1, e.g. R1 = 0.3 gives 0.7.
        RLeft = 1 - R1
        ' Both probabilities are reset to about −1.7E+308, near the most negative Double, for each
        ' design read.
        Prob1 = -1.7E+308
        Prob2 = -1.7E+308
    End Sub

    ''' <summary>
    ''' Copies the stage-0 significance values into stages 1 to NumStages of both Sig1K/Sig2K and
    ''' Sig1Stg/Sig2Stg. Each array needs at least NumStages + 1 slots.
    ''' </summary>
    Private Sub InitializeSignificance(ByRef look As DesignModel.LookType)
        Dim intStages As Integer = look.NumStages
        Dim intI As Integer
        Dim intJ As Integer
        With look
            For intI = 1 To intStages
                .Sig1K(intI) = .Sig1K(0)
                .Sig2K(intI) = .Sig2K(0)
            Next
            For intJ = 1 To intStages
                .Sig1Stg(intJ) = .Sig1K(0)
                .Sig2Stg(intJ) = .Sig2K(0)
            Next
        End With
    End Sub

    Private Sub ComputeInformation(ByRef look As DesignModel.LookType)
        With look
            ' ReDim sizes these arrays fresh. N1 and N2 are not resized, so they must already hold
            ' NumStages + 1 entries.
            ReDim .InfoVal(.NumStages)
            ReDim .InfoMaxVal(.NumStages)
            For i As Integer = 1 To .NumStages
                .N1(i) = .N1(0) * .InfoPropsAct(i)
                .N2(i) = .N2(0) * .InfoPropsAct(i)
                ' Maximum information uses the full sizes N1(0) and N2(0) with the stage sigmas.
                ' For example, sigmas 1 and 1 with 50 and 50 give 1/(1/50 + 1/50) = 25. An
                ' InfoPropsAct of 0.5 then gives InfoVal 12.5.
                .InfoMaxVal(i) = CombinedInformation(.Sig1K(i), .Sig2K(i), .N1(0), .N2(0))
                .InfoVal(i) = .InfoPropsAct(i) * .InfoMaxVal(i)
            Next

            'In power family design, stopping due to "a" at final
            'analysis has special meaning. We set Info max val to that of last stage
            .InfoMaxVal(0) = .InfoMaxVal(.NumStages)
        End With

    End Sub

#End Region

#Region "   Designs - Sequential Functions"
    ''' <summary>
    ''' Makes plain copies of each look through Clone, with no settings changed.
    ''' </summary>
    Private Sub CloneLookDesigns(ByVal lastIndex As Integer, ByVal sides As Double, ByRef source() As DesignModel.LookType, ByRef target() As DesignModel.LookType)
        Dim intI As Integer
        'Copy source() to target()
        For intI = 0 To lastIndex
            target(intI) = CType(source(intI).Clone(), DesignModel.LookType)
        Next
    End Sub

    ''' <summary>
    ''' Each copy becomes one-sided with alpha split across the sides. For example, TestAlpha 0.05
    ''' with sides 2 becomes 0.025.
    ''' </summary>
    Private Sub CloneWithSplitAlpha(ByVal lastIndex As Integer, ByVal sides As Double, ByRef source() As DesignModel.LookType, ByRef target() As DesignModel.LookType)
        Dim intI As Integer
        'Copy source() to target()
        For intI = 0 To lastIndex
            target(intI) = CType(source(intI).Clone(), DesignModel.LookType)

            With target(intI)
                .Sides = 1
                .TestAlpha = .TestAlpha / sides 'Most tests are Test Alpha ans Test Beta not what is used here
                .AlternativeHypo = 2
            End With
        Next
    End Sub


    ''' <summary>
    ''' Like CloneWithSplitAlpha, but BE is also replaced by a clone of BH, so the one-sided run
    ''' spends through that function.
    ''' </summary>
    Private Sub CloneWithAlphaSpending(ByVal lastIndex As Integer, ByVal sides As Double, ByRef source() As DesignModel.LookType, ByRef target() As DesignModel.LookType)
        Dim intI As Integer
        Dim clsND As DesignModel.SpendingFnType

        'Copy source() to target()
        For intI = 0 To lastIndex
            target(intI) = CType(source(intI).Clone(), DesignModel.LookType)

            With target(intI)
                .Sides = 1
                .TestAlpha = .TestAlpha / sides 'Most tests are Test Alpha ans Test Beta not what is used here
                .AlternativeHypo = 2

                'Set BE for one sided
                clsND = CType(.BH.Clone(), DesignModel.SpendingFnType)
                .BE = clsND

            End With
        Next
    End Sub

    Private Sub CloneWithFutilitySpending(ByVal lastIndex As Integer, ByVal sides As Double, ByRef source() As DesignModel.LookType, ByRef target() As DesignModel.LookType)
        Dim intI As Integer
        Dim clsND As DesignModel.SpendingFnType

        'Copy source() to target()
        For intI = 0 To lastIndex
            target(intI) = CType(source(intI).Clone(), DesignModel.LookType)

            With target(intI)
                .Sides = 1
                ' Beta, not alpha, is divided by sides here, so the one-sided test runs at the
                ' futility error rate.
                .TestAlpha = .TestBeta / sides 'Most tests are Test Alpha ans Test Beta not what is used here
                .AlternativeHypo = 2

                'Set BE for one sided
                clsND = CType(.BFE.Clone(), DesignModel.SpendingFnType)
                .BE = clsND

            End With
        Next
    End Sub

    ''' <summary>
    ''' Same as CloneWithFutilitySpending, except BE comes from BFH.
    ''' </summary>
    Private Sub CloneWithHarmSpending(ByVal lastIndex As Integer, ByVal sides As Double, ByRef source() As DesignModel.LookType, ByRef target() As DesignModel.LookType)
        Dim intI As Integer
        Dim clsND As DesignModel.SpendingFnType

        'Copy source() to target()
        For intI = 0 To lastIndex
            target(intI) = CType(source(intI).Clone(), DesignModel.LookType)

            With target(intI)
                .Sides = 1
                .TestAlpha = .TestBeta / sides 'Most tests are Test Alpha ans Test Beta not what is used here
                .AlternativeHypo = 2

                'Set BE for one sided
                clsND = CType(.BFH.Clone(), DesignModel.SpendingFnType)
                .BE = clsND
            End With
        Next
    End Sub

#End Region


#Region "Common Shared Utilities "


    'Return K Info Value
    Private Function CombinedInformation(ByVal Sig1K As Double, ByVal Sig2K As Double,
                                         ByVal N1K As Double, ByVal N2K As Double) As Double
        ' Information is the inverse of the summed variances σ1²/n1 + σ2²/n2. When that sum is not
        ' positive, for example with both sigmas 0, it is returned as is and no division by zero
        ' occurs.
        CombinedInformation = (Sig1K * Sig1K / N1K) + (Sig2K * Sig2K / N2K)
        If CombinedInformation > 0 Then
            CombinedInformation = 1 / CombinedInformation
        End If
    End Function
#End Region

End Module
