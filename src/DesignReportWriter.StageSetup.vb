' Prepares the inputs of a two-group, multi-stage design. It reads one column of a parameter
' matrix into scalars and group sizes, copies the baseline sigmas into every stage, and fills
' per-stage information and degrees of freedom. It also builds cloned look arrays recast as
' one-sided tests. InitStageSigmas must run before ComputeInformation, which reads Sig1K and Sig2K
' for each stage and calls ComputeInverseVariance with the full sizes N1(0) and N2(0).
Partial Module DesignReportWriter
    ''' <summary>
    ''' The column is read by row: rows 1 and 2 are the values, 3 and 4 the sigmas, 5 value5, 6
    ''' beta, and 7 and 8 the size inputs. Each result is written back through ByRef.
    ''' </summary>
    Private Sub LoadStageParameters(ByRef status As Integer, ByRef iteration As Integer, ByRef column As Integer, ByRef lowerBound1 As Double, ByRef lowerBound2 As Double, ByRef value1 As Double, ByRef value2 As Double, ByRef sigma1 As Double, ByRef sigma2 As Double, ByRef value5 As Double, ByRef beta As Double, ByRef n1 As Double, ByRef n2 As Double, ByRef values As Double(,), ByRef power As Double,
        ByRef settings As PanelObjects.SettingsSetQ)
        status = 0
        iteration = 0
        value1 = values(1, column)
        value2 = values(2, column)
        sigma1 = values(3, column)
        ' When SameSigma is set, row 4 of the caller's matrix is overwritten with sigma1, so the
        ' matrix stays consistent with the scalars.
        If settings.SameSigma <> 0 Then
            sigma2 = sigma1
            values(4, column) = sigma2
        Else
            sigma2 = values(4, column)
        End If
        value5 = values(5, column)
        beta = values(6, column)
        ' GroupAllocation 0 takes both sizes directly. With 1, row 8 is the ratio n2/n1, so n1=20
        ' and ratio 1.5 give n2=30. With 2, row 8 is a percentage. Any other value leaves n1 and
        ' n2 as they came in, apart from the clamp on n2 below.
        Select Case settings.GroupAllocation
            Case 0
                n1 = MathHelper.AbsValue(values(7, column))
                If n1 < 1# Then n1 = 1#
                n2 = MathHelper.AbsValue(values(8, column))
            Case 1
                n1 = MathHelper.AbsValue(values(7, column))
                If n1 < 1# Then n1 = 1#
                n2 = System.Math.Abs(MathHelper.AbsValue(n1 * values(8, column)))
            Case 2
                If settings.SolveFor = 6 Then
                    ' Here row 7 is the total and row 8 the percent in group 1: a total of 100 at
                    ' 40 gives n1=40 and n2=60.
                    n1 = System.Math.Abs(MathHelper.AbsValue(MathHelper.AbsValue(values(7, column)) * values(8, column) / 100#))
                    If n1 < 1# Then n1 = 1#
                    n2 = System.Math.Abs(values(7, column) - n1)
                Else
                    n1 = MathHelper.AbsValue(values(7, column))
                    If n1 < 1# Then n1 = 1#
                    ' Here row 7 is n1 and row 8 is group 1's percent of the total: n1=40 at 40
                    ' gives 40/0.4=100, so n2=60. A percent of zero divides by zero.
                    n2 = System.Math.Abs(MathHelper.AbsValue(n1 / (values(8, column) / 100#)) - n1)
                End If
        End Select
        ' This clamp covers every allocation case, so both sizes leave at one or more.
        If n2 < 1# Then n2 = 1#
        power = 1# - beta
        ' This value is near the most negative Double, which makes both lower bounds effectively
        ' unbounded.
        lowerBound1 = -1.7E+308
        lowerBound2 = -1.7E+308
    End Sub
    Private Sub InitStageSigmas(ByRef look As DesignModel.LookType)
        Dim stageCount As Integer
        Dim stage As Integer
        Dim k As Integer
        stageCount = look.NumStages
        ' Index 0 holds the baseline sigmas. The arrays must already have at least NumStages+1
        ' entries.
        For k = 1 To stageCount
            look.Sig1K(k) = look.Sig1K(0)
            look.Sig2K(k) = look.Sig2K(0)
        Next
        For stage = 1 To stageCount
            look.Sig1Stg(stage) = look.Sig1K(0)
            look.Sig2Stg(stage) = look.Sig2K(0)
        Next
    End Sub
    Private Sub ComputeInformation(ByRef look As DesignModel.LookType,
        ByRef varianceOption As Integer)
        Dim numerator As Double
        Dim denominator As Double
        Dim term1 As Double
        Dim term2 As Double
        Dim stage As Integer
        Dim stageCount As Integer
        stageCount = look.NumStages
        ' ReDim clears all three arrays. Index 0 stays zero until InfoMaxVal(0) is set after the
        ' loop.
        ReDim look.InfoVal(stageCount), look.InfoMaxVal(stageCount), look.df(stageCount)
        For stage = 1 To stageCount
            ' Stage sizes are the full sizes scaled by the stage's information proportion. For
            ' example, N1(0)=100 at 0.5 gives 50.
            look.N1(stage) = look.N1(0) * look.InfoPropsAct(stage)
            look.N2(stage) = look.N2(0) * look.InfoPropsAct(stage)
            ' Maximum information uses the full sizes, so stage information is the proportion
            ' times that maximum.
            look.InfoMaxVal(stage) = ComputeInverseVariance(look.Sig1K(stage), look.Sig2K(stage), look.N1(0), look.N2(0), varianceOption)
            look.InfoVal(stage) = look.InfoPropsAct(stage) * look.InfoMaxVal(stage)
            If varianceOption = 0 Then
                ' With unpooled variance, df follows the Welch–Satterthwaite formula. A group with
                ' fewer than two subjects would divide by zero, so df becomes 0 instead.
                If look.N1(stage) >= 2# And look.N2(stage) >= 2# Then
                    term1 = look.Sig1K(stage) * look.Sig1K(stage) / look.N1(stage)
                    term2 = look.Sig2K(stage) * look.Sig2K(stage) / look.N2(stage)
                    numerator = (term1 + term2) * (term1 + term2)
                    denominator = term1 * term1 / (look.N1(stage) - 1#) + term2 * term2 / (look.N2(stage) - 1#)
                    look.df(stage) = numerator / denominator
                Else
                    look.df(stage) = 0.0#
                End If
            Else
                ' With pooled variance, df is the combined size minus two.
                look.df(stage) = look.N1(stage) + look.N2(stage) - 2.0#
            End If
        Next stage
        ' Index 0 takes the last stage's maximum. With zero stages it reads index 0 itself and
        ' stays zero.
        look.InfoMaxVal(0) = look.InfoMaxVal(stageCount)
    End Sub
    Private Sub CloneLookArray(ByVal count As Integer,
                               ByVal divisor As Double,
                               ByRef source() As DesignModel.LookType,
                               ByRef target() As DesignModel.LookType)
        ' Entries 0 through count inclusive are replaced, so both arrays need count+1 slots.
        For index As Integer = 0 To count
            target(index) = CType(source(index).Clone(), DesignModel.LookType)
        Next
    End Sub
    Private Sub CloneWithOneSided(ByVal count As Integer,
                                  ByVal divisor As Double,
                                  ByRef source() As DesignModel.LookType,
                                  ByRef target() As DesignModel.LookType)
        For index As Integer = 0 To count
            target(index) = CType(source(index).Clone(), DesignModel.LookType)
            With target(index)
                .Sides = 1.0#
                ' Alpha is divided by divisor, so 0.05 over 2 becomes 0.025 for the one-sided
                ' test.
                .TestAlpha = .TestAlpha / divisor
                .AlternativeHypo = 2
            End With
        Next
    End Sub
    Private Sub CloneWithBoundarySpending(ByVal count As Integer,
                                          ByVal divisor As Double,
                                          ByRef source() As DesignModel.LookType,
                                          ByRef target() As DesignModel.LookType)
        For index As Integer = 0 To count
            target(index) = CType(source(index).Clone(), DesignModel.LookType)
            With target(index)
                .Sides = 1.0#
                .TestAlpha = .TestAlpha / divisor
                .AlternativeHypo = 2
                ' Besides the one-sided setting, BE is replaced by a clone of BH.
                .BE = CType(target(index).BH.Clone(), DesignModel.SpendingFnType)
            End With
        Next
    End Sub
    Private Sub CloneWithFutilitySpending(ByVal count As Integer,
                                          ByVal divisor As Double,
                                          ByRef source() As DesignModel.LookType,
                                          ByRef target() As DesignModel.LookType)
        For index As Integer = 0 To count
            target(index) = CType(source(index).Clone(), DesignModel.LookType)
            With target(index)
                .Sides = 1.0#
                ' Alpha is taken from TestBeta here, so futility bounds are spent at the beta
                ' level.
                .TestAlpha = .TestBeta / divisor
                .AlternativeHypo = 2
                ' BE is taken from BFE.
                .BE = CType(target(index).BFE.Clone(), DesignModel.SpendingFnType)
            End With
        Next
    End Sub
    Private Sub CloneWithFutilityHSpending(ByVal count As Integer,
                                           ByVal divisor As Double,
                                           ByRef source() As DesignModel.LookType,
                                           ByRef target() As DesignModel.LookType)
        For index As Integer = 0 To count
            target(index) = CType(source(index).Clone(), DesignModel.LookType)
            With target(index)
                .Sides = 1.0#
                .TestAlpha = .TestBeta / divisor
                .AlternativeHypo = 2
                ' This variant differs from the BFE one only in taking BE from BFH.
                .BE = CType(target(index).BFH.Clone(), DesignModel.SpendingFnType)
            End With
        Next
    End Sub
    Private Function ComputeInverseVariance(
                                           ByVal sigma1 As Double,
                                           ByVal sigma2 As Double,
                                           ByVal n1 As Double,
                                           ByVal n2 As Double,
                                           ByVal varianceOption As Integer) As Double
        Dim variance As Double
        ' Option 0 gives the unpooled variance of the difference. For example, sigma 10 in both
        ' groups with 50 each gives 100/50+100/50=4, so the function returns 0.25.
        If varianceOption = 0 Then
            variance = sigma1 * sigma1 / n1 + sigma2 * sigma2 / n2
        Else
            ' Otherwise the two variances are pooled with weights n-1 and then scaled by
            ' 1/n1+1/n2. This needs n1+n2 to differ from 2.
            variance = (((n1 - 1#) * sigma1 * sigma1) + ((n2 - 1#) * sigma2 * sigma2)) / (n1 + n2 - 2.0#)
            variance *= (1# / n1) + (1# / n2)
        End If
        ' A zero or negative variance is returned as it is instead of inverted, which avoids
        ' dividing by zero.
        If variance > 0.0# Then
            variance = 1.0# / variance
        End If
        Return variance
    End Function
End Module
